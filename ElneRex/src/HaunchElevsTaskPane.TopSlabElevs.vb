' Builds two per-span elevation tables on the ElevTables sheet, top of slab and beam line haunch,
' from the beam line rows of the Input_BeamLine sheet and the span rows of the Input_Span sheet.
' Each routine first writes a beam line label column beside its anchor cell. It then walks the
' spans, computing one row per beam line and one column per division point, and writes each span
' block into a 2-D array. Blocks are placed side by side, each starting right after the previous
' one. The header row above the anchor is formatted last, once every block has been written. The
' haunch table keeps only rows typed as beam lines and subtracts slab depth and adds a computed
' deflection, while the top of slab table uses every combo box entry in row order.
Option Strict Off
Option Explicit On

Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop
Imports VB = Microsoft.VisualBasic

Partial Public Class HaunchElevsTaskPane
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Fills the table at AnchorCell_TOS, pairing each cboBeamLine entry with the Input_BeamLine
    ''' row at the same position, so the combo items and the sheet rows must be in the same order
    ''' and equal in number.
    ''' </summary>
    Private Sub AssembleTopSlabElevTable()

        Dim rInData As Excel.Range,
            rOutData As Excel.Range,
            dData(,) As Object

        Dim HighlightColorEnum As New clsHighlightColorEnum
        Dim SpanColIDs As New clsColID_SpanInput
        Dim StartRow As Integer,
            StartCol As Integer,
            CurRow As Integer,
            CurSpanNum As Integer = Nothing,
            CurBeamNum As Integer,
            EndCol As Integer,
            EndRow As Integer,
            LastCol As Integer,
            NumOutCols As Integer

        ' The beam line count comes from the combo box, not the sheet, and it sets both the label
        ' rows and how many rows of rDataRangeBL are read.
        Dim NumBeamLines As Integer = cboBeamLine.Items.Count
        Dim cboBeamLineOjbs = cboBeamLine.Items
        Dim NumSpans As Integer = cboSpanNum.Items.Count
        Dim CurSpanNumHdr As String,
            BeginSta As Object,
            rDataRangeBL As Excel.Range
        Dim Sta As Double,
            ElevDiff As Object,
            ElevAdjust As Object,
            SkewAng As Object,
            BeamLineLength As Object,
            NumDivs As Object,
            cboBamLineItem As Object,
            CrawlStations As Double,
            CurSta As Double
        Dim BeamLineOffset As Double,
            PGL_Offset As Object,
            AuxPGL_Offset As Object,
            AuxPGL_ElevDiff As Object,
            CrossSlope As Double
        Dim BeamLineColIDs As clsColID_BeamLines,
            CrawlElev As Double,
            ProfileGradeElev As Object

        'build input data range for cross slopes at each beam line
        With Tab.Input_BeamLine
            StartRow = .Range("AnchorCell").Row
            ' EndCol holds a row number here: the last filled row found by going down from the
            ' column two to the right of AnchorCell.
            EndCol = .Range("AnchorCell").Offset(0, 2).End(Excel.XlDirection.xlDown).Row
            StartCol = .Range("AnchorCell").Offset(0, 2).Column
            LastCol = .Range("AnchorCell").Offset(0, 2).End(Excel.XlDirection.xlToRight).Column
        End With
        ' Rows run from the anchor row down to the last filled row, and columns span the
        ' contiguous block to the right of that column.
        rDataRangeBL = GetRange(Tab.Input_BeamLine, StartRow, EndCol, StartCol, LastCol)

        'define start location of elev table
        With Tab.ElevTables
            StartRow = .Range("AnchorCell_TOS").Row
            ' EndCol is again a row, the last label row, so 4 beam lines starting at row 10 give
            ' rows 10 to 13.
            EndCol = StartRow + NumBeamLines - 1
            StartCol = .Range("AnchorCell_TOS").Offset(0, -1).Column
        End With
        ' CurSpanNum starts at 0 because an Integer set to Nothing is zero, which matches the
        ' zero-based Items index, so row StartRow receives item 0.
        For CurRow = StartRow To EndCol
            Tab.ElevTables.Cells(CurRow, StartCol).Value = cboBeamLineOjbs(CurSpanNum)
            CurSpanNum += 1
        Next CurRow

        'format beam id column
        rOutData = Tab.ElevTables.Range(Tab.ElevTables.Cells(StartRow, StartCol), Tab.ElevTables.Cells(EndCol, StartCol))
        FormatBeamIDCols(rOutData)

        'define span input range
        EndCol = clsColID_SpanInput.NumColumns
        With Tab.Input_Span
            StartRow = .Range("AnchorCell").Row
            EndRow = StartRow + NumSpans - 1
            StartCol = .Range("AnchorCell").Offset(0, 2).Column
            ' The width is fixed by clsColID_SpanInput.NumColumns rather than found on the sheet,
            ' and there is one row per cboSpanNum entry.
            LastCol = StartCol + EndCol - 1
        End With
        rInData = GetRange(Tab.Input_Span, StartRow, EndRow, StartCol, LastCol)

        'start location of elev table
        StartRow = Tab.ElevTables.Range("AnchorCell_TOS").Row
        StartCol = Tab.ElevTables.Range("AnchorCell_TOS").Column

        'loop through spans, creating elevation table 
        For CurSpanNum = 1 To NumSpans
            CurBeamNum = CurSpanNum

            With rInData
                ' Each span row gives the begin station, division count, skew in degrees and beam
                ' length used for every beam line in that span.
                BeginSta = GeometryUtilities.StaToDbl(.Value2(CurBeamNum, SpanColIDs.BeginSta))
                NumDivs = .Value2(CurBeamNum, SpanColIDs.NumDivs)
                SkewAng = .Value2(CurBeamNum, SpanColIDs.Skew)
                BeamLineLength = .Value2(CurBeamNum, SpanColIDs.BeamLth)
                SkewAng = .Value2(CurBeamNum, SpanColIDs.Skew)

            End With  'rInData 
            ' Division points include both span ends, so 10 divisions give 11 output columns.
            NumOutCols = NumDivs + 1

            'size data array to store elevation table data before output 
            'to worksheet, callibrate array to agree with elev GrdID columns
            ReDim dData(NumBeamLines - 1, NumOutCols - 1)

            BeamLineColIDs = New clsColID_BeamLines

            'loop through beam lines, then loop through elevs, computing
            'top surface of slab elevations for output to worksheet
            For CurRow = 1 To NumBeamLines
                cboBamLineItem = cboBeamLineOjbs(CurRow - 1)

                'lookup values needed to adjust elevations along profile grade elevations
                'note that the elevvadjust is the same for each divided elevation along
                'a span for each beamline in the same span
                With rDataRangeBL
                    ' Reads row CurRow directly, assuming the beam line rows on the sheet line up
                    ' one-to-one with the combo entries.
                    BeamLineOffset = .Value2(CurRow, BeamLineColIDs.BeamOffsetDist)
                    PGL_Offset = .Value2(CurRow, BeamLineColIDs.PGL_Offset)
                    AuxPGL_Offset = .Value2(CurRow, BeamLineColIDs.AuxPGL_Offset)
                    AuxPGL_ElevDiff = .Value2(CurRow, BeamLineColIDs.AuxPGL_ElevDiff)
                    CrossSlope = .Value2(CurRow, BeamLineColIDs.CrossSlope)
                    ElevAdjust = .Value2(CurRow, BeamLineColIDs.ElevAdjust)
                End With  'rDataRangeBL

                ' Station step per division, for example a length of 100 over 10 divisions gives
                ' steps of 10, so the stations run from the begin station to begin plus 100.
                CrawlStations = BeamLineLength / NumDivs
                CurSta = GeometryUtilities.StaToDbl(BeginSta)

                'loop through all divs in span (including end of spans)
                For LastCol = 0 To NumOutCols - 1
                    ' Shifts the station along the skew by the line's lateral offset times
                    ' tan(skew), for example an offset sum of 10 at 30 degrees adds about 5.77.
                    Sta = CurSta + (BeamLineOffset + PGL_Offset) * Math.Tan(SkewAng * Math.PI / 180)
                    ProfileGradeElev = Me.ProfileGradeElev(Sta)
                    ' Profile grade elevation at the shifted station, raised by the auxiliary
                    ' grade line's elevation difference.
                    ElevDiff = ProfileGradeElev + AuxPGL_ElevDiff
                    ' Applies the cross slope over the distance from the auxiliary line, for
                    ' example 100.5 + (12 - 0) * -0.02 = 100.26, before ElevAdjust is added.
                    CrawlElev = ElevDiff + (BeamLineOffset - AuxPGL_Offset) * CrossSlope
                    CrawlElev = CrawlElev + ElevAdjust
                    dData(CurRow - 1, LastCol) = CrawlElev
                    CurSta = CurSta + CrawlStations
                Next LastCol
            Next CurRow

            'output elevation table data for span to worksheet
            rOutData = Tab.ElevTables.Cells(StartRow, StartCol).Resize(NumBeamLines, NumOutCols)

            ' Writing the whole array in one assignment fills the span block with a single range
            ' write instead of one write per cell.
            rOutData.Value = dData
            FormatElevCols(rOutData)
            CurSpanNumHdr = "Top of Slab Elevations"
            FormatHeaderCols(rOutData, CurSpanNum, CurSpanNumHdr)
            HighlightAlternateRows(rOutData, HighlightColorEnum.Gray)

            ' Moves the next span's block to start just right of this one, so spans appear side by
            ' side on the same rows.
            StartCol += rOutData.Columns.Count
        Next CurSpanNum

        ' The header row is the row above the anchor, running to the last contiguous cell to the
        ' right, which covers all the span blocks just written.
        With Tab.ElevTables
            StartRow = .Range("AnchorCell_TOS").Row - 1
            StartCol = .Range("AnchorCell_TOS").Column
            EndCol = .Range("AnchorCell_TOS").End(Excel.XlDirection.xlToRight).Column
        End With
        FormatElevLinesCols(GetRange(Tab.ElevTables, StartRow, StartRow, StartCol, EndCol))

    End Sub
    ''' <summary>
    ''' Fills the table at AnchorCell_BLH, using only Input_BeamLine rows whose ElevLine type is
    ''' BeamLine, and computes elevations that are lowered by slab depth and adjusted by a
    ''' deflection along each beam.
    ''' </summary>
    Private Sub AssembleBLHaunchElevTable()

        Dim rInData As Excel.Range,
            rOutData As Excel.Range,
            dData(,) As Object,
            CamberAfterLosses As Object
        Dim HighlightColorEnum As New clsHighlightColorEnum
        Dim SpanColIDs As New clsColID_SpanInput
        Dim SpanStartRow As Integer,
            SpanOutStartRow As Integer,
            SpanStartCol As Integer,
            SpanOutStartCol As Integer,
            CurSpanNum As Integer = Nothing,
            RowPos As Integer,
            NumOutCols As Integer,
            NumSpans As Integer,
            EndCol As Integer,
            LastCol As Integer,
            Beam_InCol As Integer,
            BeamLines_StartCol As Integer,
            BeamLines_EndRow As Integer,
            NumBeamLines As Integer,
            InputCol As Integer
        Dim CurSpanNumHdr As String,
            BeginSta As Double,
            rDataRangeBL As Excel.Range
        Dim Sta As Double,
            ElevDiff As Object,
            ElevAdjust As Double,
            SkewAng As Double,
            BeamLineLength As Double,
            NumDivs As Integer,
            SlabDepth As Double,
            CrossSlope As Double,
            CrawlStations As Double
        Dim BeamLineOffset As Double,
            PGL_Offset As Object,
            AuxPGL_Offset As Object,
            AuxPGL_ElevDiff As Object
        Dim TableRow As Object,
            CrawlElev As Double,
            BaseLineElev As Double,
            ProfileGradeElev As Object
        Dim CurBeamLineDist As Double,
            Wdl As Double,
            Ec As Double,
            MOI As Double,
            CamberDueToWdl As Double,
            ttlDeflection As Double,
            LineElevID As Object,
            colBeamLineIDs As Collection
        Dim BeamLineClsID As New clsColID_BeamLines
        Dim BeamLineColIDs As clsColID_BeamLines
        '***********************************************************************************************************
        With Tab.Input_BeamLine
            SpanStartRow = .Range("AnchorCell").Row
            BeamLines_EndRow = .Range("AnchorCell").Offset(0, 2).End(Excel.XlDirection.xlDown).Row
            ' End(xlDown) from an empty area lands on the sheet's last row, so the range is
            ' clamped to the single anchor row instead of spanning the whole sheet.
            If BeamLines_EndRow = Me.Tab.Input_BeamLine.Rows.Count Then BeamLines_EndRow = SpanStartRow
            BeamLines_StartCol = .Range("AnchorCell").Offset(0, 2).Column
            LastCol = .Range("AnchorCell").Offset(0, 2).End(Excel.XlDirection.xlToRight).Column
            ' Same guard for columns, so an empty row to the right leaves a one-column range.
            If LastCol = Me.Tab.Input_BeamLine.Columns.Count Then LastCol = BeamLines_StartCol
        End With
        rDataRangeBL = GetRange(Tab.Input_BeamLine, SpanStartRow, BeamLines_EndRow, BeamLines_StartCol, LastCol)
        '********************************************************************
        'BEGIN CHECKING FOR BEAM LINES

        'check input data range if no beam lines exit sub
        NumBeamLines = 0
        colBeamLineIDs = New Collection
        ' First pass counts the beam line rows and collects their IDs, which fixes the output row
        ' count before any span is processed.
        For InputCol = 1 To rDataRangeBL.Rows.Count
            If rDataRangeBL.Item(InputCol, BeamLineClsID.ElevLine).value = clsElevLineType.ElevLineType.BeamLine Then
                NumBeamLines += 1
                colBeamLineIDs.Add(rDataRangeBL.Value2(InputCol, BeamLineClsID.ElevLineID))
            End If
        Next
        ' With no beam line rows there is nothing to build, so the table is left untouched.
        If NumBeamLines = 0 Then Exit Sub

        'define start location of elev table
        With Tab.ElevTables
            SpanStartRow = .Range("AnchorCell_BLH").Row
            BeamLines_EndRow = SpanStartRow + NumBeamLines - 1
            SpanStartCol = .Range("AnchorCell_BLH").Offset(0, -1).Column
        End With
        For TableRow = SpanStartRow To BeamLines_EndRow
            CurSpanNum += 1
            ' The Collection is 1-based, so the counter is incremented before it is used, and the
            ' first label row gets the first collected ID.
            Tab.ElevTables.Cells(TableRow, SpanStartCol) = colBeamLineIDs(CurSpanNum)
        Next TableRow

        'format beam id column
        rOutData = Tab.ElevTables.Range(Tab.ElevTables.Cells(SpanStartRow, SpanStartCol), Tab.ElevTables.Cells(BeamLines_EndRow, SpanStartCol))
        FormatBeamIDCols(rOutData)
        '*********************************************************************************
        '********************************** BEGIN SPAN CAPTURE ****************************
        'define span  parameter df:  num spans, start row, start col 
        NumSpans = cboSpanNum.Items.Count
        EndCol = clsColID_SpanInput.NumColumns
        With Tab.Input_Span
            SpanStartRow = .Range("AnchorCell").Row
            BeamLines_EndRow = SpanStartRow + NumSpans - 1
            SpanStartCol = .Range("AnchorCell").Offset(0, 2).Column
            LastCol = SpanStartCol + EndCol - 1
        End With
        'define input data object and top of slabslab elevation table starting locations
        rInData = GetRange(Tab.Input_Span, SpanStartRow, BeamLines_EndRow, SpanStartCol, LastCol)
        ' Span blocks start at the anchor cell itself, one column right of the label column
        ' written above.
        SpanOutStartRow = Tab.ElevTables.Range("AnchorCell_BLH").Row
        SpanOutStartCol = Tab.ElevTables.Range("AnchorCell_BLH").Column
        '*******************BEGIN SPAN ELEVATIONS CYCLE*****************************
        CamberAfterLosses = Me.Tab.Haunches.Range("CamberAfterLosses").Value
        'span number cycle
        For CurSpanNum = 1 To NumSpans
            Beam_InCol = CurSpanNum
            '***************************BEGIN FIND BEGIN STA SECTION*******************************
            With rInData
                BeginSta = GeometryUtilities.StaToDbl(.Value2(Beam_InCol, SpanColIDs.BeginSta))
                NumDivs = .Value2(Beam_InCol, SpanColIDs.NumDivs)
                SkewAng = .Value2(Beam_InCol, SpanColIDs.Skew)
                BeamLineLength = .Value2(Beam_InCol, SpanColIDs.BeamLth)
                SkewAng = .Value2(Beam_InCol, SpanColIDs.Skew)
                SlabDepth = .Value2(Beam_InCol, SpanColIDs.SlabDepth)
            End With
            ' Load, modulus and moment of inertia come from named cells on the Haunches sheet and
            ' are the same for every span and beam line.
            With Me.Tab.Haunches
                Wdl = .Range("wDL").Value
                MOI = .Range("MOI").Value
                Ec = .Range("Ec").Value
            End With
            ' As in the top of slab table, the division count plus one gives the number of
            ' columns, covering both span ends.
            NumOutCols = NumDivs + 1
            ReDim dData(NumBeamLines - 1, NumOutCols - 1)
            'loop through beam lines, then loop through elevs, computing top of slab elevs
            CrawlStations = BeamLineLength / NumDivs
            BaseLineElev = BeginSta
            BeamLineColIDs = New clsColID_BeamLines
            ' RowPos is the compacted output row, because input rows that are not beam lines are
            ' skipped but the array has only NumBeamLines rows.
            RowPos = 0
            For TableRow = 1 To rDataRangeBL.Rows.Count
                If rDataRangeBL.Item(TableRow, BeamLineColIDs.ElevLine).Value = clsElevLineType.ElevLineType.BeamLine Then
                    LineElevID = rDataRangeBL.Value2(TableRow, BeamLineColIDs.ElevLineID)
                    BeamLineOffset = rDataRangeBL.Value2(TableRow, BeamLineColIDs.BeamOffsetDist)
                    PGL_Offset = rDataRangeBL.Value2(TableRow, BeamLineColIDs.PGL_Offset)
                    AuxPGL_Offset = rDataRangeBL.Value2(TableRow, BeamLineColIDs.AuxPGL_Offset)
                    AuxPGL_ElevDiff = rDataRangeBL.Value2(TableRow, BeamLineColIDs.AuxPGL_ElevDiff)
                    CrossSlope = rDataRangeBL.Value2(TableRow, BeamLineColIDs.CrossSlope)
                    ElevAdjust = rDataRangeBL.Value2(TableRow, BeamLineColIDs.ElevAdjust)
                    CrawlStations = BeamLineLength / NumDivs
                    BaseLineElev = BeginSta
                    ' Distance along the beam restarts at 0 for each beam line and reaches
                    ' BeamLineLength at the last column, while the station is advanced by the same
                    ' step.
                    CurBeamLineDist = 0
                    For LastCol = 0 To NumOutCols - 1
                        ' The station shift, profile grade lookup, cross slope and adjustment
                        ' match the top of slab calculation.
                        Sta = BaseLineElev + (BeamLineOffset + PGL_Offset) * Math.Tan(SkewAng * Math.PI / 180)
                        ProfileGradeElev = Me.ProfileGradeElev(Sta)
                        ElevDiff = ProfileGradeElev + AuxPGL_ElevDiff
                        CrawlElev = ElevDiff + (BeamLineOffset - AuxPGL_Offset) * CrossSlope
                        CrawlElev += ElevAdjust
                        ' The deflection is evaluated at the current distance along the beam for
                        ' the full span length.
                        CamberDueToWdl = fxDeflection(CurBeamLineDist, BeamLineLength, Wdl, Ec, MOI)
                        ' Slab depth and deflection are divided by 12 before being combined, so an
                        ' elevation of 100.26 with a depth of 9 and a deflection of 1.2 gives
                        ' 100.26 - 0.75 + 0.1 = 99.61.
                        ttlDeflection = CrawlElev - SlabDepth / 12 + CamberDueToWdl / 12
                        dData(RowPos, LastCol) = ttlDeflection
                        CurBeamLineDist += CrawlStations
                        BaseLineElev += CrawlStations
                    Next LastCol
                    RowPos += 1
                End If
            Next TableRow
            ' The block has one row per counted beam line, matching the array size and the label
            ' rows written earlier.
            rOutData = Tab.ElevTables.Cells(SpanOutStartRow, SpanOutStartCol).Resize(NumBeamLines, NumOutCols)
            rOutData.Value = dData
            FormatElevCols(rOutData)
            CurSpanNumHdr = "Beam Line Haunch Elevations"
            FormatHeaderCols(rOutData, CurSpanNum, CurSpanNumHdr)
            HighlightAlternateRows(rOutData, HighlightColorEnum.Gray)
            ' Moves the next span's block to the right of this one, as in the top of slab table.
            SpanOutStartCol += rOutData.Columns.Count
        Next CurSpanNum  'span number cycle 
        ' After all spans are written, the header row above AnchorCell_BLH is formatted across
        ' every contiguous column.
        With Tab.ElevTables
            SpanStartRow = .Range("AnchorCell_BLH").Row - 1
            SpanStartCol = .Range("AnchorCell_BLH").Column
            EndCol = .Range("AnchorCell_BLH").End(Excel.XlDirection.xlToRight).Column
        End With
        FormatElevLinesCols(GetRange(Tab.ElevTables, SpanStartRow, SpanStartRow, SpanStartCol, EndCol))
    End Sub

End Class
