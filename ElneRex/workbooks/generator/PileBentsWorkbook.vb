' The "Pile Bents" workbook (PileBentReactions.vb): sheets found by CodeName, cells by sheet-scoped names
' that repeat across sheets (Anchor_<pile size>). Inputs are the Reactions sheet (live load and unit
' distributed load reactions per bridge length 70..150 ft), the roadway width and cap type on Results,
' and the rounding choice NearestInch on FactoredLoads; the add-in fills every other table.
Module PileBentsWorkbook
    ReadOnly Sizes As String() = {"10x42", "10x57", "12x53", "14x73", "14x89", "PS_14", "PS_16", "CIP_14", "CIP_16"}
    ReadOnly Skews As String() = {"0° Skew", "15° Skew", "30° Skew", "45° Skew"}

    Function MakePileBents(folder As String) As String
        Dim wb = NewWorkbook("Pile Bents")

        ' Results: one 9 span x (4 skews x 3) table per pile size, its title three rows above its anchor.
        Dim res = wb.AddWorksheet("Results")
        res.Cell("B2").Value = "Roadway Width (ft)" : res.Cell("C2").Value = 40 : AddName(res, "RdwyWidth", "C2")
        res.Cell("B3").Value = "Cap Type" : res.Cell("C3").Value = "Monolithic" : AddName(res, "CapType", "C3")
        For k = 0 To 8
            Dim r = 8 + 14 * k
            res.Cell(r - 2, 2).Value = "Span (ft)"
            For s = 0 To 3
                res.Cell(r - 2, 3 + 3 * s).Value = Skews(s)
                res.Cell(r - 1, 3 + 3 * s).Value = "Pu (kips)"
                res.Cell(r - 1, 4 + 3 * s).Value = "Spacing (ft)"
                res.Cell(r - 1, 5 + 3 * s).Value = "No. Piles"
            Next
            SpanColumn(res, r, 2)
            AddName(res, "Anchor_" & Sizes(k), res.Cell(r, 3).Address.ToString(XLReferenceStyle.A1))
        Next

        ' Reactions: per length a block whose row below the anchor holds the span and the reactions
        ' (pier live load reaction in its fifth cell); the UDL table has lengths, then two rows down the
        ' pier reaction of a unit distributed load.
        Dim reac = wb.AddWorksheet("Reactions")
        reac.Cell("A1").Value = "Live Load Reactions (kips per lane)"
        For i = 0 To 8
            Dim L = 70 + 10 * i
            Dim r = 3 + 4 * i
            reac.Cell(r, 1).Value = "LL " & L & " ft"
            AddName(reac, "Anchor_LL_" & L, "A" & r)
            reac.Cell(r, 2).Value = "R Abut" : reac.Cell(r, 3).Value = "R Abut (Ext)" : reac.Cell(r, 4).Value = "R Pier (Ext)" : reac.Cell(r, 5).Value = "R Pier"
            reac.Cell(r + 1, 1).Value = L
            reac.Cell(r + 1, 2).Value = Math.Round(38 + 0.2 * L, 1)
            reac.Cell(r + 1, 3).Value = Math.Round(30 + 0.15 * L, 1)
            reac.Cell(r + 1, 4).Value = Math.Round(45 + 0.25 * L, 1)
            reac.Cell(r + 1, 5).Value = Math.Round(48 + 0.3 * L, 1)
            reac.Cell(r + 2, 1).Value = L
            reac.Cell(r + 2, 2).Value = Math.Round(34 + 0.18 * L, 1)
            reac.Cell(r + 2, 3).Value = Math.Round(40 + 0.22 * L, 1)
        Next
        reac.Cell("G2").Value = "Unit Distributed Load Reactions"
        AddName(reac, "Anchor_UDL", "G3")
        For i = 0 To 8
            Dim L = 70 + 10 * i
            reac.Cell(3, 7 + i).Value = L
            reac.Cell(4, 7 + i).Value = "ft"
            reac.Cell(5, 7 + i).Value = Math.Round(0.39 * L, 2)
        Next

        ' MaxPileSpcgs: maximum spacings per span; the 45 degree loads and counts across the spans per
        ' pile size; the required counts and spacings down the spans per pile size.
        Dim mps = wb.AddWorksheet("MaxPileSpcgs")
        mps.Cell("A2").Value = "Span (ft)" : mps.Cell("B2").Value = "Neg. Moment (ft)" : mps.Cell("C2").Value = "Pos. Moment (ft)"
        SpanColumn(mps, 3, 1)
        AddName(mps, "MaxSpcgs_NegMoment", "B3:B11")
        AddName(mps, "MaxSpcgs_PosMoment", "C3:C11")
        AddName(mps, "Title_UltLoad", "A13")
        mps.Cell("A14").Value = "Pile"
        For i = 0 To 8
            mps.Cell(14, 3 + i).Value = 70 + 10 * i
        Next
        For k = 0 To 8
            Dim r = 15 + 2 * k
            mps.Cell(r, 1).Value = Sizes(k)
            AddName(mps, If(Sizes(k).Contains("_"), Sizes(k), "HP_" & Sizes(k)), "A" & r)
            mps.Cell(r, 2).Value = "Pu (kips)"
            mps.Cell(r + 1, 2).Value = "No. Piles"
        Next
        AddName(mps, "Title_NumPiles", "A34")
        mps.Cell("A36").Value = "Span (ft)"
        SpanColumn(mps, 37, 1)
        For k = 0 To 8
            Dim c = 2 + 2 * k
            mps.Cell(35, c).Value = Sizes(k)
            AddName(mps, "Anchor_" & Sizes(k), mps.Cell(35, c).Address.ToString(XLReferenceStyle.A1))
            mps.Cell(36, c).Value = "No. Piles"
            mps.Cell(36, c + 1).Value = "Spacing (ft)"
        Next

        ' FactoredLoads: per pile size the 45 degree load and the counts per skew, three rows below its
        ' anchor; beside them the spacing table for 7..22 piles rounded to NearestInch.
        Dim fl = wb.AddWorksheet("FactoredLoads")
        AddName(fl, "TableTitle_FctrdLoads", "B1")
        For k = 0 To 8
            Dim r = 3 + 13 * k
            fl.Cell(r, 2).Value = Sizes(k)
            AddName(fl, "Anchor_" & Sizes(k), "B" & r)
            fl.Cell(r + 1, 1).Value = "Span (ft)" : fl.Cell(r + 1, 2).Value = "Pu (kips)" : fl.Cell(r + 1, 3).Value = "No. Piles"
            For s = 0 To 3
                fl.Cell(r + 2, 3 + s).Value = Skews(s)
            Next
            SpanColumn(fl, r + 3, 1)
        Next
        AddName(fl, "TableTitle_PileSpcg", "H1")
        fl.Cell("H2").Value = "Round to Nearest"
        fl.Cell("I2").Value = "Eighth"
        fl.Cell("I2").CreateDataValidation().List("""Sixteenth,Eighth,Quarter,Half,Whole""")
        AddName(fl, "NearestInch", "I2")
        fl.Cell("H4").Value = "No. Piles"
        For s = 0 To 3
            fl.Cell(4, 9 + s).Value = Skews(s)
        Next
        For n = 7 To 22
            fl.Cell(n - 2, 8).Value = n
        Next
        AddName(fl, "PileSpcgTable", "I5:L20")

        Dim path = IO.Path.Combine(folder, "PileBents.xlsx")
        Finish(wb, path, New Dictionary(Of String, String) From {
            {"Results", "Results"}, {"Reactions", "Reactions"}, {"MaxPileSpcgs", "MaxPileSpcgs"}, {"FactoredLoads", "FactoredLoads"}})
        Return path
    End Function

    ''' <summary>The bridge lengths 70..150 ft down a column from the given row.</summary>
    Private Sub SpanColumn(ws As IXLWorksheet, row As Integer, col As Integer)
        For i = 0 To 8
            ws.Cell(row + i, col).Value = 70 + 10 * i
        Next
    End Sub
End Module
