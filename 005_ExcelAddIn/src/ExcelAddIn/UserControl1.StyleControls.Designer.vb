Namespace ExcelAddIn
Partial Class UserControl1
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents Btn_title As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents TIT As System.Windows.Forms.GroupBox
    Friend WithEvents T7 As System.Windows.Forms.PictureBox
    Friend WithEvents T6 As System.Windows.Forms.PictureBox
    Friend WithEvents T5 As System.Windows.Forms.PictureBox
    Friend WithEvents T4 As System.Windows.Forms.PictureBox
    Friend WithEvents T3 As System.Windows.Forms.PictureBox
    Friend WithEvents T2 As System.Windows.Forms.PictureBox
    Friend WithEvents T1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents T8 As System.Windows.Forms.PictureBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents cmd_refresh As System.Windows.Forms.Button
    Friend WithEvents btn_apply As System.Windows.Forms.Button
    Friend WithEvents cbo_colors As System.Windows.Forms.ComboBox
    Friend WithEvents Pct_theme As System.Windows.Forms.PictureBox
    Friend WithEvents btn_settings As System.Windows.Forms.Button
    Friend WithEvents btn_delunu As System.Windows.Forms.Button
    Friend WithEvents btn_2 As System.Windows.Forms.Button
    Friend WithEvents btn_1 As System.Windows.Forms.Button
    Friend WithEvents btn_3 As System.Windows.Forms.Button
    Friend WithEvents btn_8 As System.Windows.Forms.Button
    Friend WithEvents btn_7 As System.Windows.Forms.Button
    Friend WithEvents btn_6 As System.Windows.Forms.Button
    Friend WithEvents btn_5 As System.Windows.Forms.Button
    Friend WithEvents btn_4 As System.Windows.Forms.Button
    Friend WithEvents btn_edit1 As System.Windows.Forms.Button
    Friend WithEvents btn_edit5 As System.Windows.Forms.Button
    Friend WithEvents btn_edit4 As System.Windows.Forms.Button
    Friend WithEvents btn_edit3 As System.Windows.Forms.Button
    Friend WithEvents btn_edit2 As System.Windows.Forms.Button
    Friend WithEvents btn_edit8 As System.Windows.Forms.Button
    Friend WithEvents btn_edit7 As System.Windows.Forms.Button
    Friend WithEvents btn_edit6 As System.Windows.Forms.Button
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents Preview As System.Windows.Forms.GroupBox
    Friend WithEvents btn_save As System.Windows.Forms.Button
    Friend WithEvents P9 As System.Windows.Forms.PictureBox
    Friend WithEvents P7 As System.Windows.Forms.PictureBox
    Friend WithEvents P6 As System.Windows.Forms.PictureBox
    Friend WithEvents P5 As System.Windows.Forms.PictureBox
    Friend WithEvents P4 As System.Windows.Forms.PictureBox

End Class
End Namespace
