Imports Microsoft.Office.Interop.Excel

Partial Public Class InteriorStrip
    '----------------------------------------------------------------------------------------------------------------
    Private Sub CamberDiagram_Old(ActiveWorkbook As Workbook, BarCutOffs As BarCutOffsClass)
        Dim BarSizes As New List(Of Object)
        Dim CoeffsList As New List(Of Double)
        Dim BarCutOffs_BarLths As BarLthsClass
        Dim CamberInfo As New SortedList(Of String, CamberClass)

        Dim BarProps As BarPropertiesClass
        Dim TpLgth As Range 'x-coordinates of the span
        Dim BtmLgth As Double
        Dim Rg As Range
        Dim SlabDepth As Double
        Dim BridgeLth As Double
        Dim EffectiveWidth As Double
        Dim OverhangPrjctn As Double
        Dim DiaphragmsWt As Double
        Dim DeckWts As Double

        Dim Ag As Double
        Dim ycent As Double
        Dim BarDia As Double
        Dim dist As Double
        Dim Mcr As Double
        Dim SlabConc As Double
        Dim Fr As Double 'Modulus of rupture (in ksi)
        Dim Ig As Double 'Gross Moment of Inertia (deck section only). (in in^4)
        Dim Ieff As Double 'Effective Moment of Inertia. (in in^4).
        Dim Icr As Double
        Dim avgLgth As Double 'Span length (in inches)

        Dim bar_depth As Double
        Dim SecArea As Double
        Dim DistToCent As Double
        Dim Ec_St As Double
        Dim BotBarsOffset As Double
        Dim sCts As Integer
        Dim SC As Integer 'Section counter
        Dim X As Double 'Distance from left support to point of analysis
        Dim BarTopLth As Double
        Dim BarBtmLth As Double
        Dim M As Double
        Dim BarSizesRow As Integer 'Variable to store the row in BarSizes (which corresponds to the bridge length).
        Dim PointIdx As Integer 'Index of the point in CamberInfo

        Dim BarName As String
        Dim CamberInfo_i As CamberClass
        Dim CamberInfoObj As CamberClass
        Dim BarSizeCol As Integer
        Dim Bar As Object
        Dim cell_value As Object
        Dim HeaderTxt As String
        Dim Cellvariable As String

        Dim BarSizes_Row, BarLthsRow As List(Of Object)

        Dim BarSizesRg As Range
        Dim CamberDiagRg As Range

        'Dead load moment ranges
        Dim M_DC_ES As Range = Tab.InteriorStrip.Range("M_DC_ES")
        Dim M_DC_MS As Range = Tab.InteriorStrip.Range("M_DC_MS")
        Dim M_DW_ES As Range = Tab.InteriorStrip.Range("M_DW_ES")
        Dim M_DW_MS As Range = Tab.InteriorStrip.Range("M_DW_MS")

        '------------------------------------------------------------
        'Time to choose bar sizes, etc.

        BridgeLth = Tab.InteriorStrip.Range("BridgeLth").Value
        'Find what section corresponds to this bridge
        For SC = 1 To 9
            ' If no row matches BridgeLth, BarSizesRow stays 0.
            If Tab.BarSizes.Range("BridgeLths").Rows(SC).value = BridgeLth Then
                BarSizesRow = SC
                Exit For
            End If
        Next

        BarSizesRg = Tab.BarSizes.Range("BarSizes")

        'Add bar sizes (End span, first 3 cols)
        BarSizes_Row = New List(Of Object)
        For Col As Integer = 1 To 3
            ' Columns 1 to 3 of the matched row hold the end-span bars; columns 4 to 6 hold the
            ' main-span bars.
            Bar = BarSizesRg.Item(BarSizesRow, Col).Value
            BarSizes_Row.Add(Bar)
        Next

        'Add bar sizes (Main span, last 3 cols)
        BarLthsRow = New List(Of Object)
        For Col As Integer = 1 To 3
            Bar = BarSizesRg.Item(BarSizesRow, Col + 3).Value
            BarLthsRow.Add(Bar)
        Next

        SlabDepth = Tab.InteriorStrip.Range("SlabDepth").Value
        BridgeLth = Tab.InteriorStrip.Range("BridgeLth").Value


        '------------------------------------------------------------

        For sCts = 1 To 2

            CamberInfo_i = New CamberClass

            Select Case sCts
                Case 1
                    BarSizes = BarSizes_Row
                    TpLgth = Tab.PlotSeries.Range("xCoords1")
                    BtmLgth = Tab.InteriorStrip.Range("SpanLth_End").Value
                    BarCutOffs_BarLths = BarCutOffs("BotBars_EndSpan")
                    Rg = Tab.PlotSeries.Range("M_DL_ES")
                Case 2
                    BarSizes = BarLthsRow
                    TpLgth = Tab.PlotSeries.Range("xCoords2")
                    BtmLgth = Tab.InteriorStrip.Range("SpanLth_Main").Value
                    BarCutOffs_BarLths = BarCutOffs("BotBars_MainSpan")
                    Rg = Tab.PlotSeries.Range("M_DL_MS")
            End Select

            For PtNum As Integer = 1 To 3

                Dim bar_sizes_i As New List(Of Object)

                'Initialize
                CamberInfo_i = New CamberClass
                Ag = 0
                ' Quarter points, e.g. a 40 ft span gives X = 10, 20 and 30 ft.
                X = PtNum / 4 * BtmLgth
                For r As Integer = 1 To 3

                    If sCts = 1 Then
                        'Compute distance from support to appropriate end of bar
                        BarTopLth = 0
                        ' End-span bars all start at the support and run to their cut-off length.
                        BarBtmLth = BarCutOffs_BarLths.Values(r - 1)
                    ElseIf sCts = 2 Then

                        'Compute distance from end of deck to appropriate end of bar
                        If r = 1 Then
                            'Distance from Left support to appropriate end of bar.
                            BarTopLth = 0
                            BarBtmLth = BarCutOffs_BarLths.Values(r - 1)
                        ElseIf r = 2 Then
                            'Distance from Left support to appropriate end of bar.
                            BarTopLth = (BtmLgth - BarCutOffs_BarLths.Values(r - 1)) / 2
                            BarBtmLth = BtmLgth - BarTopLth
                        Else
                            'Distance from Left support to appropriate end of bar.
                            BarTopLth = BtmLgth - BarCutOffs_BarLths.Values(r - 1)
                            BarBtmLth = BtmLgth
                        End If
                    End If


                    ' Both ends are inclusive, so a point that falls exactly on a cut-off still
                    ' counts that bar.
                    If X >= BarTopLth And X <= BarBtmLth Then
                        BarProps = GetBarProps(BarSizes.Item(r - 1))
                        bar_sizes_i.Add(BarSizes.Item(r - 1))
                        'Combine Areas of rebars
                        Ag += BarProps.Area
                    End If
                Next r

                CamberInfo_i.BarSize = bar_sizes_i

                ' Total bar area at the point divided by bw.
                CamberInfo_i.Ast = Ag / bw

                'Compute Moment at 1/4, 1/2 and 3/4 of the span
                M = Mux(TpLgth, Rg, X)
                CamberInfo_i.Mx = M
                CamberInfo_i.xCoord = X

                If sCts = 1 Then
                    BarName = "EndSpan Point " & PtNum
                ElseIf sCts = 2 Then
                    BarName = "MainSpan Point " & PtNum
                End If

                ' Keys sort alphabetically, so "EndSpan Point 1..3" land at Values(0..2) and
                ' "MainSpan Point 1..3" at Values(3..5); later loops index by position and rely on
                ' this order. Adding an existing key throws.
                CamberInfo.Add(BarName, CamberInfo_i)

            Next PtNum
        Next sCts

        '2. Compute Icr, Ie, Deflections
        SlabDepth = Tab.InteriorStrip.Range("SlabDepth").Value

        '2.c. Compute Effective Moment of inertia at each point.
        SlabConc = (SlabDepth / 12) * BridgeWidth
        OverhangPrjctn = 7.1 '(ft).
        EffectiveWidth = (SlabConc + OverhangPrjctn) * 0.15
        DiaphragmsWt = 0.02 * RdwyWidth
        DeckWts = EffectiveWidth + DiaphragmsWt
        ' BridgeWidth times 12 gives the width in inches; b*h^3/12 is taken over the depth less
        ' the wearing surface.
        Ig = ((1 / 12) * BridgeWidth) * 12 * (SlabDepth - WearSurface) ^ 3  'Moment of Intertia (deck section only).
        Fr = 0.48 '(ksi) Modulus of rupture
        ycent = (SlabDepth - WearSurface) / 2
        ' Mcr = fr*Ig/yt, in kip-in.
        Mcr = (Ig * Fr) / ycent  'Cracking moment.

        'vi. Calculate Ie (effective moment of inertia)
        '----For CamberInfo
        Ec_St = 7.967032967032967 'Ratio of Youngs Modulus of Steel/Modulus of concrete.
        Dim BarSize As Object
        Dim NumOfBars As Integer
        Dim a As Double
        Dim B As Double
        Dim C As Double

        CamberInfo_i.Ig = Ig
        CamberInfo_i.Mcr = Mcr

        ' Covers all six points, three per span.
        For r As Integer = 1 To 6

            CamberInfo_i = CamberInfo.Values(r - 1)

            dist = 0
            NumOfBars = CamberInfo_i.BarSize.Count
            For BarSizeCol = 1 To NumOfBars

                BarSize = CamberInfo_i.BarSize(BarSizeCol - 1)

                BarProps = GetBarProps(BarSize)
                BarDia = BarProps.Dia
                ' Keeps the largest bar diameter found at the point.
                If (dist < BarDia) Then dist = BarDia
            Next

            '***COMPUTE COMPOSITE SECTION***

            'Compute dist. between MS and SS from deck's wearing surface (assumes equal bar dia. for MS and SS)
            bar_depth = bw + dist / 2.0

            'Compute centroidal dist. to top mat of bar
            DistToCent = SlabDepth - WearSurface - bar_depth 'Dist. of top mat of bars from centroid of conc. deck

            SecArea = CamberInfo_i.Ast
            a = 6
            B = Ec_St * SecArea
            C = -B * DistToCent
            ' Neutral axis depth from the positive root of 6x^2 + n*As*x - n*As*d = 0, the
            ' transformed-section balance for a 12-inch strip (b/2 = 6), with d = DistToCent.
            BotBarsOffset = (-B + Math.Sqrt(B ^ 2 - 4 * a * C)) / (2 * a) 'Top Mat of bars
            ' Cracked inertia per 12-inch strip: b*x^3/3 plus the transformed steel n*As*(d -
            ' x)^2; it is then scaled by BridgeWidth.
            Icr = (12 * (BotBarsOffset ^ 3) / 3) + (SecArea * Ec_St * (DistToCent - BotBarsOffset) ^ 2)
            Icr = Icr * BridgeWidth


            ' Mx is in ft-kips; times 12 gives kip-in, the same units as Mcr (in^4 times ksi over
            ' in).
            M = CamberInfo_i.Mx * 12  '''(kip-in)
            ' Zero or negative moment, or a moment not above Mcr, keeps the gross inertia and
            ' leaves IsCracked unset.
            Ieff = Ig 'Set it equal in case M <= Mcr
            If M > 0 Then
                If M > Mcr Then
                    CamberInfo_i.IsCracked = True
                    ' Effective inertia blends Ig and Icr by (Mcr/M)^3 and is capped at Ig below.
                    Ieff = (Mcr / M) ^ 3 * Ig
                    Ieff = Ieff + (1 - ((Mcr / M) ^ 3)) * Icr
                    If Ieff > Ig Then Ieff = Ig
                End If
            End If


            CamberInfo_i.Icr = Icr
            CamberInfo_i.Ie = Ieff

        Next

        '3. Compute Deflections at each point and add to Diagram.
        DeckWts = DeckWts / 12
        Dim t As Integer
        Dim PrevLane_Mx As Double
        Dim Delta As Double

        For t = 1 To 11
            PrevLane_Mx = Tab.PlotSeries.Range("M_DL_ES").Item(t).Value
        Next

        ' The 11th value of M_DL_ES, in kip-in and taken as a magnitude; it is written back
        ' negated, in ft-kips, as M_Pier.
        PrevLane_Mx = Tab.PlotSeries.Range("M_DL_ES").Item(11).Value * 12 '''(kip-in)
        PrevLane_Mx = Math.Abs(PrevLane_Mx)

        For SpanNum As Integer = 1 To 2

            If SpanNum = 1 Then
                avgLgth = (Tab.InteriorStrip.Range("SpanLth_End").Value * 12)
            ElseIf SpanNum = 2 Then
                avgLgth = (Tab.InteriorStrip.Range("SpanLth_Main").Value * 12)
            End If


            For PtNum As Integer = 1 To 3

                ' PointIdx starts at 0 and walks the six sorted entries in step with SpanNum and
                ' PtNum.
                PointIdx += 1
                CamberInfo_i = CamberInfo.Values(PointIdx - 1)

                Select Case PtNum
                    Case 1
                        If SpanNum = 1 Then
                            ' The end span uses different moment coefficients at points 1 and 3,
                            ' while the main span uses the same one at both.
                            Delta = 0.00927734375 * DeckWts * avgLgth ^ 2 - 0.0390625 * PrevLane_Mx
                        Else
                            Delta = 0.00927734375 * DeckWts * avgLgth ^ 2 - 0.09375 * PrevLane_Mx
                        End If
                    Case 2
                        If SpanNum = 1 Then
                            Delta = 0.013020833333333334 * DeckWts * avgLgth ^ 2 - 0.0625 * PrevLane_Mx
                        Else
                            Delta = 0.013020833333333334 * DeckWts * avgLgth ^ 2 - 0.125 * PrevLane_Mx
                        End If
                    Case 3
                        If SpanNum = 1 Then
                            Delta = 0.00927734375 * DeckWts * avgLgth ^ 2 - 0.0546875 * PrevLane_Mx
                        Else
                            Delta = 0.00927734375 * DeckWts * avgLgth ^ 2 - 0.09375 * PrevLane_Mx
                        End If
                End Select

                ' Ie within 0.01 in^4 of Ig counts as uncracked and takes a long-term factor of 4;
                ' cracked points take 3.
                If Math.Abs(Ig - CamberInfo_i.Ie) < 0.01 Then
                    Delta = Delta * avgLgth ^ 2 / Ig / 3640
                    CamberInfo_i.Delta_Instant = Delta
                    CamberInfo_i.Delta_LongTerm = Delta * 4
                Else
                    Delta = Delta * avgLgth ^ 2 / CamberInfo_i.Ie / 3640
                    CamberInfo_i.Delta_Instant = Delta
                    CamberInfo_i.Delta_LongTerm = Delta * 3
                End If
            Next PtNum

        Next SpanNum
        '---------------------------------------------------

        CamberDiagRg = Tab.IntrmdResults.Range("CamberDiagram")
        HeaderTxt = "Camber Diagram - Interior Srip - " & BridgeLth & "' Bridge"

        With Tab.IntrmdResults

            .Range("Header_CamberDiag").Value = HeaderTxt

            .Range("wDL").Value = DeckWts * 12
            .Range("M_Pier").Value = -PrevLane_Mx / 12
            ' Converted from kip-in to ft-kips.
            .Range("Mcr").Value = Mcr / 12 '(ft-k)
            .Range("Ig").Value = Ig '(in^4)

        End With


        For r As Integer = 1 To 6
            CamberInfoObj = CamberInfo.Values(r - 1)
            cell_value = ""

            For BarSizeCol = 1 To CamberInfoObj.BarSize.Count
                ' Bar sizes are joined into one comma-separated cell.
                If BarSizeCol = 1 Then
                    cell_value = CamberInfoObj.BarSize.Item(BarSizeCol - 1)
                End If
                If BarSizeCol > 1 Then
                    cell_value = cell_value & "," & CamberInfoObj.BarSize.Item(BarSizeCol - 1)
                End If
            Next BarSizeCol

            If CamberInfoObj.IsCracked = True Then
                Cellvariable = "Yes"
            Else
                Cellvariable = "No"
            End If

            With CamberInfoObj

                CamberDiagRg(r, 1) = .xCoord
                CamberDiagRg(r, 2) = .Mx
                CamberDiagRg(r, 3) = cell_value
                CamberDiagRg(r, 4) = .Ast
                CamberDiagRg(r, 5) = .Icr
                CamberDiagRg(r, 6) = Cellvariable
                CamberDiagRg(r, 7) = .Ie
                CamberDiagRg(r, 8) = .Delta_Instant
                CamberDiagRg(r, 9) = .Delta_LongTerm
                CamberDiagRg(r, 10) = FormatCamberDeflection(.Delta_LongTerm)
            End With

        Next

    End Sub
End Class
