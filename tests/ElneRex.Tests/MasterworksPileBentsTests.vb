' Drives the add-in through its ribbon buttons against fresh copies of two workbooks, then checks
' the sheets, cells and document properties the jobs leave behind. Each test starts the add-in and
' opens its copy through OpenMaster or OpenPileBents, which return the host through a ByRef
' parameter so the test can reach the application. Dialogs and message boxes raised during a click
' are answered by a FormDriver whose answers must be queued before the button is pressed. Row and
' Rounded flatten cell values into arrays so a whole row is compared in one assertion.
Imports ElneRex
Imports Excel = Microsoft.Office.Interop.Excel

''' <summary>Masterworks (quantities and reference notes) and Slab Standards - Pile Bents, run from the ribbon.</summary>
Public Class MasterworksPileBentsTests
    ' ----- Masterworks -----

    Private Shared Function OpenMaster(ByRef host As ExcelHost.ExcelHost) As Excel.Workbook
        ' The host is assigned before the workbook opens, so the caller's variable is set even if
        ' opening the copy throws.
        host = TestHost.StartAddIn()
        Return TestHost.OpenCopy(host, "Masterworks.xlsx")
    End Function

    ''' <summary>
    ''' Reads columns 1 to cols of row r in order; Excel returns numbers as Double and empty cells
    ''' as Nothing, which is why expected rows use 1.0 and Assert.Null.
    ''' </summary>
    Private Shared Function Row(ws As Excel.Worksheet, r As Integer, cols As Integer) As Object()
        Return Enumerable.Range(1, cols).Select(Function(c) ws.Cells(r, c).Value).ToArray()
    End Function

    ''' <summary>The next form is the file dialog (Mono's Open dialog): types the path and presses Open.</summary>
    Private Shared Sub ChooseFile(driver As FormDriver, path As String)
        ' The answer is only queued. The driver tries queued answers strictly in order against the
        ' topmost visible form, so this must come after the answers for forms shown earlier and
        ' before the click that opens the dialog.
        driver.Answer(Of Form)(Sub(f)
                                   ' The path box is the first control whose exact type is
                                   ' ComboBox, not a subclass, and whose text is still empty.
                                   f.Controls.OfType(Of ComboBox)().First(Function(c) c.GetType() Is GetType(ComboBox) AndAlso c.Text = "").Text = path
                                   f.Controls.OfType(Of Button)().First(Function(b) b.Text = "Open").PerformClick()
                               End Sub)
    End Sub

    <Fact>
    Public Sub OpeningTheMasterEnablesCreateAndStampsTheVersion()
        Dim host As ExcelHost.ExcelHost = Nothing
        Dim wb = OpenMaster(host)
        Dim rib = Globals.Ribbons.Ribbon1
        ' No button has been clicked yet, so this state comes from the add-in reacting to the
        ' workbook being opened.
        Assert.True(rib.btnAddQuantitiesSheets.Enabled)
        ' Update Quantities Title waits for an Estimated Quantities sheet.
        Assert.False(rib.btnUpdateQuantitiesTitle.Enabled)
        Dim props = wb.CustomDocumentProperties
        Assert.Equal(2.0, props("Major Version").Value)
        Assert.Equal("Masterworks", props("WorkbookID").Value)
        Assert.Equal(New Date(2023, 6, 20), props("RevDate").Value)
        ' The properties are cast to DocumentProperty so their names can be queried; opening must
        ' not add a property with this name.
        Assert.DoesNotContain("ProgNum", props.Cast(Of Microsoft.Office.Core.DocumentProperty)().Select(Function(p) p.Name))
        Assert.Equal("WorkSheetID", wb.Worksheets(1).CustomProperties(1).Name)
    End Sub

    <Fact>
    Public Sub CreateBuildsEstimatedQuantitiesAndReferenceNotesFromTheMaster()
        Dim host As ExcelHost.ExcelHost = Nothing
        Dim wb = OpenMaster(host)
        Globals.Ribbons.Ribbon1.btnAddQuantitiesSheets.PerformClick()
        ' The whole sequence is compared, so the two new sheets must follow Bridge Quantities in
        ' this order.
        Assert.Equal({"Bridge Quantities", "Estimated Quantities", "Reference Notes"}, wb.Worksheets.Cast(Of Excel.Worksheet)().Select(Function(s) s.Name))
        Assert.Equal("Estimated Quantities", host.App.ActiveSheet.Name)
        Assert.True(Globals.Ribbons.Ribbon1.btnUpdateQuantitiesTitle.Enabled)

        Dim eq As Excel.Worksheet = wb.Worksheets("Estimated Quantities")
        Assert.Equal("ESTIMATED BRIDGE QUANTITIES", eq.Range("A1").Value)
        ' Master D, E, F (padded by four spaces), G; seven items from row 3.
        Assert.Equal(New Object() {1.0, "2402-2720000", "EXCAVATION, CLASS 20", "    CY", 450.0}, Row(eq, 3, 5))
        Assert.Equal(New Object() {7.0, "2507-6800061", "REVETMENT, CLASS E", "    TON", 380.0}, Row(eq, 9, 5))
        ' A10 being empty proves exactly seven items, in rows 3 to 9.
        Assert.Null(eq.Range("A10").Value)
        Assert.False(host.App.ActiveWindow.DisplayGridlines)

        ' Notes: name, then the lines run together, a blank-line paragraph break kept except a trailing
        ' one; a one-character note prints as "- -".
        Dim rn As Excel.Worksheet = wb.Worksheets("Reference Notes")
        ' Row 4 holds the second item. Its single-paragraph note still ends with one line feed.
        Assert.Equal(New Object() {2.0, "2403-0100010", "STRUCTURAL CONCRETE (BRIDGE)" & vbLf & "Includes the deck, barrier rails, pier caps and abutments." & vbLf}, Row(rn, 4, 3))
        ' The space after the first sentence survives, the paragraph break is two line feeds, and
        ' only one trailing line feed remains.
        Assert.Equal("EXCAVATION, CLASS 20" & vbLf & "Excavation for the abutment footings and wing walls. " & vbLf & vbLf & "Paid by the cubic yard of material removed." & vbLf, rn.Range("C3").Value)
        Assert.Equal("PILES, STEEL, HP 10X42" & vbLf & "- -", rn.Range("C7").Value)
        ' Reference Notes also ends with item 7 in row 9, so each master item gets its own note
        ' row.
        Assert.Equal(7.0, rn.Range("A9").Value)
        Assert.Null(rn.Range("A10").Value)
    End Sub

    <Fact>
    Public Sub SecondCreateImportsAnAlternateAndAppendsItsItems()
        Dim host As ExcelHost.ExcelHost = Nothing
        Dim wb = OpenMaster(host)
        Dim rib = Globals.Ribbons.Ribbon1
        rib.btnAddQuantitiesSheets.PerformClick()
        ' The alternate is placed in the same temporary folder as the master copy, and the file
        ' dialog is given that path.
        Dim alt = IO.Path.Combine(IO.Path.GetDirectoryName(wb.FullName), "Masterworks Alternate.xlsx")
        IO.File.Copy(IO.Path.Combine(TestHost.WorkbooksFolder, "Masterworks Alternate.xlsx"), alt)
        Using driver As New FormDriver
            ' The three answers are queued in the order the forms appear: the overwrite warning,
            ' the alternate form, then the file dialog.
            driver.AnswerMessage("Yes")
            driver.Answer(Of frmAddAltWrkSht)(Sub(f)
                                                  ' No alternate has been imported yet, so replacing
                                                  ' one is expected to be unavailable.
                                                  Assert.False(f.optReplaceExisiting.Enabled)
                                                  f.chkImportAltSheet.Checked = True
                                                  Assert.True(f.optAddNewSheet.Checked)
                                                  f.btnContinue.PerformClick()
                                              End Sub)
            ChooseFile(driver, alt)
            rib.btnAddQuantitiesSheets.PerformClick()
            ' Zero pending means each queued answer found its form, in the expected order.
            Assert.Equal(0, driver.Pending)
            ' Recorded text starts with the box's title, so only the wording is checked with
            ' Contains.
            Assert.Contains("will be overwritten", driver.Messages(0))
        End Using
        ' The import is copied in and its own workbook closed.
        Assert.Equal(1, host.App.Workbooks.Count)
        Dim altSheet As Excel.Worksheet = wb.Worksheets("Alternate 1")
        ' The imported sheet carries its name as its WorkSheetID custom property.
        Assert.Equal("Alternate 1", altSheet.CustomProperties("WorkSheetID").Value)

        ' The G8 header on its own row, then the items numbered on from the master's.
        Dim eq As Excel.Worksheet = wb.Worksheets("Estimated Quantities")
        Assert.Equal(New Object() {7.0, "2507-6800061", "REVETMENT, CLASS E", "    TON", 380.0}, Row(eq, 9, 5))
        Assert.Equal("ALTERNATE 1 - STEEL BEAM SUPERSTRUCTURE", eq.Range("A10").Value)
        Assert.True(eq.Range("A10").MergeCells)
        ' Item numbering continues from the master's 7, below the merged header row.
        Assert.Equal(New Object() {8.0, "2408-7800000", "STRUCTURAL STEEL", "    LB", 312000.0}, Row(eq, 11, 5))
        ' Item 10 sits in row 13, so the three alternate items fill rows 11 to 13.
        Assert.Equal(New Object() {10.0, "2408-0000100", "PAINTING OF STRUCTURAL STEEL", "    LS", 1.0}, Row(eq, 13, 5))
        Assert.Null(eq.Range("A14").Value)

        ' A code already in the master gets no note of its own; its item numbers join the master's.
        Dim rn As Excel.Worksheet = wb.Worksheets("Reference Notes")
        ' A6 is the fourth master note. Alternate item 9 shared its code, so it is listed here,
        ' and rows 10 and 11 hold only items 8 and 10.
        Assert.Equal("4, 9", rn.Range("A6").Value)
        Assert.Equal(New Object() {8.0, "2408-7800000"}, Row(rn, 10, 2))
        Assert.Equal(New Object() {10.0, "2408-0000100"}, Row(rn, 11, 2))
        Assert.Null(rn.Range("A12").Value)
    End Sub

    <Fact>
    Public Sub AnsweringNoToOverwriteLeavesTheSheetsAsTheyAre()
        Dim host As ExcelHost.ExcelHost = Nothing
        Dim wb = OpenMaster(host)
        Dim rib = Globals.Ribbons.Ribbon1
        rib.btnAddQuantitiesSheets.PerformClick()
        Dim eq As Excel.Worksheet = wb.Worksheets("Estimated Quantities")
        ' This edit makes any rebuild of the sheet visible.
        eq.Range("A1").Value = "EDITED"
        Using driver As New FormDriver
            driver.AnswerMessage("No")
            rib.btnAddQuantitiesSheets.PerformClick()
            Assert.Equal(0, driver.Pending)
        End Using
        Assert.Equal(3, wb.Worksheets.Count)
        ' The sheet must be the same object, not a new sheet created under the same name.
        Assert.Same(eq, wb.Worksheets("Estimated Quantities"))
        Assert.Equal("EDITED", eq.Range("A1").Value)
    End Sub

    <Fact>
    Public Sub UpdateQuantitiesTitleWritesTheChoiceInCapitals()
        Dim host As ExcelHost.ExcelHost = Nothing
        Dim wb = OpenMaster(host)
        Dim rib = Globals.Ribbons.Ribbon1
        rib.btnAddQuantitiesSheets.PerformClick()
        Using driver As New FormDriver
            driver.Answer(Of frmUpdateQuantitiesTitle)(Sub(f)
                                                           f.lstEstQntsTitles.SelectedItem = "Estimated Bridge Repair Quantities"
                                                           f.btnUpdate.PerformClick()
                                                       End Sub)
            rib.btnUpdateQuantitiesTitle.PerformClick()
            Assert.Equal(0, driver.Pending)
        End Using
        Assert.Equal("ESTIMATED BRIDGE REPAIR QUANTITIES", wb.Worksheets("Estimated Quantities").Range("A1").Value)
    End Sub

    ' ----- Slab Standards - Pile Bents -----

    Private Shared Function OpenPileBents(ByRef host As ExcelHost.ExcelHost) As Excel.Workbook
        host = TestHost.StartAddIn()
        Return TestHost.OpenCopy(host, "PileBents.xlsx")
    End Function

    ''' <summary>
    ''' Reads a range of more than one cell as a 2-D array and flattens it row by row. Doubles are
    ''' rounded to 2 places, and text such as "N.A." passes through unchanged.
    ''' </summary>
    Private Shared Function Rounded(ws As Excel.Worksheet, address As String) As Object()
        Return CType(ws.Range(address).Value, Object(,)).Cast(Of Object)().Select(Function(v) If(TypeOf v Is Double, CObj(Math.Round(CDbl(v), 2)), v)).ToArray()
    End Function

    <Fact>
    Public Sub OpeningShowsTheGroupAndSeedsTheCombosFromResults()
        Dim host As ExcelHost.ExcelHost = Nothing
        OpenPileBents(host)
        Dim rib = Globals.Ribbons.Ribbon1
        Assert.True(rib.grpSlabStds_PileBents.Visible)
        ' Both combo boxes are filled from values already on the workbook's Results sheet when it
        ' opens.
        Assert.Equal("40", rib.cboUpdate_RdwyWidth.Text)
        Assert.Equal("Monolithic", rib.cboUpdate_CapType.Text)
        ' Another kind of workbook hides the group.
        TestHost.OpenCopy(host, "Masterworks.xlsx")
        Assert.False(rib.grpSlabStds_PileBents.Visible)
    End Sub

    <Fact>
    Public Sub UpdatePileBentsWritesTheChoicesAndFillsTheTables()
        Dim host As ExcelHost.ExcelHost = Nothing
        Dim wb = OpenPileBents(host)
        Dim rib = Globals.Ribbons.Ribbon1
        rib.cboUpdate_RdwyWidth.PerformTextChanged("44")
        rib.cboUpdate_CapType.PerformTextChanged("Non-Monolithic")
        rib.btnUpdatePileBents.PerformClick()

        Dim res As Excel.Worksheet = wb.Worksheets("Results")
        Assert.Equal(44.0, res.Range("RdwyWidth").Value)
        Assert.Equal("Non-Monolithic", res.Range("CapType").Value)
        ' The title combines the pile description, the cap type and the roadway width.
        Assert.Equal("HP 10 x 42 Piles (Pn= 154 Kips, Phi = 0.7) -- Non-Monolithic Cap -- 44 ft Roadway", res.Range("C5").Value)
        ' 70 ft, 0 deg: cap 47.17 ft; slab 14.5 in and wearing surface 1.17 x UDL 27.3 = 265.3, cap 3 x 20.8 +
        ' 7.86 = 70.2; 1.25 DL + 1.5 x 0.88 x 27.3 + 1.75 x 2.55 x LL 69 = 763.4 -> Int(763.4 / (0.7 x 154 -
        ' 7.09)) + 1 = 8 piles, + 8 x 7.09 encasement = 820.07 kips; (47.17 - 4.67) / 7 = 6.07 ft.
        Assert.Equal(New Object() {820.07, 6.07, 8.0}, Rounded(res, "C8:E8"))
        ' 150 ft, 45 deg, cast-in-place 16 in: the last table.
        Assert.Equal(New Object() {1948.92, 3.54, 18.0}, Rounded(res, "L128:N128"))

        ' MaxPileSpcgs: the 45 deg loads and counts across, counts and spacings down (over 8 ft: 9 at 7.51 in red).
        Dim mps As Excel.Worksheet = wb.Worksheets("MaxPileSpcgs")
        Assert.Equal(New Object() {854.57, 944.82}, Rounded(mps, "C15:D15"))
        Assert.Equal(New Object() {8.0, 9.0}, Rounded(mps, "C16:D16"))
        Assert.Equal(New Object() {9.0, 7.51}, Rounded(mps, "B37:C37"))
        Assert.Equal(New Object() {10.0, 6.68}, Rounded(mps, "B39:C39"))
        ' In Excel's colour value, 255 is pure red.
        Assert.Equal(255, mps.Range("B37").Font.Color)
        Assert.Equal(10.39, Math.Round(CDbl(mps.Range("MaxSpcgs_NegMoment").Cells(1, 1).Value), 2))
        Assert.Equal("*Required Num of Piles and Spacings - Non-Monolithic Cap - 44' Roadway", mps.Range("Title_NumPiles").Value)

        ' FactoredLoads: counts raised to at least 7, 7, 8, 9 piles for 0, 15, 30, 45 deg.
        Dim fl As Excel.Worksheet = wb.Worksheets("FactoredLoads")
        Assert.Equal(New Object() {7.0, 7.0, 8.0, 9.0}, Rounded(fl, "C19:F19"))
        ' Its load is the 45 deg reaction plus encasement for the piles added at 45 deg alone (6 to 9).
        Dim encasement = New PileBentReactions.EncasementConcVol().HP_10x57 * 5.0625
        ' The comparison uses 6 decimal places, so small floating-point differences are tolerated.
        Assert.Equal(CDbl(res.Range("L22").Value) + 3 * encasement, CDbl(fl.Range("B19").Value), 6)
        ' Row 27 gives the same count, 13, at all four skews.
        Assert.Equal(New Object() {13.0, 13.0, 13.0, 13.0}, Rounded(fl, "C27:F27"))
        Assert.Equal("*Factored Loads And Number Of Piles - Non-Monolithic - 44' Roadway", fl.Range("TableTitle_FctrdLoads").Value)
        Assert.Equal("Pile Spacing - 44' Roadway Width", fl.Range("TableTitle_PileSpcg").Value)
    End Sub

    <Fact>
    Public Sub ChangingNearestInchRewritesTheSpacingTable()
        Dim host As ExcelHost.ExcelHost = Nothing
        Dim wb = OpenPileBents(host)
        Dim fl As Excel.Worksheet = wb.Worksheets("FactoredLoads")
        ' 40 ft roadway: 38.5 ft over 8 spaces (9 piles) = 4.8125 ft.
        fl.Range("NearestInch").Value = "Whole"
        Assert.Equal("4' - 10""", fl.Range("I7").Value)
        fl.Range("NearestInch").Value = "Sixteenth"
        ' Sixteenth keeps 9.75 in as 9 3/4, written with two spaces before the fraction.
        Assert.Equal("4' - 9  3/4""", fl.Range("I7").Value)
        ' 7 piles at 30 and 45 deg and 8 piles at 45 deg are not allowed.
        Assert.Equal(New Object() {"6' - 5""", "6' - 7  11/16""", "N.A.", "N.A."}, Rounded(fl, "I5:L5"))
        Assert.Equal("N.A.", fl.Range("L6").Value)
        Assert.Equal("Pile Spacing - 40' Roadway Width", fl.Range("TableTitle_PileSpcg").Value)
    End Sub
End Class
