' Computes the values behind haunch elevation tables in an Excel workbook and formats those
' tables. Profile grade elevations come from the vertical-profile sheet's VPI rows, which are
' rebuilt into parabolic curves on every call. OffsetElevation then carries an elevation across a
' skewed deck by cross slope. Camber and dead-load deflection along a beam come from the span
' input row and the beam properties table. Each sheet lookup starts from a named "AnchorCell" that
' marks the table's top-left corner. The two combo-box handlers pass the selected span and beam
' line to UpdateHaunchWorksheet with screen updating switched off.
Imports UtilityClassLibrary
Imports Microsoft.Office.Interop

Partial Public Class HaunchElevsTaskPane
    Inherits System.Windows.Forms.UserControl

#Region "                         Private Variables                                               "
#End Region

    ''' <summary>
    ''' Bolds, centres and borders the beam ID block, then fills it light blue. The darker gray
    ''' stripes are applied afterwards so that they override the base fill on alternate rows.
    ''' </summary>
    Private Sub FormatBeamIDCols(BeamIDs As Excel.Range)
        Dim HighlightColor As New clsHighlightColorEnum
        With BeamIDs
            .BorderAround(LineStyle:=Excel.XlLineStyle.xlContinuous,
                          Weight:=Excel.XlBorderWeight.xlThin,
                          ColorIndex:=Excel.XlColorIndex.xlColorIndexAutomatic)
            .Font.Bold = True
            .HorizontalAlignment = Excel.Constants.xlCenter
        End With
        HighlightRange(Tab.ElevTables, BeamIDs.Address, HighlightColor.LightBlue)
        HighlightAlternateRows(BeamIDs, HighlightColor.DarkerGray)

    End Sub

    ''' <summary>
    ''' Shades every second row, starting with the range's second row, and always uses the
    ''' ElevTables sheet for the address. For rows 5 to 10, StartRow is 6 and EndRow is 6+6-2=10, so
    ''' rows 6, 8 and 10 are shaded. A one-row range gives EndRow below StartRow, so nothing is
    ''' shaded.
    ''' </summary>
    Private Sub HighlightAlternateRows(HighlightRows As Excel.Range, Color As Integer)
        Dim StartRow As Integer
        Dim EndRow As Integer
        Dim ColStart As Integer
        Dim ColEnd As Integer
        With HighlightRows
            StartRow = .Row + 1
            EndRow = StartRow + .Rows.Count - 2
            ColStart = .Column
            ColEnd = ColStart + .Columns.Count - 1
        End With

        For RowNum As Integer = StartRow To EndRow Step 2
            With GetRange(HighlightRows.Worksheet, RowNum, RowNum, ColStart, ColEnd)
                HighlightRange(Tab.ElevTables, .Address, Color)
            End With
        Next
    End Sub

    ''' <summary>
    ''' Counts beam lines by walking down the column three to the right of AnchorCell, starting on
    ''' the anchor's own row. The count stops at the first empty cell, so a blank gap hides any rows
    ''' below it.
    ''' </summary>
    Private Function GetNumBeamLines()
        Dim count As Object
        Dim Anchor As Excel.Range

        Anchor = Tab.Input_BeamLine.Range("AnchorCell")
        Dim col As Object = Anchor.Offset(0, 3).Column

        Dim row As Object = Anchor.Row


        Dim val As Object

        Do
            val = Tab.Input_BeamLine.Cells(row, col).value
            If IsNothing(val) Then Exit Do
            row += 1
            count += 1
        Loop

        Return count
    End Function

    ''' <summary>
    ''' Rebuilds the curve list from the VertProfile rows on every call. The rows run from
    ''' AnchorCell down to the last contiguous entry, with VPI station, elevation and curve length
    ''' in offset columns 1 to 3.
    ''' </summary>
    Private Function ProfileGradeElev(ByVal Sta As Double) As Double
        Dim VertCurves As New List(Of clsVertCurve)
        Dim Crv As clsVertCurve

        With Tab.VertProfile.Range("AnchorCell")
            For iRow As Integer = .Row To .End(Excel.XlDirection.xlDown).Row
                Crv = New clsVertCurve
                Crv.VPIsta = .Offset(iRow - .Row, 1).Value
                Crv.VPIelv = .Offset(iRow - .Row, 2).Value
                Crv.CrvLth = .Offset(iRow - .Row, 3).Value
                VertCurves.Add(Crv)
            Next
        End With

        Dim VpiAhead As Double, VpiBack As Double, VpiDiff As Double
        Dim GradeIn As Double, GradeOut As Double
        Dim NumVertCurves As Integer
        NumVertCurves = VertCurves.Count

        With VertCurves

            ' With exactly two VPIs the interior loop below never runs, so the single straight
            ' grade is stored on the first row instead.
            If NumVertCurves = 2 Then
                'set grade_in = grade_out = slope of vpi_back-vpi_ahead
                VpiAhead = .Item(1).VPIelv - .Item(0).VPIelv
                VpiBack = VertCurves.Item(1).VPIsta - VertCurves.Item(0).VPIsta
                VpiDiff = VpiAhead / VpiBack
                VertCurves.Item(0).GradeIn = VpiDiff
                VertCurves.Item(0).GradeOut = VpiDiff
            End If

            ' Only interior VPIs get a curve. Each curve is centred on its VPI and spans its curve
            ' length, so the first and last rows only supply end points and grades.
            For i As Integer = 1 To NumVertCurves - 2

                'Assign beginning and ending curve stations
                .Item(i).VPCsta = StaToDbl(.Item(i).VPIsta) - .Item(i).CrvLth / 2
                ' Example: a VPI at station 1000 with a 200 curve length gives a VPC at 900 and a
                ' VPT at 1100.
                .Item(i).VPTsta = StaToDbl(.Item(i).VPIsta) + .Item(i).CrvLth / 2

                'incoming grade
                VpiAhead = .Item(i).VPIelv - .Item(i - 1).VPIelv
                VpiBack = StaToDbl(.Item(i).VPIsta) - StaToDbl(.Item(i - 1).VPIsta)
                GradeIn = VpiAhead / VpiBack

                'outgoing grade
                VpiAhead = .Item(i + 1).VPIelv - .Item(i).VPIelv
                VpiBack = StaToDbl(.Item(i + 1).VPIsta) - StaToDbl(.Item(i).VPIsta)
                GradeOut = VpiAhead / VpiBack

                'Assign grades
                .Item(i).GradeIn = GradeIn
                .Item(i).GradeOut = GradeOut

                'Assign beginning and ending curve elevations
                .Item(i).VPCelv = .Item(i).VPIelv - GradeIn * .Item(i).CrvLth / 2
                ' The curve ends lie on the tangents. With a VPI elevation of 100, GradeIn 0.02
                ' and GradeOut -0.01 over a length of 200, the VPC elevation is 98 and the VPT
                ' elevation is 99.
                .Item(i).VPTelv = .Item(i).VPIelv + GradeOut * .Item(i).CrvLth / 2
            Next
        End With

        Dim FoundInVertCurve As Boolean, FoundAtVPI As Boolean, ErrNotFound As Boolean = False
        Dim ProfileElv As Double, GradeAt_P3 As Double, GradeInAt_P3 As Double
        Dim iCurve As Integer = 0

        'find elevation given input station "Sta"
        Do While Not FoundInVertCurve
            iCurve += 1
            ' Only indices 1 through Count-2 are searched, matching the interior curves built
            ' above. The CrvLth > 0 test skips zero-length curves and keeps the division below
            ' away from zero.
            If iCurve = VertCurves.Count Then Exit Do
            With VertCurves.Item(iCurve)
                'Determine if given station is within the parabolic vertical curve
                If Sta >= .VPCsta And Sta <= .VPTsta And .CrvLth > 0 Then
                    FoundInVertCurve = True

                    'Determine the elevation on the parabolic curve at given station
                    GradeIn = .GradeIn
                    GradeOut = .GradeOut
                    ' GradeAt_P3 is the rate of grade change per unit length. Continuing the
                    ' example, (-0.01-0.02)/200 = -0.00015. At station 1000, x is 100, so the
                    ' elevation is -0.00015*100²/2 + 0.02*100 + 98 = 99.25.
                    GradeAt_P3 = (GradeOut - GradeIn) / .CrvLth
                    Dim x_P3 As Double = Sta - StaToDbl(.VPCsta)
                    ProfileElv = GradeAt_P3 * x_P3 ^ 2 / 2 + GradeIn * x_P3 + .VPCelv
                    GradeInAt_P3 = (GradeAt_P3 * x_P3) + GradeIn
                End If
            End With
        Loop

        'determine elevation on the grade between VPIs
        Dim iVPI As Integer = 1
        ' Runs only when no curve contains the station, and interpolates linearly between
        ' consecutive VPIs. The exit at iVPI = Count still lets the last segment be tested first.
        ' A station outside every segment leaves ProfileElv at 0, and 0 is what gets returned.
        Do While Not FoundInVertCurve And Not FoundAtVPI
            With VertCurves
                If Sta >= .Item(iVPI - 1).VPIsta And Sta <= .Item(iVPI).VPIsta Then
                    FoundAtVPI = True
                    Dim xCurve As Double = Sta - .Item(iVPI - 1).VPIsta

                    Dim d1 As Double = .Item(iVPI - 1).VPIelv
                    Dim d2 As Double = .Item(iVPI).VPIelv
                    Dim x2 As Double = .Item(iVPI).VPIsta
                    Dim x1 As Double = .Item(iVPI - 1).VPIsta
                    GradeInAt_P3 = (d2 - d1) / (x2 - x1)
                    ProfileElv = .Item(iVPI - 1).VPIelv + GradeInAt_P3 * xCurve
                End If
                iVPI += 1
                If iVPI = .Count Then Exit Do
            End With
        Loop

        If FoundInVertCurve Or FoundAtVPI Then ErrNotFound = True

        Return ProfileElv

    End Function


    Private Function GetRange_HaunchTable() As Excel.Range
        Dim Anchor As Excel.Range
        Dim ElevVariesTable As Excel.Worksheet = Tab.Haunches
        Anchor = ElevVariesTable.Range("AnchorCell")
        Dim TopLeft_Row As Integer = Anchor.Row, BottomRight_Row As Integer
        Dim TopLeft_Col As Integer = Anchor.Column, BottomRight_Col As Integer
        With ElevVariesTable
            ' The bottom edge is the last used cell in the anchor column, found by searching up
            ' from the sheet's last row. The right edge comes from xlToRight on the anchor row, so
            ' a blank header cell cuts the table short.
            BottomRight_Row = .Cells(.Rows.Count, Anchor.Column).End(Excel.XlDirection.xlUp).Row
            BottomRight_Col = Anchor.End(Excel.XlDirection.xlToRight).Column
            Return .Range(.Cells(TopLeft_Row, TopLeft_Col), .Cells(BottomRight_Row, BottomRight_Col))
        End With
    End Function


    Private Function CamberAfterLosses(SpanNum) As clsCamberLossResults
        Dim ColNo_Span As New clsColID_SpanInput
        Dim ColNo_BeamSpec As New clsColID_BeamSpecs

        Dim Results As New clsCamberLossResults
        Dim NumSpans As Integer = Me.cboSpanNum.Items.Count
        Dim NumCols As Integer = clsColID_SpanInput.NumColumns
        Dim SpanData As Excel.Range = Tab.Input_Span.Range("AnchorCell").Offset(0, 2)
        ' The span block starts two columns right of AnchorCell and has one row per item in
        ' cboSpanNum. SpanNum therefore indexes the 1-based Value2 array by row.
        SpanData = SpanData.Resize(NumSpans, NumCols)

        Dim DiaphType = SpanData.Value2(CInt(SpanNum), ColNo_Span.DiaphType)
        Dim SpanType = SpanData.Value2(CInt(SpanNum), ColNo_Span.SpanType)
        Dim BeamSpacg = SpanData.Value2(CInt(SpanNum), ColNo_Span.BeamSpcg)
        Dim BeamSize = SpanData.Value2(CInt(SpanNum), ColNo_Span.BeamSize)
        Dim BeamType = SpanData.Value2(CInt(SpanNum), ColNo_Span.BeamType)
        Dim SlabDepth = SpanData.Value2(CInt(SpanNum), ColNo_Span.SlabDepth)

        Dim BeamDataRange As Excel.Range = Tab.BeamProps.Range("BeamData")
        ' BeamSize must appear in BeamData; otherwise Find returns Nothing and reading .Row
        ' throws. The next lines convert the sheet row into a 1-based row within BeamData.
        Dim BeamSearchRow As Integer = BeamDataRange.Find(BeamSize).Row
        Dim BeamSearchBottom As Integer = BeamDataRange.Row
        BeamSearchRow = BeamSearchRow - BeamSearchBottom + 1

        Dim MaxSpacing = BeamDataRange.Value2(BeamSearchRow, ColNo_BeamSpec.MaxSpacing)
        Dim Camber = BeamDataRange.Value2(BeamSearchRow, ColNo_BeamSpec.CamberAfterLosses)
        Dim ImmediateDefl As Object, PlasticDefl As Object
        If DiaphType = "Steel" Then
            ImmediateDefl = BeamDataRange.Value2(BeamSearchRow, ColNo_BeamSpec.ImmediateDefl_SteelDiaph)
            PlasticDefl = BeamDataRange.Value2(BeamSearchRow, ColNo_BeamSpec.PlasticDefl_SteelDiaph)
        Else
            ImmediateDefl = BeamDataRange.Value2(BeamSearchRow, ColNo_BeamSpec.ImmediateDefl_ConcDiaph)
            PlasticDefl = BeamDataRange.Value2(BeamSearchRow, ColNo_BeamSpec.PlasticDefl_ConcDiaph)
        End If

        ' Plastic deflection is weighted by span continuity: fully for Simple, 0.75 for End and
        ' 0.5 for Interior. Example for an End span: immediate 1.0 plus 0.75 times plastic 0.4
        ' gives 1.3. Scaling by spacing 6 over a maximum of 8 then gives 0.975.
        Dim CombImmedDefl
        Select Case SpanType
            Case "Simple" : CombImmedDefl = ImmediateDefl + PlasticDefl
            Case "End" : CombImmedDefl = ImmediateDefl + 0.75 * PlasticDefl
            Case "Interior" : CombImmedDefl = ImmediateDefl + 0.5 * PlasticDefl
        End Select
        CombImmedDefl = CombImmedDefl * BeamSpacg / MaxSpacing

        ' 0.98 remains for any beam type or BT size not listed. The factor is then scaled by the
        ' spacing ratio and by slab depth over 8. Example: type D with spacing 6/8 and a slab
        ' depth of 9 gives 0.76*0.75*9/8 ≈ 0.641, which is returned as wDL.
        Dim ObservedFramingFactor As Object = 0.98
        Select Case BeamType
            Case "A", "B", "C" : ObservedFramingFactor = 0.757
            Case "D" : ObservedFramingFactor = 0.76
            Case "BTB"
                If BeamSize = "BTB100" Then ObservedFramingFactor = 0.93
                If BeamSize = "BTB105" Then ObservedFramingFactor = 0.8
            Case "BTC"
                If BeamSize = "BTC120" Then ObservedFramingFactor = 0.93
            Case "BTD"
                If BeamSize = "BTD135" Then ObservedFramingFactor = 0.96
            Case "BTE"
                If BeamSize = "BTE155" Then ObservedFramingFactor = 0.85
        End Select
        ObservedFramingFactor = ObservedFramingFactor * BeamSpacg / MaxSpacing * SlabDepth / 8

        With Results
            .CamberAfterLosses = Camber
            .ImmediateDefl = CombImmedDefl
            .PlasticDefl = PlasticDefl
            .wDL = ObservedFramingFactor
        End With

        Return Results
    End Function

    Private Function OffsetElevation(PGL_Sta, Offset, Skew, CrossSlope) As Double

        Dim DeckCrossSection As Excel.Worksheet = Tab.DeckCrossSection
        ' The station shifts along the skew by Offset times tan(skew in degrees). For an offset of
        ' 10 at a 30° skew, it moves about 5.77 ahead, and the cross slope then adds
        ' CrossSlope*Offset.
        Dim OffsetSta As Double = PGL_Sta + Offset * Math.Tan(Skew * 3.141592 / 180)
        Dim OffsetElev As Double = ProfileGradeElev(OffsetSta) + CrossSlope * Offset

        Return OffsetElev
    End Function



    ''' <summary>
    ''' Computes the parabola 4·C·x·(L−x)/L². It is zero at both ends and equals CamberAfterLosses
    ''' at midspan; for L=100 and x=50 the result is exactly C. Both lengths are scaled by 12, so
    ''' the scaling cancels.
    ''' </summary>
    Private Function fxCamber(ByVal xDist As Double, ByVal BeamLth As Double, ByVal CamberAfterLosses As Double) As Double
        BeamLth *= 12 : xDist *= 12
        Dim v As Double
        v = -4 * CamberAfterLosses / (BeamLth ^ 2) * xDist ^ 2
        v += 4 * CamberAfterLosses / BeamLth * xDist

        fxCamber = v
    End Function

    ''' <summary>
    ''' Computes w·x·(L³−2Lx²+x³)/(24·E·I), the uniform-load curve on a simple span, which gives
    ''' 5wL⁴/(384EI) at midspan. The load is divided by 12 while the lengths are multiplied by 12,
    ''' so the scaling does not cancel here.
    ''' </summary>
    Private Function fxDeflection(ByVal xDist As Double, ByVal BeamLth As Double, ByVal wDL As Double, ByVal Ec As Double, ByVal Io As Double) As Double
        wDL /= 12 : BeamLth *= 12 : xDist *= 12
        Dim v As Double
        v = -BeamLth * xDist ^ 3 / 12 + xDist ^ 4 / 24 + BeamLth ^ 3 * xDist / 24
        v = v * wDL / (Ec * Io)

        fxDeflection = v
    End Function

    ''' <summary>
    ''' CStr turns a missing selection into an empty string, so the update runs only once both combo
    ''' boxes have a value.
    ''' </summary>
    Private Sub cboBeamLine_HaunchTab_SelectionChangeCommitted(sender As Object, e As EventArgs) Handles cboBeamLine_HaunchTab.SelectionChangeCommitted
        Dim SpanNum As Object = CStr(Me.cboSpanNum_HaunchTab.SelectedItem)
        Dim BeamLine As Object = Me.cboBeamLine_HaunchTab.SelectedItem
        If SpanNum = "" Or BeamLine = "" Then Exit Sub

        XL.ScreenUpdating = False
        UpdateHaunchWorksheet(SpanNum, BeamLine)
        XL.ScreenUpdating = True

    End Sub

    ''' <summary>
    ''' Does the same as the beam-line handler, so changing either selection refreshes the same
    ''' worksheet.
    ''' </summary>
    Private Sub cboSpanNum_HaunchTab_SelectionChangeCommitted(sender As Object, e As EventArgs) Handles cboSpanNum_HaunchTab.SelectionChangeCommitted
        Dim SpanNum As Object = CStr(Me.cboSpanNum_HaunchTab.SelectedItem)
        Dim BeamLine As Object = Me.cboBeamLine_HaunchTab.SelectedItem

        If SpanNum = "" Or BeamLine = "" Then Exit Sub

        XL.ScreenUpdating = False
        UpdateHaunchWorksheet(SpanNum, BeamLine)
        XL.ScreenUpdating = True

    End Sub

    ''' <summary>
    ''' Checks each of the first NumVPIs station cells. A cell is marked invalid if it is blank, or
    ''' if it is still non-numeric after StaToDbl converts it.
    ''' </summary>
    Private Sub CheckVertProfile()
        Dim Worksheet As Excel.Worksheet = Tab.VertProfile
        Dim NumVPIs As Integer = Worksheet.Range("NumVPIs").Value
        Dim Anchor As Excel.Range = Worksheet.Range("AnchorCell")
        Dim Col As Object, InvalidVPIs As Boolean

        For i As Integer = 1 To NumVPIs
            Col = Anchor.Offset(i - 1, 1).Value
            If Col = Nothing Then InvalidVPIs = True
            Col = StaToDbl(Col)
            If Not IsNumeric(Col) Then InvalidVPIs = True
        Next
    End Sub

    ''' <summary>
    ''' Matches panes by the hosted control's Name and returns Nothing when no pane matches.
    ''' </summary>
    Private Function GetTaskPane(TaskPaneName) As Microsoft.Office.Tools.CustomTaskPane
        Dim TaskPane As Microsoft.Office.Tools.CustomTaskPane

        For Each TaskPane In Globals.ThisAddIn.CustomTaskPanes
            If TaskPane.Control.Name = TaskPaneName Then
                Return TaskPane
            End If
        Next

    End Function


End Class
