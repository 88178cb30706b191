'Downloads the images from the web service
Imports Microsoft.Win32

Public Class CReg

        ''' <summary>
        ''' Opens SubKey with write access and copies the named value into Value, returning True.
        ''' Any failure returns False and leaves Value unchanged. A missing value still returns
        ''' True, with Value set to Nothing.
        ''' </summary>
        Public Shared Function ReadValue(ByVal ParentKey As RegistryKey, ByVal SubKey As String, ByVal ValueName As String, ByRef Value As Object) As Boolean
            Dim objReg As RegistryKey
            Try
                objReg = ParentKey.OpenSubKey(SubKey, True)
                ' Throwing here sends a missing key to the same False return as any other failure.
                If objReg Is Nothing Then Throw New Exception("La Key del registro no existe")
                Value = objReg.GetValue(ValueName)
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function
End Class

Public Class DownloadsWS
    Const NameAddin = "Model Builder for Excel"
    Dim PasteZipFileTo As String
    Dim UnzipImagesIn As String

    Dim t As Integer

    ''' <summary>
    ''' Disables both buttons so a second download cannot start. It then runs DownloadFiles on a
    ''' separate thread and starts the progress animation, so the form keeps handling events during
    ''' the download.
    ''' </summary>
    Private Sub btnImages_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnImages.Click
        Control.CheckForIllegalCrossThreadCalls = False

        btnImages.Enabled = False
        btn_close.Enabled = False
        Me.ClientSize = New System.Drawing.Size(350, 330)
        Dim thread As New Threading.Thread(AddressOf DownloadFiles)
        thread.Start()
        StartTimer()

    End Sub
    Private Sub StartTimer()
        Timer1.Enabled = True
    End Sub
    ''' <summary>
    ''' Reads the category setting and fetches the archive bytes for it from the service. It writes
    ''' them to PasteZipFileTo, then extracts them into UnzipImagesIn. Each outcome is reported in a
    ''' message box, and the application ends afterwards in every case.
    ''' </summary>
    Private Sub DownloadFiles()
        Dim selectedIndex As Integer
        Dim ws As New ImagesWin.ImagesWS.cImages
        ' An empty or missing setting falls back to category 1. A non-numeric stored value makes
        ' CInt throw here, before the Try below is entered.
        If Not GetSetting(NameAddin, "spWeb", "category", "") = "" Then
            selectedIndex = CInt(GetSetting(NameAddin, "spWeb", "category", ""))
        Else
            selectedIndex = 1
        End If


        Try
            Dim content() = ws.ReturnImages(selectedIndex)
            ' Extraction starts only after SaveFile has written the whole archive. SaveFile
            ' reports failure by returning False rather than throwing.
            Dim result As Boolean = SaveFile(content)
            If result = True Then
                If ExtractArchive(UnzipImagesIn) Then
                    Timer1.Enabled = False
                    MsgBox("The operation has been finished.", vbInformation, "Download Image's Gallery")
                Else
                    ' The downloaded zip stays at PasteZipFileTo, so the message can point the
                    ' user to it.
                    MsgBox("Can't unzip the downloaded files. Please, do it manually. Path:" & PasteZipFileTo, vbInformation, "Download Image's Gallery")
                End If
            Else
                Timer1.Enabled = False
                MsgBox("An unexpected error has occured. ", vbInformation, "Download Image's Gallery")
            End If
        Catch ex As Exception
            Timer1.Enabled = False
            MsgBox("An unexpected error has occured. ", vbInformation, "Download Image's Gallery")
        End Try
        End

    End Sub

    ''' <summary>
    ''' Reads the archive at PasteZipFileTo one entry at a time and writes each entry under
    ''' ExtractDir, creating folders as needed. It returns False if advancing to the next entry
    ''' fails, and True once every entry has been read. Other exceptions reach the caller after the
    ''' Finally closes both streams.
    ''' </summary>
    Private Function ExtractArchive(ByVal ExtractDir As String) As Boolean
        Dim numbytes As Integer = 1
        Dim fs As System.IO.FileStream = Nothing
        Dim ZipStream As New ICSharpCode.SharpZipLib.Zip.ZipInputStream(New System.IO.FileStream(PasteZipFileTo, IO.FileMode.Open, IO.FileAccess.Read))
        Dim TheEntry As ICSharpCode.SharpZipLib.Zip.ZipEntry = Nothing
        Try
            TheEntry = ZipStream.GetNextEntry()

            IO.Directory.CreateDirectory(ExtractDir)

            While (Not TheEntry Is Nothing)

                If TheEntry.IsDirectory Then
                    ' Entries whose names resolve outside ExtractDir, such as "..\a.txt", are
                    ' skipped rather than written.
                    If IsInsideFolder(ExtractDir, ExtractDir + "\" + TheEntry.Name) Then
                        IO.Directory.CreateDirectory(ExtractDir + "\" + TheEntry.Name)
                    End If
                ElseIf IsInsideFolder(ExtractDir, ExtractDir + "\" + TheEntry.Name) Then
                    ' The parent folder is created here because an archive need not list a
                    ' directory entry before the files inside it.
                    If Not IO.Directory.Exists(ExtractDir + "\" + IO.Path.GetDirectoryName(TheEntry.Name)) Then
                        IO.Directory.CreateDirectory(ExtractDir + "\" + IO.Path.GetDirectoryName(TheEntry.Name))
                    End If

                    fs = New System.IO.FileStream(ExtractDir + "\" + TheEntry.Name, IO.FileMode.Create, IO.FileAccess.Write)

                    Dim bytes(4096) As Byte
                    Dim numbytes2 As Integer
                    ' Copies the entry in chunks of up to 4096 bytes. Read returns 0 at the end of
                    ' the current entry, not at the end of the archive.
                    numbytes2 = ZipStream.Read(bytes, 0, 4096)
                    While (numbytes2 > 0)
                        fs.Write(bytes, 0, numbytes2)
                        numbytes2 = ZipStream.Read(bytes, 0, 4096)
                    End While
                    fs.Close()
                End If
                Try
                    TheEntry = ZipStream.GetNextEntry()
                Catch ex As Exception
                    TheEntry = Nothing
                    Return False
                End Try
            End While

            Return True
        Finally
            If Not ZipStream Is Nothing Then ZipStream.Close()
            ' fs may already have been closed after the last entry. Closing a FileStream a second
            ' time has no effect.
            If Not fs Is Nothing Then fs.Close()
        End Try
    End Function

    ''' <summary>
    ''' Resolves both paths to absolute form and accepts TargetPath only if it is BaseDir itself or
    ''' lies beneath it, ignoring case. For example, base "C:\img" becomes "C:\img\", and
    ''' "C:\img\..\x.txt" resolves to "C:\x.txt", so the result is False. "C:\imgs\a" also fails,
    ''' because the trailing separator is part of the prefix. Paths that GetFullPath rejects return
    ''' False.
    ''' </summary>
    Private Function IsInsideFolder(ByVal BaseDir As String, ByVal TargetPath As String) As Boolean
        Try
            Dim basePath As String = IO.Path.GetFullPath(BaseDir).TrimEnd(IO.Path.DirectorySeparatorChar, IO.Path.AltDirectorySeparatorChar) & IO.Path.DirectorySeparatorChar
            Dim fullTarget As String = IO.Path.GetFullPath(TargetPath)
            Return fullTarget.StartsWith(basePath, StringComparison.OrdinalIgnoreCase) OrElse (fullTarget.TrimEnd(IO.Path.DirectorySeparatorChar, IO.Path.AltDirectorySeparatorChar) & IO.Path.DirectorySeparatorChar).Equals(basePath, StringComparison.OrdinalIgnoreCase)
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Overwrites PasteZipFileTo with the whole byte array. Any error, including a Nothing array,
    ''' yields False, and the Finally block still closes the stream.
    ''' </summary>
    Private Function SaveFile(ByVal Content() As Byte) As Boolean
        Dim fs As System.IO.FileStream = Nothing
        Try
            'ruta y nombre del archivo
            fs = System.IO.File.Open(PasteZipFileTo, System.IO.FileMode.Create, System.IO.FileAccess.Write)

            Dim TamanoArchivo As Long = Content.Length
            fs.Write(Content, 0, TamanoArchivo)
            fs.Flush()

            Return True
        Catch ex As Exception
            Return False
        Finally
            If Not IsNothing(fs) Then
                fs.Close()
            End If
        End Try
    End Function


    ''' <summary>
    ''' Ends the application unless the value "L" exists under the named HKEY_CLASSES_ROOT key.
    ''' Otherwise it derives both the zip file path and the extraction folder from the "imagews"
    ''' setting.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim licensed As Boolean
        Dim objvalue As Object = Nothing
        CReg.ReadValue(Registry.ClassesRoot, "cmdxmb.20", "L", objvalue)

        ' A missing key or value leaves objvalue as Nothing, so licensed stays False.
        If objvalue <> Nothing Then
            licensed = True
        End If

        If Not licensed = True Then
            MsgBox("You need to license the product in order to gain access to this functionality", MsgBoxStyle.Information, NameAddin)
            End
        End If
        ' The zip file is written into the same folder that the images are extracted to.
        PasteZipFileTo = GetSetting(NameAddin, "spWeb", "imagews", "") & "\x.zip"
        UnzipImagesIn = GetSetting(NameAddin, "spWeb", "imagews", "")
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' Adds 10 on each tick and wraps after 100, so the values assigned run 10, 20 … 100 and
        ' then 10 again. This is an activity indicator, not a measure of download progress.
        t += 10
        If t > 100 Then
            t = 10
        End If
        ProgressBar1.Value = t
    End Sub

    ''' <summary>
    ''' End stops the whole process at once, including a download thread that is still running.
    ''' </summary>
    Private Sub btn_close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_close.Click
        End
    End Sub
End Class
