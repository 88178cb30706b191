' Child process of ImagesWin.Tests: runs the parts of ImagesWin that end the process with End.
' Each message box shown is printed as "MSGBOX caption|text" and closed, as a user would.
'   ImagesWin.Child start                          the program's start, as by hand
'   ImagesWin.Child download URL FOLDER CATEGORY   DownloadFiles with these settings and service URL
Module Child
    Const Flags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public

    Sub Main(ByVal args() As String)
        Dim program = GetType(ImagesWin.DownloadsWS).Assembly
        Dim closer As New Timer With {.Interval = 200}
        AddHandler closer.Tick, AddressOf CloseMessageBoxes
        closer.Start()
        If args(0) = "start" Then
            program.EntryPoint.Invoke(Nothing, New Object() {New String() {}})
        Else
            SaveSetting("Model Builder for Excel", "spWeb", "imagews", args(2))
            SaveSetting("Model Builder for Excel", "spWeb", "category", args(3))
            Dim settings = program.GetType("ImagesWin.My.MySettings").GetProperty("Default").GetValue(Nothing)
            settings.GetType().GetProperty("Item", New Type() {GetType(String)}).SetValue(settings, args(1), New Object() {"ImagesWin_ImagesWS_cImages"})
            ' Form1_Load sets these after the licence check, from the same setting.
            Dim form As New ImagesWin.DownloadsWS
            GetType(ImagesWin.DownloadsWS).GetField("PasteZipFileTo", Flags).SetValue(form, args(2) & "\x.zip")
            GetType(ImagesWin.DownloadsWS).GetField("UnzipImagesIn", Flags).SetValue(form, args(2))
            GetType(ImagesWin.DownloadsWS).GetMethod("DownloadFiles", Flags).Invoke(form, Nothing)
        End If
        Console.WriteLine("RETURNED")
    End Sub

    Private Sub CloseMessageBoxes(ByVal sender As Object, ByVal e As EventArgs)
        For Each box As Form In Application.OpenForms.Cast(Of Form).ToArray()
            If TypeOf box Is ImagesWin.DownloadsWS Then Continue For
            Dim text = box.GetType().GetField("msgbox_text", Flags)
            Console.WriteLine("MSGBOX " & box.Text & "|" & If(text Is Nothing, "", CStr(text.GetValue(box))))
            box.Close()
        Next
    End Sub
End Module
