' Scans the workbooks reached through XL for formulas that point to other workbooks (external
' links) or to other sheets (internal links), lists them in two grids, and offers actions that
' jump to, repoint, update, open or break those links. The prc*Links routines fill module arrays
' and the AllExternalLinks and AllInternalLinks tables. The Charge* routines then copy those
' tables into DataGridView2 and DataGridView1 and rebuild the combo and sheet lists. Every action
' that changes formulas rescans and reloads afterwards, so the grids and the 1-based arrays stay
' aligned row by row. Selection state lives in SelectedGrid and SelectedGridExt, which hold grid
' row indexes as strings.
Imports Excel = Microsoft.Office.Interop.Excel

Namespace Generador
Public Class usfLinksWizard
    ''' <summary>
    ''' SelectedGrid keeps the row index of the current DataGridView1 row as text. Button handlers
    ''' turn it back into a row number.
    ''' </summary>
    Dim c As String = Nothing, SelectedGrid As String = Nothing
    Dim SelectedGridExt As String = Nothing
    ''' <summary>
    ''' One row per external link, filled from index 1. Column 0 is the quoted sheet and cell
    ''' address, 1 the linked file name, 2 the folder path before the bracket, and 3 the full
    ''' formula.
    ''' </summary>
    Dim AllExternalLinks(,) As String
    ''' <summary>
    ''' One row per internal link, filled from index 1. Column 0 is the quoted cell address, 1 the
    ''' displayed text of the cell, and 2 the formula.
    ''' </summary>
    Dim AllInternalLinks(,) As String
    ''' <summary>
    ''' Two slots per external link. Slot 2k-1 ends up at the first apostrophe of link k, or one
    ''' before "[", and slot 2k at the second apostrophe, or one before "!". prcExternalLinks cuts
    ''' the path and sheet part out with them.
    ''' </summary>
    Dim pos() As Object
    Dim CutString() As Object
    Private i As Integer
    ''' <summary>
    ''' Both hold copies of each external formula. ArrayLinks3 stays intact for file-name
    ''' extraction, while ArrayLinks2 is stripped down to the bare cell reference.
    ''' </summary>
    Dim ArrayLinks2(), ArrayLinks3() As Object
    ''' <summary>
    ''' Per external link, pos1 and pos2 hold the character positions of the first "[" and "]".
    ''' Signo holds the position of the last "!".
    ''' </summary>
    Dim pos1(), pos2(), Signo() As Object
    Dim ArrayValues() As String
    ''' <summary>
    ''' The PressTheListView flags record whether a grid row counts as picked. The ZeroFormulas
    ''' flags are True after a scan that found no link of that kind.
    ''' </summary>
    Dim PressTheListViewExternal As Boolean
    Dim PressTheListViewInternal As Boolean
    Dim ZeroFormulasExternal As Boolean
    Dim ZeroFormulasInternal As Boolean
    Dim BookName() As String
    Dim SheetName() As String
    Dim Begin As Boolean
    Dim array_finals As String
    ''' <summary>
    ''' Scope codes for ReplaceFormulas: 1 is the selected grid row, 2 the active sheet, 3 every
    ''' sheet of the active workbook, and 4 the current selection. The method compares against the
    ''' literal numbers for scopes 2 to 4.
    ''' </summary>
    Const SELECTED_ITEM As Byte = 1
    Const ACTIVE_SHEET As Byte = 2
    Const ACTIVE_WORKBOOK As Byte = 3
    Const SELECTED_RANGE As Byte = 4
    Dim array_nuevo As String
    Public myform_top
    Public myform_left
    Public my_index As Integer
    Dim bFLAG As Boolean

    ''' <summary>
    ''' Adds two fixed rows holding "1" in every column to DataGridView1.
    ''' </summary>
    Public Sub xxx()

        Me.DataGridView1.Rows.Add(New Object() {"1", "1", "1"})
        Me.DataGridView1.Rows.Add(New Object() {"2", "2", "2"})


     End Sub


    Private Sub usfLinksWizard_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Activated
        UserForm_Activate()
    End Sub

    ''' <summary>
    ''' Runs on every activation, after Load has filled the lists. Errors are ignored from the
    ''' second line on, so a step that fails, such as an index that does not exist, is simply
    ''' skipped.
    ''' </summary>
    Private Sub UserForm_Activate()
        ' book_activo is set before the error trap, so it always reflects the workbook active when
        ' the form comes to the front.
        book_activo = XL.ActiveWorkbook
        On Error Resume Next
        TextBox1.Text = XL.ActiveWorkbook.Name

        ' Index 0 is the "All workbooks" entry, so index 1 is the first real linked file. Changing
        ' the selection fires cboBooks_SelectedIndexChanged, which rescans links filtered to that
        ' file.
        If Me.cboBooks.Items.Count >= 2 Then
            Me.cboBooks.SelectedIndex = 1
        End If

        ' Puts back the calculation mode kept in my_calculation, because several routines here
        ' switch Excel to manual calculation while they scan.
        XL.Calculation = my_calculation

        ' Moving the sheet list to index 1 and then 0 leaves the first entry selected. With fewer
        ' than two entries, the failing assignment is skipped under Resume Next.
        lst_sht.SelectedIndex = 1
        lst_sht.SelectedIndex = 0

        ' Shows the formula of the first external link. ArrayFormulas is 1-based, matching the
        ' first grid row.
        lblLinkPath.Text = "Formula:  " & ArrayFormulas(1)

        PressTheListViewExternal = True


    End Sub

    ''' <summary>
    ''' Order matters here: LNKO.JAB must be open before UserForm_Initialize, because
    ''' ChargeInternalLinks writes sheet names into it.
    ''' </summary>
    Private Sub usfLinksWizard_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        TheLinkForm = Me
        TextBox1.Text = XL.ActiveWorkbook.Name
        ' The first workbook is opened before initialization so the helper sheets exist when
        ' internal links are loaded.
        OpentheLinkoBook()
        UserForm_Initialize()

        ' Pre-selects the first internal link, so the report and go buttons have an address in
        ' Hold even before the user clicks a row.
        If Me.DataGridView1.Rows.Count > 0 Then
            Hold = Me.DataGridView1.Rows(0).Cells(0).Value
            PressTheListViewInternal = True
        End If

        ' Index 0 of the break-mode combo is the single-link mode that btn_break_Click maps to
        ' Externallink_OnlySelectedLink.
        CmbBreakLink.SelectedIndex = 0

    End Sub


    ''' <summary>
    ''' Builds both tabs in a fixed order: external scan, then combos, then external grid, then
    ''' internal scan and grid. The labels let either grid be skipped when its scan found nothing.
    ''' When both are empty, the user is told and the form closes.
    ''' </summary>
    Private Sub UserForm_Initialize()
        TheLinkForm = Me
        lblExternalLink.Visible = False

        ' Only workbooks with a disk path are counted, so with two or more saved workbooks open
        ' the user must confirm before scanning goes on.
        If HaveTooManyWbksOpened() = True Then
            If MsgBox("Be sure that all of links to external files are recognized, closing all rest of workbooks." & vbCrLf & "Do you desire to continue, anyway?", vbQuestion + vbYesNo) = vbNo Then
                Me.Close()
                Exit Sub
            End If
        End If

        ' prcExternalLinks(True) must run before ChargeComboBooks, because it rebuilds the
        ' BookName list that fills the combo.
        Call InitView1()
        Call prcExternalLinks(True)
        Call ChargeComboBooks()
        Call ChargeComboSheets()


        ' An empty scan leaves AllExternalLinks without data rows, so loading the grid is skipped.
        If ZeroFormulasExternal = True Then
            GoTo LinksIntern
        End If

        ChargeExternalLinks()

LinksIntern:
        Call InitView2()
        Call InitViewxx()
        ' Passing False scans only the sheet named in cboSheet, which ChargeComboSheets has just
        ' set to the active sheet.
        Call prcInternalLinks(False)
        If ZeroFormulasInternal = True Then
            GoTo Saltos
        End If
        ChargeInternalLinks()

