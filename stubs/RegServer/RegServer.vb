' Stand-in for the product registration server that m_reg_new.WebRegister calls
' (GET <RegHost>/ocx/Main/<e-mail>/<order number>/<suite>). It runs on 127.0.0.1, records every
' registration request in requests.log in its data folder and, being a licence server stand-in,
' refuses every one: it never answers with a key.
' Usage: RegServer [port] [data folder]   (defaults: 8720, ./regserver-data)
Public Module RegServer

    Public Const Refusal As String = "REFUSED"

    Private dataDir As String

    Sub Main(ByVal args() As String)
        Dim port As Integer = If(args.Length > 0, CInt(args(0)), 8720)
        Start(port, If(args.Length > 1, args(1), "regserver-data"))
        Console.WriteLine("registration stand-in on http://127.0.0.1:" & port & "/, log in " & Path.Combine(dataDir, "requests.log"))
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub

    ''' <summary>Starts listening on 127.0.0.1:port; requests are recorded in dataFolder\requests.log.</summary>
    Public Function Start(ByVal port As Integer, ByVal dataFolder As String) As HttpListener
        dataDir = Path.GetFullPath(dataFolder)
        Directory.CreateDirectory(dataDir)
        Dim listener As New HttpListener()
        listener.Prefixes.Add("http://127.0.0.1:" & port & "/")
        listener.Start()
        listener.BeginGetContext(AddressOf OnRequest, listener)
        Return listener
    End Function

    Private Sub OnRequest(ByVal ar As IAsyncResult)
        Dim listener As HttpListener = CType(ar.AsyncState, HttpListener)
        Dim ctx As HttpListenerContext
        Try
            ctx = listener.EndGetContext(ar)
        Catch ex As Exception
            Exit Sub ' listener stopped
        End Try
        listener.BeginGetContext(AddressOf OnRequest, listener)

        ' The raw path keeps the escaped segments apart even when a value holds a "/".
        Dim rawPath As String = ctx.Request.RawUrl.Split("?"c)(0)
        Dim parts() As String = rawPath.Split("/"c)
        Dim status As Integer = 404
        Dim body As String = "not found"
        If parts.Length = 6 AndAlso parts(1) = "ocx" AndAlso parts(2) = "Main" Then
            Dim mail As String = Uri.UnescapeDataString(parts(3))
            Dim order As String = Uri.UnescapeDataString(parts(4))
            Dim suite As String = Uri.UnescapeDataString(parts(5))
            SyncLock GetType(RegServer)
                File.AppendAllText(Path.Combine(dataDir, "requests.log"),
                    String.Join(vbTab, Date.Now.ToString("s"), mail, order, suite, Refusal) & vbLf)
            End SyncLock
            ' No order is ever on record here, so the registration is refused.
            status = 200
            body = Refusal
        End If

        Dim bytes() As Byte = Text.Encoding.UTF8.GetBytes(body)
        ctx.Response.StatusCode = status
        ctx.Response.ContentType = "text/plain; charset=utf-8"
        ctx.Response.ContentLength64 = bytes.Length
        ctx.Response.OutputStream.Write(bytes, 0, bytes.Length)
        ctx.Response.Close()
    End Sub

End Module
