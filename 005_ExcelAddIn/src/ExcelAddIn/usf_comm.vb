' Builds a report of cell comments on a newly added worksheet, either for the sheet that was
' active or for every worksheet, depending on whether rbtn_sheet is checked. The doit button first
' asks V whether any comments exist and closes the form with a message if none do; only after that
' does AddSheet create the report sheet held in sht. WriteCommentsSheet writes one row per comment
' from row 7, using the shared field i as the next free row, so rows from several sheets follow
' one another. PrettySheet then writes the title and header rows, draws borders through prcLines
' and Casillas, and freezes the panes below the headers.
Imports Microsoft.Office.Interop

Namespace ExcelAddIn
Public Class usf_comm

    Private Sub btn_doit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_doit.Click
        cmdDoit_Click()
    End Sub

    ''' <summary>
    ''' Runs the steps in the order check, add sheet, write, format. Every early exit happens before
    ''' a sheet is added, so a sheet or workbook without comments is left unchanged.
    ''' </summary>
    Private Sub cmdDoit_Click()

        Dim cllComment As Excel.Comment
        Dim bolWBK As Boolean
        Dim wsActiveSheet As Excel.Worksheet
        Dim varRtrn As Boolean
        Dim wsSheet As Excel.Worksheet

        If Me.rbtn_sheet.Checked = True Then
            If V(XL.ActiveSheet) = False Then
                MsgBox("The active sheet doesn't contain comments.", MsgBoxStyle.Exclamation)
                Me.Close()
                Exit Sub
            End If
        Else
            ' Stops at the first worksheet that has comments. If the loop never runs or finds
            ' none, varRtrn stays False and the form closes with a message.
            For Each wsSheet In XL.Worksheets
                varRtrn = V(wsSheet)
                If varRtrn = True Then
                    Exit For
                End If
            Next
            If varRtrn = False Then
                MsgBox("The active workbook doesn't contain comments.", MsgBoxStyle.Exclamation)
                Me.Close()
                Exit Sub
            End If
        End If

        ' True when only the sheet that was active should be reported.
        bolWBK = Me.rbtn_sheet.Checked

        ' Captured before AddSheet, since a sheet added through Sheets.Add becomes the active one.
        wsActiveSheet = XL.ActiveSheet
        ' Row 6 holds the column headers that PrettySheet writes, so comment rows start at 7.
        i = 7
        AddSheet()

        If bolWBK Then
            wsActiveSheet.Activate()
            WriteCommentsSheet(wsActiveSheet)
        Else
            ' Also walks the new report sheet, but a sheet that has just been added has no
            ' comments and adds no rows.
            writeCommentsWBK()
        End If
        ' PrettySheet also turns screen updating back on, which AddSheet leaves off.
        PrettySheet()
        Me.Close()
    End Sub

    ''' <summary>
    ''' Returns True when the sheet has at least one commented cell. SpecialCells raises an error
    ''' instead of returning Nothing when no cells match. On Error Resume Next swallows that error,
    ''' which leaves rg as Nothing and the result False.
    ''' </summary>
    Function V(ByVal wsk As Excel.Worksheet) As Boolean
        On Error Resume Next
        Dim rg As Excel.Range
        Dim rgs As Excel.Range
        rgs = wsk.Cells
        rg = wsk.Cells.SpecialCells(Type:=Excel.XlCellType.xlCellTypeComments)
        If rg Is Nothing Then
            V = False
        Else
            V = True
        End If
    End Function

    ''' <summary>
    ''' Formats the report sheet once its rows are written: a coloured title box in A1:C4, headers
    ''' in row 6, a grid over the header and data block, and frozen panes. It finds the data extent
    ''' through CurrentRegion, so it must run after WriteCommentsSheet.
    ''' </summary>
    Sub PrettySheet()
        On Error Resume Next
        XL.ScreenUpdating = False
        sht.Select()
        sht.Range("A1:C4").Select()
        XL.Selection.Interior.ColorIndex = 33
        prcLines("A1:C4", 1)
        sht.Cells(2, 1).Value = "Comment's report…"
        sht.Cells(2, 1).Font.Bold = True
        sht.Cells(2, 1).Font.Size = 12
        ' The leading apostrophe makes Excel store the timestamp as text instead of converting it
        ' to a date value.
        sht.Cells(3, 1).Value = "'" & Now()
        sht.Cells(3, 1).Font.Bold = True
        sht.Cells(3, 1).Font.Size = 11
        sht.Cells(3, 1).Font.Italic = True
        With sht.Cells(6, 1)
            .Value = "Sheet"
            .Font.Bold = True
        End With
        With sht.Cells(6, 2)
            .Value = "Cell"
            .Font.Bold = True
        End With
        With sht.Cells(6, 3)
            .Value = "Comment's text"
            .Font.Bold = True
        End With
       
        ' From here on, an error jumps to vvv, which still turns screen updating back on.
        On Error GoTo vvv
        prcLines("A6:C6", 3)
        Err.Clear()
        sht.Cells.Columns.AutoFit()
        sht.Cells.Rows.AutoFit()
        XL.ActiveWindow.DisplayGridlines = False
        sht.Range("A6:C6").Select()
        XL.Selection.Interior.ColorIndex = 36
        ' Rows 4 and 5 hold no values, so the current region of A7 is the header row plus every
        ' data row. Casillas draws its grid on this selection.
        sht.Cells(7, 1).CurrentRegion.Select()

        Casillas()

        sht.Cells(7, 1).Select()
        ' With A7 selected, rows 1 to 6, the headers among them, stay frozen and no columns are
        ' frozen.
        XL.ActiveWindow.FreezePanes = True
        XL.ScreenUpdating = True
        Exit Sub
