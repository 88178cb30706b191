' Decomposes the active cell's formula onto the PreCoe sheet of wbCRT.
' prcDecomposeFormula_suplente clears PreCoe, strips "$" and passes the formula to prcValues.
' prcValues copies each numeric constant into the_real_range and, through ReplaceToken, points the
' formula at those cells. prcInternalLinks is reached only through the 1004 error branch and swaps
' other-sheet references for PreCoe addresses. It parks same-sheet references in the module-level
' Indicatore and ArrayIndicatore.
Imports Microsoft.Office.Interop

Namespace ExcelAddIn
Module xmb_dec_formula

    Public Const EXCELMODELBUILDER As String = "Model Builder for Excel"
    Public Const CONFIGURATIONS As String = "Configurations"
    Public Const DecomposeFormula As String = "DecomposeFormula"
    ''' <summary>
    ''' Counts same-sheet references parked as "xxx" &amp; n placeholders, and ArrayIndicatore(n)
    ''' keeps each original text so it can be restored.
    ''' </summary>
    Public Indicatore As Integer
    Public ArrayIndicatore() As String
    Public TheRange As Excel.Range
    Public Sub click_io()

        Dim LRange As Excel.Range
        LRange = wbCRT.Sheets("PreCoe").Range("A1")

        ' Address(, , 1) gives A1-style text, and TheRange is set only when IsRange can resolve
        ' that text.
        If Not IsRange(LRange.Address(, , 1)) Then
            MsgBox("Select a single cell.", 48)
        Else
            TheRange = LRange.Worksheet.Range(LRange.Address(, , 1))
        End If
    End Sub
    Private Function IsRange( _
      ByVal rng As String) As Boolean
        ' This function returns FALSE when we attempt to create
        ' a range object to an invalid address.

        On Error GoTo L0
        Dim R As Excel.Range
        R = XL.Range(rng)
        Return True

L0:
    End Function

    Public Sub prcDecomposeFormula_suplente()
        Dim TheSheet As String
        On Error GoTo ByeLoser

        Dim ActRange As Excel.Range
        Dim columna, Fila As Integer
        Dim hoja As String
        Dim Vleave As Object

        TheSheet = XL.ActiveSheet.Name
        ActRange = XL.ActiveCell
        XL.EnableEvents = False

        TheRange = wbCRT.Sheets("PreCoe").Range("A1")
        wbCRT.Sheets("PreCoe").Cells.ClearContents()

        With TheRange
            hoja = Replace(.Parent.Name, "'", "")
            Fila = .Cells(1, 1).row
            columna = .Cells(1, 1).Column
        End With

        Dim strformula As String
        strformula = ActRange.Formula
        ' Without "$", "$B$2*3" and "B2*3" are matched and replaced as the same text.
        strformula = Replace(strformula, "$", "")

        Dim Formula As String
        Formula = strformula

        On Error GoTo ErrCh
        ' Normal flow jumps straight to L1. The ErrCh-to-L2 block, and prcInternalLinks with it,
        ' therefore runs only when a later error numbered 1004 is raised. Any other error ends at
        ' ByeLoser.
        GoTo L1
ErrCh:
        If Err.Number = 1004 Then

            ' entre ahi para el error
        ElseIf Err.Number = 424 Then    'objeto requerido

            GoTo ByeLoser
        Else
            GoTo ByeLoser
        End If
        Resume L2
L2:
        On Error GoTo ByeLoser

        Dim strGlobal As String
        strGlobal = ActRange.Formula

        prcInternalLinks(strGlobal, Fila, columna, hoja, strformula)

L1:
        Dim strvaluez As String
        strvaluez = strformula


        prcValues(strvaluez, Fila, columna, hoja, strformula)

        hoja = Replace(hoja, "'", "")

        Vleave = GetSetting(EXCELMODELBUILDER, DecomposeFormula, DecomposeFormula, 6)

