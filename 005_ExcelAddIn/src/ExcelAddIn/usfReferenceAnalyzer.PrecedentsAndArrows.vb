' Drives the precedent and dependent side of a reference-analysis control hosted in Excel. Doit
' fixes the active cell as the reference, fills the precedent and dependent lists through
' UpdateReferences and records the address in a history column that feeds a combo box.
' prcLinksExtInt splits the audited formula into sheet-qualified references and writes one row per
' referenced cell into the shared arrayData table, with a placeholder row for workbooks that are
' not open. Doit must run first, because the Seteado flag it sets gates the trace buttons. The
' list views are navigated by reading the workbook, sheet and address back out of their columns.
Imports Excel = Microsoft.Office.Interop.Excel

Namespace ExcelAddIn
Partial Public Class usfReferenceAnalyzer
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Workbook name that Goto_cell and move_lv activate when a row's workbook column is blank or
    ''' marked "(closed)".
    ''' </summary>
    Dim activebook$

    ''' <summary>
    ''' The Celda argument is replaced by audit_cells_references_new.formulax after main() runs, so
    ''' the passed text is not used. The argument i seeds the first arrayData row through kk. Each
    ''' "!" marks one sheet-qualified reference, so "=Sheet2!A1+[Book.xlsx]S!B2" yields two.
    ''' </summary>
    Public Sub prcLinksExtInt(ByVal Celda$, ByVal i%)
        ' A reference that cannot be parsed or resolved continues at the next statement instead of
        ' ending the scan.
        On Error Resume Next
        Dim arrayLong() As Integer
        Dim lado As Integer
        Dim r As Integer
        Dim x As Integer
        Dim y As Integer
        Dim sheetCita As String
        Dim rng As Excel.Range
        Dim cel As Excel.Range
        Dim tmp$
        Dim zz As String
        Dim AD As String
        Dim nada As String
        Dim xpar As Boolean
        Dim indice%
        Dim TernCel$

        audit_cells_references_new.main()

        Celda = audit_cells_references_new.formulax
        y = 1

        Dim jj1 As Integer
        Dim jj4 As Integer, jj5 As Integer, jj6 As Integer

        ' Records the 1-based position of every "!" in arrayLong, and r ends as their count.
        For jj1 = y To Len(Celda)
            If Mid$(Celda, jj1, 1) = "!" Then
                ReDim Preserve arrayLong(r)
                arrayLong(r) = jj1
                r = r + 1
            End If
            y = y + 1
        Next jj1

        kk = i

        ' With no "!" nothing is written, and kk keeps the starting row.
        If r = 0 Then
        Else    'si hay signos "!", ocurrira que hay links externos, o internas
            For i = 0 To UBound(arrayLong)

                ' Walks left from just before the "!" to the nearest operator, "(", "=" or ",",
                ' which marks where the reference starts. In "=SUM(Sheet2!A1)" it stops at "(", so
                ' sheetCita begins "Sheet2!A1)".
                x = arrayLong(i) - 1
                Do
                    If Mid$(Celda, x, 1) = "+" Or Mid$(Celda, x, 1) = "-" Or Mid$(Celda, x, 1) = "*" Or Mid$(Celda, x, 1) = "/" Or Mid$(Celda, x, 1) = "^" Or Mid$(Celda, x, 1) = "(" Or Mid$(Celda, x, 1) = "=" Or Mid$(Celda, x, 1) = "," Then
                        Exit Do
                    End If
                    x = x - 1
                Loop

                sheetCita = Mid$(Celda, x + 1)
                indice = Len(sheetCita)
                TernCel = Mid$(Celda, Len(Celda) - indice + 1, Len(Celda))

                ' Walks right to the first operator, ")", "," or the end of the text, where Mid$
                ' returns "". This keeps only the reference, so "Sheet2!A1)" becomes "Sheet2!A1",
                ' and nada holds the terminator.
                lado = 1
                Do
                    If Mid$(sheetCita, lado, 1) = "+" Or Mid$(sheetCita, lado, 1) = "-" Or Mid$(sheetCita, lado, 1) = "*" Or Mid$(sheetCita, lado, 1) = "/" Or Mid$(sheetCita, lado, 1) = ")" Or Mid$(sheetCita, lado, 1) = "" Or Mid$(sheetCita, lado, 1) = "," Or Mid$(sheetCita, lado, 1) = "^" Then
                        nada = Mid$(sheetCita, lado, 1)
                        Exit Do
                    End If
                    lado = lado + 1
                Loop

                sheetCita = Mid$(sheetCita, 1, lado - 1)
                ' When the formula contains a comma, the reference and its terminator are cut out
                ' of Celda.
                If InStr(Celda, ",") Then
                    Celda = Replace(Celda, sheetCita & nada, "")
                End If

                tmp = vbNullString
                AD = ""
                zz = ""
                xpar = False
                ' A bracket means another workbook, and AD takes the name between "[" and "]". For
                ' an open workbook the full text is left for XL.Range to resolve. For a closed one
                ' the sheet goes to zz and the cell to tmp, and xpar marks the row as closed.
                If InStr(sheetCita, "[") Then
                    jj4 = InStr(sheetCita, "[")
                    jj5 = InStr(sheetCita, "]")
                    jj6 = jj5

                    AD = Mid$(sheetCita, jj4 + 1, jj5 - jj4 - 1)

                    If fxIsWorkbookOpen(AD) Then
                    Else
                        sheetCita = Mid$(sheetCita, jj5 + 1, Len(sheetCita))
                        ' A sheet name with a space keeps its quotes, and the leading quote lost
                        ' with the bracket part is restored, so "My Sheet'!A1" becomes "'My
                        ' Sheet'!A1". A name without a space drops its quotes.
                        If InStr(sheetCita, " ") Then
                            If InStr(sheetCita, "'") Then
                                sheetCita = "'" & sheetCita
                            End If
                        Else
                            sheetCita = Replace(sheetCita, "'", "")
                        End If
                        jj4 = InStr(sheetCita, "!")
                        zz = Mid$(sheetCita, 1, jj4 - 1)
                        tmp = Mid$(sheetCita, jj4 + 1, Len(sheetCita))
                        xpar = True

                    End If

                End If

                If xpar Then
                    sheetCita = tmp
                End If

                Dim markIndex As Integer
                Dim cellPart As String
                Dim markedRef As String


                ' cellPart keeps the "!" and the cell, for example "!B2". A sheet prefix equal to
                ' an arrayArrobas entry, from index 1 on, is swapped for the array_orig entry at
                ' the same index.
                cellPart = Mid$(sheetCita, InStr(sheetCita, "!"), Len(sheetCita))
                For markIndex = 1 To UBound(arrayArrobas)
                    markedRef = arrayArrobas(markIndex) & cellPart
                    If sheetCita = markedRef Then
                        sheetCita = array_orig(markIndex) & cellPart
                    End If
                Next markIndex

                ' Resetting rng before the lookup means a reference XL.Range cannot resolve leaves
                ' rng Nothing under On Error Resume Next, instead of keeping the previous
                ' reference's range.
                rng = Nothing
                rng = XL.Range(sheetCita)
                ' arrayData is kept at 1001 rows by 5 columns, and Preserve keeps rows written by
                ' earlier references.
                ReDim Preserve arrayData(1000, 4)

                ' Writes one row per cell: column 0 holds the text, 1 "F" for a formula or "I"
                ' otherwise, 2 the relative A1 address, 3 the sheet and 4 the workbook.
                ' Closed-workbook rows leave text and type blank and tag the workbook "
                ' (closed)", which Goto_cell and move_lv test for.
                If rng IsNot Nothing Then
                For Each cel In rng
                    arrayData(kk, 0) = Trim(IIf(xpar, "", cel.Text))
                    arrayData(kk, 1) = IIf(xpar, "", IIf(cel.HasFormula, "F", "I"))
                    arrayData(kk, 2) = cel.Address(False, False, Excel.XlReferenceStyle.xlA1)
                    arrayData(kk, 3) = IIf(xpar, zz, cel.Parent.Name)
                    arrayData(kk, 4) = IIf(xpar, AD & "  (closed)", cel.Parent.Parent.Name)
                    kk = kk + 1
                Next cel
                End If

            Next i
        End If
        i = CInt(kk)

    End Sub

    ''' <summary>
    ''' An empty active cell ends quietly when BeginTheTool is set and warns when Init is False, so
    ''' it is accepted only on an initial call. Otherwise the cell's absolute address becomes the
    ''' reference, the lists refresh, the address joins the history, and Seteado enables the trace
    ''' buttons.
    ''' </summary>
    Public Sub Doit(ByVal Init As Boolean)
        If XL.ActiveCell.Value Is Nothing Then
            If BeginTheTool Then Exit Sub
            If Not Init Then
                MsgBox("You should select a cell that contains one valid formula.", _
                        MsgBoxStyle.Exclamation, NAME_ADDIN)
                Exit Sub
            End If
        End If

        ReferenceBox.Text = XL.ActiveCell.Address(, )
        UpdateReferences()

        prcSaveCellsAudited()
        Seteado = True

    End Sub

    ''' <summary>
    ''' The history lives in column A of SHEET_AUDIT_CELLS in wbCRT. Only rows 1 to 101 are searched
    ''' for a duplicate, and a new address goes below the last filled cell found upward from row
    ''' 65536.
    ''' </summary>
    Public Sub prcSaveCellsAudited()
        On Error Resume Next
        Dim w As Long
        Dim arrayX() As String
        Dim shAudited As Excel.Worksheet

        shAudited = wbCRT.Sheets(SHEET_AUDIT_CELLS)

        If shAudited.Cells(1, 1).Value = "" Then
            shAudited.Cells(1, 1).Value = ReferenceBox.Text
        Else
            For w = 0 To 100
                If shAudited.Cells(w + 1, 1).Value = ReferenceBox.Text Then
                    GoTo ListCells
                End If
            Next w

            shAudited.Cells(65536, 1).End(Excel.XlDirection.xlUp).Offset(1, 0).Value = ReferenceBox.Text
        End If

