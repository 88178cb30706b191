' Drives two sheet-backed panels of the form: a navigator that lists the rows of the "Model
' Navigator" sheet and jumps to the cell a row points at, and a watcher view that rebuilds its
' input and output lists from the "CellWatcher" sheet. Both panels use the value from
' prcFindEmptyCell to bound how many sheet rows they read. Both also rely on index alignment:
' navigator entry i stands for sheet row i + 1, and each value, copy and address list shares its
' index with its partners. The cmdAddCell1 handler and update_cells run UserForm_Initialize_add to
' refill the plain lists before the update_list_view routines copy them into the two ListViews.
Imports Microsoft.Office.Interop

Namespace Generador
Partial Public Class usfReferenceAnalyzer
    Inherits System.Windows.Forms.UserControl

#Region "Form: usfReferenceAnalyzer"

#Region "cmd"
    Private Sub cmdQuit_Click() Handles cmdQuit.Click
        On Error Resume Next
        Dim fila As Integer
        Dim CeldaVacia As Integer
        Dim CeldaActiva As String
        ' A return of 1 is treated as an empty sheet with nothing to delete; the next two checks
        ' also stop when cell A1 is blank or no entry is selected.
        CeldaVacia = prcFindEmptyCell("Model Navigator")
        If CeldaVacia = 1 Then Exit Sub
        If XL.ActiveWorkbook.Sheets("Model Navigator").Cells(1, 1).text = "" Then Exit Sub
        If lstOutput.Text = "" Then Exit Sub
        If MsgBox("You want to quit the selected cell of 'Model Navigator'?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, NAME_ADDIN) = vbNo Then Exit Sub
        CeldaActiva = lstOutput.Text
        fila = 1
        ' Scans until column 2 is empty and deletes only the row of the selected entry, provided
        ' its column 4 text equals the selected label. If no row matches, nothing changes.
        Do While XL.Sheets("Model Navigator").Cells(fila, 2).Value <> ""
            If CeldaActiva = XL.Sheets("Model Navigator").Cells(fila, 4).text And fila = lstOutput.SelectedIndex + 1 Then
                XL.Sheets("Model Navigator").Rows(fila & ":" & fila).Delete
                txtcomments.Text = ""
                ' Deleting a row moves the rows below it up, so the lists are rebuilt from the
                ' sheet to keep list index i matched to sheet row i + 1.
                reinicia_forms()
                Exit Sub
            End If
            fila = fila + 1
        Loop
        Err.Clear()

    End Sub
#End Region

    ''' <summary>
    ''' Reloads the navigator lists from the sheet and resets the value box and the address
    ''' checkbox; when prcFindEmptyCell returns 1 or less the lists stay empty.
    ''' </summary>
    Sub reinicia_forms()
        On Error Resume Next
        Dim MyCellEmpty As Integer
        'Vacio los boxes
        lstOutput.Items.Clear()
        lstAddresses.Items.Clear()
        MyCellEmpty = prcFindEmptyCell("Model Navigator")
        If MyCellEmpty > 1 Then
            LlenoListaMN1(MyCellEmpty)
        End If
        txtShowValueCell.Enabled = False
        chkShowAddresses.Checked = False
        prcRefreshModelNavigator()
        Err.Clear()
    End Sub


#End Region

    ''' <summary>
    ''' Adds one entry per sheet row from 1 to CeldaVacia - 1. The column 4 label goes to lstOutput,
    ''' and the column 1 formula with "=" and "$" stripped goes to lstAddresses at the same index.
    ''' For example, CeldaVacia 4 lists rows 1 to 3, and a formula =Sheet1!$B$3 is listed as
    ''' Sheet1!B3.
    ''' </summary>
    Function LlenoListaMN1(CeldaVacia As Integer)

        Dim Contador As Integer
        Dim CellText As Object
        Dim CellText1

        For Contador = 1 To CeldaVacia - 1
            lstOutput.Items.Add(XL.Sheets("Model Navigator").Cells(Contador, 4).Value)
            CellText = XL.Sheets("Model Navigator").Cells(Contador, 1).Formula
            CellText1 = Replace(CellText, "=", "")
            CellText1 = Replace(CellText1, "$", "")
            lstAddresses.Items.Add(CellText1)
        Next
        Exit Function

    End Function

    Private Sub lstOutput_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstOutput.SelectedIndexChanged
        lstOutput_Click()
    End Sub
    Private Sub lstOutput_Click()
        On Error Resume Next
        Clickeado = True
        Dim nr As Integer
        Dim Arr1() As Object
        Dim Arr2() As Object
        Dim Arr3() As Object
        Dim Arr4() As Object

        ' Selecting the same index in lstAddresses mirrors the choice there, and
        ' lstAddresses_Click mirrors it back the other way.
        nr = lstOutput.SelectedIndex
        lstAddresses.SelectedIndex = nr
        Dim CeldaVacia As Integer
        CeldaVacia = prcFindEmptyCell("Model Navigator")
        If CeldaVacia > 1 Then
            Dim contador As Integer
            Dim contadorf As Integer = 0
            ' Array index i holds sheet row i + 1, matching the list index built by LlenoListaMN1.
            ' The loop reads one row past the listed ones, so CeldaVacia 4 fills indexes 0 to 3
            ' from rows 1 to 4.
            For contador = 0 To CeldaVacia - 1
                ReDim Preserve Arr1(contadorf)
                ReDim Preserve Arr2(contadorf)
                ReDim Preserve Arr3(contadorf)
                ReDim Preserve Arr4(contadorf)

                ' Column 1's formula without "=" is the reference passed to Range below, column 2
                ' selects the sheet, column 3 the window, and column 6 holds the comment text.
                Arr1(contadorf) = XL.Sheets("Model Navigator").Cells(contador + 1, 1).Formula
                Arr1(contadorf) = Replace(Arr1(contadorf), "=", "")
                Arr2(contadorf) = XL.Sheets("Model Navigator").Cells(contador + 1, 2).Value
                Arr3(contadorf) = XL.Sheets("Model Navigator").Cells(contador + 1, 3).Value
                Arr4(contadorf) = XL.Sheets("Model Navigator").Cells(contador + 1, 6).Value

                contadorf = contadorf + 1

            Next

            ' The window is activated and the sheet selected before Goto, so the jump takes place
            ' in that window and sheet.
            XL.Windows(Arr3(lstOutput.SelectedIndex)).Activate()
            XL.Sheets(Arr2(lstOutput.SelectedIndex)).Select()

            If chkBrowseByTheSheets.Checked Then
                ' Passing True as Goto's second argument also scrolls the window so the target
                ' sits at its top-left corner.
                XL.Goto(XL.Range(Arr1(lstOutput.SelectedIndex)), True)
            Else
                XL.Goto(XL.Range(Arr1(lstOutput.SelectedIndex)))
            End If

            'Comentario
            txtcomments.Text = Arr4(lstOutput.SelectedIndex)
            txtShowValueCell.Enabled = False
        End If

        Err.Clear()

    End Sub
    Private Sub lstAddresses_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstAddresses.SelectedIndexChanged
        lstAddresses_Click()
    End Sub

    Private Sub lstAddresses_Click()
        On Error Resume Next
        ' Keeps the label list on the same row as the address list; errors such as an out-of-range
        ' index are ignored.
        lstOutput.SelectedIndex = lstAddresses.SelectedIndex
        Err.Clear()
    End Sub

    Private Sub Tab_Functions_SelectedIndexChanged(sender As Object, e As EventArgs)
        select_multipage()
    End Sub


    Private Sub usfReferenceAnalyzer_LocationChanged(sender As Object, e As EventArgs)
    End Sub

    Private Sub usfReferenceAnalyzer_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs)
    End Sub

    Private Sub usfReferenceAnalyzer_VisibleChanged(sender As Object, e As EventArgs)
    End Sub

