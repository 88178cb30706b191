' Drives a style-picker user control inside Excel. It fills the template and colour-theme combo
' boxes from template file names and switches a thumbnail panel between style categories: titles,
' cells format, format range, cell comments, bullets and tables. Clicks on the thumbnails T1–T10
' and on the buttons are forwarded as VBA macro calls through oxl. Each category loader sets
' indexSelected, calls ruta to fill ArraYIma, then assigns those images to the picture boxes;
' thumbnail clicks build an "index-slot" code from indexSelected. Shared fields (controlx,
' indexSelected, bol, applys, opti) carry state between handlers, and choices are persisted with
' SaveSetting/GetSetting under the "sp_styles" application key.
Imports System.Net.Mime.MediaTypeNames
Imports System
Imports System.Windows.Forms
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices
Namespace ExcelAddIn
Partial Public Class UserControl1
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Appends every ArrayTcolors entry to cbo_colors as text and selects the first item if there
    ''' is one; it never clears the list, so callers clear it first. If ArrayTcolors is unset,
    ''' GetUpperBound raises and On Error Resume Next skips the loop.
    ''' </summary>
    Public Sub themes_charge()
        On Error Resume Next
        Dim e As Integer
        For e = 0 To ArrayTcolors.GetUpperBound(0)
            cbo_colors.Items.Add(ArrayTcolors(e).ToString)
        Next

        If cbo_colors.Items.Count > 0 Then
            cbo_colors.SelectedIndex = 0
        End If
    End Sub
    ''' <summary>
    ''' Stores RadioButton1's state under Theme/Colors, sets bol to True (activo_check, activo_dif
    ''' and recharge_Only do their work only after this), then syncs the radio buttons with the
    ''' template combo.
    ''' </summary>
    Public Sub recharge_templates()
        On Error Resume Next
        SaveSetting("sp_styles", "Theme", "Colors", RadioButton1.Checked)
        bol = True
        verify_color_use()
    End Sub
    ''' <summary>
    ''' Reloads both combo lists only when the stored "can" count differs from ComboBox1's current
    ''' item count, e.g. stored 3 and 3 items means nothing is reloaded and only the count is
    ''' rewritten.
    ''' </summary>
    Public Sub recharge_Only()
        On Error Resume Next
        Dim x As String = ComboBox1.Text
        Dim a As Byte
        ' When the setting is missing, converting "" to Byte raises; under On Error Resume Next
        ' the assignment is skipped and a stays 0.
        a = GetSetting("sp_styles", "templates", "can", "")

        If a = ComboBox1.Items.Count Then

        Else

            ' The reload also needs bol, which recharge_templates sets; before that only the
            ' stored count is refreshed.
            If bol = True Then
                ArrayTemplates = Nothing
                getPathTemplates(RutaReg1)
                getthemecolors()
                ComboBox1.Items.Clear()
                cbo_colors.Items.Clear()
                Dim r As Integer

                ' Starts at index 1, so element 0 of ArrayTemplates is never listed; ".xlam" is
                ' stripped so both combos show bare template names, and themes_charge then appends
                ' the colour themes to cbo_colors.
                For r = 1 To ArrayTemplates.Count - 1
                    ComboBox1.Items.Add(Replace(ArrayTemplates(r), ".xlam", ""))
                    cbo_colors.Items.Add(Replace(ArrayTemplates(r), ".xlam", ""))
                Next

                themes_charge()
            End If
            ' If the name stored under templates/delete equals the text selected before the
            ' reload, the first entry is selected instead.
            If GetSetting("sp_styles", "templates", "delete", "") = x Then
                ComboBox1.SelectedIndex = 0
            End If
        End If


        ' Records the current item count so the next call can tell whether the template list
        ' changed.
        SaveSetting("sp_styles", "templates", "can", ComboBox1.Items.Count)
    End Sub
    ''' <summary>
    ''' Same rebuild as recharge_Only but unconditional: no count comparison, no bol check, and
    ''' ArrayTemplates is not reset first.
    ''' </summary>
    Public Sub recharge_Only1()

        On Error Resume Next
        getPathTemplates(RutaReg1)
        getthemecolors()


        ComboBox1.Items.Clear()
        cbo_colors.Items.Clear()
        Dim r As Integer

        For r = 1 To ArrayTemplates.Count - 1
            ComboBox1.Items.Add(Replace(ArrayTemplates(r), ".xlam", ""))
            cbo_colors.Items.Add(Replace(ArrayTemplates(r), ".xlam", ""))
        Next
        themes_charge()

    End Sub

    ''' <summary>
    ''' The Preview box is shown only for the tables category, whose loader sets indexSelected to 6.
    ''' </summary>
    Sub hide_unhide()
        ' Turns off the WinForms check that throws when a control is touched from a thread other
        ' than the one that created it; most handlers here set it again.
        Control.CheckForIllegalCrossThreadCalls = False
        If indexSelected = 6 Then
            Preview.Visible = True
        Else
            Preview.Visible = False
        End If
    End Sub
    Private Sub Btn_title_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_title.Click
        Call ButtonTitle()
    End Sub
    ''' <summary>
    ''' move_panel(TIT) runs first and controlx is set to "t1" before the titles load and
    ''' replace_style; hide_unhide comes last so it sees the indexSelected the loader just set.
    ''' </summary>
    Public Sub ButtonTitle()
        Control.CheckForIllegalCrossThreadCalls = False
        move_panel(TIT)
        controlx = "t1"
        ChargeTitles()
        replace_style()
        hide_unhide()
    End Sub
    ''' <summary>
    ''' Category 1: ruta fills ArraYIma, whose slots 1–10 map one to one onto T1–T10, and all ten
    ''' thumbnails are shown. Err.Clear drops any error skipped on the way, such as ArraYIma having
    ''' fewer than ten entries.
    ''' </summary>
    Public Sub ChargeTitles()
        On Error Resume Next
        Control.CheckForIllegalCrossThreadCalls = False
        TIT.Text = "Titles & bullets"
        T4.Visible = True
        indexSelected = 1
        ruta(indexSelected)
        T1.ImageLocation = ArraYIma(1)
        T2.ImageLocation = ArraYIma(2)
        T3.ImageLocation = ArraYIma(3)
        T4.ImageLocation = ArraYIma(4)
        T5.ImageLocation = ArraYIma(5)
        T6.ImageLocation = ArraYIma(6)
        T7.ImageLocation = ArraYIma(7)
        T8.ImageLocation = ArraYIma(8)
        T9.ImageLocation = ArraYIma(9)
        T10.ImageLocation = ArraYIma(10)
        T5.Visible = True
        T6.Visible = True
        T7.Visible = True
        T8.Visible = True
        T9.Visible = True
        T10.Visible = True
        Err.Clear()
    End Sub
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        Call chargeBulletControl()
    End Sub
    ''' <summary>
    ''' Only toggles the Preview box; it does not load the bullets category.
    ''' </summary>
    Public Sub chargeBulletControl()
        Control.CheckForIllegalCrossThreadCalls = False
        hide_unhide()
    End Sub
    ''' <summary>
    ''' Bullet images 1–5 go into T6–T10; T1–T5 keep whatever the previous category put there and
    ''' their visibility is left unchanged.
    ''' </summary>
    Public Sub Charge_bullets()
        On Error Resume Next
        Control.CheckForIllegalCrossThreadCalls = False
        TIT.Text = "Bullets"
        indexSelected = 5
        ruta(indexSelected)
        T6.ImageLocation = ArraYIma(1)
        T7.ImageLocation = ArraYIma(2)
        T8.ImageLocation = ArraYIma(3)
        T9.ImageLocation = ArraYIma(4)
        T10.ImageLocation = ArraYIma(5)
        T6.Visible = True
        T7.Visible = True
        T8.Visible = True
        T9.Visible = True
        T10.Visible = True
    End Sub


    ''' <summary>
    ''' Dispatches a category index to its loader; values outside 1–6, including 0, load nothing,
    ''' but the theme preview image is still set.
    ''' </summary>
    Public Sub optional_charge(ByVal indexy As Byte)
        Select Case indexy
            Case 1

                ChargeTitles()
            Case 2

                Charge_CellsFormat()
            Case 3

                charge_formatRange()
            Case 4

                charge_cellsComment()
            Case 5


                Charge_bullets()
            Case 6

                charge_formatTable()
        End Select
        ' For the "t10" mode the shading view is refreshed after the category reload.
        If controlx = "t10" Then
            what_shadding()
        End If
        Pct_theme.ImageLocation = RutaReg & "\resources\Sp templates\Previews\xthemax.gif"
    End Sub
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Control.CheckForIllegalCrossThreadCalls = False
        move_panel(TIT)
        controlx = "t3"
        Charge_CellsFormat()
        replace_style()
        hide_unhide()
    End Sub
    ''' <summary>
    ''' Category 2 uses seven thumbnails; T8–T10 are hidden.
    ''' </summary>
    Public Sub Charge_CellsFormat()
        On Error Resume Next
        Control.CheckForIllegalCrossThreadCalls = False
        TIT.Text = "Cells format"
        T4.Visible = True
        indexSelected = 2
        ruta(indexSelected)

        T1.ImageLocation = ArraYIma(1)
        T2.ImageLocation = ArraYIma(2)
        T3.ImageLocation = ArraYIma(3)
        T4.ImageLocation = ArraYIma(4)
        T5.ImageLocation = ArraYIma(5)
        T6.ImageLocation = ArraYIma(6)
        T7.ImageLocation = ArraYIma(7)
        T5.Visible = True
        T6.Visible = True
        T7.Visible = True
        T8.Visible = False
        T9.Visible = False
        T10.Visible = False
        Err.Clear()
    End Sub
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Control.CheckForIllegalCrossThreadCalls = False
        move_panel(TIT)
        controlx = "t4"
        charge_formatRange()
        replace_style()
        hide_unhide()
    End Sub
    ''' <summary>
    ''' Category 3 uses eight thumbnails; T9 and T10 are hidden.
    ''' </summary>
    Public Sub charge_formatRange()
        On Error Resume Next
        Control.CheckForIllegalCrossThreadCalls = False
        TIT.Text = "Format range"
        T4.Visible = True
        indexSelected = 3
        ruta(indexSelected)

        T1.ImageLocation = ArraYIma(1)
        T2.ImageLocation = ArraYIma(2)
        T3.ImageLocation = ArraYIma(3)
        T4.ImageLocation = ArraYIma(4)
        T5.ImageLocation = ArraYIma(5)
        T6.ImageLocation = ArraYIma(6)
        T7.ImageLocation = ArraYIma(7)
        T8.ImageLocation = ArraYIma(8)
        T5.Visible = True
        T6.Visible = True
        T7.Visible = True
        T8.Visible = True
        T9.Visible = False
        T10.Visible = False
        Err.Clear()
    End Sub
    ''' <summary>
    ''' ruta is called with 3, so the table view reuses the format-range images. indexSelected is
    ''' then set to 6, so thumbnail clicks send codes like "6-1" and hide_unhide shows Preview.
    ''' </summary>
    Public Sub charge_formatTable()
        On Error Resume Next
        Control.CheckForIllegalCrossThreadCalls = False
        TIT.Text = "Tables"
        indexSelected = 3
        ruta(indexSelected)
        indexSelected = 6

        T1.ImageLocation = ArraYIma(1)
        ' T2 takes image 10 and T3 image 7 from that set; T1–T3 keep their current visibility
        ' while T4–T10 are hidden.
        T2.ImageLocation = ArraYIma(10)
        T3.ImageLocation = ArraYIma(7)

        T4.Visible = False
        T5.Visible = False
        T6.Visible = False
        T7.Visible = False
        T8.Visible = False
        T9.Visible = False
        T10.Visible = False
        Err.Clear()
    End Sub
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Control.CheckForIllegalCrossThreadCalls = False
        move_panel(TIT)
        controlx = "t5"
        charge_cellsComment()
        replace_style()
        hide_unhide()
    End Sub
    ''' <summary>
    ''' Category 4 uses eight thumbnails like format range, but without a closing Err.Clear.
    ''' </summary>
    Public Sub charge_cellsComment()
        On Error Resume Next
        Control.CheckForIllegalCrossThreadCalls = False
        TIT.Text = "Cells comment"
        T4.Visible = True
        indexSelected = 4
        ruta(indexSelected)
        T1.ImageLocation = ArraYIma(1)
        T2.ImageLocation = ArraYIma(2)
        T3.ImageLocation = ArraYIma(3)
        T4.ImageLocation = ArraYIma(4)
        T5.ImageLocation = ArraYIma(5)
        T6.ImageLocation = ArraYIma(6)
        T7.ImageLocation = ArraYIma(7)
        T8.ImageLocation = ArraYIma(8)
        T5.Visible = True
        T6.Visible = True
        T7.Visible = True
        T8.Visible = True
        T9.Visible = False
        T10.Visible = False
    End Sub
    ''' <summary>
    ''' Returns the active sheet's ProtectContents; when True it warns and callers abort. If the oxl
    ''' call fails, the assignment is skipped and the result stays False.
    ''' </summary>
    Public Function protect_sht(Optional ByVal cade As String = "") As Boolean
        On Error Resume Next
        protect_sht = oxl.Activesheet.ProtectContents
        If protect_sht Then
            MsgBox("In order to apply this function you must unprotect the sheet.", MsgBoxStyle.Exclamation, NAME_ADDIN)
        Else
            ' On an unprotected sheet undo is enabled unless the mode is "t2", and also for "t10"
            ' once applys is 2. enabled_btn can then disable it again for the codes "1-6" to
            ' "1-10".
            If controlx <> "t2" Then
                btn_undo.Enabled = True
            End If
            If controlx = "t10" And applys = 2 Then
                btn_undo.Enabled = True
            End If
            enabled_btn(cade)
        End If
        Return protect_sht
    End Function
    ''' <summary>
    ''' Common thumbnail pattern: check protection, set applys to 2, check close_dialog, then build
    ''' the code from category and slot, e.g. format range (3) and T1 give "3-1", and pass it to
    ''' RUNVBA_Apply. T1–T5 call protect_sht without the code, so enabled_btn gets "" and never
    ''' disables undo for them.
    ''' </summary>
    Private Sub T1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T1.Click
        On Error Resume Next
        If protect_sht() = False Then
            applys = 2
        Else
            Exit Sub
        End If
        If close_dialog() = True Then
            Exit Sub
        End If
        Control.CheckForIllegalCrossThreadCalls = False
        opti = indexSelected & "-1"
        RUNVBA_Apply(opti)
    End Sub

    ''' <summary>
    ''' Called only for the side effect of close_dialog, which runs the verifique_close macro; both
    ''' branches just return.
    ''' </summary>
    Private Sub ComboBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.Click
        If close_dialog() = True Then
            Return
        Else
            Return
        End If
    End Sub
    ''' <summary>
    ''' Runs the verifique_close macro and reads the "open" setting, but the final assignment makes
    ''' the result False on every path, so callers' early exits on close_dialog never happen.
    ''' </summary>
    Public Function close_dialog() As Boolean
        On Error Resume Next
        close_dialog = False
        oxl.run("verifique_close")
        If GetSetting("sp_styles", "templates", "open", "") Then
            close_dialog = True
        Else
            close_dialog = False
        End If
        If InStr(oxl.OperatingSystem, "NT 6") <> 0 Then
            close_dialog = False
        End If
        close_dialog = False
    End Function
    ''' <summary>
    ''' Runs close_ot_emb once for each template in ComboBox1, passing the current selection and
    ''' that template's name.
    ''' </summary>
    Sub close_others()
        On Error Resume Next
        Dim i As Byte
        For i = 0 To ComboBox1.Items.Count - 1
            oxl.run("close_ot_emb", ComboBox1.Text, ComboBox1.Items(i).ToString)
        Next
    End Sub
    ''' <summary>
    ''' "Active book" mode forces RadioButton1, disables Apply and enables refresh, save and undo;
    ''' any other template does the reverse and labels RadioButton2 with the template name.
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        close_others()
        move_index_combo()
        If ComboBox1.Text = "Active book" Then
            RadioButton2.Enabled = False
            RadioButton1.Checked = True
            RadioButton2.Text = "Other"
            btn_apply.Enabled = False
            cbo_colors.Text = "Active book"
            cmd_refresh.Enabled = True
            btn_save.Enabled = True
            btn_undo.Enabled = True
        Else
            RadioButton2.Enabled = True
            RadioButton2.Text = ComboBox1.Text
            btn_apply.Enabled = True
            cmd_refresh.Enabled = False
            btn_save.Enabled = False
            btn_undo.Enabled = False
        End If
        replace_style()
    End Sub
    ''' <summary>
    ''' Same radio-button sync as the template selection handler, without touching the other
    ''' buttons.
    ''' </summary>
    Public Sub verify_color_use()
        If ComboBox1.Text = "Active book" Then
            RadioButton2.Enabled = False
            RadioButton1.Checked = True
        Else
            RadioButton2.Enabled = True
            RadioButton2.Text = ComboBox1.Text
        End If
    End Sub
    ''' <summary>
    ''' Derives categoUSC from the template combo, minus ".xlam", falling back to the stored name
    ''' when the combo is empty, and persists it with the colour mode.
    ''' </summary>
    Public Sub move_index_combo(Optional ByVal b As Boolean = False)
        On Error Resume Next
        categoUSC = Replace(ComboBox1.Text, ".xlam", "")
        If categoUSC = "" Then
            categoUSC = GetSetting("sp_styles", "templates", "name", "")
        End If
        SaveSetting("sp_styles", "templates", "name", categoUSC)
        SaveSetting("sp_styles", "Theme", "Colors", RadioButton1.Checked)
        ' When the two combos differ, only the colour combo's text is synced. RUNVBA, save_activo
        ' and the category reload run only once both already match; category 0 is treated as
        ' titles.
        If cbo_colors.Text <> ComboBox1.Text Then
            cbo_colors.Text = ComboBox1.Text
        Else
            RUNVBA()
            oxl.run("save_activo")
            If indexSelected = 0 Then
                indexSelected = 1
            End If
            optional_charge(indexSelected)
        End If
    End Sub

    ''' <summary>
    ''' Entering the group box reloads the lists only if the template count has changed (see
    ''' recharge_Only).
    ''' </summary>
    Private Sub GroupBox3_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox3.Enter
        recharge_Only()
    End Sub
    Private Sub Button5_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.MouseHover
        ToolTip1.SetToolTip(Button5, "Bullets")
    End Sub
    Private Sub Btn_title_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_title.MouseHover
        ToolTip1.SetToolTip(Btn_title, "Titles")
    End Sub
    Private Sub Button2_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.MouseHover
        ToolTip1.SetToolTip(Button2, "Cells format")
    End Sub
    Private Sub Button3_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.MouseHover
        ToolTip1.SetToolTip(Button3, "Format range")
    End Sub
    Private Sub Button4_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.MouseHover
        ToolTip1.SetToolTip(Button4, "Cells comment")
    End Sub
    ''' <summary>
    ''' T6–T8 build the code before protect_sht so enabled_btn can see it, e.g. titles give "1-8",
    ''' which disables undo.
    ''' </summary>
    Private Sub T8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T8.Click
        On Error Resume Next
        Control.CheckForIllegalCrossThreadCalls = False
        opti = indexSelected & "-8"
        If protect_sht(opti) = False Then
            applys = 2
        Else
            Exit Sub
        End If
        If close_dialog() = True Then
            Exit Sub
        End If
        RUNVBA_Apply(opti)
    End Sub
    Private Sub T2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T2.Click
        On Error Resume Next
        If protect_sht() = False Then
            applys = 2
        Else
            Exit Sub
        End If
        If close_dialog() = True Then
            Exit Sub
        End If
        Control.CheckForIllegalCrossThreadCalls = False
        opti = indexSelected & "-2"
        ' In "t10" mode T2 runs the alternate-shading macros instead of RUNVBA_Apply, with
        ' preundoSt run before alternate_onerng.
        If controlx = "t10" Then
            open_SP_alternate()
            oxl.run("preundoSt")
            oxl.run("alternate_onerng")

        Else

            RUNVBA_Apply(opti)
        End If
    End Sub
    Private Sub T3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T3.Click
        On Error Resume Next
        If protect_sht() = False Then
            applys = 2
        Else
            Exit Sub

        End If
        If close_dialog() = True Then
            Exit Sub
        End If
        Control.CheckForIllegalCrossThreadCalls = False
        opti = indexSelected & "-3"
        RUNVBA_Apply(opti)
    End Sub
    Private Sub T4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T4.Click
        On Error Resume Next
        If protect_sht() = False Then
            applys = 2
        Else
            Exit Sub
        End If
        If close_dialog() = True Then
            Exit Sub
        End If
        Control.CheckForIllegalCrossThreadCalls = False
        opti = indexSelected & "-4"

        RUNVBA_Apply(opti)
    End Sub
    Private Sub T5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T5.Click
        On Error Resume Next
        If protect_sht() = False Then
            applys = 2
        Else
            Exit Sub
        End If
        If close_dialog() = True Then
            Exit Sub
        End If
        Control.CheckForIllegalCrossThreadCalls = False
        opti = indexSelected & "-5"

        RUNVBA_Apply(opti)
    End Sub
    Private Sub T6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T6.Click
        On Error Resume Next
        Control.CheckForIllegalCrossThreadCalls = False
        opti = indexSelected & "-6"
        If protect_sht(opti) = False Then
            applys = 2
        Else
            Exit Sub
        End If
        If close_dialog() = True Then
            Exit Sub
        End If
        RUNVBA_Apply(opti)
    End Sub
    ''' <summary>
    ''' The condition reduces to i &lt;= 10, so i runs from 6 to 10 and undo is disabled at the
    ''' first match of "1-6" to "1-10". For example "1-7" matches at i = 7, while "3-7" or "" never
    ''' matches.
    ''' </summary>
    Public Sub enabled_btn(ByVal opti1 As String)
        Dim i As Byte = 6
        Do While i <= 6 Or i <= 10
            If opti1 = "1-" & i Then
                btn_undo.Enabled = False
                Exit Do
            End If
            i = i + 1

        Loop
    End Sub
    Private Sub T7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T7.Click
        On Error Resume Next
        Control.CheckForIllegalCrossThreadCalls = False
        opti = indexSelected & "-7"
        If protect_sht(opti) = False Then
            applys = 2
        Else
            Exit Sub
        End If
        If close_dialog() = True Then
            Exit Sub
        End If
        RUNVBA_Apply(opti)
    End Sub

    Private Sub RadioButton1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        activo_check()
    End Sub
    ''' <summary>
    ''' Does nothing until bol is set. It stores colour mode True, runs RUNVBA and reloads the
    ''' current category.
    ''' </summary>
    Sub activo_check()
        On Error Resume Next
        Control.CheckForIllegalCrossThreadCalls = False
        If bol = False Then
            Exit Sub
        End If
        SaveSetting("sp_styles", "Theme", "Colors", True)
        RUNVBA()

        If indexSelected = 0 Then
            indexSelected = 1
        End If
        optional_charge(indexSelected)
        ' Refresh is enabled when the colour combo shows "Active book". It is disabled only when
        ' neither combo shows it; if only the template combo does, the button keeps its state.
        If ComboBox1.Text = "Active book" Then
            If cbo_colors.Text = "Active book" Then
                cmd_refresh.Enabled = True
            End If
        Else

            If cbo_colors.Text = "Active book" Then
                cmd_refresh.Enabled = True

            Else

                cmd_refresh.Enabled = False
            End If
        End If
        Err.Clear()
    End Sub
    ''' <summary>
    ''' Stores colour mode False before RUNVBA and the category reload. Refresh is enabled, except
    ''' when neither combo shows "Active book", where it becomes Not Me.Enabled, i.e. False while
    ''' the control is enabled.
    ''' </summary>
    Sub activo_dif()
        On Error Resume Next
        If bol = False Then
            Exit Sub
        End If
        cmd_refresh.Enabled = True
        If cbo_colors.Text <> "Active book" And ComboBox1.Text <> "Active book" Then
            cmd_refresh.Enabled = Not Me.Enabled
        End If
        SaveSetting("sp_styles", "Theme", "Colors", False)
        RUNVBA()
        If indexSelected = 0 Then
            indexSelected = 1
        End If
        optional_charge(indexSelected)
        Err.Clear()
    End Sub
    Private Sub RadioButton2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton2.CheckedChanged
        activo_dif()
    End Sub
    ''' <summary>
    ''' In "Active book" mode with a colour other than the first selected, it only resets the colour
    ''' combo to index 0. The change then raises SelectedIndexChanged, whose handler calls refresh1.
    ''' </summary>
    Private Sub cmd_refresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_refresh.Click
        Dim s As Boolean = close_dialog()
        If s Then
            Exit Sub
        Else

            Dim t As Boolean

            t = ComboBox1.Text = "Active book"

            If t Then
                If cbo_colors.SelectedIndex <> 0 Then
                    cbo_colors.SelectedIndex = 0
                    Exit Sub
                End If
            End If
            refresh1()
        End If


    End Sub
    ''' <summary>
    ''' recharge_templates must run first so bol is True before move_index_combo triggers the reload
    ''' paths.
    ''' </summary>
    Public Sub refresh_x()
        recharge_templates()
        move_index_combo()
    End Sub
    Private Sub cmd_refresh_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_refresh.MouseHover
        ToolTip1.SetToolTip(cmd_refresh, "Refresh preview")
    End Sub
    Private Sub UserControl1_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.VisibleChanged
        visibled()
    End Sub
    ''' <summary>
    ''' Reloads the current category whenever visibility changes; in "t10" mode what_shadding runs
    ''' once inside optional_charge and again here.
    ''' </summary>
    Sub visibled()
        Control.CheckForIllegalCrossThreadCalls = False
        On Error Resume Next

        optional_charge(indexSelected)

        If controlx = "t10" Then
            what_shadding()
        End If
    End Sub
    ''' <summary>
    ''' Undo is disabled before the macro that applies every style of the template to the active
    ''' workbook.
    ''' </summary>
    Private Sub btn_apply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_apply.Click
        On Error Resume Next
        If close_dialog() = True Then
            Exit Sub
        End If
        If protect_sht() Then
            Exit Sub
        End If
        btn_undo.Enabled = False
        oxl.run("APPLY_all_styles_template")
        Err.Clear()
    End Sub
    Private Sub btn_apply_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_apply.MouseHover
        ToolTip1.SetToolTip(btn_apply, "Apply all styles in active workbook")
    End Sub
    Private Sub cbo_colors_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbo_colors.Click
        If close_dialog() = True Then
        End If
    End Sub
    Private Sub cbo_colors_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbo_colors.MouseHover
    End Sub
    ''' <summary>
    ''' Stores the chosen colour source under Theme/name, then takes the "Active book" path
    ''' (activo_check) or the other-template path (activo_dif).
    ''' </summary>
    Sub refresh1()
        SaveSetting("sp_styles", "Theme", "name", cbo_colors.Text)
        If cbo_colors.Text <> "Active book" Then
            activo_dif()
        Else
            activo_check()
        End If
    End Sub
    Private Sub ComboBox2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbo_colors.SelectedIndexChanged
        close_others()
        refresh1()
    End Sub
    ''' <summary>
    ''' protect_sht can change btn_undo, so its prior state is saved in r and restored on both
    ''' paths. open_books_emb runs before the settings dialog is shown for the selected template.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_settings.Click
        On Error Resume Next



        Dim r As Boolean = btn_undo.Enabled
        If protect_sht() Then
            btn_undo.Enabled = r
            Exit Sub
        End If
        btn_undo.Enabled = r
        oxl.Run("open_books_emb")
        oxl.run("Show_1_setting", ComboBox1.Text)
        Err.Clear()
    End Sub

    ''' <summary>
    ''' Same undo save-and-restore around protect_sht; the delete macro runs only on an unprotected
    ''' sheet.
    ''' </summary>
    Private Sub btn_delunu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_delunu.Click
        Dim r As Boolean

        r = btn_undo.Enabled
        If protect_sht() Then
            btn_undo.Enabled = r
        Else
            btn_undo.Enabled = r
            oxl.run("prcDeleteStyle_emb")
        End If

    End Sub

    ''' <summary>
    ''' Runs the open_tabla macro; any failure is skipped by On Error Resume Next.
    ''' </summary>
    Private Sub Button1_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs)
        On Error Resume Next
        oxl.run("open_tabla")
    End Sub
End Class
End Namespace
