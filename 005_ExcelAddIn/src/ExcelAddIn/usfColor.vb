' Runs a color-picker form: on load each swatch button is painted with an entry read through
' XL.ActiveWorkbook.Colors. Clicking a swatch, or confirming a pick in the color dialog, copies
' that color onto cmdApplyColor and raises the shared PressColorButton flag. Clicking
' cmdApplyColor then writes the color into a cell range and disposes the form. Colors cross
' between workbook and form through ConvertColor1 and NormalColor, which translate between Win32
' BGR integers and System.Drawing.Color. The target range is rngPreColor or rngDepColor, chosen by
' the shared ThePrecedents flag, and nothing is written unless a color was chosen first and
' VarReferenceBox holds text.
Namespace ExcelAddIn
Public Class usfColor

    Private Sub Button41_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' A confirmed dialog pick colors both this button and cmdApplyColor and sets the flag, so an
    ''' apply will use it; Cancel leaves colors and flag untouched. Unlike Assign_RGB this path
    ''' never sets cmdApplyColor.ForeColor, so its text keeps whatever color it last had.
    ''' </summary>
    Private Sub btn_moreColors_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_moreColors.Click

        If ColorDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            btn_moreColors.BackColor = ColorDialog1.Color
            cmdApplyColor.BackColor = ColorDialog1.Color
            PressColorButton = True
        End If

    End Sub

    ''' <summary>
    ''' Painting happens on Load, so the swatches are filled before the form is shown and reflect
    ''' the workbook palette as it stands each time the form opens.
    ''' </summary>
    Private Sub usfColor_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadColors()
    End Sub

    ''' <summary>
    ''' Takes a Win32 color, laid out as 0x00BBGGRR, and returns the matching Color. For example,
    ''' RGB(255, 0, 0) is 255, which gives pure red, and RGB(255, 255, 255) is 16777215, which gives
    ''' white. CInt throws an OverflowException for a value outside the Int32 range.
    ''' </summary>
    Function ConvertColor1(ByVal valu As Long) As System.Drawing.Color
        ConvertColor1 = ColorTranslator.FromWin32(CInt(valu))
    End Function

    ''' <summary>
    ''' Inverse of ConvertColor1: ToWin32 drops the alpha channel and packs red into the low byte. A
    ''' red back color therefore becomes 255, the form Interior.Color expects when
    ''' prcApplyColorCells writes it.
    ''' </summary>
    Function NormalColor(ByVal valu As System.Drawing.Color) As Long
        NormalColor = ColorTranslator.ToWin32(valu)
    End Function

    ''' <summary>
    ''' Maps every palette index from 1 to 56 to exactly one swatch. The forty named swatches, in
    ''' blank-line groups of five, take indices 1 to 16 and 33 to 56 in a scattered order; the
    ''' sixteen Chart swatches take 17 to 32. Changing an index here changes which workbook color
    ''' the clicked button applies, because the apply step copies the swatch's BackColor.
    ''' </summary>
    Private Sub LoadColors()

        CB_Black.BackColor = ConvertColor1(XL.ActiveWorkbook.Colors(1))
        CB_DarkRed.BackColor = ConvertColor1(XL.ActiveWorkbook.Colors(9))
        CB_Red.BackColor = ConvertColor1(XL.ActiveWorkbook.Colors(3))
        CB_Pink.BackColor = ConvertColor1(XL.ActiveWorkbook.Colors(7))
        CB_Rose.BackColor = ConvertColor1(XL.ActiveWorkbook.Colors(38))

        CB_Brown.BackColor = ConvertColor1(XL.ActiveWorkbook.Colors(53))
        CB_Orange.BackColor = ConvertColor1(XL.ActiveWorkbook.Colors(46))
        CB_LightOrange.BackColor = ConvertColor1(XL.ActiveWorkbook.Colors(45))
        CB_Gold.BackColor = ConvertColor1(XL.ActiveWorkbook.Colors(44))
        CB_Tan.BackColor = ConvertColor1(XL.ActiveWorkbook.Colors(40))

        CB_OliveGreen.BackColor = ConvertColor1(XL.ActiveWorkbook.Colors(52))
        CB_DarkYellow.BackColor = ConvertColor1(XL.ActiveWorkbook.Colors(12))
        CB_Lime.BackColor = ConvertColor1(XL.ActiveWorkbook.Colors(43))
        CB_Yellow.BackColor = ConvertColor1(XL.ActiveWorkbook.Colors(6))
        CB_LightYellow.BackColor = ConvertColor1(XL.ActiveWorkbook.Colors(36))

        CB_DarkGreen.BackColor = ConvertColor1(XL.ActiveWorkbook.Colors(51))
        CB_Green.BackColor = ConvertColor1(XL.ActiveWorkbook.Colors(10))
        CB_SeaGreen.BackColor = ConvertColor1(XL.ActiveWorkbook.Colors(50))
        CB_BrightGreen.BackColor = ConvertColor1(XL.ActiveWorkbook.Colors(4))
        CB_LightGreen.BackColor = ConvertColor1(XL.ActiveWorkbook.Colors(35))

        CB_DarkTeal.BackColor = ConvertColor1(XL.ActiveWorkbook.Colors(49))
        CB_Teal.BackColor = ConvertColor1(XL.ActiveWorkbook.Colors(14))
        CB_Aqua.BackColor = ConvertColor1(XL.ActiveWorkbook.Colors(42))
        CB_Turquoise.BackColor = ConvertColor1(XL.ActiveWorkbook.Colors(8))
        CB_LightTurquoise.BackColor = ConvertColor1(XL.ActiveWorkbook.Colors(34))

        CB_DarkBlue.BackColor = ConvertColor1(XL.ActiveWorkbook.Colors(11))
        CB_Blue.BackColor = ConvertColor1(XL.ActiveWorkbook.Colors(5))
        CB_LightBlue.BackColor = ConvertColor1(XL.ActiveWorkbook.Colors(41))
        CB_SkyBlue.BackColor = ConvertColor1(XL.ActiveWorkbook.Colors(33))
        CB_PaleBlue.BackColor = ConvertColor1(XL.ActiveWorkbook.Colors(37))

        CB_Indigo.BackColor = ConvertColor1(XL.ActiveWorkbook.Colors(55))
        CB_BlueGray.BackColor = ConvertColor1(XL.ActiveWorkbook.Colors(47))
        CB_Violet.BackColor = ConvertColor1(XL.ActiveWorkbook.Colors(13))
        CB_Plum.BackColor = ConvertColor1(XL.ActiveWorkbook.Colors(54))
        CB_Lavender.BackColor = ConvertColor1(XL.ActiveWorkbook.Colors(39))

        CB_Gray80.BackColor = ConvertColor1(XL.ActiveWorkbook.Colors(56))
        CB_Gray50.BackColor = ConvertColor1(XL.ActiveWorkbook.Colors(16))
        CB_Gray40.BackColor = ConvertColor1(XL.ActiveWorkbook.Colors(48))
        CB_Gray25.BackColor = ConvertColor1(XL.ActiveWorkbook.Colors(15))
        CB_White.BackColor = ConvertColor1(XL.ActiveWorkbook.Colors(2))

        ' Unlike the groups above, the Chart swatches read consecutive indices: CB_Chart1 gets 17
        ' and CB_ChartN gets 16 + N, up to CB_Chart16 at 32.
        CB_Chart1.BackColor = ConvertColor1(XL.ActiveWorkbook.Colors(17))
        CB_Chart2.BackColor = ConvertColor1(XL.ActiveWorkbook.Colors(18))
        CB_Chart3.BackColor = ConvertColor1(XL.ActiveWorkbook.Colors(19))
        CB_Chart4.BackColor = ConvertColor1(XL.ActiveWorkbook.Colors(20))
        CB_Chart5.BackColor = ConvertColor1(XL.ActiveWorkbook.Colors(21))
        CB_Chart6.BackColor = ConvertColor1(XL.ActiveWorkbook.Colors(22))
        CB_Chart7.BackColor = ConvertColor1(XL.ActiveWorkbook.Colors(23))
        CB_Chart8.BackColor = ConvertColor1(XL.ActiveWorkbook.Colors(24))
        CB_Chart9.BackColor = ConvertColor1(XL.ActiveWorkbook.Colors(25))
        CB_Chart10.BackColor = ConvertColor1(XL.ActiveWorkbook.Colors(26))
        CB_Chart11.BackColor = ConvertColor1(XL.ActiveWorkbook.Colors(27))
        CB_Chart12.BackColor = ConvertColor1(XL.ActiveWorkbook.Colors(28))
        CB_Chart13.BackColor = ConvertColor1(XL.ActiveWorkbook.Colors(29))
        CB_Chart14.BackColor = ConvertColor1(XL.ActiveWorkbook.Colors(30))
        CB_Chart15.BackColor = ConvertColor1(XL.ActiveWorkbook.Colors(31))
        CB_Chart16.BackColor = ConvertColor1(XL.ActiveWorkbook.Colors(32))

    End Sub

    ''' <summary>
    ''' Every swatch handler delegates to Assign_RGB and differs only in its argument. Passing 1
    ''' gives cmdApplyColor white text; passing any other value gives black text.
    ''' </summary>
    Private Sub CB_Black_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_Black.Click
        Call Assign_RGB(1)
    End Sub
    ''' <summary>
    ''' Makes the clicked swatch the pending color. The flag is raised first so cmdApplyColor_Click
    ''' will apply it. The text color is chosen from n alone: 1 gives white, every other value, such
    ''' as 0 or 2, gives black.
    ''' </summary>
    Public Sub Assign_RGB(ByVal n As Integer)
        PressColorButton = True
        If n = 1 Then
            cmdApplyColor.ForeColor = ConvertColor1(RGB(255, 255, 255))
        Else
            cmdApplyColor.ForeColor = ConvertColor1(RGB(0, 0, 0))
        End If

        ' Relies on the clicked swatch being the form's active control when its Click handler
        ' runs; the color comes from that control, not from the argument. Called while some other
        ' control is active, it copies that control's BackColor instead.
        cmdApplyColor.BackColor = Me.ActiveControl.BackColor

    End Sub
    Private Sub CB_Brown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_Brown.Click
        Call Assign_RGB(1)
    End Sub

    Private Sub CB_OliveGreen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_OliveGreen.Click
        Call Assign_RGB(1)
    End Sub

    Private Sub CB_DarkGreen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_DarkGreen.Click
        Call Assign_RGB(1)
    End Sub

    Private Sub CB_DarkTeal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_DarkTeal.Click
        Call Assign_RGB(1)
    End Sub

    Private Sub CB_DarkBlue_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_DarkBlue.Click
        Call Assign_RGB(1)
    End Sub

    Private Sub CB_Indigo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_Indigo.Click
        Call Assign_RGB(1)
    End Sub

    Private Sub CB_Gray80_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_Gray80.Click
        Call Assign_RGB(1)
    End Sub

    Private Sub CB_DarkRed_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_DarkRed.Click
        Call Assign_RGB(1)
    End Sub

    Private Sub CB_Orange_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_Orange.Click
        Call Assign_RGB(1)
    End Sub

    Private Sub CB_DarkYellow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_DarkYellow.Click
        Call Assign_RGB(1)
    End Sub

    Private Sub CB_Green_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_Green.Click
        Call Assign_RGB(1)
    End Sub

    Private Sub CB_Teal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_Teal.Click
        Call Assign_RGB(1)
    End Sub

    Private Sub CB_Blue_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_Blue.Click
        Call Assign_RGB(1)
    End Sub

    Private Sub CB_BlueGray_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_BlueGray.Click
        Call Assign_RGB(1)
    End Sub

    Private Sub CB_Gray50_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_Gray50.Click
        Call Assign_RGB(1)
    End Sub


    Private Sub CB_Red_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_Red.Click
        Call Assign_RGB(1)
    End Sub

    Private Sub CB_LightOrange_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_LightOrange.Click
        Call Assign_RGB(1)
    End Sub

    Private Sub CB_Lime_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_Lime.Click
        Call Assign_RGB(1)
    End Sub

    Private Sub CB_SeaGreen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_SeaGreen.Click
        Call Assign_RGB(1)
    End Sub

    Private Sub CB_Aqua_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_Aqua.Click
        Call Assign_RGB(1)
    End Sub

    Private Sub CB_LightBlue_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_LightBlue.Click
        Call Assign_RGB(1)
    End Sub

    Private Sub CB_Violet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_Violet.Click
        Call Assign_RGB(1)
    End Sub

    Private Sub CB_Gray40_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_Gray40.Click
        Call Assign_RGB(1)
    End Sub

    Private Sub CB_Pink_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_Pink.Click
        Call Assign_RGB(1)
    End Sub

    Private Sub CB_Gold_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_Gold.Click
        Call Assign_RGB(1)
    End Sub

    ''' <summary>
    ''' One of the nine handlers that pass 0 and so get black text on cmdApplyColor; the others are
    ''' LightYellow, LightGreen, LightTurquoise, White, Chart3, Chart4, Chart11 and Chart12.
    ''' </summary>
    Private Sub CB_Yellow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_Yellow.Click
        Call Assign_RGB(0)
    End Sub

    Private Sub CB_BrightGreen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_BrightGreen.Click
        Call Assign_RGB(1)
    End Sub

    Private Sub CB_Turquoise_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_Turquoise.Click
        Call Assign_RGB(1)
    End Sub

    Private Sub CB_SkyBlue_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_SkyBlue.Click
        Call Assign_RGB(1)
    End Sub
    Private Sub CB_Plum_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_Plum.Click
        Call Assign_RGB(1)
    End Sub

    Private Sub CB_Gray25_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_Gray25.Click
        Call Assign_RGB(1)
    End Sub

    Private Sub CB_Rose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_Rose.Click
        Call Assign_RGB(1)
    End Sub

    Private Sub CB_Tan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_Tan.Click
        Call Assign_RGB(1)
    End Sub

    Private Sub CB_LightYellow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_LightYellow.Click
        Call Assign_RGB(0)
    End Sub
    Private Sub CB_LightGreen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_LightGreen.Click
        Call Assign_RGB(0)
    End Sub

    Private Sub CB_LightTurquoise_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_LightTurquoise.Click
        Call Assign_RGB(0)
    End Sub

    Private Sub CB_PaleBlue_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_PaleBlue.Click
        Call Assign_RGB(1)
    End Sub

    Private Sub CB_Lavender_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_Lavender.Click
        Call Assign_RGB(1)
    End Sub

    Private Sub CB_White_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_White.Click
        Call Assign_RGB(0)
    End Sub


    ''' <summary>
    ''' Chart handlers follow the same pattern; only Chart3, Chart4, Chart11 and Chart12 pass 0.
    ''' </summary>
    Private Sub CB_Chart1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_Chart1.Click
        Call Assign_RGB(1)
    End Sub

    Private Sub CB_Chart2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_Chart2.Click
        Call Assign_RGB(1)
    End Sub

    Private Sub CB_Chart3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_Chart3.Click
        Call Assign_RGB(0)
    End Sub

    Private Sub CB_Chart4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_Chart4.Click
        Call Assign_RGB(0)
    End Sub

    Private Sub CB_Chart5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_Chart5.Click
        Call Assign_RGB(1)
    End Sub

    Private Sub CB_Chart6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_Chart6.Click
        Call Assign_RGB(1)
    End Sub

    Private Sub CB_Chart7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_Chart7.Click
        Call Assign_RGB(1)
    End Sub

    Private Sub CB_Chart8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_Chart8.Click
        Call Assign_RGB(1)
    End Sub

    Private Sub CB_Chart9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_Chart9.Click
        Call Assign_RGB(1)
    End Sub

    Private Sub CB_Chart10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_Chart10.Click
        Call Assign_RGB(1)
    End Sub

    Private Sub CB_Chart11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_Chart11.Click
        Call Assign_RGB(0)
    End Sub

    Private Sub CB_Chart12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_Chart12.Click
        Call Assign_RGB(0)
    End Sub

    Private Sub CB_Chart13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_Chart13.Click
        Call Assign_RGB(1)
    End Sub

    Private Sub CB_Chart14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_Chart14.Click
        Call Assign_RGB(1)
    End Sub

    Private Sub CB_Chart15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_Chart15.Click
        Call Assign_RGB(1)
    End Sub

    Private Sub CB_Chart16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_Chart16.Click
        Call Assign_RGB(1)
    End Sub

    ''' <summary>
    ''' The event handler forwards to the parameterless overload below, which holds the
    ''' apply-and-close logic.
    ''' </summary>
    Private Sub cmdApplyColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdApplyColor.Click
        cmdApplyColor_Click()
    End Sub

    ''' <summary>
    ''' Applies the pending color only when a swatch or dialog pick raised PressColorButton.
    ''' Otherwise the click just closes the form, so pressing it without choosing a color acts as a
    ''' cancel.
    ''' </summary>
    Private Sub cmdApplyColor_Click()
        If PressColorButton = True Then
            Call prcApplyColorCells()

            ' Clearing the flag after applying means a later run starts with no pending color
            ' unless a new choice sets it again.
            PressColorButton = False
        End If
        ' Disposal happens on both branches, so after any click on cmdApplyColor this form
        ' instance is gone and cannot be shown again.
        Me.Dispose()

    End Sub

    ''' <summary>
    ''' Writes cmdApplyColor's back color, converted by NormalColor, into the Interior.Color of one
    ''' range. It does nothing when VarReferenceBox is empty.
    ''' </summary>
    Public Sub prcApplyColorCells()
        ' With Resume Next, any failing statement below, such as a range that is Nothing, is
        ' skipped silently and the sub returns without coloring.
        On Error Resume Next
        If VarReferenceBox = "" Then Exit Sub
        ' ThePrecedents picks the target: True colors rngPreColor and False colors rngDepColor.
        ' For example, after a click on a red swatch with ThePrecedents True, rngPreColor's
        ' interior gets 255.
        If ThePrecedents = True Then
            rngPreColor.Interior.Color = NormalColor(cmdApplyColor.BackColor)
        Else
            rngDepColor.Interior.Color = NormalColor(cmdApplyColor.BackColor)
        End If
        ' Resets the Err object so an error swallowed here is not seen by code that checks Err
        ' after this sub returns.
        Err.Clear()
    End Sub


End Class
End Namespace