#Region "Modeler Interface"

    Private Sub cmdAddCell1_Click_1(sender As Object, e As EventArgs) Handles cmdAddCell1.Click
        'Paro el ciclo infinito que se produce si se añade una celda y se actulizan las domsa mismsa forms
        'Ahora se actulizan los arrays
        a2 = 0
        ' Both counters are cleared so that the list fills in prcEmpezamos, which test for 10, run
        ' only if the call to LlenoLista_CW sets them again.
        a1 = 0
        ' When cmdAddCell_Click_cellWatcher returns True the whole refresh is skipped.
        If cmdAddCell_Click_cellWatcher() Then
            Exit Sub
        End If
        ' The plain lists are refilled first, because the two ListView updates copy from them by
        ' index.
        UserForm_Initialize_add()
        update_list_view_output()
        update_list_view_input()
        move_controls_ini_cw(2)
        XL.DisplayAlerts = True
    End Sub

    ''' <summary>
    ''' Runs the same refresh as the add button, without clearing the counters or moving the
    ''' controls.
    ''' </summary>
    Sub update_cells()
        UserForm_Initialize_add()
        update_list_view_output()
        update_list_view_input()

        XL.DisplayAlerts = True

    End Sub

    ''' <summary>
    ''' Returns the text currently shown in cboLastAuditedCells.
    ''' </summary>
    Function devolverList() As String
        devolverList = cboLastAuditedCells.Text
    End Function
    Sub update_list_view_output()
        On Error Resume Next
        'Array donde añado dinamicamente los items y los subitems
        Dim list_view_item1 As String = Nothing
        Dim j As Integer
        'ListView1 / lbx -outputs-
        'me aseguro que se añade una sola vez 
        ListView1.Items.Clear()

        'añado los datos guardados el array al listview
        Dim LstViewItem1 As Object
        ' Each ListView1 row takes its text from lstOutput1 and its subitems from lstOutput1_copy
        ' and lstOutputAddress at the same index, so the three lists need equal lengths.
        For j = 0 To lstOutput1.Items.Count
            If list_view_item1 = lstOutput1.Items(j).ToString And lstOutput1.Items(j).ToString = Nothing Then
                Exit Sub
            Else
                list_view_item1 = lstOutput1.Items(j).ToString
                LstViewItem1 = ListView1.Items.Add(list_view_item1)

                LstViewItem1.SubItems.Add(lstOutput1_copy.Items(j).ToString)
                LstViewItem1.SubItems.Add(lstOutputAddress.Items(j).ToString)
            End If
        Next

    End Sub
    Sub update_list_view_input()
        On Error Resume Next
        'Array donde añado dinamicamente los items y los subitems
        Dim list_view_item2 As String = Nothing
        Dim j As Integer
        'ListView2 / lbx -inputs-
        'me aseguro que se añade una sola vez 
        ListView2.Items.Clear()

        'añado los datos guardados el array al listview
        Dim LstViewItem2 As Object
        ' Each row takes its text from lstInput and its subitems from lstInput_copy and
        ' lstInputAddress at the same index. The fill ends at the first index past the end of
        ' lstInput.
        For j = 0 To lstInput.Items.Count
            If list_view_item2 = lstInput.Items(j).ToString And lstInput.Items(j).ToString = Nothing Then
                Exit Sub
            Else
                list_view_item2 = lstInput.Items(j).ToString
                LstViewItem2 = ListView2.Items.Add(list_view_item2)

                LstViewItem2.SubItems.Add(lstInput_copy.Items(j).ToString)
                LstViewItem2.SubItems.Add(lstInputAddress.Items(j).ToString)
            End If
        Next

    End Sub
#End Region


#Region "Form: MainForm"
    ''' <summary>
    ''' Refills the watcher lists, then sets Indice to 5000; errors from either step are ignored.
    ''' </summary>
    Private Sub UserForm_Initialize_add()
        On Error Resume Next
        Call prcEmpezamos()
        Indice = 5000
        Err.Clear()

    End Sub

    ''' <summary>
    ''' Clears all six watcher lists, then takes one of two paths. When prcFindEmptyCell returns 1,
    ''' it deletes the CellWatcher sheet. Otherwise it reloads the arrays, refills the lists, resets
    ''' the increment and spin controls, and restarts the watcher through prcRefreshAutomatically.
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
        Dim Item As String
        Dim iFila1 As Integer
        Dim iFila2 As Integer
        CeldaVacia = prcFindEmptyCell("CellWatcher")
        If CeldaVacia = 1 Then
            'Desactua la muestra de la advertencia de borra la hoja
            XL.DisplayAlerts = False
            XL.Sheets("CellWatcher").Visible = Excel.XlSheetVisibility.xlSheetVisible
            XL.Sheets("CellWatcher").Delete()
            XL.DisplayAlerts = True

        Else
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

            'We fill up the list of the INPUTS
            If a1 = 10 Then
                For iFila1 = 0 To UBound(ArrayPuto1x)
                    ' A row with an empty name is skipped. When its copy column is empty, the code
                    ' falls back to row 0 at column iFila1 + 1, so an empty element (2, 1) is
                    ' replaced by (0, 3).
                    Item = ArrayPuto1x(iFila1, 0)
                    If Item = Nothing Then GoTo seguir1
                    lstInput.Items.Add(Item)
                    Item = ArrayPuto1x(iFila1, 1)
                    If Item = Nothing Then Item = ArrayPuto1x(0, iFila1 + 1)
                    lstInput_copy.Items.Add(Item)
