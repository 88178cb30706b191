Imports Microsoft.Office.Interop
Imports Microsoft.Office.Core
Namespace ExcelAddIn
''' <summary>
''' Launches the registration dialog and runs VBA macros through the host automation object.
''' </summary>
Module m_run

    Sub ShowFormulario()
        Dim FRM As New Generador.frm_register
        FRM.ShowDialog()
    End Sub

    Sub RunProcedureVBA(ByVal wbkMacro1 As String, ByVal Macroname1 As String)
        Dim sFunction As String

        ' Quoting the workbook name lets names containing spaces resolve in the 'book'!macro form.
        sFunction = "'" & wbkMacro1 & "'" & "!" & Macroname1

        On Error Resume Next

        oxl.run(sFunction)
    End Sub

End Module
End Namespace
