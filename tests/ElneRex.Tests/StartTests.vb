Imports ElneRex

Public Class StartTests
    <Fact>
    Public Sub HostStartsAddInAndShowsTheRibbonGroupsTheDesignerLeavesVisible()
        Dim host = TestHost.StartAddIn()
        Dim ribbon = host.AddIn.Ribbons.Single()
        Dim tab = ribbon.Tabs.Single()
        Assert.Equal("Highway Agency", tab.Label)
        Dim shown = tab.Groups.Where(Function(g) g.Visible).Select(Function(g) g.Label).ToArray()
        Assert.Equal({"EVTAZO Design Apps", "Masterworks", "Staking Diagram Coords", "Slab Standards - Pile Bents", "Header && Footer"}, shown)
        Assert.Same(ribbon, Globals.Ribbons.Ribbon1)
        Assert.Same(host.App, ProgramDeclarations.XL)
    End Sub

    <Fact>
    Public Sub TheHostWindowShowsEachGroupAndPaneControlWholeOrScrollsToIt()
        Dim host = TestHost.StartAddIn()
        Using window As New ExcelHost.HostWindow(host)
            window.Show()
            For Each name In {"CCS_Interior.xlsx", "CCS_Edge.xlsx", "PileBents.xlsx", "Staking Diagram Coordinates/Staking Diagram Coordinates - Template.xlsx"}
                TestHost.OpenCopy(host, name)
                Dim until = Now.AddSeconds(1)
                Do While Now < until
                    Application.DoEvents()
                Loop
                For Each root In window.Controls.OfType(Of Panel)()      ' the ribbon and the panes
                    AssertInside(root, name)
                Next
            Next
        End Using
    End Sub

    ''' <summary>Each visible control lies within its parent's client area, unless the parent scrolls.</summary>
    Private Shared Sub AssertInside(parent As Control, book As String)
        Dim scrolls = TypeOf parent Is ScrollableControl AndAlso DirectCast(parent, ScrollableControl).AutoScroll
        For Each c In parent.Controls.Cast(Of Control)().Where(Function(x) x.Visible)
            Assert.True(scrolls OrElse parent.ClientRectangle.Contains(c.Bounds), $"{book}: {c.GetType().Name} ""{c.Text}"" {c.Bounds} is cut off by ""{parent.Text}"" {parent.ClientRectangle}")
            AssertInside(c, book)
        Next
    End Sub
End Class
