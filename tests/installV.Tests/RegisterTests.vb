Imports System.Net
Imports System.Reflection
Imports install_V
Imports install_V.ExcelAddIn

''' <summary>
''' frm_register against the registration stand-in (stubs/RegServer), started here on a free port
''' of 127.0.0.1 with the program's RegHost setting pointed at it. The message boxes are read and
''' closed as they come up.
''' </summary>
Public Class RegisterTests
    Implements IDisposable

    ''' <summary>
    ''' A fresh folder per test instance under the temp directory, so the request log read by
    ''' Requests only holds requests made by this test; Dispose deletes it with its contents.
    ''' </summary>
    Private ReadOnly dataDir As String = Path.Combine(Path.GetTempPath(), "regserver-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly listener As HttpListener
    ''' <summary>
    ''' Text of each message box in the order CloseMessageBox closed them; the invalid-entry cases
    ''' expect exactly one.
    ''' </summary>
    Private ReadOnly messages As New List(Of String)
    Private ReadOnly RegHost As String

    ''' <summary>
    ''' Binding to port 0 lets the system pick a free loopback port; the probe is stopped only to
    ''' read that number and hand it to RegServer.Start.
    ''' </summary>
    Public Sub New()
        Dim probe As New Sockets.TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        Dim port As Integer = CType(probe.LocalEndpoint, IPEndPoint).Port
        probe.Stop()
        listener = Global.RegServer.RegServer.Start(port, dataDir)
        RegHost = "http://127.0.0.1:" & port
        ' Points frm_register in this process at the server; the child process gets the same host
        ' through its first argument instead.
        Global.install_V.My.MySettings.Default("RegHost") = RegHost
    End Sub

    ''' <summary>
    ''' xUnit makes one instance per test and calls Dispose after it, so each test gets its own
    ''' listener and folder.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        listener.Close()
        Directory.Delete(dataDir, True)
    End Sub

    ''' <summary>Fills the form as a user does and registers; returns the form.</summary>
    Private Function Register(mail As String, order As String) As frm_register
        Dim f As New frm_register()
        f.Show()
        f.txtmail.Text = mail
        f.txtorder.Text = order
        ' The timer is started before PrcRegister, because a message box would block that call;
        ' ticks still run inside the box's own message loop and close it, so PrcRegister can
        ' return.
        Dim t As New Timer() With {.Interval = 50}
        AddHandler t.Tick, AddressOf CloseMessageBox
        t.Start()
        f.PrcRegister()
        ' Without this the timer would keep ticking into later tests.
        t.Dispose()
        Return f
    End Function

    ''' <summary>
    ''' Leaves the loop after the first box it closes, because closing a form changes
    ''' Application.OpenForms during the enumeration; any further box is handled on a later tick 50
    ''' ms on.
    ''' </summary>
    Private Sub CloseMessageBox(sender As Object, e As EventArgs)
        For Each frm As Form In Application.OpenForms
            If frm.GetType().Name = "MessageBoxForm" Then
                messages.Add(CStr(frm.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(frm)))
                frm.Close()
                Exit For
            End If
        Next
    End Sub

    Private ReadOnly Property Requests As String()
        Get
            Dim log As String = Path.Combine(dataDir, "requests.log")
            ' An absent log gives an empty array, so Assert.Empty passes when no request was
            ' logged.
            Return If(File.Exists(log), File.ReadAllLines(log), New String() {})
        End Get
    End Property

    ''' <summary>
    ''' Blank or whitespace-only fields, malformed addresses and quote or equals signs in the order
    ''' number must each give one message and no request, with the form left open.
    ''' </summary>
    <Theory>
    <InlineData("", "1234", "Complete the data.")>
    <InlineData("a@b.com", "  ", "Complete the data.")>
    <InlineData("ab@com", "1234", "The email you entered is invalid.")>
    <InlineData("ab.com", "1234", "The email you entered is invalid.")>
    <InlineData("a'b@c.com", "1234", "The email you entered is invalid.")>
    <InlineData("a=b@c.com", "1234", "The email you entered is invalid.")>
    <InlineData("a<b@c.com", "1234", "The email you entered is invalid.")>
    <InlineData("a>b@c.com", "1234", "The email you entered is invalid.")>
    <InlineData("a+b@c.com", "1234", "The email you entered is invalid.")>
    <InlineData("a;b@c.com", "1234", "The email you entered is invalid.")>
    <InlineData("a(b@c.com", "1234", "The email you entered is invalid.")>
    <InlineData("a)b@c.com", "1234", "The email you entered is invalid.")>
    <InlineData("a,b@c.com", "1234", "The email you entered is invalid.")>
    <InlineData("a|b@c.com", "1234", "The email you entered is invalid.")>
    <InlineData("a b@c.com", "1234", "The email you entered is invalid.")>
    <InlineData("a@b.com", "12'34", "The Order Number you entered is invalid.")>
    <InlineData("a@b.com", "12=34", "The Order Number you entered is invalid.")>
    Public Sub InvalidEntryStopsBeforeAnyRequest(mail As String, order As String, message As String)
        Dim f As frm_register = Register(mail, order)
        Assert.Equal({message}, messages)
        Assert.Empty(Requests)
        Assert.False(f.IsDisposed)
        f.Dispose()
    End Sub

    <Fact>
    Public Sub ValidEntryReachesServerAndIsRefused()
        ' The program as started by hand, in a child process since Ok ends it with End. An invalid
        ' address is refused with the form left open to correct it; spaces around the address are
        ' allowed; the order number goes out with its dashes.
        Dim start As New Diagnostics.ProcessStartInfo("mono", String.Format("""{0}"" ""{1}"" ""ann@mail"" ""ORD-12/34#5"" "" ann.lee@mail.example "" ""ORD-12/34#5""",
            Path.Combine(Path.GetDirectoryName(GetType(RegisterTests).Assembly.Location), "installV.Child.exe"), RegHost)) With {
            .UseShellExecute = False, .RedirectStandardOutput = True}
        Dim output As String
        Using child = Diagnostics.Process.Start(start)
            ' Waits at most a minute and kills a hung child, so the run cannot stall; the output
            ' is passed to Assert.True as its failure message.
            Dim ended As Boolean = child.WaitForExit(60000)
            If Not ended Then child.Kill()
            output = child.StandardOutput.ReadToEnd()
            Assert.True(ended, output)
            Assert.Equal(0, child.ExitCode)
        End Using
        Dim req As String() = Requests
        Assert.Single(req)
        ' Tab-separated log line: the first field is skipped, the address keeps its leading space
        ' but not its trailing one, and the order number is unchanged.
        Assert.Equal({" ann.lee@mail.example", "ORD-12/34#5", "False"}, req(0).Split(ControlChars.Tab).Skip(1).Take(3))
        ' There is no "RETURNED" line, which shows the entry point never returned and the process
        ' ended through End after the second click.
        Assert.Equal({"MSGBOX The email you entered is invalid.", "MSGBOX Please check your data and communicate with - Support"}, output.Split({vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries))
        ' A refused registration must leave no key under the current user.
        Assert.Null(Microsoft.Win32.Registry.CurrentUser.OpenSubKey(m_reg_new.CKey))
    End Sub

End Class
