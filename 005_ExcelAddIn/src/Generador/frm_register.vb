' Registration form that closes on load if the current user's registry already holds a
' registration value. Otherwise the button validates the email and order number, then passes both
' right-trimmed to m_reg_new.WebRegister. The form is disabled during that call and closes after a
' message whatever the result. SendDataToPhp appends the string from m_mymac.GetDataToPhp to a
' fixed URL and opens it in the embedded browser.
Namespace Generador
Public Class frm_register


	Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
		PrcRegister()

	End Sub

	Public Sub PrcRegister()

		Me.Text = "..."

		Me.Text = "Registration"

		Dim sAux1, sAux2 As String

		Dim existe As Boolean

		sAux1 = txtmail.Text
		sAux2 = Replace(txtmail.Text, "-", "")

		' validations returns its default False on every early Exit Function and becomes True only
		' after all checks pass.
		If Not validations() Then Exit Sub

		If sAux1 = "" Or sAux2 = "" Then Exit Sub

		' Disabling the form while WebRegister runs stops the input from being edited or submitted
		' again during the call.
		Me.Enabled = False

		existe = m_reg_new.WebRegister(RTrim(txtmail.Text), RTrim(txtorder.Text))

		Me.Enabled = True

		If existe = True Then MsgBox("Ready...this product is already registered") : Me.Close() Else MsgBox("Please check your data and communicate with - Support") : Me.Close()

	End Sub



	Private Function validations() As Boolean

		Dim b_oldReg As Boolean = False
		Dim sorderwosev As String

		If Trim(txtmail.Text) = "" Or Trim(txtorder.Text) = "" Then MsgBox("Complete the data.", MsgBoxStyle.Exclamation) : Exit Function

		'email
		If InStr(txtmail.Text, ".") = 0 Or InStr(txtmail.Text, "@") = 0 Then MsgBox("The email you entered is invalid.", MsgBoxStyle.Exclamation) : Exit Function

		If InStr(txtmail.Text, "'") <> 0 Or InStr(txtmail.Text, "=") <> 0 Then MsgBox("The email you entered is invalid.", MsgBoxStyle.Exclamation) : Exit Function

		If InStr(txtmail.Text, "<") <> 0 Or InStr(txtmail.Text, ">") <> 0 Then MsgBox("The email you entered is invalid.", MsgBoxStyle.Exclamation) : Exit Function

		If InStr(txtmail.Text, "+") <> 0 Or InStr(txtmail.Text, ";") <> 0 Or InStr(txtmail.Text, "(") <> 0 Or InStr(txtmail.Text, ")") <> 0 Or InStr(txtmail.Text, ",") <> 0 Or InStr(txtmail.Text, "|") <> 0 Then MsgBox("The email you entered is invalid.", MsgBoxStyle.Exclamation) : Exit Function

		If InStr(Trim(txtmail.Text), " ") <> 0 Then MsgBox("The email you entered is invalid.", MsgBoxStyle.Exclamation) : Exit Function

		'order Number
		If InStr(txtorder.Text, "'") <> 0 Or InStr(txtorder.Text, "=") <> 0 Then MsgBox("The Order Number you entered is invalid.", MsgBoxStyle.Exclamation) : Exit Function

		sorderwosev = Replace(txtorder.Text, "-", "")

		If InStr(txtmail.Text, "@") = 0 Then
			MsgBox("Wrong email data --> [@]. ", MsgBoxStyle.Exclamation)
			Exit Function
		End If

		validations = True

	End Function

	Public Function hayReg() As Boolean
		On Error Resume Next

		Dim valor As String

		' GetValue returns Nothing when the key or value is absent. Under On Error Resume Next, a
		' failed read also leaves valor unset, so hayReg returns its default False and the form
		' stays open.
		valor = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\" & m_reg_new.CKey, m_reg_new.claveL, Nothing)
		If valor = Nothing Then Exit Function
		hayReg = True
		MsgBox("This product is already registered", MsgBoxStyle.Information)

	End Function

	Private Sub usf_register2_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
		If hayReg() Then
			Me.Close()
			Exit Sub
		End If
	End Sub

	Public Sub SendDataToPhp()

		On Error Resume Next

		Dim parametrosphp As String
		Dim Address As String


		parametrosphp = m_mymac.GetDataToPhp(txtmail.Text)

		Address = "http://registration.example/ocx/addmc/mc.php?variable=valor" & parametrosphp

		WebBrowser1.Navigate(Address)

	End Sub

End Class
End Namespace
