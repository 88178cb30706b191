' Child process of installV.Tests: the Ok button ends the process with End, so the program runs here.
'   installV.Child REGHOST MAIL ORDER
' Starts the program as by hand with its RegHost setting at REGHOST; once the form is up it types
' MAIL and ORDER and clicks Ok. Each message box is printed as "MSGBOX text" and closed, as a user would.
Module Child
    Private mail, order As String
    Private clicked As Boolean

    Sub Main(ByVal args() As String)
        mail = args(1)
        order = args(2)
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
            ElseIf Not clicked AndAlso reg.Visible Then
                clicked = True
                reg.txtmail.Text = mail
                reg.txtorder.Text = order
                ' Clicked after this tick returns, so that the timer goes on closing the message boxes.
                reg.BeginInvoke(New MethodInvoker(AddressOf reg.Button1.PerformClick))
            End If
        Next
    End Sub
End Module
