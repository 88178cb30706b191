' Finds the formulas in the active workbook that point at other workbooks and the formulas that
' point at other sheets, shows them in two grids, and lets the user jump to them, break them,
' repoint them, open their source files or write a report. A formula counts as external when its
' text contains ".xls" and "[". It counts as internal when it contains "!" but neither ".xls" nor
' "]". prcExternalLinks and prcInternalLinks scan cells into module-level arrays and then into the
' tables AllExternalLinks and AllInternalLinks. ChargeExternalLinks and ChargeInternalLinks read
' only those tables to fill DataGridView2 and DataGridView1, so every handler that changes a
' formula rescans first and reloads second. Selection events store row indexes in SelectedGridExt
' and SelectedGrid, and the command handlers read these back.
Imports Microsoft.Office.Interop.Excel

Namespace ExcelAddIn
Public Class usfLinksWizard
    ''' <summary>
    ''' Used by FindAndBreakLink to hold the address of the last cell it turned into a value. The
    ''' local Range named c in prcExternalLinks hides this field inside that method.
    ''' </summary>
    Private c As String = Nothing
    ''' <summary>
    ''' Row index of DataGridView1, kept as a string. It is set from the click and selection events
    ''' and converted back to a number wherever it indexes Rows.
    ''' </summary>
    Private SelectedGrid As String = Nothing
    ''' <summary>
    ''' Row index of DataGridView2, kept as a string. It is empty until a row is selected, and
    ''' cmdOpenFolder_Click and btn_break_Click turn that empty value into 0, the first row.
    ''' </summary>
    Private SelectedGridExt As String = Nothing
    ''' <summary>
    ''' Rows 1 to n hold the cell address, the file name, the path and the full formula in columns 0
    ''' to 3. Row 0 is never filled.
    ''' </summary>
    Private AllExternalLinks(,) As String
    ''' <summary>
    ''' Rows 1 to n hold the cell address, the displayed text and the formula in columns 0 to 2. Row
    ''' 0 is never filled.
    ''' </summary>
    Private AllInternalLinks(,) As String
    Private pos() As Object
    Private CutString() As Object
    Private i As Integer
    Private ArrayLinks2() As Object
    Private ArrayLinks3() As Object
    ''' <summary>
    ''' First "[" position of each collected formula, indexed 1 to n by formula.
    ''' </summary>
    Private pos1() As Object
    ''' <summary>
    ''' First "]" position of each collected formula, indexed 1 to n by formula.
    ''' </summary>
    Private pos2() As Object
    ''' <summary>
    ''' Position of the last "!" in each collected formula.
    ''' </summary>
    Private Signo() As Object
    Private ArrayValues() As String
    Private PressTheListViewExternal As Boolean
    Private PressTheListViewInternal As Boolean
    ''' <summary>
    ''' True when the latest external scan matched no cell. Callers skip reloading the grid in that
    ''' case.
    ''' </summary>
    Private ZeroFormulasExternal As Boolean
    ''' <summary>
    ''' True when the latest internal scan matched no cell.
    ''' </summary>
    Private ZeroFormulasInternal As Boolean
    ''' <summary>
    ''' Element 0 is "All workbooks" and later elements are file names taken from formulas.
    ''' ChargeComboBooks turns this array into the cboBooks entries.
    ''' </summary>
    Private BookName() As String
    Private SheetName() As String
    Dim Begin As Boolean
    Dim array_finals As String

    ''' <summary>
    ''' Values for the TheOption parameter of ReplaceFormulas. They choose between one grid row, the
    ''' active sheet, every worksheet, or the current selection.
    ''' </summary>
    Const SELECTED_ITEM As Byte = 1
    Const ACTIVE_SHEET As Byte = 2
    Const ACTIVE_WORKBOOK As Byte = 3
    Const SELECTED_RANGE As Byte = 4
    Dim array_nuevo As String
    Public myform_top, myform_left As Object
    ''' <summary>
    ''' Index of the lst_sht entry that was last clicked, stored by lst_sht_Click.
    ''' </summary>
    Public my_index As Integer
    Dim bFLAG As Boolean

    ''' <summary>
    ''' Adds two fixed rows holding "1" and "2" to DataGridView1.
    ''' </summary>
    Public Sub xxx()
        DataGridView1.Rows.Add("1", "1", "1")
        DataGridView1.Rows.Add("2", "2", "2")

    End Sub

    ''' <summary>
    ''' Activated fires each time the form gains focus, so UserForm_Activate runs again on every
    ''' return to the form, and not only on the first show.
    ''' </summary>
    Private Sub usfLinksWizard_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        UserForm_Activate()

    End Sub

    ''' <summary>
    ''' Resume Next lets each step run even when a list has fewer entries than the index being set.
    ''' </summary>
    Private Sub UserForm_Activate()

        book_activo = XL.ActiveWorkbook
        On Error Resume Next
        TextBox1.Text = XL.ActiveWorkbook.Name
        If cboBooks.Items.Count >= 2 Then
            ' Index 0 of cboBooks is "All workbooks", so index 1 is the first file name found in
            ' the formulas. Changing the index runs cboBooks_Change, which rescans for that file.
            cboBooks.SelectedIndex = 1
        End If
        XL.Calculation = calculations_link
        ' Setting index 1 and then index 0 leaves the first entry of lst_sht selected.
        lst_sht.SelectedIndex = 1

        lst_sht.SelectedIndex = 0
        ' ArrayFormulas starts at 1, so element 1 is the first external formula that was
        ' collected.
        lblLinkPath.Text = "Formula:  " & ArrayFormulas(1)
        PressTheListViewExternal = True

    End Sub

    ''' <summary>
    ''' Load runs before the first Activated. It registers the form in TheLinkForm, makes sure
    ''' LNKO.JAB is open for ChargeInternalLinks, builds both scans and then preloads Hold from the
    ''' first internal row. That last step lets the internal report run before any row is clicked.
    ''' </summary>
    Private Sub usfLinksWizard_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        TheLinkForm = Me
        TextBox1.Text = XL.ActiveWorkbook.Name
        OpentheLinkoBook()

        UserForm_Initialize()
        If DataGridView1.Rows.Count > 0 Then
            Hold = DataGridView1.Rows.Item(0).Cells(0).Value
            PressTheListViewInternal = True
        End If
        ' Index 0 of CmbBreakLink makes btn_break_Click break only the selected link.
        CmbBreakLink.SelectedIndex = 0


    End Sub

    Private Sub UserForm_Initialize()
        TheLinkForm = Me
        lblExternalLink.Visible = False
        ' More than one saved workbook open asks for confirmation, and answering No closes the
        ' form before anything is scanned.
        If HaveTooManyWbksOpened() Then
            If MsgBox("Be sure that all of links to external files are recognized, closing all rest of workbooks." & vbCrLf & "Do you desire to continue, anyway?", vbQuestion + vbYesNo) = vbNo Then
                Me.Close()
                Exit Sub
            End If
        End If
        InitView1()
        ' The scan over all files must come before ChargeComboBooks, because that scan is what
        ' refills BookName.
        Call prcExternalLinks(True)
        Call ChargeComboBooks()
        ChargeComboSheets()
        ' When the scan found nothing, the tables are not loaded into the grid.
        If ZeroFormulasExternal = False Then
            Call ChargeExternalLinks()
        End If
        InitView2()
        InitViewxx()
        ' False limits the scan to the sheet named in cboSheet, which ChargeComboSheets has just
        ' set to the active sheet.
        Call prcInternalLinks(False)
        If ZeroFormulasInternal = False Then
            ChargeInternalLinks()
        End If
        ' When neither scan found a formula, the user is told and the form closes.
        If ZeroFormulasExternal = True And ZeroFormulasInternal = True Then
            MsgBox("The active workbook doesn't contain external links nor internal links.", vbExclamation)
            Me.Close()
        End If
        VisibleButtons(True)
        ' A combo holding only "All workbooks" means no file name was collected, so the external
        ' commands are disabled.
        If cboBooks.Items.Count = 1 And cboBooks.Text = "All workbooks" Then
            DisableButtons()
        End If

        TabPage1.Select()

    End Sub

    ''' <summary>
    ''' Walks each worksheet from XL.Worksheets and collects formula cells whose text contains
    ''' ".xls" and "[". With AllBooks False it keeps only formulas that also contain the cboBooks
    ''' text. It grows parallel arrays that start at index 1 with ReDim Preserve, then cuts each
    ''' formula apart by character positions into a file name, a path and a formula without the
    ''' path. Finally it copies the results into AllExternalLinks. With errors ignored, a sheet that
    ''' has no formulas leaves Rango_Formulas as Nothing, and that sheet is skipped.
    ''' </summary>
    Sub prcExternalLinks(ByVal AllBooks As Boolean)
        On Error Resume Next
        ' Starts as True and turns False at the first match.
        ZeroFormulasExternal = True
        Dim n As Integer
        Dim r As Integer
        Dim i As Integer
        Dim c As Range
        Dim j As Integer
        Dim nBook As Integer
        Dim Rango_Formulas As Range
        Dim ShtActive As Worksheet
        Dim nn As Integer
        For Each ShtActive In XL.Worksheets
            ' Reset on every pass, because a failed SpecialCells call under Resume Next would
            ' otherwise leave the previous sheet's range in place.
            Rango_Formulas = Nothing
            Rango_Formulas = ShtActive.Cells.SpecialCells(XlCellType.xlCellTypeFormulas)
            If Rango_Formulas Is Nothing Then
                GoTo 1
            End If
            For Each c In Rango_Formulas
                ' "*.xls*" matches .xls, .xlsx and .xlsm names. The class "[[]" in the next
                ' pattern matches a literal "[".
                If c.Formula Like "*.xls*" Then
                    If c.Formula Like "*[[]*" Then
                        If AllBooks Then
                            n = n + 1
                            ' n counts matches. Each array is grown to n and keeps its earlier
                            ' entries, and index 0 stays unused.
                            ReDim Preserve ArrayAddress(n)
                            ReDim Preserve ArraySheetNames(n)
                            ReDim Preserve ArrayValues(n)
                            ReDim Preserve ArrayFormulas(n)
                            ReDim Preserve ArrayLinks2(n)
                            ReDim Preserve ArrayLinks3(n)
                            ArrayFormulas(n) = c.Formula
                            ' ArrayLinks2 is cut down later. ArrayLinks3 keeps the full text for
                            ' extracting the file name.
                            ArrayLinks2(n) = ArrayFormulas(n)
                            ArrayLinks3(n) = ArrayFormulas(n)
                            ArrayValues(n) = c.Value
                            ' Address(0, 0) gives the address without dollar signs, so the stored
                            ' text has the form 'Sheet1'!B4. XL.Range later resolves this text
                            ' back to the cell.
                            ArrayAddress(n) = "'" & ShtActive.Name & "'" & "!" & c.Address(0, 0)
                            ArraySheetNames(n) = ShtActive.Name
                            ZeroFormulasExternal = False
                        Else
                            ' InStr returns a position, and any position other than 0 counts as
                            ' True. So a formula matches when it contains the selected file name
                            ' anywhere.
                            If InStr(c.Formula, CStr(cboBooks.Text)) Then
                                n = n + 1
                                ReDim Preserve ArrayAddress(n)
                                ReDim Preserve ArraySheetNames(n)
                                ReDim Preserve ArrayValues(n)
                                ReDim Preserve ArrayFormulas(n)
                                ReDim Preserve ArrayLinks2(n)
                                ReDim Preserve ArrayLinks3(n)
                                ArrayFormulas(n) = c.Formula
                                ArrayLinks2(n) = ArrayFormulas(n)
                                ArrayLinks3(n) = ArrayFormulas(n)
                                ArrayValues(n) = c.Value
                                ArrayAddress(n) = "'" & ShtActive.Name & "'" & "!" & c.Address(0, 0)
                                ArraySheetNames(n) = ShtActive.Name
                                ZeroFormulasExternal = False
                            End If
                        End If
                    End If
                End If
            Next c
