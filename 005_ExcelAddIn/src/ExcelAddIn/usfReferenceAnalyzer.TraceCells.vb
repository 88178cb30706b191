' Traces the direct precedents or dependents of the cell named in ReferenceBox and shows them in
' the lwxxx ListView. Each traced cell goes into the shared arrayData table as one row: text, a
' formula/constant flag, address, sheet and workbook. TraceCells copies that table into
' arrayDataNueva and can append coefficient rows from the PreCoe sheet of wbCRT. It then calls
' SingleCell to show the reference cell itself in lwxxx1 and duplicates3 to prune rows that have
' no address. Calculation is set to manual while this runs and is restored at the end.
Namespace ExcelAddIn
Partial Public Class usfReferenceAnalyzer
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' A condition of "P" traces DirectPrecedents and any other value traces DirectDependents, but
    ''' lblPreDep.Text separately decides the external-link, decomposition and coefficient steps.
    ''' </summary>
    Sub TraceCells(ByVal condition As String)    'maneja  conjuntos y =coe
        ' The current mode is kept so the last line can restore it.
        Dim m_active_calculation As Object = XL.Calculation
        Dim certificados(,) As String
        ' From here on a failing Excel call, such as asking for precedents of a cell that has
        ' none, is skipped. Later steps then run with whatever values were already set, for
        ' example a RefCells that is still Nothing.
        On Error Resume Next
        XL.Calculation = Microsoft.Office.Interop.Excel.XlCalculation.xlCalculationManual
        Dim ix1, ix4, ix5, i2, pp As Integer
        Dim hh As Object
        Dim rgo, rgodata As Microsoft.Office.Interop.Excel.Range
        Dim formulabloque As String
        Dim RefCells As Microsoft.Office.Interop.Excel.Range
        RefCells = Nothing
        Dim rego As String

        formulabloque = Nothing
        If condition = "P" And ReferenceBox.Text <> "" Then
            RefCells = XL.Range(ReferenceBox.Text).DirectPrecedents

        Else
            If ReferenceBox.Text <> "" Then
                RefCells = XL.Range(ReferenceBox.Text).DirectDependents    'ESTABA PRECEDENTS
            End If
        End If
        If ReferenceBox.Text <> "" Then
            formulabloque = XL.Range(ReferenceBox.Text).Formula
        End If
        ' prcLinksExtInt runs only in precedents mode, and only when the formula text contains
        ' "!", meaning it names a sheet.
        If lblPreDep.Text = "P" And ReferenceBox.Text <> "" Then

            If InStr(formulabloque, "!") <> 0 Then
                prcLinksExtInt(formulabloque, ix1)
            End If
        End If
        Dim rego1, rego3 As String
        If Not RefCells Is Nothing Then
            For Each dirrect As Microsoft.Office.Interop.Excel.Range In RefCells
                ' When ix1 is still 0, the start row is taken from kk, and kk is then cleared.
                If ix1 = 0 Then
                    ix1 = kk
                    kk = 0
                End If
                ' An empty address in row 0 means the table holds no data yet, so writing starts
                ' at row 0.
                If arrayData(0, 2) = Nothing Then
                    ix1 = 0
                End If
                ' The existing row and the traced cell are compared as address, sheet and workbook
                ' joined together, e.g. "B2Sheet1Book1.xlsx". A match leaves the row as it is;
                ' otherwise the row is overwritten.
                rego1 = arrayData(ix1, 2) & arrayData(ix1, 3) & arrayData(ix1, 4)
                rego3 = dirrect.Address(False, False) & dirrect.Parent.Name & dirrect.Parent.Parent.Name
                If rego1 = rego3 Then
                Else
                    ' Rows 0 to 1000 and columns 0 to 4: text, flag, address, sheet, workbook.
                    ReDim Preserve arrayData(1000, 4)
                    arrayData(ix1, 0) = Trim(dirrect.Text)
                    ' "F" for a cell with a formula, "I" for anything else.
                    arrayData(ix1, 1) = IIf(dirrect.HasFormula, "F", "I")
                    arrayData(ix1, 2) = dirrect.Address(False, False)
                    arrayData(ix1, 3) = dirrect.Parent.Name
                    arrayData(ix1, 4) = dirrect.Parent.Parent.Name
                End If
                ix1 = ix1 + 1
            Next dirrect
        End If
        pp = ix1 - 1
        ReDim Preserve certificados(1000, 4)
        If Not arrayData Is Nothing Then
            ' The first row with an empty address marks the end of the data, so copying stops
            ' there.
            For ix1 = 0 To UBound(arrayData)
                If arrayData(ix1, 2) = Nothing Then
                    Exit For
                End If
                certificados(ix1, 0) = arrayData(ix1, 0)
                certificados(ix1, 1) = arrayData(ix1, 1)
                certificados(ix1, 2) = arrayData(ix1, 2)
                certificados(ix1, 3) = arrayData(ix1, 3)
                certificados(ix1, 4) = arrayData(ix1, 4)
            Next
        End If
        lstAll.Items.Clear()
        lstAll.MultiColumn = True
        ' The whole array is added as one single item.
        lstAll.Items.Add(certificados)
        If lblPreDep.Text <> "D" Then
            ' This runs before the copy below, so arrayDataNueva receives arrayData as it is after
            ' this call.
            prcDecomposeFormula_suplente()    'Extraer referencias de bloque de formula
        End If

        ' Erase followed by ReDim gives a fresh table of 1001 by 5 empty cells.
        Erase arrayDataNueva
        ReDim Preserve arrayDataNueva(1000, 4)
        If Not arrayData Is Nothing Then

            ' When the loop exits at the first blank row, ix1 holds that row's index, and
            ' coefficient rows are appended from there.
            For ix1 = 0 To UBound(arrayData)    'todos los bloques anteriores
                If arrayData(ix1, 2) = Nothing Then
                    Exit For
                End If
                arrayDataNueva(ix1, 0) = arrayData(ix1, 0)

                arrayDataNueva(ix1, 1) = arrayData(ix1, 1)
                arrayDataNueva(ix1, 2) = arrayData(ix1, 2)
                arrayDataNueva(ix1, 3) = arrayData(ix1, 3)
                arrayDataNueva(ix1, 4) = arrayData(ix1, 4)

            Next
        End If

        If chk_include_coeficientes.Checked = True Then
            ix4 = lstAll.Items.Count
            ' i2 counts the cells in the block around A1 of the PreCoe sheet, and that count
            ' stands in for ix4 when lstAll is empty.
            i2 = wbCRT.Sheets("PreCoe").Cells(1).CurrentRegion.Cells.Count
            If ix4 = 0 Then
                ix4 = i2
            End If
            rgodata = wbCRT.Sheets("Precoe").Cells(1).CurrentRegion

            ' In dependents mode no coefficients are added, but arrayDataNueva is still added to
            ' lstAll.
            If lblPreDep.Text = "D" Then
                GoTo Exitloop_coeficientes
            End If
            ' The step back here is undone by the step forward inside the loop, so the first
            ' coefficient lands exactly on the first blank row.
            ix1 = ix1 - 1
            For Each rgo In rgodata
                rego = rgo.Text
                ix1 = ix1 + 1
                ' A block of a single empty cell means there are no coefficients.
                If i2 = 1 And rgo.Value = Nothing Then    ' si contiene solo el titulo
                    GoTo Exitloop_coeficientes
                End If
                ' Coefficient rows get "C" and "--" placeholders; "--" is not empty, so these rows
                ' pass the blank-address checks below and in duplicates3.
                arrayDataNueva(ix1, 0) = rgo.Value
                arrayDataNueva(ix1, 1) = "C"
                arrayDataNueva(ix1, 2) = "--"
                arrayDataNueva(ix1, 3) = "--"
                arrayDataNueva(ix1, 4) = "--"

            Next

