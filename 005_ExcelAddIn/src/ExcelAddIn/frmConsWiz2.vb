' Consolidates one cell or range across a list of workbook sheets in Excel, then writes the result
' into a destination workbook. prcOperationConsolidate builds a single aggregate formula, such as
' "=SUM('[A.xlsx]S1'!B3,'[B.xlsx]S1'!B3)". It writes that formula either as one link formula per
' sheet plus a total, or as one formula filled across a block the size of the source. Follow-up
' routines copy formats, percent formats and text cells, and clear cells that are blank in the
' source. Every Range lookup goes through audit_general.XL and resolves against the active
' workbook, so the code keeps reactivating the workbooks whose names are stored in
' wbkCellOrRangeToConsolidate and wbkPasteResults. The follow-up routines read their target from
' the Excel selection that the earlier steps leave behind, so their call order matters.
' cmdSave_Click stores the settings as a model in a very hidden "Consolidator" sheet.
Imports Microsoft.Office.Interop

Namespace ExcelAddIn
Public Class frmConsWiz2

    ''' <summary>
    ''' Name of the workbook that was active when the source reference changed; every later lookup
    ''' of refCellOrRangeToConsolidate activates this book first.
    ''' </summary>
    Private wbkCellOrRangeToConsolidate As String
    ''' <summary>
    ''' Name of the workbook that was active when the destination reference changed; reactivated
    ''' before each lookup of refPasteTheResults.
    ''' </summary>
    Private wbkPasteResults As String
    Private FirstBookActivo As String
    ''' <summary>
    ''' Source sheet name for the format, text and percent routines, set in prcOperationConsolidate
    ''' only while it is empty, so the first value kept stays for the life of the form.
    ''' </summary>
    Private HojaWithFormat As String
    ''' <summary>
    ''' Source workbook name for the same routines, defaulting to wbkCellOrRangeToConsolidate when
    ''' empty.
    ''' </summary>
    Private LibroConFormat As String
    ''' <summary>
    ''' Sheet list from GetWorkbookAndSheets; entries are parsed as "...[Book]Sheet", with an
    ''' optional folder path before the bracket.
    ''' </summary>
    Private arrWbk_Wst() As String

    Private Sub cmd_cancel_Click()
        Me.Close()
    End Sub

    ''' <summary>
    ''' fr_pasteAs sits at Left 6 only in the step-4 layout, so a value below 200 means step 4 is
    ''' showing and the form goes back to step 3; otherwise it hides itself and opens the
    ''' WorkbooksSheets form.
    ''' </summary>
    Private Sub cmdBack_Click()
        Me.Text = "Consolidator Wizard Step 3 of 4 "
        If fr_pasteAs.Left < 200 Then
            Move_Next_elements(2)
        Else
            Me.Hide()
            Dim obj As New WorkbooksSheets
            obj.Show()
        End If
        cmdConsolidate.Enabled = False
        cmdNext.Enabled = True
    End Sub

    Private Sub cmdCancel_Click()
        Me.Close()

    End Sub

    Private Sub cmdBack1_Click()

    End Sub

    ''' <summary>
    ''' Runs only after Validaciones passes, then restores the results sheet and its top-left cell
    ''' once the consolidation has switched workbooks.
    ''' </summary>
    Private Sub cmdConsolidate_Click()

        If Not Validaciones() Then
            Exit Sub
        End If

        Dim WBK As Excel.Workbook
        WBK = audit_general.XL.ActiveWorkbook
        Dim oWSt As String
        Dim wbkResults As String
        wbkResults = wbkPasteResults
        ' The results book must be active so refPasteTheResults resolves there, and its sheet name
        ' is captured before prcOperationConsolidate activates other books.
        CType(audit_general.XL.Workbooks(wbkResults), Excel._Workbook).Activate()

        oWSt = audit_general.XL.Range(refPasteTheResults).Parent.Name
        Dim valSelectedFunctions As String
        ' Gives for example "=SUM(", to which prcOperationConsolidate appends comma-separated
        ' references and the closing parenthesis.
        valSelectedFunctions = "=" & Me.cboFunction.Text & "("
        Call prcOperationConsolidate(valSelectedFunctions)

        CType(audit_general.XL.Workbooks(wbkResults), Excel._Workbook).Activate()
        audit_general.XL.Sheets(oWSt).Activate()
        audit_general.XL.Range(refPasteTheResults).Cells(1, 1).Select()

        Me.Close()

    End Sub

    ''' <summary>
    ''' Returns True only when indexing Workbooks by this name succeeds; any error jumps to L0 and
    ''' leaves the default False.
    ''' </summary>
    Private Function IsWBK_Open(ByVal strWBK As String) As Boolean
        On Error GoTo L0
        Dim WBK As Excel.Workbook
        WBK = audit_general.XL.Workbooks(strWBK)
        Return True
L0:
    End Function

    ''' <summary>
    ''' Builds the aggregate formula from every listed sheet and writes it according to the chosen
    ''' paste mode, leaving the destination selected for the follow-up routines it calls.
    ''' </summary>
    Public Sub prcOperationConsolidate(ByVal sFunction As String)
        ' Under Resume Next, a failing statement is passed over and the routine goes on with the
        ' next line.
        On Error Resume Next
        Dim Rr As Integer
        Rr = 0
        CType(audit_general.XL.Workbooks(wbkCellOrRangeToConsolidate), Excel._Workbook).Activate()
        Dim oRng As Object
        ' Address of the source range's top-left cell, for example "$B$3", which is appended once
        ' for each sheet.
        oRng = audit_general.XL.Range(refCellOrRangeToConsolidate).Cells(1, 1).Address
        Dim r As Excel.Range
        Dim i As Integer
        Dim Columna As String
        Dim Fila As String
        Dim FilaRange As String
        Dim ColumnaRange As String

        Dim strVarrarWorskeets() As String
        Dim BloqueWorkbook() As String
        Dim ThinSareQuare As String
        Dim ThinWorkbook As String
        Dim SelectFunctions As String
        Dim oWSt As String

        Dim strAddressPasteResults As String

        ThinSareQuare = ""
        ThinWorkbook = ""
        SelectFunctions = ""
        strAddressPasteResults = ""

        arrWbk_Wst = md_gen.WorkbooksSheets1.GetWorkbookAndSheets

        ' In values mode, stores the row and column of the first and last cell of the source,
        ' later used to size the destination selection.
        If optValue.Checked Then
            r = audit_general.XL.Range(refCellOrRangeToConsolidate)
            Fila = r.Cells(1, 1).Row
            Columna = r.Cells(1, 1).Column

            Dim arrdirrange() As String
            arrdirrange = Nothing
            ' For "$B$3:$D$5", element 1 is "$D$5", giving FilaRange 5 and ColumnaRange 4.
            arrdirrange = Split(r.Address, ":")

            r = audit_general.XL.Range(arrdirrange(1))
            FilaRange = r.Cells(1, 1).Row
            ColumnaRange = r.Cells(1, 1).Column
        End If

        For i = 0 To UBound(arrWbk_Wst)

            ReDim BloqueWorkbook(0)
            ' "C:\D\[A.xlsx]S1" splits at "]" into "C:\D\[A.xlsx" and "S1", and the second split
            ' at "[" puts "A.xlsx" in element 1.
            BloqueWorkbook = Split(arrWbk_Wst(i), "]")

            ThinWorkbook = BloqueWorkbook(1)
            BloqueWorkbook = Split(BloqueWorkbook(0), "[")


            ' For an open book the folder path is dropped, giving "[A.xlsx]S1"; entries for books
            ' that are not open keep their path.
            If IsWBK_Open(BloqueWorkbook(1)) Then
                arrWbk_Wst(i) = "[" & BloqueWorkbook(1) & "]" & ThinWorkbook
            End If


            ' Appends a piece such as ",'[A.xlsx]S1'!$B$3" to the running list held in
            ' SelectFunctions.
            strAddressPasteResults = SelectFunctions & ",'" & arrWbk_Wst(i) & "'!" & audit_general.XL.Range(oRng).Address

            SelectFunctions = strAddressPasteResults

            ReDim Preserve strVarrarWorskeets(i)

            strVarrarWorskeets(i) = "'" & arrWbk_Wst(i) & "'!" & "R" & Fila & "C" & Columna & ":" & "R" & FilaRange & "C" & ColumnaRange

        Next i

        ' Removing "$" makes the references relative so that a later fill shifts them; the Replace
        ' with count 1 drops only the leading comma.
        SelectFunctions = Replace(SelectFunctions, "$", "")
        SelectFunctions = Replace(SelectFunctions, ",", "", , 1)
        SelectFunctions = sFunction & SelectFunctions & ")"

        'PASO1 Every cell to consolidate is pasting here
        '-------------------------------------------------------------------
        CType(audit_general.XL.Workbooks(wbkPasteResults), Excel._Workbook).Activate()

        ' Link mode writes each sheet's reference as its own formula down one column, then the
        ' whole aggregate formula below them.
        If optLink.Checked Then
            'Paste the results as Formulas ....
            Dim Destiny As String
            Destiny = SelectFunctions
            Dim RngPaste() As String
            ' On each comma, the text before it becomes one reference, the function prefix is
            ' removed, and that piece plus its comma is cut from Destiny. Setting i to 1 restarts
            ' the scan. For "=SUM('A'!B3,'B'!B3)" the first pass yields "'A'!B3" and leaves
            ' "'B'!B3)".
            For i = 1 To Len(Destiny)


                If Mid(Destiny, i, 1) = "," Then
                    ReDim Preserve RngPaste(Rr)

                    RngPaste(Rr) = Mid(Destiny, 1, i - 1)

                    RngPaste(Rr) = Replace(RngPaste(Rr), sFunction, "")

                    Destiny = Replace(Destiny, sFunction & RngPaste(Rr) & ",", "")
                    Destiny = Replace(Destiny, RngPaste(Rr) & ",", "")

                    Rr = Rr + 1
                    i = 1
                End If
            Next i

            ' What is left after the last comma, minus ")", becomes the final entry, so Rr ends as
            ' the number of references minus one.
            ReDim Preserve RngPaste(Rr)
            RngPaste(Rr) = Replace(Destiny, ")", "")

            For i = 0 To Rr

                ' Dropping "[ResultsBook]" turns references into the results workbook itself into
                ' plain sheet references.
                RngPaste(i) = Replace(RngPaste(i), "[" & audit_general.XL.ActiveWorkbook.Name & "]", "")


                ' Entry i goes i rows below the destination cell and is shaded with ColorIndex 15.
                audit_general.XL.Range(refPasteTheResults).Offset(i, 0).Formula = "=" & RngPaste(i)


                audit_general.XL.Range(refPasteTheResults).Offset(i, 0).Interior.ColorIndex = 15

            Next i

            SelectFunctions = Replace(SelectFunctions, "[" & audit_general.XL.ActiveWorkbook.Name & "]", "")
            ' After the loop i equals Rr + 1, so the full aggregate formula lands in the row just
            ' below the last link, shaded with ColorIndex 36.
            audit_general.XL.Range(refPasteTheResults).Offset(i, 0).Value = SelectFunctions
            audit_general.XL.Range(refPasteTheResults).Offset(i, 0).Interior.ColorIndex = 36

            audit_general.XL.Range(refPasteTheResults).Activate()
            Exit Sub
        End If

        CType(audit_general.XL.Workbooks(wbkPasteResults), Excel._Workbook).Activate()
        oWSt = audit_general.XL.Range(refPasteTheResults).Parent.Name
        audit_general.XL.Sheets(oWSt).Activate()
        audit_general.XL.Range(refPasteTheResults).Activate()

        ' Formula mode puts the whole aggregate formula into the top-left destination cell only;
        ' prcAutoFill spreads it later.
        If optFormula.Checked Then
            audit_general.XL.ActiveCell.Formula = SelectFunctions

        Else
            Dim HojaPaste As Excel.Worksheet
            HojaPaste = audit_general.XL.ActiveSheet
            audit_general.XL.DisplayAlerts = False


            audit_general.XL.DisplayAlerts = True
        End If

        ' An empty cell after the write is taken to mean the formula was too long. Val of the
        ' version string picks the message: for example "11.0" gives 11, below 12. The form then
        ' closes.
        If audit_general.XL.ActiveCell.Formula = "" And optFormula.Checked = True Then
            If Val(audit_general.XL.Version) < 12 Then
                MsgBox(MSG(2003, 1000, Len(SelectFunctions)), vbOKCancel)
                Me.Close()
                Exit Sub
            End If

            If Val(audit_general.XL.Version) = 12 Then

                MsgBox(MSG(2007, 8000, Len(SelectFunctions)), vbOKCancel)
                Me.Close()
                Exit Sub
            End If


        End If


        'Copy, the selection of cell to consolidate ....
        audit_general.XL.ScreenUpdating = False

        ' Copies the top-left formula over a block the size of the source, so each cell's relative
        ' references shift to the matching source cell.
        If optFormula.Checked = True Then
            Call prcAutoFill(refCellOrRangeToConsolidate.Text, refPasteTheResults.Text)
        End If


        ' CheckBox1 clears destination cells whose matching source cell is empty.
        If CheckBox1.Checked = True Then

            CType(audit_general.XL.Workbooks(wbkCellOrRangeToConsolidate), Excel._Workbook).Activate()

            If LibroConFormat = "" Then
                LibroConFormat = wbkCellOrRangeToConsolidate
            End If

            If HojaWithFormat = "" Then
                HojaWithFormat = audit_general.XL.Range(refCellOrRangeToConsolidate).Parent.Name
            End If


            Call prcEmptyCells(audit_general.XL.Range(refCellOrRangeToConsolidate).AddressLocal, LibroConFormat, HojaWithFormat)

        End If

        CType(audit_general.XL.Workbooks(wbkCellOrRangeToConsolidate), Excel._Workbook).Activate()

        If LibroConFormat = "" Then
            LibroConFormat = wbkCellOrRangeToConsolidate
        End If

        If HojaWithFormat = "" Then
            HojaWithFormat = audit_general.XL.ActiveSheet.Name
        End If

        ' Reselects the destination at the source's size; for B3:D5, Fila 3 and FilaRange 5 give 3
        ' rows, and columns 2 to 4 give 3 columns. prcTextCells reads this selection.
        If optValue.Checked Then
            CType(audit_general.XL.Workbooks(wbkPasteResults), Excel._Workbook).Activate()
            audit_general.XL.Sheets(oWSt).Activate()
            audit_general.XL.ActiveCell.Resize(FilaRange - Fila + 1, ColumnaRange - Columna + 1).Select()
            CType(audit_general.XL.Workbooks(wbkCellOrRangeToConsolidate), Excel._Workbook).Activate()
        End If

        ' Carries text, date and empty source values into the matching destination positions.
        Call prcTextCells(audit_general.XL.Range(refCellOrRangeToConsolidate).AddressLocal, LibroConFormat, HojaWithFormat, Me.refCellOrRangeToConsolidate.Text)

        ' CheckBox2 copies the source formats onto the destination selection.
        If CheckBox2.Checked Then
            CType(audit_general.XL.Workbooks(wbkCellOrRangeToConsolidate), Excel._Workbook).Activate()
            Call prcPasteformats(audit_general.XL.Range(refCellOrRangeToConsolidate).AddressLocal, LibroConFormat, HojaWithFormat)
        End If

        CType(audit_general.XL.Workbooks(wbkCellOrRangeToConsolidate), Excel._Workbook).Activate()

        ' In formula mode, copies the formats of percent cells so that results show as
        ' percentages.
        If optFormula.Checked Then
            Call prcPercentages(audit_general.XL.Range(refCellOrRangeToConsolidate).AddressLocal, LibroConFormat, HojaWithFormat)

        End If
        audit_general.XL.ScreenUpdating = True


    End Sub

    Private Function MSG(ByVal xls As String, ByVal length As String, ByVal Formular As String) As String


        MSG = "You have selected to paste the results as Formula." & vbNewLine & _
            "However, your formula's length is too much larger." & vbNewLine & _
            vbNewLine & _
            "In this case, you have two options:" & vbNewLine & _
            "-----------------------------------------------------------------" & vbNewLine & _
            "-Use the option 'Paste the results as values' of this tool." & vbNewLine & _
            "-Consolidate your spreadsheets in groups."

    End Function


    ''' <summary>
    ''' Copies formats (-4122 is xlPasteFormats) from each source cell whose displayed text ends in
    ''' "%" onto the destination cell in the same position.
    ''' </summary>
    Public Sub prcPercentages(ByVal refCellOrRangeToConsolidate As String, ByVal LibroConFormat As String, ByVal HojaWithFormat As String)
        CType(audit_general.XL.Workbooks(wbkPasteResults), Excel._Workbook).Activate()

        Dim destinovalue() As Object
        Dim c As Excel.Range

        Dim oWSt As String
        oWSt = audit_general.XL.Range(refPasteTheResults).Parent.Name
        Dim x As Integer, y As Integer
        Dim c2 As Excel.Range
        Dim d As Excel.Range
        Dim r As Excel.Range
        Dim Rango As Excel.Range
        Dim iX As Integer
        ' The current selection is saved and restored at the end, because each paste changes it.
        c2 = audit_general.XL.Selection
        CType(audit_general.XL.Workbooks(LibroConFormat), Excel._Workbook).Activate()
        audit_general.XL.Sheets(HojaWithFormat).Activate()
        r = audit_general.XL.Range(refCellOrRangeToConsolidate)
        y = r.Rows.Count
        x = r.Columns.Count

        '--------- Acceso a los elementos destino para hacer un loop

        CType(audit_general.XL.Workbooks(wbkPasteResults), Excel._Workbook).Activate()
        ' Destination block sized y by x, with its addresses stored in For Each order, row by row,
        ' so index iX pairs with the iX-th source cell; a 2×3 source gives 6 addresses.
        Rango = audit_general.XL.Range(refPasteTheResults).Resize(y, x)
        ReDim destinovalue(Rango.Cells.Count - 1)
        iX = 0
        For Each d In Rango
            destinovalue(iX) = d.Address
            iX = iX + 1
        Next
        '-------------------------------------------------------------

        iX = 0
        For Each c In r
            ' The source book is reactivated on every pass because the previous paste left the
            ' results book active.
            CType(audit_general.XL.Workbooks(LibroConFormat), Excel._Workbook).Activate()
            audit_general.XL.Sheets(HojaWithFormat).Activate()
            ' An empty cell jumps to nextFor, which still advances iX, so source and destination
            ' stay aligned.
            If Len(c.Text) = 0 Then GoTo nextFor
            If Mid(c.Text, Len(c.Text), 1) = "%" Then
                c.Copy()
                CType(audit_general.XL.Workbooks(wbkPasteResults), Excel._Workbook).Activate()

                audit_general.XL.Sheets(oWSt).Activate()
                '--------------------------pasteform--------------------------------------------
                audit_general.XL.Range(destinovalue(iX)).Select()
                '----------------------------------------------------------------------
                audit_general.XL.Selection.PasteSpecial(Paste:=-4122, Operation:=-4142, SkipBlanks:=False, Transpose:=False)
            End If
nextFor:
            iX = iX + 1
        Next

        audit_general.XL.CutCopyMode = False   ' Elimina las lineas de corta
        c2.Select()

    End Sub

    ''' <summary>
    ''' Copies the whole source range and pastes only its formats onto the current selection in the
    ''' results sheet, so that selection must already have the source's size.
    ''' </summary>
    Public Sub prcPasteformats(ByVal refCellOrRangeToConsolidate As String, ByVal LibroConFormat As String, ByVal HojaWithFormat As String)

        CType(audit_general.XL.Workbooks(LibroConFormat), Excel._Workbook).Activate()
        audit_general.XL.Sheets(HojaWithFormat).Activate()
        Dim r As Excel.Range
        r = audit_general.XL.Range(refCellOrRangeToConsolidate)
        r.Copy()
        CType(audit_general.XL.Workbooks(wbkPasteResults), Excel._Workbook).Activate()
        Dim oWSt As String
        oWSt = audit_general.XL.Range(refPasteTheResults).Parent.Name
        audit_general.XL.Sheets(oWSt).Activate()
        audit_general.XL.Selection.PasteSpecial(Paste:=-4122, Operation:=-4142, SkipBlanks:=False, Transpose:=False)
        audit_general.XL.CutCopyMode = False


    End Sub

    Public Sub prcTextCells(ByVal refCellOrRangeToConsolidate As String, ByVal LibroConFormat As String, ByVal HojaWithFormat As String, Optional ByVal Jhoja As String = "")
        'Esta Macro devuelve una matriz con los valores de las celdas de tipo texto
        'Lo hace para hacer un tratanmiento previo y sustituir los valores en el libro dgl.
        'Mediante una simple búsqueda
        On Error Resume Next
        CType(audit_general.XL.Workbooks(wbkPasteResults), Excel._Workbook).Activate()
        Dim destinovalue() As Object
        Dim arrRngDestino() As String

        Dim c As Excel.Range, x As Long, y As Long
        Dim r As Excel.Range
        Dim rSelection As Excel.Range
        Dim oWSt As String
        Dim ix As Integer
        ' The destination is taken from the current selection while the results book is active,
        ' before the source book is activated.
        rSelection = audit_general.XL.Selection
        CType(audit_general.XL.Workbooks(wbkCellOrRangeToConsolidate), Excel._Workbook).Activate()
        r = audit_general.XL.Range(refCellOrRangeToConsolidate)
        ' A valid Jhoja reference replaces the range and is resolved against the source book,
        ' which is active at that moment.
        If IsRange(Jhoja) Then r = audit_general.XL.Range(Jhoja)

        CType(audit_general.XL.Workbooks(LibroConFormat), Excel._Workbook).Activate()
        audit_general.XL.Sheets(HojaWithFormat).Activate()
        'Si se dispone de un rango se añaden las celdas de tipo texto a una matriz
        ix = 0
        For Each c In r

            'Solo se estudian las celdas con texto, descartando las celdas numericas.
            If IsNumeric(c) = False Or Len(c) = 0 Or IsDate(c) = True Then
                ReDim Preserve destinovalue(ix)
                ReDim Preserve arrRngDestino(ix)
                ' y counts source cells from 0 in For Each order, so arrRngDestino holds
                ' positions: for cells "Name", 5, "" the positions stored are 0 and 2.
                arrRngDestino(ix) = y
                destinovalue(ix) = c.Value

                ix = ix + 1
            End If
            y = y + 1

        Next

        '----------------------------------------------------------------
        'Se presume que el libro resultado es el activo, actualmente en este punto
        '----------------------------------------------------------------
        CType(audit_general.XL.Workbooks(wbkPasteResults), Excel._Workbook).Activate()
        oWSt = audit_general.XL.Range(refPasteTheResults).Parent.Name
        audit_general.XL.Sheets(oWSt).Activate()

        On Error Resume Next
        '---------------------Buscar palabras texto en el libro destino-----------------------------
        ix = 0
        x = 0
        For Each c In rSelection
            ' Stops once every recorded position has been used; an empty source gives no array,
            ' and the UBound error falls under Resume Next.
            If UBound(arrRngDestino) < ix Then Exit Sub
            If arrRngDestino(ix) = x Then
                ' Empty strings are not written, so those destination cells keep what the
                ' consolidation produced.
                If destinovalue(ix) <> "" Then
                    c.Value = destinovalue(ix)
                End If
                ix = ix + 1
            End If
            x = x + 1
        Next

    End Sub

    ''' <summary>
    ''' Uses the same two-pass scheme as prcTextCells: it records the positions of source cells
    ''' whose Value is Nothing, then walks the saved destination selection in the same order.
    ''' </summary>
    Public Sub prcEmptyCells(ByVal refCellOrRangeToConsolidate As String, ByVal LibroConFormat As String, ByVal HojaWithFormat As String)
        'el argumento para Parte Manual(refCellOrRangeToConsolidate)
        CType(audit_general.XL.Workbooks(wbkPasteResults), Excel._Workbook).Activate()

        Dim destinovalue() As Object
        Dim c As Excel.Range, y As Long
        Dim r As Excel.Range
        Dim rSelection As Excel.Range
        Dim oWSt As String
        Dim ix As Integer
        rSelection = audit_general.XL.Selection
        CType(audit_general.XL.Workbooks(LibroConFormat), Excel._Workbook).Activate()
        audit_general.XL.Sheets(HojaWithFormat).Activate()
        r = audit_general.XL.Range(refCellOrRangeToConsolidate)
        For Each c In r.Cells
            If c.Value Is Nothing Then
                ReDim Preserve destinovalue(ix)
                destinovalue(ix) = y
                ix = ix + 1
            End If
            y = y + 1
        Next

        CType(audit_general.XL.Workbooks(wbkPasteResults), Excel._Workbook).Activate()
        oWSt = audit_general.XL.Range(refPasteTheResults).Parent.Name
        audit_general.XL.Sheets(oWSt).Activate()
        y = 0
        On Error Resume Next
        ix = 0
        For Each c In rSelection
            If UBound(destinovalue) < ix Then Exit Sub
            If destinovalue(ix) = y Then
                ' A destination cell at a recorded position is cleared of contents and formats
                ' only when its value compares equal to "".
                If c.Value = "" Then
                    c.Clear()
                End If
                ix = ix + 1
            End If
            y = y + 1

        Next
    End Sub


    ''' <summary>
    ''' Copies the top-left destination cell onto a block the size of Objetivo; for source B3:D5, a
    ''' 3×3 block starting at Destino.
    ''' </summary>
    Public Sub prcAutoFill(ByVal Objetivo As String, ByVal Destino As String)
        On Error GoTo ErrorHand
        Dim numColumns, numRows
        CType(audit_general.XL.Workbooks(wbkCellOrRangeToConsolidate), Excel._Workbook).Activate()
        numColumns = audit_general.XL.Range(Objetivo).Columns.Count
        numRows = audit_general.XL.Range(Objetivo).Rows.Count

        CType(audit_general.XL.Workbooks(wbkPasteResults), Excel._Workbook).Activate()

        audit_general.XL.Range(Destino).Select()
        audit_general.XL.Range(Destino).Copy()

        '-------------------------------------------------------------------
        audit_general.XL.Range(Destino).Resize(numRows, numColumns).Select()
        audit_general.XL.ActiveSheet.Paste()
        '-------------------------------------------------------------------


        If optValue.Checked Then
            audit_general.XL.Selection.Copy()
            ' -4163 is xlPasteValues, so the copied block is replaced by its own values in place.
            audit_general.XL.Selection.PasteSpecial(Paste:=-4163, Operation:=-4142, SkipBlanks:=False, Transpose:=False)
        End If
        audit_general.XL.CutCopyMode = False
        Exit Sub
' Any error shows a generic message and closes the form.
ErrorHand:
        MsgBox("An unexpected error has occurred.", vbExclamation)
        Me.Close()
    End Sub

    Public Function HayError(ByVal xx As String) As Boolean


        Dim cSOno As String
        Dim WBKException As Excel.Workbook
        For Each WBKException In audit_general.XL.Workbooks
            cSOno = ""
            CType(WBKException, Excel._Workbook).Activate()
            cSOno = audit_general.XL.Range(refCellOrRangeToConsolidate).Parent.Parent.Name
            Resume Next
        Next

        Return True
    End Function

    Private Sub cmdConsolidate1_Click()

    End Sub

    Private Sub cmdHelp_Click()
        On Error Resume Next

    End Sub

    ''' <summary>
    ''' Switches to the step-4 layout; Consolidate is enabled only here and is disabled again by
    ''' Back.
    ''' </summary>
    Private Sub cmdNext_Click()
        Me.Text = "Consolidator Wizard Step 4 of 4 "
        Move_Next_elements(1)
        cmdNext.Enabled = False
        cmdConsolidate.Enabled = True
    End Sub

    ''' <summary>
    ''' Controls are hidden by moving them to Left 1000, off the form. The value 1 shows the paste
    ''' options; any other value shows the source reference and the function picker.
    ''' </summary>
    Public Sub Move_Next_elements(ByVal i As Byte)
        If i = 1 Then
            Label8.Left = 1000
            refCellOrRangeToConsolidate.Left = 1000
            Label16.Left = 1000
            cboFunction.Left = 1000

            fr_pasteAs.Left = 6
            fr_pasteAs.Top = 65
            CheckBox2.Left = 8
            CheckBox2.Top = 130
            CheckBox1.Left = 90
            CheckBox1.Top = 130
            fr_where_paste.Left = 6
            fr_where_paste.Top = 173
            lbl_link_to_save.Left = 6
            lbl_link_to_save.Top = 215
        Else
            Label16.Left = 1000
            cboFunction.Left = 1000
            fr_pasteAs.Left = 1000
            CheckBox2.Left = 1000
            CheckBox1.Left = 1000
            fr_where_paste.Left = 1000
            lbl_link_to_save.Left = 1000
            lbl_link_to_save.Top = 1000
            Label8.Left = 9
            Label8.Top = 67
            refCellOrRangeToConsolidate.Left = 6
            refCellOrRangeToConsolidate.Top = 88
            Label16.Left = 8
            Label16.Top = 120
            cboFunction.Left = 8
            cboFunction.Top = 138

        End If
    End Sub

    ''' <summary>
    ''' Stores the model in the "Consolidator" sheet of the active workbook. The first row of each
    ''' model holds A name, C source, D function, E mode, F destination, G description, and I/J
    ''' checkbox flags; column B lists books and sheets, and H holds folder paths.
    ''' </summary>
    Private Sub cmdSave_Click()
        On Error Resume Next

        If Validaciones() = False Then
            Exit Sub
        End If

        If txtModelName.Text = "" Then
            MsgBox("Enter a valid name for the model to save", vbExclamation, "Consolidator")
            Exit Sub
        End If
        Dim ThinFound As Boolean, iRows As Integer
        Dim arrBlock() As String, ffnn As String, arrBlock2() As String

        ' Creates the sheet when it is missing, but refuses if the workbook structure is protected
        ' because a sheet cannot be added.
        If FoundTheConsolidatorSheet() = False Then
            'Step 1 :Create a hidden sheet in the active book, this sheet is called Consolidator
            If audit_general.XL.ActiveWorkbook.ProtectStructure Then
                MsgBox("Can't save the model because the active workbook is protected." _
                    & vbNewLine & "Unprotect it and try again.", vbExclamation)
                Exit Sub
            End If

            audit_general.XL.ActiveWorkbook.Sheets.Add()
            audit_general.XL.ActiveSheet.Name = "Consolidator"

        Else

            'Check, if the model or consolidation already exists in the Consolidator hidden sheet
            iRows = 1

            ' Scans down while column B has data; model names sit in column A only on a model's
            ' first row, and they are compared case-insensitively.
            While audit_general.XL.Sheets("Consolidator").Range("B" & iRows).Value <> ""
                If audit_general.XL.Sheets("Consolidator").Range("A" & iRows).Value <> "" Then
                    If UCase(txtModelName.Text) = UCase(audit_general.XL.Sheets("Consolidator").Range("A" & iRows).Value) Then
                        ThinFound = True
                        GoTo salir
                    End If
                End If
                iRows = iRows + 1

            End While


        End If

