Imports System.Diagnostics.Process

Imports Microsoft.Win32

Namespace FaEng64
''' <summary>
''' Keeps trial and license state as values under the HKEY_CLASSES_ROOT subkey named by CKey.
''' Instance methods read and write that state, and the Shared helpers do the raw registry access.
''' </summary>
Public Class CReg
    Public Const NAMEADDIN As String = "Financial Advisor ENG"
    ''' <summary>
    ''' The value that the "L" entry must hold for IslicensedVersion1 to treat the copy as licensed.
    ''' </summary>
    Public clave As String = "f"
    ''' <summary>
    ''' Subkey under HKEY_CLASSES_ROOT that holds the "L", "T" and "Sec" values.
    ''' </summary>
    Public CKey As String = "cmdf"
    Private Const REGKEY_REFUND_1 As String = "FAENG.S-4-8-12-754837842006"
    Private Const REGKEY_REFUND_2 As String = "FAENG.S-4-8-12-754837842006"
    Private Const REGKEY_REFUND_11 As String = "RFD_01"
    Private Const REGKEY_REFUND_21 As String = "RFD_02"
    Private Const REFUND_VALUE_RETURN As String = "JABS.S4812754837842006.IFAENG"


    ' fucion LECTURA DE REGISTRO
    'Leer hive HKEY_CLASSES_ROOT (ejemplo)
    'Key:SOFTWARE\Excel_Addin
    'Value: version
    Public Shared Function ReadValue(ByVal ParentKey As Microsoft.Win32.RegistryKey, ByVal SubKey As String, ByVal ValueName As String, ByRef Value As Object) As Boolean
        Try
            Dim rk As Microsoft.Win32.RegistryKey

            ' The subkey is opened writable, so a key the caller may read but not write also ends
            ' in the False branch.
            rk = ParentKey.OpenSubKey(SubKey, True)
            If rk Is Nothing Then
                Throw New Exception("La Key del registro no existe")
            End If
            ' Returns True even when ValueName is absent, with Value set to Nothing.
            Value = rk.GetValue(ValueName)

            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function


    Public Shared Function WriteToRegistry(ByVal ParentKeyHive As Microsoft.Win32.RegistryHive, ByVal SubKeyName As String, ByVal ValueName As String, ByVal Value As Object) As Boolean
        'Write Key to Registry  
        'Ex SOFTWARE\Excel_Addin
        Dim rk As Microsoft.Win32.RegistryKey = Nothing
        Dim rkSub As Microsoft.Win32.RegistryKey
        Try
            ' A hive outside these cases leaves rk as Nothing, so the next line throws and the
            ' function returns False.
            Select Case ParentKeyHive
                Case Microsoft.Win32.RegistryHive.ClassesRoot
                    rk = Registry.ClassesRoot
                Case Microsoft.Win32.RegistryHive.CurrentConfig
                    rk = Registry.CurrentConfig
                Case Microsoft.Win32.RegistryHive.CurrentUser
                    rk = Registry.CurrentUser
                Case Microsoft.Win32.RegistryHive.DynData
                    rk = Registry.DynData
                Case Microsoft.Win32.RegistryHive.LocalMachine
                    rk = Registry.LocalMachine
                Case Microsoft.Win32.RegistryHive.PerformanceData
                    rk = Registry.PerformanceData
                Case Microsoft.Win32.RegistryHive.Users
                    rk = Registry.Users
            End Select
            rkSub = rk.OpenSubKey(SubKeyName, True)
            If rkSub Is Nothing Then
                ' CreateSubKey builds any missing intermediate keys of a path such as
                ' SOFTWARE\Excel_Addin.
                rkSub = rk.CreateSubKey(SubKeyName)


            End If
            rkSub.SetValue(ValueName, Value)

            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Shared Function GetValueRegistrox(ByVal ParentKey As Microsoft.Win32.RegistryKey, ByVal SubKey As String, ByVal ValueName As String, ByRef Value As Object) As String
        Try
            Dim rk As Microsoft.Win32.RegistryKey

            rk = ParentKey.OpenSubKey(SubKey, True)
            If rk Is Nothing Then
                Throw New Exception("La Key del registro no existe")
            End If
            Value = rk.GetValue(ValueName)

            ' A missing value leaves Value as Nothing, so ToString throws and the caller gets ""
            ' instead of an error.
            Return Value.ToString
        Catch ex As Exception
            Return ""
        End Try
    End Function


    ''' <summary>
    ''' Checks run in order and stop at the first True, so ExpireTimeTri only writes its "T" date
    ''' when the first two checks return False. If no check passes, the function falls off the end
    ''' and returns False.
    ''' </summary>
    Public Function Enabledx1() As Boolean
        If IslicensedVersion1() Then
            Return True
        End If

        If FinishedTri() Then
            Return True
        End If
        If ExpireTimeTri() Then
            Return True
        End If
    End Function
    Public Function IslicensedVersion1() As Boolean


        On Error Resume Next
        Dim strDate As String = Nothing
        Dim strValue As String ' La clave tiene un valor correcto
        Dim s   As Object = Nothing
        ' A missing value gives Nothing, which VB compares as equal to "", so a first run takes
        ' the ElseIf branch.
        strValue = My.Computer.Registry.GetValue("HKEY_CLASSES_ROOT\" & CKey, "L", Nothing)
        If strValue = clave Then
            Return (True)
        ElseIf strValue = "" Then
            ' Stores today's date as DateString text (month-day-year), which the Else branch later
            ' parses back.
            WriteToRegistry(Microsoft.Win32.RegistryHive.ClassesRoot, _
            CKey, "L", DateString)
            strValue = GetValueRegistrox(Microsoft.Win32.Registry.ClassesRoot, _
            CKey, "L", s)
            Return (True)
        Else
            Dim RegisteredDate As Date
            RegisteredDate = Convert.ToDateTime(strValue)
            Dim todaydate As Date
            todaydate = Date.Now
            Dim difdate As Integer
            ' Day difference from OLE Automation dates, rounded by CInt. Example: a date stored 3
            ' days ago gives 3, so it returns True; at 5 days it falls through and returns the
            ' default False.
            difdate = CInt(todaydate.ToOADate - RegisteredDate.ToOADate)
            If difdate < 5 Then
                Return (True)
            End If
        End If


    End Function
    Public Function FinishedTri() As Boolean
        On Error Resume Next
        Dim StrF As String = My.Computer.Registry.GetValue("HKEY_CLASSES_ROOT\" & CKey, "Sec", Nothing)
        ' Any non-empty "Sec" value returns True, "End" included.
        If StrF = "End" Or StrF <> "" Then
            Return (True)

        Else

        End If


    End Function
    Public Function ExpireTimeTri() As Boolean
        Dim dtime As Date = Date.Today
        Dim s   As Object = Nothing
        Dim strValue As String = Nothing
        On Error Resume Next
        ' "T" holds the date when the trial started. It is written on the first call, so later
        ' calls measure from that date.
        strValue = My.Computer.Registry.GetValue("HKEY_CLASSES_ROOT\" & CKey, "T", Nothing)
        If strValue = "" Then

            WriteToRegistry(Microsoft.Win32.RegistryHive.ClassesRoot, _
           CKey, "T", DateString)
            strValue = GetValueRegistrox(Microsoft.Win32.Registry.ClassesRoot, _
            CKey, "T", s)
        End If

        Dim RegisteredDate As Date
        RegisteredDate = Convert.ToDateTime(strValue)
        Dim todaydate As Date
        todaydate = Date.Now
        Dim difdate As Integer
        difdate = CInt(todaydate.ToOADate - RegisteredDate.ToOADate)
        ' Example: a start date 15 days ago gives 15 and returns True, as does a start date later
        ' than today (a negative difference). From 0 to 14 days the function returns False.
        If difdate >= 15 Or difdate < 0 Then
            Return (True)

        Else

        End If
    End Function
    Public Function SetMgWin7WinV1() As String
        On Error Resume Next
        Dim todayDate As Date = Date.Today
        Dim strValue As String = Nothing
        ' An empty "T" here means the earlier write did not succeed, so this method returns the
        ' install-problem text instead of the expiry text.
        strValue = My.Computer.Registry.GetValue("HKEY_CLASSES_ROOT\" & CKey, "T", Nothing)

        'check if KEY is writeable
        If strValue = "" Then
            Dim strMsg As String

            strMsg = "It seems your system does not allow to create the needed keys to complete the installation " & vbCrLf & _
           "If this trouble persists, please, communicate to: support@evvazo.com"
            Return (strMsg)
        End If

        Dim sMsgH As String
        sMsgH = "The 15 day trial period has expired." & vbCrLf & _
         "In order to gain access to this product please go to the Start menu / Programs/ Evvazo /" & NAMEADDIN & "/Register"
        Return (sMsgH)

    End Function


    ''' <summary>
    ''' Returns True only if SubKey opens with write access. Otherwise the default False is
    ''' returned, and errors are suppressed.
    ''' </summary>
    Public Function ExitsKey(ByVal ParentKey As Microsoft.Win32.RegistryKey, ByVal SubKey As String) As Boolean
        On Error Resume Next
        Dim rk As Microsoft.Win32.RegistryKey

        rk = ParentKey.OpenSubKey(SubKey, True)
        If rk IsNot Nothing Then Return (True)

    End Function
    Public Function prcCheckedRefundMyMoney_WhatTheHelp1() As String

        On Error Resume Next

        'check if refund was already requested
        Dim bValue1 As Boolean
        Dim bValue2 As Boolean
        bValue1 = ExitsKey(My.Computer.Registry.ClassesRoot, REGKEY_REFUND_1)
        bValue2 = ExitsKey(My.Computer.Registry.ClassesRoot, REGKEY_REFUND_2)
        ' Both constants hold the same string, so the two checks look for one key. If neither
        ' check finds it, the function returns Nothing.
        If bValue1 = True Or bValue2 = True Then
            Return (REFUND_VALUE_RETURN)
        End If


    End Function


    Public Sub prcLink1(ByVal Theurl As String)

        ' The string is handed to the shell, so a URL opens in the default handler, such as a
        ' browser.
        Process.Start(Theurl)

    End Sub



End Class
End Namespace
