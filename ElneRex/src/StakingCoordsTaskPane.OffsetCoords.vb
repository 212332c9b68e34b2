Imports System.Drawing.Color
Imports System.Runtime.InteropServices
Imports System.Windows.Forms.ListView
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop
Imports UtilityClassLibrary
Imports System.Drawing

Partial Public Class StakingCoordsTaskPane
    Inherits System.Windows.Forms.UserControl

    Private Const ProgNum As Integer = 1
    Private Const Source As String = "EVTAZO_BridgeTools"

    Private Sub txtParallelAlignID_TextChanged(sender As Object, e As EventArgs) Handles txtParallelAlignID.TextChanged
        ' The value is mirrored on both sheets. Any change makes earlier results stale, so they
        ' are cleared.
        Tab.UserInput.Range(RangeNames.UserInput.ParallelAlignID).Value = txtParallelAlignID.Text
        Tab.Main.Range(RangeNames.Main.ParallelAlignID).Value = txtParallelAlignID.Text

        ClearOutputResults()
    End Sub

    Private Sub txtParallelAlignOffset_TextChanged(sender As Object, e As EventArgs) Handles txtParallelAlignOffset.TextChanged
        Tab.UserInput.Range(RangeNames.UserInput.ParallelAlignOffset).Value = txtParallelAlignOffset.Text
        Tab.Main.Range(RangeNames.Main.ParallelAlignOffset).Value = txtParallelAlignOffset.Text

        ClearOutputResults()
    End Sub

    Private Sub txtParallelAlignOffset_LostFocus(sender As Object, e As EventArgs) Handles txtParallelAlignOffset.LostFocus
        ' Val reads leading digits and returns 0 for text without them. Reformatting to four
        ' decimals raises TextChanged again, which rewrites both cells and clears results.
        Dim POBdist As Double = Val(txtParallelAlignOffset.Text)
        txtParallelAlignOffset.Text = Format(POBdist, "0.0000")
    End Sub

    Private Sub mnuItem_Undo_Click(sender As Object, e As EventArgs) Handles mnuItem_Undo.Click
        Dim ClickedItem As ToolStripMenuItem = DirectCast(sender, ToolStripMenuItem)
        Dim EditHistory As EditHistoryParameters = GetEditHistoryParams(ClickedItem)
        UndoEdit(EditHistory)
    End Sub

    Private Sub mnuItem_Redo_Click(sender As Object, e As EventArgs) Handles mnuItem_Redo.Click
        Dim ClickedItem As ToolStripMenuItem = DirectCast(sender, ToolStripMenuItem)
        Dim EditHistory As EditHistoryParameters = GetEditHistoryParams(ClickedItem)
        RedoEdit(EditHistory)
    End Sub

    Private Sub ClearOutputResults()
        'Clear output results from previous run
        Dim NumCols As Object
        Dim anchor As Excel.Range
        Dim OutputRange As Excel.Range
        Dim NumRows As Object

        NumRows = btnNumStas.Text
        NumCols = NumColsInRange.Output

        ' No station count yet means no output block size, so there is nothing to clear.
        If NumRows = "" Then Exit Sub

        With Tab.Main
            anchor = .Range(RangeNames.Main.AnchorCell_Output)
            OutputRange = anchor.GetRange(NumRows, NumCols)
            OutputRange.Clear()
            With OutputRange.Interior
                ' Clear removes formatting too, so the shaded fill of the empty output block is
                ' reapplied.
                .Pattern = Excel.Constants.xlBoth
                .PatternColorIndex = Excel.Constants.xlAutomatic
                .ThemeColor = Excel.XlThemeColor.xlThemeColorAccent4
                .TintAndShade = 0.8
                .PatternTintAndShade = 0
            End With

            .Range(RangeNames.Main.Results_AlignName).Value = ""
            .Range(RangeNames.Main.Results_ParallelAlignID).Value = ""
            .Range(RangeNames.Main.Results_ParallelAlignOffset).Value = ""
        End With

        ' Printing stays off until a new run produces results.
        btnPrintOutput.Enabled = False
    End Sub

    Private Sub UpdateVersionInfo(ByVal ActiveWorkbook As Excel.Workbook)
        Dim ver As New GetCustomDocumentProperties
        Dim props As DocumentProperties = ActiveWorkbook.CustomDocumentProperties
        Dim n As Integer

        If IsNothing(ver.Source) Then Exit Sub

        'Delete existing ProgNum property
        For n = 1 To props.Count
            If props(n).Name = "ProgNum" Then
                props(n).Delete()
                Exit For
            End If
        Next

        'Set version numbers for this sub
        Dim MajVer As Object = 2
        Dim MinVer As Object = 1
        Dim Rev As Object = 1
        Dim RevDate As Date = #3/19/2024#    ' Must be in US format (m/dd/yyyy)

        'Update version info
        If IsNothing(ver.RevDate) Then
            props.Add("RevDate", False, MsoDocProperties.msoPropertyTypeDate, RevDate)
        Else
            props("RevDate").Value = RevDate
        End If

        If IsNothing(ver.MajorVersion) Then
            props.Add("Major Version", False, MsoDocProperties.msoPropertyTypeNumber, MajVer)
        Else
            props("Major Version").Value = MajVer
        End If

        If IsNothing(ver.MinorVersion) Then
            props.Add("Minor Version", False, MsoDocProperties.msoPropertyTypeNumber, MinVer)
        Else
            props("Minor Version").Value = MinVer
        End If

        If IsNothing(ver.Revision) Then
            props.Add("Revision", False, MsoDocProperties.msoPropertyTypeNumber, Rev)
        Else
            props("Revision").Value = Rev
        End If

    End Sub

    Private Function GetOffsetPointsCoords(ByRef ErrorReport As ErrorReportClass) As LocateOffsetResultsCollection
        Dim PCTCurveFound, PISegmentFound, StaOnHorzAlign, UseParallelCoords, HorzAlignPtsInOrder As Boolean
        Dim i, idx As Object
        Dim ParallelPtX, ParallelPtY, AlignStation, AlignPtX, AlignPtY, OffsetPtX, OffsetPtY As Double
        Dim Sta, skew As String
        Dim RowAnchorCell, StaRange, OffRange, SkewRange, IDRange, PtIDRange, PIxList, PIyList, RadiusList As Excel.Range
        Dim NumPIs, NumRows, CurveStartSta, CurveEndSta, SegStartSta, SegEndSta, OffsetRadius As Object
        Dim POBdist, dX, dY, DirX, DirY, BrgAngle, SkewedBrgAngle, CosBrgAngle, SinBrgAngle, OffsetDist, UnitOffset, ProjectedDist As Double
        Dim CrvCenter, StartPt As UtilityClassLibrary.CoordsClass
        Dim objAlignIntersectPoints As New AlignIntersectPoints
        Dim objLocateOffsetResult As LocateOffsetResult
        Dim objIntersectPtClass As IntersectPointClass
        Dim Results As GeometryUtilities.CurveAndLineIntersectResult
        Dim LocateOffsetResults As New LocateOffsetResultsCollection

        'Calculations for each offset pt are stored in variable named "objLocateOffsetResult"
        'That variable is then added to "LocateOffsetResults" object (a collection)
        'NOTE: the objLocateOffsetResult must be declared and initialized within the loop (this ensures that each object added to
        '      "LocateOffsetResults" are unique and not just a reference to the original object.

        'Step 1: get PI coordinates from worksheet
        'Store x & y coords of PIs in objAlignIntersectPoints object
        NumPIs = Val(btnNumPIs.Text)
        With Tab.Main
            ' Offset(1, 0) skips the header row. The PI x, y and radius are in the 1st, 2nd and
            ' 3rd columns right of the anchor.
            RowAnchorCell = .Range(RangeNames.Main.AnchorCell_HorzAlign).Offset(1, 0)
        End With
        PIxList = RowAnchorCell.Offset(0, 1).GetRange(NumPIs, 1)
        PIyList = RowAnchorCell.Offset(0, 2).GetRange(NumPIs, 1)
        RadiusList = RowAnchorCell.Offset(0, 3).GetRange(NumPIs, 1)
        Dim PIxArr As Object = PIxList.Value2
        Dim PIyArr As Object = PIyList.Value2
        Dim RadiusArr As Object = RadiusList.Value2

        ' A PI count of 0 (empty or non-numeric button text) skips this loop.
        For idx = 1 To NumPIs
            objIntersectPtClass = New IntersectPointClass
            With objIntersectPtClass
                .PIx = PIxList.Value2(idx, 1)
                .PIy = PIyList.Value2(idx, 1)
                .Radius = RadiusList.Value2(idx, 1)
            End With
            objAlignIntersectPoints.Add(objIntersectPtClass)
        Next idx

        objAlignIntersectPoints.InitialStation = GeometryUtilities.StaToDbl(txtInitialSta.Text)

        ' Step 2: Do horizontal alignment calculations to get the degree of Curvature, lengths to the POT, PC, PI, PT, PC, etc.
        '         These calculations will stored in variable named "objAlignIntersectPoints"
        GeometryUtilities.Calc_HorzAlignment(objAlignIntersectPoints, HorzAlignPtsInOrder)

        'Get station-offset ranges from worksheet
        With Tab.Main
            ' The columns right of the anchor hold station ID, station, point ID, offset and skew,
            ' in that order.
            RowAnchorCell = .Range(RangeNames.Main.AnchorCell_StaOffsets).Offset(1, 0)
        End With
        NumRows = Val(btnNumStas.Text)
        IDRange = RowAnchorCell.Offset(0, 1).GetRange(NumRows, 1)
        StaRange = RowAnchorCell.Offset(0, 2).GetRange(NumRows, 1)
        PtIDRange = RowAnchorCell.Offset(0, 3).GetRange(NumRows, 1)
        OffRange = RowAnchorCell.Offset(0, 4).GetRange(NumRows, 1)
        SkewRange = RowAnchorCell.Offset(0, 5).GetRange(NumRows, 1)

        ' CDbl raises an error on empty or non-numeric text, unlike the Val calls used for the
        ' other inputs.
        POBdist = CDbl(txtParallelAlignOffset.Text)
        If chkParallelAlign.Checked Then UseParallelCoords = True

        ' The first row whose station falls on a curve or between two PIs shows that the stations
        ' meet the alignment; each row's own curve or tangent is found again in the loop below.
        For i = 1 To NumRows
            Sta = CStr(StaRange(i, 1).value)

            'Loop through each horizontal alignment segment to determine whether the sta falls on a curve
            For idx = 2 To objAlignIntersectPoints.Count - 1
                If objAlignIntersectPoints(idx - 1).Radius > 0 Then
                    'Determine whether the station falls within PC to PT of this curve
                    CurveStartSta = objAlignIntersectPoints(idx - 1).PCsta
                    CurveEndSta = objAlignIntersectPoints(idx - 1).PTsta
                    If Sta >= CurveStartSta And Sta <= CurveEndSta Then
                        PCTCurveFound = True
                        Exit For
                    End If
                End If
            Next idx
            If PCTCurveFound Then Exit For

            'Loop through each horizontal alignment segment to determine whether the sta falls between two PIs
            For idx = 1 To objAlignIntersectPoints.Count - 1
                SegStartSta = objAlignIntersectPoints(idx - 1).PIsta
                SegEndSta = objAlignIntersectPoints(idx).PIsta
                If Sta >= SegStartSta And Sta <= SegEndSta Then
                    PISegmentFound = True
                    Exit For
                End If
            Next idx
            If PISegmentFound Then Exit For
        Next i

        ErrorReport = New ErrorReportClass
        If HorzAlignPtsInOrder Then
            ErrorReport.HasError = True
            ErrorReport.TangentLthViolation = True
            Exit Function
        End If

        ' When no row was found, the function result is never assigned, so the caller receives
        ' Nothing with ErrorReport flagged.
        If Not PCTCurveFound And Not PISegmentFound Then
            ErrorReport.HasError = True
            ErrorReport.StaNotOnAlign = True
        Else
            'Calculate offset points
            For i = 1 To NumRows
                objLocateOffsetResult = New LocateOffsetResult

                'Get Sta, offset dist, skew, and IDs
                Sta = CStr(StaRange.Item(i, 1).value)
                OffsetDist = OffRange.Item(i, 1).value
                skew = SkewRange.Item(i, 1).value
                Dim StationID As Object = IDRange.Item(i, 1).value
                Dim OffsetPtID As Object = PtIDRange.Item(i, 1).value
                PCTCurveFound = False
                ' A row whose station is off the alignment is reported as when every station is off.
                PISegmentFound = Sta >= objAlignIntersectPoints(0).PIsta And Sta <= objAlignIntersectPoints(objAlignIntersectPoints.Count - 1).PIsta
                If Not PISegmentFound Then ErrorReport.HasError = True : ErrorReport.StaNotOnAlign = True : Exit Function
                For idx = 2 To objAlignIntersectPoints.Count - 1
                    If objAlignIntersectPoints(idx - 1).Radius > 0 AndAlso Sta >= objAlignIntersectPoints(idx - 1).PCsta AndAlso Sta <= objAlignIntersectPoints(idx - 1).PTsta Then PCTCurveFound = True : Exit For
                Next idx

                If Not UseParallelCoords Then
                    ' For the curve case, the offset point computed here is replaced by the curve
                    ' intersection below.
                    GeometryUtilities.LocateOffsetPtFromAlign(objAlignIntersectPoints, Sta, OffsetDist, AlignPtX, AlignPtY, OffsetPtX, OffsetPtY, StaOnHorzAlign)

                    If PCTCurveFound Then
                        'Intersect the skewed line from the alignment pt with the offset curve
                        CrvCenter = New UtilityClassLibrary.CoordsClass
                        StartPt = New UtilityClassLibrary.CoordsClass
                        Results = New GeometryUtilities.CurveAndLineIntersectResult
                        With objAlignIntersectPoints(idx - 1)
                            OffsetRadius = .Radius
                            CrvCenter.x = .CrvCntrX
                            CrvCenter.y = .CrvCntrY
                        End With
                        StartPt.x = AlignPtX
                        StartPt.y = AlignPtY
                        ' The offset curve shares the curve's centre and passes through the offset
                        ' point found above, on whichever side of the curve the offset lies.
                        OffsetRadius = Math.Sqrt((OffsetPtX - CrvCenter.x) ^ 2 + (OffsetPtY - CrvCenter.y) ^ 2)
                        Results = GeometryUtilities.CurveAndLineIntersectPts(StartPt, CrvCenter, OffsetRadius, OffsetDist, skew)
                        With Results
                            OffsetPtX = .P2.x
                            OffsetPtY = .P2.y
                        End With

                    ElseIf PISegmentFound Then
                        'Get unit direction of the offset from the alignment, then rotate it by the skew angle
                        UnitOffset = 1 * Math.Sign(OffsetDist)
                        GeometryUtilities.LocateOffsetPtFromAlign(objAlignIntersectPoints, Sta, UnitOffset, AlignPtX, AlignPtY, OffsetPtX, OffsetPtY, StaOnHorzAlign)
                        DirX = OffsetPtX - AlignPtX
                        DirY = OffsetPtY - AlignPtY
                        BrgAngle = Math.Atan2(DirY, DirX)
                        SkewedBrgAngle = BrgAngle + skew * Math.PI / 180
                        ' Atan2 returns the full-circle angle of (DirX, DirY), -180 to +180 degrees,
                        ' in every quadrant and also due north or south, where DirX is 0.
                        CosBrgAngle = Math.Cos(SkewedBrgAngle)
                        SinBrgAngle = Math.Sin(SkewedBrgAngle)

                        If Double.IsNaN(SkewedBrgAngle) Then
                            OffsetPtX = AlignPtX
                            OffsetPtY = AlignPtY
                        Else
                            ' This lengthens the distance along the skewed line so the
                            ' perpendicular offset stays the same. For example, 10 at a 30 degree
                            ' skew gives 10 / 0.8660 = 11.547. OffsetDist is overwritten, and the
                            ' stored result carries the skewed length.
                            OffsetDist = OffsetDist / Math.Cos(skew * Math.PI / 180)
                            ' Abs is used because the direction from the unit offset already
                            ' carries the side of the alignment.
                            OffsetPtX = AlignPtX + CosBrgAngle * Math.Abs(OffsetDist)
                            OffsetPtY = AlignPtY + SinBrgAngle * Math.Abs(OffsetDist)
                        End If

                    End If

                Else
                    If UseParallelCoords = True Then
                        'Get point on the parallel alignment
                        GeometryUtilities.LocateOffsetPtFromAlign(objAlignIntersectPoints, Sta, POBdist, AlignPtX, AlignPtY, ParallelPtX, ParallelPtY, StaOnHorzAlign)
                        CrvCenter = New UtilityClassLibrary.CoordsClass
                        StartPt = New UtilityClassLibrary.CoordsClass
                        Results = New GeometryUtilities.CurveAndLineIntersectResult

                        If PCTCurveFound Then
                            With objAlignIntersectPoints(idx - 1)
                                OffsetRadius = .Radius
                                CrvCenter.x = .CrvCntrX
                                CrvCenter.y = .CrvCntrY
                            End With
                            StartPt.x = ParallelPtX
                            StartPt.y = ParallelPtY
                            ' The offset curve passes through the point at the parallel offset plus
                            ' the point offset, on whichever side of the curve that lies.
                            GeometryUtilities.LocateOffsetPtFromAlign(objAlignIntersectPoints, Sta, POBdist + OffsetDist, AlignPtX, AlignPtY, OffsetPtX, OffsetPtY, StaOnHorzAlign)
                            OffsetRadius = Math.Sqrt((OffsetPtX - CrvCenter.x) ^ 2 + (OffsetPtY - CrvCenter.y) ^ 2)
                            Results = GeometryUtilities.CurveAndLineIntersectPts(StartPt, CrvCenter, OffsetRadius, OffsetDist, skew)
                            With Results
                                OffsetPtX = .P2.x
                                OffsetPtY = .P2.y
                            End With

                        ElseIf PISegmentFound Then
                            'Unit direction of positive offsets at the station, rotated by the skew angle
                            GeometryUtilities.LocateOffsetPtFromAlign(objAlignIntersectPoints, Sta, 1, AlignPtX, AlignPtY, dX, dY, StaOnHorzAlign)
                            dX = dX - AlignPtX
                            dY = dY - AlignPtY
                            DirX = dX / Math.Sqrt(dX ^ 2 + dY ^ 2)
                            DirY = dY / Math.Sqrt(dX ^ 2 + dY ^ 2)
                            ' Atan2 gives the full-circle direction, as in the non-parallel case.
                            BrgAngle = Math.Atan2(DirY, DirX)
                            SkewedBrgAngle = BrgAngle + skew * Math.PI / 180
                            CosBrgAngle = Math.Cos(SkewedBrgAngle)
                            SinBrgAngle = Math.Sin(SkewedBrgAngle)

                            If Double.IsNaN(SkewedBrgAngle) Then
                                OffsetPtX = ParallelPtX
                                OffsetPtY = ParallelPtY
                            Else
                                OffsetDist = OffsetDist / Math.Cos(skew * Math.PI / 180)
                                OffsetPtX = ParallelPtX + CosBrgAngle * OffsetDist
                                OffsetPtY = ParallelPtY + SinBrgAngle * OffsetDist
                            End If
                        End If
                    End If
                End If

                'Get the coords and alignment station of the point projected from the offset point to the alignment
                GeometryUtilities.ProjectPtToAlignment(objAlignIntersectPoints, OffsetDist, OffsetPtX, OffsetPtY, AlignPtX, AlignPtY, AlignStation, StaOnHorzAlign)

                'Check that the offset pt is on the alignment
                If Not StaOnHorzAlign Then
                    ' The first row that projects off the alignment stops the whole run. Results
                    ' collected so far are dropped, and the function returns Nothing.
                    ErrorReport.HasError = True
                    ErrorReport.ProjectPtNotOnAlign = True
                    Exit Function
                End If

                'Outputs are stored in objLocateOffsetResult object which contain coordinates of the offset pt, corresponding projected
                'point on alignment, alignment station, offset dist, skew, and IDs
                ProjectedDist = Math.Sqrt((AlignPtX - OffsetPtX) ^ 2 + (AlignPtY - OffsetPtY) ^ 2)
                With objLocateOffsetResult
                    .Station = Sta
                    .AlignStation = AlignStation
                    .OffsetDist = OffsetDist
                    .AlignPtX = AlignPtX
                    .AlignPtY = AlignPtY
                    .OffsetPtX = OffsetPtX
                    .OffsetPtY = OffsetPtY
                    .ProjectedDist = ProjectedDist
                    .Skew = skew
                    .StationID = StationID
                    .OffsetPtID = OffsetPtID
                End With

                'Add result to LocateOffsetResults collection object
                LocateOffsetResults.Add(objLocateOffsetResult)

            Next i
            GetOffsetPointsCoords = LocateOffsetResults
        End If

    End Function

    Private Sub UndoEdit(ByVal EditHistory As EditHistoryParameters)
        Dim AnchorCell As Excel.Range
        Dim LastUndoElem, CurrentValue, LastElem As Object

        ' Events are off so writing Value2 below raises no worksheet change events.
        ProgramDeclarations.XL.EnableEvents = False

        With EditHistory

            LastElem = .UndoHistory.Count
            ' The last undo entry is the current state. After it is removed, the new last entry is
            ' the one restored, so at least one entry must remain as the baseline.
            LastUndoElem = .UndoHistory(LastElem - 1)

            AnchorCell = .AnchorCell.Resize(.NumRows, .NumCols)
            Dim SaveCurrentValue As Object = AnchorCell.Value2
            CurrentValue = AnchorCell.Value2

            'Save current values so the edit can be redone
            .RedoHistory.Add(CurrentValue)

            'Remove undone edit from undo history list
            .UndoHistory.RemoveAt(LastElem - 1)

            'Restore previous values
            LastElem = .UndoHistory.Count
            AnchorCell.Value2 = .UndoHistory(LastElem - 1)

            ' Undo is disabled once only the baseline entry is left.
            If .UndoHistory.Count = 1 Then
                .UndoMenu.Enabled = False
            Else
                .UndoMenu.Enabled = True
            End If
            .RedoMenu.Enabled = True

        End With

        ProgramDeclarations.XL.EnableEvents = True

    End Sub

    Private Sub RedoEdit(ByVal EditHistory As EditHistoryParameters)
        Dim AnchorCell As Excel.Range
        Dim LastRedoElem, LastElem As Object

        ' Events are off so restoring the values raises no worksheet change events.
        ProgramDeclarations.XL.EnableEvents = False

        With EditHistory

            LastElem = .RedoHistory.Count
            LastRedoElem = .RedoHistory(LastElem - 1)

            'Redo the edit
            .UndoHistory.Add(LastRedoElem)

            AnchorCell = .AnchorCell.Resize(.NumRows, .NumCols)
            AnchorCell.Value2 = LastRedoElem

            'Remove redone edit from redo history list
            .RedoHistory.RemoveAt(LastElem - 1)

            If .RedoHistory.Count = 0 Then
                .RedoMenu.Enabled = False
            Else
                .RedoMenu.Enabled = True
            End If

            ' After a redo there is always something to undo.
            If .UndoHistory.Count > 0 Then .UndoMenu.Enabled = True

        End With

        ProgramDeclarations.XL.EnableEvents = True

    End Sub

End Class
