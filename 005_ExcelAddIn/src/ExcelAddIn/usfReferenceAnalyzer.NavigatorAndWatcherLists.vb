' Drives two panels of the reference analyzer control from hidden bookkeeping worksheets. The
' Model Navigator panel reads the "Model Navigator" sheet into the parallel lists lstOutput and
' lstAddresses, jumps to a row's cell when one is picked, and deletes rows on request. The Cell
' Watcher panel reads the "CellWatcher" sheet through LlenoLista_CW into six parallel list boxes
' and then copies them into two ListViews. Both panels depend on list index i matching sheet row i
' + 1 or array row i, so every list must be refilled together. Each refresh ends by turning Excel
' events on and handing the Excel application to a watcher object.
Imports Microsoft.Office.Tools.Excel
Imports System.Globalization.CultureInfo
Imports Microsoft.Office.Interop
Imports System.Windows.Forms
Imports Microsoft.Office.Interop.Excel

Namespace ExcelAddIn
Partial Public Class usfReferenceAnalyzer
    Inherits System.Windows.Forms.UserControl

#Region " model_audit "

    ''' <summary>
    ''' Any error in the handoff jumps to L0, so a refresh failure is dropped silently instead of
    ''' reaching the caller.
    ''' </summary>
    Public Sub prcRefreshModelNavigator()
        On Error GoTo L0
        XL.EnableEvents = True ' This will activate event handling when necessary.
        Call InitializeModelNavigator()
L0:
    End Sub
    Public Sub InitializeModelNavigator()
        ModelNavig.ModelNavigatore = XL
    End Sub

    ''' <summary>
    ''' The cell box shows the active cell as a sheet-qualified reference; a sheet name containing a
    ''' space is quoted, so "My Data" with active cell B3 gives 'My Data'!$B$3.
    ''' </summary>
    Private Sub UserForm_Initialize_CW()

        On Error Resume Next

        ' Rebuilds the Cell Watcher lists first; with Resume Next in force, a failure there still
        ' leaves the reference box filled below.
        Call UserForm_Initialize_add()

        Dim texxt As String
        If InStr(XL.ActiveSheet.Name, " ") <> 0 Then
            texxt = "'" & XL.ActiveSheet.Name & "'"
        Else
            texxt = XL.ActiveSheet.Name
        End If

        refSelectCell1.Text = texxt & "!" & XL.ActiveCell.Address
        Err.Clear()

    End Sub

    Private Sub txtShortDescription1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtShortDescription1.TextChanged
        txtShortDescription1.Text = UCase(txtShortDescription1.Text)
    End Sub



    Private Sub lwxxx_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lwxxx.SelectedIndexChanged
        Call move_lv()
    End Sub


    Private Sub cmdQuit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdQuit.Click
        Call cmdQuit_Click()
    End Sub

    ''' <summary>
    ''' Deletes the Model Navigator row behind the selected list entry after the user confirms; the
    ''' row is found by scanning down from row 1.
    ''' </summary>
    Private Sub cmdQuit_Click()
        On Error Resume Next
        Dim textz As String
        Dim ctr As Integer
        Dim CeldaVacia As Integer
        ' A result of 1 means the sheet holds no entries, so there is nothing to delete.
        CeldaVacia = prcFindEmptyCell("Model Navigator")
        If CeldaVacia = 1 Then Exit Sub

        If XL.ActiveWorkbook.Sheets("Model Navigator").Cells(1, 1).text = "" Then
            Exit Sub
        End If

        If lstOutput.Text = "" Then Exit Sub
        If MsgBox("You want to quit the selected cell of 'Model Navigator'?", vbQuestion + vbYesNo, NAME_ADDIN) = vbNo Then Exit Sub
        textz = lstOutput.Text
        ctr = 1
        ' Jumps to the row-1 check first, so an empty column 2 in row 1 ends the scan before any
        ' comparison is made.
        GoTo Ver
Reinicia:
        ' Only the selected entry's row is deleted, provided its column 4 text matches the
        ' selected name.
        If textz = XL.Sheets("Model Navigator").Cells(ctr, 4).text And ctr = lstOutput.SelectedIndex + 1 Then
            XL.Sheets("Model Navigator").Rows(CStr(ctr) & ":" & CStr(ctr)).Delete
            txtcomments.Text = ""
            Call reinicia_forms()
            Exit Sub
        End If
        ctr = ctr + 1
