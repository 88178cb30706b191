Namespace ExcelAddIn
Partial Class usfReferenceAnalyzer
    Inherits System.Windows.Forms.UserControl

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.lwxxx = New System.Windows.Forms.ListView()
        Me.ColumnHeader6 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader7 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader8 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader9 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader10 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.cmd_troubletest = New System.Windows.Forms.Button()
        Me.cmd_Teshighlights = New System.Windows.Forms.Button()
        Me.cmd_SpreadsheetMap = New System.Windows.Forms.Button()
        Me.cmd_Namemanager = New System.Windows.Forms.Button()
        Me.cmd_Formulatranslation = New System.Windows.Forms.Button()
        Me.cmd_Quickmathematics = New System.Windows.Forms.Button()
        Me.cmd_Descomposeformula = New System.Windows.Forms.Button()
        Me.cmd_Linkmanager = New System.Windows.Forms.Button()
        Me.btn_Chartanalysis = New System.Windows.Forms.Button()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.Comments = New System.Windows.Forms.CheckBox()
        Me.cmdSelectCells = New System.Windows.Forms.Button()
        Me.cmdColourCells = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.chk_include_coeficientes = New System.Windows.Forms.CheckBox()
        Me.lstSingle = New System.Windows.Forms.ListBox()
        Me.DependentListBox = New System.Windows.Forms.ComboBox()
        Me.lstAll = New System.Windows.Forms.ListBox()
        Me.PrecedentListBox = New System.Windows.Forms.ComboBox()
        Me.ReferenceBox = New System.Windows.Forms.TextBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.cmd_undo = New System.Windows.Forms.Button()
        Me.cmdOverWriteIt = New System.Windows.Forms.Button()
        Me.chkShowArrows = New System.Windows.Forms.CheckBox()
        Me.cmd_tooltip = New System.Windows.Forms.Button()
        Me.txtFormula = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.lwxxx1 = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader4 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader5 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.cmdEraseArrows = New System.Windows.Forms.Button()
        Me.NextPrecedentButton = New System.Windows.Forms.Button()
        Me.PreviousPrecedentButton = New System.Windows.Forms.Button()
        Me.SelectAllDependentsButton = New System.Windows.Forms.Button()
        Me.SelectAllPrecedentsButton = New System.Windows.Forms.Button()
        Me.lblPreDep = New System.Windows.Forms.Label()
        Me.UseCurrentButton = New System.Windows.Forms.Button()
        Me.ClearArrows = New System.Windows.Forms.Button()
        Me.cboLastAuditedCells = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.WarningsBox = New System.Windows.Forms.Label()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.txtShortDescription1 = New System.Windows.Forms.TextBox()
        Me.btn_return = New System.Windows.Forms.Button()
        Me.txtShowValueCell1 = New System.Windows.Forms.TextBox()
        Me.cmdAddCell1x = New System.Windows.Forms.Button()
        Me.cmdUndoChanges = New System.Windows.Forms.Button()
        Me.cmdQuit1 = New System.Windows.Forms.Button()
        Me.ListView2 = New System.Windows.Forms.ListView()
        Me.ColumnHeader14 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader15 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader16 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.ColumnHeader11 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader12 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader13 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lbl_out = New System.Windows.Forms.Label()
        Me.lbl_cwou = New System.Windows.Forms.Label()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.lstOutput1 = New System.Windows.Forms.ListBox()
        Me.lstInput_copy = New System.Windows.Forms.ListBox()
        Me.lstOutput1_copy = New System.Windows.Forms.ListBox()
        Me.lstOutputAddress = New System.Windows.Forms.ListBox()
        Me.lstInput = New System.Windows.Forms.ListBox()
        Me.txtSpinButton = New System.Windows.Forms.TextBox()
        Me.lstInputAddress = New System.Windows.Forms.ListBox()
        Me.chk_disable1 = New System.Windows.Forms.CheckBox()
        Me.chkBrowseByTheSheets1 = New System.Windows.Forms.CheckBox()
        Me.chkGoToReferenceCell = New System.Windows.Forms.CheckBox()
        Me.sbPlusLess = New System.Windows.Forms.NumericUpDown()
        Me.txtIncrementCell = New System.Windows.Forms.TextBox()
        Me.lbl_cw_inp1 = New System.Windows.Forms.Label()
        Me.refSelectCell1 = New System.Windows.Forms.TextBox()
        Me.refSelectCell1_Button = New System.Windows.Forms.Button()
        Me.lbl_cell1 = New System.Windows.Forms.Label()
        Me.lbl_des1 = New System.Windows.Forms.Label()
        Me.lbl_cw_inp = New System.Windows.Forms.Label()
        Me.cmdAddCell1 = New System.Windows.Forms.Button()
        Me.btn_help = New System.Windows.Forms.Button()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.txtShortDescription = New System.Windows.Forms.TextBox()
        Me.txtcomments = New System.Windows.Forms.TextBox()
        Me.lbl_cell = New System.Windows.Forms.Label()
        Me.refSelectCell = New System.Windows.Forms.TextBox()
        Me.refSelectCell_Button = New System.Windows.Forms.Button()
        Me.lbl_des = New System.Windows.Forms.Label()
        Me.lbl_address = New System.Windows.Forms.Label()
        Me.lbl_comm = New System.Windows.Forms.Label()
        Me.lblCell = New System.Windows.Forms.Label()
        Me.lbl_large = New System.Windows.Forms.Label()
        Me.chkBrowseByTheSheets = New System.Windows.Forms.CheckBox()
        Me.chkShowAddresses = New System.Windows.Forms.CheckBox()
        Me.txtShowValueCell = New System.Windows.Forms.TextBox()
        Me.cmd_addView = New System.Windows.Forms.Button()
        Me.cmdQuit = New System.Windows.Forms.Button()
        Me.lstAddresses = New System.Windows.Forms.ListBox()
        Me.lstOutput = New System.Windows.Forms.ListBox()
        Me.chk_disable = New System.Windows.Forms.CheckBox()
        Me.cmdAddCell = New System.Windows.Forms.Button()
        Me.cmdHelp = New System.Windows.Forms.Button()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.btn_helpCom = New System.Windows.Forms.Button()
        Me.chk_comment = New System.Windows.Forms.CheckBox()
        Me.grp_more = New System.Windows.Forms.GroupBox()
        Me.btn_new = New System.Windows.Forms.Button()
        Me.btn_DelrngCom = New System.Windows.Forms.Button()
        Me.btn_Chcolor = New System.Windows.Forms.Button()
        Me.btn_report = New System.Windows.Forms.Button()
        Me.btn_hide = New System.Windows.Forms.Button()
        Me.btn_delete = New System.Windows.Forms.Button()
        Me.btn_over = New System.Windows.Forms.Button()
        Me.lwCom = New System.Windows.Forms.ListView()
        Me.C1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.C2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.txt_editCommnet = New System.Windows.Forms.TextBox()
        Me.lbl_edit = New System.Windows.Forms.Label()
        Me.cbo_sheet = New System.Windows.Forms.ComboBox()
        Me.lbl_sheet = New System.Windows.Forms.Label()
        Me.lbl_workbook = New System.Windows.Forms.Label()
        Me.cbo_book = New System.Windows.Forms.ComboBox()
        Me.btn_find = New System.Windows.Forms.Button()
        Me.Tab_Functions = New System.Windows.Forms.TabControl()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.TabPage1.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        CType(Me.sbPlusLess, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.grp_more.SuspendLayout()
        Me.Tab_Functions.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.Button2)
        Me.TabPage1.Controls.Add(Me.lwxxx)
        Me.TabPage1.Controls.Add(Me.GroupBox5)
        Me.TabPage1.Controls.Add(Me.GroupBox4)
        Me.TabPage1.Controls.Add(Me.GroupBox2)
        Me.TabPage1.Controls.Add(Me.GroupBox3)
        Me.TabPage1.Controls.Add(Me.txtFormula)
        Me.TabPage1.Controls.Add(Me.Label4)
        Me.TabPage1.Controls.Add(Me.lwxxx1)
        Me.TabPage1.Controls.Add(Me.GroupBox1)
        Me.TabPage1.Controls.Add(Me.lblPreDep)
        Me.TabPage1.Controls.Add(Me.UseCurrentButton)
        Me.TabPage1.Controls.Add(Me.ClearArrows)
        Me.TabPage1.Controls.Add(Me.cboLastAuditedCells)
        Me.TabPage1.Controls.Add(Me.Label2)
        Me.TabPage1.Controls.Add(Me.WarningsBox)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Margin = New System.Windows.Forms.Padding(0)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(457, 532)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Ref. tracker"
        Me.ToolTip1.SetToolTip(Me.TabPage1, "References tracker")
        Me.TabPage1.ToolTipText = "References tracker"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Image = My.Resources.Resources.help2
        Me.Button2.Location = New System.Drawing.Point(168, 104)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(23, 23)
        Me.Button2.TabIndex = 49
        Me.ToolTip1.SetToolTip(Me.Button2, "Help")
        Me.Button2.UseVisualStyleBackColor = True
        '
        'lwxxx
        '
        Me.lwxxx.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lwxxx.BackColor = System.Drawing.SystemColors.Info
        Me.lwxxx.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader6, Me.ColumnHeader7, Me.ColumnHeader8, Me.ColumnHeader9, Me.ColumnHeader10})
        Me.lwxxx.GridLines = True
        Me.lwxxx.Location = New System.Drawing.Point(1, 188)
        Me.lwxxx.Margin = New System.Windows.Forms.Padding(0)
        Me.lwxxx.MinimumSize = New System.Drawing.Size(4, 20)
        Me.lwxxx.Name = "lwxxx"
        Me.lwxxx.Size = New System.Drawing.Size(192, 149)
        Me.lwxxx.TabIndex = 29
        Me.lwxxx.UseCompatibleStateImageBehavior = False
        Me.lwxxx.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader6
        '
        Me.ColumnHeader6.Text = "Value"
        Me.ColumnHeader6.Width = 41
        '
        'ColumnHeader7
        '
        Me.ColumnHeader7.Text = "Inf"
        Me.ColumnHeader7.Width = 26
        '
        'ColumnHeader8
        '
        Me.ColumnHeader8.Text = "Cell"
        Me.ColumnHeader8.Width = 35
        '
        'ColumnHeader9
        '
        Me.ColumnHeader9.Text = "Sheet"
        Me.ColumnHeader9.Width = 45
        '
        'ColumnHeader10
        '
        Me.ColumnHeader10.Text = "Book"
        Me.ColumnHeader10.Width = 40
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.cmd_troubletest)
        Me.GroupBox5.Controls.Add(Me.cmd_Teshighlights)
        Me.GroupBox5.Controls.Add(Me.cmd_SpreadsheetMap)
        Me.GroupBox5.Controls.Add(Me.cmd_Namemanager)
        Me.GroupBox5.Controls.Add(Me.cmd_Formulatranslation)
        Me.GroupBox5.Controls.Add(Me.cmd_Quickmathematics)
        Me.GroupBox5.Controls.Add(Me.cmd_Descomposeformula)
        Me.GroupBox5.Controls.Add(Me.cmd_Linkmanager)
        Me.GroupBox5.Controls.Add(Me.btn_Chartanalysis)
        Me.GroupBox5.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox5.Location = New System.Drawing.Point(1, 440)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(197, 37)
        Me.GroupBox5.TabIndex = 28
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "More"
        '
        'cmd_troubletest
        '
        Me.cmd_troubletest.Image = My.Resources.Resources._24
        Me.cmd_troubletest.Location = New System.Drawing.Point(174, 11)
        Me.cmd_troubletest.Name = "cmd_troubletest"
        Me.cmd_troubletest.Size = New System.Drawing.Size(20, 22)
        Me.cmd_troubletest.TabIndex = 22
        Me.ToolTip1.SetToolTip(Me.cmd_troubletest, "Aud. trouble test")
        Me.cmd_troubletest.UseVisualStyleBackColor = True
        Me.cmd_troubletest.Visible = False
        '
        'cmd_Teshighlights
        '
        Me.cmd_Teshighlights.Image = My.Resources.Resources._23
        Me.cmd_Teshighlights.Location = New System.Drawing.Point(152, 11)
        Me.cmd_Teshighlights.Name = "cmd_Teshighlights"
        Me.cmd_Teshighlights.Size = New System.Drawing.Size(21, 22)
        Me.cmd_Teshighlights.TabIndex = 21
        Me.ToolTip1.SetToolTip(Me.cmd_Teshighlights, "Test & highlights")
        Me.cmd_Teshighlights.UseVisualStyleBackColor = True
        Me.cmd_Teshighlights.Visible = False
        '
        'cmd_SpreadsheetMap
        '
        Me.cmd_SpreadsheetMap.Image = My.Resources.Resources._22
        Me.cmd_SpreadsheetMap.Location = New System.Drawing.Point(131, 11)
        Me.cmd_SpreadsheetMap.Name = "cmd_SpreadsheetMap"
        Me.cmd_SpreadsheetMap.Size = New System.Drawing.Size(20, 22)
        Me.cmd_SpreadsheetMap.TabIndex = 20
        Me.ToolTip1.SetToolTip(Me.cmd_SpreadsheetMap, "Aud. Spreadsheet Map")
        Me.cmd_SpreadsheetMap.UseVisualStyleBackColor = True
        Me.cmd_SpreadsheetMap.Visible = False
        '
        'cmd_Namemanager
        '
        Me.cmd_Namemanager.Image = My.Resources.Resources._21
        Me.cmd_Namemanager.Location = New System.Drawing.Point(110, 11)
        Me.cmd_Namemanager.Name = "cmd_Namemanager"
        Me.cmd_Namemanager.Size = New System.Drawing.Size(20, 22)
        Me.cmd_Namemanager.TabIndex = 19
        Me.ToolTip1.SetToolTip(Me.cmd_Namemanager, "Name's manager")
        Me.cmd_Namemanager.UseVisualStyleBackColor = True
        '
        'cmd_Formulatranslation
        '
        Me.cmd_Formulatranslation.Image = My.Resources.Resources._19
        Me.cmd_Formulatranslation.Location = New System.Drawing.Point(89, 11)
        Me.cmd_Formulatranslation.Name = "cmd_Formulatranslation"
        Me.cmd_Formulatranslation.Size = New System.Drawing.Size(20, 22)
        Me.cmd_Formulatranslation.TabIndex = 18
        Me.ToolTip1.SetToolTip(Me.cmd_Formulatranslation, "Formula's translation")
        Me.cmd_Formulatranslation.UseVisualStyleBackColor = True
        '
        'cmd_Quickmathematics
        '
        Me.cmd_Quickmathematics.Image = My.Resources.Resources._18
        Me.cmd_Quickmathematics.Location = New System.Drawing.Point(68, 11)
        Me.cmd_Quickmathematics.Name = "cmd_Quickmathematics"
        Me.cmd_Quickmathematics.Size = New System.Drawing.Size(20, 22)
        Me.cmd_Quickmathematics.TabIndex = 17
        Me.ToolTip1.SetToolTip(Me.cmd_Quickmathematics, "Quick mathematics")
        Me.cmd_Quickmathematics.UseVisualStyleBackColor = True
        '
        'cmd_Descomposeformula
        '
        Me.cmd_Descomposeformula.Image = My.Resources.Resources._17
        Me.cmd_Descomposeformula.Location = New System.Drawing.Point(45, 11)
        Me.cmd_Descomposeformula.Name = "cmd_Descomposeformula"
        Me.cmd_Descomposeformula.Size = New System.Drawing.Size(22, 22)
        Me.cmd_Descomposeformula.TabIndex = 16
        Me.ToolTip1.SetToolTip(Me.cmd_Descomposeformula, "Descompose formula")
        Me.cmd_Descomposeformula.UseVisualStyleBackColor = True
        '
        'cmd_Linkmanager
        '
        Me.cmd_Linkmanager.Image = My.Resources.Resources._20
        Me.cmd_Linkmanager.Location = New System.Drawing.Point(23, 11)
        Me.cmd_Linkmanager.Name = "cmd_Linkmanager"
        Me.cmd_Linkmanager.Size = New System.Drawing.Size(21, 22)
        Me.cmd_Linkmanager.TabIndex = 15
        Me.ToolTip1.SetToolTip(Me.cmd_Linkmanager, "Link's manager")
        Me.cmd_Linkmanager.UseVisualStyleBackColor = True
        '
        'btn_Chartanalysis
        '
        Me.btn_Chartanalysis.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btn_Chartanalysis.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btn_Chartanalysis.Image = My.Resources.Resources._16
        Me.btn_Chartanalysis.Location = New System.Drawing.Point(1, 11)
        Me.btn_Chartanalysis.Margin = New System.Windows.Forms.Padding(0)
        Me.btn_Chartanalysis.Name = "btn_Chartanalysis"
        Me.btn_Chartanalysis.Size = New System.Drawing.Size(21, 22)
        Me.btn_Chartanalysis.TabIndex = 14
        Me.ToolTip1.SetToolTip(Me.btn_Chartanalysis, "Chart analysis")
        Me.btn_Chartanalysis.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.Comments)
        Me.GroupBox4.Controls.Add(Me.cmdSelectCells)
        Me.GroupBox4.Controls.Add(Me.cmdColourCells)
        Me.GroupBox4.Location = New System.Drawing.Point(1, 94)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(107, 37)
        Me.GroupBox4.TabIndex = 27
        Me.GroupBox4.TabStop = False
        '
        'Comments
        '
        Me.Comments.Appearance = System.Windows.Forms.Appearance.Button
        Me.Comments.AutoSize = True
        Me.Comments.Image = My.Resources.Resources._101
        Me.Comments.Location = New System.Drawing.Point(57, 10)
        Me.Comments.MinimumSize = New System.Drawing.Size(23, 23)
        Me.Comments.Name = "Comments"
        Me.Comments.Size = New System.Drawing.Size(23, 23)
        Me.Comments.TabIndex = 30
        Me.Comments.UseVisualStyleBackColor = True
        '
        'cmdSelectCells
        '
        Me.cmdSelectCells.Image = My.Resources.Resources._6
        Me.cmdSelectCells.Location = New System.Drawing.Point(3, 10)
        Me.cmdSelectCells.Name = "cmdSelectCells"
        Me.cmdSelectCells.Size = New System.Drawing.Size(23, 23)
        Me.cmdSelectCells.TabIndex = 8
        Me.ToolTip1.SetToolTip(Me.cmdSelectCells, "Select precedent | dependent cells")
        Me.cmdSelectCells.UseVisualStyleBackColor = True
        '
        'cmdColourCells
        '
        Me.cmdColourCells.Image = My.Resources.Resources._7
        Me.cmdColourCells.Location = New System.Drawing.Point(30, 10)
        Me.cmdColourCells.Name = "cmdColourCells"
        Me.cmdColourCells.Size = New System.Drawing.Size(23, 23)
        Me.cmdColourCells.TabIndex = 8
        Me.ToolTip1.SetToolTip(Me.cmdColourCells, "Precedents | dependents cell's color")
        Me.cmdColourCells.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.SystemColors.MenuText
        Me.GroupBox2.Controls.Add(Me.chk_include_coeficientes)
        Me.GroupBox2.Controls.Add(Me.lstSingle)
        Me.GroupBox2.Controls.Add(Me.DependentListBox)
        Me.GroupBox2.Controls.Add(Me.lstAll)
        Me.GroupBox2.Controls.Add(Me.PrecedentListBox)
        Me.GroupBox2.Controls.Add(Me.ReferenceBox)
        Me.GroupBox2.Location = New System.Drawing.Point(0, 523)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(21, 10)
        Me.GroupBox2.TabIndex = 26
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "GroupBox2"
        Me.GroupBox2.Visible = False
        '
        'chk_include_coeficientes
        '
        Me.chk_include_coeficientes.AutoSize = True
        Me.chk_include_coeficientes.Checked = True
        Me.chk_include_coeficientes.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chk_include_coeficientes.Location = New System.Drawing.Point(108, 99)
        Me.chk_include_coeficientes.Name = "chk_include_coeficientes"
        Me.chk_include_coeficientes.Size = New System.Drawing.Size(15, 14)
        Me.chk_include_coeficientes.TabIndex = 25
        Me.chk_include_coeficientes.UseVisualStyleBackColor = True
        '
        'lstSingle
        '
        Me.lstSingle.FormattingEnabled = True
        Me.lstSingle.Location = New System.Drawing.Point(5, 16)
        Me.lstSingle.MultiColumn = True
        Me.lstSingle.Name = "lstSingle"
        Me.lstSingle.Size = New System.Drawing.Size(120, 17)
        Me.lstSingle.TabIndex = 22
        Me.lstSingle.Visible = False
        '
        'DependentListBox
        '
        Me.DependentListBox.FormattingEnabled = True
        Me.DependentListBox.Location = New System.Drawing.Point(3, 96)
        Me.DependentListBox.Name = "DependentListBox"
        Me.DependentListBox.Size = New System.Drawing.Size(99, 21)
        Me.DependentListBox.TabIndex = 24
        '
        'lstAll
        '
        Me.lstAll.FormattingEnabled = True
        Me.lstAll.Location = New System.Drawing.Point(3, 45)
        Me.lstAll.MultiColumn = True
        Me.lstAll.Name = "lstAll"
        Me.lstAll.Size = New System.Drawing.Size(120, 17)
        Me.lstAll.TabIndex = 21
        Me.lstAll.Visible = False
        '
        'PrecedentListBox
        '
        Me.PrecedentListBox.FormattingEnabled = True
        Me.PrecedentListBox.Location = New System.Drawing.Point(3, 81)
        Me.PrecedentListBox.Name = "PrecedentListBox"
        Me.PrecedentListBox.Size = New System.Drawing.Size(99, 21)
        Me.PrecedentListBox.TabIndex = 23
        '
        'ReferenceBox
        '
        Me.ReferenceBox.Location = New System.Drawing.Point(3, 70)
        Me.ReferenceBox.Name = "ReferenceBox"
        Me.ReferenceBox.Size = New System.Drawing.Size(100, 20)
        Me.ReferenceBox.TabIndex = 21
        Me.ReferenceBox.Visible = False
        '
        'GroupBox3
        '
        Me.GroupBox3.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.GroupBox3.Controls.Add(Me.cmd_undo)
        Me.GroupBox3.Controls.Add(Me.cmdOverWriteIt)
        Me.GroupBox3.Controls.Add(Me.chkShowArrows)
        Me.GroupBox3.Controls.Add(Me.cmd_tooltip)
        Me.GroupBox3.Location = New System.Drawing.Point(1, 337)
        Me.GroupBox3.Margin = New System.Windows.Forms.Padding(0)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(192, 36)
        Me.GroupBox3.TabIndex = 21
        Me.GroupBox3.TabStop = False
        '
        'cmd_undo
        '
        Me.cmd_undo.Image = My.Resources.Resources._13
        Me.cmd_undo.Location = New System.Drawing.Point(31, 10)
        Me.cmd_undo.Name = "cmd_undo"
        Me.cmd_undo.Size = New System.Drawing.Size(23, 23)
        Me.cmd_undo.TabIndex = 20
        Me.ToolTip1.SetToolTip(Me.cmd_undo, "Undo")
        Me.cmd_undo.UseVisualStyleBackColor = True
        '
        'cmdOverWriteIt
        '
        Me.cmdOverWriteIt.Image = My.Resources.Resources._12
        Me.cmdOverWriteIt.Location = New System.Drawing.Point(3, 10)
        Me.cmdOverWriteIt.Name = "cmdOverWriteIt"
        Me.cmdOverWriteIt.Size = New System.Drawing.Size(23, 23)
        Me.cmdOverWriteIt.TabIndex = 17
        Me.ToolTip1.SetToolTip(Me.cmdOverWriteIt, "Overwrite")
        Me.cmdOverWriteIt.UseVisualStyleBackColor = True
        '
        'chkShowArrows
        '
        Me.chkShowArrows.AutoSize = True
        Me.chkShowArrows.Location = New System.Drawing.Point(88, 17)
        Me.chkShowArrows.Name = "chkShowArrows"
        Me.chkShowArrows.Size = New System.Drawing.Size(87, 17)
        Me.chkShowArrows.TabIndex = 16
        Me.chkShowArrows.Text = "Show arrows"
        Me.chkShowArrows.UseVisualStyleBackColor = True
        '
        'cmd_tooltip
        '
        Me.cmd_tooltip.Image = My.Resources.Resources._141
        Me.cmd_tooltip.Location = New System.Drawing.Point(60, 10)
        Me.cmd_tooltip.Name = "cmd_tooltip"
        Me.cmd_tooltip.Size = New System.Drawing.Size(23, 23)
        Me.cmd_tooltip.TabIndex = 19
        Me.ToolTip1.SetToolTip(Me.cmd_tooltip, "Evaluate")
        Me.cmd_tooltip.UseVisualStyleBackColor = True
        '
        'txtFormula
        '
        Me.txtFormula.Location = New System.Drawing.Point(1, 391)
        Me.txtFormula.MaximumSize = New System.Drawing.Size(210, 120)
        Me.txtFormula.Multiline = True
        Me.txtFormula.Name = "txtFormula"
        Me.txtFormula.Size = New System.Drawing.Size(192, 49)
        Me.txtFormula.TabIndex = 13
        '
        'Label4
        '
        Me.Label4.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!)
        Me.Label4.ForeColor = System.Drawing.Color.Black
        Me.Label4.Location = New System.Drawing.Point(0, 377)
        Me.Label4.Margin = New System.Windows.Forms.Padding(0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(76, 11)
        Me.Label4.TabIndex = 12
        Me.Label4.Text = "Formula editor"
        '
        'lwxxx1
        '
        Me.lwxxx1.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lwxxx1.BackColor = System.Drawing.SystemColors.Info
        Me.lwxxx1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3, Me.ColumnHeader4, Me.ColumnHeader5})
        Me.lwxxx1.GridLines = True
        Me.lwxxx1.LabelWrap = False
        Me.lwxxx1.Location = New System.Drawing.Point(1, 136)
        Me.lwxxx1.Margin = New System.Windows.Forms.Padding(0)
        Me.lwxxx1.MinimumSize = New System.Drawing.Size(4, 20)
        Me.lwxxx1.Name = "lwxxx1"
        Me.lwxxx1.Scrollable = False
        Me.lwxxx1.Size = New System.Drawing.Size(192, 46)
        Me.lwxxx1.TabIndex = 10
        Me.lwxxx1.UseCompatibleStateImageBehavior = False
        Me.lwxxx1.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Value"
        Me.ColumnHeader1.Width = 41
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Inf"
        Me.ColumnHeader2.Width = 26
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Cell"
        Me.ColumnHeader3.Width = 35
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "Sheet"
        Me.ColumnHeader4.Width = 45
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.Text = "Book"
        Me.ColumnHeader5.Width = 40
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cmdEraseArrows)
        Me.GroupBox1.Controls.Add(Me.NextPrecedentButton)
        Me.GroupBox1.Controls.Add(Me.PreviousPrecedentButton)
        Me.GroupBox1.Controls.Add(Me.SelectAllDependentsButton)
        Me.GroupBox1.Controls.Add(Me.SelectAllPrecedentsButton)
        Me.GroupBox1.Location = New System.Drawing.Point(1, 57)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(192, 36)
        Me.GroupBox1.TabIndex = 7
        Me.GroupBox1.TabStop = False
        '
        'cmdEraseArrows
        '
        Me.cmdEraseArrows.Image = My.Resources.Resources._5
        Me.cmdEraseArrows.Location = New System.Drawing.Point(110, 10)
        Me.cmdEraseArrows.Name = "cmdEraseArrows"
        Me.cmdEraseArrows.Size = New System.Drawing.Size(23, 23)
        Me.cmdEraseArrows.TabIndex = 8
        Me.ToolTip1.SetToolTip(Me.cmdEraseArrows, "Clear arrows")
        Me.cmdEraseArrows.UseVisualStyleBackColor = True
        '
        'NextPrecedentButton
        '
        Me.NextPrecedentButton.Image = My.Resources.Resources._4
        Me.NextPrecedentButton.Location = New System.Drawing.Point(84, 10)
        Me.NextPrecedentButton.Name = "NextPrecedentButton"
        Me.NextPrecedentButton.Size = New System.Drawing.Size(23, 23)
        Me.NextPrecedentButton.TabIndex = 8
        Me.ToolTip1.SetToolTip(Me.NextPrecedentButton, "Go to next cell")
        Me.NextPrecedentButton.UseVisualStyleBackColor = True
        '
        'PreviousPrecedentButton
        '
        Me.PreviousPrecedentButton.Image = My.Resources.Resources._3
        Me.PreviousPrecedentButton.Location = New System.Drawing.Point(58, 10)
        Me.PreviousPrecedentButton.Name = "PreviousPrecedentButton"
        Me.PreviousPrecedentButton.Size = New System.Drawing.Size(23, 23)
        Me.PreviousPrecedentButton.TabIndex = 8
        Me.ToolTip1.SetToolTip(Me.PreviousPrecedentButton, "Go to previous cell")
        Me.PreviousPrecedentButton.UseVisualStyleBackColor = True
        '
        'SelectAllDependentsButton
        '
        Me.SelectAllDependentsButton.Image = My.Resources.Resources._2
        Me.SelectAllDependentsButton.Location = New System.Drawing.Point(32, 10)
        Me.SelectAllDependentsButton.Name = "SelectAllDependentsButton"
        Me.SelectAllDependentsButton.Size = New System.Drawing.Size(23, 23)
        Me.SelectAllDependentsButton.TabIndex = 8
        Me.ToolTip1.SetToolTip(Me.SelectAllDependentsButton, "Dependents")
        Me.SelectAllDependentsButton.UseVisualStyleBackColor = True
        '
        'SelectAllPrecedentsButton
        '
        Me.SelectAllPrecedentsButton.Image = My.Resources.Resources._1
        Me.SelectAllPrecedentsButton.Location = New System.Drawing.Point(6, 10)
        Me.SelectAllPrecedentsButton.Name = "SelectAllPrecedentsButton"
        Me.SelectAllPrecedentsButton.Size = New System.Drawing.Size(23, 23)
        Me.SelectAllPrecedentsButton.TabIndex = 5
        Me.ToolTip1.SetToolTip(Me.SelectAllPrecedentsButton, "Precedents")
        Me.SelectAllPrecedentsButton.UseVisualStyleBackColor = True
        '
        'lblPreDep
        '
        Me.lblPreDep.BackColor = System.Drawing.Color.LemonChiffon
        Me.lblPreDep.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblPreDep.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Bold)
        Me.lblPreDep.ForeColor = System.Drawing.Color.Red
        Me.lblPreDep.Location = New System.Drawing.Point(148, 33)
        Me.lblPreDep.Name = "lblPreDep"
        Me.lblPreDep.Size = New System.Drawing.Size(19, 20)
        Me.lblPreDep.TabIndex = 6
        Me.lblPreDep.Text = "?"
        '
        'UseCurrentButton
        '
        Me.UseCurrentButton.BackColor = System.Drawing.Color.WhiteSmoke
        Me.UseCurrentButton.Image = My.Resources.Resources._set
        Me.UseCurrentButton.Location = New System.Drawing.Point(170, 32)
        Me.UseCurrentButton.Name = "UseCurrentButton"
        Me.UseCurrentButton.Size = New System.Drawing.Size(23, 23)
        Me.UseCurrentButton.TabIndex = 5
        Me.ToolTip1.SetToolTip(Me.UseCurrentButton, "Evaluate the active cell")
        Me.UseCurrentButton.UseVisualStyleBackColor = False
        '
        'ClearArrows
        '
        Me.ClearArrows.Image = My.Resources.Resources._9
        Me.ClearArrows.Location = New System.Drawing.Point(123, 32)
        Me.ClearArrows.Name = "ClearArrows"
        Me.ClearArrows.Size = New System.Drawing.Size(22, 23)
        Me.ClearArrows.TabIndex = 3
        Me.ToolTip1.SetToolTip(Me.ClearArrows, "Clear inspected cell's relation")
        Me.ClearArrows.UseVisualStyleBackColor = True
        '
        'cboLastAuditedCells
        '
        Me.cboLastAuditedCells.FormattingEnabled = True
        Me.cboLastAuditedCells.Location = New System.Drawing.Point(25, 35)
        Me.cboLastAuditedCells.Name = "cboLastAuditedCells"
        Me.cboLastAuditedCells.Size = New System.Drawing.Size(93, 21)
        Me.cboLastAuditedCells.TabIndex = 2
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!)
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(0, 39)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(24, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Cell"
        '
        'WarningsBox
        '
        Me.WarningsBox.AllowDrop = True
        Me.WarningsBox.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.WarningsBox.AutoEllipsis = True
        Me.WarningsBox.BackColor = System.Drawing.Color.LemonChiffon
        Me.WarningsBox.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.WarningsBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.7!)
        Me.WarningsBox.ForeColor = System.Drawing.Color.Red
        Me.WarningsBox.Location = New System.Drawing.Point(3, 12)
        Me.WarningsBox.Name = "WarningsBox"
        Me.WarningsBox.Size = New System.Drawing.Size(190, 15)
        Me.WarningsBox.TabIndex = 0
        Me.WarningsBox.Text = "Select one cell and after press the Set button."
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.ListView1)
        Me.TabPage3.Controls.Add(Me.Button1)
        Me.TabPage3.Controls.Add(Me.txtShortDescription1)
        Me.TabPage3.Controls.Add(Me.btn_return)
        Me.TabPage3.Controls.Add(Me.txtShowValueCell1)
        Me.TabPage3.Controls.Add(Me.cmdAddCell1x)
        Me.TabPage3.Controls.Add(Me.cmdUndoChanges)
        Me.TabPage3.Controls.Add(Me.cmdQuit1)
        Me.TabPage3.Controls.Add(Me.ListView2)
        Me.TabPage3.Controls.Add(Me.lbl_out)
        Me.TabPage3.Controls.Add(Me.lbl_cwou)
        Me.TabPage3.Controls.Add(Me.GroupBox6)
        Me.TabPage3.Controls.Add(Me.chkBrowseByTheSheets1)
        Me.TabPage3.Controls.Add(Me.chkGoToReferenceCell)
        Me.TabPage3.Controls.Add(Me.sbPlusLess)
        Me.TabPage3.Controls.Add(Me.txtIncrementCell)
        Me.TabPage3.Controls.Add(Me.lbl_cw_inp1)
        Me.TabPage3.Controls.Add(Me.refSelectCell1)
        Me.TabPage3.Controls.Add(Me.refSelectCell1_Button)
        Me.TabPage3.Controls.Add(Me.lbl_cell1)
        Me.TabPage3.Controls.Add(Me.lbl_des1)
        Me.TabPage3.Controls.Add(Me.lbl_cw_inp)
        Me.TabPage3.Controls.Add(Me.cmdAddCell1)
        Me.TabPage3.Controls.Add(Me.btn_help)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(457, 532)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Cell's w"
        Me.ToolTip1.SetToolTip(Me.TabPage3, "Cell's watcher")
        Me.TabPage3.ToolTipText = "Cell's watcher"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Image = My.Resources.Resources.help2
        Me.Button1.Location = New System.Drawing.Point(161, 84)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(25, 25)
        Me.Button1.TabIndex = 48
        Me.ToolTip1.SetToolTip(Me.Button1, "Help")
        Me.Button1.UseVisualStyleBackColor = True
        Me.Button1.Visible = False
        '
        'txtShortDescription1
        '
        Me.txtShortDescription1.Location = New System.Drawing.Point(7, 58)
        Me.txtShortDescription1.MaxLength = 6
        Me.txtShortDescription1.Name = "txtShortDescription1"
        Me.txtShortDescription1.Size = New System.Drawing.Size(127, 20)
        Me.txtShortDescription1.TabIndex = 47
        '
        'btn_return
        '
        Me.btn_return.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_return.Location = New System.Drawing.Point(38, 84)
        Me.btn_return.Name = "btn_return"
        Me.btn_return.Size = New System.Drawing.Size(54, 25)
        Me.btn_return.TabIndex = 45
        Me.btn_return.Text = "Return"
        Me.btn_return.UseVisualStyleBackColor = True
        Me.btn_return.Visible = False
        '
        'txtShowValueCell1
        '
        Me.txtShowValueCell1.BackColor = System.Drawing.SystemColors.Window
        Me.txtShowValueCell1.Location = New System.Drawing.Point(6, 370)
        Me.txtShowValueCell1.Name = "txtShowValueCell1"
        Me.txtShowValueCell1.Size = New System.Drawing.Size(67, 20)
        Me.txtShowValueCell1.TabIndex = 28
        '
        'cmdAddCell1x
        '
        Me.cmdAddCell1x.Image = My.Resources.Resources.add2
        Me.cmdAddCell1x.Location = New System.Drawing.Point(109, 488)
        Me.cmdAddCell1x.Name = "cmdAddCell1x"
        Me.cmdAddCell1x.Size = New System.Drawing.Size(25, 25)
        Me.cmdAddCell1x.TabIndex = 46
        Me.ToolTip1.SetToolTip(Me.cmdAddCell1x, "Add cell")
        Me.cmdAddCell1x.UseVisualStyleBackColor = True
        '
        'cmdUndoChanges
        '
        Me.cmdUndoChanges.Image = My.Resources.Resources.undo
        Me.cmdUndoChanges.Location = New System.Drawing.Point(34, 488)
        Me.cmdUndoChanges.Name = "cmdUndoChanges"
        Me.cmdUndoChanges.Size = New System.Drawing.Size(25, 25)
        Me.cmdUndoChanges.TabIndex = 44
        Me.ToolTip1.SetToolTip(Me.cmdUndoChanges, "Undo")
        Me.cmdUndoChanges.UseVisualStyleBackColor = True
        '
        'cmdQuit1
        '
        Me.cmdQuit1.Image = My.Resources.Resources.menos
        Me.cmdQuit1.Location = New System.Drawing.Point(5, 488)
        Me.cmdQuit1.Name = "cmdQuit1"
        Me.cmdQuit1.Size = New System.Drawing.Size(25, 25)
        Me.cmdQuit1.TabIndex = 43
        Me.ToolTip1.SetToolTip(Me.cmdQuit1, "Delete")
        Me.cmdQuit1.UseVisualStyleBackColor = True
        '
        'ListView2
        '
        Me.ListView2.Activation = System.Windows.Forms.ItemActivation.OneClick
        Me.ListView2.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.ListView2.BackColor = System.Drawing.SystemColors.Info
        Me.ListView2.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader14, Me.ColumnHeader15, Me.ColumnHeader16})
        Me.ListView2.FullRowSelect = True
        Me.ListView2.LabelEdit = True
        Me.ListView2.LabelWrap = False
        Me.ListView2.Location = New System.Drawing.Point(7, 250)
        Me.ListView2.Margin = New System.Windows.Forms.Padding(0)
        Me.ListView2.MinimumSize = New System.Drawing.Size(4, 20)
        Me.ListView2.Name = "ListView2"
        Me.ListView2.Size = New System.Drawing.Size(174, 117)
        Me.ListView2.TabIndex = 42
        Me.ListView2.UseCompatibleStateImageBehavior = False
        Me.ListView2.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader14
        '
        Me.ColumnHeader14.Text = "Desc"
        '
        'ColumnHeader15
        '
        Me.ColumnHeader15.Text = "Val"
        Me.ColumnHeader15.Width = 40
        '
        'ColumnHeader16
        '
        Me.ColumnHeader16.Text = "Cell"
        '
        'ListView1
        '
        Me.ListView1.Activation = System.Windows.Forms.ItemActivation.OneClick
        Me.ListView1.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.ListView1.BackColor = System.Drawing.SystemColors.Info
        Me.ListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader11, Me.ColumnHeader12, Me.ColumnHeader13})
        Me.ListView1.FullRowSelect = True
        Me.ListView1.LabelEdit = True
        Me.ListView1.LabelWrap = False
        Me.ListView1.Location = New System.Drawing.Point(7, 135)
        Me.ListView1.Margin = New System.Windows.Forms.Padding(0)
        Me.ListView1.MinimumSize = New System.Drawing.Size(4, 20)
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(174, 90)
        Me.ListView1.TabIndex = 41
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader11
        '
        Me.ColumnHeader11.Text = "Desc"
        '
        'ColumnHeader12
        '
        Me.ColumnHeader12.Text = "Val"
        Me.ColumnHeader12.Width = 40
        '
        'ColumnHeader13
        '
        Me.ColumnHeader13.Text = "Cell"
        '
        'lbl_out
        '
        Me.lbl_out.AccessibleDescription = ""
        Me.lbl_out.AutoSize = True
        Me.lbl_out.BackColor = System.Drawing.Color.Gainsboro
        Me.lbl_out.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_out.ForeColor = System.Drawing.Color.Black
        Me.lbl_out.Location = New System.Drawing.Point(11, 120)
        Me.lbl_out.Name = "lbl_out"
        Me.lbl_out.Size = New System.Drawing.Size(39, 13)
        Me.lbl_out.TabIndex = 21
        Me.lbl_out.Text = "Output"
        '
        'lbl_cwou
        '
        Me.lbl_cwou.BackColor = System.Drawing.Color.Gainsboro
        Me.lbl_cwou.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_cwou.Location = New System.Drawing.Point(7, 118)
        Me.lbl_cwou.Name = "lbl_cwou"
        Me.lbl_cwou.Size = New System.Drawing.Size(174, 17)
        Me.lbl_cwou.TabIndex = 20
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.Label16)
        Me.GroupBox6.Controls.Add(Me.lstOutput1)
        Me.GroupBox6.Controls.Add(Me.lstInput_copy)
        Me.GroupBox6.Controls.Add(Me.lstOutput1_copy)
        Me.GroupBox6.Controls.Add(Me.lstOutputAddress)
        Me.GroupBox6.Controls.Add(Me.lstInput)
        Me.GroupBox6.Controls.Add(Me.txtSpinButton)
        Me.GroupBox6.Controls.Add(Me.lstInputAddress)
        Me.GroupBox6.Controls.Add(Me.chk_disable1)
        Me.GroupBox6.Location = New System.Drawing.Point(4, 519)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(182, 68)
        Me.GroupBox6.TabIndex = 39
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "GroupBox6"
        Me.GroupBox6.Visible = False
        '
        'Label16
        '
        Me.Label16.AccessibleDescription = ""
        Me.Label16.AutoSize = True
        Me.Label16.BackColor = System.Drawing.Color.Gainsboro
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!)
        Me.Label16.ForeColor = System.Drawing.Color.Black
        Me.Label16.Location = New System.Drawing.Point(2, 55)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(45, 13)
        Me.Label16.TabIndex = 38
        Me.Label16.Text = "Address"
        '
        'lstOutput1
        '
        Me.lstOutput1.FormattingEnabled = True
        Me.lstOutput1.Location = New System.Drawing.Point(1, 11)
        Me.lstOutput1.Name = "lstOutput1"
        Me.lstOutput1.Size = New System.Drawing.Size(47, 4)
        Me.lstOutput1.TabIndex = 22
        '
        'lstInput_copy
        '
        Me.lstInput_copy.FormattingEnabled = True
        Me.lstInput_copy.Location = New System.Drawing.Point(59, 29)
        Me.lstInput_copy.Name = "lstInput_copy"
        Me.lstInput_copy.Size = New System.Drawing.Size(47, 4)
        Me.lstInput_copy.TabIndex = 36
        '
        'lstOutput1_copy
        '
        Me.lstOutput1_copy.FormattingEnabled = True
        Me.lstOutput1_copy.Location = New System.Drawing.Point(2, 29)
        Me.lstOutput1_copy.Name = "lstOutput1_copy"
        Me.lstOutput1_copy.Size = New System.Drawing.Size(46, 4)
        Me.lstOutput1_copy.TabIndex = 37
        '
        'lstOutputAddress
        '
        Me.lstOutputAddress.FormattingEnabled = True
        Me.lstOutputAddress.Location = New System.Drawing.Point(2, 46)
        Me.lstOutputAddress.Name = "lstOutputAddress"
        Me.lstOutputAddress.Size = New System.Drawing.Size(46, 4)
        Me.lstOutputAddress.TabIndex = 23
        '
        'lstInput
        '
        Me.lstInput.FormattingEnabled = True
        Me.lstInput.Location = New System.Drawing.Point(59, 11)
        Me.lstInput.Name = "lstInput"
        Me.lstInput.Size = New System.Drawing.Size(47, 4)
        Me.lstInput.TabIndex = 26
        '
        'txtSpinButton
        '
        Me.txtSpinButton.Location = New System.Drawing.Point(118, 39)
        Me.txtSpinButton.Name = "txtSpinButton"
        Me.txtSpinButton.Size = New System.Drawing.Size(29, 20)
        Me.txtSpinButton.TabIndex = 33
        '
        'lstInputAddress
        '
        Me.lstInputAddress.FormattingEnabled = True
        Me.lstInputAddress.Location = New System.Drawing.Point(59, 46)
        Me.lstInputAddress.Name = "lstInputAddress"
        Me.lstInputAddress.Size = New System.Drawing.Size(47, 4)
        Me.lstInputAddress.TabIndex = 27
        '
        'chk_disable1
        '
        Me.chk_disable1.AutoSize = True
        Me.chk_disable1.Location = New System.Drawing.Point(118, 17)
        Me.chk_disable1.Name = "chk_disable1"
        Me.chk_disable1.Size = New System.Drawing.Size(34, 17)
        Me.chk_disable1.TabIndex = 13
        Me.chk_disable1.Text = "D"
        Me.chk_disable1.UseVisualStyleBackColor = True
        Me.chk_disable1.Visible = False
        '
        'chkBrowseByTheSheets1
        '
        Me.chkBrowseByTheSheets1.AutoSize = True
        Me.chkBrowseByTheSheets1.Location = New System.Drawing.Point(5, 454)
        Me.chkBrowseByTheSheets1.Name = "chkBrowseByTheSheets1"
        Me.chkBrowseByTheSheets1.Size = New System.Drawing.Size(182, 17)
        Me.chkBrowseByTheSheets1.TabIndex = 32
        Me.chkBrowseByTheSheets1.Text = "View cell in the upper-left square."
        Me.chkBrowseByTheSheets1.UseVisualStyleBackColor = True
        '
        'chkGoToReferenceCell
        '
        Me.chkGoToReferenceCell.AutoSize = True
        Me.chkGoToReferenceCell.Location = New System.Drawing.Point(5, 438)
        Me.chkGoToReferenceCell.Name = "chkGoToReferenceCell"
        Me.chkGoToReferenceCell.Size = New System.Drawing.Size(122, 17)
        Me.chkGoToReferenceCell.TabIndex = 31
        Me.chkGoToReferenceCell.Text = "Go to reference cell."
        Me.chkGoToReferenceCell.UseVisualStyleBackColor = True
        '
        'sbPlusLess
        '
        Me.sbPlusLess.Location = New System.Drawing.Point(5, 396)
        Me.sbPlusLess.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.sbPlusLess.Name = "sbPlusLess"
        Me.sbPlusLess.Size = New System.Drawing.Size(84, 20)
        Me.sbPlusLess.TabIndex = 30
        '
        'txtIncrementCell
        '
        Me.txtIncrementCell.Location = New System.Drawing.Point(95, 396)
        Me.txtIncrementCell.Name = "txtIncrementCell"
        Me.txtIncrementCell.Size = New System.Drawing.Size(83, 20)
        Me.txtIncrementCell.TabIndex = 29
        '
        'lbl_cw_inp1
        '
        Me.lbl_cw_inp1.AccessibleDescription = ""
        Me.lbl_cw_inp1.AutoSize = True
        Me.lbl_cw_inp1.BackColor = System.Drawing.Color.Gainsboro
        Me.lbl_cw_inp1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_cw_inp1.ForeColor = System.Drawing.Color.Black
        Me.lbl_cw_inp1.Location = New System.Drawing.Point(11, 235)
        Me.lbl_cw_inp1.Name = "lbl_cw_inp1"
        Me.lbl_cw_inp1.Size = New System.Drawing.Size(31, 13)
        Me.lbl_cw_inp1.TabIndex = 25
        Me.lbl_cw_inp1.Text = "Input"
        '
        'refSelectCell1
        '
        Me.refSelectCell1_Button.Location = New System.Drawing.Point(174, 9)
        Me.refSelectCell1_Button.Name = "refSelectCell1_Button"
        Me.refSelectCell1_Button.Size = New System.Drawing.Size(20, 21)
        Me.refSelectCell1_Button.Text = "..."
        Me.refSelectCell1.Location = New System.Drawing.Point(92, 10)
        Me.refSelectCell1.Name = "refSelectCell1"
        Me.refSelectCell1.Size = New System.Drawing.Size(82, 20)
        Me.refSelectCell1.TabIndex = 7
        '
        'lbl_cell1
        '
        Me.lbl_cell1.AccessibleDescription = ""
        Me.lbl_cell1.AutoSize = True
        Me.lbl_cell1.BackColor = System.Drawing.Color.Transparent
        Me.lbl_cell1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.lbl_cell1.ForeColor = System.Drawing.Color.Black
        Me.lbl_cell1.Location = New System.Drawing.Point(3, 10)
        Me.lbl_cell1.Name = "lbl_cell1"
        Me.lbl_cell1.Size = New System.Drawing.Size(89, 13)
        Me.lbl_cell1.TabIndex = 6
        Me.lbl_cell1.Text = "Select cell to add"
        '
        'lbl_des1
        '
        Me.lbl_des1.AccessibleDescription = ""
        Me.lbl_des1.AutoSize = True
        Me.lbl_des1.BackColor = System.Drawing.Color.Transparent
        Me.lbl_des1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.lbl_des1.ForeColor = System.Drawing.Color.Black
        Me.lbl_des1.Location = New System.Drawing.Point(3, 42)
        Me.lbl_des1.Name = "lbl_des1"
        Me.lbl_des1.Size = New System.Drawing.Size(132, 13)
        Me.lbl_des1.TabIndex = 8
        Me.lbl_des1.Text = "Short description (6 letters)"
        '
        'lbl_cw_inp
        '
        Me.lbl_cw_inp.BackColor = System.Drawing.Color.Gainsboro
        Me.lbl_cw_inp.Location = New System.Drawing.Point(7, 233)
        Me.lbl_cw_inp.Name = "lbl_cw_inp"
        Me.lbl_cw_inp.Size = New System.Drawing.Size(174, 17)
        Me.lbl_cw_inp.TabIndex = 24
        '
        'cmdAddCell1
        '
        Me.cmdAddCell1.Image = My.Resources.Resources.add2
        Me.cmdAddCell1.Location = New System.Drawing.Point(7, 84)
        Me.cmdAddCell1.Name = "cmdAddCell1"
        Me.cmdAddCell1.Size = New System.Drawing.Size(25, 25)
        Me.cmdAddCell1.TabIndex = 15
        Me.ToolTip1.SetToolTip(Me.cmdAddCell1, "Add cell")
        Me.cmdAddCell1.UseVisualStyleBackColor = True
        '
        'btn_help
        '
        Me.btn_help.Image = My.Resources.Resources.help2
        Me.btn_help.Location = New System.Drawing.Point(78, 488)
        Me.btn_help.Name = "btn_help"
        Me.btn_help.Size = New System.Drawing.Size(25, 25)
        Me.btn_help.TabIndex = 14
        Me.ToolTip1.SetToolTip(Me.btn_help, "Help")
        Me.btn_help.UseVisualStyleBackColor = True
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.lstOutput)
        Me.TabPage2.Controls.Add(Me.lstAddresses)
        Me.TabPage2.Controls.Add(Me.txtShortDescription)
        Me.TabPage2.Controls.Add(Me.txtcomments)
        Me.TabPage2.Controls.Add(Me.lbl_cell)
        Me.TabPage2.Controls.Add(Me.refSelectCell)
        Me.TabPage2.Controls.Add(Me.refSelectCell_Button)
        Me.TabPage2.Controls.Add(Me.lbl_des)
        Me.TabPage2.Controls.Add(Me.lbl_address)
        Me.TabPage2.Controls.Add(Me.lbl_comm)
        Me.TabPage2.Controls.Add(Me.lblCell)
        Me.TabPage2.Controls.Add(Me.lbl_large)
        Me.TabPage2.Controls.Add(Me.chkBrowseByTheSheets)
        Me.TabPage2.Controls.Add(Me.chkShowAddresses)
        Me.TabPage2.Controls.Add(Me.txtShowValueCell)
        Me.TabPage2.Controls.Add(Me.cmd_addView)
        Me.TabPage2.Controls.Add(Me.cmdQuit)
        Me.TabPage2.Controls.Add(Me.chk_disable)
        Me.TabPage2.Controls.Add(Me.cmdAddCell)
        Me.TabPage2.Controls.Add(Me.cmdHelp)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(457, 532)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Nav"
        Me.ToolTip1.SetToolTip(Me.TabPage2, "Navigator")
        Me.TabPage2.ToolTipText = "Navigator"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'txtShortDescription
        '
        Me.txtShortDescription.Location = New System.Drawing.Point(95, 45)
        Me.txtShortDescription.MaxLength = 13
        Me.txtShortDescription.Name = "txtShortDescription"
        Me.txtShortDescription.Size = New System.Drawing.Size(93, 20)
        Me.txtShortDescription.TabIndex = 48
        '
        'txtcomments
        '
        Me.txtcomments.BackColor = System.Drawing.SystemColors.Window
        Me.txtcomments.Location = New System.Drawing.Point(6, 97)
        Me.txtcomments.MaxLength = 40
        Me.txtcomments.Multiline = True
        Me.txtcomments.Name = "txtcomments"
        Me.txtcomments.Size = New System.Drawing.Size(150, 38)
        Me.txtcomments.TabIndex = 7
        '
        'lbl_cell
        '
        Me.lbl_cell.AccessibleDescription = ""
        Me.lbl_cell.AutoSize = True
        Me.lbl_cell.BackColor = System.Drawing.Color.Transparent
        Me.lbl_cell.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.lbl_cell.ForeColor = System.Drawing.Color.Black
        Me.lbl_cell.Location = New System.Drawing.Point(5, 21)
        Me.lbl_cell.Name = "lbl_cell"
        Me.lbl_cell.Size = New System.Drawing.Size(89, 13)
        Me.lbl_cell.TabIndex = 20
        Me.lbl_cell.Text = "Select cell to add"
        '
        'refSelectCell
        '
        Me.refSelectCell_Button.Location = New System.Drawing.Point(168, 17)
        Me.refSelectCell_Button.Name = "refSelectCell_Button"
        Me.refSelectCell_Button.Size = New System.Drawing.Size(20, 21)
        Me.refSelectCell_Button.Text = "..."
        Me.refSelectCell.Location = New System.Drawing.Point(95, 18)
        Me.refSelectCell.Name = "refSelectCell"
        Me.refSelectCell.Size = New System.Drawing.Size(73, 20)
        Me.refSelectCell.TabIndex = 3
        '
        'lbl_des
        '
        Me.lbl_des.AccessibleDescription = ""
        Me.lbl_des.AutoSize = True
        Me.lbl_des.BackColor = System.Drawing.Color.Transparent
        Me.lbl_des.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_des.ForeColor = System.Drawing.Color.Black
        Me.lbl_des.Location = New System.Drawing.Point(5, 48)
        Me.lbl_des.Name = "lbl_des"
        Me.lbl_des.Size = New System.Drawing.Size(89, 13)
        Me.lbl_des.TabIndex = 4
        Me.lbl_des.Text = "Short description:"
        '
        'lbl_address
        '
        Me.lbl_address.AccessibleDescription = ""
        Me.lbl_address.AutoSize = True
        Me.lbl_address.BackColor = System.Drawing.Color.Gainsboro
        Me.lbl_address.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.7!)
        Me.lbl_address.ForeColor = System.Drawing.Color.Black
        Me.lbl_address.Location = New System.Drawing.Point(363, 12)
        Me.lbl_address.Name = "lbl_address"
        Me.lbl_address.Size = New System.Drawing.Size(48, 13)
        Me.lbl_address.TabIndex = 19
        Me.lbl_address.Text = "Address:"
        '
        'lbl_comm
        '
        Me.lbl_comm.AccessibleDescription = ""
        Me.lbl_comm.AutoSize = True
        Me.lbl_comm.BackColor = System.Drawing.Color.Transparent
        Me.lbl_comm.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_comm.ForeColor = System.Drawing.Color.Black
        Me.lbl_comm.Location = New System.Drawing.Point(5, 81)
        Me.lbl_comm.Name = "lbl_comm"
        Me.lbl_comm.Size = New System.Drawing.Size(62, 13)
        Me.lbl_comm.TabIndex = 6
        Me.lbl_comm.Text = "Comments :"
        '
        'lblCell
        '
        Me.lblCell.AccessibleDescription = ""
        Me.lblCell.AutoSize = True
        Me.lblCell.BackColor = System.Drawing.Color.Gainsboro
        Me.lblCell.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.7!)
        Me.lblCell.ForeColor = System.Drawing.Color.Black
        Me.lblCell.Location = New System.Drawing.Point(260, 12)
        Me.lblCell.Name = "lblCell"
        Me.lblCell.Size = New System.Drawing.Size(32, 13)
        Me.lblCell.TabIndex = 18
        Me.lblCell.Text = "Cells:"
        '
        'lbl_large
        '
        Me.lbl_large.BackColor = System.Drawing.Color.Gainsboro
        Me.lbl_large.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.lbl_large.Location = New System.Drawing.Point(259, 12)
        Me.lbl_large.Name = "lbl_large"
        Me.lbl_large.Size = New System.Drawing.Size(173, 17)
        Me.lbl_large.TabIndex = 12
        '
        'chkBrowseByTheSheets
        '
        Me.chkBrowseByTheSheets.AutoSize = True
        Me.chkBrowseByTheSheets.Location = New System.Drawing.Point(260, 251)
        Me.chkBrowseByTheSheets.Name = "chkBrowseByTheSheets"
        Me.chkBrowseByTheSheets.Size = New System.Drawing.Size(183, 17)
        Me.chkBrowseByTheSheets.TabIndex = 16
        Me.chkBrowseByTheSheets.Text = "View Cell in the upper-left square."
        Me.chkBrowseByTheSheets.UseVisualStyleBackColor = True
        '
        'chkShowAddresses
        '
        Me.chkShowAddresses.AutoSize = True
        Me.chkShowAddresses.Location = New System.Drawing.Point(112, 510)
        Me.chkShowAddresses.Name = "chkShowAddresses"
        Me.chkShowAddresses.Size = New System.Drawing.Size(107, 17)
        Me.chkShowAddresses.TabIndex = 15
        Me.chkShowAddresses.Text = "Show addresses."
        Me.chkShowAddresses.UseVisualStyleBackColor = True
        Me.chkShowAddresses.Visible = False
        '
        'txtShowValueCell
        '
        Me.txtShowValueCell.Location = New System.Drawing.Point(6, 508)
        Me.txtShowValueCell.Name = "txtShowValueCell"
        Me.txtShowValueCell.Size = New System.Drawing.Size(100, 20)
        Me.txtShowValueCell.TabIndex = 14
        Me.txtShowValueCell.Visible = False
        '
        'cmd_addView
        '
        Me.cmd_addView.Image = My.Resources.Resources.add2
        Me.cmd_addView.Location = New System.Drawing.Point(261, 215)
        Me.cmd_addView.Name = "cmd_addView"
        Me.cmd_addView.Size = New System.Drawing.Size(30, 30)
        Me.cmd_addView.TabIndex = 22
        Me.ToolTip1.SetToolTip(Me.cmd_addView, "Add cell")
        Me.cmd_addView.UseVisualStyleBackColor = True
        '
        'cmdQuit
        '
        Me.cmdQuit.Image = My.Resources.Resources.menos
        Me.cmdQuit.Location = New System.Drawing.Point(297, 215)
        Me.cmdQuit.Name = "cmdQuit"
        Me.cmdQuit.Size = New System.Drawing.Size(30, 30)
        Me.cmdQuit.TabIndex = 17
        Me.ToolTip1.SetToolTip(Me.cmdQuit, "Delete")
        Me.cmdQuit.UseVisualStyleBackColor = True
        '
        'lstAddresses
        '
        Me.lstAddresses.BackColor = System.Drawing.SystemColors.Info
        Me.lstAddresses.FormattingEnabled = True
        Me.lstAddresses.Location = New System.Drawing.Point(363, 28)
        Me.lstAddresses.Name = "lstAddresses"
        Me.lstAddresses.Size = New System.Drawing.Size(69, 121)
        Me.lstAddresses.TabIndex = 13
        '
        'lstOutput
        '
        Me.lstOutput.BackColor = System.Drawing.SystemColors.Info
        Me.lstOutput.FormattingEnabled = True
        Me.lstOutput.Location = New System.Drawing.Point(261, 28)
        Me.lstOutput.Name = "lstOutput"
        Me.lstOutput.Size = New System.Drawing.Size(104, 121)
        Me.lstOutput.TabIndex = 11
        '
        'chk_disable
        '
        Me.chk_disable.AutoSize = True
        Me.chk_disable.Location = New System.Drawing.Point(366, 290)
        Me.chk_disable.Name = "chk_disable"
        Me.chk_disable.Size = New System.Drawing.Size(95, 17)
        Me.chk_disable.TabIndex = 10
        Me.chk_disable.Text = "Disalble refedit"
        Me.chk_disable.UseVisualStyleBackColor = True
        Me.chk_disable.Visible = False
        '
        'cmdAddCell
        '
        Me.cmdAddCell.Image = My.Resources.Resources.add2
        Me.cmdAddCell.Location = New System.Drawing.Point(6, 141)
        Me.cmdAddCell.Name = "cmdAddCell"
        Me.cmdAddCell.Size = New System.Drawing.Size(30, 30)
        Me.cmdAddCell.TabIndex = 9
        Me.ToolTip1.SetToolTip(Me.cmdAddCell, "Add cell")
        Me.cmdAddCell.UseVisualStyleBackColor = True
        '
        'cmdHelp
        '
        Me.cmdHelp.Image = My.Resources.Resources.help2
        Me.cmdHelp.Location = New System.Drawing.Point(42, 141)
        Me.cmdHelp.Name = "cmdHelp"
        Me.cmdHelp.Size = New System.Drawing.Size(30, 30)
        Me.cmdHelp.TabIndex = 8
        Me.ToolTip1.SetToolTip(Me.cmdHelp, "Help")
        Me.cmdHelp.UseVisualStyleBackColor = True
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.btn_helpCom)
        Me.TabPage4.Controls.Add(Me.chk_comment)
        Me.TabPage4.Controls.Add(Me.grp_more)
        Me.TabPage4.Controls.Add(Me.btn_delete)
        Me.TabPage4.Controls.Add(Me.btn_over)
        Me.TabPage4.Controls.Add(Me.lwCom)
        Me.TabPage4.Controls.Add(Me.txt_editCommnet)
        Me.TabPage4.Controls.Add(Me.lbl_edit)
        Me.TabPage4.Controls.Add(Me.cbo_sheet)
        Me.TabPage4.Controls.Add(Me.lbl_sheet)
        Me.TabPage4.Controls.Add(Me.lbl_workbook)
        Me.TabPage4.Controls.Add(Me.cbo_book)
        Me.TabPage4.Controls.Add(Me.btn_find)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage4.Size = New System.Drawing.Size(457, 532)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "Comm"
        Me.ToolTip1.SetToolTip(Me.TabPage4, "Manage comments")
        Me.TabPage4.ToolTipText = "Manage comments"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'btn_helpCom
        '
        Me.btn_helpCom.Image = My.Resources.Resources.help2
        Me.btn_helpCom.Location = New System.Drawing.Point(156, 91)
        Me.btn_helpCom.Name = "btn_helpCom"
        Me.btn_helpCom.Size = New System.Drawing.Size(26, 26)
        Me.btn_helpCom.TabIndex = 51
        Me.ToolTip1.SetToolTip(Me.btn_helpCom, "Help")
        Me.btn_helpCom.UseVisualStyleBackColor = True
        '
        'chk_comment
        '
        Me.chk_comment.AutoSize = True
        Me.chk_comment.Location = New System.Drawing.Point(9, 301)
        Me.chk_comment.Name = "chk_comment"
        Me.chk_comment.Size = New System.Drawing.Size(98, 17)
        Me.chk_comment.TabIndex = 48
        Me.chk_comment.Text = "Go to comment"
        Me.chk_comment.UseVisualStyleBackColor = True
        '
        'grp_more
        '
        Me.grp_more.Controls.Add(Me.btn_new)
        Me.grp_more.Controls.Add(Me.btn_DelrngCom)
        Me.grp_more.Controls.Add(Me.btn_Chcolor)
        Me.grp_more.Controls.Add(Me.btn_report)
        Me.grp_more.Controls.Add(Me.btn_hide)
        Me.grp_more.Location = New System.Drawing.Point(9, 406)
        Me.grp_more.Name = "grp_more"
        Me.grp_more.Size = New System.Drawing.Size(174, 47)
        Me.grp_more.TabIndex = 43
        Me.grp_more.TabStop = False
        Me.grp_more.Text = "Options"
        '
        'btn_new
        '
        Me.btn_new.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.btn_new.Image = My.Resources.Resources.new_comment
        Me.btn_new.Location = New System.Drawing.Point(126, 16)
        Me.btn_new.Name = "btn_new"
        Me.btn_new.Size = New System.Drawing.Size(25, 25)
        Me.btn_new.TabIndex = 47
        Me.ToolTip1.SetToolTip(Me.btn_new, "Add comment")
        Me.btn_new.UseVisualStyleBackColor = True
        '
        'btn_DelrngCom
        '
        Me.btn_DelrngCom.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.btn_DelrngCom.Image = My.Resources.Resources.eliminate_coment
        Me.btn_DelrngCom.Location = New System.Drawing.Point(96, 16)
        Me.btn_DelrngCom.Name = "btn_DelrngCom"
        Me.btn_DelrngCom.Size = New System.Drawing.Size(25, 25)
        Me.btn_DelrngCom.TabIndex = 46
        Me.ToolTip1.SetToolTip(Me.btn_DelrngCom, "Eliminate comments of the selected range")
        Me.btn_DelrngCom.UseVisualStyleBackColor = True
        '
        'btn_Chcolor
        '
        Me.btn_Chcolor.Image = My.Resources.Resources.change_color_coments1
        Me.btn_Chcolor.Location = New System.Drawing.Point(36, 16)
        Me.btn_Chcolor.Name = "btn_Chcolor"
        Me.btn_Chcolor.Size = New System.Drawing.Size(25, 25)
        Me.btn_Chcolor.TabIndex = 45
        Me.ToolTip1.SetToolTip(Me.btn_Chcolor, "Change comments color")
        Me.btn_Chcolor.UseVisualStyleBackColor = True
        '
        'btn_report
        '
        Me.btn_report.Image = My.Resources.Resources.rep
        Me.btn_report.Location = New System.Drawing.Point(6, 16)
        Me.btn_report.Name = "btn_report"
        Me.btn_report.Size = New System.Drawing.Size(25, 25)
        Me.btn_report.TabIndex = 44
        Me.ToolTip1.SetToolTip(Me.btn_report, "Report")
        Me.btn_report.UseVisualStyleBackColor = True
        '
        'btn_hide
        '
        Me.btn_hide.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.btn_hide.Image = My.Resources.Resources.show_and_hide_coments0
        Me.btn_hide.Location = New System.Drawing.Point(66, 16)
        Me.btn_hide.Name = "btn_hide"
        Me.btn_hide.Size = New System.Drawing.Size(25, 25)
        Me.btn_hide.TabIndex = 5
        Me.ToolTip1.SetToolTip(Me.btn_hide, "Show hide/all comments")
        Me.btn_hide.UseVisualStyleBackColor = True
        '
        'btn_delete
        '
        Me.btn_delete.Image = My.Resources.Resources._9
        Me.btn_delete.Location = New System.Drawing.Point(39, 91)
        Me.btn_delete.Name = "btn_delete"
        Me.btn_delete.Size = New System.Drawing.Size(26, 26)
        Me.btn_delete.TabIndex = 47
        Me.ToolTip1.SetToolTip(Me.btn_delete, "Delete comment")
        Me.btn_delete.UseVisualStyleBackColor = True
        '
        'btn_over
        '
        Me.btn_over.Image = My.Resources.Resources._12
        Me.btn_over.Location = New System.Drawing.Point(159, 317)
        Me.btn_over.Name = "btn_over"
        Me.btn_over.Size = New System.Drawing.Size(23, 23)
        Me.btn_over.TabIndex = 46
        Me.ToolTip1.SetToolTip(Me.btn_over, "Overwrite")
        Me.btn_over.UseVisualStyleBackColor = True
        '
        'lwCom
        '
        Me.lwCom.Activation = System.Windows.Forms.ItemActivation.OneClick
        Me.lwCom.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lwCom.BackColor = System.Drawing.SystemColors.Info
        Me.lwCom.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.C1, Me.C2})
        Me.lwCom.FullRowSelect = True
        Me.lwCom.LabelEdit = True
        Me.lwCom.LabelWrap = False
        Me.lwCom.Location = New System.Drawing.Point(9, 121)
        Me.lwCom.Margin = New System.Windows.Forms.Padding(0)
        Me.lwCom.MinimumSize = New System.Drawing.Size(4, 20)
        Me.lwCom.Name = "lwCom"
        Me.lwCom.Size = New System.Drawing.Size(174, 178)
        Me.lwCom.TabIndex = 42
        Me.lwCom.UseCompatibleStateImageBehavior = False
        Me.lwCom.View = System.Windows.Forms.View.Details
        '
        'C1
        '
        Me.C1.Text = "Cell"
        Me.C1.Width = 41
        '
        'C2
        '
        Me.C2.Text = "Comment"
        Me.C2.Width = 126
        '
        'txt_editCommnet
        '
        Me.txt_editCommnet.Location = New System.Drawing.Point(9, 342)
        Me.txt_editCommnet.MaxLength = 112
        Me.txt_editCommnet.Multiline = True
        Me.txt_editCommnet.Name = "txt_editCommnet"
        Me.txt_editCommnet.Size = New System.Drawing.Size(174, 62)
        Me.txt_editCommnet.TabIndex = 7
        '
        'lbl_edit
        '
        Me.lbl_edit.AutoSize = True
        Me.lbl_edit.Location = New System.Drawing.Point(6, 327)
        Me.lbl_edit.Name = "lbl_edit"
        Me.lbl_edit.Size = New System.Drawing.Size(74, 13)
        Me.lbl_edit.TabIndex = 6
        Me.lbl_edit.Text = "Comment text:"
        '
        'cbo_sheet
        '
        Me.cbo_sheet.FormattingEnabled = True
        Me.cbo_sheet.Location = New System.Drawing.Point(10, 64)
        Me.cbo_sheet.Name = "cbo_sheet"
        Me.cbo_sheet.Size = New System.Drawing.Size(121, 21)
        Me.cbo_sheet.TabIndex = 3
        '
        'lbl_sheet
        '
        Me.lbl_sheet.AutoSize = True
        Me.lbl_sheet.Location = New System.Drawing.Point(6, 48)
        Me.lbl_sheet.Name = "lbl_sheet"
        Me.lbl_sheet.Size = New System.Drawing.Size(53, 13)
        Me.lbl_sheet.TabIndex = 2
        Me.lbl_sheet.Text = "Worsheet"
        '
        'lbl_workbook
        '
        Me.lbl_workbook.AutoSize = True
        Me.lbl_workbook.Location = New System.Drawing.Point(7, 6)
        Me.lbl_workbook.Name = "lbl_workbook"
        Me.lbl_workbook.Size = New System.Drawing.Size(57, 13)
        Me.lbl_workbook.TabIndex = 1
        Me.lbl_workbook.Text = "Workbook"
        '
        'cbo_book
        '
        Me.cbo_book.FormattingEnabled = True
        Me.cbo_book.Location = New System.Drawing.Point(10, 23)
        Me.cbo_book.Name = "cbo_book"
        Me.cbo_book.Size = New System.Drawing.Size(121, 21)
        Me.cbo_book.TabIndex = 0
        '
        'btn_find
        '
        Me.btn_find.Image = My.Resources.Resources.d
        Me.btn_find.Location = New System.Drawing.Point(9, 91)
        Me.btn_find.Name = "btn_find"
        Me.btn_find.Size = New System.Drawing.Size(26, 26)
        Me.btn_find.TabIndex = 4
        Me.ToolTip1.SetToolTip(Me.btn_find, "Find comments")
        Me.btn_find.UseVisualStyleBackColor = True
        '
        'Tab_Functions
        '
        Me.Tab_Functions.Controls.Add(Me.TabPage1)
        Me.Tab_Functions.Controls.Add(Me.TabPage3)
        Me.Tab_Functions.Controls.Add(Me.TabPage2)
        Me.Tab_Functions.Controls.Add(Me.TabPage4)
        Me.Tab_Functions.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.Tab_Functions.HotTrack = True
        Me.Tab_Functions.Location = New System.Drawing.Point(-1, 0)
        Me.Tab_Functions.Margin = New System.Windows.Forms.Padding(0)
        Me.Tab_Functions.Multiline = True
        Me.Tab_Functions.Name = "Tab_Functions"
        Me.Tab_Functions.SelectedIndex = 0
        Me.Tab_Functions.Size = New System.Drawing.Size(465, 558)
        Me.Tab_Functions.TabIndex = 0
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'usfReferenceAnalyzer
        '
        Me.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.Controls.Add(Me.Tab_Functions)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.Margin = New System.Windows.Forms.Padding(0)
        Me.MaximumSize = New System.Drawing.Size(550, 550)
        Me.Name = "usfReferenceAnalyzer"
        Me.Size = New System.Drawing.Size(464, 550)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        CType(Me.sbPlusLess, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage4.PerformLayout()
        Me.grp_more.ResumeLayout(False)
        Me.Tab_Functions.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
End Namespace
