' Fills the interior-strip worksheet for one bridge length and copies the matching results to the
' results sheet. It writes the strip's input parameters to named ranges, then copies the live-load
' envelope columns for that length into the strip. It scales the dead-load and live-load moments,
' records the span lengths, and copies the matching row of bar sizes into the results sheet.
' PopulateUltimateMoments runs before anything is written, and PopulatePlotSeries runs after the
' strip ranges are filled. Several named ranges, such as wDC, E and xCoords1, are read back right
' after they are written, so the order of the steps matters.
Imports Microsoft.Office.Interop

Partial Public Class InteriorStrip

#Region "Methods - Private"


#Region "Populate"

#Region "Strip Method"
    ''' <summary>
    ''' BridgeLth has no declared type, so it is passed as Object and compared by value in the
    ''' Select Case and in the bar-size scan.
    ''' </summary>
    Private Sub PopulateInteriorStrip(ByVal BridgeLth)
        Call PopulateUltimateMoments()
        Dim txt As String

        With Tab.InteriorStrip

            'Initial values
            .Range("BridgeLth").Value = BridgeLth
            .Range("SlabDepth").Value = GetSlabDepth(BridgeLth)
            .Range("RdwyWidth").Value = RdwyWidth


            ' The rail load of 1.065 is spread over BridgeWidth and then scaled by bw, and the
            ' result is added to the slab self-weight term.
            Dim wRail As Double = (1.065 / BridgeWidth) * bw
            ' The slab depth is divided by 12 to turn inches into feet before it is multiplied by
            ' bw and 0.15.
            .Range("wDC").Value = (.Range("SlabDepth").Value / 12) * bw * 0.15 + wRail

            .Range("wDW").Value = 0.03

            .Range("E").Value = LiveLoadDFClass.LiveLoadDF(GetSpanLths(BridgeLth)(0), BridgeWidth)
            .Range("bw").Value = 18.0
            .Range("fc").Value = 4
            .Range("fy").Value = 60

            .Range("TopCover").Value = 2.75
            .Range("BotCover").Value = bw
            .Range("WearSurface").Value = WearSurface

            .Range("Es").Value = 29000
            .Range("Ec").Value = 3640
            ' The modular ratio works out to 29000 / 3640, about 7.97.
            .Range("n").Value = 29000 / 3640 'ES/EC
            .Range("RailArea").Value = 3.55

        End With
        Dim wDC, wDW, E As Double
        Dim GeneralColumn As Integer
        Dim EnvelopeRange As Excel.Range

        ' These values are read back from the cells rather than recomputed, so the moment loops
        ' below use exactly what the sheet holds.
        wDC = Tab.InteriorStrip.Range("wDC").Value
        wDW = Tab.InteriorStrip.Range("wDW").Value
        E = Tab.InteriorStrip.Range("E").Value

        ' Each length from 70 to 150 in steps of 10 owns six columns in the envelope sheet. For
        ' example, 100 maps to column 19, so x is in column 19, the unit dead load in 20, the
        ' maximum live load in 21 and the minimum live load in 22.
        Select Case BridgeLth
            Case 70
                GeneralColumn = 1
            Case 80
                GeneralColumn = 7
            Case 90
                GeneralColumn = 13
            Case 100
                GeneralColumn = 19
            Case 110
                GeneralColumn = 25
            Case 120
                GeneralColumn = 31
            Case 130
                GeneralColumn = 37
            Case 140
                GeneralColumn = 43
            Case 150
                GeneralColumn = 49
        End Select


        'Controlling X Coordinates - Interior to interior
        EnvelopeRange = Tab.LLEnvelopes.Range(Tab.LLEnvelopes.Cells(3, GeneralColumn), Tab.LLEnvelopes.Cells(35, GeneralColumn))
        ' Rows 3 to 35 give 33 values per column, and each target named range takes the whole
        ' block at once through Value2.
        Tab.InteriorStrip.Range("xCoords").Value2 = EnvelopeRange.Value2

        'Controling Max Moment due to Live Load (L+IM) 
        EnvelopeRange = Tab.LLEnvelopes.Range(Tab.LLEnvelopes.Cells(3, GeneralColumn + 2), Tab.LLEnvelopes.Cells(35, GeneralColumn + 2))
        Tab.InteriorStrip.Range("Mmax_LL").Value2 = EnvelopeRange.Value2

        'Controling Min Moment due to Live Load (L+IM) 
        EnvelopeRange = Tab.LLEnvelopes.Range(Tab.LLEnvelopes.Cells(3, GeneralColumn + 3), Tab.LLEnvelopes.Cells(35, GeneralColumn + 3))
        Tab.InteriorStrip.Range("Mmin_LL").Value2 = EnvelopeRange.Value2

        'UnFACTORED DEAD LOAD 
        EnvelopeRange = Tab.LLEnvelopes.Range(Tab.LLEnvelopes.Cells(3, GeneralColumn + 1), Tab.LLEnvelopes.Cells(35, GeneralColumn + 1))
        Tab.InteriorStrip.Range("M_UnitDL").Value2 = EnvelopeRange.Value2

        With Tab.InteriorStrip

            'Finding Moment from loads
            For R = 1 To .Range("M_UnitDL").Count
                .Range("M_DC")(R).value = .Range("M_UnitDL")(R).value * wDC
            Next
            For R = 1 To .Range("M_UnitDL").Count
                .Range("M_DW")(R).value = .Range("M_UnitDL")(R).value * wDW
            Next

            'Finding Moment range for live load
            'ES
            For R = 1 To .Range("M_UnitDL").Count
                ' The envelope moment is divided by the distribution width E and multiplied by bw.
                ' For example, 400 with E = 10 gives 40 times bw.
                .Range("MuPos_LL")(R).value = .Range("Mmax_LL")(R).value / E * bw
            Next
            For R = 1 To .Range("M_UnitDL").Count
                .Range("MuNeg_LL")(R).value = .Range("Mmin_LL")(R).value / E * bw
            Next
            'TU
            For R = 1 To .Range("M_UnitDL").Count
                ' Mmax_TU and Mmin_TU are not written by this method, and their values are scaled
                ' by bw and by a factor of 1.2.
                .Range("MuPos_TU")(R).value = .Range("Mmax_TU")(R).value * bw * 1.2
            Next
            For R = 1 To .Range("M_UnitDL").Count
                .Range("MuNeg_TU")(R).value = .Range("Mmin_TU")(R).value * bw * 1.2
            Next

        End With

        Dim EndSpan, MainSpan As Double
        Dim TempStart2 As Integer

        ' The last cell of xCoords1 is taken as the end-span length, and xCoords2 is handled the
        ' same way for the main span.
        TempStart2 = Tab.InteriorStrip.Range("xCoords1").Rows().Count
        EndSpan = Tab.InteriorStrip.Range("xCoords1")(TempStart2).value
        Tab.Results.Range("Length_EndSpan").Value = EndSpan

        TempStart2 = Tab.InteriorStrip.Range("xCoords2").Rows().Count
        MainSpan = Tab.InteriorStrip.Range("xCoords2")(TempStart2).value
        Tab.Results.Range("Length_MainSpan").Value = MainSpan

        ' Element 0 of GetSpanLths is written as the end span and element 1 as the main span.
        Tab.InteriorStrip.Range("SpanLth_End").Value = GetSpanLths(BridgeLth)(0)
        Tab.InteriorStrip.Range("SpanLth_Main").Value = GetSpanLths(BridgeLth)(1)


        Dim TempCol As Integer = 1
        Dim BotBar_EndSpan_L1 As Excel.Range
        Dim BotBar_MainSpan_L1 As Excel.Range
        Dim TopBar_Piers_L1 As Excel.Range
        Dim TopBar_Abut_L1 As Excel.Range
        Dim TopBar_MainSpan_L1 As Excel.Range

        ' Indexes 1 to 9 of BridgeLths are scanned. A match picks that row, three cells wide, from
        ' each bar table, and the last match is the one kept.
        Do While TempCol < 10

            If Tab.BarSizes.Range("BridgeLths")(TempCol).value = BridgeLth Then

                With Tab.BarSizes.Range("BotBars_EndSpan")
                    BotBar_EndSpan_L1 = Tab.BarSizes.Range(.Cells(TempCol, 1), .Cells(TempCol, 3))
                End With

                With Tab.BarSizes.Range("BotBars_MainSpan")
                    BotBar_MainSpan_L1 = Tab.BarSizes.Range(.Cells(TempCol, 1), .Cells(TempCol, 3))
                End With

                With Tab.BarSizes.Range("TopBars_Piers")
                    TopBar_Piers_L1 = Tab.BarSizes.Range(.Cells(TempCol, 1), .Cells(TempCol, 3))
                End With
                With Tab.BarSizes.Range("TopBars_Abut")
                    TopBar_Abut_L1 = Tab.BarSizes.Range(.Cells(TempCol, 1), .Cells(TempCol, 3))
                End With
                With Tab.BarSizes.Range("TopBars_MainSpan")
                    TopBar_MainSpan_L1 = Tab.BarSizes.Range(.Cells(TempCol, 1), .Cells(TempCol, 3))
                End With

            End If

            TempCol = TempCol + 1
        Loop

        ' The plot series are built only after the strip ranges above are filled.
        Call PopulatePlotSeries(BridgeLth)


        For i = 1 To 3

            Tab.Results.Range("BotBars_ES")(i).value = BotBar_EndSpan_L1(i).value
            Tab.Results.Range("BotBars_MS")(i).value = BotBar_MainSpan_L1(i).value
            Tab.Results.Range("TopBars_Piers")(i).value = TopBar_Piers_L1(i).value
            Tab.Results.Range("TopBars_Abut")(i).value = TopBar_Abut_L1(i).value
            Tab.Results.Range("TopBars_MainSpan")(i).value = TopBar_MainSpan_L1(i).value


        Next



        ' With BridgeLth 100 and RdwyWidth 28, this gives "Bar Sizes - 100' Bridge - J28", and the
        ' four headers after it follow the same pattern.
        txt = "Bar Sizes - " & BridgeLth & "' Bridge - J" & RdwyWidth
        Tab.Results.Range("BarSizeHeader").Value = txt
        txt = BridgeLth & "' Bridge - J" & RdwyWidth
        Tab.Results.Range("SpanLthHeader").Value = txt
        txt = "Bar Dimensions - " & BridgeLth & "' Bridge - J" & RdwyWidth
        Tab.Results.Range("DimensionHeader").Value = txt
        txt = "Lap Lengths - " & BridgeLth & "' Bridge - J" & RdwyWidth
        Tab.Results.Range("LapLthHeader").Value = txt
        txt = "Extension Lengths - " & BridgeLth & "' Bridge - J" & RdwyWidth
        Tab.Results.Range("ExtLthHeader").Value = txt


    End Sub
#End Region

#End Region


#End Region


End Class