Saltos:
        ' Both flags are True only when neither scan added a row.
        If ZeroFormulasExternal = True And ZeroFormulasInternal = True Then
            MsgBox("The active Excel.Workbook doesn't contain external links nor internal links.", 48)
            Me.Close()
        End If

        Call VisibleButtons(True)
        ' A combo holding only "All workbooks" means no linked file was found, so every
        ' external-link action button is disabled.
        If Me.cboBooks.Items.Count = 1 And cboBooks.Text = "All workbooks" Then
            Call DisableButtons()
        End If
        TabPage1.Select()
    End Sub


    ''' <summary>
    ''' With AllBooks True, every formula containing ".xls" and "[" counts as an external link. With
    ''' False, the formula must also contain the text chosen in cboBooks. Each match grows the
    ''' shared 1-based arrays by one slot. Positions of quotes, brackets and "!" are then recorded
    ''' so the file name, folder path and bare reference can be cut out. Example: for
    ''' ='C:\Data\[Book2.xls]Sheet1'!$A$1 the file name is Book2.xls and the path is C:\Data\.
    ''' </summary>
    Public Sub prcExternalLinks(ByVal AllBooks As Boolean)
        On Error Resume Next
        Dim dim1x As Integer, dim1y As Integer, JJ As Integer
        Dim Hoja As Excel.Worksheet, rango As Excel.Range
        Dim MyRng As Excel.Range
        Dim Cont As Integer, array1x As Integer
        Dim Counter As Integer, PosIndex As Integer
        ' Starts as "nothing found" and is cleared on the first match. Callers test it before
        ' loading the grid.
        ZeroFormulasExternal = True

        ' Both branches walk the worksheets reached through XL.Worksheets, not a particular
        ' workbook object.
        If AllBooks = True Then
            For Each Hoja In XL.Worksheets
                MyRng = Nothing
                ' SpecialCells raises an error when a sheet has no formulas. Resume Next then
                ' leaves MyRng as the Nothing set just above, and the sheet is skipped.
                MyRng = Hoja.Cells.SpecialCells(Excel.XlCellType.xlCellTypeFormulas)

                If MyRng Is Nothing Then Continue For
                For Each rango In MyRng
                    ' The "[[]" pattern is how Like matches a literal "[" character, so only
                    ' bracketed workbook references pass.
                    If rango.Formula Like "*.xls*" Then
                        If rango.Formula Like "*[[]*" Then
                            Cont = Cont + 1
                            ReDim Preserve ArrayAddress(Cont)
                            ReDim Preserve ArraySheetNames(Cont)

                            ReDim Preserve ArrayValues(Cont)
                            ReDim Preserve ArrayFormulas(Cont)
                            ReDim Preserve ArrayLinks2(Cont)
                            ReDim Preserve ArrayLinks3(Cont)

                            ArrayFormulas(Cont) = rango.Formula
                            ArrayLinks2(Cont) = ArrayFormulas(Cont)
                            ArrayLinks3(Cont) = ArrayFormulas(Cont)
                            ArrayValues(Cont) = rango.Value
                            ' The sheet name is always wrapped in quotes, e.g. 'Sheet 1'!B3.
                            ' XL.Range can resolve that form later even when the name has spaces.
                            ArrayAddress(Cont) = "'" & Hoja.Name & "'" & "!" & rango.Address(False, False)
                            ArraySheetNames(Cont) = Hoja.Name

                            ZeroFormulasExternal = False
                        End If
                    End If
                Next rango
            Next Hoja

        Else

            ' Same scan as above, plus a filter on the workbook name chosen in cboBooks. Cont
            ' numbering therefore matches only the rows that will be shown.
            For Each Hoja In XL.Worksheets
                MyRng = Nothing
                MyRng = Hoja.Cells.SpecialCells(Excel.XlCellType.xlCellTypeFormulas)
                If MyRng Is Nothing Then Continue For
                For Each rango In MyRng
                    If (rango.Formula Like "*.xls*") Then
                        If rango.Formula Like "*[[]*" Then
                            ' InStr returns a position, and any non-zero position counts as True,
                            ' so the chosen name may appear anywhere in the formula.
                            If InStr(rango.Formula, cboBooks.Text) Then
                                Cont = Cont + 1
                                ReDim Preserve ArrayAddress(Cont)
                                ReDim Preserve ArraySheetNames(Cont)

                                ReDim Preserve ArrayValues(Cont)
                                ReDim Preserve ArrayFormulas(Cont)
                                ReDim Preserve ArrayLinks2(Cont)
                                ReDim Preserve ArrayLinks3(Cont)

                                ArrayFormulas(Cont) = rango.Formula
                                ArrayLinks2(Cont) = ArrayFormulas(Cont)
                                ArrayLinks3(Cont) = ArrayFormulas(Cont)
                                ArrayValues(Cont) = rango.Value
                                ArrayAddress(Cont) = "'" & Hoja.Name & "'" & "!" & rango.Address(False, False)
                                ArraySheetNames(Cont) = Hoja.Name

                                ZeroFormulasExternal = False
                            End If
                        End If
                    End If
                Next rango
            Next Hoja
        End If

        ' Resets the per-formula positions. The first pass stores the bracket and "!" positions
        ' minus one as defaults. Apostrophes found in the formula then overwrite those two slots.
        ' With ='C:\Data\[Book2.xls]Sheet1'!$A$1, slots 1 and 2 become 2 and 28.
        ReDim Preserve pos(Cont * 2)
        Counter = 0
        For dim1x = 1 To Cont
            Counter = dim1x * 2 - 2
            pos(Counter + 1) = InStr(ArrayFormulas(dim1x), "[") - 1
            pos(Counter + 2) = InStr(ArrayFormulas(dim1x), "!") - 1
            For dim1y = 1 To Len(ArrayFormulas(dim1x))
                ' The Counter < dim1x * 2 guard stops after two apostrophes, so later quotes in
                ' the same formula do not spill into the next link's slots.
                If Mid(ArrayFormulas(dim1x), dim1y, 1) = "'" And Counter < dim1x * 2 Then
                    Counter = Counter + 1
                    pos(Counter) = dim1y
                End If
            Next dim1y
        Next dim1x

        ' Only the first "[" and the first "]" are kept, via Exit For. Links from formulas that
        ' reference several files are described by their first reference.
        ReDim Preserve pos1(Cont)
        Counter = 0
        For dim1x = 1 To Cont
            For dim1y = 1 To Len(ArrayFormulas(dim1x))
                If Mid(ArrayFormulas(dim1x), dim1y, 1) = "[" Then
                    Counter = Counter + 1
                    pos1(Counter) = dim1y
                    Exit For
                End If
            Next dim1y
        Next dim1x

        ReDim Preserve pos2(Cont)

        Counter = 0
        For dim1x = 1 To Cont
            For dim1y = 1 To Len(ArrayFormulas(dim1x))
                If Mid(ArrayFormulas(dim1x), dim1y, 1) = "]" Then
                    Counter = Counter + 1
                    pos2(Counter) = dim1y
                    Exit For
                End If
            Next dim1y
        Next dim1x

        Counter = 1

        ' JJ is zero at this point, so this resets BookName to one element, "All workbooks",
        ' before the file names are appended.
        ReDim Preserve BookName(JJ)
        BookName(JJ) = "All workbooks"

        JJ = JJ + 1

        ReDim Preserve ArrayFileNames(Cont)
        For dim1x = 1 To Cont
            ' The file name lies strictly between the brackets. With "[" at 11 and "]" at 21, Mid
            ' takes 9 characters from 12, giving "Book2.xls".
            ArrayFileNames(dim1x) = Mid(ArrayLinks3(dim1x), pos1(Counter) + 1, pos2(Counter) - 1 - pos1(Counter))
            Counter = Counter + 1
            ' Only consecutive repeats are dropped here. ChargeComboBooks removes the remaining
            ' duplicates.
            If BookName(UBound(BookName)) = ArrayFileNames(dim1x) Then
            Else
                ReDim Preserve BookName(JJ)
                BookName(JJ) = ArrayFileNames(dim1x)
                JJ = JJ + 1
            End If
        Next dim1x


        Counter = 0
        PosIndex = 1
        ReDim Preserve ArrayPathPhysic(Cont)

        For dim1x = 1 To Cont
            ' The path runs from after the first apostrophe up to just before "[". With the
            ' apostrophe at 2 and "[" at 11, this takes 8 characters, "C:\Data\". An unquoted
            ' formula like =[Book2.xls]Sheet1!A1 yields an empty path.
            ArrayPathPhysic(dim1x) = Mid(ArrayFormulas(dim1x), pos(PosIndex) + 1, pos1(Counter + 1) - pos(PosIndex) - 1)
            Counter = Counter + 1
            PosIndex = PosIndex + 2
        Next dim1x

        ' The loop overwrites Signo on every match, so it ends at the position of the last "!".
        ReDim Preserve Signo(Cont)
        For dim1x = 1 To Cont
            For dim1y = 1 To Len(ArrayFormulas(dim1x))
                If Mid(ArrayFormulas(dim1x), dim1y, 1) = "!" Then Signo(dim1x) = dim1y
            Next
        Next

        ReDim Preserve arrayFormulaWithoutPathPhysic(Cont)
        Counter = 1

        ReDim Preserve CutString(Cont)
        For dim1x = 1 To Cont
            ' Removes the quoted path, file and sheet, then "!" and "$".
            ' ='C:\Data\[Book2.xls]Sheet1'!$A$1 becomes =A1. Unquoted =[Book2.xls]Sheet1!A1
            ' becomes A1, because its cut starts at the "=".
            CutString(dim1x) = Mid(ArrayLinks2(dim1x), pos(Counter), pos(Counter + 1) - pos(Counter) + 1)
            ArrayLinks2(dim1x) = Replace(ArrayLinks2(dim1x), CutString(dim1x), "")
            ArrayLinks2(dim1x) = Replace(ArrayLinks2(dim1x), "!", "")
            arrayFormulaWithoutPathPhysic(dim1x) = Replace(ArrayLinks2(dim1x), "$", "")
            Counter = Counter + 2

        Next dim1x

        ' Plain ReDim discards earlier contents, so the table always matches this scan. Row 0
        ' stays empty.
        ReDim AllExternalLinks(Cont, 3)

        For array1x = 1 To Cont
            AllExternalLinks(array1x, 0) = ArrayAddress(array1x)
            AllExternalLinks(array1x, 1) = ArrayFileNames(array1x)
            AllExternalLinks(array1x, 2) = ArrayPathPhysic(array1x)
            AllExternalLinks(array1x, 3) = ArrayFormulas(array1x)
        Next

    End Sub

    ''' <summary>
    ''' Returns True when more than one open workbook has a non-empty Path, meaning it is saved on
    ''' disk. Unsaved new workbooks are not counted.
    ''' </summary>
    Public Function HaveTooManyWbksOpened() As Boolean
        On Error Resume Next
        Dim Bk As Excel.Workbook
        Dim Cuenta As Integer
        For Each Bk In XL.Workbooks
            If Bk.Path <> "" Then
                Cuenta = Cuenta + 1
            End If
        Next Bk

        If Cuenta > 1 Then
            HaveTooManyWbksOpened = True
        End If

    End Function

    Public Sub InitView1()
        With Me.LView1
            .Items.Clear()
            .GridLines = True
        End With
    End Sub

    Public Sub InitView2()
        With Me.LView2
            .Items.Clear()
            .LabelEdit = True
            .GridLines = True
        End With
    End Sub

    ''' <summary>
    ''' Fills cboBooks with the distinct names from BookName, "All workbooks" first. It also fills
    ''' cbo_books_open with the name of every workbook open in XL, in collection order.
    ''' </summary>
    Public Sub ChargeComboBooks()
        Dim ArrayComboBooks() As String = Nothing
        Dim test As Integer, Cont As Integer, i As Integer
        On Error Resume Next
        cboBooks.Items.Clear()

        ' An entry is blanked whenever another index holds the same name. The later copy then no
        ' longer matches, so the last occurrence survives. ["All workbooks","A","B","A"] becomes
        ' ["All workbooks","","B","A"].
        For test = 0 To UBound(BookName)
            For Cont = 0 To UBound(BookName)
                If test <> Cont Then
                    If BookName(test) = BookName(Cont) Then
                        BookName(test) = ""
                    End If
                End If
            Next Cont
        Next test

        Cont = 0

        ' Blanked entries are dropped while the survivors are packed into a 0-based array for
        ' AddRange.
        For test = 0 To UBound(BookName)
            If BookName(test) <> "" Then
                ReDim Preserve ArrayComboBooks(Cont)
                ArrayComboBooks(Cont) = BookName(test)
                Cont = Cont + 1
            End If
        Next test
       
        cboBooks.Items.AddRange(ArrayComboBooks)
        Dim ArrayWorkbooksOpen() As String = Nothing

        ' The Workbooks collection is 1-based, hence i + 1 when reading names into the 0-based
        ' array.
        For i = 0 To XL.Workbooks.Count - 1
            ReDim Preserve ArrayWorkbooksOpen(XL.Workbooks.Count - 1)
            ArrayWorkbooksOpen(i) = XL.Workbooks(i + 1).Name
        Next i

        Me.cbo_books_open.Items.Clear()
        Me.cbo_books_open.Items.AddRange(ArrayWorkbooksOpen)
    End Sub

    ''' <summary>
    ''' Lists the sheet names in cboSheet and makes the active sheet's name the combo text, so a
    ''' later prcInternalLinks(False) scans the active sheet.
    ''' </summary>
    Public Sub ChargeComboSheets()
        Dim i As Integer, Shit As Excel.Worksheet
        On Error Resume Next
        cboSheet.Items.Clear()
        ReDim Me.SheetName(XL.Worksheets.Count - 1)

        For Each Shit In XL.Worksheets
            Me.SheetName(i) = Shit.Name
            i = i + 1
        Next Shit

        cboSheet.Items.AddRange(Me.SheetName)

        cboSheet.Text = XL.ActiveSheet.Name

    End Sub
    'Charge and load links on gridview2
    Public Sub ChargeExternalLinks()
        Dim i As Integer, z As Object
        z = Nothing

        ' Row 0 of AllExternalLinks is never filled, so grid rows start at index 1. Grid row r
        ' then matches array index r + 1, and the formula column is not shown.
        For i = 1 To UBound(AllExternalLinks, 1)
            Me.DataGridView2.Rows.Add(AllExternalLinks(i, 0), AllExternalLinks(i, 1), AllExternalLinks(i, 2))
        Next

    End Sub

    Public Sub InitViewxx()
        With Me.lwxxx
            .Items.Clear()
            .LabelEdit = True
            .GridLines = True
        End With
    End Sub
    'Check if there are internal links
    Public Sub prcInternalLinks(ByVal AllSheets As Boolean)
        ' Counts as internal any formula that mentions "!" but neither ".xls" nor "]", i.e. a
        ' reference to another sheet of the same workbook. The Err.Clear calls reset any error
        ' from the Like tests before the next one runs.
        On Error Resume Next
        Dim Sheets As Excel.Worksheet, rango As Excel.Range, MyRng As Excel.Range, Cont As Integer
        Dim dim1x As Integer

        ' If the single-sheet branch returns early because the sheet has no formulas, this flag
        ' stays True and callers skip loading the grid.
        ZeroFormulasInternal = True

        If AllSheets = True Then
            For Each Sheets In XL.ActiveWorkbook.Worksheets
                MyRng = Nothing
                MyRng = Sheets.Cells.SpecialCells(Excel.XlCellType.xlCellTypeFormulas)
                If MyRng Is Nothing Then Continue For
                For Each rango In MyRng
                    If rango.Formula Like "*.xls*" Then Continue For
                    Err.Clear()
                    If rango.Formula Like "*]*" Then Continue For
                    Err.Clear()
                    If rango.Formula Like "*!*" Then
                        Cont = Cont + 1
                        ReDim Preserve ArrayAddressCells(Cont)
                        ReDim Preserve ArrayFormulasOk(Cont)
                        ReDim Preserve ArrayHojas(Cont)
                        ReDim Preserve ArrayValuesI(Cont)

                        ArrayFormulasOk(Cont) = rango.Formula
                        ArrayHojas(Cont) = Sheets.Name
                        ArrayAddressCells(Cont) = "'" & Sheets.Name & "'" & "!" & rango.Address(False, False)
                        ArrayValuesI(Cont) = rango.Text

                        ZeroFormulasInternal = False

                    End If
                Next rango
            Next Sheets
        Else
            ' A combo text that names no sheet fails here. Resume Next carries on without a valid
            ' sheet, and the scan finds no range.
            Sheets = XL.Sheets(cboSheet.Text)
            MyRng = Nothing
            MyRng = Sheets.Cells.SpecialCells(Excel.XlCellType.xlCellTypeFormulas)
            If MyRng Is Nothing Then Exit Sub
            For Each rango In MyRng
                If rango.Formula Like "*.xls*" Then Continue For
                Err.Clear()
                If rango.Formula Like "*]*" Then Continue For
                Err.Clear()
                If rango.Formula Like "*!*" Then
                    Cont = Cont + 1
                    ReDim Preserve ArrayAddressCells(Cont)
                    ReDim Preserve ArrayFormulasOk(Cont)
                    ReDim Preserve ArrayHojas(Cont)
                    ReDim Preserve ArrayValuesI(Cont)

                    ArrayFormulasOk(Cont) = rango.Formula
                    ArrayHojas(Cont) = Sheets.Name
                    ArrayAddressCells(Cont) = "'" & Sheets.Name & "'" & "!" & rango.Address(False, False)
                    ArrayValuesI(Cont) = rango.Text

                    ZeroFormulasInternal = False

                End If
            Next rango
        End If

        ' Rebuilt from scratch each time. Column 1 takes rango.Text, the displayed value, not the
        ' raw value.
        ReDim AllInternalLinks(Cont, 2)

        For dim1x = 1 To Cont
            Me.AllInternalLinks(dim1x, 0) = ArrayAddressCells(dim1x)
            Me.AllInternalLinks(dim1x, 1) = ArrayValuesI(dim1x)
            Me.AllInternalLinks(dim1x, 2) = ArrayFormulasOk(dim1x)
        Next
       
    End Sub

    ''' <summary>
    ''' Loads AllInternalLinks into DataGridView1 and builds the list of sheets those links point
    ''' to. Each sheet name is written to a temporary "kkkk" sheet in LNKO.JAB. That block is copied
    ''' to the "pizarra" sheet and read back, and each name that resolves through XL.Sheets joins
    ''' lst_sht once. The temporary sheet is then deleted, and the grid is filtered to the chosen
    ''' sheet by selecte_list_hojas. Calculation is held at manual for the whole run and restored at
    ''' the end.
    ''' </summary>
    Public Sub ChargeInternalLinks()
        Dim GridAddress As String
        Dim Workb As Excel.Workbook, Books As Excel.Workbook = Nothing
        Dim Worksheet As Excel.Worksheet = Nothing
        Dim test As Boolean, SheetExists As Boolean, recount As Integer
        Dim Workshaux As Excel.Worksheet
        Dim i As Integer, Hstreu As Excel.Range, BIG As Excel.Range, OldMode As Object = Nothing
        Dim MyRng As Excel.Worksheet, MySheet As Excel.Worksheet
        Dim shit_name As String
        Dim rec As Integer

        On Error Resume Next
        ' OldMode keeps the caller's calculation setting so the last line can restore it.
        OldMode = XL.Calculation
        XL.Calculation = Excel.XlCalculation.xlCalculationManual
       
        With Me
            LView2.View = View.List
            lwxxx.View = View.List

            ' Count is converted to text, so "0" means the list is empty. Only then is the "All
            ' worksheets" entry seeded.
            shit_name = lst_sht.Items.Count
            If shit_name = "0" Then
                lst_sht.Items.Add("All worksheets")
            End If

        End With


        'Load the internal links form
        Call OpentheLinkoBook()


        ' The grid is rebuilt from AllInternalLinks on every call, so rows from an earlier sheet
        ' do not linger.
        Me.DataGridView1.Rows.Clear()

        For i = 1 To UBound(AllInternalLinks, 1)

            Me.DataGridView1.Rows.Add(AllInternalLinks(i, 0), AllInternalLinks(i, 1), AllInternalLinks(i, 2))

            ' The "kkkk" sheet is looked up once through exists_sht and created if missing. After
            ' that, SheetExists short-circuits the lookups.
            Books = XL.Workbooks("LNKO.JAB")

            If SheetExists = True Then
                Worksheet = Books.Sheets("kkkk")
            Else
                SheetExists = exists_sht()
                If SheetExists = False Then
                    Worksheet = Books.Sheets.Add
                    Worksheet.Name = "kkkk"
                Else
                    Worksheet = Books.Sheets("kkkk")
                End If
            End If
            ' Stores the text between the "=" and the first "!". =Sheet2!A1 gives Sheet2, and ='My
            ' Sheet'!A1 gives 'My Sheet' with its quotes, which are stripped when the names are
            ' read back.
            Worksheet.Range("A" & i).Value = Mid(AllInternalLinks(i, 2), 2, InStr(AllInternalLinks(i, 2), "!") - 2)
        Next

        ' "pizarra" is cleared first so names left over from an earlier run cannot be read back as
        ' current ones.
        Workshaux = Books.Sheets("pizarra")

        Workshaux.Cells.ClearContents()
        ' CurrentRegion of A1 covers the contiguous names in column A, one per internal link.
        Hstreu = Worksheet.Cells(1).CurrentRegion

        If Worksheet.UsedRange.Cells.Count = 1 Then
            test = True
        End If

        If test = True Then
            Hstreu.Copy(Workshaux.Range("A1"))
        Else
            Hstreu.Copy(Workshaux.Range("A1"))
        End If


        recount = Me.lst_sht.SelectedIndex

        BIG = Workshaux.Cells(1).CurrentRegion
        
        Books = XL.ActiveWorkbook

        Call OpentheLinkoBook()

        Workb = XL.Workbooks("LNKO.JAB")
        MySheet = XL.Workbooks("LNKO.JAB").Sheets(Tsht)

        MyRng = XL.Workbooks("LNKO.JAB").Sheets("kkkk")

        Dim n As String

        ' A single used cell means only one name was written. It is added if it differs from the
        ' last list entry.
        If test = True Then

            'Copia los nombres
            Workb.Activate()
            n = (MyRng.Range("A1").Value)
            If n <> lst_sht.Items(lst_sht.Items.Count - 1) And n <> Nothing Then
                lst_sht.Items.Add((MyRng.Range("A1").Value))
            End If
            Books.Activate()


        Else
            'En un libro destinado a manejar los nombres de las hojas
            For i = 1 To BIG.Cells.Count
                GridAddress = BIG.Cells(i).Value
                'Ignora
                If (Mid(GridAddress, 1, 1) = "+" And InStr(GridAddress, "'") = 0) Or (Mid(GridAddress, 1, 1) = "-" And InStr(GridAddress, "'") = 0) Or InStr(GridAddress, "'") = InStr(GridAddress, "+") + 1 Or InStr(GridAddress, "'") = InStr(GridAddress, "-") + 1 Then
                    ' A leading sign is dropped together with the quotes: "+Sheet2" becomes
                    ' "Sheet2", and "-'My Sheet'" becomes "My Sheet".
                    GridAddress = Mid(GridAddress, 2, Len(GridAddress))
                    GridAddress = Trim(Replace(GridAddress, "'", ""))
                End If
                Err.Clear()

                ' Quotes are removed in every case so the name can be passed to XL.Sheets
                ' directly.
                GridAddress = Replace(GridAddress, "'", "")

                ' The error state after this lookup doubles as an existence test: names that are
                ' not sheets fail and are not listed.
                MySheet = XL.Sheets(GridAddress)
                
                If Err.Number = 0 Then

                    For rec = 0 To lst_sht.Items.Count
                        Dim aux As String
                        aux = lst_sht.Items(rec)

                        If aux = GridAddress Then
                            GoTo Sigo
                        End If
                    Next
                    lst_sht.Items.Add(GridAddress)
Sigo:
                End If
            Next
        End If

        ' Alerts are off so deleting the temporary sheet does not stop for a confirmation prompt.
        XL.DisplayAlerts = False
        Worksheet.Delete()
        XL.DisplayAlerts = True

        ' Filters DataGridView1 down to the rows whose formulas point at the sheet chosen in
        ' lst_sht or stored in Textlst.
        selecte_list_hojas()


        LView2.View = View.List
        lwxxx.View = View.List

        Me.LView2.FullRowSelect = True
        Me.lwxxx.FullRowSelect = True

        XL.Calculation = OldMode

    End Sub
    
    ''' <summary>
    ''' Adds one row to a ListView: item_title becomes the item text with the given image, and each
    ''' extra string becomes a subitem in order.
    ''' </summary>
    Private Sub ListViewMakeRow(ByVal lvw As ListView, ByVal image_index As Integer, ByVal item_title As String, _
       ByVal ParamArray subitem_titles() As String)

        Dim new_item As ListViewItem = lvw.Items.Add(item_title)
        new_item.ImageIndex = image_index

        For i As Integer = subitem_titles.GetLowerBound(0) To subitem_titles.GetUpperBound(0)
            new_item.SubItems.Add(subitem_titles(i))
        Next i

    End Sub

    ''' <summary>
    ''' True shows the external-link controls and hides the internal ones. False does the reverse.
    ''' ChangeSheet ends at Left 490 either way.
    ''' </summary>
    Public Sub VisibleButtons(ByVal state As Boolean)

        lwxxx.Visible = state
        cmdGoExternal.Visible = state
        cmdChangeSource.Visible = state
        cmdOpenLink.Visible = state
        cmdUpdateValues.Visible = state
        cmdOpenFolder.Visible = state
        cmdReportGenerate.Visible = state

        CmbBreakLink.Visible = state
        lbl_break.Visible = state
        lblLinkPath.Visible = state
        ChangeSheet.Left = 1000
        cmdInternalBreak.Visible = Not state
        cmdInternalReport.Visible = Not state
        ChangeSheet.Left = 490
        ChangeSheet.Visible = Not state
        cmdGo.Visible = Not state

        ' Whatever the state, CmbBreakLink stays hidden when XL.Version is below 11.
        If XL.Version < 11 Then
            Me.CmbBreakLink.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' Only disables the external-tab buttons. VisibleButtons does not enable them again, so they
    ''' stay disabled until the form is reopened.
    ''' </summary>
    Public Sub DisableButtons()
        cmdGoExternal.Enabled = False
        cmdChangeSource.Enabled = False
        cmdOpenLink.Enabled = False
        cmdUpdateValues.Enabled = False
        CmbBreakLink.Enabled = False
        cmdOpenFolder.Enabled = False
        cmdReportGenerate.Enabled = False
    End Sub

    ''' <summary>
    ''' Rescans internal links for the sheet picked in cboSheet, or for all sheets on "All
    ''' worksheets". Screen updating and calculation are paused during the rescan.
    ''' </summary>
    Private Sub cboSheet_Change()
        On Error Resume Next
        XL.ScreenUpdating = False
        Dim OldMode As Object = Nothing
        OldMode = XL.Calculation
        XL.Calculation = Excel.XlCalculation.xlCalculationManual
        lst_sht.Items.Clear()

        ' For a single sheet, that sheet is also selected in Excel so the user sees the links
        ' being listed.
        If cboSheet.Text = "All worksheets" Then
            Call prcInternalLinks(True)
        Else
            Call prcInternalLinks(False)
            XL.Sheets(cboSheet.Text).Select()
        End If

        LView2.Items.Clear()
        lwxxx.Items.Clear()

        If ZeroFormulasInternal = True Then
            GoTo Saltos
        End If

        ChargeInternalLinks()
Saltos:

        XL.Calculation = OldMode
        XL.ScreenUpdating = True
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

    End Sub

    Private Sub cboSheet_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboSheet.SelectedIndexChanged
        cboSheet_Change()
    End Sub

    Private Sub lst_sht_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lst_sht.Click
        lst_sht_Click()
    End Sub

    ''' <summary>
    ''' Lists the internal links again when the user picks a sheet in lst_sht. Picking the same
    ''' sheet as cboSheet just clears both list views.
    ''' </summary>
    Private Sub lst_sht_Click()
        On Error Resume Next
        On Error Resume Next
        Dim i As Integer
        Dim anterior As String = Me.lst_sht.Text

        If cboSheet.Text = lst_sht.Text Then
            Me.lwxxx.Items.Clear()
            Me.LView2.Items.Clear()
            Exit Sub
        End If

        XL.ScreenUpdating = False

        Me.lwxxx.Items.Clear()
        Me.LView2.Items.Clear()
        Me.DataGridView1.Rows.Clear()

        ' my_index and Textlst carry the choice to selecte_list_hojas, which ChargeInternalLinks
        ' calls at its end.
        my_index = lst_sht.SelectedIndex

        Textlst = lst_sht.Text

        Me.ChargeInternalLinks()

        ' Walks backwards so removing an entry does not shift the ones still to be checked.
        For i = Me.lwxxx.Items.Count To 1 Step -1
            Dim ttt As String

            ' For an address like 'Sheet1'!B3, this takes the text between the quotes, Sheet1, and
            ' compares it with cboSheet.
            ttt = Mid(lwxxx.Items(i).Text, 2, InStr(lwxxx.Items(i).Text, "!") - 3)

            If ttt <> cboSheet.Text Then
                Me.lwxxx.Items.Remove(Me.lwxxx.Items(i))
            End If
        Next i

        XL.ScreenUpdating = True
    End Sub

    Private Sub lwxxx_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        PressTheListViewInternal = True
    End Sub

    ''' <summary>
    ''' Opens LNKO.JAB from the Resources folder beside the add-in registered as NAME_ADDIN. When a
    ''' workbook of that name is already open, nothing is done.
    ''' </summary>
    Public Sub OpentheLinkoBook()
        On Error Resume Next
        Dim LinksBook As String
        Dim Nada As Excel.Workbook

        LinksBook = XL.AddIns(NAME_ADDIN).Path & "\Resources\LNKO.JAB"

        If fxIsWorkbookOpen("LNKO.JAB") = False Then
            Nada = XL.Workbooks.Open(LinksBook)
        End If

    End Sub

    ''' <summary>
    ''' Adds a new sheet with a shaded title block in A1:D4 and a header row at row 6. One row per
    ''' DataGridView1 entry follows from row 7: sheet name, cell, value and formula. Panes are
    ''' frozen below the header. Any error after the headers jumps to fin, which closes the form.
    ''' </summary>
    Public Sub prcGenerateInternalReport()
        On Error Resume Next

        Dim Rec As Integer, Col As Integer, dim1y As String

        XL.DisplayAlerts = False
        XL.ScreenUpdating = False

        ' Columns A to D are set to text format first, so the formulas copied into column D stay
        ' visible as text instead of being evaluated.
        Dim NewSheet As Excel.Worksheet = XL.Sheets.Add
        For Col = 1 To 4
            NewSheet.Columns(Col).NumberFormat = "@"
        Next

        XL.Range("A1:D4").Select()
        XL.Selection.Interior.ColorIndex = 33
        XL.Cells(2, 1).Value = "Internal Link Report File…"
        XL.Cells(2, 1).Font.Bold = True
        XL.Cells(2, 1).Font.Size = 12

        ' The leading apostrophe stores the timestamp as literal text.
        XL.Cells(3, 1).Value = "'" & Now
        XL.Cells(3, 1).Font.Bold = True
        XL.Cells(3, 1).Font.Size = 11
        XL.Cells(3, 1).Font.Italic = True
        prcLines("A1:D4", 1)


        With NewSheet.Cells(6, 1)
            .Value = "Sheet"
            .Font.Bold = True
        End With

        With NewSheet.Cells(6, 2)
            .Value = "Celda"
            .Font.Bold = True
        End With

        With NewSheet.Cells(6, 3)
            .Value = "Value"
            .Font.Bold = True
        End With

        With NewSheet.Cells(6, 4)
            .Value = "Formula link"
            .Font.Bold = True
        End With

        ' From here on a failure leaves the report loop and closes the form rather than writing
        ' partial rows silently.
        On Error GoTo fin

        For Rec = 1 To Me.DataGridView1.Rows.Count
            dim1y = Me.DataGridView1.Rows(Rec - 1).Cells(0).Value
            ' The sheet between the quotes before "!", e.g. "'Sheet1'!B3" gives "Sheet1".
            NewSheet.Cells(6 + Rec, 1).value = Mid(dim1y, 2, InStr(dim1y, "!") - 3)
            ' Everything after "!" is the cell reference, e.g. B3 from 'Sheet1'!B3.
            NewSheet.Cells(6 + Rec, 2).value = Mid(dim1y, InStr(dim1y, "!") + 1, Len(dim1y))
            NewSheet.Cells(6 + Rec, 3).value = (Me.DataGridView1.Rows(Rec - 1).Cells(1).Value)
            NewSheet.Cells(6 + Rec, 4).value = (Me.DataGridView1.Rows(Rec - 1).Cells(2).Value)
        Next

        prcLines("A6:D6", 4)

        ' Formatting is applied after the data so AutoFit sizes columns to the written contents.
        XL.Cells.Columns.AutoFit()
        XL.ActiveWindow.DisplayGridlines = False

        XL.Range("A6:D6").Select()
        XL.Selection.Interior.ColorIndex = 33
        XL.Cells(7, 1).Select()
        XL.ActiveWindow.FreezePanes = True

        XL.DisplayAlerts = True
        Exit Sub

