' Maintains a cell-watch list on a worksheet named CellWatcher and drives a spin control that
' steps a watched input cell's value. Adding a cell checks the selection, classifies the cell as
' Input or Output, rejects a duplicate short description and appends one row to that sheet: type,
' link formula, sheet, workbook and description. Each spinner value change goes through ClickSpin
' to the up or down handler. That handler records an undo snapshot on the first step, writes the
' new value into the workbook and rebuilds the lists. Choosing a row in ListView1 jumps to its
' cell, disables the spin controls and sets Indice to 5000, which stops later list-based spin
' steps early.
Imports Microsoft.VisualStudio.Tools.Applications.Runtime
Imports System.ComponentModel
Imports System.Collections.Generic
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel

Namespace ExcelAddIn
Partial Public Class usfReferenceAnalyzer
    Inherits System.Windows.Forms.UserControl


    ''' <summary>
    ''' Returns True whenever nothing was written: an empty selection, more than one cell, a
    ''' description shorter than two characters, or a duplicate description. Returns False once the
    ''' row is appended. Because of On Error Resume Next, a failing Excel call is skipped rather
    ''' than aborting the method.
    ''' </summary>
    Private Function cmdAddCell_Click_cellWatcher() As Boolean
        'This part adds a cell to the watch list
        On Error Resume Next
        ' Screen updating and events stay off while the work runs, so every early exit below turns
        ' both back on before returning.
        XL.ScreenUpdating = False
        XL.EnableEvents = False
        'Check is there is a range selected in the refedit control
        If refSelectCell1.Text = "" Then
            MsgBox("You must choose a cell", vbExclamation, NAME_ADDIN)
            XL.ScreenUpdating = True
            XL.EnableEvents = True
            Return True
        End If
        'Check is one cell is selected
        If Not XL.Range(refSelectCell1.Text).Cells.Count = 1 Then
            XL.ScreenUpdating = True
            XL.EnableEvents = True
            MsgBox("Enter only a cell", vbExclamation, NAME_ADDIN)
            Return True
        End If
        'Check if the shortdescription has two or more letters
        If Not Len(txtShortDescription1.Text) > 1 Then
            XL.ScreenUpdating = True
            XL.EnableEvents = True
            MsgBox("Enter two or more letters at Short description", vbExclamation, NAME_ADDIN)
            Return True
        End If
        'Define if the cell selected is an Input or Output cell
        If XL.Range(refSelectCell1.Text).HasFormula Then
            ' A constant is always Input. A formula counts as Output only when it has precedents,
            ' so =1+2 is still Input.
            CWatcher.InputOrOutput = DefinoPrecedencia(refSelectCell1.Text)
        Else
            CWatcher.InputOrOutput = "Input"
        End If
        'Check if the short description already exists at Sheet CellWatcher
        Dim exist As Boolean = prcFindSheet("CellWatcher")
        Dim cont As Integer
        Dim existe As Boolean
        Dim Nom As String
        Dim celda As Integer
        If exist Then
            cont = prcFindEmptyCell("CellWatcher")
            ' Rows 1 through cont are compared with column 5, and the first match aborts the add.
            For celda = 0 To cont - 1
                Nom = XL.Sheets("CellWatcher").Cells(celda + 1, 5).Value
                If txtShortDescription1.Text = Nom Then
                    MsgBox("The short description already exists. Change the text.", vbInformation, NAME_ADDIN)
                    XL.ScreenUpdating = True
                    XL.EnableEvents = True
                    existe = True
                    Return existe
                End If
            Next celda
        Else
            AddSheet("CellWatcher")
            cont = prcFindEmptyCell("CellWatcher")
        End If
        ' Alerts stay off until the successful path restores them at the end.
        XL.DisplayAlerts = False
        Dim Sh As String
        Sh = XL.Range(refSelectCell1.Text).Parent.Name
        XL.Sheets(Sh).Activate()

        ' An address that already has a sheet part is kept, otherwise it is prefixed, e.g. "B2" on
        ' sheet "Data" becomes "'Data'!B2".
        If InStr(refSelectCell1.Text, "!") > 0 Then
            CWatcher.sCell = refSelectCell1.Text
        Else
            ' Single quotes inside the sheet name are doubled, so B2 on sheet "Q1's" becomes
            ' "'Q1''s'!B2".
            CWatcher.sCell = "'" & Replace(Sh, "'", "''") & "'!" & refSelectCell1.Text
        End If

        ' Dollar signs are removed, so "$B$2" or "'Data'!$B$2" is stored as a relative reference.
        CWatcher.sCell = Replace(CWatcher.sCell, "$", "")
        CWatcher.sShortDescription = txtShortDescription1.Text

        ' The workbook name is read after the watched cell's sheet has been activated.
        CWatcher.sNameWorkbook = XL.ActiveWorkbook.Name
        CWatcher.sNameSheet = Sh
        XL.Sheets("CellWatcher").Cells(cont, 1).Value = CWatcher.InputOrOutput
        ' Column 2 holds a live link formula to the watched cell, so it shows that cell's current
        ' value. move_lv_out later strips the "=" back off.
        XL.Sheets("CellWatcher").Cells(cont, 2).Formula = "=" & CWatcher.sCell
        XL.Sheets("CellWatcher").Cells(cont, 3).Value = CWatcher.sNameSheet
        XL.Sheets("CellWatcher").Cells(cont, 4).Value = CWatcher.sNameWorkbook
        XL.Sheets("CellWatcher").Cells(cont, 5).Value = CWatcher.sShortDescription
        ' A very hidden sheet does not appear in Excel's Unhide dialog and can be shown again only
        ' through code.
        XL.Sheets("CellWatcher").Visible = XlSheetVisibility.xlSheetVeryHidden

        XL.ScreenUpdating = True
        XL.EnableEvents = True
        XL.DisplayAlerts = True
        Err.Clear()
        Return existe 'False if no duplicates were found
    End Function

   
    ''' <summary>
    ''' Reading Precedents raises an error when the cell has no precedents, and On Error GoTo L0
    ''' turns that error into "Input". Any other failure in the range lookup also gives "Input".
    ''' </summary>
    Public Function DefinoPrecedencia(ByVal Rango As String) As String
        'Define if the range selected is an Input or Output Cell
        On Error GoTo L0
        If XL.Range(Rango).Precedents.Count > 0 Then
            Return "Output"
        End If
