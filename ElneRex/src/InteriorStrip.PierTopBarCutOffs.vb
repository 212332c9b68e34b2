' Computes the lengths of the top bars over the piers of an interior strip, for the end span and
' the main span, at one bridge length. Bar sizes and factored moments come from named worksheet
' ranges, and lap-length tables are written back to the workbook. Three bar types are handled in
' turn. For each, the capacity of the bars that stay after it is cut is compared with the moment
' diagram to find theoretical cut-offs, and then extension and development lengths set the bar
' length. One DevLthParameters object is reused by every development and lap call, so fields set
' in one step carry into later calls.
Imports Excel = Microsoft.Office.Interop.Excel
Imports ElneRex.IntrinsicFunctions
Imports UtilityClassLibrary

Partial Public Class InteriorStrip


    ''' <summary>
    ''' BarCutOffs is always added to, so it must not be Nothing. LapLths is checked for Nothing
    ''' only on the lap paths for bridges of 110 ft or less, not on the 120 ft and longer paths.
    ''' </summary>
    Public Sub CutOffs_TopBars_Piers(BridgeLth As Object, ByRef BarCutOffs As BarCutOffsClass, ByRef LapLths As LapLthsClass)

        Dim Row As Integer
        Dim TheoCutOffs As New TheoCutOffsClass

        Dim xCoord, ExtensionLth, CutOff_Ext, CutOff_Dev As Double
        Dim xCoordsRng, MuRng, BarSizesRng, UltMomentsRng As Excel.Range
        Dim wb As Excel.Workbook = XL.ActiveWorkbook

        Dim DevLthInput As New DevelopmentLth.DevLthParameters

        Dim SlabDepth, TopBarDia, shadow, TopBarDevLth, BarDia, PhiMn As Double
        Dim BottomBarDia_MidSpan, BottomBarDia_ContJt, xDist, LapLthIn, d1, TopBarArea_Total, BarLth As Double
        Dim TopBar_PierBar, TopBar_AdjBar, LapBar As Object
        Dim TopBar, RngName, TopBarDia_Menu, UltMoments_Row As Object
        Dim BarLoc As IntrinsicFunctions.BarLocation
        Dim BarProps As BarPropertiesClass
        Dim TCO_List As New List(Of Double)
        Dim TopBarsE_List As New List(Of Object)
        Dim name1, name2 As String
        Dim BottomDeckBarsE_List As New List(Of Object)
        Dim Epoxy As Boolean

        ' Only the exact text "Yes" sets Epoxy. Any other value, including a blank cell, gives
        ' False.
        If Tab.InteriorStrip.Range("EpoxyBars").Value = "Yes" Then
            Epoxy = True
        Else
            Epoxy = False
        End If
        SlabDepth = IntrinsicFunctions.GetSlabDepth(BridgeLth)

        Dim LapLths_EndSpan_List, LapLths_MainSpan_List As BarLthsClass
        Dim Lap_ES_B, Lap_ES_C, Lap_MS_B As Excel.Range
        Dim TopBarsM_List, TopBarsP_List As List(Of Object)

        ' fc 4 and fy 60 are the same 4 and 60 passed to GetPhiMn below. BarNum and BarSpcg are
        ' filled in per bar later.
        With DevLthInput
            .SlabDepth = SlabDepth
            .fc = 4
            .fy = 60
            .Epoxy = Epoxy
            .BarLocation = DevelopmentLth.BarLocationEnum.Top
            .WearSurface = WearSurface
            .bw = bw
        End With

        Dim LapLths_EndSpan = New LapLthEnum
        LapLths_EndSpan_List = New BarLthsClass
        LapLths_MainSpan_List = New BarLthsClass
        With Tab.IntrmdResults
            Lap_ES_B = .Range("Lap_ES_B")
            Lap_ES_C = .Range("Lap_ES_C")
            Lap_MS_B = .Range("Lap_MS_B")
        End With

        ' Searches the first nine rows of BridgeLths for an exact match. If no row matches, Row
        ' stays 0.
        For d = 1 To 9
            If Tab.BarSizes.Range("BridgeLths").Rows(d).value = BridgeLth Then
                Row = d
                Exit For
            End If
        Next

        BarSizesRng = Tab.BarSizes.Range("BarSizes")

        ' Columns 7 to 9 of the matched row are read. A non-numeric cell becomes "N.A.", so the
        ' list always has three entries and Item(0) to Item(2) line up with bar types 1 to 3.
        For col = 1 To 3
            TopBarDia_Menu = BarSizesRng.Item(Row, col + 6).value
            If Not IsNumeric(TopBarDia_Menu) Then TopBarsE_List.Add("N.A.") Else TopBarsE_List.Add(TopBarDia_Menu)
        Next

        TopBarsM_List = New List(Of Object)
        ' Columns 10 to 12 supply the lap bars for Lap_ES_B and Lap_ES_C. BottomBarDia_MidSpan
        ' starts at 0 and keeps the largest diameter seen.
        For col = 1 To 3
            TopBarDia_Menu = BarSizesRng.Item(Row, col + 9).value
            If Not IsNumeric(TopBarDia_Menu) Then
                TopBarsM_List.Add("N.A.")
            Else
                TopBarsM_List.Add(TopBarDia_Menu)
                BarProps = GetBarProps(TopBarDia_Menu)
                If BarProps.Dia > BottomBarDia_MidSpan Then BottomBarDia_MidSpan = BarProps.Dia
            End If
        Next

        TopBarsP_List = New List(Of Object)
        ' Reads the same columns 7 to 9 as the first loop, so TopBarsP_List holds the same entries
        ' as TopBarsE_List. It supplies the pier and adjacent bars and the type 3 bar.
        For col = 1 To 3
            TopBarDia_Menu = BarSizesRng.Item(Row, col + 6).value
            If Not IsNumeric(TopBarDia_Menu) Then
                TopBarsP_List.Add("N.A.")
            Else
                TopBarsP_List.Add(TopBarDia_Menu)
                BarProps = GetBarProps(TopBarDia_Menu)
                If BarProps.Dia > BottomBarDia_ContJt Then BottomBarDia_ContJt = BarProps.Dia
            End If
        Next

        ' Columns 13 to 15 are read here. Entry 1 is the lap bar for Lap_MS_B and the second
        ' candidate bar for Top_MS_A. BottomBarDia_ContJt continues the running maximum from the
        ' previous loop.
        For col = 1 To 3
            TopBarDia_Menu = BarSizesRng.Item(Row, col + 12).value
            If Not IsNumeric(TopBarDia_Menu) Then
                BottomDeckBarsE_List.Add("N.A.")
            Else
                BottomDeckBarsE_List.Add(TopBarDia_Menu)
                BarProps = GetBarProps(TopBarDia_Menu)
                If BarProps.Dia > BottomBarDia_ContJt Then BottomBarDia_ContJt = BarProps.Dia
            End If
        Next

        name1 = "Lap Lengths - Interior Strip - "
        ' For example, BridgeLth 100 and RdwyWidth 28 give "Lap Lengths - Interior Strip - 100'
        ' Bridge - J28 - STR I".
        name1 = name1 & BridgeLth & "' Bridge - J" & RdwyWidth & " - STR I"
        With Tab.IntrmdResults
            .Range("Header_LapLths").Value = name1
        End With

        'Largest top bar diameter and total area of top bars at end of span
        For col = 1 To 3
            ' Sums the areas of all three bars. The bar-type loop then subtracts one bar at a time
            ' from this total.
            With TopBarsE_List
                TopBar = .Item(col - 1)
                BarProps = GetBarProps(TopBar)
                If BarProps.Dia > TopBarDia Then TopBarDia = BarProps.Dia
                TopBarArea_Total = TopBarArea_Total + BarProps.Area
            End With
        Next ' col = 1 To 3

        ' Uses the largest diameter from the loop above. For example, SlabDepth 18 and diameter
        ' 1.0 give 18 - 2.75 - 0.5 = 14.75.
        d1 = SlabDepth - 2.75 - TopBarDia / 2

        name2 = "Lth_" & BridgeLth
        ' The moment table is chosen by name from the bridge length, for example "Lth_100".
        UltMomentsRng = Tab.UltimateMoments.Range(name2)

        Dim MaxMu, xMaxMu As Double

        For BarType = 1 To 3

            ' shadow is the spacing for this bar type (6, 12 or 18) and is passed as BarSpcg.
            If BarType = 1 Then
                shadow = 6
            ElseIf BarType = 2 Then
                shadow = 12
            ElseIf BarType = 3 Then
                shadow = 18
            End If

            With TopBarsE_List
                TopBar = .Item(BarType - 1)
                BarProps = GetBarProps(TopBar)
                DevLthInput.BarNum = TopBar
                DevLthInput.BarSpcg = shadow
                TopBarDevLth = DevelopmentLth.DevLth(DevLthInput) / 12 'in Feet
            End With
            ' Removing this bar's area leaves the area of the bars that continue past its cut-off.
            ' With three bars of 0.6 each, the total of 1.8 becomes 1.2 for type 1, 0.6 for type 2
            ' and 0 for type 3. For type 3, the branches below recompute the area, d1 and PhiMn
            ' from TopBarsP_List(2).
            TopBarArea_Total = TopBarArea_Total - BarProps.Area

            PhiMn = IntrinsicFunctions.GetPhiMn(18.0, d1, TopBarArea_Total, 4, 60)

            ' The row pointer resets for each bar type. j = 1 reads rows 1 to 11, and the +11 step
            ' at the end of the loop makes j = 2 read rows 12 to 22.
            UltMoments_Row = 1
            For j = 1 To 2

                ' GetSpanLths gives the reference coordinate: entry 0 for the end span and entry 1
                ' for the main span.
                xCoord = GetSpanLths(BridgeLth).Item(j - 1)

                BarDia = BarProps.Dia

                'Extension Lth beyond theoretical cutoff point (in Ft)
                ExtensionLth = IntrinsicFunctions.BarExtensionLth(d1, BarDia, xCoord, IntrinsicFunctions.BarLocation.Top) / 12

                ' Both cases take 11 rows starting at UltMoments_Row, with x coordinates from
                ' column 1 and moments from column 3.
                Select Case j
                    Case 1
                        RngName = "TopBars_Piers"
                        xCoordsRng = IntrinsicFunctions.GetRange(UltMomentsRng.Cells(UltMoments_Row, 1), 11, 1)
                        MuRng = IntrinsicFunctions.GetRange(UltMomentsRng.Cells(UltMoments_Row, 3), 11, 1)
                    Case 2
                        RngName = "TopBars_Piers"
                        xCoordsRng = IntrinsicFunctions.GetRange(UltMomentsRng.Cells(UltMoments_Row, 1), 11, 1)
                        MuRng = IntrinsicFunctions.GetRange(UltMomentsRng.Cells(UltMoments_Row, 3), 11, 1)
                End Select

                ' The capacity is passed negated, so the cut-offs found are where the moments
                ' cross -PhiMn. The branches below index this list directly, so at least one
                ' crossing is needed except on the type 3 end-span path, which handles an empty
                ' list.
                TCO_List = LocateTCOs(xCoordsRng, MuRng, -PhiMn)

                If BarType = 1 Then

                    If j = 1 Then

                        ' The end-span length is measured back from xCoord. For example, xCoord
                        ' 40, first cut-off 33 and extension 1.5 give 8.5. A development length of
                        ' 10 would win over that.
                        CutOff_Ext = xCoord - TCO_List.Item(0) + ExtensionLth
                        CutOff_Dev = TopBarDevLth
                        BarLth = Math.Max(CutOff_Ext, CutOff_Dev)
                        LapLths_EndSpan_List.Add("Top_ES_A", BarLth)
                        TheoCutOffs.Add("Top_ES_A", TCO_List)

                    ElseIf j = 2 Then

                        ' The main-span length uses the cut-off coordinate itself plus the
                        ' extension, with no subtraction from xCoord.
                        CutOff_Ext = TCO_List.Item(0) + ExtensionLth
                        CutOff_Dev = TopBarDevLth
                        BarLth = Math.Max(CutOff_Ext, CutOff_Dev)
                        LapLths_MainSpan_List.Add("Top_MS_C", BarLth)
                        TheoCutOffs.Add("Top_MS_C", TCO_List)

                    End If

                ElseIf BarType = 2 Then

                    If j = 1 Then

                        ' Type 2 in the end span measures from the last crossing instead of the
                        ' first.
                        CutOff_Ext = xCoord - TCO_List.Item(TCO_List.Count - 1) + ExtensionLth
                        CutOff_Dev = TopBarDevLth
                        BarLth = Math.Max(CutOff_Ext, CutOff_Dev)
                        LapLths_EndSpan_List.Add("Top_ES_B", BarLth)
                        TheoCutOffs.Add("Top_ES_B", TCO_List)

                        ' Lap_ES_B is computed only for bridges of 110 ft or less, and is blanked
                        ' for 120 ft and longer. A length strictly between 110 and 120 takes
                        ' neither branch, which leaves the range and LapLths unchanged.
                        If BridgeLth <= 110 Then
                            TopBar_PierBar = TopBarsP_List.Item(1)
                            TopBar_AdjBar = TopBarsP_List.Item(2)
                            LapBar = TopBarsM_List.Item(1)
                            DevLthInput.BarNum = LapBar
                            DevLthInput.BarSpcg = shadow
                            LapLthIn = DevelopmentLth.DevLth(DevLthInput) / 12
                            ' For example, xCoord 40, BarLth 12 and a lap development length of 3
                            ' give xDist = 40 - 12 + 3 = 31.
                            xDist = xCoord - BarLth + LapLthIn
                            With DevLthInput
                                .PierBar = TopBar_PierBar
                                .AdjBar = TopBar_AdjBar
                                .LapBar = LapBar
                                .BarSpcg = shadow
                                .xDist = xDist
                                .xCoords = xCoordsRng
                                .Mu = MuRng
                                .Lap = Lap_ES_B
                            End With
                            ' GetLapLth returns a range that replaces Lap_ES_B. The lap length is
                            ' then read from its first row at column LapLthEnum.LapLth.
                            Lap_ES_B = DevelopmentLth.GetLapLth(DevLthInput)
                            If Not IsNothing(LapLths) Then LapLths.Add("Lap_ES_B", Lap_ES_B(1, LapLthEnum.LapLth).value)
                        ElseIf BridgeLth >= 120 Then
                            ' Writes "-" into the first ten cells of the table's first row.
                            ' LapLths receives "N.A." instead of a number.
                            For k = 1 To 10
                                Lap_ES_B.Item(1, k).value = "-"
                            Next
                            LapLths.Add("Lap_ES_B", "N.A.")
                        End If

                    ElseIf j = 2 Then

                        CutOff_Ext = TCO_List.Item(0) + ExtensionLth
                        CutOff_Dev = TopBarDevLth
                        BarLth = Math.Max(CutOff_Ext, CutOff_Dev)
                        LapLths_MainSpan_List.Add("Top_MS_B", BarLth)
                        TheoCutOffs.Add("Top_MS_B", TCO_List)

                        ' The main-span lap runs for every bridge length. PierBar is passed as 0,
                        ' the adjacent bar is TopBarsP_List(0) and the lap bar comes from
                        ' BottomDeckBarsE_List.
                        TopBar_PierBar = TopBarsP_List.Item(1)
                        TopBar_AdjBar = TopBarsP_List.Item(0)
                        LapBar = BottomDeckBarsE_List.Item(1)
                        DevLthInput.BarNum = LapBar
                        DevLthInput.BarSpcg = shadow
                        LapLthIn = DevelopmentLth.DevLth(DevLthInput) / 12
                        ' In the main span, xDist counts back from the bar end. For example,
                        ' BarLth 12 and a lap of 3 give 9.
                        xDist = BarLth - LapLthIn
                        With DevLthInput
                            .PierBar = 0
                            .AdjBar = TopBar_AdjBar
                            .LapBar = LapBar
                            .BarSpcg = shadow
                            .xDist = xDist
                            .xCoords = xCoordsRng
                            .Mu = MuRng
                            .Lap = Lap_MS_B
                        End With
                        Lap_MS_B = DevelopmentLth.GetLapLth(DevLthInput)
                        If Not IsNothing(LapLths) Then LapLths.Add("Lap_MS_B", Lap_MS_B(1, LapLthEnum.LapLth).value)

                    End If

                ElseIf BarType = 3 Then

                    If j = 1 Then

                        ' Type 3 uses only TopBarsP_List(2). The depth and capacity are recomputed
                        ' from that single bar, so the cut-off is where this bar alone suffices.
                        TopBar = TopBarsP_List.Item(2)
                        BarProps = GetBarProps(TopBar)
                        d1 = SlabDepth - 2.75 - BarProps.Dia / 2
                        TopBarArea_Total = BarProps.Area
                        PhiMn = IntrinsicFunctions.GetPhiMn(18.0, d1, TopBarArea_Total, 4, 60)

                        TCO_List = LocateTCOs(xCoordsRng, MuRng, -PhiMn)

                        ' LocateTCOs found no crossing of -PhiMn in these 11 rows.
                        If TCO_List.Count = 0 Then
                            'No theoretical cutoff found: use the location of the maximum moment
                            MaxMu = -9.99E+99
                            Dim Mu As Double
                            ' Picks the algebraically largest moment, so a tie keeps the first
                            ' row. For example, xCoord 40 with the peak at x 36 gives BarLth 4.
                            For i = 1 To 11
                                Mu = MuRng(i, 1)
                                If Mu > MaxMu Then
                                    MaxMu = Mu
                                    xMaxMu = xCoordsRng(i)
                                End If
                            Next

                            BarLth = xCoord - xMaxMu

                        Else
                            'Development Length
                            DevLthInput.BarNum = TopBar
                            DevLthInput.BarSpcg = shadow
                            TopBarDevLth = DevelopmentLth.DevLth(DevLthInput) / 12
                            BarLth = xCoord - TCO_List.Item(TCO_List.Count - 1) + TopBarDevLth
                        End If

                        LapLths_EndSpan_List.Add("Top_ES_C", BarLth)
                        ' When the fallback above was used, an empty list is stored here.
                        TheoCutOffs.Add("Top_ES_C", TCO_List)

                        ' As for Lap_ES_B, bridges of 120 ft and longer get no Lap_ES_C.
                        If BridgeLth <= 110 Then
                            ' Lap bar TopBarsM_List(2) laps with pier bar TopBarsP_List(2), and
                            ' TopBarsM_List(1) serves as the adjacent bar.
                            TopBar_PierBar = TopBarsP_List.Item(2)
                            LapBar = TopBarsM_List.Item(2)
                            TopBar_AdjBar = TopBarsM_List.Item(1)

                            DevLthInput.BarNum = LapBar
                            DevLthInput.BarSpcg = shadow
                            LapLthIn = DevelopmentLth.DevLth(DevLthInput) / 12
                            xDist = xCoord - BarLth + LapLthIn
                            With DevLthInput
                                .PierBar = TopBar_PierBar
                                .AdjBar = TopBar_AdjBar
                                .LapBar = LapBar
                                .BarSpcg = shadow
                                .xDist = xDist
                                .xCoords = xCoordsRng
                                .Mu = MuRng
                                .Lap = Lap_ES_C
                            End With
                            Lap_ES_C = DevelopmentLth.GetLapLth(DevLthInput)
                            If Not IsNothing(LapLths) Then LapLths.Add("Lap_ES_C", Lap_ES_C(1, LapLthEnum.LapLth).value)
                        ElseIf BridgeLth >= 120 Then
                            For k = 1 To 10
                                Lap_ES_C.Item(1, k).value = "-"
                            Next
                            LapLths.Add("Lap_ES_C", "N.A.")
                        End If

                    ElseIf j = 2 Then

                        ' Top_MS_A is the larger of two candidates. The first is
                        ' TopBarsP_List(2)'s first cut-off plus its development length.
                        TopBar = TopBarsP_List.Item(2)
                        BarProps = GetBarProps(TopBar)
                        TopBarArea_Total = BarProps.Area
                        d1 = SlabDepth - 2.75 - BarProps.Dia / 2
                        PhiMn = IntrinsicFunctions.GetPhiMn(18.0, d1, TopBarArea_Total, 4, 60)
                        TCO_List = LocateTCOs(xCoordsRng, MuRng, -PhiMn)
                        DevLthInput.BarNum = TopBar
                        DevLthInput.BarSpcg = shadow
                        TopBarDevLth = DevelopmentLth.DevLth(DevLthInput) / 12
                        BarLth = TCO_List.Item(0) + TopBarDevLth

                        ' The second candidate uses BottomDeckBarsE_List(1): its own first cut-off
                        ' plus its extension length.
                        TopBar = BottomDeckBarsE_List.Item(1)
                        BarProps = GetBarProps(TopBar)
                        TopBarArea_Total = BarProps.Area
                        d1 = SlabDepth - 2.75 - BarProps.Dia / 2
                        PhiMn = IntrinsicFunctions.GetPhiMn(18.0, d1, TopBarArea_Total, 4, 60)
                        TCO_List = LocateTCOs(xCoordsRng, MuRng, -PhiMn)
                        ExtensionLth = IntrinsicFunctions.BarExtensionLth(d1, BarProps.Dia, xCoord, BarLoc) / 12
                        ' For example, candidates of 8 + 3 = 11 and 9 + 1.5 = 10.5 keep 11.
                        If TCO_List.Item(0) + ExtensionLth > BarLth Then BarLth = TCO_List.Item(0) + ExtensionLth
                        LapLths_MainSpan_List.Add("Top_MS_A", BarLth)
                        ' Only the second bar's cut-off list is kept for Top_MS_A.
                        TheoCutOffs.Add("Top_MS_A", TCO_List)

                    End If

                End If

                ' Moves to the next 11-row block of the moment table for the next span.
                UltMoments_Row = UltMoments_Row + 11

            Next ' j = 1 To 2

        Next ' BarType = 1 To 3

        ' Each collection holds the A, B and C lengths for its span, under the keys added above.
        BarCutOffs.Add("TopBars_Piers_EndSpan", LapLths_EndSpan_List)
        BarCutOffs.Add("TopBars_Piers_MainSpan", LapLths_MainSpan_List)

    End Sub

End Class
