' Draws arrows inside a selected block, each from a cell to a formula cell in the block that
' depends on it, and removes those arrows and cell shading again. prcPreDepInBlock clips the
' selection with ReformSelection, which stores the block bounds in ArrowsX, XArrowsX, ArrowsY and
' YArrowsY. NextRange later uses those bounds to turn whole-row and whole-column references into
' block-wide ranges. For each formula cell, GetPrecedentsString yields its direct precedents as
' R1C1 text, NextRange and GetNumber walk that text one reference at a time, RangeLap and
' InSelection filter the references against the block, and NewDrawColorLine adds a named connector
' for each hit. prcClearAll deletes those connectors by their name prefix.
Imports Microsoft.Office.Interop.Excel

Namespace ExcelAddIn
Module audit_block_pre_dep

    Const EXCELMODELBUILDER As String = "Excel Spreadsheet Auditor"
    Const FOLDER As String = "FolderFormulaAnalyzer"
    Const ARROW_COLOR As String = "ArrowColor"

    ''' <summary>
    ''' Base arrow colour; prcPreDepInBlock resets it on every run and NewDrawColorLine falls back
    ''' on it when no colour is stored in the settings.
    ''' </summary>
    Dim CurrentColor As Long

    Dim m_lines(10000)
    ''' <summary>
    ''' Number of arrows drawn in the current run, used as the index into m_lines; prcPreDepInBlock
    ''' resets it to 0.
    ''' </summary>
    Dim Counter As Integer

    ''' <summary>
    ''' Left column, right column, top row and bottom row of the clipped block, written by
    ''' ReformSelection and read by NextRange.
    ''' </summary>
    Dim ArrowsX As Long
    Dim XArrowsX As Long
    Dim ArrowsY As Long
    Dim YArrowsY As Long

    ''' <summary>
    ''' Running suffix for arrow shape names; nothing here resets it, so names stay distinct across
    ''' runs.
    ''' </summary>
    Dim f As Long

    Public Sub prcPreDepInBlock()

        On Error Resume Next

        Dim myS As String
        Dim oneCell As Microsoft.Office.Interop.Excel.Range

        Dim Spositionx As Long, myVar As String
        Dim rangelen As Integer, spos As Integer
        Dim i As Integer
        Dim c As Integer
        Dim newr As Long, newc As Integer
        Dim newr2 As Long, newc2 As Integer
        Dim newpos As Integer

        Dim oldSelect As Microsoft.Office.Interop.Excel.Range

        If TypeName(XLselection) <> "Range" Then
            MsgBox("Select a range.", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        XL.ScreenUpdating = False

        ' Saved because NewDrawColorLine selects each new shape; it is reselected at the end.
        oldSelect = XL.Selection

        Dim topr As Integer, r As Long
        Dim botC As Integer, botr As Long
        Dim drawn As Boolean

        ' Argument order matters: topr receives the left column and r the top row, so c walks
        ' columns and Spositionx walks rows below.
        Call ReformSelection(topr, r, botC, botr)

        CurrentColor = RGB(51, 153, 204)
        Counter = 0

        myS = vbNullString

        For Spositionx = r To botr
            For c = topr To botC
                If XL.Cells(Spositionx, c).HasFormula Then
                    ' For a cell with no precedents myS stays empty, so NextRange returns newR =
                    ' 0, newpos stays 1, and the loop ends after one pass since 1 >= 0.
                    Call GetPrecedentsString(Spositionx, c, myS)
                    rangelen = Len(myS)
                    newpos = 1
                    spos = 1
                    Do
                        Call NextRange(spos, myS, newr, newc, newr2, newc2, newpos)
                        ' A range gets a heavy arrow if it merely overlaps the block; a single
                        ' cell gets a thin arrow only when it lies inside it. The arrow starts at
                        ' the reference's first cell (newc, newr).
                        If newr2 <> 0 Then 'It is a range
                            If RangeLap(newr, newc, newr2, newc2, r, topr, botr, botC) Then
                                Call NewDrawColorLine(newc, newr, c, Spositionx, 1, m_lines(Counter))
                                spos = newpos
                            End If
                        Else
                            If newr <> 0 Then
                                If InSelection(newr, newc, r, topr, botr, botC) Then
                                    Call NewDrawColorLine(newc, newr, c, Spositionx, 0, m_lines(Counter))
                                End If
                            Else
                            End If
                        End If
                        spos = newpos
                    Loop Until spos >= rangelen

                End If
            Next
        Next


        oldSelect.Select()

        XL.ScreenUpdating = True
        Err.Clear()

    End Sub

    ''' <summary>
    ''' X and xEnd are columns, y and yEnd rows. Example: B2:Z500 on a sheet whose last cell is
    ''' AD300 gives rows 2..300 clipped to 2..101 and columns 2..26 clipped to 2..21, so B2:U101 is
    ''' reselected.
    ''' </summary>
    Public Sub ReformSelection(ByRef X As Integer, ByRef y As Long, ByRef xEnd As Integer, ByRef yEnd As Long)

        X = XL.Selection.Column
        y = XL.Selection.row
        xEnd = X + XL.Selection.Columns.Count - 1
        yEnd = y + XL.Selection.Rows.Count - 1

        Dim lastCol As Integer
        Dim lastRow As Long

        Call SayLastCell(lastRow, lastCol)

        If yEnd > lastRow Then yEnd = lastRow
        If xEnd > lastCol Then xEnd = lastCol

        'Not too wide or tall!
        If yEnd - y > 99 Then yEnd = y + 99
        If xEnd - X > 19 Then xEnd = X + 19

        ArrowsX = X
        XArrowsX = xEnd
        ArrowsY = y
        YArrowsY = yEnd

        XL.Range(XL.Cells(y, X), XL.Cells(yEnd, xEnd)).Select()

    End Sub

    Public Sub SayLastCell(ByRef row As Long, ByRef col As Integer)

        Dim BR As Long

        ' Do this to handle functions in header/footer!
        BR = XL.ActiveSheet.UsedRange.Rows.Count

        ' The last cell of the used area bounds the block, so rows and columns beyond it are never
        ' scanned.
        row = XL.ActiveSheet.Cells.SpecialCells(XL.xlCellTypeLastCell).row

        col = XL.ActiveSheet.Cells.SpecialCells(XL.xlCellTypeLastCell).Column

    End Sub

    ' This sub gets the string of precedents from a cell
    Public Sub GetPrecedentsString(ByVal R As Long, ByVal c As Integer, ByRef sPrecedents As String)

        On Error Resume Next

        sPrecedents = ""

        ' Gives absolute R1C1 text such as R2C3,R5C1:R6C4; a cell with no precedents raises an
        ' error, which is ignored, leaving the empty string.
        sPrecedents = XL.Cells(R, c).DirectPrecedents.Address(, , XL.xlR1C1)
        Err.Clear()

    End Sub

    'pos lenght restant per mirar
    ' OBTÉ LES DUES REFERÈNCIES DIRECTES. BÉ, UNA O COMETA O UNA SOLA AREA. 
    Public Sub NextRange(ByVal pos As Integer, ByVal PrecedentsString As String, ByRef newR As Long, ByRef newc As Integer, ByRef newr2 As Long, ByRef newc2 As Integer, ByRef newpos As Integer)

        Dim S As String

        Dim myCar As String

        ' Reads one reference starting at pos. newr2 = 0 marks a single cell and newR = 0 the end
        ' of the text. A whole column (C3 or C3:C5) gets the block's top and bottom rows, a whole
        ' row (R4 or R4:R6) its left and right columns.
        newR = 0
        newr2 = 0

        S = PrecedentsString

        Dim i As Integer, NumberS As Integer
        Dim j As Integer, AuxRow As Long

        Dim LenS As Integer

        i = pos

        LenS = Len(S)

        If i >= LenS Then
            newR = 0
        Else
            myCar = Mid(S, i, 1)

            If myCar = "C" Then
                Call GetNumber(S, i + 1, AuxRow, NumberS) 'Column
                newR = ArrowsY
                newc = AuxRow

                newr2 = YArrowsY
                newc2 = newc
                If Mid(S, NumberS, 1) = ":" Then
                    Call GetNumber(S, NumberS + 2, AuxRow, NumberS)
                    newc2 = AuxRow
                End If
                newpos = NumberS + 1
            Else
                Call GetNumber(S, i + 1, AuxRow, NumberS)
                newR = AuxRow

                newc = ArrowsX
                newr2 = AuxRow
                newc2 = XArrowsX

                newpos = NumberS + 1
                If Mid(S, NumberS, 1) = ":" Then
                    Call GetNumber(S, NumberS + 2, AuxRow, NumberS)
                    newr2 = AuxRow
                    newpos = NumberS + 1
                Else
                    ' Example: R2C3:R4C5,R7C1 from pos 1 gives row 2, then the C at 3 gives column
                    ' 3; the colon at 5 leads to row 4 and column 5, and newpos becomes 11, the R
                    ' of R7C1.
                    If Mid(S, NumberS, 1) = "C" Then
                        Call GetNumber(S, NumberS + 1, AuxRow, NumberS)
                        newc = AuxRow

                        If Mid(S, NumberS, 1) <> ":" Then
                            newr2 = 0
                            newpos = NumberS + 1
                            Exit Sub
                        End If
                        ' NumberS + 2 skips the colon and the R; the next call starts just after
                        ' the C.
                        Call GetNumber(S, NumberS + 2, AuxRow, NumberS)
                        newr2 = AuxRow
                        Call GetNumber(S, NumberS + 1, AuxRow, NumberS)
                        newc2 = AuxRow
                        newpos = NumberS + 1

                    End If

                End If

            End If
        End If

    End Sub
    ''' <summary>
    ''' True when rows R..R2 by columns c..c2 share at least one cell with rows Y..Y2 by columns
    ''' X..X2, bounds inclusive.
    ''' </summary>
    Private Function RangeLap(ByVal R As Long, ByVal c As Integer, ByVal R2 As Long, ByVal c2 As Integer, ByVal Y As Long, ByVal X As Integer, ByVal Y2 As Long, ByVal X2 As Integer) As Boolean

        If R > Y2 Then
            RangeLap = False
            Exit Function
        End If

        If R2 < Y Then
            RangeLap = False
            Exit Function
        End If

        If c > X2 Then
            RangeLap = False
            Exit Function
        End If

        If c2 < X Then
            RangeLap = False
            Exit Function
        End If


        RangeLap = True
    End Function
    Private Function NewDrawColorLine(ByVal X As Integer, ByVal Y As Long, ByVal xx As Integer, ByVal yy As Long, ByVal thickness As Integer, ByVal Thing As Object) As Object

        Dim startx As Long
        Dim starty As Long
        Dim StartEndX As Long
        Dim StartEndY As Long
        Dim arrowColor As Long

        ' Cell centres in points: the width of columns 1 through the cell's column minus half the
        ' cell's width gives the horizontal centre, and Top plus half the height gives the
        ' vertical one.
        startx = CLng(CSng(XL.Range(XL.Cells(1, 1), XL.Cells(Y, X)).Width - XL.Cells(Y, X).Width / 2))
        starty = CLng(XL.Range(XL.Cells(Y, X), XL.Cells(Y, X)).Top + XL.Cells(Y, X).Height / 2)
        '''''''''''''''''''''''''''''''''
        StartEndX = CLng(CSng(XL.Range(XL.Cells(1, 1), XL.Cells(yy, xx)).Width - XL.Cells(yy, xx).Width / 2) - startx)
        ' Offset from the precedent's centre to the formula cell's centre, passed as the
        ' connector's last two arguments.
        StartEndY = CLng(XL.Range(XL.Cells(yy, xx), XL.Cells(yy, xx)).Top + XL.Cells(yy, xx).Height / 2 - starty)

        ''''''
        arrowColor = GetSetting(EXCELMODELBUILDER, FOLDER, ARROW_COLOR, 1)

        Thing = XL.ActiveSheet.Shapes.AddConnector(XL.msoConnectorStraight, startx, starty, StartEndX, StartEndY)

        ' Points clicks at the name emptyfn, matching the empty EmptyFn sub.
        Thing.OnAction = "emptyfn"
        f = f + 1
        ' The VELRAVIK_ prefix is what deleteLinesInSheet searches for when clearing.
        Thing.Name = "VELRAVIK_" & f
        Thing.Select()

        With XL.Selection.ShapeRange.Line
            .EndArrowheadStyle = XL.msoArrowheadStealth
            .BeginArrowheadStyle = XL.msoArrowheadOval
            ' thickness 1 marks a range precedent, drawn heavier than a single cell.
            If thickness = 1 Then
                .Weight = 2
                .BeginArrowheadWidth = XL.msoArrowheadWidthMedium
            Else
                .Weight = 1
                .BeginArrowheadWidth = XL.msoArrowheadNarrow
            End If
            ' GetSetting returns the default 1 when no ArrowColor is stored; any other stored
            ' value is used as the RGB colour.
            If arrowColor <> 1 Then
                .ForeColor.RGB = arrowColor
            Else
                ' prcPreDepInBlock sets CurrentColor to this value before drawing, so its arrows
                ' take RGB(51, 153, 204).
                If CurrentColor = RGB(51, 153, 204) Then
                    .ForeColor.RGB = CurrentColor
                Else
                    .ForeColor.RGB = CurrentColor - RGB(51, 153, 204)
                End If
            End If
        End With

        Counter = Counter + 1
    End Function
    ''' <summary>
    ''' True when cell (R, c) lies inside rows topr..botr and columns leftc..rightc, bounds
    ''' inclusive.
    ''' </summary>
    Private Function InSelection(ByVal R As Long, ByVal c As Integer, ByVal topr As Long, ByVal leftc As Integer, ByVal botr As Long, ByVal rightc As Integer) As Boolean

        If R > botr Then
            InSelection = False
            Exit Function
        End If

        If R < topr Then
            InSelection = False
            Exit Function
        End If

        If c < leftc Then
            InSelection = False
            Exit Function
        End If

        If c > rightc Then
            InSelection = False
            Exit Function
        End If

        InSelection = True
    End Function
    ''' <summary>
    ''' Reads the digits starting at pos; the character at pos is taken as a digit unchecked.
    ''' Example: s = R12C3, pos = 2 stops j at 4 (the C), so Num = 12 and newpos = 4. Past the end
    ''' Mid returns an empty string, which stops the loop.
    ''' </summary>
    Public Sub GetNumber(ByVal s As String, ByVal pos As Integer, ByRef Num As Long, ByRef newpos As Integer)
        Dim myCar As String
        Dim j As Integer
        j = pos
        Do
            j = j + 1
            myCar = Mid(s, j, 1)
        Loop While myCar Like "#"
        Num = CLng(Mid(s, pos, j - pos))
        newpos = j
    End Sub
    Public Sub EmptyFn()
    End Sub
    Public Sub prcClearAll()

        On Error Resume Next

        XL.ScreenUpdating = False

        ' Clears Excel's own tracer arrows on the selection's sheet before the drawn connectors
        ' are deleted.
        XL.Selection.Parent.ClearArrows()

        deleteLinesInSheet(XL.ActiveSheet)

        Call DeshaceShading()
        clear_higlightsx()
        XL.ScreenUpdating = True
        Err.Clear()

    End Sub
    Public Sub DeshaceShading()

        On Error Resume Next

        XL.ScreenUpdating = False

        On Error Resume Next

        Dim MyRng As Microsoft.Office.Interop.Excel.Range
        ' If the selection is not a range, the assignment fails silently, MyRng stays Nothing and
        ' the sub exits.
        MyRng = XL.Selection
        If MyRng Is Nothing Then Exit Sub

        Call BorraShading(XL.Selection)
        MyRng = Nothing

        XL.ScreenUpdating = True

    End Sub
    Public Sub BorraShading(ByVal myRng As Microsoft.Office.Interop.Excel.Range)

        On Error Resume Next

        Dim iCell As Microsoft.Office.Interop.Excel.Range
        Dim bCol As Boolean
        Dim lbCol As Long
        ' Removing the pattern also drops the fill colour, so the colour read first is put back
        ' unless it was white; white cells end with no fill.
        For Each iCell In myRng.Cells
            bCol = False
            lbCol = iCell.Interior.Color
            If lbCol = 16777215 Then 'Full sace in white
                bCol = True
            End If
            iCell.Interior.Pattern = -4142 ' it takes the background color off...
            If lbCol >= 0 Then
                If bCol = False Then
                    iCell.Interior.Color = lbCol
                End If
            End If
        Next iCell

    End Sub
    Private Sub deleteLinesInSheet(ByVal ws As Microsoft.Office.Interop.Excel.Worksheet)

        On Error Resume Next

        If ws Is Nothing Then
            Exit Sub
        End If

        Dim shp As Microsoft.Office.Interop.Excel.Shape

        For Each shp In ws.Shapes

            ' Any shape whose name contains VELRAVIK_ anywhere is deleted, so arrows from all
            ' earlier runs go together.
            If InStr(1, shp.Name, "VELRAVIK_") <> 0 Then
                shp.Delete()
            End If

        Next shp

    End Sub

End Module
End Namespace
