' Computes factored slab moments and a reinforcement summary for each w from 70 to 150 in steps of
' 10, through the workbook sheets reached via Tab. PopulateUltimateMoments reads the live load
' envelope and temperature moment blocks, adds dead load terms derived from slab depth and
' BridgeWidth, and writes positive and negative ultimate moments. PopulateSummaryTable runs the
' bar cutoff routines for each w and writes the formatted results into one summary column per w.
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel
Imports UtilityClassLibrary

Partial Public Class InteriorStrip

    ' Slab Strip Design Parameters

#Region "Moments"

    ''' <summary>
    ''' Each w has two 11-row blocks, read at row offsets 1 and 12 through r. Only the live load and
    ''' output ranges are chosen by w; the Mmax_TU and Mmin_TU rows are the same for every w.
    ''' </summary>
    Private Sub PopulateUltimateMoments()
        Dim SDH As Double
        Dim SW As Double
        Dim X As Double
        Dim SlabDepth, r As Object
        Dim M_SDH, M_SW, M_LL_Pos, M_LL_Neg, Neg_Unfact, Pos_Unfact, Mu_pos, Mu_neg As Object
        Dim LL_Env, DL_MinDFs, DL_MaxDFs, M_MinDFs, M_MaxDFs As Range
        Dim MaxMoments, MinMoments, UltMoments, DL_Moments As Range
        ' Ultimate Moment Table
        For w = 70 To 150 Step 10
            SlabDepth = GetSlabDepth(w)
            ' For example, an 18 in. slab gives 18/12*0.15 = 0.225 before the BridgeWidth term is
            ' added.
            SDH = SlabDepth / 12 * 0.15 'ft. (Transverse Concrete Area, e.g, Wsw, Beam Self-weight)
            SDH = SDH + 1.065 / BridgeWidth 'ft. (Stay-in-place Steel Forms 15 lb/ft2 + 2"CL Asphalt 150 lb/ft3)
            SW = 0.02 'ft. ------------------> (Barrier Weight 440 lb/Linear ft.)
            ' Both live load envelope values are divided by X, which comes from the first span
            ' length returned for w.
            X = LiveLoadDFClass.LiveLoadDF(GetSpanLths(w)(0), BridgeWidth)
            r = 1
            For s = 1 To 2
                ' Only r changes between passes of s, so the second pass reads and writes the next
                ' 11 rows of the same ranges.
                LL_Env = Tab.LLEnvelopes.Range("Lth_" & w).Cells(1, 1)
                DL_MinDFs = GetRange(LL_Env.Cells(r, 1), 11, 1)
                DL_MaxDFs = GetRange(LL_Env.Cells(r, 2), 11, 1)
                M_MinDFs = GetRange(LL_Env.Cells(r, 3), 11, 1)
                M_MaxDFs = GetRange(LL_Env.Cells(r, 4), 11, 1)
                MaxMoments = Tab.InteriorStrip.Range("Mmax_TU").Cells(1, 1)
                MinMoments = Tab.InteriorStrip.Range("Mmin_TU").Cells(1, 1)
                MaxMoments = GetRange(MaxMoments.Cells(r, 1), 11, 1)
                MinMoments = GetRange(MinMoments.Cells(r, 1), 11, 1)
                UltMoments = Tab.UltimateMoments.Range("Lth_" & w)
                DL_Moments = GetRange(UltMoments.Cells(r, 1), 11, 1)
                For q = 1 To 11
                    M_SDH = DL_MaxDFs.Value2(q, 1) * SDH 'ft-kip/ft.(SDH= Wsw*MaxDF)
                    M_SW = DL_MaxDFs.Value2(q, 1) * SW 'ft-kip/ft.(SW = Barrier Weight*MaxDF)
                    ' The positive moment uses the MinDFs column and Mmax_TU; the negative moment
                    ' uses MaxDFs and Mmin_TU.
                    M_LL_Pos = M_MinDFs.Value2(q, 1) / X 'ft-kip/ft. (M_LL = Positive Live Load Moment envelope - IM part)
                    M_LL_Neg = M_MaxDFs.Value2(q, 1) / X 'ft-kip/ft. (M_LL = Negative Live Load Moment envelope - IM part)
                    Pos_Unfact = MaxMoments.Value2(q, 1) 'ft.kip/ft. (Unfactored, undivided, uniform temperature moment)
                    Neg_Unfact = MinMoments.Value2(q, 1) 'ft.kip/ft. (Unfactored, undivided, uniform temperature moment)
                    ' Load factors are 1.25 on the SDH moment, 1.2 on the temperature moment and
                    ' 1.75 on live load; M_SW is scaled by bw and the whole sum by bw again.
                    Mu_pos = (M_SDH * 1.25 + M_SW * bw + Pos_Unfact * 1.2 + M_LL_Pos * 1.75) * bw
                    Mu_neg = (M_SDH * 1.25 + M_SW * bw + Neg_Unfact * 1.2 + M_LL_Neg * 1.75) * bw
                    ' The first output column copies the DL_MinDFs cell unchanged, next to the two
                    ' factored moments.
                    DL_Moments.Cells(q, 1).Value = DL_MinDFs.Cells(q, 1).Value
                    DL_Moments.Cells(q, 2).Value = Mu_pos
                    DL_Moments.Cells(q, 3).Value = Mu_neg
                Next
                r = r + 11
            Next
        Next
    End Sub
