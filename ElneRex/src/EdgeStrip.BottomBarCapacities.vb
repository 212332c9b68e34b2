' Computes lap splice lengths and cumulative bottom-bar moment capacities for the edge strip,
' reading inputs from named ranges on workbook sheets and writing results back to sheet ranges.
' GetLapLth takes one lap bar and an optional adjacent bar, combines their areas into a capacity,
' compares it with the moment interpolated at a given distance, and fills one row of a
' caller-supplied range. GetBarCapacities_BotBars picks the bar sizes for the bridge length and
' builds capacities for one bar, then two bars, in each span. It finds theoretical cutoffs for
' each capacity, gathers the rows in a keyed SortedList, and writes them in key order to the
' Capacities_BotBars range.
Imports ElneRex.IntrinsicFunctions
Imports Microsoft.Office.Interop
Imports ListUtilities
Imports System.Reflection
Imports System.Math
Imports ElneRex.DevelopmentLth

Partial Public Class EdgeStrip




    ''' <summary>
    ''' Fills row 1 of Lap, at the columns given by LapLthEnum, with a lap length and its inputs,
    ''' then returns the same Lap range. AdjBar = 0 means there is no adjacent bar.
    ''' </summary>
    Private Function GetLapLth(ByVal SlabDepth As Double, ByVal BarSpcg As Double,
                                ByVal AdjBar As Object, ByVal LapBar As Object,
                                ByVal xDist As Double,
                                ByVal xCoords As Excel.Range, ByVal Mu As Excel.Range,
                                ByVal bw As Double,
                                ByVal Lap As Excel.Range) As Excel.Range

        Dim i As LapLthEnum = 0

        Dim LapLth As Double
        Dim BarProps As BarPropertiesClass
        Dim LapLths As New LapLthsClass
        Dim AdjBarArea As Double
        Dim AdjBarDia As Double
        Dim ldh As Double
        Dim Asb As Double
        Dim dis As Double
        Dim PhiMn As Double
        Dim MuAtX As Double
        Dim wb As Excel.Workbook
        Dim LapClass As String
        Dim BarNum As Object
        Dim Bars As Object

        Dim Params As New DevelopmentLth.DevLthParameters

        Dim Epoxy As Boolean
        ' Any EpoxyBars value other than the exact text "Yes" counts as uncoated.
        Epoxy = If(Tab.EdgeStrip.Range("EpoxyBars", Type.Missing).Value = "Yes", True, False)

        With Params
            .SlabDepth = SlabDepth
            .fc = 4
            .fy = 60
            .Epoxy = Epoxy
            .BarLocation = BarLocationEnum.Top
            .WearSurface = 0.00
        End With

        ' Without an adjacent bar, its area and AdjBarDia stay 0, so the Max below uses the lap
        ' bar's diameter and only the lap bar adds area.
        If AdjBar = 0 Then
            BarNum = LapBar
            Bars = LapBar
            AdjBarArea = 0
        Else
            BarProps = GetBarProps(AdjBar)
            ' Area and Dia are read through BarPropertiesClass itself, not through BarProps, so
            ' each read sits right after the GetBarProps call for the bar it belongs to.
            AdjBarArea = BarPropertiesClass.Area
            AdjBarDia = BarPropertiesClass.Dia
            Bars = AdjBar & "," & LapBar
        End If

        BarNum = LapBar

        BarProps = GetBarProps(LapBar)

        Params.BarNum = BarNum
        Params.BarSpcg = BarSpcg
        ' DevLth's result is divided by 12 to give ldh, the class A lap length before any factor.
        ldh = DevLth(Params) / 12
        ' Both bars' areas are summed and doubled. For example, 0.31 + 0.44 = 0.75 gives Asb =
        ' 1.5.
        Asb = AdjBarArea + BarPropertiesClass.Area
        Asb = Asb * 2

        ' The depth uses 2.75 of cover and half the larger bar diameter. For SlabDepth 18 with
        ' diameters 0.75 and 0.625: 18 - 2.75 - 0.375 = 14.875.
        dis = SlabDepth - 2.75 - Max(BarPropertiesClass.Dia, AdjBarDia) / 2
        PhiMn = GetPhiMn(bw * 12, dis, Asb, 4, 60)

        MuAtX = Mux(xCoords, Mu, xDist)

        LapLth = ldh
        LapClass = "A"
        ' A capacity-to-demand ratio under 2 raises the length by 1.3 and makes the lap class B.
        ' For example, a ratio of 1.8 turns an ldh of 2.0 into 2.6. With MuAtX = 0, the Double
        ' division gives Infinity, and Infinity is not under 2, so the lap stays class A.
        If Abs(PhiMn / MuAtX) < 2 Then
            LapLth = LapLth * 1.3
            LapClass = "B"
        End If

        ' When both bars are 0, the values computed above are still worked out but are not
        ' written. Every output column gets a dash instead.
        If AdjBar = 0 And LapBar = 0 Then
            With Lap
                .Item(1, i.BarNum) = "-"
                .Item(1, i.ld) = "-"
                .Item(1, i.Bars) = "-"
                .Item(1, i.Ast) = "-"
                .Item(1, i.PhiMn) = "-"
                .Item(1, i.xMu) = "-"
                .Item(1, i.Mu) = "-"
                .Item(1, i.MnToMuRatio) = "-"
                .Item(1, i.LapClass) = "-"
                .Item(1, i.LapLth) = "-"

            End With
        Else
            With Lap
                .Item(1, i.BarNum) = BarNum
                .Item(1, i.ld) = ldh
                .Item(1, i.Bars) = Bars
                .Item(1, i.Ast) = Asb
                .Item(1, i.PhiMn) = PhiMn
                .Item(1, i.xMu) = xDist
                .Item(1, i.Mu) = MuAtX
                .Item(1, i.MnToMuRatio) = Abs(PhiMn / MuAtX)
                .Item(1, i.LapClass) = LapClass
                .Item(1, i.LapLth) = LapLth
            End With
        End If

        Return Lap
    End Function


    ''' <summary>
    ''' Writes four capacity rows, one and two bars for each of the end and main spans, into the
    ''' Capacities_BotBars range.
    ''' </summary>
    Private Sub GetBarCapacities_BotBars()
        Dim Results As Excel.Range


        Dim BarProps As BarPropertiesClass
        Dim BarSizes As Excel.Range
        Dim PlotCoords As Excel.Range
        Dim PlotMu As Excel.Range
        Dim ws As Excel.Worksheet = Tab.Results
        Dim i As Integer       'Row counter in spreadsheet table 
        Dim i0 As CapacityEnum = 0
        Dim Span As String
        Dim Index As Integer
        Dim Index2 As Integer
        Dim SlabDepth As Double
        Dim BridgeLth As Double
        Dim Ast As Double
        Dim dis As Double
        Dim PhiMn As Double
        Dim Bar As Object
        Dim OneEndBars As List(Of Object)
        Dim TwoEndBars As List(Of Object)
        Dim TCOs As New List(Of Double)
        Dim BarNums As New List(Of Object)
        Dim Bars As New List(Of Object)
        Dim Row As Integer
        Dim Table_BotBars_Name As String
        Dim Span_Name As String
        Dim Header As String
        Dim SortedList As New SortedList(Of String, Object)
        Dim ItemSource As Object()
        Dim r As KeyValuePair(Of String, Object)

        '==================================================================================
        SlabDepth = Tab.EdgeStrip.Range("SlabDepth").Value
        BridgeLth = Tab.EdgeStrip.Range("BridgeLth").Value

        '================================================================================== 
        '================================================================================== 
        '    Collect Bottom bar capacities

        '================================================================================== 

        Header = "Moment Capacities & Theo. Cutoffs - Bottom Bars - "
        Header = Header & BridgeLth & "' Bridge - J" & RdwyWidth & " - STR I"
        Tab.IntrmdResults.Range("Header_BotBars").Value = Header

        '    Find row listed on BarSizes sheet for this Bridge Length
        For i = 1 To 9 Step 1
            ' Searches only the first 9 rows of BridgeLths. If none matches BridgeLth exactly, Row
            ' stays 0.
            If Tab.BarSizes.Range("BridgeLths").Rows(i).value = BridgeLth Then
                Row = i
                Exit For
            End If
        Next

        '    DATA for the results table is put into 'SortedList'.

        BarSizes = Tab.BarSizes.Range("BarSizes")

        OneEndBars = New List(Of Object)
        For i = 1 To 2
            ' Columns 1-2 of the matching BarSizes row hold the end span bars, and columns 3-4
            ' hold the main span bars.
            OneEndBars.add(BarSizes.Item(Row, i).Value)
        Next

        TwoEndBars = New List(Of Object)
        For i = 1 To 2
            TwoEndBars.add(BarSizes.Item(Row, i + 2).Value)
        Next

        For i = 1 To 2

            Select Case i

                Case 1
                    Table_BotBars_Name = "BotBars_EndSpan"
                    Header = "End Span"
                    Bars = OneEndBars

                    PlotCoords = Tab.PlotSeries.Range("xCoords1")
                    PlotMu = Tab.PlotSeries.Range("MuMax1")

                Case 2
                    Table_BotBars_Name = "BotBars_MainSpan"
                    Header = "Main Span"
                    Bars = TwoEndBars

                    PlotCoords = Tab.PlotSeries.Range("xCoords2")
                    PlotMu = Tab.PlotSeries.Range("MuMax2")

            End Select

            Ast = 0
            ' Both ItemSource entries for a span hold this same list, which has both bars by the
            ' end of the loop. The write-out loop therefore takes only the first Index items of
            ' it.
            BarNums = New List(Of Object)

            For Index = 1 To 2

                Bar = Bars.Item(Index - 1)
                BarNums.Add(Bar)
                BarProps = GetBarProps(Bar)

                ' Ast builds up across the loop: 2·A1 for Index 1, then 2·A1 + 2·A2 for Index 2.
                ' The depth uses 1.5 of cover and only the current bar's diameter.
                Ast = Ast + BarPropertiesClass.Area * 2
                dis = SlabDepth - 1.5 - BarPropertiesClass.Dia / 2
                PhiMn = GetPhiMn(bw * 12, dis, Ast, 4, 60)

                '========================================================
                TCOs = LocateTCOs(PlotCoords, PlotMu, PhiMn)
                '========================================================

                ItemSource = {Nothing,
                        Header,
                        BarNums,
                        Ast,
                        dis,
                        PhiMn,
                        TCOs,
                        Index}

                ' The keys BotBars_ES_1, ES_2, MS_1 and MS_2 are unique, and SortedList.Add throws
                ' on a duplicate key. They sort in that order, which the Index cycling below
                ' relies on.
                If i = 1 Then
                    Span_Name = "BotBars_ES_" & Index
                Else
                    Span_Name = "BotBars_MS_" & Index
                End If


                ' The positions in ItemSource must match the CapacityEnum values used to read them
                ' back below.
                SortedList.Add(Span_Name, ItemSource)

            Next Index

        Next


        '    Put SortedList items to IntrmdResults worksheet
        Results = Tab.IntrmdResults.Range("Capacities_BotBars")
        Results.ClearContents()
        With Results
            Dim ResultRow As Integer
            For Each r In SortedList
                ResultRow = ResultRow + 1
                .Cells(ResultRow, 1) = r.Value(CapacityEnum.Location)
                .Cells(ResultRow, 3) = r.Value(CapacityEnum.Ast)
                .Cells(ResultRow, 4) = r.Value(CapacityEnum.d)
                .Cells(ResultRow, 5) = r.Value(CapacityEnum.PhiMn)

                ' After the For loop above finishes, Index is 3. It then steps 4→1, 2, 3→1, 2
                ' across the four rows, giving bar counts 1, 2, 1, 2 in key order.
                Index = Index + 1
                If Index > 2 Then
                    Index = 1
                End If

                Span = ""

                ' Each pass rewrites column 2, so it ends as "B1" or "B1,B2", with no trailing
                ' comma.
                For Index2 = 1 To Index
                    Bar = r.Value(CapacityEnum.BarNums).Item(Index2 - 1)
                    Span = Span & Bar
                    .Cells(ResultRow, 2) = Span
                    Span = Span & ","
                Next
                ' Zero, one or two cutoffs fill columns 6 and 7, with a dash for any that are
                ' missing. With more than two cutoffs neither cell is written, and both stay empty
                ' after ClearContents.
                Select Case CInt(r.Value(CapacityEnum.TCOs).Count)
                    Case 0
                        .Cells(ResultRow, 6) = "-"
                        .Cells(ResultRow, 7) = "-"
                    Case 1
                        .Cells(ResultRow, 6) = r.Value(CapacityEnum.TCOs).Item(0)
                        .Cells(ResultRow, 7) = "-"
                    Case 2
                        .Cells(ResultRow, 6) = r.Value(CapacityEnum.TCOs).Item(0)
                        .Cells(ResultRow, 7) = r.Value(CapacityEnum.TCOs).Item(1)
                End Select
            Next

        End With

    End Sub


End Class
