Imports System.Windows.Forms.TabControl
Imports VB = Microsoft.VisualBasic
Imports Microsoft.Office.Core
Imports system.Xml
Imports System.Windows.Forms

Namespace ExcelAddIn
Partial Public Class usfReferenceAnalyzer
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Keeps the Excel application for the panel, then builds its controls.
    ''' </summary>
    Sub New(ByVal excel As Microsoft.Office.Interop.Excel.Application)
        _excel = excel
        Me.InitializeComponent()
    End Sub

    Private Sub propertyGrid_PropertyValueChanged(ByVal s As Object, ByVal e As PropertyValueChangedEventArgs)
        refSelectCell.Invalidate()
        refSelectCell.Focus()

        refSelectCell1.Invalidate()
        refSelectCell1.Focus()
    End Sub
    '*******************************************************
    'NAME:  usf_Referencewindow
    'SCOPE: User form Analyzes a cell giving the selected range
    'PARAMETERS: None
    'RETURNS: Precedents AND dependents of a cell
    'COMMENTS: We use a global variable to Begin the active cell and
    'then maintain state between the precedent and dependent buttons,
    'arrow drawing, ec.
    '********************************************************


    Sub user_Control_initia()
        BeginTheTool = True
        lstAll.MultiColumn = True
        lstSingle.MultiColumn = True

        Doit(True) ''use current cell
        SelectAllPrecedentsButton1_Click() ''default action is precedents
        txtFormula.Text = XL.ActiveCell.Formula
        cmd_undo.Enabled = False
    End Sub

    Sub UserControl1_Load()

        If check_wb Then Exit Sub
        check_registro()


        user_Control_initia()

        UseCurrentButton1_Click() ''and... GO!
        If Not XL.Range(cboLastAuditedCells.Text).HasFormula Then lwxxx.Items.Clear()

    End Sub

    Sub check_registro()
        ''--------------------------------------------------------------------------------------
        ''Panels
        On Error Resume Next
        ' This is a shared setting, so it turns off the cross-thread check for every control in
        ' the process, not only this panel.
        Control.CheckForIllegalCrossThreadCalls = False
        ' Maps the saved option to a tab: 3 to 0, 2 to 1, 1 to 2, 4 to 3. Any other number leaves
        ' the designer's selected tab in place.
        Select Case CByte(GetSetting("opt", "opt", "opt"))
            Case 3
                Me.Tab_Functions.SelectedIndex = 0
            Case 1
                Me.Tab_Functions.SelectedIndex = 2
            Case 2
                Me.Tab_Functions.SelectedIndex = 1
            Case 4
                Me.Tab_Functions.SelectedIndex = 3
        End Select
    End Sub

    Sub Hideorejas()

    End Sub

    Private Sub UserControl1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Hideorejas()
        HideBtn()
        UserControl1_Load()

        ' Tab 3 does not need the workbook lists, so they are only loaded for the other tabs.
        If Me.Tab_Functions.SelectedIndex = 3 Then Exit Sub
        load_wbks()
    End Sub

    Sub HideBtn()
        On Error Resume Next
        Dim panel As String
        ' The default "ADDIN" and any unknown edition name fall into the last branch, which shows
        ' all three tools.
        panel = GetSetting("Panels", "Panel", "ADDIN")
        If panel = "Model Builder for Excel" Then
            cmd_troubletest.Visible = False
            cmd_Teshighlights.Visible = False
            cmd_SpreadsheetMap.Visible = False
        ElseIf panel = "Dashboard Tools" Then
            GroupBox5.Visible = False

        Else
            cmd_troubletest.Visible = True
            cmd_Teshighlights.Visible = True
            cmd_SpreadsheetMap.Visible = True

        End If

    End Sub

    Sub UseCurrentButton_Click()
        On Error Resume Next

        ' Clears the previous trace results so entries from the last audited cell never mix with
        ' the new ones.
        arrayDataNueva = Nothing
        arrayData = Nothing
        lwxxx1.Items.Clear()
        lwxxx.Items.Clear()
        ' Unlike UseCurrentButton1_Click, the "?" mode is only switched to precedents when the
        ' audited cell has a formula.
        If XL.Range(cboLastAuditedCells.Text).HasFormula Then
            If Me.lblPreDep.Text = "?" Then lblPreDep.Text = "P"
        End If

        ''Comment : obtains formula of active cell; erases formula in both boxes
        txtFormula.Text = ""
        txtFormula.Text = XL.ActiveCell.Formula


        'triangles
        XL.Selection.Parent.ClearArrows()


        'True indicates that we are beginning a new set of arrows
        Doit(True) ''should use current selection
        If lblPreDep.Text = "P" Then
            ' This goes through the checked handler, so it needs Seteado and a formula in
            ' ReferenceBox unless the start-up flag is still set.
            SelectAllPrecedentsButton_Click()
        ElseIf lblPreDep.Text = "D" Then
            SelectAllDependentsButton_Click()
        End If


        ' Keeps the address just audited once the trace has run.
        cadenaFormu = cboLastAuditedCells.Text

    End Sub

    Sub UseCurrentButton1_Click()
        On Error Resume Next

        arrayDataNueva = Nothing
        arrayData = Nothing
        lwxxx1.Items.Clear()
        lwxxx.Items.Clear()

        ' Always defaults the "?" mode to precedents, even for a cell with no formula.
        If Me.lblPreDep.Text = "?" Then lblPreDep.Text = "P"


        ''Comment : obtains formula of active cell; erases formula in both boxes
        txtFormula.Text = ""
        txtFormula.Text = XL.ActiveCell.Formula

        ''modelBuilder triangles
        XL.Selection.Parent.ClearArrows()

        'True indicates that we are beginning a new set of arrows
        Doit(True) ''should use current selection
        If lblPreDep.Text = "P" Then
            SelectAllPrecedentsButton1_Click()
        ElseIf lblPreDep.Text = "D" Then
            SelectAllDependentsButton_Click()
        End If

        cadenaFormu = cboLastAuditedCells.Text


    End Sub

    Private Sub UseCurrentButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UseCurrentButton.Click
        UseCurrentButton_Click()

    End Sub

    Private Sub SelectAllPrecedentsButton1_Click()
        On Error Resume Next

        chkShowArrows.Checked = False
        Me.lblPreDep.Text = "P"
        audit_mdlReferenceAnalizer.ThePrecedents = True
        ''Modular approach
        TraceCells("P")
        Me.txtFormula.Text = XL.ActiveCell.Formula


        ' Clears the start-up flag after the first trace, so later clicks show the usual prompts.
        audit_mdlReferenceAnalizer.BeginTheTool = False

    End Sub
    Private Sub SelectAllPrecedentsButton_Click()
        On Error Resume Next
        chkShowArrows.Checked = False
        If Not Seteado Then
            ' During start-up the prompts are skipped and execution jumps straight to the flag
            ' reset.
            If audit_mdlReferenceAnalizer.BeginTheTool = True Then GoTo ERR_
            MsgBox("You should first press the 'Set' button to evaluate the active cell.", MsgBoxStyle.Exclamation)
            Exit Sub
        End If


        If Not XL.Range(ReferenceBox.Text).HasFormula Then
            If audit_mdlReferenceAnalizer.BeginTheTool = True Then GoTo ERR_
            MsgBox("Select a cell that contains a valid formula or press the 'Set' button to evaluate a cell.", MsgBoxStyle.Exclamation, NAME_ADDIN)
            ' Undo is only offered when a previous formula has been stored.
            If audit_cells_references_new.MyformulaUndo <> "" Then cmd_undo.Enabled = True
            Exit Sub
        Else
            Me.lblPreDep.Text = "P"
            audit_mdlReferenceAnalizer.ThePrecedents = True
            ''Modular approach
            TraceCells("P")
            Me.txtFormula.Text = XL.ActiveCell.Formula
        End If

' This point is reached both after a normal trace and from the start-up jumps, so the flag is
' always cleared on the way out.
ERR_:
        BeginTheTool = False

    End Sub

End Class
End Namespace
