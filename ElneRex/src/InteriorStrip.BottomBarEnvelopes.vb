' Builds bottom-bar moment capacity envelopes for the interior strip by splitting each span into
' segments at bar cut-off points. It builds a capacity segment for each part from worksheet data,
' using GetSegmentCapacity_BotBars. The end span gets three consecutive segments, and the main
' span gets five segments whose boundaries mirror about midspan. Each span's segment list goes
' into the returned envelopes under "End Span" or "Main Span".
Imports System.Math
Imports ElneRex.IntrinsicFunctions
Imports ElneRex.IntrinsicFunctions.ApplicationType
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop.Excel
Imports UtilityClassLibrary

Partial Public Class InteriorStrip

#Region "Capacity Envelopes"
    ''' <summary>
    ''' Requires BarCutOffs to hold the keys "BotBars_EndSpan" and "BotBars_MainSpan", with at least
    ''' three values and two values respectively.
    ''' </summary>
    Public Function CapacityEnvelopes_BotBars(ActiveWorkbook As Workbook, BarCutOffs As BarCutOffsClass) As CapacityEnvelopesClass

        Dim CapacityEnvelopes As New CapacityEnvelopesClass
        Dim CapacityEnvelopeSegments As List(Of BarCapacitySegment)
        Dim CapacitySegment As BarCapacitySegment
        Dim Rng_Caps As Range
        Dim Rng_Mmax As Range
        Dim f_y As Double
        Dim d_b As Double
        Dim Seg_Start As Double
        Dim Seg_End As Double
        Dim s As Object
        Dim n_bars As Double
        Dim BarLengths As BarLthsClass
        Dim Mmax As Range
        Dim xDesCoords As Range

        Dim SlabDepth As Double = Tab.InteriorStrip.Range("SlabDepth").Value
        Dim BridgeLth As Double = Tab.InteriorStrip.Range("BridgeLth").Value
        ' The main span length is the only sheet value used below; main span boundaries are
        ' mirrored against it.
        Dim SpanLth As Double = Tab.InteriorStrip.Range("SpanLth_Main").Value

        '*** BOTTOM BARS END SPAN

        'Set Ranges
        'Set Interior Strip Ranges
        Mmax = Tab.PlotSeries.Range("MuMax1")
        ' End span segments use the first plot series of x coordinates and maximum moments, while
        ' the main span switches to the second series.
        xDesCoords = Tab.PlotSeries.Range("xCoords1")

        'Collect Reinforcing Bar Data 
        Rng_Caps = Tab.IntrmdResults.Range("Capacities_BotBars")
        CapacityEnvelopeSegments = New List(Of BarCapacitySegment)

        'Load Farthest West Segment
        Seg_Start = 0
        BarLengths = BarCutOffs("BotBars_EndSpan")
        ' The first segment runs from x = 0 to the first cut-off value, and each later segment
        ' starts where the previous one ended.
        Seg_End = BarLengths.Values(0)
        ' Cells are indexed relative to the capacities range. Column 2 gives the spacing, column 3
        ' the bar count and column 5 the diameter passed to the capacity calculation. End span
        ' rows are taken in the order 3, 2, 1.
        s = Rng_Caps(3, 2).value
        n_bars = Rng_Caps(3, 3).value
        d_b = Rng_Caps(3, 5).value
        CapacitySegment = GetSegmentCapacity_BotBars(xDesCoords, Mmax, Seg_Start, Seg_End, s, n_bars, d_b)
        CapacityEnvelopeSegments.Add(CapacitySegment)

        BarLengths = BarCutOffs("BotBars_EndSpan")
        Seg_Start = Seg_End
        Seg_End = BarLengths.Values(1)
        s = Rng_Caps(2, 2).value
        n_bars = Rng_Caps(2, 3).value
        d_b = Rng_Caps(2, 5).value
        CapacitySegment = GetSegmentCapacity_BotBars(xDesCoords, Mmax, Seg_Start, Seg_End, s, n_bars, d_b)
        CapacityEnvelopeSegments.Add(CapacitySegment)

        BarLengths = BarCutOffs("BotBars_EndSpan")
        Seg_Start = Seg_End
        Seg_End = BarLengths.Values(2)
        s = Rng_Caps(1, 2).value
        n_bars = Rng_Caps(1, 3).value
        d_b = Rng_Caps(1, 5).value
        CapacitySegment = GetSegmentCapacity_BotBars(xDesCoords, Mmax, Seg_Start, Seg_End, s, n_bars, d_b)
        CapacityEnvelopeSegments.Add(CapacitySegment)

        ' Segments are kept in west-to-east order, so any consumer can rely on consecutive,
        ' adjoining x ranges.
        CapacityEnvelopes.Add("End Span", CapacityEnvelopeSegments)

        'BOTTOM BARS MAIN SPAN
        CapacityEnvelopeSegments = New List(Of BarCapacitySegment)

        'Set Ranges
        'Set Interior Strip Ranges
        xDesCoords = Tab.PlotSeries.Range("xCoords2")
        Mmax = Tab.PlotSeries.Range("MuMax2")

        'Collect Reinforcing Bar Data 
        '-----Capacity of Segment
        BarLengths = BarCutOffs("BotBars_MainSpan")
        Seg_Start = 0
        ' Main span x starts again at 0. With SpanLth = 20, Values(1) = 16 and Values(0) = 14, the
        ' boundaries fall at 2, 6, 14, 18 and 20.
        Seg_End = (SpanLth - BarLengths.Values(1)) / 2

        ' Main span rows run 4, 5, 6, 5, 4, so the outer and second segments on each side share
        ' bar data.
        s = Rng_Caps(4, 2).value
        n_bars = Rng_Caps(4, 3).value
        d_b = Rng_Caps(4, 5).value
        CapacitySegment = GetSegmentCapacity_BotBars(xDesCoords, Mmax, Seg_Start, Seg_End, s, n_bars, d_b)
        CapacityEnvelopeSegments.Add(CapacitySegment)

        BarLengths = BarCutOffs("BotBars_MainSpan")
        Seg_Start = Seg_End
        Seg_End = (SpanLth - BarLengths.Values(0))
        Rng_Caps = Tab.IntrmdResults.Range("Capacities_BotBars")
        s = Rng_Caps(5, 2).value
        n_bars = Rng_Caps(5, 3).value
        d_b = Rng_Caps(5, 5).value
        CapacitySegment = GetSegmentCapacity_BotBars(xDesCoords, Mmax, Seg_Start, Seg_End, s, n_bars, d_b)
        CapacityEnvelopeSegments.Add(CapacitySegment)

        BarLengths = BarCutOffs("BotBars_MainSpan")
        Seg_Start = Seg_End
        ' Subtracting the current start from SpanLth mirrors the previous boundary. In the
        ' example, 20 - 6 gives 14.
        Seg_End = SpanLth - Seg_Start
        Rng_Caps = Tab.IntrmdResults.Range("Capacities_BotBars")
        s = Rng_Caps(6, 2).value
        n_bars = Rng_Caps(6, 3).value
        d_b = Rng_Caps(6, 5).value
        CapacitySegment = GetSegmentCapacity_BotBars(xDesCoords, Mmax, Seg_Start, Seg_End, s, n_bars, d_b)
        CapacityEnvelopeSegments.Add(CapacitySegment)

        BarLengths = BarCutOffs("BotBars_MainSpan")
        Seg_Start = Seg_End
        ' Mirrors the first boundary. In the example, 20 - (20 - 16) / 2 gives 18.
        Seg_End = SpanLth - (SpanLth - BarLengths.Values(1)) / 2
        Rng_Caps = Tab.IntrmdResults.Range("Capacities_BotBars")
        s = Rng_Caps(5, 2).value
        n_bars = Rng_Caps(5, 3).value
        d_b = Rng_Caps(5, 5).value
        CapacitySegment = GetSegmentCapacity_BotBars(xDesCoords, Mmax, Seg_Start, Seg_End, s, n_bars, d_b)
        CapacityEnvelopeSegments.Add(CapacitySegment)

        BarLengths = BarCutOffs("BotBars_MainSpan")
        Seg_Start = Seg_End
        ' The last segment always closes at the full span length, whatever the cut-off values are.
        Seg_End = SpanLth
        Rng_Caps = Tab.IntrmdResults.Range("Capacities_BotBars")
        s = Rng_Caps(4, 2).value
        n_bars = Rng_Caps(4, 3).value
        d_b = Rng_Caps(4, 5).value
        CapacitySegment = GetSegmentCapacity_BotBars(xDesCoords, Mmax, Seg_Start, Seg_End, s, n_bars, d_b)
        CapacityEnvelopeSegments.Add(CapacitySegment)

        CapacityEnvelopes.Add("Main Span", CapacityEnvelopeSegments)

        ' The result holds exactly two entries, "End Span" and "Main Span".
        Return CapacityEnvelopes
    End Function
#End Region

#Region "Capacity Graphs"

#End Region

#Region "Design Moments"
#Region "Load Plot Data"
#End Region
#End Region
End Class
