' The Slab Standards - Rebar Quantities workbook (WorkbookID "CCSBarQuantities"):
' - one sheet per bridge length (CodeName tabBridgeLth_70 .. _150): the bar list B:P from
'   AnchorCell_BarList (location, shape picture, mark, then count / length / weight for skews 0, 15, 30,
'   45 from Anchor_BarList_Skew0/15/30/45) and the bar bends R:AP from AnchorCell_BarBends (size, mark
'   letter, mark number, "shape / type", then for each skew a count and four legs from
'   Anchor_Input_Skew0/15/30/45). Longitudinal (a, b) rows come first, transverse (c, d) rows after.
' - tabBarDimensionIDs: the 29 dimension labels from AnchorCell, "70'".."150'" headers above, the
'   interior strip block SummaryTable_Interior and the edge strip block SummaryTable_Edge beside them.
' - tabBarSizes: sizes of the a and b bars by length (Anchor_aBars, Anchor_bBars), formulas reading the
'   blocks BarSizes_Interior and BarSizes_Edge, into which the strip workbooks' BarSizes are copied.
' - tabBarCounts: counts by length of the longitudinal (AnchorCell_LngtdBars) and transverse
'   (AnchorCell_TrnsvBars) bars.
Module CCSBarQuantitiesWorkbook
    ReadOnly Lengths As Integer() = {70, 80, 90, 100, 110, 120, 130, 140, 150}
    ReadOnly EndSpans As Double() = {21, 24.5, 27.5, 30.5, 33.5, 36.5, 39.5, 42.5, 45.5}
    ReadOnly MainSpans As Double() = {28, 31, 35, 39, 43, 47, 51, 55, 59}

    ''' <summary>A length as the strip workbooks' summaries write it: "12.30 (12'-4)".</summary>
    Function FormatDim(x As Double) As String
        Dim ft = Math.Floor(x), inch = Math.Ceiling(Math.Round((x - ft) * 12, 3))
        If inch = 12 Then ft += 1 : inch = 0
        Return x.ToString("0.00", Globalization.CultureInfo.InvariantCulture) & " (" & ft & "'-" & inch & ")"
    End Function

    Function MakeCCSBarQuantities(folder As String) As String
        Dim wb = NewWorkbook("CCSBarQuantities")
        Dim codeNames As New Dictionary(Of String, String)
        For i = 0 To 8
            Dim name = "Bridge Lth " & Lengths(i)
            BridgeSheet(wb.AddWorksheet(name), Lengths(i))
            codeNames(name) = "tabBridgeLth_" & Lengths(i)
        Next

        ' Dimension labels: 18 interior strip rows then 11 edge strip rows, as fractions of the end (E)
        ' or main (M) span, or fixed lengths (F).
        Dim dims = {"Bot ES A|E|0.75", "Bot ES B|E|0.5", "Bot ES C|E|0.3", "Bot MS A|M|0.7", "Bot MS B|M|0.5", "Bot MS C|M|0.3",
                    "Top Abut. A|E|0.2", "Top ES A|E|0.25", "Top ES B|E|0.2", "Top ES C|E|0.15", "Top MS A|M|0.25",
                    "Top MS B|M|0.2", "Top MS C|M|0.15", "Lap ES B|F|2.5", "Lap ES C|F|2.5", "Lap MS B|F|2.5",
                    "Bot ES Ext|F|1.5", "Bot MS Ext|F|1.5",
                    "Bot ES D|E|0.7", "Bot ES E|E|0.45", "Bot MS D|M|0.3", "Bot MS E|M|0.45", "Top ES D|E|0.25",
                    "Top ES E|E|0.18", "Top MS D|M|0.25", "Top MS E|M|0.18", "Bot Lap A|F|2.75", "Top Lap A|F|3",
                    "Top Lap B|F|2.5"}
        Dim ws = wb.AddWorksheet("Bar Dimensions")
        codeNames(ws.Name) = "tabBarDimensionIDs"
        ws.Cell("B4").Value = "Dimension"
        For i = 0 To 8
            ws.Cell(4, 3 + i).Value = Lengths(i) & "'"
        Next
        For r = 0 To dims.Length - 1
            Dim p = dims(r).Split("|"c)
            ws.Cell(5 + r, 2).Value = p(0)
            For i = 0 To 8
                Dim f = Double.Parse(p(2), Globalization.CultureInfo.InvariantCulture)
                Dim x = If(p(1) = "E", f * EndSpans(i), If(p(1) = "M", f * MainSpans(i), f))
                ws.Cell(5 + r, 3 + i).Value = FormatDim(x)
            Next
        Next
        AddName(ws, "AnchorCell", "B5")
        AddName(ws, "SummaryTable_Interior", "C5:K22")
        AddName(ws, "SummaryTable_Edge", "C23:K33")

        ' Bar sizes: the copied strip blocks (interior 9 x 15 from C30, edge 9 x 12 from C42) and the a / b
        ' bar tables reading them (a1..a5 and b1..b7 from the interior strip, the others from the edge).
        ws = wb.AddWorksheet("Bar Sizes")
        codeNames(ws.Name) = "tabBarSizes"
        ws.Cell("B29").Value = "Interior strip bar sizes"
        ws.Cell("B41").Value = "Edge strip bar sizes"
        For i = 0 To 8
            For c = 0 To 14
                ws.Cell(30 + i, 3 + c).Value = If(i < 5, 6, 7) - If(c >= 6, 1, 0)
            Next
            For c = 0 To 11
                ws.Cell(42 + i, 3 + c).Value = If(i < 4, 6, 7)
            Next
            ws.Cell(30 + i, 2).Value = Lengths(i)
            ws.Cell(42 + i, 2).Value = Lengths(i)
        Next
        AddName(ws, "BarSizes_Interior", "C30:Q38")
        AddName(ws, "BarSizes_Edge", "C42:N50")
        ' Column of the interior (I) or edge (E) block each mark's size comes from.
        Dim aCols = {"I1", "I4", "I3", "I2", "I5", "E1", "E2", "E1", "E2", "E1"}
        Dim bCols = {"I10", "I7", "I9", "I8", "I8", "I8", "I8", "E7", "E8", "E9", "E9", "E10"}
        ws.Cell("B4").Value = "a Bars" : ws.Cell("B16").Value = "b Bars"
        AddName(ws, "Anchor_aBars", "B4")
        AddName(ws, "Anchor_bBars", "B16")
        For i = 0 To 8
            ws.Cell(5 + i, 2).Value = Lengths(i)
            ws.Cell(17 + i, 2).Value = Lengths(i)
            For m = 0 To 9
                ws.Cell(4, 3 + m).Value = "a" & (m + 1)
                ws.Cell(5 + i, 3 + m).FormulaA1 = SizeRef(aCols(m), i)
            Next
            For m = 0 To 11
                ws.Cell(16, 3 + m).Value = "b" & (m + 1)
                ws.Cell(17 + i, 3 + m).FormulaA1 = SizeRef(bCols(m), i)
            Next
        Next

        ' Bar counts: 22 longitudinal marks by length, and 8 transverse counts by length (c1 / d1 for
        ' skews 0, 15, 30, 45, then c2 / d2); marks a length doesn't have read N.A.
        ws = wb.AddWorksheet("Bar Counts")
        codeNames(ws.Name) = "tabBarCounts"
        ws.Cell("B4").Value = "Mark"
        ws.Cell("B30").Value = "Skew"
        AddName(ws, "AnchorCell_LngtdBars", "B4")
        AddName(ws, "AnchorCell_TrnsvBars", "B30")
        For i = 0 To 8
            Dim L = Lengths(i)
            ws.Cell(4, 3 + i).Value = L
            ws.Cell(30, 3 + i).Value = L
            For m = 0 To 21
                Dim mark = If(m < 10, "a" & (m + 1), "b" & (m - 9))
                ws.Cell(5 + m, 2).Value = mark
                ws.Cell(5 + m, 3 + i).Value = If(HasMark(mark, L), CType(If(m < 10, 26, 22) + m Mod 3, XLCellValue), "N.A.")
            Next
            For k = 0 To 7
                ws.Cell(31 + k, 2).Value = If(k < 4, "c1 / d1 ", "c2 / d2 ") & (k Mod 4) * 15
                ws.Cell(31 + k, 3 + i).Value = If(k = 7, "-", CType(If(k < 4, L - 4 - k, 6 + 2 * k - 8), XLCellValue))
            Next
        Next

        Dim path = IO.Path.Combine(folder, "CCSBarQuantities.xlsx")
        Finish(wb, path, codeNames)
        Return path
    End Function

    Private Function SizeRef(col As String, i As Integer) As String
        Dim c = CInt(col.Substring(1))
        Return XLHelper.GetColumnLetterFromNumber(2 + c) & If(col(0) = "I"c, 30, 42) + i
    End Function

    ''' <summary>The marks a bridge length has: b7 below 120, b10 from 80, b11 from 90; a10 from 120 and b12 from 90,
    ''' as the edge strip has no Bot ES D bar up to 110 and no Top ES E bar below 90 (its summary reads N.A.).</summary>
    Private Function HasMark(mark As String, L As Integer) As Boolean
        Select Case mark
            Case "b7" : Return L < 120
            Case "b10" : Return L >= 80
            Case "b11", "b12" : Return L >= 90
            Case "a10" : Return L >= 120
            Case Else : Return True
        End Select
    End Function

    ''' <summary>A bridge sheet: headers on rows 4 and 5, bars from row 6.</summary>
    Private Sub BridgeSheet(ws As IXLWorksheet, L As Integer)
        ws.Cell("B2").Value = "ESTIMATED REINFORCING QUANTITIES - " & L & " FT BRIDGE"
        Dim head = {"Location", "Shape", "Bar"}
        For c = 0 To 2
            ws.Cell(5, 2 + c).Value = head(c)
        Next
        Dim bends = {"Size", "Mark", "No.", "Shape"}
        For c = 0 To 3
            ws.Cell(5, 18 + c).Value = bends(c)
        Next
        For s = 0 To 3
            ws.Cell(4, 5 + 3 * s).Value = "Skew " & 15 * s
            ws.Cell(5, 5 + 3 * s).Value = "No." : ws.Cell(5, 6 + 3 * s).Value = "Length" : ws.Cell(5, 7 + 3 * s).Value = "Weight"
            ws.Cell(4, 23 + 5 * s).Value = "Skew " & 15 * s
            ws.Cell(5, 23 + 5 * s).Value = "No."
            For d = 1 To 4
                ws.Cell(5, 23 + 5 * s + d).Value = "Dim " & d
            Next
            AddName(ws, "Anchor_BarList_Skew" & 15 * s, XLHelper.GetColumnLetterFromNumber(5 + 3 * s) & "6")
            AddName(ws, "Anchor_Input_Skew" & 15 * s, XLHelper.GetColumnLetterFromNumber(23 + 5 * s) & "6")
        Next
        AddName(ws, "AnchorCell_BarList", "B6")
        AddName(ws, "AnchorCell_BarBends", "R6")

        ' Marks with a second 2.25 ft leg are L shaped; the others straight.
        Dim marks As New List(Of String)
        For m = 1 To 22
            Dim mark = If(m <= 10, "a" & m, "b" & (m - 10))
            If HasMark(mark, L) Then marks.Add(mark)
        Next
        Dim lShaped = {"b1", "b7", "b8", "b9", If(L < 120, "b4", "b6")}
        Dim r = 6
        For Each mark In marks
            ws.Cell(r, 2).Value = If(mark(0) = "a"c, "Bottom Longitudinal", "Top Longitudinal")
            ws.Cell(r, 19).Value = mark.Substring(0, 1)
            ws.Cell(r, 20).Value = CInt(mark.Substring(1))
            ws.Cell(r, 21).Value = If(lShaped.Contains(mark), "L Shape / Type 2", "Straight / Type 1")
            ' The skewed tables count the same longitudinal bars as the square one.
            For s = 1 To 3
                ws.Cell(r, 23 + 5 * s).FormulaA1 = "W" & r
            Next
            r += 1
        Next
        ' Transverse bars: size, mark, shape and legs for each skew (ft).
        Dim width = 43.17
        Dim trans = {
            New Object() {"c", 1, 5, "Straight / Type 1"},
            New Object() {"c", 2, 5, "Straight / Type 1"},
            New Object() {"d", 1, 4, "Hairpin / Type 5"},
            New Object() {"d", 2, 4, "U Shape / Type 6"}}
        For Each t In trans
            ws.Cell(r, 2).Value = "Transverse"
            ws.Cell(r, 18).Value = CInt(t(2))
            ws.Cell(r, 19).Value = CStr(t(0))
            ws.Cell(r, 20).Value = CInt(t(1))
            ws.Cell(r, 21).Value = CStr(t(3))
            For s = 0 To 3
                Dim legs As Double()
                Select Case CStr(t(0)) & t(1)
                    Case "c1" : legs = {Math.Round(width / Math.Cos(15 * s * Math.PI / 180), 2)}
                    Case "c2" : legs = {20 + 2 * s}
                    Case "d1" : legs = {3, 1}
                    Case Else : legs = {2, 1.5, 2}
                End Select
                For d = 0 To legs.Length - 1
                    ws.Cell(r, 24 + 5 * s + d).Value = legs(d)
                Next
            Next
            r += 1
        Next
        ws.Range(6, 2, r - 1, 16).Style.Border.OutsideBorder = XLBorderStyleValues.Medium
        ws.Row(5).Style.Font.Bold = True
        For rr = 6 To r - 1
            ws.Row(rr).Height = 30
        Next
    End Sub
End Module
