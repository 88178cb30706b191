Imports Microsoft.Office.Interop
Imports Microsoft.VisualBasic.FileIO
Imports System.IO
Namespace ExcelAddIn
''' <summary>
''' Opens a workbook located beside the add-in assembly, or reuses it if it is already open. It then
''' runs a named macro in it through XL, with a "p" marker in one cell of the first sheet.
''' </summary>
Module m_utils

#Region "Office Version "

    ''' <summary>
    ''' Indexing Workbooks by a name that is not open raises an error. Under Resume Next, Err.Number
    ''' staying 0 means the workbook was found.
    ''' </summary>
    Private Function fxIsWorkbookOpen(ByVal Filename As String) As Boolean

        On Error Resume Next

        'provoca un error si el libro no está abierto
        Dim wrkBk As Excel.Workbook

        wrkBk = XL.Workbooks(Filename)

        If Err.Number = 0 Then fxIsWorkbookOpen = True

        wrkBk = Nothing

    End Function

    Sub OpenXlFile_And_Run(ByVal NameF As String, ByVal NameM As String)
        On Error Resume Next

        ' CodeBase is a file URI. After taking the directory name, the "file:\" prefix is replaced
        ' by a space, which the later trim removes.
        Dim aPath As String = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().GetName().CodeBase)
        Dim thecon As String
        aPath = Replace(aPath, "file:\", " ")
        thecon = aPath & "\" & NameF

        Dim cell As Excel.Range
        Dim xSheet As Excel.Worksheet
        Dim xBook As Excel.Workbook

        If fxIsWorkbookOpen(NameF) = False Then

            ' Clears the error left by the failed workbook lookup.
            Err.Clear()
            thecon = LTrim(RTrim(thecon))

            xBook = XL.Workbooks.Open(thecon)
        Else

            xBook = XL.Workbooks(NameF)
        End If

        xSheet = xBook.Sheets(1)

        ' Targets row 100 of column 100 on the first sheet.
        cell = xSheet.Columns(100).cells(100)
        cell.Value = "p"

        xBook.Sheets(1).Activate()
        xBook.Sheets(2).Activate()

        ' Here the marker is cleared before the macro runs.
        cell.Value = ""

        XL.Run(NameF & "!" & NameM)

    End Sub
    Sub OpenXlFile(ByVal NameF As String, ByVal NameM As String)
        On Error Resume Next

        Dim aPath As String = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().GetName().CodeBase)
        Dim thecon As String
        aPath = Replace(aPath, "file:\", " ")
        thecon = Trim(aPath & "\" & NameF)

        Dim cell As Excel.Range
        Dim xSheet As Excel.Worksheet
        Dim xBook As Excel.Workbook

        If fxIsWorkbookOpen(NameF) = False Then

            Err.Clear()
            thecon = LTrim(RTrim(thecon))

            xBook = XL.Workbooks.Open(thecon)
        Else

            xBook = XL.Workbooks(NameF)
        End If


        xSheet = xBook.Sheets(1)
        cell = xSheet.Columns(100).cells(100)
        cell.Value = "p"

        XL.Run(NameF & "!" & NameM)
        ' Unlike OpenXlFile_And_Run, this clears the marker only after the macro returns, so the
        ' macro runs while it is still present.
        cell.Value = ""

    End Sub

#End Region

End Module
End Namespace
