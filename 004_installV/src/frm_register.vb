''' <summary>
''' Collects an email and an order number, checks them, and passes them to m_reg_new.WebRegister
''' along with the state of opt2. Button1 runs validations and then PrcRegister, which checks the
''' fields again, disables the form during the call, reports the outcome and closes the form. hayReg
''' reads the value named m_reg_new.claveL under the HKEY_CURRENT_USER key CKey. The load handler
''' starts with opt1 checked.
''' </summary>
Public Class frm_register

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' End stops the program as soon as PrcRegister returns, once validation has passed,
        ' without calling Dispose or Finalize on any object.
        If validations() = False Then Exit Sub
        PrcRegister()
        End
    End Sub

    Sub RegistroUrgente()

        ' With On Error Resume Next, a failed write skips straight to the message.
        On Error Resume Next

        ' SaveSetting stores this under the current user's VB and VBA Program Settings, as
        ' application "DT", section "cmdDT", key "L".
        SaveSetting("DT", "cmdDT", "L", "DT2018")

        MsgBox("Ready...this product is already registered")

    End Sub


    Sub PrcRegister()
        Dim retorno As Boolean

        Text = "..."
        Text = "Registration"

        Dim pCorreo As String = txtmail.Text
        Dim pNumOrden As String = Replace(txtmail.Text, "-", "")

        If validations() = False Then Exit Sub

        If pCorreo = "" Or pNumOrden = "" Then Exit Sub

        ' The form stays disabled while WebRegister runs, so the fields can't change mid-call, and
        ' it is re-enabled before any message.
        Enabled = False

        ' RTrim strips only trailing spaces, so leading spaces reach WebRegister as typed.
        retorno = m_reg_new.WebRegister(RTrim(txtmail.Text), RTrim(txtorder.Text), opt2.Checked)

        Enabled = True

        ' Both branches close the form, so End in Button1_Click runs either way.
        If retorno Then
            MsgBox("Ready...this product is already registered")
            Me.Close()
        Else
            MsgBox("Please check your data and communicate with - Support")
            Me.Close()
        End If

    End Sub

    ''' <summary>
    ''' Each failed check shows its own message and returns False at once, so only one message
    ''' appears. For example, "user@host" stops at the "." check.
    ''' </summary>
    Private Function validations() As Boolean
        validations = False

        If Trim(txtmail.Text) = "" Or Trim(txtorder.Text) = "" Then
            MsgBox("Complete the data.", MsgBoxStyle.Exclamation)
            Exit Function
        End If

        If InStr(txtmail.Text, ".") = 0 Or InStr(txtmail.Text, "@") = 0 Then
            MsgBox("The email you entered is invalid.", MsgBoxStyle.Exclamation)
            Exit Function
        End If

        If InStr(txtmail.Text, "'") <> 0 Or InStr(txtmail.Text, "=") <> 0 Then
            MsgBox("The email you entered is invalid.", MsgBoxStyle.Exclamation)
            Exit Function
        End If

        If InStr(txtmail.Text, "<") <> 0 Or InStr(txtmail.Text, ">") <> 0 Then
            MsgBox("The email you entered is invalid.", MsgBoxStyle.Exclamation)
            Exit Function
        End If

        If InStr(txtmail.Text, "+") <> 0 Or InStr(txtmail.Text, ";") <> 0 Or InStr(txtmail.Text, ";") Or _
            InStr(txtmail.Text, ")") <> 0 Or InStr(txtmail.Text, ",") <> 0 Or InStr(txtmail.Text, "(") <> 0 Or InStr(txtmail.Text, "|") <> 0 Then
            MsgBox("The email you entered is invalid.", MsgBoxStyle.Exclamation)
            Exit Function
        End If

        ' Trim runs first, so spaces at either end pass and only inner spaces fail.
        If InStr(Trim(txtmail.Text), " ") <> 0 Then
            MsgBox("The email you entered is invalid.", MsgBoxStyle.Exclamation)
            Exit Function
        End If

        If InStr(txtorder.Text, "'") <> 0 Or InStr(txtorder.Text, "=") <> 0 Then
            MsgBox("The Order Number you entered is invalid.", MsgBoxStyle.Exclamation)
            Exit Function
        End If

        Dim lclastr As String
        lclastr = Replace(txtorder.Text, "-", "")

        If InStr(txtmail.Text, "@") = 0 Then
            MsgBox("Wrong email data --> [@]. ", MsgBoxStyle.Exclamation)
            Exit Function
        End If

        validations = True

    End Function

    Function hayReg() As Boolean

        On Error Resume Next

        Dim lcla As String

        ' If the read fails, the error is skipped and the function returns its default False.
        lcla = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\" & CKey, m_reg_new.claveL, Nothing)

        If lcla <> Nothing Then
            hayReg = True
            MsgBox("This product is already registered", MsgBoxStyle.Information)
            Exit Function
        End If

    End Function
    Private Sub usf_register2_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        opt1.Checked = True

    End Sub

    Sub SendDataToPhp()
    End Sub

End Class
