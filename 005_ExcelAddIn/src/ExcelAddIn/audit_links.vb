' Audits and edits external workbook links in Excel. Module-level arrays hold per-link data such
' as cell address, file name, full formula and the formula without its path, and the routines
' below read them by a shared index. Form launchers open the link wizard or change-source dialog.
' prcGenerateExternalReport writes the arrays to a new formatted sheet, drawing borders with
' prcLines. The remaining routines wrap ActiveWorkbook link operations (break, change, update,
' open), and each one shows a message box when it fails. Excel is reached through the shared XL
' application object.
Option Explicit On

Namespace ExcelAddIn
Module audit_links
    Public ContinueReplace As Boolean
    Public Hold As String
    Public PressTheListViewInternal As Boolean
    Public Const SELECTED_ITEM As Byte = 1
    Public Const ACTIVE_SHEET As Byte = 2
    Public Const ACTIVE_WORKBOOK As Byte = 3
    Public Const SELECTED_RANGE As Byte = 4
    Public TheLinkForm As usfLinksWizard
    Public book_activo As Object = Nothing
    Public Tsht As String = "pizarra"
    Public calculations_link As Object = Nothing
    ''' <summary>
    ''' Parallel to ArrayAddress, ArrayFileNames and ArrayFormulas: the report loop takes its upper
    ''' bound from this array and reads the others at the same index, so they need at least as many
    ''' elements.
    ''' </summary>
    Public arrayFormulaWithoutPathPhysic() As String
    Public ArrayPathPhysic() As String
    Public ArrayFileNames() As String
    Public ArrayFormulas() As String
    Public ArrayAddress() As String
    Public ArraySheetNames() As String
    Public ArrayFormulasOk() As String
    Public ArrayAddressCells() As String
    Public ArrayHojas() As String
    Public ArrayValuesI() As String

    Sub show_usfLink()
        Dim Formulario As usfLinksWizard
        Formulario = New usfLinksWizard
        ' ShowDialog blocks until the wizard closes, so disposing right afterwards is safe for
        ' this instance.
        Formulario.ShowDialog()
        Formulario.Dispose()
        Formulario = Nothing
    End Sub

    Sub show_usfDialog()
        Dim Formulario As UsfChangeSource
        Formulario = New UsfChangeSource
        ' Show is modeless, so the form stays open after this reference is cleared.
        Formulario.Show()
        Formulario = Nothing
    End Sub

    Sub prcLinkManager_audit1()
        On Error Resume Next

        XL.DisplayAlerts = True

        ' Records the application's calculation setting in calculations_link before the wizard
        ' opens modelessly; errors are ignored throughout.
        calculations_link = XL.Calculation

        Dim Formulario As New usfLinksWizard
        Formulario.Show()

    End Sub

    Sub prcGenerateExternalReport()
        On Error Resume Next
        Dim i, y As Integer
        XL.DisplayAlerts = False
        XL.ScreenUpdating = False

        Dim Hoja As Microsoft.Office.Interop.Excel.Worksheet

        ' Sheets.Add activates the new sheet, so the XL.Range and XL.Cells calls below write to
        ' Hoja.
        Hoja = XL.Sheets.Add()
        XL.DisplayAlerts = True

        For y = 1 To 3
            With Hoja
                .Columns(y).Clear()
                ' Text format stops addresses and formulas from being evaluated or reformatted
                ' when written.
                .Columns(y).NumberFormat = "@"
            End With
        Next

        XL.Range("A1:C4").Select()
        XL.Selection.Interior.ColorIndex = 33
        prcLines("A1:C4", 1)

        XL.Cells(2, 1).Value = "External Link Report File…"
        XL.Cells(2, 1).Font.Bold = True
        XL.Cells(2, 1).Font.Size = 12

        ' The leading apostrophe stores the timestamp as literal text.
        XL.Cells(3, 1).Value = "'" & Now
        XL.Cells(3, 1).Font.Bold = True
        XL.Cells(3, 1).Font.Size = 11
        XL.Cells(3, 1).Font.Italic = True

        With Hoja.Cells(6, 1)
            .Value = "Source"
            .Font.Bold = True
        End With

        With Hoja.Cells(6, 2)
            .Value = "File linked"
            .Font.Bold = True
        End With

        With Hoja.Cells(6, 3)
            .Value = "Formula link"
            .Font.Bold = True
        End With


        ' From here an error, for example UBound on an unallocated array, jumps to the handler,
        ' which deletes the half-built sheet.
        On Error GoTo err_prcGenerateExternalReport
        ' Reads from index 1. Element 0 is never written.
        For i = 1 To UBound(arrayFormulaWithoutPathPhysic)

            ' End(xlUp) from row 65536 finds the last used cell in the column, and Offset(1, 0)
            ' writes below it. With the header in row 6, i = 1 lands in row 7 and i = 2 in row 8.
            Hoja.Cells(65536, 1).End(-4162).Offset(1, 0).value = ArrayAddress(i)
            Hoja.Cells(65536, 2).End(-4162).Offset(1, 0).value = ArrayFileNames(i)
            Hoja.Cells(65536, 3).End(-4162).Offset(1, 0).value = ArrayFormulas(i)
        Next

        ' Cols = 3 outlines the header, then outlines each of the three columns of the filled
        ' table.
        prcLines("A6:C6", 3)
        Err.Clear()
        XL.Cells.Columns.AutoFit()
        XL.ActiveWindow.DisplayGridlines = False
        XL.Range("A6:C6").Select()
        XL.Selection.Interior.ColorIndex = 33
        XL.Cells(7, 1).Select()
        ' With A7 selected, freezing keeps rows 1 to 6 (title and headers) visible while
        ' scrolling.
        XL.ActiveWindow.FreezePanes = True
        XL.ScreenUpdating = True

        Exit Sub
err_prcGenerateExternalReport:
        Err.Clear()

        On Error Resume Next

        ' Alerts are off so Delete does not ask for confirmation.
        XL.DisplayAlerts = False

        Hoja.Delete()

        XL.DisplayAlerts = True

        XL.ScreenUpdating = True

    End Sub

    ''' <summary>
    ''' Draws thin automatic-colour outer edges (Borders 7 to 10) around rng and clears its
    ''' diagonals and inside lines. When Cols is not 1, it switches to the current region around the
    ''' active cell, which is the top-left of rng after Select. It then outlines each of the first
    ''' Cols columns separately, producing vertical separators down the whole table.
    ''' </summary>
    Sub prcLines(ByVal rng As String, ByVal Cols As Integer)
        On Error Resume Next
        Dim i As Integer

        XL.Range(rng).Select()
        With XL.Selection.Borders(5)
            .LineStyle = -4142
        End With
        With XL.Selection.Borders(6)
            .LineStyle = -4142
        End With

        With XL.Selection.Borders(7)
            .LineStyle = 1
            .Weight = 2
            .ColorIndex = -4105
        End With
        With XL.Selection.Borders(8)
            .LineStyle = 1
            .Weight = 2
            .ColorIndex = -4105
        End With
        With XL.Selection.Borders(9)
            .LineStyle = 1
            .Weight = 2
            .ColorIndex = -4105
        End With
        With XL.Selection.Borders(10)
            .LineStyle = 1
            .Weight = 2
            .ColorIndex = -4105
        End With
        With XL.Selection.Borders(11)
            .LineStyle = -4142
        End With
        With XL.Selection.Borders(12)
            .LineStyle = -4142
        End With

        XL.Range(rng).Select()
        With XL.Selection.Borders(5)
            .LineStyle = -4142
        End With
        With XL.Selection.Borders(6)
            .LineStyle = -4142
        End With

        With XL.Selection.Borders(7)
            .LineStyle = 1
            .Weight = 2
            .ColorIndex = -4105
        End With
        With XL.Selection.Borders(8)
            .LineStyle = 1
            .Weight = 2
            .ColorIndex = -4105
        End With
        With XL.Selection.Borders(9)
            .LineStyle = 1
            .Weight = 2
            .ColorIndex = -4105
        End With
        With XL.Selection.Borders(10)
            .LineStyle = 1
            .Weight = 2
            .ColorIndex = -4105
        End With

        If Cols = 1 Then
            XL.Range(rng).Select()
        Else
            ' For "A6:C6" the active cell is A6, so the region covers the header plus every
            ' contiguous data row beneath it.
            XL.ActiveCell.CurrentRegion.Select()
        End If

        With XL.Selection.Borders(11)
            .LineStyle = -4142
        End With
        If Cols <> 1 Then

            For i = 1 To Cols
                XL.ActiveCell.CurrentRegion.Select()
                XL.Selection.Columns(i).Select()

                With XL.Selection.Borders(5)
                    .LineStyle = -4142
                End With
                With XL.Selection.Borders(6)
                    .LineStyle = -4142
                End With

                With XL.Selection.Borders(7)
                    .LineStyle = 1
                    .Weight = 2
                    .ColorIndex = -4105
                End With
                With XL.Selection.Borders(8)
                    .LineStyle = 1
                    .Weight = 2
                    .ColorIndex = -4105
                End With
                With XL.Selection.Borders(9)
                    .LineStyle = 1
                    .Weight = 2
                    .ColorIndex = -4105
                End With
                With XL.Selection.Borders(10)
                    .LineStyle = 1
                    .Weight = 2
                    .ColorIndex = -4105
                End With
            Next i
        End If
    End Sub

    Sub BreaklinkFileValue(ByVal PathFileForBreak As String)
        On Error GoTo err_BreaklinkFileValue
        ' Breaking the link replaces formulas pointing at this source with their current values
        ' across the active workbook.
        XL.ActiveWorkbook.BreakLink(PathFileForBreak, 1) ' 1 xlLinkTypeExcelLinks

        Exit Sub
err_BreaklinkFileValue:
        MsgBox("Can't perform the action.", MsgBoxStyle.Exclamation)

    End Sub

    Sub BreaklinkFileFormula(ByVal AddressCell As Object, ByVal hoja As Object, ByVal Index As Object)
        On Error GoTo err_BreaklinkFileFormula

        ' Rewrites a single cell with the stored path-free formula at Index. hoja may be a sheet
        ' name or index.
        XL.Sheets(hoja).Range(AddressCell).Formula = arrayFormulaWithoutPathPhysic(Index)
        Exit Sub
err_BreaklinkFileFormula:
        MsgBox("Can't perform the action.", MsgBoxStyle.Exclamation)

    End Sub

    Sub ChangeLinkFileAyB(ByVal PathBefore As String, ByVal PathAfter As String)
        On Error GoTo err_ChangeLinkFileAyB

        ' Redirects every Excel link that points at PathBefore so it points at PathAfter.
        XL.ActiveWorkbook.ChangeLink(PathBefore, PathAfter, 1)

        Exit Sub
err_ChangeLinkFileAyB:
        MsgBox("Can't perform the operation.", MsgBoxStyle.Exclamation)

    End Sub

    Sub OpenLink(ByVal PathFileForOpen As String)


        On Error GoTo err_OpenLink
        ' UpdateLinks 0 opens the source without refreshing its own external links. Any failure,
        ' not only a missing file, shows the same message.
        XL.Workbooks.Open(PathFileForOpen, 0)
        Exit Sub
err_OpenLink:
        MsgBox("Workbook not found.", MsgBoxStyle.Exclamation)

    End Sub

    Sub UpdateLinkFile(ByVal PathFileForUpdate As String)

        On Error GoTo err_UpdateLinkFile
        ' Re-reads values from the given source into the active workbook's linked cells.
        XL.ActiveWorkbook.UpdateLink(PathFileForUpdate, 1) ' 1 xlLinkTypeExcelLinks

        Exit Sub
err_UpdateLinkFile:
        MsgBox("Can't perform the operation.", MsgBoxStyle.Exclamation)

    End Sub

End Module
End Namespace
