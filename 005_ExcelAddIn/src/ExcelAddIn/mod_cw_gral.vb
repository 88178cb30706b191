' Reads the rows of the CellWatcher sheet into string arrays, splitting Input rows from all other
' rows. LlenoLista_CW makes two passes. The first counts each kind so the arrays can be sized. The
' second fills each row's label from column 5, the displayed text of the cell that column 2 refers
' to, and that reference as an address. The results reach the rest of the code only through the
' module-level "x" arrays.
Imports Microsoft.Office.Interop
Namespace ExcelAddIn
Module mod_cw_gral
#Region "Agregado _G"
    Public Const CELLS_WATCHER As String = "CellWatcher"
    Public CellWatch As New clsCellWatcher


    ''' <summary>
    ''' Each pair holds one row per watched cell: column 0 is the label and column 1 is the value
    ''' text or address.
    ''' </summary>
    Public ArrayPuto1(,) As String
    Public ArrayPuto2(,) As String
    Public ArrayPuto11(,) As String
    Public ArrayPuto22(,) As String
    Public ArrayPuto1x(,) As String
    Public ArrayPuto2x(,) As String
    Public ArrayPuto11x(,) As String
    Public ArrayPuto22x(,) As String
    Private ArrayPuto1_new(,) As String
    Public a1 As Integer
    Public a2 As Integer
    Public a1x As Integer
    Public a2x As Integer
    Public orejaVal As Byte
#End Region

    ''' <summary>
    ''' The array parameters shadow the module fields of the same names, so resizing and filling
    ''' touch only these local copies until they are copied at the end. Rows 1 to CeldaVacia - 1 are
    ''' read, so CeldaVacia should be the first empty row.
    ''' </summary>
    Public Sub LlenoLista_CW(ByVal CeldaVacia As Integer, ByVal ArrayPuto1(,) As String, _
    ByVal ArrayPuto2(,) As String, ByVal ArrayPuto11(,) As String, _
    ByVal ArrayPuto22(,) As String, _
   ByVal a11 As Integer, ByVal a12 As Integer)

        ' Any error, such as an unresolvable reference, skips that statement and the loop goes on.
        On Error Resume Next

        Dim formula As String
        Dim Contador As Integer
        Dim CtadorInput As Integer
        Dim CtadorOutput As Integer
        Dim ctd As Integer = 1

        ' The first pass only counts rows, so each array can be sized once before it is filled.
        While (CeldaVacia > ctd)

            If XL.Sheets(CELLS_WATCHER).Cells(ctd, 1).Value = "Input" Then
                CtadorInput = CtadorInput + 1
            Else
                CtadorOutput = CtadorOutput + 1
            End If
            ctd = ctd + 1
        End While

        'Reindex all arrays
        ctd = 1
        Contador = 1
        Dim Contador2 As Integer = 1
        ' A kind with zero rows keeps whatever array was passed in.
        If CtadorInput <> 0 Then
            ReDim Preserve ArrayPuto1(CtadorInput - 1, 1)
            ReDim Preserve ArrayPuto11(CtadorInput - 1, 1)
        End If
        If CtadorOutput <> 0 Then
            ReDim Preserve ArrayPuto2(CtadorOutput - 1, 1)
            ReDim Preserve ArrayPuto22(CtadorOutput - 1, 1)
        End If
        While (CeldaVacia > ctd)
            If XL.ActiveWorkbook.Sheets(CELLS_WATCHER).Cells(ctd, 1).Value = "Input" Then
                ArrayPuto1((Contador - 1), 0) = XL.Sheets(CELLS_WATCHER).Cells(ctd, 5).Value
                'en algun momento el array de cell watcher se encuentan refencia externas
                formula = XL.Sheets(CELLS_WATCHER).Cells(ctd, 2).Formula
                ' An example of the quoting: "=Sheet 1!B4" loses its "=" and becomes "'Sheet
                ' 1'!B4". Only the first "!" gets the closing quote. Every "=" is removed, not
                ' just the leading one.
                formula = Replace(formula, "=", "")
                If InStr(formula, " ") <> 0 Then
                    If Mid(formula, 1, 1) <> "'" Then
                        formula = "'" & Replace(formula, "!", "'!", 1, 1)
                    End If
                End If

                'ojo con valores enteros (desde portada)
                ArrayPuto1((Contador - 1), 1) = XL.Range(formula).Text
                ' Only Input values are defaulted to "0" when blank. Output values keep empty
                ' text.
                If ArrayPuto1((Contador - 1), 1) = "" Then '"" The text is NOTHING
                    ArrayPuto1((Contador - 1), 1) = "0"
                End If
                ' Only column 1 of the address arrays is written, and column 0 stays Nothing.
                ArrayPuto11((Contador - 1), 1) = formula

                ctd = ctd + 1
                Contador = Contador + 1
                a11 = 10 'Not used for now
                a1 = a11
                a1x = 10 'Not used for now
            Else
                ArrayPuto2((Contador2 - 1), 0) = XL.Sheets(CELLS_WATCHER).Cells(ctd, 5).Value
                formula = XL.Sheets(CELLS_WATCHER).Cells(ctd, 2).Formula
                formula = Replace(formula, "=", "")
                If InStr(formula, " ") <> 0 Then
                    If Mid(formula, 1, 1) <> "'" Then
                        formula = "'" & Replace(formula, "!", "'!", 1, 1)
                    End If
                End If
                ArrayPuto2((Contador2 - 1), 1) = XL.Range(formula).Text
                ArrayPuto22((Contador2 - 1), 1) = formula
                Contador2 = Contador2 + 1
                ctd = ctd + 1
                a12 = 10 'Not used for now
                a2 = a12
                a2x = 10 'Not used for now

            End If
        End While

        ' These assignments share the arrays rather than copying them.
        ArrayPuto1x = ArrayPuto1
        ArrayPuto11x = ArrayPuto11
        ArrayPuto2x = ArrayPuto2
        ArrayPuto22x = ArrayPuto22
    End Sub

End Module
End Namespace
