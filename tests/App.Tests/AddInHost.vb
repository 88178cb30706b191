Imports OfficeHost
Imports Excel = Microsoft.Office.Interop.Excel

''' <summary>
''' The add-in loaded once in the Office host as the runtime loads it (its Globals take one
''' add-in a process), on a new workbook, with the audit pane's setting "on" before the start.
''' </summary>
Public Class AddInHost
    Public ReadOnly Host As HostedAddIn
    Public ReadOnly App As Excel.Application

    Public Sub New()
        SaveSetting("opt", "opt", "opt1", "on")
        App = CType(AddInLoader.CreateApplication("excel", Nothing), Excel.Application)
        Host = AddInLoader.Load(App, GetType(Generador.ThisAddIn).Assembly)
    End Sub

    Public Function Pane(title As String) As Microsoft.Office.Tools.CustomTaskPane
        Return Host.TaskPanes.Single(Function(p) p.Title = title)
    End Function
End Class

<CollectionDefinition("host")>
Public Class HostCollection
    Implements ICollectionFixture(Of AddInHost)
End Class
