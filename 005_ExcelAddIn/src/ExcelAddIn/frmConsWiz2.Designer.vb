Namespace ExcelAddIn
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConsWiz2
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
        Me.Label8 = New System.Windows.Forms.Label()
        Me.refCellOrRangeToConsolidate = New System.Windows.Forms.TextBox()
        Me.cmdHelpRange = New System.Windows.Forms.Button()
        Me.CheckBox2 = New System.Windows.Forms.CheckBox()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cboFunction = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.optValue = New System.Windows.Forms.RadioButton()
        Me.optFormula = New System.Windows.Forms.RadioButton()
        Me.optLink = New System.Windows.Forms.RadioButton()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.refPasteTheResults = New System.Windows.Forms.TextBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.cmdSave = New System.Windows.Forms.Button()
        Me.txtDescription = New System.Windows.Forms.TextBox()
        Me.txtModelName = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cmdBack = New System.Windows.Forms.Button()
        Me.cmdConsolidate = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.cmdHelp = New System.Windows.Forms.Button()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.lbl_link_to_save = New System.Windows.Forms.Label()
        Me.fr_pasteAs = New System.Windows.Forms.GroupBox()
        Me.cmdNext = New System.Windows.Forms.Button()
        Me.fr_where_paste = New System.Windows.Forms.GroupBox()
        Me.GroupBox1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fr_pasteAs.SuspendLayout()
        Me.fr_where_paste.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(9, 76)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(154, 13)
        Me.Label8.TabIndex = 1
        Me.Label8.Text = "Select the range to consolidate"
        '
        'refCellOrRangeToConsolidate
        '
        Me.refCellOrRangeToConsolidate.Location = New System.Drawing.Point(12, 93)
        Me.refCellOrRangeToConsolidate.Name = "refCellOrRangeToConsolidate"
        Me.refCellOrRangeToConsolidate.Size = New System.Drawing.Size(233, 20)
        Me.refCellOrRangeToConsolidate.TabIndex = 2
        '
        'cmdHelpRange
        '
        Me.cmdHelpRange.Location = New System.Drawing.Point(251, 93)
        Me.cmdHelpRange.Name = "cmdHelpRange"
        Me.cmdHelpRange.Size = New System.Drawing.Size(20, 20)
        Me.cmdHelpRange.TabIndex = 3
        Me.cmdHelpRange.Text = "?"
        Me.cmdHelpRange.UseVisualStyleBackColor = True
        '
        'CheckBox2
        '
        Me.CheckBox2.AutoSize = True
        Me.CheckBox2.Location = New System.Drawing.Point(398, 123)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Size = New System.Drawing.Size(90, 17)
        Me.CheckBox2.TabIndex = 4
        Me.CheckBox2.Text = "Copy formats."
        Me.CheckBox2.UseVisualStyleBackColor = True
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Location = New System.Drawing.Point(494, 123)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(103, 17)
        Me.CheckBox1.TabIndex = 5
        Me.CheckBox1.Text = "Skip blank cells."
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(9, 179)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(111, 13)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Consolidation function"
        '
        'cboFunction
        '
        Me.cboFunction.FormattingEnabled = True
        Me.cboFunction.Location = New System.Drawing.Point(9, 195)
        Me.cboFunction.Name = "cboFunction"
        Me.cboFunction.Size = New System.Drawing.Size(205, 21)
        Me.cboFunction.TabIndex = 7
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(15, 16)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(76, 13)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = "Paste result as"
        '
        'optValue
        '
        Me.optValue.AutoSize = True
        Me.optValue.Location = New System.Drawing.Point(105, 16)
        Me.optValue.Name = "optValue"
        Me.optValue.Size = New System.Drawing.Size(52, 17)
        Me.optValue.TabIndex = 9
        Me.optValue.TabStop = True
        Me.optValue.Text = "Value"
        Me.optValue.UseVisualStyleBackColor = True
        '
        'optFormula
        '
        Me.optFormula.AutoSize = True
        Me.optFormula.Location = New System.Drawing.Point(163, 16)
        Me.optFormula.Name = "optFormula"
        Me.optFormula.Size = New System.Drawing.Size(62, 17)
        Me.optFormula.TabIndex = 10
        Me.optFormula.TabStop = True
        Me.optFormula.Text = "Formula"
        Me.optFormula.UseVisualStyleBackColor = True
        '
        'optLink
        '
        Me.optLink.AutoSize = True
        Me.optLink.Location = New System.Drawing.Point(229, 16)
        Me.optLink.Name = "optLink"
        Me.optLink.Size = New System.Drawing.Size(45, 17)
        Me.optLink.TabIndex = 11
        Me.optLink.TabStop = True
        Me.optLink.Text = "Link"
        Me.optLink.UseVisualStyleBackColor = True
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(7, 14)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(205, 13)
        Me.Label16.TabIndex = 12
        Me.Label16.Text = "Select where you wish to paste the results"
        '
        'refPasteTheResults
        '
        Me.refPasteTheResults.Location = New System.Drawing.Point(10, 30)
        Me.refPasteTheResults.Name = "refPasteTheResults"
        Me.refPasteTheResults.Size = New System.Drawing.Size(230, 20)
        Me.refPasteTheResults.TabIndex = 13
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.SystemColors.ControlDark
        Me.GroupBox1.Controls.Add(Me.cmdSave)
        Me.GroupBox1.Controls.Add(Me.txtDescription)
        Me.GroupBox1.Controls.Add(Me.txtModelName)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Location = New System.Drawing.Point(778, 443)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(35, 20)
        Me.GroupBox1.TabIndex = 14
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Optionally you can save this consolidation model"
        Me.GroupBox1.Visible = False
        '
        'cmdSave
        '
        Me.cmdSave.Location = New System.Drawing.Point(282, 48)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(57, 23)
        Me.cmdSave.TabIndex = 4
        Me.cmdSave.Text = "Save"
        Me.cmdSave.UseVisualStyleBackColor = True
        '
        'txtDescription
        '
        Me.txtDescription.Location = New System.Drawing.Point(85, 51)
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.Size = New System.Drawing.Size(177, 20)
        Me.txtDescription.TabIndex = 3
        '
        'txtModelName
        '
        Me.txtModelName.Location = New System.Drawing.Point(85, 20)
        Me.txtModelName.Name = "txtModelName"
        Me.txtModelName.Size = New System.Drawing.Size(177, 20)
        Me.txtModelName.TabIndex = 2
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(7, 54)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(69, 13)
        Me.Label6.TabIndex = 1
        Me.Label6.Text = "Description  :"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(7, 20)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(71, 13)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "Model name :"
        '
        'cmdBack
        '
        Me.cmdBack.Location = New System.Drawing.Point(196, 269)
        Me.cmdBack.Name = "cmdBack"
        Me.cmdBack.Size = New System.Drawing.Size(49, 23)
        Me.cmdBack.TabIndex = 15
        Me.cmdBack.Text = "Back"
        Me.cmdBack.UseVisualStyleBackColor = True
        '
        'cmdConsolidate
        '
        Me.cmdConsolidate.Location = New System.Drawing.Point(307, 269)
        Me.cmdConsolidate.Name = "cmdConsolidate"
        Me.cmdConsolidate.Size = New System.Drawing.Size(75, 23)
        Me.cmdConsolidate.TabIndex = 16
        Me.cmdConsolidate.Text = "Consolidate"
        Me.cmdConsolidate.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(135, 269)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(55, 23)
        Me.cmdCancel.TabIndex = 17
        Me.cmdCancel.Text = "Close"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'Button5
        '
        Me.Button5.Location = New System.Drawing.Point(5, 267)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(48, 23)
        Me.Button5.TabIndex = 19
        Me.Button5.Text = "Video"
        Me.Button5.UseVisualStyleBackColor = True
        '
        'cmdHelp
        '
        Me.cmdHelp.Location = New System.Drawing.Point(56, 267)
        Me.cmdHelp.Name = "cmdHelp"
        Me.cmdHelp.Size = New System.Drawing.Size(45, 23)
        Me.cmdHelp.TabIndex = 18
        Me.cmdHelp.Text = "Help"
        Me.cmdHelp.UseVisualStyleBackColor = True
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.Resources.img1
        Me.PictureBox1.Location = New System.Drawing.Point(-1, 0)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(403, 50)
        Me.PictureBox1.TabIndex = 21
        Me.PictureBox1.TabStop = False
        '
        'lbl_link_to_save
        '
        Me.lbl_link_to_save.AutoSize = True
        Me.lbl_link_to_save.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_link_to_save.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lbl_link_to_save.Location = New System.Drawing.Point(392, 219)
        Me.lbl_link_to_save.Name = "lbl_link_to_save"
        Me.lbl_link_to_save.Size = New System.Drawing.Size(352, 13)
        Me.lbl_link_to_save.TabIndex = 14
        Me.lbl_link_to_save.Text = "Optionally you can save the consolidation for future sessions"
        '
        'fr_pasteAs
        '
        Me.fr_pasteAs.Controls.Add(Me.Label3)
        Me.fr_pasteAs.Controls.Add(Me.optLink)
        Me.fr_pasteAs.Controls.Add(Me.optFormula)
        Me.fr_pasteAs.Controls.Add(Me.optValue)
        Me.fr_pasteAs.Location = New System.Drawing.Point(398, 70)
        Me.fr_pasteAs.Name = "fr_pasteAs"
        Me.fr_pasteAs.Size = New System.Drawing.Size(281, 47)
        Me.fr_pasteAs.TabIndex = 22
        Me.fr_pasteAs.TabStop = False
        '
        'cmdNext
        '
        Me.cmdNext.Location = New System.Drawing.Point(251, 269)
        Me.cmdNext.Name = "cmdNext"
        Me.cmdNext.Size = New System.Drawing.Size(50, 23)
        Me.cmdNext.TabIndex = 23
        Me.cmdNext.Text = "Next"
        Me.cmdNext.UseVisualStyleBackColor = True
        '
        'fr_where_paste
        '
        Me.fr_where_paste.Controls.Add(Me.refPasteTheResults)
        Me.fr_where_paste.Controls.Add(Me.Label16)
        Me.fr_where_paste.Location = New System.Drawing.Point(398, 146)
        Me.fr_where_paste.Name = "fr_where_paste"
        Me.fr_where_paste.Size = New System.Drawing.Size(329, 56)
        Me.fr_where_paste.TabIndex = 24
        Me.fr_where_paste.TabStop = False
        '
        'frmConsWiz2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(739, 302)
        Me.Controls.Add(Me.fr_where_paste)
        Me.Controls.Add(Me.cmdNext)
        Me.Controls.Add(Me.fr_pasteAs)
        Me.Controls.Add(Me.lbl_link_to_save)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.CheckBox2)
        Me.Controls.Add(Me.CheckBox1)
        Me.Controls.Add(Me.Button5)
        Me.Controls.Add(Me.cmdHelp)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.cmdConsolidate)
        Me.Controls.Add(Me.cmdBack)
        Me.Controls.Add(Me.cboFunction)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.cmdHelpRange)
        Me.Controls.Add(Me.refCellOrRangeToConsolidate)
        Me.Controls.Add(Me.Label8)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmConsWiz2"
        Me.Text = "Consolidator Wizard Step 3 of 3 - New Consolidation"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fr_pasteAs.ResumeLayout(False)
        Me.fr_pasteAs.PerformLayout()
        Me.fr_where_paste.ResumeLayout(False)
        Me.fr_where_paste.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents refCellOrRangeToConsolidate As System.Windows.Forms.TextBox
    Friend WithEvents cmdHelpRange As System.Windows.Forms.Button
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cboFunction As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents optValue As System.Windows.Forms.RadioButton
    Friend WithEvents optFormula As System.Windows.Forms.RadioButton
    Friend WithEvents optLink As System.Windows.Forms.RadioButton
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents refPasteTheResults As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents cmdSave As System.Windows.Forms.Button
    Friend WithEvents txtDescription As System.Windows.Forms.TextBox
    Friend WithEvents txtModelName As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cmdBack As System.Windows.Forms.Button
    Friend WithEvents cmdConsolidate As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents cmdHelp As System.Windows.Forms.Button
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents lbl_link_to_save As System.Windows.Forms.Label
    Friend WithEvents fr_pasteAs As System.Windows.Forms.GroupBox
    Friend WithEvents cmdNext As System.Windows.Forms.Button
    Friend WithEvents fr_where_paste As System.Windows.Forms.GroupBox
End Class
End Namespace
