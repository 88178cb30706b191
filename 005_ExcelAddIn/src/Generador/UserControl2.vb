' A Windows Forms user control that holds a row of image buttons with edit buttons, a combo box
' with an apply button, and save, alternate, settings and delete buttons. The constructor builds
' the controls, and Dispose releases the components container before the base control. The
' WithEvents fields let handlers bind to the controls' events through Handles clauses. Arrays,
' counters and strings keep the control's working state between calls.
Namespace Generador
<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class UserControl2

    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Runs the designer setup first, so every WithEvents control field exists before any handler
    ''' or caller touches it.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes the base control release its resources even if disposing the
        ' container throws.
        Try
            ' Components are released only on an explicit Dispose, not from the finalizer path,
            ' and only when a container was created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' As a Byte it holds only 0 to 255, and outside code can read and set it.
    ''' </summary>
    Public indexSelected As Byte
    ''' <summary>
    ''' Because the field is WithEvents, assigning a new control to it moves any Handles-bound
    ''' handlers to that new control.
    ''' </summary>
    Friend WithEvents btn_9 As System.Windows.Forms.Button
    Friend WithEvents T9 As System.Windows.Forms.PictureBox
    Friend WithEvents btn_edit8 As System.Windows.Forms.Button
    Friend WithEvents btn_edit7 As System.Windows.Forms.Button
    Friend WithEvents btn_edit6 As System.Windows.Forms.Button
    Friend WithEvents btn_edit5 As System.Windows.Forms.Button
    Friend WithEvents btn_edit4 As System.Windows.Forms.Button
    Friend WithEvents btn_edit3 As System.Windows.Forms.Button
    Friend WithEvents btn_edit2 As System.Windows.Forms.Button
    Friend WithEvents btn_edit1 As System.Windows.Forms.Button
    Friend WithEvents btn_8 As System.Windows.Forms.Button
    Friend WithEvents T8 As System.Windows.Forms.PictureBox
    Friend WithEvents btn_7 As System.Windows.Forms.Button
    Friend WithEvents T7 As System.Windows.Forms.PictureBox
    Friend WithEvents T6 As System.Windows.Forms.PictureBox
    Friend WithEvents btn_6 As System.Windows.Forms.Button
    Friend WithEvents T5 As System.Windows.Forms.PictureBox
    Friend WithEvents T4 As System.Windows.Forms.PictureBox
    Friend WithEvents btn_5 As System.Windows.Forms.Button
    Friend WithEvents T3 As System.Windows.Forms.PictureBox
    Friend WithEvents T2 As System.Windows.Forms.PictureBox
    Friend WithEvents btn_4 As System.Windows.Forms.Button
    Friend WithEvents T1 As System.Windows.Forms.PictureBox
    Friend WithEvents btn_3 As System.Windows.Forms.Button
    Friend WithEvents btn_1 As System.Windows.Forms.Button
    Friend WithEvents btn_2 As System.Windows.Forms.Button
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents btn_save As System.Windows.Forms.Button
    Friend WithEvents btn_alternate As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btn_delunu As System.Windows.Forms.Button
    Friend WithEvents btn_settings As System.Windows.Forms.Button
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents btn_apply As System.Windows.Forms.Button
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip

    Private opti As String
    Private bol As Boolean
    Private controlx As String
    Private categoUSC As String
    Private applys As Byte
    ''' <summary>
    ''' Array fields stay Nothing until they are assigned or ReDim'd, so reading them earlier raises
    ''' a NullReferenceException.
    ''' </summary>
    Private currentpathImagArrow() As String
    Private pathImagArrows() As String
    Private arraygifsOthers() As String
    Private numFarrows As Integer
    Private arraygifs() As String
    Private numF As Integer
    Private pathImag() As String
    Private groupSeparator As Integer
    Private arrygifHigh() As String
    Private currentpathImag() As String
    Private pathx As String
    Private name_file() As String
    Private g As Integer
    ''' <summary>
    ''' Byte fields accept only 0 to 255, and with default checked arithmetic, assigning 256 raises
    ''' an OverflowException.
    ''' </summary>
    Private Btn As Byte
    Private final As Byte
End Class
End Namespace
