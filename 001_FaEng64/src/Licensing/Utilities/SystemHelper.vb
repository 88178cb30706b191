Imports Microsoft.Win32
Imports System.Diagnostics.Process
Namespace Licensing.Utilities
Public Class SystemHelper


    Public Function Hola(ByVal h As String) As String
        Dim result As String
        ' The & operator turns the integer into text, so "x" becomes "x1".
        result = h & 1
        Return result
    End Function
    ''' <summary>
    ''' Each wrapper builds a new CReg, so CKey and clave always have their default values here.
    ''' </summary>
    Public Function Enabledx() As Boolean
        Dim RegObject1 As FaEng64.CReg
        RegObject1 = New FaEng64.CReg
        Dim MyValue As Boolean
        MyValue = RegObject1.Enabledx1
        Return MyValue

    End Function
    Public Function SetMgWin7WinV() As String
        Dim RegObject1 As FaEng64.CReg
        RegObject1 = New FaEng64.CReg
        Dim MyValue As String
        MyValue = RegObject1.SetMgWin7WinV1

        Return MyValue

    End Function
    Public Function prcCheckedRefundMyMoney_WhatTheHelp() As String
        Dim RegObject1 As FaEng64.CReg
        RegObject1 = New FaEng64.CReg
        Dim MyValue As String
        MyValue = RegObject1.prcCheckedRefundMyMoney_WhatTheHelp1
        Return MyValue


    End Function
    Public Function IslicensedVersion() As Boolean
        Dim RegObject1 As FaEng64.CReg
        RegObject1 = New FaEng64.CReg
        Dim MyValue As Boolean
        ' The underlying call can write the "L" start date on first use.
        MyValue = RegObject1.IslicensedVersion1

        Return MyValue
    End Function
    Public Sub prcLink(ByVal TheUrl As String)
        Dim RegObject1 As FaEng64.CReg
        RegObject1 = New FaEng64.CReg
        RegObject1.prcLink1(TheUrl)
    End Sub

    Public Sub ShellDelete(ByVal Thepath As String)

        On Error Resume Next
        ' File.Delete raises no error for a path that doesn't exist. Any other error is ignored
        ' because of On Error Resume Next.
        IO.File.Delete(Thepath)
    End Sub

    Public Sub SDeletebyPath(ByVal Thepath As String)

        On Error Resume Next
        IO.File.Delete(Thepath)
    End Sub
    Public Sub MoveBook(ByVal FileToMove As String, ByVal MoveLocation As String)
        ' Unlike the delete helpers, this one lets exceptions reach the caller.
        IO.File.Move(FileToMove, MoveLocation)

    End Sub
    Public Function DefaultPrinterInfo() As String
        ' A new PrinterSettings starts out targeting the default printer.
        Dim psd As New System.Drawing.Printing.PrinterSettings
        Return (psd.PrinterName)
    End Function
    Public Function Get_Printers_local() As String
        'return string list of system printers
        Dim sl As String
        Dim s As String
        sl = Nothing
        For Each s In System.Drawing.Printing.PrinterSettings.InstalledPrinters
            ' Each name is put in front, so the list is in reverse order and ends with a comma.
            ' For printers A then B it becomes "B,A,", which Mid trims to "B,A".
            sl = s & "," & sl
        Next
        If Len(sl) = 0 Then Return ""
        Return (Mid(sl, 1, Len(sl) - 1))
    End Function
End Class
End Namespace