salir:

        If ThinFound = True Then
            MsgBox("The input data 'Model name' already exists. Change it and try again.", vbExclamation)
            Exit Sub
        End If

        ' The new model starts at the first empty row of column B.
        iRows = 1
        audit_general.XL.Sheets("Consolidator").Activate()
        While audit_general.XL.Sheets("Consolidator").Range("B" & iRows).Value <> ""
            iRows = iRows + 1
        End While

        'Step 2 : Saves the information carried to hidden sheet "Consolidator"


        audit_general.XL.Sheets("Consolidator").Range("A" & iRows).Value = txtModelName.Text
        audit_general.XL.Sheets("Consolidator").Range("C" & iRows).Value = refCellOrRangeToConsolidate.Text
        audit_general.XL.Sheets("Consolidator").Range("D" & iRows).Value = cboFunction.Text

        ' Mode is stored as "FORMULA", "VALOR" or "LINK"; it stays empty if no option is checked.
        If optFormula.Checked Then
            ffnn = "FORMULA"
        Else
            If optValue.Checked Then
                ffnn = "VALOR"
            Else
                If optLink.Checked Then ffnn = "LINK"

            End If
        End If

        audit_general.XL.Sheets("Consolidator").Range("E" & iRows).Value = ffnn
        audit_general.XL.Sheets("Consolidator").Range("F" & iRows).Value = refPasteTheResults.Text
        audit_general.XL.Sheets("Consolidator").Range("G" & iRows).Value = txtDescription.Text
        Dim primerregistro As Integer
        Dim arrFilaRegistro() As String
        primerregistro = iRows
        Dim iX As Integer
        Dim MemResBck As String
        arrWbk_Wst = md_gen.WorkbooksSheets1.GetWorkbookAndSheets
        MemResBck = ""


        For iX = 0 To UBound(arrWbk_Wst)
            arrFilaRegistro = Split(arrWbk_Wst(iX), "]")
            arrFilaRegistro(0) = Replace(arrFilaRegistro(0), "[", "")
            ' An entry without "\" has no folder path, meaning an unsaved book. The rows written
            ' so far are deleted, the sheet itself is deleted if A1 is then empty, and the save
            ' stops.
            If InStr(arrFilaRegistro(0), "\") = 0 Then
                audit_general.XL.Sheets("Consolidator").Rows(primerregistro & ":" & Math.Max(primerregistro, iX + iRows - 1)).Delete(Shift:=-4162)
                If audit_general.XL.Sheets("Consolidator").Cells(1, 1).Value = "" Then
                    audit_general.XL.Sheets("Consolidator").Select()
                    audit_general.XL.Application.DisplayAlerts = False
                    audit_general.XL.ActiveWindow.SelectedSheets.Delete()
                    audit_general.XL.DisplayAlerts = True

                End If


                MsgBox("Your model includes books that have not been saved." & vbNewLine & _
                                " First save these books and later try again.")
                Exit Sub
            End If

            arrBlock = Split(arrFilaRegistro(0), "\")
            arrBlock2 = Split(arrWbk_Wst(iX), "]")

            ' A new workbook writes its name in B, its first sheet in the next row and its folder
            ' in H, then bumps iRows. For "C:\D\[A.xlsx]S1", "...[A.xlsx]S2", "...[B.xlsx]S1"
            ' starting at row 10, B10..B14 become A.xlsx, S1, S2, B.xlsx, S1.
            If Not (MemResBck = arrBlock(UBound(arrBlock))) Or MemResBck = "" Then
                MemResBck = arrBlock(UBound(arrBlock))
                audit_general.XL.Sheets("Consolidator").Range("B" & iX + iRows).Value = MemResBck
                audit_general.XL.Sheets("Consolidator").Range("B" & iX + iRows + 1).Value = arrBlock2(1)
                audit_general.XL.Sheets("Consolidator").Range("H" & iX + iRows).Value = Replace(arrFilaRegistro(0), arrBlock(UBound(arrBlock)), "")
                iRows = iRows + 1
            Else
                audit_general.XL.Sheets("Consolidator").Range("B" & iX + iRows).Value = arrBlock2(1)

            End If

        Next
        audit_general.XL.Sheets("Consolidator").Range("I" & primerregistro).Value = IIf(CheckBox1.Checked, "SI", "NO")
        audit_general.XL.Sheets("Consolidator").Range("J" & primerregistro).Value = IIf(CheckBox2.Checked, "SI", "NO")
        ' 2 is xlSheetVeryHidden, so the sheet cannot be unhidden from Excel's normal Unhide
        ' dialog.
        audit_general.XL.Sheets("Consolidator").Visible = 2

        MsgBox("The model has been saved successfully." & vbNewLine & _
            "You will be able to run this model only when the workbook is open.", vbInformation)

    End Sub

    ''' <summary>
    ''' Checks the entries in the first wizard form's lstAll ending in ".xls" or ".xlsx", compared
    ''' on the reversed string; returns True only when all of them are open, otherwise it lists the
    ''' missing ones and returns False.
    ''' </summary>
    Public Function PathFilesXLS() As Boolean

        Dim MsgErr As String
        MsgErr = ""
        Dim MainMsg As String
        Dim iX As Integer
        Dim i As Integer
        i = 0
        With md_gen.VarfrmConsWiz1
            For iX = 0 To .lstAll.ListCount - 1
                If Mid(StrReverse(.lstAll.List(iX)), 1, 4) = "slx." Or Mid(StrReverse(.lstAll.List(iX)), 1, 5) = "xslx." Then
                    If (Not ExistsWorkbook(.lstAll.List(iX))) Then
                        MsgErr = MsgErr & .lstAll.List(iX) & vbNewLine
                    End If
                    i = i + 1
                End If
            Next

        End With

        MainMsg = "Your model includes books that have not been saved." & vbNewLine & _
                                " First save these books and later try again." & vbNewLine
        If MsgErr = "" Then
            PathFilesXLS = True
            Err.Clear()
        Else
            MsgBox(MainMsg & vbNewLine & MsgErr)
        End If


    End Function

    ''' <summary>
    ''' Returns the text after the first "!": "'Sheet 1'!$B$3:$D$5" gives "$B$3:$D$5"; with no "!",
    ''' cPos stays 0 and the whole string comes back.
    ''' </summary>
    Public Function NameCell(ByVal Addresses As String) As String
        On Error GoTo err_1

        Dim i As Integer
        Dim cPos As Integer
        For i = 1 To Len(Addresses)
            If Mid(Addresses, i, 1) = "!" Then cPos = i : Exit For
        Next
        NameCell = Mid(Addresses, cPos + 1, Len(Addresses))
        Exit Function
err_1:

        MsgBox(("An unexpected error has occurred."), vbExclamation)
        Me.Close()
    End Function


    ''' <summary>
    ''' Returns True only when every check passes; each failed check shows a message and exits with
    ''' the default False. Errors on the source side go to Err_1, which clears the source reference;
    ''' errors on the destination side go to Err_2, which clears the destination.
    ''' </summary>
    Public Function Validaciones() As Boolean

        On Error Resume Next
        If refCellOrRangeToConsolidate.Text = "" Then
            MsgBox("Enter the cell or range to consolidate", vbExclamation)
            Exit Function
        Else
            Err.Clear()
        End If

        On Error GoTo Err_1
        CType(audit_general.XL.Workbooks(wbkCellOrRangeToConsolidate), Excel._Workbook).Activate()

        If refPasteTheResults.Text = "" Then
            MsgBox("where should we paste the results?", vbQuestion)
            Exit Function

        End If


        If optLink.Checked = True Then
            CType(audit_general.XL.Workbooks(wbkCellOrRangeToConsolidate), Excel._Workbook).Activate()
            ' Link mode writes one formula per sheet from a single reference, so a multi-cell
            ' source is refused.
            If audit_general.XL.Range(refCellOrRangeToConsolidate.Text).Cells.Count > 1 Then
                MsgBox("The 'Paste result as : Link' option only is available when " & vbLf & _
                    "the range to consolidate is a single cell.", vbExclamation)
                Exit Function
            End If
        End If


        On Error GoTo Err_2

        CType(audit_general.XL.Workbooks(wbkPasteResults), Excel._Workbook).Activate()
        ' Asks before overwriting a non-empty destination cell; answering No fails the validation.
        If Not audit_general.XL.Range(refPasteTheResults.Text).Value Is Nothing Then
            If MsgBox("The cell to begin to paste the results is not empty, do you wish overwrite it?", vbQuestion + vbYesNo) = vbNo Then Exit Function
        End If

        If CircularReference() Then Exit Function

        Validaciones = True
        Exit Function
Err_1:
        MsgBox("An unexpected error has occurred. Re-enter a valid cell/range to consolidate.", vbExclamation)
        refCellOrRangeToConsolidate.Text = ""
        refCellOrRangeToConsolidate.Select()
        Exit Function
Err_2:
        MsgBox("An unexpected error has occurred. Re-enter the upper-left cell to begin to paste the results.", vbExclamation)
        refPasteTheResults.Text = ""
        refPasteTheResults.Select()

    End Function

    ''' <summary>
    ''' Same test as IsWBK_Open: True only if indexing Workbooks by this name succeeds.
    ''' </summary>
    Private Function ExistsWorkbook(ByVal wbk As String) As Boolean   'verifies that exist workbook
        On Error GoTo err_1

        Dim book As Excel.Workbook
        book = audit_general.XL.Workbooks(wbk)
        Return True
err_1:
    End Function


    ''' <summary>
    ''' For each list entry containing ".XLS", checks the full name and then the name without its
    ''' extension. The version picks how many characters are cut: 5 when it is 12, 4 otherwise, so
    ''' "Book1.xls" becomes "Book1". Returns False at the first book that is not found.
    ''' </summary>
    Public Function CheckThatopenWorkbooks() As Boolean
        Dim sli_w As String
        Dim i As Integer

        sli_w = ""
        With md_gen.VarfrmConsWiz1
            For i = 0 To (.lstAll.ListCount - 1)
                sli_w = .lstAll.List(i)

                If InStr(UCase(sli_w), ".XLS") <> 0 Or InStr(UCase(sli_w), ".XLSX") <> 0 Then
                    If Not ExistsWorkbook(sli_w) Then
                        If Val(audit_general.XL.Version) <> 12 Then
                            If Not ExistsWorkbook(Mid(sli_w, 1, Len(sli_w) - 4)) Then
                                MsgBox("You must open the " & sli_w & " workbook, to execute this model.", vbExclamation)
                                Exit Function

                            End If

                        Else
                            If Not ExistsWorkbook(Mid(sli_w, 1, Len(sli_w) - 5)) Then
                                MsgBox("You must open the " & sli_w & " workbook, to execute this model.", vbExclamation)
                                Exit Function

                            End If

                        End If
                    End If

                End If
                sli_w = ""
            Next
        End With
        Return True

    End Function

    ''' <summary>
    ''' Strips the sheet prefix and quotes from both references and intersects them on the active
    ''' sheet; returns True only when they overlap and the user declines, in which case the
    ''' destination is cleared.
    ''' </summary>
    Public Function CircularReference() As Boolean
        Dim SaleAdress As String
        Dim OtroSaleAddress As String
        Dim redd As Excel.Range, reddAux As Excel.Range, redd2 As Excel.Range


        SaleAdress = refCellOrRangeToConsolidate.Text
        OtroSaleAddress = refPasteTheResults.Text

        SaleAdress = NameCell(SaleAdress)
        SaleAdress = Replace(SaleAdress, "'", "")
        OtroSaleAddress = NameCell(OtroSaleAddress)
        OtroSaleAddress = Replace(OtroSaleAddress, "'", "")

        redd = audit_general.XL.Range(SaleAdress)
        reddAux = audit_general.XL.Range(OtroSaleAddress)
        redd2 = audit_general.XL.Intersect(redd, reddAux)
        If Not redd2 Is Nothing Then
            If MsgBox("Perhaps the chosen range to paste the results will cause circular reference. Do you wish to proceed anyway?", vbQuestion + vbYesNo) = vbNo Then
                MsgBox("Select the upper-left cell to begin to paste the results.", vbInformation)
                refPasteTheResults.Text = ""
                refPasteTheResults.Select()
                Return True

            Else

            End If

        Else

        End If

    End Function

    ''' <summary>
    ''' True when XL.Range accepts the text as a reference in the active workbook; any error returns
    ''' False.
    ''' </summary>
    Function IsRange(ByVal Dir As String) As Boolean
        On Error GoTo err_1

        Dim rng As Excel.Range
        rng = audit_general.XL.Range(Dir)
        Return True
err_1:
        IsRange = False

    End Function

    ''' <summary>
    ''' Looks for a sheet named exactly "Consolidator" in the active workbook; the name comparison
    ''' is case-sensitive.
    ''' </summary>
    Public Function FoundTheConsolidatorSheet() As Boolean

        Dim i As Integer
        Dim SheetCount As Integer
        SheetCount = audit_general.XL.ActiveWorkbook.Sheets.Count
        For i = 1 To SheetCount
            If audit_general.XL.Sheets(i).Name = "Consolidator" Then
                FoundTheConsolidatorSheet = True
                Exit For
            End If
        Next

    End Function

    Private Sub CommandButton1_Click()
        On Error Resume Next

    End Sub


    Private Sub CommandButton2_Click()

        Dim nF As New frmConsHelp

        nF.Show()

    End Sub

    Private Sub CommandButton3_Click()

    End Sub

    Private Sub CommandButton51_Click()

    End Sub




    Private Sub Label19_Click()

    End Sub

    Private Sub lbl_help_Click()
        Dim nF As New frmConsHelp

        nF.Show()
    End Sub

    ''' <summary>
    ''' Opens the usf_save form.
    ''' </summary>
    Private Sub lbl_link_to_save_Click()
        Dim nF As New usf_save

        nF.Show()
    End Sub

    Private Sub opt_Asht_Click()
        opt_enabled()

    End Sub

    Private Sub opt_newBook_Click()

    End Sub

    Public Sub opt_enabled()
    End Sub

    Private Sub opt_newSheet_Click()

        opt_enabled()

    End Sub

    ''' <summary>
    ''' Any edit to the source reference records the active workbook as the source book.
    ''' </summary>
    Private Sub refCellOrRangeToConsolidate_Change()
        wbkCellOrRangeToConsolidate = audit_general.XL.ActiveWorkbook.Name
    End Sub


    ''' <summary>
    ''' Any edit to the destination reference records the active workbook as the results book.
    ''' </summary>
    Private Sub refPasteTheResults_Change()
        wbkPasteResults = audit_general.XL.ActiveWorkbook.Name

    End Sub

    ''' <summary>
    ''' Public entry point to the save routine, so other code can save the current model.
    ''' </summary>
    Public Sub SAVMODEL()
        Call cmdSave_Click()
    End Sub

    ''' <summary>
    ''' Fills the function list with SUM as the default; a single selected cell expands to its
    ''' current region. The source becomes, for example, "'Sheet1'!$B$3:$D$5" and the destination
    ''' its top-left cell "'Sheet1'!$B$3".
    ''' </summary>
    Private Sub UserForm_Initialize()
        Me.Text = "Consolidator Wizard Step 3 of 4 "
        Me.cboFunction.Items.Add("SUM")
        Me.cboFunction.Items.Add("PRODUCT")
        Me.cboFunction.Items.Add("MAX")
        Me.cboFunction.Items.Add("MIN")
        Me.cboFunction.Items.Add("COUNT")
        Me.cboFunction.Items.Add("AVERAGE")
        Me.cboFunction.Items.Add("STDEVPA")
        Me.cboFunction.Items.Add("HARMEAN")
        Me.cboFunction.Items.Add("GEOMEAN")
        Me.cboFunction.Items.Add("MEDIAN")
        Me.cboFunction.Items.Add("MODE")
        Me.cboFunction.Items.Add("VAR")
        Me.cboFunction.Text = "SUM"

        If audit_general.XL.Selection.Cells.Count = 1 Then
            audit_general.XL.ActiveCell.CurrentRegion.Select()
        End If
        Dim JHO As String
        JHO = "'" & audit_general.XL.ActiveSheet.Name & "'"
        refCellOrRangeToConsolidate.Text = JHO & "!" & audit_general.XL.Selection.Address

        refPasteTheResults.Text = JHO & "!" & audit_general.XL.Selection.Cells(1, 1).Address
        Err.Clear()
    End Sub

    Private Sub UserForm_QueryClose(ByVal Cancel As Integer, ByVal CloseMode As Integer)
        Me.Close()
    End Sub


    Private Sub frmConsWiz2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
End Class
End Namespace