1:
        Next

        ' pos is one flat list holding the first two apostrophe positions of each collected
        ' formula, so later steps read two entries per formula (k and k + 1 for formula r). For
        ' ='C:\Data\[Book1.xlsx]Sheet1'!A1 the two entries are 2 and 29.
        ReDim pos(n * 2)
        ' For formula r, j starts at 2r-2. The test j < r*2 stops after two apostrophes, so
        ' formula 2, for example, fills only pos(3) and pos(4).
        j = 0
        For r = 1 To n
            j = (r - 1) * 2
            For i = 1 To Len(ArrayFormulas(r))
                If Mid$(ArrayFormulas(r), i, 1) = "'" And j < r * 2 Then
                    j = j + 1
                    pos(j) = i
                End If
            Next i
        Next r
        'pos ubica los  apost

        ReDim Preserve pos1(n)
        ' j moves once per formula because of the Exit For, so pos1(r) belongs to formula r. Every
        ' collected formula contains "[". For ='C:\Data\[Book1.xlsx]Sheet1'!A1 the value is 11.
        j = 0
        For r = 1 To n
            For i = 1 To Len(ArrayFormulas(r))
                If Mid$(ArrayFormulas(r), i, 1) = "[" Then
                    j = j + 1
                    pos1(j) = i
                    Exit For
                End If
            Next i
        Next r
        ' pos1 Ubica los corchetes]

        ReDim Preserve pos2(n)
        ' Same method for the first "]". For the same example the value is 22.
        j = 0
        For r = 1 To n
            For i = 1 To Len(ArrayFormulas(r))
                If Mid$(ArrayFormulas(r), i, 1) = "]" Then
                    j = j + 1
                    pos2(j) = i
                    Exit For

                End If
            Next i
        Next r

        ' BookName is rebuilt on every call. nBook is a local that starts at 0, so the first ReDim
        ' Preserve shrinks the array to the single "All workbooks" entry.
        j = 1
        ReDim Preserve BookName(nBook)
        BookName(nBook) = "All workbooks"
        nBook = nBook + 1

        ReDim Preserve ArrayFileNames(n)
        For r = 1 To n
            ' The file name lies between the brackets. In the example this is Mid(text, 12, 22 - 1
            ' - 11 = 10), which gives Book1.xlsx.
            ArrayFileNames(r) = Mid(ArrayLinks3(r), CInt(pos1(j) + 1), pos2(j) - 1 - pos1(j))
            j = j + 1
            ' A name equal to the last one added is skipped, so only repeats that follow each
            ' other are dropped here. ChargeComboBooks removes the rest.
            If BookName(UBound(BookName)) = ArrayFileNames(r) Then
                GoTo 100
            End If
            ReDim Preserve BookName(nBook)
            BookName(nBook) = ArrayFileNames(r)
            nBook = nBook + 1
