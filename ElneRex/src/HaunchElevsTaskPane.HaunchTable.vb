' Rebuilds the haunch table worksheet for one span and one beam line. Span inputs, beam line
' values and camber results are copied into named cells on the haunch sheet. Deck elevations are
' computed at NumDivs+1 equally spaced points along the beam, and worksheet formulas are written
' into the first table row and then copied down. The table is then formatted, stirrup IDs are
' filled in, and headers are set. The method finishes by calling CheckAllowableClearances,
' SetNumDecimals and UpdateChart, with screen updating and events turned off throughout.
Imports Microsoft.Office.Interop
Imports System.Math
Imports Microsoft.Office.Interop.Excel
Imports Microsoft.Office.Tools.Excel
Imports Microsoft.Office.Tools
Imports Microsoft.Office.Core
Imports UtilityClassLibrary.UtilityClass

Partial Public Class HaunchElevsTaskPane
    Inherits System.Windows.Forms.UserControl


    ''' <summary>
    ''' SpanNum and BeamID are untyped. SpanNum is used both as a 1-based row index into the span
    ''' table and as a column index on the stirrup sheet, so it must be a whole span number starting
    ''' at 1. BeamID must match a cell value on the beam line input sheet.
    ''' </summary>
    Private Sub UpdateHaunchWorksheet(ByVal SpanNum, BeamID)

        Dim TopDeckElevs As New clsColID_HaunchTable
        Dim rHighlightColor As New clsHighlightColorEnum
        Dim myElevLine As New clsElevLineType
        Dim rBeamInput As New clsColID_BeamLines
        Dim BeamElev As Object

        ' These early exits happen before ScreenUpdating and EnableEvents are turned off, so there
        ' is nothing to restore when either combo box is empty.
        If cboSpanNum.Items.Count = 0 Then Exit Sub
        If cboBeamLine.Items.Count = 0 Then Exit Sub

        'Prepare for edits.
        With XL
            ' Both settings are switched back on in the Finally block at the end of this sub, on
            ' every exit path.
            .ScreenUpdating = False
            .EnableEvents = False
        End With
        Try

        'Get persistent, static inputs.
        Dim BeamLen As Object
        Dim StirrupExt As Object
        Dim SlabDepth As Object
        Dim SpanType As Object
        Dim BeamSpcg As Object
        Dim BrgHgt_Left As Object
        Dim BrgHgt_Rgt As Object
        Dim BrgHgt_Left1 As Object
        Dim BrgHgt_Right1 As Object
        Dim TopFl As Object
        Dim fc As Object
        Dim MOI As Object
        Dim DiaphType As Object
        Dim MaxSpcg As Object

        Dim X As Object
        Dim BeamType As Object
        Dim BeamSize As Object
        Dim BeamHgt As Object
        Dim BeginBrgStation As Object
        Dim NumDivs As Object
        Dim Skew As Object

        Dim CrossSlope As Object
        Dim myCamberResults As clsCamberLossResults = CamberAfterLosses(SpanNum) 'for wDL

        'Store camber results on the haunch sheet.
        With myCamberResults
            ' These named cells feed the worksheet formulas written further down: fxCamber reads
            ' CamberAfterLosses, and fxDeflection reads wDL.
            Tab.Haunches.Range("CamberAfterLosses").Value = .CamberAfterLosses
            Tab.Haunches.Range("ImmediateDefl").Value = .ImmediateDefl
            Tab.Haunches.Range("PlasticDefl").Value = .PlasticDefl
            Tab.Haunches.Range("wDL").Value = .wDL
        End With

        'Get input data once from Span Input tab.
        Dim AnchorCell As Range
        AnchorCell = Tab.Input_Span.Range("AnchorCell")
        Dim rSpanInput As New clsColID_SpanInput

        Dim NumSpans As Integer = cboSpanNum.Items.Count
        ' The table starts two columns right of AnchorCell and has one row per span. Item(SpanNum,
        ' col) is relative to the table's top-left cell, so span 1 is the first row, and the
        ' clsColID_SpanInput column numbers count from the table's first column.
        Dim SpanTable As Range = Tab.Input_Span.Range("AnchorCell").Offset(0, 2).Resize(NumSpans)
        With SpanTable
            BeamType = .Item(SpanNum, rSpanInput.BeamType).value
            BeamSize = .Item(SpanNum, rSpanInput.BeamSize).value
            BeamHgt = .Item(SpanNum, rSpanInput.BeamHgt).value
            BeginBrgStation = .Item(SpanNum, rSpanInput.BeginSta).value
            NumDivs = .Item(SpanNum, rSpanInput.NumDivs).value
            Skew = .Item(SpanNum, rSpanInput.Skew).value
            BeamLen = .Item(SpanNum, rSpanInput.BeamLth).value
            TopFl = .Item(SpanNum, rSpanInput.TopFlangeWidth).value
            fc = .Item(SpanNum, rSpanInput.fc).value
            MOI = .Item(SpanNum, rSpanInput.MOI).value
            StirrupExt = .Item(SpanNum, rSpanInput.StdStirrupExt).value
            SlabDepth = .Item(SpanNum, rSpanInput.SlabDepth).value
            SpanType = .Item(SpanNum, rSpanInput.SpanType).value
            BeamSpcg = .Item(SpanNum, rSpanInput.BeamSpcg).value
            BrgHgt_Left = .Item(SpanNum, rSpanInput.Haunch_LftBrg).value
            BrgHgt_Rgt = .Item(SpanNum, rSpanInput.Haunch_RgtBrg).value
            BrgHgt_Left1 = .Item(SpanNum, rSpanInput.BrgHgt_Left).value
            BrgHgt_Right1 = .Item(SpanNum, rSpanInput.BrgHgt_Right).value
            DiaphType = .Item(SpanNum, rSpanInput.DiaphType).value
            MaxSpcg = .Item(SpanNum, rSpanInput.MaxSpcg).value
        End With 'span table

        With Tab.Haunches
            .Range("BeamLth").value = BeamLen
            .Range("TopFlangeWidth").value = TopFl
            .Range("StirrupExt").value = StirrupExt
            .Range("SlabDepth").value = SlabDepth
            .Range("SpanType").value = SpanType
            .Range("BeamSpcg").value = BeamSpcg
            .Range("Haunch_LftBrg").value = BrgHgt_Left
            .Range("Haunch_RgtBrg").value = BrgHgt_Rgt
            .Range("BrgHgt_Left").value = BrgHgt_Left1
            .Range("BrgHgt_Right").value = BrgHgt_Right1
            .Range("DiaphType").value = DiaphType
            .Range("MaxSpcg").value = MaxSpcg
            .Range("BeamHgt").value = BeamHgt
        End With 'MyHaunches

        With Tab.Haunches
            .Range("SpanNum").value = SpanNum
            .Range("BeamLine").value = BeamID
            .Range("ClearanceCriteria").value = cboClearanceCriteria.Text
            .Range("NumDecimals").value = cboNumDecimals.Text
        End With 'sheet

        ' The begin station is converted to a number so that BeamLen can be added to it. For
        ' example, a converted station of 1000.0 with a BeamLen of 80 gives an EndBrgStation of
        ' 1080.0.
        BeginBrgStation = GeometryUtilities.StaToDbl(CStr(BeginBrgStation))
        Dim EndBrgStation As Object = BeginBrgStation + BeamLen

        With Tab.Haunches
            .Range("CLBrgSta_Left").value = BeginBrgStation
            .Range("CLBrgSta_Right").value = EndBrgStation
        End With 'sheet


        'Get input data once from Beam Line input sheet.
        Dim r0 As Integer, r1 As Integer
        Dim c0 As Integer, c1 As Integer
        Dim r4 As Integer
        Dim ScratchRng As Range
        ' The scratch range runs from the heading row down to the last filled cell in the third
        ' column. Its columns run from two right of AnchorCell to the last filled column to the
        ' right of AnchorCell.
        With Tab.Input_BeamLine.Range("AnchorCell")
            r0 = .Row 'includes table heading
            r1 = .Offset(0, 2).End(XlDirection.xlDown).Row
            c0 = .Offset(0, 2).Column  'use 2nd col to avoid g/f shading col
            c1 = .End(XlDirection.xlToRight).Column
        End With 'MyBeamLine
        ScratchRng = GetRange(Tab.Input_BeamLine, r0, r1, c0, c1)

        Dim ElevAdjust As Object
        r0 = ScratchRng.Row 'table heading
        ' If BeamID is not found, Find returns Nothing and reading .Row raises an error. The
        ' Finally block still restores screen updating and events in that case.
        r4 = ScratchRng.Find(BeamID, , , , , XlSearchDirection.xlNext).Row
        ' Value2 of a multi-cell range is a 1-based two-dimensional array. The row index used here
        ' is r4 - 1, and the column numbers come from clsColID_BeamLines.
        BeamElev = ScratchRng.Value2(r4 - 1, rBeamInput.BeamOffsetDist)
        CrossSlope = ScratchRng.Value2(r4 - 1, rBeamInput.CrossSlope)
        ElevAdjust = ScratchRng.Value2(r4 - 1, rBeamInput.ElevAdjust)
        myElevLine.Type = ScratchRng.Value2(r4 - 1, rBeamInput.ElevLine)

        'Compute new haunch table data.
        Dim LftBrgElev As Double = OffsetElevation(BeginBrgStation, BeamElev, Skew, CrossSlope)
        Dim RgtBrgElev As Double = OffsetElevation(EndBrgStation, BeamElev, Skew, CrossSlope)
        Tab.Haunches.Range("TOSElev_LftBrg").value = LftBrgElev
        Tab.Haunches.Range("TOSElev_RgtBrg").value = RgtBrgElev
        ' This reads back the flange width just written to the haunch sheet.
        TopFl = Tab.Haunches.Range("TopFlangeWidth").value

        'Delete extra rows below table.
        AnchorCell = Tab.Haunches.Range("AnchorCell")
        r0 = AnchorCell.Row
        c0 = AnchorCell.Column - 1
        Dim MaxNumCols As Integer = clsColID_HaunchTable.NumColumns
        c1 = AnchorCell.Column + MaxNumCols - 1
        With Tab.Haunches
            ' The last used row is found by searching up from the bottom of the station column,
            ' which sits one left of AnchorCell. Rows below AnchorCell down to that row are then
            ' deleted across the station column and all table columns. The AnchorCell row itself
            ' is kept and overwritten by the loop below.
            r1 = .Cells(.Rows.Count, c0).End(XlDirection.xlUp).Row
            .Range(.Cells(r0 + 1, c0), .Cells(r1, c1)).Delete()
        End With

        Dim NumLines As Integer = cboBeamLine.Items.Count

        With Tab.Input_BeamLine
            Dim TopFlangeWidth_ColNum As Integer = .Range("AnchorCell").Offset(0, 3).Column
            Dim FirstRow As Integer = .Range("AnchorCell").Row
            Dim LastRow As Integer = FirstRow + NumLines - 1
            ' The search covers the NumLines rows from the first line row (AnchorCell's row), in the
            ' column three to the right of AnchorCell.
            Dim BeamLineRow As Integer = .Range(.Cells(FirstRow, TopFlangeWidth_ColNum), .Cells(LastRow, TopFlangeWidth_ColNum)).Find(BeamID, , , , , XlSearchDirection.xlNext).Row
            ' This replaces the BeamElev read earlier from the scratch table. The value taken from
            ' the column right of the match is the one passed to OffsetElevation in the station
            ' loop below.
            BeamElev = .Cells(BeamLineRow, TopFlangeWidth_ColNum + 1).value
        End With 'Tab.Input_BeamLine

        'Concrete modulus and section properties for the deflection formulas.
        Dim Ec As Double = 1820.0 * Sqrt(fc / 1000)
        fc = fc / 1000
        Tab.Haunches.Range("Ec").value = Ec
        Tab.Haunches.Range("fc").value = fc
        Tab.Haunches.Range("MOI").value = MOI
        Tab.Haunches.Range("CrossSlope").value = CrossSlope

        'Get Span specific data not in summary table.
        Dim ColNum As Integer = SpanNum
        Dim FirstRow1 As Integer = 3
        ' Reads NumDivs+1 stirrup IDs, one per table row, from column SpanNum of the stirrup
        ' sheet. For example, NumDivs = 10 reads rows 3 through 13, giving 11 IDs.
        Dim LastRow1 As Integer = FirstRow1 + NumDivs
        Dim StepNum As Integer = 1
        Dim IDList As New Collection
        With Tab.Input_Stirrups
            For i As Integer = FirstRow1 To LastRow1 Step StepNum
                Dim ID As Object = .Cells(i, ColNum).value
                IDList.Add(ID)
            Next i
        End With

        'Set up girder station fill/step for haunch thickness.
        Dim StepSize As Double = BeamLen / NumDivs
        ' GirderElev starts at the begin bearing station and advances by StepSize each row, so it
        ' carries the station passed to OffsetElevation for that row. Stirrups carries the
        ' distance from the left bearing.
        Dim GirderElev As Object = BeginBrgStation
        AnchorCell = Tab.Haunches.Range("AnchorCell")
        Dim Stirrups As Double = 0.0
        For i As Object = 0 To NumDivs
            Dim deckelev As Double = OffsetElevation(GirderElev, BeamElev, Skew, CrossSlope) + ElevAdjust
            'fill in each row of data
            With AnchorCell
                ' Each row gets three values: a 1-based row number in the station column, the
                ' distance from the left bearing in the AnchorCell column, and the adjusted deck
                ' elevation one column to the right.
                .Offset(i, -1).Value = i + 1
                .Offset(i, 0).Value = Stirrups
                .Offset(i, 1).Value = deckelev
            End With

            'increment station, elevation, etc.
            GirderElev += StepSize
            Stirrups += StepSize
        Next i

        'Fill normal formulas into the first row of the table.
        With AnchorCell
            ' These are R1C1 formulas with relative row references (RC[-n]), so each copy pasted
            ' below refers to its own row. They also use named cells written above, such as
            ' BeamLth, Ec, MOI and SlabDepth. Offset 10 gets no formula and is excluded from both
            ' copy ranges below.
            .Offset(0, 2).FormulaR1C1 = "=fxCamber(RC[-2],BeamLth,CamberAfterLosses)"             'col c
            .Offset(0, 3).FormulaR1C1 = "=RC[-1]-fxDeflection(RC[-3],BeamLth,wDL,Ec,MOI)"       'col d
            .Offset(0, 4).FormulaR1C1 = "=RC[-3] - SlabDepth/12"                                'col e
            .Offset(0, 5).FormulaR1C1 = "=RC[-1] + (RC[-3] - RC[-2])/12"                        'col f
            .Offset(0, 6).FormulaR1C1 = "=TOBElev_LftBrg+RC[-6]*ChordSlope"                     'col g
            .Offset(0, 7).FormulaR1C1 = "=RC[-1] + RC[-4]/12"                                   'col h
            .Offset(0, 8).FormulaR1C1 = "=FeetToInches(RC[-4]-RC[-1])"                          'col i
            .Offset(0, 9).FormulaR1C1 = "=FeetToInches(RC[-5]-RC[-2]+SlabDepth/12)"             'col j

            .Offset(0, 11).FormulaR1C1 = "=FeetToInches(RC[-7]-RC[-4]-ABS(CrossSlope)*TopFlangeWidth/2)" 'col l
            .Offset(0, 12).FormulaR1C1 = "=FeetToInches(RC[-11]-RC[-5]-RC[-2]/12)"               'col m
            .Offset(0, 13).FormulaR1C1 = "=FeetToInches(RC[-3]/12-(RC[-9]-RC[-6]))"             'col n
        End With

        'copy/paste 1st portion of formulas to the remaining rows.
        ScratchRng = GetRange(AnchorCell.Offset(0, 2), 1, 8)
        ScratchRng.Copy()
        Dim PasteRng As Range = GetRange(AnchorCell.Offset(0, 2), NumDivs + 1, 8)
        PasteRng.PasteSpecial(XlPasteType.xlPasteFormulas, XlPasteSpecialOperation.xlPasteSpecialOperationNone)

        'copy/paste 2nd portion of formulas to the remaining rows.
        ScratchRng = GetRange(AnchorCell.Offset(0, 11), 1, 3)
        ScratchRng.Copy()
        PasteRng = GetRange(AnchorCell.Offset(0, 11), NumDivs + 1, 3)
        PasteRng.PasteSpecial(XlPasteType.xlPasteFormulas, XlPasteSpecialOperation.xlPasteSpecialOperationNone)

        AnchorCell.Select()

        'Highlight computed elevation range.
        Dim HaunchTableRng As Range = GetRange_HaunchTable()
        ' Fill and borders are cleared across the whole table first, so shading and borders from
        ' an earlier run with more rows or different settings do not linger.
        With HaunchTableRng
            .Interior.Pattern = Microsoft.Office.Interop.Excel.Constants.xlNone
            .Borders.LineStyle = Microsoft.Office.Interop.Excel.Constants.xlNone
        End With

        Dim hRowMin As Integer = HaunchTableRng.Row
        Dim hColMin As Integer = HaunchTableRng.Column
        Dim hRowMax As Integer = hRowMin + HaunchTableRng.Rows.Count - 1
        Dim hColMax As Integer = hColMin + HaunchTableRng.Columns.Count - 1
        Dim hCol As Integer = AnchorCell.Column

        'Set column alignments.
        Dim hAlign As Microsoft.Office.Interop.Excel.Constants
        MaxNumCols = clsColID_HaunchTable.NumColumns
        ' Each table column, counting from AnchorCell, gets a thin outline and an alignment chosen
        ' by its position in clsColID_HaunchTable. Positions not matched by any Case keep the
        ' default right alignment. The Case ranges depend on the column IDs being in ascending
        ' order.
        For c As Integer = 1 To MaxNumCols
            hAlign = Microsoft.Office.Interop.Excel.Constants.xlRight
            With TopDeckElevs
                Select Case c   'align right
                    Case .xCoord To .TopBeamEl
                        hAlign = Microsoft.Office.Interop.Excel.Constants.xlRight
                    Case .Haunch To .HaunchAndSlab
                        hAlign = Microsoft.Office.Interop.Excel.Constants.xlCenter
                    Case .StirrupExts
                        hAlign = Microsoft.Office.Interop.Excel.Constants.xlRight
                    Case .Clear_FlangeBOS To .Clear_StirrupBOS
                        hAlign = Microsoft.Office.Interop.Excel.Constants.xlCenter
                End Select
            End With
            With Tab.Haunches
                With .Range(.Cells(hRowMin, hCol), .Cells(hRowMax, hCol))
                    .BorderAround(XlLineStyle.xlContinuous, XlBorderWeight.xlThin, XlColorIndex.xlColorIndexAutomatic)
                    .HorizontalAlignment = hAlign
                End With 'rng
            End With 'sheet
            hCol += 1
        Next c

        'Highlight cells in Station column.
        hCol = AnchorCell.Column - 1
        Dim StationRng As Range = GetRange(Tab.Haunches, hRowMin, hRowMax, hCol, hCol)
        With StationRng
            .BorderAround(XlLineStyle.xlContinuous, XlBorderWeight.xlThin, XlColorIndex.xlColorIndexAutomatic)
            .HorizontalAlignment = Microsoft.Office.Interop.Excel.Constants.xlCenter
            .NumberFormat = "0"
            HighlightRange(Tab.Haunches, .Address, rHighlightColor.LightBlue)

            'Shade every 2nd row from 2nd row dn.
            For Row As Integer = hRowMin + 1 To hRowMax Step 2
                With Tab.Haunches
                    With .Range(.Cells(Row, hCol), .Cells(Row, hCol))
                        HighlightRange(Tab.Haunches, .Address, rHighlightColor.DarkerGray)
                    End With
                End With
            Next Row
        End With

        'Fill stirrup IDs into the table.
        Dim rHaunchCols As New clsColID_HaunchTable
        Dim ExtFlNdx As Integer = rHaunchCols.StirrupExts
        ' The Collection is 1-based, so ID r goes to table row r in the stirrup column. This
        ' matches the NumDivs+1 rows read from the stirrup sheet.
        For r As Integer = 1 To IDList.Count
            HaunchTableRng.Cells(r, ExtFlNdx).value = IDList.Item(r)
        Next r

        'Double borders to the right of the key columns.
        hRowMin = AnchorCell.Row
        hRowMax = hRowMin + NumDivs
        ' Double right borders mark the ends of the groups at four key columns. They span only the
        ' NumDivs+1 data rows starting at AnchorCell's row.
        For k As Integer = 1 To 4
            If k = 1 Then hCol = AnchorCell.Column + TopDeckElevs.TopDeckElev - 1
            If k = 2 Then hCol = AnchorCell.Column + TopDeckElevs.TopBeamEl - 1
            If k = 3 Then hCol = AnchorCell.Column + TopDeckElevs.HaunchAndSlab - 1
            If k = 4 Then hCol = AnchorCell.Column + TopDeckElevs.CamberSlabInPlace - 1
            With Tab.Haunches
                .Range(.Cells(hRowMin, hCol), .Cells(hRowMax, hCol)).Borders(XlBordersIndex.xlEdgeRight).LineStyle = XlLineStyle.xlDouble
            End With
        Next k

        'Shade every 2nd table row.
        hRowMin = AnchorCell.Row + 1
        hRowMax = AnchorCell.Row + HaunchTableRng.Rows.Count - 1
        hColMin = AnchorCell.Column
        hColMax = hColMin + clsColID_HaunchTable.NumColumns - 1
        Dim CellAddress As Object
        For Row As Integer = hRowMin To hRowMax Step 2
            With Tab.Haunches
                CellAddress = .Range(.Cells(Row, hColMin), .Cells(Row, hColMax)).Address
                HighlightRange(Tab.Haunches, CellAddress, rHighlightColor.Gray)
            End With
        Next Row

        'Highlight stirrup seats.
        hCol = hColMin + TopDeckElevs.StirrupExts - 1
        hRowMin = AnchorCell.Row
        For r As Integer = hRowMin To hRowMax Step 2
            Tab.Haunches.Cells(r, hCol).Font.ThemeColor = XlThemeColor.xlThemeColorAccent2
            Tab.Haunches.Cells(r, hCol).Font.TintAndShade = -0.5
            CellAddress = Tab.Haunches.Cells(r, hCol).Address
            HighlightRange(Tab.Haunches, CellAddress, rHighlightColor.StirrupLight)
        Next r

        For r As Integer = hRowMin + 1 To hRowMax Step 2
            Tab.Haunches.Cells(r, hCol).Font.ThemeColor = XlThemeColor.xlThemeColorAccent2
            Tab.Haunches.Cells(r, hCol).Font.TintAndShade = -0.5
            CellAddress = Tab.Haunches.Cells(r, hCol).Address
            HighlightRange(Tab.Haunches, CellAddress, rHighlightColor.StirrupDark)
        Next r

        'Update sheet to reflect changes.
        X = "Span " & SpanNum
        Tab.Haunches.Range("Header1").value = X & " - Haunch Thickness & Bearing Height"
        X = X & " - " & BeamID
        Tab.Haunches.Range("Header2").value = X & " - " & BeamSize
        X = X & " - Beam Line Top of Slab Elevations & Haunch Thickness"
        Tab.Haunches.Range("Header3").value = X
        Tab.Haunches.Range("Header4").value = "Span " & SpanNum & " - Computed Values"
        Tab.Haunches.Range("Header5").value = "*Clearance Criteria -  " & Tab.Haunches.Range("ClearanceCriteria").Value

        'Check clearances, set decimals and refresh the chart.
        CheckAllowableClearances()
        SetNumDecimals()
        UpdateChart()

        Finally
        'Reset modes back to defaults.
        With XL
            .ScreenUpdating = True
            .EnableEvents = True
        End With
        End Try

    End Sub

End Class
