' Reads rows of the CellWatcher sheet and sorts them into two groups: rows whose first column is
' "Input" and all other rows. LlenoLista_CW first counts each group, then sizes the arrays and
' fills them. Each row gives its column 5 value, the reference taken from column 2's formula, and
' the text of the range at that reference. The filled arrays reach callers through the x-suffixed
' module fields.
Namespace Generador
Module mod_cw_gral

    Public CellWatch As New clsCellWatcher
    Public Const CELLS_WATCHER = "CellWatcher"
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

    ''' <summary>
    ''' The parameters hide the module fields of the same names. Because arrays are passed ByVal and
    ''' ReDim Preserve creates new arrays, the caller's variables do not change; results are visible
    ''' only through the x fields.
    ''' </summary>
    Public Sub LlenoLista_CW(ByVal CeldaVacia As Integer, _
                            ByVal ArrayPuto1 As String(,), _
                            ByVal ArrayPuto2 As String(,), _
                            ByVal ArrayPuto11 As String(,), _
                            ByVal ArrayPuto22 As String(,), _
                            ByVal a11 As Integer, _
                            ByVal a12 As Integer)

        On Error Resume Next
        Dim ArchivoTemp As String
        Dim Fila1 As Integer
        Dim Fila2 As Integer

        Dim bandera As Integer = 1
        Dim ctrl1 As Integer
        Dim ctrl3 As Integer
        ctrl1 = 1
        ctrl3 = 1


        ' Counting pass over rows 1 to CeldaVacia - 1. For example, with CeldaVacia = 5 and
        ' "Input" in rows 1 and 3, Fila1 = 2 and Fila2 = 2.
        While CeldaVacia > bandera
            If XL.Sheets(CELLS_WATCHER).Cells(bandera, 1).Value = "Input" Then
                Fila1 = Fila1 + 1
            Else
                Fila2 = Fila2 + 1
            End If
            bandera = bandera + 1
        End While

        bandera = 1

        ' An empty group is not resized, so that array stays as the caller passed it.
        If Fila1 <> 0 Then
            ReDim Preserve ArrayPuto1(Fila1 - 1, 1)
            ReDim Preserve ArrayPuto11(Fila1 - 1, 1)
        End If
        If Fila2 <> 0 Then
            ReDim Preserve ArrayPuto2(Fila2 - 1, 1)
            ReDim Preserve ArrayPuto22(Fila2 - 1, 1)
        End If

        While CeldaVacia > bandera
            If XL.ActiveWorkbook.Sheets(CELLS_WATCHER).Cells(bandera, 1).Value = "Input" Then


                ArrayPuto1(ctrl3 - 1, 0) = XL.Sheets(CELLS_WATCHER).Cells(bandera, 5).Value

                ArchivoTemp = XL.Sheets(CELLS_WATCHER).Cells(bandera, 2).Formula
                ArchivoTemp = Replace(ArchivoTemp, "=", "")

                ' A reference containing a space is rebuilt from the cell's displayed text with a
                ' leading apostrophe, unless it already starts with one.
                If InStr(ArchivoTemp, " ") Then
                    If Mid(ArchivoTemp, 1, 1) <> "'" Then ArchivoTemp = "'" & XL.Sheets(CELLS_WATCHER).Cells(bandera, 2).Text
                End If

                ArrayPuto1(ctrl3 - 1, 1) = XL.Range(ArchivoTemp).Text
                ' Empty input values become "0"; empty values in the other group are kept empty.
                If ArrayPuto1(ctrl3 - 1, 1) = "" Then ArrayPuto1(ctrl3 - 1, 1) = "0"


                ' Only index 1 of the reference arrays is written; index 0 stays unset.
                ArrayPuto11(ctrl3 - 1, 1) = ArchivoTemp

                bandera = bandera + 1
                ctrl3 = ctrl3 + 1
                ' a1 and a1x become 10 when at least one Input row is read; the change to a11
                ' stays local.
                a11 = 10: a1 = a11
                a1x = 10
            Else

                ArrayPuto2(ctrl1 - 1, 0) = XL.Sheets(CELLS_WATCHER).Cells(bandera, 5).Value

                ArchivoTemp = XL.Sheets(CELLS_WATCHER).Cells(bandera, 2).Formula
                ArchivoTemp = Replace(ArchivoTemp, "=", "")

                If InStr(ArchivoTemp, " ") Then
                    If Mid(ArchivoTemp, 1, 1) <> "'" Then ArchivoTemp = "'" & XL.ActiveWorkbook.Sheets(CELLS_WATCHER).Cells(bandera, 2).Text
                End If

                ArrayPuto2(ctrl1 - 1, 1) = XL.Range(ArchivoTemp).Text
                ArrayPuto22(ctrl1 - 1, 1) = ArchivoTemp

                ctrl1 = ctrl1 + 1
                bandera = bandera + 1
                a12 = 10: a2 = a12
                a2x = 10
            End If
        End While
        ' These assignments share the same array objects; nothing is copied.
        ArrayPuto1x = ArrayPuto1
        ArrayPuto11x = ArrayPuto11
        ArrayPuto2x = ArrayPuto2
        ArrayPuto22x = ArrayPuto22
    End Sub

End Module
End Namespace
