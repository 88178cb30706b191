' Drives the Cell Watcher pane. When a row of ListView2 is picked, it loads the watched input
' cells from the CellWatcher sheet. It writes values typed in txtShowValueCell1 back to the
' workbook with a one-step undo, deletes watched rows, and swaps the pane between its list layout
' and its add-cell forms. Selection handlers store the chosen row in CIndex and call
' move_lv_input, which fills the value box and scroll bar; the value box's change handler then
' writes through RangeChange. NoUndo is cleared on each selection so the next edit snapshots the
' cell's prior formula, and SoyInput tells the delete button which list to match.
Namespace ExcelAddIn
Partial Public Class usfReferenceAnalyzer
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Collects every CellWatcher row whose column A is "Input" into three parallel arrays (B's
    ''' formula, C's value, D's value), then reads the cell at colInp1(CIndex). That relies on
    ''' ListView2 listing the Input rows in the same order as the sheet. Errors are swallowed, so
    ''' the flags set below are still restored at the end.
    ''' </summary>
    Public Sub move_lv_input()

        On Error Resume Next

        Dim x, l_cell, findSheet As Integer
        Dim colInp1() As Object, colInp2() As Object, colInp3() As Object

        bol = True
        ' Clearing NoUndo makes the next typed value capture a fresh undo snapshot for the newly
        ' selected cell.
        NoUndo = False
        nav_general.Clickeado = True
        XL.ScreenUpdating = False

        l_cell = prcFindEmptyCell("CellWatcher")
        If l_cell > 1 Then
            ' Reads rows 1 through l_cell; findSheet counts only the Input rows found, so it is
            ' the next free slot in each array.
            For x = 0 To l_cell - 1
                If XL.Sheets("CellWatcher").Cells(x + 1, 1).Value = "Input" Then
                    ReDim Preserve colInp1(findSheet)
                    ReDim Preserve colInp2(findSheet)
                    ReDim Preserve colInp3(findSheet)
                    colInp1(findSheet) = XL.Sheets("CellWatcher").Cells(x + 1, 2).Formula
                    ' Strips every "=" from the formula. A reference containing a space, e.g. My
                    ' Sheet!A1, becomes 'My Sheet!A1 unless it already starts with an apostrophe.
                    colInp1(findSheet) = Replace(colInp1(findSheet), "=", "")

                    If InStr(colInp1(findSheet), " ") <> 0 Then
                        If Mid(colInp1(findSheet), 1, 1) <> "'" Then
                            colInp1(findSheet) = "'" & colInp1(findSheet)
                        End If
                    End If

                    colInp2(findSheet) = XL.Sheets("CellWatcher").Cells(x + 1, 3).Value
                    If InStr(colInp2(findSheet), " ") <> 0 Then
                        If Mid(colInp2(findSheet), 1, 1) <> "'" Then
                            colInp2(findSheet) = "'" & colInp2(findSheet)
                        End If
                    End If

                    colInp3(findSheet) = XL.Sheets("CellWatcher").Cells(x + 1, 4).Value
                    findSheet = findSheet + 1
                End If
            Next


            If chkGoToReferenceCell.Checked = True Then

                Dim lv2 As String
                lv2 = ListView2.Items(CIndex).SubItems(2).Text

                ' Activates each selected item's address in turn; lv2 ends as the last selected
                ' address, falling back to item CIndex when none is selected.
                For i = 0 To ListView2.Items.Count - 1
                    If ListView2.Items(i).Selected = True Then
                        lv2 = ListView2.Items(i).SubItems(2).Text
                        XL.Range(lv2).Activate()
                    End If
                Next


                ' Goto with True scrolls the window so the target cell sits at the top left.
                If chkBrowseByTheSheets1.Checked = True Then
                    XL.Goto(XL.Range(lv2), True)
                Else
                    XL.Goto(XL.Range(lv2))
                End If

            End If

            x = CIndex

            ' If CIndex has no matching Input row, the lookup fails silently and the boxes keep
            ' their previous text.
            txtSpinButton.Text = XL.Range(colInp1(x)).Value
            txtShowValueCell1.Text = XL.Range(colInp1(CIndex)).Value
            sbPlusLess.Enabled = True
            ' CDec fails on non-numeric cell text; the error is ignored and the scroll bar keeps
            ' its old value.
            sbPlusLess.Value = CDec(txtShowValueCell1.Text)
            txtIncrementCell.Enabled = True
            txtShowValueCell1.Enabled = True
        End If
        ' 51 marks the input list as the last one used; the delete button compares it against 51
        ' and 7150.
        SoyInput = 51
        txtSpinButton.Text = 0


        ' Restores screen updating and the click flag even after an error, because of On Error
        ' Resume Next.
        XL.ScreenUpdating = True
        nav_general.Clickeado = False

        Err.Clear()
    End Sub

    Private Sub ListView2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub ListView2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

        move_lv_input()

    End Sub

    Private Sub Label12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbl_out.Click

    End Sub

    Private Sub Label14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbl_cw_inp1.Click

    End Sub

    Private Sub ListView1_Click(sender As System.Object, e As System.EventArgs) Handles ListView1.Click

        move_lv_out()

    End Sub

    Private Sub ListView1_SelectedIndexChanged_1(sender As System.Object, e As System.EventArgs) Handles ListView1.SelectedIndexChanged

        move_lv_out()

    End Sub

    ''' <summary>
    ''' move_lv_input1 is raised only for the duration of the call.
    ''' </summary>
    Private Sub ListView2_Click1(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView2.Click
        move_lv_input1 = True

        move_lv_input()
        move_lv_input1 = False
    End Sub

    Private Sub ListView2_SelectedIndexChanged_1(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView2.SelectedIndexChanged
        ' Deselecting also raises this event with nothing selected, so it returns before CIndex is
        ' touched.
        If ListView2.SelectedIndices.Count = 0 Then Exit Sub
        ' The index is turned into a string and converted back when stored in CIndex.
        CIndex = ListView2.SelectedIndices(0).ToString
        move_lv_input1 = True
        move_lv_input()
        move_lv_input1 = False
        ClickU = 0
    End Sub

    Private Sub txtShowValueCell1_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtShowValueCell1.TextChanged
        ' A value typed in the box goes into the watched input; the pane's own updates (Clickeado) write nothing.
        If Not Clickeado Then txtShowValueCell_Change()
    End Sub

    Private Sub txtShowValueCell_Change()
        On Error Resume Next
        ' -1 stands for "no selected row".
        Dim selIndex As Integer = If(ListView2.SelectedIndices.Count > 0, ListView2.SelectedIndices(0), -1)


        ' With no selection, the edit goes ahead only when Indice is 5000, reusing the RangeChange
        ' already stored.
        If selIndex = -1 Then
            If Indice = 5000 Then
            Else
                Exit Sub
            End If
        Else

            RangeChange = ListView2.Items(selIndex).SubItems(2).Text
            Indice = selIndex
        End If

        ' Only the first edit after a selection is recorded. If the cell holds =A1*2 and the user
        ' types 5 and then 6, LastChange stays "=A1*2".
        If NoUndo = False Then
            WorkbookChange = XL.ActiveWorkbook.Name
            SheetChange = XL.ActiveSheet.Name
            LastChange = XL.Range(RangeChange).Formula
            NoUndo = True
        End If


        ' The typed text goes into the cell before the scroll bar is synced. CInt fails on
        ' non-numeric text, and the error is skipped so the refresh still runs.
        XL.Range(RangeChange).Value = txtShowValueCell1.Text
        sbPlusLess.Value = CInt(txtShowValueCell1.Text)
        cmdRefresh_Click()

    End Sub

    ''' <summary>
    ''' Runs the deletion, then rebuilds the form and both list views so they reflect the changed
    ''' sheet.
    ''' </summary>
    Private Sub cmdQuit1_Click(sender As System.Object, e As System.EventArgs) Handles cmdQuit1.Click

        cmdQuit1_Click()
        UserForm_Initialize_add()

        update_list_view_output()
        update_list_view_input()

        XL.DisplayAlerts = True
    End Sub


    ''' <summary>
    ''' Deletes the first CellWatcher row whose column E equals the chosen list's first column at
    ''' index CIndex.
    ''' </summary>
    Private Sub cmdQuit1_Click() ' DELETE CELL BUTTON

        On Error Resume Next

        Dim Fila As Integer
        Dim nomb As String, inputText As String, inputRef As String, r_c As String
        Dim l_cell As Integer

        l_cell = prcFindEmptyCell("CellWatcher")

        ' A result of 1 from prcFindEmptyCell, like an empty A1, means there is nothing to delete.
        If l_cell = 1 Then Exit Sub

        If XL.ActiveWorkbook.Sheets("CellWatcher").Cells(1, 1).Value = "" Then Exit Sub

        ' False compares as 0, so this returns until a list handler has set SoyInput.
        If SoyInput = False Then Exit Sub


        inputText = ListView2.Items(CIndex).SubItems(0).Text

        ' The same CIndex indexes both lists, so each list needs an item at that position or the
        ' error leaves the text blank.
        r_c = ListView1.Items(CIndex).SubItems(0).Text
        inputRef = ListView2.Items(CIndex).SubItems(0).Text

        If inputText = "" And r_c = "" Then Exit Sub

        If MsgBox("You want to quit the selected cell of 'Cell watcher'?", vbQuestion + vbYesNo, NAME_ADDIN) = vbNo Then Exit Sub


        ' With 51 the input list's name is matched, with 7150 the output list's; with any other
        ' value nomb stays empty.
        If SoyInput = 51 Then
            nomb = inputRef
        End If

        If SoyInput = 7150 Then
            nomb = r_c
        End If


        For Fila = 1 To l_cell


            ' Deleting shifts the rows below upward, so the loop stops after the first match and
            ' calls prcEmpezamos.
            If nomb = XL.Sheets("CellWatcher").Cells(Fila, 5).Value Then
                XL.Sheets("CellWatcher").Rows(Fila & ":" & Fila).Delete
                prcEmpezamos()
                Exit Sub
            End If

        Next Fila


        On Error GoTo 0

    End Sub

    Private Sub cmdUndoChanges_Click(sender As System.Object, e As System.EventArgs) Handles cmdUndoChanges.Click

        cmdUndoChanges_Click()
        RefresList()
    End Sub

    Private Sub cmdUndoChanges_Click()
        On Error GoTo salir

        ' The write goes to the workbook stored with the edit, through the cell's parent sheet
        ' name and its address without dollar signs.
        Dim sheetName As String = XL.Range(RangeChange).Parent.Name
        ' For example, "$B$3" becomes "B3", so it can be applied to a sheet of another workbook.
        Dim cellAddress As String = XL.Range(RangeChange).Address(False, False)
        XL.Workbooks(WorkbookChange).Sheets(sheetName).Range(cellAddress).Value = LastChange
        ' Reads back the restored value so the box shows what the cell now holds.
        txtShowValueCell1.Text = XL.Workbooks(WorkbookChange).Sheets(sheetName).Range(cellAddress).Value

        cmdRefresh_Click()

        Exit Sub
' Any failure, such as WorkbookChange no longer being open or RangeChange being empty, ends up
' here.
salir:
        MsgBox("Can't undo", vbExclamation)

    End Sub

    Private Sub cmd_addView_Click(sender As System.Object, e As System.EventArgs) Handles cmd_addView.Click

        cmd_addView_Click()
        move_controls_ini(1)

    End Sub

    ''' <summary>
    ''' Clears the description boxes so the add form opens blank.
    ''' </summary>
    Public Sub cmd_addView_Click()
        txtcomments.Text = ""
        txtShortDescription.Text = ""

    End Sub


    ''' <summary>
    ''' hides1 and hides2 toggle the two halves of the references layout; move_controls_ini always
    ''' shows one and hides the other.
    ''' </summary>
    Public Sub hides1(vis As Boolean)

        lbl_large.Visible = vis
        lblCell.Visible = vis
        lbl_address.Visible = vis

        lstOutput.Visible = vis
        lstAddresses.Visible = vis

        cmd_addView.Visible = vis
        cmdQuit.Visible = vis
        chkBrowseByTheSheets.Visible = vis

    End Sub
    Public Sub hides1_cw(vis As Boolean)

        lbl_cell1.Visible = vis
        refSelectCell1.Visible = vis
        lbl_des1.Visible = vis

        txtShortDescription1.Visible = vis
        cmdAddCell1.Visible = vis
        btn_return.Visible = vis

    End Sub

    Public Sub hides2(vis As Boolean)

        lbl_cell.Visible = vis
        refSelectCell.Visible = vis
        lbl_des.Visible = vis
        txtShortDescription.Visible = vis
        txtcomments.Visible = vis
        lbl_comm.Visible = vis
        cmdAddCell.Visible = vis
        cmdHelp.Visible = vis

    End Sub


    Public Sub hides2_cw(vis As Boolean)

        lbl_cwou.Visible = vis
        lbl_out.Visible = vis
        ListView1.Visible = vis

        lbl_cw_inp.Visible = vis
        lbl_cw_inp1.Visible = vis
        ListView2.Visible = vis
        cmdQuit1.Visible = vis
        cmdUndoChanges.Visible = vis
        btn_help.Visible = vis
        cmdAddCell1x.Visible = vis
        txtShowValueCell1.Visible = vis
        txtIncrementCell.Visible = vis
        sbPlusLess.Visible = vis
        chkGoToReferenceCell.Visible = vis
        chkBrowseByTheSheets1.Visible = vis

    End Sub


    ''' <summary>
    ''' Case 1 shows the add-reference form and case 2 shows the output and address lists; any other
    ''' value changes nothing.
    ''' </summary>
    Public Sub move_controls_ini(i As Byte)


        Select Case i

            Case 1

                hides1(False)
                hides2(True)

                lbl_cell.Location = New Point(6, 19)
                refSelectCell.Location = New Point(93, 18)

                lbl_des.Location = New Point(6, 50)
                txtShortDescription.Location = New Point(93, 45)

                lbl_comm.Location = New Point(5, 81)
                txtcomments.Location = New Point(9, 97)

                cmdAddCell.Location = New Point(9, 144)

                cmdHelp.Location = New Point(45, 144)

            Case 2

                hides2(False)
                hides1(True)

                lbl_large.Location = New Point(6, 6)
                lblCell.Location = New Point(6, 6)
                lbl_address.Location = New Point(110, 6)

                lstOutput.Location = New Point(6, 20)
                lstAddresses.Location = New Point(110, 20)


                ''resize height listbox
                lstOutput.Height = 170
                lstAddresses.Height = 170

                ' hides2(False) hid the comment box, so it is shown again here, below the lists;
                ' this has to follow that call.
                lbl_comm.Visible = True
                lbl_comm.Location = New Point(6, 197)
                txtcomments.Location = New Point(6, 210)
                txtcomments.Visible = True


                chkBrowseByTheSheets.Location = New Point(6, 298)

                cmd_addView.Location = New Point(6, 251)
                cmdQuit.Location = New Point(40, 251)

        End Select


    End Sub


    ''' <summary>
    ''' Case 1 shows the add-cell form and case 2 shows both watcher lists with the value editor.
    ''' </summary>
    Public Sub move_controls_ini_cw(i As Byte)


        Select Case i

            Case 1

                hides1_cw(True)
                hides2_cw(False)

                lbl_cell1.Location = New Point(3, 24)
                refSelectCell1.Location = New Point(89, 24)

                lbl_des1.Location = New Point(3, 56)
                txtShortDescription1.Location = New Point(7, 74)

                cmdAddCell1.Location = New Point(6, 95)
                btn_return.Location = New Point(34, 95)

            Case 2

                hides2_cw(True)
                hides1_cw(False)

                lbl_cwou.Location = New Point(6, 6)
                ' Both labels share this spot, as do txtShowValueCell1 and sbPlusLess below, so
                ' only their visibility decides what is seen.
                lbl_out.Location = New Point(6, 6)
                ListView1.Location = New Point(6, 24)

                ''resize height listview
                ListView1.Height = 160

                lbl_cw_inp.Location = New Point(6, 189)
                lbl_cw_inp1.Location = New Point(6, 189)
                ListView2.Location = New Point(6, 207)

                ''resize height listview
                ListView2.Height = 165

                txtShowValueCell1.Location = New Point(6, 386)
                sbPlusLess.Location = New Point(6, 386)
                txtIncrementCell.Location = New Point(95, 386)

                cmdAddCell1x.Location = New Point(6, 410)
                cmdQuit1.Location = New Point(35, 410)
                cmdUndoChanges.Location = New Point(64, 410)
                btn_help.Location = New Point(93, 410)


                chkGoToReferenceCell.Location = New Point(6, 450)
                chkBrowseByTheSheets1.Location = New Point(6, 465)


        End Select


    End Sub

    ''' <summary>
    ''' Clears the description, then switches to the add-cell form; btn_return switches back to the
    ''' lists.
    ''' </summary>
    Private Sub cmdAddCell1x_Click(sender As System.Object, e As System.EventArgs) Handles cmdAddCell1x.Click

        txtShortDescription1.Text = ""

        move_controls_ini_cw(1)

    End Sub

    Private Sub btn_return_Click(sender As System.Object, e As System.EventArgs) Handles btn_return.Click

        move_controls_ini_cw(2)

    End Sub


    ''' <summary>
    ''' Runs the help macro matching NAME_ADDIN; if that macro cannot be run, the error is ignored.
    ''' </summary>
    Sub WhatTheHelpCR() ' COMMAND BUTTON HELP CELLS

        On Error Resume Next
        If NAME_ADDIN = "Dashboard Tools" Then
            XL.Run("Help_cellsReferencesDT")
        Else
            XL.Run("Help_cellsReferences")
        End If

    End Sub


End Class
End Namespace
