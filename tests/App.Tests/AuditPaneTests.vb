Imports System.Drawing
Imports System.Windows.Forms
Imports Excel = Microsoft.Office.Interop.Excel

''' <summary>
''' The audit pane's jobs, each through the pane's own handlers, on a workbook built here.
''' </summary>
<Collection("host")>
Public Class AuditPaneTests
    ''' <summary>
    ''' xUnit builds this class anew for every test, but h comes from the shared "host" collection
    ''' fixture, so the add-in, its panes and whatever they remember outlive a single test.
    ''' </summary>
    Private ReadOnly h As AddInHost
    ''' <summary>
    ''' The audit pane's control, found by the pane title; every test drives it through its own
    ''' controls and handlers.
    ''' </summary>
    Private ReadOnly p As ExcelAddIn.usfReferenceAnalyzer
    ''' <summary>
    ''' The first sheet of a workbook added for each test; several asserts expect its name to be
    ''' Sheet1.
    ''' </summary>
    Private ReadOnly sh As Excel.Worksheet

    Public Sub New(h As AddInHost)
        Me.h = h
        p = CType(h.Pane("Audit - Panel DT").Control, ExcelAddIn.usfReferenceAnalyzer)
        h.Messages.Clear()
        ' Shown once, as the host shows the pane: its Load opens the companion add-in's BLOCK.JAB.
        p.CreateControl()
        sh = h.App.Workbooks.Add().Sheets(1)
        ' A small model to trace: A3 = A1+A2 = 3 and B3 = A3*2 = 6, so A3 has the precedents A1
        ' and A2 and the one dependent B3.
        sh.Range("A1").Value = 1
        sh.Range("A2").Value = 2
        sh.Range("A3").Value = "=A1+A2"
        sh.Range("B3").Value = "=A3*2"
    End Sub

    Private Shared Function Items(c As ComboBox) As String()
        Return c.Items.Cast(Of Object).Select(Function(x) CStr(x)).ToArray()
    End Function

    <Fact>
    Public Sub TraceListsGoesSelectsAndDrawsArrows()
        Assert.NotNull(h.App.Workbooks("BLOCK.JAB"))
        sh.Range("A3").Select()
        ' Tracing the selected A3 fills both lists, the value list and the warning line: 2
        ' precedents (A1, A2) and 1 dependent (B3).
        Press(p.UseCurrentButton)
        Assert.Equal({"$A$1", "$A$2"}, Items(p.PrecedentListBox))
        Assert.Equal({"$B$3"}, Items(p.DependentListBox))
        Assert.Equal("$A$3 has 2 precedents, 1 dependents.", p.WarningsBox.Text)
        Assert.Equal({"1", "2"}, p.lwxxx.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToArray())
        Press(p.NextPrecedentButton)
        Assert.Equal("$A$2", h.App.ActiveCell.Address)
        Press(p.PreviousPrecedentButton)
        Assert.Equal("$A$1", h.App.ActiveCell.Address)
        Press(p.cmdSelectCells)
        Assert.Equal("$A$1:$A$2", h.App.Selection.Address)
        ' Setting Checked runs the box's change handler directly, without a click, and draws one
        ' arrow for each precedent.
        p.chkShowArrows.Checked = True
        Assert.Equal({"$A$1", "$A$2"}, sh.TracerArrows.Select(Function(a) CStr(a.Item1.Address)).ToArray())
        Press(p.cmdEraseArrows)
        Assert.Empty(sh.TracerArrows)
    End Sub

    <Fact>
    Public Sub TraceOfACellWithoutPrecedents()
        sh.Range("A1").Select()
        h.Answering(Sub() Press(p.UseCurrentButton))
        ' A1 holds a constant, so the trace ends in this message, yet the warning line still
        ' counts A3 as its one dependent.
        Assert.Equal({"Select a cell that contains a valid formula or press the 'Set' button to evaluate a cell."}, h.Messages)
        Assert.Empty(p.PrecedentListBox.Items)
        Assert.Equal("$A$1 has no precedents, 1 dependents.", p.WarningsBox.Text)
        Assert.Empty(p.lwxxx.Items)
    End Sub

    <Fact>
    Public Sub TraceOfAFormulaOnAnotherSheetListsItsCells()
        Dim other As Excel.Worksheet = sh.Parent.Worksheets.Add(After:=sh)
        other.Range("B2").Value = 7
        ' Adding a worksheet makes it the active one, so sh is activated again before its cell
        ' gets the formula.
        sh.Activate()
        sh.Range("C1").Value = "=" & other.Name & "!B2+A1"
        sh.Range("C1").Select()
        Press(p.UseCurrentButton)
        ' The precedent list keeps only A1 of this sheet, while lwxxx lists both cells in formula
        ' order as value, address (subitem 2) and sheet (subitem 3): 7 at B2 of the other sheet,
        ' then 1 at A1 of Sheet1.
        Assert.Equal({"$A$1"}, Items(p.PrecedentListBox))
        Assert.Equal({"7|B2|" & other.Name, "1|A1|Sheet1"}, p.lwxxx.Items.Cast(Of ListViewItem).Select(Function(i) i.Text & "|" & i.SubItems(2).Text & "|" & i.SubItems(3).Text).ToArray())
    End Sub

    <Fact>
    Public Sub TraceOfCellsInTurnListsEachAsAudited()
        For Each a In {"A3", "B3"}
            sh.Range(a).Select()
            Press(p.UseCurrentButton)
        Next
        ' The combo belongs to the shared pane and may still hold cells from earlier tests, so the
        ' check is only that both traced cells are among its items.
        Assert.Subset(New HashSet(Of String)(Items(p.cboLastAuditedCells)), New HashSet(Of String)({"$A$3", "$B$3"}))
    End Sub

    <Fact>
    Public Sub PrecedentsColouredFromThePalette()
        sh.Range("A3").Select()
        Press(p.UseCurrentButton)
        ' The colour form is answered from the timer, which may tick again while the form closes;
        ' hence the guard before the red swatch is checked, chosen and applied.
        h.Answering(Sub() Press(p.cmdColourCells),
            Sub(f As Form)
                Dim c = TryCast(f, ExcelAddIn.usfColor)
                If c Is Nothing OrElse c.IsDisposed Then Exit Sub
                Assert.Equal(Color.FromArgb(255, 0, 0).ToArgb(), c.CB_Red.BackColor.ToArgb())
                c.ActiveControl = c.CB_Red
                Press(c.CB_Red)
                Press(c.cmdApplyColor)
            End Sub)
        ' Excel packs a colour as red + green*256 + blue*65536, so pure red reads 255 on both
        ' precedents, while the traced A3 keeps 16777215, which is &HFFFFFF.
        Assert.Equal({255, 255, 16777215}, {CInt(sh.Range("A1").Interior.Color), CInt(sh.Range("A2").Interior.Color), CInt(sh.Range("A3").Interior.Color)})
    End Sub

    <Fact>
    Public Sub FormulaOverwrittenUndoneAndEvaluated()
        sh.Range("A3").Select()
        Press(p.UseCurrentButton)
        p.txtFormula.Text = "=A1*A2+10"
        ' Answering closes the question box, and A3 then holds the typed formula: 1*2+10 = 12.
        h.Answering(Sub() Press(p.cmdOverWriteIt))
        Assert.Equal({"Do you wish to overwriter the cell's formula?"}, h.Messages)
        Assert.Equal(12.0, sh.Range("A3").Value)
        Press(p.cmd_undo)
        Assert.Equal("=A1+A2", sh.Range("A3").Formula)
        p.txtFormula.Text = "=A1*A2+10"
        ' Select(1, 5) marks the characters A1*A2 of =A1*A2+10, and the tooltip shows that part
        ' evaluated: 1*2 = 2.
        p.txtFormula.Select(1, 5)
        Press(p.cmd_tooltip)
        Assert.Equal("2", p.ToolTip1.GetToolTip(p.txtFormula))
    End Sub
    <Fact>
    Public Sub ModelNavigatorAddsGoesToAndDeletesABookmark()
        sh.Range("B3").Select()
        Press(p.refSelectCell_Button)
        Assert.Equal("Sheet1!$B$3", p.refSelectCell.Text)
        p.txtShortDescription.Text = "total"
        ' Adding a bookmark writes a link formula into the very hidden Model Navigator sheet and
        ' lists the description in capitals, with its address in lstAddresses without the $ signs.
        Press(p.cmdAddCell)
        Dim nav As Excel.Worksheet = sh.Parent.Sheets("Model Navigator")
        Assert.Equal(Excel.XlSheetVisibility.xlSheetVeryHidden, nav.Visible)
        Assert.Equal("=Sheet1!$B$3", nav.Range("A1").Formula)
        Assert.Equal({"TOTAL"}, p.lstOutput.Items.Cast(Of Object).Select(Function(x) CStr(x)).ToArray())
        Assert.Equal("Sheet1!B3", CStr(p.lstAddresses.Items(0)))
        sh.Range("A1").Select()
        ' Setting -1 first makes the move to 0 a real change, so the list's selection handler runs
        ' and goes to B3 even if item 0 was already chosen.
        p.lstOutput.SelectedIndex = -1
        p.lstOutput.SelectedIndex = 0
        Assert.Equal("$B$3", h.App.ActiveCell.Address)
        ' Ticking "upper-left" goes again to the bookmark chosen.
        sh.Range("A1").Select()
        p.chkBrowseByTheSheets.Checked = True
        Assert.Equal("$B$3", h.App.ActiveCell.Address)
        p.chkBrowseByTheSheets.Checked = False
        ' Any box that quitting opens is closed by Answering; afterwards both the list and the
        ' navigator cell are empty.
        h.Answering(Sub() Press(p.cmdQuit))
        Assert.Empty(p.lstOutput.Items)
        Assert.Equal("", CStr(nav.Range("A1").Formula))
    End Sub
    <Fact>
    Public Sub CellWatcherWatchesAnInputStepsItAndUndoes()
        sh.Range("A1").Select()
        Press(p.refSelectCell1_Button)
        Assert.Equal("Sheet1!$A$1", p.refSelectCell1.Text)
        p.txtShortDescription1.Text = "rate"
        ' The first watched cell takes row 1 of the CellWatcher sheet: its kind in A, a link
        ' formula in B and the description, in capitals, in E.
        Press(p.cmdAddCell1)
        Dim cw As Excel.Worksheet = sh.Parent.Sheets("CellWatcher")
        Assert.Equal({"Input", "=Sheet1!A1", "RATE"}, {CStr(cw.Range("A1").Value), CStr(cw.Range("B1").Formula), CStr(cw.Range("E1").Value)})
        Assert.Equal("RATE", p.ListView2.Items(0).Text)
        ' The same description again is refused.
        h.Answering(Sub() Press(p.cmdAddCell1))
        Assert.Equal({"The short description already exists. Change the text."}, h.Messages)
        ' The spinner steps the watched value by the increment; undo puts it back.
        Assert.NotEqual(IntPtr.Zero, p.ListView2.Handle)
        p.ListView2.Items(0).Selected = True
        Assert.Equal("1", p.txtShowValueCell1.Text)
        p.txtIncrementCell.Text = "1"
        ' One step of the increment 1 takes A1 from 1 to 2, and A3 = A1+A2 follows from 3 to 4.
        p.sbPlusLess.Value = 2
        Assert.Equal({2.0, 4.0}, {CDbl(sh.Range("A1").Value), CDbl(sh.Range("A3").Value)})
        ' Undo goes to the watched workbook, also with another one active.
        Dim other As Excel.Workbook = h.App.Workbooks.Add()
        Press(p.cmdUndoChanges)
        Assert.Equal(1.0, sh.Range("A1").Value)
        Assert.Null(other.Sheets(1).Range("A1").Value)
        other.Close(False)
        sh.Parent.Activate()
        ' A change made on the sheet shows in the pane at the next selection.
        sh.Range("A1").Value = 7
        ' The host raises the selection event as a click on B5 would; the pane reads the watched
        ' cell again and shows 7 in subitem 1.
        h.App.RaiseSheetSelectionChange(sh.Range("B5"))
        Assert.Equal("7", p.ListView2.Items(0).SubItems(1).Text)
        ' Ticking "go to reference cell" goes to the watched cell chosen.
        p.ListView2.Items(0).Selected = True
        p.chkGoToReferenceCell.Checked = True
        Assert.Equal("$A$1", h.App.ActiveCell.Address)
        p.chkGoToReferenceCell.Checked = False
    End Sub

    <Fact>
    Public Sub CellWatcherValueTypedChangesTheInputChoosingAnOutputNone()
        For Each c In {"A2", "A3"}
            sh.Range(c).Select()
            Press(p.refSelectCell1_Button)
            p.txtShortDescription1.Text = c
            Press(p.cmdAddCell1)
        Next
        Assert.NotEqual(IntPtr.Zero, p.ListView2.Handle)
        p.ListView2.Items(0).Selected = True
        ' A value typed in the box goes into the input and the output follows; undo puts it back.
        p.txtShowValueCell1.Text = "8"
        ' Typing 8 sets A2 to 8, so A3 = A1+A2 = 1+8 = 9.
        Assert.Equal({8.0, 9.0}, {CDbl(sh.Range("A2").Value), CDbl(sh.Range("A3").Value)})
        Press(p.cmdUndoChanges)
        Assert.Equal(2.0, sh.Range("A2").Value)
        ' Choosing an output, with "go to" ticked, writes nothing into an input.
        sh.Range("A2").Value = 5
        p.chkGoToReferenceCell.Checked = True
        ' The output list also needs its window before choosing item 0 raises its handler; A2
        ' keeping 5 shows that nothing was written into it.
        Assert.NotEqual(IntPtr.Zero, p.ListView1.Handle)
        p.ListView1.Items(0).Selected = True
        p.chkGoToReferenceCell.Checked = False
        Assert.Equal(5.0, sh.Range("A2").Value)
    End Sub

    <Fact>
    Public Sub CommentsNewFoundOverwrittenGoneToHiddenAndDeleted()
        ' The list keeps its selection once it has a window, as it has on screen.
        Assert.NotEqual(IntPtr.Zero, p.lwCom.Handle)
        ' Typing the names into the book and sheet boxes sets the scope that Find searches.
        p.cbo_book.Text = sh.Parent.Name
        p.cbo_sheet.Text = sh.Name
        h.Answering(Sub() Press(p.btn_find))
        Assert.Equal({"Nothing to show"}, h.Messages)
        sh.Range("C1").Select()
        Press(p.btn_new)
        Assert.True(sh.Range("C1").Comment.Visible)
        ' The new comment's box is the Selection: its text is bold, not the cell's.
        Assert.True(h.App.Selection.Font.Bold)
        Assert.False(sh.Range("C1").Font.Bold)
        Press(p.btn_find)
        Assert.Equal("C1", p.lwCom.Items(0).Text)
        p.lwCom.Items(0).Selected = True
        p.txt_editCommnet.Text = "check the total"
        Press(p.btn_over)
        Assert.Equal("check the total", sh.Range("C1").Comment.Text())
        ' Ticking "go to" goes to the chosen comment's cell, and so does choosing one while it is ticked.
        sh.Range("A1").Select()
        p.lwCom.Items(0).Selected = True
        p.chk_comment.Checked = True
        Assert.Equal("$C$1", h.App.ActiveCell.Address)
        sh.Range("A1").Select()
        ' Clearing the selection first makes the next Selected = True a real change, so the list
        ' handler runs again while the box is ticked.
        p.lwCom.Items(0).Selected = False
        p.lwCom.Items(0).Selected = True
        Assert.Equal("$C$1", h.App.ActiveCell.Address)
        p.chk_comment.Checked = False
        Press(p.btn_hide)
        Assert.False(sh.Range("C1").Comment.Visible)
        p.lwCom.Items(0).Selected = True
        Press(p.btn_delete)
        Assert.Null(sh.Range("C1").Comment)
        Assert.Empty(p.lwCom.Items)
    End Sub

    <Fact>
    Public Sub CommentsColouredInTurn()
        h.Answering(Sub() Press(p.btn_Chcolor))
        Assert.Equal({"The active sheet doesn't contain any comment."}, h.Messages)
        sh.Range("B2").AddComment("rate")
        Press(p.btn_Chcolor)
        ' Each press recolours the sheet's comments with the next scheme colour, 45 then 40, and
        ' leaves the comment hidden.
        Assert.Equal(45, sh.Range("B2").Comment.Shape.Fill.ForeColor.SchemeColor)
        Assert.False(sh.Range("B2").Comment.Visible)
        Press(p.btn_Chcolor)
        Assert.Equal(40, sh.Range("B2").Comment.Shape.Fill.ForeColor.SchemeColor)
    End Sub

    <Fact>
    Public Sub CommentsReportListsTheSheetsComments()
        ' The comment begins with the user name and a line feed; the report's row 7 shows only the
        ' text after it, beside the sheet and the cell.
        sh.Range("B2").AddComment(h.App.UserName & ":" & vbLf & "rate used")
        Press(p.btn_report)
        ' Press returns while the report form is still open, so it is found among the open forms.
        Dim report = Application.OpenForms.OfType(Of ExcelAddIn.usf_comm)().Single()
        report.rbtn_sheet.Checked = True
        h.Answering(Sub() Press(report.btn_doit))
        Assert.Empty(h.Messages)
        Dim rep As Excel.Worksheet = h.App.ActiveSheet
        Assert.NotEqual(sh.Name, rep.Name)
        Assert.Equal({"Sheet1", "B2", "rate used"}, {CStr(rep.Range("A7").Value), CStr(rep.Range("B7").Value), CStr(rep.Range("C7").Value)})
    End Sub

    <Fact>
    Public Sub CommentGoneToTakesTheColour()
        sh.Range("B2").AddComment("rate")
        Assert.NotEqual(IntPtr.Zero, p.lwCom.Handle)
        p.cbo_book.Text = sh.Parent.Name
        p.cbo_sheet.Text = sh.Name
        Press(p.btn_find)
        p.lwCom.Items(0).Selected = True
        p.chk_comment.Checked = True
        p.chk_comment.Checked = False
        Press(p.btn_Chcolor)
        ' xUnit does not fix the order of tests and the shared pane keeps its place in the
        ' four-colour cycle, so any of the four colours is accepted.
        Assert.Contains(sh.Range("B2").Comment.Shape.Fill.ForeColor.SchemeColor, {45, 40, 41, 43})
        ' Three more clicks bring the four-colour cycle back to where the other test expects it.
        For i = 1 To 3 : Press(p.btn_Chcolor) : Next
    End Sub

    <Fact>
    Public Sub LinkManagerListsGoesToChangesAndBreaksAnInternalLink()
        Dim other As Excel.Worksheet = sh.Parent.Worksheets.Add(After:=sh)
        other.Range("A1").Value = 4
        ' other!B1 links back to Sheet1 and Sheet1!C1 = other!A1+1 = 5; the grid lists only the
        ' active sheet's link.
        other.Range("B1").Value = "=" & sh.Name & "!A1"
        sh.Activate()
        sh.Range("C1").Value = "=" & other.Name & "!A1+1"
        h.Answering(Sub() Press(p.cmd_Linkmanager))
        Dim w = Application.OpenForms.OfType(Of ExcelAddIn.usfLinksWizard)().Single()
        Try
            Assert.Empty(h.Messages)
            Dim row = Assert.Single(w.DataGridView1.Rows.Cast(Of DataGridViewRow)())
            Assert.Equal({"'Sheet1'!C1", "5", "=" & other.Name & "!A1+1"}, row.Cells.Cast(Of DataGridViewCell)().Select(Function(c) CStr(c.Value)).ToArray())
            sh.Range("A1").Select()
            Press(w.cmdGo)
            Assert.Equal("$C$1", h.App.ActiveCell.Address)
            Dim third As Excel.Worksheet = sh.Parent.Worksheets.Add(After:=other)
            third.Range("A1").Value = 10
            sh.Activate()
            Press(w.ChangeSheet)
            Dim cs = Application.OpenForms.OfType(Of ExcelAddIn.UsfChangeSource)().Single()
            cs.ListBox1.SelectedItem = other.Name
            cs.ListBox2.SelectedItem = third.Name
            ' The change form gets the old sheet, the new one and the item option; once the
            ' question is closed, C1 reads from the third sheet.
            cs.rbt_item.Checked = True
            h.Answering(Sub() Press(cs.btn_ok))
            Assert.Equal({"Are you sure to want to change the internal link(s)?"}, h.Messages)
            Assert.Equal("=" & third.Name & "!A1+1", sh.Range("C1").Formula)
            h.Messages.Clear()
            ' Typed into the sheet box, "All worksheets" lists every sheet's links once the grid is read again.
            w.cboSheet.Text = "All worksheets"
            h.Answering(Sub() Press(w.cmdInternalBreak))
            Assert.Equal({"Are you sure to break the selected link?"}, h.Messages)
            ' Breaking leaves the formula's value in the cell: third!A1+1 = 10+1 = 11.
            Assert.False(sh.Range("C1").HasFormula)
            Assert.Equal(11.0, sh.Range("C1").Value)
            h.Answering(Sub() Press(w.cmdInternalReport))
            Assert.True(h.App.DisplayAlerts)
            ' The report names each link's own sheet.
            Assert.Equal({other.Name, "B1"}, {h.App.ActiveSheet.Range("A7").Value, h.App.ActiveSheet.Range("B7").Value})
        Finally
            ' Closing the wizard keeps it out of later tests' single-form lookups.
            w.Close()
        End Try
    End Sub

    <Fact>
    Public Sub LinkManagerListsChangesTheSourceOfAndBreaksAnExternalLink()
        Dim dir = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName()) & Path.DirectorySeparatorChar
        Directory.CreateDirectory(dir)
        For Each f In {"src", "new"}
            Dim b As Excel.Workbook = h.App.Workbooks.Add()
            b.Sheets(1).Range("A1").Value = If(f = "src", 4, 10)
            b.SaveAs(dir & f & ".xlsx")
            b.Close()
        Next
        sh.Parent.Activate()
        sh.Range("C1").Value = "='" & dir & "[src.xlsx]Sheet1'!A1+1"
        Assert.Equal(5.0, sh.Range("C1").Value)
        h.Answering(Sub() Press(p.cmd_Linkmanager))
        Dim w = Application.OpenForms.OfType(Of ExcelAddIn.usfLinksWizard)().Single()
        Dim listed = Function() w.DataGridView2.Rows.Cast(Of DataGridViewRow)().Select(Function(r) String.Join("|", r.Cells.Cast(Of DataGridViewCell)().Select(Function(c) CStr(c.Value)))).ToArray()
        Try
            Assert.Empty(h.Messages)
            Assert.Equal({"'Sheet1'!C1|src.xlsx|" & dir}, listed())
            ' The new source is the file chosen in the open dialog.
            h.Answering(Sub() Press(w.cmdChangeSource), Sub(f As Form) ChooseFile(f, dir & "new.xlsx"))
            Assert.Empty(h.Messages)
            Assert.Equal("='" & dir & "[new.xlsx]Sheet1'!A1+1", sh.Range("C1").Formula)
            Assert.Equal(11.0, sh.Range("C1").Value)
            Assert.Equal({"'Sheet1'!C1|new.xlsx|" & dir}, listed())
            ' Update reads the source file again.
            Dim nb As Excel.Workbook = h.App.Workbooks.Open(dir & "new.xlsx")
            ' The new source is changed on disk while the link still shows 11, so update has to
            ' read the file again to give 20+1 = 21.
            nb.Sheets(1).Range("A1").Value = 20
            nb.Save()
            nb.Close()
            sh.Parent.Activate()
            Press(w.cmdUpdateValues)
            Assert.Equal(21.0, sh.Range("C1").Value)
            ' Breaking the links to that file leaves their values.
            w.cboBooks.SelectedItem = "new.xlsx"
            ' Index 1 with new.xlsx chosen breaks only that file's links; the message is checked
            ' by its start alone.
            w.CmbBreakLink.SelectedIndex = 1
            h.Answering(Sub() Press(w.btn_break))
            Assert.StartsWith("All links to the 'new.xlsx' file", Assert.Single(h.Messages))
            Assert.False(sh.Range("C1").HasFormula)
            Assert.Equal(21.0, sh.Range("C1").Value)
            Assert.Empty(listed())
        Finally
            w.Close()
        End Try
    End Sub

    <Fact>
    Public Sub LinkManagerBreakingAllExternalLinksLeavesOtherFormulasNamingAWorkbook()
        Dim file = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName() & ".xlsx")
        Dim b As Excel.Workbook = h.App.Workbooks.Add()
        b.Sheets(1).Range("A1").Value = 4
        b.SaveAs(file)
        b.Close()
        sh.Parent.Activate()
        sh.Range("C1").Value = "='" & Path.GetDirectoryName(file) & Path.DirectorySeparatorChar & "[" & Path.GetFileName(file) & "]Sheet1'!A1+1"
        sh.Range("D1").Value = "=LEN(""a.xls"")"
        h.Answering(Sub() Press(p.cmd_Linkmanager))
        Dim w = Application.OpenForms.OfType(Of ExcelAddIn.usfLinksWizard)().Single()
        Try
            ' Index 2 breaks every external link; D1 names an .xls file only inside a string, so
            ' it is no link and keeps its formula.
            w.CmbBreakLink.SelectedIndex = 2
            h.Answering(Sub() Press(w.btn_break))
            Assert.False(sh.Range("C1").HasFormula)
            Assert.Equal(5.0, sh.Range("C1").Value)
            Assert.True(sh.Range("D1").HasFormula)
        Finally
            w.Close()
        End Try
    End Sub

    ''' <summary>Types the file's full name in the open dialog and opens it.</summary>
    Private Shared Sub ChooseFile(f As Form, file As String)
        ' walk collects the form and every nested control, depth first, so the box and the button
        ' are found at any depth.
        Dim all As New List(Of Control)
        Dim walk As Action(Of Control) = Sub(c)
                                             all.Add(c)
                                             For Each x As Control In c.Controls : walk(x) : Next
                                         End Sub
        walk(f)
        ' The first editable combo is taken as the file-name box, and the Open button is matched
        ' with its mnemonic & removed.
        Dim box = all.OfType(Of ComboBox)().FirstOrDefault(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown)
        Dim open = all.OfType(Of Button)().FirstOrDefault(Function(b) b.Text.Replace("&", "") = "Open")
        If box Is Nothing OrElse open Is Nothing Then Exit Sub
        box.Text = file
        open.PerformClick()
    End Sub

    <Fact>
    Public Sub ToolLaunchersRunTheCompanionMacros()
        Press(p.cmd_troubletest)
        Press(p.cmd_SpreadsheetMap)
        ' Only the last two entries of the host's macro log are checked, each cut after its first
        ' ": ", so entries from earlier tests do not matter.
        Assert.Equal({"'Model Builder for Excel.xlam'!Show_frmAuditorTroubleTest_debug()", "'Model Builder for Excel.xlam'!Show_frmAuditorSpreadsheetMap_debug()"},
                     h.App.MacroLog.Skip(h.App.MacroLog.Count - 2).Select(Function(l) l.Substring(l.IndexOf(": ") + 2)).ToArray())
    End Sub
End Class
