' Builds the elevation table on the deck cross-section worksheet, with one row per division point
' along the selected span and one column per beam line. It reads the selected span's length,
' division count, skew and begin station from the span input sheet. It then clears the old table
' and reads each beam line's row on the beam line input sheet, stepping a station along the span
' to compute an elevation for every row. After the values are written it applies borders, number
' formats, alternating gray shading, highlighted header cells and column widths. When any beam
' line is marked as an elevation line, it adds a note below the table.
Imports System.Math
Imports ElneRex.ProgramDeclarations
Imports ElneRex.SharedProcedures
Imports ElneRex.Elevations
Imports ElneRex.GeometryUtilities
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel

Partial Public Class HaunchElevsTaskPane
    Inherits UserControl

    Private Sub PopulateElevLinesTable()
        ' Screen updating is switched back on at both exits: the early return when there is
        ' nothing to draw, and the end of the method.
        XL.ScreenUpdating = False
        Dim PGLLocClass As New clsPGLLocation
        Dim ElevLineTypeClass As New clsElevLineType
        Dim HighlightColorEnum As New clsHighlightColorEnum
        Dim colID_SpanInput As New clsColID_SpanInput
        Dim beamLinesColID As New clsColID_BeamLines

        Dim numColsPerSpan As Integer = clsColID_SpanInput.NumColumns
        Dim spanCnt As Integer = cboSpanNum.Items.Count

        Dim rng As Range
        Dim beamLth As Double
        Dim numGdrs As Object
        Dim skew As Double
        Dim beginSta As Object
        If spanCnt > 0 Then
            ' The span block starts two columns right of the named anchor and has one row per span
            ' in the combo box, so combo index 0 maps to row 1 of the block.
            rng = Tab.Input_Span.Range("AnchorCell").Offset(0, 2)
            rng = rng.Resize(spanCnt, numColsPerSpan)
            With rng
                Dim i As Integer : i = cboSpanNum.SelectedIndex + 1
                Dim beamType = .Item(i, colID_SpanInput.BeamType).value
                beamLth = .Item(i, colID_SpanInput.BeamLth).value
                Dim beamSize As Object = .Item(i, colID_SpanInput.BeamSize).value
                numGdrs = .Item(i, colID_SpanInput.NumDivs).value
                skew = .Item(i, colID_SpanInput.Skew).value
                beginSta = .Item(i, colID_SpanInput.BeginSta).value
            End With
        End If

        Dim deckCrossSectionAnchorCell As Range = Tab.DeckCrossSection.Range("AnchorCell")
        ' The area to clear runs from the beam line number row down to one row past the last
        ' filled cell in the anchor column, and across to the last filled header cell in that row.
        ' For example, an anchor at B5 with data ending at row 15 and headers ending at column F
        ' clears B3:F16.
        Dim r1 As Integer : r1 = deckCrossSectionAnchorCell.Row - 2 '<--This is the row where the beam line numbers are.
        Dim r2 As Integer = Tab.DeckCrossSection.Cells(Tab.DeckCrossSection.Rows.Count, deckCrossSectionAnchorCell.Column).End(XlDirection.xlUp).Row
        ' Clamping keeps the cleared range at least as large as the anchor row and column when
        ' nothing lies below or to the right.
        If r2 < deckCrossSectionAnchorCell.Row Then r2 = deckCrossSectionAnchorCell.Row
        Dim c1 As Integer = deckCrossSectionAnchorCell.Column
        Dim c2 As Integer = Tab.DeckCrossSection.Cells(r1, Tab.DeckCrossSection.Columns.Count).End(XlDirection.xlToLeft).Column
        If c2 < deckCrossSectionAnchorCell.Column Then c2 = deckCrossSectionAnchorCell.Column
        With Tab.DeckCrossSection
            rng = .Range(.Cells(r1, c1), .Cells(r2 + 1, c2))
        End With
        With rng
            .ClearContents()
            .Interior.Pattern = Constants.xlNone
            .Borders.LineStyle = Constants.xlNone
            .Font.ColorIndex = Constants.xlAutomatic
        End With

        ' This is the station step between rows, for example a 120 length with 4 divisions gives a
        ' step of 30.
        Dim NominalRDwyLWidth As Double : NominalRDwyLWidth = beamLth / numGdrs '<---Nominal roadway linear width of each girder.

        Dim crossSlope As Double
        Dim PGL_rdwyProfGr_StaOffset As Double
        Dim StaOffset As Double
        Dim ElevationField As Double
        Dim NumBeamLines As Integer
        Dim cellCtr As Integer
        Dim BeamLineNum As Object
        Dim auxPGL_Offset As Double
        Dim auxPG_ElevDiff As Double
        Dim PGL_Offset As Double
        Dim elevAdjust As Double
        Dim colNum As Integer
        Dim rng2 As Range

        'Start adding the cell values at the anchor cell row:
        r1 = deckCrossSectionAnchorCell.Row
        ' The row range is inclusive, so 4 divisions produce 5 rows covering both ends of the
        ' span.
        r2 = r1 + numGdrs

        colNum = deckCrossSectionAnchorCell.Column
        NumBeamLines = GetNumBeamLines()
        ' The old table has already been cleared, so with no beam lines or spans the sheet is left
        ' blank.
        If NumBeamLines = 0 Or spanCnt = 0 Then
            XL.ScreenUpdating = True
            Exit Sub
        End If

        'Start adding cell values in the girder cross section tables:
        For r As Integer = r1 To r2
            ' The anchor column gets the point numbers 1, 2, 3 and so on; cellCtr starts at zero.
            cellCtr = cellCtr + 1
            Tab.DeckCrossSection.Cells(r, colNum) = cellCtr
            Tab.DeckCrossSection.Cells(r, colNum).HorizontalAlignment = Constants.xlCenter
            Tab.DeckCrossSection.Cells(r, colNum).NumberFormat = "0"
        Next

        For i As Integer = 1 To NumBeamLines
            ' Beam line i is read from row i+1 of the beam line input sheet, with each field taken
            ' as a column-ID offset from column 2.
            With Tab.Input_BeamLine.Cells(i + 1, 2)
                BeamLineNum = .Offset(0, beamLinesColID.ElevLineID).Value
                StaOffset = .Offset(0, beamLinesColID.BeamOffsetDist).Value
                crossSlope = .Offset(0, beamLinesColID.CrossSlope).Value
                PGLLocClass.Location = .Offset(0, beamLinesColID.PGL_Location).Value
                ElevLineTypeClass.Type = .Offset(0, beamLinesColID.ElevLine).Value
                auxPGL_Offset = .Offset(0, beamLinesColID.AuxPGL_Offset).Value
                auxPG_ElevDiff = .Offset(0, beamLinesColID.AuxPGL_ElevDiff).Value
                PGL_Offset = .Offset(0, beamLinesColID.PGL_Offset).Value
                elevAdjust = .Offset(0, beamLinesColID.ElevAdjust).Value
            End With

            colNum = deckCrossSectionAnchorCell.Offset(0, i).Column

            ' The two header rows above the anchor hold the beam line ID and its offset, and the
            ' elevations go in the same column below them.
            deckCrossSectionAnchorCell.Offset(-2, i).Value = BeamLineNum
            deckCrossSectionAnchorCell.Offset(-1, i).Value = StaOffset


            If ElevLineTypeClass.Type = clsElevLineType.ElevLineType.ElevLine Then
                'Format the anchor cell accordingly:
                deckCrossSectionAnchorCell.Offset(-2, i).Font.ThemeColor = XlThemeColor.xlThemeColorAccent1
                deckCrossSectionAnchorCell.Offset(-1, i).Font.ThemeColor = XlThemeColor.xlThemeColorAccent1
            Else
                'Format the anchor cell accordingly:
                deckCrossSectionAnchorCell.Offset(-2, i).Font.ColorIndex = Constants.xlAutomatic
                deckCrossSectionAnchorCell.Offset(-1, i).Font.ColorIndex = Constants.xlAutomatic
            End If

            ' The station restarts at the span's begin station for every beam line, so all columns
            ' share the same row stations.
            Dim newStaOffset As Double : newStaOffset = StaToDbl(beginSta)
            For r As Integer = r1 To r2
                'Determine the profile grade elevation:
                If PGLLocClass.Location = clsPGLLocation.LocationType.CLRdwy Then
                    ' When the grade line is on the roadway centreline, the elevation comes from
                    ' OffsetElevation at the current station, offset, skew and cross slope.
                    ElevationField = OffsetElevation(StaToDbl(newStaOffset), StaOffset, skew, crossSlope)
                Else
                    ' Skew shifts the station by the total offset times tan(skew), with skew
                    ' converted from degrees. For example, an offset of 10, a PGL offset of 2 and
                    ' a skew of 30 add 12 × 0.5774 ≈ 6.93 to the station.
                    Dim rdwyProfGrElev As Double : rdwyProfGrElev = newStaOffset + ((StaOffset + PGL_Offset) * Tan(skew * PI / 180))
                    Dim PGL_rdwyProfGrElev As Object : PGL_rdwyProfGrElev = ProfileGradeElev(rdwyProfGrElev)
                    PGL_rdwyProfGr_StaOffset = PGL_rdwyProfGrElev + auxPG_ElevDiff
                    ' The auxiliary grade elevation is carried across by the cross slope over the
                    ' distance from the auxiliary line. For example, an offset of 10, an auxiliary
                    ' offset of 4 and a slope of -0.02 subtract 0.12.
                    ElevationField = PGL_rdwyProfGr_StaOffset + ((StaOffset - auxPGL_Offset) * crossSlope)
                End If
                ' The per-line adjustment is applied in both branches before the value is written.
                ElevationField = ElevationField + elevAdjust
                Tab.DeckCrossSection.Cells(r, colNum).value = ElevationField
                newStaOffset = newStaOffset + NominalRDwyLWidth
            Next
        Next

        With Tab.DeckCrossSection
            ' The last column is taken from the offset header row just written, so the outline
            ' covers the point-number column and every beam column.
            c2 = .Cells(deckCrossSectionAnchorCell.Row - 1, .Columns.Count).End(XlDirection.xlToLeft).Column
            rng2 = .Range(.Cells(r1, c1), .Cells(r2, c2))
        End With
        With rng2
            .Interior.Pattern = Constants.xlNone
            .Borders.LineStyle = Constants.xlNone
            .BorderAround(XlLineStyle.xlContinuous, XlBorderWeight.xlThin, XlColorIndex.xlColorIndexAutomatic)
        End With

        ' Only the beam columns get three decimals; the point-number column keeps its integer
        ' format.
        c1 = deckCrossSectionAnchorCell.Offset(0, 1).Column
        rng2 = Tab.DeckCrossSection.Range(Tab.DeckCrossSection.Cells(r1, c1), Tab.DeckCrossSection.Cells(r2, c2))
        rng2.NumberFormat = "0.000"

        colNum = deckCrossSectionAnchorCell.Offset(0, 1).Column
        For i As Integer = 1 To NumBeamLines
            rng2 = Tab.DeckCrossSection.Range(Tab.DeckCrossSection.Cells(r1, colNum), Tab.DeckCrossSection.Cells(r2, colNum))
            With rng2
                'NOTE: The following if test tries to pick out from the Input_BeamLine tab if the return line data are set-up for a profile line or an elevation.
                ElevLineTypeClass.Type = Tab.Input_BeamLine.Cells(i + 1, beamLinesColID.ElevLine + 2).value
                ' Body text colour follows the same elevation-line test as the header cells, so
                ' each column is coloured as a whole.
                If ElevLineTypeClass.Type = clsElevLineType.ElevLineType.ElevLine Then
                    .Font.ThemeColor = XlThemeColor.xlThemeColorAccent1
                Else
                    .Font.ColorIndex = Constants.xlAutomatic
                End If
                .HorizontalAlignment = Constants.xlRight
                .BorderAround(XlLineStyle.xlContinuous, XlBorderWeight.xlThin, XlColorIndex.xlColorIndexAutomatic)
                colNum = colNum + 1
            End With
        Next

        'Shade every other row of the elevation table:
        r1 = deckCrossSectionAnchorCell.Row + 1
        c1 = deckCrossSectionAnchorCell.Column
        ' Stepping by 2 from the row after the anchor shades the 2nd, 4th and later data rows. r2
        ' is still the last data row at this point.
        For r As Integer = r1 To r2 Step 2
            Dim rowAddress As String
            With Tab.DeckCrossSection
                rowAddress = .Range(.Cells(r, c1), .Cells(r, c2)).Address
            End With
            HighlightRange(Tab.DeckCrossSection, rowAddress, HighlightColorEnum.Gray)
        Next

        'Apply a background shading to the beam line number row.
        r1 = deckCrossSectionAnchorCell.Row - 2
        r2 = deckCrossSectionAnchorCell.Row - 1
        colNum = deckCrossSectionAnchorCell.Column + 1
        For i As Integer = 1 To NumBeamLines
            ' Both header rows of each beam line get an outline, centring, light blue fill and
            ' bold text.
            For r As Integer = r1 To r2
                rng2 = Tab.DeckCrossSection.Cells(r, colNum)
                With rng2
                    .BorderAround(XlLineStyle.xlContinuous, XlBorderWeight.xlThin, XlColorIndex.xlColorIndexAutomatic)
                    .HorizontalAlignment = Constants.xlCenter
                    HighlightRange(Tab.DeckCrossSection, .Address, HighlightColorEnum.LightBlue)
                    .Font.Bold = True
                    .VerticalAlignment = Constants.xlCenter
                End With
            Next
            ' The offset row shows four decimals, while the ID row above it keeps its default
            ' format.
            Tab.DeckCrossSection.Cells(r2, colNum).NumberFormat = "0.0000"
            colNum = colNum + 1
        Next

        'Set the column width field:
        c1 = deckCrossSectionAnchorCell.Offset(0, 1).Column
        c2 = Tab.DeckCrossSection.Cells(deckCrossSectionAnchorCell.Row - 1, Tab.DeckCrossSection.Columns.Count).End(XlDirection.xlToLeft).Column
        For c As Integer = c1 To c2
            ' Only the beam columns are widened; the point-number column keeps its width.
            Tab.DeckCrossSection.Columns(c).ColumnWidth = 13.0#
        Next

        'Insert a caveat stating that the Top of PG elevation is only being reported:
        Dim caveatStr As String
        With Tab.Input_BeamLine
            Dim ac As Range = .Range("AnchorCell")
            Dim t1 As Integer = ac.Offset(0, 1).Column
            t1 = t1 + beamLinesColID.ElevLine
            r1 = ac.Row
            r2 = r1 + NumBeamLines - 1
            For r As Integer = r1 To r2
                ' The scan stops at the first beam line marked as an elevation line; if there is
                ' none, caveatStr stays Nothing and no note is printed.
                If .Cells(r, t1).value = clsElevLineType.ElevLineType.ElevLine Then
                    caveatStr = "Note: Columns with light color text indicate that only the top of slab elevations will " +
                        "be reported to the Slab Elevation Tables worksheet."
                    Exit For
                End If
            Next
        End With

        'Print the statement to the bottom of the elevation lines table:
        If Not IsNothing(caveatStr) Then
            ' End(xlDown) runs to the sheet's last row when nothing lies below the anchor, so the
            ' anchor row is used instead. The note goes one row below the last filled row.
            r2 = deckCrossSectionAnchorCell.End(XlDirection.xlDown).Row
            If r2 = deckCrossSectionAnchorCell.Worksheet.Rows.Count Then
                r2 = deckCrossSectionAnchorCell.Row
            End If
            r2 += 1
            colNum = deckCrossSectionAnchorCell.Column
            With Tab.DeckCrossSection.Cells(r2, colNum)
                .Value = caveatStr
                .Font.ThemeColor = XlThemeColor.xlThemeColorAccent1
                .HorizontalAlignment = Constants.xlLeft
            End With
        End If

        XL.ScreenUpdating = True
        ' Events are switched on here on the way out, although this method never switches them
        ' off.
        XL.EnableEvents = True
    End Sub

End Class
