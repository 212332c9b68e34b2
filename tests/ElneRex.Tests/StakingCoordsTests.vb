Imports ElneRex
Imports UtilityClassLibrary
Imports Excel = Microsoft.Office.Interop.Excel

''' <summary>
''' Staking Diagram Coordinates on the shipped template: PIs (1000,1000), (1000,1600) R 500 (right
''' turn), (1600,2200) R 300 (left turn), (1600,2800); initial station 10+00; stations 12+00, 15+00,
''' 20+00 (skew 30), 24+00, 28+00. Offsets are positive to the right looking ahead on station.
''' </summary>
Public Class StakingCoordsTests
    Private Const Template As String = "Staking Diagram Coordinates/Staking Diagram Coordinates - Template.xlsx"

    ''' <summary>
    ''' Starts the add-in, opens a fresh copy of the template and returns the task pane and the Main
    ''' sheet through ByRef parameters, so callers declare both as Nothing first.
    ''' </summary>
    Private Shared Function Open(ByRef pane As StakingCoordsTaskPane, ByRef main As Excel.Worksheet) As ExcelHost.ExcelHost
        Dim host = TestHost.StartAddIn()
        Dim wb = TestHost.OpenCopy(host, Template)
        pane = DirectCast(DirectCast(host.AddIn, ThisAddIn).tskStakingCoords.Control, StakingCoordsTaskPane)
        main = wb.Sheets("Main")
        Return host
    End Function

    ''' <summary>
    ''' Reads one cell of a named range, the top-left one unless a row and column within the range
    ''' are given.
    ''' </summary>
    Private Shared Function Cell(ws As Excel.Worksheet, name As String, Optional r As Integer = 1, Optional c As Integer = 1) As Object
        Return ws.Range(name).Item(r, c).Value
    End Function

    ''' <summary>Clicks a pane button, answering every message box with its default button.</summary>
    Private Shared Function Click(button As Button) As List(Of String)
        ' While the click runs, the driver's timer closes each message box and records its text,
        ' so the returned list is empty when the job showed no message.
        Using d As New FormDriver
            button.PerformClick()
            Return d.Messages
        End Using
    End Function

    <Fact>
    Public Sub OpeningLoadsThePaneAndTheButtonsShowPaneAndGuide()
        Dim pane As StakingCoordsTaskPane = Nothing, main As Excel.Worksheet = Nothing
        Dim host = Open(pane, main)
        ' The template's initial station reads back as 1000 rather than 10+00, and the PI and
        ' station buttons carry the table sizes as their captions.
        Assert.Equal({"Main Line", "1000", "4", "5"}, {pane.txtAlignmentName.Text, pane.txtInitialSta.Text, pane.btnNumPIs.Text, pane.btnNumStas.Text})
        Assert.Equal("N.A.", Cell(main, "ParallelAlignID"))
        Dim ribbon = Globals.Ribbons.Ribbon1
        Assert.True(ribbon.btnViewTaskPane_StakingCoords.Enabled And ribbon.btnViewProgGuide.Enabled)
        Dim task = DirectCast(host.AddIn, ThisAddIn).tskStakingCoords
        Assert.True(task.Visible)
        ' Activating any sheet other than Main hides the pane; after returning, the pane is hidden
        ' by hand so the ribbon button has something to show.
        DirectCast(main.Parent.Sheets("UserInput"), Excel.Worksheet).Activate()
        Assert.False(task.Visible)
        main.Activate()
        task.Visible = False
        ribbon.btnViewTaskPane_StakingCoords.PerformClick()
        Assert.True(task.Visible)
        ribbon.btnViewProgGuide.PerformClick()
        Dim guide = Application.OpenForms.OfType(Of frmProgramGuide)().Single()
        ' The guide's PDF source is a URL, so the spaces in the file name appear as %20.
        Assert.EndsWith("Staking%20Diagram%20Coordinates%20-%20Program%20Guide.pdf", guide.AdobePDF.src)
        guide.Close()
    End Sub

    <Fact>
    Public Sub NumberOfPIsAndStationsResizeAndRenumberTheTables()
        Dim pane As StakingCoordsTaskPane = Nothing, main As Excel.Worksheet = Nothing
        Dim host = Open(pane, main)
        ' Every count prompt is answered with 6, which grows the PI table from 4 rows.
        host.App.InputBoxHandler = Function(prompt, title, def) "6"
        Click(pane.btnNumPIs)
        Dim pis = main.Range("AnchorCell_HorzAlign")
        ' Row 1 is the anchor cell's own row, so row k+1 holds PI k: row 7 is numbered 6 and row 5
        ' still holds PI 4 at (1600, 2800).
        Assert.Equal({6.0, 1600.0, 2800.0}, {pis.Item(7, 1).Value, pis.Item(5, 2).Value, pis.Item(5, 3).Value})
        Assert.Equal(6.0, Cell(main.Parent.Sheets("UserInput"), "NumPIs"))
        host.App.InputBoxHandler = Function(prompt, title, def) "3"
        ' Shrinking the station table from 5 rows to 3 warns of lost input; the warning is
        ' answered OK and must be the only message.
        Using d As New FormDriver
            d.AnswerMessage("OK")
            pane.btnNumStas.PerformClick()
            Assert.Contains("may result in a loss of input", d.Messages.Single())
        End Using
        Dim stas = main.Range("AnchorCell_StaOffsets")
        ' Row 4 is the third station, 20+00, and row 5, now beyond the table, is cleared.
        Assert.Equal({3.0, 2000.0, Nothing}, {stas.Item(4, 1).Value, stas.Item(4, 3).Value, stas.Item(5, 3).Value})
        Assert.Equal({"3", 3.0}, {pane.btnNumStas.Text, Cell(main, "NumStas")})
    End Sub

    <Fact>
    Public Sub UpdateOutputWritesEachOffsetPointAndTheResults()
        Dim pane As StakingCoordsTaskPane = Nothing, main As Excel.Worksheet = Nothing
        Dim host = Open(pane, main)
        Assert.Empty(Click(pane.btnUpdateOutput))
        ' Output row n belongs to input station n; columns 7 and 8 are the offset point's easting
        ' and northing, and column 9 is the station it projects back to.
        Dim o = main.Range("AnchorCell_Output")
        ' 12+00 on the first tangent (north): 10 ft right is 10 ft east.
        Assert.Equal({1.0, "A", 1200.0, "L1", 10.0, 0.0, 1010.0, 1200.0, 1200.0, 1000.0, 1200.0},
                     Enumerable.Range(1, 11).Select(Function(c) o.Item(1, c).Value).ToArray())
        ' 15+00 on the right-turning curve (centre 1500, 1392.893; PC at 13+92.893): 20 ft right is 20 ft toward the centre.
        Dim phi = (1500 - 1392.8932) / 500
        ' Measured along the arc, 1500 - 1392.8932 = 107.107 ft past the PC gives phi in radians,
        ' and the point lies 500 - 20 = 480 from the centre.
        Assert.Equal(1500 - 480 * Math.Cos(phi), CDbl(o.Item(2, 7).Value), 3)
        Assert.Equal(1392.8932 + 480 * Math.Sin(phi), CDbl(o.Item(2, 8).Value), 3)
        ' 20+00 on the NE tangent, 15 ft left at a 30 degree skew: 17.3205 ft along the turned line, projecting back to 19+91.340.
        Assert.Equal({-17.3205, 1281.3254, 1902.5386, 1991.3397}, {5, 7, 8, 9}.Select(Function(c) Math.Round(CDbl(o.Item(3, c).Value), 4)).ToArray())
        ' 24+00 on the left-turning curve (centre 1300, 2324.264): 10 ft right is 10 ft away from the centre.
        Assert.Equal(310, Math.Sqrt((CDbl(o.Item(4, 7).Value) - 1300) ^ 2 + (CDbl(o.Item(4, 8).Value) - 2324.2641) ^ 2), 3)
        ' The last tangent runs due north on x = 1600, so the offset to the right lands at easting
        ' 1605 and projects to 28+00 itself.
        Assert.Equal({1605.0, 2800.0}, {Math.Round(CDbl(o.Item(5, 7).Value), 3), CDbl(o.Item(5, 9).Value)})
        ' The result headers echo the alignment name and "N.A." when no parallel alignment is set.
        Assert.Equal({"Main Line", "N.A."}, {Cell(main, "Results_AlignName"), Cell(main, "Results_ParallelAlignID")})
        Assert.True(pane.btnPrintOutput.Enabled)
    End Sub

    <Fact>
    Public Sub UpdateOutputAppliesTheParallelAlignmentOffsetAndReportsABlankCell()
        Dim pane As StakingCoordsTaskPane = Nothing, main As Excel.Worksheet = Nothing
        Dim host = Open(pane, main)
        pane.chkParallelAlign.Checked = True
        pane.txtParallelAlignID.Text = "PA-1"
        pane.txtParallelAlignOffset.Text = "12"
        Assert.Empty(Click(pane.btnUpdateOutput))
        Dim o = main.Range("AnchorCell_Output")
        ' Offsets are taken from the parallel alignment, 12 ft right of the control alignment.
        Assert.Equal({1022.0, 1200.0, 1617.0}, {o.Item(1, 7).Value, o.Item(1, 9).Value, Math.Round(CDbl(o.Item(5, 7).Value), 6)})
        ' On the left turn the parallel line lies outside the arc, so the point is 300 + 12 + 10 =
        ' 322 from the centre.
        Assert.Equal(322, Math.Sqrt((CDbl(o.Item(4, 7).Value) - 1300) ^ 2 + (CDbl(o.Item(4, 8).Value) - 2324.2641) ^ 2), 3)
        Assert.Equal({"PA-1", 12.0}, {Cell(main, "Results_ParallelAlignID"), Cell(main, "Results_ParallelAlignOffset")})
        ' Blanking PI 2's northing must produce a single message that counts one blank value.
        main.Range("AnchorCell_HorzAlign").Item(3, 3).Value = ""
        Assert.Equal("Bridge Tools: 1 EN Coordinate value(s) are blank.", Click(pane.btnUpdateOutput).Single())
    End Sub

    <Fact>
    Public Sub AlignmentReportAddsAlignmentDetailsWithPIPCAndPTData()
        Dim pane As StakingCoordsTaskPane = Nothing, main As Excel.Worksheet = Nothing
        Dim host = Open(pane, main)
        ' The first report on valid input shows no message; the second adds a new sheet instead of
        ' replacing the first.
        Assert.Empty(Click(pane.btnAlignReport))
        Click(pane.btnAlignReport)
        Dim rep As Excel.Worksheet = main.Parent.Sheets("Alignment Details 1")
        Assert.NotNull(main.Parent.Sheets("Alignment Details 2"))
        ' Row 5 is PI 2: PI, deflection, radius, tangent, PC, PT, centre, curve length.
        Dim pi2 = Enumerable.Range(3, 15).Select(Function(c) Math.Round(CDbl(rep.Cells(5, c).Value), 3)).ToArray()
        ' T = 500 tan 22.5 = 207.107, so the PC is 207.107 short of PI 2 at (1000, 1392.893) and
        ' the PT is 207.107 along the 45 degree line at (1146.447, 1746.447); the curve length is
        ' 500 pi / 4 = 392.699.
        Assert.Equal({1000, 1600, 1600, 45, 500, 207.107, 1000, 1392.893, 1392.893, 1146.447, 1746.447, 1785.592, 1500, 1392.893, 392.699}, pi2)
        ' PI 4, the last PI, has no deflection and lies at station 30+14.105.
        Assert.Equal({"-", 3014.105}, {rep.Cells(7, 6).Value, Math.Round(CDbl(rep.Cells(7, 5).Value), 3)})
        ' A tangent longer than its base line is reported, and no sheet is added.
        main.Range("AnchorCell_HorzAlign").Item(3, 4).Value = 2000
        Assert.Contains("Length of 828.4271, for Curve No. 1" & vbCrLf & "exceeds the available Base Line Segment Length of 600.0000" & vbCrLf &
                        "between PI Points No.s 1 and 2", Click(pane.btnAlignReport).Single())
        ' The count stays where the two earlier reports left it.
        Assert.Equal(4, main.Parent.Sheets.Count)
    End Sub

    ''' <summary>
    ''' An alignment of one's own: PIs (x1, y1), (2300,1400) R 300, (2900,1575) from station 25+00; the
    ''' five rows at the stations given, 12 ft left without skew.
    ''' </summary>
    Private Shared Sub OpenOwnAlignment(ByRef pane As StakingCoordsTaskPane, ByRef main As Excel.Worksheet,
                                        x1 As Double, y1 As Double, stations As Double(,))
        ' The own alignment has 3 PIs, so the warning about lost input when shrinking from 4 is
        ' answered OK.
        Dim host = Open(pane, main)
        host.App.InputBoxHandler = Function(prompt, title, def) "3"
        Using d As New FormDriver
            d.AnswerMessage("OK")
            pane.btnNumPIs.PerformClick()
        End Using
        ' The offsets of 1 skip the anchor row and the number column, which leaves x, y and radius
        ' for PIs 1 to 3.
        main.Range("AnchorCell_HorzAlign").Offset(1, 1).Resize(3, 3).Value = {{x1, y1, 0}, {2300, 1400, 300}, {2900, 1575, 0}}
        pane.txtInitialSta.Text = "25+00"
        ' Stations go in the table's third column, offsets two columns to the right of it and
        ' skews three.
        Dim rows = main.Range("AnchorCell_StaOffsets").Offset(1, 2)
        rows.Resize(5, 1).Value = stations
        ' A single value assigned to a range fills every cell of it.
        rows.Offset(0, 2).Resize(5, 1).Value = -12
        rows.Offset(0, 3).Resize(5, 1).Value = 0
    End Sub

    <Fact>
    Public Sub OffsetsFromAnEastWestTangentGoDueNorthOrSouth()
        Dim pane As StakingCoordsTaskPane = Nothing, main As Excel.Worksheet = Nothing
        OpenOwnAlignment(pane, main, 1800, 1400, {{2600.0}, {2700}, {2800}, {2900}, {3000}})
        ' 27+00 is 200 ft east of PI 1: 12 ft left is 12 ft north.
        Assert.Empty(Click(pane.btnUpdateOutput))
        Dim o = main.Range("AnchorCell_Output")
        ' 27+00 is 200 ft past 25+00 at PI 1, so the point on the line is (2000, 1400), and left
        ' of an eastward line is north.
        Assert.Equal({2000.0, 1412.0}, {Math.Round(CDbl(o.Item(2, 7).Value), 6), Math.Round(CDbl(o.Item(2, 8).Value), 6)})
        ' Taken from a parallel alignment 10 ft right (south), it lies 2 ft north.
        pane.chkParallelAlign.Checked = True
        pane.txtParallelAlignID.Text = "PA-1"
        pane.txtParallelAlignOffset.Text = "10"
        Assert.Empty(Click(pane.btnUpdateOutput))
        Assert.Equal({2000.0, 1402.0}, {Math.Round(CDbl(o.Item(2, 7).Value), 6), Math.Round(CDbl(o.Item(2, 8).Value), 6)})
    End Sub

    <Fact>
    Public Sub AStationPastTheEndAmongGoodRowsIsReportedAndGetsNoCoordinates()
        Dim pane As StakingCoordsTaskPane = Nothing, main As Excel.Worksheet = Nothing
        ' With PI 1 at (2000, 1000) the first leg is 500 ft; the third row, 37+00, lies beyond the
        ' end.
        OpenOwnAlignment(pane, main, 2000, 1000, {{2600.0}, {2700}, {3700}, {3000}, {3300}})
        ' The alignment ends at 36+18.05.
        Assert.Equal("Bridge Tools: Station not located on Alignment.", Click(pane.btnUpdateOutput).Single())
        ' The easting of the failing row is left empty.
        Assert.Null(main.Range("AnchorCell_Output").Item(3, 7).Value)
    End Sub

    <Fact>
    Public Sub AnInitialStationThatIsNotAStationReadsAsZero()
        Dim pane As StakingCoordsTaskPane = Nothing, main As Excel.Worksheet = Nothing
        Open(pane, main)
        pane.txtInitialSta.Text = "abc"
        ' OnLostFocus is protected, so it is called through reflection; text that is not a station
        ' is left exactly as typed.
        GetType(Control).GetMethod("OnLostFocus", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(pane.txtInitialSta, {EventArgs.Empty})
        Assert.Equal("abc", pane.txtInitialSta.Text)
        ' Left empty, stations run from 0+00: 28+00 is past the end (20+14.105).
        pane.txtInitialSta.Text = ""
        ' Counted from 0+00, the alignment ends at 3014.105 - 1000 = 2014.105, so 28+00 fails.
        Assert.Equal("Bridge Tools: Station not located on Alignment.", Click(pane.btnUpdateOutput).Single())
        Assert.Empty(Click(pane.btnAlignReport))
        ' PI 1 is then reported at station 0.
        Assert.Equal(0.0, DirectCast(main.Parent.Sheets("Alignment Details 1"), Excel.Worksheet).Cells(4, 5).Value)
    End Sub

    <Fact>
    Public Sub NameStationAndParallelFieldsAreMirroredIntoBothSheets()
        Dim pane As StakingCoordsTaskPane = Nothing, main As Excel.Worksheet = Nothing
        Dim host = Open(pane, main)
        Dim ui As Excel.Worksheet = main.Parent.Sheets("UserInput")
        pane.txtAlignmentName.Text = "Ramp A"
        pane.txtInitialSta.Text = "12+00"
        pane.chkParallelAlign.Checked = True
        pane.txtParallelAlignID.Text = "PA-2"
        pane.txtParallelAlignOffset.Text = "-8"
        ' Each field is written through to UserInput at once, with the offset stored as a number
        ' and the station as the typed text.
        Assert.Equal({"Ramp A", "12+00", True, "PA-2", -8.0}, {Cell(ui, "AlignmentName"), Cell(ui, "InitialSta"), Cell(ui, "HasParallelAlign"), Cell(ui, "ParallelAlignID"), Cell(ui, "ParallelAlignOffset")})
        ' Main shows the name twice, once as the alignment name and once as the control alignment.
        Assert.Equal({"Ramp A", "Ramp A", "12+00", "PA-2", -8.0}, {Cell(main, "AlignName"), Cell(main, "ControlAlignment"), Cell(main, "InitialSta"), Cell(main, "ParallelAlignID"), Cell(main, "ParallelAlignOffset")})
        pane.chkParallelAlign.Checked = False
        ' Clearing the box stores False in UserInput and resets Main's parallel ID to "N.A.".
        Assert.Equal({False, "N.A."}, {Cell(ui, "HasParallelAlign"), Cell(main, "ParallelAlignID")})
    End Sub

    <Fact>
    Public Sub RightClickMenuCopiesClearsUndoesAndRedoes()
        Dim pane As StakingCoordsTaskPane = Nothing, main As Excel.Worksheet = Nothing
        Dim host = Open(pane, main)
        ' Row 3 is the second station row, whose offset the template sets to 20.
        Dim offset As Excel.Range = main.Range("AnchorCell_StaOffsets").Item(3, 5)
        offset.Value = 25
        ' After a single edit, the right-click menu offers Undo but not Redo.
        host.App.RightClick(offset)
        Assert.True(pane.mnuStrip_UndoRedoEdit.Visible And pane.mnuItem_Undo.Enabled)
        Assert.False(pane.mnuItem_Redo.Enabled)
        pane.mnuItem_Undo.PerformClick()
        Assert.Equal(20.0, offset.Value)
        pane.mnuItem_Redo.PerformClick()
        Assert.Equal(25.0, offset.Value)
        pane.mnuItem_Copy.PerformClick()
        ' Copy places Excel in copy mode with this cell as the source.
        Assert.Equal(offset.Address, host.App.CutCopyMode.Address)
        pane.mnuItem_ClearContents.PerformClick()
        Assert.Null(offset.Value)
        pane.mnuStrip_UndoRedoEdit.Close()
    End Sub

    <Fact>
    Public Sub PrintOutputShowsThePrintDialogOnTheOutputArea()
        Dim pane As StakingCoordsTaskPane = Nothing, main As Excel.Worksheet = Nothing
        Dim host = Open(pane, main)
        Click(pane.btnUpdateOutput)
        ' The number of dialogs shown so far, so that a new one can be detected.
        Dim shown = Excel.Dialog.ShownCount
        Assert.Contains("Printing is not available in this stand-in Excel; nothing was printed.", Click(pane.btnPrintOutput).First())
        Assert.True(Excel.Dialog.ShownCount > shown)
        ' Main is left with no print area.
        Assert.Equal("", main.PageSetup.PrintArea)
    End Sub

    <Fact>
    Public Sub DoubleClickingThePaneShowsTheVersionInfo()
        Dim pane As StakingCoordsTaskPane = Nothing, main As Excel.Worksheet = Nothing
        Dim host = Open(pane, main)
        Dim major As String = Nothing
        Using d As New FormDriver
            d.Answer(Of frmVersionInfo)(Sub(f)
                                            major = f.Text & " " & f.txtMajorVersion.Text
                                            f.Close()
                                        End Sub)
            ' OnMouseDoubleClick is protected, so a left double click at (10, 10) is raised
            ' through reflection; the queued answer reads the version form and closes it.
            GetType(Control).GetMethod("OnMouseDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).
                Invoke(pane, {New MouseEventArgs(MouseButtons.Left, 2, 10, 10, 0)})
        End Using
        Assert.Equal("Staking Diagram Coordintes 2", major)
    End Sub

    ' ----- the geometry the results rest on -----

    Private Shared Function TemplateAlignment(Optional radius2 As Double = 500) As AlignIntersectPoints
        ' Built without the workbook from the template's PIs and its initial station of 10+00.
        Dim a As New AlignIntersectPoints With {.InitialStation = 1000}
        For Each p In {({1000.0, 1000, 0}), ({1000.0, 1600, radius2}), ({1600.0, 2200, 300}), ({1600.0, 2800, 0})}
            a.Add(New IntersectPointClass With {.PIx = p(0), .PIy = p(1), .Radius = p(2)})
        Next
        Dim violation As Boolean
        ' Fills in stations, runs and curve data in place, and sets violation when tangents
        ' overrun a base line.
        GeometryUtilities.Calc_HorzAlignment(a, violation)
        Assert.False(violation)
        Return a
    End Function

    <Fact>
    Public Sub StationsRunAlongTangentsAndArcsNotAlongTheBaseLines()
        Dim a = TemplateAlignment()
        ' T = R tan(45/2), L = R pi/4; PI 3 lies 848.528 along the base line but 2427.014 - 1785.592 along tangent and arc.
        Assert.Equal({1392.893, 1600, 1785.592, 2302.75, 2427.014, 2538.369, 3014.105},
                     {a(1).PCsta, a(1).PIsta, a(1).PTsta, a(2).PCsta, a(2).PIsta, a(2).PTsta, a(3).PIsta}.Select(Function(v) Math.Round(v, 3)).ToArray())
        ' The runs are the tangents between curves: 2302.75 - 1785.592 = 517.157 and 3014.105 -
        ' 2538.369 = 475.736.
        Assert.Equal({517.157, 475.736}, {Math.Round(a(1).Run, 3), Math.Round(a(2).Run, 3)})
    End Sub

    <Fact>
    Public Sub CurvePointsLieOnTheArcWithTheCentreInsideTheTurn()
        Dim a = TemplateAlignment()
        ' The right turn's centre lies 500 east of its PC, and the left turn's lies 300 west of
        ' its PT at (1600, 2324.264).
        Assert.Equal({1500.0, 1392.893, 1300.0, 2324.264}, {a(1).CrvCntrX, Math.Round(a(1).CrvCntrY, 3), Math.Round(a(2).CrvCntrX, 3), Math.Round(a(2).CrvCntrY, 3)})
        Dim ax, ay, ox, oy As Double, onAlign As Boolean
        ' Mid-curve of the right turn: the point is R from the centre and 5 ft right is 5 ft nearer.
        GeometryUtilities.LocateOffsetPtFromAlign(a, a(1).PCsta + a(1).CrvLth / 2, 5, ax, ay, ox, oy, onAlign)
        Assert.True(onAlign)
        Assert.Equal(500, Math.Sqrt((ax - 1500) ^ 2 + (ay - a(1).CrvCntrY) ^ 2), 6)
        Assert.Equal(495, Math.Sqrt((ox - 1500) ^ 2 + (oy - a(1).CrvCntrY) ^ 2), 6)
        ' The PT of the left turn is reached at its PT station.
        GeometryUtilities.LocateOffsetPtFromAlign(a, a(2).PTsta, 0, ax, ay, ox, oy, onAlign)
        ' The left turn ends on x = 1600, 124.264 north of PI 3.
        Assert.Equal({1600.0, 2324.264}, {Math.Round(ax, 3), Math.Round(ay, 3)})
    End Sub

    <Fact>
    Public Sub OffsetPointsProjectBackToTheirStationAndOffTheEndsAreRejected()
        Dim a = TemplateAlignment()
        ' One station on each piece of the alignment: the first tangent, the first curve, the
        ' tangent between the curves, the second curve and the last tangent.
        For Each sta In {1100.0, 1600.0, 2100.0, 2450.0, 2900.0}
            Dim ax, ay, ox, oy, px, py, psta As Double, onAlign As Boolean
            GeometryUtilities.LocateOffsetPtFromAlign(a, sta, -30, ax, ay, ox, oy, onAlign)
            ' Projecting the point 30 ft left back onto the alignment must give the same station
            ' and a foot point 30 ft away.
            GeometryUtilities.ProjectPtToAlignment(a, -30, ox, oy, px, py, psta, onAlign)
            Assert.True(onAlign)
            Assert.Equal(sta, psta, 6)
            Assert.Equal(30, Math.Sqrt((ox - px) ^ 2 + (oy - py) ^ 2), 6)
        Next
        Dim x, y, s As Double, found As Boolean = True
        ' (1000, 900) lies 100 ft south of PI 1, before the start; found begins as True, so only
        ' the call can clear it.
        GeometryUtilities.ProjectPtToAlignment(a, 0, 1000, 900, x, y, s, found)
        Assert.False(found)
        ' 31+00 lies beyond the end at 30+14.105.
        GeometryUtilities.LocateOffsetPtFromAlign(a, 3100, 0, x, y, x, y, found)
        Assert.False(found)
    End Sub

    <Fact>
    Public Sub TangentsLongerThanTheirBaseLineAreAViolation()
        Dim a As AlignIntersectPoints = TemplateAlignment()
        a(2).Radius = 1500 ' T = 621.3 + 207.1 > 848.5 between PI 2 and PI 3
        Dim violation As Boolean
        ' The flag is recomputed on every call, so the same object can be checked again after a
        ' radius change.
        GeometryUtilities.Calc_HorzAlignment(a, violation)
        Assert.True(violation)
        ' 538.5 also fits within the 600 ft leg from PI 3 to PI 4.
        a(2).Radius = 1300 ' T = 538.5 + 207.1 fits
        GeometryUtilities.Calc_HorzAlignment(a, violation)
        Assert.False(violation)
    End Sub

    <Fact>
    Public Sub SkewedLineMeetsTheOffsetCurveAtTheNearerPoint()
        Dim c As New CoordsClass With {.x = 0, .y = 0}
        ' A line from (100, 0) meets the radius 90 circle about the origin at (90, 0) and (-90,
        ' 0); P2 is the nearer of the two.
        Dim r = GeometryUtilities.CurveAndLineIntersectPts(New CoordsClass With {.x = 100, .y = 0}, c, 90, 10, 0)
        Assert.Equal({90.0, 0.0, -90.0, 0.0}, {r.P2.x, r.P2.y, r.P1.x, r.P1.y})
        ' With 30 as the last argument, the crossing moves below the x axis but stays on the
        ' circle near (90, 0).
        r = GeometryUtilities.CurveAndLineIntersectPts(New CoordsClass With {.x = 100, .y = 0}, c, 90, 10, 30)
        Assert.Equal(90, Math.Sqrt(r.P2.x ^ 2 + r.P2.y ^ 2), 9)
        Assert.True(r.P2.y < 0 AndAlso r.P2.x > 80)
    End Sub
End Class
