' Tests of ImagesWin's download job (DownloadsWS) against the stand-in image service, and of its start.
' DownloadFiles and the start reach End, so they run in the child process ImagesWin.Child.
Public Class DownloadsWSTests
    Implements IDisposable

    ''' <summary>
    ''' Only non-public instance members are matched, so each field and method reached with these
    ''' flags below must be non-public on the form.
    ''' </summary>
    Const Flags = BindingFlags.Instance Or BindingFlags.NonPublic
    ''' <summary>
    ''' A fresh random folder for each test instance, created here and deleted with everything in it
    ''' by Dispose.
    ''' </summary>
    Private ReadOnly work As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName
    ''' <summary>
    ''' Folder of the test assembly, where the child executable and the service's data folder are
    ''' looked up.
    ''' </summary>
    Private ReadOnly bin As String = Path.GetDirectoryName(GetType(DownloadsWSTests).Assembly.Location)

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(work, True)
    End Sub

    ' Runs ImagesWin.Child with these arguments; returns what it printed.
    Private Function RunChild(ByVal ParamArray args() As String) As String
        ' Each argument is wrapped in double quotes so paths with spaces stay one argument; the
        ' child runs under mono.
        Dim start As New Diagnostics.ProcessStartInfo("mono", """" & Path.Combine(bin, "ImagesWin.Child.exe") & """ " & String.Join(" ", args.Select(Function(a) """" & a & """"))) With {
            .UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True}
        Using child = Diagnostics.Process.Start(start)
            ' Standard error is drained asynchronously while standard output is read to the end;
            ' reading both one after the other could block once the child fills the unread pipe.
            Dim errors = child.StandardError.ReadToEndAsync()
            Dim output = child.StandardOutput.ReadToEnd()
            ' The 60 s timeout turns a hung child, e.g. one with a message box left open, into a
            ' failed assertion instead of a stuck run.
            Assert.True(child.WaitForExit(60000), "the child did not end")
            Return output & errors.Result
        End Using
    End Function

    ' Downloads with the category setting given, from the stand-in serving the stub's data folder.
    Private Function Download(ByVal category As String) As String
        Dim port As Integer
        Dim probe As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        ' Port 0 lets the system pick a free port; the probe is stopped at once so the server can
        ' bind that port.
        probe.Start() : port = CType(probe.LocalEndpoint, Net.IPEndPoint).Port : probe.Stop()
        ' The image service runs only for the child's run and is disposed once RunChild returns.
        Using New ImagesService.Server("http://127.0.0.1:" & port & "/", Path.Combine(bin, "data"))
            ' The child takes its arguments in order: service URL, target folder, category, and
            ' stores them before calling DownloadFiles.
            Return RunChild("download", "http://127.0.0.1:" & port & "/ImagesService.asmx", work, category)
        End Using
    End Function

    Private Function Extract(ByVal zip As String, ByVal folder As String) As Boolean
        Dim form As New ImagesWin.DownloadsWS
        GetType(ImagesWin.DownloadsWS).GetField("PasteZipFileTo", Flags).SetValue(form, zip)
        ' Invoke returns the method's result boxed as Object, hence the CBool; an exception inside
        ' would arrive wrapped in TargetInvocationException.
        Return CBool(GetType(ImagesWin.DownloadsWS).GetMethod("ExtractArchive", Flags).Invoke(form, New Object() {folder}))
    End Function

    Private Sub WriteZip(ByVal zip As String, ByVal ParamArray names() As String)
        Using stream As New ICSharpCode.SharpZipLib.Zip.ZipOutputStream(File.Create(zip))
            For Each name In names
                stream.PutNextEntry(New ICSharpCode.SharpZipLib.Zip.ZipEntry(name))
                ' Each entry's content is its own name in ASCII, so any file written can be told
                ' apart.
                Dim bytes = Text.Encoding.ASCII.GetBytes(name)
                stream.Write(bytes, 0, bytes.Length)
            Next
        End Using
    End Sub

    <Fact>
    Public Sub DownloadOfCategoryUnpacksItsFilesIntoTheFolder()
        Dim output = Download("2")
        Assert.Contains("MSGBOX Download Image's Gallery|The operation has been finished.", output)
        ' No RETURNED line means DownloadFiles ended the process rather than returning to the
        ' child's Main.
        Assert.DoesNotContain("RETURNED", output)
        For Each name In {"arrow.png", "star.png", "signs/stop.png"}
            ' Files are compared byte for byte with the category's folder, including one in a
            ' subfolder.
            Assert.Equal(File.ReadAllBytes(Path.Combine(bin, "data", "2", name)), File.ReadAllBytes(Path.Combine(work, name)))
        Next
        ' flower.png is one of category 1's files, so its absence shows only category 2 was
        ' fetched.
        Assert.False(File.Exists(Path.Combine(work, "flower.png")))
    End Sub

    <Fact>
    Public Sub EmptyCategorySettingDownloadsCategoryOne()
        Dim output = Download("")
        Assert.Contains("The operation has been finished.", output)
        For Each name In {"flower.png", "tree.png", "borders/frame.png"}
            Assert.True(File.Exists(Path.Combine(work, name)), name)
        Next
        Assert.False(File.Exists(Path.Combine(work, "arrow.png")))
    End Sub

    <Fact>
    Public Sub DownloadWithTheServiceDownShowsTheErrorMessage()
        Dim probe As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        ' A free port is taken but nothing listens on it, so the child's call to the service
        ' fails.
        probe.Start() : Dim port = CType(probe.LocalEndpoint, Net.IPEndPoint).Port : probe.Stop()
        Dim output = RunChild("download", "http://127.0.0.1:" & port & "/ImagesService.asmx", work, "1")
        Assert.Contains("MSGBOX Download Image's Gallery|An unexpected error has occured. ", output)
    End Sub

    <Fact>
    Public Sub UnlicensedStartShowsTheLicenceMessageAndEnds()
        Dim output = RunChild("start")
        Assert.Contains("MSGBOX Model Builder for Excel|You need to license the product in order to gain access to this functionality", output)
        Assert.DoesNotContain("RETURNED", output)
        Assert.Null(Microsoft.Win32.Registry.ClassesRoot.OpenSubKey("cmdxmb.20"))
    End Sub

    <Fact>
    Public Sub ZipEntriesWhosePathLeavesTheFolderAreNotWritten()
        Dim folder = Path.Combine(work, "img")
        ' Three entries leave the folder: a plain ../, a subfolder undone by two .., and a sibling
        ' whose name starts with img; ok.txt and deep/in.txt stay inside.
        WriteZip(Path.Combine(work, "x.zip"), "ok.txt", "../evil.txt", "sub/../../evil2.txt", "../img2/a.txt", "deep/in.txt")
        Assert.True(Extract(Path.Combine(work, "x.zip"), folder))
        Assert.True(File.Exists(Path.Combine(folder, "ok.txt")))
        Assert.True(File.Exists(Path.Combine(folder, "deep", "in.txt")))
        Assert.False(File.Exists(Path.Combine(work, "evil.txt")))
        Assert.False(File.Exists(Path.Combine(work, "evil2.txt")))
        Assert.False(Directory.Exists(Path.Combine(work, "img2")))
    End Sub

    <Fact>
    Public Sub ZipCutInItsSecondEntryHeaderEndsExtractionWithFalse()
        Dim zip = Path.Combine(work, "x.zip")
        WriteZip(zip, "ok.txt", "next.txt")
        Dim bytes = File.ReadAllBytes(zip)
        ' The search for the local file header signature starts at offset 4, so the first entry's
        ' header at offset 0 is skipped.
        Dim second = Text.Encoding.ASCII.GetString(bytes).IndexOf("PK" & ChrW(3) & ChrW(4), 4)
        ' Cutting 10 bytes into that header leaves the first entry whole and the second header
        ' incomplete.
        File.WriteAllBytes(zip, bytes.Take(second + 10).ToArray())
        Assert.False(Extract(zip, Path.Combine(work, "img")))
        ' The first entry is written before the failure is met, so extraction is not
        ' all-or-nothing.
        Assert.True(File.Exists(Path.Combine(work, "img", "ok.txt")))
    End Sub

    <Fact>
    Public Sub SaveFileIntoAMissingFolderFails()
        Dim form As New ImagesWin.DownloadsWS
        GetType(ImagesWin.DownloadsWS).GetField("PasteZipFileTo", Flags).SetValue(form, Path.Combine(work, "missing", "x.zip"))
        ' The missing folder makes SaveFile return False rather than throw, since a thrown
        ' exception would surface from Invoke instead.
        Assert.False(CBool(GetType(ImagesWin.DownloadsWS).GetMethod("SaveFile", Flags).Invoke(form, New Object() {New Byte() {1, 2}})))
    End Sub
End Class
