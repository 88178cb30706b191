' Runs the reference analyzer's cell-level actions in Excel through XL. It steps through the
' precedent and dependent lists, selects or colours a cell's direct precedents or dependents,
' overwrites and undoes the audited formula, and shows formula values as tooltips. It also opens
' the other audit tools, toggles comment visibility and records cells on a very hidden "Model
' Navigator" sheet. The text of lblPreDep ("P" or "D") decides which list and which Excel relation
' each action uses. UpdateBoxes must be set before a list's index changes so that the change
' handlers go to the chosen cell. MyformulaUndo keeps the formula that was replaced, for undo.
Imports Microsoft.Office.Interop

Namespace ExcelAddIn
Partial Public Class usfReferenceAnalyzer
    Inherits System.Windows.Forms.UserControl

    Private Sub PreviousPrecedentButton_Click()

        ' Any text other than "P" or "D" makes the button do nothing.
        If lblPreDep.Text = "P" Then
            PreviousInBox(PrecedentListBox)
        ElseIf lblPreDep.Text = "D" Then
            PreviousDependentButton_Click()
        End If
    End Sub
    Private Sub PreviousDependentButton_Click()
        PreviousInBox(DependentListBox)
    End Sub
    ''' <summary>
    ''' Steps back with wrap-around: with 4 items, index 2 goes to 1 and index 0 goes to 3. Index -1
    ''' (nothing selected) is left as it is.
    ''' </summary>
    Private Sub PreviousInBox(ByRef box As ComboBox)

        ' Set before the index changes so that the SelectedIndexChanged handlers, raised by that
        ' change, navigate to the chosen address.
        UpdateBoxes = True

        Select Case box.SelectedIndex
            Case -1
            Case 0
                'Select the last item
                If 1 = box.Items.Count Then
                    box.SelectedIndex = -1
                    box.SelectedIndex = 0
                Else
                    box.SelectedIndex = box.Items.Count - 1
                End If
            Case Else
                'Select the previous item
                box.SelectedIndex = box.SelectedIndex - 1
        End Select


    End Sub
    Private Sub NextPrecedentButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NextPrecedentButton.Click
        NextPrecedentButton_Click()
    End Sub
    Private Sub NextPrecedentButton_Click()

        If lblPreDep.Text = "P" Then
            NextInBox(PrecedentListBox)
        ElseIf lblPreDep.Text = "D" Then
            NextDependentButton_Click()
        End If

    End Sub
    Private Sub NextDependentButton_Click()
        NextInBox(DependentListBox)
    End Sub
    ''' <summary>
    ''' Steps forward with wrap-around: with 4 items, index 3 goes to 0 and index 1 goes to 2.
    ''' Nothing happens while nothing is selected.
    ''' </summary>
    Private Sub NextInBox(ByRef box As ComboBox)

        UpdateBoxes = True
        Dim i As Integer
        i = box.SelectedIndex

        If i = -1 Then Exit Sub

        If i = box.Items.Count - 1 Then
            ' Same forced re-selection as in PreviousInBox for a one-item list.
            If 1 = box.Items.Count Then
                box.SelectedIndex = -1
                box.SelectedIndex = 0
            Else
                box.SelectedIndex = 0
            End If
        Else
            box.SelectedIndex = box.SelectedIndex + 1
        End If
    End Sub

    Private Sub cmdSelectCells_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSelectCells.Click
        cmdSelectCells_Click()
    End Sub
    Private Sub cmdSelectCells_Click()

        ' When the cell has no direct precedents or dependents, Excel raises an error, and this
        ' line makes the button leave the selection unchanged.
        On Error Resume Next

        If lblPreDep.Text = "P" Then
            XL.Range(ReferenceBox.Text).DirectPrecedents.Select()
        ElseIf lblPreDep.Text = "D" Then
            XL.Range(ReferenceBox.Text).DirectDependents.Select()
        Else
            MsgBox("You should first press the 'Precedents' or 'Dependents' button to evaluate a cell.", MsgBoxStyle.Exclamation)
        End If
    End Sub

    Private Sub cmdColourCells_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdColourCells.Click
        ' The reference text is kept in VarReferenceBox only while the colour step and its dialog
        ' run, then emptied.
        VarReferenceBox = ReferenceBox.Text
        cmdColourCells_Click()
        VarReferenceBox = ""
    End Sub
    Private Sub cmdColourCells_Click()

        On Error Resume Next

        If lblPreDep.Text = "P" Then
            ' The stored range is what the colour dialog of show_usfColor works on. If there are
            ' no precedents, the error leaves the previous range and the dialog is not opened.
            rngPreColor = XL.Range(ReferenceBox.Text).DirectPrecedents
        ElseIf lblPreDep.Text = "D" Then
            rngDepColor = XL.Range(ReferenceBox.Text).DirectDependents
        Else
            MsgBox("You should first press the 'Precedents' or 'Dependents' button to evaluate a cell.", MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        ' Under Resume Next, an error from fetching the range (for example no precedents) ends the
        ' method before the colour dialog opens.
        If Err.Number <> 0 Then Exit Sub
        show_usfColor()
        Err.Clear()
    End Sub
    Sub show_usfColor()

        Dim usf_Color As New usfColor
        ' Modal: execution waits here until the dialog closes, and only then is it disposed.
        usf_Color.ShowDialog()
        usf_Color.Dispose()

    End Sub

    Private Sub cmdOverWriteIt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOverWriteIt.Click
        cmdOverWriteIt_Click()
    End Sub
    Private Sub cmdOverWriteIt_Click()

        On Error Resume Next

        ' Blank formula text, or no evaluated cell ("P"/"D"), ends the method silently.
        If Trim(txtFormula.Text) = "" Then Exit Sub
        If lblPreDep.Text <> "P" And lblPreDep.Text <> "D" Then Exit Sub
        ' MsgBox returns 7 (vbNo) when the user answers No.
        If MsgBox("Do you wish to overwriter the cell's formula?", vbQuestion + vbYesNo) = 7 Then Exit Sub
        ' The previous formula is saved before the write so that cmd_undo_Click can put it back.
        MyformulaUndo = XL.Range(cboLastAuditedCells.Text).Formula
        XL.Range(cboLastAuditedCells.Text).Value = txtFormula.Text

        ' Re-runs the analysis on the current cell and reselects all precedents, so the lists
        ' reflect the new formula.
        UseCurrentButton_Click()
        SelectAllPrecedentsButton_Click()
        cmd_undo.Enabled = True

    End Sub

    Private Sub cmd_undo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_undo.Click
        cmd_undo_Click()
    End Sub
    ''' <summary>
    ''' The formula is written back to the address held in cadenaFormu, not to cboLastAuditedCells.
    ''' The text box is restored and the analysis refreshed either way, and undo is disabled until
    ''' the next overwrite.
    ''' </summary>
    Private Sub cmd_undo_Click()

        On Error Resume Next

        Dim posicionH As Integer
        Dim mivar As Integer
        mivar = ListView2.SelectedIndices(0)
        posicionH = mivar.ToString

        ' With no address in cadenaFormu, only the text box and the lists are restored; the sheet
        ' is left as it is.
        If cadenaFormu <> vbNullString Then XL.Range(cadenaFormu).Value = MyformulaUndo

        txtFormula.Text = MyformulaUndo
        UseCurrentButton_Click()
        SelectAllPrecedentsButton_Click()
        cmd_undo.Enabled = False

    End Sub
    Private Sub cmd_tooltip_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_tooltip.Click
        cmd_tooltip_Click()
    End Sub
    Private Sub cmd_tooltip_Click()

        On Error Resume Next

        Dim formu As String
        Dim Resultado As String

        ' Only the selected part of the formula text is evaluated, so a user can check a
        ' sub-expression by selecting it.
        formu = Trim(txtFormula.SelectedText)
        If audit_general.Isrange(formu) Then
            ' A range reference gets a leading "+" and is evaluated further down as an expression,
            ' giving the cell's value.
            formu = "+" & formu
        Else
            Resultado = XL.Evaluate(formu)
            ' When the evaluation result equals either of these two codes, the tooltip shows the
            ' selected text itself, in quotes, instead of a value.
            If Resultado = "-2146826259" Or Resultado = "-2146826273" Then
                ToolTip1.SetToolTip(txtFormula, "'" & formu & "'")
                Exit Sub
            End If
        End If

        Err.Clear()


        ' Empty selections and single non-numeric characters are ignored: "+" or "A" exits, while
        ' "5" goes on to be evaluated.
        If Len(formu) <= 1 And Not IsNumeric(formu) Then
            Exit Sub
        End If


        If Mid(formu, 1, 1) = "=" Then
            If formu = vbNullString Then
                Exit Sub
            End If

            ' A leading "=" is dropped, so "=SUM(A1:A3)" is evaluated as "SUM(A1:A3)".
            formu = Mid(formu, 2, (Len(formu)))
            ToolTip1.SetToolTip(txtFormula, XL.Evaluate(formu))
        Else
            If formu = vbNullString Then
                Exit Sub
            End If
            ToolTip1.SetToolTip(txtFormula, XL.Evaluate(formu))
        End If

        ' If anything since the Err.Clear failed, the tooltip falls back to the quoted selected
        ' text.
        If Err.Number <> 0 Then
            ToolTip1.SetToolTip(txtFormula, "'" & formu & "'")
        End If

    End Sub

    Private Sub cmd_troubletest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_troubletest.Click
        Show_frmAuditorTroubleTest1()

    End Sub

    Private Sub cmd_Teshighlights_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_Teshighlights.Click

        Show_frmHighLights1()

    End Sub

    Private Sub btn_Chartanalysis_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Chartanalysis.Click
        prcChartAnalysis1()
    End Sub

    Private Sub cmd_Linkmanager_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_Linkmanager.Click
        LinkDialog()
    End Sub

    Public Sub LinkDialog()
        ' GetSetting returns "" when the XAD entry is missing, so the second link manager is the
        ' default. Only the exact value "Win32" picks the first.
        If GetSetting("XAD", "XAD", "XAD", "") = "Win32" Then
            prcLinksManager1()
        Else
            prcLinkManager_audit1()
        End If


    End Sub
    Private Sub cmd_Descomposeformula_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_Descomposeformula.Click
        prcDecomposeFormula1()
    End Sub

    Private Sub cmd_Quickmathematics_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_Quickmathematics.Click
        prcQuickMathematics1()
    End Sub

    Private Sub cmd_Formulatranslation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_Formulatranslation.Click
        traslation_bars()
    End Sub


    Private Sub cmd_Namemanager_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_Namemanager.Click
        prcNamesManager1()
    End Sub

    Private Sub cmd_SpreadsheetMap_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_SpreadsheetMap.Click
        Show_frmAuditorSpreadsheetMap1()
    End Sub

    Private Sub Comments_Click()

        If Comments.Checked = True Then
            ToolTip1.SetToolTip(Comments, "(Enabled) Show comment's text.")
        Else
            ToolTip1.SetToolTip(Comments, "(Disabled) Show comment's text.")
        End If
        TheComments()
    End Sub
    ''' <summary>
    ''' First hides the comment of every commented cell in the used range, then shows only the
    ''' active cell's comment if the box is checked. A sheet without comments, or an active cell
    ''' without one, raises an error that Resume Next skips.
    ''' </summary>
    Sub TheComments()

        On Error Resume Next

        Dim Cel As Excel.Range
        Dim Celdas As Excel.Range
        Celdas = XL.ActiveSheet.UsedRange.SpecialCells(Excel.XlCellType.xlCellTypeComments)
        For Each Cel In Celdas
            Cel.Comment.Visible = False
        Next
        If Comments.Checked = True Then
            XL.ActiveCell.Comment.Visible = True
        Else
            XL.ActiveCell.Comment.Visible = False
        End If

    End Sub

    Private Sub Comments_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Comments.CheckedChanged
        Comments_Click()
    End Sub
    Private Sub DependentListBox_Click()
        ' The item text is used as an address for Goto. Index -1 and changes made while
        ' UpdateBoxes is False cause no navigation.
        If UpdateBoxes = True And Not DependentListBox.SelectedIndex = -1 Then
            XL.Goto(XL.Range(DependentListBox.Items(DependentListBox.SelectedIndex).ToString))
        End If
    End Sub
    Private Sub PrecedentListBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrecedentListBox.SelectedIndexChanged
        PrecedentListBox_Click()
    End Sub
    Private Sub PrecedentListBox_Click()

        If UpdateBoxes = True And Not PrecedentListBox.SelectedIndex = -1 Then
            XL.Goto(XL.Range(PrecedentListBox.Items(PrecedentListBox.SelectedIndex).ToString))
            ' Unlike the dependent list, visiting a precedent also runs TestReference on it.
            TestReference()
        End If


    End Sub

    Private Sub DependentListBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DependentListBox.SelectedIndexChanged
        DependentListBox_Click()
    End Sub
    Private Sub txtFormula_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFormula.Click
        cmd_tooltip_Click()
    End Sub

    Private Sub chk_disable_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk_disable.CheckedChanged

    End Sub

    Private Sub chk_disable1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk_disable1.CheckedChanged

    End Sub

    Private Sub refSelectCell_AutoValidateChanged(ByVal sender As Object, ByVal e As System.EventArgs) 

    End Sub

    Private Sub refSelectCell_CellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles refSelectCell.TextChanged

    End Sub
    ''' <summary>
    ''' Builds a sheet-qualified address of the active cell and puts it in refSelectCell. Sheet "My
    ''' Data" with cell $B$2 gives "'My Data'!$B$2", while "Sheet1" gives "Sheet1!$B$2".
    ''' </summary>
    Sub ModelNavIni()
        Dim url As String
        On Error Resume Next
        If InStr(XL.ActiveSheet.Name, " ") <> 0 Then
            url = "'" & XL.ActiveSheet.Name & "'"
        Else
            url = XL.ActiveSheet.Name
        End If

        refSelectCell.Text() = url & "!" & XL.ActiveCell.Address
        refSelectCell.Enabled = True
        Err.Clear()
    End Sub
    Sub select_multipage()
        ' Each tab runs its own initialisation when it is shown. orejaVal becomes 0, 3 or 1 for
        ' the first three tabs, and the fourth tab leaves it unchanged.
        Select Case Tab_Functions.SelectedIndex
            Case 0
                orejaVal = 0
            Case 1
                UserForm_Initialize_CW()
                orejaVal = 3
                move_controls_ini_cw(2)

                UserForm_Initialize_add()
                update_list_view_output()
                update_list_view_input()


            Case 2
                move_controls_ini(2)
                ModelNavIni()
                orejaVal = 1
                reinicia_forms()
            Case 3
                load_wbks()
                FindClick1()
        End Select


    End Sub
    ''' <summary>
    ''' Checks run in this order: exactly one cell, a non-empty reference, and a short description
    ''' of at least two characters. Each failure turns screen updating back on before showing its
    ''' message.
    ''' </summary>
    Private Sub cmdAddCell_Click()
        On Error Resume Next
        Dim PosFila As Integer
        Dim Hoja As String
        Dim NameSht As String
        Dim i As Integer
        Dim SheetModelNav As Boolean

        XL.ScreenUpdating = False

        If XL.Range(refSelectCell.Text).Cells.Count <> 1 Then
            XL.ScreenUpdating = True
            MsgBox("Enter only one cell.", MsgBoxStyle.Exclamation, NAME_ADDIN)
            Exit Sub
        End If

        If refSelectCell.Text = "" Then
            XL.ScreenUpdating = True
            MsgBox("You should select one cell.", MsgBoxStyle.Exclamation, NAME_ADDIN)
            Exit Sub
        End If

        If Len(txtShortDescription.Text) < 2 Then
            XL.ScreenUpdating = True
            MsgBox("Enter two or more letters for the 'Short description'.", MsgBoxStyle.Exclamation, NAME_ADDIN)
            Exit Sub
        End If

        ' For an existing sheet, rows 1 through PosFila are searched in column 4 for the same
        ' description, with an exact, case-sensitive comparison. For example, PosFila 5 checks
        ' rows 1 to 5, the last being the empty target row.
        SheetModelNav = prcFindSheet("Model Navigator")
        If SheetModelNav = True Then
            PosFila = prcFindEmptyCell("Model Navigator")

            For i = 0 To PosFila - 1
                NameSht = XL.Sheets("Model Navigator").Cells(i + 1, 4).Value
                If txtShortDescription.Text = NameSht Then
                    XL.ScreenUpdating = True
                    MsgBox("The short description already exists. Change the text.", MsgBoxStyle.Exclamation, NAME_ADDIN)
                    Exit Sub
                End If
            Next
        Else
            AddSheet("Model Navigator")
            PosFila = prcFindEmptyCell("Model Navigator")
            ' A zero result is treated as row 1, so the first entry of a new sheet goes in row 1.
            If PosFila = 0 Then
                PosFila = 1
            End If
        End If

        Hoja = XL.Range(refSelectCell.Text).Parent.Name

        XL.Sheets(Hoja).Activate()

        ' A reference that already names its sheet is kept as typed. Otherwise the sheet name is
        ' quoted, with apostrophes doubled, so sheet "Bob's" and "B2" give "'Bob''s'!B2".
        If InStr(refSelectCell.Text, "!") > 0 Then
            Navigator.sCell = refSelectCell.Text
        Else
            Navigator.sCell = "'" & Replace(Hoja, "'", "''") & "'!" & refSelectCell.Text
        End If

        Navigator.sShortDescription = txtShortDescription.Text
        Navigator.sComments = txtcomments.Text

        Navigator.sPathWorkBook = XL.ActiveWorkbook.Path
        Navigator.sNameWorkbook = XL.ActiveWorkbook.Name
        Navigator.sNameSheet = Hoja

        ' Alerts stay off while the row is written and are switched back on right after.
        XL.DisplayAlerts = False

        ' Column 1 holds a live formula linking to the cell. It is also the column
        ' prcFindEmptyCell scans, so writing it claims the row. Columns 2, 3, 4 and 6 take text;
        ' column 5 is not written here.
        XL.Sheets("Model Navigator").Cells(PosFila, 1).Formula = "=" & Navigator.sCell
        XL.Sheets("Model Navigator").Cells(PosFila, 2).Value = Navigator.sNameSheet
        XL.Sheets("Model Navigator").Cells(PosFila, 3).Value = Navigator.sNameWorkbook
        XL.Sheets("Model Navigator").Cells(PosFila, 4).Value = Navigator.sShortDescription
        XL.Sheets("Model Navigator").Cells(PosFila, 6).Value = Navigator.sComments

        ' A very hidden sheet cannot be unhidden from Excel's own sheet menu, only through code.
        XL.Sheets("Model Navigator").Visible = Excel.XlSheetVisibility.xlSheetVeryHidden

        XL.DisplayAlerts = True
        XL.Application.ScreenUpdating = True


    End Sub

    ''' <summary>
    ''' Adds a sheet, names it Hoja and moves it after the last sheet. Then it reactivates the sheet
    ''' that was active before, so the user stays where they were.
    ''' </summary>
    Public Sub AddSheet(ByVal Hoja As String)
        Dim Hoja01 As String
        Hoja01 = XL.ActiveSheet.Name

        XL.Sheets.Add()
        XL.ActiveSheet.Name = Hoja
        XL.Sheets(Hoja).Move(After:=XL.Sheets(XL.Sheets.Count))
        XL.Sheets(Hoja01).Activate()
    End Sub
    Public Function prcFindSheet(ByVal NombreHoja As String) As Boolean

        ' Any error in the lookup jumps to L0 and the function returns its default False; True is
        ' set only after the sheet is found.
        On Error GoTo L0      'no encuentra la hoja
        Dim ws As Excel.Worksheet
        ws = XL.Sheets(NombreHoja)
        prcFindSheet = True          'encuentra la hoja 
        Exit Function
L0:
        Exit Function
    End Function
    ''' <summary>
    ''' The first row of the sheet whose column A is empty; the entries fill the rows above it.
    ''' </summary>
    Public Function prcFindEmptyCell(ByVal NombreHoja As String) As Integer

        On Error GoTo L0
        ' Counts up from row 1 while column A has a formula or value: with rows 1 to 3 filled, the
        ' result is 4. If the sheet lookup fails, the function returns the row reached, 1 on the
        ' first try.
        prcFindEmptyCell = 1
        Do While XL.Sheets(NombreHoja).Cells(prcFindEmptyCell, 1).Formula <> ""
            prcFindEmptyCell = prcFindEmptyCell + 1
        Loop
L0:
    End Function
    Private Sub txtShortDescription_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtShortDescription.TextChanged
        ' Setting Text raises TextChanged once more, but the text is already upper case then, so
        ' it ends there. Descriptions typed here are therefore always stored in upper case.
        txtShortDescription.Text = UCase(txtShortDescription.Text)
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddCell.Click
        view_MN()
    End Sub

    Sub view_MN()

        ' Adds the cell, refreshes the forms and moves the controls, then selects the last entry
        ' of lstOutput. With an empty list, Count - 1 is -1 and the selection is cleared.
        cmdAddCell_Click()
        reinicia_forms()
        move_controls_ini(2)
        lstOutput.SelectedIndex = lstOutput.Items.Count - 1
        refSelectCell.Select()

    End Sub
    Private Sub UserForm_Initialize_ViewCells()

        On Error Resume Next

        Dim PosFila As Integer
        lstOutput.Items.Clear()
        lstAddresses.Items.Clear()
        PosFila = prcFindEmptyCell("Model Navigator")
        ' The list is filled only when the sheet has at least one entry, that is, when the first
        ' empty row is below row 1. The empty row's number is passed on.
        If PosFila > 1 Then
            LlenoListaMN1(PosFila)
        End If
        txtShowValueCell.Enabled = False
        chkShowAddresses.Checked = False

        ' The lists are cleared first, so rows removed from the sheet do not linger before the
        ' refresh.
        prcRefreshModelNavigator()
        Err.Clear()


    End Sub
    
End Class
End Namespace
