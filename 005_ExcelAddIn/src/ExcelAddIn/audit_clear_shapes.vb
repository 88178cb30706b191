' Closes the workbook recorded in the registry as the last tool used, unless it is HL.JAB,
' BLOC2.JAB or wbCRT, and then runs a clearing macro inside HL.JAB. prcRunMyTool1 opens the tool
' workbook next to wbCRT if needed and records it as the last tool. A repeat call therefore finds
' HL.JAB recorded and closes nothing.
Imports Excel = Microsoft.Office.Interop.Excel

Namespace ExcelAddIn
Module audit_clear_shapes


    Public Const REGEDITPATH = "Model Builder for Excel"

    Private Function fxIsWorkbookOpen(Filename As String) As Boolean
        Dim wbBook As Excel.Workbook
        On Error Resume Next
        wbBook = XL.Workbooks(Filename)
        ' Workbooks(name) raises an error when no open workbook has that name, so a lookup without
        ' an error means the workbook is open.
        If Err.Number = 0 Then fxIsWorkbookOpen = True
        On Error GoTo 0
        wbBook = Nothing
    End Function


    Public Function LastNameFileUsed() As String
        On Error Resume Next
        LastNameFileUsed = GetSetting(REGEDITPATH, "LastTool", "Namefile", "")
        Err.Clear()
    End Function

    Sub clear_higlightsx()
        On Error Resume Next
        Dim NameFile As String
        Dim NameProcedure As String
        Dim NameFile2 As String
        NameFile = "HL.JAB"
        NameProcedure = "put_bookmarks_inblock_clear"
        NameFile2 = LastNameFileUsed()
        ' Only the HL.JAB comparison ignores case.
        If UCase(NameFile) = UCase(NameFile2) Or NameFile2 = "BLOC2.JAB" Then GoTo 100
        If NameFile2 = wbCRT.Name Then GoTo 100
        XL.Workbooks(LastNameFileUsed()).Close()
100:
        prcRunMyTool1(NameFile, NameProcedure)
        Err.Clear()
    End Sub

    Sub prcRunMyTool1(ByVal NameFile As String, ByVal NameProcedure As String)
        On Error Resume Next
        Dim strProc As String
        Dim NameFolder As String = Nothing
        XL.DisplayAlerts = False
        'Save the Last Tool Used
        If Not fxIsWorkbookOpen(NameFile) Then
            XL.Workbooks.Open(wbCRT.Path & XL.PathSeparator & NameFolder & XL.PathSeparator & NameFile)
        End If
        ' Builds, for example, "'HL.JAB'!put_bookmarks_inblock_clear" for Application.Run.
        strProc = "'" + NameFile + "'" + "!" + NameProcedure
        SaveSetting(REGEDITPATH, "LastTool", "Namefile", NameFile)
        XL.DisplayAlerts = True
        XL.Run(strProc)
    End Sub

End Module
End Namespace
