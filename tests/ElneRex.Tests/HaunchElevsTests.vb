Imports ElneRex
Imports Excel = Microsoft.Office.Interop.Excel

''' <summary>Top of Slab &amp; Haunch Elevations: the task pane's jobs on the shipped HaunchElevs workbook.</summary>
Public Class HaunchElevsTests

    ''' <summary>
    ''' Starts the add-in, opens a copy of the shipped workbook and returns the task pane's control.
    ''' The host is passed ByRef so the test keeps the same Excel host for its sheet lookups.
    ''' DirectCast throws if the task pane holds some other control type.
    ''' </summary>
    Private Shared Function Open(ByRef host As ExcelHost.ExcelHost) As HaunchElevsTaskPane
        host = TestHost.StartAddIn()
        TestHost.OpenCopy(host, "HaunchElevs.xlsx")
        Return DirectCast(Globals.ThisAddIn.tskHaunchElevs.Control, HaunchElevsTaskPane)
    End Function

    ''' <summary>
    ''' Looks sheets up by code name in whichever workbook is active when it is called, so a renamed
    ''' tab does not break the lookup. The copied workbook must be the active one at the call.
    ''' </summary>
    Private Shared Function Sheet(host As ExcelHost.ExcelHost, codeName As String) As Excel.Worksheet
        Return TestHost.SheetByCodeName(host.App.ActiveWorkbook, codeName)
    End Function

    ''' <summary>The user goes to the DeckCrossSection sheet, where the pane (docked in a shown window, as
    ''' the host docks it) shows its tabs, and picks a tab page.</summary>
    Private Shared Sub ShowTab(host As ExcelHost.ExcelHost, pane As HaunchElevsTaskPane, page As TabPage)
        Sheet(host, "tabDeckCrossSection").Activate()
        ' The form gives the pane a shown parent window. It is left open here, so the pane stays
        ' docked for the rest of the test.
        Dim f As New Form
        f.Controls.Add(pane)
        f.Show()
        pane.tabSpansAndBeams.SelectedTab = page
    End Sub

    ''' <summary>The user picks an item of a combo box.</summary>
    Private Shared Sub Choose(cbo As ComboBox, index As Integer)
        ' Setting SelectedIndex alone raises SelectedIndexChanged but not
        ' SelectionChangeCommitted, which WinForms raises only for a user's pick. Invoking the
        ' protected OnSelectionChangeCommitted by reflection runs the handlers tied to that event.
        cbo.SelectedIndex = index
        GetType(ComboBox).GetMethod("OnSelectionChangeCommitted", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(cbo, {EventArgs.Empty})
    End Sub

    ''' <summary>
    ''' CStr of each item gives a plain String array, which Assert.Equal compares element by element
    ''' with the expected lists.
    ''' </summary>
    Private Shared Function Items(cbo As ComboBox) As String()
        Return cbo.Items.Cast(Of Object).Select(Function(x) CStr(x)).ToArray()
    End Function

    <Fact>
    Public Sub OpeningListsSpansAndLinesAndShowsTheGroup()
        Dim host As ExcelHost.ExcelHost = Nothing
        Dim pane = Open(host)
        Assert.True(Globals.Ribbons.Ribbon1.grpHaunchElevs.Visible)
        Assert.Equal({"1", "2"}, Items(pane.cboSpanNum))
        Assert.Equal({"Gutter Lt", "Beam 1", "Beam 2", "Beam 3", "Beam 4", "Gutter Rt"}, Items(pane.cboBeamLine))
        Assert.Equal("C80", pane.lblBeamSize.Text)
        Assert.False(Globals.ThisAddIn.tskHaunchElevs.Visible)
        Globals.Ribbons.Ribbon1.btnViewTaskPane_HaunchElevs.PerformClick()
        Assert.True(Globals.ThisAddIn.tskHaunchElevs.Visible)
    End Sub

    <Fact>
    Public Sub ReferenceDiagramShowsThePictureForTheActiveSheet()
        Dim host As ExcelHost.ExcelHost = Nothing
        Open(host)
        Sheet(host, "tabHaunches").Activate()
        Using driver As New FormDriver
            Dim shown As Drawing.Size
            ' The handler runs while the reference form is open: it records the size and closes
            ' the form. The size is then checked once the click returns.
            driver.Answer(Of frmRefereneImages)(Sub(f)
                                                   shown = f.Size
                                                   Assert.NotNull(f.BackgroundImage)
                                                   f.Close()
                                               End Sub)
            Globals.Ribbons.Ribbon1.btnViewRefImage.PerformClick()
            Assert.Equal(New Drawing.Size(1000, 800), shown)
        End Using
    End Sub

    <Fact>
    Public Sub StandardDeckCrossSectionReplacesTheLines()
        Dim host As ExcelHost.ExcelHost = Nothing
        Dim pane = Open(host)
        Using driver As New FormDriver
            ' The template at index 6 gives six beams between the gutters. The Yes answers the
            ' prompt to replace the existing lines.
            driver.Answer(Of frmDeckSectionTemplates)(Sub(f)
                                                         f.lstDeckSectionTemplates.SelectedIndex = 6
                                                         f.btnOK.PerformClick()
                                                     End Sub)
            driver.AnswerMessage("Yes")
            Globals.Ribbons.Ribbon1.btnRdwyCrossSectLibrary.PerformClick()
            ' Zero pending answers shows that the template form and the message both came up and
            ' were answered.
            Assert.Equal(0, driver.Pending)
        End Using
        Assert.Equal({"Gutter Lt", "Beam 1", "Beam 2", "Beam 3", "Beam 4", "Beam 5", "Beam 6", "Gutter Rt"}, Items(pane.cboBeamLine))
        Dim bl = Sheet(host, "tabInput_BeamLine")
        ' Column E holds the offsets: the left gutter at -22 and Beam 1 at -18.3333, so they are
        ' 3.6667 ft apart. The lines start on row 2, so the eighth line, Gutter Rt, lands on row
        ' 9.
        Assert.Equal(-22.0, bl.Range("E2").Value)
        Assert.Equal(-18.3333, bl.Range("E3").Value)
        Assert.Equal("Gutter Rt", bl.Range("D9").Value)
    End Sub

    <Fact>
    Public Sub AddEditAndDeleteSpan()
        Dim host As ExcelHost.ExcelHost = Nothing
        Dim pane = Open(host)
        Dim span = Sheet(host, "tabInput_Span"), stirrups = Sheet(host, "tabInput_Stirrups")
        ShowTab(host, pane, pane.tbpgSpansAndBeams)
        Using driver As New FormDriver
            ' The skew is checked first: a blank one is refused and the dialog comes back.
            driver.Answer(Of frmAddSpan)(Sub(f)
                                            f.cboBeamType.Text = "B"
                                            f.cboBeamSize.Text = "B50"
                                            f.txtBeginSta.Text = "101+52.00"
                                            f.txtNumDivisions.Text = "5"
                                            f.cboSpanType.Text = "End"
                                            f.cboDiaphType.Text = "Steel"
                                            f.txtBeamSpcg.Text = "7"
                                            f.txtSlabDepth.Text = "8.5"
                                            f.btnOK.PerformClick()
                                        End Sub)
            driver.AnswerMessage("OK")
            ' The second answer sets only the skew. The row checked below, with B50 and the
            ' 101+52.00 station, therefore shows that the first answer's fields were kept when the
            ' dialog came back.
            driver.Answer(Of frmAddSpan)(Sub(f)
                                            f.txtSkew.Text = "10"
                                            f.btnOK.PerformClick()
                                        End Sub)
            pane.btnAddSpan.PerformClick()
            Assert.Equal(0, driver.Pending)
            Assert.Contains("Skew", driver.Messages.Single())
        End Using
        Assert.Equal({"1", "2", "3"}, Items(pane.cboSpanNum))
        ' The new row holds span number 3, the type and size, the station text as typed, the 5
        ' divisions and the 10 degree skew.
        Assert.Equal(New Object() {3.0, "B", "B50", 50.0, 3.0, "101+52.00", 5.0, 10.0}, CType(span.Range("C4:J4").Value, Object(,)).Cast(Of Object).ToArray())
        ' Span 3's stirrups go in column C. Row 2 holds divisions + 1 = 6 points, filled from row
        ' 3 to row 3 + 5 = 8, so C8 is the last point.
        Assert.Equal("Span 3", stirrups.Range("C1").Value)
        Assert.Equal(6.0, stirrups.Range("C2").Value)
        Assert.Equal(4.5, stirrups.Range("C8").Value)

        ' Edit span 3: 4 divisions now.
        Using driver As New FormDriver
            driver.Answer(Of frmAddSpan)(Sub(f)
                                            Assert.Equal("B50", f.cboBeamSize.Text)
                                            f.txtNumDivisions.Text = "4"
                                            f.btnOK.PerformClick()
                                        End Sub)
            pane.btnEditSpan.PerformClick()
            Assert.Equal(0, driver.Pending)
        End Using
        ' With 4 divisions the count drops to 5. Row 8, one past the last point on row 7, is
        ' cleared.
        Assert.Equal(4.0, span.Range("I4").Value)
        Assert.Equal(5.0, stirrups.Range("C2").Value)
        Assert.Null(stirrups.Range("C8").Value)
        ' Back to 6 divisions: the added rows get stirrups again.
        Using driver As New FormDriver
            driver.Answer(Of frmAddSpan)(Sub(f)
                                            f.txtNumDivisions.Text = "6"
                                            f.btnOK.PerformClick()
                                        End Sub)
            pane.btnEditSpan.PerformClick()
        End Using
        ' With 6 divisions the points run to row 9, and the added rows take the 4.5 again.
        Assert.Equal(4.5, stirrups.Range("C9").Value)

        ' Delete span 1: span 2 and 3 move up and are numbered 1 and 2.
        pane.cboSpanNum.Text = "1"
        Using driver As New FormDriver
            driver.AnswerMessage("OK")
            ' OK answers the confirmation. Span 1's column goes and the old span 3 moves from
            ' column C to B; its count of 7 is its 6 divisions plus one.
            pane.btnDeleteSpan.PerformClick()
            Assert.Equal(0, driver.Pending)
        End Using
        Assert.Equal({"1", "2"}, Items(pane.cboSpanNum))
        ' The old span 2, a C70, is now numbered span 1.
        Assert.Equal(New Object() {1.0, "C70"}, {span.Range("C2").Value, span.Range("E2").Value})
        Assert.Equal(New Object() {2.0, "B50"}, {span.Range("C3").Value, span.Range("E3").Value})
        Assert.Equal("Span 2", stirrups.Range("B1").Value)
        Assert.Equal(7.0, stirrups.Range("B2").Value)
    End Sub

    <Fact>
    Public Sub AddEditAndDeleteBeamLine()
        Dim host As ExcelHost.ExcelHost = Nothing
        Dim pane = Open(host)
        Dim bl = Sheet(host, "tabInput_BeamLine")
        ShowTab(host, pane, pane.tbpgCrossSections)
        Using driver As New FormDriver
            ' An ID already used is refused.
            driver.Answer(Of frmAddEditBeamLine)(Sub(f)
                                                    f.txtBeamLineName.Text = "Beam 2"
                                                    f.txtBeamOffset.Text = "0"
                                                    f.txtCrossSlope.Text = "0.02"
                                                    f.txtElevAdjust.Text = "0"
                                                    f.optSlabOnly.Checked = True
                                                    f.btnOK.PerformClick()
                                                End Sub)
            ' OK dismisses the refusal of the reused name. The second answer sets only the name
            ' and the auxiliary PGL fields, so the offset, slope and other entries from the first
            ' answer are kept.
            driver.AnswerMessage("OK")
            driver.Answer(Of frmAddEditBeamLine)(Sub(f)
                                                    f.txtBeamLineName.Text = "CL"
                                                    f.chkAuxPGL.Checked = True
                                                    f.txtAuxOffset.Text = "1"
                                                    f.txtAuxElevDiff.Text = "0.25"
                                                    f.btnOK.PerformClick()
                                                End Sub)
            pane.btnAddBeamLine.PerformClick()
            Assert.Equal(0, driver.Pending)
            Assert.Contains("already exists", driver.Messages.Single())
        End Using
        ' Lines are listed by offset, so CL at offset 0 falls between Beam 2 and Beam 3. It takes
        ' row 5 and is numbered 4.
        Assert.Equal({"Gutter Lt", "Beam 1", "Beam 2", "CL", "Beam 3", "Beam 4", "Gutter Rt"}, Items(pane.cboBeamLine))
        Assert.Equal(New Object() {4.0, "CL", 0.0, 0.02, 2.0}, CType(bl.Range("C5:G5").Value, Object(,)).Cast(Of Object).ToArray())
        ' The auxiliary PGL offset and elevation difference are kept with it.
        Assert.Equal(New Object() {1.0, 0.25}, CType(bl.Range("I5:J5").Value, Object(,)).Cast(Of Object).ToArray())
        Assert.Equal(True, bl.Range("M5").Value)

        ' Edit CL: moved to offset 5, it is placed after Beam 3.
        pane.cboBeamLine.SelectedIndex = 3
        Using driver As New FormDriver
            driver.Answer(Of frmAddEditBeamLine)(Sub(f)
                                                    Assert.Equal("CL", f.txtBeamLineName.Text)
                                                    f.txtBeamOffset.Text = "5"
                                                    f.btnOK.PerformClick()
                                                End Sub)
            pane.btnEditBeamLine.PerformClick()
            Assert.Equal(0, driver.Pending)
        End Using
        ' At offset 5, CL now sorts after Beam 3 and moves to row 6, numbered 5.
        Assert.Equal({"Gutter Lt", "Beam 1", "Beam 2", "Beam 3", "CL", "Beam 4", "Gutter Rt"}, Items(pane.cboBeamLine))
        Assert.Equal(5.0, bl.Range("E6").Value)

        ' Delete it.
        pane.cboBeamLine.SelectedIndex = 4
        ' After the move, index 4 is CL. Deleting it shifts Beam 4 back up to row 6.
        Using driver As New FormDriver
            driver.AnswerMessage("OK")
            pane.btnDeleteBeamLine.PerformClick()
            Assert.Equal(0, driver.Pending)
        End Using
        Assert.Equal({"Gutter Lt", "Beam 1", "Beam 2", "Beam 3", "Beam 4", "Gutter Rt"}, Items(pane.cboBeamLine))
        Assert.Equal("Beam 4", bl.Range("D6").Value)
    End Sub

    <Fact>
    Public Sub ChoosingSpanAndLineFillsTheElevationLinesTable()
        Dim host As ExcelHost.ExcelHost = Nothing
        Dim pane = Open(host)
        Dim dc = Sheet(host, "tabDeckCrossSection")
        ShowTab(host, pane, pane.tbpgCrossSections)
        ' Index 1 of the spans is span 2, whose beam is a C70. Index 1 of the lines is Beam 1,
        ' whose cross slope shows to four decimals.
        Choose(pane.cboSpanNum, 1)
        Assert.Equal("C70", pane.lblBeamSize.Text)
        Choose(pane.cboBeamLine, 1)
        Assert.Equal("0.0200", pane.lblInput_CrossSlope.Text)
        Assert.Equal(New Object() {"Gutter Lt", "Beam 1", "Beam 2", "Beam 3", "Beam 4", "Gutter Rt"}, CType(dc.Range("C3:H3").Value, Object(,)).Cast(Of Object).ToArray())
        ' Row 4 holds each line's offset. The eleven points run down rows 5 to 15 and are numbered
        ' in column B.
        Assert.Equal(-11.25, dc.Range("D4").Value)
        Assert.Equal(11.0, dc.Range("B15").Value)
        ' Span 2 starts at 100+81 with a 15 degree skew: Beam 1's first point is 11.25 tan 15 ft back.
        Dim x = 10081 - 11.25 * Math.Tan(15 * Math.PI / 180) - 9500
        Assert.Equal(100 + 0.005 * x - 0.007 * x * x / 4000 - 11.25 * 0.02, dc.Range("D5").Value, 6)
        Assert.StartsWith("Note:", dc.Range("B16").Value)
    End Sub

    <Fact>
    Public Sub HaunchesBuildsTheTableAndFlagsClearances()
        Dim host As ExcelHost.ExcelHost = Nothing
        Dim pane = Open(host)
        Dim hs = Sheet(host, "tabHaunches")
        hs.Activate()
        Assert.Equal("Span 1 - Beam 1 - C80", hs.Range("Header2").Value)
        ' The eleven points sit at tenths of the span, on rows 10 to 20.
        Assert.Equal(11, CInt(hs.Range("B20").Value))
        ' Haunch at the bearings is the input; at midspan less the net camber (1.78 - 1.04 in), plus the
        ' rise of the crest curve over the chord (0.033 in).
        Assert.Equal(1.25, hs.Range("K10").Value, 6)
        Assert.Equal(0.544, hs.Range("K15").Value, 3)
        ' The immediate deflection shown takes the end span's 75% of the plastic one and the spacing (C80, 7.5 of 9).
        Assert.Equal((0.89 + 0.75 * 0.3) * 7.5 / 9, hs.Range("ImmediateDefl").Value, 6)
        ' The haunch chart plots column K against column C over the same eleven rows.
        With hs.ChartObjects("Haunch Thickness").Chart.SeriesCollection(1)
            Assert.Equal("$K$10:$K$20", .Values.Address)
            Assert.Equal("$C$10:$C$20", .XValues.Address)
        End With
        ' RGB packs red into the low byte, the same order Interior.Color reports, so the flagged
        ' fill can be compared as a number.
        Dim flagged = RGB(255, 199, 206)
        Assert.NotEqual(flagged, hs.Range("N15").Interior.Color)

        ' Beam line choice rebuilds the table.
        Choose(pane.cboBeamLine_HaunchTab, 1)
        Assert.Equal("Span 1 - Beam 2 - C80", hs.Range("Header2").Value)
        ' This is Beam 2 at the left bearing, 100+00: 100 + 0.005 x 500 - 0.007 x 500² / 4000 -
        ' 3.75 x 0.02 = 100 + 2.5 - 0.4375 - 0.075.
        Assert.Equal(101.9875, hs.Range("D10").Value, 6)

        ' A lower haunch at the left bearing goes to Input_Span and leaves too little flange clearance
        ' near midspan for the design criteria; the field criteria allow it.
        hs.Range("Haunch_LftBrg").Value = 0.25
        ' Row 2 of Input_Span is span 1, and column R is its left haunch. The table's bearing
        ' value follows the new entry at once.
        Assert.Equal(0.25, Sheet(host, "tabInput_Span").Range("R2").Value)
        Assert.Equal(0.25, hs.Range("K10").Value, 6)
        Assert.True(hs.Range("N15").Value < 0)
        Assert.Equal(flagged, hs.Range("N15").Interior.Color)
        ' Index 1 selects the field criteria, whose limit is -0.5. The fill on N15 is cleared
        ' without any new haunch entry.
        pane.cboClearanceCriteria.SelectedIndex = 1
        Assert.Equal(-0.5, hs.Range("FlangeClear_BOS").Value)
        Assert.NotEqual(flagged, hs.Range("N15").Interior.Color)

        ' Bearing heights and stirrup extensions are inputs too.
        hs.Range("BrgHgt_Left").Value = 3
        ' T2 is span 1's left bearing height. The table's row 12, its third point, maps to row 5
        ' of Input_Stirrups, whose points start on row 3.
        Assert.Equal(3.0, Sheet(host, "tabInput_Span").Range("T2").Value)
        hs.Range("M12").Value = 5
        Assert.Equal(5.0, Sheet(host, "tabInput_Stirrups").Range("A5").Value)

        ' Index 0 sets one decimal place on the haunch column.
        pane.cboNumDecimals.SelectedIndex = 0
        Assert.Equal("0.0", hs.Range("K12").NumberFormat)
    End Sub

    <Fact>
    Public Sub VertProfileRebuildsTheTableForTheNumberOfVPIsAndChecksEdits()
        Dim host As ExcelHost.ExcelHost = Nothing
        Open(host)
        Dim vp = Sheet(host, "tabVertProfile")
        ' Four VPIs renumber rows 5 to 8. VPI 2 keeps its station of 105+00, stored as 10500, and
        ' the added VPI 4 starts blank.
        vp.Range("NumVPIs").Value = 4
        Assert.Equal(New Object() {1.0, 2.0, 3.0, 4.0}, CType(vp.Range("B5:B8").Value, Object(,)).Cast(Of Object).ToArray())
        Assert.Equal(10500.0, vp.Range("C6").Value)
        Assert.Null(vp.Range("C8").Value)
        ' A text station gets the same pink fill as a flagged clearance. Once the station,
        ' elevation and curve lengths are entered, the cell takes the pale yellow fill instead.
        vp.Range("C8").Value = "x"
        Assert.Equal(RGB(255, 199, 206), vp.Range("C8").Interior.Color)
        vp.Range("C8").Value = 12500
        vp.Range("D8").Value = 102
        vp.Range("E7").Value = 2000
        Assert.Equal(RGB(255, 242, 204), vp.Range("C8").Interior.Color)
        ' The curve lengths of the first and last VPI are blanked.
        Assert.Null(vp.Range("E8").Value)
        Using driver As New FormDriver
            ' No message appears on leaving the profile, so the four VPIs were accepted; the pane
            ' also stays visible.
            Sheet(host, "tabHaunches").Activate()
            Assert.Empty(driver.Messages)
        End Using
        Assert.True(Globals.ThisAddIn.tskHaunchElevs.Visible)
    End Sub

    <Fact>
    Public Sub ElevTablesBuildsTopOfSlabHaunchAndSeatTables()
        Dim host As ExcelHost.ExcelHost = Nothing
        Open(host)
        Dim et = Sheet(host, "tabElevTables")
        ' Span 1's haunch at the right bearing: 1.5 in.
        Sheet(host, "tabInput_Span").Range("S2").Value = 1.5
        et.Activate()
        ' Each span's table is eleven columns wide, C to M for span 1. Span 2 therefore starts at
        ' column N, and M6 is Beam 1 at span 1's right bearing.
        Assert.Equal("Top of Slab Elevations - Span 1", et.Range("C2").Value)
        Assert.Equal("Beam 1", et.Range("B6").Value)
        Assert.Equal(101.8375, et.Range("C6").Value, 6)
        Assert.Equal("Top of Slab Elevations - Span 2", et.Range("N2").Value)
        ' Beam lines only, below: top of slab less the slab (8 in).
        Assert.Equal("AnchorCell_BLH", et.Range("C15").Name.Name)
        Assert.Equal("Beam 1", et.Range("B15").Value)
        Assert.Equal(101.8375 - 8 / 12, et.Range("C15").Value, 6)
        ' Seats: less haunch (1.25 in), slab, beam (3.75 ft) and bearing (2 in).
        Assert.Equal("Beam Seat Elevations", et.Range("C20").Value)
        ' The left seat works out to 101.8375 - 0.1042 - 0.6667 - 3.75 - 0.1667 = 97.15.
        Assert.Equal(101.8375 - 1.25 / 12 - 8 / 12 - 3.75 - 2 / 12, et.Range("C23").Value, 6)
        ' The right seat takes the right haunch under the top of slab at the right bearing.
        Assert.Equal(CDbl(et.Range("M6").Value) - 1.5 / 12 - 8 / 12 - 3.75 - 2 / 12, et.Range("D23").Value, 6)
    End Sub

    <Fact>
    Public Sub AddSectionCopiesTheCrossSectionSheetUnderTheNewID()
        Dim host As ExcelHost.ExcelHost = Nothing
        Dim pane = Open(host)
        ShowTab(host, pane, pane.tbpgCrossSections)
        Dim wb = host.App.ActiveWorkbook, count = wb.Worksheets.Count
        Using driver As New FormDriver
            ' The section name is asked for in a plain Form with a single TextBox. Clicking its
            ' AcceptButton stands for pressing Enter.
            driver.Answer(Of Form)(Sub(f)
                                      f.Controls.OfType(Of TextBox)().Single().Text = "Stage 2"
                                      f.AcceptButton.PerformClick()
                                  End Sub)
            pane.btnAddSection.PerformClick()
            Assert.Equal(0, driver.Pending)
        End Using
        Assert.Equal("Stage 2", pane.cboSectionID.Items(pane.cboSectionID.Items.Count - 1))
        Assert.Equal(count + 1, wb.Worksheets.Count)
        ' The copy is placed first among the sheets, and Excel gives it the template's code name
        ' with a 1 appended. The deck cross section sheet is made active again afterwards.
        Dim copy As Excel.Worksheet = wb.Worksheets(1)
        Assert.Equal("tabCrossSection_40ft_Sym_6Beams1", copy.CodeName)
        Assert.Equal("Beam 6", copy.Range("D8").Value)
        Assert.Equal("tabDeckCrossSection", CType(host.App.ActiveSheet, Excel.Worksheet).CodeName)
    End Sub

    <Fact>
    Public Sub DoubleClickOnThePaneShowsTheVersionInfo()
        Dim host As ExcelHost.ExcelHost = Nothing
        Dim pane = Open(host)
        Using driver As New FormDriver
            Dim major As String = Nothing
            driver.Answer(Of frmVersionInfo)(Sub(f)
                                                major = f.txtMajorVersion.Text
                                                f.Close()
                                            End Sub)
            ' The protected OnMouseDoubleClick is invoked by reflection with two left clicks at
            ' (5, 5), as a real double click on the pane would raise it.
            GetType(Control).GetMethod("OnMouseDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(pane, {New MouseEventArgs(MouseButtons.Left, 2, 5, 5, 0)})
            Assert.Equal("3", major)
        End Using
    End Sub

    ' ----- The rules the elevations rest on -----

    <Fact>
    Public Sub StationTextOfTheSpanBecomesFeetForTheBearings()
        Dim host As ExcelHost.ExcelHost = Nothing
        Dim pane = Open(host)
        Dim hs = Sheet(host, "tabHaunches")
        hs.Activate()
        ' Span 2's station text is read as 100 x 100 + 81 = 10081 ft, and the right bearing adds
        ' the 70 ft beam to give 10151.
        Choose(pane.cboSpanNum_HaunchTab, 1)
        ' "100+81.00" and a 70 ft beam.
        Assert.Equal(10081.0, hs.Range("CLBrgSta_Left").Value)
        Assert.Equal(10151.0, hs.Range("CLBrgSta_Right").Value)
    End Sub

    <Fact>
    Public Sub ProfileGradeFollowsTheVerticalCurveAndStraightGrades()
        Dim host As ExcelHost.ExcelHost = Nothing
        Dim pane = Open(host)
        Dim dc = Sheet(host, "tabDeckCrossSection")
        ' Beam 2 (offset -3.75, cross slope 0.02), span 1 from 100+00, points every 8 ft. The curve is
        ' centred on VPI 2 (105+00) with L = 2000 ft, so it starts at VPI 1 (95+00, 100.00): grades +0.5%
        ' and -0.2%.
        Dim curve = Function(x As Double) 100 + 0.005 * x - 0.007 * x * x / (2 * 2000) - 3.75 * 0.02
        ' Points step 8 ft from 100+00, so E5 is at x = 500 and E10 at x = 540; curve(500) =
        ' 101.9875.
        Assert.Equal(curve(500), dc.Range("E5").Value, 9)
        Assert.Equal(curve(540), dc.Range("E10").Value, 9)
        ' L = 1000 ft starts the curve at 100+00, on the grade at 102.50.
        Sheet(host, "tabVertProfile").Range("E6").Value = 1000
        ShowTab(host, pane, pane.tbpgCrossSections)
        Choose(pane.cboSpanNum, 0)
        Assert.Equal(102.5 - 3.75 * 0.02, dc.Range("E5").Value, 9)
        Assert.Equal(102.5 + 0.005 * 40 - 0.007 * 40 * 40 / (2 * 1000) - 3.75 * 0.02, dc.Range("E10").Value, 9)
        ' With two VPIs the profile is one straight grade.
        Sheet(host, "tabVertProfile").Range("NumVPIs").Value = 2
        ShowTab(host, pane, pane.tbpgCrossSections)
        Choose(pane.cboSpanNum, 0)
        Assert.Equal(100 + 0.005 * 540 - 3.75 * 0.02, dc.Range("E10").Value, 9)
    End Sub

    <Fact>
    Public Sub CamberIsParabolicAndDeflectionIsTheUniformLoadCurve()
        Dim host As ExcelHost.ExcelHost = Nothing
        Open(host)
        Dim hs = Sheet(host, "tabHaunches")
        hs.Activate()
        ' C80: camber after losses 1.78 in; 0 at the bearings, 4C(x/L)(1 - x/L) between.
        Assert.Equal(0.0, hs.Range("E10").Value, 9)
        ' Row 12 is at x/L = 0.2, so the factor is 4 x 0.2 x 0.8 = 0.64. Row 15 is midspan, where
        ' the factor is 1.
        Assert.Equal(1.78 * 0.64, hs.Range("E12").Value, 9)
        Assert.Equal(1.78, hs.Range("E15").Value, 9)
        ' Slab load for type C: 0.757 x spacing 7.5 / max 9 x slab 8 / 8 (k/ft); at midspan 5wL^4/384EI
        ' with L in inches, E = 1820 sqrt(f'c in ksi), I of type C.
        Dim w = 0.757 * 7.5 / 9 / 12, L = 80 * 12, E = 1820 * Math.Sqrt(6), I = 125390
        ' With w ≈ 0.0526 k/in, L = 960 in and E ≈ 4458 ksi for an f'c of 6 ksi, 5wL^4/384EI ≈
        ' 1.04 in. This is the deflection taken off in the K15 haunch, so F15 ≈ 0.74 in.
        Assert.Equal(5 * w * L ^ 4 / (384 * E * I), hs.Range("E15").Value - hs.Range("F15").Value, 9)
        ' The deflection returns to zero at the right bearing, on row 20.
        Assert.Equal(0.0, hs.Range("F20").Value, 9)
    End Sub
End Class
