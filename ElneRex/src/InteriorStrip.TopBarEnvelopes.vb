' Builds the top-bar moment capacity envelopes for the end and main spans of the interior strip,
' and formats camber deflections as sixteenths of an inch. CapacityEnvelopes_TopBars reads x
' coordinates, MuMin demand cells and bar data from sheets reached through Tab. It walks each span
' from 0 to its length in back-to-back segments bounded by development length and bar cut-off
' distances, and asks GetSegmentCapacity_TopBars for one BarCapacitySegment per segment.
' GetBarProps fills the shared BarPropertiesClass, so it must run before Area and Dia are read.
Option Explicit On

Imports System.Math
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel
Imports Microsoft.Office.Interop.Excel.XLBorderWeight
Imports Microsoft.Office.Interop.Excel.XlBordersIndex
Imports Microsoft.Office.Interop.Excel.XlColorIndex
Imports Microsoft.Office.Interop.Excel.XlFormatConditionOperator
Imports Microsoft.Office.Interop.Excel.XlHAlign
Imports Microsoft.VisualBasic.FileIO
Partial Public Class InteriorStrip

#Region "Properties"

#End Region
#Region "Capacity Envelopes"

    ''' <summary>
    ''' Returns envelopes keyed "End Span" (five segments) and "Main Span" (seven segments), each
    ''' listed left to right. Each segment starts at the previous segment's end (a = a_L), so the
    ''' segments cover 0 to SpanLth without gaps only when the cut-off distances are ordered. Every
    ''' capacity c is the worksheet or computed value negated.
    ''' </summary>
    Public Function CapacityEnvelopes_TopBars(ByVal ActiveWorkbook As Excel.Workbook, ByVal BarCutOffs As BarCutOffsClass) As CapacityEnvelopesClass
        Dim TB_CapacityEnvelopes As New CapacityEnvelopesClass
        Dim SpanLth, BridgeLth, d, a, DistanceBetweenCutoffs, a_L, TotalAreaOfSteel, c, DevelopmentLength1, BarDia, d_eff As Double, BarNum, strCamberDim As Object
        Dim aa As Boolean, BarCapacities As List(Of BarCapacitySegment)
        Dim MuMinCells, xCoords As Excel.Range
        Dim BarLthObj As BarLthsClass, rCapacityEnvelopes, rIntermediateResults As Excel.Range
        Dim DevLthParams As New DevelopmentLth.DevLthParameters
        BarCapacities = New List(Of BarCapacitySegment)
        With Tab
            MuMinCells = .PlotSeries.Range("MuMin1") 'end span
            xCoords = .PlotSeries.Range("xCoords1") 'end span
            BridgeLth = .InteriorStrip.Range("BridgeLth").Value
            d = .InteriorStrip.Range("SlabDepth").Value
            ' Epoxy is set only when the cell holds exactly "Yes"; any other text, or a blank
            ' cell, means uncoated.
            aa = False : If .InteriorStrip.Range("EpoxyBars").Value = "Yes" Then aa = True
            With DevLthParams
                ' fc 4 and fy 60 are fixed here and are the same values later passed to GetPhiMn.
                .SlabDepth = d : .fc = 4 : .fy = 60 : .Epoxy = aa : .BarLocation = DevelopmentLth.BarLocationEnum.Top : .WearSurface = WearSurface
            End With
            DevLthParams.BarNum = .Results.Range("TopBars_Abut").Cells(1, 1).value : DevLthParams.BarSpcg = 6
            ' The development length is divided by 12 before it is used as the first segment end.
            DevelopmentLength1 = DevelopmentLth.DevLth(DevLthParams) / 12
            a = 0 : a_L = DevelopmentLength1
            rCapacityEnvelopes = .IntrmdResults.Range("Capacities_TopBars")
            ' Rows of Capacities_TopBars are read as column 2 bar number, column 3 steel area and
            ' column 5 capacity; row 5 covers the span start up to one development length.
            BarNum = rCapacityEnvelopes(5, 2).value : TotalAreaOfSteel = rCapacityEnvelopes(5, 3).value : c = -rCapacityEnvelopes(5, 5).value
            BarCapacities.Add(GetSegmentCapacity_TopBars(xCoords, MuMinCells, a, a_L, BarNum, TotalAreaOfSteel, c))
            SpanLth = .InteriorStrip.Range("SpanLth_End").Value
            BarLthObj = BarCutOffs("TopBars_Piers_EndSpan") : a = a_L
            ' End-span cut-offs are measured back from the pier end, so with SpanLth 40 and
            ' Top_ES_C 12 this segment ends at 28.
            DistanceBetweenCutoffs = BarLthObj("Top_ES_C") : a_L = SpanLth - DistanceBetweenCutoffs
            ' If the bridge length is above 110 and below 120, neither branch runs, so BarNum,
            ' area and c keep the row-5 values from the previous segment.
            If BridgeLth <= 110 Then
                BarNum = rCapacityEnvelopes(4, 2).value : TotalAreaOfSteel = rCapacityEnvelopes(4, 3).value : c = -rCapacityEnvelopes(4, 5).value
            ElseIf BridgeLth >= 120 Then
                ' The bar designation comes from column 3 of TopBars_Abut. Area and Dia are read
                ' from BarPropertiesClass right after GetBarProps has set them.
                strCamberDim = .Results.Range("TopBars_Abut").Cells(1, 3).value : GetBarProps(strCamberDim) : TotalAreaOfSteel = BarPropertiesClass.Area : BarDia = BarPropertiesClass.Dia
                ' Effective depth is the slab depth less 2.75 and half the bar diameter. For
                ' example, d 8 and diameter 0.5 give 5.
                d_eff = d - 2.75 - BarDia / 2
                c = -GetPhiMn(18.0, d_eff, TotalAreaOfSteel, 4, 60)
                BarNum = strCamberDim
            End If
            BarCapacities.Add(GetSegmentCapacity_TopBars(xCoords, MuMinCells, a, a_L, BarNum, TotalAreaOfSteel, c))
            ' The third end-span segment runs from the Top_ES_C cut-off to the Top_ES_B cut-off,
            ' both measured from the span end.
            a = a_L : DistanceBetweenCutoffs = BarLthObj("Top_ES_B") : a_L = SpanLth - DistanceBetweenCutoffs
            If BridgeLth <= 110 Then
                rIntermediateResults = .IntrmdResults.Range("Lap_ES_C")
                BarNum = rIntermediateResults(1, 3).value : TotalAreaOfSteel = rIntermediateResults(1, 4).value : c = -rIntermediateResults(1, 5).value
            ElseIf BridgeLth >= 120 Then
                rCapacityEnvelopes = .IntrmdResults.Range("Capacities_TopBars")
                BarNum = rCapacityEnvelopes(1, 2).value : TotalAreaOfSteel = rCapacityEnvelopes(1, 3).value : c = -rCapacityEnvelopes(1, 5).value
            End If
            BarCapacities.Add(GetSegmentCapacity_TopBars(xCoords, MuMinCells, a, a_L, BarNum, TotalAreaOfSteel, c))
            a = a_L : DistanceBetweenCutoffs = BarLthObj("Top_ES_A") : a_L = SpanLth - DistanceBetweenCutoffs
            rCapacityEnvelopes = .IntrmdResults.Range("Capacities_TopBars")
            BarNum = rCapacityEnvelopes(2, 2).value : TotalAreaOfSteel = rCapacityEnvelopes(2, 3).value : c = -rCapacityEnvelopes(2, 5).value
            BarCapacities.Add(GetSegmentCapacity_TopBars(xCoords, MuMinCells, a, a_L, BarNum, TotalAreaOfSteel, c))
            ' The last end-span segment closes at the full span length, using row 3.
            a = a_L : a_L = SpanLth
            rCapacityEnvelopes = .IntrmdResults.Range("Capacities_TopBars")
            BarNum = rCapacityEnvelopes(3, 2).value : TotalAreaOfSteel = rCapacityEnvelopes(3, 3).value : c = -rCapacityEnvelopes(3, 5).value
            BarCapacities.Add(GetSegmentCapacity_TopBars(xCoords, MuMinCells, a, a_L, BarNum, TotalAreaOfSteel, c))
            TB_CapacityEnvelopes.Add("End Span", BarCapacities)

            'Main Span 
            xCoords = .PlotSeries.Range("xCoords2") : MuMinCells = .PlotSeries.Range("MuMin2")
            ' A new list is created so that the end-span list already stored in the envelopes is
            ' not changed.
            BarCapacities = New List(Of BarCapacitySegment) : BarLthObj = BarCutOffs("TopBars_Piers_MainSpan")
            ' Main-span cut-offs on the left are used directly as distances from the span start,
            ' so SpanLth is not needed until the middle segment.
            a = 0 : a_L = BarLthObj("Top_MS_C")
            rCapacityEnvelopes = .IntrmdResults.Range("Capacities_TopBars")
            BarNum = rCapacityEnvelopes(3, 2).value : TotalAreaOfSteel = rCapacityEnvelopes(3, 3).value : c = -rCapacityEnvelopes(3, 5).value
            BarCapacities.Add(GetSegmentCapacity_TopBars(xCoords, MuMinCells, a, a_L, BarNum, TotalAreaOfSteel, c))
            a = a_L : a_L = BarLthObj("Top_MS_B")
            BarNum = rCapacityEnvelopes(2, 2).value : TotalAreaOfSteel = rCapacityEnvelopes(2, 3).value : c = -rCapacityEnvelopes(2, 5).value
            BarCapacities.Add(GetSegmentCapacity_TopBars(xCoords, MuMinCells, a, a_L, BarNum, TotalAreaOfSteel, c))
            a = a_L : a_L = BarLthObj("Top_MS_A")
            rIntermediateResults = .IntrmdResults.Range("Lap_MS_B") 'A is the same as B
            BarNum = rIntermediateResults(1, 3).value : TotalAreaOfSteel = rIntermediateResults(1, 4).value : c = -rIntermediateResults(1, 5).value
            BarCapacities.Add(GetSegmentCapacity_TopBars(xCoords, MuMinCells, a, a_L, BarNum, TotalAreaOfSteel, c))
            ' SpanLth is reloaded for the main span here. The middle segment lies between the two
            ' Top_MS_A cut-offs: with SpanLth 60 and Top_MS_A 15, it runs from 15 to 45.
            SpanLth = .InteriorStrip.Range("SpanLth_Main").Value : a = a_L : a_L = SpanLth - BarLthObj("Top_MS_A")
            ' Formatting with "0" turns the cell value into whole-number text before GetBarProps
            ' looks it up.
            BarNum = .Results.Range("TopBars_MainSpan").Cells(1, 2).value : BarNum = Strings.Format(BarNum, 0) : GetBarProps(BarNum) : TotalAreaOfSteel = BarPropertiesClass.Area : BarDia = BarPropertiesClass.Dia
            d_eff = d - 2.75 - BarDia / 2
            c = -GetPhiMn(18.0, d_eff, TotalAreaOfSteel, 4, 60)
            BarCapacities.Add(GetSegmentCapacity_TopBars(xCoords, MuMinCells, a, a_L, BarNum, TotalAreaOfSteel, c))
            ' The right half mirrors the left. Each bound is SpanLth minus the matching left
            ' cut-off, and the same rows are reused in reverse order.
            a = a_L : a_L = SpanLth - BarLthObj("Top_MS_B") 'B is the same as C
            rIntermediateResults = .IntrmdResults.Range("Lap_MS_B")
            BarNum = rIntermediateResults(1, 3).value : TotalAreaOfSteel = rIntermediateResults(1, 4).value : c = -rIntermediateResults(1, 5).value
            BarCapacities.Add(GetSegmentCapacity_TopBars(xCoords, MuMinCells, a, a_L, BarNum, TotalAreaOfSteel, c))
            a = a_L : a_L = SpanLth - BarLthObj("Top_MS_C")
            rCapacityEnvelopes = .IntrmdResults.Range("Capacities_TopBars")
            BarNum = rCapacityEnvelopes(2, 2).value : TotalAreaOfSteel = rCapacityEnvelopes(2, 3).value : c = -rCapacityEnvelopes(2, 5).value
            BarCapacities.Add(GetSegmentCapacity_TopBars(xCoords, MuMinCells, a, a_L, BarNum, TotalAreaOfSteel, c))
            a = a_L : a_L = SpanLth
            BarNum = rCapacityEnvelopes(3, 2).value : TotalAreaOfSteel = rCapacityEnvelopes(3, 3).value : c = -rCapacityEnvelopes(3, 5).value
            BarCapacities.Add(GetSegmentCapacity_TopBars(xCoords, MuMinCells, a, a_L, BarNum, TotalAreaOfSteel, c))
            ' With this key added, the envelopes hold both spans, which are returned to the
            ' caller.
            TB_CapacityEnvelopes.Add("Main Span", BarCapacities)

        End With
        Return TB_CapacityEnvelopes
    End Function
    ''' <summary>
    ''' Splits off the whole part and rounds the fraction up to the next sixteenth. For example, 2.3
    ''' gives a = 2 and fraction 0.3, which falls in the 0.25 to 0.3125 band, so the result is
    ''' 2-5/16 followed by a double-quote mark.
    ''' </summary>
    Private Function FormatCamberDeflection(Deflection As Double) As String
        Dim a As Integer
        ' Only values of 1 or more set the whole part. For smaller values a stays 0 and no prefix
        ' is added.
        If Deflection >= 1 Then a = Int(Deflection) : Deflection -= a
        ' An exact whole number such as 3.0 leaves a zero fraction and yields 3-0 followed by a
        ' double-quote mark. A negative input matches no branch, so the function returns Nothing.
        If Deflection = 0 Then
            FormatCamberDeflection = "0" & Chr(34)
        ElseIf Deflection > 0 And Deflection <= 0.0625 Then
            FormatCamberDeflection = "1" & "/" & "16" & Chr(34)
        ElseIf Deflection > 0.0625 And Deflection <= 0.125 Then
            FormatCamberDeflection = "1" & "/" & "8" & Chr(34)
        ElseIf Deflection > 0.125 And Deflection <= 0.1875 Then
            FormatCamberDeflection = "3" & "/" & "16" & Chr(34)
        ElseIf Deflection > 0.1875 And Deflection <= 0.25 Then
            FormatCamberDeflection = "1" & "/" & "4" & Chr(34)
        ElseIf Deflection > 0.25 And Deflection <= 0.3125 Then
            FormatCamberDeflection = "5" & "/" & "16" & Chr(34)
        ElseIf Deflection > 0.3125 And Deflection <= 0.375 Then
            FormatCamberDeflection = "3" & "/" & "8" & Chr(34)
        ElseIf Deflection > 0.3125 And Deflection <= 0.4375 Then
            FormatCamberDeflection = "7" & "/" & "16" & Chr(34)
        ElseIf Deflection > 0.4375 And Deflection <= 0.5 Then
            FormatCamberDeflection = "1" & "/" & "2" & Chr(34)
        ElseIf Deflection > 0.5 And Deflection <= 0.5625 Then
            FormatCamberDeflection = "9" & "/" & "16" & Chr(34)
        ElseIf Deflection > 0.5625 And Deflection <= 0.625 Then
            FormatCamberDeflection = "5" & "/" & "8" & Chr(34)
        ElseIf Deflection > 0.625 And Deflection <= 0.6875 Then
            FormatCamberDeflection = "11" & "/" & "16" & Chr(34)
        ElseIf Deflection > 0.6875 And Deflection <= WearSurface Then
            FormatCamberDeflection = "3" & "/" & "4" & Chr(34)
        ElseIf Deflection > WearSurface And Deflection <= 0.8125 Then
            FormatCamberDeflection = "13" & "/" & "16" & Chr(34)
        ElseIf Deflection > 0.8125 And Deflection <= 0.875 Then
            FormatCamberDeflection = "7" & "/" & "8" & Chr(34)
        ElseIf Deflection > 0.875 And Deflection <= 0.9375 Then
            FormatCamberDeflection = "15" & "/" & "16" & Chr(34)
        ElseIf Deflection > 0.9375 Then
            FormatCamberDeflection = "1" & Chr(34)
        End If
        ' Chr(34) is the inch mark. The whole part is joined to the fraction with a hyphen.
        If a >= 1 Then FormatCamberDeflection = CStr(a) & "-" & FormatCamberDeflection
    End Function

#End Region

End Class
