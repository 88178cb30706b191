' Builds and pages an image gallery for this control. The loaders scan a folder under
' RutaReg\resources for png and emf files and fill 1-based path arrays. They also fill a parallel
' arraygifs array whose names swap the extension for gif, or for jpg when the folder has no gif.
' Nextload24Images must run after a loader; it shows one page of 24 previews in H1 to H24, using
' the shared page number g and running index final. A click on a slot either pastes the matching
' image or, when Btn is 8, runs a workbook macro, and the reduce helpers rescale the selected
' shape.
Imports System.IO

Namespace Generador
Partial Public Class UserControl2
    Inherits System.Windows.Forms.UserControl

    Dim l As Integer
    Dim q As Object

    Public Sub Nextload24Images()

        On Error Resume Next

        ' The Double quotient is rounded into ndiv and then compared with the unrounded quotient,
        ' which gives a ceiling. With numFarrows 30, 29/24 ≈ 1.21 rounds to 1, so ndiv becomes 2.
        ' With numFarrows 37, 1.5 rounds to 2 and stays 2.
        Dim ndiv As Integer = (numFarrows - 1) / 24
        Dim img As FileStream

        If (numFarrows - 1) / 24 > ndiv Then
            ndiv = ndiv + 1
        Else
            ndiv = ndiv
        End If
        Dim i As Integer = 1
        ' Each call moves to the next page. Past the last page it wraps to page 1 and resets the
        ' running counters, so repeated calls cycle through the gallery.
        g = g + 1
        If g > ndiv Then
            q = 0
            g = 1
            l = 1
            final = 0
        End If

        If g = 1 Then final = 0
        If ndiv = 0 Then ndiv = 1
        lbl_arrows_num.Text = "Showing Pag " & g & " of " & ndiv
        ' q grows by 24 per page and is clamped below to the last path index.
        q = q + 24

        limpiar_arrows()

        If q > 24 Then
            i = q - 23
        Else
            i = 1
        End If

        If q > UBound(pathImagArrows) Then q = UBound(pathImagArrows)
        img = Nothing

        ''   Cargar 1 X 1
        Dim gg As Byte = g - 1
        ' Each slot is checked before functionNewFinal advances final, so the test sees the
        ' previous index. Under On Error Resume Next, a failure in one slot still lets the later
        ' slots load.
        If final <= UBound(arraygifs) Then
            img = functionNewFinal(g, 1)
            H1.Image = CopyImageFromStream(img)
            img.Close()
        End If

        If final <= UBound(arraygifs) Then
            img = functionNewFinal(g, 2)
            H2.Image = CopyImageFromStream(img)
            img.Close()
        End If

        If final <= UBound(arraygifs) Then
            img = functionNewFinal(g, 3)
            H3.Image = CopyImageFromStream(img)
            img.Close()
        End If

        If final <= UBound(arraygifs) Then
            img = functionNewFinal(g, 4)
            H4.Image = CopyImageFromStream(img)
            img.Close()
        End If

        If final <= UBound(arraygifs) Then
            img = functionNewFinal(g, 5)
            H5.Image = CopyImageFromStream(img)
            img.Close()
        End If

        If final <= UBound(arraygifs) Then
            img = functionNewFinal(g, 6)
            H6.Image = CopyImageFromStream(img)
            img.Close()
        End If

        If final <= UBound(arraygifs) Then
            img = functionNewFinal(g, 7)
            H7.Image = CopyImageFromStream(img)
            img.Close()
        End If
        If final <= UBound(arraygifs) Then
            img = functionNewFinal(g, 8)
            H8.Image = CopyImageFromStream(img)
            img.Close()
        End If


        If final <= UBound(arraygifs) Then
            img = functionNewFinal(g, 9)
            H9.Image = CopyImageFromStream(img)
            img.Close()
        End If

        If final <= UBound(arraygifs) Then
            img = functionNewFinal(g, 10)
            H10.Image = CopyImageFromStream(img)
            img.Close()
        End If
        If final <= UBound(arraygifs) Then
            img = functionNewFinal(g, 11)
            H11.Image = CopyImageFromStream(img)
            img.Close()
        End If
        If final <= UBound(arraygifs) Then
            img = functionNewFinal(g, 12)
            H12.Image = CopyImageFromStream(img)
            img.Close()
        End If
        If final <= UBound(arraygifs) Then
            img = functionNewFinal(g, 13)
            H13.Image = CopyImageFromStream(img)
            img.Close()
        End If
        If final <= UBound(arraygifs) Then
            img = functionNewFinal(g, 14)
            H14.Image = CopyImageFromStream(img)
            img.Close()
        End If
        ' From slot 15 on, the test is strict, so final must be below the last index before it
        ' advances.
        If final < UBound(arraygifs) Then
            img = functionNewFinal(g, 15)
            H15.Image = CopyImageFromStream(img)
            img.Close()
        End If

        If final < UBound(arraygifs) Then
            img = functionNewFinal(g, 16)
            H16.Image = CopyImageFromStream(img)
            img.Close()
        End If
        If final < UBound(arraygifs) Then
            img = functionNewFinal(g, 17)
            H17.Image = CopyImageFromStream(img)
            img.Close()
        End If
        If final < UBound(arraygifs) Then
            img = functionNewFinal(g, 18)
            H18.Image = CopyImageFromStream(img)
            img.Close()
        End If
        If final < UBound(arraygifs) Then
            img = functionNewFinal(g, 19)

            H19.Image = CopyImageFromStream(img)
            img.Close()
        End If
        If final < UBound(arraygifs) Then
            img = functionNewFinal(g, 20)
            H20.Image = CopyImageFromStream(img)
            img.Close()
        End If
        If final < UBound(arraygifs) Then
            img = functionNewFinal(g, 21)
            H21.Image = CopyImageFromStream(img)
            img.Close()
        End If
        If final < UBound(arraygifs) Then
            img = functionNewFinal(g, 22)
            H22.Image = CopyImageFromStream(img)
            img.Close()
        End If
        If final < UBound(arraygifs) Then
            img = functionNewFinal(g, 23)
            H23.Image = CopyImageFromStream(img)
            img.Close()
        End If
        If final < UBound(arraygifs) Then
            img = functionNewFinal(g, 24)
            H24.Image = CopyImageFromStream(img)
            img.Close()
        End If
    End Sub

    ''' <summary>
    ''' Image.FromStream needs its stream to stay open for the image's lifetime. Copying into a
    ''' MemoryStream lets the caller close the file right away while the picture box keeps a usable
    ''' image.
    ''' </summary>
    Private Function CopyImageFromStream(ByVal fs As FileStream) As Image
        Dim ms As New MemoryStream()
        fs.CopyTo(ms)
        ms.Position = 0
        Return Image.FromStream(ms)
    End Function

    ''' <summary>
    ''' Advances the shared index final and opens arraygifs(final) read-only; the caller must close
    ''' the returned stream. On page 1 the index is the slot number itself. On later pages it counts
    ''' on from wherever the previous slot or page left it, so page 2 continues at 25 after a full
    ''' page 1.
    ''' </summary>
    Function functionNewFinal(ByVal g1 As Byte, ByVal itemc As Byte) As FileStream

        If g1 > 1 Then
            final = final + 1
        Else
            final = itemc
        End If

        Dim img As New FileStream(arraygifs(final), FileMode.Open, FileAccess.Read)
        Return img

    End Function

    ''' <summary>
    ''' Fills pathImagArrows from index 1, all png files first and then all emf files, and leaves
    ''' numFarrows at the file count plus one.
    ''' </summary>
    Public Sub main_charge_arrows(ByVal folder As String)

        On Error Resume Next

        pathImagArrows = Nothing
        Dim i As Integer

        Dim pathx As String = RutaReg & "\resources\" & folder

        numFarrows = 0

        Dim di = New IO.DirectoryInfo(pathx)
        Dim aryFi As IO.FileInfo() = Nothing

        Dim aryFi1 As IO.FileInfo() = Nothing
        aryFi = di.GetFiles("*.png")
        aryFi1 = di.GetFiles("*.emf")
        numFarrows = 1

        For Each fi As IO.FileInfo In aryFi

            ReDim Preserve pathImagArrows(numFarrows)
            pathImagArrows(numFarrows) = fi.FullName

            numFarrows = numFarrows + 1
        Next

        For Each fi As IO.FileInfo In aryFi1

            ReDim Preserve pathImagArrows(numFarrows)
            pathImagArrows(numFarrows) = fi.FullName

            numFarrows = numFarrows + 1
        Next
        i = 1
        aryFi = Nothing
        aryFi = di.GetFiles("*.gif")
        Dim txtextension As String
        ' One gif anywhere in the folder switches every preview name to .gif; otherwise all use
        ' .jpg.
        If aryFi.Length = 0 Then txtextension = ".jpg" Else txtextension = ".gif"
        Dim vpath As String

        For i = 1 To UBound(pathImagArrows)

            ReDim Preserve arraygifs(i)

            ' Replace is case-sensitive by default, so an upper-case extension is left unchanged.
            ' It also replaces every occurrence in the full path, not only the final extension.
            vpath = Replace(pathImagArrows(i), ".emf", txtextension)
            vpath = Replace(vpath, ".png", txtextension)
            arraygifs(i) = vpath
        Next

    End Sub


    ''' <summary>
    ''' Works like main_charge_arrows but first clears all four shared arrays, and it counts in numF
    ''' and stores the folder in the shared pathx.
    ''' </summary>
    Public Sub main_charge_General(ByVal folder As String)

        On Error Resume Next

        pathImagArrows = Nothing
        pathImag = Nothing
        arrygifHigh = Nothing
        arraygifs = Nothing

        Dim i As Integer
        Dim n As Integer

        pathx = RutaReg & "\resources\" & folder

        numF = 0

        Dim di = New IO.DirectoryInfo(pathx)
        Dim aryFi As IO.FileInfo() = Nothing
        Dim aryFi1 As IO.FileInfo() = Nothing
        aryFi = di.GetFiles("*.png")
        aryFi1 = di.GetFiles("*.emf")

        If aryFi.Length = 0 Then aryFi1 = di.GetFiles("*.emf")

        numF = 1

        For Each fi As IO.FileInfo In aryFi

            ReDim Preserve pathImagArrows(numF)
            pathImagArrows(numF) = fi.FullName

            numF = numF + 1
        Next

        For Each fi As IO.FileInfo In aryFi1

            ReDim Preserve pathImagArrows(numF)
            pathImagArrows(numF) = fi.FullName

            numF = numF + 1
        Next
        i = 1
        aryFi = Nothing


        aryFi = di.GetFiles("*.gif")
        Dim txtextension As String
        If aryFi.Length = 0 Then txtextension = "jpg" Else txtextension = "gif"

        ' Runs UBound times while i walks from 1 to the last index, so arraygifs ends up the same
        ' size as pathImagArrows.
        For n = 0 To UBound(pathImagArrows) - 1

            ReDim Preserve arraygifs(i)

            ' Drops the last three characters and appends the new extension without a dot, which
            ' relies on the three-letter png and emf extensions.
            arraygifs(i) = Mid(pathImagArrows(i), 1, pathImagArrows(i).Length - 3) & txtextension

            i = i + 1
        Next

    End Sub
    ''' <summary>
    ''' Same scan over the highlights folder into pathImag. The preview names in arrygifHigh always
    ''' end in gif, whatever the folder holds.
    ''' </summary>
    Public Sub main_charge_highlights()

        On Error Resume Next

        pathImag = Nothing

        Dim i As Integer
        Dim n As Integer

        pathx = RutaReg & "\resources\highlights"

        numF = 0

        Dim di = New IO.DirectoryInfo(pathx)
        Dim aryFi As IO.FileInfo() = Nothing
        Dim aryFi1 As IO.FileInfo() = Nothing
        aryFi = di.GetFiles("*.png")
        aryFi1 = di.GetFiles("*.emf")

        If aryFi.Length = 0 Then aryFi1 = di.GetFiles("*.emf")

        numF = 1

        For Each fi As IO.FileInfo In aryFi

            ReDim Preserve pathImag(numF)
            pathImag(numF) = fi.FullName

            numF = numF + 1
        Next

        For Each fi As IO.FileInfo In aryFi1

            ReDim Preserve pathImag(numF)
            pathImag(numF) = fi.FullName

            numF = numF + 1
        Next
        i = 1

        For n = 0 To UBound(pathImag) - 1

            ReDim Preserve arrygifHigh(i)

            arrygifHigh(i) = Mid(pathImag(i), 1, pathImag(i).Length - 3) & "gif"

            i = i + 1
        Next

    End Sub

    ''' <summary>
    ''' Rebuilds arraygifs with .gif names for indices 0 to numFarrows-1. Index 0 of pathImagArrows
    ''' is never filled by the loaders.
    ''' </summary>
    Public Sub recharge_with_gif()

        Dim i As Integer
        Dim x As String
        Dim vveloc As String
        For i = 0 To numFarrows - 1
            x = pathImagArrows(i)
            If InStr(x, ".emf") <> 0 Then
                vveloc = Replace(x, ".emf", ".gif")
            Else
                vveloc = Replace(x, ".png", ".gif")
            End If
            ReDim Preserve arraygifs(i)
            arraygifs(i) = vveloc
        Next

    End Sub

    ''' <summary>
    ''' Codes 1, 5 and 7 use reducex and codes 2 and 4 use reducex1; any other code leaves the shape
    ''' as it is.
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
        End Select
    End Sub

    ''' <summary>
    ''' Locking the aspect ratio makes the width follow the height. The factor is 0.7, or 0.3 when
    ''' Btn is 4, so a height of 100 becomes 70 or 30.
    ''' </summary>
    Public Sub reducex1()

        On Error Resume Next

        If Btn <> 4 Then
            XL.Selection.ShapeRange.LockAspectRatio = XL.msoTrue
            XL.Selection.ShapeRange.Height = XL.Selection.ShapeRange.Height * 0.7
        Else
            XL.Selection.ShapeRange.LockAspectRatio = XL.msoTrue
            XL.Selection.ShapeRange.Height = XL.Selection.ShapeRange.Height * 0.3
        End If

        ' After scaling, any width above 90 is forced to 55.
        If XL.Selection.width > 90 Then XL.Selection.width = 55

    End Sub

    Public Sub reducex()

        On Error Resume Next

        ' Heights strictly between 19 and 28 get only a mild 0.7 scale. A height of 28 falls
        ' through to the stronger factors below.
        If XL.Selection.ShapeRange.Height < 28 And XL.Selection.ShapeRange.Height > 19 Then
            XL.Selection.ShapeRange.LockAspectRatio = XL.msoTrue
            XL.Selection.ShapeRange.Height = XL.Selection.ShapeRange.Height * 0.7
            Exit Sub
        End If

        ' Shapes already under 19 high and 21 wide are left as they are.
        If XL.Selection.ShapeRange.Height < 19 And XL.Selection.ShapeRange.Width < 21 Then Exit Sub
        XL.Selection.ShapeRange.LockAspectRatio = XL.msoTrue
        If Btn <> 1 Then
            ' Scales the height to a quarter, or to 0.43 when Btn is 1; for example, 100 becomes
            ' 25 or 43.
            XL.Selection.ShapeRange.Height = XL.Selection.ShapeRange.Height * 0.25
        Else
            XL.Selection.ShapeRange.Height = XL.Selection.ShapeRange.Height * 0.43

        End If

    End Sub


    Private Sub H1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles H1.Click
        ' The slot number comes from the sender's Tag, so the handler does not depend on which box
        ' raised the event.
        Dim ind As Byte = sender.tag
        MPasteI(ind)
    End Sub

    Public Sub MPasteI(ByVal ind As Byte)

        On Error Resume Next

        Dim ind1 As Integer = 0
        If Btn = 8 Then
            RunCommnet(ind)
            Exit Sub
        End If
        ' Turns the page slot into a gallery index; for example, page 2, slot 3 gives 24 + 3 = 27.
        ' Slots past the last path do nothing.
        ind1 = 24 * g - 24 + ind
        If ind1 > UBound(pathImagArrows) Then Exit Sub
        ' final stays at 24 or below only on page 1, where the slot and gallery index coincide.
        If final > 24 Then
            paste_insheet_arrow(ind1)
        Else
            paste_insheet_arrow(ind)
        End If

    End Sub

    ''' <summary>
    ''' Translates slot numbers 1 to 20 into the fixed arguments listed below, passes any other
    ''' value through unchanged, and runs InsertBallons in the workbook named by Semipath0.
    ''' </summary>
    Public Sub RunCommnet(ByVal i As Byte)

        ' The quotes around the workbook name keep the 'book'!macro reference valid when the name
        ' contains spaces.
        Dim ruta As String = "'" & Semipath0 & "'!InsertBallons"

        On Error Resume Next

        ' The clipboard is emptied before the macro runs.
        Clipboard.Clear()

        Select Case i

            Case 1
                i = 172
            Case 2
                i = 173
            Case 3
                i = 174
            Case 4
                i = 176
            Case 5
                i = 175
            Case 6
                i = 177
            Case 7
                i = 178
            Case 8
                i = 179
            Case 9
                i = 180
            Case 10
                i = 181
            Case 11
                i = 182
            Case 12
                i = 183
            Case 13
                i = 185
            Case 14
                i = 186
            Case 15
                i = 187
            Case 16
                i = 184
            Case 17
                i = 170
            Case 18
                i = 171
            Case 19
                i = 168
            Case 20
                i = 169

        End Select

        oxl.run(ruta, i)

    End Sub

End Class

End Namespace
