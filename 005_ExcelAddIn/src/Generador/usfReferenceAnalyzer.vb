' Declares the designer half of a Windows Forms user control used inside an Excel add-in: the
' child controls of a tabbed panel, the private state fields the rest of the class works with, and
' the disposal override. Every control field is declared WithEvents, so handlers elsewhere in the
' partial class can attach to it with Handles clauses. The Excel application reference is
' ReadOnly, so it can only be set in a constructor or field initializer. Dispose releases the
' designer's component container before handing off to the base control.
Imports Microsoft
Imports Microsoft.Office.Interop
Imports Excel = Microsoft.Office.Interop.Excel
Imports Microsoft.Office.Tools
Imports Microsoft.Office.Tools.Excel


Namespace Generador
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class usfReferenceAnalyzer
    Inherits System.Windows.Forms.UserControl

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Because these fields are WithEvents, assigning a new control to one of them moves any
    ''' Handles-bound event handlers from the old instance to the new one automatically.
    ''' </summary>
    Friend WithEvents Tab_Functions As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Comments As System.Windows.Forms.CheckBox
    Friend WithEvents cmdSelectCells As System.Windows.Forms.Button
    Friend WithEvents cmdColourCells As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents cmdEraseArrows As System.Windows.Forms.Button
    Friend WithEvents NextPrecedentButton As System.Windows.Forms.Button
    Friend WithEvents PreviousPrecedentButton As System.Windows.Forms.Button
    Friend WithEvents SelectAllDependentsButton As System.Windows.Forms.Button
    Friend WithEvents SelectAllPrecedentsButton As System.Windows.Forms.Button
    Friend WithEvents lblPreDep As System.Windows.Forms.Label
    Friend WithEvents UseCurrentButton As System.Windows.Forms.Button
    Friend WithEvents ClearArrows As System.Windows.Forms.Button
    Friend WithEvents cboLastAuditedCells As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents WarningsBox As System.Windows.Forms.Label
    Friend WithEvents lwxxx As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader6 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader7 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader8 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader9 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader10 As System.Windows.Forms.ColumnHeader
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents cmd_troubletest As System.Windows.Forms.Button
    Friend WithEvents cmd_Teshighlights As System.Windows.Forms.Button
    Friend WithEvents cmd_SpreadsheetMap As System.Windows.Forms.Button
    Friend WithEvents cmd_Namemanager As System.Windows.Forms.Button
    Friend WithEvents cmd_Formulatranslation As System.Windows.Forms.Button
    Friend WithEvents cmd_Quickmathematics As System.Windows.Forms.Button
    Friend WithEvents cmd_Descomposeformula As System.Windows.Forms.Button
    Friend WithEvents cmd_Linkmanager As System.Windows.Forms.Button
    Friend WithEvents btn_Chartanalysis As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents chk_include_coeficientes As System.Windows.Forms.CheckBox
    Friend WithEvents lstSingle As System.Windows.Forms.ListBox
    Friend WithEvents DependentListBox As System.Windows.Forms.ComboBox
    Friend WithEvents lstAll As System.Windows.Forms.ListBox
    Friend WithEvents PrecedentListBox As System.Windows.Forms.ComboBox
    Friend WithEvents ReferenceBox As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents cmd_undo As System.Windows.Forms.Button
    Friend WithEvents cmdOverWriteIt As System.Windows.Forms.Button
    Friend WithEvents chkShowArrows As System.Windows.Forms.CheckBox
    Friend WithEvents cmd_tooltip As System.Windows.Forms.Button
    Friend WithEvents txtFormula As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lwxxx1 As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader
    Friend WithEvents refSelectCell1_Button As System.Windows.Forms.Button
    Friend WithEvents refSelectCell1 As System.Windows.Forms.TextBox
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader11 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader12 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader13 As System.Windows.Forms.ColumnHeader
    Friend WithEvents txtShowValueCell1 As System.Windows.Forms.TextBox
    ''' <summary>
    ''' NumericUpDown exposes Value as a Decimal kept between Minimum and Maximum; setting a Value
    ''' outside that range throws ArgumentOutOfRangeException, and storing it in an Integer field
    ''' needs a conversion.
    ''' </summary>
    Friend WithEvents sbPlusLess As System.Windows.Forms.NumericUpDown
    Friend WithEvents txtIncrementCell As System.Windows.Forms.TextBox
    Friend WithEvents LabelCW As System.Windows.Forms.Label

    ''' <summary>
    ''' Fields declared with Dim at class level are Private and start at their defaults: Boolean
    ''' False, Integer 0, and String Nothing rather than an empty string.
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
    '----usf addview (nuevo)
    Dim spinvalue As Integer
    '--------------------
    Dim activebook As String
    Dim cadenaFormu As String
    Dim move_lv_input1 As Boolean
    ''' <summary>
    ''' These two-dimensional arrays are declared without bounds, so they are Nothing until a ReDim
    ''' or an assignment; reading an element, Length or GetUpperBound before that throws
    ''' NullReferenceException.
    ''' </summary>
    Dim ArrayPuto1(,) As String
    Dim ArrayPuto2(,) As String

    Dim ArrayPuto11(,) As String
    Dim ArrayPuto22(,) As String
    ''' <summary>
    ''' CIndex is the only Public state field, so code outside the class can read or change it
    ''' directly; like the other Integer fields it starts at 0.
    ''' </summary>
    Public CIndex As Integer
    ' ============================================================================
    ' GLOBAL CONSTANTS
    ' ============================================================================

    Private ReadOnly _excel As Excel.Application
    Dim nomover As Boolean
    Private Seteado As Boolean
    ''' <summary>
    ''' As a Const, this worksheet name is fixed at compile time and shared by every use within the
    ''' class.
    ''' </summary>
    Private Const SHEET_AUDIT_CELLS As String = "LastAuditedCells"
    ' ============================================================================
    ' GLOBAL VARIABLES
    ' ============================================================================
    Private UpdateBoxes As Boolean
    ''' <summary>
    ''' Both references start as Nothing; calling a member on either before it is assigned throws
    ''' NullReferenceException.
    ''' </summary>
    Private CWatcher As StructureCellWatcher
    Private Navigator As StructureModelNavigator

    'UserControl reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Try/Finally makes sure the base Dispose still runs if disposing the container
        ' throws, so the control's own resources are released in every case.
        Try
            ' The container is disposed only when disposing is True, meaning a call through
            ' Dispose() and not from a finalizer, where other managed objects may already be gone;
            ' the Nothing check covers a form that never created a container.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
End Namespace