Ver:
       ' The scan keeps going while column 2 has text, so the first row with an empty column 2
       ' ends the loop; picking index 2, for example, can only delete row 3.
       If XL.Sheets("Model Navigator").Cells(ctr, 2).Value <> "" Then GoTo Reinicia

        Err.Clear()

    End Sub
    ''' <summary>
    ''' Clears and refills both navigator lists from the sheet, so their indexes again match sheet
    ''' rows after a row is deleted or added.
    ''' </summary>
    Sub reinicia_forms()
        On Error Resume Next
        lstOutput.Items.Clear()
        lstAddresses.Items.Clear()
        Dim CeldaVacia As Integer
        Dim texus As String
        CeldaVacia = prcFindEmptyCell("Model Navigator")
        ' A value of 1 leaves both lists empty, as the sheet has no entries.
        If CeldaVacia > 1 Then
            Call LlenoListaMN1(CeldaVacia)

        End If

        txtShowValueCell.Enabled = False
        chkShowAddresses.Checked = False
        ' Re-runs the navigator handoff, which also turns Excel events back on.
        Call prcRefreshModelNavigator()

        Err.Clear()
    End Sub
    ''' <summary>
    ''' Fills the two lists side by side from rows 1 to CeldaVacia - 1, so list index i always maps
    ''' to sheet row i + 1; the return value is always Nothing.
    ''' </summary>
    Function LlenoListaMN1(ByVal CeldaVacia As Integer)
        Dim texus As String
        For x = 1 To CeldaVacia - 1
            lstOutput.Items.Add(XL.Sheets("Model Navigator").Cells(x, 4).Value)
            ' The stored formula becomes a plain address by dropping "=" and "$", so
            ' "=Sheet1!$B$3" is listed as Sheet1!B3.
            texus = XL.Sheets("Model Navigator").Cells(x, 1).Formula
            texus = Replace(texus, "=", "")
            texus = Replace(texus, "$", "")
            lstAddresses.Items.Add(texus)
        Next x

        Return Nothing
    End Function

    Private Sub lstOutput_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstOutput.SelectedIndexChanged
        Call lstOutput_Click()
    End Sub
    ''' <summary>
    ''' Opens the cell behind the picked entry by reading the sheet into arrays indexed like the
    ''' list and switching to the stored window, sheet and range.
    ''' </summary>
    Private Sub lstOutput_Click()
        On Error Resume Next
        Dim arrcells() As Object
        Dim s As Integer, n As Integer
        Dim Ctr As Integer
        Dim arrWindows() As Object, arrworksheets() As Object, arrcomments() As Object
        Clickeado = True
        Ctr = lstOutput.SelectedIndex
        ' Keeps the address list on the same row; its own handler then sets lstOutput to the index
        ' it already holds.
        lstAddresses.SelectedIndex = Ctr
        Dim CeldaVacia As Integer
        CeldaVacia = prcFindEmptyCell("Model Navigator")
        If CeldaVacia > 1 Then
            ' Reads rows 1 to CeldaVacia, one row past the entries, so array index s equals sheet
            ' row - 1 and lines up with SelectedIndex.
            For n = 0 To CeldaVacia - 1

                ReDim Preserve arrcells(s)
                ReDim Preserve arrworksheets(s)
                ReDim Preserve arrWindows(s)
                ReDim Preserve arrcomments(s)
                ' Only "=" is removed here, so absolute "$" markers stay in the address passed to
                ' Range.
                arrcells(s) = XL.Sheets("Model Navigator").Cells(n + 1, 1).Formula
                arrcells(s) = Replace(arrcells(s), "=", "")
                arrworksheets(s) = XL.Sheets("Model Navigator").Cells(n + 1, 2).Value
                arrWindows(s) = XL.Sheets("Model Navigator").Cells(n + 1, 3).Value
                arrcomments(s) = XL.Sheets("Model Navigator").Cells(n + 1, 6).Value
                s = s + 1

            Next n

            Err.Clear()
            ' If the stored window cannot be activated, for example after that workbook was
            ' closed, the click stops here instead of selecting a sheet in the wrong window.
            XL.Windows(arrWindows(lstOutput.SelectedIndex)).Activate()
            If Err.Number <> 0 Then
                Err.Clear()
                Exit Sub
            End If
            XL.Sheets(arrworksheets(lstOutput.SelectedIndex)).Select()
            ' With the box checked, Goto scrolls so the target cell sits at the top-left of the
            ' window; otherwise it only selects it.
            If chkBrowseByTheSheets.Checked = True Then
                XL.Goto(XL.Range(arrcells(lstOutput.SelectedIndex)), True)
            Else
                XL.Goto(XL.Range(arrcells(lstOutput.SelectedIndex)))
            End If

            ' Shows the comment stored in column 6 of the picked row.
            txtcomments.Text = arrcomments(lstOutput.SelectedIndex)
            txtShowValueCell.Enabled = False

        End If

        Err.Clear()
    End Sub

    Private Sub lstAddresses_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstAddresses.SelectedIndexChanged
        Call lstAddresses_Click()
    End Sub
    ''' <summary>
    ''' Mirrors an address pick onto lstOutput, whose handler then performs the jump.
    ''' </summary>
    Private Sub lstAddresses_Click()
        On Error Resume Next
        lstOutput.SelectedIndex = lstAddresses.SelectedIndex
        Err.Clear()
    End Sub

    Private Sub Tab_Functions_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Tab_Functions.SelectedIndexChanged
        Select_multipage()
    End Sub

    Private Sub usfReferenceAnalyzer_LocationChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.LocationChanged

    End Sub

    Private Sub usfReferenceAnalyzer_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
    End Sub


    ''' <summary>
    ''' Adds a watched cell through cmdAddCell_Click_cellWatcher; a True result ends the click with
    ''' no list refresh.
    ''' </summary>
    Private Sub cmdAddCell1_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddCell1.Click

        ' Both flags start at zero for this run; prcEmpezamos fills the input or output lists only
        ' when a1 or a2 equals 10.
        a2 = 0
        a1 = 0
        If cmdAddCell_Click_cellWatcher() Then
            Exit Sub
        Else
            Call UserForm_Initialize_add()
            Call update_list_view_output()
            Call update_list_view_input()
            ' Only this path also lays out the Cell Watcher controls, passing 2.
            Call move_controls_ini_cw(2)
            XL.DisplayAlerts = True
        End If

    End Sub
    ''' <summary>
    ''' Same rebuild as an added cell, without the add step or control layout.
    ''' </summary>
    Sub update_cells()
        Call UserForm_Initialize_add()
        Call update_list_view_output()
        Call update_list_view_input()
        XL.DisplayAlerts = True
    End Sub

    ''' <summary>
    ''' Hands the text of the last-audited-cells box to callers outside the control.
    ''' </summary>
    Public Function devolverList() As String
        Return cboLastAuditedCells.Text
    End Function

    ''' <summary>
    ''' Rebuilds ListView1 from three parallel lists: the name from lstOutput1 plus subitems from
    ''' lstOutput1_copy and lstOutputAddress at the same index, so those lists must have equal
    ''' length.
    ''' </summary>
    Sub update_list_view_output()
        On Error Resume Next
        Dim texto As String = Nothing
        Dim LI As Object
        ListView1.Items.Clear()
        Dim ctr1 As Integer
        ' The loop runs to Count, one past the last index, and relies on the exit test or Resume
        ' Next at that index.
        For ctr1 = 0 To lstOutput1.Items.Count
            If texto = lstOutput1.Items(ctr1).ToString And lstOutput1.Items(ctr1).ToString = Nothing Then Exit Sub
            texto = lstOutput1.Items(ctr1).ToString

            LI = ListView1.Items.Add(texto)
            LI.SubItems.Add(lstOutput1_copy.Items(ctr1).ToString)
            LI.SubItems.Add(lstOutputAddress.Items(ctr1).ToString)

        Next ctr1

    End Sub

    Sub update_list_view_input()
        On Error Resume Next
        Dim texto As String = Nothing
        Dim LI As Object
        ListView2.Items.Clear()
        Dim ctr0 As Integer
        For ctr0 = 0 To lstInput.Items.Count

            ' The fill ends at the first index past the end of lstInput.
            If texto = lstInput.Items(ctr0).ToString And lstInput.Items(ctr0).ToString = Nothing Then Exit Sub
            texto = lstInput.Items(ctr0).ToString

            LI = ListView2.Items.Add(texto)
            ' Subitems come from lstInput_copy and lstInputAddress at the same index as the
            ' lstInput name.
            LI.SubItems.Add(lstInput_copy.Items(ctr0).ToString)
            LI.SubItems.Add(lstInputAddress.Items(ctr0).ToString)

        Next ctr0

    End Sub
    ''' <summary>
    ''' Rebuilds the Cell Watcher lists and then sets Indice to 5000.
    ''' </summary>
    Private Sub UserForm_Initialize_add()

        On Error Resume Next

        Call prcEmpezamos()

        Indice = 5000
        Err.Clear()


    End Sub

    ''' <summary>
    ''' Rebuilds all six Cell Watcher lists from the CellWatcher sheet, resets the stepping
    ''' controls, and restarts the watcher.
    ''' </summary>
    Sub prcEmpezamos()
        lstInput.Items.Clear()
        lstInputAddress.Items.Clear()
        lstOutput1.Items.Clear()
        lstOutput1_copy.Items.Clear()
        lstOutputAddress.Items.Clear()
        lstInput_copy.Items.Clear()

        On Error Resume Next
        Dim CeldaVacia As Integer
        Dim Ctr As Integer
        CeldaVacia = prcFindEmptyCell("CellWatcher")
        ' A result of 1 means no watched cells remain, so the sheet is removed instead of being
        ' read.
        If CeldaVacia = 1 Then

            ' Alerts are off so Excel asks for no confirmation; the sheet is made visible before
            ' its deletion.
            XL.DisplayAlerts = False
            XL.Sheets("CellWatcher").Visible = XlSheetVisibility.xlSheetVisible
            XL.Sheets("CellWatcher").Delete
            XL.DisplayAlerts = True
            Exit Sub
        End If

        ' Clears every shared array, so rows from an earlier run cannot leak into the lists when
        ' LlenoLista_CW is skipped or fails.
        ArrayPuto1 = Nothing
        ArrayPuto11 = Nothing
        ArrayPuto2 = Nothing
        ArrayPuto22 = Nothing
        ArrayPuto22x = Nothing
        ArrayPuto2x = Nothing
        ArrayPuto1x = Nothing
        If CeldaVacia > 1 Then
            Call LlenoLista_CW(CeldaVacia, ArrayPuto1, ArrayPuto2, ArrayPuto11, ArrayPuto22, a1, a2)
        End If

        ' Rows whose column 0 is Nothing are skipped, so lstInput and lstInput_copy get one entry
        ' per filled row; with rows 0 to 2 and row 1 empty, rows 0 and 2 are listed.
        If a1 = 10 Then
            For Ctr = 0 To UBound(ArrayPuto1x)
                Dim v As String
                v = ArrayPuto1x(Ctr, 0)
                If v = Nothing Then GoTo Salta1
                lstInput.Items.Add(v)

                v = ArrayPuto1x(Ctr, 1)
                ' When column 1 is empty the copy list takes ArrayPuto1x(0, Ctr + 1) instead,
                ' keeping lstInput_copy the same length as lstInput.
                If v = Nothing Then v = ArrayPuto1x(0, Ctr + 1)
                lstInput_copy.Items.Add(v)

Salta1:
            Next Ctr

            ' This loop skips the same rows as the loop above, so input addresses line up with
            ' lstInput.
            For Ctr = 0 To UBound(ArrayPuto1x)
                Dim v As String
                v = ArrayPuto11x(Ctr, 1)
                If ArrayPuto1x(Ctr, 0) = Nothing Then GoTo Salta11
                If v = Nothing Then v = CStr(0)
                lstInputAddress.Items.Add(v)
Salta11:
            Next Ctr
        End If

        ' Output rows fill all three output lists in one pass, skipping rows whose column 0 is
        ' Nothing, so the three lists stay the same length.
        If a2 = 10 Then
            For Ctr1 = 0 To UBound(ArrayPuto2x)
                Dim v1 As String
                v1 = ArrayPuto2x(Ctr1, 0)
                If v1 = Nothing Then GoTo Salta
                lstOutput1.Items.Add(v1)

                v1 = ArrayPuto2x(Ctr1, 1)
                If v1 = Nothing Then v1 = ArrayPuto2x(0, Ctr1 + 1)
                lstOutput1_copy.Items.Add(v1)

                ' A missing output address is stored as "0" so the entry still exists and the
                ' index alignment holds.
                v1 = ArrayPuto22x(Ctr1, 1)
                If v1 = Nothing Then v1 = CStr(0)
                lstOutputAddress.Items.Add(v1)
Salta:
            Next Ctr1
        End If

        ' Resets the stepping controls to an increment of 1 and a spin value of 0, with their
        ' inputs disabled until a cell is chosen.
        txtIncrementCell.Text = 1
        txtIncrementCell.Enabled = False
        txtShowValueCell.Enabled = False
        txtSpinButton.Text = 0
        sbPlusLess.Enabled = False


        ' Restarts the watcher; DisplayAlerts is then set True again in case an error skipped the
        ' earlier reset.
        Call prcRefreshAutomatically()
        XL.DisplayAlerts = True

    End Sub
    ''' <summary>
    ''' Does the same list rebuild as prcEmpezamos but leaves the stepping controls and the watcher
    ''' as they are.
    ''' </summary>
    Sub prcEmpezamos11()

        lstInput.Items.Clear()
        lstInputAddress.Items.Clear()
        lstOutput1.Items.Clear()
        lstOutput1_copy.Items.Clear()
        lstOutputAddress.Items.Clear()
        lstInput_copy.Items.Clear()

        On Error Resume Next
        Dim CeldaVacia As Integer
        Dim Ctr As Integer
        CeldaVacia = prcFindEmptyCell("CellWatcher")
        If CeldaVacia = 1 Then

            XL.DisplayAlerts = False
            XL.Sheets("CellWatcher").Visible = XlSheetVisibility.xlSheetVisible
            XL.Sheets("CellWatcher").Delete
            XL.DisplayAlerts = True
            Exit Sub
        End If

        ArrayPuto1 = Nothing
        ArrayPuto11 = Nothing
        ArrayPuto2 = Nothing
        ArrayPuto22 = Nothing
        ArrayPuto22x = Nothing
        ArrayPuto2x = Nothing
        ArrayPuto1x = Nothing
        If CeldaVacia > 1 Then
            Call LlenoLista_CW(CeldaVacia, ArrayPuto1, ArrayPuto2, ArrayPuto11, ArrayPuto22, a1, a2)
        End If

        If a1 = 10 Then
            For Ctr = 0 To UBound(ArrayPuto1x)
                Dim v As String
                v = ArrayPuto1x(Ctr, 0)
                If v = Nothing Then GoTo Salta1
                lstInput.Items.Add(v)

                v = ArrayPuto1x(Ctr, 1)
                If v = Nothing Then v = ArrayPuto1x(0, Ctr + 1)
                lstInput_copy.Items.Add(v)

Salta1:
            Next Ctr

            For Ctr = 0 To UBound(ArrayPuto1x)
                Dim v As String
                v = ArrayPuto11x(Ctr, 1)
                If ArrayPuto1x(Ctr, 0) = Nothing Then GoTo Salta11
                If v = Nothing Then v = CStr(0)
                lstInputAddress.Items.Add(v)
Salta11:
            Next Ctr
        End If

        If a2 = 10 Then
            For Ctr1 = 0 To UBound(ArrayPuto2x)
                Dim v1 As String
                v1 = ArrayPuto2x(Ctr1, 0)
                If v1 = Nothing Then GoTo Salta
                lstOutput1.Items.Add(v1)

                v1 = ArrayPuto2x(Ctr1, 1)
                If v1 = Nothing Then v1 = ArrayPuto2x(0, Ctr1 + 1)
                lstOutput1_copy.Items.Add(v1)

                v1 = ArrayPuto22x(Ctr1, 1)
                If v1 = Nothing Then v1 = CStr(0)
                lstOutputAddress.Items.Add(v1)
Salta:
            Next Ctr1
        End If

    End Sub

    ''' <summary>
    ''' Excel raises no events while EnableEvents is off, so it is switched on before the
    ''' application is handed to the watcher; any error skips the handoff.
    ''' </summary>
    Public Sub prcRefreshAutomatically()
        On Error GoTo L0
        XL.EnableEvents = True ' This will activate event handling when necessary.
        Call InitializeCellWatcher()
L0:
    End Sub
    ''' <summary>
    ''' Gives the watcher object the running Excel application.
    ''' </summary>
    Public Sub InitializeCellWatcher()
        CellWatch.CellWatcher = XL.Application
    End Sub

#End Region

End Class
End Namespace
