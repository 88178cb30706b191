' Shows 56 color swatch buttons whose colors come from the active workbook's color table, lets the
' user pick one, and paints a cell range with it. On load, LoadColors fills each swatch from
' XL.ActiveWorkbook.Colors. Each swatch's Click handler calls Assign_RGB, which copies the swatch
' color onto cmdApplyColor, picks a readable text color for it and sets PressColorButton. Clicking
' cmdApplyColor writes that color to rngPreColor or rngDepColor (chosen by ThePrecedents) only
' when the flag is set, then closes the form. ConvertColor1 and NormalColor move colors between
' the workbook's integer form and System.Drawing.Color.
Namespace Generador
''' <summary>
''' Form state is split: the chosen color lives only in cmdApplyColor.BackColor, while
''' PressColorButton, VarReferenceBox, ThePrecedents and both target ranges belong to the wider
''' program rather than to the form.
''' </summary>
Public Class usfColor2

    Private Sub Button41_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub btn_moreColors_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_moreColors.Click

    End Sub

    ''' <summary>
    ''' The swatches must be painted here, before the user can click one, because Assign_RGB takes
    ''' its color straight from the clicked button's BackColor.
    ''' </summary>
    Private Sub usfColor_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadColors()
    End Sub
    ''' <summary>
    ''' FromWin32 reads the value as a COLORREF laid out 0x00BBGGRR, so 255 gives pure red and
    ''' 16711680 gives pure blue. CInt throws an overflow for values outside the Int32 range.
    ''' </summary>
    Public Function ConvertColor1(ByVal valu As Long) As Color
        ConvertColor1 = ColorTranslator.FromWin32(CInt(valu))
    End Function
    ''' <summary>
    ''' Inverse of ConvertColor1: ToWin32 packs red into the low byte, so Color.Red becomes 255 and
    ''' Color.White becomes 16777215. Alpha is dropped, and the Integer result widens to Long.
    ''' </summary>
    Public Function NormalColor(ByVal valu As Color) As Long
        NormalColor = ColorTranslator.ToWin32(valu)
    End Function

    ''' <summary>
    ''' Each of the 56 swatches takes a distinct index from 1 to 56. The 40 named swatches use 1–16
    ''' and 33–56, and CB_Chart1 to CB_Chart16 use 17–32 in order. A swatch therefore shows whatever
    ''' the active workbook currently holds at that index, not a fixed color.
    ''' </summary>
    Private Sub LoadColors()
        ' Every line reads XL.ActiveWorkbook again, so this needs an active workbook when the form
        ' loads. Without one, the first access fails before any swatch is painted.
        Me.CB_Black.BackColor = ConvertColor1(XL.ActiveWorkbook.Colors(1))
        Me.CB_DarkRed.BackColor = ConvertColor1(XL.ActiveWorkbook.Colors(9))
        Me.CB_Red.BackColor = ConvertColor1(XL.ActiveWorkbook.Colors(3))
        Me.CB_Pink.BackColor = ConvertColor1(XL.ActiveWorkbook.Colors(7))
        Me.CB_Rose.BackColor = ConvertColor1(XL.ActiveWorkbook.Colors(38))
        Me.CB_Brown.BackColor = ConvertColor1(XL.ActiveWorkbook.Colors(53))
        Me.CB_Orange.BackColor = ConvertColor1(XL.ActiveWorkbook.Colors(46))
        Me.CB_LightOrange.BackColor = ConvertColor1(XL.ActiveWorkbook.Colors(45))
        Me.CB_Gold.BackColor = ConvertColor1(XL.ActiveWorkbook.Colors(44))
        Me.CB_Tan.BackColor = ConvertColor1(XL.ActiveWorkbook.Colors(40))
        Me.CB_OliveGreen.BackColor = ConvertColor1(XL.ActiveWorkbook.Colors(52))
        Me.CB_DarkYellow.BackColor = ConvertColor1(XL.ActiveWorkbook.Colors(12))
        Me.CB_Lime.BackColor = ConvertColor1(XL.ActiveWorkbook.Colors(43))
        Me.CB_Yellow.BackColor = ConvertColor1(XL.ActiveWorkbook.Colors(6))
        Me.CB_LightYellow.BackColor = ConvertColor1(XL.ActiveWorkbook.Colors(36))
        Me.CB_DarkGreen.BackColor = ConvertColor1(XL.ActiveWorkbook.Colors(51))
        Me.CB_Green.BackColor = ConvertColor1(XL.ActiveWorkbook.Colors(10))
        Me.CB_SeaGreen.BackColor = ConvertColor1(XL.ActiveWorkbook.Colors(50))
        Me.CB_BrightGreen.BackColor = ConvertColor1(XL.ActiveWorkbook.Colors(4))
        Me.CB_LightGreen.BackColor = ConvertColor1(XL.ActiveWorkbook.Colors(35))
        Me.CB_DarkTeal.BackColor = ConvertColor1(XL.ActiveWorkbook.Colors(49))
        Me.CB_Teal.BackColor = ConvertColor1(XL.ActiveWorkbook.Colors(14))
        Me.CB_Aqua.BackColor = ConvertColor1(XL.ActiveWorkbook.Colors(42))
        Me.CB_Turquoise.BackColor = ConvertColor1(XL.ActiveWorkbook.Colors(8))
        Me.CB_LightTurquoise.BackColor = ConvertColor1(XL.ActiveWorkbook.Colors(34))
        Me.CB_DarkBlue.BackColor = ConvertColor1(XL.ActiveWorkbook.Colors(11))
        Me.CB_Blue.BackColor = ConvertColor1(XL.ActiveWorkbook.Colors(5))
        Me.CB_LightBlue.BackColor = ConvertColor1(XL.ActiveWorkbook.Colors(41))
        Me.CB_SkyBlue.BackColor = ConvertColor1(XL.ActiveWorkbook.Colors(33))
        Me.CB_PaleBlue.BackColor = ConvertColor1(XL.ActiveWorkbook.Colors(37))
        Me.CB_Indigo.BackColor = ConvertColor1(XL.ActiveWorkbook.Colors(55))
        Me.CB_BlueGray.BackColor = ConvertColor1(XL.ActiveWorkbook.Colors(47))
        Me.CB_Violet.BackColor = ConvertColor1(XL.ActiveWorkbook.Colors(13))
        Me.CB_Plum.BackColor = ConvertColor1(XL.ActiveWorkbook.Colors(54))
        Me.CB_Lavender.BackColor = ConvertColor1(XL.ActiveWorkbook.Colors(39))
        Me.CB_Gray80.BackColor = ConvertColor1(XL.ActiveWorkbook.Colors(56))
        Me.CB_Gray50.BackColor = ConvertColor1(XL.ActiveWorkbook.Colors(16))
        Me.CB_Gray40.BackColor = ConvertColor1(XL.ActiveWorkbook.Colors(48))
        Me.CB_Gray25.BackColor = ConvertColor1(XL.ActiveWorkbook.Colors(15))
        Me.CB_White.BackColor = ConvertColor1(XL.ActiveWorkbook.Colors(2))
        ' The sixteen chart swatches map one-to-one onto consecutive indices: CB_ChartN shows
        ' entry N + 16.
        Me.CB_Chart1.BackColor = ConvertColor1(XL.ActiveWorkbook.Colors(17))
        Me.CB_Chart2.BackColor = ConvertColor1(XL.ActiveWorkbook.Colors(18))
        Me.CB_Chart3.BackColor = ConvertColor1(XL.ActiveWorkbook.Colors(19))
        Me.CB_Chart4.BackColor = ConvertColor1(XL.ActiveWorkbook.Colors(20))
        Me.CB_Chart5.BackColor = ConvertColor1(XL.ActiveWorkbook.Colors(21))
        Me.CB_Chart6.BackColor = ConvertColor1(XL.ActiveWorkbook.Colors(22))
        Me.CB_Chart7.BackColor = ConvertColor1(XL.ActiveWorkbook.Colors(23))
        Me.CB_Chart8.BackColor = ConvertColor1(XL.ActiveWorkbook.Colors(24))
        Me.CB_Chart9.BackColor = ConvertColor1(XL.ActiveWorkbook.Colors(25))
        Me.CB_Chart10.BackColor = ConvertColor1(XL.ActiveWorkbook.Colors(26))
        Me.CB_Chart11.BackColor = ConvertColor1(XL.ActiveWorkbook.Colors(27))
        Me.CB_Chart12.BackColor = ConvertColor1(XL.ActiveWorkbook.Colors(28))
        Me.CB_Chart13.BackColor = ConvertColor1(XL.ActiveWorkbook.Colors(29))
        Me.CB_Chart14.BackColor = ConvertColor1(XL.ActiveWorkbook.Colors(30))
        Me.CB_Chart15.BackColor = ConvertColor1(XL.ActiveWorkbook.Colors(31))
        Me.CB_Chart16.BackColor = ConvertColor1(XL.ActiveWorkbook.Colors(32))
    End Sub

    ''' <summary>
    ''' The handlers pass no sender to Assign_RGB. The color is taken from Me.ActiveControl, so the
    ''' clicked swatch must hold focus when its Click event runs.
    ''' </summary>
    Private Sub CB_Black_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_Black.Click
        Assign_RGB(1)
    End Sub
    ''' <summary>
    ''' n is a text-color choice, not a color. Exactly 1 gives white text on the apply button, and
    ''' any other value gives black. Handlers pass 1 for dark swatches and 0 for pale ones.
    ''' </summary>
    Sub Assign_RGB(ByVal n As Integer)
        ' Set first, so that a later click on cmdApplyColor knows a swatch was chosen. Without
        ' this flag the apply click only closes the form.
        PressColorButton = True
        If n = 1 Then
            ' RGB(255, 255, 255) is 16777215, which ConvertColor1 turns into white.
            Me.cmdApplyColor.ForeColor = ConvertColor1(RGB(255, 255, 255))
        Else
            cmdApplyColor.ForeColor = ConvertColor1(RGB(0, 0, 0))
        End If
        ' The chosen color is stored only here. prcApplyColorCells later reads it back from
        ' cmdApplyColor.BackColor, so picking another swatch simply overwrites the previous
        ' choice.
        cmdApplyColor.BackColor = Me.ActiveControl.BackColor
    End Sub

    Private Sub CB_Brown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_Brown.Click
        Assign_RGB(1)
    End Sub

    Private Sub CB_OliveGreen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_OliveGreen.Click
        Assign_RGB(1)
    End Sub

    Private Sub CB_DarkGreen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_DarkGreen.Click
        Assign_RGB(1)
    End Sub

    Private Sub CB_DarkTeal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_DarkTeal.Click
        Assign_RGB(1)
    End Sub

    Private Sub CB_DarkBlue_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_DarkBlue.Click
        Assign_RGB(1)
    End Sub

    Private Sub CB_Indigo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_Indigo.Click
        Assign_RGB(1)
    End Sub

    Private Sub CB_Gray80_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_Gray80.Click
        Assign_RGB(1)
    End Sub

    Private Sub CB_DarkRed_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_DarkRed.Click
        Assign_RGB(1)
    End Sub

    Private Sub CB_Orange_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_Orange.Click
        Assign_RGB(1)
    End Sub

    Private Sub CB_DarkYellow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_DarkYellow.Click
        Assign_RGB(1)
    End Sub

    Private Sub CB_Green_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_Green.Click
        Assign_RGB(1)
    End Sub

    Private Sub CB_Teal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_Teal.Click
        Assign_RGB(1)
    End Sub

    Private Sub CB_Blue_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_Blue.Click
        Assign_RGB(1)
    End Sub

    Private Sub CB_BlueGray_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_BlueGray.Click
        Assign_RGB(1)
    End Sub

    Private Sub CB_Gray50_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_Gray50.Click
        Assign_RGB(1)
    End Sub

    Private Sub CB_Red_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_Red.Click
        Assign_RGB(1)
    End Sub

    Private Sub CB_LightOrange_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_LightOrange.Click
        Assign_RGB(1)
    End Sub

    Private Sub CB_Lime_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_Lime.Click
        Assign_RGB(1)
    End Sub

    Private Sub CB_SeaGreen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_SeaGreen.Click
        Assign_RGB(1)
    End Sub

    Private Sub CB_Aqua_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_Aqua.Click
        Assign_RGB(1)
    End Sub

    Private Sub CB_LightBlue_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_LightBlue.Click
        Assign_RGB(1)
    End Sub

    Private Sub CB_Violet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_Violet.Click
        Assign_RGB(1)
    End Sub

    Private Sub CB_Gray40_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_Gray40.Click
        Assign_RGB(1)
    End Sub

    Private Sub CB_Pink_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_Pink.Click
        Assign_RGB(1)
    End Sub

    Private Sub CB_Gold_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_Gold.Click
        Assign_RGB(1)
    End Sub

    ''' <summary>
    ''' Yellow is one of the eight swatches given black text; the others are CB_LightYellow,
    ''' CB_LightGreen, CB_White, CB_Chart3, CB_Chart4, CB_Chart11 and CB_Chart12.
    ''' </summary>
    Private Sub CB_Yellow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_Yellow.Click
        Assign_RGB(0)
    End Sub

    Private Sub CB_BrightGreen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_BrightGreen.Click
        Assign_RGB(1)
    End Sub

    Private Sub CB_Turquoise_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_Turquoise.Click
        Assign_RGB(1)
    End Sub

    Private Sub CB_SkyBlue_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_SkyBlue.Click
        Assign_RGB(1)
    End Sub

    Private Sub CB_Plum_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_Plum.Click
        Assign_RGB(1)
    End Sub

    Private Sub CB_Gray25_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_Gray25.Click
        Assign_RGB(1)
    End Sub

    Private Sub CB_Rose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_Rose.Click
        Assign_RGB(1)
    End Sub

    Private Sub CB_Tan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_Tan.Click
        Assign_RGB(1)
    End Sub

    Private Sub CB_LightYellow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_LightYellow.Click
        Assign_RGB(0)
    End Sub

    Private Sub CB_LightGreen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_LightGreen.Click
        Assign_RGB(0)
    End Sub

    Private Sub CB_LightTurquoise_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_LightTurquoise.Click
        Assign_RGB(1)
    End Sub

    Private Sub CB_PaleBlue_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_PaleBlue.Click
        Assign_RGB(1)
    End Sub

    Private Sub CB_Lavender_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_Lavender.Click
        Assign_RGB(1)
    End Sub

    Private Sub CB_White_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_White.Click
        Assign_RGB(0)
    End Sub

    Private Sub CB_Chart1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_Chart1.Click
        Assign_RGB(1)
    End Sub

    Private Sub CB_Chart2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_Chart2.Click
        Assign_RGB(1)
    End Sub

    Private Sub CB_Chart3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_Chart3.Click
        ' Passes 0 like CB_Chart4, CB_Chart11 and CB_Chart12, so these swatches get black text
        ' while the other chart swatches get white.
        Assign_RGB(0)
    End Sub

    Private Sub CB_Chart4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_Chart4.Click
        Assign_RGB(0)
    End Sub

    Private Sub CB_Chart5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_Chart5.Click
        Assign_RGB(1)
    End Sub

    Private Sub CB_Chart6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_Chart6.Click
        Assign_RGB(1)
    End Sub

    Private Sub CB_Chart7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_Chart7.Click
        Assign_RGB(1)
    End Sub

    Private Sub CB_Chart8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_Chart8.Click
        Assign_RGB(1)
    End Sub

    Private Sub CB_Chart9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_Chart9.Click
        Assign_RGB(1)
    End Sub

    Private Sub CB_Chart10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_Chart10.Click
        Assign_RGB(1)
    End Sub

    Private Sub CB_Chart11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_Chart11.Click
        Assign_RGB(0)
    End Sub

    Private Sub CB_Chart12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_Chart12.Click
        Assign_RGB(0)
    End Sub

    Private Sub CB_Chart13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_Chart13.Click
        Assign_RGB(1)
    End Sub

    Private Sub CB_Chart14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_Chart14.Click
        Assign_RGB(1)
    End Sub

    Private Sub CB_Chart15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_Chart15.Click
        Assign_RGB(1)
    End Sub

    Private Sub CB_Chart16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_Chart16.Click
        Assign_RGB(1)
    End Sub

    ''' <summary>
    ''' Forwards to the parameterless overload of the same name, so the apply logic can also be
    ''' called without event arguments.
    ''' </summary>
    Private Sub cmdApplyColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdApplyColor.Click
        cmdApplyColor_Click()
    End Sub
    ''' <summary>
    ''' Applies the color only after at least one swatch click, then resets the flag so a later
    ''' showing starts unselected. The form is disposed on every path, so clicking apply without
    ''' choosing a color just closes it.
    ''' </summary>
    Private Sub cmdApplyColor_Click()
        If PressColorButton = True Then
            prcApplyColorCells()
            PressColorButton = False
        End If
        ' Dispose closes and releases the form, so nothing in the form should be touched after
        ' this call.
        Me.Dispose()
    End Sub
    ''' <summary>
    ''' Writes the chosen color into the interior of one of two shared ranges. ThePrecedents True
    ''' selects rngPreColor, and anything else selects rngDepColor.
    ''' </summary>
    Sub prcApplyColorCells()
        ' From here on, any runtime error (for example an unset range or a failed COM call) is
        ' skipped, and execution moves to the next statement. The procedure therefore never raises
        ' to cmdApplyColor_Click, and the form still closes.
        On Error Resume Next

        ' An empty or Nothing VarReferenceBox ends the procedure with no color applied. VB string
        ' comparison treats Nothing and the empty string as equal here.
        If VarReferenceBox = vbNullString Then
            Exit Sub
        End If

        If ThePrecedents = True Then
            ' The button's Color is converted back to the integer form that Interior.Color takes.
            ' A black swatch, for example, gives 0, and white gives 16777215.
            rngPreColor.Interior.Color = NormalColor((Me.cmdApplyColor.BackColor))
        Else
            rngDepColor.Interior.Color = NormalColor((Me.cmdApplyColor.BackColor))
        End If

        ' Clears any error swallowed above, so callers checking Err afterwards do not see a stale
        ' error from this procedure.
        Err.Clear()

    End Sub

End Class
End Namespace
