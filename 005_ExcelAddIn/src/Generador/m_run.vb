' Stores the add-in's host Excel application in oxl and its workbook collection in wbl, ignoring
' any error.
Namespace Generador
Module m_run

    Public Sub objectsExcel()
        On Error Resume Next
        oxl = Globals.ThisAddIn.Application
        wbl = oxl.Workbooks
        Err.Clear()
    End Sub

End Module

End Namespace
