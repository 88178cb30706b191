Imports System.Reflection
Imports System.Windows.Forms
Imports OfficeHost
Imports Excel = Microsoft.Office.Interop.Excel

''' <summary>
''' The add-in loaded once in the Office host as the runtime loads it (its Globals take one
''' add-in a process), on a new workbook, with the audit pane's setting "on" before the start.
''' </summary>
Public Class AddInHost
    Public ReadOnly Host As HostedAddIn
    Public ReadOnly App As Excel.Application
    Public ReadOnly Messages As New List(Of String)

    ''' <summary>The install folder of the companion add-in, shipped with this one.</summary>
    Public Shared ReadOnly Xmb As String = Path.GetFullPath(Path.Combine(Path.GetDirectoryName(GetType(AddInHost).Assembly.Location), "../../../../../005_ExcelAddIn/src/XMB"))

    Public Sub New()
        SaveSetting("opt", "opt", "opt1", "on")
        ' The companion add-in "Model Builder for Excel" is installed: Excel lists it, and the
        ' audit pane finds its resources beside it.
        Microsoft.Win32.Registry.SetValue("HKEY_CURRENT_USER\Software\Microsoft\Office\16.0\Excel\Add-in Manager", Path.Combine(Xmb, "Model Builder for Excel.xlam"), "")
        App = CType(AddInLoader.CreateApplication("excel", Nothing), Excel.Application)
        Host = AddInLoader.Load(App, GetType(Generador.ThisAddIn).Assembly)
    End Sub

    Public Function Pane(title As String) As Microsoft.Office.Tools.CustomTaskPane
        Return Host.TaskPanes.Single(Function(p) p.Title = title)
    End Function

    ''' <summary>
    ''' Runs the action while the dialogs it opens are answered: each message box is read into
    ''' Messages and closed, any other form is handed to onForm.
    ''' </summary>
    Public Sub Answering(action As Action, Optional onForm As Action(Of Form) = Nothing)
        Dim t As New Timer() With {.Interval = 50}
        AddHandler t.Tick,
            Sub()
                For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                    If f.GetType().Name = "MessageBoxForm" Then
                        Messages.Add(CStr(f.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(f)))
                        f.Close()
                        Exit Sub
                    ElseIf onForm IsNot Nothing AndAlso f.Modal Then
                        onForm(f)
                    End If
                Next
            End Sub
        t.Start()
        Try
            action()
        Finally
            t.Dispose()
        End Try
    End Sub

    Public Sub Click(name As String)
        Host.FindControl(name).PerformClick()
    End Sub
End Class

Public Module UserInput
    ''' <summary>Clicks a control of a pane or form as the user does (also one that is no button).</summary>
    Public Sub Press(c As Control)
        GetType(Control).GetMethod("OnClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(c, {EventArgs.Empty})
    End Sub
End Module

<CollectionDefinition("host")>
Public Class HostCollection
    Implements ICollectionFixture(Of AddInHost)
End Class
