' Commands for the reference analyzer control: stepping through and acting on the precedent and
' dependent lists, selecting or colouring direct links, overwriting a formula with one-step undo,
' showing evaluated tooltips, toggling cell comments, and adding cells to a hidden "Model
' Navigator" sheet. Most handlers with an event signature only forward to a parameterless overload
' that holds the logic. Shared state drives the flow: lblPreDep.Text ("P" or "D") is set by
' tracing and selects which list or Excel link set later commands use. UpdateBoxes must be True
' for a list selection change to move Excel's selection. MyformulaUndo carries the formula saved
' by an overwrite to the undo command.
Imports System.Windows.Forms
Imports Microsoft.Office.Interop
Imports VB = Microsoft.VisualBasic
Imports System.Runtime.InteropServices


Namespace Generador
Partial Public Class usfReferenceAnalyzer
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Clears column 1 of the audit cells sheet, then leaves the combo with one placeholder item
    ''' selected. Because errors are ignored, the combo is reset even if the workbook or sheet
    ''' cannot be reached.
    ''' </summary>
    Private Sub ClearArrows_Click()
        '///////////////////////////////////////////////////////////
        'Limpiar auditoria
        '///////////////////////////////////////////////////////////

        On Error Resume Next

        audit_general.wbCRT.Sheets(SHEET_AUDIT_CELLS).Columns(1).Clear
        cboLastAuditedCells.Items.Clear()
        cboLastAuditedCells.Items.Add("-- . --")
        cboLastAuditedCells.SelectedIndex = 0
    End Sub
    ''' <summary>
    ''' Forwards to the parameterless overload; the other two-signature pairs here work the same
    ''' way.
    ''' </summary>
    Private Sub SelectAllDependentsButton_Click(ByVal sender As Object, ByVal e As EventArgs)
        SelectAllDependentsButton_Click()
    End Sub

    Private Sub SelectAllDependentsButton_Click()
        On Error Resume Next
        ' Earlier trace results are cleared before the Seteado check, so even a refused request
        ' leaves the lists empty and arrows unchecked.
        arrayDataNueva = Nothing
        arrayData = Nothing
        lstAll.Items.Clear()
        lwxxx.Items.Clear()
        lwxxx1.Items.Clear()
        chkShowArrows.Checked = False

        If Seteado = False Then
            MsgBox("You should first press the 'Set' button to evaluate a cell.", vbExclamation)
            Exit Sub
        End If
        ' Mode "D" makes the Previous/Next, select, colour and overwrite commands work on
        ' dependents.
        lblPreDep.Text = "D"

        ThePrecedents = False

        TraceCells("D")

        txtFormula.Text = XL.ActiveCell.Formula
    End Sub


    Private Sub PreviousPrecedentButton_Click(ByVal sender As Object, ByVal e As EventArgs)
        PreviousPrecedentButton_Click()
    End Sub

    ''' <summary>
    ''' Dispatches on the mode label; any text other than "P" or "D" does nothing.
    ''' </summary>
    Private Sub PreviousPrecedentButton_Click()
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
    ''' Moves the selection back one item, wrapping from the first item to the last. With 4 items,
    ''' index 2 becomes 1 and index 0 becomes 3. With -1 (nothing selected) it does nothing.
    ''' </summary>
    Private Sub PreviousInBox(ByRef box As System.Windows.Forms.ComboBox)
        ' Lets the SelectedIndexChanged handlers jump Excel to the newly selected address.
        UpdateBoxes = True
        Select Case box.SelectedIndex
            Case -1
                'No select???
            Case 0
                'Roll to last position
                If 1 = box.Items.Count Then
                    ' With a single item the index cannot change, so it is reset to -1 and back to
                    ' 0. This raises SelectedIndexChanged again and repeats the jump.
                    box.SelectedIndex = -1
                    box.SelectedIndex = 0
                Else
                    box.SelectedIndex = box.Items.Count - 1
                End If
            Case Else
                box.SelectedIndex = box.SelectedIndex - 1
        End Select
    End Sub

    Private Sub NextPrecedentButton_Click(ByVal sender As Object, ByVal e As EventArgs)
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
    ''' Mirror of PreviousInBox: wraps from the last item to the first. With 4 items, index 1
    ''' becomes 2 and index 3 becomes 0.
    ''' </summary>
    Private Sub NextInBox(ByRef box As System.Windows.Forms.ComboBox)
        UpdateBoxes = True
        Select Case box.SelectedIndex
            ' For an empty box, Count - 1 is also -1, but this first case matches, so nothing
            ' happens.
            Case -1
            Case box.Items.Count - 1
                'Roll to first position
                If 1 = box.Items.Count Then
                    box.SelectedIndex = -1
                    box.SelectedIndex = 0
                Else
                    box.SelectedIndex = 0
                End If
            Case Else
                box.SelectedIndex = box.SelectedIndex + 1
        End Select
    End Sub

    Private Sub cmdSelectCells_Click(ByVal sender As Object, ByVal e As EventArgs)
        cmdSelectCells_Click()
    End Sub

    ''' <summary>
    ''' Selects in Excel the direct precedents or dependents of the address typed in ReferenceBox.
    ''' Errors are swallowed, such as an address Excel cannot resolve or a cell with no direct
    ''' links.
    ''' </summary>
    Private Sub cmdSelectCells_Click()
        On Error Resume Next
        If lblPreDep.Text = "P" Then
            XL.Range(ReferenceBox.Text).DirectPrecedents.Select()
        ElseIf lblPreDep.Text = "D" Then
            XL.Range(ReferenceBox.Text).DirectDependents.Select()
        Else
            MsgBox("You should first press the 'Precedents' or 'Dependents' button to evaluate a cell.", MsgBoxStyle.Exclamation)
        End If
    End Sub

    Private Sub cmdColourCells_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' VarReferenceBox holds the typed address only for the duration of the call and is emptied
        ' afterwards.
        VarReferenceBox = ReferenceBox.Text
        cmdColourCells_Click()
        VarReferenceBox = ""
    End Sub

    Private Sub cmdColourCells_Click()
        On Error Resume Next
        If lblPreDep.Text = "P" Then
            ' Stores the range in the field for the current mode, then opens the colour dialog.
            rngPreColor = XL.Range(ReferenceBox.Text).DirectPrecedents
        ElseIf lblPreDep.Text = "D" Then
            rngDepColor = XL.Range(ReferenceBox.Text).DirectDependents
        Else
            MsgBox("You should first press the 'Precedents' or 'Dependents' button to evaluate a cell.", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        show_usfColor()

        ' Clears any error left from resolving the range, so it does not remain in Err after
        ' return.
        Err.Clear()
    End Sub

    ' esta funcion fue agregada para poder ejecutarla desde cualquier clase externa ya que VB NO PERMITE llamar a un Form.Show 
    '------------------------------------------------------------------
    Public Sub show_usfColor()
        ' A new dialog instance is created on every call, and ShowDialog blocks until it closes.
        Dim PrepColor As New usfColor2
        PrepColor.ShowDialog()
    End Sub
    '---------------------------------------------------------------
    Private Sub cmdOverWriteIt_Click(ByVal sender As Object, ByVal e As EventArgs)
        cmdOverWriteIt_Click()
    End Sub

    Private Sub cmdOverWriteIt_Click()
        On Error Resume Next

        ' The undo formula is captured before any check. It is therefore refreshed even when the
        ' user later declines or the method exits early.
        MyformulaUndo = XL.Range(cboLastAuditedCells.Text).Formula

        If Trim(txtFormula.Text) = "" Then
            Exit Sub
        End If

        If lblPreDep.Text <> "P" And lblPreDep.Text <> "D" Then
            Exit Sub
        End If

        If MsgBox("Do you wish to overwriter the cell's formula?", MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.No Then
            Exit Sub
        End If


        ' Assigning a string that starts with "=" to Value makes Excel enter it as a formula. The
        ' retrace that follows refreshes the lists, and undo becomes available.
        XL.Range(cboLastAuditedCells.Text).Value = txtFormula.Text
        UseCurrentButton_Click()
        SelectAllPrecedentsButton_Click()
        cmd_undo.Enabled = True
    End Sub

    Private Sub cmd_undo_Click(ByVal sender As Object, ByVal e As EventArgs)
        cmd_undo_Click()
    End Sub

    Private Sub cmd_undo_Click()
        On Error Resume Next
        Dim selectedIndexCell As Integer
        Dim selectedIndex As Integer

        selectedIndex = ListView2.SelectedIndices.Item(0)
        selectedIndexCell = selectedIndex.ToString

        ' Restores to the address in cadenaFormu, not to the combo's cell. A Nothing or empty
        ' string compares equal to Nothing in VB, so the write is skipped in both cases.
        If cadenaFormu <> Nothing Then
            XL.Range(cadenaFormu).Value = MyformulaUndo
        End If

        txtFormula.Text = MyformulaUndo

        UseCurrentButton_Click()
        SelectAllPrecedentsButton_Click()
        ' Disabled after one use, so only one level of undo exists.
        cmd_undo.Enabled = False
    End Sub

    Private Sub cmd_tooltip_Click(ByVal sender As Object, ByVal e As EventArgs)
        cmd_tooltip_Click()
    End Sub

    ''' <summary>
    ''' Shows, as a tooltip on the formula box, the evaluated value of the text selected in it. A
    ''' range such as A1 gets a "+" prefix, so it is evaluated as "+A1" and yields the cell's value.
    ''' </summary>
    Private Sub cmd_tooltip_Click()
        On Error Resume Next
        Dim ToolTip As String
        Dim Valor As String
        Valor = Trim(txtFormula.SelectedText)
        If Isrange(Valor) Then
            Valor = "+" & Valor
        Else
            ToolTip = XL.Evaluate(Valor)
            ' If evaluation gives either of these two codes, the tooltip shows the quoted text
            ' instead.
            If ToolTip = "-2146826259" Or ToolTip = "-2146826273" Then
                Me.ToolTip1.SetToolTip(txtFormula, "'" & Valor & "'")
                Exit Sub
            End If
        End If


        ' Clears Err so that only errors from the evaluation below switch the tooltip to the
        ' quoted text.
        Err.Clear()
        ' A single digit such as 5 still gets a tooltip; a single letter does not.
        If Len(Valor) <= 1 And Not IsNumeric(Valor) Then Exit Sub
        If Mid(Valor, 1, 1) = "=" Then
            If Valor = Nothing Then Exit Sub
            ' Strips a leading "="; for example "=SUM(A1:A2)" is evaluated as "SUM(A1:A2)".
            Valor = Mid(Valor, 2, Len(Valor))
            Me.ToolTip1.SetToolTip(Me.txtFormula, XL.Evaluate(Valor))
        Else
            If Valor = Nothing Then Exit Sub
            Me.ToolTip1.SetToolTip(Me.txtFormula, XL.Evaluate(Valor))
        End If
        If Err.Number <> 0 Then
            Me.ToolTip1.SetToolTip(Me.txtFormula, "'" & Valor & "'")
        End If


    End Sub

    Private Sub cmd_troubletest_Click(ByVal sender As Object, ByVal e As EventArgs)
        Show_frmAuditorTroubleTest1()
    End Sub

    Private Sub cmd_Teshighlights_Click(ByVal sender As Object, ByVal e As EventArgs)
        Show_frmHighLights1()
    End Sub

    Private Sub btn_Chartanalysis_Click(ByVal sender As Object, ByVal e As EventArgs)
        prcChartAnalysis1()
    End Sub

    Private Sub cmd_Linkmanager_Click(ByVal sender As Object, ByVal e As EventArgs)
        LinkDialog()
    End Sub

    Sub LinkDialog()
        ' Reads a value stored with GetSetting. "Win32" opens prcLinksManager1; anything else,
        ' including the empty default, opens prcLinkManager_audit1.
        If GetSetting("XAD", "XAD", "XAD", "") = "Win32" Then
            prcLinksManager1()
        Else
            prcLinkManager_audit1()
        End If
    End Sub

    Private Sub cmd_Descomposeformula_Click(ByVal sender As Object, ByVal e As EventArgs)
        prcDecomposeFormula1()
    End Sub

    Private Sub cmd_Quickmathematics_Click(ByVal sender As Object, ByVal e As EventArgs)
        prcQuickMathematics1()
    End Sub

    Private Sub cmd_Formulatranslation_Click(ByVal sender As Object, ByVal e As EventArgs)
        traslation_bars()

    End Sub

    Private Sub cmd_Namemanager_Click(ByVal sender As Object, ByVal e As EventArgs)
        prcNamesManager1()
    End Sub

    Private Sub cmd_SpreadsheetMap_Click(ByVal sender As Object, ByVal e As EventArgs)
        Show_frmAuditorSpreadsheetMap1()

    End Sub

    Private Sub Comments_Click()

        ' The tooltip text reflects the checkbox state before comments are shown or hidden.
        If Comments.Checked = True Then
            Me.ToolTip1.SetToolTip(Me.Comments, "(Enabled) Show comment's text.")
        Else
            Me.ToolTip1.SetToolTip(Me.Comments, "(Disabled) Show comment's text.")
        End If

        TheComments()

    End Sub

    ''' <summary>
    ''' Hides every comment in the active sheet's used range. It then shows the active cell's
    ''' comment only when the box is checked, so at most that one stays visible. Errors are skipped,
    ''' such as a sheet without comments or an active cell without one.
    ''' </summary>
    Public Sub TheComments()
        On Error Resume Next
        'Oculto los comentarios
        Dim foundCells, rgFound As Excel.Range

        foundCells = CType(XL.ActiveSheet.UsedRange, Excel.Range).SpecialCells(Excel.XlCellType.xlCellTypeComments)
        For Each rgFound In foundCells
            rgFound.Comment.Visible = False
        Next

        If Comments.Checked = True Then
            XL.ActiveCell.Comment.Visible = True
        Else
            XL.ActiveCell.Comment.Visible = False
        End If
    End Sub

    Private Sub Comments_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        Comments_Click()
    End Sub

    Private Sub DependentListBox_Click()
        ' Jumps only while UpdateBoxes is True and an item is selected.
        If UpdateBoxes And -1 <> DependentListBox.SelectedIndex Then
            XL.Goto(reference:=XL.Range(DependentListBox.Items(DependentListBox.SelectedIndex).ToString))
        End If
    End Sub

    Private Sub PrecedentListBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
        PrecedentListBox_Click()
    End Sub

    Private Sub PrecedentListBox_Click()
        If UpdateBoxes And -1 <> PrecedentListBox.SelectedIndex Then
            ' Unlike the dependent list, a precedent jump also runs TestReference.
            XL.Goto(reference:=XL.Range(PrecedentListBox.Items(PrecedentListBox.SelectedIndex).ToString))
            TestReference()
        End If
    End Sub

    Private Sub DependentListBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
        DependentListBox_Click()
    End Sub

    Private Sub txtFormula_Click(ByVal sender As Object, ByVal e As EventArgs)
        cmd_tooltip_Click()
    End Sub

    Private Sub chk_disable_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chk_disable.CheckedChanged
    End Sub

    ''' <summary>
    ''' Runs the setup for the selected tab. It records orejaVal as 0, 3 or 1 for tabs 0, 1 and 2;
    ''' tab 3 leaves orejaVal unchanged.
    ''' </summary>
    Sub select_multipage()

        Select Case Me.Tab_Functions.SelectedIndex
            Case 0
                orejaVal = 0
            Case 1 'Cambia entre las dos solapas
                ' UserForm_Initialize_CW itself calls UserForm_Initialize_add, so tab 1 runs that
                ' setup twice.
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
    ''' Adds the cell in refSelectCell as a new row on the "Model Navigator" sheet. First it
    ''' requires a single cell, a non-empty reference, and a description of at least 2 characters
    ''' that is not already in column 4. ScreenUpdating is turned back on before every early exit.
    ''' </summary>
    Private Sub cmdAddCell_Click()
        Dim Fila As Integer
        Dim NameSheet As String
        Dim auxShortDescription As String
        Dim i As Integer
        Dim exist_SheetMN As Boolean

        On Error Resume Next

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
        exist_SheetMN = prcFindSheet("Model Navigator")
        If exist_SheetMN = True Then
            Fila = prcFindEmptyCell("Model Navigator")
            ' Checks rows 1 to Fila in column 4; with Fila = 4 it reads rows 1, 2, 3 and 4.
            For i = 0 To Fila - 1
                auxShortDescription = (XL.Sheets("Model Navigator").Cells(i + 1, 4)).Value
                If txtShortDescription.Text = auxShortDescription Then
                    XL.ScreenUpdating = True
                    MsgBox("The short description already exists. Change the text.", MsgBoxStyle.Exclamation, NAME_ADDIN)
                    Exit Sub
                End If
            Next i
        Else
            AddSheet("Model Navigator")
            Fila = prcFindEmptyCell("Model Navigator")
            ' On a freshly added sheet, a result of 0 is moved to row 1.
            If Fila = 0 Then
                Fila = 1
            End If
        End If

        NameSheet = XL.Range(refSelectCell.Text).Parent.Name
        XL.Sheets(NameSheet).Activate()

        'Si metieron una ref con hoja y libro no lo pego
        If InStr(refSelectCell.Text, "!") > 0 Then
            sCell = refSelectCell.Text
        Else
            sCell = "'" & NameSheet & "'!" & refSelectCell.Text
        End If

        sShortDescription = txtShortDescription.Text
        sComments = txtcomments.Text
        sPathWorkBook = XL.ActiveWorkbook.Path
        sNameWorkbook = XL.ActiveWorkbook.Name
        sNameSheet = NameSheet

        XL.DisplayAlerts = False

        ' Row layout: column 1 is a link formula to the cell, column 2 the sheet name, column 3
        ' the workbook name, column 4 the description and column 6 the comments.
        XL.Sheets("Model Navigator").Cells(Fila, 1).Formula = "=" & sCell
        XL.Sheets("Model Navigator").Cells(Fila, 2).Value = sNameSheet
        XL.Sheets("Model Navigator").Cells(Fila, 3).Value = sNameWorkbook
        XL.Sheets("Model Navigator").Cells(Fila, 4).Value = sShortDescription
        XL.Sheets("Model Navigator").Cells(Fila, 6).Value = sComments

        ' A very hidden sheet cannot be unhidden from Excel's Unhide command, only by code.
        XL.Sheets("Model Navigator").Visible = (Excel.XlSheetVisibility.xlSheetVeryHidden)

        XL.DisplayAlerts = True

        XL.Application.ScreenUpdating = True

    End Sub
    ''' <summary>
    ''' Sheets.Add activates the new sheet, so the new sheet is renamed, moved to the end, and then
    ''' the previously active sheet is reactivated.
    ''' </summary>
    Sub AddSheet(ByVal Hoja As String)
        Dim hojaActiva As String = XL.ActiveSheet.Name

        XL.Sheets.Add()
        XL.ActiveSheet.Name = Hoja
        XL.Sheets(Hoja).Move(After:=XL.Sheets(XL.Sheets.Count))

        XL.Sheets(hojaActiva).Activate()
    End Sub
    ''' <summary>
    ''' Returns True when indexing Sheets by that name succeeds. Otherwise the error jumps to
    ''' NoSheet, and the function returns its default False.
    ''' </summary>
    Function prcFindSheet(ByVal NombreHoja As String) As Boolean
        Dim Hoja As Excel.Worksheet

        On Error GoTo NoSheet
        Hoja = XL.Sheets(NombreHoja)

        Return True