Exitloop_coeficientes:

            lstAll.Items.Add(arrayDataNueva)

        End If
        ini_view1()
        Dim flagila As String
        Dim flaginter As String
        If lblPreDep.Text = "D" Then
            i2 = 0
        End If
        ix5 = i2 + ix4 - 1
        If ix5 = 0 Then ix5 = 1
        ' Rows are added in order from 0 into a list that ini_view1 just cleared, so item ix1
        ' matches row ix1.
        For ix1 = 0 To UBound(arrayDataNueva)
            flagila = arrayDataNueva(ix1, 0)
            If arrayDataNueva(ix1, 2) = Nothing Then
                GoTo ExitChain4

            End If
            hh = lwxxx.Items.Add(flagila)
            lwxxx.Items(ix1).SubItems.Add(arrayDataNueva(ix1, 1))
            lwxxx.Items(ix1).SubItems.Add(arrayDataNueva(ix1, 2))
            lwxxx.Items(ix1).SubItems.Add(arrayDataNueva(ix1, 3))
            ' The workbook column stays blank for cells in the active workbook, so only other
            ' workbooks are named.
            flaginter = IIf(arrayDataNueva(ix1, 4) = XL.ActiveWorkbook.Name, "", arrayDataNueva(ix1, 4))

            lwxxx.Items(ix1).SubItems.Add(flaginter)
        Next
