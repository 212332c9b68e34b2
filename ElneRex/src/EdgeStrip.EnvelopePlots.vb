Imports Microsoft.Office.Interop

Partial Public Class EdgeStrip

    ''' <summary>
    ''' Copies the x coordinates and the factored (Mu) and service (Ms) moment envelopes of both spans
    ''' from the EdgeStrip sheet to PlotSeries, where the cut-offs, capacities and charts read them, then
    ''' titles and scales the four moment envelope charts.
    ''' </summary>
    Private Sub PopulateMomEnvelopePlots()
        Dim BridgeLth As Double = Tab.EdgeStrip.Range("BridgeLth").Value

        For Each Series In {"xCoords1", "xCoords2", "MuMax1", "MuMax2", "MuMin1", "MuMin2", "MsMax1", "MsMax2", "MsMin1", "MsMin2"}
            Tab.PlotSeries.Range(Series).Value2 = Tab.EdgeStrip.Range(Series).Value2
        Next

        ' Charts are found by their exact names, e.g. "Moment Envelopes - STR I - End Span"; others keep
        ' their title and scale.
        For Each Shp As Excel.Shape In Tab.MomentEnvelopes.Shapes
            If Shp.Type <> Microsoft.Office.Core.MsoShapeType.msoChart Then Continue For
            For Each LimitState In {"STR I", "SRV I"}
                For Each Span In {"End Span", "Main Span"}
                    If Shp.Name = "Moment Envelopes - " & LimitState & " - " & Span Then
                        Shp.Chart.ChartTitle.Caption = "Edge Strip - " & LimitState & " - Moment Envelopes - " & BridgeLth & "' Bridge - J" & RdwyWidth & " - " & Span
                        Shp.Chart.Axes(Excel.XlAxisType.xlCategory).MaximumScale = Tab.EdgeStrip.Range(If(Span = "End Span", "SpanLth_End", "SpanLth_Main")).Value
                    End If
                Next
            Next
        Next
    End Sub

    ''' <summary>
    ''' Writes the capacity envelopes (lists of BarCapacitySegment keyed "End Span" and "Main Span") to
    ''' CapPlotSeries as stepped series, two rows per segment (X1 and X2 at the segment's PhiMn), and
    ''' one row per segment of demand to the Series_ ranges of CapacityEnvelopes, then titles and scales
    ''' the four capacity charts. The ranges are cleared first, since the number of segments depends on
    ''' the bridge length.
    ''' </summary>
    Private Sub PopulateCapacityPlots(CapacityEnvelopes_Top As Collection, CapacityEnvelopes_Bot As Collection)
        Dim BridgeLth As Double = Tab.EdgeStrip.Range("BridgeLth").Value
        Dim Rng, Demand As Excel.Range
        Dim Row As Integer

        For Each Plot In {"Top ES", "Top MS", "Bot ES", "Bot MS"}
            Dim Envelopes As Collection = If(Plot.StartsWith("Top"), CapacityEnvelopes_Top, CapacityEnvelopes_Bot)
            Dim Span As String = If(Plot.EndsWith("ES"), "End Span", "Main Span")

            Rng = Tab.CapPlotSeries.Range(Plot.Replace(" ", "_"))
            Demand = Tab.CapacityEnvelopes.Range("Series_" & Plot.Replace(" ", "_"))
            Rng.ClearContents()
            Demand.ClearContents()
            Row = 0
            For Each Segment As BarCapacitySegment In Envelopes(Span)
                Row += 1
                Rng(2 * Row - 1, 1) = Segment.X1
                Rng(2 * Row, 1) = Segment.X2
                Rng(2 * Row - 1, 2) = Segment.PhiMn
                Rng(2 * Row, 2) = Segment.PhiMn
                Demand.Rows(Row).Value = {Segment.X1, Segment.Mu1, Segment.X2, Segment.Mu2, Segment.XMax, Segment.MuMax,
                                          Segment.BarList, Segment.Ast, Segment.PhiMn, Math.Abs(Segment.MuMax / Segment.PhiMn)}
            Next

            For Each Shp As Excel.Shape In Tab.CapacityEnvelopes.Shapes
                If Shp.Type = Microsoft.Office.Core.MsoShapeType.msoChart AndAlso Shp.Name = "Capacity Plot - " & Plot Then
                    Shp.Chart.ChartTitle.Caption = "Edge Strip - Moment Capacity - " & If(Plot.StartsWith("Top"), "Top", "Bottom") & " Bars - " & BridgeLth & "' Bridge - J" & RdwyWidth & " - " & Span
                    Shp.Chart.Axes(Excel.XlAxisType.xlCategory).MaximumScale = Tab.EdgeStrip.Range(If(Span = "End Span", "SpanLth_End", "SpanLth_Main")).Value
                End If
            Next
        Next
    End Sub

End Class
