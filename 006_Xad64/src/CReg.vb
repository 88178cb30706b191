Option Explicit On

Imports Microsoft.Win32


Public Class CReg


    Public Const NAMEADDIN As String = "Spreadsheet Auditor for Excel"
    ''' <summary>
    ''' clave is the text that the "L" registry value must equal for IslicensedVersion1 to report a
    ''' license. CKey names the HKEY_CLASSES_ROOT subkey that holds the L, Sec and T values.
    ''' </summary>
    Public clave As String = "JDSA"
    Public CKey As String = "cmdXAD.23"

    Private Const REGKEY_REFUND_1 As String = "XLXAD-12-32468147854"
    Private Const REGKEY_REFUND_2 As String = "XLXAD-12-32468147854"
    Private Const REGKEY_REFUND_11 As String = "RFD_01"
    Private Const REGKEY_REFUND_21 As String = "RFD_02"
    Private Const REFUND_VALUE_RETURN As String = "RFDXADJABS. "

    ''' <summary>
    ''' Returns False when the subkey cannot be opened, and Value is then left unchanged. A value
    ''' name that is not present still returns True, with Value set to Nothing.
    ''' </summary>
    Public Shared Function ReadValue(ByVal ParentKey As RegistryKey, _
 ByVal SubKey As String, ByVal ValueName As String, _
 ByRef Value As Object) As Boolean
        Try
            ' Se abre la clave que contiene el valor que se quiere leer
            ' El segundo argumento en True indica que la Key es Read/Write
            Dim Key As RegistryKey = ParentKey.OpenSubKey(SubKey, True)
            If Key Is Nothing Then
                Throw New Exception("La Key del registro no existe")
            End If

            ' Se lee el valor
            Value = Key.GetValue(ValueName)

            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function


    ''' <summary>
    ''' A valid license leaves the result at its default of False. Otherwise, a non-empty Sec value
    ''' or an ExpireTimeTri result of True makes it True.
    ''' </summary>
    Public Function Enabledx1() As Boolean
        If IslicensedVersion1() = True Then
        Else
            If FinishedTri() = True Then
                Enabledx1 = True
            End If
            If ExpireTimeTri() = True Then
                Enabledx1 = True
            End If
        End If


    End Function

    Public Function IslicensedVersion1() As Boolean
        On Error Resume Next
        Dim licencia As String
        ' A missing key yields Nothing, which does not equal clave, and any read error is skipped,
        ' so both cases give False.
        licencia = My.Computer.Registry.GetValue("HKEY_CLASSES_ROOT\" & CKey, "L", Nothing)
        If licencia = clave Then
            IslicensedVersion1 = True

        End If
    End Function
    Public Function FinishedTri() As Boolean
        On Error Resume Next
        Dim licencia As String
        licencia = My.Computer.Registry.GetValue("HKEY_CLASSES_ROOT\" & CKey, "Sec", Nothing)
        ' VB treats a Nothing string as equal to "", so a missing Sec value gives False and any
        ' non-empty text gives True.
        If licencia = "End" Or licencia <> "" Then
            FinishedTri = True

        Else

        End If
    End Function
    Public Function ExpireTimeTri() As Boolean
        Dim licencia As String = Nothing
        Dim FinalDate As Date
        Dim Fecha As String
        Dim HastthenDate As Date
        Dim Total As Integer
        Dim DateR As Object

        HastthenDate = Date.Today
        DateR = Nothing
        On Error Resume Next
        licencia = My.Computer.Registry.GetValue("HKEY_CLASSES_ROOT\" & CKey, "T", Nothing)
        FinalDate = licencia
        FinalDate = licencia
        Fecha = Microsoft.VisualBasic.DateAndTime.Now.Date
        HastthenDate = Fecha
        HastthenDate = Fecha
        ' Subtracting OLE Automation day numbers gives the whole days since the date stored in T.
        ' A date ten days ago gives 10 and False, fifteen or more days gives True, and a date
        ' later than today gives a negative Total and also True.
        Total = HastthenDate.ToOADate - FinalDate.ToOADate
        If Total >= 15 Or Total < 0 Then
            ExpireTimeTri = True

        Else

        End If
    End Function

    Public Function SetMgWin7WinV1() As String
        On Error Resume Next
        Dim GetTheDate As Date = Date.Today
        Dim licencia As String = Nothing
        licencia = My.Computer.Registry.GetValue("HKEY_CLASSES_ROOT\" & CKey, "T", Nothing)
        ' An empty or missing T value selects the installation message; any stored T selects the
        ' trial-expired message.
        If licencia = "" Then
            Return "It seems your system does not allow to create the needed keys to complete the installation " & vbNewLine _
          & "If this trouble persists, please, communicate to: support@evvazo.com"

        Else
            Return "The 15 day trial period has expired." & vbNewLine & _
                   "In order to gain access to this product please go to the Start menu / Programs/ Evvazo /Spreadsheet Auditor for Excel/Register"
        End If
    End Function
    Public Function ExitsKey(ByVal ParentKey As RegistryKey, ByVal SubKey As String) As Boolean
        On Error Resume Next
        Dim ExistKey As RegistryKey
        ' The key is opened read-only just to test whether it exists, and any error leaves the
        ' default of False.
        ExistKey = ParentKey.OpenSubKey(SubKey, False)
        If Not ExistKey Is Nothing Then
            ExitsKey = True
        End If
    End Function
    Public Function prcCheckedRefundMyMoney_WhatTheHelp1() As String
        On Error Resume Next
        Dim ExitsKeyMoney_back_unt_2025 As Boolean = ExitsKey(My.Computer.Registry.ClassesRoot, REGKEY_REFUND_1)
        Dim ExitsKeyMoney_back_unt_3025 As Boolean = ExitsKey(My.Computer.Registry.ClassesRoot, REGKEY_REFUND_2)
        ' If either refund key exists under HKEY_CLASSES_ROOT, the marker string is returned;
        ' otherwise the function returns Nothing.
        If ExitsKeyMoney_back_unt_2025 = True Or ExitsKeyMoney_back_unt_3025 = True Then
            prcCheckedRefundMyMoney_WhatTheHelp1 = REFUND_VALUE_RETURN

        End If

    End Function
    Public Sub prcLink1(ByVal Theurl As String)
        ' The text is passed to the shell, so a URL opens in its default handler, and a failure
        ' throws to the caller.
        System.Diagnostics.Process.Start(Theurl)
    End Sub

End Class
