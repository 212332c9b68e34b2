' The Top of Slab & Haunch Elevations workbook (WorkbookID "HaunchElevs"): the sheets the task pane
' finds by CodeName, each with its sheet-scoped AnchorCell and names, the beam data, a vertical profile,
' two spans, five elevation lines, the eight standard deck cross sections and the "Haunch Thickness"
' chart. Plain inputs; the few cells the real workbook computes for the haunch formulas (top of beam at
' the bearings, chord slope) are formulas here too.
Module HaunchElevsWorkbook

    ' Beam types A..BTE: sizes (beam length in ft = the number in the name).
    ReadOnly BeamSizes As New Dictionary(Of String, Integer()) From {
        {"A", {30, 35, 40}}, {"B", {45, 50, 55}}, {"C", {60, 70, 80}}, {"D", {85, 90, 95}},
        {"BTB", {90, 100, 105}}, {"BTC", {110, 120}}, {"BTD", {125, 135}}, {"BTE", {145, 155}}}

    ' The eight templates, in the order of the pane's template list: sheet, code name, roadway width,
    ' number of beams, symmetric crown.
    ReadOnly Templates As (Sheet As String, Code As String, Width As Double, Beams As Integer, Sym As Boolean)() = {
        ("CS 30ft 4 Beams", "tabCrossSection_30ft_4Beams", 30, 4, False),
        ("CS 30ft 5 Beams", "tabCrossSection_30ft_5Beams", 30, 5, False),
        ("CS 40ft 5 Beams", "tabCrossSection_40ft_5Beams", 40, 5, False),
        ("CS 40ft 6 Beams", "tabCrossSection_40ft_6Beams", 40, 6, False),
        ("CS 40ft Sym 5 Beams", "tabCrossSection_40ft_Sym_5Beams", 40, 5, True),
        ("CS 40ft Sym 6 Beams", "tabCrossSection_40ft_Sym_6Beams", 40, 6, True),
        ("CS 44ft 6 Beams", "tabCrossSection_44ft_6Beams", 44, 6, False),
        ("CS 44ft 7 Beams", "tabCrossSection_44ft_7Beams", 44, 7, False)}

    Function MakeHaunchElevs(folder As String) As String
        Dim wb = NewWorkbook("HaunchElevs", 3)
        Dim codes As New Dictionary(Of String, String)

        ' VertProfile: VPI #, station, elevation, curve length from AnchorCell; NumVPIs. The middle
        ' curve runs from the first VPI to the last, as the pane's profile takes it.
        Dim vp = wb.AddWorksheet("VertProfile") : codes(vp.Name) = "tabVertProfile"
        vp.Cell("A1").Value = "Vertical Profile" : vp.Cell("A2").Value = "Number of VPIs" : vp.Cell("C2").Value = 3
        AddName(vp, "NumVPIs", "C2")
        Row(vp, 4, 2, "VPI", "Station", "Elevation", "Curve Length")
        Row(vp, 5, 2, 1, 9500, 100.0, 0)
        Row(vp, 6, 2, 2, 10500, 105.0, 2000)
        Row(vp, 7, 2, 3, 11500, 103.0, 0)
        AddName(vp, "AnchorCell", "B5")

        ' DeckCrossSection: line IDs two rows above AnchorCell, offsets one row above, a row number
        ' column at AnchorCell; the pane fills it.
        Dim dc = wb.AddWorksheet("DeckCrossSection") : codes(dc.Name) = "tabDeckCrossSection"
        dc.Cell("A1").Value = "Elevation Lines - Top of Slab"
        dc.Cell("A3").Value = "Line ID" : dc.Cell("A4").Value = "Offset" : dc.Cell("A5").Value = "Point"
        AddName(dc, "AnchorCell", "B5")

        ' Haunches: the table (row number column, then 14 columns from AnchorCell; the pane clears the
        ' rows below the last point number it finds), its headings, the span values the pane writes,
        ' the clearance limits and the bearing inputs.
        Dim hs = wb.AddWorksheet("Haunches") : codes(hs.Name) = "tabHaunches"
        For i = 1 To 5
            hs.Cell(i, 2).Value = "Header" & i : AddName(hs, "Header" & i, "B" & i)
        Next
        Row(hs, 9, 2, "Point", "x (ft)", "Top Deck Elev.", "Camber (in)", "Camber Slab In Place (in)", "Bot. Deck Elev.",
            "BL Haunch Elev.", "Beam Chord Elev.", "Top Beam Elev.", "Haunch (in)", "Haunch + Slab (in)", "Stirrup Ext. (in)",
            "Flange to BOS (in)", "Stirrup to TOS (in)", "Stirrup to BOS (in)")
        AddName(hs, "AnchorCell", "C10")
        For r = 10 To 20
            hs.Cell(r, 2).Value = r - 9
        Next
        Dim values As (String, Object)() = {
            ("SpanNum", 1), ("BeamLine", "Beam 1"), ("ClearanceCriteria", "Design"), ("NumDecimals", 3),
            ("BeamLth", 80), ("BeamHgt", 3.75), ("TopFlangeWidth", 1.333), ("StirrupExt", 4.5), ("SlabDepth", 8),
            ("SpanType", "End"), ("DiaphType", "Concrete"), ("BeamSpcg", 7.5), ("MaxSpcg", 9),
            ("Haunch_LftBrg", 1.25), ("Haunch_RgtBrg", 1.25), ("BrgHgt_Left", 2), ("BrgHgt_Right", 2),
            ("CamberAfterLosses", 1.8), ("ImmediateDefl", 0.9), ("PlasticDefl", 0.3), ("wDL", 0.631),
            ("Ec", 4458), ("fc", 6), ("MOI", 125390), ("CrossSlope", 0.02),
            ("CLBrgSta_Left", 10000), ("CLBrgSta_Right", 10080), ("TOSElev_LftBrg", 102.5), ("TOSElev_RgtBrg", 102.9),
            ("TOBElev_LftBrg", "=TOSElev_LftBrg-SlabDepth/12-Haunch_LftBrg/12"),
            ("TOBElev_RgtBrg", "=TOSElev_RgtBrg-SlabDepth/12-Haunch_RgtBrg/12"),
            ("ChordSlope", "=(TOBElev_RgtBrg-TOBElev_LftBrg)/BeamLth"),
            ("MaxHaunch", "3.5/ 3.0"), ("FlangeClear_BOS", 0), ("StirrupCLear_TOS", 3), ("StirrupClear_BOS", 3)}
        For i = 0 To values.Length - 1
            hs.Cell(i + 1, 19).Value = values(i).Item1
            Dim v = values(i).Item2
            If TypeOf v Is String AndAlso CStr(v).StartsWith("=") Then
                hs.Cell(i + 1, 20).FormulaA1 = CStr(v).Substring(1)
            Else
                hs.Cell(i + 1, 20).Value = XLCellValue.FromObject(v)
            End If
            AddName(hs, values(i).Item1, "T" & (i + 1))
        Next

        ' ElevTables: only the three anchors; the pane writes the tables and moves the lower two.
        Dim et = wb.AddWorksheet("ElevTables") : codes(et.Name) = "tabElevTables"
        AddName(et, "AnchorCell_TOS", "C5")
        AddName(et, "AnchorCell_BLH", "C14")
        AddName(et, "AnchorCell_SeatElev", "C22")

        ' Input_BeamLine: the elevation lines, ordered by offset, from AnchorCell's row; the 11 columns
        ' start two right of AnchorCell.
        Dim bl = wb.AddWorksheet("Input_BeamLine") : codes(bl.Name) = "tabInput_BeamLine"
        BeamLineTable(bl, 30, 4, True)

        ' Input_Span: one row per span, 21 columns from two right of AnchorCell.
        Dim sp = wb.AddWorksheet("Input_Span") : codes(sp.Name) = "tabInput_Span"
        Row(sp, 1, 1, "Span", "", "Span #", "Beam Type", "Beam Size", "Beam Lth", "Beam Hgt", "Begin Sta", "Num Divs", "Skew",
            "Std Stirrup Ext", "Slab Depth", "f'c", "MOI", "Span Type", "Diaph Type", "Beam Spcg", "Haunch Lft Brg",
            "Haunch Rgt Brg", "Brg Hgt Left", "Brg Hgt Right", "Max Spcg", "Top Flange Width")
        Row(sp, 2, 1, "Span 1", "", 1, "C", "C80", 80, 3.75, "100+00.00", 10, 0, 4.5, 8, 6000, 125390, "End", "Concrete", 7.5,
            1.25, 1.25, 2, 2, 9, 1.333)
        Row(sp, 3, 1, "Span 2", "", 2, "C", "C70", 70, 3.75, "100+81.00", 10, 15, 4.5, 8, 6000, 125390, "End", "Concrete", 7.5,
            1.25, 1.25, 2, 2, 9, 1.333)
        AddName(sp, "AnchorCell", "A2")

        ' Input_Stirrups: column n is span n: heading, count, then one extension per point.
        Dim st = wb.AddWorksheet("Input_Stirrups") : codes(st.Name) = "tabInput_Stirrups"
        For c = 1 To 2
            st.Cell(1, c).Value = "Span " & c : st.Cell(2, c).Value = 11
            For r = 3 To 13
                st.Cell(r, c).Value = 4.5
            Next
        Next

        ' BeamProps: BeamType_<type> (size, length), BeamData (one row per size, 11 columns) and
        ' BeamProperties (height ft, top and bottom flange width ft, area, yb, MOI; one column per type).
        Dim bp = wb.AddWorksheet("BeamProps") : codes(bp.Name) = "tabBeamProps"
        Dim types = BeamSizes.Keys.ToArray()
        Dim heights() As Double = {2.667, 3.0, 3.75, 4.5, 3.83, 4.5, 5.25, 6.0}
        Dim flanges() As Double = {1.0, 1.0, 1.333, 1.5, 4.0, 4.0, 4.0, 4.0}
        Dim mois() As Double = {22750, 50980, 125390, 260730, 300000, 420000, 560000, 730000}
        Row(bp, 1, 1, "Beam Properties")
        Row(bp, 2, 2, types.Cast(Of Object).ToArray())
        Dim propNames = {"Height", "Top Flange Width", "Bot. Flange Width", "Area", "Yb", "MOI"}
        For i = 0 To 7
            bp.Cell(3, i + 2).Value = heights(i) : bp.Cell(4, i + 2).Value = flanges(i) : bp.Cell(5, i + 2).Value = flanges(i) + 0.5
            bp.Cell(6, i + 2).Value = 280 + 90 * i : bp.Cell(7, i + 2).Value = 14 + 3 * i : bp.Cell(8, i + 2).Value = mois(i)
        Next
        For i = 0 To 5
            bp.Cell(3 + i, 1).Value = propNames(i)
        Next
        AddName(bp, "BeamProperties", "B3:I8")
        Row(bp, 11, 1, "Beam", "Camber at Release", "Camber after Losses", "Immed. Defl. Conc. Diaph", "Immed. Defl. Steel Diaph",
            "Plastic Defl. Conc. Diaph", "Plastic Defl. Steel Diaph", "Max Spacing", "Std Stirrup Ext", "f'c", "Type")
        Dim dataRow = 12
        Dim col = 14
        For t = 0 To types.Length - 1
            Dim sizes = BeamSizes(types(t))
            bp.Cell(11, col).Value = "BeamType_" & types(t)
            For k = 0 To sizes.Length - 1
                Dim lth = sizes(k)
                bp.Cell(12 + k, col).Value = types(t) & lth : bp.Cell(12 + k, col + 1).Value = lth
                Dim camber = Math.Round(lth / 45.0, 2)
                Row(bp, dataRow, 1, types(t) & lth, Math.Round(camber * 1.25, 2), camber, Math.Round(camber / 2, 2),
                    Math.Round(camber / 2 - 0.05, 2), Math.Round(camber / 6, 2), Math.Round(camber / 6 - 0.02, 2),
                    If(t < 4, 9, 12), If(t < 4, 4.5, 5), If(t < 4, 6000, 8000), types(t))
                dataRow += 1
            Next
            AddName(bp, "BeamType_" & types(t), bp.Cell(12, col).Address.ToStringRelative() & ":" & bp.Cell(11 + sizes.Length, col + 1).Address.ToStringRelative())
            col += 3
        Next
        AddName(bp, "BeamData", "A12:K" & (dataRow - 1))

        ' The standard deck cross sections, hidden as templates are.
        For Each t In Templates
            Dim ws = wb.AddWorksheet(t.Sheet) : codes(ws.Name) = t.Code
            BeamLineTable(ws, t.Width, t.Beams, t.Sym)
            ws.Visibility = XLWorksheetVisibility.Hidden
        Next

        vp.SetTabActive()
        Dim path = IO.Path.Combine(folder, "HaunchElevs.xlsx")
        Finish(wb, path, codes, New Dictionary(Of String, String()) From {{"Haunches", {"Haunch Thickness"}}})
        Return path
    End Function

    ''' <summary>Gutter lines at both edges (top of slab only) and the beams evenly spaced between,
    ''' crowned at the centre line or (not symmetric) sloping one way.</summary>
    Private Sub BeamLineTable(ws As IXLWorksheet, width As Double, beams As Integer, sym As Boolean)
        Row(ws, 1, 1, "Elevation Lines", "", "#", "Line ID", "Offset", "Cross Slope", "Type", "PGL Location", "Aux PGL Offset",
            "Aux PGL Elev Diff", "PGL Offset", "Elev Adjust", "Has Aux PGL")
        Dim offsets As New List(Of (String, Double, Integer)) From {("Gutter Lt", -width / 2, 2)}
        Dim spacing = width / beams
        For b = 1 To beams
            offsets.Add(("Beam " & b, Math.Round(-width / 2 + spacing * (b - 0.5), 4), 1))
        Next
        offsets.Add(("Gutter Rt", width / 2, 2))
        For i = 0 To offsets.Count - 1
            Dim o = offsets(i)
            Dim slope = If(sym AndAlso o.Item2 < 0, 0.02, -0.02)
            Row(ws, i + 2, 3, i + 1, o.Item1, o.Item2, slope, o.Item3, 1, 0, 0, 0, 0, False)
        Next
        ws.Cell("A2").Value = "Elevation Lines" : ws.Cell("B2").Value = "Left to Right"
        AddName(ws, "AnchorCell", "A2")
    End Sub

    ''' <summary>Writes values across a row from the given column.</summary>
    Private Sub Row(ws As IXLWorksheet, r As Integer, c As Integer, ParamArray values As Object())
        For i = 0 To values.Length - 1
            ws.Cell(r, c + i).Value = XLCellValue.FromObject(values(i))
        Next
    End Sub
End Module
