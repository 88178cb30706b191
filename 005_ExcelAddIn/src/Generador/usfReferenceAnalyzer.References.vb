' Reads cells of the open workbooks into the list controls of a reference-analysis user control,
' with columns for cell text, "F" for a formula or "I" otherwise, relative address, sheet and
' workbook. ReferenceBox.Text is the shared current address: Doit fills it from the active cell,
' then UpdateReferences lists its direct precedents and dependents, and prcSaveCellsAudited stores
' it in an audit sheet of wbCRT. prcLinksExtInt parses the sheet-qualified references of a formula
' into arrayData, with audit_general.kk as the running row. Click handlers read a selected row
' back and activate its workbook, sheet and cell, falling back to activebook.
Imports Microsoft.Office.Interop.Excel
Imports excel = Microsoft.Office.Interop.Excel

Namespace Generador
Partial Public Class usfReferenceAnalyzer
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Builds one five-column row for the cell in ReferenceBox, appends it to lstSingle and shows
    ''' it as the only row of lwxxx1. With an empty box myarray stays Nothing, so lwxxx1 is only
    ''' cleared.
    ''' </summary>
    Public Sub SingleCell()

        ' Errors do not stop the method; if XL.Range cannot resolve the address, md stays Nothing
        ' and the lines that use it fail silently.
        On Error Resume Next
        Dim myarray(,) As String = Nothing
        Dim lastcell As String
        Dim md As excel.Range = Nothing
        If Me.ReferenceBox.Text <> "" Then

            md = XL.Range(Me.ReferenceBox.Text)
            ReDim myarray(0, 4)
            myarray(0, 0) = md.Text
            myarray(0, 1) = IIf(md.HasFormula, "F", "I")
            ' Address(False, False) gives the relative form, e.g. "B3" rather than "$B$3", which
            ' is later joined to the sheet name.
            myarray(0, 2) = md.Address(False, False)
            myarray(0, 3) = md.Parent.Name
            myarray(0, 4) = md.Parent.Parent.Name
            lstSingle.Items.Add(myarray)
        End If


        ' mostrar el coment
        Dim comm As Comment = Nothing
        Dim lekomt As String
        If myarray IsNot Nothing Then
            Dim celda2 As excel.Range
            Dim lasweb22 As String
            ' Rebuilds a qualified address such as "Sheet1!B3" from the stored sheet and address
            ' to read the cell's comment; lekomt becomes "." when a comment exists and ""
            ' otherwise.
            lasweb22 = myarray(0, 3) & "!" & myarray(0, 2)
            celda2 = XL.Range(lasweb22)
            comm = celda2.Comment
        End If

        If comm Is Nothing Then
            lekomt = ""
        Else
            lekomt = "."
        End If


        ' Clearing first makes the row added below index 0, which the SubItems calls rely on.
        ini_view()

        If myarray IsNot Nothing Then
            lastcell = myarray(0, 0)
            Dim valueitem As Object = lwxxx1.Items.Add(lastcell)
            lwxxx1.Items(0).SubItems.Add(myarray(0, 1))
            lwxxx1.Items(0).SubItems.Add(myarray(0, 2))
            lwxxx1.Items(0).SubItems.Add(myarray(0, 3))

            Dim demo As String
            ' The workbook column stays blank for cells in the active workbook, but activebook
            ' always keeps the full name so Goto_cell can fall back to it.
            demo = IIf(myarray(0, 4) = XL.ActiveWorkbook.Name, "", myarray(0, 4))
            activebook = myarray(0, 4)
            lwxxx1.Items(0).SubItems.Add(demo)

        End If
    End Sub

    ''' <summary>
    ''' Switches lwxxx1 to details view with full-row selection and removes all rows.
    ''' </summary>
    Public Sub ini_view()

        lwxxx1.View = View.Details
        lwxxx1.FullRowSelect = True

        ' Clear any existing items in the ListView control. 

        With lwxxx1
            .Items.Clear()
        End With

    End Sub

    ''' <summary>
    ''' Returns "." when the cell at sheet!range has a comment and "" otherwise; e.g. ("Sheet1",
    ''' "A1") looks up "Sheet1!A1".
    ''' </summary>
    Public Function the_coment(ByVal lahoja As String, ByVal elrango As String)
        Dim comms As String = Nothing
        Dim lacelda As String = lahoja & "!" & elrango
        Dim celda As excel.Range = XL.Range(lacelda)
        Dim Comm As Comment = celda.Comment
        If Comm Is Nothing Then
            the_coment = ""
        Else
            the_coment = "."
        End If

    End Function
    ''' <summary>
    ''' Takes its formula from audit_cells_references_new.formulax after main() runs, replacing the
    ''' incoming Celda. It finds each sheet-qualified reference around a "!" and writes one
    ''' arrayData row per referenced cell, starting at row i.
    ''' </summary>
    Public Sub prcLinksExtInt(ByVal Celda As String, ByVal i As Integer)
        On Error Resume Next
        Dim Cntr, Posici, Posicx As Integer, arr() As Integer = Nothing, array5 As Integer = Nothing
        Dim DireccionCelda As String, ch2 As String = Nothing, letrac, letracx As String
        Dim Rng As excel.Range, c As Integer
        Dim nombre_workbook As String
        Dim h, hx As Integer

        audit_cells_references_new.main()
        Celda = audit_cells_references_new.formulax
        c = 1
        ' Stores each "!" position in arr; array5 ends as their count, e.g. "=Sheet1!A1+Sheet2!B2"
        ' yields two positions.
        For Posici = c To Len(Celda)
            If Mid(Celda, Posici, 1) = "!" Then
                ReDim Preserve arr(array5)
                arr(array5) = Posici
                array5 = array5 + 1
            End If
            c = c + 1
        Next Posici

        audit_general.kk = i

        If array5 <> 0 Then
            ' i is reused as the loop index; the starting row was already copied to
            ' audit_general.kk.
            For i = 0 To UBound(arr)
                Posicx = arr(i) - 1

                ' A formula always starts with "=", so this backward scan from the character
                ' before "!" stops at the latest operator, "(", "," or "=" in front of the
                ' sheet-qualified reference.
                Do Until Mid(Celda, Posicx, 1) = "+" Or Mid(Celda, Posicx, 1) = "-" Or Mid(Celda, Posicx, 1) = "*" Or Mid(Celda, Posicx, 1) = "/" Or Mid(Celda, Posicx, 1) = "^" Or Mid(Celda, Posicx, 1) = "(" Or Mid(Celda, Posicx, 1) = "," Or Mid(Celda, Posicx, 1) = "="
                    Posicx = Posicx - 1
                Loop
                ' The tail after the delimiter runs to the end of the formula, e.g.
                ' "Sheet1!A1+Sheet2!B2" on the first pass; letracx is the same tail taken from the
                ' end of Celda.
                DireccionCelda = Mid(Celda, Posicx + 1)
                hx = Len(DireccionCelda)
                letracx = Mid(Celda, Len(Celda) - hx + 1, Len(Celda))  ' direccion

                Cntr = 1
                ' Scans forward to the first operator, ")" or ",", or past the end where Mid
                ' returns "", so Cntr - 1 is the reference length; the example gives "Sheet1!A1"
                ' with ch2 = "+".
                Do Until Mid(DireccionCelda, Cntr, 1) = "+" Or Mid(DireccionCelda, Cntr, 1) = "-" Or Mid(DireccionCelda, Cntr, 1) = "*" Or Mid(DireccionCelda, Cntr, 1) = "/" Or Mid(DireccionCelda, Cntr, 1) = ")" Or Mid(DireccionCelda, Cntr, 1) = "" Or Mid(DireccionCelda, Cntr, 1) = "," Or Mid(DireccionCelda, Cntr, 1) = "^"
                    Cntr = Cntr + 1
                Loop
                ch2 = Mid(DireccionCelda, Cntr, 1)

                DireccionCelda = Mid(DireccionCelda, 1, Cntr - 1)
                ' Only when the formula contains a comma, the reference and the character that
                ' ended it are deleted from Celda, so later passes scan the shortened text.
                If InStr(Celda, ",") <> 0 Then
                    Celda = Replace(Celda, DireccionCelda & ch2, "")
                End If
                nombre_workbook = Nothing
                Dim workb As String = ""
                Dim wsht As String = ""
                Dim report As Boolean = False

                ' The text between "[" and "]" is the workbook name. An open workbook leaves the
                ' reference unchanged; otherwise the part after "]" is split at "!" into wsht and
                ' the address, e.g. "[Book2.xlsx]Data!C5" gives workb "Book2.xlsx", wsht "Data"
                ' and "C5".
                If InStr(DireccionCelda, "[") <> 0 Then
                    Dim gx, hhx As Integer
                    hhx = InStr(DireccionCelda, "[")
                    gx = InStr(DireccionCelda, "]")
                    'external ref
                    h = gx
                    workb = Mid(DireccionCelda, hhx + 1, gx - hhx - 1)
                    If audit_general.fxIsWorkbookOpen(workb) = True Then

                    Else
                        DireccionCelda = Mid(DireccionCelda, gx + 1, Len(DireccionCelda))

                        ' For "'[Book2.xlsx]My Sheet'!A1" the part after "]" is "My Sheet'!A1", so
                        ' the opening quote is restored; without spaces, quotes are dropped, e.g.
                        ' "Data'!A1" becomes "Data!A1".
                        If InStr(DireccionCelda, " ") <> 0 Then
                            If InStr(DireccionCelda, "'") <> 0 Then
                                DireccionCelda = "'" & DireccionCelda
                            End If

                        Else
                            DireccionCelda = Replace(DireccionCelda, "'", "")
                        End If
                        hhx = InStr(DireccionCelda, "!")
                        wsht = Mid(DireccionCelda, 1, hhx - 1)
                        nombre_workbook = Mid(DireccionCelda, hhx + 1, Len(DireccionCelda))
                        report = True

                    End If

                End If

                ' For a closed workbook only the bare address, e.g. "C5", goes on to XL.Range.
                If report = True Then
                    DireccionCelda = nombre_workbook
                End If

                ' letrac is the text from "!" on, e.g. "!A1"; a reference equal to an arrayArrobas
                ' entry plus that suffix is rewritten to the array_orig entry at the same index.
                ' Index 0 is never compared.
                If True Then
                    letrac = Mid(DireccionCelda, InStr(DireccionCelda, "!"), Len(DireccionCelda))
                    For index As Integer = 1 To UBound(audit_cells_references_new.arrayArrobas)
                        Dim compu As String
                        compu = audit_cells_references_new.arrayArrobas(index) & letrac
                        If DireccionCelda = compu Then
                            DireccionCelda = audit_cells_references_new.array_orig(index) & letrac
                        End If
                    Next

                End If

                Rng = Nothing
                Rng = XL.Range(DireccionCelda)
                ' arrayData is dimensioned to rows 0 to 1000 and columns 0 to 4, keeping its
                ' values; rows are addressed by audit_general.kk.
                ReDim Preserve arrayData(1000, 4)

                If Rng IsNot Nothing Then
                ' A multi-cell range gives one row per cell, e.g. "Sheet1!A1:A3" adds three rows.
                ' Closed-workbook rows leave text and F/I blank, take wsht as the sheet and append
                ' "  (closed)" to the workbook, which Goto_cell and move_lv detect.
                For Each cel As excel.Range In Rng
                    arrayData(audit_general.kk, 0) = Trim(IIf(report = True, "", cel.Text))
                    arrayData(audit_general.kk, 1) = IIf(report = True, "", IIf(cel.HasFormula, "F", "I"))
                    arrayData(audit_general.kk, 2) = cel.Address(False, False)
                    arrayData(audit_general.kk, 3) = IIf(report = True, wsht, cel.Parent.Name)
                    arrayData(audit_general.kk, 4) = IIf(report = True, workb & "  (closed)", cel.Parent.Parent.Name)
                    audit_general.kk = audit_general.kk + 1
                Next cel
                End If

            Next i
        End If
        i = audit_general.kk
    End Sub

    ''' <summary>
    ''' With an empty active cell it exits silently when BeginTheTool is set, warns and exits when
    ''' Init is False, and otherwise continues. Seteado then marks the tool as set for
    ''' SelectAllPrecedentsButton_Click.
    ''' </summary>
    Public Sub Doit(ByVal Init As Boolean)
        If XL.ActiveCell.Value Is Nothing Then
            If audit_mdlReferenceAnalizer.BeginTheTool Then
                Exit Sub
            End If
            If Init = False Then
                MsgBox("You should select a cell that contains one valid formula.", vbExclamation, NAME_ADDIN)
                Exit Sub
            End If

        End If

        ReferenceBox.Text = XL.ActiveCell.Address()
        UpdateReferences()
        prcSaveCellsAudited()
        Seteado = True

    End Sub

    ''' <summary>
    ''' Adds ReferenceBox.Text to column A of SHEET_AUDIT_CELLS unless it already appears in rows 1
    ''' to 101, then reloads the column into cboLastAuditedCells and selects the current address.
    ''' </summary>
    Public Sub prcSaveCellsAudited()
        On Error Resume Next

        Dim Count As Long, sheetAudited As Worksheet = Nothing
        Dim arrayCells() As String = Nothing

        sheetAudited = wbCRT.Sheets(SHEET_AUDIT_CELLS)
        If sheetAudited.Cells(1, 1).Value = "" Then
            sheetAudited.Cells(1, 1).Value = ReferenceBox.Text
        Else
            For Count = 0 To 100
                If sheetAudited.Cells(Count + 1, 1).Value = ReferenceBox.Text Then GoTo ListCells
            Next
            ' Goes up from row 65536 to the last used cell in column A and writes in the row below
            ' it.
            sheetAudited.Cells(65536, 1).End(XlDirection.xlUp).Offset(1, 0).Value = ReferenceBox.Text
        End If

ListCells:
        Count = 0

        ' Reading stops at the first blank cell, so entries after a gap are not listed.
        Do While sheetAudited.Cells(Count + 1, 1).Value <> ""
            ReDim Preserve arrayCells(Count)
            arrayCells(Count) = sheetAudited.Cells(Count + 1, 1).Value
            Count = Count + 1
        Loop

        cboLastAuditedCells.Items.Clear()
        cboLastAuditedCells.Items.AddRange(arrayCells)
        cboLastAuditedCells.Text = ReferenceBox.Text


    End Sub

    ''' <summary>
    ''' Rebuilds both lists from DirectPrecedents and DirectDependents with UpdateBoxes False during
    ''' the rebuild. The summary reads e.g. "$B$2 has 3 precedents, 1 dependents." or "$B$2 has no
    ''' precedents, and no dependents."
    ''' </summary>
    Public Sub UpdateReferences()
        Dim cellij As excel.Range
        UpdateBoxes = False
        ' first , precedents list box
        PrecedentListBox.Items.Clear()
        DependentListBox.Items.Clear()

        If NumberOfPrecedents(XL.Range(ReferenceBox.Text)) >= 1 Then
            For Each cellij In XL.Range(ReferenceBox.Text).DirectPrecedents
                PrecedentListBox.Items.Add(cellij.Address())
            Next cellij
            PrecedentListBox.SelectedIndex = 0
            WarningsBox.Text = ReferenceBox.Text & " has " & PrecedentListBox.Items.Count & " precedents, "
        Else
            WarningsBox.Text = ReferenceBox.Text & " has no " & "precedents, "

        End If
        '-------------------
        ' Now for dependents
        '------------------

        If NumberOfDependents(XL.Range(ReferenceBox.Text)) >= 1 Then
            For Each cellij In XL.Range(ReferenceBox.Text).DirectDependents
                DependentListBox.Items.Add(cellij.Address())
            Next cellij

            Me.DependentListBox.SelectedIndex = 0

            WarningsBox.Text = WarningsBox.Text & CStr(DependentListBox.Items.Count) & " dependents."
        Else
            WarningsBox.Text = WarningsBox.Text & "and no dependents."
        End If
        UpdateBoxes = True
    End Sub

    ''' <summary>
    ''' Returns 0 when DirectDependents raises an error, as Excel does for a cell with none, so
    ''' callers can test &gt;= 1 before enumerating.
    ''' </summary>
    Public Function NumberOfDependents(ByVal cellij As excel.Range) As Integer
        NumberOfDependents = 0
        On Error Resume Next
        NumberOfDependents = cellij.DirectDependents.Count
    End Function

    ''' <summary>
    ''' Same pattern as NumberOfDependents, for DirectPrecedents.
    ''' </summary>
    Public Function NumberOfPrecedents(ByVal cellij As excel.Range) As Integer
        NumberOfPrecedents = 0
        On Error Resume Next
        NumberOfPrecedents = cellij.DirectPrecedents.Count
    End Function

#Region "Commented box_Items" ' ------------------------------------------------

    Private Sub PrecedentListBox_Click1(ByVal sender As System.Object, ByVal e As System.EventArgs)
        PrecedentListBox_Click()
    End Sub

    ''' <summary>
    ''' Warns when the selected precedent lies on a lower row than the reference cell.
    ''' </summary>
    Public Sub TestReference()
        If XL.Range(PrecedentListBox.Text).Row > XL.Range(ReferenceBox.Text).Row Then
            WarningsBox.Text = PrecedentListBox.Text & " is under cell " & ReferenceBox.Text & ". Move " & PrecedentListBox.Text & " up or " & ReferenceBox.Text & " down for readability."
        End If
        Exit Sub
    End Sub

    Private Sub chkShowArrows_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        chkShowArrows_Click()
    End Sub

    ''' <summary>
    ''' Clears arrows on the selection's sheet, then, if checked, draws precedent or dependent
    ''' arrows for the reference cell according to lblPreDep being "P" or "D".
    ''' </summary>
    Private Sub chkShowArrows_Click()
        ' Like it or love it, I had to offer some way of turning this off!
        On Error Resume Next
        XL.Selection.Parent.ClearArrows()
        If chkShowArrows.Checked Then
            If lblPreDep.Text = "P" Then
                XL.Range(ReferenceBox.Text).ShowPrecedents()
            ElseIf lblPreDep.Text = "D" Then
                XL.Range(ReferenceBox.Text).ShowDependents()
            End If
        Else
            XL.Selection.Parent.ClearArrows()

        End If
    End Sub
    ''' <summary>
    ''' Tracing runs only when Seteado is True and the reference cell has a formula; otherwise a
    ''' message is shown and the method exits unless BeginTheTool is set. Every path that does not
    ''' exit early ends by resetting BeginTheTool to False.
    ''' </summary>
    Private Sub SelectAllPrecedentsButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        On Error Resume Next
        Me.chkShowArrows.Checked = False
        If Seteado = False Then
            If Not BeginTheTool Then
                MsgBox("You should first press the 'Set' button to evaluate the active cell.", MsgBoxStyle.Information, NAME_ADDIN)
                Exit Sub
            End If
        ElseIf Not XL.Range(ReferenceBox.Text).HasFormula Then
            If Not BeginTheTool Then
                MsgBox("Select a cell that contains a valid formula or press the 'Set' button to evaluate a cell.", vbExclamation)
                If MyformulaUndo <> "" Then cmd_undo.Enabled = True
                Exit Sub
            End If
        Else
            lblPreDep.Text = "P"
            ThePrecedents = True
            TraceCells("P")
            txtFormula.Text = XL.ActiveCell.Formula
        End If

        BeginTheTool = False

    End Sub
    ''' <summary>
    ''' Activates the workbook, sheet and cell held in columns 4, 3 and 2 of the selected lwxxx1
    ''' row; a blank or "(closed)" workbook column falls back to activebook, and a click with no
    ''' selection fails silently.
    ''' </summary>
    Sub Goto_cell()
        Dim Nd As Integer, Posit As Integer = 1
        On Error Resume Next
        Dim strwb As String
        Nd = lwxxx1.SelectedIndices(0).ToString()

        strwb = lwxxx1.Items(Nd).SubItems(4).Text

        If InStr(strwb, "(closed)") = 0 And strwb <> vbNullString Then
            XL.Workbooks(strwb).Activate()
        Else
            XL.Workbooks(activebook).Activate()
        End If

        strwb = lwxxx1.Items(Nd).SubItems(3).Text
        XL.Sheets(strwb).Activate()
        strwb = lwxxx1.Items(Nd).SubItems(2).Text
        XL.Range(strwb).Activate()
        Err.Clear()
    End Sub

    Private Sub lwxxx1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Goto_cell()
    End Sub

    Private Sub lwxxx1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub cmdEraseArrows_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        cmdEraseArrows_Click()
    End Sub
    Private Sub cmdEraseArrows_Click()
        On Error Resume Next
        If chkShowArrows.Checked = True Then chkShowArrows.Checked = False
        XL.Selection.Parent.ClearArrows()

    End Sub
    ''' <summary>
    ''' Same navigation as Goto_cell, reading the selected row of lwxxx.
    ''' </summary>
    Sub move_lv()
        Dim Nd As Integer, Posit As Integer = 1
        On Error Resume Next
        Dim strwrk As String
        Nd = lwxxx.SelectedIndices(0).ToString()


        strwrk = lwxxx.Items(Nd).SubItems(4).Text
        If InStr(strwrk, "(closed)") = 0 And strwrk <> vbNullString Then
            XL.Workbooks(strwrk).Activate()
        Else
            XL.Workbooks(activebook).Activate()
        End If

        strwrk = lwxxx.Items(Nd).SubItems(3).Text
        XL.Sheets(strwrk).Activate()
        strwrk = lwxxx.Items(Nd).SubItems(2).Text
        XL.Range(strwrk).Activate()

    End Sub

    Private Sub lwxxx_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        move_lv()
    End Sub

    Private Sub cboLastAuditedCells_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        move_cell()
    End Sub
    ''' <summary>
    ''' Activates the address chosen in the combo and copies it to ReferenceBox unless the text is
    ''' "-- . --".
    ''' </summary>
    Sub move_cell()
        On Error Resume Next
        XL.Range(cboLastAuditedCells.Text).Activate()
        If cboLastAuditedCells.Text <> "-- . --" Then
            ReferenceBox.Text = cboLastAuditedCells.Text
        End If
        Err.Clear()
    End Sub

    Private Sub ClearArrows_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ClearArrows_Click()
    End Sub

#End Region ' ------------------------------------------------------------------

End Class

End Namespace
