' Chooses which format settings add-in name to use from a saved setting, and runs an Excel macro
' addressed by workbook and macro name.
Imports Microsoft.Office.Interop.Excel
Imports System.Math

Namespace ExcelAddIn
Module mod_run
    Public clave As String = "<CLAVE>"

    Public Sub WhatFormatFile()
        On Error Resume Next
        ' A missing setting returns "", which selects the non-64 file name.
        Dim TDO As String = GetSetting("XAD", "XAD", "XAD", "")
        If TDO = "Win64" Then
            Semipath0 = "Format_SettingsEMB64.xlam"
        Else
            Semipath0 = "Format_SettingsEMB.xlam"
        End If
    End Sub

    Public Sub RunProcedureVBA(ByVal wbkMacro1 As String, ByVal Macroname1 As String)
        ' The workbook name is quoted because it may contain spaces, for example 'Book
        ' 1.xlam'!Macro.
        Dim Strmacro As String = "'" & wbkMacro1 & "'!" & Macroname1
        On Error Resume Next
        oxl.Run(Strmacro)
    End Sub

End Module
End Namespace
