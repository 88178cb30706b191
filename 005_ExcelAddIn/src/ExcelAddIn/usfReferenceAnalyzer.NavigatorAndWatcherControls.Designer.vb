Namespace ExcelAddIn
Partial Class usfReferenceAnalyzer
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents ColumnHeader10 As System.Windows.Forms.ColumnHeader
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Comments As System.Windows.Forms.CheckBox
    Friend WithEvents refSelectCell As System.Windows.Forms.TextBox
    Friend WithEvents refSelectCell_Button As System.Windows.Forms.Button
    Friend WithEvents txtcomments As System.Windows.Forms.TextBox
    Friend WithEvents lbl_comm As System.Windows.Forms.Label
    Friend WithEvents lbl_des As System.Windows.Forms.Label
    Friend WithEvents cmdAddCell As System.Windows.Forms.Button
    Friend WithEvents cmdHelp As System.Windows.Forms.Button
    Friend WithEvents lbl_des1 As System.Windows.Forms.Label
    Friend WithEvents refSelectCell1 As System.Windows.Forms.TextBox
    Friend WithEvents refSelectCell1_Button As System.Windows.Forms.Button
    Friend WithEvents lbl_cell1 As System.Windows.Forms.Label
    Friend WithEvents chk_disable As System.Windows.Forms.CheckBox
    Friend WithEvents chk_disable1 As System.Windows.Forms.CheckBox
    Friend WithEvents lstOutput As System.Windows.Forms.ListBox
    Friend WithEvents lbl_large As System.Windows.Forms.Label
    Friend WithEvents lstAddresses As System.Windows.Forms.ListBox
    Friend WithEvents txtShowValueCell As System.Windows.Forms.TextBox
    Friend WithEvents chkShowAddresses As System.Windows.Forms.CheckBox
    Friend WithEvents chkBrowseByTheSheets As System.Windows.Forms.CheckBox
    Friend WithEvents cmdQuit As System.Windows.Forms.Button
    Friend WithEvents lbl_address As System.Windows.Forms.Label
    Friend WithEvents lblCell As System.Windows.Forms.Label
    Friend WithEvents cmdAddCell1 As System.Windows.Forms.Button
    Friend WithEvents btn_help As System.Windows.Forms.Button
    Friend WithEvents lstOutputAddress As System.Windows.Forms.ListBox
    Friend WithEvents lstOutput1 As System.Windows.Forms.ListBox
    Friend WithEvents lbl_out As System.Windows.Forms.Label
    Friend WithEvents lbl_cwou As System.Windows.Forms.Label
    Friend WithEvents lstInputAddress As System.Windows.Forms.ListBox
    Friend WithEvents lstInput As System.Windows.Forms.ListBox
    Friend WithEvents lbl_cw_inp1 As System.Windows.Forms.Label
    Friend WithEvents sbPlusLess As System.Windows.Forms.NumericUpDown
    Friend WithEvents txtIncrementCell As System.Windows.Forms.TextBox
    Friend WithEvents txtShowValueCell1 As System.Windows.Forms.TextBox
    Friend WithEvents chkBrowseByTheSheets1 As System.Windows.Forms.CheckBox
    Friend WithEvents chkGoToReferenceCell As System.Windows.Forms.CheckBox
    Friend WithEvents txtSpinButton As System.Windows.Forms.TextBox
    Friend WithEvents lstInput_copy As System.Windows.Forms.ListBox
    Friend WithEvents lstOutput1_copy As System.Windows.Forms.ListBox
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents lbl_cw_inp As System.Windows.Forms.Label
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader11 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader12 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader13 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ListView2 As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader14 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader15 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader16 As System.Windows.Forms.ColumnHeader
    Friend WithEvents cmdQuit1 As System.Windows.Forms.Button
    Friend WithEvents cmdUndoChanges As System.Windows.Forms.Button
    Friend WithEvents lbl_cell As System.Windows.Forms.Label
    Friend WithEvents cmd_addView As System.Windows.Forms.Button
    Friend WithEvents btn_return As System.Windows.Forms.Button
    Friend WithEvents cmdAddCell1x As System.Windows.Forms.Button
    Friend WithEvents txtShortDescription1 As System.Windows.Forms.TextBox
    Friend WithEvents txtShortDescription As System.Windows.Forms.TextBox

End Class
End Namespace