seguir1:

                Next
                ' The address list skips the same rows as the loop above, so it stays
                ' index-aligned with lstInput.
                For iFila1 = 0 To UBound(ArrayPuto1x)
                    Item = ArrayPuto11x(iFila1, 1)
                    If ArrayPuto1x(iFila1, 0) = Nothing Then GoTo seguir2
                    ' Missing addresses are stored as 0, so each kept row still adds exactly one
                    ' address.
                    If Item = Nothing Then Item = 0
                    lstInputAddress.Items.Add(Item)
seguir2:
                Next
            End If

            'We fill up the list of the OUTPUTS
            If a2 = 10 Then
                'para las ouput values
                For iFila2 = 0 To UBound(ArrayPuto2x)
                    ' One pass fills all three output lists, and the skip label jumps past all
                    ' three adds, so lstOutput1, lstOutput1_copy and lstOutputAddress keep equal
                    ' lengths. The copy fallback works as it does for the inputs, and an empty
                    ' address becomes 0.
                    Item = ArrayPuto2x(iFila2, 0)
                    If Item = Nothing Then GoTo seguir3
                    lstOutput1.Items.Add(Item)
                    Item = ArrayPuto2x(iFila2, 1)
                    If Item = Nothing Then Item = ArrayPuto2x(0, iFila2 + 1)
                    lstOutput1_copy.Items.Add(Item)
                    'para las output direcciones
                    Item = ArrayPuto22x(iFila2, 1)
                    If Item = Nothing Then Item = 0
                    lstOutputAddress.Items.Add(Item)
