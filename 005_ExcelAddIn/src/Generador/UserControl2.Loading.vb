' Drives the loading and section switching of a styles panel user control. On load it registers
' the control in usc and fills ComboBox1 and cbo_colors with template names from ArrayTemplates,
' minus the .xlam extension. It then stores the first template and the radio state through
' SaveSetting under sp_styles and opens the titles section. Each section button follows one order:
' Move_panel(TIT), set controlx, run a charge routine that sets TIT.Text, indexSelected and the
' T1–T10 pictures, then Replace_style and hide_unhide. The shared indexSelected links these
' routines: hide_unhide shows Preview only when it is 6, and optional_charge maps 1 to 6 back to
' the same charge routines.
Namespace Generador
Partial Public Class UserControl2
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Under On Error Resume Next a failing step is skipped rather than stopping the load. Later
    ''' steps may then run with whatever ArrayTemplates or ArrayTcolors hold. usc, the add-in path
    ''' and the Excel objects are set before the VBA procedure open_emb_panel runs and before the
    ''' combos are filled.
    ''' </summary>
    Private Sub UserControl1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        On Error Resume Next
        usc = Me
        getPathAddin()
        objectsExcel()
        RunProcedureVBA(SemipathMAIN, "open_emb_panel")
        Dim g As String
        Dim i As Integer
        ' Starts at index 1, so element 0 of ArrayTemplates is not listed; a file "Blue.xlam"
        ' appears as "Blue".
        For i = 1 To (ArrayTemplates.Count - 1)
            g = Replace(ArrayTemplates(i), ".xlam", "")
            ComboBox1.Items.Add(g)
        Next i
        Dim g1 As String
        ' The first listed template is written to the registry and read back, so ComboBox1 starts
        ' on it rather than on a previous session's choice.
        g1 = Replace(ArrayTemplates(1), ".xlam", "")
        SaveSetting("sp_styles", "templates", "name", g1)
        ComboBox1.Text = GetSetting("sp_styles", "templates", "name", "")
        SaveSetting("sp_styles", "Theme", "Colors", RadioButton1.Checked)
        bol = True
        getthemecolors()
        ' cbo_colors receives the same template names first; themes_charge then appends the theme
        ' colour entries after them.
        For i = 0 To ComboBox1.Items.Count - 1
            cbo_colors.Items.Add(ComboBox1.Items(i).ToString)
        Next
        themes_charge()
        ' Puts the panel on the titles section with nothing applied yet, which matches undo
        ' starting disabled.
        indexSelected = 1
        controlx = "t1"
        ButtonTitle()
        applys = 0
        btn_undo.Enabled = False
    End Sub

    Public Sub themes_charge()
        On Error Resume Next
        Dim i As Integer
        ' Appends each entry of ArrayTcolors up to its upper bound without clearing, so a fresh
        ' list needs cbo_colors cleared first, as recharge_Only1 does.
        For i = 0 To (ArrayTcolors.GetUpperBound(0))
            cbo_colors.Items.Add(ArrayTcolors(i).ToString)
        Next i
        ' Selects the first entry only when the list is non-empty, avoiding an out-of-range index.
        If cbo_colors.Items.Count > 0 Then cbo_colors.SelectedIndex = 0
    End Sub

    Public Sub recharge_templates()
        On Error Resume Next
        SaveSetting("sp_styles", "Theme", "Colors", RadioButton1.Checked)
        bol = True
        verify_color_use()
    End Sub

    Public Sub recharge_Only()
        On Error Resume Next
        Dim lastname As String
        lastname = ComboBox1.Text
        Dim lastcan As Byte
        ' The "can" setting holds the item count saved at the end of the previous call. The lists
        ' are rebuilt only when that count differs from the current one and bol is True.
        lastcan = GetSetting("sp_styles", "templates", "can", "")
        If lastcan <> ComboBox1.Items.Count Then
            If bol = True Then
                ArrayTemplates = Nothing
                getPathTemplates(RutaReg1)
                getthemecolors()
                ComboBox1.Items.Clear()
                cbo_colors.Items.Clear()
                Dim g As String
                Dim i As Integer
                For i = 1 To (ArrayTemplates.Count - 1)
                    g = Replace(ArrayTemplates(i), ".xlam", "")
                    ComboBox1.Items.Add(g)
                    cbo_colors.Items.Add(g)
                Next i
                themes_charge()
            End If
            ' If the template name recorded under "delete" is the one that was showing, the
            ' selection falls back to index 0.
            If GetSetting("sp_styles", "templates", "delete", "") = lastname Then
                ComboBox1.SelectedIndex = 0
            End If
        End If

        ' Saving the current count means the next call rebuilds only if the number of templates
        ' changed in between.
        SaveSetting("sp_styles", "templates", "can", CStr(ComboBox1.Items.Count))
    End Sub

    Public Sub recharge_Only1()
        On Error Resume Next
        ' Unlike recharge_Only, rebuilds every time, with no count check and no bol test.
        getPathTemplates(RutaReg1)
        getthemecolors()
        ComboBox1.Items.Clear()
        cbo_colors.Items.Clear()
        Dim g As String
        Dim i As Integer
        For i = 1 To (ArrayTemplates.Count - 1)
            g = Replace(ArrayTemplates(i), ".xlam", "")
            ComboBox1.Items.Add(g)
            cbo_colors.Items.Add(g)
        Next i
        themes_charge()
    End Sub

    Public Sub hide_unhide()
        System.Windows.Forms.Control.CheckForIllegalCrossThreadCalls = False
        ' Preview is visible only for the tables section, where indexSelected ends as 6.
        If indexSelected = 6 Then
            Preview.Visible = True
        Else
            Preview.Visible = False
        End If
    End Sub

    Private Sub Btn_title_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_title.Click
        ButtonTitle()
    End Sub

    ''' <summary>
    ''' Used by the title button and at load; controlx "t1" marks the titles section for
    ''' Replace_style and later calls.
    ''' </summary>
    Public Sub ButtonTitle()
        System.Windows.Forms.Control.CheckForIllegalCrossThreadCalls = False
        Move_panel(TIT)
        controlx = "t1"
        ChargeTitles()
        Replace_style()
        hide_unhide()
    End Sub

    Public Sub ChargeTitles()
        On Error Resume Next
        System.Windows.Forms.Control.CheckForIllegalCrossThreadCalls = False
        TIT.Text = "Titles & bullets"
        T4.Visible = True
        indexSelected = 1
        ' ArraYIma is read only after ruta runs for this section index, and all ten pictures
        ' T1–T10 are filled and shown.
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

    ''' <summary>
    ''' Does not change the section; it only refreshes Preview visibility for the current
    ''' indexSelected.
    ''' </summary>
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        chargeBulletControl()
    End Sub

    Public Sub chargeBulletControl()
        System.Windows.Forms.Control.CheckForIllegalCrossThreadCalls = False
        hide_unhide()
    End Sub

    ''' <summary>
    ''' Fills only T6–T10, from ArraYIma entries 1 to 5, and leaves T1–T5 as they were; it is
    ''' reached through optional_charge with 5.
    ''' </summary>
    Public Sub Charge_bullets()
        On Error Resume Next
        System.Windows.Forms.Control.CheckForIllegalCrossThreadCalls = False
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
    ''' Maps a stored section index to its charge routine; values outside 1 to 6 change no section.
    ''' When controlx is "t10", what_shadding also runs. Pct_theme gets the xthemax.gif preview
    ''' under RutaReg in every case.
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
        If controlx = "t10" Then what_shadding()
        Pct_theme.ImageLocation = RutaReg & "\resources\Sp templates\Previews\xthemax.gif"
    End Sub

    ''' <summary>
    ''' Each section button repeats the sequence of ButtonTitle with its own controlx tag, here "t3"
    ''' for cells format.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        System.Windows.Forms.Control.CheckForIllegalCrossThreadCalls = False
        Move_panel(TIT)
        controlx = "t3"
        Charge_CellsFormat()
        Replace_style()
        hide_unhide()
    End Sub

    ''' <summary>
    ''' Section 2 uses seven pictures: T1–T7 get ArraYIma entries 1 to 7, and T8–T10 are hidden.
    ''' </summary>
    Public Sub Charge_CellsFormat()
        On Error Resume Next
        System.Windows.Forms.Control.CheckForIllegalCrossThreadCalls = False
        TIT.Text = "Cells format"
        ' T4 is made visible again because the tables section hides it.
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
        System.Windows.Forms.Control.CheckForIllegalCrossThreadCalls = False
        Move_panel(TIT)
        controlx = "t4"
        charge_formatRange()
        Replace_style()
        hide_unhide()
    End Sub

    ''' <summary>
    ''' Section 3 shows eight pictures, T1–T8 from entries 1 to 8, and hides T9 and T10.
    ''' </summary>
    Public Sub charge_formatRange()
        On Error Resume Next
        System.Windows.Forms.Control.CheckForIllegalCrossThreadCalls = False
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

    Public Sub charge_formatTable()
        On Error Resume Next
        System.Windows.Forms.Control.CheckForIllegalCrossThreadCalls = False
        TIT.Text = "Tables"
        ' ruta runs with 3, so the tables view reuses that image list, putting entries 1, 10 and 7
        ' into T1–T3. indexSelected is then set to 6, so hide_unhide shows Preview.
        indexSelected = 3
        ruta(indexSelected)
        indexSelected = 6
        T1.ImageLocation = ArraYIma(1)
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
        System.Windows.Forms.Control.CheckForIllegalCrossThreadCalls = False
        Move_panel(TIT)
        controlx = "t5"
        charge_cellsComment()
        Replace_style()
        hide_unhide()
    End Sub

    ''' <summary>
    ''' Section 4 shows T1–T8 with ArraYIma entries 1 to 8 and hides T9 and T10, the same layout as
    ''' format range.
    ''' </summary>
    Public Sub charge_cellsComment()
        On Error Resume Next
        System.Windows.Forms.Control.CheckForIllegalCrossThreadCalls = False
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

End Class
End Namespace
