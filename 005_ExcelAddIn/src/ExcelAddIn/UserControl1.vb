' Declares a Windows Forms user control whose fields hold picture boxes, buttons, group boxes and
' a label as WithEvents members, along with private state such as string arrays, counters and Byte
' flags. Construction only runs InitializeComponent, and Dispose releases the components container
' before passing control to the base class.
Imports Microsoft.Office.Interop.Excel

Namespace ExcelAddIn
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class UserControl1
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' InitializeComponent is the only construction step, so any added setup that touches the
    ''' WithEvents controls should go after this call.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponent()
    End Sub

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes the base-class Dispose run even if disposing the container
        ' throws.
        Try
            ' The container is released only on an explicit Dispose (disposing is True). It is
            ' skipped when the container was never created and is still Nothing.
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
    ''' Declaring these fields WithEvents lets Handles clauses attach handlers to them. Assigning a
    ''' new control to a field moves those handlers to the new control.
    ''' </summary>
    Friend WithEvents P3 As System.Windows.Forms.PictureBox
    Friend WithEvents P2 As System.Windows.Forms.PictureBox
    Friend WithEvents P1 As System.Windows.Forms.PictureBox
    Friend WithEvents P8 As System.Windows.Forms.PictureBox
    Friend WithEvents btn_undo As System.Windows.Forms.Button
    Friend WithEvents btn_alternate As System.Windows.Forms.Button
    Friend WithEvents btn_images As System.Windows.Forms.Button
    Friend WithEvents grp_image As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents btn_signs As System.Windows.Forms.Button
    Friend WithEvents btn_misc As System.Windows.Forms.Button
    Friend WithEvents btn_bullets As System.Windows.Forms.Button
    Friend WithEvents btn_highlights As System.Windows.Forms.Button
    Friend WithEvents btn_arrows As System.Windows.Forms.Button
    Friend WithEvents btn_ballons As System.Windows.Forms.Button
    Friend WithEvents comments As System.Windows.Forms.Button
    Friend WithEvents btn_numbers As System.Windows.Forms.Button
    Friend WithEvents Frame2 As System.Windows.Forms.GroupBox
    Friend WithEvents H1 As System.Windows.Forms.PictureBox
    Friend WithEvents H9 As System.Windows.Forms.PictureBox
    Friend WithEvents H8 As System.Windows.Forms.PictureBox
    Friend WithEvents H7 As System.Windows.Forms.PictureBox
    Friend WithEvents H6 As System.Windows.Forms.PictureBox
    Friend WithEvents H5 As System.Windows.Forms.PictureBox
    Friend WithEvents H4 As System.Windows.Forms.PictureBox
    Friend WithEvents H3 As System.Windows.Forms.PictureBox
    Friend WithEvents H2 As System.Windows.Forms.PictureBox
    Friend WithEvents H24 As System.Windows.Forms.PictureBox
    Friend WithEvents H23 As System.Windows.Forms.PictureBox
    Friend WithEvents H22 As System.Windows.Forms.PictureBox
    Friend WithEvents H21 As System.Windows.Forms.PictureBox
    Friend WithEvents H20 As System.Windows.Forms.PictureBox
    Friend WithEvents H19 As System.Windows.Forms.PictureBox
    Friend WithEvents H18 As System.Windows.Forms.PictureBox
    Friend WithEvents H17 As System.Windows.Forms.PictureBox
    Friend WithEvents H16 As System.Windows.Forms.PictureBox
    Friend WithEvents H15 As System.Windows.Forms.PictureBox
    Friend WithEvents H14 As System.Windows.Forms.PictureBox
    Friend WithEvents H13 As System.Windows.Forms.PictureBox
    Friend WithEvents H12 As System.Windows.Forms.PictureBox
    Friend WithEvents H11 As System.Windows.Forms.PictureBox
    Friend WithEvents H10 As System.Windows.Forms.PictureBox
    ''' <summary>
    ''' Like the other WithEvents fields, this button field stays Nothing until something assigns a
    ''' control to it, so handlers tied to it cannot fire before then.
    ''' </summary>
    Friend WithEvents btn_next As System.Windows.Forms.Button
    Friend WithEvents lbl_arrows_num As System.Windows.Forms.Label
    Friend WithEvents Btn_ImgUpd As System.Windows.Forms.Button
    Friend WithEvents btn_edit9 As System.Windows.Forms.Button
    Friend WithEvents btn_9 As System.Windows.Forms.Button
    Friend WithEvents T9 As System.Windows.Forms.PictureBox
    Friend WithEvents btn_edit10 As System.Windows.Forms.Button
    Friend WithEvents btn_10 As System.Windows.Forms.Button
    Friend WithEvents T10 As System.Windows.Forms.PictureBox
    Friend WithEvents btn_help As System.Windows.Forms.Button
    Friend WithEvents btn_help1 As System.Windows.Forms.Button

    ''' <summary>
    ''' Byte holds 0 to 255. With VB's default overflow checking, storing 256 or a negative value
    ''' raises an OverflowException rather than wrapping around.
    ''' </summary>
    Public indexSelected As Byte
    Dim opti As String
    Dim bol As Boolean
    Dim controlx As String
    Dim categoUSC As String
    Dim applys As Byte
    ''' <summary>
    ''' Arrays declared without bounds start as Nothing. Reading Length or indexing them before a
    ''' ReDim or an assignment throws a NullReferenceException.
    ''' </summary>
    Dim currentpathImagArrow() As String
    Dim pathImagArrows() As String
    Dim arraygifsOthers() As String
    ''' <summary>
    ''' Integer fields start at 0 when the control is created.
    ''' </summary>
    Dim numFarrows As Integer
    Dim arraygifs() As String
    Dim numF As Integer
    Dim pathImag() As String
    Dim groupSeparator As Integer
    Dim arrygifHigh() As String
    Dim currentpathImag() As String
    Dim pathx As String
    Dim name_file() As String
    Dim g As Integer
    ''' <summary>
    ''' Like the other Byte fields, Btn defaults to 0 and accepts only values from 0 to 255.
    ''' </summary>
    Dim Btn As Byte
    Dim final As Byte

End Class
End Namespace
