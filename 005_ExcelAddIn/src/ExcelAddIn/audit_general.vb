' Holds the add-in's shared state: the Excel application, the reference-analyzer control cu and
' the BLOCK.JAB workbook wbCRT. It also has helpers that build and open that workbook's path and
' check whether workbooks or ranges exist. Within this code only check_wb assigns wbCRT and
' rutaCr, so it must run before prcRunMyTool1 builds paths from wbCRT. Most helpers swallow errors
' and report failure through a False or empty result.
Imports Excel = Microsoft.Office.Interop.Excel

Namespace ExcelAddIn
Module audit_general
    Public Const REG_SZ As Byte = 1
    Private Const WBCR As String = "BLOCK.JAB"
    Private Const Semipath As String = "\resources\BLOCK.JAB"
    Public XL As Excel.Application = Generador.Globals.ThisAddIn.Application
    ''' <summary>
    ''' This is captured once when the module's fields initialize and is not refreshed on later
    ''' selection changes.
    ''' </summary>
    Public XLselection As Excel.Range = XL.Selection
    Public NAME_ADDIN As String = "Model Builder for Excel"
    Public FullNam As String = NAME_ADDIN & ".xlam"
    Public Color1
    Public tp As Microsoft.Office.Tools.CustomTaskPane
    Public cu As New usfReferenceAnalyzer(XL)
    Public wbCRT As Excel.Workbook
    Public VarReferenceBox As String

    Public refedit1 As String
    Public refedit2 As String

    Public cr As usfReferenceAnalyzer
    Public kk As Long

    Sub prcBrowser()
        On Error Resume Next
        create_panel()
    End Sub

    Sub create_panel1(ByVal usc)
        On Error Resume Next
        Dim ttx
        ttx = usc.visible
        ' Flips visibility and then restores it, so the control ends as it started.
        usc.visible = Not usc.visible
        usc.visible = ttx
    End Sub

    Sub create_panel()
        On Error Resume Next
        tp = Generador.Globals.ThisAddIn.CustomTaskPanes.Add(cu, "Audit - Panel DT")
        Dim opt1 As String
        opt1 = GetSetting("opt", "opt", "opt1", "")
        ' Only the exact value "on" shows the pane. The setting is then reset to "off", so the
        ' next call starts hidden unless something sets it on again.
        If opt1 = "on" Then
            tp.Visible = True
        Else
            tp.Visible = False
        End If
        SaveSetting("opt", "opt", "opt1", "off")
    End Sub

    Function check_wb() As Boolean
        On Error Resume Next
        audit_mdlReferenceAnalizer.rutaCr = retrieve_path()

        If Not fxIsWorkbookOpen(WBCR) Then
            XL.DisplayAlerts = False
            open_CR(audit_mdlReferenceAnalizer.rutaCr)
            XL.DisplayAlerts = True
        End If
        wbCRT = XL.Workbooks(WBCR)
        ' If retrieve_path failed, its assignment was skipped and it returned Nothing, so True
        ' here signals that no path was found, not success.
        If audit_mdlReferenceAnalizer.rutaCr = Nothing Then check_wb = True
    End Function

    Function retrieve_path() As String
        On Error Resume Next
        retrieve_path = XL.AddIns(NAME_ADDIN).Path & Semipath
    End Function

    Function open_CR(retrieve_path As String) As Excel.Workbook
        On Error Resume Next
        open_CR = XL.Workbooks.Open(retrieve_path)
    End Function

    Function check_openWB(namewb As String) As Boolean
        On Error Resume Next
        Dim tmp As String
        tmp = XL.Workbooks(namewb).Name

        ' When the lookup fails, the assignment is skipped and tmp stays Nothing.
        If Not tmp Is Nothing Then check_openWB = True
        Err.Clear()
    End Function
    Sub show_dialog_colors()
        Dim col As New usfColor
        col.Show()
    End Sub

    Sub show_dialog_colors_click()
        Dim col As New usfColor
        col.Show()
    End Sub

    Function fxIsWorkbookOpen(Filename As String) As Boolean
        Dim wbBook As Excel.Workbook
        On Error Resume Next
        wbBook = XL.Workbooks(Filename)
        If Err.Number = 0 Then fxIsWorkbookOpen = True
        On Error GoTo 0
        wbBook = Nothing
    End Function

    Function Isrange(rng As String) As Boolean
        On Error Resume Next
        Dim rango As Excel.Range
        rango = XL.Range(rng)
        If Err.Number = 0 Then Isrange = True
        rango = Nothing
    End Function

End Module
End Namespace
