Namespace ExcelAddIn
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class usfLinksWizard
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.DataGridView2 = New System.Windows.Forms.DataGridView
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.cboBooks = New System.Windows.Forms.ListBox
        Me.cbo_books_open = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.DataGridView1 = New System.Windows.Forms.DataGridView
        Me.Columna1 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Columna2 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Columna3 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Label6 = New System.Windows.Forms.Label
        Me.lst_sht = New System.Windows.Forms.ListBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.cboSheet = New System.Windows.Forms.ComboBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.LView1 = New System.Windows.Forms.ListView
        Me.Address = New System.Windows.Forms.ColumnHeader
        Me.Filelinked = New System.Windows.Forms.ColumnHeader
        Me.Filelocation = New System.Windows.Forms.ColumnHeader
        Me.lblLinkPath = New System.Windows.Forms.Label
        Me.lblExternalLink = New System.Windows.Forms.Label
        Me.cmdClose = New System.Windows.Forms.Button
        Me.cmdReportGenerate = New System.Windows.Forms.Button
        Me.cmdOpenFolder = New System.Windows.Forms.Button
        Me.cmdInternalReport = New System.Windows.Forms.Button
        Me.cmdInternalBreak = New System.Windows.Forms.Button
        Me.cmdOpenLink = New System.Windows.Forms.Button
        Me.CmbBreakLink = New System.Windows.Forms.ComboBox
        Me.ChangeSheet = New System.Windows.Forms.Button
        Me.cmdChangeSource = New System.Windows.Forms.Button
        Me.cmdGo = New System.Windows.Forms.Button
        Me.cmdGoExternal = New System.Windows.Forms.Button
        Me.Button1 = New System.Windows.Forms.Button
        Me.lwxxx = New System.Windows.Forms.ListView
        Me.LView2 = New System.Windows.Forms.ListView
        Me.btn_break = New System.Windows.Forms.Button
        Me.lbl_break = New System.Windows.Forms.GroupBox
        Me.cmdUpdateValues = New System.Windows.Forms.Button
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        CType(Me.DataGridView2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.lbl_break.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Location = New System.Drawing.Point(1, 4)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(483, 316)
        Me.TabControl1.TabIndex = 1
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.DataGridView2)
        Me.TabPage1.Controls.Add(Me.TextBox1)
        Me.TabPage1.Controls.Add(Me.Label5)
        Me.TabPage1.Controls.Add(Me.Label4)
        Me.TabPage1.Controls.Add(Me.cboBooks)
        Me.TabPage1.Controls.Add(Me.cbo_books_open)
        Me.TabPage1.Controls.Add(Me.Label1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(475, 290)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "External links"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'DataGridView2
        '
        Me.DataGridView2.AllowUserToAddRows = False
        Me.DataGridView2.AllowUserToDeleteRows = False
        Me.DataGridView2.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.DataGridView2.BackgroundColor = System.Drawing.SystemColors.Window
        Me.DataGridView2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView2.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn1, Me.DataGridViewTextBoxColumn2, Me.DataGridViewTextBoxColumn3})
        Me.DataGridView2.GridColor = System.Drawing.SystemColors.Window
        Me.DataGridView2.Location = New System.Drawing.Point(103, 145)
        Me.DataGridView2.Name = "DataGridView2"
        Me.DataGridView2.ReadOnly = True
        Me.DataGridView2.RowHeadersVisible = False
        Me.DataGridView2.Size = New System.Drawing.Size(368, 141)
        Me.DataGridView2.TabIndex = 10
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.HeaderText = "Address"
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.ReadOnly = True
        Me.DataGridViewTextBoxColumn1.Width = 110
        '
        'DataGridViewTextBoxColumn2
        '
        Me.DataGridViewTextBoxColumn2.HeaderText = "File linked"
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        Me.DataGridViewTextBoxColumn2.ReadOnly = True
        '
        'DataGridViewTextBoxColumn3
        '
        Me.DataGridViewTextBoxColumn3.HeaderText = "File location"
        Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        Me.DataGridViewTextBoxColumn3.ReadOnly = True
        Me.DataGridViewTextBoxColumn3.Width = 150
        '
        'TextBox1
        '
        Me.TextBox1.BackColor = System.Drawing.SystemColors.Window
        Me.TextBox1.Location = New System.Drawing.Point(106, 12)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ReadOnly = True
        Me.TextBox1.Size = New System.Drawing.Size(347, 20)
        Me.TextBox1.TabIndex = 6
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(6, 198)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(34, 13)
        Me.Label5.TabIndex = 4
        Me.Label5.Text = "Detail"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(3, 79)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(93, 13)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "Workbooks linked"
        '
        'cboBooks
        '
        Me.cboBooks.FormattingEnabled = True
        Me.cboBooks.Location = New System.Drawing.Point(105, 44)
        Me.cboBooks.Name = "cboBooks"
        Me.cboBooks.Size = New System.Drawing.Size(367, 95)
        Me.cboBooks.TabIndex = 2
        '
        'cbo_books_open
        '
        Me.cbo_books_open.FormattingEnabled = True
        Me.cbo_books_open.Location = New System.Drawing.Point(107, 12)
        Me.cbo_books_open.Name = "cbo_books_open"
        Me.cbo_books_open.Size = New System.Drawing.Size(364, 21)
        Me.cbo_books_open.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(3, 14)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(87, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Select workbook"
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.DataGridView1)
        Me.TabPage2.Controls.Add(Me.Label6)
        Me.TabPage2.Controls.Add(Me.lst_sht)
        Me.TabPage2.Controls.Add(Me.Label3)
        Me.TabPage2.Controls.Add(Me.cboSheet)
        Me.TabPage2.Controls.Add(Me.Label2)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(475, 290)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Internal links"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.BackgroundColor = System.Drawing.SystemColors.Window
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Columna1, Me.Columna2, Me.Columna3})
        Me.DataGridView1.GridColor = System.Drawing.SystemColors.Window
        Me.DataGridView1.Location = New System.Drawing.Point(84, 150)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.ReadOnly = True
        Me.DataGridView1.RowHeadersVisible = False
        Me.DataGridView1.Size = New System.Drawing.Size(391, 138)
        Me.DataGridView1.TabIndex = 9
        '
        'Columna1
        '
        Me.Columna1.HeaderText = "Address"
        Me.Columna1.Name = "Columna1"
        Me.Columna1.ReadOnly = True
        Me.Columna1.Width = 130
        '
        'Columna2
        '
        Me.Columna2.HeaderText = "Value"
        Me.Columna2.Name = "Columna2"
        Me.Columna2.ReadOnly = True
        '
        'Columna3
        '
        Me.Columna3.HeaderText = "Formula"
        Me.Columna3.Name = "Columna3"
        Me.Columna3.ReadOnly = True
        Me.Columna3.Width = 150
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(8, 206)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(34, 13)
        Me.Label6.TabIndex = 6
        Me.Label6.Text = "Detail"
        '
        'lst_sht
        '
        Me.lst_sht.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lst_sht.FormattingEnabled = True
        Me.lst_sht.Location = New System.Drawing.Point(84, 49)
        Me.lst_sht.Name = "lst_sht"
        Me.lst_sht.Size = New System.Drawing.Size(408, 93)
        Me.lst_sht.TabIndex = 5
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(3, 88)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(71, 13)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Sheets linked"
        '
        'cboSheet
        '
        Me.cboSheet.FormattingEnabled = True
        Me.cboSheet.Location = New System.Drawing.Point(106, 10)
        Me.cboSheet.Name = "cboSheet"
        Me.cboSheet.Size = New System.Drawing.Size(366, 21)
        Me.cboSheet.TabIndex = 2
        Me.cboSheet.Text = "All worksheets"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(3, 13)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(101, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Select a worksheet:"
        '
        'LView1
        '
        Me.LView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.Address, Me.Filelinked, Me.Filelocation})
        Me.LView1.Location = New System.Drawing.Point(820, 225)
        Me.LView1.Name = "LView1"
        Me.LView1.Size = New System.Drawing.Size(29, 89)
        Me.LView1.TabIndex = 7
        Me.LView1.UseCompatibleStateImageBehavior = False
        Me.LView1.Visible = False
        '
        'Address
        '
        Me.Address.Text = "Address"
        Me.Address.Width = 70
        '
        'Filelinked
        '
        Me.Filelinked.Text = "File linked"
        Me.Filelinked.Width = 80
        '
        'Filelocation
        '
        Me.Filelocation.Text = "File location"
        Me.Filelocation.Width = 205
        '
        'lblLinkPath
        '
        Me.lblLinkPath.AutoSize = True
        Me.lblLinkPath.BackColor = System.Drawing.Color.SteelBlue
        Me.lblLinkPath.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblLinkPath.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLinkPath.ForeColor = System.Drawing.SystemColors.Window
        Me.lblLinkPath.Location = New System.Drawing.Point(3, 321)
        Me.lblLinkPath.Name = "lblLinkPath"
        Me.lblLinkPath.Size = New System.Drawing.Size(31, 14)
        Me.lblLinkPath.TabIndex = 1
        Me.lblLinkPath.Text = "File :  "
        '
        'lblExternalLink
        '
        Me.lblExternalLink.AutoSize = True
        Me.lblExternalLink.BackColor = System.Drawing.Color.SteelBlue
        Me.lblExternalLink.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblExternalLink.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblExternalLink.ForeColor = System.Drawing.SystemColors.Window
        Me.lblExternalLink.Location = New System.Drawing.Point(28, 321)
        Me.lblExternalLink.Name = "lblExternalLink"
        Me.lblExternalLink.Size = New System.Drawing.Size(16, 14)
        Me.lblExternalLink.TabIndex = 2
        Me.lblExternalLink.Text = "..."
        '
        'cmdClose
        '
        Me.cmdClose.Location = New System.Drawing.Point(490, 298)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(100, 21)
        Me.cmdClose.TabIndex = 3
        Me.cmdClose.Text = "Close"
        Me.cmdClose.UseVisualStyleBackColor = True
        '
        'cmdReportGenerate
        '
        Me.cmdReportGenerate.Location = New System.Drawing.Point(490, 179)
        Me.cmdReportGenerate.Name = "cmdReportGenerate"
        Me.cmdReportGenerate.Size = New System.Drawing.Size(100, 21)
        Me.cmdReportGenerate.TabIndex = 4
        Me.cmdReportGenerate.Text = "Generate Report"
        Me.cmdReportGenerate.UseVisualStyleBackColor = True
        '
        'cmdOpenFolder
        '
        Me.cmdOpenFolder.Location = New System.Drawing.Point(490, 156)
        Me.cmdOpenFolder.Name = "cmdOpenFolder"
        Me.cmdOpenFolder.Size = New System.Drawing.Size(100, 21)
        Me.cmdOpenFolder.TabIndex = 5
        Me.cmdOpenFolder.Text = "Open file's folder"
        Me.cmdOpenFolder.UseVisualStyleBackColor = True
        '
        'cmdInternalReport
        '
        Me.cmdInternalReport.Location = New System.Drawing.Point(490, 143)
        Me.cmdInternalReport.Name = "cmdInternalReport"
        Me.cmdInternalReport.Size = New System.Drawing.Size(100, 21)
        Me.cmdInternalReport.TabIndex = 6
        Me.cmdInternalReport.Text = "Generate report"
        Me.cmdInternalReport.UseVisualStyleBackColor = True
        '
        'cmdInternalBreak
        '
        Me.cmdInternalBreak.Location = New System.Drawing.Point(490, 99)
        Me.cmdInternalBreak.Name = "cmdInternalBreak"
        Me.cmdInternalBreak.Size = New System.Drawing.Size(100, 21)
        Me.cmdInternalBreak.TabIndex = 7
        Me.cmdInternalBreak.Text = "Break link"
        Me.cmdInternalBreak.UseVisualStyleBackColor = True
        '
        'cmdOpenLink
        '
        Me.cmdOpenLink.Location = New System.Drawing.Point(490, 68)
        Me.cmdOpenLink.Name = "cmdOpenLink"
        Me.cmdOpenLink.Size = New System.Drawing.Size(100, 21)
        Me.cmdOpenLink.TabIndex = 8
        Me.cmdOpenLink.Text = "Open source"
        Me.cmdOpenLink.UseVisualStyleBackColor = True
        '
        'CmbBreakLink
        '
        Me.CmbBreakLink.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.CmbBreakLink.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmbBreakLink.FormattingEnabled = True
        Me.CmbBreakLink.Items.AddRange(New Object() {"Only the selected link", "All selected files link", "All external links"})
        Me.CmbBreakLink.Location = New System.Drawing.Point(6, 13)
        Me.CmbBreakLink.Name = "CmbBreakLink"
        Me.CmbBreakLink.Size = New System.Drawing.Size(114, 20)
        Me.CmbBreakLink.TabIndex = 10
        '
        'ChangeSheet
        '
        Me.ChangeSheet.Location = New System.Drawing.Point(490, 121)
        Me.ChangeSheet.Name = "ChangeSheet"
        Me.ChangeSheet.Size = New System.Drawing.Size(100, 21)
        Me.ChangeSheet.TabIndex = 11
        Me.ChangeSheet.Text = "Change source"
        Me.ChangeSheet.UseVisualStyleBackColor = True
        '
        'cmdChangeSource
        '
        Me.cmdChangeSource.Location = New System.Drawing.Point(490, 46)
        Me.cmdChangeSource.Name = "cmdChangeSource"
        Me.cmdChangeSource.Size = New System.Drawing.Size(100, 21)
        Me.cmdChangeSource.TabIndex = 13
        Me.cmdChangeSource.Text = "Change source ..."
        Me.cmdChangeSource.UseVisualStyleBackColor = True
        '
        'cmdGo
        '
        Me.cmdGo.BackColor = System.Drawing.SystemColors.Window
        Me.cmdGo.Location = New System.Drawing.Point(490, 71)
        Me.cmdGo.Name = "cmdGo"
        Me.cmdGo.Size = New System.Drawing.Size(100, 21)
        Me.cmdGo.TabIndex = 14
        Me.cmdGo.Text = "Go to cell ..."
        Me.cmdGo.UseVisualStyleBackColor = False
        '
        'cmdGoExternal
        '
        Me.cmdGoExternal.Location = New System.Drawing.Point(490, 68)
        Me.cmdGoExternal.Name = "cmdGoExternal"
        Me.cmdGoExternal.Size = New System.Drawing.Size(100, 21)
        Me.cmdGoExternal.TabIndex = 15
        Me.cmdGoExternal.Text = "Go to cell..."
        Me.cmdGoExternal.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(820, 321)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(29, 23)
        Me.Button1.TabIndex = 17
        Me.Button1.Text = "CheckLinks"
        Me.Button1.UseVisualStyleBackColor = True
        Me.Button1.Visible = False
        '
        'lwxxx
        '
        Me.lwxxx.Location = New System.Drawing.Point(820, 121)
        Me.lwxxx.Name = "lwxxx"
        Me.lwxxx.Size = New System.Drawing.Size(29, 97)
        Me.lwxxx.TabIndex = 18
        Me.lwxxx.UseCompatibleStateImageBehavior = False
        Me.lwxxx.Visible = False
        '
        'LView2
        '
        Me.LView2.Location = New System.Drawing.Point(820, 18)
        Me.LView2.Name = "LView2"
        Me.LView2.Size = New System.Drawing.Size(29, 97)
        Me.LView2.TabIndex = 19
        Me.LView2.UseCompatibleStateImageBehavior = False
        Me.LView2.Visible = False
        '
        'btn_break
        '
        Me.btn_break.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.btn_break.Location = New System.Drawing.Point(122, 11)
        Me.btn_break.Name = "btn_break"
        Me.btn_break.Size = New System.Drawing.Size(29, 23)
        Me.btn_break.TabIndex = 20
        Me.btn_break.Text = "Ok"
        Me.btn_break.UseVisualStyleBackColor = False
        '
        'lbl_break
        '
        Me.lbl_break.Controls.Add(Me.CmbBreakLink)
        Me.lbl_break.Controls.Add(Me.btn_break)
        Me.lbl_break.Location = New System.Drawing.Point(490, 113)
        Me.lbl_break.Name = "lbl_break"
        Me.lbl_break.Size = New System.Drawing.Size(157, 39)
        Me.lbl_break.TabIndex = 21
        Me.lbl_break.TabStop = False
        Me.lbl_break.Text = "Break link"
        '
        'cmdUpdateValues
        '
        Me.cmdUpdateValues.Location = New System.Drawing.Point(490, 90)
        Me.cmdUpdateValues.Name = "cmdUpdateValues"
        Me.cmdUpdateValues.Size = New System.Drawing.Size(100, 21)
        Me.cmdUpdateValues.TabIndex = 22
        Me.cmdUpdateValues.Text = "Update links"
        Me.cmdUpdateValues.UseVisualStyleBackColor = True
        '
        'usfLinksWizard
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(657, 345)
        Me.Controls.Add(Me.lbl_break)
        Me.Controls.Add(Me.cmdUpdateValues)
        Me.Controls.Add(Me.LView1)
        Me.Controls.Add(Me.LView2)
        Me.Controls.Add(Me.lwxxx)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.cmdGoExternal)
        Me.Controls.Add(Me.cmdGo)
        Me.Controls.Add(Me.cmdChangeSource)
        Me.Controls.Add(Me.cmdOpenLink)
        Me.Controls.Add(Me.cmdInternalBreak)
        Me.Controls.Add(Me.cmdInternalReport)
        Me.Controls.Add(Me.cmdOpenFolder)
        Me.Controls.Add(Me.cmdReportGenerate)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.lblExternalLink)
        Me.Controls.Add(Me.lblLinkPath)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.ChangeSheet)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(665, 379)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(665, 379)
        Me.Name = "usfLinksWizard"
        Me.Text = " Link's manager"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        CType(Me.DataGridView2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.lbl_break.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents cbo_books_open As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cboSheet As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cboBooks As System.Windows.Forms.ListBox
    Friend WithEvents lst_sht As System.Windows.Forms.ListBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents lblLinkPath As System.Windows.Forms.Label
    Friend WithEvents lblExternalLink As System.Windows.Forms.Label
    Friend WithEvents cmdClose As System.Windows.Forms.Button
    Friend WithEvents cmdReportGenerate As System.Windows.Forms.Button
    Friend WithEvents cmdOpenFolder As System.Windows.Forms.Button
    Friend WithEvents cmdInternalReport As System.Windows.Forms.Button
    Friend WithEvents cmdInternalBreak As System.Windows.Forms.Button
    Friend WithEvents cmdOpenLink As System.Windows.Forms.Button
    Friend WithEvents ChangeSheet As System.Windows.Forms.Button
    Friend WithEvents cmdChangeSource As System.Windows.Forms.Button
    Friend WithEvents cmdGo As System.Windows.Forms.Button
    Friend WithEvents cmdGoExternal As System.Windows.Forms.Button
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents LView1 As System.Windows.Forms.ListView
    Friend WithEvents Address As System.Windows.Forms.ColumnHeader
    Friend WithEvents Filelinked As System.Windows.Forms.ColumnHeader
    Friend WithEvents Filelocation As System.Windows.Forms.ColumnHeader
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents lwxxx As System.Windows.Forms.ListView
    Friend WithEvents LView2 As System.Windows.Forms.ListView
    Friend WithEvents DataGridView2 As System.Windows.Forms.DataGridView
    Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Columna1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Columna2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Columna3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Public WithEvents CmbBreakLink As System.Windows.Forms.ComboBox
    Friend WithEvents btn_break As System.Windows.Forms.Button
    Friend WithEvents lbl_break As System.Windows.Forms.GroupBox
    Friend WithEvents cmdUpdateValues As System.Windows.Forms.Button
End Class
End Namespace
