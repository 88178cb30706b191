Namespace ExcelAddIn
Partial Public Class usfReferenceAnalyzer
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' The buttons beside the cell boxes take the active cell, sheet-qualified, into the box.
    ''' </summary>
    Private Sub refSelectCell_Button_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles refSelectCell_Button.Click
        ModelNavIni()
    End Sub

    Private Sub refSelectCell1_Button_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles refSelectCell1_Button.Click
        UserForm_Initialize_CW()
    End Sub

    Private Sub txtShowValueCell_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtShowValueCell.TextChanged
        txtShowValueCell_Change()
    End Sub

End Class
End Namespace
