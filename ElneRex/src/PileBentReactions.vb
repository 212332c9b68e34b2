' Rebuilds the pile bent design tables in the active workbook from two ribbon choices, cap type
' and roadway width, and keeps the ribbon in step with the workbook. The button handler writes
' these choices to named cells on the Results sheet. UpdatePileBentResults then computes the
' interior-pile-removed maximum spacings, and for each of nine pile sizes it computes factored
' reactions, pile counts and spacings at skews of 0, 15, 30 and 45 degrees, copying a summary into
' MaxPileSpcgs. UpdateFactoredLoads then reads those Results tables, enforces minimum pile counts
' and spacings on FactoredLoads, and rebuilds the feet-and-inches spacing table, which is also
' rebuilt when the NearestInch cell changes. Sheets are found by code name on each call, and the
' routines reread CapType and RdwyWidth from Results, so those cells must be written before any
' recomputation.
Imports System.Drawing
Imports Excel = Microsoft.Office.Interop.Excel

Public Class PileBentReactions
    ''' <summary>
    ''' bw, fc and fy are passed unchanged to IntrinsicFunctions.GetPhiMn by both maximum-spacing
    ''' routines, so changing them changes every moment capacity computed here.
    ''' </summary>
    Const bw = 36
    Const fc = 4
    Const fy = 60
    Const RailArea = 3.9

    ''' <summary>
    ''' Registers the workbook, sheet-change and ribbon-button handlers; nothing is computed until
    ''' one of these events fires.
    ''' </summary>
    Public Sub New()
        XL = Globals.ThisAddIn.Application
        AddHandler Globals.ThisAddIn.WorkbookOpen, AddressOf WorkbookOpen
        AddHandler Globals.ThisAddIn.WorkbookActivate, AddressOf WorkbookActivate
        AddHandler Globals.ThisAddIn.SheetChanged, AddressOf SheetChanged

        With Globals.Ribbons.Ribbon1
            AddHandler .btnUpdatePileBents.Click, AddressOf btnUpdatePileBents_Click
        End With
    End Sub

    ''' <summary>
    ''' Rebuilds only the feet-and-inches spacing table, and only when the edited range is on the
    ''' sheet whose code name is FactoredLoads and overlaps its NearestInch cell; other edits do
    ''' nothing.
    ''' </summary>
    Private Sub SheetChanged(Sheet As Object, Target As Excel.Range)
        Dim fl As Excel.Worksheet = CType(Sheet, Excel.Worksheet)
        If fl.CodeName <> "FactoredLoads" Then Exit Sub

        Dim r_NearestInch As Excel.Range = fl.Range("NearestInch")
        ' Intersect returns Nothing when the ranges do not overlap, which is the test below.
        Dim intrs As Excel.Range = XL.Intersect(Target, r_NearestInch)
        If Not intrs Is Nothing Then
            UpdateSpcgsFtInchesTable()
        End If
    End Sub
    ''' <summary>
    ''' Shows the pile bent ribbon group only for workbooks whose custom WorkbookID property is
    ''' "Pile Bents". It then fills the two combo boxes from the Results sheet, so the ribbon shows
    ''' the inputs stored in the workbook.
    ''' </summary>
    Private Sub WorkbookOpen(ByVal ActiveWorkbook As Excel.Workbook)
        Dim res As Excel.Worksheet
        Dim IsPileBentWb As Boolean
        Dim RdwyWidthUpdateValue, CapTypeUpdateValue

        Dim Props As New GetCustomDocumentProperties()
        With Globals.Ribbons.Ribbon1

            If Props.WorkbookID = "Pile Bents" Then IsPileBentWb = True

            If IsPileBentWb = True Then

                ' Get Results sheet
                For Each res In XL.ActiveWorkbook.Sheets
                    ' The loop stops with res on the sheet whose code name is Results, and the
                    ' named-cell reads below depend on that sheet.
                    If res.CodeName = "Results" Then Exit For
                Next

                .grpSlabStds_PileBents.Visible = True
                RdwyWidthUpdateValue = res.Range("RdwyWidth").Value
                CapTypeUpdateValue = res.Range("CapType").Value
                .cboUpdate_RdwyWidth.Text = RdwyWidthUpdateValue
                .cboUpdate_CapType.Text = CapTypeUpdateValue
            Else
                .grpSlabStds_PileBents.Visible = False
            End If
        End With
    End Sub
    ''' <summary>
    ''' Does what opening does: toggles visibility and reloads the combos from the Results cells
    ''' of the activated pile bent workbook.
    ''' </summary>
    Private Sub WorkbookActivate(ByVal ActiveWorkbook As Excel.Workbook)
        WorkbookOpen(ActiveWorkbook)
    End Sub
    ''' <summary>
    ''' Both combo texts must match a listed value. The choices are then stored on Results before
    ''' anything is recomputed, because every update routine rereads CapType and RdwyWidth from
    ''' those cells.
    ''' </summary>
    Private Sub btnUpdatePileBents_Click(sender As Object, e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs)
        Dim CapType, RdwyWidth
        Dim res As Excel.Worksheet
        Dim wb As Excel.Workbook = XL.ActiveWorkbook
        Dim r As String

        With Globals.Ribbons.Ribbon1
            r = .cboUpdate_CapType.Text
            ' Text other than the listed choices leaves CapType or RdwyWidth Empty, and then nothing
            ' is written to the sheet or recomputed.
            Select Case r
                Case "Monolithic" : CapType = "Monolithic"
                Case "Non-Monolithic" : CapType = "Non-Monolithic"
            End Select

            r = .cboUpdate_RdwyWidth.Text

            Select Case r
                ' The width is stored as the number 40 or 44, not the combo text.
                Case "40" : RdwyWidth = 40
                Case "44" : RdwyWidth = 44
            End Select
            ' CapType and RdwyWidth start as Nothing, so an unmatched text in either combo ends
            ' the handler here with no sheet changes.
            If CapType Is Nothing OrElse RdwyWidth Is Nothing Then Exit Sub

            For Each ws As Excel.Worksheet In wb.Sheets
                Select Case ws.CodeName
                    Case "Results" : res = ws
                End Select
            Next
            res.Range("CapType").Value = CapType
            res.Range("RdwyWidth").Value = RdwyWidth
        End With

        ' The order matters: UpdateFactoredLoads reads the reaction and pile-count tables that
        ' UpdatePileBentResults writes on Results. Reversing the calls would use the previous
        ' values.
        UpdatePileBentResults()
        UpdateFactoredLoads()

    End Sub
    ''' <summary>
    ''' For one pile size, fills a 9-row by 12-column block at the Results range named "Anchor_"
    ''' plus the size. Each row is a span from 70 to 150 ft in steps of 10. Each of the skews 0, 15,
    ''' 30 and 45 degrees gets three columns: factored reaction, pile spacing and pile count.
    ''' </summary>
    Private Sub ComputeFactoredPileReactions(PileSize)
        Dim Row, Phi, Pn, DL_Encasement, X, R_DC, R_DW, DL_Slab, H_Factor, CapLth, Title, SpanLth, SlabDepth, Skew, RdwyWidth, Encasement
        Dim FactoredReac, UDL_Reac, TotalDL_Reac, LL_Reac, H_Reac, DL_Reac, PileBentCapWt, ExcessConcCapWt, LoadCase, CapLth_Skew, CapArea, CapType, N_Piles, PileSpcg
        Dim Reac(,) As Object
        Dim rng_Results, rng_data, rng_Anchor As Excel.Range
        Dim EncasementVol As New EncasementConcVol()
        Dim wb As Excel.Workbook = XL.ActiveWorkbook
        Dim Reactions, Results As Excel.Worksheet

        For Each ws As Excel.Worksheet In wb.Sheets
            Select Case ws.CodeName
                Case "Results" : Results = ws
                Case "Reactions" : Reactions = ws
            End Select
        Next

        With Results
            RdwyWidth = Val(.Range("RdwyWidth").Value)
            CapType = .Range("CapType").Value
        End With

        rng_Results = Results.Range("Anchor_" & PileSize)
        ' Each size supplies its own Pn, Phi, encasement volume and title. A size not listed
        ' leaves these Empty and rng_Anchor unset.
        Select Case PileSize
            Case "10x42"
                rng_Anchor = Results.Range("Anchor_10x42")
                Pn = 154
                Phi = 0.7
                Encasement = EncasementVol.HP_10x43
                Title = "HP 10 x 42"
            Case "10x57"
                rng_Anchor = Results.Range("Anchor_10x57")
                Pn = 208
                Phi = 0.7
                Encasement = EncasementVol.HP_10x57
                Title = "HP 10 x 57"
            Case "12x53"
                rng_Anchor = Results.Range("Anchor_12x53")
                Pn = 192
                Phi = 0.7
                Encasement = EncasementVol.HP_12x53
                Title = "HP 12 x 53"
            Case "14x73"
                rng_Anchor = Results.Range("Anchor_14x73")
                Pn = 265
                Phi = 0.7
                Encasement = EncasementVol.HP_14x73
                Title = "HP 14 x 73"
            Case "14x89"
                rng_Anchor = Results.Range("Anchor_14x89")
                Pn = 324
                Phi = 0.7
                Encasement = EncasementVol.HP_14x89
                Title = "HP 14 x 89"
            Case "PS_14"
                rng_Anchor = Results.Range("Anchor_PS_14")
                Pn = 127
                Phi = 0.75
                Encasement = EncasementVol.PS_14
                Title = "Prestressed 14 Inch"
            Case "PS_16"
                rng_Anchor = Results.Range("Anchor_PS_16")
                Pn = 146
                Phi = 0.75
                Encasement = EncasementVol.PS_16
                Title = "Prestressed 16 Inch"
            Case "CIP_14"
                rng_Anchor = Results.Range("Anchor_CIP_14")
                Pn = 119
                Phi = 0.8
                Encasement = EncasementVol.CIP_14
                Title = "Cast In Place 14 Inch"
            Case "CIP_16"
                rng_Anchor = Results.Range("Anchor_CIP_16")
                Pn = 137
                Phi = 0.8
                Encasement = EncasementVol.CIP_16
                Title = "Cast In Place 16 Inch"
        End Select

        ' Example for size 10x42 with volume 1.4: 1.4 × 27 = 37.8, × 0.15 = 5.67, × 1.25 = 7.0875
        ' per pile.
        DL_Encasement = Encasement * 27 * 0.15 * 1.25
        Title += " Piles (Pn= " & Pn & " Kips, Phi = " & Phi & ")"
        Title += " -- " & CapType & " Cap -- " & RdwyWidth & " ft Roadway"
        ' Item(1, 1) is the anchor's top-left cell, and the title goes three rows above it.
        rng_data = rng_Anchor.Item(1, 1).Offset(-3, 0)
        rng_data.Value = Title

        ' With a 40 ft roadway CapLth is 43.1667.
        CapLth = RdwyWidth + 3.1667
        For Skew = 0 To 45 Step 15
            ' Reac has upper bounds 9 and 3, but only its first 9 rows and 3 columns are filled
            ' and written. It is reallocated for each skew, so no row carries over.
            ReDim Reac(9, 3)
            Row = 1
            For SpanLth = 70 To 150 Step 10
                SlabDepth = IntrinsicFunctions.GetSlabDepth(SpanLth)
                LoadCase = "Anchor_LL_" & CStr(SpanLth)
                rng_data = Reactions.Range(LoadCase)
                ' The live load reaction is the cell one row below and four columns right of that
                ' span's Anchor_LL_ cell, scaled by 2.55.
                LL_Reac = rng_data.Offset(1, 4).Value
                LL_Reac = LL_Reac * 2.55

                rng_data = Reactions.Range("Anchor_UDL")
                ' Searches the nine columns of the Anchor_UDL header row for the current span and
                ' takes the value two rows below. If no column matches, UDL_Reac keeps the
                ' previous span's value.
                For i As Integer = 0 To 8
                    If rng_data.Offset(0, i).Value = SpanLth Then
                        UDL_Reac = rng_data.Offset(2, i).Value
                        Exit For
                    End If
                Next

                R_DC = SlabDepth / 12 * CapLth * 0.15
                R_DW = 1.17
                DL_Slab = R_DC + R_DW
                H_Factor = RdwyWidth * 0.02
                H_Reac = H_Factor * UDL_Reac
                ' Example at 0 degrees with CapLth 43.1667: 43.1667 − 0.3333 − 3 = 39.8333,
                ' CapArea = 119.5 + 7.0686 = 126.5686, weight 18.985. At 45 degrees the length is
                ' divided by 0.7071 and becomes 56.33.
                CapLth_Skew = (CapLth - 1 / 3 - 3) / Math.Cos(Skew * Math.PI / 180)
                CapArea = CapLth_Skew * 3 + Math.PI * 2.25
                PileBentCapWt = CapArea * 0.15

                ' A non-monolithic cap triples the weight and adds CapArea × 0.378 × 0.15. In the
                ' 0 degree example this gives 56.956 + 7.177 = 64.133.
                If CapType = "Non-Monolithic" Then
                    ExcessConcCapWt = CapArea * 0.378 * 0.15
                    PileBentCapWt = PileBentCapWt * 3
                    PileBentCapWt = PileBentCapWt + ExcessConcCapWt
                End If

                ' final reaction on 1.25DL + 1.5H + 1.75LL
                DL_Reac = DL_Slab * UDL_Reac
                TotalDL_Reac = DL_Reac + PileBentCapWt
                FactoredReac = TotalDL_Reac * 1.25 + H_Reac * 1.5 + LL_Reac * 1.75
                ' The divisor is Phi × Pn less one pile's encasement load. Int plus one rounds the
                ' quotient up, so 6.95 gives 7 and an exact 7.0 gives 8. Example for 10x42: 0.7 ×
                ' 154 − 7.0875 = 100.7125.
                N_Piles = FactoredReac / (Phi * Pn - DL_Encasement)
                N_Piles = Int(N_Piles) + 1
                ' The stored reaction includes the encasement load of every pile just counted.
                FactoredReac = FactoredReac + DL_Encasement * N_Piles
                ' Spacing is the clear length split into N_Piles − 1 gaps. With CapLth 43.1667 at
                ' 0 degrees, 38.5001 over 7 piles gives 6.4167.
                X = (CapLth - 4.6666) / Math.Cos(Skew * Math.PI / 180)
                PileSpcg = X / (N_Piles - 1)
                Reac(Row - 1, 0) = FactoredReac
                Reac(Row - 1, 1) = PileSpcg
                Reac(Row - 1, 2) = N_Piles
                Row = Row + 1
            Next
            ' After each skew the target moves three columns right, so skews 0, 15, 30 and 45
            ' occupy columns 1–3, 4–6, 7–9 and 10–12 of the block.
            rng_Results.Resize(9, 3).Value = Reac
            rng_Results = rng_Results.Offset(0, 3)
        Next

        ' UpdateMaxPileSpcgs reads columns 10–12 of the block just written, so it must run after
        ' the skew loop.
        UpdateMaxPileSpcgs(PileSize)
    End Sub

    ''' <summary>
    ''' For each span, computes a factored distributed load Wu and the cap's moment capacity PhiMn,
    ''' then MaxSpcg = sqrt(PhiMn × 12 / Wu) / 2. The negative-moment pass fills MaxSpcgs_NegMoment
    ''' and the positive-moment pass fills MaxSpcgs_PosMoment, one row per span.
    ''' </summary>
    Private Sub MaxSpcg_InteriorPileRemoved(CapType)
        Dim BarDia1, BarDia2, BarDia3, BarArea, PhiMn, LL_DF, row_offset, ColNum, SlabDepth, SpanLth, LL_Reac, UDL_Reac
        Dim Dist1, Dist2, Dist3, CentroidFromTop, TotalDepth, Area1, Area2, Area3, vSkew, LoadCase, CapLth_Skew, CapArea, SpcgLth, MomentCase
        Dim R_DC, R_DW, DL_Reac, H_Reac, PileOffset, CapWt, Wu, R_LL, ExcessConcCapWt, BarNum, Bar1Num, Bar2Num, Bar3Num, MaxSpcg, RdwyWidth
        Dim bp As BarPropertiesClass
        Dim wb As Excel.Workbook = XL.ActiveWorkbook
        Dim rng_data, rng_MaxSpcgs As Excel.Range
        Dim Reactions, res, MaxPileSpcgs As Excel.Worksheet

        For Each ws As Excel.Worksheet In wb.Sheets
            Select Case ws.CodeName
                Case "Reactions" : Reactions = ws
                Case "Results" : res = ws
                Case "MaxPileSpcgs" : MaxPileSpcgs = ws
            End Select
        Next

        RdwyWidth = res.Range("RdwyWidth").Value
        SpcgLth = RdwyWidth + 3.1667

        ' Pass 1 is negative moment and pass 2 positive. MomentCase selects both the target range
        ' and the reinforcement layout below.
        For MaxSpacing_NegativeMoment_PositiveMoment As Integer = 1 To 2
            With MaxPileSpcgs
                If MaxSpacing_NegativeMoment_PositiveMoment = 1 Then
                    MomentCase = "Negative Moment"
                    rng_MaxSpcgs = .Range("MaxSpcgs_NegMoment")
                End If
                If MaxSpacing_NegativeMoment_PositiveMoment = 2 Then
                    MomentCase = "Positive Moment"
                    rng_MaxSpcgs = .Range("MaxSpcgs_PosMoment")
                End If
            End With

            row_offset = 0
            For SpanLth = 70 To 150 Step 10
                row_offset = row_offset + 1
                SlabDepth = IntrinsicFunctions.GetSlabDepth(SpanLth)
                LoadCase = "Anchor_LL_" & CStr(SpanLth)
                rng_data = Reactions.Range(LoadCase)
                LL_Reac = rng_data.Offset(1, 4).Value
                ' Here the live load reaction is scaled by 1.2 rather than the 2.55 used for pile
                ' reactions.
                LL_Reac = LL_Reac * 1.2

                rng_data = Reactions.Range("Anchor_UDL")
                For ColNum = 0 To 8
                    If rng_data.Offset(0, ColNum).Value = SpanLth Then
                        UDL_Reac = rng_data.Offset(2, ColNum).Value
                        Exit For
                    End If
                Next
                ' ColNum is reset because the UDL search above reused it as a column index.
                ColNum = 0

                For vSkew = 0 To 45 Step 15
                    ColNum = ColNum + 2
                    LL_DF = InteriorStrip.LiveLoadDFClass.LiveLoadDF(IntrinsicFunctions.GetSpanLths(SpanLth)(0), SpcgLth)
                    ' The live load reaction is divided by the distribution factor for the first
                    ' value from GetSpanLths and the full spacing length. Each load term is also
                    ' multiplied by the cosine of the skew.
                    R_LL = LL_Reac / LL_DF * Math.Cos(vSkew * Math.PI / 180)
                    R_DC = SlabDepth / 12 * 0.15 * UDL_Reac * Math.Cos(vSkew * Math.PI / 180)
                    R_DW = 1.17 / SpcgLth * UDL_Reac * Math.Cos(vSkew * Math.PI / 180)
                    PileOffset = 0.02 * UDL_Reac * Math.Cos(vSkew * Math.PI / 180)
                    CapLth_Skew = (SpcgLth - 1 / 3 - 3) / Math.Cos(vSkew * Math.PI / 180)
                    CapArea = CapLth_Skew * 3 + Math.PI * 2.25
                    ' Dividing by CapLth_Skew turns the total cap weight into weight per unit of
                    ' skewed cap length.
                    CapWt = CapArea * 0.15 / CapLth_Skew
                    DL_Reac = R_DC + R_DW + CapWt

                    If CapType = "Non-Monolithic" Then
                        ExcessConcCapWt = CapArea * 0.378 * 0.15 / CapLth_Skew
                        DL_Reac = DL_Reac + ExcessConcCapWt
                    End If
                    H_Reac = PileOffset
                    Wu = DL_Reac * 1.25 + H_Reac * 1.5 + R_LL * 1.75

                    ' Monolithic caps use fixed bar layouts looked up through GetBarProps.
                    ' Non-monolithic caps use a fixed steel area of 4 at depth 32.6875 for either
                    ' moment case.
                    Select Case CapType
                        Case "Monolithic"
                            Select Case MomentCase
                                Case "Positive Moment"
                                    BarNum = 10
                                    Bar1Num = 4
                                    bp = IntrinsicFunctions.GetBarProps(BarNum)
                                    Area1 = bp.Area
                                    BarDia1 = bp.Dia
                                    Area1 = Area1 * Bar1Num
                                    BarArea = Area1
                                    SlabDepth = IntrinsicFunctions.GetSlabDepth(SpanLth)
                                    TotalDepth = SlabDepth + 12
                                    CentroidFromTop = TotalDepth - 1.5 - 0.625 - BarDia1 / 2
                                Case "Negative Moment"
                                    BarNum = 6
                                    Bar1Num = 3
                                    bp = IntrinsicFunctions.GetBarProps(BarNum)
                                    Area1 = bp.Area
                                    BarDia1 = bp.Dia
                                    BarNum = 10
                                    Bar2Num = 4
                                    bp = IntrinsicFunctions.GetBarProps(BarNum)
                                    Area2 = bp.Area
                                    BarDia2 = bp.Dia
                                    BarNum = 5
                                    Bar3Num = 3
                                    bp = IntrinsicFunctions.GetBarProps(BarNum)
                                    Area3 = bp.Area
                                    BarDia3 = bp.Dia
                                    ' Layers 1 and 3 have their areas scaled by the cosine of the
                                    ' skew. The depth passed to GetPhiMn is the area-weighted mean
                                    ' of the three layer depths measured from the top.
                                    Area1 = Area1 * (Bar1Num * Math.Cos(vSkew * Math.PI / 180))
                                    Area2 = Area2 * Bar2Num
                                    Area3 = Area3 * (Bar3Num * Math.Cos(vSkew * Math.PI / 180))
                                    BarArea = Area1 + Area2 + Area3
                                    SlabDepth = IntrinsicFunctions.GetSlabDepth(SpanLth)
                                    TotalDepth = SlabDepth + 12
                                    Dist1 = 14.25 + BarDia1 / 2
                                    Dist2 = TotalDepth - 5.5 - 0.625 - BarDia2 / 2
                                    Dist3 = TotalDepth - 2.75 - BarDia3 * 1.5
                                    CentroidFromTop = Dist1 * Area1 + Dist2 * Area2 + Dist3 * Area3
                                    CentroidFromTop = CentroidFromTop / BarArea
                            End Select
                        Case "Non-Monolithic"
                            BarArea = 4
                            CentroidFromTop = 32.6875
                    End Select

                    ' Example: with PhiMn 1000 and Wu 12, PhiMn × 12 / Wu = 1000, its square root
                    ' is 31.62, and MaxSpcg is 15.81.
                    PhiMn = IntrinsicFunctions.GetPhiMn(bw, CentroidFromTop, BarArea, fc, fy)
                    If MomentCase = "Negative Moment" Then
                        MaxSpcg = Math.Sqrt(PhiMn * 12 / Wu) / 2
                    ElseIf MomentCase = "Positive Moment" Then
                        MaxSpcg = Math.Sqrt(PhiMn * 12 / Wu) / 2
                    End If
                    ' Only the 45 degree result is written, to column 1 of the span's row; results
                    ' for smaller skews are not stored.
                    If vSkew = 45 Then rng_MaxSpcgs(row_offset, 1).Value = MaxSpcg
                Next
            Next
        Next
    End Sub

    ''' <summary>
    ''' For each span, steps a trial dimension from 8 down to 3 by 0.1 until the MaxSpcg_Exterior
    ''' sheet's Mu cell falls below PhiMn. PhiMn comes from the three bar layers listed on that
    ''' sheet. The span inputs are written beside the result.
    ''' </summary>
    Private Sub MaxSpcg_ExteriorPileRemoved()
        Dim SpanLth, SlabDepth, UDL_Reac, LL_Reac1, LL_Reac2, Dist1, Dist2, Dist3, CentroidFromTop, TotalDepth, Area1, Area2, Area3, Skew, row_offset
        Dim BarArea, PhiMn, PileDepDim, M_u, BarDia1, BarDia2, BarDia3, Bar1Count, Bar2Count, Bar3Count, BarNum, NumBars
        Dim bp As BarPropertiesClass
        Dim wb As Excel.Workbook = XL.ActiveWorkbook
        Dim rng_nStrand, rng_BarNum, rng_NumBars As Excel.Range
        Dim reac, max_spcgs_Ext As Excel.Worksheet
        Dim rng_Lth, rng_PhiMn, rng_Mu As Excel.Range

        For Each ws As Excel.Worksheet In wb.Sheets
            Select Case ws.CodeName
                Case "Reactions" : reac = ws
                Case "MaxSpcg_Exterior" : max_spcgs_Ext = ws
            End Select
        Next

        Skew = max_spcgs_Ext.Range("Skew").Value

        ' The bar numbers and counts come from the three cells below Anchor_BarNum and
        ' Anchor_NumBars. Row 1 feeds layer 1, row 2 layer 2 and row 3 layer 3.
        rng_nStrand = max_spcgs_Ext.Range("Anchor_BarNum").Offset(1, 0)
        rng_BarNum = IntrinsicFunctions.GetRange(rng_nStrand, 3, 1)
        rng_nStrand = max_spcgs_Ext.Range("Anchor_NumBars").Offset(1, 0)
        rng_NumBars = IntrinsicFunctions.GetRange(rng_nStrand, 3, 1)

        ' bar 1
        BarNum = rng_BarNum.Value2(1, 1)
        NumBars = rng_NumBars.Value2(1, 1)
        bp = IntrinsicFunctions.GetBarProps(BarNum)
        Area1 = bp.Area
        BarDia1 = bp.Dia
        Bar1Count = NumBars

        ' bar 2
        BarNum = rng_BarNum.Value2(2, 1)
        NumBars = rng_NumBars.Value2(2, 1)
        bp = IntrinsicFunctions.GetBarProps(BarNum)
        Area2 = bp.Area
        BarDia2 = bp.Dia
        Bar2Count = NumBars

        ' bar 3
        BarNum = rng_BarNum.Value2(3, 1)
        NumBars = rng_NumBars.Value2(3, 1)
        bp = IntrinsicFunctions.GetBarProps(BarNum)
        Area3 = bp.Area
        BarDia3 = bp.Dia
        Bar3Count = NumBars

        ' Layers 1 and 3 are scaled by the cosine of the sheet's skew. This is done once, outside
        ' the span loop, because the skew does not change per span.
        Area1 = Area1 * (Bar1Count * Math.Cos(Skew * Math.PI / 180))
        Area2 = Area2 * Bar2Count
        Area3 = Area3 * (Bar3Count * Math.Cos(Skew * Math.PI / 180))
        BarArea = Area1 + Area2 + Area3

        For SpanLth = 70 To 150 Step 10
            row_offset = row_offset + 1
            SlabDepth = IntrinsicFunctions.GetSlabDepth(SpanLth)
            TotalDepth = SlabDepth + 12
            Dist1 = 14.25 + BarDia1 / 2
            Dist2 = TotalDepth - 5.5 - 0.625 - BarDia2 / 2
            Dist3 = TotalDepth - 2.75 - BarDia3 * 1.5
            CentroidFromTop = Dist1 * Area1 + Dist2 * Area2 + Dist3 * Area3
            CentroidFromTop = CentroidFromTop / BarArea

            ' Here the UDL value is taken by position rather than searched for, so Anchor_UDL's
            ' columns must be in span order 70, 80, … 150.
            UDL_Reac = reac.Range("Anchor_UDL").Offset(2, row_offset - 1).Value
            With reac.Range("Anchor_LL_" & SpanLth)
                LL_Reac1 = .Offset(2, 1).Value
                LL_Reac2 = .Offset(2, 2).Value
            End With

            With max_spcgs_Ext.Range("Anchor_Table")
                .Offset(row_offset, 0).Value = SpanLth
                .Offset(row_offset, 2).Value = SlabDepth
                .Offset(row_offset, 3).Value = UDL_Reac
                .Offset(row_offset, 4).Value = LL_Reac1
                .Offset(row_offset, 5).Value = LL_Reac2
            End With

            PhiMn = IntrinsicFunctions.GetPhiMn(bw, CentroidFromTop, BarArea, fc, fy)
            With max_spcgs_Ext
                rng_Lth = .Range("Anchor_Lth")
                rng_PhiMn = .Range("Anchor_PhiMn")
                rng_Mu = .Range("Anchor_Mu")
            End With

            ' Each trial value is written to the Anchor_Lth column and the Mu cell in that row is
            ' read straight back, so Mu comes from the sheet's formulas. PhiMn is written only
            ' when a trial makes Mu smaller; if none does, nothing is written.
            For PileDepDim = 8 To 3 Step -0.1
                rng_Lth.Offset(row_offset, 0).Value = PileDepDim
                M_u = rng_Mu.Offset(row_offset, 0).Value
                If M_u < PhiMn Then
                    rng_PhiMn.Offset(row_offset, 0).Value = PhiMn
                    Exit For
                End If
            Next
        Next
    End Sub
    ''' <summary>
    ''' Turns screen updating off, then recomputes the interior-pile-removed spacings and the nine
    ''' pile sizes in order. CIP_16 runs last, and that is when UpdateMaxPileSpcgs writes the table
    ''' titles.
    ''' </summary>
    Private Sub UpdatePileBentResults()
        Dim vPileSize, CapType
        Dim wb As Excel.Workbook = XL.ActiveWorkbook
        XL.ScreenUpdating = False

        Dim reac, res As Excel.Worksheet
        For Each ws As Excel.Worksheet In wb.Sheets
            Select Case ws.CodeName
                Case "Results" : res = ws
                Case "Reactions" : reac = ws
            End Select
        Next
        CapType = res.Range("CapType").Value

        MaxSpcg_InteriorPileRemoved(CapType)

        For vNth_Pile As Integer = 1 To 9
            Select Case vNth_Pile
                Case 1 : vPileSize = "10x42"
                Case 2 : vPileSize = "10x57"
                Case 3 : vPileSize = "12x53"
                Case 4 : vPileSize = "14x73"
                Case 5 : vPileSize = "14x89"
                Case 6 : vPileSize = "PS_14"
                Case 7 : vPileSize = "PS_16"
                Case 8 : vPileSize = "CIP_14"
                Case 9 : vPileSize = "CIP_16"
            End Select
            ComputeFactoredPileReactions(vPileSize)
        Next
        XL.ScreenUpdating = True

    End Sub
    ''' <summary>
    ''' Copies one size's 45 degree results from Results to MaxPileSpcgs. Reactions (block column
    ''' 10) go across one row with pile counts (column 12) below them. Pile counts and spacings
    ''' (column 11) then go down two columns, two rows below the size's anchor, and spacings over 8
    ''' are flagged.
    ''' </summary>
    Private Sub UpdateMaxPileSpcgs(PileSize As Object)
        Dim Title_UltLoad, Title_NumPiles As String
        Dim CapType, CellValue, MaxCellValue, SpcgLth, rng_AnchorBarProps, NumPiles, RdwyWidth
        Dim wb As Excel.Workbook = XL.ActiveWorkbook
        Dim Results, MaxPileSpcgs As Excel.Worksheet
        Dim rng, rng_MaxSp_Reac, rng_MaxSpc_ExcessBarLth, rng_MaxSp_MinPileReq As Excel.Range

        For Each ws1 As Excel.Worksheet In wb.Sheets
            Select Case ws1.CodeName
                Case "Results" : Results = ws1
                Case "MaxPileSpcgs" : MaxPileSpcgs = ws1
            End Select
        Next
        With Results
            RdwyWidth = Val(.Range("RdwyWidth").Value)
            CapType = .Range("CapType").Value
        End With
        SpcgLth = RdwyWidth + 3.1667

        rng_AnchorBarProps = "Anchor_" & PileSize
        With Results
            rng = .Range(rng_AnchorBarProps).Offset(0, 9)
            rng_MaxSp_Reac = IntrinsicFunctions.GetRange(rng, 9, 1)
            rng_MaxSp_MinPileReq = IntrinsicFunctions.GetRange(rng.Offset(0, 1), 9, 1)
            rng_MaxSpc_ExcessBarLth = IntrinsicFunctions.GetRange(rng.Offset(0, 2), 9, 1)
        End With
        With MaxPileSpcgs
            Select Case PileSize
                ' The horizontal copy starts two columns right of a range named by size, with an
                ' HP_ prefix for the steel sizes. The vertical copy below uses the Anchor_ name
                ' instead.
                Case "10x42" : rng = .Range("HP_10x42").Offset(0, 2)
                Case "10x57" : rng = .Range("HP_10x57").Offset(0, 2)
                Case "12x53" : rng = .Range("HP_12x53").Offset(0, 2)
                Case "14x73" : rng = .Range("HP_14x73").Offset(0, 2)
                Case "14x89" : rng = .Range("HP_14x89").Offset(0, 2)
                Case "PS_14" : rng = .Range("PS_14").Offset(0, 2)
                Case "PS_16" : rng = .Range("PS_16").Offset(0, 2)
                Case "CIP_14" : rng = .Range("CIP_14").Offset(0, 2)
                Case "CIP_16" : rng = .Range("CIP_16").Offset(0, 2)
            End Select
        End With

        For i As Integer = 1 To 9
            rng.Offset(0, i - 1).Value = rng_MaxSp_Reac.Item(i).Value
            rng.Offset(1, i - 1).Value = rng_MaxSpc_ExcessBarLth.Item(i).Value
        Next

        rng = MaxPileSpcgs.Range(rng_AnchorBarProps)
        rng = rng.Offset(2, 0)
        rng.Resize(9, 1).Value2 = rng_MaxSpc_ExcessBarLth.Value2
        rng.Offset(0, 1).Resize(9, 1).Value2 = rng_MaxSp_MinPileReq.Value2

        ' Each row's spacing is compared with 8, and both cap types use the same limit and
        ' replacements. A row over the limit turns red and is set to 9 piles and 7.51; other rows
        ' are reset to black.
        For i As Integer = 1 To 9
            CellValue = rng.Offset(i - 1, 1).Value
            If CapType = "Monolithic" Then
                NumPiles = 9
                MaxCellValue = 8
            ElseIf CapType = "Non-Monolithic" Then
                NumPiles = 9
                MaxCellValue = 8
            End If

            With rng
                .Offset(i - 1, 0).Font.Color = Color.Black
                .Offset(i - 1, 1).Font.Color = Color.Black
                If CellValue > MaxCellValue Then
                    .Offset(i - 1, 0).Font.Color = Color.Red
                    .Offset(i - 1, 1).Font.Color = Color.Red
                    .Offset(i - 1, 0).Value = NumPiles
                    .Offset(i - 1, 1).Value = 7.51
                End If
            End With
        Next

        ' The titles are written only for the final size of the update loop.
        If PileSize = "CIP_16" Then
            Title_UltLoad = "*Factored Pier Loads and Number of Piles - "
            Title_UltLoad &= CapType & " Cap - " & RdwyWidth & "' Roadway"
            MaxPileSpcgs.Range("Title_UltLoad").Value = Title_UltLoad

            Title_NumPiles = "*Required Num of Piles and Spacings - "
            Title_NumPiles &= CapType & " Cap - " & RdwyWidth & "' Roadway"
            MaxPileSpcgs.Range("Title_NumPiles").Value = Title_NumPiles
        End If

    End Sub
    ''' <summary>
    ''' For each pile size and skew, reads the 45 degree reactions (block column 10) and that skew's
    ''' pile counts. Any count below the skew's minimum is raised, and the encasement of the added
    ''' piles is added to the reaction. Both are written to FactoredLoads three rows below the
    ''' matching anchor.
    ''' </summary>
    Private Sub UpdateFactoredLoads()
        Dim EncasementVol As New EncasementConcVol()
        Dim vData, vNumPiles, Added_Piles, vPileSize, vCapType, vRdwyWidth, TableTitle, MinNumPiles, vBars
        Dim wb As Excel.Workbook = XL.ActiveWorkbook
        Dim Anchor, rng_vData As Excel.Range
        Dim Results, fctr_loads As Excel.Worksheet

        For Each ws As Excel.Worksheet In wb.Sheets
            Select Case ws.CodeName
                Case "Results" : Results = ws
                Case "FactoredLoads" : fctr_loads = ws
            End Select
        Next

        With Results
            vCapType = .Range("CapType").Value
            vRdwyWidth = .Range("RdwyWidth").Value
        End With

        Dim vSkew, MinSpcg
        For vNth_Pile As Integer = 1 To 9
            Select Case vNth_Pile
                Case 1 : vPileSize = "10x42" : vBars = EncasementVol.HP_10x43
                Case 2 : vPileSize = "10x57" : vBars = EncasementVol.HP_10x57
                Case 3 : vPileSize = "12x53" : vBars = EncasementVol.HP_12x53
                Case 4 : vPileSize = "14x73" : vBars = EncasementVol.HP_14x73
                Case 5 : vPileSize = "14x89" : vBars = EncasementVol.HP_14x89
                Case 6 : vPileSize = "PS_14" : vBars = EncasementVol.PS_14
                Case 7 : vPileSize = "PS_16" : vBars = EncasementVol.PS_16
                Case 8 : vPileSize = "CIP_14" : vBars = EncasementVol.CIP_14
                Case 9 : vPileSize = "CIP_16" : vBars = EncasementVol.CIP_16
            End Select

            ' Multiplying by 5.0625 (27 × 0.15 × 1.25) gives the same per-pile encasement load
            ' used in ComputeFactoredPileReactions. Example for 10x42: 1.4 × 5.0625 = 7.0875.
            vBars = vBars * 5.0625
            vPileSize = "Anchor_" & vPileSize
            Anchor = Results.Range(vPileSize)
            rng_vData = fctr_loads.Range(vPileSize).Offset(3, 0)
            Dim SpcgLth, ClearLth
            Dim Bool As Boolean = False
            ' Each of the nine sizes sets Bool, so the spacing check runs for all of them. The
            ' minimum is 2.5 for the three smallest HP sizes, 2.9167 for the 14 inch sizes, and
            ' 3.3333 for PS_16 and CIP_16.
            Select Case vPileSize
                Case "Anchor_10x42", "Anchor_10x57", "Anchor_12x53"
                    MinSpcg = 2.5
                    Bool = True
                Case "Anchor_14x73", "Anchor_14x89", "Anchor_PS_14", "Anchor_CIP_14"
                    MinSpcg = 2.9167
                    Bool = True
                Case "Anchor_PS_16", "Anchor_CIP_16"
                    MinSpcg = 3.3333
                    Bool = True
            End Select

            For LoadCase As Integer = 1 To 4
                vSkew = (LoadCase - 1) * 15
                Select Case LoadCase
                    ' The minimum count grows with skew: 7 at 0 and 15 degrees, 8 at 30, and 9 at
                    ' 45.
                    Case 1, 2 : MinNumPiles = 7
                    Case 3 : MinNumPiles = 8
                    Case 4 : MinNumPiles = 9
                End Select
                ' Item(1, LoadCase × 3) is 1-based within the anchor, so skews 0, 15, 30 and 45
                ' read block columns 3, 6, 9 and 12, the pile-count columns.
                vNumPiles = Anchor(1, LoadCase * 3).Resize(9, 1).Value2
                ' vData is read again for each skew, so encasement added for one skew does not carry
                ' into the next.
                vData = Anchor.Offset(0, 9).Resize(9, 1).Value2

                For i As Integer = 1 To 9
                    ' Example: a count of 5 at 30 degrees adds 3 piles and 3 × vBars to that row's
                    ' reaction.
                    If vNumPiles(i, 1) < MinNumPiles Then
                        Added_Piles = MinNumPiles - vNumPiles(i, 1)
                        vData(i, 1) += vBars * Added_Piles
                        vNumPiles(i, 1) = MinNumPiles
                    End If
                    If Bool = True Then
                        SpcgLth = vRdwyWidth + 3.1667
                        ' Example for a 40 ft roadway at 0 degrees: ClearLth is 38.5001, so 9
                        ' piles give 4.81 and pass every minimum. When a row fails, its count cell
                        ' becomes the text N.A., while vData keeps the reaction.
                        ClearLth = (SpcgLth - 4.6666) / Math.Cos(vSkew * Math.PI / 180)
                        If ClearLth / (vNumPiles(i, 1) - 1) < MinSpcg Then vNumPiles(i, 1) = "N.A."
                    End If
                Next

                ' The reaction column is rewritten in the same place for each skew, while the
                ' counts go LoadCase columns to its right.
                rng_vData.Resize(9, 1).Value = vData
                rng_vData.Offset(0, LoadCase).Resize(9, 1).Value = vNumPiles
            Next
        Next

        TableTitle = "*Factored Loads And Number Of Piles - "
        TableTitle &= vCapType & " - "
        TableTitle &= vRdwyWidth & "' Roadway"
        fctr_loads.Range("TableTitle_FctrdLoads").Value = TableTitle

        ' Rebuilds the spacing table last, so it reflects the new roadway width.
        UpdateSpcgsFtInchesTable()
    End Sub
    ''' <summary>
    ''' Builds spacings in feet and inches for 7 through 22 piles (16 rows) at skews 0, 15, 30 and
    ''' 45 degrees, rounded to the fraction named in NearestInch. The table is written to
    ''' PileSpcgTable under a title naming the roadway width.
    ''' </summary>
    Private Sub UpdateSpcgsFtInchesTable()
        Dim row_count, col_SpcgLth
        Dim Spacing_Arr(17, 4)
        Dim TableTitle_PileSpcg, vPileSpcg, SpcgLth, N_Piles, NearestInch, RdwyWidth
        Dim rng_PileSpcgTable As Excel.Range
        Dim RoundedDimAmt As IntrinsicFunctions.RoundToNearest
        Dim FactoredLoads, Results As Excel.Worksheet
        Dim wb As Excel.Workbook = XL.ActiveWorkbook

        For Each ws As Object In wb.Sheets
            If ws.CodeName = "Results" Then
                Results = ws
            ElseIf ws.CodeName = "FactoredLoads" Then
                FactoredLoads = ws
            End If
        Next

        RdwyWidth = Results.Range("RdwyWidth").Value
        TableTitle_PileSpcg = "Pile Spacing - " & RdwyWidth & "' Roadway Width"
        FactoredLoads.Range("TableTitle_PileSpcg").Value = TableTitle_PileSpcg

        rng_PileSpcgTable = FactoredLoads.Range("PileSpcgTable")
        NearestInch = FactoredLoads.Range("NearestInch").Value
        ' NearestInch text other than these five leaves RoundedDimAmt at the enum's default value.
        Select Case NearestInch
            Case "Sixteenth" : RoundedDimAmt = IntrinsicFunctions.RoundToNearest.Sixteenth
            Case "Eighth" : RoundedDimAmt = IntrinsicFunctions.RoundToNearest.Eighth
            Case "Quarter" : RoundedDimAmt = IntrinsicFunctions.RoundToNearest.Quarter
            Case "Half" : RoundedDimAmt = IntrinsicFunctions.RoundToNearest.Half
            Case "Whole" : RoundedDimAmt = IntrinsicFunctions.RoundToNearest.Whole
        End Select

        SpcgLth = RdwyWidth + 3.1667
        For N_Piles = 7 To 22 Step 1
            row_count = row_count + 1
            col_SpcgLth = 1
            For vDeg As Integer = 0 To 45 Step 15
                ' Example for a 40 ft roadway with 7 piles at 0 degrees: (43.1667 − 4.6666) / 6 =
                ' 6.4167 ft before conversion.
                vPileSpcg = (SpcgLth - 4.6666) / Math.Cos(vDeg * Math.PI / 180)
                Spacing_Arr(row_count - 1, col_SpcgLth - 1) = IntrinsicFunctions.DecimalToFeetInches(vPileSpcg / (N_Piles - 1), RoundedDimAmt)
                col_SpcgLth = col_SpcgLth + 1
            Next
        Next

        ' These cells are 7 piles at 30 and 45 degrees and 8 piles at 45, the counts below the
        ' minimums enforced in UpdateFactoredLoads.
        Spacing_Arr(0, 2) = "N.A."
        Spacing_Arr(0, 3) = "N.A."
        Spacing_Arr(1, 3) = "N.A."

        ' Spacing_Arr is 18 by 5, but only 16 rows and 4 columns are filled. The 17 by 4 write
        ' takes its top-left part, so the 17th row is written empty.
        rng_PileSpcgTable.Resize(17, 4).Value = Spacing_Arr

    End Sub
    ''' <summary>
    ''' Holds the encasement volume for each pile size. Both callers turn a volume into a per-pile
    ''' load with the factor 5.0625, so changing a value moves the pile counts and reactions
    ''' together.
    ''' </summary>
    Public Class EncasementConcVol
        Public Sub New()

        End Sub
        ''' <summary>
        ''' This property supplies the 10x42 pile size in both callers.
        ''' </summary>
        Public Property HP_10x43 As Object = 1.4
        Public Property HP_10x57 As Object = 1.38
        Public Property HP_12x53 As Object = 2.02
        Public Property HP_14x73 As Object = 3.17
        Public Property HP_14x89 As Object = 3.15
        Public Property PS_14 As Object = 2.01
        Public Property PS_16 As Object = 2.62
        Public Property CIP_14 As Object = 1.82
        Public Property CIP_16 As Object = 2.35

    End Class
End Class
