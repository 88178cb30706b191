' Builds a report of cell comments on a newly added worksheet, taken from either the active sheet
' alone or every worksheet in the workbook, depending on which radio button is checked. The doit
' button runs cmdDoit_Click, which first uses V to confirm that at least one comment exists. It
' then calls AddSheet, the comment writer and PrettySheet, in that order. The form-level sht holds
' the report sheet created by AddSheet, and i holds the next free report row. Both are shared by
' the writing and formatting methods, so AddSheet must run before any writing and i must be reset
' to 7 before each run.
Imports Excel = Microsoft.Office.Interop.Excel

Namespace Generador
Public Class usfcomm1
    ''' <summary>
    ''' Next report row to write. It starts at 7 so that rows 1 to 6 stay free for the title block
    ''' and column headings that PrettySheet fills in, and it advances by one for each comment
    ''' written.
    ''' </summary>
    Private i As Long
    ''' <summary>
    ''' Report worksheet created by AddSheet. Every write and format call targets it, so it is
    ''' Nothing until AddSheet has run.
    ''' </summary>
    Private sht As Excel.Worksheet
    Private Sub btn_doit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_doit.Click

        cmdDoit_Click()

    End Sub
    Private Sub cmdDoit_Click()
        Dim n As Boolean
        Dim c As Excel.Comment
        Dim t As Excel.Worksheet

        ' With rbtn_sheet checked, only the active sheet is checked and later reported; otherwise
        ' every worksheet is scanned. Either way, finding no comments shows a warning and closes
        ' the form before any report sheet is added.
        If rbtn_sheet.Checked Then
            'Check if active sheet contains comments
            If Not V(CType(XL.ActiveSheet, Excel.Worksheet)) Then
                MsgBox("The active sheet doesn't contain comments.", vbExclamation)
                Me.Close()
                Exit Sub
            End If
        Else
            'Check if active workbook contains comments
            For Each t In XL.Worksheets
                ' Stops at the first worksheet that has comments. n stays False if none has any,
                ' including when there are no worksheets at all.
                n = V(t)
                If n Then Exit For
            Next
            If Not n Then
                MsgBox("The active workbook doesn't contain comments.", vbExclamation)
                Me.Close()
                Exit Sub
            End If
        End If


        Dim optionAllinbook As Boolean
        Dim activeSht As Excel.Worksheet

        ' The flag is True when rbtn_sheet is checked, so the True branch below reports only the
        ' active sheet.
        optionAllinbook = rbtn_sheet.Checked
        ' Captured before AddSheet, because adding a sheet makes the new sheet active and
        ' ActiveSheet would then return the report sheet.
        activeSht = CType(XL.ActiveSheet, Excel.Worksheet)
        i = 7 'Fila inicial para empezar a escribir los comentarios en el informe
        AddSheet() 'Añadimos la hoja del informe


        'Opción externa del formulario se puede añadir o no

        If optionAllinbook Then 'Si es toda la hoja
            activeSht.Activate()
            WriteCommentsSheet(activeSht)
        Else 'Si es todo el libro

            ' The loop also visits the new report sheet, which adds no rows because it was just
            ' created empty.
            writeCommentsWBK()

        End If

        ' Formatting runs after writing because it autofits to the written text and borders the
        ' block from row 7 down.
        PrettySheet()

        Me.Close()

    End Sub


    ''' <summary>
    ''' Returns True when the sheet has at least one comment. SpecialCells raises an error when no
    ''' cell matches; under On Error Resume Next that leaves ra1 as Nothing, and the function
    ''' returns its default False.
    ''' </summary>
    Function V(ByVal wsk As Excel.Worksheet) As Boolean
        On Error Resume Next
        Dim ra1 As Excel.Range

        With wsk.Cells
            ra1 = wsk.Cells.SpecialCells(Excel.XlCellType.xlCellTypeComments)
        End With

        If ra1 Is Nothing Then Exit Function

        V = True
    End Function

    Sub PrettySheet()
        On Error Resume Next

        ' Errors in the title and heading steps below are ignored, so a failed format step does
        ' not stop the report.
        XL.ScreenUpdating = False

        'Do Pretty things to the sheet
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
        sht.Cells(6, 1).Value = "Sheet"
        sht.Cells(6, 1).Font.Bold = True
        sht.Cells(6, 2).Value = "Cell"
        sht.Cells(6, 2).Font.Bold = True
        sht.Cells(6, 3).Value = "Comment's text"
        sht.Cells(6, 3).Font.Bold = True

        ' From here an error jumps to KO, which turns screen updating back on so the window is not
        ' left frozen.
        On Error GoTo KO

        prcLines("A6:C6", 3) 'Agrega lìneas a la fila de cabecera con los títulos que formatee-mos un poco mas adelante

        Err.Clear()

        ' Autofit runs after both the headings and the comment rows exist, so column widths fit
        ' the longest text in each column.
        sht.Cells.Columns.AutoFit()
        sht.Cells.Rows.AutoFit()
        XL.ActiveWindow.DisplayGridlines = False

        sht.Range("A6:C6").Select()
        XL.Selection.Interior.ColorIndex = 36 'Sombrear los títulos
        ' CurrentRegion from A7 spans the contiguous block from the row 6 headings to the last
        ' written row, since row 5 is left empty. Casillas then draws a full grid over that
        ' selection.
        sht.Cells(7, 1).CurrentRegion.Select()
        Casillas()
        sht.Cells(7, 1).Select() 'nos pone justo debajo de la cabecera sobre la que se trabajará 
        ' With A7 selected, freezing panes on the active report window keeps rows 1 to 6 visible
        ' while scrolling.
        XL.ActiveWindow.FreezePanes = True 'inmoviliza los títulos de las columas para que no salgan en el resto de hojas del libro
        XL.ScreenUpdating = True
        Exit Sub
