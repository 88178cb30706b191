' Builds lists of image files from resource folders under RutaReg and pages them into the numbered
' PictureBoxes (H1 upward) of this user control. A main_charge routine must run first: it fills a
' 1-based path array and a parallel array of preview file names, and sets the entry count.
' btn_arrows_Click loads the arrows folder and shows the first page, and btn_next_Click shows each
' following page through Nextload24Images. Paging state is kept in fields: the page counter g, and
' the running index final that functionNewFinal advances once per slot. Before each page,
' limpiar_arrows resets the slots to a placeholder image, and CopyImageFromStream turns each file
' into an Image held in memory.
Namespace ExcelAddIn
Partial Public Class UserControl1
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Page number for the 25-per-page routine; it is raised before each display and wraps to 1
    ''' once it passes the page count.
    ''' </summary>
    Private m As Integer
    ''' <summary>
    ''' Upper index of the current 25-entry window; reset to 0 on wrap, raised by 25 per call and
    ''' capped at UBound(pathImagArrows).
    ''' </summary>
    Private p As Object
    ''' <summary>
    ''' Serves as the drawing loop index, so after a page it sits one past the last entry shown;
    ''' reset to 1 on wrap.
    ''' </summary>
    Private q As Integer
    ''' <summary>
    ''' Upper index of the current 24-entry window in Nextload24Images, handled the same way as p.
    ''' </summary>
    Private r As Object
    ''' <summary>
    ''' Set to 1 when the 24-per-page counter wraps.
    ''' </summary>
    Private t As Integer

    ''' <summary>
    ''' Moves every GroupBox inside grp_image to Left 1000 and then puts the given box at Left 2, so
    ''' only that box sits at the left edge; the box passed in is moved even if it is not inside
    ''' grp_image.
    ''' </summary>
    Public Sub move_MiniGroup(ByVal control As GroupBox)

        Dim ctrl As Control
        Dim cntrlgrp As GroupBox
        For Each ctrl In Me.grp_image.Controls
            If TypeName(ctrl).ToString = "GroupBox" Then
                cntrlgrp = DirectCast(ctrl, GroupBox)
                cntrlgrp.Left = 1000
            End If
        Next

        control.Left = 2
    End Sub
    ''' <summary>
    ''' Resetting g to 0 makes the following Nextload24Images call raise it to 1, which restarts
    ''' paging at page 1 over the freshly loaded arrows list.
    ''' </summary>
    Private Sub btn_arrows_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_arrows.Click

        g = 0
        Btn = 1

        main_charge_arrows("arrows")

        Call Nextload24Images()

    End Sub


    ''' <summary>
    ''' Shows 25 entries per call in Frame2 slots H1 to H25, taken from arraygifs, and records the
    ''' matching source paths in currentpathImagArrow; errors are skipped line by line.
    ''' </summary>
    Private Sub cmd_next_arrows_Click()

        On Error Resume Next

        Form.CheckForIllegalCrossThreadCalls = False
        Dim v As Integer
        Dim m1 As Integer
        Dim D As Integer
        ' Rounds to nearest, ties to even, and a last partial page counts: numFarrows 30 gives 1.2,
        ' so 2 pages of 25.
        v = (numFarrows / 25)

        If v * 25 < numFarrows Then
            v = v + 1
        Else
            v = v
        End If
        m1 = 1

        ' Once the page number passes v, the window and loop index restart, so the next page shown
        ' is page 1 again.
        m += 1
        If m > v Then
            p = 0
            m = 1
            q = 1
        End If


        If v = 0 Then
            v = 1
        End If
        lbl_arrows_num.Text = "Showing Pag " & m & " of " & v

        p += 25


        ' q is one past the previous page, so this clears all slots when the coming page would
        ' reach the end of the list. With UBound 30 and q at 26, 26 + 25 = 51 > 30, so page 2
        ' starts from placeholders.
        If q + 25 > UBound(pathImagArrows) Then
            limpiar_arrows()

        End If

        ' Page 2 gives p = 50 and m1 = 26, so entries 26 to 50 are drawn.
        If p > 25 Then
            m1 = p - 24
        Else
            m1 = 1
        End If

        ' With UBound 30, p drops from 50 to 30, so page 2 draws only entries 26 to 30.
        If p > UBound(pathImagArrows) Then p = UBound(pathImagArrows)

        ' The array is rebuilt from empty and grown one slot at a time, so afterwards it holds
        ' only this page's paths, indexed by slot number.
        Erase currentpathImagArrow

        For q = m1 To p

            D = D + 1
            ' D is the slot number, from 1 to 25, and matches the PictureBox name suffix.
            If D > 25 Then Exit Sub

            Dim e As Control = Nothing
            Dim U As PictureBox = Nothing


            ' If the file cannot be opened, Resume Next skips the lines that fail, and that slot
            ' keeps the image it already had.
            Dim fs As IO.FileStream = New IO.FileStream(arraygifs(q), IO.FileMode.Open, IO.FileAccess.Read)
            ' The slot is looked up by name in Frame2, so a PictureBox named H1 to H25 must exist
            ' there.
            e = Frame2.Controls("H" & D)
            U = DirectCast(e, PictureBox)
            U.ImageLocation = Nothing

            U.Image = CopyImageFromStream(fs)
            fs.Close()

            ReDim Preserve currentpathImagArrow(D)
            currentpathImagArrow(D) = pathImagArrows(q)

        Next

    End Sub

    ''' <summary>
    ''' Fills every PictureBox in Frame2 with the placeholder resources\image.gif, opened once. An
    ''' error while opening it is raised before the Try block.
    ''' </summary>
    Public Sub limpiar_arrows()
        Dim fs As IO.FileStream = Nothing
        Dim c As Control
        Dim x As String = ""

        x = RutaReg & "\resources\image.gif"
        fs = New IO.FileStream(x, IO.FileMode.Open, IO.FileAccess.Read)

        Try
            For Each c In Me.Frame2.Controls
                If TypeName(c).ToString = "PictureBox" Then
                    Dim U2 As PictureBox = DirectCast(c, PictureBox)
                    ' CopyImageFromStream reads the stream to its end, so each copy has to rewind
                    ' it first.
                    fs.Position = 0
                    U2.Image = CopyImageFromStream(fs)
                End If
            Next
        Finally
            fs.Close()
        End Try
    End Sub
    ''' <summary>
    ''' When Btn is 8 the click does nothing; otherwise it shows the next 24-entry page.
    ''' </summary>
    Private Sub btn_next_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_next.Click

        If Btn = 8 Then

        Else
            '*****The next line is necessary for the following functions.
            Nextload24Images()

        End If

    End Sub
    ''' <summary>
    ''' Clears the slots and then loads the fixed files 1.gif to 20.gif from resources\ballons into
    ''' H1 to H20.
    ''' </summary>
    Public Sub Next19ballons()

        On Error Resume Next

        limpiar_arrows()
        ' fs is reused for every file. If one open fails, fs still holds the previous closed
        ' stream, so the copy fails and is skipped, and that slot keeps the placeholder.
        Dim fs As IO.FileStream = Nothing

        fs = New IO.FileStream(RutaReg & "\resources\ballons\1.gif", IO.FileMode.Open, IO.FileAccess.Read)
        H1.Image = CopyImageFromStream(fs)
        fs.Close()

        fs = New IO.FileStream(RutaReg & "\resources\ballons\2.gif", IO.FileMode.Open, IO.FileAccess.Read)
        H2.Image = CopyImageFromStream(fs)
        fs.Close()

        fs = New IO.FileStream(RutaReg & "\resources\ballons\3.gif", IO.FileMode.Open, IO.FileAccess.Read)
        H3.Image = CopyImageFromStream(fs)
        fs.Close()

        fs = New IO.FileStream(RutaReg & "\resources\ballons\4.gif", IO.FileMode.Open, IO.FileAccess.Read)
        H4.Image = CopyImageFromStream(fs)
        fs.Close()

        fs = New IO.FileStream(RutaReg & "\resources\ballons\5.gif", IO.FileMode.Open, IO.FileAccess.Read)
        H5.Image = CopyImageFromStream(fs)
        fs.Close()

        fs = New IO.FileStream(RutaReg & "\resources\ballons\6.gif", IO.FileMode.Open, IO.FileAccess.Read)
        H6.Image = CopyImageFromStream(fs)
        fs.Close()

        fs = New IO.FileStream(RutaReg & "\resources\ballons\7.gif", IO.FileMode.Open, IO.FileAccess.Read)
        H7.Image = CopyImageFromStream(fs)
        fs.Close()

        fs = New IO.FileStream(RutaReg & "\resources\ballons\8.gif", IO.FileMode.Open, IO.FileAccess.Read)
        H8.Image = CopyImageFromStream(fs)
        fs.Close()

        fs = New IO.FileStream(RutaReg & "\resources\ballons\9.gif", IO.FileMode.Open, IO.FileAccess.Read)
        H9.Image = CopyImageFromStream(fs)
        fs.Close()

        fs = New IO.FileStream(RutaReg & "\resources\ballons\10.gif", IO.FileMode.Open, IO.FileAccess.Read)
        H10.Image = CopyImageFromStream(fs)
        fs.Close()

        fs = New IO.FileStream(RutaReg & "\resources\ballons\11.gif", IO.FileMode.Open, IO.FileAccess.Read)
        H11.Image = CopyImageFromStream(fs)
        fs.Close()

        fs = New IO.FileStream(RutaReg & "\resources\ballons\12.gif", IO.FileMode.Open, IO.FileAccess.Read)
        H12.Image = CopyImageFromStream(fs)
        fs.Close()

        fs = New IO.FileStream(RutaReg & "\resources\ballons\13.gif", IO.FileMode.Open, IO.FileAccess.Read)
        H13.Image = CopyImageFromStream(fs)
        fs.Close()

        fs = New IO.FileStream(RutaReg & "\resources\ballons\14.gif", IO.FileMode.Open, IO.FileAccess.Read)
        H14.Image = CopyImageFromStream(fs)
        fs.Close()

        fs = New IO.FileStream(RutaReg & "\resources\ballons\15.gif", IO.FileMode.Open, IO.FileAccess.Read)
        H15.Image = CopyImageFromStream(fs)
        fs.Close()

        fs = New IO.FileStream(RutaReg & "\resources\ballons\16.gif", IO.FileMode.Open, IO.FileAccess.Read)
        H16.Image = CopyImageFromStream(fs)
        fs.Close()

        fs = New IO.FileStream(RutaReg & "\resources\ballons\17.gif", IO.FileMode.Open, IO.FileAccess.Read)
        H17.Image = CopyImageFromStream(fs)
        fs.Close()

        fs = New IO.FileStream(RutaReg & "\resources\ballons\18.gif", IO.FileMode.Open, IO.FileAccess.Read)
        H18.Image = CopyImageFromStream(fs)
        fs.Close()

        fs = New IO.FileStream(RutaReg & "\resources\ballons\19.gif", IO.FileMode.Open, IO.FileAccess.Read)
        H19.Image = CopyImageFromStream(fs)
        fs.Close()

        fs = New IO.FileStream(RutaReg & "\resources\ballons\20.gif", IO.FileMode.Open, IO.FileAccess.Read)
        H20.Image = CopyImageFromStream(fs)
        fs.Close()


    End Sub

    ''' <summary>
    ''' Shows the next page of up to 24 entries from arraygifs in slots H1 to H24, using g as the
    ''' page counter and final as the running index into arraygifs.
    ''' </summary>
    Public Sub Nextload24Images()

        On Error Resume Next
        Dim v As Integer
        Dim m1 As Integer

        ' numFarrows is one above the file count. Assigning the Double quotient to an Integer rounds
        ' to nearest, ties to even; a quotient above the rounded count adds the last, partial page:
        ' 31 files give 1.29, so 2 pages.
        v = ((numFarrows - 1) / 24)

        If (numFarrows - 1) / 24 > v Then
            v = v + 1
        Else
            v = v
        End If

        m1 = 1

        ' g moves forward one page per call and wraps to 1 past the last page, which also resets
        ' final.
        g = g + 1
        If g > v Then
            r = 0
            g = 1
            t = 1
            final = 0


        End If


        ' Page 1 always restarts final, so functionNewFinal assigns slot numbers directly.
        If g = 1 Then final = 0

        ' With no entries the quotient is 0; the label still reports one page.
        If v = 0 Then v = 1

        lbl_arrows_num.Text = "Showing Pag " & g & " of " & v

        r += 24


        ' Clearing before filling means that slots left unfilled on a short last page show the
        ' placeholder rather than the previous page's images.
        limpiar_arrows()


        If r > 24 Then
            m1 = r - 23
        Else
            m1 = 1
        End If

        If r > UBound(pathImagArrows) Then r = UBound(pathImagArrows)


        Dim fs As IO.FileStream = Nothing
        Dim cGif As Byte
        cGif = g - 1


        ' Each guard tests final before functionNewFinal moves it. On page 1, slot k shows
        ' arraygifs(k). On later pages each slot takes the next index, so page 2 continues from 25
        ' if page 1 filled all 24 slots.
        If final <= UBound(arraygifs) Then

            ' g is passed as a Byte, so a page number above 255 would overflow the conversion.
            fs = functionNewFinal(g, 1)
            H1.Image = CopyImageFromStream(fs)
            fs.Close()
        End If

        If final <= UBound(arraygifs) Then
            fs = functionNewFinal(g, 2)
            H2.Image = CopyImageFromStream(fs)
            fs.Close()
        End If


        If final <= UBound(arraygifs) Then
            fs = functionNewFinal(g, 3)
            H3.Image = CopyImageFromStream(fs)
            fs.Close()

        End If

        If final <= UBound(arraygifs) Then
            fs = functionNewFinal(g, 4)

            H4.Image = CopyImageFromStream(fs)
            fs.Close()

        End If

        If final <= UBound(arraygifs) Then

            fs = functionNewFinal(g, 5)
            H5.Image = CopyImageFromStream(fs)
            fs.Close()

        End If

        If final <= UBound(arraygifs) Then

            fs = functionNewFinal(g, 6)
            H6.Image = CopyImageFromStream(fs)
            fs.Close()

        End If

        If final <= UBound(arraygifs) Then

            fs = functionNewFinal(g, 7)
            H7.Image = CopyImageFromStream(fs)
            fs.Close()

        End If

        If final <= UBound(arraygifs) Then


            fs = functionNewFinal(g, 8)
            H8.Image = CopyImageFromStream(fs)
            fs.Close()

        End If


        If final <= UBound(arraygifs) Then

            fs = functionNewFinal(g, 9)
            H9.Image = CopyImageFromStream(fs)
            fs.Close()

        End If

        If final <= UBound(arraygifs) Then


            fs = functionNewFinal(g, 10)
            H10.Image = CopyImageFromStream(fs)
            fs.Close()

        End If


        If final <= UBound(arraygifs) Then


            fs = functionNewFinal(g, 11)
            H11.Image = CopyImageFromStream(fs)
            fs.Close()

        End If


        If final <= UBound(arraygifs) Then


            fs = functionNewFinal(g, 12)
            H12.Image = CopyImageFromStream(fs)
            fs.Close()

        End If


        If final <= UBound(arraygifs) Then

            fs = functionNewFinal(g, 13)
            H13.Image = CopyImageFromStream(fs)
            fs.Close()

        End If

        If final <= UBound(arraygifs) Then

            fs = functionNewFinal(g, 14)
            H14.Image = CopyImageFromStream(fs)
            fs.Close()

        End If

        ' From slot 15 on, the guard uses a strict comparison against UBound(arraygifs), while
        ' slots 1 to 14 use <=.
        If final < UBound(arraygifs) Then

            fs = functionNewFinal(g, 15)
            H15.Image = CopyImageFromStream(fs)
            fs.Close()

        End If

        If final < UBound(arraygifs) Then

            fs = functionNewFinal(g, 16)
            H16.Image = CopyImageFromStream(fs)
            fs.Close()

        End If

        If final < UBound(arraygifs) Then

            fs = functionNewFinal(g, 17)
            H17.Image = CopyImageFromStream(fs)
            fs.Close()

        End If

        If final < UBound(arraygifs) Then

            fs = functionNewFinal(g, 18)
            H18.Image = CopyImageFromStream(fs)
            fs.Close()

        End If


        If final < UBound(arraygifs) Then

            fs = functionNewFinal(g, 19)
            H19.Image = CopyImageFromStream(fs)
            fs.Close()

        End If

        If final < UBound(arraygifs) Then

            fs = functionNewFinal(g, 20)
            H20.Image = CopyImageFromStream(fs)
            fs.Close()

        End If


        If final < UBound(arraygifs) Then

            fs = functionNewFinal(g, 21)
            H21.Image = CopyImageFromStream(fs)
            fs.Close()

        End If

        If final < UBound(arraygifs) Then


            fs = functionNewFinal(g, 22)
            H22.Image = CopyImageFromStream(fs)
            fs.Close()

        End If

        If final < UBound(arraygifs) Then

            fs = functionNewFinal(g, 23)
            H23.Image = CopyImageFromStream(fs)
            fs.Close()

        End If

        If final < UBound(arraygifs) Then

            fs = functionNewFinal(g, 24)
            H24.Image = CopyImageFromStream(fs)
            fs.Close()

        End If


    End Sub

    ''' <summary>
    ''' Copies the file from its current position into a MemoryStream and builds the Image from
    ''' that. Image.FromStream needs its stream to stay open for the life of the image, so copying
    ''' lets the caller close the file right away.
    ''' </summary>
    Private Function CopyImageFromStream(ByVal fs As IO.FileStream) As Image
        Dim ms As New IO.MemoryStream()
        fs.CopyTo(ms)
        ms.Position = 0
        Return Image.FromStream(ms)
    End Function

    ''' <summary>
    ''' On page 1 the index is set to the slot number; on later pages the shared final goes up by
    ''' one per call. The returned stream is left open for the caller to close.
    ''' </summary>
    Public Function functionNewFinal(ByVal g1 As Byte, ByVal itemc As Byte) As IO.FileStream
        If g1 > 1 Then
            final += 1
        Else
            final = itemc
        End If
        ' final is updated before the file is opened, so a failed open still uses up that index.
        Return New IO.FileStream(arraygifs(final), IO.FileMode.Open, IO.FileAccess.Read)

    End Function

    ''' <summary>
    ''' Collects the .png files and then the .emf files of the folder into pathImagArrows, starting
    ''' at index 1, with the order that GetFiles returns. It then builds arraygifs with the same
    ''' indices, naming the preview file for each entry.
    ''' </summary>
    Public Sub main_charge_arrows(ByVal folder As String)

        On Error Resume Next
        Dim n As Integer
        Erase pathImagArrows
        Dim i As String
        Dim name As String
        Dim arraygif As String
        i = RutaReg & "\resources\" & folder
        numFarrows = 0

        Dim dir As System.IO.DirectoryInfo = New System.IO.DirectoryInfo(i)
        Dim files() As System.IO.FileInfo = dir.GetFiles("*.png")
        Dim files1() As System.IO.FileInfo = dir.GetFiles("*.emf")
        ' Counting starts at 1, so numFarrows ends one above the number of files found. For 30
        ' files it ends at 31.
        numFarrows = 1
        For Each file As IO.FileInfo In files

            ReDim Preserve pathImagArrows(numFarrows)
            pathImagArrows(numFarrows) = file.FullName
            numFarrows += 1
        Next

        For Each file As IO.FileInfo In files1

            ReDim Preserve pathImagArrows(numFarrows)
            pathImagArrows(numFarrows) = file.FullName
            numFarrows += 1
        Next


        n = 1

        files = Nothing
        ' Preview names use .gif if the folder holds any .gif file, and .jpg otherwise.
        files = dir.GetFiles("*.gif")
        If files.Length = 0 Then
            arraygif = ".jpg"
        Else
            arraygif = ".gif"
        End If
        For n = 1 To UBound(pathImagArrows)

            ReDim Preserve arraygifs(n)
            ' Replace is case-sensitive here and changes every occurrence in the full path, so
            ' x.PNG is left unchanged.
            name = Replace(pathImagArrows(n), ".emf", arraygif)
            name = Replace(name, ".png", arraygif)
            arraygifs(n) = name
        Next

    End Sub

    ''' <summary>
    ''' Works like main_charge_arrows but also erases the highlight arrays first, and counts in numF
    ''' rather than numFarrows.
    ''' </summary>
    Public Sub main_charge_General(ByVal folder As String)

        On Error Resume Next
        Dim N As Integer
        Dim i As Integer
        Dim name As String
        Erase pathImagArrows
        Erase pathImag
        Erase arrygifHigh
        Erase arraygifs

        pathx = RutaReg & "\resources\" & folder
        numF = 0

        Dim dir As System.IO.DirectoryInfo = New System.IO.DirectoryInfo(pathx)
        Dim files() As System.IO.FileInfo = dir.GetFiles("*.png")
        Dim files1() As System.IO.FileInfo = dir.GetFiles("*.emf")

        If files.Length = 0 Then
            files1 = dir.GetFiles("*.emf")
        End If

        numF = 1
        For Each file As IO.FileInfo In files

            ReDim Preserve pathImagArrows(numF)
            pathImagArrows(numF) = file.FullName
            numF += 1
        Next
        For Each file As IO.FileInfo In files1

            ReDim Preserve pathImagArrows(numF)
            pathImagArrows(numF) = file.FullName
            numF += 1
        Next


        N = 1

        files = Nothing
        files = dir.GetFiles("*.gif")
        If files.Length = 0 Then
            name = "jpg"
        Else
            name = "gif"
        End If
        For i = 0 To UBound(pathImagArrows) - 1
            ReDim Preserve arraygifs(N)
            ' Drops the last three characters and adds the chosen extension, which assumes a
            ' three-letter extension: C:\r\a.png becomes C:\r\a.gif.
            arraygifs(N) = Mid(pathImagArrows(N), 1, pathImagArrows(N).Length - 3) & name
            N += 1

        Next

    End Sub
    ''' <summary>
    ''' Loads resources\highlights into pathImag, starting at index 1, and builds the matching .gif
    ''' names in arrygifHigh.
    ''' </summary>
    Public Sub main_charge_highlights()

        On Error Resume Next
        Dim N As Integer
        Dim i As Integer
        Erase pathImag


        pathx = RutaReg & "\resources\highlights"
        numF = 0

        Dim dir As System.IO.DirectoryInfo = New System.IO.DirectoryInfo(pathx)
        Dim files() As System.IO.FileInfo = dir.GetFiles("*.png")
        Dim files1() As System.IO.FileInfo = dir.GetFiles("*.emf")
        If files.Length = 0 Then

            files1 = dir.GetFiles("*.emf")
        End If
        numF = 1
        For Each file As IO.FileInfo In files

            ReDim Preserve pathImag(numF)
            pathImag(numF) = file.FullName
            numF += 1
        Next
        For Each file As IO.FileInfo In files1

            ReDim Preserve pathImag(numF)
            pathImag(numF) = file.FullName
            numF += 1
        Next

        N = 1

        For i = 0 To UBound(pathImag) - 1

            ReDim Preserve arrygifHigh(N)
            ' The preview extension here is always gif, and the same three-character trim is used.
            arrygifHigh(N) = Mid(pathImag(N), 1, pathImag(N).Length - 3) & "gif"
            N += 1

        Next


    End Sub

    ''' <summary>
    ''' Rebuilds arraygifs from pathImagArrows, always with .gif names; .emf is checked first, and
    ''' .png is replaced only when no .emf occurs in the path.
    ''' </summary>
    Public Sub recharge_with_gif()
        Dim i As Integer
        Dim name As String
        ' The range starts at index 0, which the loading routines never assign, and ends at
        ' numFarrows - 1, the last entry loaded.
        For i = 0 To numFarrows - 1
            name = pathImagArrows(i)
            If InStr(name, ".emf") <> 0 Then
                name = Replace(name, ".emf", ".gif")
            Else
                name = Replace(name, ".png", ".gif")
            End If
            ReDim Preserve arraygifs(i)
            arraygifs(i) = name
        Next

    End Sub

    ''' <summary>
    ''' Values 1, 5 and 7 call reducex; 2 and 4 call reducex1; 8 and any other value do nothing.
    ''' </summary>
    Public Sub whatReduced(ByVal ind As Byte)
        Select Case ind
            Case 1
                reducex()
            Case 5
                reducex()
            Case 7
                reducex()
            Case 2
                reducex1()
            Case 4
                reducex1()
            Case 8
        End Select


    End Sub

End Class
End Namespace
