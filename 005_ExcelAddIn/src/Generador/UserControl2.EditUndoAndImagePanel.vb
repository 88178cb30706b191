' Event handlers for this task pane: style and panel buttons pass numbered options to Excel macros
' through oxl.run, and image buttons page GIF previews into picture boxes. Most style handlers
' first let protect_sht cancel the action. They then set applys to 1, which what_undo later reads
' to choose an undo macro, and finish by refreshing the previews. State shared with the rest of
' the control includes applys, controlx, indexSelected, Btn, the add-in name in ComboBox1.Text and
' the resource folder RutaReg. The gallery code keeps its page position in Static locals and
' records which file each H box shows in currentpathImagArrow.
Imports C = Microsoft.Office.Core
Imports xl = Microsoft.Office.Interop.Excel

Namespace Generador
Partial Public Class UserControl2
    Inherits System.Windows.Forms.UserControl


#Region "Button Put arrows"

    ''' <summary>
    ''' The selected index and the button number go to the macro as one string, so index 3 sends
    ''' "3-7". recharge_one then refreshes that entry.
    ''' </summary>
    Private Sub btn_7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_7.Click
        If protect_sht("") Then Exit Sub
        applys = 1
        oxl.run("replaceAstyle", indexSelected & "-" & 7)
        recharge_one(indexSelected)
    End Sub

    ''' <summary>
    ''' Same as btn_7 with the suffix 8, so index 3 sends "3-8".
    ''' </summary>
    Private Sub btn_8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_8.Click
        If protect_sht("") Then Exit Sub
        applys = 1
        oxl.run("replaceAstyle", indexSelected & "-" & 8)
        recharge_one(indexSelected)
    End Sub

    ''' <summary>
    ''' Despite its name, this handler is wired to btn_edit4 and sends option 4. select_controlPanel
    ''' gets the current control code, the option number, the add-in name from ComboBox1 and True.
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

    ''' <summary>
    ''' Wraps visibled so an error while refreshing the previews cannot escape a button handler.
    ''' Each edit handler calls it last, after its macro has run.
    ''' </summary>
    Public Sub ReviewImages()
        On Error Resume Next
        visibled()
    End Sub

    Private Sub btn_edit2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_edit2.Click
        If protect_sht("") Then Exit Sub
        applys = 1
        ' Control code "t10", set by Button6, turns option 2 into the alternate-row shading path:
        ' undo is disabled, the alternate macro runs, the format table reloads and the row preview
        ' is redrawn. Any other code takes the generic select_controlPanel call.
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

    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        ' CheckForIllegalCrossThreadCalls is shared on Control, so this turns off cross-thread
        ' checks for every control in the process.
        Control.CheckForIllegalCrossThreadCalls = False
        ' Switches the pane into shading mode: "t10" redirects btn_edit2, and indexSelected is
        ' forced to 6 before replace_style runs.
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

    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_save.Click
        ' Any failure in the save is swallowed. The workbook key is ComboBox1.Text plus ".xlam",
        ' so "Tools" gives "Tools.xlam".
        On Error Resume Next
        wbl(ComboBox1.Text & ".xlam").save()
    End Sub

    ''' <summary>
    ''' Redraws the nine-box row preview P1 to P9. Every box is first reset to the placeholder
    ''' image. P1 and P9 then get entries 1 and 7 of ArraYIma, and the shaded rows get entry 10,
    ''' chosen by the saved RowsAlternates setting.
    ''' </summary>
    Public Sub what_shadding()
        On Error Resume Next
        Dim iG_Shadding, color As String
        iG_Shadding = RutaReg & "\resources\image.gif"
        ' GetSetting reads the stored text, which the Select Case below compares with the numbers
        ' 0 to 3.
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

        ' Shaded rows always start at P3 and step by the setting plus two: 0 shades P3, P5 and P7;
        ' 1 shades P3 and P6; 2 shades P3 and P7; 3 shades P3 and P8. Any other value leaves only
        ' placeholders between P1 and P9.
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

    Private Sub btn_undo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_undo.Click
        If protect_sht("") Then Exit Sub
        what_undo()
    End Sub

    ''' <summary>
    ''' Chooses the undo by applys: 0 means there is nothing to undo, 1 means a style was applied by
    ''' this pane's buttons, and any other value goes to prcUndostSpx.
    ''' </summary>
    Public Sub what_undo()
        On Error Resume Next
        If applys = 0 Then
            MsgBox("Undo 0 action", MsgBoxStyle.Exclamation, NAME_ADDIN)
            ' Even when there is nothing to undo, cl_sp still runs before returning.
            oxl.run("cl_sp")
            Exit Sub
        End If

        ' open_books_emb runs before either undo macro, and undo.xlam is closed once they finish.
        oxl.Run("open_books_emb")
        If applys = 1 Then
            oxl.run("retrieve_style_spx")
        Else
            oxl.run("prcUndostSpx")
        End If

        ' Closed with SaveChanges False, so changes made to undo.xlam are discarded. Errors resume
        ' here too, so the undo button is disabled even if the close fails.
        Globals.ThisAddIn.Application.Workbooks("undo.xlam").Close(False)
        btn_undo.Enabled = False
    End Sub

    ''' <summary>
    ''' Calls recharge_Only each time focus enters the group box.
    ''' </summary>
    Private Sub GroupBox2_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox2.Enter
        recharge_Only()
    End Sub

    Private Sub btn_alternate_Click(sender As System.Object, e As System.EventArgs) Handles btn_alternate.Click
        On Error Resume Next
        oxl.run("Emb_Alternate")
    End Sub