KO:
        Err.Clear()
        On Error Resume Next
        XL.DisplayAlerts = False
        XL.DisplayAlerts = True
        XL.ScreenUpdating = True
    End Sub


    ''' <summary>
    ''' Adds a new sheet and stores it in sht. With errors ignored, a failed add leaves sht
    ''' unchanged. Screen updating is left off here and turned back on at the end of PrettySheet.
    ''' </summary>
    Sub AddSheet()
        '''''''''''''''''''''''''''''''''
        ' Añadir una hoja con el informe
        '--------------------------------
        On Error Resume Next

        XL.DisplayAlerts = False
        XL.ScreenUpdating = False

        sht = CType(XL.Sheets.Add, Excel.Worksheet)

        XL.DisplayAlerts = True

    End Sub

    ''' <summary>
    ''' Writes every worksheet's comments one after another into the same report, relying on the
    ''' shared row counter i to continue where the previous sheet ended.
    ''' </summary>
    Sub writeCommentsWBK()
        Dim mysht As Excel.Worksheet

        For Each mysht In XL.Worksheets
            WriteCommentsSheet(mysht)
        Next

    End Sub
    ''' <summary>
    ''' Appends one report row per comment in mySht: sheet name in column A, cell address in B and
    ''' comment text in C, advancing i each time.
    ''' </summary>
    Sub WriteCommentsSheet(ByVal mySht As Excel.Worksheet)
        '''''''''''''''''''''''''''''''''''''''''''''''''''''
        ' Escribir los comentarios presentes en la hoja...
        '---------------------------------------------------

        Dim LUserName As Long
        Dim userName As String
        Dim commentsSht As Excel.Comment


        ' Prefix made of the user name, a colon and a line feed, lowercased so that the comparison
        ' below ignores case.
        userName = LCase(XL.UserName) & ":" & vbLf
        LUserName = Len(userName)

        For Each commentsSht In mySht.Comments
            'Loops through every comment in the sheet and writes it to the report
            sht.Cells(i, 1) = commentsSht.Parent.Parent.Name
            ' Passing False twice gives a relative address such as B4, with no dollar signs.
            sht.Cells(i, 2) = commentsSht.Parent.Address(False, False)

            ' Strips the user-name prefix when present. Example: user name User1 gives the prefix
            ' user1: plus a line feed, length 7. Text starting with User1: and a line feed
            ' followed by Check totals passes the test, and Mid from position 8 writes just Check
            ' totals. Text without the prefix is written unchanged.
            If Strings.Left(LCase(commentsSht.Text), LUserName) = userName Then
                sht.Cells(i, 3) = Mid(commentsSht.Text, LUserName + 1)
            Else
                sht.Cells(i, 3) = commentsSht.Text
            End If
            i = i + 1
        Next

    End Sub

    ''' <summary>
    ''' Draws thin automatic-colour borders on every outer edge and every inside line of the current
    ''' selection, and clears diagonals. The caller must select the target range first.
    ''' </summary>
    Sub Casillas()

        With XL.Selection.Borders(Excel.XlBordersIndex.xlDiagonalDown)
            .LineStyle = Excel.XlLineStyle.xlLineStyleNone
        End With

        With XL.Selection.Borders(Excel.XlBordersIndex.xlDiagonalUp)
            .LineStyle = Excel.XlLineStyle.xlLineStyleNone
        End With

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
    ''' Outlines the range named by rng. With Cols equal to 1, the range gets an outside border
    ''' only. Otherwise, each of the first Cols columns of the active cell's current region is boxed
    ''' separately. The selection is moved as a side effect.
    ''' </summary>
    Sub prcLines(ByVal rng As String, ByVal Cols As Integer)
        '''''''''''''''''''''''''''''''''''''''''''''
        ' Formatea el rango señalado
        '---------------------------------------------

        On Error Resume Next
        ' Local counter that shadows the form's row counter i, so looping here leaves the report's
        ' next row untouched.
        Dim i As Integer

        With XL

            .Range(rng).Select()

            With XL.Selection.Borders(Excel.XlBordersIndex.xlDiagonalDown)
                .LineStyle = Excel.XlLineStyle.xlLineStyleNone
            End With

            With XL.Selection.Borders(Excel.XlBordersIndex.xlDiagonalUp)
                .LineStyle = Excel.XlLineStyle.xlLineStyleNone
            End With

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
                .LineStyle = Excel.XlLineStyle.xlLineStyleNone
            End With

            With XL.Selection.Borders(Excel.XlBordersIndex.xlInsideHorizontal)
                .LineStyle = Excel.XlLineStyle.xlLineStyleNone
            End With

            .Range(rng).Select()
            With XL.Selection.Borders(Excel.XlBordersIndex.xlDiagonalDown)
                .LineStyle = Excel.XlLineStyle.xlLineStyleNone
            End With

            With XL.Selection.Borders(Excel.XlBordersIndex.xlDiagonalUp)
                .LineStyle = Excel.XlLineStyle.xlLineStyleNone
            End With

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

            ' After Select, the active cell is the first cell of rng, so CurrentRegion grows from
            ' there. For A6:C6, called after writing, that region covers the headings plus every
            ' comment row.
            If Cols = 1 Then
                .Range(rng).Select()
            Else
                .ActiveCell.CurrentRegion.Select()
            End If
            With XL.Selection.Borders(Excel.XlBordersIndex.xlInsideVertical)
                .LineStyle = Excel.XlLineStyle.xlLineStyleNone
            End With

            If Cols <> 1 Then
                ' Each pass reselects the region and then only its column i, so each column gets
                ' its own outline. This gives vertical lines between columns without horizontal
                ' lines between rows.
                For i = 1 To Cols
                    .ActiveCell.CurrentRegion.Select()
                    .Selection.Columns(i).Select()


                    With XL.Selection.Borders(Excel.XlBordersIndex.xlDiagonalDown)
                        .LineStyle = Excel.XlLineStyle.xlLineStyleNone
                    End With

                    With XL.Selection.Borders(Excel.XlBordersIndex.xlDiagonalUp)
                        .LineStyle = Excel.XlLineStyle.xlLineStyleNone
                    End With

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
        End With
    End Sub

    ''' <summary>
    ''' Closes the form without checking comments or adding a report sheet.
    ''' </summary>
    Private Sub btn_cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_cancel.Click
        Me.Close()
    End Sub
End Class
End Namespace
