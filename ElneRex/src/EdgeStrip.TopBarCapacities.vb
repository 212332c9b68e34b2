' Computes reinforcing-bar results for the edge strip and writes them to the IntrmdResults sheet.
' The first results are top-bar moment capacities, with the points where each capacity meets a
' factored moment curve; the second are bottom-bar maximum spacings. GetBarCapacities_TopBars
' picks bar sizes for the current bridge length, builds one eight-slot array per bar bundle and
' keys it into a Collection, then reads those arrays back by position to fill a table. Collection
' order matters: items 1–2 come from the first curve, 3–4 from the second and 5–6 from the
' abutment pass. GetMaxSpcg_BotBars works span by span from a peak summed moment, through a
' cracked-section solution, to a spacing limit.
Imports Microsoft.Office.Interop.Excel
Imports UtilityClassLibrary.UtilitiesLibrary

Partial Public Class EdgeStrip

    ''' <summary>
    ''' Top bars are checked as cumulative bundles: entry 1 uses the first bar size only and entry 2
    ''' adds the second, so Ast, capacity and cutoffs grow with the bar index.
    ''' </summary>
    Private Sub GetBarCapacities_TopBars()

        Dim BarProps As BarPropertiesClass
        Dim Ast As Double
        Dim EvalBrdg As String
        Dim TCO_Locs As New List(Of Double)
        Dim BarBundle As New List(Of Object)
        Dim BarNums As New List(Of Object)
        Dim slabDepth As Double
        Dim coords As New Collection
        Dim PhiMn_ES As Double
        Dim existing As Object
        Dim BarSizesRng As Range
        Dim xCoordRng As Range
        Dim yValuesRng As Range
        Dim capacityRange_TopBars As Range
        Dim plcmtBar As Integer
        Dim BarNumLoc As Integer
        Dim row As Integer

        Dim capacityData As Object()
        Dim dataName As String
        Dim EvalCase As String
        Dim evaluation As Integer
        Dim barIndex As Integer

        Dim elementwiseDepth As Double
        Dim TotalBridgeLth As Double

        Dim Bar As Object
        Dim BarElements As String
        Dim element As Integer

        Dim span As Integer
        Dim col As Integer
        Dim R As Integer

        slabDepth = Tab.EdgeStrip.Range("SlabDepth").Value
        TotalBridgeLth = Tab.EdgeStrip.Range("BridgeLth").Value

        EvalBrdg = "Moment Capacities & Theoretical Cutoffs - Edge Strip - Top Bars - "
        EvalBrdg = EvalBrdg & TotalBridgeLth & "' Bridge - J" & RdwyWidth & " - STR I"

        Tab.IntrmdResults.Range("Header_TopBars").Value = EvalBrdg

        ' Finds the BridgeLths row whose value equals the bridge length exactly; BarNumLoc keeps
        ' zero if none of the first nine rows matches.
        For row = 1 To 9

            If Tab.BarSizes.Range("BridgeLths").Rows(row).value = TotalBridgeLth Then

                BarNumLoc = row
                Exit For

            End If

        Next

        BarSizesRng = Tab.BarSizes.Range("BarSizes")

        ' Columns 9 and 10 of BarSizes at the matched row supply the two bar sizes used by both
        ' curve passes.
        For plcmtBar = 1 To 2

            existing = BarSizesRng.Item(BarNumLoc, plcmtBar + 8).value
            BarNums.Add(existing)

        Next

        EvalCase = "Pier"

        ' Pass 1 reads the xCoords1/MuMin1 series and pass 2 the xCoords2/MuMin2 series; both use
        ' the same two bar sizes.
        For evaluation = 1 To 2

            Select Case evaluation

                Case 1

                    xCoordRng = Tab.PlotSeries.Range("xCoords1")
                    yValuesRng = Tab.PlotSeries.Range("MuMin1")

                Case 2

                    xCoordRng = Tab.PlotSeries.Range("xCoords2")
                    yValuesRng = Tab.PlotSeries.Range("MuMin2")

            End Select

            ' A fresh list is made per pass, but that one list object is stored in both entries of
            ' the pass, so by the end each entry's bar slot holds both bars; the write loops show
            ' only the first R items to recover each entry's own bundle.
            BarBundle = New List(Of Object) 'initialize empty list

            Ast = 0

            For barIndex = 1 To 2

                existing = BarNums(barIndex - 1)

                BarBundle.Add(existing)

                BarProps = IntrinsicFunctions.GetBarProps(existing)
                ' Each bar size's area is doubled, and Ast is not reset between bar indices, so
                ' entry 2's Ast is the sum of both sizes' doubled areas.
                Ast += BarProps.Area * 2
                ' Depth uses the diameter of the bar just added, not the largest in the bundle.
                elementwiseDepth = slabDepth - (2.75) - BarProps.Dia / 2

                PhiMn_ES = IntrinsicFunctions.GetPhiMn(18.9996, elementwiseDepth, Ast, 4, 60)

                ' The capacity is negated so it is compared against the minimum-moment curve;
                ' LocateTCOs returns the x positions where that curve meets -PhiMn_ES.
                TCO_Locs = IntrinsicFunctions.LocateTCOs(xCoordRng, yValuesRng, -PhiMn_ES)

                ' Slots 1–7 are filled and slot 0 stays empty; the write loops read them back
                ' through IntrinsicFunctions.CapacityEnum.
                capacityData = New Object(7) {}
                capacityData(3) = Ast
                capacityData(5) = PhiMn_ES
                capacityData(4) = elementwiseDepth
                capacityData(7) = barIndex
                capacityData(1) = EvalCase
                capacityData(6) = TCO_Locs
                capacityData(2) = BarBundle

                If evaluation = 1 Then
                    dataName = "TopBars_ES_" & barIndex
                Else
                    dataName = "TopBars_Pier_" & barIndex
                End If

                ' Collection keys must be unique, so the ES, Pier and Abut prefixes plus the bar
                ' index keep all six entries distinct; adding a repeated key would raise an error.
                coords.Add(capacityData, dataName, Nothing, Nothing)
            Next

        Next

        capacityRange_TopBars = Tab.IntrmdResults.Range("Capacities_TopBars")

        ' Clearing and then filling with "-" leaves a dash in every cell the loops below do not
        ' overwrite, including cutoff cells when fewer than two cutoffs are found.
        capacityRange_TopBars.ClearContents()

        capacityRange_TopBars.Value = "-"


        With capacityRange_TopBars

            ' Only the first pass's two entries supply the descriptive columns 1–5 of rows 1–2.
            For span = 1 To 2

                Bar = coords(span)

                .Cells(span, 1) = Bar(IntrinsicFunctions.CapacityEnum.Location)
                .Cells(span, 3) = Bar(IntrinsicFunctions.CapacityEnum.Ast)
                .Cells(span, 4) = Bar(IntrinsicFunctions.CapacityEnum.d)
                .Cells(span, 5) = Bar(IntrinsicFunctions.CapacityEnum.PhiMn)

                ' R starts at zero, so it runs 1 then 2 here: row 1 lists the first size and row 2
                ' lists both sizes.
                R += 1
                If R > 2 Then R = 1

                BarElements = ""
                For element = 1 To R

                    existing = Bar(IntrinsicFunctions.CapacityEnum.BarNums).Item(element - 1)
                    BarElements = BarElements & existing
                    ' The cell is rewritten on each iteration, so it ends with the full list; the
                    ' comma appended afterwards is never written.
                    .Cells(span, 2) = BarElements
                    BarElements = BarElements & ","

                Next

            Next

            row = 0
            ' Entries 1–2 put their cutoffs in columns 6–7 and entries 3–4 in columns 8–9 of the
            ' same two rows, because row resets to zero after span 2.
            For span = 1 To 4

                Bar = coords(span)

                If span <= 2 Then
                    col = 6
                Else
                    col = 8
                End If

                row += 1

                ' A count of zero, one or two fills the matching cells; any other count matches no
                ' case and leaves the dashes in place.
                Select Case CInt(Bar(IntrinsicFunctions.CapacityEnum.TCOs).Count)

                    Case 0

                        .Cells(row, col) = "-"
                        .Cells(row, col + 1) = "-"

                    Case 1

                        .Cells(row, col) = Bar(IntrinsicFunctions.CapacityEnum.TCOs).Item(0)
                        .Cells(row, col + 1) = "-"

                    Case 2

                        .Cells(row, col) = Bar(IntrinsicFunctions.CapacityEnum.TCOs).Item(0)
                        .Cells(row, col + 1) = Bar(IntrinsicFunctions.CapacityEnum.TCOs).Item(1)

                End Select

                If span = 2 Then row = 0

            Next

        End With

        'Evaluate abutment TCOs

        BarBundle = New List(Of Object)

        ' The abutment pass reads its curve from the EdgeStrip sheet and its bar sizes from the
        ' first row of TopBars_EndSpan on the Results sheet, not from BarSizes.
        xCoordRng = Tab.EdgeStrip.Range("xCoords1")
        yValuesRng = Tab.EdgeStrip.Range("MuMin1")

        Ast = 0

        EvalCase = "Abutment"

        For barIndex = 1 To 2

            existing = Tab.Results.Range("TopBars_EndSpan").Cells(1, barIndex).Value

            BarBundle.Add(existing)

            BarProps = IntrinsicFunctions.GetBarProps(existing)

            Ast += BarProps.Area * 2

            elementwiseDepth = slabDepth - (2.75) - BarProps.Dia / 2

            PhiMn_ES = IntrinsicFunctions.GetPhiMn(18.9996, elementwiseDepth, Ast, 4, 60)

            TCO_Locs = IntrinsicFunctions.LocateTCOs(xCoordRng, yValuesRng, -PhiMn_ES)

            capacityData = New Object(7) {}
            capacityData(3) = Ast
            capacityData(5) = PhiMn_ES
            capacityData(4) = elementwiseDepth
            capacityData(7) = barIndex
            capacityData(1) = EvalCase
            capacityData(6) = TCO_Locs
            capacityData(2) = BarBundle

            dataName = "TopBars_Abut_" & barIndex

            ' These entries become Collection items 5 and 6.
            coords.Add(capacityData, dataName, Nothing, Nothing)

        Next

        ' Rows 3 and 4 follow the two rows written above.
        row = 2
        For span = 5 To 6
            Bar = coords(span)

            row += 1

            With capacityRange_TopBars

                .Cells(row, 1) = Bar(IntrinsicFunctions.CapacityEnum.Location)
                .Cells(row, 3) = Bar(IntrinsicFunctions.CapacityEnum.Ast)
                .Cells(row, 4) = Bar(IntrinsicFunctions.CapacityEnum.d)
                .Cells(row, 5) = Bar(IntrinsicFunctions.CapacityEnum.PhiMn)

                ' R carries over as 2 from the first table loop, so it wraps to 1 for row 3 and
                ' becomes 2 for row 4, giving one bar size and then two.
                R += 1
                If R > 2 Then R = 1

                BarElements = ""
                For element = 1 To R

                    existing = Bar(IntrinsicFunctions.CapacityEnum.BarNums).Item(element - 1)
                    BarElements = BarElements & existing
                    .Cells(row, 2) = BarElements
                    BarElements = BarElements & ","

                Next

                ' Abutment cutoffs always go in columns 6–7.
                Select Case CInt(Bar(IntrinsicFunctions.CapacityEnum.TCOs).Count)

                    Case 0

                        .Cells(row, 6) = "-"
                        .Cells(row, 7) = "-"

                    Case 1

                        .Cells(row, 6) = Bar(IntrinsicFunctions.CapacityEnum.TCOs).Item(0)
                        .Cells(row, 7) = "-"

                    Case 2

                        .Cells(row, 6) = Bar(IntrinsicFunctions.CapacityEnum.TCOs).Item(0)
                        .Cells(row, 7) = Bar(IntrinsicFunctions.CapacityEnum.TCOs).Item(1)

                End Select

            End With

        Next

    End Sub

    ''' <summary>
    ''' Takes the largest summed moment over each span's rows, computes the bottom-bar section
    ''' properties at the current bridge length, and turns the resulting stress term into a maximum
    ''' spacing written to MaxSpacing_BotBars.
    ''' </summary>
    Private Sub GetMaxSpcg_BotBars()

        Dim BarProps As BarPropertiesClass

        Dim BotBars As String
        Dim d_prime As Double
        Dim d As Double
        Dim elements As Integer
        Dim bar As Object
        Dim TotalBridgeLth As Double
        Dim slabDepth As Double
        Dim firstCell As String
        Dim b As Double
        Dim n As Double
        Dim M_dc As Double
        Dim M_dw As Double
        Dim M_LL As Double
        Dim Mmax As Double
        Dim SpanLabel As String
        Dim bar_num As Integer
        Dim MmaxBarLimiter As Double
        Dim a As Double
        Dim cTerm As Double
        Dim NeutralAxis As Double
        Dim M_u As Double
        Dim span As Integer
        Dim bar_df As Double
        Dim R As Integer
        Dim lastSupportRow As Integer
        Dim firstSupportRow As Integer
        Dim MmaxColumn As Range
        Dim M_dcColumn As Range
        Dim M_dwColumn As Range
        Dim M_LLColumn As Range
        Dim R_mult As Double
        Dim spacing As Double
        Dim BarNums As Range
        Dim existing As Double
        Dim Table_MaxSpacing_BotBars As Range
        Dim BarNumCol As Range
        Dim span_int As Integer

        BarNumCol = Tab.BarSizes.Range("BridgeLths")

        TotalBridgeLth = Tab.EdgeStrip.Range("BridgeLth").Value

        slabDepth = Tab.EdgeStrip.Range("SlabDepth").Value

        BotBars = "Maximum Bar Spacing - Edge Strip - Bottom Bars - "
        BotBars = BotBars & TotalBridgeLth & "' Bridge - J" & RdwyWidth & " - SRV I"

        Tab.IntrmdResults.Range("Header_MaxSpcg_BotBars").Value = BotBars

        ' span_int is the matching BridgeLths row, and it selects the row of the bar-size table
        ' read below.
        For R = 1 To 9

            If BarNumCol.Cells(R, 1).value = TotalBridgeLth Then

                span_int = R
                Exit For

            End If

        Next

        MmaxColumn = Tab.EdgeStrip.Range("Mmax_TU")
        M_dcColumn = Tab.EdgeStrip.Range("M_DC")
        M_dwColumn = Tab.EdgeStrip.Range("M_DW")
        M_LLColumn = Tab.EdgeStrip.Range("MuPos_LL")

        ' Span 1 covers moment rows 1–11 with the end-span bar table; span 2 covers rows 12–23
        ' with the main-span table.
        For span = 1 To 2

            MmaxBarLimiter = 0

            If span = 1 Then
                firstSupportRow = 1
                lastSupportRow = 11
                BarNums = Tab.BarSizes.Range("BotBars_EndSpan")
            Else
                firstSupportRow = 12
                lastSupportRow = 23
                BarNums = Tab.BarSizes.Range("BotBars_MainSpan")
            End If

            For R = firstSupportRow To lastSupportRow

                ' Only the Mmax_TU value is scaled, by 1.2 and by bw; the other three moments are
                ' added as read.
                M_u = MmaxColumn.Cells(R).value * 1.2 * bw
                M_dc = M_dcColumn.Cells(R).value
                M_dw = M_dwColumn.Cells(R).value
                M_LL = M_LLColumn.Cells(R).value
                Mmax = M_u + M_dc + M_dw + M_LL
                ' The limiter restarts at zero each span, so only a positive sum can raise it; if
                ' every row sums to zero or less, it stays zero.
                If Mmax > MmaxBarLimiter Then MmaxBarLimiter = Mmax

            Next

            firstCell = ""
            existing = 0
            bar_df = 0
            For elements = 1 To 2

                bar = BarNums.Cells(span_int, elements).value

                ' Non-numeric cells are skipped, so a blank second size leaves one bar's area, and
                ' the label keeps the comma added after the first size.
                If IsNumeric(bar) Then

                    BarProps = IntrinsicFunctions.GetBarProps(bar)

                    bar_num += 1
                    ' The largest diameter sets d_prime, so the bigger bar governs depth.
                    If BarProps.Dia > bar_df Then bar_df = BarProps.Dia

                    existing += (BarProps.Area * 2)

                    firstCell = firstCell & bar
                    If elements < 2 Then firstCell = firstCell & ","
                End If
            Next
            ' d_prime is 1.5 plus half the largest diameter, and d is measured from it.
            d_prime = 1.5 + bar_df / 2
            d = slabDepth - d_prime
            n = 7.967032967032967
            b = 9.4998

            ' Solves b·x² + a·x + cTerm = 0 for its positive root, with a = n·As and cTerm =
            ' −n·As·d. For example, As 0.62 and d 10 give a ≈ 4.94 and cTerm ≈ −49.4, so x ≈
            ' (−4.94 + √1901.6)/19.0 ≈ 2.04.
            a = n * existing
            cTerm = -a * d
            NeutralAxis = (-a + Math.Sqrt(a ^ 2 - 4 * b * cTerm)) / (2 * b)

            ' Sums 18.9996·x³/3 and n·As·(d − x)². The b above is half of 18.9996, so the
            ' quadratic balances the first moments of these same two parts about x.
            Dim EffectiveDepth_cubed As Double = 18.9996 * (NeutralAxis ^ 3) / 3 + existing * n * (d - NeutralAxis) ^ 2
            ' R_mult is n times M·(d − x)/I, with the moment multiplied by 12 first.
            R_mult = n * MmaxBarLimiter * (d - NeutralAxis) * 12 / EffectiveDepth_cubed

            Dim C As Double = 1 + d_prime / (0.7 * d)

            ' A larger moment or a larger C shortens the spacing, and the result goes negative if
            ' 525/(C·R_mult) is below 2·d_prime.
            spacing = 525 / (C * R_mult) - 2 * d_prime

            Table_MaxSpacing_BotBars = Tab.IntrmdResults.Range("MaxSpacing_BotBars")

            If span = 1 Then SpanLabel = "End Span" Else If span = 2 Then SpanLabel = "Main Span"

            ' Each span writes one row of eleven columns, from the label through the spacing.
            With Table_MaxSpacing_BotBars

                .Cells(span, 1) = SpanLabel
                .Cells(span, 2) = firstCell
                .Cells(span, 3) = existing
                .Cells(span, 4) = d_prime
                .Cells(span, 5) = d
                .Cells(span, 6) = NeutralAxis
                .Cells(span, 7) = EffectiveDepth_cubed
                .Cells(span, 8) = MmaxBarLimiter
                .Cells(span, 9) = R_mult
                .Cells(span, 10) = C
                .Cells(span, 11) = spacing

            End With

        Next

    End Sub

End Class
