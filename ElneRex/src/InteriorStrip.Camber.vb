' Builds a dead-load camber table for the interior slab strip and writes it to the intermediate
' results sheet. Bar sizes looked up by bridge length, bottom-bar cutoff lengths and dead-load
' moment series feed evaluation points spaced along the end span and then the main span, each kept
' as a CamberClass in CamberPoints. A second pass gives each point cracked and effective moments
' of inertia, and a third computes instantaneous and long-term deflection from a closed-form beam
' equation. All passes reach the points by position in CamberPoints, so they must produce points
' in the same order and count; the results are then cleared, written and formatted as an 11-column
' block.
Imports System.Exception
Imports Microsoft.Office.Tools.Excel
Imports Microsoft.Office.Interop.Excel
Imports Microsoft.Office.Interop
Imports Microsoft.VisualBasic.FileIO
Imports System.Windows.Forms.VisualStyles.VisualStyleElement

Partial Public Class InteriorStrip

    ''' <summary>
    ''' BarCutOffs must hold "BotBars_EndSpan" and "BotBars_MainSpan" entries whose first three
    ''' values are the lengths of that span's three bottom bars, paired by index with the bar sizes
    ''' read below.
    ''' </summary>
    Private Sub CamberDiagram(BarCutOffs As BarCutOffsClass)

        'initialize variables
        Dim EndSpan_BarCutOffs As BarLthsClass
        Dim BarList As List(Of Object)
        Dim x As List(Of Double) = New List(Of Double)
        Dim SpanBarList As List(Of Object) = New List(Of Object)
        Dim CamberPoints As SortedList(Of String, CamberClass) = New SortedList(Of String, CamberClass)
        Dim M_DL_Range As Excel.Range
        Dim y_Range As Excel.Range
        Dim CamberDiagramRange As Excel.Range
        Dim wb As Excel.Workbook = XL.ActiveWorkbook
        Globals.ThisAddIn.Application.ScreenUpdating = False
        Dim CamberPointClass As CamberClass
        Dim BarProps As BarPropertiesClass

        Dim Header As String, DefCrackedSect As String
        Dim BarListText
        Dim FirstRow As Integer, LastRow As Integer, NumRows As Integer, NumCols As Integer
        Dim NumSectionsPerSpan As Integer, NumOutsideSpacingsPerSpan As Integer, BarRow As Integer
        Dim SlabDepth As Double, BridgeLth As Double, EndSpan_Xloc As Double
        Dim w_DL As Double, w_FWS As Double, w_Barr As Double
        Dim wl_DL As Double
        Dim StartLoc As Double
        Dim Mx As Double, Es As Double, DeflCalcSectArea As Double
        Dim CoefA As Double, CoefB As Double, CoefC As Double, Mcr As Double, Yt As Double, Ig As Double, fr As Double
        Dim Area As Double, Ycr As Double, Icr As Double, Ie As Double
        Dim M1_DL As Double, M2_DL As Double, M_DL_Ict As Double, M_DL_Pr As Double, M_DL_Pier As Double
        Dim ConstantA As Double
        Dim DistCalcSectLoc As Double, TempMaxNegMoment As Double, StartingxLoc As Double, EndingxLoc As Double
        Dim BarSizeList As Double, MaxDiameter As Double
        Dim Delta_Tot As Double
        Dim BarNum As Integer
        Dim i As Integer, j As Integer, k As Integer, PntCnt As Integer

        'initialize values from worksheet
        Dim BridgeLths As Double = Tab.InteriorStrip.Range("BridgeLth").Value

        ' Only the first nine rows of the BridgeLths column are searched and the first exact match
        ' wins; BarRow then picks the row of the BarSizes table used for every bar below.
        For i = 1 To 9
            If Tab.BarSizes.Range("BridgeLths").Rows(i).value = BridgeLths Then
                BarRow = i
                Exit For
            End If
        Next i

        Dim BarSizeRange As Excel.Range = Tab.BarSizes.Range("BarSizes")

        Dim EndSpanBarSizes As List(Of Object) = New List(Of Object)
        ' Columns 1 to 3 of the matched row are the end-span bars and columns 4 to 6 the main-span
        ' bars.
        For i = 1 To 3
            Dim BarSize = BarSizeRange.Item(BarRow, i).value
            EndSpanBarSizes.Add(BarSize)
        Next i

        Dim MainSpanBarSizes As List(Of Object) = New List(Of Object)
        For i = 1 To 3
            Dim BarSize = BarSizeRange.Item(BarRow, i + 3).value
            MainSpanBarSizes.Add(BarSize)
        Next i

        SlabDepth = Tab.InteriorStrip.Range("SlabDepth").Value
        BridgeLth = Tab.InteriorStrip.Range("BridgeLth").Value


        'cycle thru end span (k=1) and main span (k=2)
        For k = 1 To 2
            CamberPointClass = New CamberClass
            Select Case k
                Case Is = 1
                    SpanBarList = EndSpanBarSizes
                    y_Range = Tab.PlotSeries.Range("xCoords1")
                    EndSpan_Xloc = Tab.InteriorStrip.Range("SpanLth_End").Value
                    EndSpan_BarCutOffs = BarCutOffs("BotBars_EndSpan")
                    M_DL_Range = Tab.PlotSeries.Range("M_DL_ES")
                Case Is = 2
                    SpanBarList = MainSpanBarSizes
                    y_Range = Tab.PlotSeries.Range("xCoords2")
                    EndSpan_Xloc = Tab.InteriorStrip.Range("SpanLth_Main").Value
                    EndSpan_BarCutOffs = BarCutOffs("BotBars_MainSpan")
                    M_DL_Range = Tab.PlotSeries.Range("M_DL_MS")
            End Select

            ' The point count depends on bridge length; for example a 120 ft bridge gives end-span
            ' points at L/4, L/2 and 3L/4 and main-span points at L/6, L/3 and L/2, six in all.
            ' The deflection pass repeats these thresholds and must stay in step with them.
            If k = 1 Then
                If BridgeLth < 140 Then
                    NumSectionsPerSpan = 4
                    NumOutsideSpacingsPerSpan = 3
                Else
                    NumSectionsPerSpan = 6
                    NumOutsideSpacingsPerSpan = 5
                End If
            Else
                If BridgeLth < 110 Then
                    NumSectionsPerSpan = 4
                    NumOutsideSpacingsPerSpan = 2
                Else
                    NumSectionsPerSpan = 6
                    NumOutsideSpacingsPerSpan = 3
                End If
            End If
            'Determine interval
            StartLoc = 0.0
            ' PntCnt accumulates over both spans and bounds every later loop over CamberPoints.
            PntCnt = PntCnt + NumOutsideSpacingsPerSpan
            For j = 1 To NumOutsideSpacingsPerSpan
                'Define structure Of plotpoint class
                BarList = New List(Of Object)
                CamberPointClass = New CamberClass
                Dim AstSum1 As Double = 0
                'calculate section distances
                'Define intervals
                StartLoc = StartLoc + EndSpan_Xloc / NumSectionsPerSpan
                ' A bar counts at a point only when the point lies within its extent, inclusive at
                ' both ends; its size is listed and its area added to the point's steel sum.
                For i = 1 To 3
                    'Define starting and ending locations of bar
                    If k = 1 Then
                        StartingxLoc = 0.0
                        EndingxLoc = EndSpan_BarCutOffs.Values(i - 1)
                    ElseIf k = 2 Then
                        If i = 1 Then
                            StartingxLoc = 0
                            EndingxLoc = EndSpan_BarCutOffs.Values(i - 1)
                        ElseIf i = 2 Then
                            StartingxLoc = (EndSpan_Xloc - EndSpan_BarCutOffs.Values(i - 1)) / 2
                            EndingxLoc = EndSpan_Xloc - StartingxLoc
                        Else
                            StartingxLoc = EndSpan_Xloc - EndSpan_BarCutOffs.Values(i - 1)
                            EndingxLoc = EndSpan_Xloc
                        End If
                    End If

                    If StartLoc >= StartingxLoc And StartLoc <= EndingxLoc Then
                        'Add values to camber point class
                        BarProps = GetBarProps(SpanBarList(i - 1))
                        BarList.Add(SpanBarList(i - 1))
                        AstSum1 += BarProps.Area
                    End If
                Next i
                CamberPointClass.BarSize = BarList
                ' The summed bar area is divided by bw, so a point covered by no bars gets zero
                ' steel.
                CamberPointClass.Ast = AstSum1 / bw
                'Find moment based on x location
                Mx = Mux(y_Range, M_DL_Range, StartLoc)
                ' The moment stored is what Mux returns for StartLoc from the span's coordinate
                ' range and dead-load moment range.
                CamberPointClass.Mx = Mx
                CamberPointClass.xCoord = StartLoc
                'Determine label
                If k = 1 Then
                    Header = "EndSpan Point " & j
                ElseIf k = 2 Then
                    Header = "MainSpan Point " & j
                End If
                If k = 1 Then
                    CamberPointClass.Location = "End Span"
                Else
                    CamberPointClass.Location = "Main Span"
                End If
                ' SortedList orders entries by key; since "EndSpan" keys sort before "MainSpan"
                ' keys and j never exceeds 5, Values keeps insertion order, which the later passes
                ' rely on.
                CamberPoints.Add(Header, CamberPointClass)
            Next j

        Next k

        SlabDepth = Tab.InteriorStrip.Range("SlabDepth").Value
        ' The loads, Ig and Icr all scale with BridgeWidth, so the results describe the full strip
        ' width.
        ConstantA = (SlabDepth / 12) * BridgeWidth
        '1. find tot unif Load
        wl_DL = 7.1
        w_Barr = (ConstantA + wl_DL) * 0.15
        w_FWS = 0.02 * RdwyWidth
        ' w_Barr and w_FWS sum to the uniform dead load used later in the deflection equation.
        w_DL = w_Barr + w_FWS

        '2. find Ig
        Ig = ((1 / 12) * BridgeWidth * 12) * (SlabDepth - WearSurface) ^ 3
        '3. find Mcr
        fr = 0.48
        ' Ig is a rectangle b·h³/12 with BridgeWidth multiplied by 12 and h the slab depth less
        ' the wearing surface; Yt is half that depth, so Mcr = Ig·fr/Yt is the cracking moment at
        ' the extreme fibre.
        Yt = (SlabDepth - WearSurface) / 2
        Mcr = Ig * fr / Yt
        '4.Loop thru cont points and find Ie
        Es = 7.967032967032967
        CamberPointClass.Ig = Ig
        CamberPointClass.Mcr = Mcr
        ' For each point the largest diameter among its bars sets the depth to the steel; with no
        ' bars it stays 0.
        For i = 1 To PntCnt
            'find Ast for Neg bars
            CamberPointClass = CamberPoints.Values(i - 1)
            BarSizeList = 0.0
            For j = 1 To CamberPointClass.BarSize.Count
                Dim xEntry = CamberPointClass.BarSize(j - 1)

                BarProps = GetBarProps(xEntry)
                MaxDiameter = BarProps.Dia
                If MaxDiameter > BarSizeList Then
                    BarSizeList = MaxDiameter
                End If
            Next j
            'z distance
            DistCalcSectLoc = bw + BarSizeList / 2
            'DL deflection calc Location
            DeflCalcSectArea = SlabDepth - WearSurface - DistCalcSectLoc
            'Calculate Ycr
            Area = CamberPointClass.Ast
            ' Ycr is the positive root of 6y² + n·As·y − n·As·d = 0, equating the first moment of
            ' a 12-wide compression block with that of the transformed steel, where Es acts as n
            ' and DeflCalcSectArea as d.
            CoefA = 6
            CoefB = Es * Area
            CoefC = -CoefB * DeflCalcSectArea
            Ycr = (-CoefB + Math.Sqrt(CoefB ^ 2 - 4 * CoefA * CoefC)) / (2 * CoefA)
            ' Icr is the cracked transformed inertia of a 12-wide section, 12·Ycr³/3 plus n·As·(d
            ' − Ycr)², then scaled by BridgeWidth like Ig.
            Icr = 12 * Ycr ^ 3 / 3 + Area * Es * (DeflCalcSectArea - Ycr) ^ 2
            Icr = Icr * BridgeWidth

            ' Multiplying by 12 puts Mx in the same units as Mcr before they are compared.
            Mx = CamberPointClass.Mx * 12
            'find Ie from cracked Moment of inertia
            Ie = Ig
            ' Only a positive moment above Mcr marks the section cracked; otherwise Ie stays Ig
            ' and IsCracked keeps its default. For Mcr/Mx = 0.5 the cube is 0.125, giving Ie =
            ' 0.125·Ig + 0.875·Icr, capped at Ig.
            If Mx > 0 Then
                If Mx > Mcr Then
                    CamberPointClass.IsCracked = True
                    Ie = ((Mcr / Mx) ^ 3 * Ig)
                    Ie = Ie + (1 - (Mcr / Mx) ^ 3) * Icr
                    If Ie > Ig Then
                        Ie = Ig
                    End If
                End If
            End If
            CamberPointClass.Icr = Icr
            CamberPointClass.Ie = Ie
        Next i

        ' Dividing by 12 gives the load per inch to match the span lengths in inches below; it is
        ' multiplied back by 12 when written out.
        w_DL = w_DL / 12

        For i = 1 To 11
            TempMaxNegMoment = Tab.PlotSeries.Range("M_DL_ES").Item(i).value
        Next i

        ' The pier moment is the eleventh value of the end-span dead-load series, taken as a
        ' magnitude and multiplied by 12.
        M_DL_Pier = Tab.PlotSeries.Range("M_DL_ES").Item(11).value * 12
        M_DL_Pier = Math.Abs(M_DL_Pier)
        ' Points are regenerated here in inches with the same thresholds and StartLoc steps as the
        ' first loop, and the running BarNum lands on the matching CamberPoints entry across both
        ' spans.
        For j = 1 To 2
            If j = 1 Then
                EndSpan_Xloc = Tab.InteriorStrip.Range("SpanLth_End").Value * 12
                M1_DL = 0
                ' The end span has zero moment at its outer end and the pier moment at the other;
                ' the main span has the pier moment at both ends.
                M2_DL = M_DL_Pier
                If BridgeLth < 140 Then
                    NumSectionsPerSpan = 4
                    NumOutsideSpacingsPerSpan = 3
                Else
                    NumSectionsPerSpan = 6
                    NumOutsideSpacingsPerSpan = 5
                End If
            ElseIf j = 2 Then
                EndSpan_Xloc = Tab.InteriorStrip.Range("SpanLth_Main").Value * 12
                M1_DL = M_DL_Pier
                M2_DL = M_DL_Pier
                If BridgeLth < 110 Then
                    NumSectionsPerSpan = 4
                    NumOutsideSpacingsPerSpan = 2
                Else
                    NumSectionsPerSpan = 6
                    NumOutsideSpacingsPerSpan = 3
                End If
            End If

            StartLoc = 0.0
            For k = 1 To NumOutsideSpacingsPerSpan
                BarNum = BarNum + 1
                CamberPointClass = CamberPoints.Values(BarNum - 1)
                StartLoc = StartLoc + EndSpan_Xloc / NumSectionsPerSpan
                ' This is the deflection of a uniformly loaded span with end moments: w·x/24·(x³ −
                ' (2L + 4(M1 − M2)/(wL))·x² + 12·M1·x/w + L³ − 8·M1·L/w − 4·M2·L/w). With M1 = M2
                ' = 0 it reduces to w·x·(x³ − 2L·x² + L³)/24.
                M_DL_Ict = StartLoc ^ 3
                M_DL_Ict = M_DL_Ict - (2 * EndSpan_Xloc + ((4 / w_DL) / EndSpan_Xloc * (M1_DL - M2_DL))) * StartLoc ^ 2
                M_DL_Ict = M_DL_Ict + 12 * M1_DL / w_DL * StartLoc + EndSpan_Xloc ^ 3
                M_DL_Ict = M_DL_Ict - 8 * M1_DL * EndSpan_Xloc / w_DL
                M_DL_Ict = M_DL_Ict - 4 * M2_DL * EndSpan_Xloc / w_DL
                M_DL_Ict = M_DL_Ict * w_DL * StartLoc / 24
                ' Ie within 0.01 of Ig counts as uncracked; the result is divided by the inertia
                ' and 3640, and the long-term value is four times the instantaneous one when
                ' uncracked, three times when cracked.
                If Math.Abs(Ig - CamberPointClass.Ie) < 0.01 Then
                    'section uncracked
                    M_DL_Pr = M_DL_Ict / Ig / 3640
                    CamberPointClass.Delta_Instant = M_DL_Pr
                    CamberPointClass.Delta_LongTerm = M_DL_Pr * 4
                Else
                    M_DL_Pr = M_DL_Ict / CamberPointClass.Ie / 3640
                    CamberPointClass.Delta_Instant = M_DL_Pr 'dL deflection
                    CamberPointClass.Delta_LongTerm = M_DL_Pr * 3 '3xDL deflection
                End If
            Next k
        Next j

        'Format header
        Header = "Camber Diagram - Interior Srip - " & BridgeLth & "' Bridge - J" & RdwyWidth
        'write to intermediate results worksheet
        With Tab.IntrmdResults
            .Range("Header_CamberDiag").Value = Header
            .Range("wDL").Value = w_DL * 12
            ' The pier moment is written negative and divided by 12, undoing the earlier
            ' conversion.
            .Range("M_Pier").Value = -M_DL_Pier / 12
            .Range("Mcr").Value = Mcr / 12
            .Range("Ig").Value = Ig
        End With

        ' The old table starts one row below AnchorCell_Camber; End(xlDown) finds the last filled
        ' row of that column, and reaching the sheet's last row means nothing is below, so no rows
        ' are counted.
        CamberDiagramRange = Tab.IntrmdResults.Range("AnchorCell_Camber")
        CamberDiagramRange = CamberDiagramRange.Offset(1, 0)
        FirstRow = CamberDiagramRange.Row
        LastRow = CamberDiagramRange.End(Excel.XlDirection.xlDown).Row
        If LastRow = Tab.IntrmdResults.Rows.Count Then
            NumRows = 0
        Else
            NumRows = LastRow - FirstRow + 1
        End If

        NumCols = 11
        ' The previous block is cleared across 11 columns before the new PntCnt rows are written,
        ' so a shorter table leaves no stale rows behind.
        Dim RangeToClr As Excel.Range = GetRange(CamberDiagramRange, NumRows, NumCols)
        RangeToClr.Clear()
        Dim CamberResults As Excel.Range = GetRange(CamberDiagramRange, PntCnt, NumCols)

        'write data to intermediate results workbook
        For i = 1 To PntCnt

            CamberPointClass = CamberPoints.Values(i - 1)

            BarListText = Nothing
            ' The point's bar sizes are joined with commas; with no bars BarListText stays
            ' Nothing.
            For j = 1 To CamberPointClass.BarSize.Count
                If j = 1 Then
                    BarListText = CamberPointClass.BarSize(j - 1)
                End If
                If j > 1 Then
                    BarListText = BarListText & "," & CamberPointClass.BarSize(j - 1)
                End If
            Next j
            CamberPointClass.BarList = BarListText

            'set boolean to no
            DefCrackedSect = "No"
            If CamberPointClass.IsCracked = True Then
                DefCrackedSect = "Yes"
            End If

            CamberResults(i, 1) = CamberPointClass.Location
            CamberResults(i, 2) = CamberPointClass.xCoord
            CamberResults(i, 3) = CamberPointClass.Mx
            CamberResults(i, 4) = CamberPointClass.BarList
            CamberResults(i, 5) = CamberPointClass.Ast
            CamberResults(i, 6) = CamberPointClass.Icr
            CamberResults(i, 7) = DefCrackedSect
            CamberResults(i, 8) = CamberPointClass.Ie
            CamberResults(i, 9) = CamberPointClass.Delta_Instant
            CamberResults(i, 10) = CamberPointClass.Delta_LongTerm
            ' Column 11 holds the sum of instantaneous and long-term deflection as formatted by
            ' FormatCamberDeflection.
            Delta_Tot = CamberPointClass.Delta_Instant + CamberPointClass.Delta_LongTerm
            CamberResults(i, 11) = FormatCamberDeflection(Delta_Tot)
        Next i

        ' Format results range
        Dim rng As Excel.Range
        ' Each cell gets its own thin border so interior gridlines appear, not just an outline.
        For i = 1 To PntCnt
            For j = 1 To NumCols
                rng = CamberResults(i, j)
                rng.BorderAround2(Weight:=XlBorderWeight.xlThin)
            Next j
        Next i

        With CamberResults
            .HorizontalAlignment = Excel.XlHAlign.xlHAlignCenter

            .Columns(1).Interior.ThemeColor = Excel.XlThemeColor.xlThemeColorLight2
            .Columns(1).Interior.TintAndShade = 0.8

            ' Double right borders after columns 1, 8 and 10 separate location, section
            ' properties, deflections and the total.
            .Columns(1).Borders(Excel.XlBordersIndex.xlEdgeRight).LineStyle = Excel.XlLineStyle.xlDouble
            .Columns(2).NumberFormat = "0.00"
            .Columns(3).NumberFormat = "0.0"
            .Columns(5).NumberFormat = "0.00"
            .Columns(6).NumberFormat = "#,##0"
            .Columns(8).NumberFormat = "#,##0"

            .Columns(8).Borders(Excel.XlBordersIndex.xlEdgeRight).LineStyle = Excel.XlLineStyle.xlDouble
            .Columns(9).NumberFormat = "0.0000"
            .Columns(10).NumberFormat = "0.0000"

            .Columns(10).Borders(Excel.XlBordersIndex.xlEdgeRight).LineStyle = Excel.XlLineStyle.xlDouble
        End With

        'Add top line above first main span row
        For i = 1 To PntCnt
            ' End-span rows come first, so the first "Main Span" row marks the boundary between
            ' spans and gets a double top line.
            If CamberResults(i, 1).value = "Main Span" Then
                CamberResults.Rows(i).Borders(Excel.XlBordersIndex.xlEdgeTop).LineStyle = Excel.XlLineStyle.xlDouble
                Exit For
            End If
        Next i
        ' Screen updating comes back on only when execution reaches this line.
        Globals.ThisAddIn.Application.ScreenUpdating = True

    End Sub

End Class
