' Draws arrow connectors on the active sheet from each formula cell's direct precedents to that
' formula, limited to precedents that fall inside the selected block, and removes them again.
' prcPreDepInBlock first calls ReformSelection, which clips the selection and stores its bounds in
' the module's Arrows fields. It then reads each formula's precedents as an R1C1 address string
' and walks it with NextRange and GetNumber, filtering each area with RangeLap or InSelection
' before NewDrawColorLine adds a connector. Every connector is named with a "JABS_" prefix, which
' is how deleteLinesInSheet, called from prcClearAll, finds them later.
Imports Microsoft.VisualBasic.FileIO
Imports Microsoft.VisualBasic
Imports System.Runtime.InteropServices
Imports Excel = Microsoft.Office.Interop.Excel
Namespace Generador
Module audit_block_pre_dep
    ''' <summary>
    ''' These three constants are the application name, section and key that GetSetting uses to look
    ''' up a stored arrow colour.
    ''' </summary>
    Private Const EXCELMODELBUILDER = "Excel Spreadsheet Auditor"
    Private Const FOLDER = "FolderFormulaAnalyzer"
    Private Const ARROW_COLOR = "ArrowColor"

    ''' <summary>
    ''' Each drawn connector is passed an element of this array, indexed by Counter.
    ''' </summary>
    Private m_lines(10000)
    Private CurrentColor As Long
    Private Counter As Integer
    ''' <summary>
    ''' ArrowsX, XArrowsX, ArrowsY and YArrowsY hold the clipped block's first and last columns and
    ''' rows. NextRange needs them to turn whole-row or whole-column references into bounded
    ''' rectangles, so ReformSelection must run before any parsing.
    ''' </summary>
    Private ArrowsX As Long
    Private XArrowsX As Long
    Private ArrowsY As Long
    Private YArrowsY As Long

    Public Sub prcPreDepInBlock()
        On Error Resume Next

        Dim c As Integer
        Dim rangestring As String
        Dim stringLen As Integer
        Dim pos As Integer
        Dim newr As Long
        Dim newc As Integer
        Dim newr2 As Long
        Dim newc2 As Integer
        Dim newpos As Integer
        Dim i As Long
        Dim firstCol As Integer
        Dim firstRow As Long
        Dim lastCol As Integer
        Dim lastRow As Long
        Dim SelectedRange As Excel.Range

        ' Anything other than a cell range, such as a selected chart or shape, stops here before
        ' screen updating is switched off.
        If TypeName(XLselection) <> "Range" Then
            MsgBox("Select a range.", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        XL.ScreenUpdating = False

        SelectedRange = XL.Selection

        ' This clips the block to the sheet's last used cell and to at most 100 rows by 20
        ' columns, and reselects the clipped block.
        ReformSelection(firstCol, firstRow, lastCol, lastRow)

        ' Begin by initializing the CurrentColor

        CurrentColor = RGB(51, 153, 204)
        Counter = 0

        rangestring = vbNullString

        For i = firstRow To lastRow
            For c = firstCol To lastCol

                ' Cells without a formula have no precedents to trace, so they are skipped.
                If XL.Cells(i, c).HasFormula Then
                    Call GetPrecedentsString(i, c, rangestring)
                    stringLen = Len(rangestring)
                    newpos = 1
                    pos = 1
                    Do
                        ' Each call parses one comma-separated area of the address string,
                        ' starting at pos. A nonzero newr2 means a rectangle was found, and newr2
                        ' = 0 with a nonzero newr means a single cell.
                        Call NextRange(pos, rangestring, newr, newc, newr2, newc2, newpos)
                        If newr2 <> 0 Then
                            If RangeLap(newr, newc, newr2, newc2, firstRow, firstCol, lastRow, lastCol) Then

                                ' Range precedents only need to overlap the block. The line starts
                                ' at the range's top-left cell and is drawn thick.
                                NewDrawColorLine(newc, newr, c, i, 1, m_lines(Counter))
                                pos = newpos
                            End If
                        Else
                            If newr <> 0 Then
                                ' A single-cell precedent must lie inside the block and gets a
                                ' thin line.
                                If InSelection(newr, newc, firstRow, firstCol, lastRow, lastCol) Then
                                    NewDrawColorLine(newc, newr, c, i, 0, m_lines(Counter))
                                End If
                            End If
                        End If
                        pos = newpos
                    Loop While pos < stringLen
                End If
            Next c
        Next i

        ' Drawing selects each new connector, so the user's original range is reselected
        ' afterwards.
        SelectedRange.Select()

        XL.ScreenUpdating = True

        Err.Clear()
    End Sub

    Public Sub ReformSelection(ByRef X As Integer, ByRef y As Long, ByRef xEnd As Integer, ByRef yEnd As Long)
        Dim lastrow As Long
        Dim lastcol As Integer

        X = XL.Selection.Column
        y = XL.Selection.row
        xEnd = X + XL.Selection.Columns.Count - 1
        yEnd = y + XL.Selection.Rows.Count - 1

        Call SayLastCell(lastrow, lastcol)

        If yEnd > lastrow Then yEnd = lastrow

        If xEnd > lastcol Then xEnd = lastcol

        ' Caps the block at 100 rows and 20 columns. For example, a selection starting at row 5
        ' that reaches row 300 ends at row 104.
        If yEnd - y > 99 Then yEnd = y + 99
        If xEnd - X > 19 Then xEnd = X + 19

        ArrowsX = X
        XArrowsX = xEnd
        ArrowsY = y
        YArrowsY = yEnd

        XL.Range(XL.Cells(y, X), XL.Cells(yEnd, xEnd)).Select()
    End Sub

    Public Sub SayLastCell(ByRef row As Long, ByRef col As Integer)
        Dim LastRow As Long

        LastRow = XL.ActiveSheet.UsedRange.Rows.Count
        ' SpecialCells with the last-cell type gives the bottom-right corner of the sheet's used
        ' area.
        row = XL.ActiveSheet.Cells.SpecialCells(XL.xlCellTypeLastCell).row
        col = XL.ActiveSheet.Cells.SpecialCells(XL.xlCellTypeLastCell).Column

    End Sub
    Public Sub GetPrecedentsString(ByVal R As Long, ByVal c As Integer, ByRef sprecedents As String)
        On Error Resume Next

        sprecedents = ""

        ' DirectPrecedents raises an error when the cell has none. The error is ignored, so
        ' sprecedents keeps the empty string.
        sprecedents = XL.Cells(R, c).DirectPrecedents.Address(, , XL.xlR1C1)
        Err.Clear()
    End Sub
    ''' <summary>
    ''' Parses one area of an R1C1 address. For "R2C3:R5C4,R7C1" with pos 1, the first call returns
    ''' rows 2 to 5 and columns 3 to 4 with newpos 11. The next call returns newr 7, newc 1 and
    ''' newr2 0 with newpos 16, past the string's length of 14.
    ''' </summary>
    Public Sub NextRange(ByVal pos As Integer, ByVal PrecedentsString As String, ByRef newr As Long, ByRef newc As Integer, ByRef newr2 As Long, ByRef newc2 As Integer, ByRef newpos As Integer)
        newr = 0
        newr2 = 0
        Dim i, stringLen, numEnd As Integer
        Dim Num As Long
        stringLen = Len(PrecedentsString)

        i = pos

        If i >= stringLen Then
            newr = 0
            Exit Sub
        Else

            ' A leading "C" is a whole-column reference, so rows span the stored block rows.
            ' Passing numEnd + 2 skips the ":C" before the second column number.
            If Mid$(PrecedentsString, i, 1) = "C" Then
                Call GetNumber(PrecedentsString, i + 1, Num, numEnd)
                newr = ArrowsY
                newc = Num
                newr2 = YArrowsY
                newc2 = newc

                If Mid$(PrecedentsString, numEnd, 1) = ":" Then
                    Call GetNumber(PrecedentsString, numEnd + 2, Num, numEnd)
                    newc2 = Num
                End If

                newpos = numEnd + 1
            Else
                'It must be R1C1
                'We first get the row
                Call GetNumber(PrecedentsString, i + 1, Num, numEnd)
                newr = Num
                newc = ArrowsX
                newr2 = Num
                newc2 = XArrowsX
                newpos = numEnd + 1

                If Mid$(PrecedentsString, numEnd, 1) = ":" Then
                    Call GetNumber(PrecedentsString, numEnd + 2, Num, numEnd)
                    newr2 = Num
                    newpos = numEnd + 1
                ElseIf (Mid$(PrecedentsString, numEnd, 1)) = "C" Then
                    Call GetNumber(PrecedentsString, numEnd + 1, Num, numEnd)
                    newc = Num
                    If Mid$(PrecedentsString, numEnd, 1) = ":" Then
                        Call GetNumber(PrecedentsString, numEnd + 2, Num, numEnd)
                        newr2 = Num
                        Call GetNumber(PrecedentsString, numEnd + 1, Num, numEnd)
                        newc2 = Num
                        newpos = numEnd + 1
                    Else
                        newr2 = 0
                        newpos = numEnd + 1
                    End If
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Two rectangles overlap unless one lies wholly above, below, left or right of the other. For
    ''' example, rows 3 to 8 against a block of rows 10 to 20 fail at the second test.
    ''' </summary>
    Private Function RangeLap(ByVal R As Long, ByVal c As Integer, ByVal r2 As Long, ByVal c2 As Integer, ByVal y As Long, ByVal X As Integer, _
                              ByVal y2 As Long, ByVal x2 As Integer) As Boolean
        If R > y2 Then
            RangeLap = False
            Exit Function
        End If

        If r2 < y Then
            RangeLap = False
            Exit Function
        End If

        If c > x2 Then
            RangeLap = False
            Exit Function
        End If

        If c2 < X Then
            RangeLap = False
            Exit Function
        End If

        RangeLap = True
    End Function
    Private Function NewDrawColorLine(ByVal X As Integer, ByVal y As Long, ByVal xx As Integer, ByVal yy As Long, ByVal thickness As Integer, ByVal Thing As Object)
        Static lineCount As Long
        Dim mleft As Long
        Dim mtop As Long
        Dim mright As Long
        Dim mbottom As Long
        Dim scolor As Long

        ' The start point is the centre of cell (y, X). Its left value is the width of columns 1
        ' through X minus half of column X, and its top value is the cell's top plus half its
        ' height. mright and mbottom hold the end cell's centre minus this start point.
        mleft = CSng(XL.Range(XL.Cells(1, 1), XL.Cells(y, X)).Width - (XL.Cells(y, X).Width / 2))
        mtop = XL.Range(XL.Cells(y, X), XL.Cells(y, X)).Top + (XL.Cells(y, X).Height / 2)
        mright = CSng(XL.Range(XL.Cells(1, 1), XL.Cells(yy, xx)).Width - (XL.Cells(yy, xx).Width / 2)) - mleft
        mbottom = XL.Range(XL.Cells(yy, xx), XL.Cells(yy, xx)).Top + (XL.Cells(yy, xx).Height / 2) - mtop

        ' Returns 1 when no colour has been stored, which selects the CurrentColor branch below.
        scolor = GetSetting(EXCELMODELBUILDER, FOLDER, ARROW_COLOR, 1)


        Thing = XL.ActiveSheet.Shapes.AddConnector(XL.msoConnectorStraight, _
            mleft, mtop, mright, mbottom)

        Thing.OnAction = "emptyfn"
        lineCount = lineCount + 1
        ' The static lineCount makes names unique across calls, such as JABS_1 and JABS_2.
        ' deleteLinesInSheet relies on this prefix.
        Thing.Name = "JABS_" & lineCount
        Call Thing.Select()

        With XL.Selection.ShapeRange.Line
            .EndArrowheadStyle = XL.msoArrowheadStealth
            .BeginArrowheadStyle = XL.msoArrowheadOval
            If thickness = 1 Then
                .Weight = 2
                .BeginArrowheadWidth = XL.msoArrowheadWidthMedium
            Else
                .Weight = 1
                .BeginArrowheadWidth = XL.msoArrowheadNarrow
            End If

            If scolor <> 1 Then
                .ForeColor.RGB = scolor
            Else
                If CurrentColor = RGB(51, 153, 204) Then
                    .ForeColor.RGB = CurrentColor
                Else
                    .ForeColor.RGB = CurrentColor - RGB(51, 153, 204)
                End If
            End If
        End With

        Counter = Counter + 1 'Increment the counter
    End Function
    Private Function InSelection(ByVal R As Long, ByVal c As Integer, ByVal topr As Long, ByVal leftc As Integer, ByVal botr As Long, ByVal rightc As Integer) As Boolean
        If R > botr Then InSelection = False : Exit Function
        If R < topr Then InSelection = False : Exit Function
        If c < leftc Then InSelection = False : Exit Function
        If c > rightc Then InSelection = False : Exit Function

        InSelection = True

    End Function
    ''' <summary>
    ''' The character at pos is taken to be a digit, and scanning starts at pos + 1. For "R12C3"
    ''' with pos 2, the scan stops at "C" (c = 4), so Num becomes 12 and newpos 4. At the end of the
    ''' string Mid$ returns an empty string, which also stops the loop.
    ''' </summary>
    Public Sub GetNumber(ByVal s As String, ByVal pos As Integer, ByRef Num As Long, ByRef newpos As Integer)
        Dim c As Integer
        Dim substr As String

        c = pos

        Do
            c = c + 1
            substr = Mid$(s, c, 1)
        Loop While substr Like "#"
        Num = Mid$(s, pos, c - pos)
        newpos = c

    End Sub
    ''' <summary>
    ''' An empty routine whose name matches, ignoring case, the OnAction value set on each
    ''' connector.
    ''' </summary>
    Public Sub EmptyFn()
    End Sub
    Public Sub prcClearAll()
        On Error Resume Next
        XL.ScreenUpdating = False

        ' This removes Excel's own tracer arrows first, then the module's named connectors.
        XL.Selection.Parent.ClearArrows()
        Call deleteLinesInSheet(XL.ActiveSheet)

        Call DeshaceShading()

        Call clear_higlightsx()
        XL.ScreenUpdating = True

        Err.Clear()
    End Sub
    Public Sub DeshaceShading()
        On Error Resume Next
        Dim myselection As Excel.Range
        XL.ScreenUpdating = False
        On Error Resume Next
        myselection = XL.Selection
        If myselection Is Nothing Then
            Exit Sub
        End If
        Call BorraShading(XL.Selection)
        myselection = Nothing
        XL.ScreenUpdating = True
    End Sub
    Public Sub BorraShading(ByVal myRng As Excel.Range)
        On Error Resume Next
        Dim rng As Excel.Range
        Dim removableWhite As Boolean
        Dim Color As Long

        For Each rng In myRng.Cells
            color = rng.Interior.Color
            ' 16777215 is white, the largest RGB value.
            removableWhite = (color = 16777215)
            rng.Interior.Pattern = -4142
            ' After the pattern reset, any non-negative colour other than white is written back,
            ' so only white fills are left cleared.
            If color >= 0 Then
                If Not removableWhite Then rng.Interior.Color = color
            End If

        Next
    End Sub
    Private Sub deleteLinesInSheet(ByVal ws As Excel.Worksheet)
        On Error Resume Next
        If ws Is Nothing Then Exit Sub
        Dim shp As Excel.Shape
        For Each shp In ws.Shapes()
            ' Matches any shape whose name contains "JABS_", not only those with it as a prefix.
            If InStr(1, shp.Name, "JABS_") Then
                shp.Delete()
            End If
        Next shp
    End Sub
End Module
End Namespace