' Reached by fall-through and by each GoTo ByeLoser, so the original cell is reactivated and
' events are re-enabled either way.
ByeLoser:
        ActRange.Activate()
        ActRange = Nothing
        XL.EnableEvents = True

    End Sub
    ''' <summary>
    ''' Rewrites NuevaFormula one sheet-qualified reference per pass and restarts at nowhile after
    ''' each replacement until no "!" remains. Example with active sheet Sheet1, Fila 1 and columna
    ''' 1: "=Sheet2!B3+Sheet1!C4" first becomes "=A1+Sheet1!C4" with Fila 2, then "=A1+xxx0". The
    ''' final loop restores it to "=A1+Sheet1!C4".
    ''' </summary>
    Sub prcInternalLinks(Celda As String, Fila As Integer, columna As Integer, Hoja As String, NuevaFormula As String)

        Indicatore = 0

        Dim myarray() As Object
        Dim narray() As Integer
        Dim i, m, u, n, aa As Integer
        Dim x As String
        n = 1
        x = Celda 'el valor sin tocar, de la formula.

nowhile:
        Dim cell As String
        Dim flge As Boolean
        flge = False

        If Celda <> NuevaFormula Then
            Celda = NuevaFormula
        End If

        i = 0
        If InStr(Celda, "!") = 0 Then GoTo fining

        For m = 1 To Len(Celda)
            If Mid(Celda, m, 1) = "!" Then
                ReDim Preserve narray(i)
                narray(i) = m

                i = i + 1
            End If

            n = n + 1
        Next m
        If i = 0 Then GoTo fining
        For m = 0 To UBound(narray)
            ' Walks left from just before "!" to an operator, "(", "=", "," or the string start,
            ' and the reference begins after that point.
            u = narray(m) - 1
L3:
            If u = 0 Then GoTo foundu
            If Mid(Celda, u, 1) = "+" Or Mid(Celda, u, 1) = "-" Or Mid(Celda, u, 1) = "*" Or Mid(Celda, u, 1) = "/" Or _
            Mid(Celda, u, 1) = "^" Or Mid(Celda, u, 1) = "(" Or Mid(Celda, u, 1) = "=" Or Mid(Celda, u, 1) = "," Then
                GoTo foundu
            End If

            u = u - 1

            GoTo L3

foundu:
            cell = Mid(Celda, u + 1)
            Dim LenOfCell As Integer
            Dim StrFinal As String
            LenOfCell = Len(cell)
            StrFinal = Mid(Celda, Len(Celda) - LenOfCell + 1, Len(Celda))

            aa = 1

' Walks right to an operator, ")", "," or the end, where Mid returns "", which cuts out
' "Sheet2!B3" from "Sheet2!B3+Sheet1!C4".
L4:
            If Mid(cell, aa, 1) = "+" Or Mid(cell, aa, 1) = "-" Or Mid(cell, aa, 1) = "*" Or Mid(cell, aa, 1) = "/" Or Mid(cell, aa, 1) = ")" Or Mid(cell, aa, 1) = "" Or _
                Mid(cell, aa, 1) = "^" Or Mid(cell, aa, 1) = "," Then
                GoTo found
            End If

            aa = aa + 1

            GoTo L4

