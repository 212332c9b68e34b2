' Supports an Excel-driven analysis of an interior strip: the partial InteriorStrip class reads
' worksheet ranges through Excel interop and keeps its intermediate values in keyed collections.
' GetInflectionPts pairs named x-coordinate ranges on the plot-series sheet, reached through the
' Tab member, with named moment ranges and passes each pair to IntrinsicFunctions.LocateTCOs.
' CamberClass and FatigueClass only store values per location; callers fill and read them.
' WorkSheetCodeName finds sheets by code name in a workbook fixed when it is built.
' LiveLoadDFClass computes a factor as the smaller of two lane-loaded formulas, and the remaining
' classes are string-keyed SortedList types that name the shapes of results.
Imports Microsoft.Office.Interop.Excel

Partial Public Class InteriorStrip

    ''' <summary>
    ''' Builds eight entries, one per pair of moment envelope and load state, and passes 0 as the
    ''' third LocateTCOs argument every time. SortedList keeps its keys in sorted order, so
    ''' enumeration gives MaxM_ES_SRV, MaxM_ES_STR, MaxM_MS_SRV and so on, not the order of the Add
    ''' calls. Each key is distinct, so no Add meets a duplicate, which SortedList would reject with
    ''' an exception.
    ''' </summary>
    Private Function GetInflectionPts(ByVal ActiveWorkbook As Workbook) As SortedList(Of String, List(Of Double))
        Dim xRange, strengthRange, serviceRange As Range
        ' The variable is reassigned by every LocateTCOs call rather than appended to, so each Add
        ' stores whatever list that one call returned.
        Dim tcos As List(Of Double) = New List(Of Double)
        Dim inflectionPts As SortedList(Of String, List(Of Double)) = New SortedList(Of String, List(Of Double))

        ' Series ending in 1 are always paired with xCoords1 and stored under an ES key; series
        ' ending in 2 go with xCoords2 under an MS key. A new pair must follow the same rule, or
        ' points would be found against the wrong x axis.
        xRange = Tab.PlotSeries.Range("xCoords1")
        strengthRange = Tab.PlotSeries.Range("MuMax1")
        tcos = IntrinsicFunctions.LocateTCOs(xRange, strengthRange, 0)
        inflectionPts.Add("MaxM_ES_STR", tcos)

        xRange = Tab.PlotSeries.Range("xCoords2")
        strengthRange = Tab.PlotSeries.Range("MuMax2")
        tcos = IntrinsicFunctions.LocateTCOs(xRange, strengthRange, 0)
        inflectionPts.Add("MaxM_MS_STR", tcos)

        xRange = Tab.PlotSeries.Range("xCoords1")
        strengthRange = Tab.PlotSeries.Range("MuMin1")
        tcos = IntrinsicFunctions.LocateTCOs(xRange, strengthRange, 0)
        inflectionPts.Add("MinM_ES_STR", tcos)

        xRange = Tab.PlotSeries.Range("xCoords2")
        strengthRange = Tab.PlotSeries.Range("MuMin2")
        tcos = IntrinsicFunctions.LocateTCOs(xRange, strengthRange, 0)
        inflectionPts.Add("MinM_MS_STR", tcos)

        ' The Ms ranges feed the SRV keys, while the Mu ranges above feed the STR keys.
        xRange = Tab.PlotSeries.Range("xCoords1")
        serviceRange = Tab.PlotSeries.Range("MsMax1")
        tcos = IntrinsicFunctions.LocateTCOs(xRange, serviceRange, 0)
        inflectionPts.Add("MaxM_ES_SRV", tcos)

        xRange = Tab.PlotSeries.Range("xCoords2")
        serviceRange = Tab.PlotSeries.Range("MsMax2")
        tcos = IntrinsicFunctions.LocateTCOs(xRange, serviceRange, 0)
        inflectionPts.Add("MaxM_MS_SRV", tcos)

        xRange = Tab.PlotSeries.Range("xCoords1")
        serviceRange = Tab.PlotSeries.Range("MsMin1")
        tcos = IntrinsicFunctions.LocateTCOs(xRange, serviceRange, 0)
        inflectionPts.Add("MinM_ES_SRV", tcos)

        xRange = Tab.PlotSeries.Range("xCoords2")
        serviceRange = Tab.PlotSeries.Range("MsMin2")
        tcos = IntrinsicFunctions.LocateTCOs(xRange, serviceRange, 0)
        inflectionPts.Add("MinM_MS_SRV", tcos)

        Return inflectionPts
    End Function

    ''' <summary>
    ''' Holds one location's inputs and results for the camber work, with no calculation of its own.
    ''' Numeric fields start at 0 and IsCracked at False until a caller sets them, so a value that
    ''' was never set cannot be told apart from a real zero.
    ''' </summary>
    Public Class CamberClass
        Inherits Object

        Private mMx As Double
        Private mAst As Double
        Private mMcr As Double
        Private mIcr As Double
        Private mIg As Double
        Private mxCoord As Double

        Private mDelta_Instant As Double
        Private mDelta_LongTerm As Double

        Private mIe As Double

        ''' <summary>
        ''' Starts as an empty list, so BarSize is never Nothing unless a caller assigns Nothing.
        ''' </summary>
        Private mBars As List(Of Object) = New List(Of Object)
        Private mBarList As String
        Private mLocation As String

        Private mIsCracked As Boolean

        Public Property Mx() As Double
            Get
                Return (mMx)
            End Get
            Set(ByVal Value As Double)
                mMx = Value
            End Set
        End Property

        Public Property Ast() As Double
            Get
                Return (mAst)
            End Get
            Set(ByVal Value As Double)
                mAst = Value
            End Set
        End Property

        Public Property Mcr() As Double
            Get
                Return (mMcr)
            End Get
            Set(ByVal Value As Double)
                mMcr = Value
            End Set
        End Property

        Public Property Icr() As Double
            Get
                Return (mIcr)
            End Get
            Set(ByVal Value As Double)
                mIcr = Value
            End Set
        End Property

        Public Property Ig() As Double
            Get
                Return (mIg)
            End Get
            Set(ByVal Value As Double)
                mIg = Value
            End Set
        End Property


        Public Property xCoord() As Double
            Get
                Return (mxCoord)
            End Get
            Set(ByVal Value As Double)
                mxCoord = Value
            End Set
        End Property


        Public Property Delta_Instant() As Double
            Get
                Return (mDelta_Instant)
            End Get
            Set(ByVal Value As Double)
                mDelta_Instant = Value
            End Set
        End Property

        Public Property Delta_LongTerm() As Double
            Get
                Return (mDelta_LongTerm)
            End Get
            Set(ByVal Value As Double)
                mDelta_LongTerm = Value
            End Set
        End Property

        Public Property Ie() As Double
            Get
                Return (mIe)
            End Get
            Set(ByVal Value As Double)
                mIe = Value
            End Set
        End Property

        Public Property IsCracked() As Boolean
            Get
                Return (mIsCracked)
            End Get
            Set(ByVal Value As Boolean)
                mIsCracked = Value
            End Set
        End Property


        ''' <summary>
        ''' Exposes mBars itself: the getter returns the stored list and the setter keeps the
        ''' caller's list, so changes made through either reference change this object. BarList is a
        ''' separate string and is not derived from this list.
        ''' </summary>
        Public Property BarSize() As List(Of Object)
            Get
                Return (mBars)
            End Get
            Set(ByVal Value As List(Of Object))
                mBars = Value
            End Set
        End Property

        Public Property BarList() As String
            Get
                Return (mBarList)
            End Get
            Set(ByVal Value As String)
                mBarList = Value
            End Set
        End Property

        Public Property Location() As String
            Get
                Return (mLocation)
            End Get
            Set(ByVal Value As String)
                mLocation = Value
            End Set
        End Property


    End Class


    ''' <summary>
    ''' Holds one location's inputs and results for the fatigue work. None of the properties compute
    ''' anything, so fRange and DeltaF are not tied to fMax and fMin here, and callers must keep
    ''' them consistent.
    ''' </summary>
    Public Class FatigueClass
        Inherits Object


        Private mBars As List(Of Object) = New List(Of Object)

        ''' <summary>
        ''' Exposed as Scrack; mStrs below is exposed as Strans, so the field names do not match the
        ''' property names.
        ''' </summary>
        Private mScr As Double 'Controlling Service stress at the crack Scr (LRFD 5.2.1.6-1)
        Private mStrs As Double 'Stress in the reinforcement at transformed cross section (LRFD 5.2.1.6-2)
        Private mM_Axle_Max As Double
        Private mM_Axle_Min As Double

        '5.2.3.1 Moment Range
        Private mfMax As Double
        ''' <summary>
        ''' fMin is set by callers like fMax; this class does not check that it is smaller.
        ''' </summary>
        Private mfMin As Double
        Private mfRange As Double
        Private mDeltaF As Double
        Private mxCoord As Double

        Private mM_DL As Double 'Fatigue
        Private mM_LL_Max As Double ' LL from Design truck 1 
        Private mM_LL_Min As Double ' LL from Design truck 2 
        Private mAst As Double 'Area tension reinforcement
        Private mIcr As Double
        Private mItr As Double

        Public Property xCoord() As Double
            Get
                Return (mxCoord)
            End Get
            Set(ByVal Value As Double)
                mxCoord = Value
            End Set
        End Property

        Public Property M_DL() As Double
            Get
                Return (mM_DL)
            End Get
            Set(ByVal Value As Double)
                mM_DL = Value
            End Set
        End Property

        Public Property M_LL_Max() As Double
            Get
                Return (mM_LL_Max)
            End Get
            Set(ByVal Value As Double)
                mM_LL_Max = Value
            End Set
        End Property


        Public Property M_LL_Min() As Double
            Get
                Return (mM_LL_Min)
            End Get
            Set(ByVal Value As Double)
                mM_LL_Min = Value
            End Set
        End Property

        Public Property Bars() As List(Of Object)
            Get
                Return (mBars)
            End Get
            Set(ByVal Value As List(Of Object))
                mBars = Value
            End Set
        End Property

        Public Property Ast() As Double
            Get
                Return (mAst)
            End Get
            Set(ByVal Value As Double)
                mAst = Value
            End Set
        End Property

        Public Property Icr() As Double
            Get
                Return (mIcr)
            End Get
            Set(ByVal Value As Double)
                mIcr = Value
            End Set
        End Property

        Public Property Itr() As Double
            Get
                Return (mItr)
            End Get
            Set(ByVal Value As Double)
                mItr = Value
            End Set
        End Property


        Public Property fMax() As Double
            Get
                Return (mfMax)
            End Get
            Set(ByVal Value As Double)
                mfMax = Value
            End Set
        End Property

        Public Property fMin() As Double
            Get
                Return (mfMin)
            End Get
            Set(ByVal Value As Double)
                mfMin = Value
            End Set
        End Property

        Public Property fRange() As Double
            Get
                Return (mfRange)
            End Get
            Set(ByVal Value As Double)
                mfRange = Value
            End Set
        End Property

        Public Property DeltaF() As Double
            Get
                Return (mDeltaF)
            End Get
            Set(ByVal Value As Double)
                mDeltaF = Value
            End Set
        End Property

        ''' <summary>
        ''' Property name differs from its backing field mScr; search for both when tracing uses.
        ''' </summary>
        Public Property Scrack() As Double
            Get
                Return (mScr)
            End Get
            Set(ByVal Value As Double)
                mScr = Value
            End Set
        End Property

        Public Property Strans() As Double
            Get
                Return (mStrs)
            End Get
            Set(ByVal Value As Double)
                mStrs = Value
            End Set
        End Property

        Public Property M_Axle_Max() As Double
            Get
                Return (mM_Axle_Max)
            End Get
            Set(ByVal Value As Double)
                mM_Axle_Max = Value
            End Set
        End Property

        Public Property M_Axle_Min() As Double
            Get
                Return (mM_Axle_Min)
            End Get
            Set(ByVal Value As Double)
                mM_Axle_Min = Value
            End Set
        End Property

    End Class


    ''' <summary>
    ''' Resolves workbook sheets by their code names, which stay fixed when a user renames a sheet
    ''' tab. Each property runs a fresh search on every read and stores the result in its field, but
    ''' no getter reads the field before overwriting it, so nothing is cached between reads.
    ''' </summary>
    Public Class WorkSheetCodeName
        Dim mPlots As Worksheet
        ''' <summary>
        ''' Captured once when an instance is created, so an instance keeps searching that workbook
        ''' even after another workbook becomes active.
        ''' </summary>
        Dim mActiveWorkbook As Workbook = XL.ActiveWorkbook
        Dim mFatigueEnvelopes As Worksheet
        Dim mSummary As Worksheet
        Dim mUltimateMoments As Worksheet
        Dim mBarSizes As Worksheet
        Dim mFatigue As Worksheet
        Dim mPlotSeries As Worksheet
        Dim mMomentEnvelopes As Worksheet
        Dim mIntrmdResults As Worksheet
        Dim mCapacityEnvelopes As Worksheet
        Dim mCapPlotSeries As Worksheet
        Dim mInteriorStrip As Worksheet
        Dim mLLEnvelopes As Worksheet
        Dim mResults As Worksheet
        Dim mBarLayouts As Worksheet
        Dim mCamberDiags As Worksheet


        Public ReadOnly Property BarLayouts() As Worksheet
            Get
                mBarLayouts = GetWorkSheetByCodeName("tabBarLayouts", mActiveWorkbook)
                Return (mBarLayouts)
            End Get
        End Property

        Public ReadOnly Property BarSizes() As Worksheet
            Get
                mBarSizes = GetWorkSheetByCodeName("tabBarSizes", mActiveWorkbook)
                Return (mBarSizes)
            End Get
        End Property

        Public ReadOnly Property CapacityEnvelopeCharts() As Worksheet
            Get
                mCapacityEnvelopes = GetWorkSheetByCodeName("tabCapacityEnvelopes", mActiveWorkbook)
                Return (mCapacityEnvelopes)
            End Get
        End Property

        Public ReadOnly Property CapacityEnvelopeDataSeries() As Worksheet
            Get
                mCapPlotSeries = GetWorkSheetByCodeName("tabCapPlotSeries", mActiveWorkbook)
                Return (mCapPlotSeries)
            End Get
        End Property

        Public ReadOnly Property Fatigue() As Worksheet
            Get
                mFatigue = GetWorkSheetByCodeName("tabFatigue", mActiveWorkbook)
                Return (mFatigue)
            End Get
        End Property

        Public ReadOnly Property FatigueEnvelopes() As Worksheet
            Get
                mFatigueEnvelopes = GetWorkSheetByCodeName("tabFatigueEnvelopes", mActiveWorkbook)
                Return (mFatigueEnvelopes)
            End Get
        End Property

        Public ReadOnly Property InteriorStrip() As Worksheet
            Get
                mInteriorStrip = GetWorkSheetByCodeName("tabInteriorStrip", mActiveWorkbook)
                Return (mInteriorStrip)
            End Get
        End Property

        Public ReadOnly Property IntrmdResults() As Worksheet
            Get
                mIntrmdResults = GetWorkSheetByCodeName("tabIntrmdResults", mActiveWorkbook)
                Return (mIntrmdResults)
            End Get
        End Property

        Public ReadOnly Property LLEnvelopes() As Worksheet
            Get
                mLLEnvelopes = GetWorkSheetByCodeName("tabLLEnvelopes", mActiveWorkbook)
                Return (mLLEnvelopes)
            End Get
        End Property

        Public ReadOnly Property MomentEnvelopes() As Worksheet
            Get
                mMomentEnvelopes = GetWorkSheetByCodeName("tabMomentEnvelopes", mActiveWorkbook)
                Return (mMomentEnvelopes)
            End Get
        End Property


        Public ReadOnly Property PlotSeries() As Worksheet
            Get
                ' Read by GetInflectionPts for every named range, so each of its eight range
                ' lookups repeats the full sheet scan.
                mPlotSeries = GetWorkSheetByCodeName("tabPlotSeries", mActiveWorkbook)

                Return (mPlotSeries)
            End Get
        End Property


        Public ReadOnly Property Results() As Worksheet
            Get
                mResults = GetWorkSheetByCodeName("tabResults", mActiveWorkbook)
                Return (mResults)
            End Get
        End Property

        Public ReadOnly Property DevelopmentLth() As Worksheet
            Get
                mResults = GetWorkSheetByCodeName("tabDevLth", mActiveWorkbook)
                Return (mResults)
            End Get
        End Property

        Public ReadOnly Property Plots() As Worksheet
            Get
                mPlots = GetWorkSheetByCodeName("tabPlots", mActiveWorkbook)
                Return (mPlots)
            End Get
        End Property

        Public ReadOnly Property Summary() As Worksheet
            Get
                mSummary = GetWorkSheetByCodeName("tabSummary", mActiveWorkbook)
                Return (mSummary)
            End Get
        End Property

        Public ReadOnly Property UltimateMoments() As Worksheet
            Get
                mUltimateMoments = GetWorkSheetByCodeName("tabUltimateMoments", mActiveWorkbook)
                Return (mUltimateMoments)
            End Get
        End Property

        Public ReadOnly Property CamberDiagrams() As Worksheet
            Get

                mCamberDiags = GetWorkSheetByCodeName("tabCamberDiagrams", mActiveWorkbook)

                Return (mCamberDiags)
            End Get
        End Property


        ''' <summary>
        ''' Scans the Worksheets collection from index 1, because COM collections are 1-based, and
        ''' returns the first sheet whose CodeName equals the argument. For a workbook with sheets
        ''' whose code names are A, tabPlots and C, the call for tabPlots stops at index 2.
        ''' </summary>
        Public Function GetWorkSheetByCodeName(ByVal CodeName As String, ByVal WrkBook As Workbook) As Worksheet
            Dim WrkSht As Worksheet
            Dim ShtCount As Integer = WrkBook.Worksheets.Count

            ' With no match, or no worksheets at all, the loop ends without assigning the function
            ' name, so the result is Nothing and the property getters return Nothing as well.
            For i As Integer = 1 To ShtCount

                WrkSht = WrkBook.Worksheets(i)
                If WrkSht.CodeName = CodeName Then
                    GetWorkSheetByCodeName = WrkSht : Exit Function
                End If

            Next


        End Function

    End Class


    Public Class LiveLoadDFClass
        ''' <summary>
        ''' Parameters carry no type, so they arrive as Object and the comparisons and arithmetic
        ''' below are late-bound. Length is capped at 60 for both formulas. Width is capped at 30
        ''' for the one-lane formula and at 60 for the two-lane formula, and the smaller result is
        ''' returned. For Length 40 and width 40: one lane uses 40 times 30, which is 1200, whose
        ''' root is about 34.64, giving (10 + 173.2) / 12, about 15.27. Two lanes use 40 times 40,
        ''' which is 1600, whose root is 40, giving (84 + 57.6) / 12 = 11.8, and 11.8 is returned.
        ''' </summary>
        Public Shared Function LiveLoadDF(ByVal Length, ByVal BridgeWidth) As Double
            Dim W As Double = BridgeWidth
            Dim L As Double
            Dim Wt As Double

            ' Strict less-than means a Length of exactly 60 takes the Else branch and still gives
            ' 60, so the cap is continuous.
            If Length < 60 Then L = Length Else L = 60
            If W < 30 Then Wt = W Else Wt = 30

            Dim Lane_1_Loaded As Double = (10 + 5 * ((L * Wt) ^ 0.5)) / 12
            ' Wt is reused and recomputed from the raw W, so the 30 cap above does not carry into
            ' the two-lane formula.
            If W < 60 Then Wt = W Else Wt = 60
            Dim Lane_2_Loaded As Double = (84 + 1.44 * ((L * Wt) ^ 0.5)) / 12

            ' When the two values are equal the Else branch returns Lane_2_Loaded, which is the
            ' same number.
            If Lane_1_Loaded < Lane_2_Loaded Then
                Return Lane_1_Loaded
            Else : Return Lane_2_Loaded
            End If

        End Function
    End Class

    ''' <summary>
    ''' Two-level lookup: an outer string key gives a BarLthsClass, whose own string keys give
    ''' Double lengths. Entries stay in sorted key order, and adding an existing key throws.
    ''' </summary>
    Public Class BarCutOffsClass
        Inherits SortedList(Of String, BarLthsClass)
        Public Sub New()

        End Sub
    End Class

    ''' <summary>
    ''' Maps a string key to a Double, sorted by key, and rejects a duplicate key on Add.
    ''' </summary>
    Public Class BarLthsClass
        Inherits SortedList(Of String, Double)
        Public Sub New()

        End Sub
    End Class

    ''' <summary>
    ''' Values are typed Object, so readers must cast to whatever type the writer stored.
    ''' </summary>
    Public Class LapLthsClass
        Inherits SortedList(Of String, Object)
    End Class

    ''' <summary>
    ''' Values are lists of Double, the same shape as each entry GetInflectionPts builds, although
    ''' that method returns a plain SortedList and not this type.
    ''' </summary>
    Public Class TheoCutOffsClass
        Inherits SortedList(Of String, List(Of Double))

    End Class

    ''' <summary>
    ''' Maps a string key to a list of BarCapacitySegment, kept in sorted key order.
    ''' </summary>
    Public Class CapacityEnvelopesClass
        Inherits SortedList(Of String, List(Of BarCapacitySegment))

    End Class

    ''' <summary>
    ''' Maps a string key to one FatigueClass, kept in sorted key order. Assigning through the
    ''' indexer replaces the entry for an existing key, while Add throws for a duplicate key.
    ''' </summary>
    Public Class FatigueResultsClass
        Inherits SortedList(Of String, FatigueClass)

    End Class

End Class