100:
        Next r

        j = 0
        Dim k As Integer
        k = 1
        ReDim Preserve ArrayPathPhysic(n)
        For r = 1 To n
            ' The path runs from just after the first apostrophe up to just before "[". In the
            ' example this is Mid(text, 3, 11 - 2 - 1 = 8), which gives C:\Data\. k = 2r - 1
            ' points at the first apostrophe of formula r.
            ArrayPathPhysic(r) = Mid(ArrayFormulas(r), pos(k) + 1, pos1(j + 1) - pos(k) - 1)

            j = j + 1
            k = k + 2
        Next r

        ReDim Preserve Signo(n)
        ' Each "!" found overwrites Signo(r), so the last one wins. In the example that is 30.
        For r = 1 To n
            For i = 1 To Len(ArrayFormulas(r))
                If Mid$(ArrayFormulas(r), i, 1) = "!" Then
                    Signo(r) = i

                End If
            Next i
        Next r

        ReDim Preserve arrayFormulaWithoutPathPhysic(n)
        j = 1
        ReDim Preserve CutString(n)

        For r = 1 To n
            ' CutString is the quoted part from the first apostrophe to the second, including both
            ' apostrophes. Removing it, then every "!" and then every "$" turns =...!$A$1 into
            ' =A1.
            CutString(r) = Mid$(ArrayLinks2(r), CInt(pos(j)), (((pos(j + 1) - pos(j)) + 1)))
            ArrayLinks2(r) = Replace(ArrayLinks2(r), CutString(r), "")
            ArrayLinks2(r) = Replace(ArrayLinks2(r), "!", "")

            arrayFormulaWithoutPathPhysic(r) = Replace(ArrayLinks2(r), "$", "")

            j = j + 2

        Next r

        ' Row 0 is left empty. With n = 0 the table has only that row, so ChargeExternalLinks adds
        ' nothing.
        ReDim AllExternalLinks(n, 3)
        For nn = 1 To n
            AllExternalLinks(nn, 0) = ArrayAddress(nn)
            AllExternalLinks(nn, 1) = ArrayFileNames(nn)
            AllExternalLinks(nn, 2) = ArrayPathPhysic(nn)
            AllExternalLinks(nn, 3) = ArrayFormulas(nn)


        Next nn
    End Sub

    ''' <summary>
    ''' Counts open workbooks that have a file path. A workbook that has never been saved has an
    ''' empty Path and is not counted. The result is True when two or more are counted.
    ''' </summary>
    Public Function HaveTooManyWbksOpened() As Boolean
        Dim wbk As Workbook
        Dim cont As Integer

        On Error Resume Next
        For Each wbk In XL.Workbooks
            If wbk.Path <> "" Then cont = cont + 1
        Next

        If cont > 1 Then HaveTooManyWbksOpened = True
    End Function
    ''' <summary>
    ''' Clears the LView1 list and turns on grid lines.
    ''' </summary>
    Sub InitView1()
        With LView1
            .Items.Clear()
            .GridLines = True
        End With
    End Sub
    ''' <summary>
    ''' Clears LView2, allows its labels to be edited and turns on grid lines.
    ''' </summary>
    Sub InitView2()
        With LView2
            .Items.Clear()
            .LabelEdit = True
            .GridLines = True
        End With
    End Sub
    ''' <summary>
    ''' Fills cboBooks from BookName without duplicates, and fills cbo_books_open with the name of
    ''' every open workbook.
    ''' </summary>
    Public Sub ChargeComboBooks()

        Dim xyz() As String = Nothing
        Dim cc As Integer
        Dim ddd As Integer
        On Error Resume Next
        cboBooks.Items.Clear()

        ' Whenever two entries are equal, the one at index cc is blanked, so only the last copy
        ' survives. For {"All workbooks","A.xls","B.xls","A.xls"} the combo ends up listing All
        ' workbooks, B.xls, A.xls.
        For cc = 0 To UBound(BookName)
            For ddd = 0 To UBound(BookName)
                If cc = ddd Then
                Else
                    If BookName(cc) = BookName(ddd) Then
                        BookName(cc) = ""
                    End If
                End If
            Next
        Next

        ddd = 0

        ' Blank entries are left out while the remaining names are packed into xyz from index 0.
        For cc = 0 To UBound(BookName)
            If BookName(cc) <> "" Then
                ReDim Preserve xyz(ddd)
                xyz(ddd) = BookName(cc)
                ddd = ddd + 1
            End If
        Next cc

        cboBooks.Items.AddRange(xyz)

        Dim book() As String = Nothing
        Dim i As Integer
        ' Workbooks is indexed from 1, so workbook i + 1 goes into slot i. The ReDim keeps the
        ' same size on every pass.
        For i = 0 To (XL.Workbooks.Count - 1)
            ReDim Preserve book(0 To XL.Workbooks.Count - 1)
            book(i) = XL.Workbooks(i + 1).Name

        Next
        cbo_books_open.Items.Clear()
        cbo_books_open.Items.AddRange(book)


    End Sub

    ''' <summary>
    ''' Lists every worksheet name in cboSheet and shows the active sheet's name as its text.
    ''' </summary>
    Public Sub ChargeComboSheets()
        Dim h As Integer
        Dim sht As Worksheet
        On Error Resume Next
        cboSheet.Items.Clear()
        ReDim SheetName(XL.Worksheets.Count - 1)
        For Each sht In XL.Worksheets
            SheetName(h) = sht.Name
            h = h + 1
        Next
        cboSheet.Items.AddRange(SheetName)
        cboSheet.Text = XL.ActiveSheet.Name

    End Sub
    ''' <summary>
    ''' Copies rows 1 to UBound into DataGridView2 as address, file name and path. Grid row k
    ''' matches array index k + 1, which DataGridView2_CellContentClick and PasoPruebas rely on.
    ''' That match only holds while the grid is reloaded after each scan.
    ''' </summary>
    Sub ChargeExternalLinks()

        Dim j As Integer
        Dim item As Object
        item = Nothing

        For j = 1 To UBound(AllExternalLinks)
            DataGridView2.Rows.Add(AllExternalLinks(j, 0), AllExternalLinks(j, 1), AllExternalLinks(j, 2))

        Next
    End Sub
    Sub InitViewxx()
        With lwxxx
            .Items.Clear()
            .LabelEdit = True
            .GridLines = True
        End With
    End Sub
    ''' <summary>
    ''' Collects formula cells that refer to another sheet. AllSheets True covers each worksheet of
    ''' the active workbook. False covers only the sheet named in cboSheet. For each match it stores
    ''' the address in 'Sheet'!A1 form, the formula, the sheet name and the displayed text, then
    ''' packs them into AllInternalLinks.
    ''' </summary>
    Sub prcInternalLinks(ByVal AllSheets As Boolean)
        On Error Resume Next
        ZeroFormulasInternal = True
        Dim c As Range
        Dim n As Integer
        Dim rr As Integer
        Dim Rango As Range
        Dim NewSheet As Worksheet
        If AllSheets = True Then
            For Each NewSheet In XL.ActiveWorkbook.Worksheets
                Rango = Nothing

                Rango = NewSheet.Cells.SpecialCells(XlCellType.xlCellTypeFormulas)

                If Not (Rango Is Nothing) Then
                    For Each c In Rango
                        ' Jumping to the Next line excludes references to other workbooks before
                        ' the "!" test. Err.Clear stops an error from one test from carrying into
                        ' the next.
                        If c.Formula Like "*.xls*" Then GoTo 20
                        Err.Clear()
                        If c.Formula Like "*]*" Then GoTo 20
                        Err.Clear()
                        If c.Formula Like "*!*" Then
                            n = n + 1
                            ReDim Preserve ArrayAddressCells(n)
                            ReDim Preserve ArrayFormulasOk(n)
                            ReDim Preserve ArrayHojas(n)
                            ReDim Preserve ArrayValuesI(n)
                            ArrayFormulasOk(n) = c.Formula
                            ArrayHojas(n) = NewSheet.Name
                            ArrayAddressCells(n) = "'" & NewSheet.Name & "'" & "!" & c.Address(0, 0)
                            ' Text is the string Excel displays for the cell, with its number
                            ' format applied.
                            ArrayValuesI(n) = c.Text

                            ZeroFormulasInternal = False
                        End If
20:
                    Next
                End If

            Next

        Else
            Dim ShtActive As Worksheet
            ' If cboSheet holds a name that no sheet has, such as "All worksheets", the lookup and
            ' SpecialCells both fail under Resume Next. Rango then stays Nothing and the Else
            ' branch below runs.
            ShtActive = XL.Sheets(cboSheet.Text)
            Rango = Nothing
            Rango = ShtActive.Cells.SpecialCells(XlCellType.xlCellTypeFormulas)
            If Not (Rango Is Nothing) Then
                For Each c In Rango
                    If c.Formula Like "*.xls*" Then GoTo 10
                    Err.Clear()
                    If c.Formula Like "*]*" Then GoTo 10
                    Err.Clear()
                    If c.Formula Like "*!*" Then

                        n = n + 1
                        ReDim Preserve ArrayAddressCells(n)
                        ReDim Preserve ArrayFormulasOk(n)
                        ReDim Preserve ArrayHojas(n)
                        ReDim Preserve ArrayValuesI(n)
                        ArrayFormulasOk(n) = c.Formula
                        ArrayHojas(n) = ShtActive.Name
                        ArrayAddressCells(n) = "'" & ShtActive.Name & "'" & "!" & c.Address(0, 0)
                        ArrayValuesI(n) = c.Text
                        ZeroFormulasInternal = False


                    End If
