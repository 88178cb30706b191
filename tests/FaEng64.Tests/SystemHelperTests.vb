Imports Microsoft.Win32
Imports Licensing.Utilities

' Licensing.Utilities.SystemHelper as a VBA workbook uses it; each test starts from a registry
' without the product's keys (the run's registry is a fresh temporary folder).
Public Class SystemHelperTests
    ''' <summary>
    ''' Key under HKEY_CLASSES_ROOT that holds the values L, T and Sec the helper reads and writes.
    ''' </summary>
    Const CKey As String = "cmdf"
    Const RefundKey As String = "FAENG.S-4-8-12-754837842006"
    ReadOnly helper As New SystemHelper

    Public Sub New()
        ' False keeps the delete quiet when the key is absent, so each test starts with no dates
        ' or markers whatever test ran before it.
        Registry.ClassesRoot.DeleteSubKeyTree(CKey, False)
        Registry.ClassesRoot.DeleteSubKeyTree(RefundKey, False)
    End Sub

    Private Shared Sub SetValue(name As String, value As String)
        Registry.SetValue("HKEY_CLASSES_ROOT\" & CKey, name, value)
    End Sub

    Private Shared Function DaysAgo(days As Integer) As String
        ' Same month-day-year layout as DateString, so dates written here compare with the ones
        ' the helper writes itself.
        Return Format(Date.Today.AddDays(-days), "MM-dd-yyyy")
    End Function

    <Fact>
    Public Sub Hola_AppendsOne()
        Assert.Equal("x1", helper.Hola("x"))
    End Sub

    <Fact>
    Public Sub FreshMachine_WritesFirstUseDateAndIsInsideTheWindow()
        Assert.True(helper.IslicensedVersion())
        ' The first check on a fresh registry records today as L; the second call then finds that
        ' date and still passes.
        Assert.Equal(DateString, Registry.GetValue("HKEY_CLASSES_ROOT\" & CKey, "L", Nothing))
        Assert.True(helper.IslicensedVersion())
        Assert.True(helper.Enabledx())
        Assert.StartsWith("It seems your system", helper.SetMgWin7WinV())
    End Sub

    <Fact>
    Public Sub LicenceValue_ADatePastTheWindowIsRefused()
        SetValue("L", DaysAgo(6))
        ' Six days back already falls outside the window for L, which is therefore shorter than
        ' the 15-day trial.
        Assert.False(helper.IslicensedVersion())
    End Sub

    <Fact>
    Public Sub TrialWindow_FirstUseDatePastFifteenDays()
        SetValue("L", DaysAgo(6))
        Assert.False(helper.Enabledx())
        ' Enabledx writes today as T when none is stored, so the trial clock starts on the first
        ' call.
        Assert.Equal(DateString, Registry.GetValue("HKEY_CLASSES_ROOT\" & CKey, "T", Nothing))
        ' the helper counts the days from the time of day now, rounded: 14 days ago is past the window after noon
        SetValue("T", DaysAgo(13))
        Assert.False(helper.Enabledx())
        SetValue("T", DaysAgo(15))
        ' Fifteen days back is past the window at any hour, so True here means the trial has
        ' ended.
        Assert.True(helper.Enabledx())
        Assert.StartsWith("The 15 day trial period has expired.", helper.SetMgWin7WinV())
    End Sub

    <Fact>
    Public Sub SecMarker_EndsTheTrial()
        SetValue("L", DaysAgo(6))
        SetValue("T", DateString)
        SetValue("Sec", "End")
        ' The Sec marker wins even though T is dated today, well inside the window.
        Assert.True(helper.Enabledx())
    End Sub

    <Fact>
    Public Sub RefundKey_ReturnsTheRefundValue()
        Assert.True(String.IsNullOrEmpty(helper.prcCheckedRefundMyMoney_WhatTheHelp()))
        Registry.ClassesRoot.CreateSubKey(RefundKey).Close()
        Assert.Equal("JABS.S4812754837842006.IFAENG", helper.prcCheckedRefundMyMoney_WhatTheHelp())
    End Sub

    <Fact>
    Public Sub Files_MoveThenDelete_MissingFileIsNoError()
        Dim file As String = IO.Path.GetTempFileName()
        helper.MoveBook(file, file & ".xlsm")
        Assert.True(IO.File.Exists(file & ".xlsm"))
        helper.ShellDelete(file & ".xlsm")
        Assert.False(IO.File.Exists(file & ".xlsm"))
        IO.File.WriteAllText(file, "")
        helper.SDeletebyPath(file)
        Assert.False(IO.File.Exists(file))
        ' A second delete of a file already gone must not throw; the test passes simply by
        ' returning.
        helper.SDeletebyPath(file)
    End Sub

    <Fact>
    Public Sub Printers_ListAndDefault()
        Dim names As New List(Of String)
        For Each s As String In Drawing.Printing.PrinterSettings.InstalledPrinters
            ' Inserting at 0 reverses the enumeration order, so the helper must list the printers
            ' last-enumerated first, joined with commas.
            names.Insert(0, s)
        Next
        Assert.Equal(String.Join(",", names), helper.Get_Printers_local())
        Assert.Equal(New Drawing.Printing.PrinterSettings().PrinterName, helper.DefaultPrinterInfo())
    End Sub

    <Fact>
    Public Sub PrcLink_StartsTheTarget()
        Dim dir As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString())
        IO.Directory.CreateDirectory(dir)
        Dim script As String = IO.Path.Combine(dir, "open.sh")
        IO.File.WriteAllText(script, "#!/bin/sh" & vbLf & "touch """ & dir & "/opened""" & vbLf)
        ' The script touches a marker file so that its start can be observed; chmod gives it the
        ' execute bit it needs to be started directly.
        Diagnostics.Process.Start("chmod", "+x """ & script & """").WaitForExit()
        helper.prcLink(script)
        Dim waited As Integer = 0
        ' Polls for up to 5000 ms in 50 ms steps, since the started process runs on its own and
        ' may finish after prcLink returns.
        While Not IO.File.Exists(IO.Path.Combine(dir, "opened")) AndAlso waited < 5000
            Threading.Thread.Sleep(50) : waited += 50
        End While
        Assert.True(IO.File.Exists(IO.Path.Combine(dir, "opened")))
    End Sub
End Class
