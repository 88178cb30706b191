Namespace Generador
Public Class ThisAddIn

    Private Sub ThisAddIn_Startup(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Startup
        ExcelAddIn.objectsExcel()
        ExcelAddIn.audit_general.prcBrowser()
        ' The pane is added and made visible only after both setup calls above have finished
        ' during add-in startup.
        Me.CustomTaskPanes.Add(New ExcelAddIn.UserControl1, "Styles - Panel").Visible = True
    End Sub

End Class
End Namespace