10:
                Next
            Else
                ' With no formulas on that sheet, AllInternalLinks is emptied and the sub
                ' returns. ZeroFormulasInternal stays True.
                ReDim AllInternalLinks(0, 2)
                Exit Sub
            End If
        End If

        ' Row 0 stays empty. When all sheets are scanned and nothing matches, n is 0 and the table
        ' has only that row.
        ReDim AllInternalLinks(n, 2)
        For rr = 1 To n
            AllInternalLinks(rr, 0) = ArrayAddressCells(rr)
            AllInternalLinks(rr, 1) = ArrayValuesI(rr)
            AllInternalLinks(rr, 2) = ArrayFormulasOk(rr)
        Next rr

    End Sub
    ''' <summary>
    ''' Refills DataGridView1 from AllInternalLinks while calculation is switched to manual. It then
    ''' builds the lst_sht sheet list. For each row it writes the text between "=" and "!" into the
    ''' kkkk sheet of LNKO.JAB and copies that block to pizarra. Each name that turns out to be a
    ''' real sheet not yet listed is added to lst_sht. Finally it deletes kkkk, filters the grid
    ''' through selecte_list_hojas and restores the saved calculation setting.
    ''' </summary>
    Public Sub ChargeInternalLinks()
        Dim i As Integer
        Dim lst_sh As String
        Dim variable As Object
        Dim an_indice As Integer
        Dim sht_item As String
        variable = Nothing
        Dim rango1 As Range
        Dim sheet As Worksheet
        Dim nuevo_libro As Workbook
        Dim libro As Workbook
        Dim halted As Boolean
        Dim rango As Range
        Dim sht_destiny As Worksheet = Nothing
        Dim a_sheet As Workbook = Nothing
        Dim hoja As Worksheet
        Dim CurrentSheet As Worksheet
        Dim la As Boolean

        Dim Source As String

        On Error Resume Next
        variable = XL.Calculation
        XL.Calculation = XlCalculation.xlCalculationManual
        LView2.View = View.List
        lwxxx.View = View.List
        ' lst_sh briefly holds the item count as text. An empty list gets "All worksheets" as its
        ' first entry.
        lst_sh = lst_sht.Items.Count
        If lst_sh = "0" Then
            lst_sht.Items.Add("All worksheets")
        End If
        OpentheLinkoBook()


        DataGridView1.Rows.Clear()
        For i = 1 To UBound(AllInternalLinks)
            DataGridView1.Rows.Add(AllInternalLinks(i, 0), AllInternalLinks(i, 1), AllInternalLinks(i, 2))

            a_sheet = XL.Workbooks("LNKO.JAB")
            ' While halted is False, exists_sht is asked again on every row. When it returns
            ' False, a new sheet named kkkk is added and the jump to XYZ uses it directly.
            ' Otherwise kkkk is fetched by name.
            If halted = True Then
            Else
                halted = exists_sht()
                If halted = False Then
                    sht_destiny = a_sheet.Sheets.Add 'agregando una hoja
                    sht_destiny.Name = "kkkk"
                    GoTo XYZ
                End If
            End If
            sht_destiny = a_sheet.Sheets("kkkk")
XYZ:
            ' Takes the characters from after "=" up to just before "!". =Sheet2!A1 gives Sheet2,
            ' ='My Sheet'!B3 gives 'My Sheet', and =A1+Sheet2!B1 gives A1+Sheet2. Row i of column
            ' A receives the value.
            sht_destiny.Range("A" & i).Value = Mid(AllInternalLinks(i, 2), 2, InStr(AllInternalLinks(i, 2), "!") - 2)
        Next i
        Dim hoja_temp As Worksheet
        hoja_temp = a_sheet.Sheets("pizarra")
        ' Clearing pizarra first keeps names from an earlier run from being read again.
        hoja_temp.Cells.ClearContents()
        rango1 = sht_destiny.Cells(1).CurrentRegion
        ' A used range of one cell means only one name was written. In that case A1 is read
        ' directly below instead of looping over the block.
        If sht_destiny.UsedRange.Cells.Count = 1 Then
            la = True
        End If

        If la = True Then
            rango1.Copy(hoja_temp.Range("A1"))
        Else
            rango1.Copy(hoja_temp.Range("A1"))
        End If
        Dim n1 As Integer
        n1 = lst_sht.SelectedIndex
        rango = hoja_temp.Cells(1).CurrentRegion

        libro = XL.ActiveWorkbook
        OpentheLinkoBook()
        nuevo_libro = XL.Workbooks("LNKO.JAB")
        sheet = XL.Workbooks("LNKO.JAB").Sheets(Tsht)
        hoja = XL.Workbooks("LNKO.JAB").Sheets("kkkk")
        If la = True Then  'si la hoja esta vacia  (A1 = EMPTY ó 1 celda)
            nuevo_libro.Activate()
            Source = hoja.Range("A1").Value
            If Source <> lst_sht.Items(lst_sht.Items.Count - 1) And Source <> Nothing Then
                lst_sht.Items.Add(hoja.Range("A1").Value)
            End If
            libro.Activate()
        Else
            For i = 1 To rango.Cells.Count
                lst_sh = rango.Cells(i).Value
                ' And binds tighter than Or, so each line is one case. The four cases are: a
                ' leading + or - with no quote, or a quote directly after a + or -. Then the first
                ' character is dropped and the quotes removed, so +'My Sheet' becomes My Sheet.
                If Mid(lst_sh, 1, 1) = "+" And InStr(lst_sh, "'") = 0 _
                        Or Mid(lst_sh, 1, 1) = "-" And InStr(lst_sh, "'") = 0 _
                        Or InStr(lst_sh, "'") = InStr(lst_sh, "+") + 1 _
                        Or InStr(lst_sh, "'") = InStr(lst_sh, "-") + 1 Then
                    lst_sh = Mid(lst_sh, 2, Len(lst_sh))
                    lst_sh = Trim$(Replace(lst_sh, "'", ""))
                End If

                Err.Clear()
                lst_sh = Replace(lst_sh, "'", "")
                ' A text that is not a sheet name, such as A1+Sheet2, raises an error here and is
                ' skipped.
                CurrentSheet = XL.Sheets(lst_sh)
                If Err.Number Then GoTo 1
                ' A name is added only if no entry already listed matches it.
                For an_indice = 0 To lst_sht.Items.Count
                    sht_item = lst_sht.Items(an_indice)
                    If sht_item = lst_sh Then GoTo 1    'skip the sheet if it is already listed
                Next an_indice
                lst_sht.Items.Add(lst_sh)
1:
            Next i
        End If
        ' Alerts are switched off so that deleting kkkk asks no confirmation.
        XL.DisplayAlerts = False
        sht_destiny.Delete()
        XL.DisplayAlerts = True

        selecte_list_hojas()
        LView2.View = View.List
        lwxxx.View = View.List
        LView2.FullRowSelect = True
        lwxxx.FullRowSelect = True
        ' Puts back the calculation setting saved at the start.
        XL.Calculation = variable
    End Sub

    ''' <summary>
    ''' Adds one ListView row with an image index. Each ParamArray string becomes one subitem, in
    ''' order.
    ''' </summary>
    Private Sub ListViewMakeRow( _
        ByVal lvw As ListView, _
        ByVal image_index As Integer, _
        ByVal item_title As String, _
        ByVal ParamArray subitem_titles() As String)
        Dim lvi As ListViewItem = lvw.Items.Add(item_title)
        lvi.ImageIndex = image_index

        Dim i As Integer
        For i = subitem_titles.GetLowerBound(0) To subitem_titles.GetUpperBound(0)
            lvi.SubItems.Add(subitem_titles(i))
        Next i
    End Sub

    ''' <summary>
    ''' True shows the external link controls and hides the internal ones, and False does the
    ''' opposite. ChangeSheet finishes at Left 490 either way.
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
        ' When XL.Version is below 11, CmbBreakLink stays hidden whatever the state is.
        If XL.Version < 11 Then
            CmbBreakLink.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' Turns off every command that acts on the selected external link.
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
    ''' Rescans internal links for the chosen sheet, or for all sheets, and reloads them.
    ''' Calculation is set to manual and restored at the end, and screen updating is off in between.
    ''' </summary>
    Private Sub cboSheet_Change()
        On Error Resume Next
        XL.ScreenUpdating = False
        Dim EstadoCalculation As Object
        EstadoCalculation = Nothing
        EstadoCalculation = XL.Calculation
        XL.Calculation = XlCalculation.xlCalculationManual
        ' Clearing lst_sht lets ChargeInternalLinks rebuild it, starting with "All worksheets".
        lst_sht.Items.Clear()
        If cboSheet.Text = "All worksheets" Then
            Call prcInternalLinks(True)
        Else
            Call prcInternalLinks(False)
            ' Selects the chosen sheet in the workbook so that the view follows the combo.
            XL.Sheets(cboSheet.Text).Select()
        End If

        LView2.Items.Clear()
        lwxxx.Items.Clear()
        If ZeroFormulasInternal = False Then
            ChargeInternalLinks()
        End If


        XL.Calculation = EstadoCalculation
        XL.ScreenUpdating = True
    End Sub
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

    End Sub

    Private Sub cboSheet_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboSheet.SelectedIndexChanged
        cboSheet_Change()
    End Sub
    Private Sub lst_sht_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lst_sht.Click
        lst_sht_Click()
    End Sub
    ''' <summary>
    ''' Clicking the entry that equals cboSheet only clears the two list views. Any other entry is
    ''' stored in my_index and Textlst, and the grid is reloaded. selecte_list_hojas then keeps only
    ''' rows whose formulas refer to that sheet.
    ''' </summary>
    Private Sub lst_sht_Click()
        On Error Resume Next
        On Error Resume Next
        Dim lst_Textt As String
        lst_Textt = lst_sht.Text
        If cboSheet.Text = lst_sht.Text Then
            lwxxx.Items.Clear()
            LView2.Items.Clear()
            Exit Sub
        End If

        XL.ScreenUpdating = False

        lwxxx.Items.Clear()
        LView2.Items.Clear()
        DataGridView1.Rows.Clear()
        my_index = lst_sht.SelectedIndex
        Textlst = lst_sht.Text
        ChargeInternalLinks()

        Dim m As Integer
        For m = lwxxx.Items.Count To 1 Step -1
            ' Mid(text, 2, InStr(text, "!") - 3) takes the name between the quotes of 'Sheet'!A1.
            ' Items whose sheet is not the one in cboSheet are removed, walking backwards so that
            ' removals do not shift the items still to be checked.
            If Mid(lwxxx.Items.Item(m).Text, 2, InStr(lwxxx.Items.Item(m).Text, "!") - 3) <> cboSheet.Text Then
                lwxxx.Items.Remove(lwxxx.Items.Item(m))
            End If
        Next


        XL.ScreenUpdating = True

    End Sub
    Private Sub lwxxx_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        PressTheListViewInternal = True

    End Sub
    ''' <summary>
    ''' Opens LNKO.JAB from the Resources folder under the path of the NAME_ADDIN add-in, unless
    ''' fxIsWorkbookOpen reports it open already. Errors are ignored, so if the file cannot be
    ''' opened the later lookups of LNKO.JAB fail inside their own Resume Next blocks.
    ''' </summary>
    Public Sub OpentheLinkoBook()
        On Error Resume Next
        Dim path_p As String = XL.AddIns(NAME_ADDIN).Path & "\Resources\LNKO.JAB"
        If fxIsWorkbookOpen("LNKO.JAB") = False Then
            Dim temp As Workbook = XL.Workbooks.Open(path_p)
        End If


    End Sub
    ''' <summary>
    ''' Writes the rows of DataGridView1 to a new sheet. It adds a shaded title block in A1:D4, a
    ''' header in row 6, and from row 7 one line per link giving sheet, cell, value and formula.
    ''' </summary>
    Public Sub prcGenerateInternalReport()
        On Error Resume Next
        XL.DisplayAlerts = False
        XL.ScreenUpdating = False
        Dim z As Integer
        Dim i As Integer
        Dim shtActive As Worksheet
        Dim TotalData As Integer
        Dim RowSelected As String

        shtActive = XL.Sheets.Add            ''Add  a new sheet
        z = 1
        Do
            ' Columns A to D get the text format "@", so formula text written into column D is
            ' stored as text and not calculated.
            shtActive.Columns(z).NumberFormat = "@"
            z += 1
        Loop Until z > 4

        XL.Range("A1:D4").Select()

        XL.Selection.Interior.ColorIndex = 33
        XL.Cells(2, 1).Value = "Internal Link Report File…"
        XL.Cells(2, 1).Font.Bold = True
        XL.Cells(2, 1).Font.Size = 12
        ' The leading apostrophe keeps the timestamp as text instead of a date value.
        XL.Cells(3, 1).Value = "'" & Now
        XL.Cells(3, 1).Font.Bold = True
        XL.Cells(3, 1).Font.Size = 11
        XL.Cells(3, 1).Font.Italic = True

        Call audit_links.prcLines("A1:D4", 1)

        With shtActive.Cells(6, 1)
            .Value = "Sheet"
            .Font.Bold = True
        End With
        With shtActive.Cells(6, 2)
            .Value = "Celda"
            .Font.Bold = True
        End With
        With shtActive.Cells(6, 3)
            .Value = "Value"
            .Font.Bold = True
        End With
        With shtActive.Cells(6, 4)
            .Value = "Formula link"
            .Font.Bold = True
        End With

        ' From here on, any error jumps to label 2, which restores screen updating and closes the
        ' form.
        On Error GoTo 2
        TotalData = DataGridView1.Rows.Count

        For i = 1 To TotalData
            RowSelected = DataGridView1.Rows(i - 1).Cells(0).Value
            ' The sheet between the quotes before "!", for example Sheet 2 from 'Sheet 2'!B3.
            shtActive.Cells(6 + i, 1).value = Mid(RowSelected, 2, InStr(RowSelected, "!") - 3)
            ' Everything after "!" is the cell part, so 'Sheet 2'!B3 gives B3.
            shtActive.Cells(6 + i, 2).value = Mid(RowSelected, InStr(RowSelected, "!") + 1, Len(RowSelected))
            shtActive.Cells(6 + i, 3).value = DataGridView1.Rows(i - 1).Cells(1).Value
            shtActive.Cells(6 + i, 4).value = DataGridView1.Rows(i - 1).Cells(2).Value
        Next

        Call audit_links.prcLines("A6:D6", 4)
        XL.Cells.Columns.AutoFit()          ''Resize all Columns.
        XL.ActiveWindow.DisplayGridlines = False
        XL.Range("A6:D6").Select()

        XL.Selection.Interior.ColorIndex = 33
        ' Selecting A7 before FreezePanes freezes rows 1 to 6, so the header stays in view while
        ' scrolling.
        XL.Cells(7, 1).Select()
        XL.ActiveWindow.FreezePanes = True

        XL.DisplayAlerts = True
        ' On this path ScreenUpdating is left off here. cmdInternalReport_Click turns it back on
        ' after this returns.
        Exit Sub
2:
        Err.Clear()
        On Error Resume Next
        XL.DisplayAlerts = False
        XL.DisplayAlerts = True
        XL.ScreenUpdating = True
        Me.Close()
    End Sub
    ''' <summary>
    ''' Removes from DataGridView1 every row whose formula does not refer to the selected sheet.
    ''' When Textlst is "All worksheets" nothing is filtered. Rr1 comes from the lst_sht text and
    ''' falls back to Textlst. If both are empty, Textlst takes lst_sht item 1, the first entry
    ''' after "All worksheets".
    ''' </summary>
    Public Sub selecte_list_hojas()

        Dim su_indice As Object
        su_indice = Nothing
        Dim new_array As String
        Dim Rr1 As String
        On Error Resume Next
        If Textlst = "All worksheets" Then Exit Sub
        Rr1 = lst_sht.Text
        If Textlst = "" And Rr1 = "" Then Textlst = lst_sht.Items(1).text
        ' When Textlst ends in a quote, the quotes around it are removed, so 'My Sheet' becomes My
        ' Sheet.
        If Mid$(Textlst, Len(Textlst)) = "'" Then
            Textlst = Mid$(Textlst, 1, Len(Textlst) - 1)
            If Mid$(Textlst, 1, 1) = "'" Then Textlst = Mid$(Textlst, 2)
        End If
        If Textlst <> "" And Rr1 = "" Then Rr1 = Textlst
1:
        For su_indice = 0 To DataGridView1.Rows.Count - 1
            If Rr1 = "" Then Exit Sub
            Dim Source As String = DataGridView1.Rows(su_indice).Cells(2).Value
            ' The sheet part of the formula is the text between "=" and "!". =Data!B2 gives Data,
            ' which keeps the row when Rr1 is Data.
            new_array = Mid(Source, 2, InStr(Source, "!") - 2)
            If Mid(new_array, 1, 1) = "+" Or Mid(new_array, 1, 1) = "-" Then
                new_array = Mid(new_array, 2, Len(new_array))
                new_array = Trim$(Replace(new_array, "'", ""))
            End If

            ' A name with a quote at both ends loses those quotes, as in 'My Sheet' to My Sheet.
            If Mid(new_array, 1, 1) = "'" And Mid(new_array, Len(new_array), 1) = "'" Then
                new_array = Mid(new_array, 2, Len(new_array) - 2)
            End If

            ' A row stays if either its leading sheet name equals Rr1 or the formula contains Rr1
            ' followed by "!" anywhere.
            If new_array <> Rr1 And InStr(Source, Rr1 & "!") = 0 Then
                DataGridView1.Rows.Remove(DataGridView1.Rows.Item(su_indice))
                Me.DataGridView1.Refresh()
                Me.DataGridView1.Update()
                ' Steps back one index so the row that moved up into this place is checked next.
                su_indice = su_indice - 1
                If new_array = Nothing Or su_indice + 1 >= DataGridView1.Rows.Count Then Exit Sub
                ' After an error, execution returns to label 1 and the loop starts again from row
                ' 0.
                If Err.Number Then GoTo 1
            End If

        Next

    End Sub
    ''' <summary>
    ''' Compares each entry of obj, which is set to lst_sht, with every later entry and removes
    ''' matches. Any error returns to label 2, and the loops start again.
    ''' </summary>
    Public Sub delete_equales()
        Dim i As Object, m As Object
        On Error Resume Next
        obj = lst_sht
2:
        Err.Clear()
        For i = 0 To obj.ListCount
            For m = i + 1 To obj.ListCount
                If obj.List(i) = obj.List(m) Then
                    obj.RemoveItem(m)
                End If
                m = m - 1

                If Err.Number Then
                    GoTo 2
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Switching the open workbook clears both grids. cbo_books_open_Change then activates that
    ''' workbook and rescans it.
    ''' </summary>
    Private Sub cbo_books_open_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbo_books_open.SelectedIndexChanged

        DataGridView2.Rows.Clear()
        DataGridView1.Rows.Clear()
        TextBox1.Text = cbo_books_open.Text

        cbo_books_open_Change()
    End Sub
    ''' <summary>
    ''' Activating the chosen workbook makes the later reads of ActiveWorkbook and Worksheets refer
    ''' to it. Only the external scan and cboBooks are refreshed here.
    ''' </summary>
    Private Sub cbo_books_open_Change()
        Dim EstadoCalculation As Object
        EstadoCalculation = Nothing
        EstadoCalculation = XL.Calculation
        XL.Calculation = XlCalculation.xlCalculationManual
        XL.ScreenUpdating = False
        On Error Resume Next

        XL.Workbooks(cbo_books_open.Text).Activate()

        Call mini_ini()
        TextBox1.Text = cbo_books_open.Text
        XL.Calculation = EstadoCalculation
        XL.ScreenUpdating = True
        Err.Clear()
    End Sub
    ''' <summary>
    ''' Rescans external links across all files and rebuilds cboBooks, leaving the grid unchanged.
    ''' </summary>
    Sub mini_ini()
        lblExternalLink.Visible = False
        Call prcExternalLinks(True)
        Call ChargeComboBooks()
    End Sub
    Private Sub lst_sht_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lst_sht.SelectedIndexChanged

    End Sub
    Private Sub cboBooks_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboBooks.SelectedIndexChanged
        cboBooks_Change()
    End Sub
    ''' <summary>
    ''' If the chosen file name equals the text of the open-workbook combo, the grid is just
    ''' cleared. Otherwise the scan covers all files or only formulas containing the chosen name,
    ''' and the grid is reloaded.
    ''' </summary>
    Private Sub cboBooks_Change()

        If cboBooks.Text = cbo_books_open.Text Then
            DataGridView2.Rows.Clear()
            Exit Sub
        End If
        If cboBooks.Text = "All workbooks" Then
            Call prcExternalLinks(True)
        Else
            Call prcExternalLinks(False)
        End If
        DataGridView2.Rows.Clear()
        If ZeroFormulasExternal = False Then
            ChargeExternalLinks()
        End If
        TextBox1.Text = XL.ActiveWorkbook.Name


    End Sub

    ''' <summary>
    ''' RowIndex starts at 0 while ArrayFormulas starts at 1, so row 0 shows formula 1.
    ''' </summary>
    Private Sub DataGridView2_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView2.CellContentClick
        On Error Resume Next

        lblLinkPath.Text = "Formula:  " & ArrayFormulas(e.RowIndex + 1)
        PressTheListViewExternal = True

    End Sub
    ''' <summary>
    ''' TabPage2 is the internal view. Opening it shows the internal controls, refreshes the sheet
    ''' combo and reloads the internal links of the sheet named there. Any other tab shows the
    ''' external controls.
    ''' </summary>
    Sub MovePages()
        Dim NumPage As Byte = 0
        If TabControl1.SelectedTab.Name = "TabPage2" Then
            NumPage = 0
            VisibleButtons(False)
        Else
            NumPage = 1
            VisibleButtons(True)
        End If
        If NumPage = 0 Then
            ChargeComboSheets()
            prcInternalLinks(False)
            ChargeInternalLinks()
        End If
    End Sub
    Private Sub TabControl1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControl1.Click
        MovePages()
    End Sub



    Private Sub cmdGo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGo.Click
        cmdGo_Click()
    End Sub
    ''' <summary>
    ''' Reads the address in column 0 of the selected row into Hold and warns when it is empty.
    ''' XL.Range resolves the 'Sheet'!A1 text, the owning sheet is activated and Goto moves to the
    ''' cell.
    ''' </summary>
    Private Sub cmdGo_Click()
        On Error Resume Next
        Dim rng As Range
        Dim addr As Object
        addr = Nothing
        Hold = ""

        Hold = DataGridView1.Rows(SelectedGrid).Cells(0).Value
        If Hold <> "" Then
            PressTheListViewInternal = True
        Else
            PressTheListViewInternal = False
        End If

        If PressTheListViewInternal = False Then
            MsgBox("Select an item of the list.", vbInformation)
            Exit Sub
        End If

        rng = XL.Range(Hold)
        Dim origin As String
        origin = rng.Parent.Name
        addr = rng.AddressLocal
        XL.ScreenUpdating = False

        XL.Sheets(origin).Activate()
        XL.Goto(XL.Range(rng.Address))
        XL.ScreenUpdating = True
        Err.Clear()

    End Sub
    ''' <summary>
    ''' RowIndex is -1 for a header click, which leaves the selection unchanged.
    ''' </summary>
    Private Sub DataGridView1_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellClick
        If e.RowIndex = -1 Then
        Else
            SelectedGrid = e.RowIndex
        End If
    End Sub
    Private Sub DataGridView1_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellContentClick
        If e.RowIndex = -1 Then
        Else
            SelectedGrid = e.RowIndex
        End If
    End Sub
    Private Sub cmdInternalBreak_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdInternalBreak.Click
        cmdInternalBreak_Click()
        PressTheListViewInternal = True
    End Sub
    ''' <summary>
    ''' After confirmation, replaces the selected cell's formula with its current value. It then
    ''' rescans with the same scope as cboSheet and reloads the grid.
    ''' </summary>
    Private Sub cmdInternalBreak_Click()
        On Error Resume Next
        Dim origin As String
        Dim cell_address As String
        Hold = ""

        Hold = DataGridView1.Rows(SelectedGrid).Cells(0).Value
        If Hold <> "" Then
            PressTheListViewInternal = True
        Else
            PressTheListViewInternal = False
        End If

        If PressTheListViewInternal = False Then
            MsgBox("Select an item of the list.", vbExclamation)
            Exit Sub
        End If
        If MsgBox("Are you sure to break the selected link?", vbQuestion + vbYesNo) = vbNo Then
            Exit Sub
        End If

        origin = XL.Range(Hold).Parent.Name
        cell_address = XL.Range(Hold).Address
        ' Assigning the Value to the Formula writes the calculated result as a constant, so the
        ' reference to the other sheet is gone.
        XL.Sheets(origin).Range(cell_address).Formula = XL.Sheets(origin).Range(cell_address).Value

        If cboSheet.Text = "All worksheets" Then
            Call prcInternalLinks(True)
        Else
            Call prcInternalLinks(False)
        End If
        DataGridView1.Rows.Clear()
        If ZeroFormulasInternal = False Then
            ChargeInternalLinks()
        End If

    End Sub

    Private Sub ChangeSheet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChangeSheet.Click
        show_usfDialog()
    End Sub
    ''' <summary>
    ''' When ContinueReplace is True, rescans with the same scope as cboSheet and reloads the grid.
    ''' </summary>
    Sub Continuess()
        If ContinueReplace = True Then
            If cboSheet.Text = "All worksheets" Then
                Call prcInternalLinks(True)
            Else
                Call prcInternalLinks(False)
            End If
            DataGridView1.Rows.Clear()
            If ZeroFormulasInternal = False Then
                ChargeInternalLinks()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Replaces SheetInitial with SheetFinal as a substring of formulas. A name containing a space
    ''' is first wrapped in quotes to match how Excel writes it, so "Sheet 1" becomes 'Sheet 1' and
    ''' ='Sheet 1'!A1 with target Data becomes =Data!A1.
    ''' </summary>
    Sub ReplaceFormulas(ByVal SheetInitial As String, ByVal SheetFinal As String, ByVal TheOption As Byte)
        On Error Resume Next

        Dim Target As Range
        If InStr(SheetInitial, " ") <> 0 Then SheetInitial = "'" & SheetInitial & "'"
        If InStr(SheetFinal, " ") <> 0 Then SheetFinal = "'" & SheetFinal & "'"

        Dim SourceDest As String
        Dim Source As String
        ' SELECTED_ITEM edits only the cell of the selected grid row with VB Replace. ACTIVE_SHEET
        ' and SELECTED_RANGE use Range.Replace on formula cells only. ACTIVE_WORKBOOK uses
        ' Range.Replace on every cell of each worksheet.
        If TheOption = SELECTED_ITEM Then
            Dim counter As Integer
            counter = SelectedGrid
            Source = DataGridView1.Rows(SelectedGrid).Cells(0).Value
            If Source <> "" Then
                Dim orig As String = XL.Range(Source).Parent.Name
                SourceDest = XL.Range(Source).Address
                Dim aux As String = XL.Sheets(orig).Range(SourceDest).Formula
                XL.Sheets(orig).Range(SourceDest).Formula = Replace(aux, SheetInitial, SheetFinal)
            End If
        ElseIf TheOption = ACTIVE_SHEET Then
            Target = XL.ActiveSheet.Cells.SpecialCells(XlCellType.xlCellTypeFormulas)
            Target.Replace(SheetInitial, SheetFinal, XlLookAt.xlPart, XlSearchOrder.xlByRows, False, , False, False)
        ElseIf TheOption = ACTIVE_WORKBOOK Then
            Dim wsh As Worksheet
            For Each wsh In XL.ActiveWorkbook.Worksheets
                wsh.Cells.Replace(SheetInitial, SheetFinal, XlLookAt.xlPart, XlSearchOrder.xlByRows, False, , False, False)
            Next


        ElseIf TheOption = SELECTED_RANGE Then
            Target = XL.Selection.Cells.SpecialCells(XlCellType.xlCellTypeFormulas)
            Target.Replace(SheetInitial, SheetFinal, XlLookAt.xlPart, XlSearchOrder.xlByRows, False, , False, False)

        End If
    End Sub

    Private Sub cmdChangeSource_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdChangeSource.Click
        cmdChangeSource_Click()
    End Sub
    ''' <summary>
    ''' After PasoPruebas passes, asks for a new file. The old full path is built as path plus file
    ''' name, for example C:\Data\ with Book1.xlsx, and passed to ChangeLinkFileAyB together with
    ''' the chosen file. Then it rescans, reloads and rebuilds cboBooks. Any error jumps to label 3
    ''' and leaves without a message.
    ''' </summary>
    Private Sub cmdChangeSource_Click()
        On Error GoTo 3

        If PasoPruebas() = False Then Exit Sub
        Dim f As String
        Dim rowSel As Integer
        Dim linksource As String
        Dim initialSource, name_path As String
        f = XL.GetOpenFilename("Excel files (*.xls),*.xls", , "Change source : " & ArrayFileNames(CInt(SelectedGridExt) + 1), , False)
        ' GetOpenFilename returns False when the dialog is cancelled, and that converts to the
        ' string "False" here.
        If f = "False" Then
            Exit Sub
        End If
        rowSel = SelectedGridExt
        linksource = DataGridView2.Rows(rowSel).Cells(1).Value
        initialSource = DataGridView2.Rows(rowSel).Cells(2).Value
        name_path = initialSource & linksource
        ChangeLinkFileAyB(name_path, f)
        DataGridView2.Rows.Clear()
        If cboBooks.Text = "All workbooks" Then
            prcExternalLinks(True)
        Else
            prcExternalLinks(False)
        End If
        DataGridView2.Rows.Clear()
        If ZeroFormulasExternal = False Then
            ChargeExternalLinks()
        End If
        ChargeComboBooks()

3:
    End Sub
    ''' <summary>
    ''' Gate run before each action on an external file. It returns False, the default, when the
    ''' file of the selected row is already open or the row has no path. Otherwise it returns True.
    ''' ArrayFileNames is read at SelectedGridExt + 1 because the arrays start at 1.
    ''' </summary>
    Function PasoPruebas() As Boolean
        If IsWorkbookOpen(ArrayFileNames(CInt(SelectedGridExt) + 1)) Then
            MsgBox("Verify if the selected workbook is already open.", vbExclamation)
            Exit Function
        End If
        Dim initialSource As String
        On Error Resume Next
        initialSource = ""
        initialSource = DataGridView2.Rows(SelectedGridExt).Cells(2).Value
        If initialSource = "" Then
            MsgBox("Path not found.", vbExclamation)
            If initialSource = "" Then
                Exit Function
            End If
        End If
        Return True
    End Function
    ''' <summary>
    ''' Indexing Workbooks by a name that is not open raises an error, and the handler then skips
    ''' the True assignment, so the result is False.
    ''' </summary>
    Function IsWorkbookOpen(ByVal wbk As String) As Boolean
        On Error GoTo ext
        Dim libro As Workbook = XL.Workbooks(wbk)
        IsWorkbookOpen = True