' Reached only on an error after On Error GoTo vvv. It skips the grid and the frozen panes but
' still restores screen updating.
vvv:
        Err.Clear()
        On Error Resume Next
        XL.DisplayAlerts = False
        XL.DisplayAlerts = True
        XL.ScreenUpdating = True
    End Sub


    ''' <summary>
    ''' Creates the report sheet and stores it in sht for the other methods. Screen updating stays
    ''' off until PrettySheet ends. If Add fails, the error is ignored and sht keeps its previous
    ''' value.
    ''' </summary>
    Sub AddSheet()
        On Error Resume Next
        XL.DisplayAlerts = False
        XL.ScreenUpdating = False
        sht = XL.Sheets.Add
        XL.DisplayAlerts = True

    End Sub
    ''' <summary>
    ''' Report sheet that WriteCommentsSheet fills and PrettySheet formats. Only AddSheet assigns
    ''' it.
    ''' </summary>
    Dim sht As Excel.Worksheet
    Sub writeCommentsWBK()
        Dim myShtWB As Excel.Worksheet
        For Each myShtWB In XL.Worksheets
            WriteCommentsSheet(myShtWB)
        Next
    End Sub
    ''' <summary>
    ''' Appends one row per comment of mySht at row i: sheet name, cell address and text. A comment
    ''' that begins with the current user name, a colon and a line feed, compared
    ''' case-insensitively, loses that prefix. For a user name of ABC the prefix is "abc:" plus a
    ''' line feed, lngLen is 5, and Mid from position 6 keeps the rest.
    ''' </summary>
    Sub WriteCommentsSheet(ByVal mySht As Excel.Worksheet)

        Dim cllComment As Excel.Comment
        Dim strTrim As String
        Dim lngLen As Long

        strTrim = LCase(XL.UserName) & ":" & vbLf

        lngLen = Len(strTrim)
        For Each cllComment In mySht.Comments
            ' The comment's parent is its cell, and the cell's parent is the worksheet.
            sht.Cells(i, 1) = cllComment.Parent.Parent.Name
            ' Address(False, False) gives a relative address such as B3 instead of $B$3.
            sht.Cells(i, 2) = cllComment.Parent.Address(False, False)
            If Strings.Left(LCase(cllComment.Text), lngLen) = strTrim Then
                sht.Cells(i, 3) = Mid(cllComment.Text, lngLen + 1)
            Else
                sht.Cells(i, 3) = cllComment.Text
            End If
            i += 1
        Next

    End Sub
    ''' <summary>
    ''' Next free report row, shared across WriteCommentsSheet calls so that several sheets write
    ''' consecutive rows. prcLines declares its own local i, which hides this field inside that
    ''' method.
    ''' </summary>
    Dim i As Long

    ''' <summary>
    ''' Draws thin continuous borders on every edge and inner line of the current selection, with no
    ''' diagonals, which gives a full grid. The caller must select the target range first.
    ''' </summary>
    Sub Casillas()
       
            XL.Selection.Borders(Excel.XlBordersIndex.xlDiagonalDown).LineStyle = Excel.XlLineStyle.xlLineStyleNone
            XL.Selection.Borders(Excel.XlBordersIndex.xlDiagonalUp).LineStyle = Excel.XlLineStyle.xlLineStyleNone
            With XL.Selection.Borders(Excel.XlBordersIndex.xlEdgeLeft)
                .LineStyle = Excel.XlLineStyle.xlContinuous
                .Weight = Excel.XlBorderWeight.xlThin
                .ColorIndex = Excel.XlColorIndex.xlColorIndexAutomatic
            End With
            With XL.Selection.Borders(Excel.XlBordersIndex.xlEdgeTop)
                .LineStyle = Excel.XlLineStyle.xlContinuous
                .Weight = Excel.XlBorderWeight.xlThin
                .ColorIndex = Excel.XlColorIndex.xlColorIndexAutomatic
            End With
            With XL.Selection.Borders(Excel.XlBordersIndex.xlEdgeBottom)
                .LineStyle = Excel.XlLineStyle.xlContinuous
                .Weight = Excel.XlBorderWeight.xlThin
                .ColorIndex = Excel.XlColorIndex.xlColorIndexAutomatic
            End With
            With XL.Selection.Borders(Excel.XlBordersIndex.xlEdgeRight)
                .LineStyle = Excel.XlLineStyle.xlContinuous
                .Weight = Excel.XlBorderWeight.xlThin
                .ColorIndex = Excel.XlColorIndex.xlColorIndexAutomatic
            End With
            With XL.Selection.Borders(Excel.XlBordersIndex.xlInsideVertical)
                .LineStyle = Excel.XlLineStyle.xlContinuous
                .Weight = Excel.XlBorderWeight.xlThin
                .ColorIndex = Excel.XlColorIndex.xlColorIndexAutomatic
            End With
            With XL.Selection.Borders(Excel.XlBordersIndex.xlInsideHorizontal)
                .LineStyle = Excel.XlLineStyle.xlContinuous
                .Weight = Excel.XlBorderWeight.xlThin
                .ColorIndex = Excel.XlColorIndex.xlColorIndexAutomatic
            End With
       
    End Sub
    ''' <summary>
    ''' Draws a thin outline around rng with no inner lines. When Cols is not 1, it then outlines
    ''' each of the first Cols columns of the active cell's current region. In the A6:C6 call with
    ''' Cols 3, A6 is the active cell, so the header and data block gets three boxed columns.
    ''' </summary>
    Sub prcLines(ByVal rng As String, ByVal Cols As Integer)
        On Error Resume Next
        Dim i As Integer
        XL.Range(rng).Select()
        XL.Selection.Borders(Excel.XlBordersIndex.xlDiagonalDown).LineStyle = Excel.XlLineStyle.xlLineStyleNone
        XL.Selection.Borders(Excel.XlBordersIndex.xlDiagonalUp).LineStyle = Excel.XlLineStyle.xlLineStyleNone
        With XL.Selection.Borders(Excel.XlBordersIndex.xlEdgeLeft)
            .LineStyle = Excel.XlLineStyle.xlContinuous
            .Weight = Excel.XlBorderWeight.xlThin
            .ColorIndex = Excel.XlColorIndex.xlColorIndexAutomatic
        End With
        With XL.Selection.Borders(Excel.XlBordersIndex.xlEdgeTop)
            .LineStyle = Excel.XlLineStyle.xlContinuous
            .Weight = Excel.XlBorderWeight.xlThin
            .ColorIndex = Excel.XlColorIndex.xlColorIndexAutomatic
        End With
        With XL.Selection.Borders(Excel.XlBordersIndex.xlEdgeBottom)
            .LineStyle = Excel.XlLineStyle.xlContinuous
            .Weight = Excel.XlBorderWeight.xlThin
            .ColorIndex = Excel.XlColorIndex.xlColorIndexAutomatic
        End With
        With XL.Selection.Borders(Excel.XlBordersIndex.xlEdgeRight)
            .LineStyle = Excel.XlLineStyle.xlContinuous
            .Weight = Excel.XlBorderWeight.xlThin
            .ColorIndex = Excel.XlColorIndex.xlColorIndexAutomatic
        End With
        XL.Selection.Borders(Excel.XlBordersIndex.xlInsideVertical).LineStyle = Excel.XlLineStyle.xlLineStyleNone
        XL.Selection.Borders(Excel.XlBordersIndex.xlInsideHorizontal).LineStyle = Excel.XlLineStyle.xlLineStyleNone
        XL.Range(rng).Select()
        XL.Selection.Borders(Excel.XlBordersIndex.xlDiagonalDown).LineStyle = Excel.XlLineStyle.xlLineStyleNone
        XL.Selection.Borders(Excel.XlBordersIndex.xlDiagonalUp).LineStyle = Excel.XlLineStyle.xlLineStyleNone
        With XL.Selection.Borders(Excel.XlBordersIndex.xlEdgeLeft)
            .LineStyle = Excel.XlLineStyle.xlContinuous
            .Weight = Excel.XlBorderWeight.xlThin
            .ColorIndex = Excel.XlColorIndex.xlColorIndexAutomatic
        End With
        With XL.Selection.Borders(Excel.XlBordersIndex.xlEdgeTop)
            .LineStyle = Excel.XlLineStyle.xlContinuous
            .Weight = Excel.XlBorderWeight.xlThin
            .ColorIndex = Excel.XlColorIndex.xlColorIndexAutomatic
        End With
        With XL.Selection.Borders(Excel.XlBordersIndex.xlEdgeBottom)
            .LineStyle = Excel.XlLineStyle.xlContinuous
            .Weight = Excel.XlBorderWeight.xlThin
            .ColorIndex = Excel.XlColorIndex.xlColorIndexAutomatic
        End With
        With XL.Selection.Borders(Excel.XlBordersIndex.xlEdgeRight)
            .LineStyle = Excel.XlLineStyle.xlContinuous
            .Weight = Excel.XlBorderWeight.xlThin
            .ColorIndex = Excel.XlColorIndex.xlColorIndexAutomatic
        End With
        ' With Cols 1 only rng keeps its outer box. Otherwise the selection widens to the whole
        ' contiguous block around the active cell.
        If Cols = 1 Then
            XL.Range(rng).Select()
        Else
            XL.ActiveCell.CurrentRegion.Select()
        End If
        XL.Selection.Borders(Excel.XlBordersIndex.xlInsideVertical).LineStyle = Excel.XlLineStyle.xlLineStyleNone
        If Not Cols = 1 Then
            For i = 1 To Cols
                XL.ActiveCell.CurrentRegion.Select()
                XL.Selection.Columns(i).Select()
                XL.Selection.Borders(Excel.XlBordersIndex.xlDiagonalDown).LineStyle = Excel.XlLineStyle.xlLineStyleNone
                XL.Selection.Borders(Excel.XlBordersIndex.xlDiagonalUp).LineStyle = Excel.XlLineStyle.xlLineStyleNone
                With XL.Selection.Borders(Excel.XlBordersIndex.xlEdgeLeft)
                    .LineStyle = Excel.XlLineStyle.xlContinuous
                    .Weight = Excel.XlBorderWeight.xlThin
                    .ColorIndex = Excel.XlColorIndex.xlColorIndexAutomatic
                End With
                With XL.Selection.Borders(Excel.XlBordersIndex.xlEdgeTop)
                    .LineStyle = Excel.XlLineStyle.xlContinuous
                    .Weight = Excel.XlBorderWeight.xlThin
                    .ColorIndex = Excel.XlColorIndex.xlColorIndexAutomatic
                End With
                With XL.Selection.Borders(Excel.XlBordersIndex.xlEdgeBottom)
                    .LineStyle = Excel.XlLineStyle.xlContinuous
                    .Weight = Excel.XlBorderWeight.xlThin
                    .ColorIndex = Excel.XlColorIndex.xlColorIndexAutomatic
                End With
                With XL.Selection.Borders(Excel.XlBordersIndex.xlEdgeRight)
                    .LineStyle = Excel.XlLineStyle.xlContinuous
                    .Weight = Excel.XlBorderWeight.xlThin
                    .ColorIndex = Excel.XlColorIndex.xlColorIndexAutomatic
                End With
            Next
        End If
    End Sub

    ''' <summary>
    ''' Closes the form without adding a sheet.
    ''' </summary>
    Private Sub btn_cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_cancel.Click
        Me.Close()
    End Sub
End Class
End Namespace
