' Declares the designer-managed half of a Windows Forms user control that works against Excel
' through the Office interop library. It releases the designer's component container on disposal,
' declares the child controls as event-capable fields, and holds private state shared by the
' class's members: flags, counters, strings, two-dimensional string arrays, the Excel application
' reference, and a watcher and navigator object.
Imports Microsoft.Office.Interop
Imports System.Runtime.InteropServices.Marshal
Imports System.Drawing.Color


Namespace ExcelAddIn
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class usfReferenceAnalyzer
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base class still disposes the control's handle and
        ' children even if disposing the component container throws.
        Try
            ' disposing is False when the call comes from the finalizer, so managed components are
            ' skipped then; components stays Nothing when the designer added no non-visual
            ' components.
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
    ''' WithEvents lets methods attach to these controls' events through Handles clauses, and Friend
    ''' exposes the controls to the rest of the assembly.
    ''' </summary>
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents lbl_workbook As System.Windows.Forms.Label
    Friend WithEvents cbo_book As System.Windows.Forms.ComboBox
    Friend WithEvents lbl_sheet As System.Windows.Forms.Label
    Friend WithEvents cbo_sheet As System.Windows.Forms.ComboBox
    Friend WithEvents btn_find As System.Windows.Forms.Button
    Friend WithEvents txt_editCommnet As System.Windows.Forms.TextBox
    Friend WithEvents lbl_edit As System.Windows.Forms.Label
    Friend WithEvents btn_hide As System.Windows.Forms.Button
    Friend WithEvents lwCom As System.Windows.Forms.ListView
    Friend WithEvents C1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents C2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents grp_more As System.Windows.Forms.GroupBox
    Friend WithEvents btn_report As System.Windows.Forms.Button
    Friend WithEvents btn_delete As System.Windows.Forms.Button
    Friend WithEvents btn_over As System.Windows.Forms.Button
    Friend WithEvents btn_Chcolor As System.Windows.Forms.Button
    Friend WithEvents chk_comment As System.Windows.Forms.CheckBox
    Friend WithEvents btn_DelrngCom As System.Windows.Forms.Button
    Friend WithEvents btn_helpCom As System.Windows.Forms.Button
    Friend WithEvents btn_new As System.Windows.Forms.Button

    ''' <summary>
    ''' Dim at class level declares these fields Private.
    ''' </summary>
    Dim bol As Boolean
    Dim SoyInput As Integer

    Dim LastChange As String
    Dim RangeChange As String
    Dim SheetChange As String
    Dim WorkbookChange As String
    Dim PresioneArriba As Boolean
    Dim UltimoValor As Integer
    Dim ClickU As Integer
    Dim ClickD As Integer
    Dim NoUndo As Boolean
    Dim Indice As Integer
    Dim spinvalue As Integer
    Private cadenaFormu As String
    Private move_lv_input1 As Boolean
    ''' <summary>
    ''' These arrays are Nothing until they are assigned or ReDim'd.
    ''' </summary>
    Private ArrayPuto1(,) As String
    Private ArrayPuto2(,) As String
    Private ArrayPuto11(,) As String
    Private ArrayPuto22(,) As String
    Public CIndex As Integer
    ''' <summary>
    ''' ReadOnly allows assignment only here or in a constructor, so without one it stays Nothing.
    ''' </summary>
    Private ReadOnly _excel As Excel.Application
    Private nomover As Boolean
    Private Seteado As Boolean
    Private Const SHEET_AUDIT_CELLS As String = "LastAuditedCells"
    Private UpdateBoxes As Boolean
    ''' <summary>
    ''' Both objects start as Nothing.
    ''' </summary>
    Private CWatcher As StructureCellWatcher
    Private Navigator As StructureModelNavigator

End Class
End Namespace
