' Derives reinforcing-bar results for the interior strip from named Excel ranges. One routine
' turns top-bar sizes at the abutment into cut-off lengths; the other turns bottom-bar sizes into
' moment capacities and theoretical cut-off points. Both first find the bridge length's row on the
' BarSizes sheet, then read bar sizes from fixed column offsets of the BarSizes range. Top-bar
' lengths go back through the BarCutOffs argument passed by reference, while bottom-bar results go
' into a header and a six-row table on IntrmdResults. Dia and Area are read through the
' BarPropertiesClass name right after each GetBarProps call, so that call must come first.
Imports Microsoft.Office.Interop

Partial Public Class InteriorStrip

    'The EXCEL Application and EXCEL Workbook are obtained from the Central Module


    Public Sub CutOffs_TopBars_Abutment(ByVal BridgeLth As Object, ByRef BarCutOffs As BarCutOffsClass)

        ' Adds one BarLthsClass to BarCutOffs under "TopBars_Abutments", holding a length for each
        ' bar position A, B and C; only A gets a nonzero value, its bar's development length in
        ' feet.
        Dim FirstBar As Integer
        Dim BarLth As Double
        Dim Bar As BarPropertiesClass
        Dim BarPropsList As New BarLthsClass
        Dim BarList As New List(Of Object)
        Dim d, slabDepth, WidestBarDia, BarSpcg, SpanLth As Double
        Dim DevLth As Double
        Dim Lth1, Lth2 As Double
        Dim XCoords, MuVals, BarSizeSclRng As Excel.Range
        Dim CellName As String = "Lth_" & BridgeLth
        Dim BarNum, BarTitle, NextBar, MomentRng As Object
        Dim TX As New DevelopmentLth.DevLthParameters
        Dim ThisWkBk As Excel.Workbook = ProgramDeclarations.XL.ActiveWorkbook
        Dim EpoxyCoated As Boolean

        ' Any EpoxyBars value other than exactly "Yes" leaves EpoxyCoated False.
        If Tab.InteriorStrip.Range("EpoxyBars").Value = "Yes" Then EpoxyCoated = True
        slabDepth = IntrinsicFunctions.GetSlabDepth(BridgeLth)
        Dim Key As String

        ' TX is filled once with the slab-wide inputs; bar number and spacing are set per bar in
        ' the loop below, so one instance serves all three DevLth calls.
        With TX '"TX" is a variable/instance of the NEW class DevLthParameters
            .SlabDepth = slabDepth
            .fc = 4 '[ksi]
            .fy = 60 '[ksi]
            .Epoxy = EpoxyCoated
            .BarLocation = DevelopmentLth.BarLocationEnum.Top
            .WearSurface = WearSurface
        End With

        'FIND ROW OF BRIDGE LENGTH on "BarSizes"
        For row As Integer = 1 To 9
            ' Only the first nine rows of BridgeLths are searched, stopping at the first exact
            ' match; that row index is reused as the row into BarSizes.
            If Tab.BarSizes.Range("BridgeLths").Rows(row).value = BridgeLth Then
                FirstBar = row
                Exit For
            End If
        Next

        'RETRIEVE BAR SIZES AND WIDEST BAR DIAMETER
        BarSizeSclRng = Tab.BarSizes.Range("BarSizes")
        WidestBarDia = 0   '[in]
        For col As Integer = 1 To 3
            ' Top-bar sizes sit in columns 10 to 12 of BarSizes; a non-numeric cell is kept as
            ' "N.A." so BarList always holds three entries in column order.
            BarNum = BarSizeSclRng.Item(FirstBar, col + 9).Value
            If Not IsNumeric(BarNum) Then
                BarList.Add("N.A.")
            Else
                BarList.Add(BarNum)
                Bar = IntrinsicFunctions.GetBarProps(BarNum)
                ' Dia is read through the class name, so it reflects the GetBarProps call made
                ' just above for this BarNum.
                If BarPropertiesClass.Dia > WidestBarDia Then
                    WidestBarDia = BarPropertiesClass.Dia
                End If
            End If
        Next

        BarTitle = "TopBars_Abutments"
        MomentRng = Tab.UltimateMoments.Range(CellName)
        XCoords = IntrinsicFunctions.GetRange(MomentRng.Cells(1, 1), 11, 1)
        MuVals = IntrinsicFunctions.GetRange(MomentRng.Cells(1, 3), 11, 1)

        ' A bridge length of exactly 120 still gets the spacing of 18.
        If BridgeLth <= 120 Then
            BarSpcg = 18
        Else
            BarSpcg = 24
        End If

        d = slabDepth - 2.75 - WidestBarDia / 2
        SpanLth = IntrinsicFunctions.GetSpanLths(BridgeLth)(1)

        For i As Integer = 1 To 3
            With BarList
                NextBar = .Item(i - 1)
                If IsNumeric(NextBar) Then
                    Bar = IntrinsicFunctions.GetBarProps(NextBar)
                    TX.BarNum = NextBar
                    TX.BarSpcg = BarSpcg
                    ' The division by 12 converts the result to feet for the table, e.g. 30
                    ' becomes 2.5.
                    DevLth = DevelopmentLth.DevLth(TX) / 12  'need feet for table output
                End If
            End With

            ' Position A spans from 0 to the development length; B and C span 0 to 0, so their
            ' stored length is 0.
            If i = 1 Then
                Lth1 = 0
                Lth2 = DevLth
                Key = "Top_Abut_A"
            ElseIf i = 2 Then
                Lth1 = 0
                Lth2 = 0
                Key = "Top_Abut_B"
            Else
                Lth1 = 0
                Lth2 = 0
                Key = "Top_Abut_C"
            End If

            ' These two tests keep the larger of Lth1 and Lth2, taking Lth1 on a tie; e.g. Lth1 =
            ' 0 and Lth2 = 2.5 gives 2.5.
            If Lth1 >= Lth2 Then BarLth = Lth1
            If Lth2 > Lth1 Then BarLth = Lth2
            BarPropsList.Add(Key, BarLth)
        Next

        BarCutOffs.Add("TopBars_Abutments", BarPropsList)
    End Sub

    ''' <summary>
    ''' For the end span and the main span, builds three cumulative capacities from the bars listed
    ''' on the Results sheet. It finds where each capacity meets that span's MuMax series and writes
    ''' all six rows, in key order, to Capacities_BotBars.
    ''' </summary>
    Private Sub GetBarCapacities_BotBars()
        Dim BarSizeSclRng As Excel.Range
        Dim Bar As BarPropertiesClass
        Dim BarNums As New List(Of Object)
        Dim CapacitiesList As New SortedList(Of String, Object)
        Dim EffDepth, AreaSteel, Theo_capacity As Double
        Dim C() As Object
        Dim Location As String
        Dim Header As String
        Dim CapIdx As IntrinsicFunctions.CapacityEnum
        Dim XCoords, MuMax As Excel.Range
        Dim CapRng As Excel.Range
        Dim NumBarsFound, FirstBar As Integer
        Dim BarNum, BarVal, BarTitle, CapKey As Object
        ' Bridge length and slab depth come from the InteriorStrip sheet rather than from
        ' arguments.
        Dim BridgeLth As Object = Tab.InteriorStrip.Range("BridgeLth").Value
        Dim SlabDepth As Object = Tab.InteriorStrip.Range("SlabDepth").Value

        Header = "Moment Capacities & Theo. Cutoffs - Bottom Bars - "
        Header = Header & BridgeLth & "' Bridge - J" & RdwyWidth & " - STR I"
        Tab.IntrmdResults.Range("Header_Caps_BotBars").Value = Header

        Dim SortedCapacArray, BarString As Object
        Dim BarsES, BarsMS As List(Of Object)

        'FIND ROW OF BRIDGE LENGTH on "BarSizes"
        For row As Integer = 1 To 9
            If Tab.BarSizes.Range("BridgeLths").Rows(row).Value = BridgeLth Then
                FirstBar = row
                Exit For
            End If
        Next

        BarSizeSclRng = Tab.BarSizes.Range("BarSizes")

        'End Span bar sizes
        BarsES = New List(Of Object)
        For col As Integer = 1 To 3
            ' End-span sizes are columns 1 to 3 of BarSizes and main-span sizes columns 4 to 6,
            ' with "N.A." kept for non-numeric cells.
            BarVal = BarSizeSclRng.Item(FirstBar, col).value
            If Not IsNumeric(BarVal) Then
                BarsES.Add("N.A.")
            Else
                BarsES.Add(BarVal)
            End If
        Next

        'Main Span bar sizes
        BarsMS = New List(Of Object)
        For col As Integer = 1 To 3
            BarVal = BarSizeSclRng.Item(FirstBar, col + 3).Value
            If Not IsNumeric(BarVal) Then
                BarsMS.Add("N.A.")
            Else
                BarsMS.Add(BarVal)
            End If
        Next

        Dim BarList As List(Of Object)
        Dim j As Integer
        Dim TCOs As List(Of Double)

        'COMPUTE CAPACITIES for each Span: End and Main
        For i As Integer = 1 To 2
            Select Case i
                Case 1
                    BarTitle = "BotBars_ES"
                    Location = "End Span"
                    BarNums = BarsES
                    XCoords = Tab.PlotSeries.Range("xCoords1")
                    MuMax = Tab.PlotSeries.Range("MuMax1")
                Case 2
                    BarTitle = "BotBars_MS"
                    Location = "Main Span"
                    BarNums = BarsMS
                    XCoords = Tab.PlotSeries.Range("xCoords2")
                    MuMax = Tab.PlotSeries.Range("MuMax2")
            End Select

            ' One BarList per span is stored by reference in all three C arrays of that span, so
            ' each ends up holding all three bars; the writer uses NumBarsFound to show only the
            ' first j.
            BarList = New List(Of Object)
            AreaSteel = 0
            For j = 1 To 3
                BarNum = Tab.Results.Range(BarTitle).Cells(1, j).Value
                BarList.Add(BarNum)
                Bar = IntrinsicFunctions.GetBarProps(BarNum)

                'Increment Area based off of the Bar Size
                AreaSteel = AreaSteel + BarPropertiesClass.Area
                ' The effective depth uses only the j-th bar's diameter, after subtracting bw and
                ' WearSurface from the slab depth.
                EffDepth = SlabDepth - bw - WearSurface - BarPropertiesClass.Dia / 2

                ' The 4 and 60 match the fc and fy values, in ksi, given to TX in the top-bar
                ' routine.
                Theo_capacity = IntrinsicFunctions.GetPhiMn(18.0, EffDepth, AreaSteel, 4, 60)
                TCOs = New List(Of Double)
                ' The writer below fills cut-off columns only for counts 0, 1 and 2.
                TCOs = IntrinsicFunctions.LocateTCOs(XCoords, MuMax, Theo_capacity)

                ' ReDim C(7) gives eight slots; slot 7 records j, apart from the CapacityEnum
                ' slots.
                ReDim C(7)
                C(IntrinsicFunctions.CapacityEnum.Ast) = AreaSteel
                C(IntrinsicFunctions.CapacityEnum.PhiMn) = Theo_capacity
                C(IntrinsicFunctions.CapacityEnum.d) = EffDepth
                C(7) = j
                C(IntrinsicFunctions.CapacityEnum.Location) = Location
                C(IntrinsicFunctions.CapacityEnum.TCOs) = TCOs
                C(IntrinsicFunctions.CapacityEnum.BarNums) = BarList

                'Buildup the capacities, ie, BotBars_ES_1, ..., BotBars_MS_1, ...
                If i = 1 Then
                    ' Keys are unique per span and bar, so Add meets no duplicate; the SortedList
                    ' puts the ES keys before the MS keys and orders 1 to 3 within each span,
                    ' which the writer relies on.
                    CapKey = "BotBars_ES_" & j
                Else
                    CapKey = "BotBars_MS_" & j
                End If
                CapacitiesList.Add(CapKey, C)
            Next
        Next

        'WRITE OUT MOMENT CAPACITIES to sheet "IntrmdResults"
        CapRng = Tab.IntrmdResults.Range("Capacities_BotBars")
        ' Clearing first means columns 6 and 7 stay blank for a row whose cut-off count falls
        ' outside 0 to 2.
        CapRng.ClearContents()
        With CapRng
            For row As Integer = 1 To CapacitiesList.Count
                SortedCapacArray = CapacitiesList.Values(row - 1)  'sorted list starts at Item(0)
                .Cells(row, 1) = SortedCapacArray(IntrinsicFunctions.CapacityEnum.Location)
                .Cells(row, 3) = SortedCapacArray(IntrinsicFunctions.CapacityEnum.Ast)
                .Cells(row, 4) = SortedCapacArray(IntrinsicFunctions.CapacityEnum.d)
                .Cells(row, 5) = SortedCapacArray(IntrinsicFunctions.CapacityEnum.PhiMn)

                NumBarsFound = NumBarsFound + 1
                ' Across the six sorted rows, NumBarsFound runs 1, 2, 3, 1, 2, 3, matching each
                ' row's j.
                If NumBarsFound > 3 Then NumBarsFound = 1     '"Max" # bars

                'Place Bar Numbers in column B
                BarString = ""
                For k As Integer = 1 To NumBarsFound
                    BarNum = SortedCapacArray(IntrinsicFunctions.CapacityEnum.BarNums).Item(k - 1)
                    BarString = BarString & BarNum
                    ' The cell is written before the comma is appended, so the final text has no
                    ' trailing comma; e.g. bars 8, 8, 6 give "8,8" on the second row.
                    .Cells(row, 2) = BarString
                    BarString = BarString & ","
                Next

                'Place theoretical cutoff locations
                Select Case CInt(SortedCapacArray(IntrinsicFunctions.CapacityEnum.TCOs).Count)
                    Case 0
                        .Cells(row, 6) = "-"
                        .Cells(row, 7) = "-"
                    Case 1
                        .Cells(row, 6) = SortedCapacArray(IntrinsicFunctions.CapacityEnum.TCOs).Item(0)
                        .Cells(row, 7) = "-"
                    Case 2
                        .Cells(row, 6) = SortedCapacArray(IntrinsicFunctions.CapacityEnum.TCOs).Item(0)
                        .Cells(row, 7) = SortedCapacArray(IntrinsicFunctions.CapacityEnum.TCOs).Item(1)
                End Select
            Next
        End With
    End Sub

End Class