L0:
        Return "Input"
    End Function

    Private Sub sbPlusLess_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles sbPlusLess.Click

       

    End Sub

    Public Sub ClickSpin()

        ' While move_lv_input1 is True, value changes are ignored and no cell is written.
        If move_lv_input1 = True Then Exit Sub

        spinvalue = txtShowValueCell1.Text
        ' txtShowValueCell1 still holds the last value shown, so comparing it with the new spinner
        ' value gives the direction. With 5 shown, a spinner value of 6 goes up and 4 goes down;
        ' an equal value counts as up.
        If Convert.ToInt64(sbPlusLess.Value) >= spinvalue Then
            sbPlusLess_SpinUp()
        Else
            sbPlusLess_SpinDown()
        End If
        spinvalue = Convert.ToInt32(sbPlusLess.Value)

        'Call this function for update the list view
        RefresList()

    End Sub

    Public Sub RefresList()
        prcEmpezamos11()
        update_list_view_output()
        update_list_view_input()
    End Sub

    Private Sub sbPlusLess_ClientSizeChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles sbPlusLess.ClientSizeChanged
    End Sub

    Private Sub sbPlusLess_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles sbPlusLess.KeyUp

    End Sub

    Private Sub sbPlusLess_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles sbPlusLess.MouseClick

    End Sub

    Private Sub sbPlusLess_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles sbPlusLess.MouseDown

    End Sub

    Private Sub sbPlusLess_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles sbPlusLess.MouseUp


    End Sub

    ''' <summary>
    ''' Fires on any change of sbPlusLess.Value, whether it comes from the arrows or from code.
    ''' </summary>
    Private Sub sbPlusLess_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles sbPlusLess.ValueChanged
        'Procedure when you pushed up/down button Spin
        ClickSpin()

    End Sub

    ''' <summary>
    ''' Writes the spinner's own value into the target cell. The increment text is only checked for
    ''' being numeric here and takes no part in the arithmetic.
    ''' </summary>
    Private Sub sbPlusLess_SpinUp()
        On Error Resume Next
        bol = True
        If IsNumeric(txtIncrementCell.Text) = False Or txtIncrementCell.Text = "" Then
            MsgBox("Enter a numeric value", vbExclamation)
            Exit Sub
        End If

        Dim CellSel As String
        Dim CellX As String
        ' CIndex = -1 means no ListView2 row is chosen, so the address comes from lstInputAddress
        ' at position Indice. Indice = 5000 is the value move_lv_out leaves behind, and it ends
        ' the step.
        If CIndex = -1 Then
            If Indice = 5000 Then Exit Sub
            CellSel = lstInputAddress.Items(Indice)
            CellX = CellSel
        Else
            CellX = ListView2.Items(CIndex).SubItems.Item(2).Text
            Indice = CIndex
        End If


        ' Only the first step after NoUndo is cleared records the workbook, sheet, address and
        ' original formula, so a run of clicks keeps the state from before the first click. The
        ' cell written below is RangeChange from that snapshot.
        If NoUndo = False Then
            'Check if have the same value.
            WorkbookChange = XL.ActiveWorkbook.Name
            SheetChange = XL.ActiveSheet.Name
            RangeChange = CellX
            LastChange = XL.Range(RangeChange).Formula 'Grabo el valor de la celda antes de cambiarlo
            NoUndo = True
        End If
        ' A down step resets ClickU and an up step resets ClickD, so the 26th up click in a row
        ' stops here (ClickU is then 25 > 24). Alternating directions never reaches the limit.
        ClickD = 0
        If ClickU > 24 Then
            MsgBox("Only is permitted 25 mouse clicks", vbExclamation)
            Exit Sub
        End If
        ClickU = ClickU + 1
        txtShowValueCell1.Text = sbPlusLess.Value
        ' Comparing a String with Nothing treats Nothing as an empty string, so this branch runs
        ' whenever an address was found.
        If CellX <> Nothing Then
            ListView2.Items(CIndex).SubItems.Item(1).Text = sbPlusLess.Value
        End If

        XL.Range(RangeChange).Value = sbPlusLess.Value
        cmdRefresh_Click()
        Err.Clear()
    End Sub
    Private Sub sbPlusLess_SpinDown()
        On Error Resume Next
        bol = True
        If IsNumeric(txtIncrementCell.Text) = False Or txtIncrementCell.Text = "" Then
            MsgBox("Enter a numeric value", vbExclamation)
            Exit Sub

        End If

        Dim CellX As String

        ' Holds the result as an Integer, so a fractional difference is rounded to a whole number.
        Dim new_value As Integer
        If CIndex = -1 Then
            If Indice = 5000 Then Exit Sub
            CellX = lstInputAddress.Items(Indice)

        Else
            CellX = ListView2.Items(CIndex).SubItems.Item(2).Text
            Indice = CIndex
        End If


        If NoUndo = False Then
            'Check if have the same value.
            WorkbookChange = XL.ActiveWorkbook.Name
            SheetChange = XL.ActiveSheet.Name
            RangeChange = CellX
            LastChange = XL.Range(RangeChange).Formula 'Grabo el valor de la celda antes de cambiarlo
            NoUndo = True
        End If
        ' Mirrors SpinUp: an up step clears this counter, and 25 consecutive down clicks are the
        ' most allowed.
        ClickU = 0
        If ClickD > 24 Then
            MsgBox("Only is permitted 25 mouse clicks", vbExclamation)
            Exit Sub
        End If
        ClickD = ClickD + 1
        ' Unlike SpinUp, the new value comes from the cell itself. A cell of 10 with increment 3
        ' gives 7, and 10 minus 2.5 gives 7.5, which is rounded to 8.
        new_value = Val(XL.Range(CellX).Value) - Val(txtIncrementCell.Text)
        txtShowValueCell1.Text = new_value
        If CellX <> Nothing Then
            ListView2.Items(CIndex).SubItems.Item(1).Text = txtShowValueCell1.Text
        End If

        XL.Range(RangeChange).Value = txtShowValueCell1.Text

        cmdRefresh_Click()
        Err.Clear()
    End Sub
    ''' <summary>
    ''' Clears the four list boxes before refilling them from CellWatcher. LlenoLista_CW is called
    ''' only when prcFindEmptyCell returns more than 1, and each list pair is filled only when its
    ''' flag, a1 or a2, equals 10.
    ''' </summary>
    Private Sub cmdRefresh_Click()
        'This refresh the list already stored in CellWatcher Sheet
        On Error Resume Next
        lstInput.Items.Clear()
        lstOutput.Items.Clear()

        lstInputAddress.Items.Clear()
        lstOutputAddress.Items.Clear()

        Dim a As Integer
        a = prcFindEmptyCell("CellWatcher")
        If a > 1 Then LlenoLista_CW(a, ArrayPuto1, ArrayPuto2, ArrayPuto11, ArrayPuto22, a1, a2)

        If a1 = 10 Then
            lstInput.Items.Add(ArrayPuto1)
            lstInputAddress.Items.Add(ArrayPuto11x)
        End If

        If a2 = 10 Then
            lstOutput.Items.Add(ArrayPuto2x)
            lstOutputAddress.Items.Add(ArrayPuto22)
        End If

    End Sub

    Private Sub ListView1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)


        move_lv_out()
    End Sub

    ''' <summary>
    ''' Collects the CellWatcher rows marked Output and can jump to the address in column 3 of the
    ''' selected ListView1 row. It then shows that cell's value and disables the spin controls.
    ''' Clickeado is True while this runs.
    ''' </summary>
    Public Sub move_lv_out()
        Dim i As Integer
        Dim NumCells As Integer
        Dim EmptyCell As Integer

        Dim dv As Integer

        Dim str As String = Nothing
        On Error Resume Next

        i = 1
        bol = True

        XL.ScreenUpdating = False
        Clickeado = True

        NumCells = prcFindEmptyCell("CellWatcher")
        Dim Concatenar() As Object = Nothing
        Dim Concatenar2() As Object = Nothing
        Dim Concatenar3() As Object = Nothing
        If NumCells > 1 Then
            Dim strGoto As String
            For i = 0 To NumCells - 1
                ' Only rows whose column 1 reads "Output" are collected. dv counts them, and each
                ' ReDim Preserve grows all three arrays by one.
                If XL.Sheets("CellWatcher").Cells(i + 1, 1).Value = "Output" Then
                    ReDim Preserve Concatenar(dv), Concatenar2(dv), Concatenar3(dv)
                    Concatenar(dv) = XL.Sheets("CellWatcher").Cells(i + 1, 2).Formula
                    ' Every "=" is removed, so "='My Data'!B2" becomes "'My Data'!B2". If a quote
                    ' appears somewhere but not at the start, one is prepended.
                    Concatenar(dv) = Replace(Concatenar(dv), "=", "")
                    If InStr(Concatenar(dv), "'") Then
                        If Not Mid(Concatenar(dv), 1, 1) = "'" Then
                            Concatenar(dv) = "'" & Concatenar(dv)
                        End If
                    End If
                    Concatenar2(dv) = XL.Sheets("CellWatcher").Cells(i + 1, 3).Value
                    ' A sheet name containing a space gets only a leading quote, so "My Data"
                    ' becomes "'My Data".
                    If InStr(Concatenar2(dv), " ") Then
                        If Not Mid(Concatenar2(dv), 1, 1) = "'" Then
                            Concatenar2(dv) = "'" & Concatenar2(dv)
                        End If
                    End If
                    Concatenar3(dv) = XL.Sheets("CellWatcher").Cells(i + 1, 4).Value

                    dv = dv + 1
                End If
            Next i
            If Me.chkGoToReferenceCell.Checked Then
                strGoto = ListView1.Items.Item(ListView1.SelectedIndices(0)).SubItems.Item(2).Text
                If Me.chkBrowseByTheSheets1.Checked = True Then
                    ' With Scroll set to True, Goto scrolls the window so the target sits in the
                    ' top-left corner. Otherwise it only selects the target.
                    XL.Goto(XL.Range(strGoto), True)
                Else
                    XL.Goto(XL.Range(strGoto))
                End If

                ' Activates the first selected item's address and keeps it in str for the value
                ' display.
                For i = 0 To ListView1.Items.Count - 1
                    If ListView1.Items.Item(i).Selected = True Then
                        str = ListView1.Items.Item(i).SubItems.Item(2).Text
                        XL.Range(str).Activate()
                        Exit For
                    End If
                Next


            End If
            ' When the jump option is off, str is still empty, so the address is read from the
            ' first selected item.
            If str = Nothing Then str = ListView1.Items.Item(ListView1.SelectedIndices(0)).SubItems.Item(2).Text
            txtShowValueCell.Text = XL.Range(str).Value

            txtIncrementCell.Enabled = False
            txtShowValueCell.Enabled = False
            sbPlusLess.Enabled = False
            EmptyCell = NumCells
        End If

        SoyInput = 7150
        XL.ScreenUpdating = True

        Clickeado = False

        ' 5000 is the sentinel that SpinUp and SpinDown test when CIndex is -1. After a row is
        ' chosen here, no list-based input cell is stepped.
        Indice = 5000
        Err.Clear()
    End Sub

End Class
End Namespace
