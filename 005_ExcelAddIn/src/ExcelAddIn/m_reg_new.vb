Imports Microsoft.Win32

Namespace ExcelAddIn
''' <summary>
''' Implements a trial-and-license gate stored in the current user's registry under the CKey subkey.
''' A check starts at Enabledx1. A non-blank "lky" value means the product is licensed, and no trial
''' check runs. Otherwise FinTrialMain_0 records the trial start date once. FinishedTri and
''' ExpireTimeTri then decide whether the 15-day trial is over, and ExpireTimeTri sets the permanent
''' "Sec" marker. WebRegister gets a license value from the registration host and writes it under
''' CKey and several suffixed subkeys, which turns IslicensedVersion1 true on later checks.
''' </summary>
Module m_reg_new
    Public claveL As String = "lky"
    Public clave2T As String = "tky"  ' key for Trial 
    Public CKey As String = "quaterenSIT"
    Public VersionAddin As String = "1.0"
    Public ProductoAddin As String = "Spreadsheet Image Tools"
    Public ProductoAddinOrder As String = "SIT"

    ''' <summary>
    ''' Shows the expiry message and returns True only when Enabledx1 reports the trial is over;
    ''' otherwise the result stays the default False.
    ''' </summary>
    Public Function QD_Enabledx() As Boolean
        Dim x As Boolean
        x = Enabledx1()
        If x Then
            MsgBox("The 15 days trial is finished", MsgBoxStyle.Information, "Spreadsheet Image Tools")
            QD_Enabledx = x
            Exit Function
        End If

    End Function

    ''' <summary>
    ''' Returns True when the trial is over. It sets up the trial start first, so the expiry checks
    ''' always find a stored date.
    ''' </summary>
    Public Function Enabledx1() As Boolean
        Dim x As Boolean
        x = IslicensedVersion1()
        ' A licensed install leaves the result False and skips all trial bookkeeping.
        If x = True Then Exit Function
        FinTrialMain_0()
        x = FinishedTri()
        If x Then Enabledx1 = True
        ' Both checks run, so a past-due trial gets its "Sec" marker written even when FinishedTri
        ' already returned True.
        x = ExpireTimeTri()
        If x Then Enabledx1 = True

    End Function

    Public Function IslicensedVersion1() As Boolean
        On Error Resume Next

        Dim Lky$
        Lky = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\" & CKey, claveL, Nothing)

        ' Any non-blank stored value counts as licensed; its content is not validated.
        If Trim(UCase(Lky)) <> "" Then
            IslicensedVersion1 = True
        End If
    End Function

    Public Function WebRegister(ByVal FullNam As String, Optional ByVal NumOrden As String = "", Optional ByVal Suite As Boolean = False) As Boolean
        On Error Resume Next
        ' Both arguments are URL-escaped so that spaces or slashes in a name cannot break the path
        ' segments.
        Dim urlAddress As String = My.Settings.RegHost & "/ocx/Main/" & Uri.EscapeDataString(FullNam) & "/" & Uri.EscapeDataString(NumOrden) & "/" & Suite
        Dim data As String

        Dim objNewWebClient As New System.Net.WebClient()
        data = objNewWebClient.DownloadString(urlAddress)
        Dim v() As String
        ' Replies of 10 characters or fewer are treated as a failed registration and leave the
        ' result False.
        If Len(data) > 10 Then

            ' The reply is split on "@@". Field 0 is the name, field 2 is the value that gets
            ' stored, field 3 is the version, and field 4 holds the product code in its first
            ' three characters.
            v = Split(data, "@@")

            Dim RealName, valver, tmpord As String
            RealName = Trim(v(0))
            v(1) = Trim(v(1))
            v(2) = Trim(v(2))
            valver = Trim(v(3))
            tmpord = Mid(Trim(v(4)), 1, 3)
            ' This compares the first two characters as strings. For example, a version of "1.0"
            ' yields "1.", which passes against VersionAddin "1.0". The product code must be
            ' "SIT".
            If Left(valver, 2) <= Left(VersionAddin, 2) And tmpord = ProductoAddinOrder Then

                WriteRegistryKey(CKey, claveL, v(2))
                WriteRegistryKey(CKey & "F", claveL, v(2))
                WriteRegistryKey(CKey & "A", claveL, v(2))
                WriteRegistryKey(CKey & "R", claveL, v(2))
                WriteRegistryKey(CKey & "C", claveL, v(2))
                WriteRegistryKey(CKey & "D", claveL, v(2))
                WriteRegistryKey(CKey & "M", claveL, v(2))
                WriteRegistryKey(CKey & "BD", claveL, v(2))
                WriteRegistryKey(CKey & "TW", claveL, v(2))

                WebRegister = True
            Else
                MsgBox("Please check if the version is equal in the product and order - support@vendor.example")
            End If

        End If

    End Function

    '  PUT INFO TO REGISTRY 

    Public Sub CrtTrial(ByVal cla As String, ByVal cla2miniT As String)
        ' Builds today's date as year-month-day without zero padding and stores it as the trial
        ' start.
        Dim aName, FullNam As String
        Dim tmpv(4) As String

        tmpv(0) = Now.Year
        tmpv(1) = "-"
        tmpv(2) = Now.Month
        tmpv(3) = "-"
        tmpv(4) = Now.Day

        aName = Join(tmpv, "")
        FullNam = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\" & cla, cla2miniT, Nothing)


        ' The date is written only when no value exists yet, so the first run's date is kept
        ' across later runs.
        If FullNam = "" Then
            WriteRegistryKey(cla, cla2miniT, aName)
        End If
    End Sub

    ''' <summary>
    ''' CrtTrial must run before ExpireTimeTri so that the expiry check has a start date to read.
    ''' </summary>
    Public Sub FinTrialMain_0()
        CrtTrial(CKey, clave2T)
        ExpireTimeTri()

    End Sub


    Public Sub WriteRegistryKey(ByVal cla As String, ByVal cla2mini As String, ByVal tvalue As String)

        My.Computer.Registry.CurrentUser.CreateSubKey(cla)
        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\" & cla, cla2mini, tvalue)

    End Sub

    ''' <summary>
    ''' Returns False when the subkey cannot be opened, and Value is then left unchanged. The subkey
    ''' is opened with write access.
    ''' </summary>
    Public Function ReadValue(ByVal ParentKey As RegistryKey, ByVal SubKey As String, ByVal ValueName As String, ByRef Value As Object) As Boolean
        Try
            'Busca la clave que le pasamos como parametro.
            Dim key As RegistryKey = ParentKey.OpenSubKey(SubKey, True)
            If (key Is Nothing) Then Throw New Exception("La Key del registro no existe")
            'Si la clave existe obtenemos el valor que contiene.
            Value = key.GetValue(ValueName)
            Return True
        Catch ex As Exception
            'Si la clave no existe o no podemos abrirla retornamos falso
            Return False
        End Try

    End Function

    Public Function FinishedTri() As Boolean
        On Error Resume Next
        Dim Ckey1$
        Ckey1 = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\" & CKey, "Sec", Nothing)
        ' Any non-blank "Sec" value, not only "End", marks the trial as finished.
        If Ckey1 = "End" Or Ckey1 <> "" Then
            FinishedTri = True
        Else
        End If
    End Function

    ''' <summary>
    ''' Computes whole days between the stored trial start and today. A gap above 15 days, or a
    ''' negative gap (today earlier than the start), marks the trial as expired.
    ''' </summary>
    Public Function ExpireTimeTri() As Boolean
        Dim ckey1 As String = Nothing
        Dim tNow As Date = Date.Today
        Dim tKey As Object = Nothing
        Dim trange As Integer = 15
        Dim Subtract As Integer
        On Error Resume Next

        ckey1 = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\" & CKey, clave2T, Nothing)
        Dim rt1 As Date
        rt1 = CDate(ckey1)
        rt1 = CDate(ckey1)

        Dim tmpJoin, tmpv(4) As String

        tmpv(0) = Now.Year
        tmpv(1) = "-"
        tmpv(2) = Now.Month
        tmpv(3) = "-"
        tmpv(4) = Now.Day

        tmpJoin = Join(tmpv, "")
        Dim CurrDate As Date
        CurrDate = CDate(tmpJoin)

        CurrDate = CDate(tmpJoin)
        ' OLE automation dates count days. For example, a start stored 16 days before today gives
        ' Subtract = 16, which exceeds trange = 15 and expires the trial. The same day gives 0.
        Subtract = CInt(CurrDate.ToOADate - rt1.ToOADate)

        If Subtract > trange Or Subtract < 0 Then
            ' Once "Sec" is written, FinishedTri reports the trial finished on every later check,
            ' even if the dates change.
            WriteRegistryKey(CKey, "Sec", "End")
            ExpireTimeTri = True
        Else

        End If

    End Function


    ''' <summary>
    ''' Chooses the message to show from whether the "T" value exists under the ClassesRoot CKey
    ''' key. If it is missing, an installation problem is assumed rather than an expired trial.
    ''' </summary>
    Public Function SetMgWin7WinV1() As String
        On Error Resume Next
        Dim tNow As Date = Date.Today
        Dim tKey As String = Nothing
        tKey = My.Computer.Registry.GetValue("HKEY_CLASSES_ROOT\" & CKey, "T", Nothing)

        If tKey = "" Then
            SetMgWin7WinV1 = "It seems your system does not allow to create the needed keys to complete the installation " & vbCrLf & "If this trouble persists, please, communicate "
            Exit Function
        End If

        SetMgWin7WinV1 = "The 15 day trial period has expired." & vbCrLf & "In order to gain access to this product please go to the Start menu /Spreadsheet Image Tools/Register"

    End Function


    ''' <summary>
    ''' Opens the subkey with write access, so a key that exists but is not writable also yields
    ''' False; errors are suppressed.
    ''' </summary>
    Public Function ExitsKey(ByVal ParentKey As RegistryKey, ByVal SubKey As String) As Boolean
        On Error Resume Next

        Dim key As RegistryKey = ParentKey.OpenSubKey(SubKey, True)
        If Not (key Is Nothing) Then ExitsKey = True

    End Function


    Public Function prcCheckedRefundMyMoney_WhatTheHelp1() As String

        On Error Resume Next
        Dim aaa As Boolean = ExitsKey(My.Computer.Registry.ClassesRoot, "")
        Dim bbb As Boolean = ExitsKey(My.Computer.Registry.ClassesRoot, "")
        If aaa = True Or bbb = True Then
            prcCheckedRefundMyMoney_WhatTheHelp1 = "No"
        End If

    End Function

    ''' <summary>
    ''' Hands the URL to the shell, which opens it with the default handler.
    ''' </summary>
    Sub prcLink1(ByVal Theurl As String)
        System.Diagnostics.Process.Start(Theurl)
    End Sub

    ''' <summary>
    ''' Maps the hive enum to its root key, then opens the subkey for writing or creates it. Any
    ''' failure returns False, including a hive with no case here, which leaves ParentKey Nothing.
    ''' </summary>
    Public Function WriteToRegistry(ByVal ParentKeyHive As RegistryHive, ByVal SubKeyName As String, ByVal ValueName As String, ByVal Value As Object) As Boolean
        Try
            'Abrimos la Key
            Dim ParentKey As RegistryKey = Nothing
            Select Case ParentKeyHive
                Case RegistryHive.ClassesRoot
                    ParentKey = Registry.ClassesRoot
                Case RegistryHive.CurrentConfig
                    ParentKey = Registry.CurrentConfig
                Case RegistryHive.CurrentUser
                    ParentKey = Registry.CurrentUser
                Case RegistryHive.DynData
                    ParentKey = Registry.DynData
                Case RegistryHive.LocalMachine
                    ParentKey = Registry.LocalMachine
                Case RegistryHive.PerformanceData
                    ParentKey = Registry.PerformanceData
                Case RegistryHive.Users
                    ParentKey = Registry.Users
            End Select

            'Buscamos la subclave. Si no existe creamos la clave y la abrimos
            Dim Key As RegistryKey = ParentKey.OpenSubKey(SubKeyName, True)
            If Key Is Nothing Then Key = ParentKey.CreateSubKey(SubKeyName)

            'Guardamos el valor 
            Key.SetValue(ValueName, Value)
            Return True

        Catch ex As Exception
            Return False
        End Try
    End Function


End Module
End Namespace
