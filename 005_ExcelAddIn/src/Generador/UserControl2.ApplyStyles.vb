' Drives a style-picker panel in an Excel add-in by forwarding button clicks to workbook macros
' through oxl.run and then refreshing the panel. Each apply or replace action first calls
' protect_sht, which refuses to run on a protected sheet and sets btn_undo. It then calls
' close_dialog, and only then runs a macro with a code built as indexSelected & "-" & button
' number. ComboBox1 picks the template source and cbo_colors picks the colour source; both are
' saved under the sp_styles registry keys. Shared fields such as indexSelected, controlx, applys,
' opti and bol carry the current category and mode between handlers.
Namespace Generador
Partial Public Class UserControl2
    Inherits System.Windows.Forms.UserControl


    ''' <summary>
    ''' Returns the sheet's ProtectContents flag. When the sheet is protected it shows the message
    ''' and returns True without touching btn_undo. Otherwise it enables undo unless controlx is
    ''' "t2", and then lets enabled_btn switch undo off again for codes "1-6" to "1-10". Because of
    ''' On Error Resume Next, a failed read leaves b False, so the sheet is treated as unprotected.
    ''' </summary>
    Function protect_sht(Optional ByVal cade As String = "") As Boolean
        On Error Resume Next
        Dim b As Boolean = oxl.Activesheet.ProtectContents
        If b = True Then
            MsgBox("In order to apply this function you must unprotect the sheet.", vbExclamation, NAME_ADDIN)
            Return b
        End If
        If controlx <> "t2" Then btn_undo.Enabled = True
        If controlx = "t10" And applys = 2 Then btn_undo.Enabled = True

        enabled_btn(cade)
        Return b
    End Function

    ''' <summary>
    ''' Each T-button handler follows the same order: the protection check, then close_dialog, then
    ''' the macro call. When indexSelected is 3, opti becomes "3-1".
    ''' </summary>
    Private Sub T1_Click(sender As System.Object, e As System.EventArgs) Handles T1.Click
        On Error Resume Next
        If protect_sht() = False Then
            applys = 2
        Else
            Exit Sub
        End If

        If close_dialog() = True Then
            Exit Sub
        Else
            ' This is a shared static setting, so it turns off WinForms cross-thread checking for
            ' every control in the process, not just this one.
            Control.CheckForIllegalCrossThreadCalls = False
            opti = indexSelected & "-1"
            RUNVBA_Apply(opti)
        End If
    End Sub

    Private Sub ComboBox1_Click(sender As System.Object, e As System.EventArgs) Handles ComboBox1.Click
        If close_dialog() = True Then Exit Sub
    End Sub

    ''' <summary>
    ''' Runs the workbook macro verifique_close and reads the sp_styles/templates/open setting.
    ''' Callers stop whenever this returns True.
    ''' </summary>
    Function close_dialog() As Boolean
        On Error Resume Next
        Dim z As Boolean = False
        oxl.run("verifique_close")
        Dim z1 = GetSetting("sp_styles", "templates", "open", "")
        If z1 Then
            z = True
        Else
            z = False
        End If
        If InStr(oxl.OperatingSystem, "NT 6") Then z = False
        z = False
        Return z
    End Function
    ''' <summary>
    ''' Calls close_ot_emb once per item in ComboBox1, passing the current selection together with
    ''' that item's text.
    ''' </summary>
    Sub close_others()
        On Error Resume Next
        For i As Byte = 0 To ComboBox1.Items.Count - 1
            oxl.run("close_ot_emb", ComboBox1.Text, ComboBox1.Items(i).ToString)
        Next
    End Sub
    ''' <summary>
    ''' The order matters. Other books are closed and the category is synced before the buttons are
    ''' toggled, and replace_style runs last because it reads ComboBox1.Text to decide which style
    ''' buttons are enabled.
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
    ''' Applies the same radio-button rule as the selection handler but leaves the other buttons
    ''' alone.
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
    ''' Strips ".xlam" from the selected template, so "Blue.xlam" is stored as "Blue". It falls back
    ''' to the saved name when nothing is selected. It also saves the template name and radio state
    ''' before anything is reloaded.
    ''' </summary>
    Sub move_index_combo(Optional ByVal b As Boolean = False)
        On Error Resume Next
        categoUSC = Replace(ComboBox1.Text, ".xlam", "")
        If categoUSC = "" Then categoUSC = GetSetting("sp_styles", "templates", "name", "")
        SaveSetting("sp_styles", "templates", "name", categoUSC)
        SaveSetting("sp_styles", "Theme", "Colors", RadioButton1.Checked)

        ' Assigning cbo_colors.Text can select a matching item and raise its SelectedIndexChanged,
        ' which refreshes through refresh1. The direct reload below only runs when the two combos
        ' already match.
        If cbo_colors.Text <> ComboBox1.Text Then
            cbo_colors.Text = ComboBox1.Text
        Else
            RUNVBA()
            oxl.run("save_activo")
            ' A category index of 0 is treated as 1, so optional_charge always receives a valid
            ' category.
            If indexSelected = 0 Then indexSelected = 1
            optional_charge(indexSelected)
        End If

    End Sub
    ''' <summary>
    ''' Enter fires when focus moves into the group box, not on mouse-over.
    ''' </summary>
    Private Sub GroupBox3_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox3.Enter
        recharge_Only()
    End Sub

    ''' <summary>
    ''' SetToolTip replaces any previous text, so setting it on every hover does no harm.
    ''' </summary>
    Private Sub Button5_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button5.MouseHover
        ToolTip1.SetToolTip(Button5, "Bullets")
    End Sub
    Private Sub Btn_title_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles Btn_title.MouseHover
        ToolTip1.SetToolTip(Btn_title, "Titles")
    End Sub
    Private Sub Button2_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button2.MouseHover
        ToolTip1.SetToolTip(Button2, "Cells format")
    End Sub
    Private Sub Button3_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button3.MouseHover
        ToolTip1.SetToolTip(Button3, "Format range")
    End Sub
    Private Sub Button4_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button4.MouseHover
        ToolTip1.SetToolTip(Button4, "Cells comment")
    End Sub
    ''' <summary>
    ''' Unlike T1 to T5, this builds opti before the protection check and passes it to protect_sht,
    ''' so enabled_btn can disable undo for codes "1-6" to "1-10".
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
        Else
            RUNVBA_Apply(opti)
        End If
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
        Else
            Control.CheckForIllegalCrossThreadCalls = False
            opti = indexSelected & "-2"
            ' In "t10" mode the alternate-shading macros run instead of RUNVBA_Apply; preundoSt
            ' runs first, before the range is changed.
            If controlx = "t10" Then
                open_SP_alternate()
                oxl.run("preundoSt")
                oxl.run("alternate_onerng")
            Else
                RUNVBA_Apply(opti)
            End If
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
        Else
            Control.CheckForIllegalCrossThreadCalls = False
            opti = indexSelected & "-3"
            RUNVBA_Apply(opti)
        End If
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
        Else
            Control.CheckForIllegalCrossThreadCalls = False
            opti = indexSelected & "-4"
            RUNVBA_Apply(opti)
        End If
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
        Else
            Control.CheckForIllegalCrossThreadCalls = False
            opti = indexSelected & "-5"
            RUNVBA_Apply(opti)
        End If

    End Sub
    ''' <summary>
    ''' This passes opti to protect_sht. With indexSelected 1, opti is "1-6", which makes
    ''' enabled_btn turn undo off.
    ''' </summary>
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
        Else
            RUNVBA_Apply(opti)
        End If

    End Sub


    ''' <summary>
    ''' Compares opti1 with "1-6" through "1-10" and disables undo on the first match. An empty
    ''' string or any other category prefix leaves undo unchanged.
    ''' </summary>
    Sub enabled_btn(ByVal opti1 As String)
        For i As Byte = 6 To 10
            If opti1 = "1-" & i Then
                btn_undo.Enabled = False
                Exit For

            End If
        Next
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
        Else
            RUNVBA_Apply(opti)
        End If

    End Sub


    Private Sub RadioButton1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        activo_check()
    End Sub

    ''' <summary>
    ''' Only acts when bol is True. It saves the colour choice as the active workbook, rebuilds
    ''' through RUNVBA and reloads the current category. Refresh is then left enabled when
    ''' cbo_colors shows "Active book".
    ''' </summary>
    Sub activo_check()
        On Error Resume Next

        Control.CheckForIllegalCrossThreadCalls = False
        If bol = True Then
            SaveSetting("sp_styles", "Theme", "Colors", "True")
            RUNVBA()
            If indexSelected = 0 Then indexSelected = 1
            optional_charge(indexSelected)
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
        End If
    End Sub
    ''' <summary>
    ''' The counterpart to activo_check for an external colour source. It saves Colors as "False"
    ''' before RUNVBA, so the rebuild reads the new choice.
    ''' </summary>
    Sub activo_dif()
        On Error Resume Next
        If bol = True Then

            cmd_refresh.Enabled = True
            ' When either combo shows "Active book", refresh stays enabled from the line above;
            ' otherwise its state is recomputed from the control's own Enabled flag.
            If cbo_colors.Text = "Active book" Or ComboBox1.Text = "Active book" Then
            Else
                cmd_refresh.Enabled = Not Me.Enabled
            End If
            SaveSetting("sp_styles", "Theme", "Colors", "False")
            RUNVBA()
            If indexSelected = 0 Then indexSelected = 1

            optional_charge(indexSelected)
            Err.Clear()
        End If
    End Sub
    Private Sub RadioButton2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton2.CheckedChanged
        activo_dif()
    End Sub
    ''' <summary>
    ''' When cbo_colors is not at index 0, selecting index 0 raises its SelectedIndexChanged, which
    ''' already calls refresh1. That is why refresh1 is called directly only in the other branches,
    ''' so it does not run twice.
    ''' </summary>
    Private Sub cmd_refresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_refresh.Click

        If close_dialog() = True Then Exit Sub

        If ComboBox1.Text = "Active book" Then
            If cbo_colors.SelectedIndex <> 0 Then
                cbo_colors.SelectedIndex = 0
            Else
                refresh1()
            End If
        Else
            refresh1()
        End If

    End Sub
    ''' <summary>
    ''' Reloads the template list first, so move_index_combo syncs against current entries.
    ''' </summary>
    Public Sub refresh_x()
        recharge_templates()
        move_index_combo()
    End Sub
    Private Sub cmd_refresh_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmd_refresh.MouseHover
        ToolTip1.SetToolTip(cmd_refresh, "Refresh preview")
    End Sub
    Private Sub UserControl1_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        visibled()
    End Sub
    ''' <summary>
    ''' Reloads the current category whenever visibility changes, and in "t10" mode also refreshes
    ''' the shading display.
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
    ''' Applying every template style disables undo after a successful protection check.
    ''' </summary>
    Private Sub btn_apply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_apply.Click
        On Error Resume Next

        If close_dialog() = True Then
            Exit Sub
        Else
            If protect_sht() = True Then

                Exit Sub
            End If

            btn_undo.Enabled = False
            oxl.run("APPLY_all_styles_template")

            Err.Clear()
        End If
    End Sub
    Private Sub btn_apply_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_apply.MouseHover
        ToolTip1.SetToolTip(btn_apply, "Apply all styles in active workbook")
    End Sub
    Private Sub cbo_colors_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbo_colors.Click
        If close_dialog() = True Then Exit Sub
    End Sub
    Private Sub cbo_colors_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbo_colors.MouseHover
    End Sub
    ''' <summary>
    ''' Saves cbo_colors.Text as the theme name before choosing a path. Any text other than "Active
    ''' book" takes the external-source path.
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
    ''' protect_sht turns undo on for an unprotected sheet, so the prior state is saved in w and
    ''' restored. This keeps opening settings from changing undo.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_settings.Click
        On Error Resume Next
        Dim w As Boolean
        w = btn_undo.Enabled
        If protect_sht() = True Then

            btn_undo.Enabled = w
            Exit Sub
        End If
        btn_undo.Enabled = w
        oxl.Run("open_books_emb")
        oxl.run("Show_1_setting", ComboBox1.Text)
        Err.Clear()
    End Sub

    ''' <summary>
    ''' Uses the same save-and-restore of btn_undo as the settings button around the protection
    ''' check.
    ''' </summary>
    Private Sub btn_delunu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_delunu.Click

        Dim w As Boolean
        w = btn_undo.Enabled
        If protect_sht() = True Then
            btn_undo.Enabled = w
            Exit Sub
        End If
        btn_undo.Enabled = w
        oxl.run("prcDeleteStyle_emb")
    End Sub
    Private Sub Button1_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs)
        On Error Resume Next
        oxl.run("open_tabla")

    End Sub
    ''' <summary>
    ''' First sets Enabled from the template source, then Visible from indexSelected. An index
    ''' outside 1 to 6 leaves visibility as it was. Case 5 also disables btn_1 to btn_5 and does not
    ''' touch buttons 9 and 10.
    ''' </summary>
    Sub replace_style()
        On Error Resume Next
        Control.CheckForIllegalCrossThreadCalls = False
        If ComboBox1.Text = "Active book" Then
            btn_1.Enabled = True
            btn_2.Enabled = True
            btn_3.Enabled = True
            btn_4.Enabled = True
            btn_5.Enabled = True
            btn_6.Enabled = False
            btn_7.Enabled = False
            btn_8.Enabled = False
            btn_9.Enabled = False
            btn_10.Enabled = False
            btn_edit1.Enabled = True
            btn_edit2.Enabled = True
            btn_edit3.Enabled = True
            btn_edit4.Enabled = True
            btn_edit5.Enabled = True
            btn_edit6.Enabled = True
            btn_edit7.Enabled = True
            btn_edit8.Enabled = True
            btn_edit9.Enabled = True
            btn_edit10.Enabled = True
        Else
            btn_1.Enabled = False
            btn_2.Enabled = False
            btn_3.Enabled = False
            btn_4.Enabled = False
            btn_5.Enabled = False
            btn_6.Enabled = False
            btn_7.Enabled = False
            btn_8.Enabled = False
            btn_9.Enabled = False
            btn_10.Enabled = False
            btn_edit1.Enabled = False
            btn_edit2.Enabled = False
            btn_edit3.Enabled = False
            btn_edit4.Enabled = False
            btn_edit5.Enabled = False
            btn_edit6.Enabled = False
            btn_edit7.Enabled = False
            btn_edit8.Enabled = False
            btn_edit9.Enabled = False
            btn_edit10.Enabled = False
        End If
        Select Case indexSelected
            Case 1
                btn_1.Visible = True
                btn_2.Visible = True
                btn_3.Visible = True
                btn_4.Visible = True
                btn_5.Visible = True
                btn_6.Visible = True
                btn_7.Visible = True
                btn_8.Visible = True
                btn_9.Visible = True
                btn_10.Visible = True
                btn_edit1.Visible = True
                btn_edit2.Visible = True
                btn_edit3.Visible = True
                btn_edit4.Visible = True
                btn_edit5.Visible = True
                btn_edit6.Visible = True
                btn_edit7.Visible = True
                btn_edit8.Visible = True
                btn_edit9.Visible = True
                btn_edit10.Visible = True

            Case 2
                btn_1.Visible = True
                btn_2.Visible = True
                btn_3.Visible = True
                btn_4.Visible = True
                btn_5.Visible = True
                btn_6.Visible = True
                btn_7.Visible = True
                btn_8.Visible = False
                btn_9.Visible = False
                btn_10.Visible = False
                btn_edit1.Visible = True
                btn_edit2.Visible = True
                btn_edit3.Visible = True
                btn_edit4.Visible = True
                btn_edit5.Visible = True
                btn_edit6.Visible = True
                btn_edit7.Visible = True
                btn_edit8.Visible = False
                btn_edit9.Visible = False
                btn_edit10.Visible = False
            Case 3
                btn_1.Visible = True
                btn_2.Visible = True
                btn_3.Visible = True
                btn_4.Visible = True
                btn_5.Visible = True
                btn_6.Visible = True
                btn_7.Visible = True
                btn_8.Visible = True
                btn_9.Visible = False
                btn_10.Visible = False
                btn_edit1.Visible = True
                btn_edit2.Visible = True
                btn_edit3.Visible = True
                btn_edit4.Visible = True
                btn_edit5.Visible = True
                btn_edit6.Visible = True
                btn_edit7.Visible = True
                btn_edit8.Visible = True
                btn_edit9.Visible = False
                btn_edit10.Visible = False

            Case 4
                btn_1.Visible = True
                btn_2.Visible = True
                btn_3.Visible = True
                btn_4.Visible = True
                btn_5.Visible = True
                btn_6.Visible = True
                btn_7.Visible = True
                btn_8.Visible = True
                btn_9.Visible = False
                btn_10.Visible = False

                btn_edit1.Visible = True
                btn_edit2.Visible = True
                btn_edit3.Visible = True
                btn_edit4.Visible = True
                btn_edit5.Visible = True
                btn_edit6.Visible = True
                btn_edit7.Visible = True
                btn_edit8.Visible = True
                btn_edit9.Visible = False
                btn_edit10.Visible = False

            ' For example, with indexSelected 5, "Active book" and controlx "t1", btn_1 to btn_5
            ' are disabled here. The check after the Select then re-enables only btn_2.
            Case 5
                btn_1.Enabled = False
                btn_2.Enabled = False
                btn_3.Enabled = False
                btn_4.Enabled = False
                btn_5.Enabled = False

                btn_1.Visible = True
                btn_2.Visible = True
                btn_3.Visible = True
                btn_4.Visible = True
                btn_5.Visible = True
                btn_6.Visible = False
                btn_7.Visible = False
                btn_8.Visible = False
                btn_edit1.Visible = True
                btn_edit2.Visible = True
                btn_edit3.Visible = True
                btn_edit4.Visible = True
                btn_edit5.Visible = True
                btn_edit6.Visible = False
                btn_edit7.Visible = False
                btn_edit8.Visible = False

            Case 6
                btn_1.Visible = True
                btn_2.Visible = True
                btn_3.Visible = True
                btn_4.Visible = True
                btn_5.Visible = False
                btn_6.Visible = False
                btn_7.Visible = False
                btn_8.Visible = False
                btn_9.Visible = False
                btn_10.Visible = False

                btn_edit1.Visible = True
                btn_edit2.Visible = True
                btn_edit3.Visible = True
                btn_edit4.Visible = True
                btn_edit5.Visible = False
                btn_edit6.Visible = False
                btn_edit7.Visible = False
                btn_edit8.Visible = False
                btn_edit9.Visible = False
                btn_edit10.Visible = False
        End Select

        ' "t10" mode always disables btn_2, whatever the category.
        If controlx = "t10" Then
            btn_2.Enabled = False
            Exit Sub
        End If
        If ComboBox1.Text = "Active book" And controlx <> "t2" Then
            btn_2.Enabled = True
        End If


    End Sub

    ''' <summary>
    ''' Reloads the list for one category; 5 and unlisted values load nothing. Afterwards undo is
    ''' enabled whenever the sheet is unprotected, even in "t2" mode. On a protected sheet the
    ''' protection message appears again.
    ''' </summary>
    Sub recharge_one(ByVal caden As Integer)
        On Error Resume Next
        Select Case caden
            Case 1
                ChargeTitles()
            Case 2
                Charge_CellsFormat()
            Case 3
                charge_formatRange()
            Case 4
                charge_cellsComment()
            Case 6
                charge_formatTable()
        End Select
        If protect_sht() = False Then btn_undo.Enabled = True
    End Sub
    ''' <summary>
    ''' Replace handlers set applys to 1, whereas the T buttons set it to 2. They send
    ''' "category-slot" to replaceAstyle and then reload the category so the panel shows the change.
    ''' </summary>
    Private Sub btn_1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_1.Click
        If protect_sht() = False Then
            applys = 1
            oxl.run("replaceAstyle", indexSelected & "-" & 1)
            recharge_one(indexSelected)
        End If
    End Sub
    Private Sub btn2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_2.Click
        If protect_sht() = False Then
            applys = 1
            ' In "t10" mode, btn_2 runs the alternate-shading macro for the selected template and
            ' reloads the table list and shading. It then reloads the category again through
            ' recharge_one.
            If controlx = "t10" Then
                open_SP_alternate()
                oxl.run("alternatexxx", ComboBox1.Text)
                charge_formatTable()
                what_shadding()
            Else
                oxl.run("replaceAstyle", indexSelected & "-" & 2)
            End If

            recharge_one(indexSelected)

        End If
    End Sub
    Private Sub btn3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_3.Click
        If protect_sht() = False Then
            applys = 1
            ' In "t10" mode this button targets slot 4, so with indexSelected 6 the code sent is
            ' "6-4" rather than "6-3".
            If controlx = "t10" Then
                oxl.run("replaceAstyle", indexSelected & "-" & 4)
            Else
                oxl.run("replaceAstyle", indexSelected & "-" & 3)
            End If
            recharge_one(indexSelected)
        End If
    End Sub

    Private Sub btn4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_4.Click
        If protect_sht() = False Then
            applys = 1
            oxl.run("replaceAstyle", indexSelected & "-" & 4)
            recharge_one(indexSelected)
        End If
    End Sub

    Private Sub btn_5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_5.Click
        If protect_sht() = False Then
            applys = 1
            oxl.run("replaceAstyle", indexSelected & "-" & 5)
            recharge_one(indexSelected)
        End If
    End Sub

    Private Sub btn_6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_6.Click
        If protect_sht() = False Then
            applys = 1
            oxl.run("replaceAstyle", indexSelected & "-" & 6)
            recharge_one(indexSelected)
        End If
    End Sub
End Class
End Namespace
