' Computes fatigue stresses in the top reinforcing bars of an interior slab strip and writes them
' to a worksheet. Fatigue_TopBars reads span lengths, E and the bar sizes for the current bridge
' length from named ranges. At eleven points on the end span and eleven on the main span, it uses
' cut-off lengths to find which top bars are present, and it scales axle moments into live-load
' moments. Each point is stored in FatigueResults under a key built from the span and point
' number. A second pass fills in section properties and steel stresses for every entry, and a
' third pass rebuilds the same keys to write rows into the Top_ES and Top_MS ranges, so the three
' passes must run in this order.
Imports ElneRex.ProgramDeclarations
Imports System.Runtime.InteropServices
Imports Microsoft.Office.Interop
Imports UtilityClassLibrary
Imports System.Drawing.Printing

Partial Public Class InteriorStrip

    ''' <summary>
    ''' BarCutOffs supplies cut-off lengths by name for the pier bars of each span and for the
    ''' abutment bars. Values(0) to Values(2) line up with the three bar columns of the bar tables.
    ''' </summary>
    Private Sub Fatigue_TopBars(ByVal BarCutOffs As BarCutOffsClass)
        Dim BarSets As New List(Of Object),
        BridgeLth As Double, SpanLth_End As Double, SpanLth_Main As Double, SpanLth As Double,
        y As Integer, z As Integer,
        SlabDepth As Double, SlabThick As Double,
        a As Double, b As Double, c As Double,
        M_LL_Max As Double, M_LL_Min As Double, M_DL As Double, M_LL As Double,
        DeltaF As Double,
        foo As Object, Bar As Object, MaxBar As Double, CGdistance_ASD As Double, ModRatio As Double,
        XAcr As Double, XIASD As Double, XItr As Double, DFkss As Double, DFtr As Double,
        Es As Double, wstrip As Double, Ig As Double,
        Itr As Double, Icr As Double, Scrack_Init As Double, Strans_Init As Double,
        str As String, BarList As String,
        fmax As Double, fmin As Double, frange As Double,
        j As Integer, k As Integer, h As Integer, FatigueResults As New FatigueResultsClass,
        xr As Microsoft.Office.Interop.Excel.Range,
        rslab As Microsoft.Office.Interop.Excel.Range,
        rMax As Microsoft.Office.Interop.Excel.Range,
        rMin As Microsoft.Office.Interop.Excel.Range,
        BarSet2 As Microsoft.Office.Interop.Excel.Range,
        wb As Microsoft.Office.Interop.Excel.Workbook = XL.ActiveWorkbook,
        BarSet As String, BarCutOff As BarLthsClass, BarCutOff_Abut As BarLthsClass,
        BridgeLthKey As Integer,
        Xcoord As Double, XBarMin As Double, XBarMax As Double,
        BaseSplice As Double,
        Scrack As Double, Strans As Double, BarProps As BarPropertiesClass, BC As FatigueClass,
        Ast_BarCutOff As Double

        BridgeLth = Tab.InteriorStrip.Range("BridgeLth").Value

        SpanLth_End = Tab.InteriorStrip.Range("SpanLth_End").Value
        SpanLth_Main = Tab.InteriorStrip.Range("SpanLth_Main").Value

        Es = Tab.InteriorStrip.Range("E").Value

        Dim thick As Double

        'For the if statement testing find bridge length

        For j = 1 To 9
            ' Finds the BridgeLths row whose value exactly equals the bridge length. That row
            ' index then selects one row from each bar table below.
            If Tab.BarSizes.Range("BridgeLths").Rows(j).value = BridgeLth Then
                BridgeLthKey = j
                Exit For
            End If
        Next j

        Dim rTopBars As Microsoft.Office.Interop.Excel.Range
        ' Each bar table has one row per bridge length and three columns, one per bar line. A cell
        ' holding a non-numeric value is later skipped through IsNumeric.
        rTopBars = Tab.BarSizes.Range("TopBars_Piers")
        ' Pier Top Bars - Main & End Span
        Dim TopBarPier As New List(Of Object)
        For j = 1 To 3
            foo = rTopBars.Item(BridgeLthKey, j).value
            TopBarPier.Add(foo)
        Next j
        ' Abutment Top Bars - Section K
        rTopBars = Tab.BarSizes.Range("TopBars_Abut")
        Dim TopBarAbut As New List(Of Object)
        For j = 1 To 3
            foo = rTopBars.Item(BridgeLthKey, j).Value
            TopBarAbut.Add(foo)
        Next j
        ' Main Span Top Bars
        rTopBars = Tab.BarSizes.Range("TopBars_MainSpan")
        Dim TopBarMain As New List(Of Object)
        For j = 1 To 3
            foo = rTopBars.Item(BridgeLthKey, j).value
            TopBarMain.Add(foo)
        Next j

        SlabDepth = Tab.InteriorStrip.Range("SlabDepth").Value
        BridgeLth = Tab.InteriorStrip.Range("BridgeLth").Value
        Dim TopBars As New List(Of Object)
        Dim Bars_Remaining As New List(Of Object)

        ' Thickness used for the section properties is the slab depth less the wearing surface.
        SlabThick = (SlabDepth - WearSurface)

        BaseSplice = 0.24 * Math.Sqrt(4)

        ' h = 1 is the end span and h = 2 the main span. Each case selects that span's x
        ' coordinates, dead-load and axle moment series, and cut-off lengths. BarCutOff_Abut is
        ' set and used only for the end span.
        For h = 1 To 2 'Load nodes and Moment
            Select Case h
                Case 1
                    xr = Tab.PlotSeries.Range("xCoords1")
                    SpanLth = Tab.InteriorStrip.Range("SpanLth_End").Value
                    rslab = Tab.PlotSeries.Range("Fatigue_MDL_ES")
                    BarCutOff = BarCutOffs("TopBars_Piers_EndSpan")
                    BarCutOff_Abut = BarCutOffs("TopBars_Abutments")
                    rMax = Tab.PlotSeries.Range("AxlesMax_ES")
                    rMin = Tab.PlotSeries.Range("AxlesMin_ES")
                Case 2
                    xr = Tab.PlotSeries.Range("xCoords2")
                    SpanLth = Tab.InteriorStrip.Range("SpanLth_Main").Value
                    BarCutOff = BarCutOffs("TopBars_Piers_MainSpan")
                    rslab = Tab.PlotSeries.Range("Fatigue_MDL_MS")
                    rMax = Tab.PlotSeries.Range("AxlesMax_MS")
                    rMin = Tab.PlotSeries.Range("AxlesMin_MS")
            End Select
            ' The k-th cell of xr, rslab, rMax and rMin all describe the same point.
            For k = 1 To 12 - 1
                BC = New FatigueClass
                ' The list and the area start fresh at each point, so bars found at one point
                ' don't carry into the next.
                Bars_Remaining = New List(Of Object)
                Ast_BarCutOff = 0
                Xcoord = xr(k).value
                Select Case h
                    Case 1
                        For j = 1 To 3
                            ' End span abutment bars: bar 1 runs from 0 to its abutment cut-off,
                            ' while bars 2 and 3 run from 0 to where the matching pier bar starts.
                            ' For example, SpanLth 40 with pier cut-off 12 gives 0 to 28.
                            If j = 1 Then
                                XBarMin = 0
                                XBarMax = BarCutOff_Abut.Values(j - 1)
                            Else
                                XBarMin = 0
                                XBarMax = SpanLth - BarCutOff.Values(j - 1)
                            End If
                            Bar = TopBarAbut(j - 1)
                            ' Snaps Xcoord onto a bar end when it is within 0.001, so round-off in
                            ' the coordinate cells doesn't drop a bar at its exact end. The
                            ' snapped value is also used by the later loops at this point.
                            If Math.Abs(Xcoord - XBarMin) < 0.001 Then Xcoord = XBarMin
                            If Math.Abs(Xcoord - XBarMax) < 0.001 Then Xcoord = XBarMax
                            If Xcoord >= XBarMin And Xcoord <= XBarMax Then
                                If IsNumeric(Bar) Then
                                    Bars_Remaining.Add(Bar)
                                    BarProps = GetBarProps(Bar)
                                    ' Adds BarPropertiesClass.Area to the running steel area,
                                    ' which becomes BC.Ast and the steel area in the section
                                    ' calculations.
                                    Ast_BarCutOff += BarPropertiesClass.Area
                                End If
                            End If
                        Next j

                        For j = 1 To 3

                            ' Pier bars cover the last cut-off length of the end span, up to the
                            ' pier at SpanLth. Because both ends are inclusive, a point exactly at
                            ' a cut-off counts bars from both sides.
                            XBarMin = SpanLth - BarCutOff.Values(j - 1)
                            XBarMax = SpanLth
                            Bar = TopBarPier(j - 1)
                            If Math.Abs(Xcoord - XBarMin) < 0.001 Then Xcoord = XBarMin
                            If Math.Abs(Xcoord - XBarMax) < 0.001 Then Xcoord = XBarMax
                            If Xcoord >= XBarMin And Xcoord <= XBarMax Then
                                If IsNumeric(Bar) Then
                                    Bars_Remaining.Add(Bar)
                                    BarProps = GetBarProps(Bar)
                                    Ast_BarCutOff += BarPropertiesClass.Area
                                End If
                            End If
                        Next j

                    Case 2

                        ' Pier
                        For j = 1 To 3
                            ' Main span positions are measured from the near pier, so pier bars
                            ' there run from 0 to their cut-off.
                            XBarMin = 0
                            XBarMax = BarCutOff.Values(j - 1)
                            Bar = TopBarPier(j - 1)
                            If Math.Abs(Xcoord - XBarMin) < 0.001 Then Xcoord = XBarMin
                            If Math.Abs(Xcoord - XBarMax) < 0.001 Then Xcoord = XBarMax
                            If Xcoord >= XBarMin And Xcoord <= XBarMax Then
                                If IsNumeric(Bar) Then
                                    Bars_Remaining.Add(Bar)
                                    BarProps = GetBarProps(Bar)
                                    Ast_BarCutOff += BarPropertiesClass.Area
                                End If
                            End If
                        Next j

                        ' Pier at far end
                        For j = 1 To 3
                            ' The same pier bar sizes are mirrored at the far pier, over the last
                            ' cut-off length of the span.
                            XBarMin = SpanLth - BarCutOff.Values(j - 1)
                            XBarMax = SpanLth
                            Bar = TopBarPier(j - 1)
                            If Math.Abs(Xcoord - XBarMin) < 0.001 Then Xcoord = XBarMin
                            If Math.Abs(Xcoord - XBarMax) < 0.001 Then Xcoord = XBarMax
                            If Xcoord >= XBarMin And Xcoord <= XBarMax Then
                                If IsNumeric(Bar) Then
                                    Bars_Remaining.Add(Bar)
                                    BarProps = GetBarProps(Bar)
                                    Ast_BarCutOff += BarPropertiesClass.Area
                                End If
                            End If
                        Next j

                        ' Main Span Top
                        For j = 1 To 3

                            ' Main span bars fill the middle between the two cut-offs. For
                            ' example, SpanLth 50 with cut-off 10 gives 10 to 40, and at x = 10
                            ' both the pier bar and main bar j are counted.
                            XBarMin = BarCutOff.Values(j - 1)
                            XBarMax = SpanLth - XBarMin
                            Bar = TopBarMain(j - 1)
                            If Math.Abs(Xcoord - XBarMin) < 0.001 Then Xcoord = XBarMin
                            If Math.Abs(Xcoord - XBarMax) < 0.001 Then Xcoord = XBarMax
                            If Xcoord >= XBarMin And Xcoord <= XBarMax Then
                                If IsNumeric(Bar) Then
                                    Bars_Remaining.Add(Bar)
                                    BarProps = GetBarProps(Bar)
                                    Ast_BarCutOff += BarPropertiesClass.Area
                                End If
                            End If

                        Next j
                End Select

                BC.Bars = Bars_Remaining
                BC.Ast = Ast_BarCutOff
                BC.M_DL = rslab(k).value
                BC.M_Axle_Max = rMax(k).value
                BC.M_Axle_Min = rMin(k).value
                ' Live-load moment is the axle moment divided by Es × 1.2, then multiplied by
                ' 1.15, 1.75 and bw, an overall factor of 2.0125. For example, if Es × 1.2 were 8,
                ' an axle moment of 40 gives 5, then 10.0625 per unit of bw.
                M_LL_Max = ((rMax(k).value / (Es * 1.2)))
                M_LL_Min = ((rMin(k).value / (Es * 1.2)))
                M_LL_Max *= 1.15 'Compensates for the fact that the standard MAC vehicles are not legal. 
                M_LL_Min *= 1.15 'Based on comparison with BRADD results.
                M_LL_Max *= 1.75 'Dynamic Load Factor (1.25 * 1.4) for fatigue
                M_LL_Min *= 1.75 'Dynamic Load Factor (1.25 * 1.4) for fatigue

                M_LL_Max *= bw
                M_LL_Min *= bw

                BC.M_LL_Max = M_LL_Max
                BC.M_LL_Min = M_LL_Min
                ' The output pass rebuilds these exact key strings to find each entry, so both
                ' places must keep the same format.
                If h = 1 Then BarSet = "EndSpan Point " & k
                If h = 2 Then BarSet = "MainSpan Point " & k


                ' Twenty-two entries result: EndSpan Point 1 to 11 and MainSpan Point 1 to 11.
                FatigueResults.Add(BarSet, BC)
            Next k

        Next h

        ' Fatigue Stress Calculations
        ModRatio = 7.967032967032967
        SlabThick = SlabDepth - WearSurface
        Ig = bw * SlabThick ^ 3
        wstrip = 18 * SlabThick 'W1 of Legget Fig. 105, in

        Scrack_Init = Math.Sqrt((Ig / wstrip))
        BaseSplice = 0.24 * Math.Sqrt(4)
        Strans_Init = Ig * BaseSplice / SlabThick / 2
        ' Second pass: section properties and steel stresses for every stored point.
        For z = 1 To FatigueResults.Count
            BC = New FatigueClass
            BC = FatigueResults.Values(z - 1)
            ' MaxBar ends as the largest diameter among the bars present, or 0 when none are
            ' present.
            MaxBar = 0
            For y = 1 To BC.Bars.Count
                Bar = BC.Bars(y - 1)
                If IsNumeric(Bar) Then
                    BarProps = GetBarProps(Bar)
                    thick = BarProps.Dia
                    If thick > MaxBar Then MaxBar = thick
                End If
            Next
            Ast_BarCutOff = BC.Ast
            ' Bar depth XAcr is SlabDepth less 2.75 less half the largest bar. For example,
            ' SlabDepth 12 with MaxBar 0.75 gives 8.875.
            CGdistance_ASD = 2 + MaxBar / 2
            XAcr = (SlabDepth - 2.75 - MaxBar / 2)

            ' Cracked neutral axis from 18·x²/2 = n·As·(d − x), which rearranges to 9x² + n·As·x −
            ' n·As·d = 0, taking the positive root. For example, n·As = 9 and d = 9 gives x ≈ (−9
            ' + 54.74) / 18 ≈ 2.54.
            a = 9
            b = ModRatio * Ast_BarCutOff
            c = -b * XAcr
            XIASD = (-b + Math.Sqrt(b ^ 2 - 4 * a * c)) / (2 * a)
            DFkss = XAcr - XIASD
            ' Icr is the 18-wide compression block about the neutral axis plus the transformed
            ' steel. Scrack divides Icr by the bar's distance from that axis.
            Icr = 18 * XIASD ^ 3 / 3 + Ast_BarCutOff * ModRatio * DFkss ^ 2
            Scrack = Icr / DFkss
            SlabThick = SlabDepth - WearSurface

            ' The local area is overwritten with (n − 1)·As for the transformed section. BC.Ast
            ' still holds the plain steel area written in the first pass.
            Ast_BarCutOff *= ModRatio - 1
            ' Transformed centroid measured from the top: the first moment of the concrete,
            ' bw·12·t at t/2, plus the steel at XAcr, divided by the total area.
            XItr = SlabThick ^ 2 * bw * 12 / 2 + Ast_BarCutOff * XAcr
            XItr /= SlabThick * bw * 12 + Ast_BarCutOff
            ' DFtr is SlabThick less the centroid depth less CGdistance_ASD. Strans = Itr / DFtr.
            DFtr = SlabThick - XItr - CGdistance_ASD
            Itr = bw * SlabThick ^ 3 + Ast_BarCutOff * DFtr ^ 2
            Strans = Itr / DFtr

            ' Negative Moment Fatigue
            M_DL = BC.M_DL + BC.M_LL_Max
            ' M_DL and M_LL are reused here to hold dead load plus maximum and dead load plus
            ' minimum live moment.
            M_LL = BC.M_DL + BC.M_LL_Min
            ' A positive total uses the transformed modulus and any other total uses the cracked
            ' one. Each is multiplied by 12 and n and negated, so a negative moment yields a
            ' positive top-bar stress.
            If M_DL > 0 Then fmax = -M_DL * 12 * ModRatio / Strans Else fmax = -M_DL * 12 * ModRatio / Scrack
            If M_LL > 0 Then fmin = -M_LL * 12 * ModRatio / Strans Else fmin = -M_LL * 12 * ModRatio / Scrack
            frange = Math.Abs(fmax - fmin)
            ' Allowed range is 26 − 22/60 × stress, using fmin when the maximum total is positive
            ' and fmax when it is negative. For example, a stress of 6 gives 26 − 2.2 = 23.8.
            If M_DL > 0 Then DeltaF = 26 - fmin * 22 / 60
            If M_DL < 0 Then DeltaF = 26 - fmax * 22 / 60
            ' These fields are set on the entry read from FatigueResults, and the output pass
            ' reads them back by key.
            BC.fMax = fmax
            BC.fMin = fmin
            BC.fRange = frange
            BC.DeltaF = DeltaF
            BC.Icr = Icr
            BC.Itr = Itr
            BC.Scrack = Scrack
            BC.Strans = Strans
        Next z

        'output to excel sheet
        str = "Fatigue - Top Bars - Interior Strip - "
        ' For a BridgeLth of 60 the header reads "Fatigue - Top Bars - Interior Strip - 60'
        ' Bridge".
        str = str & BridgeLth & "' Bridge"
        Tab.Fatigue.Range("Header_TopBars").Value = str
        For h = 1 To 2
            If h = 1 Then BarSet2 = Tab.Fatigue.Range("Top_ES")
            If h = 2 Then BarSet2 = Tab.Fatigue.Range("Top_MS")
            For k = 1 To 12 - 1
                If h = 1 Then BarSet = "EndSpan Point " & k
                If h = 2 Then BarSet = "MainSpan Point " & k
                ' Looks each entry up by the same key string built in the first pass.
                BC = FatigueResults(BarSet)
                BarList = ""
                ' Joins the bar sizes with commas in the order they were found, for example
                ' "5,5,6". The list stays empty when no bars are present.
                For j = 1 To BC.Bars.Count
                    If j = 1 Then
                        BarList = BC.Bars(j - 1)
                    End If
                    If j > 1 Then
                        BarList = BarList & "," & BC.Bars(j - 1)
                    End If
                Next

                With BC
                    ' Row k holds point k. Columns 6 and 7 are not written here.
                    BarSet2.Item(k, 1) = .M_DL
                    BarSet2.Item(k, 2) = .M_Axle_Max
                    BarSet2.Item(k, 3) = .M_Axle_Min
                    BarSet2.Item(k, 4) = .M_LL_Max
                    BarSet2.Item(k, 5) = .M_LL_Min
                    BarSet2.Item(k, 8) = BarList
                    BarSet2.Item(k, 9) = .Ast
                    BarSet2.Item(k, 10) = .Strans
                    BarSet2.Item(k, 11) = .Scrack
                    BarSet2.Item(k, 12) = .fMax
                    BarSet2.Item(k, 13) = .fMin
                    BarSet2.Item(k, 14) = .fRange
                    BarSet2.Item(k, 15) = .DeltaF

                End With
            Next k
        Next h
    End Sub
End Class
