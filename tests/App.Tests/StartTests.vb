''' <summary>The add-in starts in the host with its ribbon and both panes.</summary>
<Collection("host")>
Public Class StartTests
    ''' <summary>
    ''' Shared with the other "host" test classes, so the add-in's start has already run once before
    ''' these assertions read its state.
    ''' </summary>
    Private ReadOnly h As AddInHost

    Public Sub New(h As AddInHost)
        Me.h = h
    End Sub

    <Fact>
    Public Sub LoadsWithRibbon3AndBothPanes()
        Assert.IsType(Of Generador.ThisAddIn)(h.Host.AddIn)
        Dim ribbon = Assert.Single(h.Host.Ribbons)
        Assert.IsType(Of ExcelAddIn.Ribbon3)(ribbon)
        Assert.Equal("SIT", ribbon.Tabs.Single().Label)
        Dim names = h.Host.AllControls().Select(Function(c) c.Name).ToList()
        ' Each listed name must be among the ribbon's controls; extra controls do not fail the
        ' test.
        For Each n In {"Button1", "SplitButton1", "Button10", "Button11", "Button9", "Button8", "Menu1", "Button3", "Button5", "Button7"}
            Assert.Contains(n, names)
        Next
        Assert.IsType(Of ExcelAddIn.usfReferenceAnalyzer)(h.Pane("Audit - Panel DT").Control)
        Assert.IsType(Of ExcelAddIn.UserControl1)(h.Pane("Styles - Panel").Control)
    End Sub

    <Fact>
    Public Sub AuditPaneShowsOnceForTheSettingOn()
        Assert.True(h.Pane("Audit - Panel DT").Visible)
        ' An empty default means a missing setting fails as well, not just a different value.
        Assert.Equal("off", GetSetting("opt", "opt", "opt1", ""))
    End Sub
End Class
