' Writes one span's inputs into its row on the span input sheet, adding beam data looked up on the
' beam properties sheet by beam type and size. The looked-up data are length, compressive
' strength, maximum spacing, moment of inertia, height and top flange width. It then keeps that
' span's column on the stirrups sheet matched to the division count, either by resizing an
' existing column or by creating and formatting a new one. Finally it refreshes the labels,
' rebuilds the span list and calls cboSpanNum_Changed and PopulateElevLinesTable.
Imports System.Math
Imports Microsoft.Office.Tools
Imports Excel = Microsoft.Office.Interop.Excel

Partial Public Class HaunchElevsTaskPane
    Inherits System.Windows.Forms.UserControl

    Private Sub UpdateSpans(SpanNum As Object, BeamSize As Object, BeginSta As Object, NumDivs As Object, BeamSpcg As Object, Skew As Object, SpanType As Object, DiaphType As Object, BeamType As Object, SlabDepth As Object)
        Dim rngSpanInput, rngBeamType As Excel.Range
        Dim wsStirrups As Excel.Worksheet = Tab.Input_Stirrups
        Dim BeamTypeName, BeamLth, NumRows, StirrupExt, fc, MaxSpcg, BeamHgt, MOI, TopFlngWidth, FirstRow, LastRow, RowNum, PropCol, PrevNumRows, DivCount, NumSpans, NumCols As Object
        Dim ColSpan As New clsColID_SpanInput
        Dim ColBeamSpecs As New clsColID_BeamSpecs
        Dim rngBeamData As Excel.Range
        Dim RowBeamProps As clsRowID_BeamProps
        Dim ColBeamProps As clsColID_BeamProps
        Dim i, j, k, m As Object

        NumCols = clsColID_SpanInput.NumColumns
        ' One more than the listed spans, so the target range also covers a span numbered one past
        ' the current count, which is how a new span gets a row.
        NumSpans = cboSpanNum.Items.Count + 1
        rngSpanInput = Tab.Input_Span.Range("AnchorCell").Offset(0, 2)
        rngSpanInput = rngSpanInput.Resize(NumSpans, NumCols)

        ' Each beam type has its own named range, so type "BTC" reads "BeamType_BTC". Column 1 is
        ' matched against BeamSize and column 2 gives the length; with no match, BeamLth stays
        ' empty.
        BeamTypeName = "BeamType_" & BeamType
        rngBeamType = Tab.BeamProps.Range(BeamTypeName)
        NumRows = rngBeamType.Rows.Count
        For i = 1 To NumRows
            If rngBeamType(i, 1).value = BeamSize Then
                BeamLth = rngBeamType(i, 2).value
                Exit For
            End If
        Next

        ' Types A to D get a standard stirrup extension of 4.5 and every other type gets 5.
        Select Case BeamType
            Case "A", "B", "C", "D"
                StirrupExt = 4.5
            Case Else
                StirrupExt = 5
        End Select

        rngBeamData = Tab.BeamProps.Range("BeamData")
        FirstRow = rngBeamData.Row
        ' Find returns a sheet row, so this converts it to a 1-based index inside BeamData. For
        ' example, data starting on row 4 with the match on row 7 gives index 4.
        RowNum = rngBeamData.Find(BeamSize).Row - FirstRow + 1
        fc = rngBeamData.Value2(RowNum, ColBeamSpecs.CompStrength_fc)
        MaxSpcg = rngBeamData.Value2(RowNum, ColBeamSpecs.MaxSpacing)

        RowBeamProps = New clsRowID_BeamProps
        ColBeamProps = New clsColID_BeamProps
        Select Case BeamType
            Case "A"
                PropCol = ColBeamProps.TypeA
            Case "B"
                PropCol = ColBeamProps.TypeB
            Case "C"
                PropCol = ColBeamProps.TypeC
            Case "D"
                PropCol = ColBeamProps.TypeD
            Case "BTB"
                PropCol = ColBeamProps.TypeBTB
            Case "BTC"
                PropCol = ColBeamProps.TypeBTC
            Case "BTD"
                PropCol = ColBeamProps.TypeBTD
            Case "BTE"
                PropCol = ColBeamProps.TypeBTE
        End Select

        With Tab.BeamProps.Range("BeamProperties")
            MOI = .Value2(RowBeamProps.MOI, PropCol)
            BeamHgt = .Value2(RowBeamProps.Height, PropCol)
            TopFlngWidth = .Value2(RowBeamProps.TopFlngWidth, PropCol)
        End With

        ' Span n is written to the nth row of the span input range.
        RowNum = SpanNum
        With rngSpanInput
            .Item(RowNum, ColSpan.SpanNum) = SpanNum
            .Item(RowNum, ColSpan.BeamType) = BeamType
            .Item(RowNum, ColSpan.BeamSize) = BeamSize
            .Item(RowNum, ColSpan.BeamLth) = BeamLth
            .Item(RowNum, ColSpan.BeginSta) = BeginSta
            .Item(RowNum, ColSpan.NumDivs) = NumDivs
            .Item(RowNum, ColSpan.Skew) = Skew
            .Item(RowNum, ColSpan.TopFlangeWidth) = TopFlngWidth
            .Item(RowNum, ColSpan.StdStirrupExt) = StirrupExt
            .Item(RowNum, ColSpan.SlabDepth) = SlabDepth
            .Item(RowNum, ColSpan.fc) = fc
            .Item(RowNum, ColSpan.MOI) = MOI
            .Item(RowNum, ColSpan.SpanType) = SpanType
            .Item(RowNum, ColSpan.DiaphType) = DiaphType
            .Item(RowNum, ColSpan.BeamSpcg) = BeamSpcg
            .Item(RowNum, ColSpan.BeamHgt) = BeamHgt
            .Item(RowNum, ColSpan.MaxSpcg) = MaxSpcg
            ' The haunch and bearing height defaults are written on every update, so they replace
            ' any earlier values in those columns.
            .Item(RowNum, ColSpan.Haunch_LftBrg) = 0.5
            .Item(RowNum, ColSpan.Haunch_RgtBrg) = 0.5
            .Item(RowNum, ColSpan.BrgHgt_Left) = 1
            .Item(RowNum, ColSpan.BrgHgt_Right) = 1
            .Item(RowNum, ColSpan.SlabDepth) = SlabDepth
        End With

        SpanNum = CInt(SpanNum)
        ' NumSpans now counts only existing spans. Stirrup columns are indexed by span number, so
        ' a SpanNum within that count already has a column and anything larger needs a new one.
        NumSpans = cboSpanNum.Items.Count
        If SpanNum <= NumSpans Then
            ' Row 2 holds how many stirrup rows the span uses, starting at row 3. NumDivs
            ' divisions need NumDivs + 1 rows.
            PrevNumRows = wsStirrups.Cells(2, SpanNum).Value
            FirstRow = 3
            LastRow = FirstRow + Max(CDbl(PrevNumRows), CDbl(NumDivs) + 1) - 1
            ' This clears rows past the new count and fills rows added beyond the old count. For
            ' example, 12 previous rows with NumDivs 8 keep rows 3 to 11 and clear rows 12 to 14.
            For j = FirstRow To LastRow
                ' DivCount starts empty, so it is 1 on the first pass and tracks the row's
                ' position within the span.
                DivCount = DivCount + 1
                If DivCount > NumDivs + 1 Then wsStirrups.Cells(j, SpanNum).value = ""
                ' Only newly added rows get the standard extension, so rows that are kept retain
                ' their edited values.
                If DivCount > PrevNumRows And DivCount <= NumDivs + 1 Then wsStirrups.Cells(j, SpanNum).value = StirrupExt
            Next
            wsStirrups.Cells(2, SpanNum).value = NumDivs + 1
        Else
            ' Raising NumSpans makes the rebuilt span list include the new span.
            NumSpans = SpanNum
            With wsStirrups
                .Cells(1, SpanNum) = "Span " & SpanNum
                .Cells(2, SpanNum) = NumDivs + 1
                .Cells(2, SpanNum).BorderAround(LineStyle:=Excel.XlLineStyle.xlContinuous)
                .Cells(2, SpanNum).HorizontalAlignment = Excel.Constants.xlCenter
                .Columns(SpanNum).Borders(Excel.XlBordersIndex.xlEdgeRight).LineStyle = Excel.XlLineStyle.xlContinuous
            End With
            With wsStirrups.Cells(1, SpanNum)
                .Interior.ThemeColor = Excel.XlThemeColor.xlThemeColorAccent4
                .Interior.TintAndShade = 0.8
                .Font.ThemeColor = Excel.XlThemeColor.xlThemeColorAccent5
                .Font.TintAndShade = 0
                .HorizontalAlignment = Excel.Constants.xlCenter
                .BorderAround(LineStyle:=Excel.XlLineStyle.xlContinuous)
            End With
            ' Rows 3 through NumDivs + 3 give NumDivs + 1 values, which matches the count written
            ' to row 2. For example, NumDivs 10 fills rows 3 to 13.
            For k = 3 To NumDivs + 3
                wsStirrups.Cells(k, SpanNum).value = StirrupExt
            Next
        End If

        With rngSpanInput
            lblBeamSize.Text = CStr(BeamSize)
            lblBeginSta.Text = CStr(BeginSta)
            lblNumDivs.Text = CStr(NumDivs)
            lblSkew.Text = CStr(Skew)
            lblSpanType.Text = CStr(SpanType)
            lblDiaphType.Text = CStr(DiaphType)
            lblBeamSpcg.Text = CStr(BeamSpcg)
            lblSlabDepth.Text = CStr(SlabDepth)
        End With

        ' After the list is rebuilt, the span is selected and its change handler is called
        ' directly so the pane shows this span before the elevation table is rebuilt.
        cboSpanNum.Items.Clear()
        For m = 1 To NumSpans
            cboSpanNum.Items.Add(m)
        Next
        cboSpanNum.Text = CStr(SpanNum)
        cboSpanNum_Changed(SpanNum)
        PopulateElevLinesTable()
    End Sub

End Class