#End Region

#Region "Summary Table"
    ''' <summary>
    ''' Builds one summary column per w, so the nine values of w fill nine columns.
    ''' </summary>
    Private Sub PopulateSummaryTable()
        Dim LapLength As LapLthsClass
        Dim BarSet As Object
        Dim Col As Object
        Dim BarDim As BarCutOffsClass
        Dim SummaryTable As Range = Tab.Summary.Range("SummaryTable")
        XL.Application.ScreenUpdating = False
        Dim FirstCell, ColRange As Range
        For w = 70 To 150 Step 10
            ' Fresh objects for each w keep one w's cutoffs out of the next column.
            BarDim = New BarCutOffsClass
            LapLength = New LapLthsClass
            CutOffs_BottomBars(w, BarDim)
            CutOffs_TopBars_Abutment(w, BarDim)
            ' LapLength is passed only to this call, so the lap rows below read what it stores.
            CutOffs_TopBars_Piers(w, BarDim, LapLength)
            ' Col starts as an empty Object, so the first pass yields column 1.
            Col = Col + 1
            FirstCell = SummaryTable.Cells(1, Col)
            ColRange = GetRange(FirstCell, 16, 1)
            With ColRange
                BarSet = BarDim("BotBars_EndSpan")
                .Cells(1, 1).Value = FormatBarDim(BarSet("Bot_ES_A"))
                .Cells(2, 1).Value = FormatBarDim(BarSet("Bot_ES_B"))
                .Cells(3, 1).Value = FormatBarDim(BarSet("Bot_ES_C"))

                BarSet = BarDim("BotBars_MainSpan")
                .Cells(4, 1).Value = FormatBarDim(BarSet("Bot_MS_A"))
                .Cells(5, 1).Value = FormatBarDim(BarSet("Bot_MS_B"))
                .Cells(6, 1).Value = FormatBarDim(BarSet("Bot_MS_A"))

                BarSet = BarDim("TopBars_Abutments")
                .Cells(7, 1).Value = FormatBarDim(BarSet("Top_Abut_A"))

                BarSet = BarDim("TopBars_Piers_EndSpan")
                .Cells(8, 1).Value = FormatBarDim(BarSet("Top_ES_A"))
                .Cells(9, 1).Value = FormatBarDim(BarSet("Top_ES_B"))
                .Cells(10, 1).Value = FormatBarDim(BarSet("Top_ES_C"))

                BarSet = BarDim("TopBars_Piers_MainSpan")
                .Cells(11, 1).Value = FormatBarDim(BarSet("Top_MS_A"))
                .Cells(12, 1).Value = FormatBarDim(BarSet("Top_MS_B"))
                .Cells(13, 1).Value = FormatBarDim(BarSet("Top_MS_C"))

                ' The lap length entries are formatted the same way as the bar dimensions.
                .Cells(14, 1).Value = FormatBarDim(LapLength("Lap_ES_B"))
                .Cells(15, 1).Value = FormatBarDim(LapLength("Lap_ES_C"))
                .Cells(16, 1).Value = FormatBarDim(LapLength("Lap_MS_B"))

                BarSet = BarDim("BotBars_ExtLths")
                .Cells(17, 1).Value = FormatBarDim(BarSet("Bot_ES_Ext"))
                .Cells(18, 1).Value = FormatBarDim(BarSet("Bot_MS_Ext"))
            End With
        Next w
        ' Screen updating stays off while all the cells are written and is turned back on here.
        XL.Application.ScreenUpdating = True
    End Sub
#End Region


End Class
