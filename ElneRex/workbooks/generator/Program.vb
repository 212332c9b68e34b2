' Makes the workbooks the add-in recognises, in their plainest working form, into the folder above:
'   dotnet run --project ElneRex/workbooks/generator [kind ...]
' Each kind is a Sub in its own file, registered in Kinds below. ClosedXML writes the cells, names and
' properties; Finish adds what it can't (each sheet's CodeName, named charts).
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging
Imports S = DocumentFormat.OpenXml.Spreadsheet
Imports Xdr = DocumentFormat.OpenXml.Drawing.Spreadsheet
Imports A = DocumentFormat.OpenXml.Drawing
Imports C = DocumentFormat.OpenXml.Drawing.Charts

Module Program
    ''' <summary>Kind name -> maker. Each maker returns the file name it wrote.</summary>
    ReadOnly Kinds As New Dictionary(Of String, Func(Of String, String))(StringComparer.OrdinalIgnoreCase) From {
        {"HaunchElevs", AddressOf MakeHaunchElevs},
        {"BarQuantitiesTable", AddressOf MakeBarQuantitiesTable},
        {"CCSBarQuantities", AddressOf MakeCCSBarQuantities},
        {"Masterworks", AddressOf MakeMasterworks},
        {"PileBents", AddressOf MakePileBents},
        {"CCS_Edge", AddressOf MakeEdgeStrip},
        {"BridgeDeckGrade", AddressOf MakeBridgeDeckGrade},
        {"InteriorStrip", AddressOf MakeInteriorStrip},
        {"StakingCoords", AddressOf MakeStakingCoords}
    }

    Function Main(args As String()) As Integer
        Dim folder = IO.Path.GetFullPath(IO.Path.Combine(AppContext.BaseDirectory, "..", "..", "..", ".."))
        Dim chosen = If(args.Length > 0, args, Kinds.Keys.ToArray())
        For Each k In chosen
            Console.WriteLine(Kinds(k)(folder))
        Next
        Return 0
    End Function

    ''' <summary>A new workbook with the custom properties the add-in recognises it by.</summary>
    Function NewWorkbook(workbookID As String, Optional majorVersion As Integer = 2) As XLWorkbook
        Dim wb As New XLWorkbook()
        wb.CustomProperties.Add("Source", "EVTAZO_BridgeTools")
        wb.CustomProperties.Add("WorkbookID", workbookID)
        wb.CustomProperties.Add("Major Version", CDbl(majorVersion))
        wb.CustomProperties.Add("Minor Version", 0.0)
        Return wb
    End Function

    ''' <summary>Saves the workbook, then sets each sheet's CodeName (sheet name -> code name) and adds
    ''' each named chart (sheet name -> chart names), which ClosedXML can't write.</summary>
    Sub Finish(wb As XLWorkbook, path As String, codeNames As Dictionary(Of String, String),
               Optional charts As Dictionary(Of String, String()) = Nothing)
        wb.SaveAs(path)
        Using doc = SpreadsheetDocument.Open(path, True)
            Dim wbPart = doc.WorkbookPart
            For Each sh In wbPart.Workbook.Sheets.Elements(Of S.Sheet)()
                Dim part = DirectCast(wbPart.GetPartById(sh.Id.Value), WorksheetPart)
                Dim ws = part.Worksheet
                If codeNames IsNot Nothing AndAlso codeNames.ContainsKey(sh.Name.Value) Then
                    If ws.SheetProperties Is Nothing Then ws.InsertAt(New S.SheetProperties(), 0)
                    ws.SheetProperties.CodeName = codeNames(sh.Name.Value)
                End If
                If charts IsNot Nothing AndAlso charts.ContainsKey(sh.Name.Value) Then
                    Dim row = 1
                    For Each name In charts(sh.Name.Value)
                        AddChart(part, name, row)
                        row += 16
                    Next
                End If
                ws.Save()
            Next
        End Using
    End Sub

    ''' <summary>An empty line chart named `name`, anchored at column 20 from the given row.</summary>
    Private Sub AddChart(part As WorksheetPart, name As String, row As Integer)
        Dim drawings = part.DrawingsPart
        If drawings Is Nothing Then
            drawings = part.AddNewPart(Of DrawingsPart)()
            drawings.WorksheetDrawing = New Xdr.WorksheetDrawing()
            part.Worksheet.Append(New S.Drawing() With {.Id = part.GetIdOfPart(drawings)})
        End If
        Dim chartPart = drawings.AddNewPart(Of ChartPart)()
        chartPart.ChartSpace = New C.ChartSpace(
            New C.Chart(New C.PlotArea(New C.Layout(),
                New C.LineChart(New C.Grouping() With {.Val = C.GroupingValues.Standard}, New C.AxisId() With {.Val = 1UI}, New C.AxisId() With {.Val = 2UI}),
                New C.CategoryAxis(New C.AxisId() With {.Val = 1UI}, New C.Scaling(New C.Orientation() With {.Val = C.OrientationValues.MinMax}),
                                   New C.AxisPosition() With {.Val = C.AxisPositionValues.Bottom}, New C.CrossingAxis() With {.Val = 2UI}),
                New C.ValueAxis(New C.AxisId() With {.Val = 2UI}, New C.Scaling(New C.Orientation() With {.Val = C.OrientationValues.MinMax}),
                                New C.AxisPosition() With {.Val = C.AxisPositionValues.Left}, New C.CrossingAxis() With {.Val = 1UI}))))
        Dim id = CUInt(drawings.WorksheetDrawing.ChildElements.Count + 2)
        drawings.WorksheetDrawing.Append(New Xdr.TwoCellAnchor(
            New Xdr.FromMarker(New Xdr.ColumnId("20"), New Xdr.ColumnOffset("0"), New Xdr.RowId(CStr(row)), New Xdr.RowOffset("0")),
            New Xdr.ToMarker(New Xdr.ColumnId("28"), New Xdr.ColumnOffset("0"), New Xdr.RowId(CStr(row + 14)), New Xdr.RowOffset("0")),
            New Xdr.GraphicFrame(
                New Xdr.NonVisualGraphicFrameProperties(New Xdr.NonVisualDrawingProperties() With {.Id = id, .Name = name},
                                                        New Xdr.NonVisualGraphicFrameDrawingProperties()),
                New Xdr.Transform(New A.Offset() With {.X = 0, .Y = 0}, New A.Extents() With {.Cx = 0, .Cy = 0}),
                New A.Graphic(New A.GraphicData(New C.ChartReference() With {.Id = drawings.GetIdOfPart(chartPart)}) With {
                    .Uri = "http://schemas.openxmlformats.org/drawingml/2006/chart"})) With {.Macro = ""},
            New Xdr.ClientData()))
        drawings.WorksheetDrawing.Save()
    End Sub

    ''' <summary>A sheet-scoped name for a block of the sheet.</summary>
    Sub AddName(ws As IXLWorksheet, text As String, address As String)
        ws.DefinedNames.Add(text, ws.Range(address))
    End Sub
End Module