ext:
    End Function

    Private Sub DataGridView1_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridView1.SelectionChanged
        If DataGridView1.CurrentRow IsNot Nothing Then SelectedGrid = DataGridView1.CurrentRow.Index
    End Sub

    Private Sub cmdInternalReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdInternalReport.Click
        cmdInternalReport_Click()
    End Sub
    ''' <summary>
    ''' Needs Hold to be set, either by Load or by a selection used in cmdGo or cmdInternalBreak.
    ''' After the report it restores calculation to calculations_link and closes the form.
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
    ''' Same steps as cmdGo_Click, using the address in column 0 of the selected DataGridView2 row.
    ''' </summary>
    Private Sub cmdGoExternal_Click()
        On Error Resume Next
        Dim rng As Range
        Dim origin As String
        Dim addr As String
        rng = XL.Range(DataGridView2.Rows(SelectedGridExt).Cells(0).Value)
        origin = rng.Parent.Name
        addr = rng.AddressLocal
        XL.ScreenUpdating = False
        XL.Sheets(origin).Activate()
        XL.Goto(XL.Range(rng.Address))
        XL.ScreenUpdating = True
        Err.Clear()
    End Sub
    Private Sub DataGridView2_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridView2.SelectionChanged
        If DataGridView2.CurrentRow IsNot Nothing Then SelectedGridExt = DataGridView2.CurrentRow.Index
    End Sub
    Private Sub cmdOpenLink_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOpenLink.Click
        cmdOpenLink_Click()
    End Sub
    ''' <summary>
    ''' Joins the path and file name of the selected row and passes the result to OpenLink.
    ''' </summary>
    Private Sub cmdOpenLink_Click()
        On Error Resume Next
        If PasoPruebas() = False Then Exit Sub
        Dim rowSel As Integer = SelectedGridExt
        Dim initialSource As String
        Dim linksource As String
        linksource = DataGridView2.Rows(rowSel).Cells(1).Value
        initialSource = DataGridView2.Rows(rowSel).Cells(2).Value
        Dim PathLink As String = initialSource & linksource
        OpenLink(PathLink)
        Err.Clear()
    End Sub

    ''' <summary>
    ''' This handler has no Handles clause. The button's Click reaches cmdUpdateValues_Click through
    ''' cmdUpdateValues_Click_1.
    ''' </summary>
    Private Sub cmdUpdateValues_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        cmdUpdateValues_Click()

    End Sub
    ''' <summary>
    ''' Joins the path and file name of the selected row and passes the result to UpdateLinkFile.
    ''' </summary>
    Private Sub cmdUpdateValues_Click()
        On Error Resume Next
        If PasoPruebas() = False Then Exit Sub
        Dim rowSel As Integer = SelectedGridExt
        Dim initialSource As String
        Dim linksource As String
        linksource = DataGridView2.Rows(rowSel).Cells(1).Value
        initialSource = DataGridView2.Rows(rowSel).Cells(2).Value
        Dim PathLink As String = initialSource & linksource
        UpdateLinkFile(PathLink)
        Err.Clear()
    End Sub
    Private Sub cmdOpenFolder_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOpenFolder.Click
        ' Before any row is selected, the empty index becomes 0, the first row.
        If SelectedGridExt = "" Then
            SelectedGridExt = 0
        End If
        cmdOpenFolder_Click()
    End Sub
    Private Sub cmdOpenFolder_Click()
        On Error Resume Next
        Dim rowSel As Integer = SelectedGridExt
        Dim pathTop As String = DataGridView2.Rows(rowSel).Cells(2).Value
        If pathTop = "" Then
            MsgBox("Path not found.", vbExclamation)
            Exit Sub
        End If
        open_selected_dir(pathTop)
    End Sub

    ''' <summary>
    ''' Shows a message when Goto_Dir raises an error.
    ''' </summary>
    Sub open_selected_dir(ByVal PathFile As String)
        On Error GoTo der
        Goto_Dir(PathFile)
        Exit Sub
