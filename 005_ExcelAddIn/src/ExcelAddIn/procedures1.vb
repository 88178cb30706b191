' Keeps late-bound handles to the host Excel application and its Workbooks collection. It also
' starts add-in macros through Application.Run. objectsExcel must run first, because these handles
' are used here and by the other modules.
Imports Microsoft.Office.Interop.Word
Imports Microsoft.Office.Interop.MSForms
Imports Microsoft.Office.Interop.Office
Imports Microsoft.Office.Core
Imports System.Math
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic
Namespace ExcelAddIn
Module procedures1
    Public oxl
    Public wbl
    Public wbk

    Public Sub objectsExcel()
        On Error Resume Next
        oxl = Generador.Globals.ThisAddIn.Application
        wbl = oxl.Workbooks
        Err.Clear()
    End Sub

    Public Sub RUNVBA()
        On Error Resume Next
        oxl.run("InteropVBA_VSTO_emb")
        Err.Clear()
    End Sub

    Public Sub RUNVBA_Apply(ByVal opti As String)
        On Error Resume Next
        ' Stores the option in the VB settings area, where Main_apply can read it.
        SaveSetting("sp_styles", "Iteracion", "Case", opti)
        ' From here on, errors are not suppressed, so a failing Run raises to the caller.
        On Error GoTo 0
        oxl.run("Main_apply")
    End Sub
End Module
End Namespace
