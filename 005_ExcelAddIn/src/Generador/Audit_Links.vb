' Holds the shared state and worker routines behind the external-link tools. Module-level arrays
' describe each linked cell by the same 1-based index: its address, source file name, formula, and
' the formula with its path stripped. prcGenerateExternalReport writes those arrays onto a new
' formatted worksheet and calls prcLines to box the title and the table. The remaining routines
' each wrap one workbook link action (break, change, open, update, or rewrite one cell's formula),
' and each turns any failure into a message box instead of an error.
Imports Excel = Microsoft.Office.Interop.Excel
Namespace Generador
Module audit_links

    Public Const SELECTED_ITEM As Byte = 1
    Public Const ACTIVE_SHEET As Byte = 2
    Public Const ACTIVE_WORKBOOK As Byte = 3
    Public Const SELECTED_RANGE As Byte = 4
    Public TheLinkForm As usfLinksWizard
    ''' <summary>
    ''' Holds, per link index, the formula with its physical path removed. Its upper bound sets the
    ''' report's row count, and BreaklinkFileFormula reads it by index.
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
    Public Tsht As String = "pizarra"
    Public ContinueReplace As Boolean
    Public Hold As String
    Public PressTheListViewInternal As Boolean
    Public book_activo As Object = Nothing
    Public calculations_link As Object = Nothing

    Public Sub show_usfLink()

        Dim loForm As usfLinksWizard
        loForm = New usfLinksWizard

        loForm.ShowDialog()

    End Sub

    Public Sub show_usfDialog()

        Dim loForm As UsfChangeSource
        loForm = New UsfChangeSource

        loForm.Show()

    End Sub
    Public Sub prcLinkManager_audit1()
        On Error Resume Next

        XL.DisplayAlerts = True
        ' Stores the current calculation mode in calculations_link as the wizard opens; Show
        ' returns at once, unlike ShowDialog in show_usfLink.
        calculations_link = XL.Calculation

        Dim loForm As usfLinksWizard
        loForm = New usfLinksWizard
        loForm.Show()

    End Sub

    Public Sub prcGenerateExternalReport()
        On Error Resume Next

        Dim i As Integer
        Dim ws As Excel.Worksheet

        ' Alerts are off only around Sheets.Add, while screen updating stays off until the normal
        ' end or the SALIR path.
        XL.DisplayAlerts = False
        XL.ScreenUpdating = False

        ws = XL.Sheets.Add

        XL.DisplayAlerts = True

        ' Text format on columns A to C makes the formula strings written later appear as text
        ' instead of being evaluated as live links.
        For i = 1 To 3
            ws.Columns(i).Clear
            ws.Columns(i).NumberFormat = "@"
        Next i

        XL.Range("A1:C4").Select
        XL.Selection.Interior.ColorIndex = 33
        Call prcLines("A1:C4", 1)

        XL.Cells(2, 1).Value = "External Link Report File…"
        XL.Cells(2, 1).Font.Bold = True
        XL.Cells(2, 1).Font.Size = 12

        ' The leading apostrophe stores the timestamp as literal text rather than as a date value.
        XL.Cells(3, 1).Value = "'" & Now()
        XL.Cells(3, 1).Font.Bold = True
        XL.Cells(3, 1).Font.Size = 11
        XL.Cells(3, 1).Font.Italic = True

        With ws.Cells(6, 1)
            .Value = "Source"
            .Font.Bold = True
        End With

        With ws.Cells(6, 2)
            .Value = "File linked"
            .Font.Bold = True
        End With

        With ws.Cells(6, 3)
            .Value = "Formula link"
            .Font.Bold = True
        End With

        ' From here any error, such as UBound on an array that was never allocated, jumps to
        ' SALIR, which deletes the half-built sheet.
        On Error GoTo SALIR

        ' Index 0 is skipped. The count comes from arrayFormulaWithoutPathPhysic, so the other
        ' three arrays must be at least as long or the error path runs. End(-4162) climbs from row
        ' 65536 to the last filled cell, and Offset(1, 0) takes the next row; with the header in
        ' row 6, the first entry lands in row 7.
        For i = 1 To UBound(arrayFormulaWithoutPathPhysic)
            ws.Cells(65536, 1).End(-4162).Offset(1, 0).value = ArrayAddress(i)
            ws.Cells(65536, 2).End(-4162).Offset(1, 0).value = ArrayFileNames(i)
            ws.Cells(65536, 3).End(-4162).Offset(1, 0).value = ArrayFormulas(i)
        Next i

        ' With Cols = 3, prcLines expands from A6 to its current region, so the header and every
        ' data row get lines. The empty row 5 keeps the title box out of that region.
        Call prcLines("A6:C6", 3)

        Err.Clear()
        XL.Cells.Columns.AutoFit
        XL.ActiveWindow.DisplayGridlines = False
        XL.Range("A6:C6").Select

        XL.Selection.Interior.ColorIndex = 33

        ' Selecting A7 before FreezePanes keeps rows 1 to 6 fixed above the scrolling list.
        XL.Cells(7, 1).Select()

        XL.ActiveWindow.FreezePanes = True
        XL.ScreenUpdating = True

        Exit Sub

SALIR:
        Err.Clear

        'ANTER DE BORRAR LA HOJA, EXCEL SHOW UN MSGBTN QUE QUE SI WE DESEA BORRAR'
        'HAY QUE DESACTIVAR LAS ALERTAS'
        On Error Resume Next
        XL.DisplayAlerts = False
        ws.Delete
        XL.DisplayAlerts = True
        XL.ScreenUpdating = True

    End Sub

    ''' <summary>
    ''' Draws thin lines using Excel's XlBordersIndex numbers: 5 and 6 are the diagonals, 7 to 10
    ''' are the left, top, bottom and right edges, and 11 and 12 are the inside lines. Cols = 1
    ''' boxes only rng. Any other value reselects the active cell's current region and outlines each
    ''' of its first Cols columns. It works through Selection, so the user's selection changes.
    ''' </summary>
    Public Sub prcLines(ByVal rng As String, ByVal Cols As Integer)
        On Error Resume Next
        Dim i As Integer

        'ES NECESARIO EL ON ERROR PORQUE HAY VECES QUE SI EXISTEN ESPACIOS EN BLANCO EN LA EXPRESION
        'SI LE QUITO EL PRIMER RENGLON TAMBIEN VA HASTA ARRIBA LA RAYA' (por ser .Selection)
        XL.Range(rng).Select()

        XL.Selection.Borders(5).LineStyle = -4142
        XL.Selection.Borders(6).LineStyle = -4142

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

        XL.Selection.Borders(11).LineStyle = -4142
        XL.Selection.Borders(12).LineStyle = -4142

        XL.Range(rng).Select()

        XL.Selection.Borders(5).LineStyle = -4142
        XL.Selection.Borders(6).LineStyle = -4142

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
            'GENERALMENTE CUANDO SON LINKS NO LOCALES POR EL TEMA DE LOS CORCHETES'
            XL.Range(rng).Select()
        Else
            XL.ActiveCell.CurrentRegion.Select()
        End If

        ' For Cols other than 1, the inside vertical lines are cleared over the whole region, and
        ' the per-column outlines below draw the separators again.
        XL.Selection.Borders(11).LineStyle = -4142

        If Cols = 1 Then
            'GENERALMENTE CUANDO SON LINKS NO LOCALES POR EL TEMA DE LOS CORCHETES'
        Else
            For i = 1 To Cols
                ' The region is reselected on each pass because selecting column i narrows
                ' Selection to that column.
                XL.ActiveCell.CurrentRegion.Select()
                XL.Selection.Columns(i).Select()

                XL.Selection.Borders(5).LineStyle = -4142
                XL.Selection.Borders(6).LineStyle = -4142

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

    Public Sub BreaklinkFileValue(ByVal PathFileForBreak As String)
        On Error GoTo nadacondenada

        ' BreakLink turns the active workbook's formulas that refer to this source into their
        ' current values.
        XL.ActiveWorkbook.BreakLink(PathFileForBreak, Excel.XlLinkType.xlLinkTypeExcelLinks)

        Exit Sub
nadacondenada:
        MsgBox("Can't perform the action.", MsgBoxStyle.Exclamation)
    End Sub

    Public Sub BreaklinkFileFormula(ByVal AddressCell As Object, ByVal hoja As Object, ByVal Index As Object)
        On Error GoTo nadacondenada

        ' Rewrites one cell with the stored pathless formula at Index, so hoja, AddressCell and
        ' Index must refer to the same entry. A wrong sheet, address or index ends in the message.
        XL.Sheets(hoja).Range(AddressCell).Formula = arrayFormulaWithoutPathPhysic(Index)

        Exit Sub
nadacondenada:
        MsgBox("Can't perform the action.", MsgBoxStyle.Exclamation)
    End Sub

    Public Sub ChangeLinkFileAyB(ByVal PathBefore As String, ByVal PathAfter As String)
        On Error GoTo nadacondenada

        ' Points the active workbook's Excel links from PathBefore to PathAfter.
        XL.ActiveWorkbook.ChangeLink(PathBefore, PathAfter, Excel.XlLinkType.xlLinkTypeExcelLinks)

        Exit Sub
nadacondenada:
        MsgBox("Can't perform the operation.", MsgBoxStyle.Exclamation)

    End Sub

    Public Sub OpenLink(ByVal PathFileForOpen As String)
        On Error GoTo nadacondenada

        ' UpdateLinks = 0 opens the file without refreshing its own links. Any failure, not only a
        ' missing file, shows the not-found message.
        XL.Workbooks.Open(PathFileForOpen, 0)

        Exit Sub

nadacondenada:
        MsgBox("Excel.Workbook not found.", MsgBoxStyle.Exclamation)

    End Sub

    Public Sub UpdateLinkFile(ByVal PathFileForUpdate As String)

        On Error GoTo nadacondenada

        ' Type 1 is xlLinkTypeExcelLinks, which refreshes the values read from that source
        ' workbook.
        XL.ActiveWorkbook.UpdateLink(PathFileForUpdate, 1)

        Exit Sub
nadacondenada:
        MsgBox("Can't perform the operation.", MsgBoxStyle.Exclamation)

    End Sub

End Module
End Namespace
