Imports ElneRex
Imports Excel = Microsoft.Office.Interop.Excel

''' <summary>Slab Standards - Edge Strip (workbook CCS_Edge) and Development Length (its tabDevLth sheet).</summary>
Public Class EdgeStripTests
    Private ReadOnly Host As ExcelHost.ExcelHost = TestHost.StartAddIn()
    Private ReadOnly Book As Excel.Workbook = TestHost.OpenCopy(Host, "CCS_Edge.xlsx")

    Private ReadOnly Property Ribbon As BridgeToolsRibbon
        Get
            Return Globals.Ribbons.Ribbon1
        End Get
    End Property

    Private Function Sheet(codeName As String) As Excel.Worksheet
        Return TestHost.SheetByCodeName(Book, codeName)
    End Function

    Private Function Cell(codeName As String, name As String, Optional r As Integer = 1, Optional c As Integer = 1) As Object
        Return Sheet(codeName).Range(name).Item(r, c).Value
    End Function

    ''' <summary>The decimal feet of a bar dimension such as "17.38 (17'-5)".</summary>
    Private Shared Function Feet(text As Object) As Double
        Return CDbl(CStr(text).Split(" "c)(0))
    End Function

    <Fact>
    Public Sub OpeningShowsTheGroupAndDesignsThe70FtBridge()
        Assert.True(Ribbon.grpSlabStds_Edge.Visible)
        Assert.Equal("Sample Engineering - Jane Doe", Book.CustomDocumentProperties("IssuedTo").Value)
        Assert.Equal("70", Ribbon.cboBridgeLths_Edge.Text)
        Assert.Equal("40", Ribbon.cboRdwyWidth_Edge.Text)
        Assert.Equal(Ribbon.cboEpoxyBars_Edge.Text, Cell("tabEdgeStrip", "EpoxyBars"))
        Assert.Equal(14.5, Cell("tabEdgeStrip", "SlabDepth"))
        Assert.Equal("Bar Sizes - 70' Bridge - J40", Cell("tabResults", "BarSizeHeader"))
        Assert.Matches("^\d+\.\d\d \(\d+'-\d+\)$", CStr(Cell("tabResults", "Bot_MS_E")))
        Assert.Equal("N.A.", Cell("tabResults", "Top_LapB"))
        Assert.Equal("Layout 70", Sheet("tabResults").Shapes(1).Name)
        Assert.Equal(28.0, Cell("tabCapPlotSeries", "Bot_MS", 6, 1))
        ' The end span's top-bar demand is the largest negative moment, as for the other lengths.
        Assert.Equal(Enumerable.Range(1, 11).Min(Function(i) CDbl(Cell("tabPlotSeries", "MuMin1", i))), CDbl(Cell("tabCapacityEnvelopes", "Series_Top_ES", 1, 6)), 9)
        Dim chart = Sheet("tabMomentEnvelopes").Shapes("Moment Envelopes - STR I - Main Span").Chart
        Assert.Equal("Edge Strip - STR I - Moment Envelopes - 70' Bridge - J40 - Main Span", chart.ChartTitle.Caption)
    End Sub

    <Fact>
    Public Sub EachComboRecomputes()
        Dim before = Cell("tabResults", "Bot_MS_E")
        Dim demand = Cell("tabCapacityEnvelopes", "Series_Bot_MS", 1, 6)
        Ribbon.cboLimitState_Edge.PerformTextChanged("SRV I")
        Assert.Equal(1.0, Cell("tabEdgeStrip", "GammaLL"))
        Assert.Equal("SRV I Limit State", Cell("tabEdgeStrip", "LimitStateHeader"))
        Assert.NotEqual(before, Cell("tabResults", "Bot_MS_E"))
        Assert.NotEqual(demand, Cell("tabCapacityEnvelopes", "Series_Bot_MS", 1, 6))

        Ribbon.cboRdwyWidth_Edge.PerformTextChanged("30")
        Assert.Equal(30.0, Cell("tabEdgeStrip", "RdwyWidth"))
        Assert.Equal("Bar Sizes - 70' Bridge - J30", Cell("tabResults", "BarSizeHeader"))

        Ribbon.cboEpoxyBars_Edge.PerformTextChanged("No")
        Assert.Equal("No", Cell("tabEdgeStrip", "EpoxyBars"))
        ' Bottom lap of #6 bars, uncoated (the workbook ships epoxy, 54 in x 0.4 x 1.5): 54 in x 0.4 = 21.6 in.
        Assert.Equal(1.8, CDbl(Cell("tabIntrmdResults", "LapA_Bot", 1, 2)), 3)

        Ribbon.cboBridgeLths_Edge.PerformTextChanged("120")
        Assert.Equal(20.0, Cell("tabEdgeStrip", "SlabDepth"))
        Assert.Equal("Top Bars - 120' Bridge - J30", Cell("tabResults", "TopHeader"))
        Assert.Equal("Layout 120 to 150", Sheet("tabResults").Shapes(1).Name)
        Assert.Equal(1, Sheet("tabResults").Shapes.Count)
        Assert.Matches("^\d+\.\d\d ", CStr(Cell("tabResults", "Bot_ES_D")))
        Assert.Equal(47.0, Cell("tabCapPlotSeries", "Top_MS", 10, 1))
    End Sub

    <Fact>
    Public Sub BarSizeEditsAreCheckedAndAValidOneRecomputes()
        Using forms As New FormDriver
            Dim sizes = Sheet("tabBarSizes").Range("BotBars_MainSpan")
            sizes.Item(1, 1).Value = 12
            Assert.Contains("Bar Sizes must be a number from 4 to 11.", forms.Messages.Single())
            Assert.False(Ribbon.cboBridgeLths_Edge.Enabled)
            Assert.Equal(Excel.XlSheetVisibility.xlSheetHidden, Sheet("tabResults").Visible)

            sizes.Item(1, 1).Value = 9
            Assert.Single(forms.Messages)
            Assert.True(Ribbon.cboBridgeLths_Edge.Enabled)
            Assert.Equal(Excel.XlSheetVisibility.xlSheetVisible, Sheet("tabResults").Visible)
            Assert.Equal(9.0, Cell("tabResults", "BotBars_MainSpan"))
            Assert.Equal(9.0, Cell("tabIntrmdResults", "Capacities_BotBars", 3, 2))
        End Using
    End Sub

    <Fact>
    Public Sub ActivatingTheSummaryFillsTheTableForEveryLength()
        Sheet("tabSummary").Activate()
        Dim table = Sheet("tabSummary").Range("SummaryTable")
        For c = 1 To 9
            Assert.Matches("^\d+\.\d\d ", CStr(table.Item(2, c).Value))          ' Bot_ES_E
            Assert.Matches("^\d+\.\d\d ", CStr(table.Item(8, c).Value))          ' Top_MS_E
        Next
        Assert.Equal("N.A.", table.Item(1, 1).Value)                              ' no Bot_ES_D up to 110
        Assert.Matches("^\d+\.\d\d ", CStr(table.Item(1, 9).Value))
        Assert.Equal(Cell("tabResults", "Bot_MS_E"), table.Item(4, 1).Value)
        Assert.Equal(70.0, Cell("tabEdgeStrip", "BridgeLth"))
    End Sub

    <Fact>
    Public Sub BarLayoutsShowsTheEdgePictures()
        Ribbon.btnBarLayouts_Edge.PerformClick()
        Dim form = Application.OpenForms.OfType(Of frmBarLayouts)().Single(Function(f) f.Visible)
        Try
            Assert.True(form.pnlEdge_BarLths.Visible)
            Assert.False(form.pnlInterior_BarLths.Visible)
            Assert.NotNull(form.picBarLayouts.Image)
        Finally
            form.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub DevelopmentLengthComboAndCellEditsWriteTheLengths()
        Dim dev = Sheet("tabDevLth")
        dev.Activate()
        Assert.True(Ribbon.grpDevelopmentLth.Visible)
        Ribbon.cboTopOrBot.PerformTextChanged("Bottom")
        Assert.Equal("Bottom", Cell("tabDevLth", "BarLocation"))
        ' #5 bottom bar: 2.4 x 0.625 x 60 / 2 = 45 in, confinement 0.4 -> 18 in.
        Assert.Equal(1.5, CDbl(Cell("tabDevLth", "LapLth", 2)), 3)
        Ribbon.cboEpoxyCoated.PerformTextChanged("Yes")
        Assert.Equal("Yes", Cell("tabDevLth", "EpoxyCoated"))
        Assert.Equal(2.25, CDbl(Cell("tabDevLth", "LapLth", 2)), 3)
        dev.Range("BarLocation").Value = "Top"
        ' Top bar with 14.6 in of concrete below (1.3) and epoxy with wide spacing (1.2).
        Assert.Equal(2.34, CDbl(Cell("tabDevLth", "Results", 2)), 3)
        dev.Range("UserInput").Item(3, 1).Value = 12
        Assert.Equal(1.8, CDbl(Cell("tabDevLth", "LapLth", 2)), 3)
        ' A recompute that fails on a text f'c still turns events back on, so the mended cell recomputes
        ' (a coated bottom bar again, as the combo chose).
        Dim fc = dev.Range("UserInput").Item(1, 1), good = fc.Value
        Assert.ThrowsAny(Of Exception)(Sub() fc.Value = "four")
        Assert.ThrowsAny(Of Exception)(Sub() Ribbon.cboTopOrBot.PerformTextChanged("Bottom"))
        fc.Value = good
        Assert.Equal(2.25, CDbl(Cell("tabDevLth", "LapLth", 2)), 3)

        Sheet("tabEdgeStrip").Activate()
        Assert.False(Ribbon.grpDevelopmentLth.Visible)
    End Sub

    <Fact>
    Public Sub DevelopmentLengthFactorsAreCappedAndConfinementFollowsTheBar()
        Dim dev = Sheet("tabDevLth")
        dev.Activate()
        dev.Range("UserInput").Item(7, 1).Value = 4
        Ribbon.cboTopOrBot.PerformTextChanged("Top")
        Ribbon.cboEpoxyCoated.PerformTextChanged("Yes")
        ' #8: 72 in x 0.4; top (1.3) x epoxy with clear spacing 3 in <= 6 db (1.5) = 1.95 is capped at 1.7.
        Assert.Equal(4.08, CDbl(Cell("tabDevLth", "LapLth", 5)), 3)
        ' #11: 101.52 in x (1.41 / (2.75 + 0.705)) x 1.7.
        Assert.Equal(101.52 * 1.41 / 3.455 * 1.7 / 12, CDbl(Cell("tabDevLth", "LapLth", 8)), 3)
    End Sub

    <Fact>
    Public Sub LapsAreClassBWhereCapacityIsUnderTwiceTheMoment()
        Ribbon.cboBridgeLths_Edge.PerformTextChanged("150")
        For Each lap In {"LapA_Bot", "LapA_Top", "LapB_Top"}
            Dim row = Sheet("tabIntrmdResults").Range(lap)
            Dim ld = CDbl(row.Item(1, 2).Value), ratio = CDbl(row.Item(1, 8).Value)
            Assert.Equal(If(ratio < 2, "B", "A"), row.Item(1, 9).Value)
            Assert.Equal(If(ratio < 2, 1.3 * ld, ld), CDbl(row.Item(1, 10).Value), 6)
        Next
        Assert.Equal(IntrinsicFunctions.FormatBarDim(Cell("tabIntrmdResults", "LapA_Top", 1, 10)), Cell("tabResults", "Top_LapA"))
    End Sub

    <Fact>
    Public Sub CutOffsRunADevelopmentLengthPastTheTheoreticalCutOffs()
        ' With both bars of a pair one size, the capacity table's cut-offs are the ones the lengths start from.
        Sheet("tabBarSizes").Range("BotBars_MainSpan").Item(1, 2).Value = 6
        Sheet("tabBarSizes").Range("TopBars_Pier").Item(1, 2).Value = 6
        Dim bot = Sheet("tabIntrmdResults").Range("Capacities_BotBars")
        Dim top = Sheet("tabIntrmdResults").Range("Capacities_TopBars")
        ' Main span bottom bar: between its two cut-offs plus ld of an epoxy #6 bottom bar at each end:
        ' 1.5 in cover < 3 db gives 1.5, so 54 in x 0.4 x 1.5 = 32.4 in.
        Dim botMS = CDbl(bot.Item(3, 7).Value) - CDbl(bot.Item(3, 6).Value) + 2 * 2.7
        Assert.InRange(Feet(Cell("tabResults", "Bot_MS_E")), botMS - 0.006, botMS + 0.006)
        ' Main span top bar: from the pier past its cut-off plus ld of an epoxy #6 top bar at 5 in spacing:
        ' clear 4.25 in <= 6 db gives 1.5 (no top-bar factor: 11 in of concrete below), so 32.4 in.
        Dim topMS = CDbl(top.Item(1, 8).Value) + 2.7
        Assert.InRange(Feet(Cell("tabResults", "Top_MS_E")), topMS - 0.006, topMS + 0.006)
    End Sub
End Class
