Namespace Generador
Partial Class UserControl2
    Inherits System.Windows.Forms.UserControl

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UserControl2))
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.btn_images = New System.Windows.Forms.Button()
        Me.Btn_title = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.grp_image = New System.Windows.Forms.GroupBox()
        Me.btn_help1 = New System.Windows.Forms.Button()
        Me.Btn_ImgUpd = New System.Windows.Forms.Button()
        Me.Frame2 = New System.Windows.Forms.GroupBox()
        Me.lbl_arrows_num = New System.Windows.Forms.Label()
        Me.btn_next = New System.Windows.Forms.Button()
        Me.H24 = New System.Windows.Forms.PictureBox()
        Me.H23 = New System.Windows.Forms.PictureBox()
        Me.H22 = New System.Windows.Forms.PictureBox()
        Me.H21 = New System.Windows.Forms.PictureBox()
        Me.H20 = New System.Windows.Forms.PictureBox()
        Me.H19 = New System.Windows.Forms.PictureBox()
        Me.H18 = New System.Windows.Forms.PictureBox()
        Me.H17 = New System.Windows.Forms.PictureBox()
        Me.H16 = New System.Windows.Forms.PictureBox()
        Me.H15 = New System.Windows.Forms.PictureBox()
        Me.H14 = New System.Windows.Forms.PictureBox()
        Me.H13 = New System.Windows.Forms.PictureBox()
        Me.H12 = New System.Windows.Forms.PictureBox()
        Me.H11 = New System.Windows.Forms.PictureBox()
        Me.H10 = New System.Windows.Forms.PictureBox()
        Me.H9 = New System.Windows.Forms.PictureBox()
        Me.H8 = New System.Windows.Forms.PictureBox()
        Me.H7 = New System.Windows.Forms.PictureBox()
        Me.H6 = New System.Windows.Forms.PictureBox()
        Me.H5 = New System.Windows.Forms.PictureBox()
        Me.H4 = New System.Windows.Forms.PictureBox()
        Me.H3 = New System.Windows.Forms.PictureBox()
        Me.H2 = New System.Windows.Forms.PictureBox()
        Me.H1 = New System.Windows.Forms.PictureBox()
        Me.Preview = New System.Windows.Forms.GroupBox()
        Me.P3 = New System.Windows.Forms.PictureBox()
        Me.P8 = New System.Windows.Forms.PictureBox()
        Me.P9 = New System.Windows.Forms.PictureBox()
        Me.P7 = New System.Windows.Forms.PictureBox()
        Me.P6 = New System.Windows.Forms.PictureBox()
        Me.P5 = New System.Windows.Forms.PictureBox()
        Me.P2 = New System.Windows.Forms.PictureBox()
        Me.P1 = New System.Windows.Forms.PictureBox()
        Me.P4 = New System.Windows.Forms.PictureBox()
        Me.btn_ballons = New System.Windows.Forms.Button()
        Me.comments = New System.Windows.Forms.Button()
        Me.RadioButton1 = New System.Windows.Forms.RadioButton()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.RadioButton2 = New System.Windows.Forms.RadioButton()
        Me.btn_numbers = New System.Windows.Forms.Button()
        Me.btn_signs = New System.Windows.Forms.Button()
        Me.btn_misc = New System.Windows.Forms.Button()
        Me.btn_bullets = New System.Windows.Forms.Button()
        Me.btn_highlights = New System.Windows.Forms.Button()
        Me.btn_arrows = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Pct_theme = New System.Windows.Forms.PictureBox()
        Me.cbo_colors = New System.Windows.Forms.ComboBox()
        Me.TIT = New System.Windows.Forms.GroupBox()
        Me.btn_help = New System.Windows.Forms.Button()
        Me.btn_edit10 = New System.Windows.Forms.Button()
        Me.btn_10 = New System.Windows.Forms.Button()
        Me.T10 = New System.Windows.Forms.PictureBox()
        Me.btn_edit9 = New System.Windows.Forms.Button()
        Me.btn_9 = New System.Windows.Forms.Button()
        Me.T9 = New System.Windows.Forms.PictureBox()
        Me.btn_edit8 = New System.Windows.Forms.Button()
        Me.btn_edit7 = New System.Windows.Forms.Button()
        Me.btn_edit6 = New System.Windows.Forms.Button()
        Me.btn_edit5 = New System.Windows.Forms.Button()
        Me.btn_edit4 = New System.Windows.Forms.Button()
        Me.btn_edit3 = New System.Windows.Forms.Button()
        Me.btn_edit2 = New System.Windows.Forms.Button()
        Me.btn_edit1 = New System.Windows.Forms.Button()
        Me.btn_8 = New System.Windows.Forms.Button()
        Me.T8 = New System.Windows.Forms.PictureBox()
        Me.btn_7 = New System.Windows.Forms.Button()
        Me.T7 = New System.Windows.Forms.PictureBox()
        Me.T6 = New System.Windows.Forms.PictureBox()
        Me.btn_6 = New System.Windows.Forms.Button()
        Me.T5 = New System.Windows.Forms.PictureBox()
        Me.T4 = New System.Windows.Forms.PictureBox()
        Me.btn_5 = New System.Windows.Forms.Button()
        Me.T3 = New System.Windows.Forms.PictureBox()
        Me.T2 = New System.Windows.Forms.PictureBox()
        Me.btn_4 = New System.Windows.Forms.Button()
        Me.T1 = New System.Windows.Forms.PictureBox()
        Me.btn_3 = New System.Windows.Forms.Button()
        Me.btn_1 = New System.Windows.Forms.Button()
        Me.btn_2 = New System.Windows.Forms.Button()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.btn_save = New System.Windows.Forms.Button()
        Me.btn_alternate = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btn_delunu = New System.Windows.Forms.Button()
        Me.btn_settings = New System.Windows.Forms.Button()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.btn_apply = New System.Windows.Forms.Button()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.btn_undo = New System.Windows.Forms.Button()
        Me.cmd_refresh = New System.Windows.Forms.Button()
        Me.GroupBox5.SuspendLayout()
        Me.grp_image.SuspendLayout()
        Me.Frame2.SuspendLayout()
        CType(Me.H24, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.H23, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.H22, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.H21, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.H20, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.H19, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.H18, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.H17, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.H16, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.H15, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.H14, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.H13, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.H12, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.H11, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.H10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.H9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.H8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.H7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.H6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.H5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.H4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.H3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.H2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.H1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Preview.SuspendLayout()
        CType(Me.P3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.P8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.P9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.P7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.P6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.P5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.P2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.P1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.P4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        CType(Me.Pct_theme, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TIT.SuspendLayout()
        CType(Me.T10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.T9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.T8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.T7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.T6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.T5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.T4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.T3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.T2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.T1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.btn_images)
        Me.GroupBox5.Controls.Add(Me.Btn_title)
        Me.GroupBox5.Controls.Add(Me.Button4)
        Me.GroupBox5.Controls.Add(Me.Button2)
        Me.GroupBox5.Controls.Add(Me.Button3)
        Me.GroupBox5.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.7!)
        Me.GroupBox5.Location = New System.Drawing.Point(3, 78)
        Me.GroupBox5.MaximumSize = New System.Drawing.Size(193, 41)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(167, 41)
        Me.GroupBox5.TabIndex = 32
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Select a category of styles"
        '
        'btn_images
        '
        Me.btn_images.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btn_images.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btn_images.FlatAppearance.BorderSize = 0
        Me.btn_images.Image = CType(resources.GetObject("btn_images.Image"), System.Drawing.Image)
        Me.btn_images.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btn_images.Location = New System.Drawing.Point(133, 13)
        Me.btn_images.Name = "btn_images"
        Me.btn_images.Size = New System.Drawing.Size(25, 25)
        Me.btn_images.TabIndex = 8
        Me.btn_images.UseVisualStyleBackColor = True
        Me.btn_images.Visible = False
        '
        'Btn_title
        '
        Me.Btn_title.AutoEllipsis = True
        Me.Btn_title.Image = CType(resources.GetObject("Btn_title.Image"), System.Drawing.Image)
        Me.Btn_title.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Btn_title.Location = New System.Drawing.Point(9, 13)
        Me.Btn_title.Name = "Btn_title"
        Me.Btn_title.Size = New System.Drawing.Size(25, 25)
        Me.Btn_title.TabIndex = 4
        Me.Btn_title.UseVisualStyleBackColor = True
        '
        'Button4
        '
        Me.Button4.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Button4.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.Button4.FlatAppearance.BorderSize = 0
        Me.Button4.Image = CType(resources.GetObject("Button4.Image"), System.Drawing.Image)
        Me.Button4.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Button4.Location = New System.Drawing.Point(102, 13)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(25, 25)
        Me.Button4.TabIndex = 7
        Me.Button4.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Image = CType(resources.GetObject("Button2.Image"), System.Drawing.Image)
        Me.Button2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Button2.Location = New System.Drawing.Point(40, 13)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(25, 25)
        Me.Button2.TabIndex = 5
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button3
        '
        Me.Button3.Image = CType(resources.GetObject("Button3.Image"), System.Drawing.Image)
        Me.Button3.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Button3.Location = New System.Drawing.Point(71, 13)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(25, 25)
        Me.Button3.TabIndex = 6
        Me.Button3.UseVisualStyleBackColor = True
        '
        'grp_image
        '
        Me.grp_image.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.grp_image.Controls.Add(Me.btn_help1)
        Me.grp_image.Controls.Add(Me.Btn_ImgUpd)
        Me.grp_image.Controls.Add(Me.Frame2)
        Me.grp_image.Controls.Add(Me.Preview)
        Me.grp_image.Controls.Add(Me.btn_ballons)
        Me.grp_image.Controls.Add(Me.comments)
        Me.grp_image.Controls.Add(Me.RadioButton1)
        Me.grp_image.Controls.Add(Me.Button6)
        Me.grp_image.Controls.Add(Me.Button5)
        Me.grp_image.Controls.Add(Me.RadioButton2)
        Me.grp_image.Controls.Add(Me.btn_numbers)
        Me.grp_image.Controls.Add(Me.btn_signs)
        Me.grp_image.Controls.Add(Me.btn_misc)
        Me.grp_image.Controls.Add(Me.btn_bullets)
        Me.grp_image.Controls.Add(Me.btn_highlights)
        Me.grp_image.Controls.Add(Me.btn_arrows)
        Me.grp_image.Location = New System.Drawing.Point(251, 150)
        Me.grp_image.Name = "grp_image"
        Me.grp_image.Size = New System.Drawing.Size(663, 423)
        Me.grp_image.TabIndex = 35
        Me.grp_image.TabStop = False
        '
        'btn_help1
        '
        Me.btn_help1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btn_help1.Location = New System.Drawing.Point(170, 373)
        Me.btn_help1.Name = "btn_help1"
        Me.btn_help1.Size = New System.Drawing.Size(24, 23)
        Me.btn_help1.TabIndex = 44
        Me.btn_help1.UseVisualStyleBackColor = True
        '
        'Btn_ImgUpd
        '
        Me.Btn_ImgUpd.Location = New System.Drawing.Point(129, 11)
        Me.Btn_ImgUpd.Name = "Btn_ImgUpd"
        Me.Btn_ImgUpd.Size = New System.Drawing.Size(45, 45)
        Me.Btn_ImgUpd.TabIndex = 21
        Me.Btn_ImgUpd.UseVisualStyleBackColor = True
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.Color.Transparent
        Me.Frame2.Controls.Add(Me.lbl_arrows_num)
        Me.Frame2.Controls.Add(Me.btn_next)
        Me.Frame2.Controls.Add(Me.H24)
        Me.Frame2.Controls.Add(Me.H23)
        Me.Frame2.Controls.Add(Me.H22)
        Me.Frame2.Controls.Add(Me.H21)
        Me.Frame2.Controls.Add(Me.H20)
        Me.Frame2.Controls.Add(Me.H19)
        Me.Frame2.Controls.Add(Me.H18)
        Me.Frame2.Controls.Add(Me.H17)
        Me.Frame2.Controls.Add(Me.H16)
        Me.Frame2.Controls.Add(Me.H15)
        Me.Frame2.Controls.Add(Me.H14)
        Me.Frame2.Controls.Add(Me.H13)
        Me.Frame2.Controls.Add(Me.H12)
        Me.Frame2.Controls.Add(Me.H11)
        Me.Frame2.Controls.Add(Me.H10)
        Me.Frame2.Controls.Add(Me.H9)
        Me.Frame2.Controls.Add(Me.H8)
        Me.Frame2.Controls.Add(Me.H7)
        Me.Frame2.Controls.Add(Me.H6)
        Me.Frame2.Controls.Add(Me.H5)
        Me.Frame2.Controls.Add(Me.H4)
        Me.Frame2.Controls.Add(Me.H3)
        Me.Frame2.Controls.Add(Me.H2)
        Me.Frame2.Controls.Add(Me.H1)
        Me.Frame2.Location = New System.Drawing.Point(7, 58)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Size = New System.Drawing.Size(302, 312)
        Me.Frame2.TabIndex = 19
        Me.Frame2.TabStop = False
        '
        'lbl_arrows_num
        '
        Me.lbl_arrows_num.AutoSize = True
        Me.lbl_arrows_num.Location = New System.Drawing.Point(59, 291)
        Me.lbl_arrows_num.Name = "lbl_arrows_num"
        Me.lbl_arrows_num.Size = New System.Drawing.Size(39, 13)
        Me.lbl_arrows_num.TabIndex = 42
        Me.lbl_arrows_num.Text = "Label3"
        '
        'btn_next
        '
        Me.btn_next.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_next.Image = CType(resources.GetObject("btn_next.Image"), System.Drawing.Image)
        Me.btn_next.Location = New System.Drawing.Point(3, 284)
        Me.btn_next.Margin = New System.Windows.Forms.Padding(0)
        Me.btn_next.Name = "btn_next"
        Me.btn_next.Size = New System.Drawing.Size(54, 24)
        Me.btn_next.TabIndex = 28
        Me.btn_next.UseVisualStyleBackColor = True
        '
        'H24
        '
        Me.H24.BackColor = System.Drawing.Color.Transparent
        Me.H24.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.H24.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.H24.Location = New System.Drawing.Point(143, 238)
        Me.H24.Name = "H24"
        Me.H24.Size = New System.Drawing.Size(40, 40)
        Me.H24.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.H24.TabIndex = 40
        Me.H24.TabStop = False
        Me.H24.Tag = "24"
        '
        'H23
        '
        Me.H23.BackColor = System.Drawing.Color.Transparent
        Me.H23.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.H23.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.H23.Location = New System.Drawing.Point(143, 193)
        Me.H23.Name = "H23"
        Me.H23.Size = New System.Drawing.Size(40, 40)
        Me.H23.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.H23.TabIndex = 39
        Me.H23.TabStop = False
        Me.H23.Tag = "23"
        '
        'H22
        '
        Me.H22.BackColor = System.Drawing.Color.Transparent
        Me.H22.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.H22.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.H22.Location = New System.Drawing.Point(143, 148)
        Me.H22.Name = "H22"
        Me.H22.Size = New System.Drawing.Size(40, 40)
        Me.H22.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.H22.TabIndex = 38
        Me.H22.TabStop = False
        Me.H22.Tag = "22"
        '
        'H21
        '
        Me.H21.BackColor = System.Drawing.Color.Transparent
        Me.H21.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.H21.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.H21.Location = New System.Drawing.Point(143, 103)
        Me.H21.Name = "H21"
        Me.H21.Size = New System.Drawing.Size(40, 40)
        Me.H21.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.H21.TabIndex = 37
        Me.H21.TabStop = False
        Me.H21.Tag = "21"
        '
        'H20
        '
        Me.H20.BackColor = System.Drawing.Color.Transparent
        Me.H20.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.H20.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.H20.Location = New System.Drawing.Point(143, 58)
        Me.H20.Name = "H20"
        Me.H20.Size = New System.Drawing.Size(40, 40)
        Me.H20.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.H20.TabIndex = 36
        Me.H20.TabStop = False
        Me.H20.Tag = "20"
        '
        'H19
        '
        Me.H19.BackColor = System.Drawing.Color.Transparent
        Me.H19.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.H19.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.H19.Location = New System.Drawing.Point(143, 13)
        Me.H19.Name = "H19"
        Me.H19.Size = New System.Drawing.Size(40, 40)
        Me.H19.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.H19.TabIndex = 35
        Me.H19.TabStop = False
        Me.H19.Tag = "19"
        '
        'H18
        '
        Me.H18.BackColor = System.Drawing.Color.Transparent
        Me.H18.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.H18.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.H18.Location = New System.Drawing.Point(97, 238)
        Me.H18.Name = "H18"
        Me.H18.Size = New System.Drawing.Size(40, 40)
        Me.H18.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.H18.TabIndex = 34
        Me.H18.TabStop = False
        Me.H18.Tag = "18"
        '
        'H17
        '
        Me.H17.BackColor = System.Drawing.Color.Transparent
        Me.H17.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.H17.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.H17.Location = New System.Drawing.Point(97, 193)
        Me.H17.Name = "H17"
        Me.H17.Size = New System.Drawing.Size(40, 40)
        Me.H17.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.H17.TabIndex = 33
        Me.H17.TabStop = False
        Me.H17.Tag = "17"
        '
        'H16
        '
        Me.H16.BackColor = System.Drawing.Color.Transparent
        Me.H16.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.H16.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.H16.Location = New System.Drawing.Point(97, 148)
        Me.H16.Name = "H16"
        Me.H16.Size = New System.Drawing.Size(40, 40)
        Me.H16.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.H16.TabIndex = 32
        Me.H16.TabStop = False
        Me.H16.Tag = "16"
        '
        'H15
        '
        Me.H15.BackColor = System.Drawing.Color.Transparent
        Me.H15.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.H15.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.H15.Location = New System.Drawing.Point(97, 104)
        Me.H15.Name = "H15"
        Me.H15.Size = New System.Drawing.Size(40, 40)
        Me.H15.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.H15.TabIndex = 31
        Me.H15.TabStop = False
        Me.H15.Tag = "15"
        '
        'H14
        '
        Me.H14.BackColor = System.Drawing.Color.Transparent
        Me.H14.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.H14.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.H14.Location = New System.Drawing.Point(97, 58)
        Me.H14.Name = "H14"
        Me.H14.Size = New System.Drawing.Size(40, 40)
        Me.H14.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.H14.TabIndex = 30
        Me.H14.TabStop = False
        Me.H14.Tag = "14"
        '
        'H13
        '
        Me.H13.BackColor = System.Drawing.Color.Transparent
        Me.H13.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.H13.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.H13.Location = New System.Drawing.Point(97, 13)
        Me.H13.Name = "H13"
        Me.H13.Size = New System.Drawing.Size(40, 40)
        Me.H13.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.H13.TabIndex = 29
        Me.H13.TabStop = False
        Me.H13.Tag = "13"
        '
        'H12
        '
        Me.H12.BackColor = System.Drawing.Color.Transparent
        Me.H12.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.H12.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.H12.Location = New System.Drawing.Point(51, 238)
        Me.H12.Name = "H12"
        Me.H12.Size = New System.Drawing.Size(40, 40)
        Me.H12.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.H12.TabIndex = 28
        Me.H12.TabStop = False
        Me.H12.Tag = "12"
        '
        'H11
        '
        Me.H11.BackColor = System.Drawing.Color.Transparent
        Me.H11.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.H11.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.H11.Location = New System.Drawing.Point(51, 193)
        Me.H11.Name = "H11"
        Me.H11.Size = New System.Drawing.Size(40, 40)
        Me.H11.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.H11.TabIndex = 27
        Me.H11.TabStop = False
        Me.H11.Tag = "11"
        '
        'H10
        '
        Me.H10.BackColor = System.Drawing.Color.Transparent
        Me.H10.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.H10.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.H10.Location = New System.Drawing.Point(51, 148)
        Me.H10.Name = "H10"
        Me.H10.Size = New System.Drawing.Size(40, 40)
        Me.H10.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.H10.TabIndex = 26
        Me.H10.TabStop = False
        Me.H10.Tag = "10"
        '
        'H9
        '
        Me.H9.BackColor = System.Drawing.Color.Transparent
        Me.H9.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.H9.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.H9.Location = New System.Drawing.Point(51, 104)
        Me.H9.Name = "H9"
        Me.H9.Size = New System.Drawing.Size(40, 40)
        Me.H9.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.H9.TabIndex = 17
        Me.H9.TabStop = False
        Me.H9.Tag = "9"
        '
        'H8
        '
        Me.H8.BackColor = System.Drawing.Color.Transparent
        Me.H8.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.H8.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.H8.Location = New System.Drawing.Point(51, 58)
        Me.H8.Name = "H8"
        Me.H8.Size = New System.Drawing.Size(40, 40)
        Me.H8.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.H8.TabIndex = 15
        Me.H8.TabStop = False
        Me.H8.Tag = "8"
        '
        'H7
        '
        Me.H7.BackColor = System.Drawing.Color.Transparent
        Me.H7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.H7.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.H7.Location = New System.Drawing.Point(51, 13)
        Me.H7.Name = "H7"
        Me.H7.Size = New System.Drawing.Size(40, 40)
        Me.H7.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.H7.TabIndex = 13
        Me.H7.TabStop = False
        Me.H7.Tag = "7"
        '
        'H6
        '
        Me.H6.BackColor = System.Drawing.Color.Transparent
        Me.H6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.H6.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.H6.Location = New System.Drawing.Point(5, 238)
        Me.H6.Name = "H6"
        Me.H6.Size = New System.Drawing.Size(40, 40)
        Me.H6.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.H6.TabIndex = 11
        Me.H6.TabStop = False
        Me.H6.Tag = "6"
        '
        'H5
        '
        Me.H5.BackColor = System.Drawing.Color.Transparent
        Me.H5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.H5.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.H5.Location = New System.Drawing.Point(5, 193)
        Me.H5.Name = "H5"
        Me.H5.Size = New System.Drawing.Size(40, 40)
        Me.H5.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.H5.TabIndex = 9
        Me.H5.TabStop = False
        Me.H5.Tag = "5"
        '
        'H4
        '
        Me.H4.BackColor = System.Drawing.Color.Transparent
        Me.H4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.H4.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.H4.Location = New System.Drawing.Point(5, 148)
        Me.H4.Name = "H4"
        Me.H4.Size = New System.Drawing.Size(40, 40)
        Me.H4.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.H4.TabIndex = 7
        Me.H4.TabStop = False
        Me.H4.Tag = "4"
        '
        'H3
        '
        Me.H3.BackColor = System.Drawing.Color.Transparent
        Me.H3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.H3.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.H3.Location = New System.Drawing.Point(5, 104)
        Me.H3.Name = "H3"
        Me.H3.Size = New System.Drawing.Size(40, 40)
        Me.H3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.H3.TabIndex = 5
        Me.H3.TabStop = False
        Me.H3.Tag = "3"
        '
        'H2
        '
        Me.H2.BackColor = System.Drawing.Color.Transparent
        Me.H2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.H2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.H2.Location = New System.Drawing.Point(5, 58)
        Me.H2.Name = "H2"
        Me.H2.Size = New System.Drawing.Size(40, 40)
        Me.H2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.H2.TabIndex = 3
        Me.H2.TabStop = False
        Me.H2.Tag = "2"
        '
        'H1
        '
        Me.H1.BackColor = System.Drawing.Color.Silver
        Me.H1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.H1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.H1.Location = New System.Drawing.Point(5, 13)
        Me.H1.Name = "H1"
        Me.H1.Size = New System.Drawing.Size(40, 40)
        Me.H1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.H1.TabIndex = 1
        Me.H1.TabStop = False
        Me.H1.Tag = "1"
        '
        'Preview
        '
        Me.Preview.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Preview.BackColor = System.Drawing.SystemColors.Info
        Me.Preview.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Preview.Controls.Add(Me.P3)
        Me.Preview.Controls.Add(Me.P8)
        Me.Preview.Controls.Add(Me.P9)
        Me.Preview.Controls.Add(Me.P7)
        Me.Preview.Controls.Add(Me.P6)
        Me.Preview.Controls.Add(Me.P5)
        Me.Preview.Controls.Add(Me.P2)
        Me.Preview.Controls.Add(Me.P1)
        Me.Preview.Controls.Add(Me.P4)
        Me.Preview.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Preview.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold)
        Me.Preview.Location = New System.Drawing.Point(476, 19)
        Me.Preview.Margin = New System.Windows.Forms.Padding(0)
        Me.Preview.Name = "Preview"
        Me.Preview.Padding = New System.Windows.Forms.Padding(0)
        Me.Preview.Size = New System.Drawing.Size(175, 195)
        Me.Preview.TabIndex = 26
        Me.Preview.TabStop = False
        Me.Preview.Text = "Sample"
        Me.Preview.Visible = False
        '
        'P3
        '
        Me.P3.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.P3.BackColor = System.Drawing.SystemColors.Window
        Me.P3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.P3.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.P3.Location = New System.Drawing.Point(3, 53)
        Me.P3.Name = "P3"
        Me.P3.Size = New System.Drawing.Size(124, 19)
        Me.P3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.P3.TabIndex = 30
        Me.P3.TabStop = False
        '
        'P8
        '
        Me.P8.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.P8.BackColor = System.Drawing.SystemColors.Window
        Me.P8.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.P8.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.P8.Location = New System.Drawing.Point(3, 153)
        Me.P8.Margin = New System.Windows.Forms.Padding(0)
        Me.P8.MinimumSize = New System.Drawing.Size(124, 2)
        Me.P8.Name = "P8"
        Me.P8.Size = New System.Drawing.Size(124, 19)
        Me.P8.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.P8.TabIndex = 36
        Me.P8.TabStop = False
        '
        'P9
        '
        Me.P9.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.P9.BackColor = System.Drawing.SystemColors.Window
        Me.P9.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.P9.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.P9.Location = New System.Drawing.Point(3, 173)
        Me.P9.Margin = New System.Windows.Forms.Padding(0)
        Me.P9.MinimumSize = New System.Drawing.Size(124, 2)
        Me.P9.Name = "P9"
        Me.P9.Size = New System.Drawing.Size(124, 19)
        Me.P9.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.P9.TabIndex = 35
        Me.P9.TabStop = False
        '
        'P7
        '
        Me.P7.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.P7.BackColor = System.Drawing.SystemColors.Window
        Me.P7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.P7.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.P7.Location = New System.Drawing.Point(3, 133)
        Me.P7.Margin = New System.Windows.Forms.Padding(0)
        Me.P7.MinimumSize = New System.Drawing.Size(124, 2)
        Me.P7.Name = "P7"
        Me.P7.Size = New System.Drawing.Size(124, 19)
        Me.P7.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.P7.TabIndex = 34
        Me.P7.TabStop = False
        '
        'P6
        '
        Me.P6.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.P6.BackColor = System.Drawing.SystemColors.Window
        Me.P6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.P6.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.P6.Location = New System.Drawing.Point(3, 113)
        Me.P6.Margin = New System.Windows.Forms.Padding(0)
        Me.P6.MinimumSize = New System.Drawing.Size(124, 2)
        Me.P6.Name = "P6"
        Me.P6.Size = New System.Drawing.Size(124, 19)
        Me.P6.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.P6.TabIndex = 33
        Me.P6.TabStop = False
        '
        'P5
        '
        Me.P5.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.P5.BackColor = System.Drawing.SystemColors.Window
        Me.P5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.P5.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.P5.Location = New System.Drawing.Point(3, 93)
        Me.P5.Margin = New System.Windows.Forms.Padding(0)
        Me.P5.MinimumSize = New System.Drawing.Size(124, 2)
        Me.P5.Name = "P5"
        Me.P5.Size = New System.Drawing.Size(124, 19)
        Me.P5.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.P5.TabIndex = 32
        Me.P5.TabStop = False
        '
        'P2
        '
        Me.P2.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.P2.BackColor = System.Drawing.SystemColors.Window
        Me.P2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.P2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.P2.Location = New System.Drawing.Point(3, 34)
        Me.P2.Margin = New System.Windows.Forms.Padding(0)
        Me.P2.MinimumSize = New System.Drawing.Size(124, 2)
        Me.P2.Name = "P2"
        Me.P2.Size = New System.Drawing.Size(124, 18)
        Me.P2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.P2.TabIndex = 29
        Me.P2.TabStop = False
        '
        'P1
        '
        Me.P1.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.P1.BackColor = System.Drawing.SystemColors.Window
        Me.P1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.P1.Location = New System.Drawing.Point(3, 13)
        Me.P1.Margin = New System.Windows.Forms.Padding(0)
        Me.P1.MinimumSize = New System.Drawing.Size(100, 2)
        Me.P1.Name = "P1"
        Me.P1.Size = New System.Drawing.Size(124, 20)
        Me.P1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.P1.TabIndex = 28
        Me.P1.TabStop = False
        '
        'P4
        '
        Me.P4.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.P4.BackColor = System.Drawing.SystemColors.Window
        Me.P4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.P4.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.P4.Location = New System.Drawing.Point(3, 73)
        Me.P4.Margin = New System.Windows.Forms.Padding(0)
        Me.P4.MinimumSize = New System.Drawing.Size(124, 2)
        Me.P4.Name = "P4"
        Me.P4.Size = New System.Drawing.Size(124, 19)
        Me.P4.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.P4.TabIndex = 31
        Me.P4.TabStop = False
        '
        'btn_ballons
        '
        Me.btn_ballons.Image = CType(resources.GetObject("btn_ballons.Image"), System.Drawing.Image)
        Me.btn_ballons.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btn_ballons.Location = New System.Drawing.Point(100, 34)
        Me.btn_ballons.Name = "btn_ballons"
        Me.btn_ballons.Size = New System.Drawing.Size(24, 24)
        Me.btn_ballons.TabIndex = 17
        Me.btn_ballons.UseVisualStyleBackColor = True
        '
        'comments
        '
        Me.comments.Image = CType(resources.GetObject("comments.Image"), System.Drawing.Image)
        Me.comments.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.comments.Location = New System.Drawing.Point(69, 34)
        Me.comments.Name = "comments"
        Me.comments.Size = New System.Drawing.Size(24, 24)
        Me.comments.TabIndex = 16
        Me.comments.UseVisualStyleBackColor = True
        '
        'RadioButton1
        '
        Me.RadioButton1.AutoSize = True
        Me.RadioButton1.Checked = True
        Me.RadioButton1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.RadioButton1.Location = New System.Drawing.Point(518, 209)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(33, 17)
        Me.RadioButton1.TabIndex = 10
        Me.RadioButton1.TabStop = True
        Me.RadioButton1.Text = "O"
        Me.RadioButton1.UseVisualStyleBackColor = True
        Me.RadioButton1.Visible = False
        '
        'Button6
        '
        Me.Button6.Image = CType(resources.GetObject("Button6.Image"), System.Drawing.Image)
        Me.Button6.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Button6.Location = New System.Drawing.Point(589, 211)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(26, 26)
        Me.Button6.TabIndex = 14
        Me.Button6.UseVisualStyleBackColor = True
        Me.Button6.Visible = False
        '
        'Button5
        '
        Me.Button5.Image = CType(resources.GetObject("Button5.Image"), System.Drawing.Image)
        Me.Button5.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Button5.Location = New System.Drawing.Point(557, 213)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(26, 26)
        Me.Button5.TabIndex = 8
        Me.Button5.UseVisualStyleBackColor = True
        Me.Button5.Visible = False
        '
        'RadioButton2
        '
        Me.RadioButton2.AutoSize = True
        Me.RadioButton2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.RadioButton2.Location = New System.Drawing.Point(479, 209)
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.Size = New System.Drawing.Size(33, 17)
        Me.RadioButton2.TabIndex = 9
        Me.RadioButton2.Text = "O"
        Me.RadioButton2.UseVisualStyleBackColor = True
        Me.RadioButton2.Visible = False
        '
        'btn_numbers
        '
        Me.btn_numbers.Image = CType(resources.GetObject("btn_numbers.Image"), System.Drawing.Image)
        Me.btn_numbers.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btn_numbers.Location = New System.Drawing.Point(38, 34)
        Me.btn_numbers.Name = "btn_numbers"
        Me.btn_numbers.Size = New System.Drawing.Size(24, 24)
        Me.btn_numbers.TabIndex = 15
        Me.btn_numbers.UseVisualStyleBackColor = True
        '
        'btn_signs
        '
        Me.btn_signs.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btn_signs.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.btn_signs.Image = CType(resources.GetObject("btn_signs.Image"), System.Drawing.Image)
        Me.btn_signs.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btn_signs.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btn_signs.Location = New System.Drawing.Point(7, 34)
        Me.btn_signs.Margin = New System.Windows.Forms.Padding(0)
        Me.btn_signs.Name = "btn_signs"
        Me.btn_signs.Size = New System.Drawing.Size(24, 24)
        Me.btn_signs.TabIndex = 14
        Me.btn_signs.UseVisualStyleBackColor = True
        '
        'btn_misc
        '
        Me.btn_misc.Image = CType(resources.GetObject("btn_misc.Image"), System.Drawing.Image)
        Me.btn_misc.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btn_misc.Location = New System.Drawing.Point(101, 9)
        Me.btn_misc.Name = "btn_misc"
        Me.btn_misc.Size = New System.Drawing.Size(24, 23)
        Me.btn_misc.TabIndex = 13
        Me.btn_misc.UseVisualStyleBackColor = True
        '
        'btn_bullets
        '
        Me.btn_bullets.Image = CType(resources.GetObject("btn_bullets.Image"), System.Drawing.Image)
        Me.btn_bullets.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btn_bullets.Location = New System.Drawing.Point(69, 9)
        Me.btn_bullets.Name = "btn_bullets"
        Me.btn_bullets.Size = New System.Drawing.Size(24, 23)
        Me.btn_bullets.TabIndex = 11
        Me.btn_bullets.UseVisualStyleBackColor = True
        '
        'btn_highlights
        '
        Me.btn_highlights.Image = CType(resources.GetObject("btn_highlights.Image"), System.Drawing.Image)
        Me.btn_highlights.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btn_highlights.Location = New System.Drawing.Point(38, 9)
        Me.btn_highlights.Name = "btn_highlights"
        Me.btn_highlights.Size = New System.Drawing.Size(24, 23)
        Me.btn_highlights.TabIndex = 10
        Me.btn_highlights.UseVisualStyleBackColor = True
        '
        'btn_arrows
        '
        Me.btn_arrows.Image = CType(resources.GetObject("btn_arrows.Image"), System.Drawing.Image)
        Me.btn_arrows.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btn_arrows.Location = New System.Drawing.Point(7, 9)
        Me.btn_arrows.Name = "btn_arrows"
        Me.btn_arrows.Size = New System.Drawing.Size(24, 23)
        Me.btn_arrows.TabIndex = 9
        Me.btn_arrows.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.SystemColors.Window
        Me.GroupBox2.Controls.Add(Me.Pct_theme)
        Me.GroupBox2.Controls.Add(Me.cbo_colors)
        Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.7!)
        Me.GroupBox2.ForeColor = System.Drawing.SystemColors.Highlight
        Me.GroupBox2.Location = New System.Drawing.Point(3, 38)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(193, 38)
        Me.GroupBox2.TabIndex = 31
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Colors"
        '
        'Pct_theme
        '
        Me.Pct_theme.BackColor = System.Drawing.Color.Black
        Me.Pct_theme.Image = CType(resources.GetObject("Pct_theme.Image"), System.Drawing.Image)
        Me.Pct_theme.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Pct_theme.Location = New System.Drawing.Point(96, 13)
        Me.Pct_theme.Margin = New System.Windows.Forms.Padding(0)
        Me.Pct_theme.Name = "Pct_theme"
        Me.Pct_theme.Size = New System.Drawing.Size(91, 21)
        Me.Pct_theme.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.Pct_theme.TabIndex = 10
        Me.Pct_theme.TabStop = False
        '
        'cbo_colors
        '
        Me.cbo_colors.BackColor = System.Drawing.Color.NavajoWhite
        Me.cbo_colors.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cbo_colors.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.cbo_colors.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cbo_colors.FormattingEnabled = True
        Me.cbo_colors.Location = New System.Drawing.Point(6, 13)
        Me.cbo_colors.Margin = New System.Windows.Forms.Padding(0)
        Me.cbo_colors.Name = "cbo_colors"
        Me.cbo_colors.Size = New System.Drawing.Size(91, 21)
        Me.cbo_colors.TabIndex = 1
        '
        'TIT
        '
        Me.TIT.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.TIT.BackColor = System.Drawing.SystemColors.Window
        Me.TIT.Controls.Add(Me.btn_help)
        Me.TIT.Controls.Add(Me.btn_edit10)
        Me.TIT.Controls.Add(Me.btn_10)
        Me.TIT.Controls.Add(Me.T10)
        Me.TIT.Controls.Add(Me.btn_edit9)
        Me.TIT.Controls.Add(Me.btn_9)
        Me.TIT.Controls.Add(Me.T9)
        Me.TIT.Controls.Add(Me.btn_edit8)
        Me.TIT.Controls.Add(Me.btn_edit7)
        Me.TIT.Controls.Add(Me.btn_edit6)
        Me.TIT.Controls.Add(Me.btn_edit5)
        Me.TIT.Controls.Add(Me.btn_edit4)
        Me.TIT.Controls.Add(Me.btn_edit3)
        Me.TIT.Controls.Add(Me.btn_edit2)
        Me.TIT.Controls.Add(Me.btn_edit1)
        Me.TIT.Controls.Add(Me.btn_8)
        Me.TIT.Controls.Add(Me.T8)
        Me.TIT.Controls.Add(Me.btn_7)
        Me.TIT.Controls.Add(Me.T7)
        Me.TIT.Controls.Add(Me.T6)
        Me.TIT.Controls.Add(Me.btn_6)
        Me.TIT.Controls.Add(Me.T5)
        Me.TIT.Controls.Add(Me.T4)
        Me.TIT.Controls.Add(Me.btn_5)
        Me.TIT.Controls.Add(Me.T3)
        Me.TIT.Controls.Add(Me.T2)
        Me.TIT.Controls.Add(Me.btn_4)
        Me.TIT.Controls.Add(Me.T1)
        Me.TIT.Controls.Add(Me.btn_3)
        Me.TIT.Controls.Add(Me.btn_1)
        Me.TIT.Controls.Add(Me.btn_2)
        Me.TIT.Controls.Add(Me.GroupBox4)
        Me.TIT.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.TIT.ForeColor = System.Drawing.SystemColors.Highlight
        Me.TIT.Location = New System.Drawing.Point(3, 119)
        Me.TIT.Margin = New System.Windows.Forms.Padding(0)
        Me.TIT.Name = "TIT"
        Me.TIT.Padding = New System.Windows.Forms.Padding(0)
        Me.TIT.Size = New System.Drawing.Size(193, 423)
        Me.TIT.TabIndex = 28
        Me.TIT.TabStop = False
        Me.TIT.Text = "Titles -  Preview"
        '
        'btn_help
        '
        Me.btn_help.Image = My.Resources.Resources.help2
        Me.btn_help.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btn_help.Location = New System.Drawing.Point(151, 373)
        Me.btn_help.Name = "btn_help"
        Me.btn_help.Size = New System.Drawing.Size(24, 23)
        Me.btn_help.TabIndex = 43
        Me.btn_help.UseVisualStyleBackColor = True
        '
        'btn_edit10
        '
        Me.btn_edit10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.btn_edit10.Image = CType(resources.GetObject("btn_edit10.Image"), System.Drawing.Image)
        Me.btn_edit10.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btn_edit10.Location = New System.Drawing.Point(159, 306)
        Me.btn_edit10.Name = "btn_edit10"
        Me.btn_edit10.Size = New System.Drawing.Size(22, 22)
        Me.btn_edit10.TabIndex = 31
        Me.btn_edit10.UseVisualStyleBackColor = True
        Me.btn_edit10.Visible = False
        '
        'btn_10
        '
        Me.btn_10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.btn_10.Image = CType(resources.GetObject("btn_10.Image"), System.Drawing.Image)
        Me.btn_10.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btn_10.Location = New System.Drawing.Point(135, 306)
        Me.btn_10.Name = "btn_10"
        Me.btn_10.Size = New System.Drawing.Size(22, 22)
        Me.btn_10.TabIndex = 30
        Me.btn_10.UseVisualStyleBackColor = True
        Me.btn_10.Visible = False
        '
        'T10
        '
        Me.T10.BackColor = System.Drawing.Color.Transparent
        Me.T10.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.T10.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.T10.Location = New System.Drawing.Point(6, 306)
        Me.T10.Name = "T10"
        Me.T10.Size = New System.Drawing.Size(127, 28)
        Me.T10.TabIndex = 29
        Me.T10.TabStop = False
        '
        'btn_edit9
        '
        Me.btn_edit9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.btn_edit9.Image = CType(resources.GetObject("btn_edit9.Image"), System.Drawing.Image)
        Me.btn_edit9.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btn_edit9.Location = New System.Drawing.Point(159, 274)
        Me.btn_edit9.Name = "btn_edit9"
        Me.btn_edit9.Size = New System.Drawing.Size(22, 22)
        Me.btn_edit9.TabIndex = 28
        Me.btn_edit9.UseVisualStyleBackColor = True
        Me.btn_edit9.Visible = False
        '
        'btn_9
        '
        Me.btn_9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.btn_9.Image = CType(resources.GetObject("btn_9.Image"), System.Drawing.Image)
        Me.btn_9.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btn_9.Location = New System.Drawing.Point(135, 274)
        Me.btn_9.Name = "btn_9"
        Me.btn_9.Size = New System.Drawing.Size(22, 22)
        Me.btn_9.TabIndex = 27
        Me.btn_9.UseVisualStyleBackColor = True
        Me.btn_9.Visible = False
        '
        'T9
        '
        Me.T9.BackColor = System.Drawing.Color.Transparent
        Me.T9.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.T9.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.T9.Location = New System.Drawing.Point(6, 274)
        Me.T9.Name = "T9"
        Me.T9.Size = New System.Drawing.Size(127, 28)
        Me.T9.TabIndex = 26
        Me.T9.TabStop = False
        '
        'btn_edit8
        '
        Me.btn_edit8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.btn_edit8.Image = CType(resources.GetObject("btn_edit8.Image"), System.Drawing.Image)
        Me.btn_edit8.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btn_edit8.Location = New System.Drawing.Point(159, 242)
        Me.btn_edit8.Name = "btn_edit8"
        Me.btn_edit8.Size = New System.Drawing.Size(22, 22)
        Me.btn_edit8.TabIndex = 24
        Me.btn_edit8.UseVisualStyleBackColor = True
        Me.btn_edit8.Visible = False
        '
        'btn_edit7
        '
        Me.btn_edit7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.btn_edit7.Image = CType(resources.GetObject("btn_edit7.Image"), System.Drawing.Image)
        Me.btn_edit7.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btn_edit7.Location = New System.Drawing.Point(159, 211)
        Me.btn_edit7.Name = "btn_edit7"
        Me.btn_edit7.Size = New System.Drawing.Size(22, 22)
        Me.btn_edit7.TabIndex = 23
        Me.btn_edit7.UseVisualStyleBackColor = True
        Me.btn_edit7.Visible = False
        '
        'btn_edit6
        '
        Me.btn_edit6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.btn_edit6.Image = CType(resources.GetObject("btn_edit6.Image"), System.Drawing.Image)
        Me.btn_edit6.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btn_edit6.Location = New System.Drawing.Point(159, 178)
        Me.btn_edit6.Name = "btn_edit6"
        Me.btn_edit6.Size = New System.Drawing.Size(22, 22)
        Me.btn_edit6.TabIndex = 22
        Me.btn_edit6.UseVisualStyleBackColor = True
        Me.btn_edit6.Visible = False
        '
        'btn_edit5
        '
        Me.btn_edit5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.btn_edit5.Image = CType(resources.GetObject("btn_edit5.Image"), System.Drawing.Image)
        Me.btn_edit5.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btn_edit5.Location = New System.Drawing.Point(159, 146)
        Me.btn_edit5.Name = "btn_edit5"
        Me.btn_edit5.Size = New System.Drawing.Size(22, 22)
        Me.btn_edit5.TabIndex = 21
        Me.btn_edit5.UseVisualStyleBackColor = True
        '
        'btn_edit4
        '
        Me.btn_edit4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.btn_edit4.Image = CType(resources.GetObject("btn_edit4.Image"), System.Drawing.Image)
        Me.btn_edit4.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btn_edit4.Location = New System.Drawing.Point(159, 114)
        Me.btn_edit4.Name = "btn_edit4"
        Me.btn_edit4.Size = New System.Drawing.Size(22, 22)
        Me.btn_edit4.TabIndex = 20
        Me.btn_edit4.UseVisualStyleBackColor = True
        '
        'btn_edit3
        '
        Me.btn_edit3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.btn_edit3.Image = CType(resources.GetObject("btn_edit3.Image"), System.Drawing.Image)
        Me.btn_edit3.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btn_edit3.Location = New System.Drawing.Point(159, 82)
        Me.btn_edit3.Name = "btn_edit3"
        Me.btn_edit3.Size = New System.Drawing.Size(22, 22)
        Me.btn_edit3.TabIndex = 19
        Me.btn_edit3.UseVisualStyleBackColor = True
        '
        'btn_edit2
        '
        Me.btn_edit2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.btn_edit2.Image = CType(resources.GetObject("btn_edit2.Image"), System.Drawing.Image)
        Me.btn_edit2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btn_edit2.Location = New System.Drawing.Point(159, 50)
        Me.btn_edit2.Name = "btn_edit2"
        Me.btn_edit2.Size = New System.Drawing.Size(22, 22)
        Me.btn_edit2.TabIndex = 18
        Me.btn_edit2.UseVisualStyleBackColor = True
        '
        'btn_edit1
        '
        Me.btn_edit1.Cursor = System.Windows.Forms.Cursors.Default
        Me.btn_edit1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.btn_edit1.Image = CType(resources.GetObject("btn_edit1.Image"), System.Drawing.Image)
        Me.btn_edit1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btn_edit1.Location = New System.Drawing.Point(159, 16)
        Me.btn_edit1.Name = "btn_edit1"
        Me.btn_edit1.Size = New System.Drawing.Size(22, 22)
        Me.btn_edit1.TabIndex = 17
        Me.btn_edit1.UseVisualStyleBackColor = True
        '
        'btn_8
        '
        Me.btn_8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.btn_8.Image = CType(resources.GetObject("btn_8.Image"), System.Drawing.Image)
        Me.btn_8.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btn_8.Location = New System.Drawing.Point(135, 242)
        Me.btn_8.Name = "btn_8"
        Me.btn_8.Size = New System.Drawing.Size(22, 22)
        Me.btn_8.TabIndex = 16
        Me.btn_8.UseVisualStyleBackColor = True
        Me.btn_8.Visible = False
        '
        'T8
        '
        Me.T8.BackColor = System.Drawing.Color.Transparent
        Me.T8.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.T8.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.T8.Location = New System.Drawing.Point(6, 242)
        Me.T8.Name = "T8"
        Me.T8.Size = New System.Drawing.Size(127, 28)
        Me.T8.TabIndex = 8
        Me.T8.TabStop = False
        '
        'btn_7
        '
        Me.btn_7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.btn_7.Image = CType(resources.GetObject("btn_7.Image"), System.Drawing.Image)
        Me.btn_7.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btn_7.Location = New System.Drawing.Point(135, 211)
        Me.btn_7.Name = "btn_7"
        Me.btn_7.Size = New System.Drawing.Size(22, 22)
        Me.btn_7.TabIndex = 15
        Me.btn_7.UseVisualStyleBackColor = True
        Me.btn_7.Visible = False
        '
        'T7
        '
        Me.T7.BackColor = System.Drawing.Color.Transparent
        Me.T7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.T7.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.T7.Location = New System.Drawing.Point(6, 211)
        Me.T7.Name = "T7"
        Me.T7.Size = New System.Drawing.Size(127, 28)
        Me.T7.TabIndex = 6
        Me.T7.TabStop = False
        '
        'T6
        '
        Me.T6.BackColor = System.Drawing.Color.Transparent
        Me.T6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.T6.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.T6.Location = New System.Drawing.Point(6, 178)
        Me.T6.Name = "T6"
        Me.T6.Size = New System.Drawing.Size(127, 28)
        Me.T6.TabIndex = 5
        Me.T6.TabStop = False
        '
        'btn_6
        '
        Me.btn_6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.btn_6.Image = CType(resources.GetObject("btn_6.Image"), System.Drawing.Image)
        Me.btn_6.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btn_6.Location = New System.Drawing.Point(135, 178)
        Me.btn_6.Name = "btn_6"
        Me.btn_6.Size = New System.Drawing.Size(22, 22)
        Me.btn_6.TabIndex = 14
        Me.btn_6.UseVisualStyleBackColor = True
        Me.btn_6.Visible = False
        '
        'T5
        '
        Me.T5.BackColor = System.Drawing.Color.Transparent
        Me.T5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.T5.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.T5.Location = New System.Drawing.Point(6, 146)
        Me.T5.Name = "T5"
        Me.T5.Size = New System.Drawing.Size(127, 28)
        Me.T5.TabIndex = 4
        Me.T5.TabStop = False
        '
        'T4
        '
        Me.T4.BackColor = System.Drawing.Color.Transparent
        Me.T4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.T4.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.T4.Location = New System.Drawing.Point(6, 114)
        Me.T4.Margin = New System.Windows.Forms.Padding(0)
        Me.T4.Name = "T4"
        Me.T4.Size = New System.Drawing.Size(127, 28)
        Me.T4.TabIndex = 3
        Me.T4.TabStop = False
        '
        'btn_5
        '
        Me.btn_5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.btn_5.Image = CType(resources.GetObject("btn_5.Image"), System.Drawing.Image)
        Me.btn_5.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btn_5.Location = New System.Drawing.Point(135, 146)
        Me.btn_5.Name = "btn_5"
        Me.btn_5.Size = New System.Drawing.Size(22, 22)
        Me.btn_5.TabIndex = 13
        Me.btn_5.UseVisualStyleBackColor = True
        '
        'T3
        '
        Me.T3.BackColor = System.Drawing.Color.Transparent
        Me.T3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.T3.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.T3.Location = New System.Drawing.Point(6, 82)
        Me.T3.Name = "T3"
        Me.T3.Size = New System.Drawing.Size(127, 28)
        Me.T3.TabIndex = 2
        Me.T3.TabStop = False
        '
        'T2
        '
        Me.T2.BackColor = System.Drawing.Color.Transparent
        Me.T2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.T2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.T2.Location = New System.Drawing.Point(6, 50)
        Me.T2.Name = "T2"
        Me.T2.Size = New System.Drawing.Size(127, 28)
        Me.T2.TabIndex = 1
        Me.T2.TabStop = False
        '
        'btn_4
        '
        Me.btn_4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.btn_4.Image = CType(resources.GetObject("btn_4.Image"), System.Drawing.Image)
        Me.btn_4.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btn_4.Location = New System.Drawing.Point(135, 114)
        Me.btn_4.Name = "btn_4"
        Me.btn_4.Size = New System.Drawing.Size(22, 22)
        Me.btn_4.TabIndex = 12
        Me.btn_4.UseVisualStyleBackColor = True
        '
        'T1
        '
        Me.T1.BackColor = System.Drawing.Color.Transparent
        Me.T1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.T1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.T1.Location = New System.Drawing.Point(6, 16)
        Me.T1.Name = "T1"
        Me.T1.Size = New System.Drawing.Size(127, 30)
        Me.T1.TabIndex = 0
        Me.T1.TabStop = False
        '
        'btn_3
        '
        Me.btn_3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.btn_3.Image = CType(resources.GetObject("btn_3.Image"), System.Drawing.Image)
        Me.btn_3.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btn_3.Location = New System.Drawing.Point(135, 82)
        Me.btn_3.Name = "btn_3"
        Me.btn_3.Size = New System.Drawing.Size(22, 22)
        Me.btn_3.TabIndex = 11
        Me.btn_3.UseVisualStyleBackColor = True
        '
        'btn_1
        '
        Me.btn_1.Cursor = System.Windows.Forms.Cursors.Default
        Me.btn_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.btn_1.Image = CType(resources.GetObject("btn_1.Image"), System.Drawing.Image)
        Me.btn_1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btn_1.Location = New System.Drawing.Point(135, 16)
        Me.btn_1.Name = "btn_1"
        Me.btn_1.Size = New System.Drawing.Size(22, 22)
        Me.btn_1.TabIndex = 9
        Me.btn_1.UseVisualStyleBackColor = True
        '
        'btn_2
        '
        Me.btn_2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.btn_2.Image = CType(resources.GetObject("btn_2.Image"), System.Drawing.Image)
        Me.btn_2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btn_2.Location = New System.Drawing.Point(135, 50)
        Me.btn_2.Name = "btn_2"
        Me.btn_2.Size = New System.Drawing.Size(22, 22)
        Me.btn_2.TabIndex = 10
        Me.btn_2.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.GroupBox4.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.GroupBox4.BackColor = System.Drawing.SystemColors.Window
        Me.GroupBox4.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.GroupBox4.Controls.Add(Me.btn_save)
        Me.GroupBox4.Controls.Add(Me.btn_alternate)
        Me.GroupBox4.Controls.Add(Me.Label2)
        Me.GroupBox4.Controls.Add(Me.btn_delunu)
        Me.GroupBox4.Controls.Add(Me.btn_settings)
        Me.GroupBox4.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox4.Location = New System.Drawing.Point(5, 333)
        Me.GroupBox4.Margin = New System.Windows.Forms.Padding(0)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Padding = New System.Windows.Forms.Padding(0)
        Me.GroupBox4.Size = New System.Drawing.Size(175, 35)
        Me.GroupBox4.TabIndex = 25
        Me.GroupBox4.TabStop = False
        '
        'btn_save
        '
        Me.btn_save.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btn_save.Image = CType(resources.GetObject("btn_save.Image"), System.Drawing.Image)
        Me.btn_save.ImageAlign = System.Drawing.ContentAlignment.BottomRight
        Me.btn_save.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btn_save.Location = New System.Drawing.Point(146, 9)
        Me.btn_save.Name = "btn_save"
        Me.btn_save.Size = New System.Drawing.Size(25, 25)
        Me.btn_save.TabIndex = 14
        Me.btn_save.UseVisualStyleBackColor = True
        '
        'btn_alternate
        '
        Me.btn_alternate.Image = CType(resources.GetObject("btn_alternate.Image"), System.Drawing.Image)
        Me.btn_alternate.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_alternate.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btn_alternate.Location = New System.Drawing.Point(115, 9)
        Me.btn_alternate.Name = "btn_alternate"
        Me.btn_alternate.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.btn_alternate.Size = New System.Drawing.Size(25, 25)
        Me.btn_alternate.TabIndex = 27
        Me.btn_alternate.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold)
        Me.Label2.ForeColor = System.Drawing.SystemColors.Highlight
        Me.Label2.Location = New System.Drawing.Point(0, 14)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(53, 13)
        Me.Label2.TabIndex = 13
        Me.Label2.Text = "Settings"
        '
        'btn_delunu
        '
        Me.btn_delunu.Image = CType(resources.GetObject("btn_delunu.Image"), System.Drawing.Image)
        Me.btn_delunu.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btn_delunu.Location = New System.Drawing.Point(84, 9)
        Me.btn_delunu.Name = "btn_delunu"
        Me.btn_delunu.Size = New System.Drawing.Size(25, 25)
        Me.btn_delunu.TabIndex = 11
        Me.btn_delunu.UseVisualStyleBackColor = True
        '
        'btn_settings
        '
        Me.btn_settings.Image = CType(resources.GetObject("btn_settings.Image"), System.Drawing.Image)
        Me.btn_settings.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btn_settings.Location = New System.Drawing.Point(53, 9)
        Me.btn_settings.Name = "btn_settings"
        Me.btn_settings.Size = New System.Drawing.Size(25, 25)
        Me.btn_settings.TabIndex = 10
        Me.btn_settings.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.BackColor = System.Drawing.SystemColors.Window
        Me.GroupBox3.Controls.Add(Me.btn_apply)
        Me.GroupBox3.Controls.Add(Me.ComboBox1)
        Me.GroupBox3.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.7!)
        Me.GroupBox3.ForeColor = System.Drawing.SystemColors.Highlight
        Me.GroupBox3.Location = New System.Drawing.Point(3, 0)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(169, 38)
        Me.GroupBox3.TabIndex = 29
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Select theme styles"
        '
        'btn_apply
        '
        Me.btn_apply.Image = CType(resources.GetObject("btn_apply.Image"), System.Drawing.Image)
        Me.btn_apply.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btn_apply.Location = New System.Drawing.Point(144, 12)
        Me.btn_apply.Name = "btn_apply"
        Me.btn_apply.Size = New System.Drawing.Size(23, 23)
        Me.btn_apply.TabIndex = 10
        Me.btn_apply.UseVisualStyleBackColor = True
        '
        'ComboBox1
        '
        Me.ComboBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.ComboBox1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Location = New System.Drawing.Point(6, 13)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(136, 21)
        Me.ComboBox1.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.Label1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label1.Location = New System.Drawing.Point(582, 92)
        Me.Label1.Margin = New System.Windows.Forms.Padding(0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(181, 13)
        Me.Label1.TabIndex = 30
        Me.Label1.Text = "Click on a style to apply the selection"
        Me.Label1.Visible = False
        '
        'btn_undo
        '
        Me.btn_undo.Image = CType(resources.GetObject("btn_undo.Image"), System.Drawing.Image)
        Me.btn_undo.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btn_undo.Location = New System.Drawing.Point(173, 92)
        Me.btn_undo.Name = "btn_undo"
        Me.btn_undo.Size = New System.Drawing.Size(25, 25)
        Me.btn_undo.TabIndex = 34
        Me.btn_undo.UseVisualStyleBackColor = True
        '
        'cmd_refresh
        '
        Me.cmd_refresh.AutoSize = True
        Me.cmd_refresh.Image = CType(resources.GetObject("cmd_refresh.Image"), System.Drawing.Image)
        Me.cmd_refresh.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cmd_refresh.Location = New System.Drawing.Point(175, 13)
        Me.cmd_refresh.Name = "cmd_refresh"
        Me.cmd_refresh.Size = New System.Drawing.Size(23, 23)
        Me.cmd_refresh.TabIndex = 33
        Me.cmd_refresh.UseVisualStyleBackColor = True
        '
        'UserControl2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.grp_image)
        Me.Controls.Add(Me.btn_undo)
        Me.Controls.Add(Me.cmd_refresh)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.TIT)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.Label1)
        Me.Name = "UserControl2"
        Me.Size = New System.Drawing.Size(954, 603)
        Me.GroupBox5.ResumeLayout(False)
        Me.grp_image.ResumeLayout(False)
        Me.grp_image.PerformLayout()
        Me.Frame2.ResumeLayout(False)
        Me.Frame2.PerformLayout()
        CType(Me.H24, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.H23, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.H22, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.H21, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.H20, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.H19, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.H18, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.H17, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.H16, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.H15, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.H14, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.H13, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.H12, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.H11, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.H10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.H9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.H8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.H7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.H6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.H5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.H4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.H3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.H2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.H1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Preview.ResumeLayout(False)
        CType(Me.P3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.P8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.P9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.P7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.P6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.P5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.P2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.P1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.P4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        CType(Me.Pct_theme, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TIT.ResumeLayout(False)
        CType(Me.T10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.T9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.T8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.T7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.T6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.T5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.T4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.T3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.T2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.T1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
End Namespace