NoSheet:
        Exit Function
    End Function
    Private Sub txtShortDescription_TextChanged(ByVal sender As Object, ByVal e As EventArgs)
        ' Keeps descriptions uppercase. Because the duplicate check is an exact comparison, typing
        ' case alone cannot make a new description differ from one entered here.
        txtShortDescription.Text = (VB.UCase(txtShortDescription.Text))

    End Sub

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdAddCell.Click
        view_MN()
    End Sub
    ''' <summary>
    ''' After adding, it refreshes the forms and selects the last entry of lstOutput. An empty list
    ''' gives index -1, meaning no selection.
    ''' </summary>
    Sub view_MN()
        cmdAddCell_Click()
        reinicia_forms()
        move_controls_ini(2)
        lstOutput.SelectedIndex = (lstOutput.Items.Count - 1)
        refSelectCell.Select()

    End Sub
    Private Sub UserForm_Initialize_ViewCells()
        On Error Resume Next
        lstOutput.Items.Clear()
        lstAddresses.Items.Clear()

        Dim lastRow As Integer

        '-------------------------------------------------
        'Inicializar el Model Navigator
        '-------------------------------------------------
        lastRow = prcFindEmptyCell("Model Navigator")

        ' The list is filled only when prcFindEmptyCell returns more than 1.
        If lastRow > 1 Then
            Call LlenoListaMN(lastRow)
        End If
        txtShowValueCell.Enabled = False
        chkShowAddresses.Checked = False

        prcRefreshModelNavigator()
        Err.Clear()
    End Sub
    ''' <summary>
    ''' Turns Excel events on, then hands the application object to ModelNavig. Any error jumps
    ''' straight to the end.
    ''' </summary>
    Sub prcRefreshModelNavigator()
        On Error GoTo Salir
        XL.EnableEvents = True
        InitializeModelNavigator()
