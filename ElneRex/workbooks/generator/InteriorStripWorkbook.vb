' CCS_Interior: the Slab Standards - Interior Strip workbook (InteriorStrip*.vb). Inputs are made up within
' sense: bar sizes per bridge length, and per length the unit dead-load moment and HL-93 live-load envelope
' (LL Envelopes) and the fatigue-truck envelope (Fatigue Envelopes) of a three-span continuous slab, worked
' out here from influence lines. The factored and service moment series are formulas over the cells the
' add-in writes, as the real workbook has them.
Module InteriorStripWorkbook
    ReadOnly Lengths As Integer() = {70, 80, 90, 100, 110, 120, 130, 140, 150}

    ''' <summary>Bar sizes per length: bottom end span A-C, bottom main span A-C, top at piers A-C,
    ''' top at abutments A-C, top main span (middle bar only).</summary>
    ReadOnly BarSizes As Object()() = {
        New Object() {7, 6, 6, 8, 6, 6, 8, 7, 7, 6, 5, 5, "N.A.", 6, "N.A."},
        New Object() {7, 7, 6, 8, 7, 6, 9, 7, 7, 6, 5, 5, "N.A.", 6, "N.A."},
        New Object() {9, 7, 6, 9, 7, 6, 9, 8, 7, 6, 5, 5, "N.A.", 6, "N.A."},
        New Object() {9, 7, 7, 9, 7, 7, 10, 8, 7, 6, 6, 5, "N.A.", 6, "N.A."},
        New Object() {9, 8, 7, 9, 8, 7, 10, 9, 8, 6, 6, 5, "N.A.", 6, "N.A."},
        New Object() {9, 8, 7, 10, 8, 7, 10, 9, 8, 6, "N.A.", 5, "N.A.", 7, "N.A."},
        New Object() {9, 8, 8, 10, 8, 8, 11, 9, 8, 7, "N.A.", 5, "N.A.", 7, "N.A."},
        New Object() {9, 9, 8, 10, 9, 8, 11, 10, 9, 7, "N.A.", 6, "N.A.", 7, "N.A."},
        New Object() {10, 9, 8, 11, 9, 8, 11, 10, 10, 7, "N.A.", 6, "N.A.", 8, "N.A."}}

    Function MakeInteriorStrip(folder As String) As String
        Dim wb = NewWorkbook("CCS_Interior", 2)
        Dim codes As New Dictionary(Of String, String)
        Dim sheet = Function(name As String, code As String) As IXLWorksheet
                        codes(name) = code
                        Return wb.Worksheets.Add(name)
                    End Function

        ' Summary: 18 rows (bar dimensions, laps, extensions) by the nine lengths.
        Dim ws = sheet("Summary", "tabSummary")
        ws.Cell("A1").Value = "CCS Bridge Interior Strip Summary - 30' Roadway - Bar Dimensions & Lap Lengths Resluts"
        AddName(ws, "TableTitle", "A1")
        Dim rowLabels = {"Bot ES A", "Bot ES B", "Bot ES C", "Bot MS A", "Bot MS B", "Bot MS C", "Top Abut A",
                         "Top ES A", "Top ES B", "Top ES C", "Top MS A", "Top MS B", "Top MS C",
                         "Lap ES B", "Lap ES C", "Lap MS B", "Ext ES", "Ext MS"}
        For i = 0 To 17 : ws.Cell(4 + i, 1).Value = rowLabels(i) : Next
        For k = 0 To 8 : ws.Cell(3, 2 + k).Value = Lengths(k) & "'" : Next
        AddName(ws, "SummaryTable", "B4:J21")

        ' Results: bar sizes, span lengths, bar dimensions, laps, extensions; the layout picture goes at A1.
        ws = sheet("Results", "tabResults")
        ws.Cell("A1").Value = "Interior Strip - Results"
        Dim res = {"BarSizeHeader:A3", "BotBars_ES:B4:D4", "BotBars_MS:B5:D5", "TopBars_Piers:B6:D6", "TopBars_Abut:B7:D7",
                   "TopBars_MainSpan:B8:D8", "SpanLthHeader:A10", "Length_EndSpan:B11", "Length_MainSpan:B12",
                   "DimensionHeader:A14", "Bot_ES_A:B15", "Bot_ES_B:B16", "Bot_ES_C:B17", "Bot_MS_A:B18", "Bot_MS_B:B19",
                   "Bot_MS_C:B20", "Top_Abut_A:B21", "Top_ES_A:B22", "Top_ES_B:B23", "Top_ES_C:B24", "Top_MS_A:B25",
                   "Top_MS_B:B26", "Top_MS_C:B27", "LapLthHeader:A29", "Lap_ES_B:B30", "Lap_ES_C:B31", "Lap_MS_B:B32",
                   "ExtLthHeader:A34", "Bot_ES_Ext:B35", "Bot_MS_Ext:B36"}
        NameCells(ws, res)

        ' Interior Strip: design parameters (column B) and the 33-point moment table (end, main, end span).
        ws = sheet("Interior Strip", "tabInteriorStrip")
        ws.Cell("A1").Value = "Interior Strip - Design Parameters"
        Dim pars = {"BridgeLth", "SlabDepth", "RdwyWidth", "EpoxyBars", "LimitState", "LimitStateHeader", "GammaDC", "GammaDW",
                    "GammaLL", "GammaTU", "wDC", "wDW", "E", "bw", "fc", "fy", "TopCover", "BotCover", "WearSurface", "Es", "Ec",
                    "n", "RailArea", "SpanLth_End", "SpanLth_Main"}
        Dim vals As Object() = {70, 14.5, 30, "Yes", "STR I ", "STR I Limit State", 1.25, 1.5, 1.75, 1.2}
        For i = 0 To pars.Length - 1
            ws.Cell(2 + i, 1).Value = pars(i)
            If i < vals.Length Then ws.Cell(2 + i, 2).Value = XLCellValue.FromObject(vals(i))
            AddName(ws, pars(i), "B" & (2 + i))
        Next
        Dim cols = {"xCoords", "M_UnitDL", "Mmax_LL", "Mmin_LL", "M_DC", "M_DW", "MuPos_LL", "MuNeg_LL", "Mmax_TU", "Mmin_TU",
                    "MuPos_TU", "MuNeg_TU", "MuMax", "MuMin"}
        For c = 0 To cols.Length - 1
            Dim col = XLHelper.GetColumnLetterFromNumber(4 + c)
            ws.Cell(30, 4 + c).Value = cols(c)
            If c < 12 Then AddName(ws, cols(c), col & "31:" & col & "63")
            If c <= 1 OrElse c = 4 OrElse c = 5 Then
                Dim suffix = If(c = 0, {"1", "2"}, {"_ES", "_MS"})
                AddName(ws, cols(c) & suffix(0), col & "31:" & col & "41")
                AddName(ws, cols(c) & suffix(1), col & "42:" & col & "52")
            End If
        Next
        For i = 0 To 32
            Dim r = 31 + i
            ' Temperature (TU) moments of the restrained slab (per ft), even along the bridge.
            Dim tu = 0.8
            ws.Cell(r, 12).Value = tu
            ws.Cell(r, 13).Value = -tu
            ' Factored (per the limit state's load factors) strip moments.
            ws.Cell(r, 16).FormulaA1 = $"$B$8*H{r}+$B$9*I{r}+$B$10*J{r}+N{r}"
            ws.Cell(r, 17).FormulaA1 = $"$B$8*H{r}+$B$9*I{r}+$B$10*K{r}+O{r}"
        Next
        AddName(ws, "MuMax1", "P31:P41") : AddName(ws, "MuMax2", "P42:P52")
        AddName(ws, "MuMin1", "Q31:Q41") : AddName(ws, "MuMin2", "Q42:Q52")

        ' Bar Sizes: one row per bridge length.
        ws = sheet("Bar Sizes", "tabBarSizes")
        ws.Cell("A1").Value = "Interior Strip - Bar Sizes"
        Dim groups = {"Bottom Bars - End Span", "Bottom Bars - Main Span", "Top Bars - Piers", "Top Bars - Abutments", "Top Bars - Main Span"}
        For g = 0 To 4
            ws.Cell(2, 2 + 3 * g).Value = groups(g)
            For b = 0 To 2 : ws.Cell(3, 2 + 3 * g + b).Value = ChrW(65 + b).ToString() : Next
        Next
        ws.Cell(3, 1).Value = "Length"
        For k = 0 To 8
            ws.Cell(4 + k, 1).Value = Lengths(k)
            For c = 0 To 14 : ws.Cell(4 + k, 2 + c).Value = XLCellValue.FromObject(BarSizes(k)(c)) : Next
        Next
        AddName(ws, "BridgeLths", "A4:A12")
        AddName(ws, "BarSizes", "B4:P12")
        AddName(ws, "BotBars_EndSpan", "B4:D12")
        AddName(ws, "BotBars_MainSpan", "E4:G12")
        AddName(ws, "TopBars_Piers", "H4:J12")
        AddName(ws, "TopBars_Abut", "K4:M12")
        AddName(ws, "TopBars_MainSpan", "N4:P12")

        ' LL Envelopes: per length a 6-column block from row 3 (x, unit DL moment, +LL+IM, -LL+IM per lane).
        Dim ll = sheet("LL Envelopes", "tabLLEnvelopes")
        Dim fe = sheet("Fatigue Envelopes", "tabFatigueEnvelopes")
        Dim um = sheet("Ultimate Moments", "tabUltimateMoments")
        For k = 0 To 8
            Dim L = Lengths(k)
            Dim env = Envelopes(L)
            Dim c0 = 6 * k + 1
            ll.Cell(1, c0).Value = L & "' Bridge"
            Dim heads = {"x (ft)", "M unit DL", "M LL+IM max", "M LL+IM min", "", ""}
            For c = 0 To 3 : ll.Cell(2, c0 + c).Value = heads(c) : Next
            For i = 0 To 32
                For c = 0 To 3 : ll.Cell(3 + i, c0 + c).Value = Math.Round(env(i, c), 4) : Next
            Next
            AddName(ll, "Lth_" & L, ll.Cell(3, c0).Address.ToStringRelative() & ":" & ll.Cell(35, c0 + 5).Address.ToStringRelative())
            ' Fatigue truck envelope (max, min per lane) at the 11 points of the end and main spans.
            Dim f0 = 5 * k + 1
            fe.Cell(1, f0).Value = L & "' Bridge"
            For i = 0 To 10
                fe.Cell(3 + i, f0).Value = Math.Round(env(i, 4), 4) : fe.Cell(3 + i, f0 + 1).Value = Math.Round(env(i, 5), 4)
                fe.Cell(3 + i, f0 + 2).Value = Math.Round(env(11 + i, 4), 4) : fe.Cell(3 + i, f0 + 3).Value = Math.Round(env(11 + i, 5), 4)
            Next
            AddName(fe, $"Lth_{L}_ES", fe.Cell(3, f0).Address.ToStringRelative() & ":" & fe.Cell(13, f0 + 1).Address.ToStringRelative())
            AddName(fe, $"Lth_{L}_MS", fe.Cell(3, f0 + 2).Address.ToStringRelative() & ":" & fe.Cell(13, f0 + 3).Address.ToStringRelative())
            ' Ultimate Moments: 22 rows (end span, main span) of x, Mu+, Mu- per length, written by the add-in.
            Dim u0 = 4 * k + 1
            um.Cell(1, u0).Value = L & "' Bridge"
            AddName(um, "Lth_" & L, um.Cell(3, u0).Address.ToStringRelative() & ":" & um.Cell(24, u0 + 2).Address.ToStringRelative())
        Next

        ' Plot Series: 11 points of the end span (A:I) and of the main span (K:S).
        ws = sheet("Plot Series", "tabPlotSeries")
        Dim ps = {"xCoords", "MuMax", "MuMin", "MsMax", "MsMin", "M_DL", "Fatigue_MDL", "AxlesMax", "AxlesMin"}
        For s = 0 To 1
            For c = 0 To ps.Length - 1
                Dim col = XLHelper.GetColumnLetterFromNumber(1 + 10 * s + c)
                Dim nm = ps(c) & If(c < 5, CStr(s + 1), If(s = 0, "_ES", "_MS"))
                ws.Cell(2, 1 + 10 * s + c).Value = nm
                AddName(ws, nm, col & "3:" & col & "13")
            Next
            For i = 0 To 10
                Dim r = 3 + i, src = 31 + 11 * s + i
                ws.Cell(r, 1 + 10 * s).FormulaA1 = $"'Interior Strip'!D{src}"
                ws.Cell(r, 4 + 10 * s).FormulaA1 = $"'Interior Strip'!H{src}+'Interior Strip'!I{src}+'Interior Strip'!J{src}+'Interior Strip'!N{src}"
                ws.Cell(r, 5 + 10 * s).FormulaA1 = $"'Interior Strip'!H{src}+'Interior Strip'!I{src}+'Interior Strip'!K{src}+'Interior Strip'!O{src}"
                ws.Cell(r, 7 + 10 * s).FormulaA1 = $"'Interior Strip'!H{src}+'Interior Strip'!I{src}"
            Next
        Next

        ws = sheet("Moment Envelopes", "tabMomentEnvelopes")
        ws.Cell("A1").Value = "Interior Strip - Moment Envelopes"

        ' Intermediate Results.
        ws = sheet("Intermediate Results", "tabIntrmdResults")
        Dim ir = {"Header_BridgeLth:A1", "Header_Caps_BotBars:A3", "Capacities_BotBars:A5:G10", "Header_Caps_TopBars:A12",
                  "Capacities_TopBars:A14:I18", "Header_MaxSpcg_BotBars:A20", "MaxSpacing_BotBars:A22:K23",
                  "Header_MaxSpcg_TopBars:A25", "MaxSpacing_TopBars:A27:K28", "Header_LapLths:A30", "Lap_ES_B:B32:K32",
                  "Lap_ES_C:B33:K33", "Lap_MS_B:B34:K34", "InflectPts_Max_ES_STR:B37:C37", "InflectPts_Max_MS_STR:B38:C38",
                  "InflectPts_Min_ES_STR:B39:C39", "InflectPts_Min_MS_STR:B40:C40", "InflectPts_Max_ES_SRV:B41:C41",
                  "InflectPts_Max_MS_SRV:B42:C42", "InflectPts_Min_ES_SRV:B43:C43", "InflectPts_Min_MS_SRV:B44:C44",
                  "Header_CamberDiag:A46", "wDL:B47", "M_Pier:B48", "Mcr:B49", "Ig:B50", "AnchorCell_Camber:A52"}
        NameCells(ws, ir)
        Dim camberHeads = {"Location", "x (ft)", "M DL", "Bars", "Ast", "Icr", "Cracked", "Ie", "Delta Inst", "Delta LT", "Camber"}
        For c = 0 To 10 : ws.Cell(52, 1 + c).Value = camberHeads(c) : Next
        ' Last run's camber rows (the add-in clears the old rows below the anchor before writing).
        For i = 0 To 4 : ws.Cell(53 + i, 1).Value = If(i < 3, "End Span", "Main Span") : Next

        ' Fatigue: 11 points per span, 15 columns.
        ws = sheet("Fatigue", "tabFatigue")
        AddName(ws, "Header_BotBars", "A1") : AddName(ws, "Bot_ES", "A4:O14") : AddName(ws, "Bot_MS", "A17:O27")
        AddName(ws, "Header_TopBars", "A30") : AddName(ws, "Top_ES", "A33:O43") : AddName(ws, "Top_MS", "A46:O56")

        ' Capacity envelopes: stepped series (x, PhiMn) and per-segment demand tables.
        ws = sheet("Capacity Plot Series", "tabCapPlotSeries")
        AddName(ws, "Top_ES", "A3:B12") : AddName(ws, "Top_MS", "D3:E16") : AddName(ws, "Bot_ES", "G3:H8") : AddName(ws, "Bot_MS", "J3:K12")
        ws = sheet("Capacity Envelopes", "tabCapacityEnvelopes")
        AddName(ws, "Series_Top_ES", "A3:J7") : AddName(ws, "Series_Top_MS", "A10:J16")
        AddName(ws, "Series_Bot_ES", "A19:J21") : AddName(ws, "Series_Bot_MS", "A24:J28")

        ' Bar Layouts: the two layout drawings the Results sheet copies.
        ws = sheet("Bar Layouts", "tabBarLayouts")
        Dim art = IO.Path.Combine(folder, "..", "src", "Resources")
        ws.AddPicture(IO.Path.Combine(art, "BarLayouts_Interior_70_110.png")).MoveTo(ws.Cell("B2")).Name = "Layout 70 to 110"
        ws.AddPicture(IO.Path.Combine(art, "BarLayouts_Interior_120_150.png")).MoveTo(ws.Cell("B30")).Name = "Layout 120 to 150"

        ' The design parameters sheet opens in front.
        wb.Worksheet("Interior Strip").Position = 1
        Dim path = IO.Path.Combine(folder, "CCS_Interior.xlsx")
        Finish(wb, path, codes, New Dictionary(Of String, String()) From {
            {"Moment Envelopes", {"Moment Envelopes - STR I - End Span", "Moment Envelopes - STR I - Main Span",
                                  "Moment Envelopes - SRV I - End Span", "Moment Envelopes - SRV I - Main Span"}},
            {"Capacity Envelopes", {"Capacity Plot - Bot ES", "Capacity Plot - Bot MS", "Capacity Plot - Top ES", "Capacity Plot - Top MS"}}})
        Return path
    End Function

    ''' <summary>Names each "name:address" block; a block in column B gets its name as a label at its left.</summary>
    Sub NameCells(ws As IXLWorksheet, list As String())
        For Each r In list
            Dim p = r.IndexOf(":"c)
            Dim name = r.Substring(0, p), addr = r.Substring(p + 1)
            If addr.StartsWith("B") Then ws.Cell(addr.Split(":"c)(0)).CellLeft().Value = name
            AddName(ws, name, addr)
        Next
    End Sub

    ''' <summary>Per length, 33 rows (11 points in each of the three spans, x from each span's start) of
    ''' x, unit dead-load moment, LL+IM max and min (HL-93 truck with IM 1.33 plus 0.64 klf lane) and
    ''' fatigue truck max and min (30 ft rear spacing, no IM), all per lane, in kip-ft.</summary>
    Function Envelopes(L As Integer) As Double(,)
        Dim spans As Double()
        Select Case L
            Case 70 : spans = {21, 28, 21}
            Case 80 : spans = {24.5, 31, 24.5}
            Case 90 : spans = {27.5, 35, 27.5}
            Case 100 : spans = {30.5, 39, 30.5}
            Case 110 : spans = {33.5, 43, 33.5}
            Case 120 : spans = {36.5, 47, 36.5}
            Case 130 : spans = {39.5, 51, 39.5}
            Case 140 : spans = {42.5, 55, 42.5}
            Case Else : spans = {45.5, 59, 45.5}
        End Select
        Dim total = spans.Sum()
        Dim result(32, 5) As Double
        Const dg As Double = 0.25
        For s = 0 To 2
            For i = 0 To 10
                Dim x = spans(s) * i / 10
                Dim row = 11 * s + i
                result(row, 0) = x
                Dim il = Function(g As Double) InfluenceMoment(spans, s, x, g)
                Dim dl = 0.0, lanePos = 0.0, laneNeg = 0.0
                Dim g0 = dg / 2
                Do While g0 < total
                    Dim m = il(g0) * dg
                    dl += m
                    If m > 0 Then lanePos += m Else laneNeg += m
                    g0 += dg
                Loop
                result(row, 1) = dl
                Dim trMax = 0.0, trMin = 0.0, ftMax = 0.0, ftMin = 0.0
                For Each sgn In {1, -1}
                    Dim lead = -30.0
                    Do While lead <= total + 30
                        Dim t = 0.0, f = 0.0
                        Dim axles = {Tuple.Create(0.0, 8.0), Tuple.Create(14.0, 32.0), Tuple.Create(28.0, 32.0)}
                        For Each a In axles
                            Dim g = lead - sgn * a.Item1
                            If g >= 0 AndAlso g <= total Then t += a.Item2 * il(g)
                            Dim gf = lead - sgn * If(a.Item1 > 14, 44.0, a.Item1)
                            If gf >= 0 AndAlso gf <= total Then f += a.Item2 * il(gf)
                        Next
                        trMax = Math.Max(trMax, t) : trMin = Math.Min(trMin, t)
                        ftMax = Math.Max(ftMax, f) : ftMin = Math.Min(ftMin, f)
                        lead += 0.5
                    Loop
                Next
                result(row, 2) = 1.33 * trMax + 0.64 * lanePos
                result(row, 3) = 1.33 * trMin + 0.64 * laneNeg
                result(row, 4) = ftMax
                result(row, 5) = ftMin
            Next
        Next
        Return result
    End Function

    ''' <summary>Moment at x in span s of a three-span continuous beam under a unit load at g (from the
    ''' left end), by the three-moment equation.</summary>
    Function InfluenceMoment(spans As Double(), s As Integer, x As Double, g As Double) As Double
        Dim L1 = spans(0), L2 = spans(1), L3 = spans(2)
        Dim ls As Integer = If(g < L1, 0, If(g < L1 + L2, 1, 2))
        Dim a = g - If(ls = 0, 0, If(ls = 1, L1, L1 + L2))
        Dim Lsp = spans(ls), b = Lsp - a
        Dim rb = 0.0, rc = 0.0
        Select Case ls
            Case 0 : rb = -a * b * (Lsp + a) / Lsp
            Case 1 : rb = -a * b * (Lsp + b) / Lsp : rc = -a * b * (Lsp + a) / Lsp
            Case 2 : rc = -a * b * (Lsp + b) / Lsp
        End Select
        ' [2(L1+L2) L2; L2 2(L2+L3)] [MB; MC] = [rb; rc]
        Dim a11 = 2 * (L1 + L2), a12 = L2, a22 = 2 * (L2 + L3)
        Dim det = a11 * a22 - a12 * a12
        Dim mb = (rb * a22 - a12 * rc) / det
        Dim mc = (a11 * rc - a12 * rb) / det
        Dim ml = If(s = 0, 0, If(s = 1, mb, mc)), mr = If(s = 0, mb, If(s = 1, mc, 0))
        Dim span = spans(s)
        Dim m = ml * (1 - x / span) + mr * x / span
        If ls = s Then m += If(a <= x, a * (span - x) / span, x * (span - a) / span)
        Return m
    End Function
End Module
