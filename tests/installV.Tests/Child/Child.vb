' Child process of installV.Tests: the Ok button ends the process with End, so the program runs here.
'   installV.Child REGHOST MAIL ORDER [MAIL ORDER]...
' Starts the program as by hand with its RegHost setting at REGHOST; while the form is up it types
' each MAIL and ORDER in turn and clicks Ok, once the click before has returned. Each message box is
' printed as "MSGBOX text" and closed, as a user would.
Module Child
    Private entries() As String
    Private clicks As Integer
    Private busy As Boolean

    Sub Main(ByVal args() As String)
        entries = args.Skip(1).ToArray()
        install_V.My.MySettings.Default("RegHost") = args(0)
        Dim user As New Timer With {.Interval = 100}
        AddHandler user.Tick, AddressOf Act
        user.Start()
        GetType(install_V.frm_register).Assembly.EntryPoint.Invoke(Nothing, New Object() {New String() {}})
        Console.WriteLine("RETURNED")
    End Sub

    Private Sub Act(ByVal sender As Object, ByVal e As EventArgs)
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
            Dim reg = TryCast(f, install_V.frm_register)
            If reg Is Nothing Then
                Console.WriteLine("MSGBOX " & CStr(f.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(f)))
                f.Close()
            ElseIf Not busy AndAlso clicks * 2 < entries.Length AndAlso reg.Visible Then
                busy = True
                reg.txtmail.Text = entries(clicks * 2)
                reg.txtorder.Text = entries(clicks * 2 + 1)
                clicks += 1
                ' Clicked after this tick returns, so that the timer goes on closing the message boxes.
                reg.BeginInvoke(New MethodInvoker(Sub()
                                                      reg.Button1.PerformClick()
                                                      busy = False
                                                  End Sub))
            End If
        Next
    End Sub
End Module
