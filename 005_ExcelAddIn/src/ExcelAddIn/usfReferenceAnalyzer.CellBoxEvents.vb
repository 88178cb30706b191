Namespace ExcelAddIn
Partial Public Class usfReferenceAnalyzer
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' The buttons beside the cell boxes take the active cell, sheet-qualified, into the box.
    ''' </summary>
    Private Sub refSelectCell_Button_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles refSelectCell_Button.Click
        ModelNavIni()
    End Sub

    Private Sub refSelectCell1_Button_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles refSelectCell1_Button.Click
        UserForm_Initialize_CW()
    End Sub

    Private Sub txtShowValueCell_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtShowValueCell.TextChanged
        ' move_lv_out fills this box with the output chosen, while Clickeado: no input changes then.
        If Not Clickeado Then txtShowValueCell_Change()
    End Sub

    Private Sub refSelectCell_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles refSelectCell.Click
        ModelNavIni()
    End Sub

    ''' <summary>
    ''' The "upper-left" and "go to" boxes are read when an entry is chosen; ticking one goes again
    ''' to the entry chosen, the new way.
    ''' </summary>
    Private Sub chkBrowseByTheSheets_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkBrowseByTheSheets.CheckedChanged
        lstOutput_SelectedIndexChanged(sender, e)
    End Sub

    Private Sub chkGoToReferenceCell_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkGoToReferenceCell.CheckedChanged
        ListView2_SelectedIndexChanged_1(sender, e)
    End Sub

    Private Sub chk_comment_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chk_comment.CheckedChanged
        lwCom_SelectedIndexChanged(sender, e)
    End Sub

End Class
End Namespace
