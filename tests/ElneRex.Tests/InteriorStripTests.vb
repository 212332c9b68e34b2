' Each test instance starts the add-in in an Excel host and opens its own copy of the interior
' strip workbook, then drives the ribbon's combos and buttons and reads the results back from
' named ranges, shapes and charts. Sheets are found by code name, and cells by a range name plus
' an offset inside it. The later tests rebuild the strip's design rules from the workbook's own
' inputs: the stress-block capacity, the crack-control spacing, the interpolated cut-off and the
' lap class. They then compare those values with what the workbook computed. Dispose stops the
' host after each test.
Imports ElneRex
Imports Excel = Microsoft.Office.Interop.Excel

''' <summary>Slab Standards - Interior Strip: the jobs on the shipped CCS_Interior workbook, and the rules
''' (capacities, cut-offs, laps) the results rest on.</summary>
Public Class InteriorStripTests
    Implements IDisposable
    ''' <summary>
    ''' Field initializers run in order, so the host is started before the workbook field below
    ''' opens its copy through it.
    ''' </summary>
    Private ReadOnly mHost As ExcelHost.ExcelHost = TestHost.StartAddIn()
    Private ReadOnly mWb As Excel.Workbook = TestHost.OpenCopy(mHost, "CCS_Interior.xlsx")
    Private ReadOnly mRibbon As BridgeToolsRibbon = Globals.Ribbons.Ribbon1

    ''' <summary>
    ''' xUnit calls Dispose after every test of an IDisposable class, so no Excel host is left
    ''' running into the next test.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        mHost.Stop()
    End Sub

    ''' <summary>
    ''' Going by code name keeps these lookups working when a sheet's tab is renamed.
    ''' </summary>
    Private Function Sheet(codeName As String) As Excel.Worksheet
        Return TestHost.SheetByCodeName(mWb, codeName)
    End Function

    ''' <summary>
    ''' r and c are 1-based offsets inside the named range, so the defaults read its top-left cell.
    ''' </summary>
    Private Function Cell(codeName As String, name As String, Optional r As Integer = 1, Optional c As Integer = 1) As Object
        Return Sheet(codeName).Range(name).Item(r, c).Value
    End Function

    ''' <summary>
    ''' Charts are embedded in shapes, so the chart is reached through the shape that holds it.
    ''' </summary>
    Private Function Chart(codeName As String, name As String) As Excel.Chart
        Return Sheet(codeName).Shapes.Item(name).Chart
    End Function

    <Fact>
    Public Sub OpeningShowsTheGroupAndRunsTheWholeDesignFor70Ft()
        Assert.True(mRibbon.grpSlabStds_Interior.Visible)
        Assert.False(mRibbon.btnPrintSlabStdSheets_Interior.Visible)
        Assert.Equal("70", mRibbon.cboBridgeLths_Interior.Text)
        Assert.Equal("30", mRibbon.cboRdwyWidth_Interior.Text)
        Assert.Equal(70.0, Cell("tabInteriorStrip", "BridgeLth"))
        Assert.Equal(14.5, Cell("tabInteriorStrip", "SlabDepth"))
        ' Bar sizes, dimensions (end span bar C runs the whole 21 ft span), laps and the layout picture.
        Assert.Equal("7,6,6", String.Join(",", {1, 2, 3}.Select(Function(i) Cell("tabResults", "BotBars_ES", 1, i))))
        ' Dimensions print as decimal feet, then feet and inches in parentheses: 21.00 ft is
        ' 21'-0.
        Assert.Equal("21.00 (21'-0)", Cell("tabResults", "Bot_ES_C"))
        Assert.Matches("^\d+\.\d\d \(\d+'-\d+\)$", CStr(Cell("tabResults", "Lap_MS_B")))
        ' Opening at 70 ft leaves exactly one picture on the results sheet, the layout for the 70
        ' to 110 range.
        Assert.Equal({"Layout 70 to 110"}, Sheet("tabResults").Shapes.Cast(Of Excel.Shape)().Select(Function(s) s.Name).ToArray())
        ' Capacities, maximum spacings, plot series, capacity envelopes, camber and fatigue.
        Assert.Equal("7,6,6", Cell("tabIntrmdResults", "Capacities_BotBars", 3, 2))
        Assert.IsType(Of Double)(Cell("tabIntrmdResults", "MaxSpacing_TopBars", 1, 11))
        Assert.Equal(Cell("tabFatigueEnvelopes", "Lth_70_ES", 5, 1), Cell("tabPlotSeries", "AxlesMax_ES", 5))
        Assert.Equal(21.0, Cell("tabCapPlotSeries", "Top_ES", 10, 1))
        Assert.Equal("Interior Strip - Moment Capacity - Bottom Bars - 70' Bridge - J30 - End Span", Chart("tabCapacityEnvelopes", "Capacity Plot - Bot ES").ChartTitle.Caption)
        ' The category axis of the main-span envelope ends at 28, the main span length at 70 ft.
        Assert.Equal(28.0, CDbl(Chart("tabMomentEnvelopes", "Moment Envelopes - SRV I - Main Span").Axes(Excel.XlAxisType.xlCategory).MaximumScale))
        Assert.Equal("Camber Diagram - Interior Srip - 70' Bridge - J30", Cell("tabIntrmdResults", "Header_CamberDiag"))
        Assert.Equal("End Span", Cell("tabIntrmdResults", "AnchorCell_Camber", 2, 1))
        Assert.IsType(Of Double)(Cell("tabFatigue", "Bot_MS", 11, 15))
        Assert.IsType(Of Double)(Cell("tabFatigue", "Top_ES", 11, 15))
    End Sub

    <Fact>
    Public Sub BridgeLengthComboRunsTheDesignForThatLength()
        mRibbon.cboBridgeLths_Interior.PerformTextChanged("150")
        Assert.Equal(24.0, Cell("tabInteriorStrip", "SlabDepth"))
        ' At 150 ft, end span bar C again runs the whole end span, which is 45.5 ft long.
        Assert.Equal("45.50 (45'-6)", Cell("tabResults", "Bot_ES_C"))
        Assert.Equal("N.A.", Cell("tabResults", "Lap_ES_B"))
        Assert.Equal("N.A.", Cell("tabResults", "Lap_ES_C"))
        Assert.Equal({"Layout 120 to 150"}, Sheet("tabResults").Shapes.Cast(Of Excel.Shape)().Select(Function(s) s.Name).ToArray())
        Assert.Equal("Fatigue - Top Bars - Interior Strip - 150' Bridge", Cell("tabFatigue", "Header_TopBars"))
        Assert.Equal(59.0, CDbl(Chart("tabCapacityEnvelopes", "Capacity Plot - Top MS").Axes(Excel.XlAxisType.xlCategory).MaximumScale))
    End Sub

    <Fact>
    Public Sub LimitStateComboSetsTheLoadFactorsAndRecomputes()
        Dim strCap = Cell("tabIntrmdResults", "Capacities_BotBars", 1, 6)
        Dim demand = Cell("tabCapacityEnvelopes", "Series_Bot_MS", 1, 6)
        mRibbon.cboLimitState_Interior.PerformTextChanged("SRV I")
        Assert.Equal("SRV I", Cell("tabInteriorStrip", "LimitState"))
        Assert.Equal(1.0, Cell("tabInteriorStrip", "GammaDC"))
        ' Service moments are smaller, so the plotted envelope drops and the cut-off moves.
        Dim ps = Sheet("tabPlotSeries")
        Dim ist = Sheet("tabInteriorStrip")
        Assert.Equal(ist.Range("M_DC").Item(6).Value + ist.Range("M_DW").Item(6).Value + ist.Range("MuPos_LL").Item(6).Value +
                     ist.Range("MuPos_TU").Item(6).Value, CDbl(ps.Range("MuMax1").Item(6).Value), 6)
        Assert.NotEqual(strCap, Cell("tabIntrmdResults", "Capacities_BotBars", 1, 6))
        Assert.NotEqual(demand, Cell("tabCapacityEnvelopes", "Series_Bot_MS", 1, 6))
        mRibbon.cboLimitState_Interior.PerformTextChanged("STR I")
        Assert.Equal(1.5, Cell("tabInteriorStrip", "GammaDW"))
        Assert.Equal(strCap, Cell("tabIntrmdResults", "Capacities_BotBars", 1, 6))
    End Sub

    <Fact>
    Public Sub RoadwayWidthComboRecomputesWithTheNewWidth()
        ' E is captured as a number so the change after the new roadway width can be seen.
        Dim e30 = CDbl(Cell("tabInteriorStrip", "E"))
        mRibbon.cboRdwyWidth_Interior.PerformTextChanged("44")
        Assert.Equal(44.0, Cell("tabInteriorStrip", "RdwyWidth"))
        Assert.NotEqual(e30, CDbl(Cell("tabInteriorStrip", "E")))
        Assert.Contains("44' Roadway", CStr(Cell("tabSummary", "TableTitle")))
        Assert.Equal("Bar Sizes - 70' Bridge - J44", Cell("tabResults", "BarSizeHeader"))
        Assert.EndsWith("J44 - Main Span", Chart("tabCapacityEnvelopes", "Capacity Plot - Top MS").ChartTitle.Caption)
    End Sub

    <Fact>
    Public Sub EpoxyComboChangesTheDevelopmentLengths()
        ' Val reads the leading decimal feet of text such as "3.06 (3'-1)", so the coated and
        ' plain lengths compare as numbers.
        Dim coated = Cell("tabResults", "Top_Abut_A")
        mRibbon.cboEpoxyBars_Interior.PerformTextChanged("No")
        Assert.Equal("No", Cell("tabInteriorStrip", "EpoxyBars"))
        Dim plain = Cell("tabResults", "Top_Abut_A")
        Assert.True(Val(plain) < Val(coated), plain & " < " & coated)
    End Sub

    <Fact>
    Public Sub BarSizeEditIsCheckedAndAValidEditRecomputes()
        Dim sizes = Sheet("tabBarSizes").Range("BarSizes")
        Using driver As New FormDriver
            ' A size outside 4 to 11 is rejected. DoEvents lets the queued message appear before
            ' the driver is checked.
            sizes.Item(1, 1).Value = 12
            Application.DoEvents()
            Assert.Contains("Bar Sizes must be a number from 4 to 11.", driver.Messages.Single())
            Assert.False(mRibbon.cboBridgeLths_Interior.Enabled)
            Assert.False(mRibbon.cboLimitState_Interior.Enabled)
            Assert.Equal(Excel.XlSheetVisibility.xlSheetHidden, Sheet("tabResults").Visible)
            Assert.Equal(Excel.XlSheetVisibility.xlSheetHidden, Sheet("tabSummary").Visible)
            ' Interior.Color holds an OLE color, so the expected yellow goes through ToOle before
            ' the compare.
            Assert.Equal(CDbl(Drawing.ColorTranslator.ToOle(Drawing.Color.Yellow)), CDbl(sizes.Item(1, 1).Interior.Color))
            ' Only one message is expected in total, so a valid size must recompute without any
            ' further prompt.
            sizes.Item(1, 1).Value = 8
            Assert.Single(driver.Messages)
        End Using
        Assert.True(mRibbon.cboBridgeLths_Interior.Enabled)
        Assert.Equal(Excel.XlSheetVisibility.xlSheetVisible, Sheet("tabResults").Visible)
        Assert.Equal(8.0, Cell("tabResults", "BotBars_ES"))
        ' Row 3 of the capacity table lists the sizes of bars A, B and C together.
        Assert.Equal("8,6,6", Cell("tabIntrmdResults", "Capacities_BotBars", 3, 2))
    End Sub

    <Fact>
    Public Sub ActivatingTheSummaryFillsTheTableFor70To150Ft()
        Dim table = Sheet("tabSummary").Range("SummaryTable")
        ' The summary stays empty until its sheet is activated, and activating it fills every
        ' length.
        Assert.Null(table.Item(3, 1).Value)
        Sheet("tabSummary").Activate()
        ' These are the end span lengths for 70 to 150 ft in 10 ft steps; at each length bar C
        ' runs the whole end span.
        Dim spans = {21.0, 24.5, 27.5, 30.5, 33.5, 36.5, 39.5, 42.5, 45.5}
        For k = 1 To 9
            ' Row 3: end span bar C runs the whole end span; rows 14-18 laps and extensions.
            Assert.StartsWith(spans(k - 1).ToString("0.00") & " (", CStr(table.Item(3, k).Value))
            ' Only lengths above 110 ft (k of 6 to 9) have no lap in row 14.
            Assert.Equal(k > 5, table.Item(14, k).Value = "N.A.")
            Assert.Matches("^\d+\.\d\d \(\d+'-\d+\)$", CStr(table.Item(18, k).Value))
        Next
    End Sub

    <Fact>
    Public Sub BarLayoutsButtonShowsTheInteriorLayouts()
        mRibbon.btnBarLayouts_Interior.PerformClick()
        Dim f = Application.OpenForms.OfType(Of frmBarLayouts)().Single(Function(x) x.Visible)
        Try
            Assert.True(f.Visible)
            Assert.True(f.pnlInterior_BarLths.Visible)
            Assert.False(f.pnlEdge_BarLths.Visible)
            Assert.NotNull(f.picBarLayouts.Image)
        Finally
            ' Disposing in Finally keeps a failed assert from leaving a visible form behind for
            ' the next test's Single lookup.
            f.Dispose()
        End Try
    End Sub

    ' ----- the rules the results rest on -----

    <Fact>
    Public Sub BottomBarCapacityIsTheRectangularStressBlockMomentOfTheStrip()
        ' 70 ft: #7,#6,#6 = 1.48 sq in in the 18 in strip at d = 14.5 - 1.5 - 0.75 - 0.75/2; tension controlled.
        Dim ast = 1.48, d = 14.5 - 1.5 - 0.75 - 0.375
        ' a = As fy / (0.85 f'c b) with 60 ksi steel, 4 ksi concrete and an 18 in strip: 88.8 /
        ' 61.2 = 1.451 in.
        Dim a = ast * 60 / (0.85 * 4 * 18)
        Assert.Equal(ast, CDbl(Cell("tabIntrmdResults", "Capacities_BotBars", 3, 3)), 6)
        ' Mn = 0.9 x 1.48 x 60 x (11.875 - 0.726) = 891.1 kip-in, and dividing by 12 gives 74.26
        ' kip-ft.
        Assert.Equal(0.9 * ast * 60 * (d - a / 2) / 12, CDbl(Cell("tabIntrmdResults", "Capacities_BotBars", 3, 5)), 6)
    End Sub

    <Fact>
    Public Sub MaximumSpacingIsTheCrackControlLimitForTheServiceStress()
        ' s = 525 / (beta_s fs) - 2 dc with beta_s = 1 + dc / (0.7 (h - dc)), for each row of both tables.
        For Each name In {"MaxSpacing_BotBars", "MaxSpacing_TopBars"}
            ' Columns 4, 5 and 9 hold dc, the depth used for h - dc, and fs. Columns 10 and 11
            ' hold beta_s and the spacing s.
            Dim t = Sheet("tabIntrmdResults").Range(name)
            For r = 1 To 2
                Dim dc = CDbl(t.Item(r, 4).Value), d = CDbl(t.Item(r, 5).Value), fs = CDbl(t.Item(r, 9).Value)
                Assert.Equal(1 + dc / (0.7 * d), CDbl(t.Item(r, 10).Value), 6)
                Assert.Equal(525 / ((1 + dc / (0.7 * d)) * fs) - 2 * dc, CDbl(t.Item(r, 11).Value), 6)
            Next
        Next
    End Sub

    <Fact>
    Public Sub TheoreticalCutOffIsWhereTheMomentEnvelopeReachesTheCapacity()
        ' Row 1 (bar A alone) in the end span: the envelope crosses PhiMn first rising, then falling.
        Dim phiMn = CDbl(Cell("tabIntrmdResults", "Capacities_BotBars", 1, 5))
        Dim ps = Sheet("tabPlotSeries")
        For Each col In {6, 7}
            Dim x = CDbl(Cell("tabIntrmdResults", "Capacities_BotBars", 1, col))
            ' k runs over the points 2 to 11 of xCoords1, so i is the left end of the first
            ' interval whose right end reaches the cut-off x.
            Dim i = Enumerable.Range(1, 10).First(Function(k) ps.Range("xCoords1").Item(k + 1).Value >= x)
            Dim x1 = ps.Range("xCoords1").Item(i).Value, x2 = ps.Range("xCoords1").Item(i + 1).Value
            Dim m1 = ps.Range("MuMax1").Item(i).Value, m2 = ps.Range("MuMax1").Item(i + 1).Value
            ' A straight line between the two plotted moments, evaluated at x, must give back
            ' PhiMn.
            Assert.Equal(phiMn, m1 + (m2 - m1) * (x - x1) / (x2 - x1), 6)
        Next
        ' Bottom bars extend past the cut-off by the largest of 15 db, d and span / 20: end span bar C #6
        ' (span 21 ft gives 12.6 in), main span bar A #7 (span 28 ft gives 16.8 in).
        Assert.Equal("1.05 (1'-1)", Cell("tabResults", "Bot_ES_Ext"))
        ' Ext values are the largest of 15 db, d and span / 20, rounded up to the inch: 28 x 12 /
        ' 20 = 16.8 in, shown as 1.40 ft and 1'-5.
        Assert.Equal("1.40 (1'-5)", Cell("tabResults", "Bot_MS_Ext"))
    End Sub

    <Fact>
    Public Sub LapIsClassBAt13TimesTheDevelopmentLengthWhereCapacityIsUnderTwiceTheMoment()
        ' Columns 2 to 10 of a lap row hold ld, the bar sizes, their area, the capacity, the
        ' moment, their ratio, the class and the lap length.
        Dim lap = Sheet("tabIntrmdResults").Range("Lap_MS_B")
        Dim ratio = CDbl(lap.Item(1, 8).Value)
        Assert.Equal(Math.Abs(lap.Item(1, 5).Value / lap.Item(1, 7).Value), ratio, 6)
        Assert.Equal(If(ratio < 2, "B", "A"), lap.Item(1, 9).Value)
        ' Class B multiplies ld by 1.3, and class A keeps ld.
        Assert.Equal(lap.Item(1, 2).Value * If(ratio < 2, 1.3, 1.0), CDbl(lap.Item(1, 10).Value), 6)
        ' The first four characters of the printed lap are its two-decimal feet; this holds for
        ' laps under 10 ft.
        Assert.Equal(CDbl(lap.Item(1, 10).Value).ToString("0.00"), CStr(Cell("tabResults", "Lap_MS_B")).Substring(0, 4))
        ' 70 ft: no pier bar, so the adjacent #8 and the lapped #6 both count.
        Assert.Equal("8,6", lap.Item(1, 3).Value)
        ' The bar areas are 0.79 sq in for a #8 and 0.44 sq in for a #6.
        Assert.Equal(0.79 + 0.44, CDbl(lap.Item(1, 4).Value), 6)
    End Sub

    <Fact>
    Public Sub ADayFirstLocaleOpensTheWorkbookToo()
        ' The thread's culture is saved first and restored in Finally, so later tests run in the
        ' culture they started with.
        Dim culture = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
        Try
            ' de-DE uses a comma as its decimal separator and writes dates day first; opening a
            ' second copy must still show the ribbon group.
            TestHost.OpenCopy(mHost, "CCS_Interior.xlsx")
            Assert.True(mRibbon.grpSlabStds_Interior.Visible)
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = culture
        End Try
    End Sub
End Class
