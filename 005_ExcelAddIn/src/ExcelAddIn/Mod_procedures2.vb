' Locates the add-in's install folder from the registry and builds lists of template add-ins,
' theme colour files and preview image paths in shared public arrays. It also opens the companion
' format and alternate workbooks when they are not already open. getPathAddin sets RutaReg and
' RutaReg1 and fills ArrayTemplates, so it has to run before getthemecolors, ruta and the open
' routines. Those routines build every path from RutaReg, and getthemecolors starts from RutaReg1.
' Workbook access goes through wbl and wbk from procedures1, so objectsExcel must have run first.
Imports VB = Microsoft.VisualBasic
Imports Microsoft.Office.Interop.MSForms
Imports Microsoft.Office.Core
Imports System.IO
Imports Microsoft.Win32
Namespace ExcelAddIn
Module Mod_procedures2
    Public usc
    Public Panelx1

    Public SemipathMAIN As String = "Model Builder for Excel.xlam"
    Public Semipath0 As String = "Format_SettingsEMB.xlam"
    Private Semipath1 As String = "\resources\" & Semipath0

    Public Const Semipath01 As String = "\resources\Sp templates\Previews\"

    Private Const SemipathAlt As String = "\resources\ALT.xlam"
    Private Const SemipathAlt1 As String = "ALT.xlam"
    Public RutaReg As String
    Public RutaReg1 As String
    Public ArrayTemplates() As String
    Public ArraYIma() As String
    Public ArrayTcolors() As String

    ''' <summary>
    ''' Reads the DIR value under HKCU\Software\XMB_DIR into RR. It then derives the install root
    ''' (RutaReg) and the default template folder (RutaReg1), and lists the templates found there.
    ''' </summary>
    Public Sub getPathAddin()
        Dim resp As Boolean
        Dim RR As Object = Nothing
        On Error Resume Next
        resp = CReg.ReadValue(Registry.CurrentUser, "Software\XMB_DIR", "DIR", RR)

        RutaReg = RR.ToString
        RutaReg1 = RutaReg & "\resources\Sp templates\Default\"
        getPathTemplates(RutaReg1)
    End Sub

    Public Sub getPathTemplates(ByVal RutaReg1 As String)
        Dim FilesReg() As FileInfo
        Dim DirReg As New DirectoryInfo(RutaReg1)
        On Error Resume Next
        FilesReg = DirReg.GetFiles("*.xlam")

        Dim FileTemp As String = ""
        Dim numFilesArr As Byte

        Erase ArrayTemplates
        For Each fichero As FileInfo In FilesReg
            ' InStr returns 0 when "~$" is absent, and 0 equals False, so names containing "~$"
            ' are skipped.
            If InStr(fichero.Name, "~$") = False Then
                ' The counter is raised before storing, so entries run from index 1 and slot 0
                ' stays empty.
                numFilesArr += 1
                ReDim Preserve ArrayTemplates(0 To numFilesArr)
                ArrayTemplates(numFilesArr) = fichero.Name
            End If
        Next


    End Sub

    Public Sub getthemecolors()
        On Error Resume Next
        ' Turns "...\Sp templates\Default\" into "...\Sp templates\", so the theme colour folder
        ' sits beside Default.
        Dim RuTh As String = Replace(RutaReg1, "\Default", "")
        RuTh = RuTh & "Theme Colors\"
        getPathThemeColors(RuTh)
    End Sub
    Public Sub getPathThemeColors(ByVal Ru As String)
        Dim FilesTC() As FileInfo
        Dim DirReg As New DirectoryInfo(Ru)
        On Error Resume Next
        FilesTC = DirReg.GetFiles("*.xml")

        Dim TColor As String = ""
        Dim numFilesArr As Byte
        Erase ArrayTcolors
        On Error Resume Next
        For Each fichero As FileInfo In FilesTC
            If InStr(fichero.Name, "~$") = False Then
                ' Unlike ArrayTemplates, this array fills from index 0: the slot is sized first
                ' and the counter is raised afterwards.
                ReDim Preserve ArrayTcolors(0 To numFilesArr)
                ' Keeps only the bare theme name, for example "Blue.xml" becomes "Blue".
                ArrayTcolors(numFilesArr) = fichero.Name.Replace(".xml", "")
                numFilesArr += 1
            End If
        Next
    End Sub

    ''' <summary>
    ''' Fills ArraYIma from index 1 with preview image paths for image set numCa (1 to 5). Slot 0 is
    ''' left empty. Any other value leaves the array erased.
    ''' </summary>
    Public Sub ruta(ByVal numCa As Byte)
        On Error Resume Next
        Dim i As Integer
        Erase ArraYIma
        Select Case numCa
            Case 1
                For i = 1 To 5
                    ReDim Preserve ArraYIma(0 To i)
                    ArraYIma(i) = RutaReg & Semipath01 & "Title_d" & i & ".gif"
                Next
                For i = 6 To 10
                    ReDim Preserve ArraYIma(0 To i)
                    ' Indices 6 to 10 map to Blls_d1 to Blls_d5.
                    ArraYIma(i) = RutaReg & Semipath01 & "Blls_d" & i - 5 & ".gif"
                Next
            Case 2
                Erase ArraYIma
                For i = 1 To 7
                    ReDim Preserve ArraYIma(0 To i)
                    ArraYIma(i) = RutaReg & Semipath01 & "Io_d" & i & ".gif"
                    ' Slot 7 takes Io_d8 instead of Io_d7, so Io_d7 is never listed.
                    If i = 7 Then
                        ArraYIma(i) = RutaReg & Semipath01 & "Io_d" & 8 & ".gif"
                    End If
                Next
            Case 3
                Erase ArraYIma
                For i = 1 To 10
                    ReDim Preserve ArraYIma(0 To i)
                    ArraYIma(i) = RutaReg & Semipath01 & "Border_d" & i & ".gif"
                Next
            Case 4
                Erase ArraYIma
                ReDim Preserve ArraYIma(0 To 1)
                ArraYIma(1) = RutaReg & Semipath01 & "E4.gif"
                For i = 2 To 5
                    ReDim Preserve ArraYIma(0 To i)
                    ArraYIma(i) = RutaReg & Semipath01 & "CECO" & i & ".gif"
                Next
                For i = 6 To 8
                    ReDim Preserve ArraYIma(0 To i)
                    ' Indices 6 to 8 give Good1 to Good3.
                    ArraYIma(i) = RutaReg & Semipath01 & "Good" & i - 6 + 1 & ".gif"
                Next
            Case 5
                Erase ArraYIma
                For i = 1 To 5
                    ReDim Preserve ArraYIma(0 To i)
                    ArraYIma(i) = RutaReg & Semipath01 & "Blls_d" & i & ".gif"
                Next
        End Select

    End Sub


    Public Sub open_SP_VBa()
        On Error Resume Next
        If isopen(Semipath0) = False Then
            wbl.open(RutaReg & Semipath1)
        End If
        Err.Clear()
    End Sub

    Public Sub open_SP_alternate()
        On Error Resume Next
        If isopen(SemipathAlt1) = False Then
            wbl.open(RutaReg & SemipathAlt)
        End If
        Err.Clear()
    End Sub

    ''' <summary>
    ''' Indexing Workbooks by name raises an error when no workbook with that name is open.
    ''' Err.Number 0 therefore means open, and in that case wbk is left pointing at the workbook.
    ''' Otherwise the result stays at its default, False.
    ''' </summary>
    Public Function isopen(ByVal wbop As String) As Boolean
        On Error Resume Next
        wbk = Nothing
        wbk = wbl(wbop)
        If Err.Number = 0 Then
            isopen = True
            Exit Function
        Else
            wbk = Nothing
            Err.Clear()
        End If
    End Function

End Module
End Namespace
