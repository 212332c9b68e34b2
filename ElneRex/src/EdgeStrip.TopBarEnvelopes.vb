' Builds top-bar capacity envelopes for the edge strip's end span and main span. Each span is
' split into consecutive segments whose ends come from the span lengths on the EdgeStrip sheet and
' the BarLths table. For each segment, the area, HTop and dTop values are read from
' intermediate-results ranges, or in one main-span segment computed from bar properties. These
' values go with the plot-series x coordinates and minimum moments to GetSegmentCapacity_TopBars.
' The segments for each span are collected in order and stored in the caller's collection under
' "End Span" or "Main Span", with the layout chosen by BridgeLth.
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel

Partial Public Class EdgeStrip

#Region "Main Subroutines"

    ''' <summary>
    ''' Appends one Collection keyed "End Span" to CapacityEnvelopes_Top; because Collection keys
    ''' must be unique, adding it a second time to the same collection raises an error.
    ''' </summary>
    Private Sub GetCapEnvelope_Top_ES(ByVal BarLths As BarLthsClass, ByRef CapacityEnvelopes_Top As Collection)
        Dim SegmentCapacity As New BarCapacitySegment
        Dim CapacityEnvelope_End As New Collection

        Dim RngCapacity As Range
        Dim RngCoordsX As Range
        Dim RngMuMin As Range

        Dim TopLth As Double
        Dim Start As Double
        Dim [End] As Double
        Dim AsTop As Object
        Dim HTop As Double
        Dim dTop As Double

        ' BridgeLth picks the segment layout below; a value matching none of the branches, such as
        ' 75 or 160, adds no segments, so an empty collection is stored.
        TopLth = Tab.EdgeStrip.Range("BridgeLth").Value
        Dim RC_Depth As Double = Tab.EdgeStrip.Range("SlabDepth").Value

        Dim SpanLth_End As Double = Tab.EdgeStrip.Range("SpanLth_End").Value

        RngCoordsX = Tab.PlotSeries.Range("xCoords1")
        RngMuMin = Tab.PlotSeries.Range("MuMin1")

        ' With BridgeLth 70 the whole end span, from 0 to SpanLth_End, is one segment that uses
        ' row 4 of Capacities_TopBars.
        If TopLth = 70 Then
            RngCapacity = Tab.IntrmdResults.Range("Capacities_TopBars")
            Start = 0
            [End] = SpanLth_End
            AsTop = RngCapacity(4, 2).value
            HTop = RngCapacity(4, 3).value
            dTop = -RngCapacity(4, 5).value
            SegmentCapacity = New BarCapacitySegment
            SegmentCapacity = GetSegmentCapacity_TopBars(RngCoordsX, RngMuMin, Start, [End], AsTop, HTop, dTop)
            CapacityEnvelope_End.Add(SegmentCapacity)
        End If

        ' With BridgeLth 80 the end span splits at SpanLth_End minus Top_ES_D; row 4 covers the
        ' part before that point.
        If TopLth = 80 Then
            Start = 0
            [End] = SpanLth_End - BarLths("Top_ES_D")
            RngCapacity = Tab.IntrmdResults.Range("Capacities_TopBars")

            AsTop = RngCapacity(4, 2).value
            HTop = RngCapacity(4, 3).value
            dTop = -RngCapacity(4, 5).value
            SegmentCapacity = New BarCapacitySegment
            SegmentCapacity = GetSegmentCapacity_TopBars(RngCoordsX, RngMuMin, Start, [End], AsTop, HTop, dTop)
            CapacityEnvelope_End.Add(SegmentCapacity)
        End If

        ' This block depends on the one above: it reuses that block's End as its Start and its
        ' RngCapacity, so the two must stay in this order.
        If TopLth = 80 Then
            Start = [End]
            [End] = SpanLth_End
            AsTop = RngCapacity(2, 2).value
            HTop = RngCapacity(2, 3).value
            dTop = -RngCapacity(2, 5).value
            SegmentCapacity = New BarCapacitySegment
            SegmentCapacity = GetSegmentCapacity_TopBars(RngCoordsX, RngMuMin, Start, [End], AsTop, HTop, dTop)
            CapacityEnvelope_End.Add(SegmentCapacity)
        End If

        ' For BridgeLth 90 to 150 the span splits into three segments; for example, SpanLth_End
        ' 40, Top_ES_D 12 and Top_ES_E 6 give 0–28, 28–34 and 34–40.
        If TopLth >= 90 And TopLth <= 150 Then
            Start = 0
            [End] = SpanLth_End - BarLths("Top_ES_D")

            ' The lap ranges use row 1 with columns 3, 4 and 5, unlike Capacities_TopBars, which
            ' uses columns 2, 3 and 5.
            RngCapacity = Tab.IntrmdResults.Range("LapA_Top")
            AsTop = RngCapacity(1, 3).value
            HTop = RngCapacity(1, 4).value
            dTop = -RngCapacity(1, 5).value
            SegmentCapacity = New BarCapacitySegment
            SegmentCapacity = GetSegmentCapacity_TopBars(RngCoordsX, RngMuMin, Start, [End], AsTop, HTop, dTop)
            CapacityEnvelope_End.Add(SegmentCapacity)
        End If

        ' Start takes the previous End, so the segments stay contiguous only while Top_ES_E is
        ' smaller than Top_ES_D.
        If TopLth >= 90 And TopLth <= 150 Then
            Start = [End]
            [End] = SpanLth_End - BarLths("Top_ES_E")

            RngCapacity = Tab.IntrmdResults.Range("LapB_Top")
            AsTop = RngCapacity(1, 3).value
            HTop = RngCapacity(1, 4).value
            dTop = -RngCapacity(1, 5).value
            SegmentCapacity = New BarCapacitySegment
            SegmentCapacity = GetSegmentCapacity_TopBars(RngCoordsX, RngMuMin, Start, [End], AsTop, HTop, dTop)
            CapacityEnvelope_End.Add(SegmentCapacity)
        End If

        ' The last segment reaches SpanLth_End and switches back to row 2 of Capacities_TopBars.
        If TopLth >= 90 And TopLth <= 150 Then
            Start = [End]
            [End] = SpanLth_End
            RngCapacity = Tab.IntrmdResults.Range("Capacities_TopBars")
            AsTop = RngCapacity(2, 2).value
            HTop = RngCapacity(2, 3).value
            dTop = -RngCapacity(2, 5).value
            SegmentCapacity = New BarCapacitySegment
            SegmentCapacity = GetSegmentCapacity_TopBars(RngCoordsX, RngMuMin, Start, [End], AsTop, HTop, dTop)
            CapacityEnvelope_End.Add(SegmentCapacity)
        End If

        ' Segments are added in span order, from 0 toward SpanLth_End.
        CapacityEnvelopes_Top.Add(CapacityEnvelope_End, "End Span")

    End Sub
    ''' <summary>
    ''' Appends one Collection keyed "Main Span" to CapacityEnvelopes_Top; unlike the end span, dTop
    ''' here is taken from column 5 without a sign change.
    ''' </summary>
    Private Sub GetCapEnvelope_Top_MS(ByVal BarLths As BarLthsClass, ByRef CapacityEnvelopes_Top As Collection)
        Dim BarProperties As BarPropertiesClass
        Dim SegmentCapacity As BarCapacitySegment
        Dim CapacityEnvelope_Main As New Collection
        SegmentCapacity = New BarCapacitySegment
        Dim SegmentCapacity2 As New BarCapacitySegment

        Dim TopBarsTop As Object = Tab.Results.Range("TopBars_MainSpan")(1, 1).value
        Dim RC_Depth As Double
        Dim Start As Double
        Dim [End] As Double
        Dim HTop As Double = BarProperties.Area * 2
        Dim dTop As Double
        Dim TopBarsBot As Double = BarProperties.Dia
        Dim dTopBarsBot As Double = RC_Depth - 2.75 - TopBarsBot / 2
        dTop = GetPhiMn(18.9996, dTopBarsBot, HTop, 4, 60)
        Dim AsTop As Object = TopBarsTop
        ' RC_Depth is read here and used later by the computed segment at BridgeLth 90 and above.
        Dim TopLth As Double = Tab.EdgeStrip.Range("BridgeLth").Value
        RC_Depth = Tab.EdgeStrip.Range("SlabDepth").Value
        Dim SpanLth_Main As Double = Tab.EdgeStrip.Range("SpanLth_Main").Value

        Dim RngCoordsX As Range = Tab.PlotSeries.Range("xCoords2")
        Dim RngMuMin As Range = Tab.PlotSeries.Range("MuMin2")

        ' With BridgeLth 70 or 80 the main span gets three segments that are symmetric about
        ' midspan: 0 to Top_MS_E, then to SpanLth_Main minus Top_MS_E, then to SpanLth_Main. The
        ' end segments use row 2 and the middle segment uses row 1.
        If TopLth = 70 Or TopLth = 80 Then
            Start = 0
            [End] = BarLths("Top_MS_E")
            Dim RngCapacity = Tab.IntrmdResults.Range("Capacities_TopBars")

            AsTop = RngCapacity(2, 2).value
            HTop = RngCapacity(2, 3).value
            dTop = RngCapacity(2, 5).value
            SegmentCapacity2 = New BarCapacitySegment
            SegmentCapacity2 = GetSegmentCapacity_TopBars(RngCoordsX, RngMuMin, Start, [End], AsTop, HTop, dTop)
            CapacityEnvelope_Main.Add(SegmentCapacity2)
        End If

        ' Start chains from the End of the block above, so these three blocks must run in order.
        If TopLth = 70 Or TopLth = 80 Then
            Start = [End]
            [End] = SpanLth_Main - BarLths("Top_MS_E")
            Dim RngCapacity = Tab.IntrmdResults.Range("Capacities_TopBars")

            AsTop = RngCapacity(1, 2).value
            HTop = RngCapacity(1, 3).value
            dTop = RngCapacity(1, 5).value
            SegmentCapacity2 = New BarCapacitySegment
            SegmentCapacity2 = GetSegmentCapacity_TopBars(RngCoordsX, RngMuMin, Start, [End], AsTop, HTop, dTop)
            CapacityEnvelope_Main.Add(SegmentCapacity2)
        End If

        If TopLth = 70 Or TopLth = 80 Then
            Start = [End]
            [End] = SpanLth_Main
            Dim RngCapacity = Tab.IntrmdResults.Range("Capacities_TopBars")

            AsTop = RngCapacity(2, 2).value
            HTop = RngCapacity(2, 3).value
            dTop = RngCapacity(2, 5).value
            SegmentCapacity2 = New BarCapacitySegment
            SegmentCapacity2 = GetSegmentCapacity_TopBars(RngCoordsX, RngMuMin, Start, [End], AsTop, HTop, dTop)
            CapacityEnvelope_Main.Add(SegmentCapacity2)
        End If

        ' For BridgeLth 90 and above there are five symmetric segments; for example, SpanLth_Main
        ' 60, Top_MS_E 5 and Top_MS_D 15 give 0–5, 5–15, 15–45, 45–55 and 55–60. BridgeLth values
        ' below 90 other than 70 or 80 add no segments.
        If TopLth >= 90 Then
            Start = 0
            [End] = BarLths("Top_MS_E")
            Dim RngCapacity = Tab.IntrmdResults.Range("Capacities_TopBars")

            AsTop = RngCapacity(2, 2).value
            HTop = RngCapacity(2, 3).value
            dTop = RngCapacity(2, 5).value
            SegmentCapacity2 = New BarCapacitySegment
            SegmentCapacity2 = GetSegmentCapacity_TopBars(RngCoordsX, RngMuMin, Start, [End], AsTop, HTop, dTop)
            CapacityEnvelope_Main.Add(SegmentCapacity2)
        End If

        ' This segment ends at Top_MS_D, so the sequence stays increasing only while Top_MS_D
        ' exceeds Top_MS_E.
        If TopLth >= 90 Then
            Start = [End]
            [End] = BarLths("Top_MS_D")
            Dim RngCapacity = Tab.IntrmdResults.Range("Capacities_TopBars")
            AsTop = RngCapacity(1, 2).value
            HTop = RngCapacity(1, 3).value
            dTop = RngCapacity(1, 5).value
            SegmentCapacity2 = New BarCapacitySegment
            SegmentCapacity2 = GetSegmentCapacity_TopBars(RngCoordsX, RngMuMin, Start, [End], AsTop, HTop, dTop)
            CapacityEnvelope_Main.Add(SegmentCapacity2)
        End If

        ' The middle segment does not read a table row; it looks up the bar properties for the
        ' TopBars_MainSpan result. HTop is twice the bar area, and dTop is the GetPhiMn result for
        ' an effective depth of RC_Depth minus 2.75 minus half the bar diameter.
        If TopLth >= 90 Then
            Start = [End]
            [End] = Tab.EdgeStrip.Range("SpanLth_Main").Value - BarLths("Top_MS_D")
            TopBarsTop = Tab.Results.Range("TopBars_MainSpan")(1, 1).value
            BarProperties = GetBarProps(TopBarsTop)
            HTop = BarProperties.Area * 2
            TopBarsBot = BarProperties.Dia
            dTopBarsBot = RC_Depth - 2.75 - TopBarsBot / 2
            dTop = GetPhiMn(18.9996, dTopBarsBot, HTop, 4, 60)
            AsTop = TopBarsTop
            SegmentCapacity2 = New BarCapacitySegment
            SegmentCapacity2 = GetSegmentCapacity_TopBars(RngCoordsX, RngMuMin, Start, [End], AsTop, HTop, dTop)
            CapacityEnvelope_Main.Add(SegmentCapacity2)
        End If

        ' This mirrors the Top_MS_D segment, running from SpanLth_Main minus Top_MS_D to
        ' SpanLth_Main minus Top_MS_E with row 1 values.
        If TopLth >= 90 Then
            Start = [End]
            [End] = Tab.EdgeStrip.Range("SpanLth_Main").Value - BarLths("Top_MS_E")
            Dim RngCapacity = Tab.IntrmdResults.Range("Capacities_TopBars")

            AsTop = RngCapacity(1, 2).value
            HTop = RngCapacity(1, 3).value
            dTop = RngCapacity(1, 5).value
            SegmentCapacity2 = New BarCapacitySegment
            SegmentCapacity2 = GetSegmentCapacity_TopBars(RngCoordsX, RngMuMin, Start, [End], AsTop, HTop, dTop)
            CapacityEnvelope_Main.Add(SegmentCapacity2)
        End If

        ' The final segment closes the span at SpanLth_Main with row 2, the same row as the first
        ' segment.
        If TopLth >= 90 Then
            Start = [End]
            [End] = Tab.EdgeStrip.Range("SpanLth_Main").Value
            Dim RngCapacity = Tab.IntrmdResults.Range("Capacities_TopBars")

            AsTop = RngCapacity(2, 2).value
            HTop = RngCapacity(2, 3).value
            dTop = RngCapacity(2, 5).value
            SegmentCapacity2 = New BarCapacitySegment
            SegmentCapacity2 = GetSegmentCapacity_TopBars(RngCoordsX, RngMuMin, Start, [End], AsTop, HTop, dTop)
            CapacityEnvelope_Main.Add(SegmentCapacity2)
        End If

        ' The collection holds three or five segments, or none when BridgeLth matches no branch.
        CapacityEnvelopes_Top.Add(CapacityEnvelope_Main, "Main Span")

    End Sub

#End Region

End Class