found:
            cell = Mid(cell, 1, aa - 1)


            ReDim Preserve myarray(m)
            myarray(m) = cell

            If InStr(myarray(m), "[") Then
                flge = True
            End If

            If flge = False Then

                On Error Resume Next
                If XL.Range(myarray(m)).Parent.Name = XL.ActiveSheet.Name Then
                    ReDim Preserve ArrayIndicatore(Indicatore)
                    ArrayIndicatore(Indicatore) = myarray(m)
                    ' Only the first occurrence becomes the placeholder. The placeholder has no
                    ' "!", so the rescan moves on to the next reference instead of finding this
                    ' one again.
                    NuevaFormula = Replace(NuevaFormula, myarray(m), "xxx" & Indicatore, 1, 1)
                    Indicatore = Indicatore + 1
                    GoTo nowhile
                End If

            End If

            Hoja = Replace(Hoja, "'", "")

            ' Other-sheet and "[" references become the relative address of Hoja's cell at (Fila,
            ' columna). Fila then moves down one row, so each replacement gets its own cell.
            NuevaFormula = Replace(NuevaFormula, myarray(m), wbCRT.Sheets(Hoja).Cells(Fila, columna).Address(False, False), 1, 1)
            Fila = Fila + 1
            GoTo nowhile
        Next m
finInternal:
fining:
        Err.Clear()
        On Error GoTo ErrCh
        If Len(ArrayIndicatore(0)) > 0 Then
            ' Restoring from the highest index down replaces "xxx10" before "xxx1" could match its
            ' prefix. Errors here jump to ErrCh, which ends the Sub.
            For m = UBound(ArrayIndicatore) To 0 Step -1
                NuevaFormula = Replace(NuevaFormula, "xxx" & m, ArrayIndicatore(m))
            Next m
        End If
ErrCh:

    End Sub
    ''' <summary>
    ''' Splits Celda at + - * / ^ ( ), skipping its first character. Each numeric token is written
    ''' to the next cell of the_real_range, and NuevaFormula is pointed at that cell. Example:
    ''' "=A1*1.05+200" yields "A1", "1.05" and "200", so 1.05 and 200 go to cells 1 and 2 of the
    ''' range.
    ''' </summary>
    Sub prcValues(Celda As String, Fila As Integer, columna As Integer, Hoja As String, ByRef NuevaFormula As String)


        Dim i, a, aa As Integer
        Dim Myarray() As Object
        Dim isnum As Boolean
        Dim tempchar As String

        For a = 2 To Len(Celda)
            isnum = Mid(Celda, a, 1) = "+" Or Mid(Celda, a, 1) = "-" Or Mid(Celda, a, 1) = "*" Or Mid(Celda, a, 1) = "/" Or _
            Mid(Celda, a, 1) = "^" Or Mid(Celda, a, 1) = "(" Or _
            Mid(Celda, a, 1) = ")" Or Mid(Celda, a, 1) = ""

            If isnum = True Then
                ReDim Preserve Myarray(i)
                Myarray(i) = tempchar
                i = i + 1
                tempchar = ""
            Else
                tempchar = tempchar & Mid(Celda, a, 1)
            End If
        Next a
        ReDim Preserve Myarray(i)
        Myarray(i) = tempchar

        For a = 0 To UBound(Myarray)
            ' Empty tokens from adjacent operators, and text tokens such as cell references, fail
            ' IsNumeric and are skipped.
            isnum = IsNumeric(Myarray(a))
            If isnum Then
                Hoja = Replace(Hoja, "'", "")

                aa = aa + 1
                wbCRT.Sheets("PreCoe").Range("the_real_range").Cells(aa).Value = Myarray(a)

                NuevaFormula = ReplaceToken(NuevaFormula, CStr(Myarray(a)), wbCRT.Sheets("PreCoe").Range("the_real_range").Cells(aa).Address(False, False))
                Fila = Fila + 1

            End If
        Next a
ByeLoser:

    End Sub

    Private Function ReplaceToken(ByVal Texto As String, ByVal Token As String, ByVal Nuevo As String) As String
        ' Replaces the first occurrence of Token that stands alone between operators.
        Const Delims As String = "=+-*/^()"
        ' Tries each occurrence until one has a delimiter or string edge on both sides. For
        ' "=100+10" and Token "10", the hit at 2 is followed by "0" and skipped. The hit at 6
        ' follows "+" and ends the text, so it is replaced.
        Dim p As Integer = InStr(Texto, Token)
        Do While p > 0
            If (p = 1 OrElse InStr(Delims, Mid(Texto, p - 1, 1)) > 0) AndAlso _
               (p + Len(Token) > Len(Texto) OrElse InStr(Delims, Mid(Texto, p + Len(Token), 1)) > 0) Then
                Return Left(Texto, p - 1) & Nuevo & Mid(Texto, p + Len(Token))
            End If
            p = InStr(p + 1, Texto, Token)
        Loop
        Return Texto
    End Function

    Sub erase_not_num()

        Dim cell As Excel.Range
        Dim region As Excel.Range
        Dim k As Integer
        region = wbCRT.Sheets("PreCoe").Range("the_real_range").CurrentRegion
        ' Walking backwards keeps the cells still to visit in place when a deleted cell shifts others.
        For k = region.Cells.Count To 1 Step -1
            cell = region.Cells(k)
            cell.Activate()
            If Not IsNumeric(cell.Value) Then
                cell.Delete()
            End If
        Next k
    End Sub
End Module
End Namespace
