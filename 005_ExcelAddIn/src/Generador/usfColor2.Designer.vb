Namespace Generador
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class usfColor2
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
        Me.CB_Chart16 = New System.Windows.Forms.Button()
        Me.CB_Chart8 = New System.Windows.Forms.Button()
        Me.CB_White = New System.Windows.Forms.Button()
        Me.CB_Gray25 = New System.Windows.Forms.Button()
        Me.CB_Gray40 = New System.Windows.Forms.Button()
        Me.CB_Gray50 = New System.Windows.Forms.Button()
        Me.CB_Gray80 = New System.Windows.Forms.Button()
        Me.CB_Chart15 = New System.Windows.Forms.Button()
        Me.CB_Chart7 = New System.Windows.Forms.Button()
        Me.CB_Lavender = New System.Windows.Forms.Button()
        Me.CB_Plum = New System.Windows.Forms.Button()
        Me.CB_Violet = New System.Windows.Forms.Button()
        Me.CB_BlueGray = New System.Windows.Forms.Button()
        Me.CB_Indigo = New System.Windows.Forms.Button()
        Me.cmdApplyColor = New System.Windows.Forms.Button()
        Me.btn_moreColors = New System.Windows.Forms.Button()
        Me.CB_Chart14 = New System.Windows.Forms.Button()
        Me.CB_Chart6 = New System.Windows.Forms.Button()
        Me.CB_PaleBlue = New System.Windows.Forms.Button()
        Me.CB_SkyBlue = New System.Windows.Forms.Button()
        Me.CB_LightBlue = New System.Windows.Forms.Button()
        Me.CB_Blue = New System.Windows.Forms.Button()
        Me.CB_DarkBlue = New System.Windows.Forms.Button()
        Me.CB_Chart13 = New System.Windows.Forms.Button()
        Me.CB_Chart5 = New System.Windows.Forms.Button()
        Me.CB_LightTurquoise = New System.Windows.Forms.Button()
        Me.CB_Turquoise = New System.Windows.Forms.Button()
        Me.CB_Aqua = New System.Windows.Forms.Button()
        Me.CB_Teal = New System.Windows.Forms.Button()
        Me.CB_DarkTeal = New System.Windows.Forms.Button()
        Me.CB_Chart12 = New System.Windows.Forms.Button()
        Me.CB_Chart4 = New System.Windows.Forms.Button()
        Me.CB_LightGreen = New System.Windows.Forms.Button()
        Me.CB_BrightGreen = New System.Windows.Forms.Button()
        Me.CB_SeaGreen = New System.Windows.Forms.Button()
        Me.CB_Green = New System.Windows.Forms.Button()
        Me.CB_DarkGreen = New System.Windows.Forms.Button()
        Me.CB_Chart11 = New System.Windows.Forms.Button()
        Me.CB_Chart3 = New System.Windows.Forms.Button()
        Me.CB_LightYellow = New System.Windows.Forms.Button()
        Me.CB_Yellow = New System.Windows.Forms.Button()
        Me.CB_Lime = New System.Windows.Forms.Button()
        Me.CB_DarkYellow = New System.Windows.Forms.Button()
        Me.CB_OliveGreen = New System.Windows.Forms.Button()
        Me.CB_Chart10 = New System.Windows.Forms.Button()
        Me.CB_Chart2 = New System.Windows.Forms.Button()
        Me.CB_Tan = New System.Windows.Forms.Button()
        Me.CB_Gold = New System.Windows.Forms.Button()
        Me.CB_LightOrange = New System.Windows.Forms.Button()
        Me.CB_Orange = New System.Windows.Forms.Button()
        Me.CB_Brown = New System.Windows.Forms.Button()
        Me.CB_Chart9 = New System.Windows.Forms.Button()
        Me.CB_Chart1 = New System.Windows.Forms.Button()
        Me.CB_Rose = New System.Windows.Forms.Button()
        Me.CB_Pink = New System.Windows.Forms.Button()
        Me.CB_Red = New System.Windows.Forms.Button()
        Me.CB_DarkRed = New System.Windows.Forms.Button()
        Me.CB_Black = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'CB_Chart16
        '
        Me.CB_Chart16.Location = New System.Drawing.Point(185, 136)
        Me.CB_Chart16.Name = "CB_Chart16"
        Me.CB_Chart16.Size = New System.Drawing.Size(20, 20)
        Me.CB_Chart16.TabIndex = 125
        Me.CB_Chart16.UseVisualStyleBackColor = True
        '
        'CB_Chart8
        '
        Me.CB_Chart8.Location = New System.Drawing.Point(185, 115)
        Me.CB_Chart8.Name = "CB_Chart8"
        Me.CB_Chart8.Size = New System.Drawing.Size(20, 20)
        Me.CB_Chart8.TabIndex = 124
        Me.CB_Chart8.UseVisualStyleBackColor = True
        '
        'CB_White
        '
        Me.CB_White.Location = New System.Drawing.Point(185, 84)
        Me.CB_White.Name = "CB_White"
        Me.CB_White.Size = New System.Drawing.Size(20, 20)
        Me.CB_White.TabIndex = 123
        Me.CB_White.UseVisualStyleBackColor = True
        '
        'CB_Gray25
        '
        Me.CB_Gray25.Location = New System.Drawing.Point(185, 64)
        Me.CB_Gray25.Name = "CB_Gray25"
        Me.CB_Gray25.Size = New System.Drawing.Size(20, 20)
        Me.CB_Gray25.TabIndex = 122
        Me.CB_Gray25.UseVisualStyleBackColor = True
        '
        'CB_Gray40
        '
        Me.CB_Gray40.Location = New System.Drawing.Point(185, 44)
        Me.CB_Gray40.Name = "CB_Gray40"
        Me.CB_Gray40.Size = New System.Drawing.Size(20, 20)
        Me.CB_Gray40.TabIndex = 121
        Me.CB_Gray40.UseVisualStyleBackColor = True
        '
        'CB_Gray50
        '
        Me.CB_Gray50.Location = New System.Drawing.Point(185, 24)
        Me.CB_Gray50.Name = "CB_Gray50"
        Me.CB_Gray50.Size = New System.Drawing.Size(20, 20)
        Me.CB_Gray50.TabIndex = 120
        Me.CB_Gray50.UseVisualStyleBackColor = True
        '
        'CB_Gray80
        '
        Me.CB_Gray80.Location = New System.Drawing.Point(185, 4)
        Me.CB_Gray80.Name = "CB_Gray80"
        Me.CB_Gray80.Size = New System.Drawing.Size(20, 20)
        Me.CB_Gray80.TabIndex = 119
        Me.CB_Gray80.UseVisualStyleBackColor = True
        '
        'CB_Chart15
        '
        Me.CB_Chart15.Location = New System.Drawing.Point(159, 136)
        Me.CB_Chart15.Name = "CB_Chart15"
        Me.CB_Chart15.Size = New System.Drawing.Size(20, 20)
        Me.CB_Chart15.TabIndex = 118
        Me.CB_Chart15.UseVisualStyleBackColor = True
        '
        'CB_Chart7
        '
        Me.CB_Chart7.Location = New System.Drawing.Point(159, 115)
        Me.CB_Chart7.Name = "CB_Chart7"
        Me.CB_Chart7.Size = New System.Drawing.Size(20, 20)
        Me.CB_Chart7.TabIndex = 117
        Me.CB_Chart7.UseVisualStyleBackColor = True
        '
        'CB_Lavender
        '
        Me.CB_Lavender.Location = New System.Drawing.Point(159, 84)
        Me.CB_Lavender.Name = "CB_Lavender"
        Me.CB_Lavender.Size = New System.Drawing.Size(20, 20)
        Me.CB_Lavender.TabIndex = 116
        Me.CB_Lavender.UseVisualStyleBackColor = True
        '
        'CB_Plum
        '
        Me.CB_Plum.Location = New System.Drawing.Point(159, 64)
        Me.CB_Plum.Name = "CB_Plum"
        Me.CB_Plum.Size = New System.Drawing.Size(20, 20)
        Me.CB_Plum.TabIndex = 115
        Me.CB_Plum.UseVisualStyleBackColor = True
        '
        'CB_Violet
        '
        Me.CB_Violet.Location = New System.Drawing.Point(159, 44)
        Me.CB_Violet.Name = "CB_Violet"
        Me.CB_Violet.Size = New System.Drawing.Size(20, 20)
        Me.CB_Violet.TabIndex = 114
        Me.CB_Violet.UseVisualStyleBackColor = True
        '
        'CB_BlueGray
        '
        Me.CB_BlueGray.Location = New System.Drawing.Point(159, 24)
        Me.CB_BlueGray.Name = "CB_BlueGray"
        Me.CB_BlueGray.Size = New System.Drawing.Size(20, 20)
        Me.CB_BlueGray.TabIndex = 113
        Me.CB_BlueGray.UseVisualStyleBackColor = True
        '
        'CB_Indigo
        '
        Me.CB_Indigo.Location = New System.Drawing.Point(159, 4)
        Me.CB_Indigo.Name = "CB_Indigo"
        Me.CB_Indigo.Size = New System.Drawing.Size(20, 20)
        Me.CB_Indigo.TabIndex = 112
        Me.CB_Indigo.UseVisualStyleBackColor = True
        '
        'cmdApplyColor
        '
        Me.cmdApplyColor.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.5!)
        Me.cmdApplyColor.Location = New System.Drawing.Point(72, 161)
        Me.cmdApplyColor.Name = "cmdApplyColor"
        Me.cmdApplyColor.Size = New System.Drawing.Size(68, 20)
        Me.cmdApplyColor.TabIndex = 111
        Me.cmdApplyColor.Text = "Apply"
        Me.cmdApplyColor.UseVisualStyleBackColor = True
        '
        'btn_moreColors
        '
        Me.btn_moreColors.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.5!)
        Me.btn_moreColors.Location = New System.Drawing.Point(190, 229)
        Me.btn_moreColors.Name = "btn_moreColors"
        Me.btn_moreColors.Size = New System.Drawing.Size(82, 20)
        Me.btn_moreColors.TabIndex = 110
        Me.btn_moreColors.Text = "Apply custom"
        Me.btn_moreColors.UseVisualStyleBackColor = True
        Me.btn_moreColors.Visible = False
        '
        'CB_Chart14
        '
        Me.CB_Chart14.Location = New System.Drawing.Point(135, 135)
        Me.CB_Chart14.Name = "CB_Chart14"
        Me.CB_Chart14.Size = New System.Drawing.Size(20, 20)
        Me.CB_Chart14.TabIndex = 109
        Me.CB_Chart14.UseVisualStyleBackColor = True
        '
        'CB_Chart6
        '
        Me.CB_Chart6.Location = New System.Drawing.Point(135, 114)
        Me.CB_Chart6.Name = "CB_Chart6"
        Me.CB_Chart6.Size = New System.Drawing.Size(20, 20)
        Me.CB_Chart6.TabIndex = 108
        Me.CB_Chart6.UseVisualStyleBackColor = True
        '
        'CB_PaleBlue
        '
        Me.CB_PaleBlue.Location = New System.Drawing.Point(135, 84)
        Me.CB_PaleBlue.Name = "CB_PaleBlue"
        Me.CB_PaleBlue.Size = New System.Drawing.Size(20, 20)
        Me.CB_PaleBlue.TabIndex = 107
        Me.CB_PaleBlue.UseVisualStyleBackColor = True
        '
        'CB_SkyBlue
        '
        Me.CB_SkyBlue.Location = New System.Drawing.Point(135, 64)
        Me.CB_SkyBlue.Name = "CB_SkyBlue"
        Me.CB_SkyBlue.Size = New System.Drawing.Size(20, 20)
        Me.CB_SkyBlue.TabIndex = 106
        Me.CB_SkyBlue.UseVisualStyleBackColor = True
        '
        'CB_LightBlue
        '
        Me.CB_LightBlue.Location = New System.Drawing.Point(135, 44)
        Me.CB_LightBlue.Name = "CB_LightBlue"
        Me.CB_LightBlue.Size = New System.Drawing.Size(20, 20)
        Me.CB_LightBlue.TabIndex = 105
        Me.CB_LightBlue.UseVisualStyleBackColor = True
        '
        'CB_Blue
        '
        Me.CB_Blue.Location = New System.Drawing.Point(135, 24)
        Me.CB_Blue.Name = "CB_Blue"
        Me.CB_Blue.Size = New System.Drawing.Size(20, 20)
        Me.CB_Blue.TabIndex = 104
        Me.CB_Blue.UseVisualStyleBackColor = True
        '
        'CB_DarkBlue
        '
        Me.CB_DarkBlue.Location = New System.Drawing.Point(135, 4)
        Me.CB_DarkBlue.Name = "CB_DarkBlue"
        Me.CB_DarkBlue.Size = New System.Drawing.Size(20, 20)
        Me.CB_DarkBlue.TabIndex = 103
        Me.CB_DarkBlue.UseVisualStyleBackColor = True
        '
        'CB_Chart13
        '
        Me.CB_Chart13.Location = New System.Drawing.Point(109, 135)
        Me.CB_Chart13.Name = "CB_Chart13"
        Me.CB_Chart13.Size = New System.Drawing.Size(20, 20)
        Me.CB_Chart13.TabIndex = 102
        Me.CB_Chart13.UseVisualStyleBackColor = True
        '
        'CB_Chart5
        '
        Me.CB_Chart5.Location = New System.Drawing.Point(109, 114)
        Me.CB_Chart5.Name = "CB_Chart5"
        Me.CB_Chart5.Size = New System.Drawing.Size(20, 20)
        Me.CB_Chart5.TabIndex = 101
        Me.CB_Chart5.UseVisualStyleBackColor = True
        '
        'CB_LightTurquoise
        '
        Me.CB_LightTurquoise.Location = New System.Drawing.Point(109, 84)
        Me.CB_LightTurquoise.Name = "CB_LightTurquoise"
        Me.CB_LightTurquoise.Size = New System.Drawing.Size(20, 20)
        Me.CB_LightTurquoise.TabIndex = 100
        Me.CB_LightTurquoise.UseVisualStyleBackColor = True
        '
        'CB_Turquoise
        '
        Me.CB_Turquoise.Location = New System.Drawing.Point(109, 64)
        Me.CB_Turquoise.Name = "CB_Turquoise"
        Me.CB_Turquoise.Size = New System.Drawing.Size(20, 20)
        Me.CB_Turquoise.TabIndex = 99
        Me.CB_Turquoise.UseVisualStyleBackColor = True
        '
        'CB_Aqua
        '
        Me.CB_Aqua.Location = New System.Drawing.Point(109, 44)
        Me.CB_Aqua.Name = "CB_Aqua"
        Me.CB_Aqua.Size = New System.Drawing.Size(20, 20)
        Me.CB_Aqua.TabIndex = 98
        Me.CB_Aqua.UseVisualStyleBackColor = True
        '
        'CB_Teal
        '
        Me.CB_Teal.Location = New System.Drawing.Point(109, 24)
        Me.CB_Teal.Name = "CB_Teal"
        Me.CB_Teal.Size = New System.Drawing.Size(20, 20)
        Me.CB_Teal.TabIndex = 97
        Me.CB_Teal.UseVisualStyleBackColor = True
        '
        'CB_DarkTeal
        '
        Me.CB_DarkTeal.Location = New System.Drawing.Point(109, 4)
        Me.CB_DarkTeal.Name = "CB_DarkTeal"
        Me.CB_DarkTeal.Size = New System.Drawing.Size(20, 20)
        Me.CB_DarkTeal.TabIndex = 96
        Me.CB_DarkTeal.UseVisualStyleBackColor = True
        '
        'CB_Chart12
        '
        Me.CB_Chart12.Location = New System.Drawing.Point(83, 135)
        Me.CB_Chart12.Name = "CB_Chart12"
        Me.CB_Chart12.Size = New System.Drawing.Size(20, 20)
        Me.CB_Chart12.TabIndex = 95
        Me.CB_Chart12.UseVisualStyleBackColor = True
        '
        'CB_Chart4
        '
        Me.CB_Chart4.Location = New System.Drawing.Point(83, 114)
        Me.CB_Chart4.Name = "CB_Chart4"
        Me.CB_Chart4.Size = New System.Drawing.Size(20, 20)
        Me.CB_Chart4.TabIndex = 94
        Me.CB_Chart4.UseVisualStyleBackColor = True
        '
        'CB_LightGreen
        '
        Me.CB_LightGreen.Location = New System.Drawing.Point(83, 84)
        Me.CB_LightGreen.Name = "CB_LightGreen"
        Me.CB_LightGreen.Size = New System.Drawing.Size(20, 20)
        Me.CB_LightGreen.TabIndex = 93
        Me.CB_LightGreen.UseVisualStyleBackColor = True
        '
        'CB_BrightGreen
        '
        Me.CB_BrightGreen.Location = New System.Drawing.Point(83, 64)
        Me.CB_BrightGreen.Name = "CB_BrightGreen"
        Me.CB_BrightGreen.Size = New System.Drawing.Size(20, 20)
        Me.CB_BrightGreen.TabIndex = 92
        Me.CB_BrightGreen.UseVisualStyleBackColor = True
        '
        'CB_SeaGreen
        '
        Me.CB_SeaGreen.Location = New System.Drawing.Point(83, 44)
        Me.CB_SeaGreen.Name = "CB_SeaGreen"
        Me.CB_SeaGreen.Size = New System.Drawing.Size(20, 20)
        Me.CB_SeaGreen.TabIndex = 91
        Me.CB_SeaGreen.UseVisualStyleBackColor = True
        '
        'CB_Green
        '
        Me.CB_Green.Location = New System.Drawing.Point(83, 24)
        Me.CB_Green.Name = "CB_Green"
        Me.CB_Green.Size = New System.Drawing.Size(20, 20)
        Me.CB_Green.TabIndex = 90
        Me.CB_Green.UseVisualStyleBackColor = True
        '
        'CB_DarkGreen
        '
        Me.CB_DarkGreen.Location = New System.Drawing.Point(83, 4)
        Me.CB_DarkGreen.Name = "CB_DarkGreen"
        Me.CB_DarkGreen.Size = New System.Drawing.Size(20, 20)
        Me.CB_DarkGreen.TabIndex = 89
        Me.CB_DarkGreen.UseVisualStyleBackColor = True
        '
        'CB_Chart11
        '
        Me.CB_Chart11.Location = New System.Drawing.Point(57, 135)
        Me.CB_Chart11.Name = "CB_Chart11"
        Me.CB_Chart11.Size = New System.Drawing.Size(20, 20)
        Me.CB_Chart11.TabIndex = 88
        Me.CB_Chart11.UseVisualStyleBackColor = True
        '
        'CB_Chart3
        '
        Me.CB_Chart3.Location = New System.Drawing.Point(57, 114)
        Me.CB_Chart3.Name = "CB_Chart3"
        Me.CB_Chart3.Size = New System.Drawing.Size(20, 20)
        Me.CB_Chart3.TabIndex = 87
        Me.CB_Chart3.UseVisualStyleBackColor = True
        '
        'CB_LightYellow
        '
        Me.CB_LightYellow.Location = New System.Drawing.Point(57, 84)
        Me.CB_LightYellow.Name = "CB_LightYellow"
        Me.CB_LightYellow.Size = New System.Drawing.Size(20, 20)
        Me.CB_LightYellow.TabIndex = 86
        Me.CB_LightYellow.UseVisualStyleBackColor = True
        '
        'CB_Yellow
        '
        Me.CB_Yellow.Location = New System.Drawing.Point(57, 64)
        Me.CB_Yellow.Name = "CB_Yellow"
        Me.CB_Yellow.Size = New System.Drawing.Size(20, 20)
        Me.CB_Yellow.TabIndex = 85
        Me.CB_Yellow.UseVisualStyleBackColor = True
        '
        'CB_Lime
        '
        Me.CB_Lime.Location = New System.Drawing.Point(57, 44)
        Me.CB_Lime.Name = "CB_Lime"
        Me.CB_Lime.Size = New System.Drawing.Size(20, 20)
        Me.CB_Lime.TabIndex = 84
        Me.CB_Lime.UseVisualStyleBackColor = True
        '
        'CB_DarkYellow
        '
        Me.CB_DarkYellow.Location = New System.Drawing.Point(57, 24)
        Me.CB_DarkYellow.Name = "CB_DarkYellow"
        Me.CB_DarkYellow.Size = New System.Drawing.Size(20, 20)
        Me.CB_DarkYellow.TabIndex = 83
        Me.CB_DarkYellow.UseVisualStyleBackColor = True
        '
        'CB_OliveGreen
        '
        Me.CB_OliveGreen.Location = New System.Drawing.Point(57, 4)
        Me.CB_OliveGreen.Name = "CB_OliveGreen"
        Me.CB_OliveGreen.Size = New System.Drawing.Size(20, 20)
        Me.CB_OliveGreen.TabIndex = 82
        Me.CB_OliveGreen.UseVisualStyleBackColor = True
        '
        'CB_Chart10
        '
        Me.CB_Chart10.Location = New System.Drawing.Point(31, 135)
        Me.CB_Chart10.Name = "CB_Chart10"
        Me.CB_Chart10.Size = New System.Drawing.Size(20, 20)
        Me.CB_Chart10.TabIndex = 81
        Me.CB_Chart10.UseVisualStyleBackColor = True
        '
        'CB_Chart2
        '
        Me.CB_Chart2.Location = New System.Drawing.Point(31, 114)
        Me.CB_Chart2.Name = "CB_Chart2"
        Me.CB_Chart2.Size = New System.Drawing.Size(20, 20)
        Me.CB_Chart2.TabIndex = 80
        Me.CB_Chart2.UseVisualStyleBackColor = True
        '
        'CB_Tan
        '
        Me.CB_Tan.Location = New System.Drawing.Point(31, 84)
        Me.CB_Tan.Name = "CB_Tan"
        Me.CB_Tan.Size = New System.Drawing.Size(20, 20)
        Me.CB_Tan.TabIndex = 79
        Me.CB_Tan.UseVisualStyleBackColor = True
        '
        'CB_Gold
        '
        Me.CB_Gold.Location = New System.Drawing.Point(31, 64)
        Me.CB_Gold.Name = "CB_Gold"
        Me.CB_Gold.Size = New System.Drawing.Size(20, 20)
        Me.CB_Gold.TabIndex = 78
        Me.CB_Gold.UseVisualStyleBackColor = True
        '
        'CB_LightOrange
        '
        Me.CB_LightOrange.Location = New System.Drawing.Point(31, 44)
        Me.CB_LightOrange.Name = "CB_LightOrange"
        Me.CB_LightOrange.Size = New System.Drawing.Size(20, 20)
        Me.CB_LightOrange.TabIndex = 77
        Me.CB_LightOrange.UseVisualStyleBackColor = True
        '
        'CB_Orange
        '
        Me.CB_Orange.Location = New System.Drawing.Point(31, 24)
        Me.CB_Orange.Name = "CB_Orange"
        Me.CB_Orange.Size = New System.Drawing.Size(20, 20)
        Me.CB_Orange.TabIndex = 76
        Me.CB_Orange.UseVisualStyleBackColor = True
        '
        'CB_Brown
        '
        Me.CB_Brown.Location = New System.Drawing.Point(31, 4)
        Me.CB_Brown.Name = "CB_Brown"
        Me.CB_Brown.Size = New System.Drawing.Size(20, 20)
        Me.CB_Brown.TabIndex = 75
        Me.CB_Brown.UseVisualStyleBackColor = True
        '
        'CB_Chart9
        '
        Me.CB_Chart9.Location = New System.Drawing.Point(5, 135)
        Me.CB_Chart9.Name = "CB_Chart9"
        Me.CB_Chart9.Size = New System.Drawing.Size(20, 20)
        Me.CB_Chart9.TabIndex = 74
        Me.CB_Chart9.Tag = "41"
        Me.CB_Chart9.UseVisualStyleBackColor = True
        '
        'CB_Chart1
        '
        Me.CB_Chart1.Location = New System.Drawing.Point(5, 114)
        Me.CB_Chart1.Name = "CB_Chart1"
        Me.CB_Chart1.Size = New System.Drawing.Size(20, 20)
        Me.CB_Chart1.TabIndex = 73
        Me.CB_Chart1.UseVisualStyleBackColor = True
        '
        'CB_Rose
        '
        Me.CB_Rose.Location = New System.Drawing.Point(5, 84)
        Me.CB_Rose.Name = "CB_Rose"
        Me.CB_Rose.Size = New System.Drawing.Size(20, 20)
        Me.CB_Rose.TabIndex = 72
        Me.CB_Rose.Tag = "33"
        Me.CB_Rose.UseVisualStyleBackColor = True
        '
        'CB_Pink
        '
        Me.CB_Pink.Location = New System.Drawing.Point(5, 64)
        Me.CB_Pink.Name = "CB_Pink"
        Me.CB_Pink.Size = New System.Drawing.Size(20, 20)
        Me.CB_Pink.TabIndex = 71
        Me.CB_Pink.Tag = "25"
        Me.CB_Pink.UseVisualStyleBackColor = True
        '
        'CB_Red
        '
        Me.CB_Red.Location = New System.Drawing.Point(5, 44)
        Me.CB_Red.Name = "CB_Red"
        Me.CB_Red.Size = New System.Drawing.Size(20, 20)
        Me.CB_Red.TabIndex = 70
        Me.CB_Red.Tag = "17"
        Me.CB_Red.UseVisualStyleBackColor = True
        '
        'CB_DarkRed
        '
        Me.CB_DarkRed.Location = New System.Drawing.Point(5, 24)
        Me.CB_DarkRed.Name = "CB_DarkRed"
        Me.CB_DarkRed.Size = New System.Drawing.Size(20, 20)
        Me.CB_DarkRed.TabIndex = 69
        Me.CB_DarkRed.Tag = "9"
        Me.CB_DarkRed.UseVisualStyleBackColor = True
        '
        'CB_Black
        '
        Me.CB_Black.Location = New System.Drawing.Point(5, 4)
        Me.CB_Black.Name = "CB_Black"
        Me.CB_Black.Size = New System.Drawing.Size(20, 20)
        Me.CB_Black.TabIndex = 68
        Me.CB_Black.Tag = "1"
        Me.CB_Black.UseVisualStyleBackColor = True
        '
        'usfColor2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(211, 186)
        Me.Controls.Add(Me.CB_Chart16)
        Me.Controls.Add(Me.CB_Chart8)
        Me.Controls.Add(Me.CB_White)
        Me.Controls.Add(Me.CB_Gray25)
        Me.Controls.Add(Me.CB_Gray40)
        Me.Controls.Add(Me.CB_Gray50)
        Me.Controls.Add(Me.CB_Gray80)
        Me.Controls.Add(Me.CB_Chart15)
        Me.Controls.Add(Me.CB_Chart7)
        Me.Controls.Add(Me.CB_Lavender)
        Me.Controls.Add(Me.CB_Plum)
        Me.Controls.Add(Me.CB_Violet)
        Me.Controls.Add(Me.CB_BlueGray)
        Me.Controls.Add(Me.CB_Indigo)
        Me.Controls.Add(Me.cmdApplyColor)
        Me.Controls.Add(Me.btn_moreColors)
        Me.Controls.Add(Me.CB_Chart14)
        Me.Controls.Add(Me.CB_Chart6)
        Me.Controls.Add(Me.CB_PaleBlue)
        Me.Controls.Add(Me.CB_SkyBlue)
        Me.Controls.Add(Me.CB_LightBlue)
        Me.Controls.Add(Me.CB_Blue)
        Me.Controls.Add(Me.CB_DarkBlue)
        Me.Controls.Add(Me.CB_Chart13)
        Me.Controls.Add(Me.CB_Chart5)
        Me.Controls.Add(Me.CB_LightTurquoise)
        Me.Controls.Add(Me.CB_Turquoise)
        Me.Controls.Add(Me.CB_Aqua)
        Me.Controls.Add(Me.CB_Teal)
        Me.Controls.Add(Me.CB_DarkTeal)
        Me.Controls.Add(Me.CB_Chart12)
        Me.Controls.Add(Me.CB_Chart4)
        Me.Controls.Add(Me.CB_LightGreen)
        Me.Controls.Add(Me.CB_BrightGreen)
        Me.Controls.Add(Me.CB_SeaGreen)
        Me.Controls.Add(Me.CB_Green)
        Me.Controls.Add(Me.CB_DarkGreen)
        Me.Controls.Add(Me.CB_Chart11)
        Me.Controls.Add(Me.CB_Chart3)
        Me.Controls.Add(Me.CB_LightYellow)
        Me.Controls.Add(Me.CB_Yellow)
        Me.Controls.Add(Me.CB_Lime)
        Me.Controls.Add(Me.CB_DarkYellow)
        Me.Controls.Add(Me.CB_OliveGreen)
        Me.Controls.Add(Me.CB_Chart10)
        Me.Controls.Add(Me.CB_Chart2)
        Me.Controls.Add(Me.CB_Tan)
        Me.Controls.Add(Me.CB_Gold)
        Me.Controls.Add(Me.CB_LightOrange)
        Me.Controls.Add(Me.CB_Orange)
        Me.Controls.Add(Me.CB_Brown)
        Me.Controls.Add(Me.CB_Chart9)
        Me.Controls.Add(Me.CB_Chart1)
        Me.Controls.Add(Me.CB_Rose)
        Me.Controls.Add(Me.CB_Pink)
        Me.Controls.Add(Me.CB_Red)
        Me.Controls.Add(Me.CB_DarkRed)
        Me.Controls.Add(Me.CB_Black)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "usfColor2"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Cell's color"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CB_Chart16 As System.Windows.Forms.Button
    Friend WithEvents CB_Chart8 As System.Windows.Forms.Button
    Friend WithEvents CB_White As System.Windows.Forms.Button
    Friend WithEvents CB_Gray25 As System.Windows.Forms.Button
    Friend WithEvents CB_Gray40 As System.Windows.Forms.Button
    Friend WithEvents CB_Gray50 As System.Windows.Forms.Button
    Friend WithEvents CB_Gray80 As System.Windows.Forms.Button
    Friend WithEvents CB_Chart15 As System.Windows.Forms.Button
    Friend WithEvents CB_Chart7 As System.Windows.Forms.Button
    Friend WithEvents CB_Lavender As System.Windows.Forms.Button
    Friend WithEvents CB_Plum As System.Windows.Forms.Button
    Friend WithEvents CB_Violet As System.Windows.Forms.Button
    Friend WithEvents CB_BlueGray As System.Windows.Forms.Button
    Friend WithEvents CB_Indigo As System.Windows.Forms.Button
    Friend WithEvents cmdApplyColor As System.Windows.Forms.Button
    Friend WithEvents btn_moreColors As System.Windows.Forms.Button
    Friend WithEvents CB_Chart14 As System.Windows.Forms.Button
    Friend WithEvents CB_Chart6 As System.Windows.Forms.Button
    Friend WithEvents CB_PaleBlue As System.Windows.Forms.Button
    Friend WithEvents CB_SkyBlue As System.Windows.Forms.Button
    Friend WithEvents CB_LightBlue As System.Windows.Forms.Button
    Friend WithEvents CB_Blue As System.Windows.Forms.Button
    Friend WithEvents CB_DarkBlue As System.Windows.Forms.Button
    Friend WithEvents CB_Chart13 As System.Windows.Forms.Button
    Friend WithEvents CB_Chart5 As System.Windows.Forms.Button
    Friend WithEvents CB_LightTurquoise As System.Windows.Forms.Button
    Friend WithEvents CB_Turquoise As System.Windows.Forms.Button
    Friend WithEvents CB_Aqua As System.Windows.Forms.Button
    Friend WithEvents CB_Teal As System.Windows.Forms.Button
    Friend WithEvents CB_DarkTeal As System.Windows.Forms.Button
    Friend WithEvents CB_Chart12 As System.Windows.Forms.Button
    Friend WithEvents CB_Chart4 As System.Windows.Forms.Button
    Friend WithEvents CB_LightGreen As System.Windows.Forms.Button
    Friend WithEvents CB_BrightGreen As System.Windows.Forms.Button
    Friend WithEvents CB_SeaGreen As System.Windows.Forms.Button
    Friend WithEvents CB_Green As System.Windows.Forms.Button
    Friend WithEvents CB_DarkGreen As System.Windows.Forms.Button
    Friend WithEvents CB_Chart11 As System.Windows.Forms.Button
    Friend WithEvents CB_Chart3 As System.Windows.Forms.Button
    Friend WithEvents CB_LightYellow As System.Windows.Forms.Button
    Friend WithEvents CB_Yellow As System.Windows.Forms.Button
    Friend WithEvents CB_Lime As System.Windows.Forms.Button
    Friend WithEvents CB_DarkYellow As System.Windows.Forms.Button
    Friend WithEvents CB_OliveGreen As System.Windows.Forms.Button
    Friend WithEvents CB_Chart10 As System.Windows.Forms.Button
    Friend WithEvents CB_Chart2 As System.Windows.Forms.Button
    Friend WithEvents CB_Tan As System.Windows.Forms.Button
    Friend WithEvents CB_Gold As System.Windows.Forms.Button
    Friend WithEvents CB_LightOrange As System.Windows.Forms.Button
    Friend WithEvents CB_Orange As System.Windows.Forms.Button
    Friend WithEvents CB_Brown As System.Windows.Forms.Button
    Friend WithEvents CB_Chart9 As System.Windows.Forms.Button
    Friend WithEvents CB_Chart1 As System.Windows.Forms.Button
    Friend WithEvents CB_Rose As System.Windows.Forms.Button
    Friend WithEvents CB_Pink As System.Windows.Forms.Button
    Friend WithEvents CB_Red As System.Windows.Forms.Button
    Friend WithEvents CB_DarkRed As System.Windows.Forms.Button
    Friend WithEvents CB_Black As System.Windows.Forms.Button
End Class
End Namespace
