Imports Microsoft.Win32
Imports Xad64.Addin

' Xad64.Addin.AddinEntry as a VBA workbook uses it; each test starts from a registry
' without the product's keys (the run's registry is a fresh temporary folder).
' Here Enabledx True means the trial has ended (no licence, "Sec" marker, or first-use date out of the window).
Public Class AddinEntryTests
    ''' <summary>
    ''' Key that AddinEntry reads; it differs from the other helper's key but holds the same value
    ''' names L, T and Sec.
    ''' </summary>
    Const CKey As String = "cmdXAD.23"
    Const RefundKey As String = "XLXAD-12-32468147854"
    ReadOnly entry As New AddinEntry

    Public Sub New()
        ' Both keys go, the second being the one whose mere presence
        ' prcCheckedRefundMyMoney_WhatTheHelp checks; False keeps the delete quiet when a key is
        ' absent.
        Registry.ClassesRoot.DeleteSubKeyTree(CKey, False)
        Registry.ClassesRoot.DeleteSubKeyTree(RefundKey, False)
    End Sub

    Private Shared Sub SetValue(name As String, value As String)
        Registry.SetValue("HKEY_CLASSES_ROOT\" & CKey, name, value)
    End Sub

    Private Shared Function DaysAgo(days As Integer) As String
        Return Format(Date.Today.AddDays(-days), "MM-dd-yyyy")
    End Function

    <Fact>
    Public Sub Hola_AppendsOne()
        Assert.Equal("x1", entry.Hola("x"))
    End Sub

    <Fact>
    Public Sub FreshMachine_NoDateNoLicence()
        ' With no T stored at all, Enabledx already reports True, the ended state, before any
        ' first-use date exists.
        Assert.False(entry.IslicensedVersion())
        Assert.True(entry.Enabledx())
        Assert.StartsWith("It seems your system", entry.SetMgWin7WinV())
    End Sub

    <Fact>
    Public Sub LicenceValue_AWrongValueIsRefused()
        ' A short non-date string is enough to show that an L value the entry does not expect is
        ' refused.
        SetValue("L", "f")
        Assert.False(entry.IslicensedVersion())
    End Sub

    <Fact>
    Public Sub TrialWindow_FirstUseDatePastFifteenDays()
        ' The boundary lies between 14 and 15 days back: 14 is still inside the window, 15 is out.
        SetValue("T", DaysAgo(14))
        Assert.False(entry.Enabledx())
        SetValue("T", DaysAgo(15))
        Assert.True(entry.Enabledx())
        Assert.StartsWith("The 15 day trial period has expired.", entry.SetMgWin7WinV())
    End Sub

    <Fact>
    Public Sub SecMarker_EndsTheTrial()
        SetValue("T", DateString)
        SetValue("Sec", "End")
        Assert.True(entry.Enabledx())
    End Sub

    <Fact>
    Public Sub RefundKey_ReturnsTheRefundValue()
        Assert.True(String.IsNullOrEmpty(entry.prcCheckedRefundMyMoney_WhatTheHelp()))
        Registry.ClassesRoot.CreateSubKey(RefundKey).Close()
        Assert.Equal("RFDXADJABS. ", entry.prcCheckedRefundMyMoney_WhatTheHelp())
    End Sub

    <Fact>
    Public Sub Files_MoveThenDelete_MissingFileIsNoError()
        Dim file As String = IO.Path.GetTempFileName()
        entry.MoveBook(file, file & ".xlsm")
        Assert.True(IO.File.Exists(file & ".xlsm"))
        entry.ShellDelete(file & ".xlsm")
        Assert.False(IO.File.Exists(file & ".xlsm"))
        IO.File.WriteAllText(file, "")
        entry.SDeletebyPath(file)
        Assert.False(IO.File.Exists(file))
        ' Deleting the already-removed file again must return without raising.
        entry.SDeletebyPath(file)
    End Sub

    <Fact>
    Public Sub Screen_SizeOfThePrimaryScreen()
        Dim bounds = Windows.Forms.Screen.PrimaryScreen.Bounds
        ' The sizes come from the primary screen's full bounds, not its working area, so a taskbar
        ' is included.
        Assert.Equal(bounds.Width, entry.ScreenWidth())
        Assert.Equal(bounds.Height, entry.ScreenHeight())
    End Sub

    <Fact>
    Public Sub PrcLink_StartsTheTarget()
        Dim dir As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString())
        IO.Directory.CreateDirectory(dir)
        Dim script As String = IO.Path.Combine(dir, "open.sh")
        IO.File.WriteAllText(script, "#!/bin/sh" & vbLf & "touch """ & dir & "/opened""" & vbLf)
        Diagnostics.Process.Start("chmod", "+x """ & script & """").WaitForExit()
        entry.prcLink(script)
        Dim waited As Integer = 0
        ' Polls up to 5000 ms in 50 ms steps; the script runs in its own process, so the marker
        ' can appear after prcLink returns.
        While Not IO.File.Exists(IO.Path.Combine(dir, "opened")) AndAlso waited < 5000
            Threading.Thread.Sleep(50) : waited += 50
        End While
        Assert.True(IO.File.Exists(IO.Path.Combine(dir, "opened")))
    End Sub
End Class
