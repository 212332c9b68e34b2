' The CCS_Edge workbook (Slab Standards - Edge Strip, and Development Length on tabDevLth) in its plainest
' working form: the sheets, code names, sheet-scoped names, pictures and charts the add-in reads. Inputs
' are plain made-up values: live-load envelopes per bridge length (three spans as GetSpanLths gives them),
' bar sizes per length, thermal moments. The factored and service envelopes on the Edge Strip sheet are
' formulas over the moments the add-in writes, as a design sheet would hold them.
Module EdgeStripWorkbook
    ''' <summary>
    ''' Index i lines up across Lengths, EndSpans, MainSpans and the rows of Bars, so all four must
    ''' keep nine entries in the same order. Two end spans plus the main span give the bridge
    ''' length: for example, 21 + 28 + 21 = 70.
    ''' </summary>
    ReadOnly Lengths As Integer() = {70, 80, 90, 100, 110, 120, 130, 140, 150}
    ReadOnly EndSpans As Double() = {21, 24.5, 27.5, 30.5, 33.5, 36.5, 39.5, 42.5, 45.5}
    ''' <summary>
    ''' Main span lengths. For 150 the check is 45.5 + 59 + 45.5 = 150.
    ''' </summary>
    ReadOnly MainSpans As Double() = {28, 31, 35, 39, 43, 47, 51, 55, 59}

    ' Per length: bottom end span, main span, pier (2 each), top end span, pier, main span (2 each).
    ReadOnly Bars As Object()() = {
        New Object() {5, 6, 6, 7, "N.A.", "N.A.", 5, 5, 6, 7, 5, "N.A."},
        New Object() {5, 6, 6, 7, "N.A.", "N.A.", 5, 5, 6, 7, 5, "N.A."},
        New Object() {6, 7, 6, 7, "N.A.", "N.A.", 5, 5, 7, 8, 5, "N.A."},
        New Object() {6, 7, 7, 8, "N.A.", "N.A.", 5, 5, 7, 8, 5, "N.A."},
        New Object() {6, 7, 7, 8, "N.A.", "N.A.", 6, 6, 7, 8, 6, "N.A."},
        New Object() {7, 8, 7, 8, 5, "N.A.", 6, 6, 8, 9, 6, "N.A."},
        New Object() {7, 8, 8, 9, 5, "N.A.", 6, 6, 8, 9, 6, "N.A."},
        New Object() {7, 8, 8, 9, 5, "N.A.", 6, 6, 9, 10, 6, "N.A."},
        New Object() {7, 8, 8, 9, 5, "N.A.", 6, 6, 9, 10, 6, "N.A."}}

    ''' <summary>A sheet-scoped name for the block from (r1, c1) to (r2, c2).</summary>
    Private Sub AddBlock(ws As IXLWorksheet, text As String, r1 As Integer, c1 As Integer, r2 As Integer, c2 As Integer)
        ' Takes row and column numbers instead of A1 text, so the loops below can name blocks at
        ' computed positions.
        ws.DefinedNames.Add(text, ws.Range(r1, c1, r2, c2))
    End Sub

    ''' <summary>
    ''' Writes CCS_Edge.xlsx into folder and returns its full path. The layout pictures are read
    ''' from src\Resources one level above folder.
    ''' </summary>
    Function MakeEdgeStrip(folder As String) As String
        Dim wb = NewWorkbook("CCS_Edge")
        Dim codeNames As New Dictionary(Of String, String)
        ' Every sheet is added through this lambda so that its code name lands in codeNames for
        ' Finish. A sheet added any other way would have no code name recorded.
        Dim sheet = Function(name As String, codeName As String)
                        codeNames(name) = codeName
                        Return wb.Worksheets.Add(name)
                    End Function

        ' Edge Strip: scalar inputs in B, 33-point moment columns (rows 31..63), 11-point span series.
        Dim es = sheet("Edge Strip", "tabEdgeStrip")
        ' Scalar i is labelled in A(i+2) and named at B(i+2). The direct addresses below depend on
        ' this order: BridgeWidth is B7, GammaDC to GammaLL are B11:B13, and SpanLth_End is B4.
        Dim scalars = {"BridgeLth", "SlabDepth", "SpanLth_End", "SpanLth_Main", "RdwyWidth", "BridgeWidth", "EpoxyBars",
                       "LimitState", "LimitStateHeader", "GammaDC", "GammaDW", "GammaLL", "GammaTU", "fc", "fy", "TopCover",
                       "BotCover", "WearSurface", "Es", "Ec", "n", "RailArea", "wDC", "wDW", "E", "bw"}
        For i = 0 To scalars.Length - 1
            es.Cell(i + 2, 1).Value = scalars(i)
            AddName(es, scalars(i), "B" & (i + 2))
        Next
        ' BridgeLth, SlabDepth and both span lengths start at 0.
        es.Range("B2:B5").Value = 0
        es.Cell("B6").Value = 40
        ' BridgeWidth is computed as RdwyWidth plus 3.1667.
        es.Cell("B7").FormulaA1 = "B6+3.1667"
        es.Cell("B8").Value = "Yes"
        es.Cell("B9").Value = "STR I"
        es.Cell("B10").Value = "STR I Limit State"
        es.Cell("B11").Value = 1.25 : es.Cell("B12").Value = 1.5 : es.Cell("B13").Value = 1.75 : es.Cell("B14").Value = 1.2
        ' Column c+4 holds cols(c), giving D = xCoords through U = MsMin. J and K are M_DC and
        ' M_DW, L and M are MuPos_LL and MuNeg_LL, P and Q are MuPos_TU and MuNeg_TU, and R to U
        ' are the four envelopes.
        Dim cols = {"xCoords", "M_UnitDL", "Mmax_HL93", "Mmin_HL93", "Mmax_Lane", "Mmin_Lane", "M_DC", "M_DW", "MuPos_LL",
                    "MuNeg_LL", "Mmax_TU", "Mmin_TU", "MuPos_TU", "MuNeg_TU", "MuMax", "MuMin", "MsMax", "MsMin"}
        For c = 0 To cols.Length - 1
            es.Cell(30, c + 4).Value = cols(c)
            AddBlock(es, cols(c), 31, c + 4, 63, c + 4)
        Next
        For r = 31 To 63
            es.Cell(r, 14).Value = 0.5      ' Mmax_TU
            es.Cell(r, 15).Value = -0.5     ' Mmin_TU
            ' Factored envelopes with the limit state's load factors; service ones with factors of 1.
            es.Cell(r, 18).FormulaA1 = $"$B$11*J{r}+$B$12*K{r}+$B$13*L{r}+P{r}"
            ' MuMin is built like MuMax but uses the negative live and thermal columns, M and Q.
            es.Cell(r, 19).FormulaA1 = $"$B$11*J{r}+$B$12*K{r}+$B$13*M{r}+Q{r}"
            ' MsMax takes the same terms as MuMax with every factor equal to 1.
            es.Cell(r, 20).FormulaA1 = $"J{r}+K{r}+L{r}+P{r}"
            es.Cell(r, 21).FormulaA1 = $"J{r}+K{r}+M{r}+Q{r}"
        Next
        ' Span series: the end span from 0, the main span from its own start (x less the end span).
        Dim series = {"xCoords1", "MuMax1", "MuMin1", "MsMax1", "MsMin1", "xCoords2", "MuMax2", "MuMin2", "MsMax2", "MsMin2"}
        ' These are the source columns for xCoords, MuMax, MuMin, MsMax and MsMin. s Mod 5 lets
        ' the main-span half reuse the same five columns.
        Dim source = {"D", "R", "S", "T", "U"}
        For s = 0 To series.Length - 1
            es.Cell(30, s + 23).Value = series(s)
            AddBlock(es, series(s), 31, s + 23, 41, s + 23)
            For k = 0 To 10
                ' Series 0–4 read rows 31–41 (end span) and series 5–9 read rows 42–52 (main
                ' span). For example, s = 5, k = 0 gives D42-$B$4.
                Dim r = If(s < 5, 31, 42) + k
                ' Only xCoords2 subtracts SpanLth_End, so main-span x restarts at 0.
                es.Cell(31 + k, s + 23).FormulaA1 = source(s Mod 5) & r & If(s = 5, "-$B$4", "")
            Next
        Next

        ' Bar sizes per bridge length: BarSizes is the 9 x 12 block, split into the six 9 x 2 tables.
        Dim bs = sheet("Bar Sizes", "tabBarSizes")
        AddName(bs, "BridgeLths", "A3:A11")
        AddName(bs, "BarSizes", "B3:M11")
        Dim tables = {"BotBars_EndSpan", "BotBars_MainSpan", "BotBars_Pier", "TopBars_EndSpan", "TopBars_Pier", "TopBars_MainSpan"}
        For t = 0 To 5
            bs.Cell(2, 2 * t + 2).Value = tables(t)
            AddBlock(bs, tables(t), 3, 2 * t + 2, 11, 2 * t + 3)
        Next
        For i = 0 To 8
            bs.Cell(i + 3, 1).Value = Lengths(i)
            For c = 0 To 11
                bs.Cell(i + 3, c + 2).Value = XLCellValue.FromObject(Bars(i)(c))
            Next
        Next

        ' Live-load envelopes: per length a 6-column block (x, unit DL moment, HL-93 max, min, lane max, min).
        Dim ll = sheet("LL Envelopes", "tabLLEnvelopes")
        For i = 0 To 8
            ' Each length gets six columns, so c0 runs 1, 7, …, 49, and the named block covers
            ' rows 3–35.
            Dim c0 = i * 6 + 1
            ll.Cell(1, c0).Value = "LiveLoad_" & Lengths(i)
            AddBlock(ll, "LiveLoad_" & Lengths(i), 3, c0, 35, c0 + 5)
            Dim L1 = EndSpans(i), L2 = MainSpans(i)
            ' For L1 = 21 and L2 = 28: (9261 + 21952) / (4 × 126) = 61.93, so Mb = −61.93.
            Dim Mb = -(L1 ^ 3 + L2 ^ 3) / (4 * (2 * L1 + 3 * L2))   ' support moment of three spans, unit load
            Dim Mp = 5 * (L1 + L2)                                   ' HL-93 pier moment
            For p = 0 To 32
                ' p runs over 33 points in three spans of 11 tenths. For p = 14: span 1 and xi =
                ' 0.3, giving x = 21 + 8.4 = 29.4 for the 70 ft bridge. Points p = 10 and p = 11
                ' both fall on the first pier.
                Dim span = p \ 11, xi = (p Mod 11) / 10.0
                Dim Ls = If(span = 1, L2, L1)
                Dim x = If(span = 0, 0, If(span = 1, L1, L1 + L2)) + xi * Ls
                ' toPier is 0 at an abutment or at midspan of the main span and 1 at a pier. For p
                ' = 14 it is |0.6 − 1| = 0.4.
                Dim toPier = If(span = 0, xi, If(span = 2, 1 - xi, Math.Abs(2 * xi - 1)))
                ' This is the simple-span moment plus a share of Mb; the main span takes the full
                ' Mb everywhere. For p = 5 of 70 ft: 10.5 × 10.5 / 2 − 61.93 × 0.5 = 24.16.
                Dim unitDL = xi * Ls * (Ls - xi * Ls) / 2 + Mb * If(span = 1, 1, toPier)
                Dim pos = 12 * Ls * Math.Sin(Math.PI * xi) - 0.2 * Mp * toPier ^ 3
                Dim neg = -Mp * If(span = 1, 0.25 + 0.75 * toPier ^ 2, toPier ^ 2)
                ' The lane columns are 0.3 times the HL-93 values.
                Dim vals = {x, unitDL, pos, neg, 0.3 * pos, 0.3 * neg}
                For c = 0 To 5
                    ll.Cell(p + 3, c0 + c).Value = Math.Round(vals(c), 3)
                Next
            Next
        Next

        Dim ps = sheet("Plot Series", "tabPlotSeries")
        Dim me1 = sheet("Moment Envelopes", "tabMomentEnvelopes")
        ' Plot Series gets the same ten names, scoped to its own sheet, over rows 3–13. No
        ' formulas are written here.
        For s = 0 To series.Length - 1
            ps.Cell(2, s + 1).Value = series(s)
            AddBlock(ps, series(s), 3, s + 1, 13, s + 1)
        Next

        Dim ir = sheet("Intermediate Results", "tabIntrmdResults")
        ' Each tuple is (header name, block name, rows, columns). The header sits at A(row), and
        ' the block starts two rows down in column A.
        Dim blocks = {("Header_BotBars", "Capacities_BotBars", 4, 7), ("Header_TopBars", "Capacities_TopBars", 4, 9),
                      ("Header_MaxSpcg_BotBars", "MaxSpacing_BotBars", 2, 11), ("Header_MaxSpcg_TopBars", "MaxSpacing_TopBars", 2, 11)}
        Dim row = 1
        For Each b In blocks
            AddName(ir, b.Item1, "A" & row)
            AddBlock(ir, b.Item2, row + 2, 1, row + 1 + b.Item3, b.Item4)
            ' The next header follows the block after two blank rows. The first block covers rows
            ' 3–6, so the next header is at A9.
            row += b.Item3 + 4
        Next
        ' After the four blocks, row is 29. The lap rows become 30–32, each labelled in column L
        ' to the right of its A:J block.
        AddName(ir, "Header_LapLths", "A" & row)
        For Each lap In {"LapA_Bot", "LapA_Top", "LapB_Top"}
            row += 1
            ir.Cell(row, 12).Value = lap
            AddBlock(ir, lap, row, 1, row, 10)
        Next
        ' Header_BridgeLth is placed at A34, and the eight inflection-point rows follow at 35–42.
        row += 2
        AddName(ir, "Header_BridgeLth", "A" & row)
        For Each pts In {"Max_ES_STR", "Max_MS_STR", "Min_ES_STR", "Min_MS_STR", "Max_ES_SRV", "Max_MS_SRV", "Min_ES_SRV", "Min_MS_SRV"}
            row += 1
            ir.Cell(row, 1).Value = pts
            ' The name carries the InflectPts_ prefix, but the label in column A does not.
            AddBlock(ir, "InflectPts_" & pts, row, 2, row, 3)
        Next

        Dim rs = sheet("Results", "tabResults")
        AddName(rs, "BarSizeHeader", "A2")
        For t = 0 To 5
            rs.Cell(t + 3, 1).Value = tables(t)
            AddName(rs, tables(t), $"B{t + 3}:C{t + 3}")
        Next
        ' These 15 names fill rows 9–23.
        row = 9
        For Each n In {"SpanLth_EndSpan", "SpanLth_MainSpan", "BottomHeader", "Bot_ES_D", "Bot_ES_E", "Bot_MS_D", "Bot_MS_E", "Bot_LapA",
                       "TopHeader", "Top_ES_D", "Top_ES_E", "Top_MS_D", "Top_MS_E", "Top_LapA", "Top_LapB"}
            rs.Cell(row, 1).Value = n
            ' Names ending in Header point at column A; all others point at the value cell in B.
            AddName(rs, n, If(n.EndsWith("Header"), "A", "B") & row)
            row += 1
        Next

        Dim bl = sheet("Bar Layouts", "tabBarLayouts")
        Dim layouts = {("Layout 70", "70"), ("Layout 80", "80"), ("Layout 90 to 110", "90_110"), ("Layout 120 to 150", "120_150")}
        For i = 0 To 3
            Dim png = IO.Path.Combine(folder, "..", "src", "Resources", "BarLayouts_Edge_" & layouts(i).Item2 & ".png")
            ' Pictures are placed 20 rows apart (A1, A21, A41, A61) and named after the layout
            ' text.
            bl.AddPicture(png).MoveTo(bl.Cell(1 + 20 * i, 1)).Name = layouts(i).Item1
        Next

        Dim sm = sheet("Summary", "tabSummary")
        AddName(sm, "Header_EdgeStripSummary", "A1")
        ' The table is 11 rows (rowsSummary) by 9 lengths in columns B to J.
        AddName(sm, "SummaryTable", "B3:J13")
        For i = 0 To 8
            sm.Cell(2, i + 2).Value = Lengths(i)
        Next
        Dim rowsSummary = {"Bot_ES_D", "Bot_ES_E", "Bot_MS_D", "Bot_MS_E", "Top_ES_D", "Top_ES_E", "Top_MS_D", "Top_MS_E", "Bot_LapA", "Top_LapA", "Top_LapB"}
        For i = 0 To 10
            sm.Cell(i + 3, 1).Value = rowsSummary(i)
        Next

        Dim ce = sheet("Capacity Envelopes", "tabCapacityEnvelopes")
        Dim cp = sheet("Cap Plot Series", "tabCapPlotSeries")
        Dim plots = {"Top_ES", "Top_MS", "Bot_ES", "Bot_MS"}
        For i = 0 To 3
            ce.Cell(7 * i + 1, 1).Value = "Series_" & plots(i)
            ' Each of the four blocks uses seven rows: a label row, five data rows in A:J, and a
            ' gap row.
            AddBlock(ce, "Series_" & plots(i), 7 * i + 2, 1, 7 * i + 6, 10)
            cp.Cell(1, 3 * i + 1).Value = plots(i)
            ' Cap Plot Series uses a three-column stride with two-column blocks over rows 2–11.
            AddBlock(cp, plots(i), 2, 3 * i + 1, 11, 3 * i + 2)
        Next

        ' Development Length: UserInput is fc, fy, slab depth, top cover, bottom cover, wearing surface, bar spacing.
        Dim dl = sheet("Development Length", "tabDevLth")
        Dim inputs = {("f'c (ksi)", 4.0), ("fy (ksi)", 60.0), ("Slab depth (in)", 18.0), ("Top cover (in)", 2.75),
                      ("Bottom cover (in)", 1.5), ("Wearing surface (in)", 0.0), ("Bar spacing (in)", 6.0)}
        For i = 0 To 6
            dl.Cell(i + 1, 1).Value = inputs(i).Item1
            dl.Cell(i + 1, 2).Value = inputs(i).Item2
        Next
        ' UserInput is positional, so the cells in B1:B7 must stay in the order of inputs.
        AddName(dl, "UserInput", "B1:B7")
        dl.Cell("A8").Value = "Epoxy coated" : dl.Cell("B8").Value = "No" : AddName(dl, "EpoxyCoated", "B8")
        dl.Cell("A9").Value = "Bar location" : dl.Cell("B9").Value = "Top" : AddName(dl, "BarLocation", "B9")
        dl.Cell("A11").Value = "Bar" : dl.Cell("B11").Value = "ld (ft)" : dl.Cell("C11").Value = "Result"
        ' Bars 4 to 11 go into A12:A19. LapLth and Results are named over the same eight rows
        ' beside them.
        For i = 0 To 7
            dl.Cell(12 + i, 1).Value = i + 4
        Next
        AddName(dl, "BarNum", "A12:A19")
        AddName(dl, "LapLth", "B12:B19")
        AddName(dl, "Results", "C12:C19")

        Dim path = IO.Path.Combine(folder, "CCS_Edge.xlsx")
        ' Finish receives the workbook, the path, the code names collected by the sheet lambda,
        ' and the chart names for each sheet.
        Finish(wb, path, codeNames, New Dictionary(Of String, String()) From {
            {"Moment Envelopes", {"Moment Envelopes - STR I - End Span", "Moment Envelopes - STR I - Main Span",
                                  "Moment Envelopes - SRV I - End Span", "Moment Envelopes - SRV I - Main Span"}},
            {"Capacity Envelopes", {"Capacity Plot - Bot ES", "Capacity Plot - Bot MS", "Capacity Plot - Top ES", "Capacity Plot - Top MS"}}})
        Return path
    End Function
End Module
