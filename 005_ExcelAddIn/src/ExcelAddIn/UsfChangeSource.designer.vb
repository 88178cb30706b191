Namespace ExcelAddIn
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UsfChangeSource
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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ListBox1 = New System.Windows.Forms.ListBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ListBox2 = New System.Windows.Forms.ListBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.rbt_wb = New System.Windows.Forms.RadioButton()
        Me.rbt_sheet = New System.Windows.Forms.RadioButton()
        Me.rbt_range = New System.Windows.Forms.RadioButton()
        Me.rbt_item = New System.Windows.Forms.RadioButton()
        Me.btn_ok = New System.Windows.Forms.Button()
        Me.btn_cancel = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 13)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(191, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Changing the formula(s) that contains..."
        '
        'ListBox1
        '
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.Location = New System.Drawing.Point(13, 29)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(275, 95)
        Me.ListBox1.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(10, 145)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(41, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "For this"
        '
        'ListBox2
        '
        Me.ListBox2.FormattingEnabled = True
        Me.ListBox2.Location = New System.Drawing.Point(12, 161)
        Me.ListBox2.Name = "ListBox2"
        Me.ListBox2.Size = New System.Drawing.Size(275, 95)
        Me.ListBox2.TabIndex = 3
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.rbt_wb)
        Me.GroupBox1.Controls.Add(Me.rbt_sheet)
        Me.GroupBox1.Controls.Add(Me.rbt_range)
        Me.GroupBox1.Controls.Add(Me.rbt_item)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 271)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(275, 116)
        Me.GroupBox1.TabIndex = 4
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Scope"
        '
        'rbt_wb
        '
        Me.rbt_wb.AutoSize = True
        Me.rbt_wb.Location = New System.Drawing.Point(7, 89)
        Me.rbt_wb.Name = "rbt_wb"
        Me.rbt_wb.Size = New System.Drawing.Size(102, 17)
        Me.rbt_wb.TabIndex = 3
        Me.rbt_wb.Text = "Entire workbook"
        Me.rbt_wb.UseVisualStyleBackColor = True
        '
        'rbt_sheet
        '
        Me.rbt_sheet.AutoSize = True
        Me.rbt_sheet.Location = New System.Drawing.Point(7, 66)
        Me.rbt_sheet.Name = "rbt_sheet"
        Me.rbt_sheet.Size = New System.Drawing.Size(84, 17)
        Me.rbt_sheet.TabIndex = 2
        Me.rbt_sheet.Text = "Active sheet"
        Me.rbt_sheet.UseVisualStyleBackColor = True
        '
        'rbt_range
        '
        Me.rbt_range.AutoSize = True
        Me.rbt_range.Location = New System.Drawing.Point(7, 43)
        Me.rbt_range.Name = "rbt_range"
        Me.rbt_range.Size = New System.Drawing.Size(97, 17)
        Me.rbt_range.TabIndex = 1
        Me.rbt_range.Text = "Selected range"
        Me.rbt_range.UseVisualStyleBackColor = True
        '
        'rbt_item
        '
        Me.rbt_item.AutoSize = True
        Me.rbt_item.Checked = True
        Me.rbt_item.Location = New System.Drawing.Point(7, 20)
        Me.rbt_item.Name = "rbt_item"
        Me.rbt_item.Size = New System.Drawing.Size(89, 17)
        Me.rbt_item.TabIndex = 0
        Me.rbt_item.TabStop = True
        Me.rbt_item.Text = "Selected item"
        Me.rbt_item.UseVisualStyleBackColor = True
        '
        'btn_ok
        '
        Me.btn_ok.Location = New System.Drawing.Point(133, 395)
        Me.btn_ok.Name = "btn_ok"
        Me.btn_ok.Size = New System.Drawing.Size(75, 23)
        Me.btn_ok.TabIndex = 5
        Me.btn_ok.Text = "Ok"
        Me.btn_ok.UseVisualStyleBackColor = True
        '
        'btn_cancel
        '
        Me.btn_cancel.Location = New System.Drawing.Point(211, 395)
        Me.btn_cancel.Name = "btn_cancel"
        Me.btn_cancel.Size = New System.Drawing.Size(75, 23)
        Me.btn_cancel.TabIndex = 6
        Me.btn_cancel.Text = "Cancel"
        Me.btn_cancel.UseVisualStyleBackColor = True
        '
        'UsfChangeSource
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(303, 424)
        Me.Controls.Add(Me.btn_cancel)
        Me.Controls.Add(Me.btn_ok)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.ListBox2)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.ListBox1)
        Me.Controls.Add(Me.Label1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "UsfChangeSource"
        Me.Text = "Change source..."
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ListBox2 As System.Windows.Forms.ListBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rbt_wb As System.Windows.Forms.RadioButton
    Friend WithEvents rbt_sheet As System.Windows.Forms.RadioButton
    Friend WithEvents rbt_range As System.Windows.Forms.RadioButton
    Friend WithEvents rbt_item As System.Windows.Forms.RadioButton
    Friend WithEvents btn_ok As System.Windows.Forms.Button
    Friend WithEvents btn_cancel As System.Windows.Forms.Button
End Class
End Namespace
