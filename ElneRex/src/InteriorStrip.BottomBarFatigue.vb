' Computes reinforcing-bar stresses for the interior strip's bottom bars at 11 points in the end
' span and 11 in the main span, then writes them to the Fatigue sheet. Bar sizes come from the
' BarSizes row that matches the bridge length, cutoff lengths come from BarCutOffs, and moments
' come from PlotSeries ranges. A first pass finds the bars present at each point, factors the axle
' moments, and stores one FatigueClass per point in FatigueResults under keys like "EndSpan Point
' 3". A second pass computes cracked and transformed section properties and bar stresses, and a
' third pass writes rows by rebuilding the same keys.
Option Strict Off
Option Explicit On

Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel
Imports System.Math

Partial Public Class InteriorStrip

    'Deck Parameters

    Private Sub Fatigue_BotBars(ByVal BarCutOffs As BarCutOffsClass)

        Dim BarLths As BarLthsClass
        Dim Bars As List(Of Object)
        Dim BarData As List(Of Object) = New List(Of Object)
        Dim Point As String
        Dim BarName As String
        Dim Hdr As String
        '
        Dim BridgeLth, EndSpanLth, MainSpanLth As Double
        Dim hs, yc, LLfi, SpanLth, xtab As Double
        Dim c, ducts As Double
        Dim Ast As Double
        Dim M_Bar_LL_Max, M_Bar_LL_Min As Double
        Dim e As Double
        Dim ModRatio, Ig, Ag, rg, Mfi As Double
        Dim BarDia, DiaMax, ybar, d As Double
        Dim o, s, x, xx, dx, Icr, Scrack As Double
        Dim Wp, lp, ytr, Itr, Strans As Double
        Dim M_Max, M_Min, fs_max, fs_min, var_f, delta_f As Double
        Dim wb As Workbook = ProgramDeclarations.XL.ActiveWorkbook
        Dim Bar As Object
        Dim BarProps As BarPropertiesClass
        '
        Dim Fatigue As FatigueClass
        Dim FatigueResults As New FatigueResultsClass

        BridgeLth = Tab.InteriorStrip.Range("BridgeLth").Value
        EndSpanLth = Tab.InteriorStrip.Range("SpanLth_End").Value
        MainSpanLth = Tab.InteriorStrip.Range("SpanLth_Main").Value

        Dim xPts, M_DLs, M_AxlesMax, M_AxlesMin, rng As Excel.Range
        Dim i As Integer
        Dim MyCell As Excel.Range
        Dim BarData_EndSpan As List(Of Object)
        Dim SpanCell As Object
        Dim BarData_MainSpan As List(Of Object)
        Dim n, k, j As Integer
        Dim PlotZone, ptrCT As Integer

        'Find the row for this Bridge Length
        For n = 1 To 9
            ' Only the first 9 rows of BridgeLths are scanned, and the match must be exactly
            ' equal; if no row matches, i keeps its value of 0.
            If Tab.BarSizes.Range("BridgeLths").Rows(n).value = BridgeLth Then
                i = n
                Exit For
            End If
        Next

        'Get Bar Sizes
        MyCell = Tab.BarSizes.Range("BarSizes")
        BarData_EndSpan = New List(Of Object)
        ' Columns 1-3 of the matched row hold the three end-span bars and columns 4-6 the
        ' main-span bars, so list position j pairs with BarLths.Values(j - 1).
        For n = 1 To 3
            SpanCell = MyCell.Item(i, n).value
            BarData_EndSpan.Add(SpanCell)
        Next
        BarData_MainSpan = New List(Of Object)
        For n = 1 To 3
            SpanCell = MyCell.Item(i, n + 3).value
            BarData_MainSpan.Add(SpanCell)
        Next

        hs = Tab.InteriorStrip.Range("SlabDepth").Value '#, in, SlabDepth
        BridgeLth = Tab.InteriorStrip.Range("BridgeLth").Value
        '
        e = Tab.InteriorStrip.Range("E").Value

        '
        yc = hs - WearSurface ' hs is the Slab Depth including WearSurface
        ' 0.24 * Sqrt(4) evaluates to 0.48.
        LLfi = 0.24 * Math.Sqrt(4)

        For PlotZone = 1 To 2

            'PlotZone == 1 for End Span Points
            'PlotZone == 2 for Main Span Points

            Select Case PlotZone

                Case 1
                    BarData = BarData_EndSpan
                    xPts = Tab.PlotSeries.Range("xCoords1")
                    SpanLth = Tab.InteriorStrip.Range("SpanLth_End").Value
                    BarLths = BarCutOffs("BotBars_EndSpan")
                    M_DLs = Tab.PlotSeries.Range("Fatigue_MDL_ES")
                    M_AxlesMax = Tab.PlotSeries.Range("AxlesMax_ES")
                    M_AxlesMin = Tab.PlotSeries.Range("AxlesMin_ES")
                Case 2
                    BarData = BarData_MainSpan
                    xPts = Tab.PlotSeries.Range("xCoords2")
                    SpanLth = Tab.InteriorStrip.Range("SpanLth_Main").Value
                    BarLths = BarCutOffs("BotBars_MainSpan")
                    M_DLs = Tab.PlotSeries.Range("Fatigue_MDL_MS")
                    M_AxlesMax = Tab.PlotSeries.Range("AxlesMax_MS")
                    M_AxlesMin = Tab.PlotSeries.Range("AxlesMin_MS")
            End Select

            '11 Points of Interest per span
            For ptrCT = 1 To 11
                ' Bars, Fatigue and Ast are recreated for each point, so bars found at one point
                ' never carry into the next.
                Bars = New List(Of Object)
                Fatigue = New FatigueClass()
                Ast = 0.0#
                xtab = xPts(ptrCT).value

                For j = 1 To 3

                    If PlotZone = 1 Then
                        'End Span
                        c = 0.0#
                        ' In the end span every bar runs from x = 0 out to its own cutoff length.
                        ducts = BarLths.Values(j - 1)
                    ElseIf PlotZone = 2 Then
                        'Main Span
                        If j = 1 Then
                            c = 0.0#
                            ducts = BarLths.Values(j - 1)
                        ElseIf j = 2 Then
                            ' The second main-span bar is centred in the span: with SpanLth 40 and
                            ' a bar length of 20, c = 10 and ducts = 30.
                            c = (SpanLth - BarLths.Values(j - 1)) / 2
                            ducts = SpanLth - c
                        Else
                            ' The third main-span bar runs from SpanLth minus its length to the
                            ' far end of the span.
                            c = SpanLth - BarLths.Values(j - 1)
                            ducts = SpanLth
                        End If
                    End If
                    'x coord tolerance = 1/1000th foot    ....round x for 1/1000th foot
                    If Math.Abs(xtab - c) < 0.001 Then
                        xtab = c
                    End If
                    If Math.Abs(xtab - ducts) < 0.001 Then
                        xtab = ducts
                    End If
                    'Find the group of bars present at this point
                    If xtab >= c And xtab <= ducts Then
                        BarProps = GetBarProps(BarData.Item(j - 1))
                        Bars.Add(BarData.Item(j - 1))
                        Ast += BarPropertiesClass.Area
                    End If
                Next
                Fatigue.Bars = Bars
                Fatigue.Ast = Ast

                Fatigue.M_DL = M_DLs(ptrCT).value
                Fatigue.M_Axle_Max = M_AxlesMax(ptrCT).value
                Fatigue.M_Axle_Min = M_AxlesMin(ptrCT).value

                ' For example, an axle moment of 10 with e = 5 gives 10 / 6 = 1.667, then x1.15 =
                ' 1.917, then x1.75 = 3.354, and finally that is scaled by bw.
                M_Bar_LL_Max = M_AxlesMax(ptrCT).value / (e * 1.2)
                M_Bar_LL_Min = M_AxlesMin(ptrCT).value / (e * 1.2)

                '1.75 LL+IM
                M_Bar_LL_Max *= 1.15
                M_Bar_LL_Min *= 1.15

                M_Bar_LL_Max *= 1.75
                M_Bar_LL_Min *= 1.75

                M_Bar_LL_Max *= bw
                M_Bar_LL_Min *= bw

                Fatigue.M_LL_Max = M_Bar_LL_Max
                Fatigue.M_LL_Min = M_Bar_LL_Min

                If PlotZone = 1 Then
                    ' The write loop rebuilds these exact key strings to look up each point, so
                    ' the two formats must stay identical.
                    Point = "EndSpan Point " & ptrCT
                ElseIf PlotZone = 2 Then
                    Point = "MainSpan Point " & ptrCT
                End If

                'Store Results
                FatigueResults.Add(Point, Fatigue)
            Next

        Next

        ' n = Es/Ec
        ModRatio = 7.967032967032967
        yc = hs - WearSurface
        ' Ig, Ag, rg and Mfi depend only on yc, so they are the same for every point.
        Ig = bw * yc ^ 3
        Ag = 18 * yc
        rg = Sqrt(Ig / Ag)
        LLfi = 0.24 * Math.Sqrt(4)
        Mfi = Ig * LLfi / yc / 2

        For n = 1 To FatigueResults.Count
            Fatigue = New FatigueClass()
            ' The New object on the previous line is replaced at once by the stored entry for
            ' point n.
            Fatigue = FatigueResults.Values(n - 1)

            'Largest Bar Diameter at this point
            DiaMax = 0.0#
            For k = 1 To Fatigue.Bars.Count
                Bar = Fatigue.Bars.Item(k - 1)
                BarProps = GetBarProps(Bar)
                BarDia = BarProps.Dia
                If BarDia > DiaMax Then DiaMax = BarDia
            Next

            Ast = Fatigue.Ast
            'ybar: distance from the centroid of the bars to the bottom of the slab
            ybar = bw + DiaMax / 2
            'd - Is The distance from the extreme compression
            'fiber to the centroid of the tensile reinforcement
            d = hs - WearSurface - ybar

            'Compression Above NA = Tension Below NA
            'Quadratic formula solution for neutral axis
            o = 9
            ' xx is the positive root of 9 xx^2 + s xx - s d = 0. For example, Ast = 1 and d = 6
            ' give s = 7.967 and xx = (-7.967 + 42.24) / 18 = 1.904.
            s = ModRatio * Ast
            x = -s * d
            xx = (-s + Sqrt((s ^ 2) - (4 * o * x))) / (2 * o)

            ' d - xx    = distance between NA and centroid of steel
            dx = d - xx
            'Cracked Moment of Inertia
            Icr = 6 * xx ^ 3
            Icr += Ast * ModRatio * dx ^ 2
            Scrack = Icr / dx

            'Transformed (uncracked) Section
            yc = hs - WearSurface
            Wp = yc * bw * 12
            ' Ast is rescaled in place to (ModRatio - 1) times the steel area for the transformed
            ' section; Fatigue.Ast already holds the plain area.
            Ast *= (ModRatio - 1)

            ' lp is the area-weighted centroid of the concrete Wp at yc / 2 and the added steel at
            ' depth d, divided by the total transformed area.
            lp = (yc ^ 2) * bw * 12 / 2 + Ast * d
            lp /= Wp + Ast

            ytr = lp - ybar

            Itr = bw * yc ^ 3
            ' The steel term uses its distance ytr, and the concrete term uses the parallel-axis
            ' offset yc / 2 - lp.
            Itr += Ast * ytr ^ 2
            Itr += Wp * (yc / 2 - lp) ^ 2
            Strans = Itr / ytr

            M_Max = Fatigue.M_DL + Fatigue.M_LL_Max
            M_Min = Fatigue.M_DL + Fatigue.M_LL_Min

            ' Stress in Reinforcing Bars
            If M_Max < 0 Then
                fs_max = M_Max * 12 * ytr / Itr * ModRatio
            Else
                fs_max = M_Max * 12 * (d - xx) / Icr * ModRatio
            End If
            If M_Min < 0 Then
                fs_min = M_Min * 12 * ytr / Itr * ModRatio
            Else
                fs_min = M_Min * 12 * (d - xx) / Icr * ModRatio
            End If

            var_f = fs_max - fs_min
            ' The limit falls as fs_min rises: fs_min = 12 gives 26 - 4.4 = 21.6, and a negative
            ' fs_min gives more than 26.
            delta_f = 26 - 22 * fs_min / 60

            Fatigue.fMax = fs_max
            Fatigue.fMin = fs_min
            Fatigue.fRange = var_f
            Fatigue.DeltaF = delta_f
            Fatigue.Icr = Icr
            Fatigue.Itr = Itr
            Fatigue.Scrack = Scrack
            Fatigue.Strans = Strans
        Next

        'Write Results
        Hdr = "Fatigue - Bottom Bars - Interior Strip - "
        ' BridgeLth is concatenated as-is, followed by a foot mark.
        Hdr = Hdr & BridgeLth & "' Bridge"
        Tab.Fatigue.Range("Header_BotBars").Value = Hdr

        For PlotZone = 1 To 2
            If PlotZone = 1 Then rng = Tab.Fatigue.Range("Bot_ES")
            If PlotZone = 2 Then rng = Tab.Fatigue.Range("Bot_MS")
            For ptrCT = 1 To 11
                If PlotZone = 1 Then Point = "EndSpan Point " & ptrCT
                If PlotZone = 2 Then Point = "MainSpan Point " & ptrCT
                Fatigue = FatigueResults(Point)
                ' Bar names are joined with commas in the order j in which they were found.
                For k = 1 To Fatigue.Bars.Count
                    If k = 1 Then BarName = Fatigue.Bars.Item(k - 1)
                    If k > 1 Then BarName = BarName & "," & Fatigue.Bars.Item(k - 1)
                Next
                With Fatigue
                    ' Columns 6 and 7 of each row are not written by this loop.
                    rng.Item(ptrCT, 1) = .M_DL
                    rng.Item(ptrCT, 2) = .M_Axle_Max
                    rng.Item(ptrCT, 3) = .M_Axle_Min
                    rng.Item(ptrCT, 4) = .M_LL_Max
                    rng.Item(ptrCT, 5) = .M_LL_Min
                    rng.Item(ptrCT, 8) = BarName
                    rng.Item(ptrCT, 9) = .Ast
                    rng.Item(ptrCT, 10) = .Strans
                    rng.Item(ptrCT, 11) = .Scrack
                    rng.Item(ptrCT, 12) = .fMax
                    rng.Item(ptrCT, 13) = .fMin
                    rng.Item(ptrCT, 14) = .fRange
                    rng.Item(ptrCT, 15) = .DeltaF
                End With
            Next
        Next

    End Sub

End Class