' Error exit: restores screen updating and closes the form.
fin:
        Err.Clear()
        On Error Resume Next

        XL.DisplayAlerts = False
        XL.DisplayAlerts = True
        XL.ScreenUpdating = True
        Me.Close()
       
    End Sub

    ''' <summary>
    ''' Removes rows from DataGridView1 whose formula does not point at the chosen sheet. The chosen
    ''' name comes from lst_sht.Text, or from Textlst with surrounding quotes removed. "All
    ''' worksheets" keeps every row.
    ''' </summary>
    Public Sub selecte_list_hojas()

        Dim ref As String
        Dim item As String
        Dim shtName As String
        Dim i As Object = Nothing

        On Error Resume Next

        If Textlst = "All worksheets" Then
            Exit Sub
        End If

        item = lst_sht.Text

        ' When neither source names a sheet, the entry after "All worksheets" (index 1) is used.
        If Textlst = "" And item = "" Then
            Textlst = lst_sht.Items(1).text
        End If

        If Mid(Textlst, Len(Textlst)) = "'" Then
            Textlst = Mid(Textlst, 1, Len(Textlst) - 1)
            If Mid(Textlst, 1, 1) = "'" Then Textlst = Mid(Textlst, 2)
        End If

        If Textlst <> "" And item = "" Then
            item = Textlst
        End If

TheLoop:
        ' The loop end is fixed when the loop starts. After removals, the explicit Rows.Count
        ' check below ends the scan instead.
        For i = 0 To Me.DataGridView1.Rows.Count - 1
            If item = "" Then Exit Sub

            ref = DataGridView1.Rows(i).Cells(2).Value
            ' The sheet part of the formula, e.g. Sheet2 from =Sheet2!A1. A sign and quotes are
            ' stripped next, so =-'My Sheet'!A1 gives My Sheet.
            shtName = Mid(ref, 2, InStr(ref, "!") - 2)

            If Mid(shtName, 1, 1) = "+" Or Mid(shtName, 1, 1) = "-" Then
                shtName = Mid(shtName, 2, Len(shtName))
                shtName = Trim(Replace(shtName, "'", ""))
            End If

            If Mid(shtName, 1, 1) = "'" And Mid(shtName, Len(shtName), 1) = "'" Then
                shtName = Mid(shtName, 2, Len(shtName) - 2)
            End If

            ' A row stays if either the parsed name matches or the formula contains the name
            ' followed by "!" anywhere, which covers formulas whose first reference is to a
            ' different sheet.
            If shtName <> item And InStr(ref, item & "!") = 0 Then
                DataGridView1.Rows.Remove(DataGridView1.Rows(i))
                DataGridView1.Refresh()
                DataGridView1.Update()
                Dim sumador As Integer
                sumador = sumador + 1
                ' Stepping back one index makes the next pass re-check the row that moved up into
                ' the removed row's place.
                i = i - 1
                If shtName = Nothing Or i + 1 >= DataGridView1.Rows.Count Then
                    Exit Sub
                End If
                If Err.Number <> 0 Then GoTo TheLoop
            End If
        Next i
    End Sub

    ''' <summary>
    ''' obj is set to lst_sht and used through late-bound ListCount, List and RemoveItem. Any error
    ''' clears Err and restarts both loops from the top.
    ''' </summary>
    Public Sub delete_equales()
        Dim i As Object = Nothing
        Dim j As Object = Nothing
        On Error Resume Next
        
        obj = lst_sht

StartAgain:
        Err.Clear()
        For i = 0 To obj.ListCount
            For j = i + 1 To obj.ListCount
                If obj.List(i) = obj.List(j) Then
                    obj.RemoveItem(j)
                End If
                j = j - 1
                If Err.Number <> 0 Then GoTo StartAgain
            Next j
        Next i
   
    End Sub

    ''' <summary>
    ''' Both grids are cleared before switching, because their rows belong to the workbook that was
    ''' active before.
    ''' </summary>
    Private Sub cbo_books_open_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbo_books_open.SelectedIndexChanged

        Me.DataGridView2.Rows.Clear()
        Me.DataGridView1.Rows.Clear()

        TextBox1.Text = cbo_books_open.Text

        cbo_books_open_Change()
        
    End Sub
   
    ''' <summary>
    ''' Activates the workbook picked in cbo_books_open and rescans its external links, with
    ''' calculation on manual and screen updating off meanwhile.
    ''' </summary>
    Private Sub cbo_books_open_Change()
       
        Dim OldMode As Object = Nothing
        OldMode = XL.Calculation
        XL.Calculation = Excel.XlCalculation.xlCalculationManual
        XL.ScreenUpdating = False

        On Error Resume Next
        XL.Workbooks(cbo_books_open.Text).Activate()
        Call mini_ini()
        TextBox1.Text = cbo_books_open.Text
        XL.Calculation = OldMode
        XL.ScreenUpdating = True

        Err.Clear()

    End Sub

    ''' <summary>
    ''' Rescans all external links and rebuilds the workbook combos. The internal tab is left
    ''' unchanged.
    ''' </summary>
    Sub mini_ini()
        Me.lblExternalLink.Visible = False

        Call prcExternalLinks(True)
        Call ChargeComboBooks()
    
    End Sub

    Private Sub lst_sht_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lst_sht.SelectedIndexChanged

    End Sub

    Private Sub cboBooks_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboBooks.SelectedIndexChanged
        
        cboBooks_Change()

    End Sub

    ''' <summary>
    ''' Lists only the external links that mention the file picked in cboBooks, or all of them for
    ''' "All workbooks".
    ''' </summary>
    Private Sub cboBooks_Change()

        ' Picking the name of the workbook open in cbo_books_open just empties the grid, with no
        ' scan.
        If cboBooks.Text = cbo_books_open.Text Then
            Me.DataGridView2.Rows.Clear()
            Exit Sub
        End If

        If cboBooks.Text = "All workbooks" Then
            Call prcExternalLinks(True)
        Else
            Call prcExternalLinks(False)
        End If

        Me.DataGridView2.Rows.Clear()

        If ZeroFormulasExternal = True Then
            GoTo Saltos
        End If

        ChargeExternalLinks()

Saltos:
        TextBox1.Text = XL.ActiveWorkbook.Name
       
    End Sub

    ''' <summary>
    ''' Grid rows are 0-based and ArrayFormulas is 1-based, hence RowIndex + 1. Header clicks give
    ''' -1 and read the empty slot 0.
    ''' </summary>
    Private Sub DataGridView2_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView2.CellContentClick

        On Error Resume Next
        Me.lblLinkPath.Text = "Formula:  " & ArrayFormulas(e.RowIndex + 1)
        PressTheListViewExternal = True

    End Sub

    ''' <summary>
    ''' Called on tab clicks. TabPage2 switches to the internal-link controls and reloads the
    ''' internal links for the sheet in cboSheet. Any other tab only shows the external-link
    ''' controls.
    ''' </summary>
    Public Sub MovePages()
        Dim dest As Byte = 0

        If Me.TabControl1.SelectedTab.Name = "TabPage2" Then
            dest = 0
            Call VisibleButtons(False)
        Else
            dest = 1
            Call VisibleButtons(True)
        End If

        If dest = 0 Then
            Call ChargeComboSheets()
            Call prcInternalLinks(False)
            ChargeInternalLinks()
        End If
       
    End Sub

    Private Sub TabControl1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabControl1.Click
        MovePages()
    End Sub

    Private Sub cmdGo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGo.Click
        cmdGo_Click()
    End Sub

    ''' <summary>
    ''' Jumps to the cell of the selected internal-link row. Hold gets its quoted address, e.g.
    ''' 'Sheet1'!B3, and the owning sheet is activated before Goto.
    ''' </summary>
    Private Sub cmdGo_Click()
        On Error Resume Next

        Dim MyRng As Excel.Range, SingleValue As Object = Nothing
        Hold = ""

        ' SelectedGrid is text and is converted to a row index here. When no row is usable, the
        ' error is skipped, Hold stays empty, and the message below is shown.
        Hold = DataGridView1.Rows(SelectedGrid).Cells(0).Value

        If Hold <> "" Then
            PressTheListViewInternal = True
        Else
            PressTheListViewInternal = False
        End If

        If PressTheListViewInternal <> True Then
            MsgBox("Select an item of the list.", vbInformation)
            Exit Sub
        End If

        MyRng = XL.Range(Hold)

        Dim vv As String = MyRng.Parent.Name

        SingleValue = MyRng.AddressLocal()

        XL.ScreenUpdating = False
        ' Activating the sheet first lets Goto land on the cell even when it is on a sheet other
        ' than the current one.
        XL.Sheets(vv).Activate()

        XL.Goto(XL.Range(MyRng.Address))
        XL.ScreenUpdating = True

        Err.Clear()

    End Sub

    ''' <summary>
    ''' Row index -1 is the header row, so header clicks do not change the selection.
    ''' </summary>
    Private Sub DataGridView1_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellClick

        If e.RowIndex <> -1 Then
            SelectedGrid = e.RowIndex
        End If

    End Sub

    Private Sub DataGridView1_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellContentClick

        If e.RowIndex <> -1 Then
            SelectedGrid = e.RowIndex
        End If

    End Sub

    Private Sub cmdInternalBreak_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdInternalBreak.Click
        cmdInternalBreak_Click()
        PressTheListViewInternal = True
    End Sub

    ''' <summary>
    ''' Breaks the selected internal link by writing the cell's current value over its formula after
    ''' confirmation, then rescans and reloads DataGridView1.
    ''' </summary>
    Private Sub cmdInternalBreak_Click()
        On Error Resume Next

        Dim GridAddress As String, SheetLink As String

        Hold = ""
        Hold = DataGridView1.Rows(SelectedGrid).Cells(0).Value

        If Hold <> "" Then
            PressTheListViewInternal = True
        Else
            PressTheListViewInternal = False
        End If

        If PressTheListViewInternal <> True Then
            MsgBox("Select an item of the list.", vbExclamation)

            Exit Sub
        End If

        If MsgBox("Are you sure to break the selected link?", vbQuestion + vbYesNo) = vbNo Then Exit Sub

        SheetLink = XL.Range(Hold).Parent.Name
        GridAddress = XL.Range(Hold).Address

        ' Assigning Value to Formula turns the cell into a constant holding the last calculated
        ' result.
        XL.Sheets(SheetLink).Range(GridAddress).Formula = XL.Sheets(SheetLink).Range(GridAddress).Value

        ' The rescan uses the same scope as cboSheet so the grid keeps showing what the user was
        ' viewing.
        If cboSheet.Text = "All worksheets" Then
            Call prcInternalLinks(True)
        Else
            Call prcInternalLinks(False)
        End If
        Me.DataGridView1.Rows.Clear()

        If ZeroFormulasInternal = True Then
            GoTo fin
        End If

        ChargeInternalLinks()
fin:

    End Sub

    Private Sub ChangeSheet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChangeSheet.Click
        show_usfDialog()
    End Sub

    ''' <summary>
    ''' Rescans and reloads internal links only when ContinueReplace is True.
    ''' </summary>
    Public Sub Continuess()

        If ContinueReplace = True Then

            If cboSheet.Text = "All worksheets" Then
                Call prcInternalLinks(True)
            Else
                Call prcInternalLinks(False)
            End If
            Me.DataGridView2.Rows.Clear()

            If ZeroFormulasInternal = True Then
                GoTo Saltos
            End If
            ChargeInternalLinks()
