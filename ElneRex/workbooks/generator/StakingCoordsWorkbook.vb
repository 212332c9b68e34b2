' Staking Diagram Coordinates - Template: the pane's input sheet (tabUserInput) and its main sheet
' (tabMain) with the alignment table, the station/offset table, the results cells and the output block.
Module StakingCoordsWorkbook
    Function MakeStakingCoords(folder As String) As String
        Dim wb = NewWorkbook("StakingCoords", 2)
        Dim ui = wb.AddWorksheet("UserInput")
        Dim fields = {"AlignmentName", "InitialSta", "NumPIs", "NumStas", "ParallelAlignID", "ParallelAlignOffset", "HasParallelAlign"}
        Dim values As Object() = {"Main Line", 1000.0, 4.0, 5.0, "", 0.0, False}
        For i = 0 To fields.Length - 1
            ui.Cell(i + 2, 2).Value = fields(i)
            ui.Cell(i + 2, 3).Value = XLCellValue.FromObject(values(i))
            AddName(ui, fields(i), "C" & (i + 2))
        Next

        Dim main = wb.AddWorksheet("Main")
        main.Cell("B2").Value = "Staking Diagram Coordinates"
        Dim mainFields = {"AlignName", "ControlAlignment", "InitialSta", "NumPIs", "NumStas", "ParallelAlignID", "ParallelAlignOffset"}
        For i = 0 To mainFields.Length - 1
            main.Cell(i + 4, 2).Value = mainFields(i)
            AddName(main, mainFields(i), "D" & (i + 4))
        Next

        ' Alignment: #, x, y, radius (the end PIs carry no curve); a right then a left turn.
        Dim pis = {New Object() {1, 1000, 1000, Nothing}, New Object() {2, 1000, 1600, 500},
                   New Object() {3, 1600, 2200, 300}, New Object() {4, 1600, 2800, Nothing}}
        WriteTable(main, 12, 2, {"#", "x", "y", "Radius"}, pis)
        AddName(main, "AnchorCell_HorzAlign", "B12")

        ' Stations and offsets: on the first tangent, the first curve, the middle tangent (skewed),
        ' the second curve and the last tangent.
        Dim stas = {New Object() {1, "A", 1200, "L1", 10, 0}, New Object() {2, "B", 1500, "R1", 20, 0},
                    New Object() {3, "C", 2000, "R2", -15, 30}, New Object() {4, "D", 2400, "L2", 10, 0},
                    New Object() {5, "E", 2800, "L3", 5, 0}}
        WriteTable(main, 12, 7, {"#", "Station ID", "Station", "Offset Pt ID", "Offset", "Skew"}, stas)
        AddName(main, "AnchorCell_StaOffsets", "G12")

        ' Output: the print area starts at the title; results cells; 11 output columns from row 12.
        main.Cell("N2").Value = "Staking Coordinates"
        AddName(main, "AnchorCell_PrintArea", "N2")
        Dim results = {"Results_AlignName", "Results_ParallelAlignID", "Results_ParallelAlignOffset"}
        For i = 0 To results.Length - 1
            main.Cell(i + 4, 14).Value = results(i).Substring(8)
            AddName(main, results(i), "P" & (i + 4))
        Next
        WriteTable(main, 11, 14, {"#", "Station ID", "Station", "Offset Pt ID", "Offset", "Skew",
                                  "Offset Pt x", "Offset Pt y", "Align. Sta", "Align. Pt x", "Align. Pt y"}, {})
        AddName(main, "AnchorCell_Output", "N12")

        Dim path = IO.Path.Combine(folder, "Staking Diagram Coordinates", "Staking Diagram Coordinates - Template.xlsx")
        IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(path))
        main.SetTabActive()
        Finish(wb, path, New Dictionary(Of String, String) From {{"UserInput", "tabUserInput"}, {"Main", "tabMain"}})
        Return path
    End Function

    Private Sub WriteTable(ws As IXLWorksheet, row As Integer, col As Integer, header As String(), rows As Object()())
        For j = 0 To header.Length - 1
            ws.Cell(row, col + j).Value = header(j)
        Next
        For i = 0 To rows.Length - 1
            For j = 0 To rows(i).Length - 1
                If rows(i)(j) IsNot Nothing Then ws.Cell(row + 1 + i, col + j).Value = XLCellValue.FromObject(rows(i)(j))
            Next
        Next
    End Sub
End Module
