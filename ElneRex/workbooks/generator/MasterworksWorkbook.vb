' The Masterworks master (Masterworks.vb recognises it by the title in C3 of its first sheet) and a plain
' alternate quantities workbook to import into it as "Alternate 1". Items run from row 9 while column B
' (the item number) is filled: D item code, E item name, F unit, G total, H reference note (lines split
' by line feeds, a line of one space marking a paragraph break). An alternate sheet also has its label
' in J3 ("<label> :") and the header of its appended block in G8.
Module MasterworksWorkbook
    Const Title = "ESTIMATED PROJECT QUANTITIES AND REFERENCE NOTES"

    Function MakeMasterworks(folder As String) As String
        Dim wb = NewWorkbook("Masterworks")
        wb.CustomProperties.Add("ProgNum", "MW-01")
        QuantitiesSheet(wb, "Bridge Quantities", "", "TOTAL", {
            {"2402-2720000", "EXCAVATION, CLASS 20", "CY", 450, "Excavation for the abutment footings and wing walls." & vbLf & " " & vbLf & "Paid by the cubic yard of material removed."},
            {"2403-0100010", "STRUCTURAL CONCRETE (BRIDGE)", "CY", 612.4, "Includes the deck, barrier rails, pier caps and abutments."},
            {"2404-7775000", "REINFORCING STEEL", "LB", 98750, "Uncoated bars in the abutment footings."},
            {"2404-7775005", "REINFORCING STEEL, EPOXY COATED", "LB", 142300, "All deck and barrier bars are epoxy coated." & vbLf & " "},
            {"2501-0201042", "PILES, STEEL, HP 10X42", "LF", 1260, "-"},
            {"2507-3250005", "ENGINEERING FABRIC", "SY", 420, "Placed under the revetment."},
            {"2507-6800061", "REVETMENT, CLASS E", "TON", 380, "Berm protection at both abutments."}})
        Dim path = IO.Path.Combine(folder, "Masterworks.xlsx")
        Finish(wb, path, Nothing)

        Dim alt As New XLWorkbook()
        QuantitiesSheet(alt, "Steel Beams", "STEEL BEAMS :", "ALTERNATE 1 - STEEL BEAM SUPERSTRUCTURE", {
            {"2408-7800000", "STRUCTURAL STEEL", "LB", 312000, "Rolled beams and diaphragms, ASTM A709 Grade 50."},
            {"2404-7775005", "REINFORCING STEEL, EPOXY COATED", "LB", 61900, "Deck bars for the steel beam alternate."},
            {"2408-0000100", "PAINTING OF STRUCTURAL STEEL", "LS", 1, "Shop primer and field coats." & vbLf & " " & vbLf & "Color to match the existing bridge."}})
        Dim altPath = IO.Path.Combine(folder, "Masterworks Alternate.xlsx")
        Finish(alt, altPath, Nothing)
        Return path & vbLf & altPath
    End Function

    ''' <summary>One Masterworks quantities sheet: title, label, headers in row 8, items from row 9.</summary>
    Private Sub QuantitiesSheet(wb As XLWorkbook, name As String, label As String, totalHeader As String, items As Object(,))
        Dim ws = wb.AddWorksheet(name)
        ws.Cell("C3").Value = Title
        If label <> "" Then ws.Cell("J3").Value = label
        Dim headers = {"NO.", "", "ITEM CODE", "ITEM", "UNIT", totalHeader, "REFERENCE NOTE"}
        For c = 0 To headers.Length - 1
            ws.Cell(8, c + 2).Value = headers(c)
        Next
        For i = 0 To items.GetUpperBound(0)
            Dim r = 9 + i
            ws.Cell(r, 2).Value = i + 1
            ws.Cell(r, 4).Value = CStr(items(i, 0))
            ws.Cell(r, 5).Value = CStr(items(i, 1))
            ws.Cell(r, 6).Value = CStr(items(i, 2))
            ws.Cell(r, 7).Value = CDbl(items(i, 3))
            ws.Cell(r, 8).Value = CStr(items(i, 4))
        Next
    End Sub
End Module