#End Region


#Region "Images Procedure"

    ''' <summary>
    ''' Opens the picture gallery on the arrows set. Btn 1 lets btn_next page, Nextload24Images
    ''' fills the boxes, and move_panel then brings grp_image to Left 4.
    ''' </summary>
    Private Sub btn_images_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_images.Click
        Control.CheckForIllegalCrossThreadCalls = False
        Btn = 1
        main_charge_arrows("arrows")
        Nextload24Images()
        move_panel(grp_image)
    End Sub

    ''' <summary>
    ''' Parks grp_image and TIT at Left 1500, then places the given box at Left 4. Because the last
    ''' assignment wins, passing grp_image itself leaves only TIT parked.
    ''' </summary>
    Public Sub move_panel(ByVal control As System.Windows.Forms.GroupBox)
        grp_image.Left = 1500
        TIT.Left = 1500
        control.Left = 4
    End Sub

    Public Sub move_MiniGroup(ByVal control As System.Windows.Forms.GroupBox)
        ' Only direct GroupBox children of grp_image are moved to Left 1000. The target is set to
        ' Left 2 after the loop, so it ends there even when it is one of those children.
        For Each x As Control In grp_image.Controls
            If TypeName(x).ToString = "GroupBox" Then
                Dim myLabel As GroupBox = x
                myLabel.Left = 1000
            End If
        Next
        control.Left = 2
    End Sub

    Private Sub btn_arrows_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_arrows.Click
        ' Reloads the arrows set without moving any panel. Unlike btn_images, it also resets g to
        ' 0.
        g = 0
        Btn = 1
        main_charge_arrows("arrows")
        Nextload24Images()
    End Sub

    ''' <summary>
    ''' Shows the next page of up to 25 arrow images in boxes H1 to H25 of Frame2, and wraps to page
    ''' 1 after the last page. Errors are swallowed, so a failing file does not stop the page.
    ''' </summary>
    Private Sub cmd_next_arrows_Click()
        On Error Resume Next
        Control.CheckForIllegalCrossThreadCalls = False
        ' Pages hold 25 pictures and a last partial page counts, e.g. 60 files give 3 pages and 70 give 3.
        Dim paginas As Integer = CInt(numFarrows / 25)
        If paginas * 25 < numFarrows Then
            paginas = paginas + 1
        Else
            paginas = paginas
        End If
        Dim j As Integer
        Dim x As Integer = 1  'numero de 1
        ' Static locals keep their values between calls: Z is the current page, paso is the last
        ' index of that page, and the loop leaves i one past the last index shown.
        Static paso As Object
        Static Z As Integer
        Static i As Integer
        Z = Z + 1
        ' Moving past the last page restarts at page 1, with paso and i reset.
        If Z > paginas Then
            paso = 0
            Z = 1
            i = 1
        End If
        ' Only the label needs at least one page; the wrap test above has already used the real
        ' count.
        If paginas = 0 Then paginas = 1
        lbl_arrows_num.Text = "Showing Pag " & Z & " of " & paginas
        paso = paso + 25
        ' i still holds the previous page's end plus one, so boxes are cleared to the placeholder
        ' only when the coming page cannot fill all 25. With UBound 60, page 2 has i 26 and 51 is
        ' not past 60, so nothing is cleared. Page 3 has i 51 and 76 is past 60, so boxes 11 to 25
        ' keep the placeholder.
        If (i + 25) > UBound(pathImagArrows) Then
            limpiar_arrows()
        End If
        ' x is taken from paso before the clamp below, so a short last page still starts right
        ' after the previous one: paso 75 gives x 51, then paso is clamped to 60.
        If paso > 25 Then
            x = paso - 24
        Else
            x = 1
        End If
        If paso > UBound(pathImagArrows) Then paso = UBound(pathImagArrows)
        ' currentpathImagArrow is rebuilt so that entry j names the file in box Hj, taken from
        ' pathImagArrows at the same index used for arraygifs.
        Erase currentpathImagArrow
        For i = x To paso
            j = j + 1
            If j > 25 Then Exit Sub
            Dim pBoxName As Control = Nothing
            Dim pictureBx As PictureBox = Nothing
            Dim MyFileStream As System.IO.FileStream
            ' The file is copied into a MemoryStream and the image is decoded from that copy. GDI+
            ' needs its source stream for the image's lifetime, so the memory copy stays with the
            ' image while the file handle is closed.
            MyFileStream = New System.IO.FileStream(arraygifs(i), System.IO.FileMode.Open, IO.FileAccess.Read)
            pBoxName = Frame2.Controls("H" & j)
            pictureBx = CType(pBoxName, PictureBox)
            pictureBx.ImageLocation = Nothing
            Dim MyMemStream As New System.IO.MemoryStream()
            MyFileStream.CopyTo(MyMemStream)
            MyMemStream.Position = 0
            pictureBx.Image = System.Drawing.Image.FromStream(MyMemStream)
            MyFileStream.Close()
            ReDim Preserve currentpathImagArrow(j)
            currentpathImagArrow(j) = pathImagArrows(i)
        Next
    End Sub

    ''' <summary>
    ''' Resets every PictureBox directly inside Frame2 to the placeholder image.gif, decoding each
    ''' one from a single shared file stream.
    ''' </summary>
    Public Sub limpiar_arrows()
        Dim ctl As Control
        Dim myfile As System.IO.FileStream
        ctl = Nothing
        myfile = Nothing
        myfile = New System.IO.FileStream(RutaReg & "\resources\image.gif", System.IO.FileMode.Open, IO.FileAccess.Read)
        Try
            For Each ctl In Frame2.Controls
                If TypeName(ctl).ToString = "PictureBox" Then
                    Dim myLabel As PictureBox = ctl
                    ' Each decode reads the stream forward, so it is rewound before every box.
                    ' Finally closes the file even when a decode throws, and the error then
                    ' reaches the caller because this method has no error trap.
                    myfile.Position = 0
                    myLabel.Image = System.Drawing.Image.FromStream(myfile)
                End If
            Next
        Finally
            myfile.Close()
        End Try
    End Sub

    Private Sub btn_next_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_next.Click
        ' Btn 8 blocks paging. The gallery buttons here set Btn to 1, so paging works after them.
        If Btn = 8 Then
            Exit Sub
        Else
            Nextload24Images()
        End If
    End Sub