Saltos:
        End If

    End Sub

    ''' <summary>
    ''' Swaps one sheet name for another inside formulas, with the scope chosen by TheOption. Names
    ''' containing a space are quoted first, so "My Sheet" is searched as 'My Sheet', the form Excel
    ''' uses in references.
    ''' </summary>
    Public Sub ReplaceFormulas(ByVal SheetInitial As String, ByVal SheetFinal As String, ByVal TheOption As Byte)
        On Error Resume Next
        Dim SheetLink As String, GridAddress As String

        If InStr(SheetInitial, " ") Then SheetInitial = "'" & SheetInitial & "'"
        If InStr(SheetFinal, " ") Then SheetFinal = "'" & SheetFinal & "'"

        ' Scope 1 rewrites only the formula of the selected DataGridView1 row, with a plain text
        ' Replace on that formula, then exits.
        If TheOption = SELECTED_ITEM Then 'only selected item

            Dim StrSelected As Integer
            Dim StrFormula As String
            Dim CellRef As String

            StrSelected = SelectedGrid
            CellRef = DataGridView1.Rows(SelectedGrid).Cells(0).Value

            If CellRef = "" Then
                Exit Sub
            Else
                SheetLink = XL.Range(CellRef).Parent.Name
                GridAddress = XL.Range(CellRef).Address

                StrFormula = XL.Sheets(SheetLink).Range(GridAddress).Formula
                XL.Sheets(SheetLink).Range(GridAddress).Formula = Replace(StrFormula, SheetInitial, SheetFinal)
            End If
            Exit Sub
        ElseIf TheOption = 2 Then 'Active sheet

            ' Scope 2 restricts the replace to the formula cells of the active sheet.
            Dim myselection As Excel.Range
            myselection = XL.ActiveSheet.Cells.SpecialCells(-4123)
            myselection.Replace(SheetInitial, SheetFinal, 2, 1, False, , False, False)

        ElseIf TheOption = 3 Then

            ' Scope 3 replaces over every cell of each worksheet in the active workbook.
            Dim sh As Excel.Worksheet
            For Each sh In XL.ActiveWorkbook.Worksheets
                sh.Cells.Replace(SheetInitial, SheetFinal, 2, 1, False, , False, False)
            Next sh

        ElseIf TheOption = 4 Then

            ' Scope 4 replaces within the formula cells of the current selection.
            Dim myselection As Excel.Range
            myselection = XL.Selection.Cells.SpecialCells(-4123)
            myselection.Replace(SheetInitial, SheetFinal, 2, 1, False, , False, False)

        End If
       
    End Sub

    Private Sub cmdChangeSource_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdChangeSource.Click
        cmdChangeSource_Click()
    End Sub

    ''' <summary>
    ''' Repoints every link to the selected source file at a file chosen in a dialog. It then
    ''' rescans and reloads the external grid and combos, and any error jumps straight to the end.
    ''' </summary>
    Private Sub cmdChangeSource_Click()
        On Error GoTo err1

        ' PasoPruebas refuses when the linked file is already open or the row has no path.
        If PasoPruebas() = False Then Exit Sub

        Dim OpenFileName As String

        ' The grid row index plus one gives the matching 1-based slot in ArrayFileNames for the
        ' dialog title.
        OpenFileName = XL.GetOpenFilename("Excel files (*.xls),*.xls", , "Change source : " & ArrayFileNames(CInt(SelectedGridExt) + 1), , False)

        ' GetOpenFilename returns False on cancel, which arrives here as the text "False".
        If OpenFileName = "False" Then Exit Sub

        Dim DirSelect As Integer, StrSource As String, Stringnum As String
        DirSelect = SelectedGridExt
        StrSource = Me.DataGridView2.Rows(DirSelect).Cells(1).Value
        Stringnum = Me.DataGridView2.Rows(DirSelect).Cells(2).Value

        ' Column 2 (path) followed by column 1 (file name) forms the full old source, e.g.
        ' C:\Data\ plus Book2.xls.
        ChangeLinkFileAyB(Stringnum & StrSource, OpenFileName)

        Me.DataGridView2.Rows.Clear()

        If cboBooks.Text = "All workbooks" Then
            Call prcExternalLinks(True)
        Else
            Call prcExternalLinks(False)
        End If

        Me.DataGridView2.Rows.Clear()

        If ZeroFormulasExternal = True Then
            GoTo Saltos
        End If

        ChargeExternalLinks()
Saltos:

        ChargeComboBooks()

        Exit Sub
err1:


    End Sub

    ''' <summary>
    ''' Returns True only when the selected link's file is not open and its grid row has a non-empty
    ''' path. In every other case it shows a message and returns the default False.
    ''' </summary>
    Public Function PasoPruebas() As Boolean
        Const msgbox1 = "Verify if the selected Excel.Workbook is already open."
        Const msgbox2 = "Path not found."
        Dim Path As String

        ' Uses the file name in the 1-based ArrayFileNames slot for the selected DataGridView2
        ' row.
        If IsWorkbookOpen(ArrayFileNames(CInt(SelectedGridExt) + 1)) = True Then
            MsgBox(msgbox1, vbExclamation)
            Exit Function
        End If

        On Error Resume Next

        Path = "" 'obtiene la ruta dentro de la gridview
        Path = Me.DataGridView2.Rows(SelectedGridExt).Cells(2).Value

        If Path = "" Then
            If Path = "" Then
                MsgBox(msgbox2, vbExclamation)
                Exit Function
            End If
        End If

        PasoPruebas = True

    End Function

    ''' <summary>
    ''' Looking up a name missing from the Workbooks collection raises an error, which jumps past
    ''' the True assignment and leaves the result False.
    ''' </summary>
    Public Function IsWorkbookOpen(ByVal wbk As String) As Boolean
        On Error GoTo BOOK_NOT_OPEN

        Dim CIRC_REF As Excel.Workbook
        CIRC_REF = XL.Workbooks(wbk)
        IsWorkbookOpen = True
        Exit Function

BOOK_NOT_OPEN:
    End Function

    Private Sub DataGridView1_SelectionChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DataGridView1.SelectionChanged
        If Me.DataGridView1.CurrentRow IsNot Nothing Then
            SelectedGrid = Me.DataGridView1.CurrentRow.Index
        End If
    End Sub

    Private Sub cmdInternalReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdInternalReport.Click
        cmdInternalReport_Click()
    End Sub

    ''' <summary>
    ''' Builds the internal report only when an internal link address is held in Hold, then restores
    ''' calculation from calculations_link and closes the form.
    ''' </summary>
    Private Sub cmdInternalReport_Click()
        On Error Resume Next

        If Hold = "" Then Exit Sub
        prcGenerateInternalReport()

        XL.Calculation = calculations_link
        XL.ScreenUpdating = True
        Me.Close()

    End Sub

    Private Sub cmdGoExternal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGoExternal.Click
        cmdGoExternal_Click()
    End Sub

    ''' <summary>
    ''' Jumps to the cell of the selected external-link row, using the quoted address in its first
    ''' column.
    ''' </summary>
    Private Sub cmdGoExternal_Click()

        On Error Resume Next
        Dim MyRng As Excel.Range, SingleValue As String, vv As String

        MyRng = XL.Range(Me.DataGridView2.Rows(SelectedGridExt).Cells(0).Value)
        vv = MyRng.Parent.Name
        SingleValue = MyRng.AddressLocal()

        XL.ScreenUpdating = False

        XL.Sheets(vv).Activate()

        XL.Goto(XL.Range(MyRng.Address))

        XL.ScreenUpdating = True
        Err.Clear()

    End Sub

    Private Sub DataGridView2_SelectionChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DataGridView2.SelectionChanged
        If Me.DataGridView2.CurrentRow IsNot Nothing Then
            SelectedGridExt = Me.DataGridView2.CurrentRow.Index
        End If
    End Sub

    Private Sub cmdOpenLink_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOpenLink.Click
        cmdOpenLink_Click()
    End Sub

    Private Sub cmdOpenLink_Click()
        On Error Resume Next

        If PasoPruebas() = False Then Exit Sub

        Dim DirSelect As Integer, StrSource As String, Stringnum As String, SCompone As String

        DirSelect = SelectedGridExt
        StrSource = Me.DataGridView2.Rows(DirSelect).Cells(1).Value
        Stringnum = Me.DataGridView2.Rows(DirSelect).Cells(2).Value

        SCompone = Stringnum & StrSource

        OpenLink(SCompone)
        Err.Clear()

    End Sub

    Private Sub cmdUpdateValues_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        cmdUpdateValues_Click()
    End Sub

    Private Sub cmdUpdateValues_Click()
        On Error Resume Next

        If PasoPruebas() = False Then Exit Sub

        Dim DirSelect As Integer, StrSource As String, Stringnum As String, SCompone As String

        DirSelect = SelectedGridExt

        StrSource = Me.DataGridView2.Rows(DirSelect).Cells(1).Value
        Stringnum = Me.DataGridView2.Rows(DirSelect).Cells(2).Value

        SCompone = Stringnum & StrSource

        UpdateLinkFile(SCompone)
        Err.Clear()
       
    End Sub

    ''' <summary>
    ''' With no external row picked yet, the first row's folder is used.
    ''' </summary>
    Private Sub cmdOpenFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOpenFolder.Click
        If SelectedGridExt = "" Then
            SelectedGridExt = 0
        End If

        cmdOpenFolder_Click()
    End Sub

    Private Sub cmdOpenFolder_Click()
        On Error Resume Next
        Dim DirSel As Integer

        DirSel = SelectedGridExt

        Dim Path As String
        Path = Me.DataGridView2.Rows(DirSel).Cells(2).Value

        If Path = "" Then
            MsgBox("Path not found.", vbExclamation)
            Exit Sub
        End If

        Call open_selected_dir(Path)

    End Sub

    ''' <summary>
    ''' Any error while opening the folder ends in a message instead of propagating.
    ''' </summary>
    Public Sub open_selected_dir(ByVal PathFile As String)
        On Error GoTo BB
        Goto_Dir(PathFile)
        Exit Sub
BB:
        MsgBox("The selected directory is not available or doesn't exist.", vbExclamation)

    End Sub

    Public Sub Goto_Dir(ByVal poto As String)

        On Error Resume Next
        ' The path is wrapped in double quotes so folders with spaces reach Explorer as one
        ' argument.
        Shell("EXPLORER.EXE """ & poto & """", vbNormalFocus)

    End Sub

    ''' <summary>
    ''' Breaks one external link by converting its cell to a value after confirmation. The user's
    ''' sheet and selection are saved first and restored at the end. Whether the conversion succeeds
    ''' or fails, the external scan and grid are refreshed.
    ''' </summary>
    Public Sub Externallink_OnlySelectedLink()

        On Error Resume Next
        Err.Clear()

        Dim MyRng As Excel.Range, casilla As Excel.Range
        MyRng = XL.Range(Me.DataGridView2.Rows(SelectedGridExt).Cells(0).Value)

        If MyRng Is Nothing Then Exit Sub

        If MsgBox("Are you sure to want to break the selected external link?" & vbCrLf & _
                     "This action cannot be undo by Undone." _
                     , vbQuestion + vbYesNo) = MsgBoxResult.No Then
            Exit Sub
        End If

        Dim SingleValue As String

        ' Saved before navigating away, so the user's position can be restored after the rescan.
        Dim ActiveSheet As Excel.Worksheet = XL.ActiveSheet
        casilla = XL.Selection

        Err.Clear()
        ' If locating or converting the cell fails, control skips to the refresh so the grid still
        ' reflects the workbook.
        On Error GoTo Moveon

        MyRng = XL.Range(Me.DataGridView2.Rows(SelectedGridExt).Cells(0).Value)
        SingleValue = MyRng.Parent.Name

        XL.ScreenUpdating = False

        XL.Sheets(SingleValue).Activate()

        XL.Goto(XL.Range(MyRng.Address))

        CopyAndPasteAsValues(XL.Selection)