Salir:

    End Sub
    Sub InitializeModelNavigator()
        ModelNavig.ModelNavigatore = XL
    End Sub
    Private Sub UserForm_Initialize_CW()
        Dim NameSheet As String

        On Error Resume Next
        UserForm_Initialize_add()

        ' Names containing a space are quoted. For example, sheet "My Data" with C5 active gives
        ' 'My Data'!$C$5, since Address() returns an absolute address by default.
        If InStr(XL.ActiveSheet.Name, " ") <> 0 Then
            NameSheet = "'" & XL.ActiveSheet.Name & "'"
        Else
            NameSheet = XL.ActiveSheet.Name
        End If

        refSelectCell1.Text = NameSheet & "!" & XL.ActiveCell.Address()
        Err.Clear()

    End Sub

    Private Sub txtShortDescription1_TextChanged(ByVal sender As Object, ByVal e As EventArgs)
        txtShortDescription1.Text = (VB.UCase(txtShortDescription1.Text))

    End Sub

    Private Sub lwxxx_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
        move_lv()

    End Sub

    ''' <summary>
    ''' Forwards to the parameterless cmdQuit_Click.
    ''' </summary>
    Private Sub cmdQuit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdQuit.Click
        cmdQuit_Click()
    End Sub

End Class
End Namespace
