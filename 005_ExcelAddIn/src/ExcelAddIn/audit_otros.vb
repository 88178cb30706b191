' Forwards menu commands to macros kept in a separate add-in workbook by building a qualified
' macro name and passing it to XL.Run. Each forwarding sub picks the workbook extension and macro
' name from XL.Version and writes them into the shared module fields before the call, so those
' fields hold only the latest call's values. Errors are suppressed in every forwarding sub. The
' last sub reads the active cell's comment directly.
Imports Microsoft.Office.Interop
Namespace ExcelAddIn
Module audit_otros


    ''' <summary>
    ''' Overwritten by every forwarding sub just before XL.Run, so it holds the target macro name of
    ''' the most recent call.
    ''' </summary>
    Public procedurex As String
    ''' <summary>
    ''' The initial value is replaced on each forwarding call according to the version check.
    ''' </summary>
    Public exten As String = ".xlam"
    Public Const TRANSLATOR_BAR As String = "Formula's translation bar"


    Public Sub Show_frmHighLights1()
        ' Any failure, such as XL.Run not finding the workbook or macro, is ignored and the sub
        ' returns without a message.
        On Error Resume Next


        ' Val reads the leading number of the version string, so "16.0" gives 16 and selects
        ' ".xlam" with the _debug macro, while "11.0" gives 11, which is not above 11, and selects
        ' ".xla".
        If Val(XL.Version) > 11 Then
            exten = ".xlam"
            procedurex = "Show_frmHighLights_debug"
        Else
            exten = ".xla"
            procedurex = "Show_frmHighLights"
        End If


        ' The workbook part is wrapped in single quotes so names with spaces still resolve;
        ' version 16 gives the add-in name plus ".xlam" in quotes, then
        ' "!Show_frmHighLights_debug".
        XL.Run("'" & NAME_ADDIN & exten & "'!" & procedurex)
    End Sub

    Public Sub Show_frmAuditorTroubleTest1()
        On Error Resume Next

        If Val(XL.Version) > 11 Then
            exten = ".xlam"
            procedurex = "Show_frmAuditorTroubleTest_debug"
        Else
            exten = ".xla"
            procedurex = "Show_frmAuditorTroubleTest"
        End If

        XL.Run("'" & NAME_ADDIN & exten & "'!" & procedurex)
    End Sub

    Public Sub Show_frmAuditorSpreadsheetMap1()
        On Error Resume Next


        If Val(XL.Version) > 11 Then
            exten = ".xlam"
            procedurex = "Show_frmAuditorSpreadsheetMap_debug"
        Else
            exten = ".xla"
            procedurex = "Show_frmAuditorSpreadsheetMap"
        End If


        XL.Run("'" & NAME_ADDIN & exten & "'!" & procedurex)


    End Sub

    Public Sub prcNamesManager1()
        On Error Resume Next

        If Val(XL.Version) > 11 Then
            exten = ".xlam"
            procedurex = "prcNamesManager_debug"
        Else
            exten = ".xla"
            procedurex = "prcNamesManager"
        End If


        XL.Run("'" & NAME_ADDIN & exten & "'!" & procedurex)

    End Sub

    Public Sub prcLinksManager1()
        On Error Resume Next

        If Val(XL.Version) > 11 Then
            exten = ".xlam"
            procedurex = "prcLinkManager_debug"
        Else
            exten = ".xla"
            procedurex = "prcLinkManager"
        End If

        XL.Run("'" & NAME_ADDIN & exten & "'!" & procedurex)

    End Sub

    Public Sub traslation_bars()
        On Error Resume Next


        If Val(XL.Version) > 11 Then
            exten = ".xlam"
            procedurex = "prcToolbarFormulaAnalyzer_debug"
        Else
            exten = ".xla"
            procedurex = "prcToolbarFormulaAnalyzer"
        End If


        XL.Run("'" & NAME_ADDIN & exten & "'!" & procedurex)

    End Sub
    Public Sub prcChartAnalysis1()
        On Error Resume Next


        If Val(XL.Version) > 11 Then
            exten = ".xlam"
            procedurex = "prcChartAnalysis_debug"
        Else
            exten = ".xla"
            procedurex = "prcChartAnalysis"
        End If


        XL.Run("'" & NAME_ADDIN & exten & "'!" & procedurex)

    End Sub

    Public Sub prcDecomposeFormula1()
        On Error Resume Next


        If Val(XL.Version) > 11 Then
            exten = ".xlam"
            procedurex = "prcDecomposeFormula_debug"
        Else
            exten = ".xla"
            procedurex = "prcDecomposeFormula"
        End If

        XL.Run("'" & NAME_ADDIN & exten & "'!" & procedurex)

    End Sub

    Public Sub prcQuickMathematics1()
        On Error Resume Next


        If Val(XL.Version) > 11 Then
            exten = ".xlam"
            procedurex = "prcQuickMat_debug"
        Else
            exten = ".xla"
            procedurex = "prcQuickMathematics"
        End If


        XL.Run("'" & NAME_ADDIN & exten & "'!" & procedurex)


    End Sub

    Public Sub prcAuditingToolbar1()
        On Error Resume Next

        If Val(XL.Version) > 11 Then
            exten = ".xlam"
            procedurex = "prcAuditingToolbar_debug"
        Else
            exten = ".xla"
            procedurex = "prcAuditingToolbar"
        End If

        XL.Run("'" & NAME_ADDIN & exten & "'!" & procedurex)

    End Sub


    ''' <summary>
    ''' Shows the active cell's comment text, or a fixed notice when the cell has none; without
    ''' error suppression here, a failure reading the active cell is raised to the caller.
    ''' </summary>
    Public Sub celdas_with_coment()
        Dim x As Excel.Comment
        x = XL.ActiveCell.Comment
        If x Is Nothing Then
            MsgBox("no comment in cell")
        Else
            MsgBox(x.Text)
        End If

    End Sub


End Module
End Namespace
