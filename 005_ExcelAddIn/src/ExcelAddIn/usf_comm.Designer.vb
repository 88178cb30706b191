Namespace ExcelAddIn
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class usf_comm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.rbtn_sheet = New System.Windows.Forms.RadioButton
        Me.rbtn_wbk = New System.Windows.Forms.RadioButton
        Me.btn_doit = New System.Windows.Forms.Button
        Me.btn_cancel = New System.Windows.Forms.Button
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.rbtn_sheet)
        Me.GroupBox1.Controls.Add(Me.rbtn_wbk)
        Me.GroupBox1.Location = New System.Drawing.Point(6, 3)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(131, 100)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Scope"
        '
        'rbtn_sheet
        '
        Me.rbtn_sheet.AutoSize = True
        Me.rbtn_sheet.Location = New System.Drawing.Point(16, 61)
        Me.rbtn_sheet.Name = "rbtn_sheet"
        Me.rbtn_sheet.Size = New System.Drawing.Size(81, 17)
        Me.rbtn_sheet.TabIndex = 1
        Me.rbtn_sheet.TabStop = True
        Me.rbtn_sheet.Text = "Activesheet"
        Me.rbtn_sheet.UseVisualStyleBackColor = True
        '
        'rbtn_wbk
        '
        Me.rbtn_wbk.AutoSize = True
        Me.rbtn_wbk.Location = New System.Drawing.Point(16, 29)
        Me.rbtn_wbk.Name = "rbtn_wbk"
        Me.rbtn_wbk.Size = New System.Drawing.Size(102, 17)
        Me.rbtn_wbk.TabIndex = 0
        Me.rbtn_wbk.TabStop = True
        Me.rbtn_wbk.Text = "Entire workbook"
        Me.rbtn_wbk.UseVisualStyleBackColor = True
        '
        'btn_doit
        '
        Me.btn_doit.Location = New System.Drawing.Point(7, 109)
        Me.btn_doit.Name = "btn_doit"
        Me.btn_doit.Size = New System.Drawing.Size(62, 23)
        Me.btn_doit.TabIndex = 1
        Me.btn_doit.Text = "Do it"
        Me.btn_doit.UseVisualStyleBackColor = True
        '
        'btn_cancel
        '
        Me.btn_cancel.Location = New System.Drawing.Point(74, 109)
        Me.btn_cancel.Name = "btn_cancel"
        Me.btn_cancel.Size = New System.Drawing.Size(63, 23)
        Me.btn_cancel.TabIndex = 2
        Me.btn_cancel.Text = "Cancel"
        Me.btn_cancel.UseVisualStyleBackColor = True
        '
        'usf_comm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.ClientSize = New System.Drawing.Size(142, 139)
        Me.Controls.Add(Me.btn_cancel)
        Me.Controls.Add(Me.btn_doit)
        Me.Controls.Add(Me.GroupBox1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "usf_comm"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Comments report"
        Me.TopMost = True
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rbtn_sheet As System.Windows.Forms.RadioButton
    Friend WithEvents rbtn_wbk As System.Windows.Forms.RadioButton
    Friend WithEvents btn_doit As System.Windows.Forms.Button
    Friend WithEvents btn_cancel As System.Windows.Forms.Button

End Class
End Namespace