seguir3:

                Next
            End If

            txtIncrementCell.Text = 1
            txtIncrementCell.Enabled = False
            txtShowValueCell.Enabled = False
            txtSpinButton.Text = 0
            sbPlusLess.Enabled = False


            prcRefreshAutomatically()
        End If

        XL.DisplayAlerts = True

    End Sub

    ''' <summary>
    ''' Performs the same reload as prcEmpezamos, but does not reset the increment and spin
    ''' controls, does not call prcRefreshAutomatically and does not set DisplayAlerts at the end.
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
        Dim Item As String
        Dim iFila1 As Integer
        Dim iFila2 As Integer
        CeldaVacia = prcFindEmptyCell("CellWatcher")
        If CeldaVacia = 1 Then
            'Desactua la muestra de la advertencia de borra la hoja
            XL.DisplayAlerts = False
            XL.Sheets("CellWatcher").Visible = Excel.XlSheetVisibility.xlSheetVisible
            XL.Sheets("CellWatcher").Delete()
            XL.DisplayAlerts = True

        Else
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

            'We fill up the list of the INPUTS
            If a1 = 10 Then
                For iFila1 = 0 To UBound(ArrayPuto1x)
                    Item = ArrayPuto1x(iFila1, 0)
                    If Item = Nothing Then GoTo seguir1
                    lstInput.Items.Add(Item)
                    Item = ArrayPuto1x(iFila1, 1)
                    If Item = Nothing Then Item = ArrayPuto1x(0, iFila1 + 1)
                    lstInput_copy.Items.Add(Item)
seguir1:

                Next
                For iFila1 = 0 To UBound(ArrayPuto1x)
                    Item = ArrayPuto11x(iFila1, 1)
                    ' Unlike prcEmpezamos, this loop skips a row when its address is empty rather
                    ' than when its name is empty, and adds no 0 default.
                    If Item = Nothing Then GoTo seguir2
                    lstInputAddress.Items.Add(Item)
seguir2:
                Next
            End If

            'We fill up the list of the OUTPUTS
            If a2 = 10 Then
                'para las ouput values
                For iFila2 = 0 To UBound(ArrayPuto2x)
                    Item = ArrayPuto2x(iFila2, 0)
                    If Item = Nothing Then GoTo seguir3
                    lstOutput1.Items.Add(Item)
                    Item = ArrayPuto2x(iFila2, 1)
                    If Item = Nothing Then Item = ArrayPuto2x(0, iFila2 + 1)
                    lstOutput1_copy.Items.Add(Item)
                    'para las output direcciones
                    Item = ArrayPuto22x(iFila2, 1)
                    If Item = Nothing Then Item = 0
                    lstOutputAddress.Items.Add(Item)
seguir3:

                Next
            End If

        End If

    End Sub
    ''' <summary>
    ''' Sets EnableEvents to True before attaching the watcher; any error jumps to the end label, so
    ''' a failure leaves the method without notice.
    ''' </summary>
    Sub prcRefreshAutomatically()
        On Error GoTo NoEstas
        XL.EnableEvents = True
        InitializeCellWatcher()
NoEstas:


    End Sub
    ' ********************* Procedimiento *******************
    ' Initialize the CellWatcher
    ' ***********************************************************
    Sub InitializeCellWatcher()
        ' Each call re-points the CellWatcher member of CellWatch to the Application object of XL,
        ' replacing any earlier assignment.
        CellWatch.CellWatcher = XL.Application
    End Sub

#End Region

End Class

End Namespace
