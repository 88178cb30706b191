' Handles the image-picker buttons and a few macro buttons of this user control. Category buttons
' record a category number in Btn, load a named image folder and fill the first page of picture
' slots. Slot buttons pass their Tag on to MPasteI. The paste routines place a picture file at the
' active cell by inserting it, cutting it and pasting it back with the active cell selected, while
' screen updating is switched off. The remaining buttons run macros by name through oxl.run, some
' in the workbook named by Semipath0, some after a protect_sht check.
Option Explicit On
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel
Imports System.Threading.Thread
Imports System.Windows.Forms.Application
Imports System.Drawing
Namespace Generador
Partial Public Class UserControl2
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Takes its path from pathImagArrows at index tagx. Because of On Error Resume Next, a missing
    ''' file or a failed insert skips only that step, so screen updating is still switched back on
    ''' at the end.
    ''' </summary>
    Public Sub paste_insheet_arrow(ByVal tagx As Byte)
        On Error Resume Next
        XL.CutCopyMode = False
        XL.ScreenUpdating = False
        ' Clearing before the insert means that if the insert or cut fails, the Paste below has
        ' nothing left over from earlier to paste.
        Clipboard.Clear()
        ' The picture is cut straight after the insert so that the Paste re-creates it with the
        ' active cell selected.
        XL.ActiveSheet.Pictures.Insert(pathImagArrows(tagx)).Cut()
        XL.Range(XL.ActiveCell.Address).Select()
        XL.ActiveSheet.Paste()
        ' Receives the category number set by the last category button, which is 2 to 8 in this
        ' file.
        whatReduced(Btn)
        Clipboard.Clear()
        XL.ScreenUpdating = True
    End Sub

    ''' <summary>
    ''' Each H handler below converts its button's Tag to a Byte and forwards it to MPasteI, so the
    ''' slot number comes from the Tag and not from the control name. A non-numeric Tag, or one
    ''' above 255, throws during the conversion.
    ''' </summary>
    Private Sub H2_Click(ByVal sender As Object, ByVal e As EventArgs) Handles H2.Click
        Dim tagx As Byte = sender.tag
        MPasteI(tagx)
    End Sub
    Private Sub H9_Click(ByVal sender As Object, ByVal e As EventArgs) Handles H9.Click
        Dim tagx As Byte = sender.tag
        MPasteI(tagx)
    End Sub
    Private Sub H17_Click(ByVal sender As Object, ByVal e As EventArgs) Handles H17.Click
        Dim tagx As Byte = sender.tag
        MPasteI(tagx)
    End Sub
    ''' <summary>
    ''' Unlike the H handlers above, passes the fixed index 25 to paste_insheet_arrow instead of
    ''' going through MPasteI.
    ''' </summary>
    Private Sub H25_Click(ByVal sender As Object, ByVal e As EventArgs)
        paste_insheet_arrow(25)
    End Sub
    Private Sub H10_Click(ByVal sender As Object, ByVal e As EventArgs) Handles H10.Click
        Dim tagx As Byte = sender.tag
        MPasteI(tagx)
    End Sub
    Private Sub H18_Click(ByVal sender As Object, ByVal e As EventArgs) Handles H18.Click
        Dim tagx As Byte = sender.tag
        MPasteI(tagx)
    End Sub
    Private Sub H3_Click(ByVal sender As Object, ByVal e As EventArgs) Handles H3.Click
        Dim tagx As Byte = sender.tag
        MPasteI(tagx)
    End Sub
    Private Sub H11_Click(ByVal sender As Object, ByVal e As EventArgs) Handles H11.Click
        Dim tagx As Byte = sender.tag
        MPasteI(tagx)
    End Sub
    Private Sub H19_Click(ByVal sender As Object, ByVal e As EventArgs) Handles H19.Click
        Dim tagx As Byte = sender.tag
        MPasteI(tagx)
    End Sub
    Private Sub H4_Click(ByVal sender As Object, ByVal e As EventArgs) Handles H4.Click
        Dim tagx As Byte = sender.tag
        MPasteI(tagx)
    End Sub
    Private Sub H12_Click(ByVal sender As Object, ByVal e As EventArgs) Handles H12.Click
        Dim tagx As Byte = sender.tag
        MPasteI(tagx)
    End Sub
    Private Sub H20_Click(ByVal sender As Object, ByVal e As EventArgs) Handles H20.Click
        Dim tagx As Byte = sender.tag
        MPasteI(tagx)
    End Sub
    Private Sub H5_Click(ByVal sender As Object, ByVal e As EventArgs) Handles H5.Click
        Dim tagx As Byte = sender.tag
        MPasteI(tagx)
    End Sub
    Private Sub H13_Click(ByVal sender As Object, ByVal e As EventArgs) Handles H13.Click
        Dim tagx As Byte = sender.tag
        MPasteI(tagx)
    End Sub
    Private Sub H21_Click(ByVal sender As Object, ByVal e As EventArgs) Handles H21.Click
        Dim tagx As Byte = sender.tag
        MPasteI(tagx)
    End Sub
    Private Sub H6_Click(ByVal sender As Object, ByVal e As EventArgs) Handles H6.Click
        Dim tagx As Byte = sender.tag
        MPasteI(tagx)
    End Sub
    Private Sub H14_Click(ByVal sender As Object, ByVal e As EventArgs) Handles H14.Click
        Dim tagx As Byte = sender.tag
        MPasteI(tagx)
    End Sub
    Private Sub H22_Click(ByVal sender As Object, ByVal e As EventArgs) Handles H22.Click
        Dim tagx As Byte = sender.tag
        MPasteI(tagx)
    End Sub
    Private Sub H7_Click(ByVal sender As Object, ByVal e As EventArgs) Handles H7.Click
        Dim tagx As Byte = sender.tag
        MPasteI(tagx)
    End Sub
    Private Sub H15_Click(ByVal sender As Object, ByVal e As EventArgs) Handles H15.Click
        Dim tagx As Byte = sender.tag
        MPasteI(tagx)
    End Sub
    Private Sub H23_Click(ByVal sender As Object, ByVal e As EventArgs) Handles H23.Click
        Dim tagx As Byte = sender.tag
        MPasteI(tagx)
    End Sub
    Private Sub H8_Click(ByVal sender As Object, ByVal e As EventArgs) Handles H8.Click
        Dim tagx As Byte = sender.tag
        MPasteI(tagx)
    End Sub
    Private Sub H16_Click(ByVal sender As Object, ByVal e As EventArgs) Handles H16.Click
        Dim tagx As Byte = sender.tag
        MPasteI(tagx)
    End Sub
    Private Sub H24_Click(ByVal sender As Object, ByVal e As EventArgs) Handles H24.Click
        Dim tagx As Byte = sender.tag
        MPasteI(tagx)
    End Sub

    Private Sub btn_images_MouseHover(ByVal sender As Object, ByVal e As EventArgs) Handles btn_images.MouseHover
        ToolTip1.SetToolTip(btn_images, "Images")
    End Sub
    ''' <summary>
    ''' Category pattern shared by the buttons below: set g to 0, store the category number in Btn
    ''' (2 here), load the named folder, then fill the first page. Btn stays set afterwards and is
    ''' what paste_insheet_arrow hands to whatReduced.
    ''' </summary>
    Private Sub Button7_Click_1(ByVal sender As Object, ByVal e As EventArgs) Handles btn_highlights.Click
        g = 0
        Btn = 2
        '-------------------------------------------------------
        'Carga todos los graficos de la primera capeta (iconos)
        '-------------------------------------------------------
        main_charge_arrows("highlights")

        '-----------------------------------------------------------------------------
        'Asigna los primeros 24 graficos en la primera página de grupos de imagenes
        '-----------------------------------------------------------------------------
        Nextload24Images()
    End Sub
    ''' <summary>
    ''' Pastes entry 1 of currentpathImag.
    ''' </summary>
    Private Sub I1_Click(ByVal sender As Object, ByVal e As EventArgs)
        paste_insheet(1)
    End Sub
    ''' <summary>
    ''' Uses the same insert, cut, select and paste sequence as paste_insheet_arrow. Here the path
    ''' comes from currentpathImag with an Integer index, and whatReduced is not called.
    ''' </summary>
    Public Sub paste_insheet(ByVal tagx As Integer)
        On Error Resume Next
        XL.CutCopyMode = False
        XL.ScreenUpdating = False
        XL.ActiveSheet.Pictures.Insert(currentpathImag(tagx)).Cut()
        XL.Range(XL.ActiveCell.Address).Select()
        XL.ActiveSheet.Paste()
        System.Windows.Forms.Clipboard.Clear()
        XL.ScreenUpdating = True
    End Sub
    Private Sub btn_bullets_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btn_bullets.Click
        g = 0
        Btn = 3
        '-------------------------------------------------------
        'Carga todos los graficos de la primera capeta (iconos)
        '-------------------------------------------------------
        main_charge_arrows("bullets")

        '-----------------------------------------------------------------------------
        'Asigna los primeros 24 graficos en la primera página de grupos de imagenes
        '-----------------------------------------------------------------------------
        Nextload24Images()
    End Sub
    Private Sub btn_misc_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btn_misc.Click
        g = 0
        Btn = 4
        '-------------------------------------------------------
        'Carga todos los graficos de la primera capeta (iconos)
        '-------------------------------------------------------
        main_charge_arrows("miscellaneous")

        '-----------------------------------------------------------------------------
        'Asigna los primeros 24 graficos en la primera página de grupos de imagenes
        '-----------------------------------------------------------------------------
        Nextload24Images()
    End Sub
    Private Sub btn_signs_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btn_signs.Click
        g = 0
        Btn = 5
        '-------------------------------------------------------
        'Carga todos los graficos de la primera capeta (iconos)
        '-------------------------------------------------------
        main_charge_arrows("sings")

        '-----------------------------------------------------------------------------
        'Asigna los primeros 24 graficos en la primera página de grupos de imagenes
        '-----------------------------------------------------------------------------
        Nextload24Images()
    End Sub
    ''' <summary>
    ''' Loads the same "miscellaneous" folder as btn_misc but records category 7 instead of 4. The
    ''' two buttons therefore differ through Btn, for example in the whatReduced call after a paste.
    ''' </summary>
    Private Sub comments_Click(ByVal sender As Object, ByVal e As EventArgs) Handles comments.Click
        g = 0
        Btn = 7
        '-------------------------------------------------------
        'Carga todos los graficos de la primera capeta (iconos)
        '-------------------------------------------------------
        main_charge_arrows("miscellaneous")

        '-----------------------------------------------------------------------------
        'Asigna los primeros 24 graficos en la primera página de grupos de imagenes
        '-----------------------------------------------------------------------------
        Nextload24Images()
    End Sub
    Private Sub btn_numbers_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btn_numbers.Click
        g = 0
        Btn = 6
        '-------------------------------------------------------
        'Carga todos los graficos de la primera capeta (iconos)
        '-------------------------------------------------------
        main_charge_arrows("numbers")

        '-----------------------------------------------------------------------------
        'Asigna los primeros 24 graficos en la primera página de grupos de imagenes
        '-----------------------------------------------------------------------------
        Nextload24Images()
    End Sub
    ''' <summary>
    ''' Balloons bypass main_charge_arrows and Nextload24Images. The label is fixed to "Showing Pag
    ''' 1 of 1", and Next19ballons fills the slots.
    ''' </summary>
    Private Sub btn_ballons_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btn_ballons.Click
        g = 0
        Btn = 8
        lbl_arrows_num.Text = "Showing Pag " & 1 & " of " & 1
        Next19ballons()
    End Sub
    Private Sub Btn_ImgUpd_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Btn_ImgUpd.Click
        ' Show images The catalog of image
        Dim macroName As String = "'" & Semipath0 & "'!showCatalog"
        ' If the workbook or macro cannot be found, the click does nothing visible.
        On Error Resume Next
        oxl.run(macroName)
    End Sub
    Private Sub grp_image_Enter(ByVal sender As Object, ByVal e As EventArgs) Handles grp_image.Enter
    End Sub
    ''' <summary>
    ''' Builds the option key from indexSelected and the button number; for example, indexSelected 3
    ''' gives "3-9". If protect_sht returns True, the handler returns and applys is left unchanged.
    ''' Otherwise applys becomes 2, and close_dialog can still stop the handler before RUNVBA_Apply
    ''' receives the same key.
    ''' </summary>
    Private Sub T9_Click(ByVal sender As Object, ByVal e As EventArgs) Handles T9.Click
        On Error Resume Next
        ' Switches off the Windows Forms check that throws when a control is touched from another
        ' thread. This property is shared by all controls, not set per control.
        CheckForIllegalCrossThreadCalls = False
        opti = indexSelected & "-9"
        If Not protect_sht(opti) Then applys = 2 Else Return
        If close_dialog() Then Return
        RUNVBA_Apply(opti)
    End Sub

    ''' <summary>
    ''' Same sequence as T9_Click with the key suffix "-10".
    ''' </summary>
    Private Sub T10_Click(ByVal sender As Object, ByVal e As EventArgs) Handles T10.Click
        On Error Resume Next
        CheckForIllegalCrossThreadCalls = False
        opti = indexSelected & "-10"
        If Not protect_sht(opti) Then applys = 2 Else Return
        If close_dialog() Then Return
        RUNVBA_Apply(opti)
    End Sub
    ''' <summary>
    ''' Editing sets applys to 1, whereas the T buttons set 2, and protect_sht receives an empty key
    ''' here. select_controlPanel is run by its bare name with controlx, the panel number 9,
    ''' ComboBox1's text and True, and ReviewImages runs afterwards. With no On Error Resume Next
    ''' here, a failing macro call raises out of the handler.
    ''' </summary>
    Private Sub btn_edit9_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btn_edit9.Click
        If Not protect_sht("") Then
            applys = 1
            oxl.run("select_controlPanel", controlx, 9, ComboBox1.Text, True)
            ReviewImages()
        End If
    End Sub
    ''' <summary>
    ''' Same as btn_edit9_Click with panel number 10.
    ''' </summary>
    Private Sub btn_edit10_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btn_edit10.Click
        If Not protect_sht("") Then
            applys = 1
            oxl.run("select_controlPanel", controlx, 10, ComboBox1.Text, True)
            ReviewImages()
        End If
    End Sub
    ''' <summary>
    ''' Passes the number 1089 to prcCopy_help in the Semipath0 workbook; btn_help1 passes 1096 to
    ''' the same macro.
    ''' </summary>
    Private Sub btn_help_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles btn_help.Click
        Dim macroName As String = "'" & Semipath0 & "'!prcCopy_help"
        On Error Resume Next
        oxl.run(macroName, 1089)
    End Sub

    Private Sub btn_help1_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles btn_help1.Click
        Dim macroName As String = "'" & Semipath0 & "'!prcCopy_help"
        On Error Resume Next
        oxl.run(macroName, 1096)
    End Sub
End Class
End Namespace
