Namespace ExcelAddIn
Partial Class Ribbon3
    Inherits Microsoft.Office.Tools.Ribbon.OfficeRibbon

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New(ByVal container As System.ComponentModel.IContainer)
        MyClass.New()

        'Required for Windows.Forms Class Composition Designer support
        If (container IsNot Nothing) Then
            container.Add(Me)
        End If

    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()

        'This call is required by the Component Designer.
        InitializeComponent()

    End Sub

    'Component overrides dispose to clean up the component list.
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

    'Required by the Component Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.  Do not modify it
    'using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Tab1 = New Microsoft.Office.Tools.Ribbon.RibbonTab
        Me.SIT = New Microsoft.Office.Tools.Ribbon.RibbonGroup
        Me.Button1 = New Microsoft.Office.Tools.Ribbon.RibbonButton
        Me.SplitButton1 = New Microsoft.Office.Tools.Ribbon.RibbonSplitButton
        Me.Button10 = New Microsoft.Office.Tools.Ribbon.RibbonButton
        Me.Button9 = New Microsoft.Office.Tools.Ribbon.RibbonButton
        Me.Button8 = New Microsoft.Office.Tools.Ribbon.RibbonButton
        Me.Menu1 = New Microsoft.Office.Tools.Ribbon.RibbonMenu
        Me.Button3 = New Microsoft.Office.Tools.Ribbon.RibbonButton
        Me.Button7 = New Microsoft.Office.Tools.Ribbon.RibbonButton
        Me.Button2 = New Microsoft.Office.Tools.Ribbon.RibbonButton
        Me.Button4 = New Microsoft.Office.Tools.Ribbon.RibbonButton
        Me.Button5 = New Microsoft.Office.Tools.Ribbon.RibbonButton
        Me.Button6 = New Microsoft.Office.Tools.Ribbon.RibbonButton
        Me.Button11 = New Microsoft.Office.Tools.Ribbon.RibbonButton
        Me.Tab1.SuspendLayout()
        Me.SIT.SuspendLayout()
        Me.SuspendLayout()
        '
        'Tab1
        '
        Me.Tab1.Groups.Add(Me.SIT)
        Me.Tab1.Label = "SIT"
        Me.Tab1.Name = "Tab1"
        '
        'SIT
        '
        Me.SIT.Items.Add(Me.Button1)
        Me.SIT.Items.Add(Me.SplitButton1)
        Me.SIT.Items.Add(Me.Button11)
        Me.SIT.Items.Add(Me.Button9)
        Me.SIT.Items.Add(Me.Button8)
        Me.SIT.Items.Add(Me.Menu1)
        Me.SIT.Label = "Spreadsheet Image Tools"
        Me.SIT.Name = "SIT"
        Me.SIT.Tag = "SIT"
        '
        'Button1
        '
        Me.Button1.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.Button1.Label = "Image Tools Wizard"
        Me.Button1.Name = "Button1"
        Me.Button1.OfficeImageId = "PictureInsertFromFilePowerPoint"
        Me.Button1.ScreenTip = "Image Tools - Wizard"
        Me.Button1.ShowImage = True
        '
        'SplitButton1
        '
        Me.SplitButton1.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.SplitButton1.Items.Add(Me.Button10)
        Me.SplitButton1.ItemSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.SplitButton1.Label = "Quick Insert"
        Me.SplitButton1.Name = "SplitButton1"
        Me.SplitButton1.OfficeImageId = "PhotoAlbumInsert"
        '
        'Button10
        '
        Me.Button10.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.Button10.Label = "Quick Insert Images - Settings"
        Me.Button10.Name = "Button10"
        Me.Button10.OfficeImageId = "OmsCustomizeLayout"
        Me.Button10.ScreenTip = "Quick Insert Images - Settings - OmsCustomizeLayout"
        Me.Button10.ShowImage = True
        '
        'Button9
        '
        Me.Button9.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.Button9.Label = "Resize Objets"
        Me.Button9.Name = "Button9"
        Me.Button9.OfficeImageId = "ObjectsGroup"
        Me.Button9.ScreenTip = "Resize Objets"
        Me.Button9.ShowImage = True
        '
        'Button8
        '
        Me.Button8.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.Button8.Label = "Size And Transpose"
        Me.Button8.Name = "Button8"
        Me.Button8.OfficeImageId = "PictureReflectionGallery"
        Me.Button8.ScreenTip = "Size And Transpose"
        Me.Button8.ShowImage = True
        '
        'Menu1
        '
        Me.Menu1.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.Menu1.Image = My.Resources.Resources.logo1
        Me.Menu1.Items.Add(Me.Button3)
        Me.Menu1.Items.Add(Me.Button7)
        Me.Menu1.Items.Add(Me.Button2)
        Me.Menu1.Items.Add(Me.Button4)
        Me.Menu1.Items.Add(Me.Button5)
        Me.Menu1.Items.Add(Me.Button6)
        Me.Menu1.Label = "BribeRo"
        Me.Menu1.Name = "Menu1"
        Me.Menu1.ShowImage = True
        '
        'Button3
        '
        Me.Button3.Label = "Help"
        Me.Button3.Name = "Button3"
        Me.Button3.OfficeImageId = "ContentsAndIndex"
        Me.Button3.ShowImage = True
        '
        'Button7
        '
        Me.Button7.Label = "BribeRo"
        Me.Button7.Name = "Button7"
        Me.Button7.OfficeImageId = "ShowTimeZones"
        Me.Button7.ShowImage = True
        '
        'Button2
        '
        Me.Button2.Label = "Support"
        Me.Button2.Name = "Button2"
        Me.Button2.ShowImage = True
        Me.Button2.Visible = False
        '
        'Button4
        '
        Me.Button4.Label = "Advisor"
        Me.Button4.Name = "Button4"
        Me.Button4.ShowImage = True
        Me.Button4.Visible = False
        '
        'Button5
        '
        Me.Button5.Label = "Register"
        Me.Button5.Name = "Button5"
        Me.Button5.OfficeImageId = "FileDocumentEncrypt"
        Me.Button5.ShowImage = True
        '
        'Button6
        '
        Me.Button6.Label = "Faq"
        Me.Button6.Name = "Button6"
        Me.Button6.ShowImage = True
        Me.Button6.Visible = False
        '
        'Button11
        '
        Me.Button11.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.Button11.Label = "Delete"
        Me.Button11.Name = "Button11"
        Me.Button11.OfficeImageId = "InkDeleteAllInk"
        Me.Button11.ScreenTip = "Delete images and comments"
        Me.Button11.ShowImage = True
        '
        'Ribbon3
        '
        Me.Name = "Ribbon3"
        Me.RibbonType = "Microsoft.Excel.Workbook"
        Me.Tabs.Add(Me.Tab1)
        Me.Tab1.ResumeLayout(False)
        Me.Tab1.PerformLayout()
        Me.SIT.ResumeLayout(False)
        Me.SIT.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Tab1 As Microsoft.Office.Tools.Ribbon.RibbonTab
    Friend WithEvents SIT As Microsoft.Office.Tools.Ribbon.RibbonGroup
    Friend WithEvents Button1 As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents Menu1 As Microsoft.Office.Tools.Ribbon.RibbonMenu
    Friend WithEvents Button3 As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents Button2 As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents Button4 As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents Button5 As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents Button6 As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents Button7 As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents Button8 As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents Button9 As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents SplitButton1 As Microsoft.Office.Tools.Ribbon.RibbonSplitButton
    Friend WithEvents Button10 As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents Button11 As Microsoft.Office.Tools.Ribbon.RibbonButton
End Class
End Namespace
