Imports Microsoft.Office.Tools.Excel
Imports Microsoft.Office.Interop.Excel
Imports System.Windows.Forms
Imports ExcelAddIn.mod_run
Imports ExcelAddIn.mod_procedures1
Imports ExcelAddIn.procedures1
Imports ExcelAddIn.mod_procedures2
Imports Microsoft.Win32
Namespace ExcelAddIn
Partial Public Class UserControl1
    Inherits System.Windows.Forms.UserControl

    Private Sub btn_edit9_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_edit9.Click

        ' The editor macro runs only when protect_sht returns False.
        If protect_sht("") = False Then applys = 1 Else Exit Sub

        oxl.run("select_controlPanel", controlx, 9, ComboBox1.Text, True)


        ReviewImages()

    End Sub

    Private Sub btn_edit10_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_edit10.Click
        If protect_sht("") = False Then applys = 1 Else Exit Sub
        oxl.run("select_controlPanel", controlx, 10, ComboBox1.Text, True)


        ReviewImages()

    End Sub

    Private Sub btn_help_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_help.Click
        Dim category As String
        ' The workbook name is quoted so names with spaces still resolve in Run.
        category = ("'" & Semipath0 & "'!" & "prcCopy_help")
        ' Errors from the help macro are ignored rather than shown.
        On Error Resume Next
        oxl.run(category, 1089)
    End Sub


    Private Sub btn_help1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_help1.Click
        Dim category As String
        category = "'" & Semipath0 & "'!" & "prcCopy_help"
        On Error Resume Next
        oxl.run(category, 1096)

    End Sub

End Class


Public Class CReg

    ''' <summary>
    ''' Opens the subkey writable, so missing write access also returns False. Value is left
    ''' unchanged on failure. A missing value name still returns True with Value set to Nothing.
    ''' </summary>
    Shared Function ReadValue(ByVal ParentKey As RegistryKey, ByVal SubKey As String, ByVal ValueName As String, ByRef Value As Object) As Boolean
        Try
            'Abrir la subclave
            Using Key As RegistryKey = ParentKey.OpenSubKey(SubKey, True)
                If (Key Is Nothing) Then
                    Throw New Exception("La Key del registro no existe")
                End If
                'Recuperar el valor del parámetro
                Value = Key.GetValue(ValueName)
                'Valor recuperado, indicarlo mediante el resultado de la función
                Return True
            End Using
        Catch ex As Exception
            'La función no ha podido recuperar el valor del parámetro. 
            'Puede ser debido a múltiples causas.
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns True when the trial is over, False when licensed or still within the trial. The
    ''' checks run in order: licence, then "Sec", then the 15-day limit.
    ''' </summary>
    Public Function Enabledx1() As Boolean
        'First of all, this function checks if it is a licensed version.
        If IslicensedVersion1() = True Then

            Return False
        Else
            'Second we check if the expiration time has been reached
            If FinishedTri() = True Then
                Return True
            Else
                If ExpireTimeTri() = True Then

                    Return True
                Else

                End If
            End If
        End If
    End Function

    Function IslicensedVersion1() As Boolean
        'Check if the Registry first KEY is the same has the right Key

        On Error Resume Next
        Dim stg As String
        stg = My.Computer.Registry.GetValue("HKEY_CLASSES_ROOT\" & CKey, "L", Nothing)
        If stg = clave Then
            Return True
        End If
    End Function


    Function FinishedTri() As Boolean
        On Error Resume Next
        Dim stg As String
        stg = My.Computer.Registry.GetValue("HKEY_CLASSES_ROOT\" & CKey, "Sec", Nothing)
        ' Any non-empty "Sec" value marks the trial finished, not only "End". A missing value
        ' returns Nothing, which equals "" and counts as not finished.
        If (stg = "End") Or (stg <> "") Then
            Return True
        Else

        End If

    End Function

    Function ExpireTimeTri() As Boolean
        'Checks if the Key exists if e contains the String exists if e is a different than empty
        Dim LicFile As Object
        Dim CurrentDate As Date
        Dim CurrentDate_Lic As Date
        Dim DaysRemaining As Integer
        Dim DaysConforms As Integer
        Dim Contfile As String = Nothing
        Dim FileDate_Month As String
        Dim FileDate_MonthU As String
        Dim FileDate_Year As String
        Dim FileDate_Day As String

        CurrentDate = DateAndTime.Today
        LicFile = Nothing
        On Error Resume Next
        Contfile = My.Computer.Registry.GetValue("HKEY_CLASSES_ROOT\" & CKey, "T", Nothing)

        ' A missing or unreadable "T" value leaves CurrentDate_Lic at its default date, whose
        ' OADate is 0, so the difference is huge and the trial counts as expired.
        CurrentDate_Lic = CType(Contfile, Date)
        CurrentDate_Lic = CType(Contfile, Date)
        Dim yuz As Date
        yuz = Now
        Dim N As String

        N = (yuz.Date)
        CurrentDate = CType(N, Date)
        CurrentDate = CType(N, Date)

        '--------------------------------------------------------------------------
        'The trial version expires after 15 days
        'Calculate difference in days between current date and installation or first execution
        DaysConforms = CType(CurrentDate.ToOADate - CurrentDate_Lic.ToOADate, Integer)
        ' A negative difference means today is earlier than the stored start date, so a clock
        ' turned back also ends the trial. Example: start 10 days ago gives 10, still running; 15
        ' or more days gives expired.
        If DaysConforms >= 15 Or DaysConforms < 0 Then
            Return True
        Else

        End If

    End Function

End Class


Module md_gen
    Public VarfrmConsWiz1, WorkbooksSheets1 As Object

End Module
Module nav_general
    Public Clickeado As Boolean
End Module

End Namespace