ExitChain4:
        SingleCell()
        Call duplicates3()
        XL.Calculation = m_active_calculation

    End Sub
    ''' <summary>
    ''' Resets lwxxx to a cleared details view with whole-row selection.
    ''' </summary>
    Sub ini_view1()

        lwxxx.View = View.Details
        lwxxx.FullRowSelect = True

        With lwxxx
            .Items.Clear()
        End With
    End Sub

    ''' <summary>
    ''' Color is a Win32 RGB integer converted with ColorTranslator.FromWin32, e.g. 255 gives red.
    ''' Column 0 colors each item's own text and a higher column colors that subitem. The method
    ''' stops if the list is empty, not in details view, or the column is out of range.
    ''' </summary>
    Public Sub ForeColorColumn(ByVal Color As Integer, ByVal columna As Integer, ByVal LV As ListView)
        Dim cta As Integer
        Dim ListV As ListView = Nothing 'Asigna una referencia vacía 
        '"Convierte un valor RGB a un objeto Color "       
        Color1 = System.Drawing.ColorTranslator.FromWin32(Color)
        With LV
            If .Items.Count = 0 Then Exit Sub   'Si el número de datos es cero no se ejecuta el código y la aplicación sigue
            If .View <> View.Details Then MsgBox("el listview debe estar en vista reporte", MsgBoxStyle.Question) : Exit Sub
            'Pasa de base 0 a 1 y compara
            If columna + 1 > .Columns.Count Then MsgBox("El número de columna está fuera del intervalo") : Exit Sub
            If columna = 0 Then
                'Cambia el color del primer elemento de cada fila
                For cta = 0 To .Items.Count - 1
                    .Items(cta).ForeColor = Color1
                Next
            Else
                'Cambia el color de los subelementos
                For cta = 0 To .Items.Count - 1
                    ' Aquí utilizamos la columna de base 0
                    .Items(cta).SubItems(columna).ForeColor = Color1
                Next
            End If
            .Refresh()
        End With
    End Sub


    ''' <summary>
    ''' Walking from the last row to the first keeps the indexes of the rows not yet visited valid
    ''' while rows are removed; a row is removed when its address subitem is empty.
    ''' </summary>
    Sub duplicates3()
        Dim ic As Integer
        Dim flagila As String
        Dim formula1 As String = Nothing
        On Error Resume Next

        For ic = lwxxx.Items.Count - 1 To 0 Step -1
            flagila = lwxxx.Items(ic).SubItems(2).Text
            If flagila = "" Then
                lwxxx.Items.Remove(lwxxx.Items(ic))

            End If
            flagila = ""
        Next

        ' formula1 joins address, sheet and workbook of the second row and stays Nothing when that
        ' address is empty or the row is missing.
        If lwxxx.Items(1).SubItems(2).Text <> "" Then
            formula1 = lwxxx.Items(1).SubItems(2).Text & lwxxx.Items(1).SubItems(3).Text & _
            lwxxx.Items(1).SubItems(4).Text

        End If
        If formula1 = "" Then
            lwxxx.Items.Remove(lwxxx.Items(ic))
        End If

    End Sub
    ''' <summary>
    ''' Builds one row for the reference cell itself in the same five-column layout and shows it in
    ''' lstSingle and lwxxx1.
    ''' </summary>
    Sub SingleCell()
        On Error Resume Next
        Dim rego1 As String
        Dim rego2(,) As String
        Dim ic2 As Object
        Dim RefSingleCell As Microsoft.Office.Interop.Excel.Range = Nothing
        If ReferenceBox.Text <> "" Then
            RefSingleCell = XL.Range(ReferenceBox.Text)

            ReDim rego2(0, 4)
            rego2(0, 0) = RefSingleCell.Text
            rego2(0, 1) = IIf(RefSingleCell.HasFormula, "F", "I")
            rego2(0, 2) = RefSingleCell.Address(False, False)
            rego2(0, 3) = RefSingleCell.Parent.Name
            rego2(0, 4) = RefSingleCell.Parent.Parent.Name
            lstSingle.Items.Add(rego2)
        End If
        Dim cc As String
        Dim cm As Microsoft.Office.Interop.Excel.Comment = Nothing 'Asigna una referencia no existente
        If Not rego2 Is Nothing Then
            Dim rg As Microsoft.Office.Interop.Excel.Range
            ' The cell is looked up again as "Sheet!Address", e.g. "Sheet1!B2", and cm is Nothing
            ' when it has no comment.
            Dim str As String = rego2(0, 3) & "!" & rego2(0, 2)
            rg = XL.Range(str)
            'Obtiene objeto Comment de la celda seleccionada
            cm = rg.Comment
        End If
        If cm Is Nothing Then
            cc = ""
        Else
            cc = "."
        End If
        ' Clearing lwxxx1 first makes the reference cell item 0.
        ini_view()
        If Not rego2 Is Nothing Then
            rego1 = rego2(0, 0)
            ic2 = lwxxx1.Items.Add(rego1)
            lwxxx1.Items(0).SubItems.Add(rego2(0, 1))
            lwxxx1.Items(0).SubItems.Add(rego2(0, 2))
            lwxxx1.Items(0).SubItems.Add(rego2(0, 3))
            Dim flag12 As String
            flag12 = IIf(rego2(0, 4) = XL.ActiveWorkbook.Name, "", rego2(0, 4))
            ' activebook keeps the full workbook name, even when the column shows it blank.
            activebook = rego2(0, 4)
            lwxxx1.Items(0).SubItems.Add(flag12)
        End If
    End Sub
    Sub ini_view()

        lwxxx1.View = View.Details
        lwxxx1.FullRowSelect = True
        With lwxxx1
            .Items.Clear()
        End With
    End Sub

    ''' <summary>
    ''' Returns "." when the cell has a comment and "" otherwise. For example "Sheet1" and "C3" are
    ''' looked up as "Sheet1!C3". With no error handler here, a bad sheet or address raises an error
    ''' to the caller.
    ''' </summary>
    Function the_coment(ByVal lahoja As String, ByVal elrango As String)
        Dim elrango2 As String = Nothing
        Dim nuevo_comentarioCelda As Microsoft.Office.Interop.Excel.Comment
        Dim RefCell1 As Microsoft.Office.Interop.Excel.Range
        elrango2 = lahoja & "!" & elrango
        RefCell1 = XL.Range((elrango2))
        nuevo_comentarioCelda = RefCell1.Comment
        If nuevo_comentarioCelda Is Nothing Then
            the_coment = ""
        Else
            the_coment = "."
        End If
    End Function
End Class
End Namespace