#End Region


    ''' <summary>
    ''' Loads the balloon set from files 1.gif to 20.gif into boxes H1 to H20, after limpiar_arrows
    ''' has reset every box. Under On Error Resume Next, a file that cannot be opened makes the next
    ''' decode fail too, so that box keeps the placeholder and loading moves on to the next file.
    ''' </summary>
    Public Sub Next19ballons()
        On Error Resume Next
        limpiar_arrows()
        Dim myfile As System.IO.FileStream
        myfile = Nothing
        myfile = New System.IO.FileStream(RutaReg & "\resources\ballons\1.gif", System.IO.FileMode.Open, IO.FileAccess.Read)
        H1.Image = System.Drawing.Image.FromStream(myfile)
        myfile.Close()
        myfile = New System.IO.FileStream(RutaReg & "\resources\ballons\2.gif", System.IO.FileMode.Open, IO.FileAccess.Read)
        H2.Image = System.Drawing.Image.FromStream(myfile)
        myfile.Close()
        myfile = New System.IO.FileStream(RutaReg & "\resources\ballons\3.gif", System.IO.FileMode.Open, IO.FileAccess.Read)
        H3.Image = System.Drawing.Image.FromStream(myfile)
        myfile.Close()
        myfile = New System.IO.FileStream(RutaReg & "\resources\ballons\4.gif", System.IO.FileMode.Open, IO.FileAccess.Read)
        H4.Image = System.Drawing.Image.FromStream(myfile)
        myfile.Close()
        myfile = New System.IO.FileStream(RutaReg & "\resources\ballons\5.gif", System.IO.FileMode.Open, IO.FileAccess.Read)
        H5.Image = System.Drawing.Image.FromStream(myfile)
        myfile.Close()
        myfile = New System.IO.FileStream(RutaReg & "\resources\ballons\6.gif", System.IO.FileMode.Open, IO.FileAccess.Read)
        H6.Image = System.Drawing.Image.FromStream(myfile)
        myfile.Close()
        myfile = New System.IO.FileStream(RutaReg & "\resources\ballons\7.gif", System.IO.FileMode.Open, IO.FileAccess.Read)
        H7.Image = System.Drawing.Image.FromStream(myfile)
        myfile.Close()
        myfile = New System.IO.FileStream(RutaReg & "\resources\ballons\8.gif", System.IO.FileMode.Open, IO.FileAccess.Read)
        H8.Image = System.Drawing.Image.FromStream(myfile)
        myfile.Close()
        myfile = New System.IO.FileStream(RutaReg & "\resources\ballons\9.gif", System.IO.FileMode.Open, IO.FileAccess.Read)
        H9.Image = System.Drawing.Image.FromStream(myfile)
        myfile.Close()
        myfile = New System.IO.FileStream(RutaReg & "\resources\ballons\10.gif", System.IO.FileMode.Open, IO.FileAccess.Read)
        H10.Image = System.Drawing.Image.FromStream(myfile)
        myfile.Close()
        myfile = New System.IO.FileStream(RutaReg & "\resources\ballons\11.gif", System.IO.FileMode.Open, IO.FileAccess.Read)
        H11.Image = System.Drawing.Image.FromStream(myfile)
        myfile.Close()
        myfile = New System.IO.FileStream(RutaReg & "\resources\ballons\12.gif", System.IO.FileMode.Open, IO.FileAccess.Read)
        H12.Image = System.Drawing.Image.FromStream(myfile)
        myfile.Close()
        myfile = New System.IO.FileStream(RutaReg & "\resources\ballons\13.gif", System.IO.FileMode.Open, IO.FileAccess.Read)
        H13.Image = System.Drawing.Image.FromStream(myfile)
        myfile.Close()
        myfile = New System.IO.FileStream(RutaReg & "\resources\ballons\14.gif", System.IO.FileMode.Open, IO.FileAccess.Read)
        H14.Image = System.Drawing.Image.FromStream(myfile)
        myfile.Close()
        myfile = New System.IO.FileStream(RutaReg & "\resources\ballons\15.gif", System.IO.FileMode.Open, IO.FileAccess.Read)
        H15.Image = System.Drawing.Image.FromStream(myfile)
        myfile.Close()
        myfile = New System.IO.FileStream(RutaReg & "\resources\ballons\16.gif", System.IO.FileMode.Open, IO.FileAccess.Read)
        H16.Image = System.Drawing.Image.FromStream(myfile)
        myfile.Close()
        myfile = New System.IO.FileStream(RutaReg & "\resources\ballons\17.gif", System.IO.FileMode.Open, IO.FileAccess.Read)
        H17.Image = System.Drawing.Image.FromStream(myfile)
        myfile.Close()
        myfile = New System.IO.FileStream(RutaReg & "\resources\ballons\18.gif", System.IO.FileMode.Open, IO.FileAccess.Read)
        H18.Image = System.Drawing.Image.FromStream(myfile)
        myfile.Close()
        myfile = New System.IO.FileStream(RutaReg & "\resources\ballons\19.gif", System.IO.FileMode.Open, IO.FileAccess.Read)
        H19.Image = System.Drawing.Image.FromStream(myfile)
        myfile.Close()
        myfile = New System.IO.FileStream(RutaReg & "\resources\ballons\20.gif", System.IO.FileMode.Open, IO.FileAccess.Read)
        H20.Image = System.Drawing.Image.FromStream(myfile)
        myfile.Close()
    End Sub

End Class
End Namespace
