' Computes, for the edge strip, the largest allowed top-bar spacing at the pier and abutment
' locations, and builds bottom-bar capacity envelopes for the end and main spans. The spacing
' routine combines four moment values with the chosen bar sizes in a cracked-section calculation
' and writes each intermediate value to a results table. GetCapacityEnvelopes fills a bottom and a
' top collection through four envelope routines, passes both to PopulateCapacityPlots, then
' reactivates the sheet that was active on entry. Each bottom envelope routine walks its span from
' zero, starting every segment where the previous one ended, and takes bar area, depth and
' capacity from fixed rows of Capacities_BotBars.
Imports Microsoft.Office.Interop.Excel
Imports Microsoft.Office.Core
Imports System.Math


Partial Public Class EdgeStrip

    ''' <summary>
    ''' Runs twice: pass 1 fills row 1 of MaxSpacing_TopBars for the pier and pass 2 fills row 2 for
    ''' the abutment, each with its own bar size table and moment column.
    ''' </summary>
    Private Sub GetMaxSpcg_TopBars()

        Dim X_, ArrayForm As String
        Dim barsize As Object
        Dim num_bars, FndPierBridgeLths, col, iStart, iEnd As Integer
        Dim BarArea, BridgeLth, SlabDepth, ds, jd, BarDia, PhiMax As Double
        Dim MaxSpacing As Double
        Dim BridgeLths As Range

        Dim barprop As BarPropertiesClass

        X_ = "Maximum Bar Spacing - Edge Strip - Top Bars - "

        With Tab.BarSizes
            BridgeLths = .Range("BridgeLths")
        End With

        BridgeLth = Tab.EdgeStrip.Range("BridgeLth").Value

        SlabDepth = Tab.EdgeStrip.Range("SlabDepth").Value
        ' The header combines the bridge length with RdwyWidth.
        X_ = X_ & BridgeLth & "' Bridge - J" & RdwyWidth & " - SRV I"

        With Tab.IntrmdResults
            .Range("Header_MaxSpcg_TopBars").Value = X_
        End With

        ' Only the first nine rows are searched, for an exact match. The matching row is then used
        ' as the row in the top bar size tables, and it stays 0 if no row matches.
        For col = 1 To 9
            If BridgeLths.Cells(col, 1).value = BridgeLth Then
                FndPierBridgeLths = col
                Exit For
            End If
        Next col

        Dim Mmin_TU As Range
        Dim M_DC_def As Range
        Dim M_DW_def As Range
        Dim M_LL_pos As Range

        Mmin_TU = Tab.EdgeStrip.Range("Mmin_TU")
        M_DC_def = Tab.EdgeStrip.Range("M_DC")
        M_DW_def = Tab.EdgeStrip.Range("M_DW")
        M_LL_pos = Tab.EdgeStrip.Range("MuNeg_LL")

        Dim PierMemb_Mu_TU, PierMemb_Mu_DC, PierMemb_Mu_DW, PierMemb_Mu_LL As Double
        Dim TotTyUnfPierMemb_Mu As Double
        Dim col_UnfTyUnf As Integer
        Dim BarSizes_Top As Range
        Dim MaxSpacing_TopBars As Range
        Dim Mpos As String


        For j = 1 To 2

            TotTyUnfPierMemb_Mu = 0
            If j = 1 Then
                iStart = 1
                iEnd = 11
                BarSizes_Top = Tab.BarSizes.Range("TopBars_Pier")
            Else
                iStart = 12
                iEnd = 23
                BarSizes_Top = Tab.BarSizes.Range("TopBars_EndSpan")
            End If

            ' The pier pass reads column 11 of each moment range and the abutment pass reads
            ' column 1.
            If j = 1 Then col_UnfTyUnf = 11
            If j = 2 Then col_UnfTyUnf = 1

            ' Only the Mmin_TU moment is scaled, by 1.2 and bw. The other three are added as read.
            PierMemb_Mu_TU = Mmin_TU.Cells((col_UnfTyUnf)).value * 1.2 * bw
            PierMemb_Mu_DC = M_DC_def.Cells((col_UnfTyUnf)).value
            PierMemb_Mu_DW = M_DW_def.Cells((col_UnfTyUnf)).value
            PierMemb_Mu_LL = M_LL_pos.Cells((col_UnfTyUnf)).value

            TotTyUnfPierMemb_Mu = PierMemb_Mu_TU + PierMemb_Mu_DC + PierMemb_Mu_DW + PierMemb_Mu_LL

            ArrayForm = ""
            ' find the number of bars for the given bar size  
            BarArea = 0
            num_bars = 0
            BarDia = 0
            MaxSpacing = 0

            ' Only the first two size columns are read, and non-numeric cells are skipped. Each
            ' size adds twice its bar area, BarDia keeps the largest diameter, and ArrayForm lists
            ' the sizes, for example "5,6".
            For col = 1 To 2

                barsize = BarSizes_Top.Cells(FndPierBridgeLths, col).value

                If IsNumeric(barsize) = True Then

                    barprop = GetBarProps(barsize)
                    num_bars = num_bars + 1

                    If barprop.Dia > BarDia Then
                        BarDia = barprop.Dia
                    End If

                    BarArea = BarArea + barprop.Area * 2
                    ArrayForm = ArrayForm & barsize
                    If col < 2 Then ArrayForm = ArrayForm & ","

                End If

            Next col

            ' Both depths use a fixed 2.75 plus half the largest diameter. With SlabDepth 8 and
            ' BarDia 0.625, ds is 3.0625 and jd is 4.9375.
            ds = 2.75 + BarDia / 2.0#
            jd = SlabDepth - 2.75 - BarDia / 2.0#

            Dim A_, B_, C_, x As Double
            Dim TrnsfArea, M1, f1 As Double

            ' x is the positive root of B_·x² + A_·BarArea·x + C_ = 0, which is the neutral-axis
            ' depth with A_ as the area factor. TrnsfArea adds 12·bw·x³/3 to A_·BarArea·(jd−x)².
            A_ = 7.967032967032967
            B_ = 6 * bw
            C_ = -A_ * BarArea * jd
            x = (-A_ * BarArea + Sqrt((A_ * BarArea) ^ 2.0# - 4 * B_ * C_)) / (2.0# * B_)
            TrnsfArea = 12 * bw * (x ^ 3.0#) / 3.0# + BarArea * A_ * ((jd - x) ^ 2.0#)
            ' The leading minus changes the sign of the combined moment, so M1 is positive only
            ' when TotTyUnfPierMemb_Mu is negative.
            M1 = -A_ * TotTyUnfPierMemb_Mu * (jd - x) * 12.0# / TrnsfArea
            f1 = 1.0# + ds / (0.7 * jd)
            ' For example, if f1·M1 is 30 then PhiMax is 17.5, and with ds of 3 the spacing is
            ' 17.5 − 6 = 11.5.
            PhiMax = 525.0# / (f1 * M1)
            MaxSpacing = PhiMax - 2.0# * ds

            With Tab.IntrmdResults
                MaxSpacing_TopBars = .Range("MaxSpacing_TopBars")
            End With

            If j = 1 Then
                Mpos = "Pier"
            ElseIf j = 2 Then
                Mpos = "Abutment"
            End If

            ' The eleven columns in row j keep every intermediate value, so the result can be
            ' checked from the sheet.
            With MaxSpacing_TopBars
                .Cells(j, 1) = Mpos
                .Cells(j, 2) = ArrayForm
                .Cells(j, 3) = BarArea
                .Cells(j, 4) = ds
                .Cells(j, 5) = jd
                .Cells(j, 6) = x
                .Cells(j, 7) = TrnsfArea
                .Cells(j, 8) = TotTyUnfPierMemb_Mu
                .Cells(j, 9) = M1
                .Cells(j, 10) = f1
                .Cells(j, 11) = MaxSpacing
            End With

        Next j

    End Sub

    ''' <summary>
    ''' Builds the bottom envelopes before the top ones. Each routine adds one keyed entry, so
    ''' calling it twice on the same collection would fail on the duplicate key.
    ''' </summary>
    Private Sub GetCapacityEnvelopes(BarLths As BarLthsClass)

        Dim CapacityEnvelopes_Top As Collection
        Dim CapacityEnvelopes_Bot As Collection

        CapacityEnvelopes_Top = New Collection()
        CapacityEnvelopes_Bot = New Collection()

        Dim wb As Workbook
        Dim TabName As String

        ' The sheet name is saved here so the same sheet can be reactivated after plotting.
        wb = XL.ActiveWorkbook
        TabName = wb.ActiveSheet.Name

        GetCapEnvelope_Bot_ES(BarLths, CapacityEnvelopes_Bot)
        GetCapEnvelope_Bot_MS(BarLths, CapacityEnvelopes_Bot)

        GetCapEnvelope_Top_ES(BarLths, CapacityEnvelopes_Top)
        GetCapEnvelope_Top_MS(BarLths, CapacityEnvelopes_Top)

        PopulateCapacityPlots(CapacityEnvelopes_Top, CapacityEnvelopes_Bot)

        wb.Worksheets(TabName).Activate()
    End Sub

    ''' <summary>
    ''' Splits the end span into two segments. The first runs from 0 to Bot_ES_E and uses row 2 of
    ''' Capacities_BotBars for the bent-down bars. The second runs from there to SpanLth_End and
    ''' uses row 1 for the straight bars. Columns 2, 3 and 5 give area, depth and capacity.
    ''' </summary>
    Private Sub GetCapEnvelope_Bot_ES(BarLths As BarLthsClass, ByRef CapacityEnvelopes_Bot As Collection)

        Dim Segment As New BarCapacitySegment
        Dim Segment2 As New BarCapacitySegment
        Dim xCoords, MuMax As Range
        Dim X_, Y_ As Object
        Dim BridgeLth, SlabDepth, SpanLth, SegEnd, SegStart, BarDepth, BarCapacity As Double
        Dim Neg_As, B As Object
        Dim Bot_Bar_Caps As Range
        Dim SegmentsInRange As Collection

        SegmentsInRange = New Collection
        BridgeLth = Tab.EdgeStrip.Range("BridgeLth").Value
        SlabDepth = Tab.EdgeStrip.Range("SlabDepth").Value
        SpanLth = Tab.EdgeStrip.Range("SpanLth_End").Value

        ' X_ and Y_ take the raw arrays, but the segment calls are given the ranges themselves.
        xCoords = Tab.PlotSeries.Range("xCoords1")
        X_ = xCoords.Value2

        MuMax = Tab.PlotSeries.Range("MuMax1")
        Y_ = MuMax.Value2

        ' develop the capacity envelope for the bottom bars
        SegStart = 0

        SegEnd = BarLths.Item("Bot_ES_E")
        Bot_Bar_Caps = Tab.IntrmdResults.Range("Capacities_BotBars")
        B = Bot_Bar_Caps.Value2
        Neg_As = Bot_Bar_Caps.Item(2, 2).value
        BarDepth = Bot_Bar_Caps.Item(2, 3).value
        BarCapacity = Bot_Bar_Caps.Item(2, 5).value

        ' capacity for bars bent down to bottom
        Segment2 = New BarCapacitySegment
        ' The segment created by New is replaced by the object that GetSegmentCapacity_BotBars
        ' returns.
        Segment2 = GetSegmentCapacity_BotBars(xCoords, MuMax, SegStart, SegEnd, Neg_As, BarDepth, BarCapacity)

        SegmentsInRange.Add(Segment2)

        ' next update the starting position for the next segment
        SegStart = SegEnd

        ' capacity of the straight bars
        SegEnd = SpanLth
        Bot_Bar_Caps = Tab.IntrmdResults.Range("Capacities_BotBars")
        Neg_As = Bot_Bar_Caps.Item(1, 2).value
        BarDepth = Bot_Bar_Caps.Item(1, 3).value
        BarCapacity = Bot_Bar_Caps.Item(1, 5).value

        Segment = New BarCapacitySegment
        Segment = GetSegmentCapacity_BotBars(xCoords, MuMax, SegStart, SegEnd, Neg_As, BarDepth, BarCapacity)

        SegmentsInRange.Add(Segment)

        ' Both segments are stored in left-to-right order under the key "End Span".
        CapacityEnvelopes_Bot.Add(SegmentsInRange, "End Span")

    End Sub
    ''' <summary>
    ''' Splits the main span into three segments: rows 3, 4 and 3 of Capacities_BotBars. The middle
    ''' segment is Bot_MS_E long and centred in the span. With SpanLth 60 and Bot_MS_E 20, the
    ''' segments are 0–20, 20–40 and 40–60.
    ''' </summary>
    Private Sub GetCapEnvelope_Bot_MS(BarLths As BarLthsClass, ByRef CapacityEnvelopes_Bot As Collection)
        Dim BridgeLth, SlabDepth, SpanLth, SegEnd, SegStart, BarDepth, BarCapacity As Double
        Dim Neg_As As Object
        Dim Bot_Bar_Caps As Range
        Dim xCoords, MuMax As Range
        Dim Segment As New BarCapacitySegment
        Dim Segment2 As New BarCapacitySegment
        Dim SegmentsInRange As Collection

        SegmentsInRange = New Collection

        BridgeLth = Tab.EdgeStrip.Range("BridgeLth").Value
        SlabDepth = Tab.EdgeStrip.Range("SlabDepth").Value
        SpanLth = Tab.EdgeStrip.Range("SpanLth_Main").Value

        xCoords = Tab.PlotSeries.Range("xCoords2")

        MuMax = Tab.PlotSeries.Range("MuMax2")

        SegStart = 0

        ' Half of the length left after removing the centre bars, so the two end segments have
        ' equal length.
        SegEnd = (SpanLth - BarLths.Item("Bot_MS_E")) / 2

        Bot_Bar_Caps = Tab.IntrmdResults.Range("Capacities_BotBars")
        Neg_As = Bot_Bar_Caps.Item(3, 2).value
        BarDepth = Bot_Bar_Caps.Item(3, 3).value
        BarCapacity = Bot_Bar_Caps.Item(3, 5).value

        Segment2 = New BarCapacitySegment
        Segment2 = GetSegmentCapacity_BotBars(xCoords, MuMax, SegStart, SegEnd, Neg_As, BarDepth, BarCapacity)

        SegmentsInRange.Add(Segment2)

        SegStart = SegEnd

        SegEnd = SegEnd + BarLths.Item("Bot_MS_E")

        Bot_Bar_Caps = Tab.IntrmdResults.Range("Capacities_BotBars")
        Neg_As = Bot_Bar_Caps.Item(4, 2).value
        BarDepth = Bot_Bar_Caps.Item(4, 3).value
        BarCapacity = Bot_Bar_Caps.Item(4, 5).value

        Segment2 = New BarCapacitySegment
        Segment2 = GetSegmentCapacity_BotBars(xCoords, MuMax, SegStart, SegEnd, Neg_As, BarDepth, BarCapacity)

        SegmentsInRange.Add(Segment2)

        SegStart = SegEnd
        SegEnd = SpanLth

        Bot_Bar_Caps = Tab.IntrmdResults.Range("Capacities_BotBars")
        Neg_As = Bot_Bar_Caps.Item(3, 2).value
        BarDepth = Bot_Bar_Caps.Item(3, 3).value
        BarCapacity = Bot_Bar_Caps.Item(3, 5).value

        Segment = New BarCapacitySegment
        Segment = GetSegmentCapacity_BotBars(xCoords, MuMax, SegStart, SegEnd, Neg_As, BarDepth, BarCapacity)

        SegmentsInRange.Add(Segment)

        ' The three segments are stored in order under "Main Span", next to the "End Span" entry.
        CapacityEnvelopes_Bot.Add(SegmentsInRange, "Main Span")

    End Sub
End Class