der:
        MsgBox("The selected directory is not available or doesn't exist.", vbExclamation)
    End Sub
    Sub Goto_Dir(ByVal poto As String)
        On Error Resume Next
        Dim spis As String
        ' Quoting the path keeps a path with spaces together as one argument to Explorer.
        spis = """" & poto & """"
        Process.Start("EXPLORER.EXE", spis)
    End Sub

    ''' <summary>
    ''' Breaks the link in the selected external row. After confirmation it goes to the cell and
    ''' pastes its value over it. Reaching label 2, whether by success or by error, always rescans,
    ''' reloads and returns to the sheet and selection that were active before.
    ''' </summary>
    Sub Externallink_OnlySelectedLink()

        On Error Resume Next
        Err.Clear()
        Dim rngTarget As Range
        Dim r As Range
        rngTarget = XL.Range(DataGridView2.Rows(SelectedGridExt).Cells(0).Value)
        If rngTarget Is Nothing Then Exit Sub
        If MsgBox("Are you sure to want to break the selected external link?" & vbCrLf & _
                                  "This action cannot be undo by Undone.", vbQuestion + vbYesNo) = vbNo Then
            Exit Sub
        End If

        Dim sheetx As String
        Dim act_sheet As Worksheet
        Dim act_selection As Range
        act_sheet = XL.ActiveSheet
        act_selection = XL.Selection
        Err.Clear()

        On Error GoTo 2
        r = XL.Range(DataGridView2.Rows(SelectedGridExt).Cells(0).Value)
        sheetx = r.Parent.Name
        XL.ScreenUpdating = False
        XL.Sheets(sheetx).Activate()
        XL.Goto(XL.Range(r.Address))
        CopyAndPasteAsValues(XL.Selection)
2:
        lblLinkPath.Text = ""
        DataGridView2.Rows.Clear()
        If cboBooks.Text = "All workbooks" Then
            prcExternalLinks(True)
        Else
            prcExternalLinks(False)
        End If
        DataGridView2.Rows.Clear()
        If ZeroFormulasExternal = False Then
            ChargeExternalLinks()
        End If
        act_sheet.Activate()
        act_selection.Select()
        XL.ScreenUpdating = True

    End Sub
    ''' <summary>
    ''' Copying a range and pasting only values onto it replaces its formulas with their results.
    ''' Turning off CutCopyMode ends Excel's copy mode afterwards.
    ''' </summary>
    Sub CopyAndPasteAsValues(ByVal rng As Range)
        rng.Copy()
        rng.PasteSpecial(XlPasteType.xlPasteValues, XlPasteSpecialOperation.xlPasteSpecialOperationNone)
        XL.CutCopyMode = False
    End Sub

    Private Sub btn_break_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_break.Click
        If SelectedGridExt = "" Then
            SelectedGridExt = 0
        End If

        ' Index 0 breaks the selected link, 1 breaks all links to the selected file and 2 breaks
        ' every external link.
        Select Case CmbBreakLink.SelectedIndex
            Case 0 : Externallink_OnlySelectedLink()
            Case 1 : Externallink_SelectedFile()
            Case 2 : Externallink_AllLinks()
        End Select

    End Sub

    ''' <summary>
    ''' LinkSources(1) fails when the workbook has no links, so value stays Nothing and the user is
    ''' told. Otherwise each sheet is selected in turn and FindAndBreakLink turns every matching
    ''' cell into its value. The label color switches between red and dark orange once per sheet.
    ''' </summary>
    Sub Externallink_AllLinks()
        On Error Resume Next

        Dim value As Object
        value = XL.ActiveWorkbook.LinkSources(1)
        If value Is Nothing Then
            MsgBox("No external link was found.", vbExclamation)
            Exit Sub
        End If

        If MsgBox("Are you sure to want to break all external links?" & vbNewLine & _
                                      "This action cannot be undo by Undone.", vbQuestion + vbYesNo) = vbNo Then
            Exit Sub
        End If

        On Error Resume Next
        Dim NewSheet As Worksheet
        Dim active_sheet As Worksheet
        Dim active_sell As Range
        active_sheet = XL.ActiveSheet
        active_sell = XL.ActiveCell
        lblLinkPath.Text = ""
        lblExternalLink.Visible = True
        XL.ScreenUpdating = False
        For Each NewSheet In XL.Sheets
            NewSheet.Select()
            ' The Find pattern "[*.xls*]" matches formulas that contain a bracketed workbook name.
            FindAndBreakLink("[*.xls*]")
            If lblExternalLink.ForeColor = Color.Red Then
                lblExternalLink.ForeColor = Color.DarkOrange
            Else
                lblExternalLink.ForeColor = Color.Red
            End If

            CObj(XL).DoEvents()
        Next

        active_sheet.Select()
        active_sell.Select()
        lblExternalLink.ForeColor = Color.DarkOrange
        lblLinkPath.Text = ""
        DataGridView2.Rows.Clear()
        ' The grid is only cleared, not rescanned, and the external commands are disabled
        ' afterwards.
        lblExternalLink.Visible = False

        lblLinkPath.Text = "Done."
        Call DisableButtons()
        XL.ScreenUpdating = True

    End Sub
    ''' <summary>
    ''' Finds the first match from A1 onward and replaces it with its value, and repeats. A
    ''' converted formula no longer matches, so each search lands on another cell. The loop ends
    ''' when the search fails, through the jump to label 1, or when it returns the same address as
    ''' last time, which happens if the cell still matches after conversion.
    ''' </summary>
    Sub FindAndBreakLink(ByVal strChain As String)
        Err.Clear()
        c = Nothing
        On Error GoTo 1
        Do
            XL.Cells.Find(strChain, XL.Cells(1, 1), XlFindLookIn.xlFormulas, XlLookAt.xlPart, XlSearchOrder.xlByRows, _
            XlSearchDirection.xlNext, False, , False).Activate()

            If Err.Number <> 0 Or c = XL.ActiveCell.Address Then Exit Do
            CopyAndPasteAsValues(XL.ActiveCell)

            c = XL.ActiveCell.Address
        Loop
