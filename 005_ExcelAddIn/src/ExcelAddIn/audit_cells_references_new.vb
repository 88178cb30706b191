' Swaps quoted sheet names containing -, +, ^, ( or = in a formula for numbered "@" tokens, and
' can swap them back. main loads the shared formulax. repeticiones sets cont to how many such
' sheets the formula mentions. cells_references then makes cont passes, keeping each name and its
' token at one index of array_orig and arrayArrobas. devolver reverses the swap, so those arrays
' must still be filled when it runs.
Imports Excel = Microsoft.Office.Interop.Excel

Namespace ExcelAddIn
Module audit_cells_references_new

    Public formulax As String
    ''' <summary>
    ''' Set to zero at the start of each call to repeticiones, which then counts afresh.
    ''' </summary>
    Public cont As Integer
    Public array_orig() As String
    Public arrayArrobas() As String
    Public MyformulaUndo As String
    Sub main()
        Dim rngx As String
        rngx = cu.devolverList()
        formulax = XL.Range(rngx).Formula
        ' Comparing a String to Nothing is also true for "", so a blank formula falls back to the
        ' active cell.
        If formulax = Nothing Then formulax = XL.ActiveCell.Formula
        If repeticiones() Then cells_references()
    End Sub

    Function is_worksheet(ByVal namehoja As String) As Boolean
        'Pliendly checks for names of worksheets
        Dim foo As Excel.Worksheet
        On Error Resume Next
        foo = XL.Worksheets(namehoja)
        If Err.Number <> 0 Then
            is_worksheet = True
        Else
        End If
    End Function


    Function repeticiones() As Boolean
        Dim hoja As Excel.Worksheet
        Dim caso(4) As String
        On Error Resume Next
        cont = 0
        caso(0) = "*-*"
        caso(1) = "*+*"
        caso(2) = "*^*"
        caso(3) = "*(*"
        caso(4) = "*=*"
        For Each hoja In XL.ActiveWorkbook.Worksheets
            ' This is a substring test, so a sheet counts if its name appears anywhere in the
            ' formula text.
            If InStr(formulax, hoja.Name) <> 0 Then
                If hoja.Name Like caso(0) Or hoja.Name Like caso(1) _
                Or hoja.Name Like caso(2) Or hoja.Name Like caso(3) _
                Or hoja.Name Like caso(4) Then
                    cont = cont + 1
                End If
            End If
        Next

        If cont >= 1 Then repeticiones = True

        Err.Clear()
    End Function

    Sub cells_references()
        Dim i As Integer, ref As String, pos1 As Integer
        Dim caso(4) As String
        On Error Resume Next
        caso(0) = "*-*"
        caso(1) = "*+*"
        caso(2) = "*^*"
        caso(3) = "*(*"
        caso(4) = "*=*"
        For i = 1 To cont
            Dim lng As Integer, start As Integer, elem As String
            ' Takes the next quoted sheet name, quotes included. For "=SUM('A-B'!C1)": start 6,
            ' "'!" at 10, lng 5, elem "'A-B'".
            start = InStr(pos1 + 1, formulax, "'")
            lng = (InStr(start, formulax, "'!"))
            lng = lng - start + 1
            elem = Mid(formulax, start, lng)
            ' In the example above this gives 10, the closing quote, so the next search starts
            ' just after it.
            pos1 = start + lng - 1
            ReDim Preserve array_orig(i)
            ReDim Preserve arrayArrobas(i)
            If elem Like caso(0) Or elem Like caso(1) _
                Or elem Like caso(2) Or elem Like caso(3) _
                Or elem Like caso(4) Then
                If is_worksheet(elem) Then
                    array_orig(i) = elem
                    arrayArrobas(i) = "@" & CStr(i)
                    formulax = Replace(formulax, array_orig(i), arrayArrobas(i))
                    ' Replace shortened the text, so the next search restarts from this quote
                    ' rather than past the old end.
                    pos1 = start
                End If
            End If
        Next
    End Sub


    Sub devolver()
        Dim j As Integer
        ' The descending order matters: restoring "@1" first would also match the start of "@10"
        ' and corrupt it.
        For j = UBound(array_orig) To 0 Step -1
            formulax = Replace(formulax, ("@" & CStr(j)), array_orig(j))
        Next
    End Sub


End Module
End Namespace
