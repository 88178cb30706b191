' Presents a two-option consolidator wizard start page. On load, CheckModels scans every workbook
' in audit_general.XL for a sheet named Consolidator and enables optList only if one is found;
' then optNew is preselected. Changing either option rewrites the window title. Next hides this
' form and opens frmFastCons0 or frmConsWiz5, depending on which option is checked. The
' designer-wired handlers simply forward to the parameterless subs.
Imports Excel = Microsoft.Office.Interop.Excel

Namespace ExcelAddIn
Public Class frmConsWiz0

    Private Sub cmdHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdHelp.Click

    End Sub

    Private Sub cmdConsolidate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdConsolidate.Click

    End Sub

    Private Sub frmConsWiz0_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call UserForm_Initialize()
    End Sub
    Private Sub cmdCancel_Click()
        Me.Close()
    End Sub
    Private Sub cmdHelp_Click()

    End Sub
    Private Sub cmdNext_Click()
        Me.Hide()
        Dim frmFast As frmFastCons0
        Dim _boolean As Boolean
        _boolean = True
        ' Select Case True runs the first case whose comparison holds, so optNew is tested before
        ' optList.
        Select Case True
            Case _boolean = Me.optNew.Checked
                frmFast = New frmFastCons0
                frmFast.Show()
            Case _boolean = Me.optList.Checked
                Dim frm As frmConsWiz5
                frm = New frmConsWiz5
                frm.Show()

        End Select
    End Sub

    Private Sub CommandButton1_Click()
        On Error Resume Next
    End Sub

    Private Sub optList_Click()
        Me.Text = "Consolidator Wizard Step 1 of 2 - Select an option in order to use Spreadsheet Consolidator."
    End Sub
    Private Sub optNew_Click()
        Me.Text = "Consolidator Wizard - Select an option in order to use Spreadsheet Consolidator."
    End Sub

    Private Sub UserForm_Initialize()
        Call CheckModels()
        ' Setting Checked raises optNew_CheckedChanged, which sets the initial title.
        Me.optNew.Checked = True
    End Sub


    Public Sub CheckModels()
        ' Sheets("Consolidator") raises an error for a workbook without that sheet, and execution
        ' carries on with ws unchanged.
        On Error Resume Next


        Dim wb As Excel.Workbook
        Dim ws As Excel.Worksheet
        Dim pass As Boolean
        'Called by UserForm_Initialize

        For Each wb In audit_general.XL.Workbooks
            ' Reset before each lookup so that a failed lookup leaves ws as Nothing.
            ws = Nothing

            ws = wb.Sheets("Consolidator")
            If Not ws Is Nothing Then
                pass = True
                Exit For
            End If

        Next wb
        ' pass stays False when no workbook is open or when none has the sheet.
        If pass = True Then
            optList.Enabled = True

        Else

            optList.Enabled = False


        End If


    End Sub

    Private Sub optNew_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optNew.CheckedChanged
        Call optNew_Click()
    End Sub

    Private Sub optList_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optList.CheckedChanged
        Call optList_Click()
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Call cmdCancel_Click()

    End Sub

    Private Sub cmdNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNext.Click
        Call cmdNext_Click()
    End Sub
End Class
End Namespace
