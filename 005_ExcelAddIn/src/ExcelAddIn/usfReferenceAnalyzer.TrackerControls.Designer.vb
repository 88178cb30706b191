Namespace ExcelAddIn
Partial Class usfReferenceAnalyzer
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Tab_Functions As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents WarningsBox As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblPreDep As System.Windows.Forms.Label
    Friend WithEvents ClearArrows As System.Windows.Forms.Button
    Friend WithEvents cboLastAuditedCells As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents cmdColourCells As System.Windows.Forms.Button
    Friend WithEvents cmdSelectCells As System.Windows.Forms.Button
    Friend WithEvents cmdEraseArrows As System.Windows.Forms.Button
    Friend WithEvents NextPrecedentButton As System.Windows.Forms.Button
    Friend WithEvents PreviousPrecedentButton As System.Windows.Forms.Button
    Friend WithEvents SelectAllDependentsButton As System.Windows.Forms.Button
    Friend WithEvents SelectAllPrecedentsButton As System.Windows.Forms.Button
    Friend WithEvents lwxxx1 As System.Windows.Forms.ListView
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtFormula As System.Windows.Forms.TextBox
    Friend WithEvents chkShowArrows As System.Windows.Forms.CheckBox
    Friend WithEvents btn_Chartanalysis As System.Windows.Forms.Button
    Friend WithEvents cmdOverWriteIt As System.Windows.Forms.Button
    Friend WithEvents cmd_tooltip As System.Windows.Forms.Button
    Friend WithEvents lstAll As System.Windows.Forms.ListBox
    Friend WithEvents ReferenceBox As System.Windows.Forms.TextBox
    Friend WithEvents lstSingle As System.Windows.Forms.ListBox
    Friend WithEvents PrecedentListBox As System.Windows.Forms.ComboBox
    Friend WithEvents DependentListBox As System.Windows.Forms.ComboBox
    Friend WithEvents chk_include_coeficientes As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents cmd_undo As System.Windows.Forms.Button
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents cmd_Quickmathematics As System.Windows.Forms.Button
    Friend WithEvents cmd_Descomposeformula As System.Windows.Forms.Button
    Friend WithEvents cmd_Linkmanager As System.Windows.Forms.Button
    Friend WithEvents cmd_troubletest As System.Windows.Forms.Button
    Friend WithEvents cmd_Teshighlights As System.Windows.Forms.Button
    Friend WithEvents cmd_SpreadsheetMap As System.Windows.Forms.Button
    Friend WithEvents cmd_Namemanager As System.Windows.Forms.Button
    Friend WithEvents cmd_Formulatranslation As System.Windows.Forms.Button
    Public WithEvents UseCurrentButton As System.Windows.Forms.Button
    Friend WithEvents lwxxx As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader6 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader7 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader8 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader9 As System.Windows.Forms.ColumnHeader
End Class
End Namespace
