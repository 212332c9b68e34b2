' Provides Excel interop support for slab standard sheets. An options class holds Boolean switches
' named after the sheets, and WorkSheetCodeName finds worksheets of one workbook by their code
' name rather than their tab name. Each property of WorkSheetCodeName searches the workbook again
' on every read, and its backing field is overwritten each time, so no lookup is reused.
Imports Microsoft.Office.Interop.Excel

''' <summary>
''' Auto-implemented Boolean properties, all False until set. Nothing in this class ties them
''' together, so turning on a broad switch such as Capacities or Summary does not set the narrower
''' ones.
''' </summary>
Public Class PrintSlabStdSheetOpts
    Public Property EdgeStrip As Boolean
    Public Property InteriorStrip As Boolean
    Public Property Results As Boolean
    Public Property Envelopes_STR_ES As Boolean
    Public Property Envelopes_STR_MS As Boolean
    Public Property Envelopes_SRV_ES As Boolean
    Public Property Envelopes_SRV_MS As Boolean
    Public Property Capacity_Bot_ES As Boolean
    Public Property Capacity_Bot_MS As Boolean
    Public Property Capacity_Top_ES As Boolean
    Public Property Capacity_Top_MS As Boolean
    Public Property Capacities As Boolean
    Public Property BarSizes As Boolean
    Public Property Summary As Boolean
    Public Property Fatigue As Boolean

End Class
Public Class PrintSlabStdSheets
End Class
''' <summary>
''' Wraps one workbook and exposes its known sheets by code name. Code names do not change when a
''' tab is renamed, so these lookups keep working after renames.
''' </summary>
Friend Class WorkSheetCodeName
    Private mInteriorStrip As Worksheet

    Private mLLEnvelopes As Worksheet

    Private mResults As Worksheet

    Private mBarLayouts As Worksheet

    Private mBarSizes As Worksheet

    Private mFatigue As Worksheet

    Private mPlotSeries As Worksheet

    Private mMomentEnvelopes As Worksheet

    Private mIntrmdResults As Worksheet

    Private mCapacityEnvelopes As Worksheet

    Private mCapPlotSeries As Worksheet

    Private mFatigueEnvelopes As Worksheet

    Private mEdgeStrip As Worksheet
    Private mActiveWorkbook As Workbook

    ''' <summary>
    ''' The workbook reference is only stored, not checked; every property below searches it at read
    ''' time.
    ''' </summary>
    Public Sub New(ActiveWorkbook As Workbook)
        mActiveWorkbook = ActiveWorkbook
    End Sub


    ''' <summary>
    ''' Each property does a fresh linear search, so reading it twice costs two scans. It returns
    ''' Nothing when the workbook has no sheet with that code name.
    ''' </summary>
    Public ReadOnly Property BarLayouts As Worksheet
        Get
            mBarLayouts = GetWorkSheetByCodeName("Tab_BarLayouts", mActiveWorkbook)
            Return mBarLayouts
        End Get
    End Property
    Public ReadOnly Property BarSizes As Worksheet
        Get
            mBarSizes = GetWorkSheetByCodeName("Tab_BarSizes", mActiveWorkbook)
            Return mBarSizes
        End Get
    End Property

    Public ReadOnly Property CapacityEnvelopes As Worksheet
        Get
            mCapacityEnvelopes = GetWorkSheetByCodeName("Tab_CapacityEnvelopes", mActiveWorkbook)
            Return mCapacityEnvelopes
        End Get
    End Property
    Public ReadOnly Property CapPlotSeries As Worksheet
        Get
            mCapPlotSeries = GetWorkSheetByCodeName("Tab_CapPlotSeries", mActiveWorkbook)
            Return mCapPlotSeries
        End Get
    End Property
    Public ReadOnly Property Fatigue As Worksheet
        Get
            mFatigue = GetWorkSheetByCodeName("Tab_Fatigue", mActiveWorkbook)
            Return mFatigue
        End Get
    End Property
    Public ReadOnly Property FatigueEnvelopes As Worksheet
        Get
            mFatigueEnvelopes = GetWorkSheetByCodeName("Tab_FatigueEnvelopes", mActiveWorkbook)
            Return mFatigueEnvelopes
        End Get
    End Property

    Public ReadOnly Property InteriorStrip As Worksheet
        Get
            mInteriorStrip = GetWorkSheetByCodeName("Tab_InteriorStrip", mActiveWorkbook)
            Return mInteriorStrip
        End Get
    End Property
    Public ReadOnly Property EdgeStrip As Worksheet
        Get
            mEdgeStrip = GetWorkSheetByCodeName("Tab_EdgeStrip", mActiveWorkbook)
            Return mEdgeStrip
        End Get
    End Property
    Public ReadOnly Property IntrmdResults As Worksheet
        Get
            mIntrmdResults = GetWorkSheetByCodeName("Tab_IntrmdResults", mActiveWorkbook)
            Return mIntrmdResults
        End Get
    End Property
    Public ReadOnly Property LLEnvelopes As Worksheet
        Get
            mLLEnvelopes = GetWorkSheetByCodeName("Tab_LLEnvelopes", mActiveWorkbook)
            Return mLLEnvelopes
        End Get
    End Property
    Public ReadOnly Property MomentEnvelopes As Worksheet
        Get
            mMomentEnvelopes = GetWorkSheetByCodeName("Tab_MomentEnvelopes", mActiveWorkbook)
            Return mMomentEnvelopes
        End Get
    End Property
    Public ReadOnly Property PlotSeries As Worksheet
        Get
            mPlotSeries = GetWorkSheetByCodeName("Tab_PlotSeries", mActiveWorkbook)
            Return mPlotSeries
        End Get
    End Property
    Public ReadOnly Property Results As Worksheet
        Get
            mResults = GetWorkSheetByCodeName("Tab_Results", mActiveWorkbook)
            Return mResults
        End Get
    End Property

    Private Function GetWorkSheetByCodeName(CodeName As String, WrkBook As Workbook) As Worksheet
        Dim CurrentWorksheet As Worksheet
        Dim mWorkSheet As Worksheet
        ' Excel's Worksheets collection is indexed from 1. The loop returns the first sheet whose
        ' CodeName equals the argument; if none matches, mWorkSheet is never assigned and Nothing
        ' comes back.
        For i As Integer = 1 To WrkBook.Worksheets.Count
            CurrentWorksheet = WrkBook.Worksheets(i)
            If CurrentWorksheet.CodeName = CodeName Then
                mWorkSheet = CurrentWorksheet
                Exit For
            End If
        Next i
        Return mWorkSheet
    End Function
End Class
