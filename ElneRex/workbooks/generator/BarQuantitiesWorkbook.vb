' The Bar Quantities Table workbook (WorkbookID "BarQuantitiesTable"): a bar list sheet (CodeName
' tabBarList_01) with the Bar List table (6 columns under AnchorCell_BarList), the Bar Bends table
' (10 columns under AnchorCell_BarBends) on the same rows and the subtotal cell AnchorCell_SubTotal below
' the weights; a Bar Shapes sheet (tabBarShapes) holding one picture per bar shape, named as the shape.
' The workbook structure is protected with the password the add-in uses.
Module BarQuantitiesWorkbook
    ReadOnly BarShapeNames As String() = {"Straight", "U Shape", "L Shape", "Double Bend", "Hairpin", "Open Stirrup",
                                          "Closed Stirrup", "Single Bend", "Varies", "Lifting Hoop"}

    Function MakeBarQuantitiesTable(folder As String) As String
        Dim wb = NewWorkbook("BarQuantitiesTable")
        Dim ws = wb.AddWorksheet("Bar List 01")
        ws.Cell("B2").Value = "SCHEDULE OF STEEL REINFORCEMENT"
        ' Bar List B:G and Bar Bends I:R, headers on row 5, ten bar rows 6..15, subtotal on row 16.
        Dim head = {"Location", "Shape", "Bar", "No.", "Length", "Weight"}
        For c = 0 To 5
            ws.Cell(5, 2 + c).Value = head(c)
        Next
        Dim bends = {"Size", "Mark", "No.", "Shape", "No. Dims", "No. Bars", "Dim 1", "Dim 2", "Dim 3", "Dim 4"}
        For c = 0 To 9
            ws.Cell(5, 9 + c).Value = bends(c)
        Next
        AddName(ws, "AnchorCell_BarList", "B5")
        AddName(ws, "AnchorCell_BarBends", "I5")
        ws.Cell("F16").Value = "SUBTOTAL"
        AddName(ws, "AnchorCell_SubTotal", "G16")
        ws.Range("B6:G15").Style.Border.OutsideBorder = XLBorderStyleValues.Medium
        ws.Range("I6:R15").Style.Border.OutsideBorder = XLBorderStyleValues.Medium
        ws.Range("L6:L15").CreateDataValidation().List("""" & String.Join(",", BarShapeNames) & """")

        ' Location, size, mark, number, shape, dimension count, bars, dimensions (ft).
        Dim rows = {
            New Object() {"Deck", 5, "a", 1, "Straight", 1, 24, 30.5},
            New Object() {"Deck", 6, "b", 1, "L Shape", 2, 20, 25.25, 2.25},
            New Object() {"Abutment", 4, "c", 1, "U Shape", 3, 40, 2.5, 3, 2.5},
            New Object() {"Abutment", 5, "d", 1, "Hairpin", 2, 12, 4, 1.5},
            New Object() {"Pier", 4, "s", 1, "Closed Stirrup", 4, 30, 1.5, 2, 0.5, 0.75}}
        For r = 0 To rows.Length - 1
            Dim v = rows(r)
            ws.Cell(6 + r, 2).Value = CStr(v(0))
            For c = 1 To v.Length - 1
                ws.Cell(6 + r, 8 + c).Value = XLCellValue.FromObject(v(c))
            Next
        Next
        ' Room for one more bar whose shape is chosen on the sheet.
        ws.Cell(11, 2).Value = "Pier"

        Dim shapes = wb.AddWorksheet("Bar Shapes")
        Dim art = IO.Path.Combine(folder, "..", "src", "Resources")
        For i = 0 To BarShapeNames.Length - 1
            shapes.Cell(2 + 8 * i, 1).Value = BarShapeNames(i)
            shapes.AddPicture(IO.Path.Combine(art, "BarBend_" & BarShapeNames(i).Replace(" ", "_") & ".png")) _
                .MoveTo(shapes.Cell(2 + 8 * i, 3)).Name = BarShapeNames(i)
        Next
        wb.Protect("WORKBOOK_PASSWORD")

        Dim path = IO.Path.Combine(folder, "BarQuantitiesTable.xlsx")
        Finish(wb, path, New Dictionary(Of String, String) From {{"Bar List 01", "tabBarList_01"}, {"Bar Shapes", "tabBarShapes"}})
        Return path
    End Function
End Module
