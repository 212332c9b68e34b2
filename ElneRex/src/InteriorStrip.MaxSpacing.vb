Option Strict Off
Option Explicit On
Imports Microsoft.Office.Interop.Excel
Imports Excel = Microsoft.Office.Interop.Excel
Imports VB = Microsoft.VisualBasic
Partial Public Class InteriorStrip

    ''' <summary>
    ''' bw scales the Mmin_TU and Mmax_TU moments by 1.2 * bw and is also the bottom-bar cover ahead
    ''' of the half diameter. WearSurface is taken off the slab depth in both bar checks.
    ''' </summary>


    ''' <summary>
    ''' Service check for top bars at the pier and the abutment. Each case gets one output row with
    ''' its bar set, section values, steel stress and largest allowed spacing.
    ''' </summary>
    Private Sub GetMaxSpcg_TopBars()

        '******************************************************************************
        '* The ultimate compression zone depth is assumed at Mn_TC and Mn_TU both occur
        '* simultaneously. But, from the elastic stress-distributions and flexure,
        '* the forces Mn_TC (slab+wearing surface) and Mn_TU (top bars + bottom bars)
        '* are in static equilibrium at distinct elevations. Practically speaking, this
        '* is an unamed error. Since the slab+wearingsurface depth is only 12%, as an
        '* example, of the fully-cracked (1 + n*rho) top bar tensile zone, The location
        '* of the NA varies less than 1% for top bar spacing calculations.
        '******************************************************************************

        Dim MaxSpacing_TopBars_Cell As Range
        Dim BarSet_TopBars_Rng As Range, M_Input As Object, Bar As String
        Dim Bar_Props As BarPropertiesClass
        Dim M_Size As Object
        Dim Bar_Cntr As Integer, AreaTotal As Double
        Dim BarCover As Double, Looper As Integer
        Dim Fc As Double
        Dim d_end As Integer, d_start As Integer, Row_Sel As Integer, Lth_Row As Integer
        Dim DiaMax As Double
        Dim Mmin_TU As Excel.Range, M_DC As Excel.Range, M_DW As Excel.Range
        Dim MLLpos As Excel.Range
        Dim Mmin_TU_Val As Double, M_DC_Val As Double, M_DW_Val As Double
        Dim MuNeg_LL_Val As Double
        Dim Mu_Total_Val As Double, Mu_Max_Val As Double
        Dim Comp_Zone_Area As Double, Vertical_Depth As Double
        Dim Comp_Zone_Plate_Area As Double, NA_Depth As Double
        Dim Tens_Zone_Total_Area As Double, Total_Unit_Comp As Double
        Dim Intgrty_Fctr As Double, FSy As Double, Max_Spacing As Double


        Dim CapacityEnum As New IntrinsicFunctions.CapacityEnum
        Dim BridgeLth_BarSet_Rng As Excel.Range
        Dim BridgeLth_Int_Strip As Object
        Dim SlabDepth As Object
        Dim TopBar_Max_Str As String


        BridgeLth_BarSet_Rng = Tab.BarSizes.Range("BridgeLths")
        BridgeLth_Int_Strip = Tab.InteriorStrip.Range("BridgeLth").Value
        SlabDepth = Tab.InteriorStrip.Range("SlabDepth").Value
        TopBar_Max_Str = "Maximum Bar Spacing - Interior Strip - Top Bars - "
        TopBar_Max_Str = TopBar_Max_Str & BridgeLth_Int_Strip & "' Bridge - J" & RdwyWidth & " - SRV I"

        Tab.IntrmdResults.Range("Header_MaxSpcg_TopBars").Value = TopBar_Max_Str

        ' BridgeLth has to equal one of the first nine BridgeLths entries. That row number then
        ' picks the bar-set row in TopBars_Piers and TopBars_Abut.
        For Lth_Cntr As Integer = 1 To 9
            If BridgeLth_BarSet_Rng.Cells(Lth_Cntr, 1).value = BridgeLth_Int_Strip Then
                Lth_Row = Lth_Cntr
                Exit For
            End If
        Next


        With Tab.InteriorStrip
            Mmin_TU = .Range("Mmin_TU")
            M_DC = .Range("M_DC")
            M_DW = .Range("M_DW")
            MLLpos = .Range("MuNeg_LL")
        End With
        MaxSpacing_TopBars_Cell = Tab.IntrmdResults.Range("MaxSpacing_TopBars")

        For Looper = 1 To 2

            Mu_Max_Val = 0

            ' select the barset from the barsizes spreadsheet
            Select Case Looper
                Case 1
                    d_start = 1
                    d_end = 11
                    BarSet_TopBars_Rng = Tab.BarSizes.Range("TopBars_Piers")
                Case Else
                    d_start = 12
                    d_end = 23
                    BarSet_TopBars_Rng = Tab.BarSizes.Range("TopBars_Abut")
            End Select


            ' Top bars take a single moment row, 11 for the pier and 1 for the abutment. d_start
            ' and d_end do not take part in this check.
            If Looper = 1 Then Row_Sel = 11
            If Looper = 2 Then Row_Sel = 1


            ' Only the Mmin_TU term is scaled, by 1.2 * 1.5 = 1.8. DC, DW and LL are summed as
            ' read, so a cell value of -2.0 adds -3.6.
            Mmin_TU_Val = Mmin_TU.Cells(Row_Sel).value * 1.2 * bw
            M_DC_Val = M_DC.Cells(Row_Sel).value   'DC1*
            M_DW_Val = M_DW.Cells(Row_Sel).value   'DW*
            MuNeg_LL_Val = MLLpos.Cells(Row_Sel).value 'LL not factored

            'LL+IM is not factored
            Mu_Total_Val = Mmin_TU_Val + M_DC_Val + M_DW_Val + MuNeg_LL_Val
            ' With a single row there is nothing to compare, so the row total is the design
            ' moment.
            Mu_Max_Val = Mu_Total_Val


            'loop selects each individuals bar size and area
            'LOOP thru each cell of barset and use the bar with the largest diameter
            'THEN use that bar in compression /tension forces
            M_Input = ""
            AreaTotal = 0
            Bar_Cntr = 0
            DiaMax = 0
            ' Non-numeric cells are skipped. AreaTotal sums the areas of all numeric sizes, and
            ' the largest diameter sets both cover and depth.
            For Bar_Col As Integer = 1 To 3 'each barset has 3 different bar sizes

                M_Size = BarSet_TopBars_Rng.Cells(Lth_Row, Bar_Col).value
                If IsNumeric(M_Size) Then
                    Bar_Props = IntrinsicFunctions.GetBarProps(M_Size)
                    Bar_Cntr = Bar_Cntr + 1
                    If BarPropertiesClass.Dia > DiaMax Then DiaMax = BarPropertiesClass.Dia
                    AreaTotal = AreaTotal + BarPropertiesClass.Area
                    M_Input = M_Input & M_Size
                    If Bar_Col < 3 Then M_Input = M_Input & ","
                End If
            Next

            ' Cover runs to the bar centre, 2 plus half the largest diameter. With a 0.625 bar it
            ' is 2.3125. The depth line below uses the same 2 and half diameter.
            BarCover = 2.0 + DiaMax / 2

            '*************************************************************
            ' TOP BARS ARE IN TENSION
            '*************************************************************
            Vertical_Depth = SlabDepth - (WearSurface + 2) - DiaMax / 2

            ' This value is the modular ratio n. It scales the steel area in the neutral-axis and
            ' Icr lines and the steel stress.
            Fc = 7.967032967032967

            '*********************************************************
            ' PERFORMS MOMENT EQUILIBRIUM EQUATION SOLUTION AND
            ' CALCULATES NEUTRAL AXIS DEPTH OF COMPRESSION ZONE
            '*********************************************************
            Tens_Zone_Total_Area = 9
            ' n * As is the transformed steel area. With As = 1.0 it is about 7.967.
            Comp_Zone_Plate_Area = Fc * AreaTotal
            Total_Unit_Comp = -Comp_Zone_Plate_Area * Vertical_Depth
            ' This is the positive root of 9x² + nAs·x − nAs·d = 0, and 9 is half of the 18 width
            ' used in Icr. With nAs = 7.967 and d = 6 it gives x ≈ 1.90 (9·3.62 + 7.967·1.90 ≈
            ' 47.8 = nAs·d).
            NA_Depth = (-Comp_Zone_Plate_Area + Math.Sqrt(Comp_Zone_Plate_Area ^ 2 - 4 * Tens_Zone_Total_Area * Total_Unit_Comp)) / (2 * Tens_Zone_Total_Area)

            'MOMENT of INERTIA, Icr
            Comp_Zone_Area = (18 * (NA_Depth ^ 3) / 3) + (AreaTotal * Fc * (Vertical_Depth - NA_Depth) ^ 2)

            'STRESS in steel, mult. by (n, modular ratio)
            FSy = Fc * (-Mu_Max_Val) * (Vertical_Depth - NA_Depth) * 12 / Comp_Zone_Area

            ' Both the factor and the spacing use the same cover. Changing cover in one place and
            ' not the other puts them out of step.
            Intgrty_Fctr = 1 + (BarCover / (0.7 * Vertical_Depth))

            ' A larger steel stress gives a smaller spacing. Twice the cover is subtracted, so a
            ' high stress can drive the result to zero or below.
            Max_Spacing = (525 / (Intgrty_Fctr * FSy)) - 2 * BarCover

            ' The pass number sets both the label and the output row. Row 1 is the pier and row 2
            ' is the abutment.
            If Looper = 1 Then
                Bar = "Pier"
            ElseIf Looper = 2 Then
                Bar = "Abutment"
            End If

            ' The column order (label, bars, area, cover, depth, NA, Icr, moment, stress, factor,
            ' spacing) has to match the IntrmdResults layout.
            With MaxSpacing_TopBars_Cell
                .Cells(Looper, 1) = Bar
                .Cells(Looper, 2) = M_Input
                .Cells(Looper, 3) = AreaTotal
                .Cells(Looper, 4) = BarCover
                .Cells(Looper, 5) = Vertical_Depth
                .Cells(Looper, 6) = NA_Depth
                .Cells(Looper, 7) = Comp_Zone_Area
                .Cells(Looper, 8) = Mu_Max_Val
                .Cells(Looper, 9) = FSy
                .Cells(Looper, 10) = Intgrty_Fctr
                .Cells(Looper, 11) = Max_Spacing
            End With

        Next ' Looper Piers and Abutments

    End Sub

    ''' <summary>
    ''' Bottom-bar check for end and main spans. Here Row_Sel is the bridge-length row, and the
    ''' moment is the largest total over a block of rows.
    ''' </summary>
    Private Sub GetMaxSpcg_BotBars()

        '******************************************************************************
        '* The ultimate compression zone depth is assumed at Mn_TC and Mn_TU both occur
        '* simultaneously. But, from the elastic stress-distributions and flexure,
        '* the forces Mn_TC (slab+wearing surface) and Mn_TU (top bars + bottom bars)
        '* are in static equilibrium at distinct elevations. Practically speaking, this
        '* is an unamed error. Since the slab+wearingsurface depth is only 12%, as an
        '* example, of the fully-cracked (1 + n*rho) top bar tensile zone, The location
        '* of the NA varies less than 1% for top bar spacing calculations.
        '******************************************************************************

        Dim MaxSpacing_BotBars_Cell As Range
        Dim BarSet_BotBars_Rng As Range, M_Input As Object, Bar As Object
        Dim Bar_Props As BarPropertiesClass
        Dim M_Size As Object
        Dim Bar_Cntr As Integer, AreaTotal As Double
        Dim Looper As Integer
        Dim Fc As Double
        Dim d_end As Integer, d_start As Integer, Row_Sel As Integer
        Dim DiaMax As Double
        Dim Mmax_TU As Excel.Range, ME_DC As Excel.Range, ME_DW As Excel.Range
        Dim BotBar_MuPos_LL As Excel.Range
        Dim Mmax_TU_Val As Double, ME_DC_Val As Double, ME_DW_Val As Double
        Dim MuPos_LL_Val As Double
        Dim Mu_Total_Val As Double, Mu_Max_Val As Double
        Dim Comp_Zone_Area As Double, Vertical_Depth As Double
        Dim Comp_Zone_Plate_Area As Double, NA_Depth As Double
        Dim Tens_Zone_Total_Area As Double, Total_Unit_Comp As Double
        Dim Intgrty_Fctr As Double, FSy As Double, Max_Spacing As Double


        Dim CapacityEnum As New IntrinsicFunctions.CapacityEnum
        Dim BridgeLth_BarSet_Rng As Excel.Range
        Dim BridgeLth_Int_Strip As Object
        Dim SlabDepth As Object
        Dim BotBar_Max_Str As String


        BridgeLth_BarSet_Rng = Tab.BarSizes.Range("BridgeLths")
        BridgeLth_Int_Strip = Tab.InteriorStrip.Range("BridgeLth").Value
        SlabDepth = Tab.InteriorStrip.Range("SlabDepth").Value
        BotBar_Max_Str = "Maximum Bar Spacing - Interior Strip - Bottom Bars - "
        BotBar_Max_Str = BotBar_Max_Str & BridgeLth_Int_Strip & "' Bridge - J" & RdwyWidth & " - SRV I"

        Tab.IntrmdResults.Range("Header_MaxSpcg_BotBars").Value = BotBar_Max_Str

        For Lth_Cntr As Integer = 1 To 9
            If BridgeLth_BarSet_Rng.Cells(Lth_Cntr, 1).value = BridgeLth_Int_Strip Then
                Row_Sel = Lth_Cntr
                Exit For
            End If
        Next


        With Tab.InteriorStrip
            Mmax_TU = .Range("Mmax_TU")
            ME_DC = .Range("M_DC")
            ME_DW = .Range("M_DW")
            BotBar_MuPos_LL = .Range("MuPos_LL")
        End With

        For Looper = 1 To 2

            Mu_Max_Val = 0

            ' select the barset from the barsizes spreadsheet
            Select Case Looper
                Case 1
                    d_start = 1
                    d_end = 11
                    BarSet_BotBars_Rng = Tab.BarSizes.Range("BotBars_EndSpan")
                Case Else
                    d_start = 12
                    d_end = 23
                    BarSet_BotBars_Rng = Tab.BarSizes.Range("BotBars_MainSpan")
            End Select


            ' Rows 1–11 belong to the end span and rows 12–23 to the main span. The same rows are
            ' read from all four moment ranges.
            For Mu_Row As Integer = d_start To d_end

                Mmax_TU_Val = Mmax_TU.Cells(Mu_Row).value * 1.2 * bw
                ME_DC_Val = ME_DC.Cells(Mu_Row).value   'DC1*
                ME_DW_Val = ME_DW.Cells(Mu_Row).value   'DW*
                MuPos_LL_Val = BotBar_MuPos_LL.Cells(Mu_Row).value 'LL not factored

                'LL+IM is not factored
                Mu_Total_Val = Mmax_TU_Val + ME_DC_Val + ME_DW_Val + MuPos_LL_Val
                ' Mu_Max_Val starts at 0, so only a positive total is kept. If none is positive,
                ' FSy becomes 0 and the spacing division gives Double infinity.
                If Mu_Total_Val > Mu_Max_Val Then Mu_Max_Val = Mu_Total_Val

            Next Mu_Row

            'loop selects each individuals bar size and area
            'LOOP thru each cell of barset and use the bar with the largest diameter
            'THEN use that bar in compression /tension forces
            M_Input = ""
            AreaTotal = 0
            Bar_Cntr = 0
            DiaMax = 0
            For Bar_Col As Integer = 1 To 3 'each barset has 3 different bar sizes

                M_Size = BarSet_BotBars_Rng.Cells(Row_Sel, Bar_Col).value
                If IsNumeric(M_Size) Then
                    Bar_Props = IntrinsicFunctions.GetBarProps(M_Size)
                    Bar_Cntr = Bar_Cntr + 1
                    If BarPropertiesClass.Dia > DiaMax Then DiaMax = BarPropertiesClass.Dia
                    AreaTotal = AreaTotal + BarPropertiesClass.Area
                    M_Input = M_Input & M_Size
                    If Bar_Col < 3 Then M_Input = M_Input & ","
                End If
            Next

            Dim Conc_Cover_WearSurfc_ As Double
            ' The bottom-bar cover is bw plus half the largest diameter. Like the top-bar case, it
            ' is used for the depth, the factor and the spacing.
            Conc_Cover_WearSurfc_ = bw + DiaMax / 2
            Vertical_Depth = SlabDepth - WearSurface - Conc_Cover_WearSurfc_

            Fc = 7.967032967032967

            '*********************************************************
            ' PERFORMS MOMENT EQUILIBRIUM EQUATION SOLUTION AND
            ' CALCULATES NEUTRAL AXIS DEPTH OF COMPRESSION ZONE
            '*********************************************************
            Tens_Zone_Total_Area = 9
            Comp_Zone_Plate_Area = Fc * AreaTotal
            Total_Unit_Comp = -Comp_Zone_Plate_Area * Vertical_Depth
            NA_Depth = (-Comp_Zone_Plate_Area + Math.Sqrt(Comp_Zone_Plate_Area ^ 2 - 4 * Tens_Zone_Total_Area * Total_Unit_Comp)) / (2 * Tens_Zone_Total_Area)

            'MOMENT of INERTIA, Icr
            Comp_Zone_Area = (18 * (NA_Depth ^ 3) / 3) + (AreaTotal * Fc * (Vertical_Depth - NA_Depth) ^ 2)

            'STRESS in steel, mult. by (n, modular ratio)
            FSy = Fc * Mu_Max_Val * (Vertical_Depth - NA_Depth) * 12 / Comp_Zone_Area

            Intgrty_Fctr = 1 + (Conc_Cover_WearSurfc_ / (0.7 * Vertical_Depth))

            Max_Spacing = (525 / (Intgrty_Fctr * FSy)) - 2 * Conc_Cover_WearSurfc_

            MaxSpacing_BotBars_Cell = Tab.IntrmdResults.Range("MaxSpacing_BotBars")

            If Looper = 1 Then
                Bar = "End Span"
            ElseIf Looper = 2 Then
                Bar = "Main Span"
            End If

            With MaxSpacing_BotBars_Cell
                .Cells(Looper, 1) = Bar
                .Cells(Looper, 2) = M_Input
                .Cells(Looper, 3) = AreaTotal
                .Cells(Looper, 4) = Conc_Cover_WearSurfc_
                .Cells(Looper, 5) = Vertical_Depth
                .Cells(Looper, 6) = NA_Depth
                .Cells(Looper, 7) = Comp_Zone_Area
                .Cells(Looper, 8) = Mu_Max_Val
                .Cells(Looper, 9) = FSy
                .Cells(Looper, 10) = Intgrty_Fctr
                .Cells(Looper, 11) = Max_Spacing
            End With

        Next ' Looper End Span and Main Span

    End Sub
    ''' <summary>
    ''' Replaces the bar-layout drawing on Results with the one for the current bridge length, then
    ''' goes back to the sheet that was active before.
    ''' </summary>
    Public Sub UpdateResultsTab()
        Dim Shape As Excel.Shape
        Dim lth As Object
        Dim Layout As Excel.Range
        Dim ShapeName As String
        Dim Wb As Excel.Workbook

        Dim WbOrig As String

        lth = Tab.InteriorStrip.Range("BridgeLth").Value
        Wb = ProgramDeclarations.XL.ActiveWorkbook
        ' The active sheet name is kept because the paste below switches to Results. It is
        ' reactivated at the end.
        WbOrig = Wb.ActiveSheet.Name

        ' The sheet is cleared only when it holds exactly one shape. That way a rerun replaces the
        ' earlier drawing instead of stacking a second one.
        If Tab.Results.Shapes.Count = 1 Then Tab.Results.Shapes(1).Delete()

        ' Only lengths of 70–110 and 120–150 pick a drawing. Any other value leaves ShapeName
        ' unset for the lookup below.
        Select Case lth
            Case 70 To 110
                ShapeName = "Layout 70 to 110"
            Case 120 To 150
                ShapeName = "Layout 120 to 150"
        End Select

        Shape = Tab.BarLayouts.Shapes.Item(ShapeName)

        Shape.Copy()

        ' Results is activated and A1 selected before the paste so the copy lands on that sheet at
        ' A1.
        Tab.Results.Activate()
        Layout = Tab.Results.Range("A1")

        Layout.Select()
        Tab.Results.Paste(Layout)

        Shape = Tab.Results.Shapes(1)
        ' These are fixed point offsets that place the drawing on the sheet.
        Shape.Top = 230
        Shape.Left = 20
        Wb.Worksheets(WbOrig).Activate()

    End Sub
End Class
