Imports System.Net
Imports System.Windows.Forms
Imports Microsoft.Win32

''' <summary>
''' The SIT ribbon's commands behind the 15-day trial gate, and the registration form.
''' Each test starts on a registry without the add-in's key, as on a first use.
''' </summary>
<Collection("host")>
Public Class RibbonTests
    Implements IDisposable

    Private ReadOnly h As AddInHost

    Public Sub New(h As AddInHost)
        Me.h = h
        Dispose()
        h.Messages.Clear()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Registry.CurrentUser.DeleteSubKeyTree(ExcelAddIn.m_reg_new.CKey, False)
    End Sub

    <Theory>
    <InlineData("Button1", "SIT.OCX", "ShowWizardSIT")>
    <InlineData("SplitButton1", "SIT.OCX", "QuickInsert")>
    <InlineData("Button10", "SIT.OCX", "QuickInsert_settings")>
    <InlineData("Button11", "SIT.OCX", "ShowDelete")>
    <InlineData("Button8", "SIT_TOOLS.OCX", "ShowSizeTranpose")>
    <InlineData("Button9", "SIT_TOOLS.OCX", "resizeobjects")>
    Public Sub CommandInTheTrialRunsTheToolMacro(button As String, book As String, macro As String)
        h.Answering(Sub() h.Click(button))
        Assert.Empty(h.Messages)
        Assert.EndsWith(book & "!" & macro & "()", h.App.MacroLog.Last())
        Assert.Equal(book, h.App.Workbooks(book).Name)
        ' The first use is dated today, so the trial goes on.
        Assert.Equal(Format(Today, "yyyy-M-d"), Registry.GetValue("HKEY_CURRENT_USER\" & ExcelAddIn.m_reg_new.CKey, ExcelAddIn.m_reg_new.clave2T, Nothing))
    End Sub

    <Fact>
    Public Sub CommandAfterTheTrialShowsTheMessageOnly()
        Registry.SetValue("HKEY_CURRENT_USER\" & ExcelAddIn.m_reg_new.CKey, ExcelAddIn.m_reg_new.clave2T, Format(Today.AddDays(-16), "yyyy-M-d"))
        Dim calls As Integer = h.App.MacroLog.Count
        h.Answering(Sub() h.Click("Button8"))
        Assert.Equal({"The 15 days trial is finished"}, h.Messages)
        Assert.Equal(calls, h.App.MacroLog.Count)
        ' The add-in marks the trial as finished for good.
        Assert.Equal("End", Registry.GetValue("HKEY_CURRENT_USER\" & ExcelAddIn.m_reg_new.CKey, "Sec", Nothing))
    End Sub

    <Fact>
    Public Sub HelpWithoutItsFileSaysSo()
        h.Answering(Sub() h.Click("Button3"))
        Assert.Equal({"File Does Not Exist"}, h.Messages)
    End Sub

    ''' <summary>Clicks Register, fills the form with mail and order and presses OK; returns the requests the stand-in got.</summary>
    Private Function Register(mail As String, order As String) As String()
        Dim probe As New Sockets.TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        Dim port As Integer = CType(probe.LocalEndpoint, IPEndPoint).Port
        probe.Stop()
        Dim data As String = Path.Combine(Path.GetTempPath(), "regserver-" & Guid.NewGuid().ToString("N"))
        Dim listener = Global.RegServer.RegServer.Start(port, data)
        ExcelAddIn.MySettings.Default("RegHost") = "http://127.0.0.1:" & port
        Dim shown As Generador.frm_register = Nothing
        Try
            h.Answering(Sub() h.Click("Button5"),
                Sub(f As Form)
                    If shown IsNot Nothing OrElse TypeOf f IsNot Generador.frm_register Then Exit Sub
                    shown = CType(f, Generador.frm_register)
                    shown.txtmail.Text = mail
                    shown.txtorder.Text = order
                    ' Pressed once this tick is over, so that the timer answers the message boxes it brings.
                    shown.BeginInvoke(Sub()
                                          shown.Button1.PerformClick()
                                          shown.Close()
                                      End Sub)
                End Sub)
            Dim log As String = Path.Combine(data, "requests.log")
            Return If(File.Exists(log), File.ReadAllLines(log), New String() {})
        Finally
            ' Disposed here rather than by the finalizer, whose shutdown of Mono's browser stand-in
            ' would race the next form's hidden WebBrowser.
            If shown IsNot Nothing Then shown.Dispose()
            listener.Close()
            Directory.Delete(data, True)
        End Try
    End Function

    <Theory>
    <InlineData("someone@example.com", " ", "Complete the data.")>
    <InlineData("someone@example", "12-34", "The email you entered is invalid.")>
    <InlineData("some'one@example.com", "12-34", "The email you entered is invalid.")>
    <InlineData("some<one@example.com", "12-34", "The email you entered is invalid.")>
    <InlineData("some;one@example.com", "12-34", "The email you entered is invalid.")>
    <InlineData("some one@example.com", "12-34", "The email you entered is invalid.")>
    <InlineData("someone@example.com", "12=34", "The Order Number you entered is invalid.")>
    Public Sub RegistrationWithInvalidDataSendsNothing(mail As String, order As String, message As String)
        Assert.Empty(Register(mail, order))
        Assert.Equal({message}, h.Messages)
    End Sub

    <Fact>
    Public Sub RegistrationIsRefusedByTheServer()
        Dim requests = Register("someone@example.com", "SIT-1234")
        Assert.Contains(vbTab & "someone@example.com" & vbTab & "SIT-1234" & vbTab, Assert.Single(requests))
        Assert.Equal({"Please check your data and communicate with - Support"}, h.Messages)
        Assert.Null(Registry.GetValue("HKEY_CURRENT_USER\" & ExcelAddIn.m_reg_new.CKey, ExcelAddIn.m_reg_new.claveL, Nothing))
    End Sub
End Class
