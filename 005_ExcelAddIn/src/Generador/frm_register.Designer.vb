Namespace Generador
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_register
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
		Me.WebBrowser1 = New System.Windows.Forms.WebBrowser()
		Me.Label1 = New System.Windows.Forms.Label()
		Me.txtorder = New System.Windows.Forms.TextBox()
		Me.txtmail = New System.Windows.Forms.TextBox()
		Me.Button1 = New System.Windows.Forms.Button()
		Me.Label4 = New System.Windows.Forms.Label()
		Me.Label3 = New System.Windows.Forms.Label()
		Me.Label2 = New System.Windows.Forms.Label()
		Me.SuspendLayout()
		'
		'WebBrowser1
		'
		Me.WebBrowser1.Location = New System.Drawing.Point(8, 56)
		Me.WebBrowser1.MinimumSize = New System.Drawing.Size(20, 20)
		Me.WebBrowser1.Name = "WebBrowser1"
		Me.WebBrowser1.Size = New System.Drawing.Size(20, 20)
		Me.WebBrowser1.TabIndex = 24
		Me.WebBrowser1.Visible = False
		'
		'Label1
		'
		Me.Label1.AutoSize = True
		Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label1.Location = New System.Drawing.Point(6, 101)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(0, 12)
		Me.Label1.TabIndex = 21
		'
		'txtorder
		'
		Me.txtorder.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.txtorder.Location = New System.Drawing.Point(96, 38)
		Me.txtorder.MaxLength = 40
		Me.txtorder.Name = "txtorder"
		Me.txtorder.Size = New System.Drawing.Size(352, 20)
		Me.txtorder.TabIndex = 19
		'
		'txtmail
		'
		Me.txtmail.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.txtmail.Location = New System.Drawing.Point(96, 12)
		Me.txtmail.MaxLength = 40
		Me.txtmail.Name = "txtmail"
		Me.txtmail.Size = New System.Drawing.Size(352, 20)
		Me.txtmail.TabIndex = 18
		'
		'Button1
		'
		Me.Button1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Button1.Location = New System.Drawing.Point(387, 100)
		Me.Button1.Name = "Button1"
		Me.Button1.Size = New System.Drawing.Size(57, 24)
		Me.Button1.TabIndex = 17
		Me.Button1.Tag = "Ok"
		Me.Button1.Text = "Ok"
		Me.Button1.UseVisualStyleBackColor = True
		'
		'Label4
		'
		Me.Label4.AutoSize = True
		Me.Label4.Enabled = False
		Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label4.Location = New System.Drawing.Point(95, 59)
		Me.Label4.Name = "Label4"
		Me.Label4.Size = New System.Drawing.Size(340, 12)
		Me.Label4.TabIndex = 16
		Me.Label4.Text = "Please include all numbers and dashes (if it had) When entering your Order Number" &
	""
		'
		'Label3
		'
		Me.Label3.AutoSize = True
		Me.Label3.Location = New System.Drawing.Point(6, 40)
		Me.Label3.Name = "Label3"
		Me.Label3.Size = New System.Drawing.Size(84, 13)
		Me.Label3.TabIndex = 15
		Me.Label3.Text = "Purchase Order:"
		'
		'Label2
		'
		Me.Label2.AutoSize = True
		Me.Label2.Location = New System.Drawing.Point(7, 15)
		Me.Label2.Name = "Label2"
		Me.Label2.Size = New System.Drawing.Size(76, 13)
		Me.Label2.TabIndex = 14
		Me.Label2.Text = "Email Address:"
		'
		'frm_register
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.MenuHighlight
		Me.ClientSize = New System.Drawing.Size(481, 138)
		Me.Controls.Add(Me.WebBrowser1)
		Me.Controls.Add(Me.Label1)
		Me.Controls.Add(Me.txtorder)
		Me.Controls.Add(Me.txtmail)
		Me.Controls.Add(Me.Button1)
		Me.Controls.Add(Me.Label4)
		Me.Controls.Add(Me.Label3)
		Me.Controls.Add(Me.Label2)
		Me.MaximizeBox = False
		Me.MaximumSize = New System.Drawing.Size(497, 177)
		Me.MinimizeBox = False
		Me.MinimumSize = New System.Drawing.Size(497, 177)
		Me.Name = "frm_register"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "Register"
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
	Friend WithEvents WebBrowser1 As System.Windows.Forms.WebBrowser
	Friend WithEvents Label1 As System.Windows.Forms.Label
	Friend WithEvents txtorder As System.Windows.Forms.TextBox
	Friend WithEvents txtmail As System.Windows.Forms.TextBox
	Friend WithEvents Button1 As System.Windows.Forms.Button
	Friend WithEvents Label4 As System.Windows.Forms.Label
	Friend WithEvents Label3 As System.Windows.Forms.Label
	Friend WithEvents Label2 As System.Windows.Forms.Label
End Class
End Namespace