Moveon:

        Me.lblLinkPath.Text = ""

        Me.DataGridView2.Rows.Clear()

        If cboBooks.Text = "All workbooks" Then
            Call prcExternalLinks(True)
        Else
            Call prcExternalLinks(False)
        End If

        Me.DataGridView2.Rows.Clear()

        If ZeroFormulasExternal = True Then
            GoTo Saltos
        End If

        ChargeExternalLinks()

Saltos:
        ActiveSheet.Activate()
        casilla.Select()
        XL.ScreenUpdating = True

    End Sub

    ''' <summary>
    ''' Copies the range and pastes values over the same cells, which replaces formulas with their
    ''' results. Cut-copy mode is then cleared so Excel leaves copy mode.
    ''' </summary>
    Sub CopyAndPasteAsValues(ByVal rng As Excel.Range)
        rng.Copy()
        rng.PasteSpecial(Excel.XlPasteType.xlPasteValues)
        XL.CutCopyMode = False

    End Sub

    ''' <summary>
    ''' Index 0 breaks the selected link, 1 every link to the selected file, and 2 every external
    ''' link.
    ''' </summary>
    Private Sub btn_break_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_break.Click
        If SelectedGridExt = "" Then SelectedGridExt = 0

        Select Case CmbBreakLink.SelectedIndex

            Case 0
                Externallink_OnlySelectedLink()

            Case 1
                Externallink_SelectedFile()

            Case 2
                Externallink_AllLinks()

        End Select
       
    End Sub

    ''' <summary>
    ''' Breaks every external link by visiting each sheet and converting the matching cells to
    ''' values. Afterwards the external grid is emptied and its buttons are disabled.
    ''' </summary>
    Public Sub Externallink_AllLinks()
        On Error Resume Next

        ' LinkSources gives Nothing when the active workbook has no Excel links, which ends the
        ' routine with a message.
        Dim vínculos As Object = XL.ActiveWorkbook.LinkSources(Excel.XlLink.xlExcelLinks)

        If vínculos Is Nothing Then
            MsgBox("No external link was found.", vbExclamation)
            Exit Sub
        Else
            If MsgBox("Are you sure to want to break all external links?" & vbCrLf & _
                          "This action cannot be undo by Undone." _
                          , vbQuestion + vbYesNo) = MsgBoxResult.No Then
                Exit Sub
            End If
        End If

        On Error Resume Next
        Dim ActiveSheet As Excel.Worksheet = XL.ActiveSheet, casilla As Excel.Range = XL.ActiveCell
       
        Dim sheet As Excel.Worksheet

        Me.lblLinkPath.Text = ""
        Me.lblExternalLink.Visible = True

        XL.ScreenUpdating = False

        ' Each sheet is selected because FindAndBreakLink searches the active sheet's cells.
        For Each sheet In XL.Sheets
            sheet.Select()
            FindAndBreakLink("[*.xls*]")
            ' The label colour alternates between red and dark orange on every sheet as a visible
            ' sign of progress. DoEvents lets the form repaint between sheets.
            If Me.lblExternalLink.ForeColor = Color.Red Then
                Me.lblExternalLink.ForeColor = Color.DarkOrange
            Else
                Me.lblExternalLink.ForeColor = Color.Red
            End If
            XL.DoEvents()

        Next sheet

        ActiveSheet.Select()
        casilla.Select()
        Me.lblExternalLink.ForeColor = Color.DarkOrange
        Me.lblLinkPath.Text = ""
        Me.DataGridView2.Rows.Clear()
        Me.lblExternalLink.Visible = False
        Me.lblLinkPath.Text = "Done."
        DisableButtons()
        XL.ScreenUpdating = True
    End Sub

    ''' <summary>
    ''' Repeatedly finds the next cell on the active sheet whose formula matches strChain, activates
    ''' it and pastes its value over it. The loop stops when Find finds nothing, since activating
    ''' Nothing raises an error that jumps to moveon2. It also stops when Find lands on the address
    ''' just converted, held in c, so a cell that still matches cannot loop forever.
    ''' </summary>
    Public Sub FindAndBreakLink(ByVal strChain As String)
        Err.Clear()
        On Error GoTo moveon2
        c = Nothing

        Do
            ' xlPart matches strChain anywhere in the formula, so ".xls*" also hits .xlsx and .xlsm
            ' references.
            XL.Cells.Find(strChain, XL.Cells(1, 1), Excel.XlFindLookIn.xlFormulas, Excel.XlLookAt.xlPart, Excel.XlSearchOrder.xlByRows, Excel.XlSearchDirection.xlNext, False, , False).Activate()

            If (Err.Number <> 0) Or c = XL.ActiveCell.Address Then
                Exit Do
            End If

            CopyAndPasteAsValues(XL.ActiveCell)
            ' Kept so the next pass can tell whether Find returned the same cell again.
            c = XL.ActiveCell.Address

        Loop

