' "Bridge Deck Grade Adjustment Spreadsheet.xlsx": one of the design applications that Open Workbook
' opens from the programs address (mapped to the folder programs/). The add-in only opens it and may
' put headers on its sheets, so it is three plain sheets with a few made-up inputs.
Module BridgeDeckGrade
    Function MakeBridgeDeckGrade(folder As String) As String
        Dim path = IO.Path.Combine(folder, "programs", "Bridge Deck Grade Adjustment Spreadsheet.xlsx")
        IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(path))
        Dim wb As New XLWorkbook()
        Dim input = wb.AddWorksheet("Input")
        input.Cell("A1").Value = "BRIDGE DECK GRADE ADJUSTMENT"
        input.Cell("A3").Value = "Station" : input.Cell("B3").Value = "Plan Elevation (ft)" : input.Cell("C3").Value = "Survey Elevation (ft)"
        For i = 0 To 4
            input.Cell(4 + i, 1).Value = (12 + i \ 4) & "+" & (i * 25 Mod 100).ToString("00") & ".00"
            input.Cell(4 + i, 2).Value = 850.0 + 0.02 * i * 25
            input.Cell(4 + i, 3).Value = 850.0 + 0.02 * i * 25 - 0.01 * i
        Next
        wb.AddWorksheet("Adjustments").Cell("A1").Value = "GRADE ADJUSTMENTS"
        wb.AddWorksheet("Notes").Cell("A1").Value = "NOTES"
        Finish(wb, path, Nothing)
        Return path
    End Function
End Module