1:
        Err.Clear()
    End Sub

    ''' <summary>
    ''' Stops when no file name is listed or when "All workbooks" is chosen. After PasoPruebas and a
    ''' confirmation, it passes the path plus file name to BreaklinkFileValue, then rescans, reloads
    ''' and rebuilds cboBooks.
    ''' </summary>
    Sub Externallink_SelectedFile()
        If cboBooks.Items.Count = 1 And cboBooks.Text = "All workbooks" Then
            DisableButtons()
            Exit Sub
        End If
        If cboBooks.Items.Count = 0 Then
            Exit Sub
        End If
        If cboBooks.Text = "All workbooks" Then
            MsgBox("Select a workbook.", vbExclamation)
            Exit Sub

        End If
        On Error Resume Next
        If PasoPruebas() = False Then Exit Sub
        Dim rowSel As Integer
        Dim linksource As String
        Dim initialSource As String
        rowSel = SelectedGridExt
        linksource = DataGridView2.Rows(rowSel).Cells(1).Value
        initialSource = DataGridView2.Rows(rowSel).Cells(2).Value
        Dim name_path As String = initialSource & linksource

        'Consult if the user wish to continue
        If MsgBox("All links to the '" & linksource & "' file they will be changed." & vbNewLine & _
                             "                    Do you wish to continue?" & vbNewLine & _
                             vbNewLine & "             This action cannot be undo by Undone.", vbQuestion + vbYesNo) = vbNo Then
            Exit Sub
        End If
        BreaklinkFileValue(name_path)
        lblLinkPath.Text = ""

        DataGridView2.Rows.Clear()
        If cboBooks.Text = "All workbooks" Then
            prcExternalLinks(True)
        Else
            prcExternalLinks(False)
        End If
        DataGridView2.Rows.Clear()
        If ZeroFormulasExternal = False Then
            ChargeExternalLinks()
        End If
        ChargeComboBooks()
    End Sub
    Private Sub cmdReportGenerate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdReportGenerate.Click
        cmdReportGenerate_Click()
    End Sub
    ''' <summary>
    ''' After prcGenerateExternalReport, restores calculation to calculations_link and screen
    ''' updating, then closes the form.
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
