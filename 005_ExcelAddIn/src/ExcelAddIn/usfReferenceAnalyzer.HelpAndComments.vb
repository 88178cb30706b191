' Lists, edits, recolours, shows and deletes the cell comments of a chosen workbook and sheet, and
' opens help macros through XL.Run. load_wbks fills cbo_book and selects the active book. That
' selection raises cbo_book_SelectedIndexChanged, which calls Load_sht, and selecting a sheet
' there activates it through clicked_sht. FindComment fills lwCom with one row per comment
' (address, text), and the delete handlers call it again with y1 = 1 so the list stays in step
' without a message box. lwCom rows hold cell addresses that later handlers resolve against the
' sheet named in cbo_sheet.
#Region "Imports"

Imports Microsoft.Office.Interop.Excel

#End Region

Namespace ExcelAddIn
Partial Public Class usfReferenceAnalyzer
    Inherits System.Windows.Forms.UserControl

#Region "Comment watcher"

    Public Sub WhatTheHelpCW()
        On Error Resume Next
        Dim Q As String
        ' The help macro name gets a "DT" suffix only when NAME_ADDIN is exactly "Dashboard
        ' Tools"; On Error Resume Next hides a failed XL.Run, for example when the macro cannot be
        ' run.
        If NAME_ADDIN = "Dashboard Tools" Then
            XL.Run("Help_cellsWatcherDT")
        Else
            XL.Run("Help_cellsWatcher")
        End If

    End Sub
    '--------------------------------------------------------------------------------------------------------
    Public Sub WhatTheHelpNAV()
        On Error Resume Next
        Dim Q As String
        If NAME_ADDIN = "Dashboard Tools" Then
            XL.Run("Help_cellsNavigatorDT")
        Else
            XL.Run("Help_cellsNavigator")
        End If

    End Sub
    '--------------------------------------------------------------------------------------------------------
    Public Sub WhatTheHelpCOMM()
        On Error Resume Next
        Dim Q As String
        If NAME_ADDIN = "Dashboard Tools" Then
            XL.Run("Help_commentDT")
        Else
            XL.Run("Help_comment")
        End If

    End Sub
    Private Sub Button1_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        WhatTheHelpCW()
    End Sub

    Private Sub cmdHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdHelp.Click
        WhatTheHelpNAV()
    End Sub
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        WhatTheHelpCR()
    End Sub
    Private Sub btn_help_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_help.Click
        WhatTheHelpCW()
    End Sub


    Public Sub load_wbks()
        Me.cbo_book.Items.Clear()

        Dim wbks As Workbook
        ' Every workbook name from XL.Workbooks goes into the combo; if none matches the active
        ' workbook name, nothing is selected and Load_sht is not triggered.
        For Each wbks In XL.Workbooks ' Find all workbooks of the application

            Me.cbo_book.Items.Add(wbks.Name)
        Next
        Dim i As Integer
        For i = 0 To Me.cbo_book.Items.Count - 1
            If Me.cbo_book.Items.Item(i).ToString = XL.ActiveWorkbook.Name Then
                Me.cbo_book.SelectedIndex = i ' Select Active Book
                Exit For
            End If
        Next

    End Sub

    Public Sub Load_sht(ByVal wb As String)
        Dim wbk As Workbook
        Dim sht As Object
        wbk = XL.Workbooks(wb)
        ' The workbook is activated first so that XL.ActiveSheet below is a sheet of this book,
        ' letting the loop preselect it.
        wbk.Activate()
        Me.cbo_sheet.Items.Clear()

        For Each sht In wbk.Sheets 'sheet find of each workbook here
            Me.cbo_sheet.Items.Add(sht.Name)
        Next

        Dim i As Integer
        For i = 0 To Me.cbo_sheet.Items.Count - 1
            If Me.cbo_sheet.Items.Item(i).ToString = XL.ActiveSheet.Name Then
                Me.cbo_sheet.SelectedIndex = i ' Select active sheet
                Exit For
            End If
        Next

    End Sub

    Private Sub cbo_book_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbo_book.SelectedIndexChanged
        lwCom.Items.Clear()
        Load_sht(cbo_book.Text)
    End Sub

    Private Sub btn_hide_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_hide.Click
        On Error Resume Next
        ShowHideCom()
    End Sub
    Public Sub ShowHideCom()
        On Error Resume Next
        Dim rCom As Range
        Dim rngCom As Range
        ' SpecialCells raises an error when the sheet has no comments; with Resume Next the
        ' assignment is skipped, rngCom stays Nothing, and the message is shown.
        rngCom = XL.ActiveSheet.Cells.SpecialCells(XlCellType.xlCellTypeComments)
        If rngCom Is Nothing Then
            MsgBox("The active sheet doesn't contain any comment.", MsgBoxStyle.Exclamation, NAME_ADDIN)
            Exit Sub
        End If
        ' Each comment's visibility is flipped on its own, so a sheet with some comments shown and
        ' some hidden keeps a mix, just inverted.
        For Each rCom In rngCom
            rCom.Comment.Visible = Not rCom.Comment.Visible

        Next rCom
        rngCom = Nothing
    End Sub


    Private Sub btn_find_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_find.Click
        FindClick()
    End Sub

    Public Sub FindClick()
        Dim wbk As Workbook
        Dim sht As Worksheet
        Dim rngComToClear As Range

        wbk = XL.Workbooks(Me.cbo_book.Text)

        sht = wbk.Sheets(Me.cbo_sheet.Text)


        FindComment(sht)
    End Sub
    Public Sub FindClick1()
        Dim wbk As Workbook
        Dim sht As Worksheet
        Dim rngComToClear As Range

        wbk = XL.Workbooks(Me.cbo_book.Text)

        sht = wbk.Sheets(Me.cbo_sheet.Text)


        FindComment(sht, 1)
    End Sub
    ''' <summary>
    ''' y1 = 0 shows "Nothing to show" for a sheet without comments, and y1 = 1 exits silently. The
    ''' list is cleared before that check, so an empty sheet always leaves lwCom empty. rngComments
    ''' is used only for that emptiness test; the rows come from wsk.Comments.
    ''' </summary>
    Public Sub FindComment(ByVal wsk As Worksheet, Optional ByVal y1 As Byte = 0)

        On Error Resume Next

        Dim xCmt As Comment
        Dim rngHwksh As Range
        Dim rngComments1() As Range
        Dim rngCom1 As Range
        Dim lngpos As Long
        Dim rngComAct As Range
        Dim Item1 As Object

        rngHwksh = wsk.Cells

        Dim rngComments As Range

        rngComments = wsk.Cells.SpecialCells(XlCellType.xlCellTypeComments)
        lwCom.Items.Clear()
        If rngComments Is Nothing And y1 = Nothing Then
            MsgBox("Nothing to show", MsgBoxStyle.Information, NAME_ADDIN)
            Exit Sub
        ElseIf rngComments Is Nothing And y1 = 1 Then
            Exit Sub

        End If
        Dim u_name, n_name, C_comm As String
        ' The prefix is the lower-cased user name plus ":" and a line feed. For user "Ann" it is
        ' "ann:" & vbLf, so lngpos = 5.
        u_name = LCase(XL.UserName) & ":" & vbLf
        lngpos = Len(u_name)
        Dim arrayU() As String
        Dim i1 As Integer
        Dim lvi As ListViewItem

        For Each xCmt In wsk.Comments
            Item1 = lwCom.Items.Add(xCmt.Parent.Address(False, False))
            ' Comments whose text starts with that prefix (case-insensitive) lose it. With lngpos
            ' = 5, "Ann:" & vbLf & "Check totals" becomes "Check totals". Text longer than 20
            ' characters is cut to 20 and "..." is added, giving 23 characters.
            If Microsoft.VisualBasic.Left(LCase(xCmt.Text), lngpos) = u_name Then
                n_name = Mid(xCmt.Text, lngpos + 1)
                If Len(n_name) > 20 Then
                    n_name = n_name.Substring(0, 20)
                    n_name = n_name & "..."
                End If
                Item1.SubItems.Add(n_name)
            Else
                ' Other comments keep their full text. RTrim drops trailing spaces, then one
                ' trailing line feed is removed, so "Note" & vbLf & "  " becomes "Note".
                C_comm = xCmt.Text()
                C_comm = RTrim(C_comm)
                If Mid(C_comm, Len(C_comm), 1) = vbLf Then
                    C_comm = Mid(C_comm, 1, Len(C_comm) - 1)
                End If
                Item1.SubItems.Add(C_comm)
            End If
        Next xCmt
    End Sub

    Private Sub cbo_sheet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbo_sheet.Click


    End Sub

    Public Sub clicked_sht()
        On Error Resume Next

        Dim sht As Worksheet
        ' The sheet name is resolved in whatever workbook is active, which Load_sht has set to the
        ' book chosen in cbo_book.
        sht = XL.Sheets(Me.cbo_sheet.Text)

        sht.Activate()


    End Sub
    Private Sub cbo_sheet_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbo_sheet.SelectedIndexChanged
        clicked_sht()
    End Sub

    Private Sub btn_report_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_report.Click
        Dim F As New usf_comm
        F.Show()
    End Sub

    Private Sub btn_delete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_delete.Click
        On Error Resume Next
        txt_editCommnet.Text = ""
        Dim wbk As Workbook
        Dim sht As Worksheet
        Dim rngComToClear As Range
        Dim update_v As String
        Dim xCmt As Comment
        Dim rngHwksh As Range
        Dim rngComments As Range
        Dim i1 As Integer
        Dim rngHArr() As Range
        wbk = XL.Workbooks(Me.cbo_book.Text)

        sht = wbk.Sheets(Me.cbo_sheet.Text)

        ' SubItems(0) of a ListView row is the row's own text, here the cell address written by
        ' FindComment, so each selected row clears the comment of that cell.
        For i1 = 0 To lwCom.Items.Count - 1
            If lwCom.Items(i1).Selected = True Then
                update_v = lwCom.Items(i1).SubItems(0).Text

                rngComToClear = sht.Range(update_v)
                delete_CommentRange(rngComToClear)
            End If

        Next
        ' y1 = 1 refreshes the list without the "Nothing to show" message when the last comment
        ' was deleted.
        FindComment(sht, 1)

    End Sub

    Public Sub delete_CommentRange(ByVal rng As Range)
        On Error Resume Next
        Dim rngHArr As Range
        Dim rngTemp2 As Range

        ' The current selection is saved and restored around ClearComments so the user's selection
        ' is unchanged afterwards; Err.Clear discards any error swallowed on the way.
        rngTemp2 = XL.Selection
        rngHArr = rng

        rngHArr.ClearComments()
        XL.ActiveCell.Select()

        rngTemp2.Select()
        Err.Clear()
        rngTemp2 = Nothing


    End Sub

    Private Sub btn_Chcolor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Chcolor.Click
        prcCommentsColor()
    End Sub

    Public Sub prcCommentsColor()
        Dim rCom As Range
        ' The Static j1 keeps its value between calls, so each click applies the next entry of
        ' aCol to every comment, in the cycle 0, 1, 2, 3, 0.
        Static j1 As Byte
        Static aCol(3) As Byte
        Static i1 As Integer
        On Error Resume Next
        Dim rngComAct As Range
        Dim rngCom As Range

        Dim rngThisWrkSheet As Range
        Dim vizibil As Boolean
        If Not rngCom Is Nothing Then
            rngCom = XL.ActiveSheet.Cells.SpecialCells(XlCellType.xlCellTypeComments)
        Else
            rngCom = XL.ActiveSheet.Cells.SpecialCells(XlCellType.xlCellTypeComments)

        End If
        If rngCom Is Nothing Then
            MsgBox("The active sheet doesn't contain any comment.", MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        aCol(0) = 45
        aCol(1) = 40
        aCol(2) = 41
        aCol(3) = 43

        For Each rCom In rngCom

            vizibil = rCom.Comment.Visible
            ' A hidden comment's shape is made visible so it can be selected and filled, and its
            ' original visibility is put back after the colour is set.
            rCom.Comment.Visible = True

            rCom.Comment.Shape.Select(True)
            XL.Selection.ShapeRange.Fill.Visible = -1
            If i1 = Nothing Then
                i1 = XL.Selection.ShapeRange.Fill.ForeColor.SchemeColor
                aCol(4) = i1
            End If
            XL.Selection.ShapeRange.Fill.ForeColor.SchemeColor = aCol(j1)

            rCom.Comment.Shape.Select(False)
            rCom.Comment.Visible = False
            rCom.Comment.Visible = vizibil
        Next rCom
        ' For example, after the fourth click j1 is 3 and returns to 0, so the fifth click reuses
        ' aCol(0).
        If j1 = 3 Then
            j1 = 0
        Else
            j1 = j1 + 1 'next color
        End If

    End Sub

    Private Sub btn_comment_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_DelrngCom.Click
        delete_Selected_rngCom()
    End Sub

    Public Sub delete_Selected_rngCom()
        On Error Resume Next
        Dim rng As Range
        rng = XL.Selection
        Dim sht As Worksheet
        Dim wbk As Workbook
        wbk = XL.ActiveWorkbook
        ' The sheet is looked up by cbo_sheet's name in the active workbook, so the list is
        ' refreshed for that sheet even though the comments were cleared from the selection.
        sht = wbk.Sheets(cbo_sheet.Text)
        delete_CommentRange(rng)
        FindComment(sht, 1)
    End Sub

    Private Sub lwCom_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lwCom.Click
        On Error Resume Next
        Dim up As String, C_comm As String
        ' Only the first selected row is used. Unlike FindComment, the author prefix is kept and
        ' the text is not shortened; only one trailing line feed is dropped.
        up = lwCom.Items(lwCom.SelectedIndices(0)).SubItems(0).Text
        Dim xCmt As Comment
        Dim i2 As String
        Dim rngHArr() As Range
        Dim sht As Worksheet
        sht = XL.Sheets(Me.cbo_sheet.Text)
        Dim rng As Range
        rng = sht.Range(up)
        xCmt = rng.Comment

        C_comm = xCmt.Text
        i2 = Microsoft.VisualBasic.Right(C_comm, 1)
        If i2 = vbLf Then
            C_comm = Mid(C_comm, 1, Len(C_comm) - 1)
        End If
        txt_editCommnet.Text = C_comm


    End Sub

    Private Sub lwCom_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lwCom.SelectedIndexChanged
        Dim up As String, C_comm As String
        ' The Count check keeps SelectedIndices(0) from being read while the selection is empty.
        ' Navigation runs only while chk_comment is checked.
        If chk_comment.Checked = True AndAlso lwCom.SelectedIndices.Count > 0 Then

            up = lwCom.Items(lwCom.SelectedIndices(0)).SubItems(0).Text
            NavigateIntheComents(up)
        End If
    End Sub

#End Region

End Class
End Namespace
