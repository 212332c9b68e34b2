Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports Microsoft.VisualBasic.Logging


Partial Public Class HaunchElevsTaskPane
    Inherits System.Windows.Forms.UserControl

#Region "Process Output - Individual Sheets (Beam Seat Elevs, Vert Haunch Elevs, Haunch Elevs)"

    ''' <summary>
    ''' Writes a NumElevLines x 2*NumSpans block at AnchorCell_SeatElev. Three header rows sit above
    ''' it and the elevation line labels one column to its left.
    ''' </summary>
    Private Sub AssembleBeamSeatElevTable()
        'Pulls from Beam Line, Span, Skew, BrgHgts - used to generate a staggered output for plotting, tabulating and graphing

        'Collection object is used in lieu of arrays because the max number of values is not known b/c beam lines can be thrown out
        Dim Col_ElevLineNums As New Collection
        Dim Col_BeamOffsets As New Collection
        Dim Col_BeamCrossSlopes As New Collection
        Dim OutputRange As Excel.Range
        Dim AnchorCell As Excel.Range
        Dim Span_rng As Excel.Range
        Dim BL_rng As Excel.Range
        Dim Test As Excel.Range
        Dim TestLeft As Excel.Range
        Dim TestRight As Excel.Range
        Dim InputSheet As Excel.Worksheet
        Dim Elevations(,) As Object
        Dim BLAnchorObj As New clsColID_BeamLines
        Dim ColorsObj As New clsHighlightColorEnum
        Dim SpanAnchorObj As New clsColID_SpanInput
        Dim NumBL As Integer
        Dim ColIndex As Integer
        Dim HeaderCol As Integer
        Dim ElevRowIndex As Integer
        Dim NumElevLines As Integer
        ' The span row count on Input_Span is taken from the combo box item count, so the two must
        ' agree.
        Dim NumSpans As Integer = cboSpanNum.Items.Count

        Dim UpperRow As Integer
        Dim LowerRow As Integer
        Dim LeftCol As Integer
        Dim RightCol As Integer
        Dim RowIndex As Integer
        Dim SpanNum As Integer

        Dim ElevLineNum As String
        Dim SpanSide As String
        Dim RgtSpanSide As String

        Dim LftBrgDbl As Double
        Dim Skew As Double
        Dim SpanLth As Double
        Dim SlabDepth As Double
        Dim LftElev As Double
        Dim RgtElev As Double
        Dim BLSlope As Double
        Dim Haunch_LftBrg As Double
        Dim Haunch_RgtBrg As Double
        Dim BLOffset As Double
        Dim XSlope As Double
        Dim BrgHt_LeftSide As Double
        Dim BrgHt_RightSide As Double
        Dim BeamHgt As Double
        Dim TestLftElev As Double
        Dim TestRgtElev As Double
        Dim BeamSeatElev As Double
        Dim BeamSeatElev_RgtSide As Double


        'Bring bmLines into collection objects
        InputSheet = Tab.Input_BeamLine
        AnchorCell = InputSheet.Range("AnchorCell")
        NumBL = GetNumBeamLines()
        UpperRow = AnchorCell.Row
        LowerRow = UpperRow + NumBL - 1   'Minus 1 because 1 already accounted for in UpperRow
        LeftCol = AnchorCell.Offset(0, 2).Column     'Column D
        RightCol = LeftCol + clsColID_BeamLines.NumCols - 1     'Minus 1 because 1 already accounted for

        BL_rng = IntrinsicFunctions.GetRange(InputSheet, UpperRow, LowerRow, LeftCol, RightCol)

        'BL_rng is relative to itself, ie first column of range object is now 1
        'Populates the collection objects with BeamLine data
        For RowIndex = 1 To NumBL
            ElevLineNum = BL_rng.Value2(RowIndex, BLAnchorObj.ElevLineID)
            BLOffset = BL_rng.Value2(RowIndex, BLAnchorObj.BeamOffsetDist)
            XSlope = BL_rng.Value2(RowIndex, BLAnchorObj.CrossSlope)
            ' Only rows typed as BeamLine are kept, so the collections can hold fewer than NumBL
            ' entries. All three are added together so one index matches across them.
            If BL_rng.Value2(RowIndex, BLAnchorObj.ElevLine) = clsElevLineType.ElevLineType.BeamLine Then
                Col_ElevLineNums.Add(ElevLineNum)
                Col_BeamOffsets.Add(BLOffset)
                Col_BeamCrossSlopes.Add(XSlope)
            End If
        Next RowIndex

        ' Returns before anything is written, so an existing table stays as it was.
        If Col_ElevLineNums.Count = 0 Then Exit Sub  'Beam Lines need to be defined by this point so must exit if not already done


        'Add span to be factored into the bmLine offset
        InputSheet = Tab.Input_Span
        'Anchor cell for the SpanInput tab does not have spanID
        AnchorCell = InputSheet.Range("AnchorCell").Offset(0, 2)

        UpperRow = AnchorCell.Row
        LowerRow = UpperRow + NumSpans - 1
        LeftCol = AnchorCell.Column
        RightCol = LeftCol + clsColID_SpanInput.NumColumns - 1      'minus 1 because offsetting from one cell itself

        Span_rng = IntrinsicFunctions.GetRange(Tab.Input_Span, UpperRow, LowerRow, LeftCol, RightCol)

        NumElevLines = Col_ElevLineNums.Count
        ' VB upper bounds, so this is NumElevLines rows by 2*NumSpans columns. Example: 4 beam
        ' lines and 3 spans give (3, 5), a 4 x 6 block.
        ReDim Elevations(NumElevLines - 1, (NumSpans * 2) - 1)   'Matrix to house 2 cols per span on the Beam Seat table 

        'The row counter for the output needs to be independent of the Span table because it isn't necessarily the same #
        'For both the Span and ElevLine table, go through each row (each span) to create the BmSeatElevs, then automatically update the output table with them
        For ElevRowIndex = 1 To Col_ElevLineNums.Count
            'For the ElevLine table
            ColIndex = 0       'Requires a separate index b/c dealing with 2 tables at once

            'For each column (ie Span) in the Span table
            For RowIndex = 1 To NumSpans
                'Value2 is the most efficient way to read from Excel
                BrgHt_LeftSide = Span_rng.Value2(RowIndex, SpanAnchorObj.BrgHgt_Left)
                BrgHt_RightSide = Span_rng.Value2(RowIndex, SpanAnchorObj.BrgHgt_Right)
                BeamHgt = Span_rng.Value2(RowIndex, SpanAnchorObj.BeamHgt)
                Haunch_LftBrg = Span_rng.Value2(RowIndex, SpanAnchorObj.Haunch_LftBrg)
                Haunch_RgtBrg = Span_rng.Value2(RowIndex, SpanAnchorObj.Haunch_RgtBrg)
                SpanLth = Span_rng.Value2(RowIndex, SpanAnchorObj.BeamLth)      'Excludes overhang
                SlabDepth = Span_rng.Value2(RowIndex, SpanAnchorObj.SlabDepth)
                Skew = Span_rng.Value2(RowIndex, SpanAnchorObj.Skew)

                'Gets the LftBrg station
                LftBrgDbl = GeometryUtilities.StaToDbl(Span_rng.Value2(RowIndex, SpanAnchorObj.BeginSta))

                'Each beam can have a different offset, even within the same span
                BLOffset = Col_BeamOffsets(ElevRowIndex)
                XSlope = Col_BeamCrossSlopes(ElevRowIndex)

                'Get the elevations at the left and right bearings
                TestLftElev = OffsetElevation(LftBrgDbl, BLOffset, Skew, XSlope)
                ' The right bearing station is the left bearing station plus the span length. Both
                ' ends share the same offset, skew and cross slope.
                TestRgtElev = OffsetElevation(LftBrgDbl + SpanLth, BLOffset, Skew, XSlope)

                'Get the LftElev
                BLSlope = (TestRgtElev - TestLftElev) / SpanLth        'BLSlope will be negative if a falling slope exists
                ' Haunch and slab depth are divided by 12 (inches to feet), but BeamHgt is
                ' subtracted unchanged, so it must already be in elevation units. Example:
                ' TestLftElev 105.00, haunch 2, slab 9 gives 105 - 11/12 = 104.08.
                LftElev = TestLftElev - Haunch_LftBrg / 12 - SlabDepth / 12      'Consider the beam haunch directly in the beam elevs, so it will be reflected in the elev table

                'Get the rgtElev
                RgtElev = TestRgtElev - Haunch_RgtBrg / 12 - SlabDepth / 12

                'Use left and right cols
                BeamSeatElev = LftElev - BeamHgt - BrgHt_LeftSide / 12      'The beam seat elevs calc'd here are used to output the elevation table
                BeamSeatElev_RgtSide = RgtElev - BeamHgt - BrgHt_RightSide / 12

                'Populate the data array for output to Excel
                ColIndex = ColIndex + 1
                Elevations(ElevRowIndex - 1, ColIndex - 1) = BeamSeatElev     'Left Side
                ColIndex = ColIndex + 1
                Elevations(ElevRowIndex - 1, ColIndex - 1) = BeamSeatElev_RgtSide  'Right Side
            Next RowIndex
        Next ElevRowIndex


        'Output the Elevations to the elevs tab
        Tab.ElevTables.Range("AnchorCell_SeatElev").Resize(NumElevLines, NumSpans * 2).Value2 = Elevations

        SpanSide = "Left Brg."
        RgtSpanSide = "Right Brg."
        AnchorCell = Tab.ElevTables.Range("AnchorCell_SeatElev")

        'SpanNums are off the beamline tab
        With AnchorCell
            ' Header layout above the data: row -3 is the table title, row -2 the merged "Span n",
            ' and row -1 the Left/Right Brg. labels.
            UpperRow = .Row - 2  'Two rows above the Elev table is the span # (Elev table no longer has the BLNum)
            LowerRow = .Row - 1
            HeaderCol = .Column
        End With


        For SpanNum = 1 To NumSpans
            Test = IntrinsicFunctions.GetRange(Tab.ElevTables, UpperRow, LowerRow, HeaderCol, HeaderCol + 1)
            With Test
                'Insert the header - span # and left/right
                HighlightRange(Tab.ElevTables, .Address, ColorsObj.LightBlue)
                .Font.Bold = True
                .Borders(XlBordersIndex.xlEdgeRight).LineStyle = XlLineStyle.xlDouble
                .Borders(XlBordersIndex.xlEdgeLeft).LineStyle = XlLineStyle.xlDouble
                .Borders(XlBordersIndex.xlEdgeBottom).LineStyle = XlLineStyle.xlContinuous
                .Borders(XlBordersIndex.xlEdgeTop).LineStyle = XlLineStyle.xlContinuous
            End With

            For ColIndex = 1 To 2
                With Tab.ElevTables
                    If ColIndex = 1 Then
                        .Cells(UpperRow + 1, HeaderCol) = SpanSide   'Left Brg
                        .Cells(UpperRow + 1, HeaderCol).HorizontalAlignment = Excel.Constants.xlCenter
                        .Cells(UpperRow + 1, HeaderCol).VerticalAlignment = Excel.Constants.xlCenter
                        ' Written to the left cell before the merge, because a merged range keeps
                        ' only its top-left value.
                        .Cells(UpperRow, HeaderCol) = "Span " & SpanNum   'Span #
                    Else
                        .Cells(UpperRow + 1, HeaderCol) = RgtSpanSide    'Right Brg
                        .Cells(UpperRow + 1, HeaderCol).HorizontalAlignment = Excel.Constants.xlCenter
                        .Cells(UpperRow + 1, HeaderCol).VerticalAlignment = Excel.Constants.xlCenter
                    End If

                    'Adding a border separating BL data has to happen after the fact, after the BL value has been factored
                    If ColIndex = 1 Then
                        ' Both ends name the same cell, so this is a one-cell range.
                        TestLeft = .Cells(UpperRow + 1, HeaderCol)
                        TestRight = .Cells(UpperRow + 1, HeaderCol)
                        With .Range(TestLeft, TestRight)
                            .Borders(XlBordersIndex.xlEdgeRight).LineStyle = XlLineStyle.xlContinuous
                        End With

                        'Put a line under the span #
                        TestLeft = .Cells(UpperRow, HeaderCol)
                        TestRight = .Cells(UpperRow, HeaderCol + 1)
                        With .Range(TestLeft, TestRight)
                            .MergeCells = True
                            .HorizontalAlignment = Excel.Constants.xlCenter
                            .Borders(XlBordersIndex.xlEdgeBottom).LineStyle = XlLineStyle.xlContinuous
                        End With
                    End If
                End With
                ' Advances one column per pass, two per span, matching the two data columns of
                ' each span.
                HeaderCol = HeaderCol + 1
            Next ColIndex
        Next SpanNum


        'Headers for the span tab need to be updated so the span output is smaller and leaves room for the header

        'Add the "Beam Seat Elevations" header
        With AnchorCell    'The anchor cell for the output only makes it to the span # portion of the header
            UpperRow = .Row - 3   'Factors in the span #
            LowerRow = UpperRow
            LeftCol = .Column
            ' End(xlToRight) jumps to the sheet's last column when nothing lies to the right, so
            ' the title then falls back to the anchor column alone.
            RightCol = .End(Excel.XlDirection.xlToRight).Column
            If RightCol = Tab.ElevTables.Columns.Count Then RightCol = LeftCol
        End With
        OutputRange = IntrinsicFunctions.GetRange(Tab.ElevTables, UpperRow, LowerRow, LeftCol, RightCol)

        With OutputRange
            .MergeCells = True
            .Value = "Beam Seat Elevations"
            .Borders(XlBordersIndex.xlEdgeTop).LineStyle = XlLineStyle.xlContinuous
            .Borders(XlBordersIndex.xlEdgeLeft).LineStyle = XlLineStyle.xlDouble
            .Borders(XlBordersIndex.xlEdgeRight).LineStyle = XlLineStyle.xlDouble
            .HorizontalAlignment = Excel.Constants.xlCenter
            .VerticalAlignment = Excel.Constants.xlCenter
            .Font.Bold = True
            HighlightRange(Tab.ElevTables, .Address, ColorsObj.LightBlue)
        End With


        'Special formatting has to happen the inside table
        With AnchorCell
            UpperRow = .Row
            LowerRow = UpperRow + NumElevLines - 1
            HeaderCol = .Column
        End With

        For SpanNum = 1 To NumSpans
            Test = IntrinsicFunctions.GetRange(Tab.ElevTables, UpperRow, LowerRow, HeaderCol, HeaderCol + 1)
            With Test
                .Borders(XlBordersIndex.xlEdgeLeft).LineStyle = XlLineStyle.xlDouble
                .Borders(XlBordersIndex.xlEdgeRight).LineStyle = XlLineStyle.xlDouble
                .Borders(XlBordersIndex.xlEdgeBottom).LineStyle = XlLineStyle.xlContinuous
                .NumberFormat = "0.00"
                .HorizontalAlignment = Excel.Constants.xlRight
            End With

            'Add a right border to the end of the BL
            Test = IntrinsicFunctions.GetRange(Tab.ElevTables, UpperRow, LowerRow, HeaderCol, HeaderCol)    'Make the range on one col in order to put in the border
            With Test
                .Borders(XlBordersIndex.xlEdgeRight).LineStyle = XlLineStyle.xlContinuous
            End With

            HeaderCol = HeaderCol + 2
        Next SpanNum

        With AnchorCell
            LeftCol = .Column
            RightCol = .End(Excel.XlDirection.xlToRight).Column
        End With

        'Highlight the span table - both the span name and the left/right/deflected/cl cells
        For RowIndex = UpperRow + 1 To LowerRow Step 2
            Test = IntrinsicFunctions.GetRange(Tab.ElevTables, RowIndex, RowIndex, LeftCol, RightCol)
            'Span name cell
            HighlightRange(Tab.ElevTables, Test.Address, ColorsObj.Gray)
        Next RowIndex

        'Add in the Beamline cell and color to indicate beamline start
        With AnchorCell
            ' The label column sits immediately left of the elevation data.
            HeaderCol = .Column - 1
        End With
        Test = IntrinsicFunctions.GetRange(Tab.ElevTables, UpperRow, LowerRow, HeaderCol, HeaderCol)
        With Test
            .Borders(XlBordersIndex.xlEdgeLeft).LineStyle = XlLineStyle.xlContinuous
            .Borders(XlBordersIndex.xlEdgeTop).LineStyle = XlLineStyle.xlContinuous
            .Borders(XlBordersIndex.xlEdgeBottom).LineStyle = XlLineStyle.xlContinuous
            HighlightRange(Tab.ElevTables, .Address, ColorsObj.LightBlue)
            .HorizontalAlignment = Excel.Constants.xlCenter
            .Font.Bold = True
        End With


        'Both data sources need to be the same length. Iterating through the rows of the table and counting separately through the collection
        ElevRowIndex = 0
        ' The worksheet row and the collection index run together over NumElevLines rows.
        For RowIndex = UpperRow To LowerRow
            ElevRowIndex = ElevRowIndex + 1

            ' Labels come from the input ElevLineID values, not from sequential numbers.
            Tab.ElevTables.Cells(RowIndex, HeaderCol) = Col_ElevLineNums(ElevRowIndex)
        Next RowIndex


        'Highlights the non-BL cells
        HighlightAlternateRows(Test, ColorsObj.DarkerGray)

    End Sub


    ''' <summary>
    ''' Builds three header rows above OutputRange. Both edge columns get "C.L. Brg.", the columns
    ''' between get a merged box, and a title spans the full width.
    ''' </summary>
    Private Sub FormatHeaderCols(OutputRange As Excel.Range, SpanNum As Integer, Header As String)

        Dim ColorsObj As New clsHighlightColorEnum
        Dim TopHeaderRange As Excel.Range
        Dim SecondHeaderRange As Excel.Range
        Dim FirstHeaderRange As Excel.Range
        Dim FirstHeaderRow As Integer
        Dim LastElevRow As Integer
        Dim HeaderLeftCol As Integer
        Dim HeaderRightCol As Integer
        Dim LeftHeaderRow As Integer
        Dim FormatCol As Integer
        Dim LeftBLCol As Integer
        Dim RightBLCol As Integer
        Dim FormatColNum As Integer

        'Add beamline header
        With OutputRange
            LeftHeaderRow = .Row - 2
            LeftBLCol = .Column
            RightBLCol = .Column + .Columns.Count - 1
            ' Kept separately because LeftHeaderRow is reused for the title row further down.
            FirstHeaderRow = LeftHeaderRow
            LastElevRow = .Row + .Rows.Count - 1
        End With

        'Cells(Row, Column)
        For FormatColNum = 1 To 2
            'ColNum 1 = LeftBLCol, ColNum 2 = RightBLCol
            If FormatColNum = 1 Then FormatCol = LeftBLCol
            If FormatColNum = 2 Then FormatCol = RightBLCol
            TopHeaderRange = Tab.ElevTables.Cells(LeftHeaderRow, FormatCol)
            With TopHeaderRange
                .BorderAround(XlLineStyle.xlContinuous, XlBorderWeight.xlThin, XlColorIndex.xlColorIndexAutomatic)
                .HorizontalAlignment = Excel.Constants.xlCenter
                .Value = "C.L. Brg."
                .Font.Bold = True

                HighlightRange(Tab.ElevTables, .Address, ColorsObj.LightBlue)
            End With


            'Range(Cells(topRow, leftCol), Cells(bottomRow, rightCol))
            'ie Range(Cells(3, 2), Cells(4, 3)) is rows 3-4 and cols 2-3
            TopHeaderRange = IntrinsicFunctions.GetRange(Tab.ElevTables, FirstHeaderRow, LastElevRow, FormatCol, FormatCol)
            ' The double line goes on the outer edge only: left on the first column, right on the
            ' last, from the header row down to the last data row.
            If FormatColNum = 1 Then
                TopHeaderRange.Borders(XlBordersIndex.xlEdgeLeft).LineStyle = XlLineStyle.xlDouble
            Else
                TopHeaderRange.Borders(XlBordersIndex.xlEdgeRight).LineStyle = XlLineStyle.xlDouble
            End If

        Next FormatColNum


        'Add seat elevation / beam seat elevation header
        'So the top header rows are split by the CL Brg table but filled in with the title and span #
        With OutputRange
            HeaderLeftCol = .Column + 1
            ' Covers the columns between the two C.L. Brg. columns, so OutputRange needs at least
            ' three columns. Example: columns 3-8 give 4-7.
            HeaderRightCol = HeaderLeftCol + .Columns.Count - 3
        End With

        SecondHeaderRange = IntrinsicFunctions.GetRange(Tab.ElevTables, LeftHeaderRow, LeftHeaderRow, HeaderLeftCol, HeaderRightCol)
        With SecondHeaderRange
            .MergeCells = True
            .BorderAround(XlLineStyle.xlContinuous, XlBorderWeight.xlThin, XlColorIndex.xlColorIndexAutomatic)
            HighlightRange(Tab.ElevTables, .Address, ColorsObj.LightBlue)
        End With


        'Add span number header
        'Logically from the other tables but instead filled in with "Span" and "SpanNum"
        With OutputRange
            ' The title row sits one above the C.L. Brg. row.
            LeftHeaderRow = .Row - 3     'Seat/Cl span cells are one high
            HeaderLeftCol = .Column
            HeaderRightCol = HeaderLeftCol + .Columns.Count - 1
        End With

        'ie Range(Cells(2, 3), Cells(2, 4))
        FirstHeaderRange = IntrinsicFunctions.GetRange(Tab.ElevTables, LeftHeaderRow, LeftHeaderRow, HeaderLeftCol, HeaderRightCol)
        With FirstHeaderRange
            .MergeCells = True
            ' Example: SpanNum 2 gives Header & " - Span 2".
            .Value = Header & " - Span " & SpanNum
            HighlightRange(Tab.ElevTables, .Address, ColorsObj.LightBlue)
            .HorizontalAlignment = Excel.Constants.xlCenter
            .BorderAround(XlLineStyle.xlContinuous, XlBorderWeight.xlThin, XlColorIndex.xlColorIndexAutomatic)
            .Borders(XlBordersIndex.xlEdgeLeft).LineStyle = XlLineStyle.xlDouble
            .Borders(XlBordersIndex.xlEdgeRight).LineStyle = XlLineStyle.xlDouble
            .Font.Bold = True
        End With
    End Sub


    ''' <summary>
    ''' Formatting reaches one row above OutputRange to include the top cell of each column.
    ''' </summary>
    Private Sub FormatElevCols(OutputRange As Excel.Range)

        Dim TempRange As Excel.Range
        Dim ColorsObj As New clsHighlightColorEnum

        'Have to tailor the overall format of the output table
        OutputRange.NumberFormat = "0.00"

        Dim BLCol As Integer
        Dim FirstElevRow As Integer
        Dim LastElevRow As Integer
        Dim FirstElevCol As Integer
        Dim LastElevCol As Integer
        Dim RowCount As Integer
        Dim ColCount As Integer

        'Current settings: Range used for elev tables is just for the elevs themselves, not the header
        With OutputRange
            ' Example: OutputRange rows 10-19 give FirstElevRow 9 and LastElevRow 19.
            FirstElevRow = .Row - 1                             'Have to start a row early to start the BL Cell
            LastElevRow = FirstElevRow + .Rows.Count            'Added 1 for the BL cell at the top
            FirstElevCol = .Column
            LastElevCol = FirstElevCol + .Columns.Count - 1
            RowCount = .Rows.Count
            ColCount = .Columns.Count
        End With

        'Now format the elevation column for each span
        For BLCol = FirstElevCol To LastElevCol
            'These initialize the TempRange to be the next cell that needs to be done
            TempRange = IntrinsicFunctions.GetRange(Tab.ElevTables, FirstElevRow, LastElevRow, BLCol, BLCol)

            TempRange.BorderAround(XlLineStyle.xlContinuous, XlBorderWeight.xlThin, XlColorIndex.xlColorIndexAutomatic)
            TempRange.NumberFormat = "0.00"
            TempRange.HorizontalAlignment = Excel.Constants.xlRight
        Next BLCol


        'Loop through and add the table header
        For BLCol = FirstElevCol To LastElevCol
            ' Boxes only the top cell of each column, on top of the full-column box drawn above.
            Tab.ElevTables.Cells(FirstElevRow, BLCol).BorderAround(LineStyle:=XlLineStyle.xlContinuous)
        Next BLCol
    End Sub


    ''' <summary>
    ''' Numbers the first row of FormatCols 1, 2, 3 across by position, regardless of the input
    ''' ElevLineID values. Rows below the first are not touched.
    ''' </summary>
    Private Sub FormatElevLinesCols(FormatCols As Excel.Range)

        Dim ColorsObj As New clsHighlightColorEnum
        Dim FirstDataRow As Integer
        Dim FirstDataCol As Integer
        Dim LastDataCol As Integer

        With FormatCols
            FirstDataRow = .Row
            FirstDataCol = .Column
            LastDataCol = FirstDataCol + .Columns.Count - 1
        End With

        'For each ElevLine, put a cell in for its corresponding value
        Dim ElevLine As Integer = 1
        For BLCol = FirstDataCol To LastDataCol
            With Tab.ElevTables.Cells(FirstDataRow, BLCol)
                .value = ElevLine
                .HorizontalAlignment = Excel.Constants.xlCenter
                .NumberFormat = "0"
                .Font.Bold = True

                HighlightRange(Tab.ElevTables, .Address, ColorsObj.LightBlue)
            End With

            ElevLine = ElevLine + 1
        Next BLCol


    End Sub

#End Region


End Class
