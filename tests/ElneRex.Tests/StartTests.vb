Imports ElneRex

Public Class StartTests
    <Fact>
    Public Sub HostStartsAddInAndShowsTheRibbonGroupsTheDesignerLeavesVisible()
        Dim host = TestHost.StartAddIn()
        ' The host's add-in has exactly one ribbon, and that ribbon has exactly one tab.
        Dim ribbon = host.AddIn.Ribbons.Single()
        Dim tab = ribbon.Tabs.Single()
        Assert.Equal("Highway Agency", tab.Label)
        ' Hidden groups are filtered out, so the expected array fixes both the visible labels and
        ' their order.
        Dim shown = tab.Groups.Where(Function(g) g.Visible).Select(Function(g) g.Label).ToArray()
        Assert.Equal({"EVTAZO Design Apps", "Masterworks", "Staking Diagram Coords", "Slab Standards - Pile Bents", "Header && Footer"}, shown)
        Assert.Same(ribbon, Globals.Ribbons.Ribbon1)
        Assert.Same(host.App, ProgramDeclarations.XL)
    End Sub
End Class
