' Computes top-bar cutoff lengths and lap lengths for a bridge edge strip from bar sizes, moment
' curves and slab depth held in workbook ranges. CutOffs_TopBars first finds the row for the
' bridge length and collects two bar sizes for span 1 and two for span 2. It then makes four
' passes, two legs by two spans, and in each pass picks a case by bridge length: 70, 80 or above
' 80. Each pass stores one length in BarLths. Some passes also record a lap length in LapLths and
' write it to the LapA_Top or LapB_Top result row. BarLthParams is a single shared object, so a
' spacing set in one step still applies to later DevLth calls that change only the bar number.
Imports Microsoft.Office.Interop

Partial Public Class EdgeStrip
#Region " "
    ''' <summary>
    ''' BarLths and LapLths are the outputs. For BridgeLth 70, 80 or above 80, the four passes fill
    ''' BarLths under Top_ES_D, Top_MS_D, Top_ES_E and Top_MS_E, one key per pass. BridgeLth is an
    ''' Object, so its comparisons are late-bound.
    ''' </summary>
    Private Sub CutOffs_TopBars(ByVal BridgeLth As Object, ByRef BarLths As BarLthsClass, ByRef LapLths As LapLthsClass)

        Dim BarLthRow As Integer
        Dim LapLth As IntrinsicFunctions.LapLthEnum = Nothing

        Dim BarProps As BarPropertiesClass

        Dim Key, LapKey As String

        Dim xCoords, Mu, Mn As Excel.Range
        Dim LapColumn, LapComments As Excel.Range

        ' These are Object so they can hold either a number or the text "N.A.", and that value is
        ' what reaches BarLths or LapLths.
        Dim BarSize, BarSpacing, BarProp, BarType, BarLth, MuLth, dto As Object
        Dim MaxBarDia, MaxBarDia2a As Object
        Dim BarProp1, BarProp2a As Object

        Dim BarNumMS As Object

        Dim Area, Cover, PhiMn, LthC, BarLd, LthA, LthB, BarLthC As Double

        ' Each LocateTCOs call replaces this list rather than appending to it, so it only reflects
        ' the most recent call.
        Dim TCOLths As New List(Of Double)
        Dim BarProp1s As New List(Of Object)
        Dim BarProp2as As New List(Of Object)
        Dim BarType1s As New List(Of Object)
        Dim BarType2as As New List(Of Object)
        Dim BarType2bs As New List(Of Object)

        Dim Wb As Excel.Workbook = XL.ActiveWorkbook

        Dim BarLthParams As New DevelopmentLth.DevLthParameters

        ' SlabThk feeds the development-length parameters and every cover calculation below.
        Dim SlabThk As Object = IntrinsicFunctions.GetSlabDepth(BridgeLth)

        ' Only the exact cell text "Yes" turns epoxy on; any other value, blank included, leaves
        ' it False.
        Dim Epoxy As Boolean = False : If Tab.EdgeStrip.Range("EpoxyBars").Value = "Yes" Then Epoxy = True

        ' fc and fy come out as 4 and 60 after dividing by 1000. These fields stay fixed, while
        ' BarNum and BarSpcg are overwritten case by case.
        With BarLthParams
            .BarLocation = DevelopmentLth.BarLocationEnum.Top
            .fc = 4000.0# / 1000
            .fy = 60000.0# / 1000
            .Epoxy = Epoxy
            .WearSurface = 0.0#
            .SlabDepth = SlabThk
        End With

        ' These are the default lap-result rows. Later branches either reassign them or pass them
        ' to GetLapLth, whose returned range is read back for the lap length.
        LapColumn = Tab.IntrmdResults.Range("LapA_Top")
        LapComments = Tab.IntrmdResults.Range("LapB_Top")

        ' Scans the first nine rows of BridgeLths and keeps the first row whose value equals
        ' BridgeLth. That row selects the bar sizes below.
        For Row As Integer = 1 To 9
            If Tab.BarSizes.Range("BridgeLths").Rows(Row).value = BridgeLth Then
                BarLthRow = Row
                Exit For
            End If
        Next

        Mn = Tab.BarSizes.Range("BarSizes")
        With Mn

            ' Columns 7 and 8 of the matched row fill BarType1s in column order, so index 0 is
            ' column 7 and index 1 is column 8.
            For Col As Integer = 1 To 2
                BarSize = .Item(BarLthRow, Col + 6).value
                BarType1s.Add(BarSize)
                BarProps = IntrinsicFunctions.GetBarProps(BarSize)
                If BarPropertiesClass.Dia > MaxBarDia Then MaxBarDia = BarPropertiesClass.Dia
            Next

            ' Columns 9 and 10 fill BarType2as the same way. MaxBarDia2a is used later for cover
            ' in the Top_MS_E cases, in place of the selected bar's own diameter.
            For Col As Integer = 1 To 2
                BarSize = .Item(BarLthRow, Col + 8).value
                BarType2as.Add(BarSize)
                BarProps = IntrinsicFunctions.GetBarProps(BarSize)
                If BarPropertiesClass.Dia > MaxBarDia2a Then MaxBarDia2a = BarPropertiesClass.Dia
            Next

        End With

        ' The passes run in fixed order: leg 1 span 1, leg 1 span 2, leg 2 span 1, leg 2 span 2.
        ' Each pass sets Key and BarNumMS, and both are stored at the end of the pass.
        For getleg As Integer = 1 To 2 'for each leg
            For Span As Integer = 1 To 2 'for each span 

                ' Index Span - 1 picks the current span's length from GetSpanLths. Cutoff
                ' distances are measured against this length.
                MuLth = IntrinsicFunctions.GetSpanLths(BridgeLth)(Span - 1)

                ' Each span has its own x-coordinate and minimum-moment ranges, and every
                ' LocateTCOs call in the pass reads the pair chosen here.
                Select Case Span
                    Case 1
                        BarProp1s = BarType1s
                        xCoords = Tab.PlotSeries.Range("xCoords1")
                        Mu = Tab.PlotSeries.Range("MuMin1")

                    Case 2
                        BarProp1s = BarType2as
                        xCoords = Tab.PlotSeries.Range("xCoords2")
                        Mu = Tab.PlotSeries.Range("MuMin2")

                End Select

                ' The three bridge-length cases fill the same four keys across the passes but use
                ' different bars and formulas.
                If BridgeLth = 70 Then

                    If getleg = 1 Then
                        If Span = 1 Then
                            ' Leg 1 span 1 at this bridge length stores the text "N.A." rather
                            ' than a length.
                            BarNumMS = "N.A."
                            Key = "Top_ES_D"
                        ElseIf Span = 2 Then
                            ' LocateTCOs is called with level 0 here, not -PhiMn, and its result
                            ' is not read later in this case.
                            TCOLths = IntrinsicFunctions.LocateTCOs(xCoords, Mu, 0) ' in g.i.s. check to see if 1st interval should be 10" or 20".
                            BarSpacing = 10
                            BarProp = BarType2as(0) 'For bar 1
                            BarType = BarProp
                            BarProps = IntrinsicFunctions.GetBarProps(BarProp)

                            ' Cover is slab depth minus 2.75 minus half the bar diameter. For
                            ' example, SlabThk 12 and Dia 0.75 give 12 - 2.75 - 0.375 = 8.875.
                            ' Area is twice the single-bar area.
                            Cover = (SlabThk - 2.75) - BarProps.Dia / 2
                            Area = BarProps.Area * 2
                            PhiMn = IntrinsicFunctions.GetPhiMn(18.9996, Cover, Area, 4, 60) ' inputs one top bar but assumes the 2nd bar in the lap is 1 less in area
                            BarLthParams.BarNum = BarProp
                            BarLthParams.BarSpcg = BarSpacing
                            ' The DevLth result is divided by 12 and then scaled by 1.3. That one
                            ' value becomes the Top_LapA entry and also fills the ld and LapLth
                            ' columns.
                            BarLth = DevelopmentLth.DevLth(BarLthParams) / 12
                            BarLth = BarLth * 1.3
                            LapKey = "Top_LapA"
                            LapLths(LapKey) = BarLth

                            Key = "Top_MS_D"
                            ' The value is the average of span length and lap length. For example,
                            ' MuLth 36 and BarLth 4 give (36 + 4) / 2 = 20.
                            BarNumMS = (MuLth + BarLth) / 2

                            LapColumn = Tab.IntrmdResults.Range("LapA_Top")
                            ' Fills one row of LapA_Top, with columns addressed by LapLthEnum
                            ' values. In this case the Mu and ratio columns get fixed text instead
                            ' of numbers.
                            With LapColumn
                                .Item(1, IntrinsicFunctions.LapLthEnum.BarNum) = BarProp
                                .Item(1, IntrinsicFunctions.LapLthEnum.ld) = BarLth
                                .Item(1, IntrinsicFunctions.LapLthEnum.Bars) = BarType
                                .Item(1, IntrinsicFunctions.LapLthEnum.PhiMn) = PhiMn
                                .Item(1, IntrinsicFunctions.LapLthEnum.xMu) = MuLth / 2
                                .Item(1, IntrinsicFunctions.LapLthEnum.Mu) = "> 0.0"
                                .Item(1, IntrinsicFunctions.LapLthEnum.MnToMuRatio) = "> 2.0"
                                .Item(1, IntrinsicFunctions.LapLthEnum.LapClass) = "B"
                                .Item(1, IntrinsicFunctions.LapLthEnum.LapLth) = BarLth
                            End With
                        End If
                    ElseIf getleg = 2 Then
                        If Span = 1 Then
                            BarNumMS = "N.A."
                            Key = "Top_ES_E"
                            ' No lap applies here: all nine LapB_Top columns show "-", and
                            ' Top_LapB is recorded as "N.A.".
                            LapComments = Tab.IntrmdResults.Range("LapB_Top")
                            With LapComments
                                For Col As Integer = 1 To 9
                                    .Item(1, Col) = "-"
                                Next
                            End With
                            BarLth = "N.A."
                            LapKey = "Top_LapB"
                            LapLths(LapKey) = BarLth
                        ElseIf Span = 2 Then
                            ' This Top_MS_E pattern repeats for 80 and above 80. PhiMn comes from
                            ' the first span-2 bar with cover based on MaxBarDia2a, points are
                            ' located at -PhiMn, and then the development length of the second
                            ' span-2 bar is found at spacing 5.
                            BarProp = BarType2as(0)
                            BarProps = IntrinsicFunctions.GetBarProps(BarProp)
                            BarSpacing = 5
                            Area = BarProps.Area * 2
                            Cover = (SlabThk - 2.75) - MaxBarDia2a / 2
                            PhiMn = IntrinsicFunctions.GetPhiMn(18.9996, Cover, Area, 4, 60)
                            TCOLths = IntrinsicFunctions.LocateTCOs(xCoords, Mu, -PhiMn)
                            BarProp = BarType2as(1)
                            BarLthParams.BarNum = BarProp
                            BarLthParams.BarSpcg = BarSpacing
                            BarLd = DevelopmentLth.DevLth(BarLthParams) / 12
                            ' TCOLths(0) needs at least one point; with none, the development
                            ' length governs.
                            If TCOLths.Count > 0 Then
                                ' The cutoff is the first located point plus the development
                                ' length. For example, a point at 12 and BarLd 3.5 give 15.5.
                                BarNumMS = TCOLths(0) + BarLd
                            Else
                                BarNumMS = BarLd
                            End If

                            Key = "Top_MS_E"
                        End If
                    End If

                ElseIf BridgeLth = 80 Then

                    If getleg = 1 Then
                        If Span = 1 Then
                            ' Bar A is cut off at a distance measured back from the span end plus
                            ' the extension dto. Bar B needs only its development length, and the
                            ' larger of the two governs.
                            BarProp = BarType2as(0)
                            BarProps = IntrinsicFunctions.GetBarProps(BarProp)
                            Area = BarProps.Area * 2
                            Cover = (SlabThk - 2.75) - BarProps.Dia / 2
                            PhiMn = IntrinsicFunctions.GetPhiMn(18.9996, Cover, Area, 4, 60)
                            TCOLths = IntrinsicFunctions.LocateTCOs(xCoords, Mu, -PhiMn)
                            BarProp = BarType2as(0)
                            BarSpacing = 5
                            BarLthParams.BarNum = BarProp
                            BarLthParams.BarSpcg = BarSpacing
                            BarLd = DevelopmentLth.DevLth(BarLthParams) / 12
                            ' dto comes from BarExtensionLth and is divided by 12, like the
                            ' development lengths.
                            dto = IntrinsicFunctions.BarExtensionLth(Cover, BarProps.Dia, MuLth, IntrinsicFunctions.BarLocation.Top) / 12

                            ' Determine top bar cutoff length
                            If TCOLths.Count > 0 Then ' edge bar 1 is cutoff first
                                ' For example, MuLth 40, a first point at 31 and dto 1.5 give LthA
                                ' = 40 - 31 + 1.5 = 10.5. With no points, LthA is 0, so LthB
                                ' decides.
                                LthA = (MuLth - TCOLths(0)) + dto
                            Else
                                LthA = 0.0
                            End If
                            LthB = BarLd ' edge bar 2 is cutoff last

                            ' With LthA 10.5 and LthB 3.2, BarNumMS is 10.5. When the two are
                            ' equal, LthA is taken, which gives the same value.
                            If LthA >= LthB Then
                                BarNumMS = LthA
                            ElseIf LthB > LthA Then
                                BarNumMS = LthB
                            End If
                            Key = "Top_ES_D"
                            ' The lap pairs the two span-1 sizes: BarProp1 is column 7 and
                            ' BarProp2a is column 8.
                            BarProp1 = BarType1s(0)
                            BarProp2a = BarType1s(1)

                            ' Only BarNum changes here, so this DevLth call still uses the spacing
                            ' of 5 set above.
                            BarLthParams.BarNum = BarProp1
                            BarLthC = DevelopmentLth.DevLth(BarLthParams) / 12
                            ' LthC is the part of the span beyond the cutoff plus BarProp1's
                            ' development length. For example, 40 - 10.5 + 2.8 = 32.3.
                            LthC = (MuLth - BarNumMS) + BarLthC

                            ' GetLapLth receives the LapB_Top row and returns a range whose LapLth
                            ' column is read back as Top_LapB.
                            LapComments = GetLapLth(SlabThk, BarSpacing, BarProp2a, BarProp1, LthC, xCoords, Mu, bw, LapComments)

                            LapKey = "Top_LapB"

                            BarLth = LapComments.Value2(1, IntrinsicFunctions.LapLthEnum.LapLth)

                            LapLths(LapKey) = BarLth
                        ElseIf Span = 2 Then
                            ' Follows the 70 case for leg 1 span 2, but uses the second span-2 bar
                            ' and writes the first level-0 point as xMu.
                            TCOLths = IntrinsicFunctions.LocateTCOs(xCoords, Mu, 0) ' in g.i.s. check to see if 1st interval should be 10" or 20".
                            Key = "Top_MS_D"
                            BarSpacing = 10
                            BarProp = BarType2as(1)
                            BarType = BarProp
                            BarProps = IntrinsicFunctions.GetBarProps(BarProp)

                            Cover = (SlabThk - 2.75) - BarProps.Dia / 2
                            Area = BarProps.Area * 2
                            PhiMn = IntrinsicFunctions.GetPhiMn(18.9996, Cover, Area, 4, 60)

                            BarLthParams.BarSpcg = BarSpacing ' bars are evenly spaced with top or last bar not fully developed.
                            BarLthParams.BarNum = BarProp
                            BarLth = DevelopmentLth.DevLth(BarLthParams) / 12
                            BarLth = BarLth * 1.3
                            LapKey = "Top_LapA"
                            LapLths(LapKey) = BarLth

                            Key = "Top_MS_D"
                            BarNumMS = (MuLth + BarLth) / 2

                            LapColumn = Tab.IntrmdResults.Range("LapA_Top")
                            With LapColumn
                                .Item(1, IntrinsicFunctions.LapLthEnum.BarNum) = BarProp
                                .Item(1, IntrinsicFunctions.LapLthEnum.ld) = BarLth
                                .Item(1, IntrinsicFunctions.LapLthEnum.Bars) = BarType
                                .Item(1, IntrinsicFunctions.LapLthEnum.PhiMn) = PhiMn
                                ' xMu is the first point from the level-0 LocateTCOs call above,
                                ' and Mu is written as the number 0.
                                .Item(1, IntrinsicFunctions.LapLthEnum.xMu) = TCOLths(0)

                                .Item(1, IntrinsicFunctions.LapLthEnum.Mu) = 0
                                .Item(1, IntrinsicFunctions.LapLthEnum.MnToMuRatio) = "> 2.0"
                                .Item(1, IntrinsicFunctions.LapLthEnum.LapClass) = "B"
                                .Item(1, IntrinsicFunctions.LapLthEnum.LapLth) = BarLth
                            End With
                        End If
                    ElseIf getleg = 2 Then
                        If Span = 1 Then
                            ' As in the 70 case, leg 2 span 1 has no length here, only "N.A.".
                            BarNumMS = "N.A."
                            Key = "Top_ES_E"
                        ElseIf Span = 2 Then
                            ' This Top_MS_E calculation is the same as the one in the 70 case.
                            BarProp = BarType2as(0)
                            BarProps = IntrinsicFunctions.GetBarProps(BarProp)
                            BarSpacing = 5
                            Area = BarProps.Area * 2
                            Cover = (SlabThk - 2.75) - MaxBarDia2a / 2
                            PhiMn = IntrinsicFunctions.GetPhiMn(18.9996, Cover, Area, 4, 60)
                            TCOLths = IntrinsicFunctions.LocateTCOs(xCoords, Mu, -PhiMn)
                            BarProp = BarType2as(1)
                            BarLthParams.BarSpcg = BarSpacing
                            BarLthParams.BarNum = BarProp
                            BarLd = DevelopmentLth.DevLth(BarLthParams) / 12
                            If TCOLths.Count > 0 Then
                                BarNumMS = TCOLths(0) + BarLd
                            Else
                                BarNumMS = BarLd
                            End If

                            Key = "Top_MS_E"
                        End If
                    End If

                ElseIf BridgeLth > 80 Then

                    If getleg = 1 Then
                        If Span = 1 Then
                            ' Bar A here gets the development length added to the span remainder,
                            ' rather than dto.
                            BarProp = BarType2as(0)
                            BarProps = IntrinsicFunctions.GetBarProps(BarProp)
                            BarSpacing = 5
                            Area = BarProps.Area * 2
                            Cover = (SlabThk - 2.75) - BarProps.Dia / 2
                            BarLthParams.BarNum = BarProp
                            BarLthParams.BarSpcg = BarSpacing
                            BarLd = DevelopmentLth.DevLth(BarLthParams) / 12
                            PhiMn = IntrinsicFunctions.GetPhiMn(18.9996, Cover, Area, 4, 60)
                            TCOLths = IntrinsicFunctions.LocateTCOs(xCoords, Mu, -PhiMn)
                            ' With one point, that point is used; with two, the second point
                            ' governs. For example, MuLth 50, points 10 and 42 and BarLd 3 give 50
                            ' - 42 + 3 = 11.
                            If TCOLths.Count = 1 Then
                                LthA = MuLth - TCOLths(0) + BarLd 'for longer bar
                            ElseIf TCOLths.Count = 2 Then
                                LthA = MuLth - TCOLths(1) + BarLd 'for longer bar
                            End If
                            LthB = BarLd ' edge bar 2 is cutoff last

                            If LthA >= LthB Then
                                BarNumMS = LthA
                            ElseIf LthB > LthA Then
                                BarNumMS = LthB
                            End If

                            Key = "Top_ES_D"

                            BarProp1 = BarType1s(0)
                            BarProp2a = BarType1s(1)

                            ' Spacing is still 5 from above, so only the bar number changes for
                            ' this development length.
                            BarLthParams.BarNum = BarProp1
                            BarLthC = DevelopmentLth.DevLth(BarLthParams) / 12
                            LthC = (MuLth - BarNumMS) + BarLthC

                            ' Unlike the 80 case, this lap goes into the LapA_Top row and is
                            ' stored under Top_LapA.
                            LapColumn = GetLapLth(SlabThk, BarSpacing, BarProp2a, BarProp1, LthC, xCoords, Mu, bw, LapColumn)

                            LapKey = "Top_LapA"
                            BarLth = LapColumn.Value2(1, IntrinsicFunctions.LapLthEnum.LapLth)

                            LapLths(LapKey) = BarLth
                        ElseIf Span = 2 Then
                            TCOLths = IntrinsicFunctions.LocateTCOs(xCoords, Mu, 0) ' in g.i.s. check to see if 1st interval should be 10" or 20".
                            ' BarNumMS is just the first level-0 point, with no development length
                            ' added.
                            BarNumMS = TCOLths(0)
                            Key = "Top_MS_D"
                        End If
                    ElseIf getleg = 2 Then
                        If Span = 1 Then
                            ' Repeats the 80 leg 1 span 1 cutoff steps on span 1 data, but stores
                            ' the result under Top_ES_E.
                            BarProp = BarType2as(0)
                            BarProps = IntrinsicFunctions.GetBarProps(BarProp)
                            Area = BarProps.Area * 2
                            Cover = (SlabThk - 2.75) - BarProps.Dia / 2
                            PhiMn = IntrinsicFunctions.GetPhiMn(18.9996, Cover, Area, 4, 60)
                            TCOLths = IntrinsicFunctions.LocateTCOs(xCoords, Mu, -PhiMn)
                            BarProp = BarType2as(1)
                            BarSpacing = 5
                            BarLthParams.BarNum = BarProp
                            BarLthParams.BarSpcg = BarSpacing
                            BarLd = DevelopmentLth.DevLth(BarLthParams) / 12
                            dto = IntrinsicFunctions.BarExtensionLth(Cover, BarProps.Dia, MuLth, IntrinsicFunctions.BarLocation.Top) / 12

                            ' Determine top bar cutoff length
                            If TCOLths.Count > 0 Then ' edge bar 1 is cutoff first
                                LthA = (MuLth - TCOLths(0)) + dto
                            Else
                                LthA = 0.0
                            End If
                            LthB = BarLd ' edge bar 2 is cutoff last

                            If LthA >= LthB Then
                                BarNumMS = LthA
                            ElseIf LthB > LthA Then
                                BarNumMS = LthB
                            End If
                            Key = "Top_ES_E"

                            BarProp2a = BarType2as(0)
                            BarProp1 = BarType1s(1)

                            BarLthParams.BarNum = BarProp1
                            BarLthC = DevelopmentLth.DevLth(BarLthParams) / 12
                            LthC = (MuLth - BarNumMS) + BarLthC

                            ' The lap result goes into the LapB_Top row and is read back as
                            ' Top_LapB.
                            LapComments = GetLapLth(SlabThk, BarSpacing, BarProp2a, BarProp1, LthC, xCoords, Mu, bw, LapComments)

                            LapKey = "Top_LapB"
                            BarLth = LapComments.Value2(1, IntrinsicFunctions.LapLthEnum.LapLth)

                            LapLths(LapKey) = BarLth
                        ElseIf Span = 2 Then
                            BarProp = BarType2as(0)
                            BarProps = IntrinsicFunctions.GetBarProps(BarProp)
                            BarSpacing = 5
                            Area = BarProps.Area * 2
                            ' Cover again uses MaxBarDia2a rather than the selected bar's
                            ' diameter.
                            Cover = (SlabThk - 2.75) - MaxBarDia2a / 2
                            PhiMn = IntrinsicFunctions.GetPhiMn(18.9996, Cover, Area, 4, 60)
                            Dim NumCols As Object = xCoords.Columns.Count
                            Dim NumRows As Object = xCoords.Rows.Count
                            TCOLths = IntrinsicFunctions.LocateTCOs(xCoords, Mu, -PhiMn)
                            BarProp = BarType2as(1)
                            BarLthParams.BarNum = BarProp
                            BarLthParams.BarSpcg = BarSpacing
                            BarLd = DevelopmentLth.DevLth(BarLthParams) / 12
                            If TCOLths.Count > 0 Then
                                BarNumMS = TCOLths(0) + BarLd
                            Else
                                BarNumMS = BarLd
                            End If
                            Key = "Top_MS_E"
                        End If
                    End If
                End If

                ' Stores one entry per pass. The value may be a number or "N.A.", and in the shown
                ' cases each pass writes a different key.
                BarLths(Key) = BarNumMS

            Next
        Next

    End Sub
#End Region

End Class
