Namespace Addin

Public Class AddinEntry
    ''' <summary>
    ''' Because &amp; turns the number 1 into text, "ab" yields "ab1".
    ''' </summary>
    Public Function Hola(ByVal h As String) As String

        Return h & 1
    End Function
    ''' <summary>
    ''' Each wrapper below creates a new CReg and forwards to it, so every call reads the registry
    ''' again.
    ''' </summary>
    Public Function Enabledx() As Boolean
        Dim MyREG As New CReg
        Return MyREG.Enabledx1

    End Function
    Public Function SetMgWin7WinV() As String
        Dim MyREG As New CReg
        Return MyREG.SetMgWin7WinV1
    End Function
    Public Function prcCheckedRefundMyMoney_WhatTheHelp() As String
        Dim MyREG As New CReg
        Return MyREG.prcCheckedRefundMyMoney_WhatTheHelp1
    End Function
    Public Function IslicensedVersion() As Boolean
        Dim MyREG As New CReg
        Return MyREG.IslicensedVersion1
    End Function

    Public Sub prcLink(ByVal TheUrl As String)
        Dim MyREG As New CReg
        MyREG.prcLink1(TheUrl)
    End Sub
    
    ''' <summary>
    ''' Errors such as a missing file or denied access are swallowed, the same as in SDeletebyPath.
    ''' </summary>
    Public Sub ShellDelete(ByVal Thepath As String)
        On Error Resume Next
        System.IO.File.Delete(Thepath)

    End Sub

    Public Sub SDeletebyPath(ByVal Thepath As String)
        On Error Resume Next
        System.IO.File.Delete(Thepath)
    End Sub


    ''' <summary>
    ''' There is no error handling here, so a failed move, such as one onto an existing destination,
    ''' throws to the caller.
    ''' </summary>
    Public Sub MoveBook(ByVal FileToMove As String, ByVal MoveLocation As String)
        System.IO.File.Move(FileToMove, MoveLocation)
    End Sub
    ''' <summary>
    ''' With no declared return type, the primary screen's pixel height comes back as Object.
    ''' </summary>
    Public Function ScreenHeight()
        Return My.Computer.Screen.Bounds.Height
    End Function
    Public Function ScreenWidth()
        Return My.Computer.Screen.Bounds.Width
    End Function
End Class
End Namespace
