Imports System.Exception
Imports Microsoft.Office.Interop

Partial Public Class EdgeStrip

#Region "Subs"
    
    Private Sub PopulateSummaryTable()
        Dim TblRange As Excel.Range
        Dim bl, Skew
        Dim BL_EdgeStrip
        Dim BarLths As BarLthsClass
        Dim LapLths As LapLthsClass
        Dim ActiveWorkbook As Excel.Workbook
        Dim Title

        TblRange = Tab.Summary.Range("SummaryTable") 'The summary table that receives the results
        ' Restoring this value inside the loop leaves the sheet at the user's bridge length
        ' between passes and after the last one.
        BL_EdgeStrip = Tab.EdgeStrip.Range("BridgeLth").Value 'Store the current value of Bridge Length in BL_EdgeStrip for reset after each pass
        ActiveWorkbook = Globals.ThisAddIn.Application.ActiveWorkbook
               
        'Add Table Title - Edge Strip CMTable
        Title = "Edge Strip Summary - Bar Dimensions & Lap Lengths Results"
        ' If RdwyWidth is Nothing, the concatenation adds nothing and the title ends in " - J".
        Title = Title & (" - J" & RdwyWidth)
        Tab.Summary.Range("Header_EdgeStripSummary").Value = Title
        ' Only values are cleared and formatting is kept, so a column that is not rewritten stays
        ' blank.
        TblRange.ClearContents

        ' Nine passes (70, 80, ... 150), so the table needs at least 9 columns and 11 rows.
        For bl = 70 To 150 Step 10 'Begin Create the CMTable by filling in the data
            ' Fresh lists each pass, so no key from the previous length carries into this column.
            BarLths = New BarLthsClass
            LapLths = New LapLthsClass
            PopulateEdgeStrip(bl)

            CutOffs_BottomBars(bl, BarLths, LapLths)
            CutOffs_TopBars(bl, BarLths, LapLths)

            'One column of the table for each bridge length
            Skew = Skew + 1
            With TblRange
                ' The SortedList indexer throws KeyNotFoundException for a missing key, so the
                ' cut-off routines must add every key read here.
                .Item(1, Skew) = FormatBarDim(BarLths("Bot_ES_D")) 'Each individual data location is written with an explicit cell call
                .Item(2, Skew) = FormatBarDim(BarLths("Bot_ES_E"))
                .Item(3, Skew) = FormatBarDim(BarLths("Bot_MS_D"))
                .Item(4, Skew) = FormatBarDim(BarLths("Bot_MS_E"))
                .Item(5, Skew) = FormatBarDim(BarLths("Top_ES_D"))
                .Item(6, Skew) = FormatBarDim(BarLths("Top_ES_E"))
                .Item(7, Skew) = FormatBarDim(BarLths("Top_MS_D"))
                .Item(8, Skew) = FormatBarDim(BarLths("Top_MS_E"))
                .Item(9, Skew) = FormatBarDim(LapLths("Bot_LapA"))
                .Item(10, Skew) = FormatBarDim(LapLths("Top_LapA"))
                .Item(11, Skew) = FormatBarDim(LapLths("Top_LapB"))
            End With

            ' This must stay after the table writes, because the bar and lap values for bl are
            ' read before the sheet is reset.
            PopulateEdgeStrip(BL_EdgeStrip)

        Next bl
    End Sub
    
    ''' <summary>
    ''' Worked example with Length 40 and BridgeWidth 40: Term1 = 10 + 5*sqrt(40*30) = 183.205 and
    ''' Term2 = 84 + 1.44*sqrt(40*40) = 141.6. Then 30.9996 + 141.6/4 = 66.3996 in, which is 5.533
    ''' ft.
    ''' </summary>
    Public Function LiveLoadDF(Length) As Double
        Dim LaneWidth, Spacing, Width, Term1, Term2, MininmMoment As Double
        'Width of the bridge - BridgeWidth (BW)
        LaneWidth = Me.BridgeWidth

        'Input Variable: Length - limited to a maximum of 60
        Spacing = Math.Min(Length, 6 * 10)
        Width = Math.Min(LaneWidth, 30) 						'Widths > 30' converted to 30' for Load DF Calc
        Term1 = 10 + 5 * Math.Sqrt(Spacing * Width)
        ' Width is reused here, so Term1 must be computed before this line reassigns it with the
        ' 60 cap.
        Width = Math.Min(LaneWidth, 60) 							'Widths > 60' converted to 60' for Load DF Calc
        Term2 = 84 + 1.44 * Math.Sqrt(Spacing * Width)
        MininmMoment = Math.Min(Term1, Term2) 							'Selection of the Minimum of Terms 1 & 2 Above
        LiveLoadDF = 30.9996 + MininmMoment / 4 'Add a quarter of the minimum term to the base offset
        ' The cap is applied in inches before the conversion, so the result is never more than 6.0
        ' ft.
        If LiveLoadDF > (6 * 12 + 0) Then LiveLoadDF = (6 * 12 + 0) 'MAX offset = 6'-0"
        LiveLoadDF = LiveLoadDF / 12 'Convert the value from inches to feet
        ' This writes to the sheet on every call, not only when the result is returned.
        Tab.EdgeStrip.Range("E").Value = LiveLoadDF
    End Function
    
    ''' <summary>
    ''' Series 1 ranges belong to ES keys and series 2 ranges to MS keys, and each x range must line
    ''' up with its moment range.
    ''' </summary>
    Private Function GetInflectionPts(ActiveWorkbook As Excel.Workbook) As SortedList(Of String, List(Of Double))
        Dim PtsList As List(Of Double) = New List(Of Double)
        Dim SheetRange, YRange, YSrvRange As Excel.Range
        Dim InflectionPts As SortedList(Of String, List(Of Double)) = New SortedList(Of String, List(Of Double))


        'This routine finds the locations on Moment vs x coordinates where the moment transitions between a positive state and a negative
        'state.  The moment diagram should look like a smooth harmonic wave.  This routine finds the So Called Nodes in a wave - the points where the curve
        'crosses the X Axis - and places these transition points in a list of values.

        'Each list has a key (for example MaxM_ES_SRV), which consists of three identifying
        'components:  MaxM or MinM, ES or MS and STR or SRV Loading.

        'The List has a Key which identifies what Nodes are contained in the List, but every single Key that is identified in the Sorted List
        'is also included, even if no nodes exist for that particular scenario - the Key is
        'included as a Reminder that no Nodes (transitions) exist for that scenario.

        SheetRange = Tab.PlotSeries.Range("xCoords1")
        YRange = Tab.PlotSeries.Range("MuMax1")
        PtsList = LocateTCOs(SheetRange, YRange, 0)
        ' Add throws on a duplicate key, so each of the eight keys may be added only once.
        InflectionPts.Add("MaxM_ES_STR", PtsList)

        SheetRange = Tab.PlotSeries.Range("xCoords2")
        YRange = Tab.PlotSeries.Range("MuMax2")
        PtsList = LocateTCOs(SheetRange, YRange, 0)
        InflectionPts.Add("MaxM_MS_STR", PtsList)

        SheetRange = Tab.PlotSeries.Range("xCoords1")
        YRange = Tab.PlotSeries.Range("MuMin1")
        PtsList = LocateTCOs(SheetRange, YRange, 0)
        InflectionPts.Add("MinM_ES_STR", PtsList)

        SheetRange = Tab.PlotSeries.Range("xCoords2")
        YRange = Tab.PlotSeries.Range("MuMin2")
        PtsList = LocateTCOs(SheetRange, YRange, 0)
        InflectionPts.Add("MinM_MS_STR", PtsList)

        SheetRange = Tab.PlotSeries.Range("xCoords1")
        YSrvRange = Tab.PlotSeries.Range("MsMax1")
        PtsList = LocateTCOs(SheetRange, YSrvRange, 0)
        InflectionPts.Add("MaxM_ES_SRV", PtsList)

        SheetRange = Tab.PlotSeries.Range("xCoords2")
        YSrvRange = Tab.PlotSeries.Range("MsMax2")
        PtsList = LocateTCOs(SheetRange, YSrvRange, 0)
        InflectionPts.Add("MaxM_MS_SRV", PtsList)

        SheetRange = Tab.PlotSeries.Range("xCoords1")
        YSrvRange = Tab.PlotSeries.Range("MsMin1")
        PtsList = LocateTCOs(SheetRange, YSrvRange, 0)
        InflectionPts.Add("MinM_ES_SRV", PtsList)

        SheetRange = Tab.PlotSeries.Range("xCoords2")
        YSrvRange = Tab.PlotSeries.Range("MsMin2")
        PtsList = LocateTCOs(SheetRange, YSrvRange, 0)
        InflectionPts.Add("MinM_MS_SRV", PtsList)

        ' A SortedList enumerates in key order, not in the order the keys were added.
        Return InflectionPts
    End Function


#End Region
    
    ''' <summary>
    ''' Keys are compared exactly, so they must match the lookups in PopulateSummaryTable.
    ''' </summary>
    Public Class BarLthsClass
        Inherits SortedList(Of String, Object)

        Sub New()
            MyBase.New()
        End Sub
    End Class

    Public Class LapLthsClass
        Inherits SortedList(Of String, Object)


        Sub New()
            MyBase.New()
        End Sub
    End Class

    ''' <summary>
    ''' The workbook is fixed when this object is built, so a later change of active workbook is not
    ''' followed.
    ''' </summary>
    Public Class WorkSheetCodeName

        ''' <summary>
        ''' Each property rescans the sheets on every access. Looking sheets up by code name keeps
        ''' working when a user renames a tab.
        ''' </summary>
        Dim mActiveWorkbook As Excel.Workbook = ProgramDeclarations.XL.ActiveWorkbook
        Dim mLLEnvelopes As Excel.Worksheet
        Dim mResults As Excel.Worksheet
        Dim mBarLayouts As Excel.Worksheet
        Dim mFatigueEnvelopes As Excel.Worksheet
        Dim mEdgeStrip As Excel.Worksheet
        Dim mSummary As Excel.Worksheet
        Dim mPlots As Excel.Worksheet
        Dim mBarSizes As Excel.Worksheet
        Dim mFatigue As Excel.Worksheet
        Dim mPlotSeries As Excel.Worksheet
        Dim mMomentEnvelopes As Excel.Worksheet
        Dim mIntrmdResults As Excel.Worksheet
        Dim mCapacityEnvelopes As Excel.Worksheet
        Dim mCapPlotSeries As Excel.Worksheet

        Public ReadOnly Property BarLayouts() As Excel.Worksheet
            Get
                mBarLayouts = GetWorkSheetByCodeName("tabBarLayouts", mActiveWorkbook)
                Return mBarLayouts
            End Get
        End Property
        Public ReadOnly Property BarSizes() As Excel.Worksheet
            Get
                mBarSizes = GetWorkSheetByCodeName("tabBarSizes", mActiveWorkbook)
                Return mBarSizes
            End Get
        End Property
        Public ReadOnly Property CapacityEnvelopes() As Excel.Worksheet
            Get
                mCapacityEnvelopes = GetWorkSheetByCodeName("tabCapacityEnvelopes", mActiveWorkbook)
                Return mCapacityEnvelopes
            End Get
        End Property
        Public ReadOnly Property CapPlotSeries() As Excel.Worksheet
            Get
                mCapPlotSeries = GetWorkSheetByCodeName("tabCapPlotSeries", mActiveWorkbook)
                Return mCapPlotSeries
            End Get
        End Property
        Public ReadOnly Property Fatigue() As Excel.Worksheet
            Get
                mFatigue = GetWorkSheetByCodeName("tabFatigue", mActiveWorkbook)
                Return mFatigue
            End Get
        End Property
        Public ReadOnly Property FatigueEnvelopes() As Excel.Worksheet
            Get
                mFatigueEnvelopes = GetWorkSheetByCodeName("tabFatigueEnvelopes", mActiveWorkbook)
                Return mFatigueEnvelopes
            End Get
        End Property
        Public ReadOnly Property EdgeStrip() As Excel.Worksheet
            Get
                mEdgeStrip = GetWorkSheetByCodeName("tabEdgeStrip", mActiveWorkbook)
                Return mEdgeStrip
            End Get
        End Property
        Public ReadOnly Property IntrmdResults() As Excel.Worksheet
            Get
                mIntrmdResults = GetWorkSheetByCodeName("tabIntrmdResults", mActiveWorkbook)
                Return mIntrmdResults
            End Get
        End Property
        Public ReadOnly Property LLEnvelopes() As Excel.Worksheet
            Get
                mLLEnvelopes = GetWorkSheetByCodeName("tabLLEnvelopes", mActiveWorkbook)
                Return mLLEnvelopes
            End Get
        End Property
        Public ReadOnly Property MomentEnvelopes() As Excel.Worksheet
            Get
                mMomentEnvelopes = GetWorkSheetByCodeName("tabMomentEnvelopes", mActiveWorkbook)
                Return mMomentEnvelopes
            End Get
        End Property
        Public ReadOnly Property PlotSeries() As Excel.Worksheet
            Get
                mPlotSeries = GetWorkSheetByCodeName("tabPlotSeries", mActiveWorkbook)
                Return mPlotSeries
            End Get
        End Property
        Public ReadOnly Property Results() As Excel.Worksheet
            Get
                mResults = GetWorkSheetByCodeName("tabResults", mActiveWorkbook)
                Return mResults
            End Get
        End Property
        Public ReadOnly Property DevelopmentLth() As Excel.Worksheet
            Get
                mResults = GetWorkSheetByCodeName("tabDevLth", mActiveWorkbook)
                Return mResults
            End Get
        End Property
        Public ReadOnly Property Plots() As Excel.Worksheet
            Get
                mPlots = GetWorkSheetByCodeName("tabPlots", mActiveWorkbook)
                Return mPlots
            End Get
        End Property
        Public ReadOnly Property Summary() As Excel.Worksheet
            Get
                mSummary = GetWorkSheetByCodeName("tabSummary", mActiveWorkbook)
                Return mSummary
            End Get
        End Property

        ''' <summary>
        ''' Returns Nothing when no sheet has the code name, so a following .Range call then throws
        ''' NullReferenceException.
        ''' </summary>
        Function GetWorkSheetByCodeName(ByVal CodeName As String, ByVal WrkBook As Excel.Workbook) As Excel.Worksheet
            Dim i As Integer

            ' Worksheets is 1-based in Excel interop.
            For i = 1 To WrkBook.Worksheets.Count
                Dim ws As Excel.Worksheet = WrkBook.Worksheets(i)
                If ws.CodeName = CodeName Then

                    GetWorkSheetByCodeName = ws
                    Exit For

                End If
            Next

        End Function

    End Class

    Public Structure DevLthParameters
        Public BarSize As Object
        Public BarSpcg As Object
    End Structure

End Class
