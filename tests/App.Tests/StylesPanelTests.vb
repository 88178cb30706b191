Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Windows.Forms
Imports ClosedXML.Excel
Imports Microsoft.Win32
Imports Excel = Microsoft.Office.Interop.Excel

''' <summary>
''' The styles and images panel (UserControl1) in the host. The install folder is a copy
''' of the one shipped with the add-in (005_ExcelAddIn/src/XMB), named by HKCU\Software\XMB_DIR
''' value DIR before the pane is first shown (its Load).
''' </summary>
<Collection("host")>
Public Class StylesPanelTests
    ''' <summary>
    ''' Shared across instances because xUnit builds a new test class for every test, and the copy
    ''' of the install folder must be made once.
    ''' </summary>
    Private Shared dir As String
    Private ReadOnly h As AddInHost
    Private ReadOnly uc As ExcelAddIn.UserControl1

    Public Sub New(h As AddInHost)
        Me.h = h
        uc = CType(h.Pane("Styles - Panel").Control, ExcelAddIn.UserControl1)
        ' Only the first construction copies the folder and writes the registry value; later ones
        ' reuse dir and return before WaitOnLoad and CreateControl.
        If dir IsNot Nothing Then Return
        dir = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Dim shipped = AddInHost.Xmb
        For Each f In Directory.GetFiles(shipped, "*", SearchOption.AllDirectories)
            ' The tail of each source path after the shipped root is appended to dir, so the
            ' subfolder layout is kept; e.g. shipped\resources\a.png becomes dir\resources\a.png.
            Dim t = dir & f.Substring(shipped.Length)
            Directory.CreateDirectory(Path.GetDirectoryName(t))
            File.Copy(f, t)
        Next
        ' Must be written before CreateControl below, which raises the panel's Load that reads
        ' this value.
        Registry.SetValue("HKEY_CURRENT_USER\Software\XMB_DIR", "DIR", dir)
        ' Under Mono a picture box loads its ImageLocation on pool threads unless told to wait, and
        ' without the host's message loop those loads can lock up the run.
        WaitOnLoad(uc)
        uc.CreateControl()
    End Sub

    ''' <summary>
    ''' Walks the control tree depth-first, so picture boxes nested inside group boxes are reached
    ''' too.
    ''' </summary>
    Private Shared Sub WaitOnLoad(c As Control)
        If TypeOf c Is PictureBox Then CType(c, PictureBox).WaitOnLoad = True
        For Each k As Control In c.Controls
            WaitOnLoad(k)
        Next
    End Sub

    Private Function Find(Of T As Control)(name As String) As T
        ' Searches all descendants; Single throws if the name is missing or repeated, so a renamed
        ' control fails the test at once.
        Return CType(uc.Controls.Find(name, True).Single(), T)
    End Function

    ''' <summary>Clicks the control (a button, a style tile, a preview) and returns the macro calls it logged.</summary>
    Private Function Click(name As String) As List(Of String)
        Dim n = h.App.MacroLog.Count
        Press(Find(Of Control)(name))
        ' Keeps only the log entries this click added, each cut after its first ": "; e.g. "x:
        ' Main_apply()" yields "Main_apply()".
        Return h.App.MacroLog.Skip(n).Select(Function(l) l.Substring(l.IndexOf(": ") + 2)).ToList()
    End Function

    Private Sub Template(name As String)
        ' Picks the template the way a user would, through the combo's selection, rather than by
        ' writing the stored setting.
        Find(Of ComboBox)("ComboBox1").SelectedItem = name
    End Sub

    Private ReadOnly Property Page As String
        Get
            Return Find(Of Label)("lbl_arrows_num").Text
        End Get
    End Property

    Private Function Sheet() As Excel.Worksheet
        Return CType(h.App.ActiveSheet, Excel.Worksheet)
    End Function

    ''' <summary>Selects the cell, clicks the preview and returns the picture it inserted.</summary>
    Private Function Insert(cell As String, preview As String) As Excel.Shape
        h.App.Range(cell).Select()
        ' Counting shapes before and after proves exactly one picture was added; the new one is
        ' then taken as the last in the collection.
        Dim n = Sheet().Shapes.Count
        Click(preview)
        Assert.Equal(n + 1, Sheet().Shapes.Count)
        Return Sheet().Shapes(n + 1)
    End Function

    <Fact>
    Public Sub LoadListsTemplatesAndThemesAndOpensThePanelBooks()
        ' Sorted before comparing, because the order in which the panel lists templates is not
        ' what this test checks.
        Assert.Equal({"Active book", "Blue", "Green"}, Find(Of ComboBox)("ComboBox1").Items.Cast(Of String).OrderBy(Function(s) s))
        Assert.Contains("Plain", Find(Of ComboBox)("cbo_colors").Items.Cast(Of String))
        Assert.Contains(h.App.MacroLog, Function(l) l.EndsWith("'Model Builder for Excel.xlam'!open_emb_panel()"))
    End Sub

    <Fact>
    Public Sub TemplateCategoryAndTileApplyThatStyle()
        Template("Blue")
        Assert.Equal("Blue", GetSetting("sp_styles", "templates", "name"))
        Click("Button3")
        Assert.Equal({"verifique_close()", "Main_apply()"}, Click("T4"))
        ' The stored case "3-4" pairs the category chosen with Button3 with tile 4.
        Assert.Equal("3-4", GetSetting("sp_styles", "Iteracion", "Case"))
    End Sub

    <Fact>
    Public Sub ReplaceButtonsReplaceTheStyleOfTheirSlot()
        Template("Active book")
        Click("Button2")
        For n = 1 To 8
            ' Each of the eight slot buttons must log exactly one call whose second number is its
            ' own slot; e.g. btn_5 gives replaceAstyle(2-5).
            Assert.Equal({"replaceAstyle(2-" & n & ")"}, Click("btn_" & n))
        Next
    End Sub

    <Fact>
    Public Sub EditButtonsOpenTheControlPanelOfTheirSlot()
        Template("Active book")
        Click("Button4")
        For n = 1 To 8
            ' Each edit button passes its slot number and the chosen template to the same macro.
            Assert.Equal({"select_controlPanel(t5, " & n & ", Active book, True)"}, Click("btn_edit" & n))
        Next
    End Sub

    <Fact>
    Public Sub TableModeShowsTablesAndTakesTheAlternateBranches()
        Template("Active book")
        Assert.Equal({"update_panelx()"}, Click("Button6"))
        Assert.Equal("Tables", Find(Of GroupBox)("TIT").Text)
        Assert.False(Find(Of Button)("btn_2").Enabled)
        ' In table mode btn_3 gives 6-4, and after Btn_title it gives 1-3, so the same button's
        ' call depends on the mode last chosen.
        Assert.Equal({"replaceAstyle(6-4)"}, Click("btn_3"))
        Assert.Equal({"alternatexxx(Active book)"}, Click("btn_edit2"))
        Click("Btn_title")
        Assert.Equal({"replaceAstyle(1-3)"}, Click("btn_3"))
    End Sub

    <Fact>
    Public Sub TemplateCommandsRunTheirMacros()
        Template("Blue")
        Assert.Equal({"Emb_Alternate()"}, Click("btn_alternate"))
        Assert.Equal({"verifique_close()", "APPLY_all_styles_template()"}, Click("btn_apply"))
        Assert.Equal({"open_books_emb()", "Show_1_setting(Blue)"}, Click("btn_settings"))
        Assert.Equal({"prcDeleteStyle_emb()"}, Click("btn_delunu"))
    End Sub

    <Fact>
    Public Sub SaveWritesTheTemplateWorkbook()
        Template("Active book")
        Dim file = Path.Combine(dir, "resources", "Sp templates", "Default", "Active book.xlam")
        Dim wb = h.App.Workbooks.Open(file)
        wb.Book.Worksheet(1).Cell("B2").Value = "saved"
        Click("btn_save")
        ' Closing with False discards any unsaved state, so the value read back below can only
        ' come from the save btn_save triggered.
        wb.Close(False)
        ' Read from an in-memory copy of the bytes, so the file is not held open by the reader.
        Using saved As New XLWorkbook(New MemoryStream(IO.File.ReadAllBytes(file)))
            Assert.Equal("saved", saved.Worksheet(1).Cell("B2").GetString())
        End Using
    End Sub

    <Fact>
    Public Sub UndoTakesBackTheLastTileOrReplacement()
        Template("Active book")
        Click("Btn_title")
        Click("T2")
        Assert.Equal({"open_books_emb()", "prcUndostSpx()"}, Click("btn_undo"))
        ' After an undo the button stays disabled until a new tile or replacement gives it
        ' something to take back.
        Assert.False(Find(Of Button)("btn_undo").Enabled)
        Click("btn_1")
        ' The undo macro follows what came last: after a tile it is prcUndostSpx, after a slot
        ' replacement retrieve_style_spx.
        Assert.Equal({"open_books_emb()", "retrieve_style_spx()"}, Click("btn_undo"))
    End Sub

    <Fact>
    Public Sub PreviewInsertsItsPictureAtTheActiveCellAndResizesIt()
        Click("btn_images")
        Assert.Equal(4, Find(Of GroupBox)("grp_image").Left)
        Assert.Equal("Showing Pag 1 of 1", Page)
        ' A 64 px (48 pt) arrow keeps 43% of its height, its width in proportion.
        Dim pic = Insert("C3", "H2")
        Assert.Equal("C3", pic.Picture.TopLeftCell.Address.ToStringRelative())
        Assert.Equal(21.0F, pic.Height)
        Assert.Equal(21.0F, pic.Width)
        ' A miscellaneous picture keeps 30%.
        Click("btn_misc")
        Assert.Equal(14.25F, Insert("E5", "H1").Height)
    End Sub

    <Fact>
    Public Sub BalloonPreviewInsertsThatBalloon()
        Click("btn_ballons")
        Assert.Equal("Showing Pag 1 of 1", Page)
        ' Balloons go through a macro call rather than an inserted picture, so the test checks the
        ' log instead of the shape count.
        Assert.Equal({"'Format_SettingsEMB.xlam'!InsertBallons(176)"}, Click("H4"))
    End Sub

    <Fact>
    Public Sub PagingPastTheLastPageComesBackToTheFirst()
        ' 30 pictures of widths 21 to 50 px, with 32 px previews: 24 on page 1, 6 on page 2.
        Dim folder = Path.Combine(dir, "resources", "numbers")
        ' The numbers folder is replaced so the page count depends only on the 30 files written
        ' here; as dir is shared, later tests in the class see this folder too.
        Directory.Delete(folder, True)
        Directory.CreateDirectory(folder)
        For k = 1 To 30
            Using b As New Bitmap(20 + k, 20)
                b.Save(Path.Combine(folder, k & ".png"), ImageFormat.Png)
            End Using
            Using b As New Bitmap(32, 32)
                ' Each PNG has a GIF of the same number beside it, and the previews on a page show
                ' those 32 px GIFs.
                b.Save(Path.Combine(folder, k & ".gif"), ImageFormat.Gif)
            End Using
        Next
        Click("btn_numbers")
        Assert.Equal("Showing Pag 1 of 2", Page)
        Click("btn_next")
        Assert.Equal("Showing Pag 2 of 2", Page)
        Assert.Equal(32, Find(Of PictureBox)("H6").Image.Width)
        Assert.Equal(40, Find(Of PictureBox)("H7").Image.Width)
        ' The sixth preview of page 2 is the 30th picture of the folder's list.
        Dim last = New DirectoryInfo(folder).GetFiles("*.png")(29)
        Assert.Equal(20 + CInt(Path.GetFileNameWithoutExtension(last.Name)), Insert("A10", "H6").Picture.Width)
        Click("btn_next")
        ' Next past the last page wraps to page 1, where the 24th slot, H24, is filled again with
        ' a 32 px preview.
        Assert.Equal("Showing Pag 1 of 2", Page)
        Assert.Equal(32, Find(Of PictureBox)("H24").Image.Width)
    End Sub
End Class
