' Fills a user control's picture buttons with images and pastes the picture that is clicked into
' the active sheet at the active cell. Each gallery button sets Btn to its own code from 2 to 8
' and resets g to 0 before images are loaded. Each H button click passes its Tag to MPasteI. With
' Btn 8, MPasteI sends the tag to the InsertBallons macro. Otherwise it turns the tag and g into
' an index into pathImagArrows and calls paste_insheet_arrow, which pastes the picture and then
' calls whatReduced with Btn. T9 and T10 build an option string and pass it to RUNVBA_Apply after
' two checks.
Imports Microsoft.Office.Interop
Namespace ExcelAddIn
Partial Public Class UserControl1
    Inherits System.Windows.Forms.UserControl

    Sub reducex1()
        On Error Resume Next
        Dim pic As Integer
        ' With the aspect ratio locked, changing only the height also scales the width. Btn 4
        ' shrinks to 30% and any other Btn to 70%, so a 200-point-high picture becomes 60 or 140
        ' points.
        If Btn <> 4 Then
            XL.Selection.ShapeRange.LockAspectRatio = XL.msoTrue
            XL.Selection.ShapeRange.Height = XL.Selection.ShapeRange.Height * 0.7
        Else
            XL.Selection.ShapeRange.LockAspectRatio = XL.msoTrue
            XL.Selection.ShapeRange.Height = XL.Selection.ShapeRange.Height * 0.3
        End If
        ' The width is read after the height change, so it reflects the already-shrunk picture. It
        ' is stored in an Integer, which drops any fraction.
        pic = XL.Selection.width
        If pic > 90 Then
            XL.Selection.width = 55
        End If
        Exit Sub

    End Sub

    Sub reducex()
        On Error Resume Next


        ' The size bands are checked in order. A height strictly between 19 and 28 shrinks to 70%.
        ' A height under 19 with a width under 21 is left as is. Any other size goes to the strong
        ' reduction below, including a height of exactly 19 or 28.
        If XL.Selection.ShapeRange.Height < 28 And XL.Selection.ShapeRange.Height > 19 Then

            XL.Selection.ShapeRange.LockAspectRatio = XL.msoTrue

            XL.Selection.ShapeRange.Height = XL.Selection.ShapeRange.Height * 0.7
        ElseIf XL.Selection.ShapeRange.Height < 19 And XL.Selection.ShapeRange.Width < 21 Then
            Exit Sub
        Else
            XL.Selection.ShapeRange.LockAspectRatio = XL.msoTrue
            ' Btn 1 keeps 43% of the height, so 100 becomes 43. Any other Btn keeps 25%, so 100
            ' becomes 25.
            If Btn <> 1 Then
                XL.Selection.ShapeRange.Height = XL.Selection.ShapeRange.Height * 0.25
            Else
                XL.Selection.ShapeRange.Height = XL.Selection.ShapeRange.Height * 0.43
            End If
        End If


    End Sub
    Private Sub H1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles H1.Click
        Dim ind As Byte
        ' The Tag is converted to Byte, so each H button's Tag must hold a whole number from 0 to
        ' 255.
        ind = sender.tag
        MPasteI(ind)
    End Sub
    Sub MPasteI(ByVal ind As Byte)
        On Error Resume Next
        Dim idx As Integer

        idx = 0
        ' Btn is 8 only after btn_ballons_Click, so the tag then picks a balloon macro call
        ' instead of a picture path.
        If Btn = 8 Then
            RunCommnet(ind)
        Else
            ' Page g and the tag give an index over a 24-picture page. For example, g = 2 and tag
            ' 5 give 24*2 - 24 + 5 = 29.
            idx = (24 * g - 24) + ind
            ' An index past the end of pathImagArrows does nothing, so a partly filled last page
            ' has buttons that paste nothing.
            If idx <= UBound(pathImagArrows) Then
                ' The paged index is used only when final is above 24. Otherwise the raw tag is
                ' used as the index.
                If final > 24 Then
                    paste_insheet_arrow((idx))

                Else

                    paste_insheet_arrow((ind))


                End If

            End If

        End If
    End Sub
    Sub RunCommnet(ByVal i As Byte)


        Dim n As String
        ' The workbook name is wrapped in single quotes so that Run can resolve a macro in a
        ' workbook whose name has spaces.
        n = "'" & Semipath0 & "'!InsertBallons"
        On Error Resume Next
        Clipboard.Clear()

        ' Tags 1 to 20 map to fixed codes passed to the macro. For example, tag 1 gives Case 0 and
        ' sends 172, and tag 4 gives Case 3 and sends 176. Any other tag matches no case and is
        ' sent unchanged.
        Select Case i - 1
            Case 0
                i = 172
            Case 1
                i = 173
            Case 2
                i = 174
            Case 3
                i = 176
            Case 4
                i = 175
            Case 5
                i = 177
            Case 6
                i = 178
            Case 7
                i = 179
            Case 8
                i = 180
            Case 9
                i = 181
            Case 10
                i = 182
            Case 11
                i = 183
            Case 12
                i = 185
            Case 13
                i = 186
            Case 14
                i = 187
            Case 15
                i = 184
            Case 16
                i = 170
            Case 17
                i = 171
            Case 18
                i = 168
            Case 19
                i = 169
        End Select
        Call oxl.run(n, i)

    End Sub

    Sub paste_insheet_arrow(ByVal tagx As Integer)
        On Error Resume Next
        ' The copy mode and the clipboard are cleared first. If inserting the picture fails, the
        ' Paste below then has no earlier content to paste.
        XL.CutCopyMode = False
        XL.ScreenUpdating = False
        Clipboard.Clear()

        ' The inserted picture is cut, and the active cell is selected. Paste then puts the
        ' picture's top-left corner at that cell instead of where Insert placed it.
        XL.ActiveSheet.Pictures.Insert(pathImagArrows(tagx)).Cut()
        XL.Range(XL.ActiveCell.Address).Select()

        XL.ActiveSheet.Paste()
        ' whatReduced runs on the picture that was just pasted and gets the current Btn.
        whatReduced(Btn)
        Clipboard.Clear()
        ' On Error Resume Next lets execution reach this line even when an earlier step fails, so
        ' screen updating is turned back on.
        XL.ScreenUpdating = True
    End Sub

    Private Sub H2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles H2.Click
        Dim ind As Byte
        ind = sender.tag
        MPasteI(ind)
    End Sub

    Private Sub H9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles H9.Click
        Dim ind As Byte
        ind = sender.tag
        MPasteI(ind)
    End Sub

    Private Sub H17_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles H17.Click
        Dim ind As Byte
        ind = sender.tag
        MPasteI(ind)
    End Sub

    ''' <summary>
    ''' This handler has no Handles clause and always pastes index 25, whatever page g is on.
    ''' </summary>
    Private Sub H25_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        paste_insheet_arrow(25)

    End Sub

    Private Sub H10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles H10.Click
        Dim ind As Byte
        ind = sender.tag
        MPasteI(ind)
    End Sub

    Private Sub H18_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles H18.Click
        Dim ind As Byte
        ind = sender.tag
        MPasteI(ind)
    End Sub

    Private Sub H3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles H3.Click
        Dim ind As Byte
        ind = sender.tag
        MPasteI(ind)
    End Sub

    Private Sub H11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles H11.Click
        Dim ind As Byte
        ind = sender.tag
        MPasteI(ind)
    End Sub

    Private Sub H19_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles H19.Click
        Dim ind As Byte
        ind = sender.tag
        MPasteI(ind)
    End Sub

    Private Sub H4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles H4.Click
        Dim ind As Byte
        ind = sender.tag
        MPasteI(ind)
    End Sub

    Private Sub H12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles H12.Click
        Dim ind As Byte
        ind = sender.tag
        MPasteI(ind)
    End Sub

    Private Sub H20_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles H20.Click
        Dim ind As Byte
        ind = sender.tag
        MPasteI(ind)
    End Sub

    Private Sub H5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles H5.Click
        Dim ind As Byte
        ind = sender.tag
        MPasteI(ind)
    End Sub

    Private Sub H13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles H13.Click
        Dim ind As Byte
        ind = sender.tag
        MPasteI(ind)
    End Sub

    Private Sub H21_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles H21.Click
        Dim ind As Byte
        ind = sender.tag
        MPasteI(ind)
    End Sub

    Private Sub H6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles H6.Click
        Dim ind As Byte
        ind = sender.tag
        MPasteI(ind)
    End Sub

    Private Sub H14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles H14.Click
        Dim ind As Byte
        ind = sender.tag
        MPasteI(ind)
    End Sub

    Private Sub H22_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles H22.Click
        Dim ind As Byte
        ind = sender.tag
        MPasteI(ind)
    End Sub

    Private Sub H7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles H7.Click
        Dim ind As Byte
        ind = sender.tag
        MPasteI(ind)
    End Sub

    Private Sub H15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles H15.Click
        Dim ind As Byte
        ind = sender.tag
        MPasteI(ind)
    End Sub

    Private Sub H23_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles H23.Click
        Dim ind As Byte
        ind = sender.tag
        MPasteI(ind)
    End Sub

    Private Sub H8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles H8.Click
        Dim ind As Byte
        ind = sender.tag
        MPasteI(ind)
    End Sub

    Private Sub H16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles H16.Click
        Dim ind As Byte
        ind = sender.tag
        MPasteI(ind)
    End Sub

    Private Sub H24_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles H24.Click
        Dim ind As Byte
        ind = sender.tag
        MPasteI(ind)
    End Sub

    Private Sub btn_images_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_images.MouseHover
        ToolTip1.SetToolTip(Me.btn_images, "Images")
    End Sub

    Private Sub Button7_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_highlights.Click
        ' Resetting g to 0 before loading makes the gallery start again from its first page.
        g = 0
        Btn = 2
        main_charge_arrows("highlights")
        Nextload24Images()


    End Sub

    Private Sub I1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        paste_insheet(1)
    End Sub
    ''' <summary>
    ''' Same insert, cut and paste sequence as paste_insheet_arrow, but it reads from
    ''' currentpathImag, does not clear the clipboard first, and does not call whatReduced.
    ''' </summary>
    Sub paste_insheet(ByVal tagx As Integer)
        On Error Resume Next
        XL.CutCopyMode = False
        XL.ScreenUpdating = False
        XL.ActiveSheet.Pictures.Insert(currentpathImag(tagx)).Cut()
        XL.Range(XL.ActiveCell.Address).Select()
        XL.ActiveSheet.Paste()
        Clipboard.Clear()
        XL.ScreenUpdating = True
    End Sub

    Private Sub btn_bullets_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_bullets.Click
        g = 0
        Btn = 3
        main_charge_arrows("bullets")

        Nextload24Images()


    End Sub

    Private Sub btn_misc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_misc.Click
        g = 0
        Btn = 4
        main_charge_arrows("miscellaneous")
        Nextload24Images()

    End Sub

    Private Sub btn_signs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_signs.Click
        g = 0
        Btn = 5
        ' The folder key is passed as written, "sings", so it must match whatever
        ' main_charge_arrows expects.
        main_charge_arrows("sings")
        Nextload24Images()
    End Sub

    Private Sub comments_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles comments.Click
        g = 0
        Btn = 7

        ' Btn is set to 7 but it loads the same key as btn_misc_Click. Only the Btn code tells the
        ' two apart later.
        main_charge_arrows("miscellaneous")
        Nextload24Images()
    End Sub

    Private Sub btn_numbers_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_numbers.Click
        g = 0
        Btn = 6

        main_charge_arrows("numbers")
        Nextload24Images()
    End Sub

    Private Sub btn_ballons_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_ballons.Click
        g = 0

        Btn = 8

        ' The balloon set is shown as a single page, and Next19ballons fills the buttons instead
        ' of main_charge_arrows.
        lbl_arrows_num.Text = "Showing Pag " & 1 & " of " & 1
        Next19ballons()

    End Sub


    Private Sub Btn_ImgUpd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_ImgUpd.Click
        Dim n As String
        ' Runs the showCatalog macro in the workbook named by Semipath0. The name is
        ' single-quoted, as in RunCommnet.
        n = "'" & Semipath0 & "'!showCatalog"
        On Error Resume Next
        Call oxl.run(n)
    End Sub

    Private Sub grp_image_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles grp_image.Enter

    End Sub

    Private Sub T9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T9.Click
        On Error Resume Next
        Control.CheckForIllegalCrossThreadCalls = False
        ' The option string joins the selected index with the button number, so indexSelected 3
        ' gives "3-9".
        opti = CStr(indexSelected) & "-9"
        ' When protect_sht returns True the handler stops at once. Otherwise applys is set to 2
        ' before close_dialog is checked.
        If protect_sht(opti) = False Then
            applys = 2
        Else
            Exit Sub
        End If
        ' Even after applys is set, a True close_dialog stops the handler before RUNVBA_Apply.
        If close_dialog = True Then
            Exit Sub
        End If
        RUNVBA_Apply(opti)

    End Sub

    Private Sub T10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T10.Click
        On Error Resume Next
        Control.CheckForIllegalCrossThreadCalls = False
        ' Same sequence as T9_Click but with the suffix "-10", so indexSelected 3 gives "3-10".
        opti = CStr(indexSelected) & "-10"
        If protect_sht(opti) = False Then
            applys = 2
        Else
            Exit Sub
        End If
        If close_dialog = True Then
            Exit Sub
        End If
        RUNVBA_Apply(opti)

    End Sub

End Class
End Namespace
