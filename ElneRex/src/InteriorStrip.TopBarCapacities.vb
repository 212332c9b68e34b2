' Computes moment capacities and theoretical cutoff points for interior-strip top bars and writes
' them to the Capacities_TopBars worksheet range. Pier entries come first: two x-coordinate/MuMin
' series each get three cumulative bar groups, and each group's PhiMn is passed negated to
' LocateTCOs. Abutment entries follow, built differently for bridges longer than 110 and for those
' of 110 or less. All entries go into one SortedList keyed by string, and the output code relies
' on that key order.
Imports Microsoft.Office.Interop.Excel
Imports UtilityClassLibrary

Partial Public Class InteriorStrip

    ''' <summary>
    ''' Each call starts from a fresh local CapsDict, and every key added below is different, so the
    ''' SortedList Add calls never meet a duplicate key.
    ''' </summary>
    Private Sub GetBarCapacities_TopBars()
        Dim BarProps As BarPropertiesClass
        Dim BridgeLths As New List(Of Object)
        Dim BarRange, XrfRange, SSRange, RngAdrs As Range
        Dim CapsDict As New SortedList(Of String, Object)
        Dim Spans As List(Of Double)
        Dim Caps() As Object
        Dim Bars As List(Of String)
        Dim Dx, As1, PhiMn, d, Db As Double
        Dim strEnum, Title, ApartStr As String
        Dim BarLayer, LthCol, BarNum, Col As Integer
        Dim DevLthOBJ As New DevelopmentLth.DevLthParameters
        Dim BarVal, SizeVal, BBLBars As Object
        Dim Lth As Object = Tab.InteriorStrip.Range("BridgeLth").Value
        Dim Ddh As Object = Tab.InteriorStrip.Range("SlabDepth").Value
        Dim Spcg, CapEntry As Object
        Dim Epoxy As Boolean
        ' Epoxy stays False for any cell value other than the exact text "Yes".
        If Tab.InteriorStrip.Range("EpoxyBars").Value = "Yes" Then Epoxy = True
        Dim CapsRng As Range
        Dim CapKey As String
        ' These development-length inputs are set once here, and only BarNum and BarSpcg are
        ' filled in later for the abutment row that uses DevLth.
        With DevLthOBJ
            .SlabDepth = Ddh
            .fc = 4
            .fy = 60
            .Epoxy = Epoxy
            .BarLocation = DevelopmentLth.BarLocationEnum.Top
            .WearSurface = WearSurface
        End With
        Title = "Moment Capacities & Theoretical Cutoffs - Interior Strip - Top Bars -  "
        Title = Title & Lth & "' Bridge - J" & RdwyWidth & " - STR I"
        Tab.IntrmdResults.Range("Header_Caps_TopBars").Value = Title
        ' Searches the nine BridgeLths rows for the current bridge length; if no row matches,
        ' LthCol stays 0.
        For BarNum = 1 To 9
            If Tab.BarSizes.Range("BridgeLths").Rows(BarNum).value = Lth Then
                LthCol = BarNum
                Exit For
            End If
        Next
        BarRange = Tab.BarSizes.Range("BarSizes")
        ' Reads columns 7 to 9 of the matched row and stores "N.A." for any cell that is not
        ' numeric.
        For i As Integer = 1 To 3
            SizeVal = BarRange.Item(LthCol, i + 6)
            If Not IsNumeric(SizeVal) Then
                BridgeLths.Add("N.A.")
            Else
                BridgeLths.Add(SizeVal)
            End If
        Next
        strEnum = "Pier"
        ' Pass 1 uses the xCoords1/MuMin1 series and produces the ES keys; pass 2 uses
        ' xCoords2/MuMin2 and produces the MS keys. Both passes read the same three pier bars.
        For IworS As Integer = 1 To 2
            Select Case IworS
                Case 1
                    XrfRange = Tab.InteriorStrip.Range("xCoords1").Cells(2, 1)
                    SSRange = Tab.PlotSeries.Range("xCoords1")
                    RngAdrs = Tab.PlotSeries.Range("MuMin1")
                Case 2
                    XrfRange = Tab.InteriorStrip.Range("xCoords2").Cells(2, 1)
                    SSRange = Tab.PlotSeries.Range("xCoords2")
                    RngAdrs = Tab.PlotSeries.Range("MuMin2")
            End Select
            ' A single Bars list is shared by the three Caps arrays of one pass, so by the end of
            ' the pass each entry's BarNums holds all three cumulative strings; the writer picks
            ' one with Item(BarIdx - 1).
            Bars = New List(Of String)
            As1 = 0
            ApartStr = ""
            For BarIdx As Integer = 1 To 3
                BarVal = Tab.Results.Range("TopBars_Piers").Cells(1, BarIdx).value
                ' Builds cumulative labels; with bars a, b, c the list becomes "a", "a,b",
                ' "a,b,c", while As1 sums the areas in the same way.
                If ApartStr = "" Then ApartStr = BarVal Else ApartStr = ApartStr & "," & BarVal
                Bars.Add(ApartStr)
                BarProps = IntrinsicFunctions.GetBarProps(BarVal)
                As1 += BarProps.Area
                ' Depth uses only the diameter of the bar just added, for example 8 - 2.75 -
                ' 0.625/2 = 4.9375.
                Dx = Ddh - 2.75 - BarProps.Dia / 2
                PhiMn = IntrinsicFunctions.GetPhiMn(18.0#, Dx, As1, 4, 60)
                Spans = New List(Of Double)
                Spans = IntrinsicFunctions.LocateTCOs(SSRange, RngAdrs, -PhiMn)
                ReDim Caps(7)
                Caps(IntrinsicFunctions.CapacityEnum.Ast) = As1
                Caps(IntrinsicFunctions.CapacityEnum.PhiMn) = PhiMn
                Caps(IntrinsicFunctions.CapacityEnum.d) = Dx
                Caps(IntrinsicFunctions.CapacityEnum.NumBars) = BarIdx
                Caps(IntrinsicFunctions.CapacityEnum.Location) = strEnum
                Caps(IntrinsicFunctions.CapacityEnum.TCOs) = Spans
                Caps(IntrinsicFunctions.CapacityEnum.BarNums) = Bars
                ' SortedList orders the keys, so "TopBars_ES_1..3" take Values indices 0 to 2 and
                ' "TopBars_MS_1..3" take indices 3 to 5; the index-based loops below depend on
                ' this.
                If IworS = 1 Then BBLBars = "TopBars_ES_" & BarIdx Else BBLBars = "TopBars_MS_" & BarIdx
                CapsDict.Add(BBLBars, Caps)
            Next BarIdx
        Next IworS
        CapsRng = Tab.IntrmdResults.Range("Capacities_TopBars")
        CapsRng.ClearContents()
        With CapsRng
            For BarIdx As Integer = 1 To 3
                ' Only the ES entries fill the descriptive columns 1 to 5 of rows 1 to 3. The MS
                ' entries add only their cutoffs, in the next loop.
                CapEntry = CapsDict.Values(BarIdx - 1)
                .Cells(BarIdx, 1) = CapEntry(IntrinsicFunctions.CapacityEnum.Location)
                .Cells(BarIdx, 2) = CapEntry(IntrinsicFunctions.CapacityEnum.BarNums).Item(BarIdx - 1)
                .Cells(BarIdx, 3) = CapEntry(IntrinsicFunctions.CapacityEnum.Ast)
                .Cells(BarIdx, 4) = CapEntry(IntrinsicFunctions.CapacityEnum.d)
                .Cells(BarIdx, 5) = CapEntry(IntrinsicFunctions.CapacityEnum.PhiMn)
                BarLayer += 1
                If BarLayer > 3 Then BarLayer = 1
            Next BarIdx
            BarNum = 0
            ' Indices 0 to 5 are still only pier entries here, because the abutment keys, which
            ' would sort ahead of "TopBars_ES", are added later.
            For Row As Integer = 1 To 6
                CapEntry = CapsDict.Values(Row - 1)
                If Row <= 3 Then Col = 6 Else Col = 8
                BarNum += 1
                ' The first cutoff goes in Col and the second in Col + 1, with "-" for any that is
                ' missing. A list with more than two cutoffs writes nothing, so those cells stay
                ' cleared.
                Select Case CInt(CapEntry(IntrinsicFunctions.CapacityEnum.TCOs).Count)
                    Case 0
                        .Cells(BarNum, Col) = "-"
                        .Cells(BarNum, Col + 1) = "-"
                    Case 1
                        .Cells(BarNum, Col) = CapEntry(IntrinsicFunctions.CapacityEnum.TCOs).Item(0)
                        .Cells(BarNum, Col + 1) = "-"
                    Case 2
                        .Cells(BarNum, Col) = CapEntry(IntrinsicFunctions.CapacityEnum.TCOs).Item(0)
                        .Cells(BarNum, Col + 1) = CapEntry(IntrinsicFunctions.CapacityEnum.TCOs).Item(1)
                End Select
                ' Resetting BarNum makes the MS entries reuse rows 1 to 3, putting their cutoffs
                ' in columns 8 and 9 beside the ES cutoffs.
                If Row = 3 Then BarNum = 0
            Next Row
        End With

        ' The abutment cutoffs are searched in the InteriorStrip sheet's xCoords1/MuMin1 ranges,
        ' not in the PlotSeries ranges used for the piers.
        Bars = New List(Of String)
        SSRange = Tab.InteriorStrip.Range("xCoords1")
        RngAdrs = Tab.InteriorStrip.Range("MuMin1")
        As1 = 0

        'Obtain the largest diam. from the negmom region top bars
        '--------------------------------------------------
        strEnum = "Abutment"
        BarRange = Tab.Results.Range("TopBars_Abut")
        Db = 0
        ' Db becomes the largest diameter among the numeric abutment bars and stays 0 if none is
        ' numeric; the long-span branch uses it for both depths.
        For BarIdx As Integer = 1 To 3
            BarVal = BarRange(1, BarIdx).Value
            If IsNumeric(BarVal) Then
                BarProps = IntrinsicFunctions.GetBarProps(BarVal)
                If BarProps.Dia > Db Then Db = BarProps.Dia
            End If
        Next

        If Lth > 110 Then
            For Row As Integer = 1 To 2
                ' If the column-1 bar is not numeric, "N.A." is recorded and As1 and Dx keep their
                ' earlier values, which still feed PhiMn.
                If Row = 1 Then
                    BarVal = BarRange.Cells(1, Row).value
                    If IsNumeric(BarVal) Then
                        BarProps = IntrinsicFunctions.GetBarProps(BarVal)
                        As1 = BarProps.Area
                        Dx = Ddh - 2.75 - Db / 2
                        Bars.Add(BarVal)
                    Else
                        Bars.Add("N.A.")
                    End If
                Else
                    ' Row 2 combines the column-3 and column-1 bars, labelled "c3,c1". BarVal is
                    ' left holding the column-1 bar, and that is the bar the development length
                    ' below is computed for.
                    BarVal = BarRange.Cells(1, 3).value
                    BarProps = IntrinsicFunctions.GetBarProps(BarVal)
                    As1 = BarProps.Area
                    Dx = Ddh - 2.75 - Db / 2
                    ApartStr = BarVal
                    BarVal = BarRange.Cells(1, 1).value
                    If IsNumeric(BarVal) Then
                        BarProps = IntrinsicFunctions.GetBarProps(BarVal)
                        As1 += BarProps.Area
                        ApartStr = ApartStr & "," & BarVal
                        Bars.Add(ApartStr)
                    Else
                        Bars.Add("N.A.")
                    End If
                End If
                PhiMn = IntrinsicFunctions.GetPhiMn(18.0#, Dx, As1, 4, 60)
                If Row = 1 Then
                    Spans = IntrinsicFunctions.LocateTCOs(SSRange, RngAdrs, -PhiMn)
                ElseIf Row = 2 Then
                    ' Instead of searching for cutoffs, row 2 stores a single value: DevLth for
                    ' the column-1 bar at spacing 12, divided by 12. The list stays empty when
                    ' that bar is not numeric.
                    Spans = New List(Of Double)
                    Spcg = 12
                    If IsNumeric(BarVal) Then
                        DevLthOBJ.BarNum = BarVal
                        DevLthOBJ.BarSpcg = Spcg
                        d = DevelopmentLth.DevLth(DevLthOBJ) / 12
                        Spans.Add(d)
                    End If
                End If
                ReDim Caps(7)
                Caps(IntrinsicFunctions.CapacityEnum.Ast) = As1
                Caps(IntrinsicFunctions.CapacityEnum.PhiMn) = PhiMn
                Caps(IntrinsicFunctions.CapacityEnum.d) = Dx
                Caps(IntrinsicFunctions.CapacityEnum.NumBars) = Row
                Caps(IntrinsicFunctions.CapacityEnum.Location) = strEnum
                Caps(IntrinsicFunctions.CapacityEnum.TCOs) = Spans
                Caps(IntrinsicFunctions.CapacityEnum.BarNums) = Bars
                BBLBars = "TopBars_Abut_" & Row
                CapsDict.Add(BBLBars, Caps)
            Next

        ElseIf Lth <= 110 Then
            ' In this branch row 1 combines columns 2 and 3, and row 2 adds column 1 to the
            ' running As1, so row 2 represents all three bars.
            For Row As Integer = 1 To 2
                If Row = 1 Then
                    BarVal = BarRange.Cells(1, 2).value
                    BarProps = IntrinsicFunctions.GetBarProps(BarVal)
                    As1 = BarProps.Area
                    Dx = Ddh - 2.75 - BarProps.Dia / 2
                    ApartStr = BarVal
                    BarVal = BarRange.Cells(1, 3).value
                    BarProps = IntrinsicFunctions.GetBarProps(BarVal)
                    As1 += BarProps.Area
                    ' This second assignment replaces the first one, so row 1's depth uses the
                    ' column-3 bar's diameter.
                    Dx = Ddh - 2.75 - BarProps.Dia / 2
                    ApartStr = ApartStr & "," & BarVal
                    Bars.Add(ApartStr)
                ElseIf Row = 2 Then
                    BarVal = BarRange.Cells(1, 1).value
                    BarProps = IntrinsicFunctions.GetBarProps(BarVal)
                    As1 += BarProps.Area
                    Dx = Ddh - 2.75 - BarProps.Dia / 2
                    ' Prepending the column-1 bar gives the label "c1,c2,c3", which is the second
                    ' string in the shared Bars list.
                    ApartStr = BarVal & "," & ApartStr
                    Bars.Add(ApartStr)
                End If
                PhiMn = IntrinsicFunctions.GetPhiMn(18.0#, Dx, As1, 4, 60)
                Spans = IntrinsicFunctions.LocateTCOs(SSRange, RngAdrs, -PhiMn)
                ReDim Caps(7)
                Caps(IntrinsicFunctions.CapacityEnum.Ast) = As1
                Caps(IntrinsicFunctions.CapacityEnum.PhiMn) = PhiMn
                Caps(IntrinsicFunctions.CapacityEnum.d) = Dx
                Caps(IntrinsicFunctions.CapacityEnum.NumBars) = Row
                Caps(IntrinsicFunctions.CapacityEnum.Location) = strEnum
                Caps(IntrinsicFunctions.CapacityEnum.TCOs) = Spans
                Caps(IntrinsicFunctions.CapacityEnum.BarNums) = Bars
                BBLBars = "TopBars_Abut_" & Row
                CapsDict.Add(BBLBars, Caps)
            Next
        End If

        ' Starting at 3 puts the two abutment entries in rows 4 and 5, below the pier rows.
        BarNum = 3
        For Abut As Integer = 1 To 2
            If Abut = 1 Then CapKey = "TopBars_Abut_1"
            If Abut = 2 Then CapKey = "TopBars_Abut_2"
            With CapsRng
                BarNum += 1
                CapEntry = CapsDict.Item(CapKey)
                .Cells(BarNum, 1) = CapEntry(IntrinsicFunctions.CapacityEnum.Location)
                .Cells(BarNum, 3) = CapEntry(IntrinsicFunctions.CapacityEnum.Ast)
                .Cells(BarNum, 4) = CapEntry(IntrinsicFunctions.CapacityEnum.d)
                .Cells(BarNum, 5) = CapEntry(IntrinsicFunctions.CapacityEnum.PhiMn)
                BarLayer = CapEntry(IntrinsicFunctions.CapacityEnum.NumBars)
                ApartStr = ""
                ' Bars is shared by both abutment entries, so Abut - 1 picks that entry's own
                ' label from the list.
                BarVal = CapEntry(IntrinsicFunctions.CapacityEnum.BarNums).Item(Abut - 1)
                .Cells(BarNum, 2).value = BarVal
                Select Case CInt(CapEntry(IntrinsicFunctions.CapacityEnum.TCOs).Count)
                    Case 0
                        .Cells(BarNum, 6) = "-"
                        .Cells(BarNum, 7) = "-"
                    ' A development-length entry has at most one value, so it always lands in
                    ' column 6.
                    Case 1
                        .Cells(BarNum, 6) = CapEntry(IntrinsicFunctions.CapacityEnum.TCOs).Item(0)
                        .Cells(BarNum, 7) = "-"
                    Case 2
                        .Cells(BarNum, 6) = CapEntry(IntrinsicFunctions.CapacityEnum.TCOs).Item(0)
                        .Cells(BarNum, 7) = CapEntry(IntrinsicFunctions.CapacityEnum.TCOs).Item(1)
                End Select
                ' Abutments have no second series, so columns 8 and 9 always get "-".
                .Cells(BarNum, 8) = "-"
                .Cells(BarNum, 9) = "-"
            End With
        Next Abut
    End Sub

End Class
