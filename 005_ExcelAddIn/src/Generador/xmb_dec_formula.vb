' Decomposes the active cell's formula for auditing and writes its numeric constants into the
' range named the_real_range on the PreCoe sheet of audit_general.wbCRT.
' prcDecomposeFormula_suplente drives the run. It remembers the active cell, turns events off,
' clears PreCoe, strips "$" from the formula and hands the formula to prcValues, and it reaches
' prcInternalLinks only through its error handler. prcInternalLinks rewrites sheet-qualified
' references and keeps the placeholder counter Indicatore and the list ArrayIndicatore at module
' level. erase_not_num separately removes non-numeric cells from the region around the_real_range,
' and click_io stores a single selected cell in TheRange.
Imports Excel = Microsoft.Office.Interop.Excel

Namespace Generador
Module xmb_dec_formula
    Public Const EXCELMODELBUILDER As String = "Model Builder for Excel"
    Public Const CONFIGURATIONS As String = "Configurations"
    Public Const DecomposeFormula = "DecomposeFormula"
    ''' <summary>
    ''' Counts the same-sheet references that prcInternalLinks has swapped for placeholders. It is
    ''' reset to 0 on each call and also serves as the next placeholder number, so placeholders run
    ''' xxx0, xxx1 and so on.
    ''' </summary>
    Public Indicatore As Integer

    Public TheRange As Excel.Range
    ''' <summary>
    ''' Holds the original text of each placeholdered reference at the index equal to its
    ''' placeholder number, so ArrayIndicatore(2) is what xxx2 stands for.
    ''' </summary>
    Public ArrayIndicatore() As String

    Public Sub click_io()
        Dim SelectedCell As Excel.Range = TryCast(XL.Selection, Excel.Range)
        ' IsRange resolves the address again through XL.Range and returns False instead of raising
        ' an error if that fails.
        If SelectedCell Is Nothing OrElse SelectedCell.Cells.CountLarge <> 1 OrElse Not IsRange(SelectedCell.Address) Then 'Check that a single cell is selected
            MsgBox("Select a single cell.", vbExclamation)
            Exit Sub
        End If
        TheRange = XL.Range(SelectedCell.Address)

    End Sub

    ''' <summary>
    ''' Relies on the function's default return of False: reaching err_IsRange skips the Return True
    ''' line, and Exit Function leaves with that default.
    ''' </summary>
    Private Function IsRange(ByVal rng As String) As Boolean
        'This function checks if the selection is a Range Object
        'that contains at least 1 cell.

        On Error GoTo err_IsRange
        ' Test whether an error occurs when accessing rng object properties.
        Dim Test As Excel.Range = XL.Range(rng)
        Return True
err_IsRange:
        Exit Function

    End Function

    Public Sub prcDecomposeFormula_suplente()

        On Error GoTo err_prcDecomposeFormula
        Dim ActiveCell As Excel.Range
        Dim ActiveSheetName As String
        Dim strFormula As String
        Dim strFormulaAux As String
        Dim LengthFormula As String
        Dim the_sheet As String
        Dim the_col As Integer
        Dim the_rows As Integer
        Dim Valor As Object

        ActiveSheetName = XL.ActiveSheet.Name
        ActiveCell = XL.ActiveCell
        ' Events stay off until err_prcDecomposeFormula, which the normal path and every jump to
        ' that label both reach, so events are turned back on either way.
        XL.EnableEvents = False

        ' Clearing PreCoe first keeps values from an earlier run out of the_real_range.
        TheRange = audit_general.wbCRT.Sheets("PreCoe").Range("A1")
        audit_general.wbCRT.Sheets("PreCoe").Cells.ClearContents()


        With TheRange

            the_sheet = Replace(.Parent.Name, "'", "")
            the_rows = .Cells(1, 1).row
            the_col = .Cells(1, 1).Column

            strFormulaAux = ActiveCell.Formula
            ' With "$" removed, absolute and relative references have the same text, so the later
            ' Replace calls match either form.
            strFormulaAux = Replace(strFormulaAux, "$", "")
            strFormula = strFormulaAux


            ' This handler stays active through prcValues below. If that call raises an error,
            ' control returns to InternernalLinks: error 424 ends the routine, while any other
            ' error is cleared, prcInternalLinks runs, and then prcValues runs once more.
            On Error GoTo InternernalLinks
            GoTo SkipInternalLinks

InternernalLinks:
            If (Err.Number <> 1004) Then
                If Err.Number = 424 Then
                    GoTo err_prcDecomposeFormula
                End If
            End If
            ' On Error GoTo -1 clears the current exception so that a new handler can be installed
            ' inside code that is still handling an error.
            On Error GoTo -1
            On Error GoTo err_prcDecomposeFormula
            'Fórmulas con enlaces internos
            LengthFormula = ActiveCell.Formula
            prcInternalLinks(LengthFormula, the_rows, the_col, the_sheet, strFormulaAux)
SkipInternalLinks:

            strFormula = strFormulaAux
            prcValues(strFormula, the_rows, the_col, the_sheet, strFormulaAux)

            the_sheet = Replace(the_sheet, "'", "")

            Valor = GetSetting(EXCELMODELBUILDER, DecomposeFormula, DecomposeFormula, 6)

        End With

err_prcDecomposeFormula:

        ActiveCell.Activate()

        ActiveCell = Nothing
        XL.EnableEvents = True
    End Sub

    ''' <summary>
    ''' Resolves sheet-qualified references one at a time. Each pass takes the first "!" in the
    ''' working formula, cuts out the reference around it, replaces that text once and restarts at
    ''' SearchLinksAgain on the changed formula, until no "!" is left. References to the active
    ''' sheet become placeholders that are restored at the end, while other references become the
    ''' active cell's relative address. All arguments are ByVal, so the rewritten formula stays
    ''' local.
    ''' </summary>
    Sub prcInternalLinks(ByVal Celda As String, ByVal Fila As Integer, ByVal columna As Integer, ByVal Hoja As String, ByVal NuevaFormula As String)

        '*********************************************************************************************
        '*PRCINTERNALLINKS
        '*********************************************************************************************
        'Presupone que en la celda hay links internos
        'Esta rutina hace el proceso recursivo de identificar dichos enlaces.
        '*********************************************************************************************

        Dim DatosCeldas() As Object
        Dim PosicionExclamacion() As Integer
        Dim K As Integer
        Dim I As Integer
        Dim end_them_look As Integer
        Dim CeldaTotal As String
        Dim mini_contador As Integer
        Dim the_end As String
        Dim sheet_length As Integer
        Dim the_sheet As String
        Dim Entre_Corchetes As Boolean

        Indicatore = 0
        mini_contador = 1
        CeldaTotal = Celda
SearchLinksAgain:  'Flag para buscar nuevos links internos
        Entre_Corchetes = False

        ' On the first pass Celda holds the raw formula with its "$" signs and NuevaFormula holds
        ' the stripped one, so from then on the scan works on the latest rewritten text.
        If Celda <> NuevaFormula Then
            Celda = NuevaFormula
        End If

        Dim j As Integer
        j = 0

        ' Detectar la posición de las exclamaciones, que indican el inicio y fin del nombre de la hoja
        If InStr(Celda, "!") Then

            For I = 1 To Len(Celda)

                If Mid$(Celda, I, 1) = "!" Then
                    ReDim Preserve PosicionExclamacion(j)
                    PosicionExclamacion(j) = I
                    j = j + 1
                End If
                mini_contador = mini_contador + 1
            Next I

            If j Then
                For I = 0 To UBound(PosicionExclamacion)
                    K = PosicionExclamacion(I) - 1
                    ' Walks left from the character before "!" to the nearest operator, "(" or
                    ' "=", so K ends just before the sheet name; in "=Hoja2!B4+C1" the "!" is at
                    ' position 7 and K stops at 1.
                    While Mid$(Celda, K, 1) <> "+" And Mid$(Celda, K, 1) <> "-" And Mid$(Celda, K, 1) <> "*" And Mid$(Celda, K, 1) <> "/" And Mid$(Celda, K, 1) <> "^" And Mid$(Celda, K, 1) <> "(" And Mid$(Celda, K, 1) <> "="
                        K = K - 1
                    End While
                    the_sheet = Mid$(Celda, K + 1)
                    sheet_length = Len(the_sheet)
                    the_end = Mid$(Celda, Len(Celda) - sheet_length + 1, Len(Celda))
                    end_them_look = 1
                    ' Walks right to the next operator or ")", or past the end, where Mid$ returns
                    ' ""; for "Hoja2!B4+C1" it stops at the "+" in position 9, which leaves
                    ' "Hoja2!B4".
                    While Mid$(the_sheet, end_them_look, 1) <> "+" And Mid$(the_sheet, end_them_look, 1) <> "-" And Mid$(the_sheet, end_them_look, 1) <> "*" And Mid$(the_sheet, end_them_look, 1) <> "/" And Mid$(the_sheet, end_them_look, 1) <> ")" And Mid$(the_sheet, end_them_look, 1) <> "" And Mid$(the_sheet, end_them_look, 1) <> "^"
                        end_them_look = end_them_look + 1
                    End While
                    the_sheet = Mid$(the_sheet, 1, end_them_look - 1)

                    ReDim Preserve DatosCeldas(I)
                    DatosCeldas(I) = the_sheet

                    ' A "[" skips the same-sheet test, so the reference goes straight to the
                    ' address replacement below.
                    If InStr(DatosCeldas(I), "[") Then
                        Entre_Corchetes = True
                    End If
                    If Entre_Corchetes = False Then

                        On Error Resume Next
                        ' On Error Resume Next keeps a reference that XL.Range cannot resolve from
                        ' raising an error out of this routine.
                        If XL.Range(DatosCeldas(I)).Parent.Name = XL.ActiveSheet.Name Then
                            ReDim Preserve ArrayIndicatore(Indicatore)
                            ArrayIndicatore(Indicatore) = DatosCeldas(I)
                            ' The final argument 1 limits the replacement to the first occurrence.
                            ' The scan then restarts because the "!" positions found earlier no
                            ' longer match the changed text.
                            NuevaFormula = Replace(NuevaFormula, DatosCeldas(I), "xxx" & Indicatore, 1, 1)
                            Indicatore = Indicatore + 1
                            GoTo SearchLinksAgain
                        End If
                    End If

                    Hoja = Replace(Hoja, "'", "")
                    ' Neither this relative address nor a placeholder contains "!", so each pass
                    ' removes one "!" and the loop eventually ends.
                    NuevaFormula = Replace(NuevaFormula, DatosCeldas(I), XL.ActiveCell.Address(False, False), 1, 1)
                    Fila = Fila + 1
                    GoTo SearchLinksAgain

                Next
            End If
        End If

        Err.Clear()
        'Reemplazo de los enlaces internos
        On Error GoTo SalirReplaceInternalLinks
        ' If no placeholder was created, ArrayIndicatore may never have been dimensioned, and the
        ' error from reading element 0 jumps past the restore loop.
        If Len(ArrayIndicatore(0)) > 0 Then
            ' Restoring from the highest index down keeps "xxx1" from matching the first four
            ' characters of "xxx10" when there are eleven or more placeholders.
            For I = UBound(ArrayIndicatore) To 0 Step -1
                NuevaFormula = Replace(NuevaFormula, "xxx" & I, ArrayIndicatore(I))
            Next
        End If

SalirReplaceInternalLinks:

    End Sub
    ''' <summary>
    ''' Splits Celda into tokens at + - * / ^ ( and ), starting at position 2 to skip the leading
    ''' "=". It writes each numeric token, in order, into the cells of the_real_range on PreCoe and
    ''' replaces every occurrence of that token in the local NuevaFormula with the active cell's
    ''' relative address. For "=A1*2+B3" the tokens are A1, 2 and B3, so 2 goes to the first cell.
    ''' </summary>
    Sub prcValues(ByVal Celda As String, ByVal Fila As Integer, ByVal columna As Integer, ByVal Hoja As String, ByVal NuevaFormula As String)


        Dim LinkNumber As Integer 'auxiliar
        Dim DatosCeldas() As Object 'auxiliar
        Dim NumberArray As Integer
        Dim LinkName As String
        Dim NumberCell As Integer
        Dim NumberValue As Integer 'auxiliar

        LinkNumber = 2
        For NumberArray = LinkNumber To Len(Celda)
            If Mid$(Celda, NumberArray, 1) = "+" Or Mid$(Celda, NumberArray, 1) = "-" Or Mid$(Celda, NumberArray, 1) = "*" Or Mid$(Celda, NumberArray, 1) = "/" Or Mid$(Celda, NumberArray, 1) = "^" Or Mid$(Celda, NumberArray, 1) = "(" Or Mid$(Celda, NumberArray, 1) = ")" Or Mid$(Celda, NumberArray, 1) = "" Then
                ReDim Preserve DatosCeldas(NumberCell)
                DatosCeldas(NumberCell) = LinkName
                NumberCell = NumberCell + 1
                LinkName = ""
            Else
                LinkName = LinkName + Mid$(Celda, NumberArray, 1)
            End If
        Next NumberArray

        'GUARDAR DATOS EN EL ARRAY
        ReDim Preserve DatosCeldas(NumberCell)

        DatosCeldas(NumberCell) = LinkName

        For NumberArray = 0 To UBound(DatosCeldas)

            ' Empty tokens from adjacent delimiters, such as between "*" and "(" in "2*(A1)", are
            ' not numeric and write nothing.
            If IsNumeric(DatosCeldas(NumberArray)) Then
                Hoja = Replace(Hoja, "'", "")

                NumberValue = NumberValue + 1

                ' NumberValue counts only numeric tokens, so the values fill cells 1, 2, 3 of
                ' the_real_range with no gaps.
                audit_general.wbCRT.Sheets("PreCoe").Range("the_real_range").Cells(NumberValue).Value = DatosCeldas(NumberArray)

                NuevaFormula = Replace(NuevaFormula, DatosCeldas(NumberArray), XL.ActiveCell.Address(False, False), 1, -1)
                Fila = Fila + 1

            End If
        Next NumberArray

    End Sub

    ''' <summary>
    ''' Deletes each cell in the current region around the_real_range whose value is not numeric,
    ''' which leaves only the constants.
    ''' </summary>
    Sub erase_not_num()

        Dim cell As Excel.Range
        Dim values As Excel.Range

        values = audit_general.wbCRT.Sheets("PreCoe").Range("the_real_range").CurrentRegion
        Dim idx As Integer
        ' The loop runs from the last cell to the first because Delete moves neighbouring cells
        ' into the freed place, and a forward loop would then skip the cell that moved into the
        ' current index.
        For idx = values.Cells.Count To 1 Step -1
            cell = values.Cells(idx)
            cell.Activate()
            If Not IsNumeric(cell.Value) Then
                cell.Delete()
            End If
        Next
    End Sub
End Module
End Namespace
