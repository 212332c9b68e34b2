' These nested types and handlers support a worksheet-editing task pane. Enums fix the column
' positions and widths of the sheet ranges, and two lookup classes find worksheets by code name
' and supply defined-name strings. EditHistoryParameters bundles what an undo or redo step on one
' range needs. GetEditHistoryParams uses the clicked menu item's Tag to pick either the horizontal
' alignment range or the station offsets range and fills those parameters. The Copy and Clear
' Contents handlers act only when the current selection is a Range.
Imports Microsoft.Office.Interop

Partial Public Class StakingCoordsTaskPane
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Each editable range has its own redo list, so the two histories stay independent.
    ''' GetEditHistoryParams hands the matching list to EditHistoryParameters.RedoHistory.
    ''' </summary>
    Private RedoHistory_StaOffsets As RangeEditHistory
    Private RedoHistory_HorzAlign As RangeEditHistory

    ''' <summary>
    ''' These are 1-based column positions inside the output range, matching Excel's 1-based column
    ''' numbering. The last value, 11, equals NumColsInRange.Output, so the two enums must be
    ''' changed together.
    ''' </summary>
    Public Enum OutputRangeColIDs
        NumStations = 1
        StationID = 2
        Station = 3
        OffsetPtID = 4
        Offset = 5
        Skew = 6
        OffsetPtX = 7
        OffsetPtY = 8
        OffsetSta = 9
        AlignOffsetPtX = 10
        AlignOffsetPtY = 11
    End Enum

    ''' <summary>
    ''' Each value is the width in columns of a sheet range. GetEditHistoryParams uses the HorzAlign
    ''' value 4 and the StaOffsets value 6 as NumCols.
    ''' </summary>
    Public Enum NumColsInRange
        StaOffsets = 6
        HorzAlign = 4
        Output = 11
        AlignReport = 16
    End Enum

    ''' <summary>
    ''' This is a plain pair of 32-bit integer coordinates, with fields laid out in declaration
    ''' order.
    ''' </summary>
    Public Structure POINTAPI
        Dim x As Integer
        Dim y As Integer
    End Structure

    ''' <summary>
    ''' It adds no members to List(Of Object), so an instance can go straight into the UndoHistory
    ''' and RedoHistory properties, which are typed as that base list. Entries are untyped.
    ''' </summary>
    Public Class RangeEditHistory
        Inherits System.Collections.Generic.List(Of Object)

        Public Sub New()
        End Sub
    End Class

    ''' <summary>
    ''' This is a plain holder whose properties store and return values without checks. Every
    ''' property stays Nothing until set. NumRows and NumCols are typed Object, so they take either
    ''' the Double from Val or an enum value.
    ''' </summary>
    Public Class EditHistoryParameters
        Private mNumRows As Object
        Private mNumCols As Object
        Private mAnchorCell As Excel.Range
        Private mUndoHistory As System.Collections.Generic.List(Of Object)
        Private mRedoHistory As System.Collections.Generic.List(Of Object)
        Private mUndoMenu As ToolStripMenuItem
        Private mRedoMenu As ToolStripMenuItem

        Public Sub New()
        End Sub

        Public Property NumRows As Object
            Get
                Return mNumRows
            End Get
            Set(value As Object)
                mNumRows = value
            End Set
        End Property

        Public Property NumCols As Object
            Get
                Return mNumCols
            End Get
            Set(value As Object)
                mNumCols = value
            End Set
        End Property

        Public Property AnchorCell As Excel.Range
            Get
                Return mAnchorCell
            End Get
            Set(value As Excel.Range)
                mAnchorCell = value
            End Set
        End Property

        Public Property UndoHistory As System.Collections.Generic.List(Of Object)
            Get
                Return mUndoHistory
            End Get
            Set(value As System.Collections.Generic.List(Of Object))
                mUndoHistory = value
            End Set
        End Property

        Public Property RedoHistory As System.Collections.Generic.List(Of Object)
            Get
                Return mRedoHistory
            End Get
            Set(value As System.Collections.Generic.List(Of Object))
                mRedoHistory = value
            End Set
        End Property

        Public Property UndoMenu As ToolStripMenuItem
            Get
                Return mUndoMenu
            End Get
            Set(value As ToolStripMenuItem)
                mUndoMenu = value
            End Set
        End Property

        Public Property RedoMenu As ToolStripMenuItem
            Get
                Return mRedoMenu
            End Get
            Set(value As ToolStripMenuItem)
                mRedoMenu = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' The workbook is captured once at construction, so later changes of the active workbook are
    ''' not seen by an existing instance. Each property rescans the worksheets on every access, and
    ''' its backing field only keeps the last result. A property returns Nothing when no sheet has
    ''' that code name.
    ''' </summary>
    Private Class WorksheetCodeName
        Private mUserInput As Excel.Worksheet
        Private mMain As Excel.Worksheet
        Private mDescription As Excel.Worksheet
        Private mProgBackground As Excel.Worksheet
        Private mUserInput_CaseStudy As Excel.Worksheet
        Private mIntersectPoints As Excel.Worksheet
        Private mActiveWorkbook As Excel.Workbook

        Public Sub New()
            mActiveWorkbook = XL.ActiveWorkbook
        End Sub

        Public ReadOnly Property UserInput As Excel.Worksheet
            Get
                mUserInput = GetWorkSheetByCodeName("tabUserInput", mActiveWorkbook)
                Return mUserInput
            End Get
        End Property

        Public ReadOnly Property Main As Excel.Worksheet
            Get
                mMain = GetWorkSheetByCodeName("tabMain", mActiveWorkbook)
                Return mMain
            End Get
        End Property

        Public ReadOnly Property Description As Excel.Worksheet
            Get
                mDescription = GetWorkSheetByCodeName("tabDiscription", mActiveWorkbook)
                Return mDescription
            End Get
        End Property

        Public ReadOnly Property ProgBackground As Excel.Worksheet
            Get
                mProgBackground = GetWorkSheetByCodeName("tabProgBackground", mActiveWorkbook)
                Return mProgBackground
            End Get
        End Property

        Public ReadOnly Property UserInput_CaseStudy As Excel.Worksheet
            Get
                mUserInput_CaseStudy = GetWorkSheetByCodeName("tabUserInput_CaseStudy", mActiveWorkbook)
                Return mUserInput_CaseStudy
            End Get
        End Property

        Public ReadOnly Property IntersectPoints As Excel.Worksheet
            Get
                mIntersectPoints = GetWorkSheetByCodeName("tabIntersectPoints", mActiveWorkbook)
                Return mIntersectPoints
            End Get
        End Property

        ''' <summary>
        ''' The loop walks the 1-based Worksheets collection and returns the first sheet whose
        ''' CodeName equals the argument. Any exception ends the search and falls through to
        ''' Nothing, so a caller cannot tell a failure from a sheet that is not there.
        ''' </summary>
        Private Function GetWorkSheetByCodeName(CodeName As String, WrkBook As Excel.Workbook) As Excel.Worksheet
            Try
                Dim Sht As Excel.Worksheet
                For i As Integer = 1 To WrkBook.Worksheets.Count
                    Sht = WrkBook.Worksheets(i)
                    If Sht.CodeName = CodeName Then
                        Return Sht
                    End If
                Next
            Catch ex As Exception
            End Try
            Return Nothing
        End Function
    End Class

    ''' <summary>
    ''' Each property's value is the worksheet defined name itself, a string identical to the
    ''' property's name. Callers pass these values to Range(...), as in Main.AnchorCell_HorzAlign.
    ''' </summary>
    Private Class WorksheetRangeNames
        Public ReadOnly Property Main As RangeNames_Main = New RangeNames_Main()
        Public ReadOnly Property UserInput As RangeNames_UserInput = New RangeNames_UserInput()

        Public Class RangeNames_Main
            Public Property AlignName As Object
            Public Property AnchorCell_HorzAlign As Object
            Public Property AnchorCell_Output As Object
            Public Property AnchorCell_PrintArea As Object
            Public Property AnchorCell_StaOffsets As Object
            Public Property ControlAlignment As Object
            Public Property InitialSta As Object
            Public Property NumPIs As Object
            Public Property NumStas As Object
            Public Property ParallelAlignID As Object
            Public Property ParallelAlignOffset As Object
            Public Property Results_AlignName As Object
            Public Property Results_ParallelAlignID As Object
            Public Property Results_ParallelAlignOffset As Object

            Public Sub New()
                AlignName = "AlignName"
                AnchorCell_HorzAlign = "AnchorCell_HorzAlign"
                AnchorCell_Output = "AnchorCell_Output"
                AnchorCell_PrintArea = "AnchorCell_PrintArea"
                AnchorCell_StaOffsets = "AnchorCell_StaOffsets"
                ControlAlignment = "ControlAlignment"
                InitialSta = "InitialSta"
                NumPIs = "NumPIs"
                NumStas = "NumStas"
                ParallelAlignID = "ParallelAlignID"
                ParallelAlignOffset = "ParallelAlignOffset"
                Results_AlignName = "Results_AlignName"
                Results_ParallelAlignID = "Results_ParallelAlignID"
                Results_ParallelAlignOffset = "Results_ParallelAlignOffset"
            End Sub
        End Class

        Public Class RangeNames_UserInput
            Public Property AlignmentName As Object
            Public Property InitialSta As Object
            Public Property NumPIs As Object
            Public Property NumStas As Object
            Public Property ParallelAlignID As Object
            Public Property ParallelAlignOffset As Object
            Public Property HasParallelAlign As Object

            Public Sub New()
                AlignmentName = "AlignmentName"
                InitialSta = "InitialSta"
                NumPIs = "NumPIs"
                NumStas = "NumStas"
                ParallelAlignID = "ParallelAlignID"
                ParallelAlignOffset = "ParallelAlignOffset"
                HasParallelAlign = "HasParallelAlign"
            End Sub
        End Class
    End Class

    ''' <summary>
    ''' The menu item's Tag picks the target range. The row count comes from a button caption
    ''' through Val, and non-numeric text gives 0. For example, a btnNumPIs caption of "5" gives
    ''' NumRows 5.0 and NumCols 4. Any other Tag returns a Params object with every property still
    ''' Nothing.
    ''' </summary>
    Private Function GetEditHistoryParams(mnuItem As ToolStripMenuItem) As EditHistoryParameters
        Dim Params As New EditHistoryParameters
        Dim NumRows As Object
        Dim NumCols As Object
        Dim AnchorCell As Excel.Range
        If mnuItem.Tag = "HorzAlign" Then
            NumRows = Val(btnNumPIs.Text)
            NumCols = NumColsInRange.HorzAlign
            ' Offset(1, 0) moves one row down in the same column, so an anchor named at B10 yields
            ' B11. This skips the named cell and points at the first data row.
            AnchorCell = Tab.Main.Range(RangeNames.Main.AnchorCell_HorzAlign).Offset(1, 0)
            With Params
                .UndoHistory = UndoHistory_HorzAlign
                .RedoHistory = RedoHistory_HorzAlign
                .NumRows = NumRows
                .NumCols = NumCols
                .AnchorCell = AnchorCell
                ' Both branches share the same Undo and Redo menu items; only the history lists
                ' and range geometry differ.
                .UndoMenu = mnuItem_Undo
                .RedoMenu = mnuItem_Redo
            End With
        ElseIf mnuItem.Tag = "StaOffsets" Then
            NumRows = Val(btnNumStas.Text)
            NumCols = NumColsInRange.StaOffsets
            ' Same geometry rule as the HorzAlign branch: the data starts one row below the
            ' AnchorCell_StaOffsets cell, six columns wide.
            AnchorCell = Tab.Main.Range(RangeNames.Main.AnchorCell_StaOffsets).Offset(1, 0)
            With Params
                .UndoHistory = UndoHistory_StaOffsets
                .RedoHistory = RedoHistory_StaOffsets
                .NumRows = NumRows
                .NumCols = NumCols
                .AnchorCell = AnchorCell
                .UndoMenu = mnuItem_Undo
                .RedoMenu = mnuItem_Redo
            End With
        End If
        Return Params
    End Function

    Private Sub mnuItem_Copy_Click(sender As Object, e As EventArgs) Handles mnuItem_Copy.Click
        Dim Rng As Excel.Range
        Dim RngType
        ' TypeName reports "Range" only for a cell selection. Other selections, such as shapes or
        ' charts, give other names, and the handler then does nothing.
        RngType = TypeName(XL.Selection)
        If RngType <> "Range" Then Exit Sub
        Rng = XL.Selection
        ' Copy with no destination puts the selected cells on the clipboard.
        Rng.Copy()
    End Sub

    Private Sub mnuItem_ClearContents_Click(sender As Object, e As EventArgs) Handles mnuItem_ClearContents.Click
        Dim Rng As Excel.Range
        Dim RngType
        RngType = TypeName(XL.Selection)
        ' The same Range-only guard as Copy keeps ClearContents from being called on a non-cell
        ' selection.
        If RngType <> "Range" Then Exit Sub
        Rng = XL.Selection
        ' ClearContents removes values and formulas but keeps formatting. Nothing here adds an
        ' entry to either undo list.
        Rng.ClearContents()
    End Sub
End Class