ListCells:
        ' The combo is rebuilt from row 1 down to the first blank cell, so a gap in column A hides
        ' the entries after it.
        w = 0
        Do While shAudited.Cells(w + 1, 1).Value <> ""
            ReDim Preserve arrayX(w)
            arrayX(w) = shAudited.Cells(w + 1, 1).Value
            w = w + 1
        Loop

        cboLastAuditedCells.Items.Clear()
        cboLastAuditedCells.Items.AddRange(arrayX)
        cboLastAuditedCells.Text = ReferenceBox.Text

    End Sub


    ''' <summary>
    ''' Fills each list box with the absolute addresses of direct precedents and dependents and
    ''' builds WarningsBox in two halves, giving for example "$C$3 has 2 precedents, 1 dependents."
    ''' or "$C$3 has no precedents, and no dependents."
    ''' </summary>
    Public Sub UpdateReferences()
        ' Fix for clicking while busy
        UpdateBoxes = False
        Dim NewCell As Excel.Range

        PrecedentListBox.Items.Clear()
        DependentListBox.Items.Clear()

        If NumberOfPrecedents(XL.Range(ReferenceBox.Text)) >= 1 Then
            For Each NewCell In XL.Range(ReferenceBox.Text).DirectPrecedents
                PrecedentListBox.Items.Add(NewCell.Address)
            Next NewCell

            PrecedentListBox.SelectedIndex = 0
            WarningsBox.Text = ReferenceBox.Text & " has " & PrecedentListBox.Items.Count & " precedents, "
        Else
            WarningsBox.Text = ReferenceBox.Text & " has no precedents, "

        End If

        If NumberOfDependents(XL.Range(ReferenceBox.Text)) >= 1 Then
            For Each NewCell In XL.Range(ReferenceBox.Text).DirectDependents
                DependentListBox.Items.Add(NewCell.Address)
            Next NewCell

            DependentListBox.SelectedIndex = 0
            WarningsBox.Text = WarningsBox.Text & DependentListBox.Items.Count & " dependents."
        Else
            WarningsBox.Text = WarningsBox.Text & "and no dependents."
        End If
        UpdateBoxes = True

    End Sub

    ''' <summary>
    ''' Excel raises an error when a cell has no direct dependents, so On Error Resume Next leaves
    ''' the preset 0 for callers to test.
    ''' </summary>
    Public Function NumberOfDependents(ByVal cellij As Excel.Range) As Integer
        NumberOfDependents = 0
        On Error Resume Next
        NumberOfDependents = cellij.DirectDependents.Count
    End Function

    ''' <summary>
    ''' Same as NumberOfDependents: a cell with no direct precedents yields 0 instead of an error.
    ''' </summary>
    Public Function NumberOfPrecedents(ByVal cellij As Excel.Range) As Integer
        NumberOfPrecedents = 0
        On Error Resume Next
        NumberOfPrecedents = cellij.DirectPrecedents.Count
    End Function

    ''' <summary>
    ''' Forwards the click to the parameterless PrecedentListBox_Click.
    ''' </summary>
    Private Sub PrecedentListBox_Click1(ByVal sender As Object, ByVal e As System.EventArgs) Handles PrecedentListBox.Click
        PrecedentListBox_Click()
    End Sub

    ''' <summary>
    ''' Warns only when the selected precedent's row number is greater than the reference cell's,
    ''' that is, when it sits lower on the sheet. Columns and sheets are not compared.
    ''' </summary>
    Public Sub TestReference()
        If XL.Range(PrecedentListBox.Text).Row > _
           XL.Range(ReferenceBox.Text).Row Then
            WarningsBox.Text = PrecedentListBox.Text & " is under cell " & _
                               ReferenceBox.Text & ". Move " & _
                               PrecedentListBox.Text & " up or " & _
                               ReferenceBox.Text & " down for readability."
        End If
    End Sub

    ''' <summary>
    ''' This also fires when code changes Checked, as the trace buttons and cmdEraseArrows do, so
    ''' those changes clear the arrows too.
    ''' </summary>
    Private Sub chkShowArrows_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkShowArrows.CheckedChanged
        chkShowArrows_Click()
    End Sub

    ''' <summary>
    ''' Arrows are first cleared on the sheet of the current selection. When the box is checked,
    ''' lblPreDep ("P" or "D", set by the trace buttons) decides whether precedent or dependent
    ''' arrows are drawn for the reference cell.
    ''' </summary>
    Private Sub chkShowArrows_Click()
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
    ''' Unchecking the arrows box clears the arrows first. When Seteado is False and BeginTheTool is
    ''' True, nothing is traced and only the flag is reset, so tracing needs a set reference cell
    ''' that holds a formula. Every path that does not exit resets BeginTheTool.
    ''' </summary>
    Private Sub SelectAllPrecedentsButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SelectAllPrecedentsButton.Click
        On Error Resume Next
        chkShowArrows.Checked = False
        If Not Seteado Then
            If Not BeginTheTool Then
                MsgBox("You should first press the 'Set' button to evaluate the active cell.", MsgBoxStyle.Information, NAME_ADDIN)
                Exit Sub
            End If
        ElseIf Not XL.Range(ReferenceBox.Text).HasFormula Then
            If Not BeginTheTool Then
                MsgBox("Select a cell that contains a valid formula or press the 'Set' button to evaluate a cell.", MsgBoxStyle.Exclamation)
                'Special case, no formula should turn on undo so they can undo function deletion
                If MyformulaUndo <> "" Then cmd_undo.Enabled = True
                Exit Sub
            End If
        Else
            lblPreDep.Text = "P"

            ThePrecedents = True

            TraceCells("P")
            txtFormula.Text = CStr(XL.ActiveCell.Formula)
        End If

        BeginTheTool = False
    End Sub



    ''' <summary>
    ''' Reads the selected row's SubItems 4, 3 and 2 as workbook, sheet and address, matching
    ''' columns 4, 3 and 2 of arrayData. They are activated in that order because XL.Sheets and
    ''' XL.Range resolve against the active workbook and sheet.
    ''' </summary>
    Public Sub Goto_cell()
        Dim k As Integer

        Dim i As Integer = 1  'index
        Dim an As String   'address

        On Error Resume Next

        k = lwxxx1.SelectedIndices(0)
        i = k.ToString ' i = row of alista the user clicked on
        an = lwxxx1.Items(i).SubItems(4).Text

        ' A closed or blank workbook name falls back to activebook, since a closed workbook cannot
        ' be activated.
        If InStr(an, "(closed)") = 0 And an <> vbNullString Then
            XL.Workbooks(an).Activate()
        Else
            XL.Workbooks(activebook).Activate()
        End If

        an = lwxxx1.Items(i).SubItems(3).Text

        XL.Sheets(an).Activate()
        an = lwxxx1.Items(i).SubItems(2).Text

        XL.Range(an).Activate()
        Err.Clear()

    End Sub

    Private Sub lwxxx1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lwxxx1.Click
        Goto_cell()
    End Sub

    Private Sub lwxxx1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lwxxx1.SelectedIndexChanged
        ' Poor man's fix for duplicate events being called
    End Sub

    Private Sub cmdEraseArrows_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdEraseArrows.Click
        cmdEraseArrows_Click()
    End Sub

    Private Sub cmdEraseArrows_Click()
        On Error Resume Next
        If chkShowArrows.Checked Then
            chkShowArrows.Checked = False
        End If
        XL.Selection.Parent.ClearArrows()

    End Sub

    ''' <summary>
    ''' Same navigation as Goto_cell, but for the lwxxx list view and without clearing Err at the
    ''' end.
    ''' </summary>
    Public Sub move_lv()
        Dim k As Integer

        Dim i As Integer = 1  'index
        Dim an As String   'address

        On Error Resume Next

        k = lwxxx.SelectedIndices(0)
        i = k.ToString ' i = row of alista the user clicked on
        an = lwxxx.Items(i).SubItems(4).Text

        If InStr(an, "(closed)") = 0 And an <> vbNullString Then
            XL.Workbooks(an).Activate()
        Else
            XL.Workbooks(activebook).Activate()
        End If

        an = lwxxx.Items(i).SubItems(3).Text

        XL.Sheets(an).Activate()
        an = lwxxx.Items(i).SubItems(2).Text

        XL.Range(an).Activate()
    End Sub

    Private Sub lwxxx_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lwxxx.Click
        move_lv()
    End Sub

    Private Sub cboLastAuditedCells_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboLastAuditedCells.SelectedIndexChanged
        move_cell()
    End Sub

    ''' <summary>
    ''' The placeholder "-- . --" is not a valid address, so its Activate fails silently and
    ''' ReferenceBox keeps its value.
    ''' </summary>
    Public Sub move_cell()
        On Error Resume Next

        XL.Range(cboLastAuditedCells.Text).Activate()

        If cboLastAuditedCells.Text <> "-- . --" Then
            ReferenceBox.Text = cboLastAuditedCells.Text
        End If

        Err.Clear()

    End Sub

    Private Sub ClearArrows_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ClearArrows.Click
        ClearArrows_Click()
    End Sub

    ''' <summary>
    ''' Despite its name, this empties the audit history column and the combo and leaves the
    ''' placeholder selected. Setting SelectedIndex raises SelectedIndexChanged, which runs
    ''' move_cell.
    ''' </summary>
    Private Sub ClearArrows_Click()
        On Error Resume Next
        wbCRT.Sheets(SHEET_AUDIT_CELLS).Columns(1).Clear()
        cboLastAuditedCells.Items.Clear()
        cboLastAuditedCells.Items.Add("-- . --")
        cboLastAuditedCells.SelectedIndex = 0
    End Sub

    Private Sub SelectAllDependentsButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SelectAllDependentsButton.Click
        SelectAllDependentsButton_Click()
    End Sub

    ''' <summary>
    ''' Clears arrayData, arrayDataNueva and the three lists before tracing, so dependent results do
    ''' not mix with earlier ones. Unlike the precedents button, it does not check that the
    ''' reference cell holds a formula.
    ''' </summary>
    Private Sub SelectAllDependentsButton_Click()
        On Error Resume Next
        arrayDataNueva = Nothing
        arrayData = Nothing
        lstAll.Items.Clear()
        lwxxx.Items.Clear()
        lwxxx1.Items.Clear()
        chkShowArrows.Checked = False
        If Not Seteado Then
            MsgBox("You should first press the 'Set' button to evaluate a cell.", MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        lblPreDep.Text = "D"
        ThePrecedents = False
        TraceCells("D")
        txtFormula.Text = CStr(XL.ActiveCell.Formula)
    End Sub

    Private Sub PreviousPrecedentButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PreviousPrecedentButton.Click
        PreviousPrecedentButton_Click()
    End Sub

End Class
End Namespace