moveon2:
        Err.Clear()

    End Sub

    ''' <summary>
    ''' Replaces all links to the selected linked file with values. It requires a specific file in
    ''' cboBooks, passing checks from PasoPruebas and a confirmation, and finally rescans and
    ''' rebuilds the grid and combos.
    ''' </summary>
    Public Sub Externallink_SelectedFile()

        ' A combo holding only "All workbooks" means there are no links, so the buttons are
        ' disabled instead.
        If cboBooks.Items.Count = 1 And cboBooks.Text = "All workbooks" Then
            DisableButtons()
            Exit Sub
        End If

        If cboBooks.Items.Count = 0 Then
            Exit Sub
        End If

        If cboBooks.Text = "All workbooks" Then
            MsgBox("Select a Excel.Workbook.", vbExclamation)
            Exit Sub
        End If

        On Error Resume Next
        If PasoPruebas() = False Then Exit Sub

        Dim DirSelect As Integer, StrSource As String, Stringnum As String

        DirSelect = SelectedGridExt

        StrSource = Me.DataGridView2.Rows(DirSelect).Cells(1).Value
        Stringnum = Me.DataGridView2.Rows(DirSelect).Cells(2).Value

        Dim CompleteDir As String

        CompleteDir = Stringnum & StrSource

        If MsgBox("All links to the '" & StrSource & "' file they will be changed." & vbCrLf & _
                     "                    Do you wish to continue?" & vbCrLf & vbCrLf & _
                     "             This action cannot be undo by Undone." _
                     , vbQuestion + vbYesNo) = vbNo Then
            Exit Sub
        End If

        ' The full path plus file name identifies which link source is replaced by values.
        BreaklinkFileValue(CompleteDir)

        Me.lblLinkPath.Text = ""
        Me.DataGridView2.Rows.Clear()

        If cboBooks.Text = "All workbooks" Then
            Call prcExternalLinks(True)
        Else
            Call prcExternalLinks(False)
        End If

        Me.DataGridView2.Rows.Clear()


        If ZeroFormulasExternal = True Then
            GoTo Saltos
        End If

        ChargeExternalLinks()

Saltos:
        ChargeComboBooks()

    End Sub

    Private Sub cmdReportGenerate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdReportGenerate.Click
        cmdReportGenerate_Click()
    End Sub

    ''' <summary>
    ''' Builds the external report, restores calculation from calculations_link and screen updating,
    ''' then closes the form.
    ''' </summary>
    Private Sub cmdReportGenerate_Click()

        prcGenerateExternalReport()
        XL.Calculation = calculations_link
        XL.ScreenUpdating = True
       
        Me.Close()

    End Sub

    Private Sub cmdUpdateValues_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUpdateValues.Click
        cmdUpdateValues_Click()
    End Sub

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub

    Private Sub TabPage1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabPage1.Click

    End Sub
End Class
End Namespace
