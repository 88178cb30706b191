' Drives the style-editor part of the panel. replace_style shows and enables ten apply buttons and
' ten edit buttons according to the target in ComboBox1 and the section in indexSelected. Each
' click passes the work to a workbook macro through oxl.run, then reloads the section it touched.
' The shared fields indexSelected, controlx and applys carry state between these calls: controlx
' "t10" is the alternate-row shading mode that Button6 enters, and applys tells what_undo whether
' and how to undo. Most routines run under On Error Resume Next, so a failing step is skipped
' instead of stopping the routine.
Namespace ExcelAddIn
''' <summary>
''' What only Generador's UserControl2 (the same panel in another version, left out of the build)
''' held: brought here unchanged.
''' </summary>
Partial Public Class UserControl1

    ''' <summary>
    ''' Sets Enabled first and Visible second, then applies the btn_2 exceptions last, so later
    ''' steps override earlier ones. It reads ComboBox1.Text, indexSelected and controlx, so callers
    ''' must set those before calling it, as Button6 does.
    ''' </summary>
    Sub replace_style()
        On Error Resume Next
        ' CheckForIllegalCrossThreadCalls is a shared property of Control, so this switches the
        ' cross-thread check off for every control in the process, not only this panel.
        Control.CheckForIllegalCrossThreadCalls = False
        ' With "Active book" only apply buttons 1 to 5 can be pressed, while all ten edit buttons
        ' can. Any other choice in ComboBox1 disables every button.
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
        ' The case number sets how many buttons show: section 1 shows all ten pairs, 2 shows
        ' seven, 3 and 4 show eight, 5 shows five, and 6 shows four. Any other value leaves
        ' visibility as it was.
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

            Case 5
                ' Section 5 disables apply buttons 1 to 5 even when "Active book" enabled them
                ' above. Buttons 9 and 10 and their edit buttons are not touched in this case, so
                ' they keep the visibility they had before.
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

        ' In the shading mode btn_2 stays disabled whatever the section, and the routine ends
        ' before the re-enabling check below.
        If controlx = "t10" Then
            btn_2.Enabled = False
            Exit Sub
        End If
        ' This can re-enable btn_2 after a case disabled it. For example, with indexSelected 5,
        ' "Active book" and controlx "t3", buttons 1 to 5 are enabled, case 5 disables them, and
        ' then this line enables btn_2 alone again. With controlx "t2", btn_2 keeps whatever state
        ' the steps above left.
        If ComboBox1.Text = "Active book" And controlx <> "t2" Then
            btn_2.Enabled = True
        End If


    End Sub

    ''' <summary>
    ''' Maps a section number to the routine that reloads its display: 1 titles, 2 cell formats, 3
    ''' range formats, 4 cell comments, 6 table formats. Section 5 and any other number reload
    ''' nothing.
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
        ' After any reload on a sheet that protect_sht reports as unprotected, btn_undo is
        ' enabled. This happens whether or not the click changed anything.
        If protect_sht() = False Then btn_undo.Enabled = True
    End Sub

    Public Sub ReviewImages()
        On Error Resume Next
        visibled()
    End Sub

    ''' <summary>
    ''' Fills the nine preview boxes P1 to P9 with the plain image first, then overwrites P1 and P9
    ''' with entries 1 and 7 of ArraYIma. It then paints the shaded rows with entry 10, so the order
    ''' of these assignments decides which image each box ends with.
    ''' </summary>
    Public Sub what_shadding()
        On Error Resume Next
        Dim iG_Shadding, color As String
        iG_Shadding = RutaReg & "\resources\image.gif"
        ' GetSetting reads the Visual Basic registry area of the current user. The value picks the
        ' spacing of the shaded preview rows below.
        Dim NoI As String = GetSetting("AddAlternateRowsShading", "NewsOptions", "RowsAlternates")

        P1.ImageLocation = iG_Shadding
        P2.ImageLocation = iG_Shadding
        P3.ImageLocation = iG_Shadding
        P4.ImageLocation = iG_Shadding
        P5.ImageLocation = iG_Shadding
        P6.ImageLocation = iG_Shadding
        P7.ImageLocation = iG_Shadding
        P8.ImageLocation = iG_Shadding
        P9.ImageLocation = iG_Shadding

        P1.ImageLocation = ArraYIma(1)
        P9.ImageLocation = ArraYIma(7)
        color = ArraYIma(10).ToString

        ' The shaded boxes lie NoI + 2 rows apart, starting at P3. For example, 0 shades P3, P5
        ' and P7, while 1 shades P3 and P6. Values outside 0 to 3 leave P3 to P8 with the plain
        ' image.
        Select Case NoI
            Case 0
                P3.ImageLocation = color
                P5.ImageLocation = color
                P7.ImageLocation = color
            Case 1
                P3.ImageLocation = color
                P6.ImageLocation = color
            Case 2
                P3.ImageLocation = color
                P7.ImageLocation = color
            Case 3
                P3.ImageLocation = color
                P8.ImageLocation = color
        End Select

    End Sub

    ''' <summary>
    ''' applys 0 means nothing was applied, so the routine only warns and runs cl_sp. Value 1
    ''' restores the style through retrieve_style_spx, and any other value takes prcUndostSpx.
    ''' </summary>
    Public Sub what_undo()
        On Error Resume Next
        If applys = 0 Then
            MsgBox("Undo 0 action", MsgBoxStyle.Exclamation, NAME_ADDIN)
            oxl.run("cl_sp")
            Exit Sub
        End If

        oxl.Run("open_books_emb")
        If applys = 1 Then
            oxl.run("retrieve_style_spx")
        Else
            oxl.run("prcUndostSpx")
        End If

        ' undo.xlam is closed without saving once the undo macro has run, and btn_undo is disabled
        ' so the same undo cannot be pressed twice.
        Generador.Globals.ThisAddIn.Application.Workbooks("undo.xlam").Close(False)
        btn_undo.Enabled = False
    End Sub

    ''' <summary>
    ''' Moves grp_image and TIT far to the right and the given group to the left edge. The given
    ''' group is moved last, so when it is grp_image itself, as btn_images passes, it still ends at
    ''' 4.
    ''' </summary>
    Public Sub move_panel(ByVal control As System.Windows.Forms.GroupBox)
        grp_image.Left = 1500
        TIT.Left = 1500
        control.Left = 4
    End Sub

    Private Sub btn_1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_1.Click
        If protect_sht() = False Then
            applys = 1
            ' The macro argument joins section and slot, so section 3 with this button sends
            ' "3-1". recharge_one then reloads that same section.
            oxl.run("replaceAstyle", indexSelected & "-" & 1)
            recharge_one(indexSelected)
        End If
    End Sub
    Private Sub btn2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_2.Click
        If protect_sht() = False Then
            applys = 1
            ' In the shading mode this button reapplies the alternate-row shading for the chosen
            ' book and refreshes the table formats and the previews. recharge_one then runs; with
            ' indexSelected 6, as Button6 sets it, the table formats are reloaded a second time.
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
            ' In the shading mode this button sends slot 4 instead of 3, so section 6 sends "6-4".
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

    Private Sub btn_7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_7.Click
        ' This guard takes an argument and exits when protect_sht returns True, the reverse form
        ' of the checks in the handlers above.
        If protect_sht("") Then Exit Sub
        applys = 1
        oxl.run("replaceAstyle", indexSelected & "-" & 7)
        recharge_one(indexSelected)
    End Sub

    Private Sub btn_8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_8.Click
        If protect_sht("") Then Exit Sub
        applys = 1
        oxl.run("replaceAstyle", indexSelected & "-" & 8)
        recharge_one(indexSelected)
    End Sub

    ''' <summary>
    ''' Despite its name, this handler serves btn_edit4. The edit handlers pass the mode, the slot,
    ''' the chosen book and True to select_controlPanel, then refresh the images through
    ''' ReviewImages.
    ''' </summary>
    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_edit4.Click
        If protect_sht("") Then Exit Sub
        applys = 1
        oxl.run("select_controlPanel", controlx, 4, ComboBox1.Text, True)
        ReviewImages()
    End Sub

    Private Sub btn_edit1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_edit1.Click
        If protect_sht("") Then Exit Sub
        applys = 1
        oxl.run("select_controlPanel", controlx, 1, ComboBox1.Text, True)
        ReviewImages()
    End Sub

    Private Sub btn_edit2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_edit2.Click
        If protect_sht("") Then Exit Sub
        applys = 1
        ' In the shading mode the edit button follows the btn_2 path but first disables btn_undo.
        If controlx = "t10" Then
            btn_undo.Enabled = False
            open_SP_alternate()
            oxl.run("alternatexxx", ComboBox1.Text)
            charge_formatTable()
            what_shadding()
        Else
            oxl.run("select_controlPanel", controlx, 2, ComboBox1.Text, True)
        End If
        ReviewImages()
    End Sub

    Private Sub btn_edit3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_edit3.Click
        If protect_sht("") Then Exit Sub
        applys = 1
        oxl.run("select_controlPanel", controlx, 3, ComboBox1.Text, True)
        ReviewImages()
    End Sub

    Private Sub btn_edit5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_edit5.Click
        If protect_sht("") Then Exit Sub
        applys = 1
        oxl.run("select_controlPanel", controlx, 5, ComboBox1.Text, True)
        ReviewImages()
    End Sub

    Private Sub btn_edit6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_edit6.Click
        If protect_sht("") Then Exit Sub
        applys = 1
        oxl.run("select_controlPanel", controlx, 6, ComboBox1.Text, True)
        ReviewImages()
    End Sub

    Private Sub btn_edit7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_edit7.Click
        If protect_sht("") Then Exit Sub
        applys = 1
        oxl.run("select_controlPanel", controlx, 7, ComboBox1.Text, True)
        ReviewImages()
    End Sub

    Private Sub btn_edit8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_edit8.Click
        If protect_sht("") Then Exit Sub
        applys = 1
        oxl.run("select_controlPanel", controlx, 8, ComboBox1.Text, True)
        ReviewImages()
    End Sub

    ''' <summary>
    ''' Enters the shading mode. controlx and indexSelected are set before replace_style because it
    ''' reads both, and with "t10" it disables btn_2 and returns early. btn_2 is disabled once more
    ''' at the end after the other refreshes.
    ''' </summary>
    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        Control.CheckForIllegalCrossThreadCalls = False
        controlx = "t10"
        open_SP_alternate()
        oxl.run("update_panelx")
        charge_formatTable()
        indexSelected = 6
        replace_style()
        hide_unhide()
        what_shadding()
        btn_2.Enabled = False
    End Sub

    ''' <summary>
    ''' Saves the add-in workbook named after the ComboBox1 choice with ".xlam" appended. Errors are
    ''' ignored, so a name that matches no open workbook saves nothing and shows no message.
    ''' </summary>
    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_save.Click
        On Error Resume Next
        wbl(ComboBox1.Text & ".xlam").save()
    End Sub

    Private Sub btn_undo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_undo.Click
        If protect_sht("") Then Exit Sub
        what_undo()
    End Sub

    ''' <summary>
    ''' The group's contents are reloaded each time focus enters it.
    ''' </summary>
    Private Sub GroupBox2_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox2.Enter
        recharge_Only()
    End Sub

    Private Sub btn_alternate_Click(sender As System.Object, e As System.EventArgs) Handles btn_alternate.Click
        On Error Resume Next
        oxl.run("Emb_Alternate")
    End Sub

    ''' <summary>
    ''' Loads the arrow images into the image group, then brings that group to the left edge through
    ''' move_panel while TIT moves away.
    ''' </summary>
    Private Sub btn_images_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_images.Click
        Control.CheckForIllegalCrossThreadCalls = False
        Btn = 1
        main_charge_arrows("arrows")
        Nextload24Images()
        move_panel(grp_image)
    End Sub

End Class
End Namespace
