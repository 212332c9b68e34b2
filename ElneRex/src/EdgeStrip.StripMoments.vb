Imports Microsoft.Office.Interop
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.ProgressBar

Partial Public Class EdgeStrip
    Private Sub PopulateEdgeStrip(BridgeLth As Double)
        'This subroutine populates the XL Results tab with the moments and shears output from the LLEnvelopes
        'tab of the workbook and makes necessary calculations
        'Necessary variables
        Dim MmaxPos_LanesList As New List(Of Double)
        Dim MmaxNeg_LanesList As New List(Of Double)
        Dim LLDF As Double
        Dim DesignTable As String
        Dim LoadingSheetCol As Integer
        Dim a, b, c, d As Double
        Dim i As Integer
        Dim BarSizes_End, BarSizes_Main, BarSizes_Pier, TopBarSizes_End, TopBarSizes_Main, TopBarSizes_Pier As Excel.Range

        'Fill in known terms on EdgeStrip tab including BridgeLth, fy, fc, covers, n, end/main span moment DFs, 
        'production truck reaction data (used to calc exterior beam reactions)
        'and wearing surface, Y, w
        With Tab.EdgeStrip
            .Range("BridgeLth").Value = BridgeLth
            .Range("SlabDepth").Value = GetSlabDepth(BridgeLth)
            .Range("GammaTU").Value = 1.2
        End With
        Tab.EdgeStrip.Range("SpanLth_End").Value = GetSpanLths(BridgeLth)(0)
        Tab.EdgeStrip.Range("SpanLth_Main").Value = GetSpanLths(BridgeLth)(1)

        ' The distribution factor uses only the end span length, index 0.
        LLDF = LiveLoadDF(GetSpanLths(BridgeLth)(0))

        'Calculate weight of wearing surface
        a = 0.034 'ksf
        With Tab.EdgeStrip.Range("SlabDepth")
            ' Slab depth is in inches, so it is divided by 12 first. An 18 in slab gives 1.5 *
            ' 0.156 = 0.234, and with a added c = 0.268.
            b = (.Value / 12) * 0.156 'ksf
        End With
        c = a + b '(slab + wearing co + 1" in)

        'Calculate traffic barriers
        d = ((bw - girderSpacing - 2 * CurbWidth + TBWidthCorrection) - (bw - 30)) / (bw - girderSpacing - 2 * CurbWidth + 2) * 0.02 * bw

        With Tab.EdgeStrip
            .Range("fc").Value = 4
            .Range("fy").Value = 60
            .Range("TopCover").Value = 2.75
            .Range("BotCover").Value = 1.5
            .Range("WearSurface").Value = 0
            ' n reads Es and Ec back from the sheet, so they must be written first. 29000 /
            ' 3640 gives about 7.97.
            .Range("Es").Value = 29000
            .Range("Ec").Value = 3640
            'Set modular ratio
            .Range("n").Value = Tab.EdgeStrip.Range("Es").Value / Tab.EdgeStrip.Range("Ec").Value
            'Rail post area = I to 3.55 sq in
            .Range("RailArea").Value = 3.55
            .Range("wDC").Value = c
            .Range("wDW").Value = d
            .Range("E").Value = LLDF
            .Range("bw").Value = bw
        End With
        With Tab.EdgeStrip.Range("BridgeLth")
            ' Only lengths 70 to 150 in steps of 10 are matched. Any other length leaves
            ' LoadingSheetCol at 0 and DesignTable unset. Each length owns a six-column block
            ' on LLEnvelopes, so 100 starts at column 19.
            Select Case .Value
                Case 70
                    LoadingSheetCol = 1
                    DesignTable = "LiveLoad_70"
                Case 80
                    LoadingSheetCol = 7
                    DesignTable = "LiveLoad_80"
                Case 90
                    LoadingSheetCol = 13
                    DesignTable = "LiveLoad_90"
                Case 100
                    LoadingSheetCol = 19
                    DesignTable = "LiveLoad_100"
                Case 110
                    LoadingSheetCol = 25
                    DesignTable = "LiveLoad_110"
                Case 120
                    LoadingSheetCol = 31
                    DesignTable = "LiveLoad_120"
                Case 130
                    LoadingSheetCol = 37
                    DesignTable = "LiveLoad_130"
                Case 140
                    LoadingSheetCol = 43
                    DesignTable = "LiveLoad_140"
                Case 150
                    LoadingSheetCol = 49
                    DesignTable = "LiveLoad_150"
            End Select
        End With

        ' Alerts are switched back on only after the span lengths are copied.
        XL.DisplayAlerts = False
        'Input lane load moments into spreadsheet
        With Tab.LLEnvelopes
            ' Rows 3 to 35 give 33 values. Offsets from the block start are 0 for x, +1 for
            ' unit dead load moment, +2 for HL93 max and +3 for HL93 min. The target named
            ' ranges must be 33 cells tall for the bulk Value2 copy.
            With .Range(.Cells(3, LoadingSheetCol), .Cells(35, LoadingSheetCol))
                Tab.EdgeStrip.Range("xCoords").Value2 = .Value2
            End With
            With .Range(.Cells(3, LoadingSheetCol + 2), .Cells(35, LoadingSheetCol + 2))
                Tab.EdgeStrip.Range("Mmax_HL93").Value2 = .Value2
            End With
            With .Range(.Cells(3, LoadingSheetCol + 3), .Cells(35, LoadingSheetCol + 3))
                Tab.EdgeStrip.Range("Mmin_HL93").Value2 = .Value2
            End With
            With .Range(.Cells(3, LoadingSheetCol + 1), .Cells(35, LoadingSheetCol + 1))
                Tab.EdgeStrip.Range("M_UnitDL").Value2 = .Value2
            End With
            With .Range(DesignTable)
                ' Columns 5 and 6 of the design table hold the lane max and min moments. Its
                ' row count sets how many cells of Mmax_Lane and Mmin_Lane are written.
                For i = 1 To .Rows.Count
                    Tab.EdgeStrip.Range("Mmax_Lane")(i, 1) = .Cells(i, 5)
                    Tab.EdgeStrip.Range("Mmin_Lane")(i, 1) = .Cells(i, 6)
                Next
            End With
        End With

        With Tab.EdgeStrip
            'Enter moment due to DC
            For i = 1 To .Range("M_UnitDL").Count
                ' c and d still hold the dead-load and barrier weights here; the live-load
                ' loops below overwrite both, so the DC and DW moments must be filled first.
                .Range("M_DC")(i).Value = .Range("M_UnitDL")(i).Value * c
            Next
            'Enter moment due to DW
            For i = 1 To .Range("M_UnitDL").Count
                .Range("M_DW")(i).value = .Range("M_UnitDL")(i).Value * d
            Next
            'Calculate MuPos_LL
            For i = 1 To .Range("Mmax_HL93").Count
                'Calculate Mmax due to truck
                a = .Range("Mmax_HL93")(i).Value
                'Calculate Mmax due to lane
                b = .Range("Mmax_Lane")(i).Value
                'Enter Distributed Live Load Moment Per Unit Slab Width = (Uniform Load only + Axle Load only) * (LLDF/span) * (Slab top width/span)
                c = ((a - b) / 2) / LLDF * bw 'Uniform load only
                ' b is overwritten only after c has used the lane moment, so these two
                ' statements cannot swap.
                b = ((b * (LLDF - bw)) / 10) / LLDF * bw
                d = c + b
                .Range("MuPos_LL")(i).Value = d
            Next
            'Calculate MuNeg_LL
            For i = 1 To .Range("Mmin_HL93").Count
                'Calculate Mmin due to truck
                a = .Range("Mmin_HL93")(i).Value
                'Calculate Mmin due to lane
                b = .Range("Mmin_Lane")(i).Value
                'Enter Distributed Live Load Moment Per Unit Slab Width = (Uniform Load only + Axle Load only) * (LLDF/span) * (Slab top width/span)
                c = ((a - b) / 2) / LLDF * bw 'Uniform load only
                b = ((b * (LLDF - bw)) / 10) / LLDF * bw
                d = c + b
                .Range("MuNeg_LL")(i).Value = d
            Next
            For i = 1 To .Range("M_UnitDL").Count
                ' Mmax_TU and Mmin_TU are read as they already stand on the sheet, indexed by
                ' the length of M_UnitDL. The factor 1.2 repeats the GammaTU value written
                ' above, so a change must be made in both places.
                .Range("MuPos_TU")(i).value = .Range("Mmax_TU")(i).value * bw * 1.2
            Next
            For i = 1 To .Range("M_UnitDL").Count
                .Range("MuNeg_TU")(i).value = .Range("Mmin_TU")(i).value * bw * 1.2
            Next
        End With
        'Enter End Span & Main Span Distances in Results Sheet
        'Begin with End Span
        With Tab.EdgeStrip
            'Find number of rows
            i = .Range("xCoords1").Rows.Count
            ' The last x coordinate of xCoords1 is taken as the end span length, and that of
            ' xCoords2 as the main span length.
            a = .Range("xCoords1")(i).Value
        End With
        Tab.Results.Range("SpanLth_EndSpan").Value = a
        'Enter Main Span Distances in Results Sheet
        With Tab.EdgeStrip
            'Find number of rows
            i = .Range("xCoords2").Rows.Count
            b = .Range("xCoords2")(i).Value
        End With
        Tab.Results.Range("SpanLth_MainSpan").Value = b

        XL.DisplayAlerts = True
        'Place plot of moment envelopes at bottom of sheet
        PopulateMomEnvelopePlots()

        ''Next perform necessary actions based on which bridge length is active
        ''Copy bar size requirements to the Results tab
        With Tab.BarSizes
            ' BridgeLths must list the same nine lengths as the Select Case. If none matches,
            ' the bar ranges stay Nothing when they are copied below.
            For i = 1 To 9
                If .Range("BridgeLths")(i).value = BridgeLth Then
                    'Bottom bars
                    With .Range("BotBars_EndSpan")
                        ' Each row holds two cells, the two entries copied to Results.
                        BarSizes_End = .Range(.Cells(i, 1), .Cells(i, 2))
                    End With
                    With .Range("BotBars_MainSpan")
                        BarSizes_Main = .Range(.Cells(i, 1), .Cells(i, 2))
                    End With
                    With .Range("BotBars_Pier")
                        BarSizes_Pier = .Range(.Cells(i, 1), .Cells(i, 2))
                    End With
                    'Top bars
                    With .Range("TopBars_EndSpan")
                        TopBarSizes_End = .Range(.Cells(i, 1), .Cells(i, 2))
                    End With
                    With .Range("TopBars_Pier")
                        TopBarSizes_Pier = .Range(.Cells(i, 1), .Cells(i, 2))
                    End With
                    With .Range("TopBars_MainSpan")
                        TopBarSizes_Main = .Range(.Cells(i, 1), .Cells(i, 2))
                    End With
                End If
            Next
        End With
        'Bottom bars
        For i = 1 To 2
            Tab.Results.Range("BotBars_EndSpan")(i) = BarSizes_End(i)
            Tab.Results.Range("BotBars_MainSpan")(i) = BarSizes_Main(i)
            Tab.Results.Range("BotBars_Pier")(i) = BarSizes_Pier(i)
            'Top bars
            Tab.Results.Range("TopBars_EndSpan")(i) = TopBarSizes_End(i)
            Tab.Results.Range("TopBars_Pier")(i) = TopBarSizes_Pier(i)
            Tab.Results.Range("TopBars_MainSpan")(i) = TopBarSizes_Main(i)
        Next

        ' With a 100 ft bridge and RdwyWidth 30 this gives "Bar Sizes - 100' Bridge - J30".
        Dim bartext As String = "Bar Sizes - " & BridgeLth & "' Bridge"
        bartext = bartext + " - J" & RdwyWidth
        Tab.Results.Range("BarSizeHeader").Value = bartext
        bartext = "Bottom Bars - " & BridgeLth & "' Bridge"
        bartext = bartext + " - J" & RdwyWidth
        Tab.Results.Range("BottomHeader").Value = bartext
        bartext = "Top Bars - " & BridgeLth & "' Bridge"
        bartext = bartext + " - J" & RdwyWidth
        Tab.Results.Range("TopHeader").Value = bartext
    End Sub
End Class
