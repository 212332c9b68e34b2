Imports System.Runtime.InteropServices
Imports Microsoft.Office.Interop
Imports UtilityClassLibrary
Class DevelopmentLth
    Public Enum BarLocationEnum
        Top
        Bottom
    End Enum
    Public Class DevLthParameters
        Public Sub New()
            ' Coating is assumed unless a caller sets Epoxy to False, so uncoated bars get Cepoxy
            ' of 1 only when this is cleared.
            Epoxy = True
        End Sub
        Public Property BarNum As Object
        Public Property BarSpcg As Double
        Public Property SlabDepth As Double
        Public Property WearSurface As Double
        Public Property BarLocation As BarLocationEnum
        Public Property Epoxy As Boolean
        Public Property fc As Double
        Public Property fy As Double
        Public Property PierBar As Object
        Public Property AdjBar As Object
        Public Property LapBar As Object
        Public Property xCoords As Excel.Range
        Public Property Mu As Excel.Range
        Public Property Lap As Excel.Range
        Public Property xDist As Double
        Public Property bw As Double
    End Class

    ''' <summary>
    ''' Returns the tension development length in the units of the bar diameter, inches here. fc
    ''' must be positive, because its square root divides the basic length.
    ''' </summary>
    Public Shared Function DevLth(ByVal Params As DevLthParameters)
        'BDM 8.8.2.2 (LRFD 8.25)
        Dim Dev As Double
        Dim t, Cb, Cc, Cr, db, tSlab, hepo As Double
        Dim ldb1, ldb2, lratio As Double
        Dim Ktr, Cconf, Cratio As Double

        Dim xlWB As Excel.Workbook = XL.ActiveWorkbook

        Dev = 1
        lratio = 1
        Cr = 1
        Ktr = 0

        'BDM 5.13 beta factor for bar diameters greater than #7 (LRFD)
        Dim bp As BarPropertiesClass = GetBarProps(Params.BarNum)
        db = bp.Dia
        If Params.BarLocation = BarLocationEnum.Top Then
            ' Concrete depth below a top bar is the slab depth less 2.75 cover and the bar
            ' diameter. Depths of 12 or more get the 1.3 top-bar factor.
            Cc = Params.SlabDepth - 2.75 - db
        Else
            'Straight bottom bars
            Cc = 1.5
        End If

        If Cc >= 12 Then
            Cb = 1.3
        ElseIf Cc >= 12 And t > 10 Then
            Cb = 1.3
        Else
            Cb = 1
        End If

        'Modification factor for epoxy coated bars (BDM 8.5.3.2 (LRFD 5.11.2.1.2))
        'Epoxy coating must bring cover over bar to below 3db
        'Use 1.5 for case of No. 5 bar and clear 0.88 inches (i.e., using 0.625 in bar instead of 0.5)
        If Params.BarLocation = BarLocationEnum.Top Then
            ' Top cover is reduced by the wearing surface. Bottom bars always use 1.5.
            tSlab = 2.75 - Params.WearSurface
        Else
            'straight bottom bars
            tSlab = 1.5
        End If
        Dim Cepoxy As Double = 1
        Dim clear As Double
        If Params.Epoxy Then
            clear = Params.BarSpcg - db
            ' For a No. 5 bar (db 0.625), cover under 1.875 or clear spacing of 3.75 or less gives
            ' 1.5. Otherwise coated bars get 1.2.
            If tSlab < 3 * db Or clear <= 6 * db Then
                'BDM 8.8.2.2
                Cepoxy = 1.5
            Else
                'BDM 8.8.2.2
                Cepoxy = 1.2
            End If
        End If

        'Confining factor
        'Revised re: wearing surface
        If tSlab + db / 2 < Params.BarSpcg Then
            ' Uses cover to the bar centre when that is less than the full spacing, otherwise half
            ' the spacing.
            hepo = tSlab + db / 2
        Else
            hepo = Params.BarSpcg / 2
        End If
        ' Ktr is always 0 here, so the ratio is db/hepo, held between 0.4 and 1.0. Example: db
        ' 0.625, hepo 2.5625 gives 0.244, so 0.4 is used.
        If (db / (hepo + Ktr)) < 0.4 Then
            Cconf = 0.4
        ElseIf (db / (hepo + Ktr)) > 1 Then
            Cconf = 1
        Else
            Cconf = db / (hepo + Ktr)
        End If

        'BDM 8.8.2.2 Table 8-3a
        '    The factor As(prov)/As(rqd) shall be considered as 1.0 unless the member is designed for shear at the location being considered
        Cratio = lratio / Dev

        ' Example: db 0.625, fy 60, fc 4 gives 2.4*0.625*60/2 = 45.
        ldb1 = 2.4 * db * Params.fy / System.Math.Sqrt(Params.fc)
        ldb2 = ldb1 * Cconf * Cratio / Cr
        ' The combined top-bar and epoxy factor is capped at 1.7. For example, 1.3*1.5 = 1.95 uses
        ' 1.7, while 1.3*1.2 = 1.56 is used as is.
        If (Cb * Cepoxy > 1.7) Then
            ldb2 *= 1.7    'Bar coded A in TGS bridges
        Else
            ldb2 = ldb2 * Cb * Cepoxy   'Bar coded X in TGS bridges but coded B here for BDM 8.9c (93)
        End If
        Return ldb2

    End Function
    ''' <summary>
    ''' Writes one result row into the first row of the Lap range and returns that same range.
    ''' </summary>
    Public Shared Function GetLapLth(DevLthParams As DevLthParameters) As Excel.Range


        'BDM 8.9 (89) - determine lapped bar length
        Dim Bar1, Bar2, lBar1 As Object
        Dim Bars, m As Object
        Dim cDevLth, Ld, LapLth As Double
        Dim tPierCol, BarArea As Double
        Dim Tbarspcg As Object
        Dim PhiMn, bw As Double
        Dim SlabDepth As Object
        Dim xDist As Double, Mu As Double
        Dim xArray As Excel.Range, MuArray As Excel.Range
        Dim WearSurface As Object
        Dim LapClass
        Dim LapArray As Excel.Range
        Dim bp As BarPropertiesClass

        With DevLthParams
            Bar1 = .PierBar
            Bar2 = .AdjBar
            lBar1 = .LapBar
            Tbarspcg = .BarSpcg
            SlabDepth = .SlabDepth
            bw = .bw
            xDist = .xDist
            xArray = .xCoords
            MuArray = .Mu
            LapArray = .Lap
            WearSurface = .WearSurface
        End With


        bp = GetBarProps(lBar1)
        BarArea = BarPropertiesClass.Area
        cDevLth = BarPropertiesClass.Dia
        ' A pier bar of 0 means the adjacent and lap bar areas are added, and the label lists
        ' both.
        If Bar1 = 0 Then
            bp = GetBarProps(Bar2)
            BarArea += BarPropertiesClass.Area
            m = Bar2 & "," & lBar1
            cDevLth = Math.Max(BarPropertiesClass.Dia, cDevLth)
        ElseIf Not IsNumeric(Bar2) And Not IsNumeric(lBar1) Then
            bp = GetBarProps(Bar1)
            m = Bar1
            BarArea = BarPropertiesClass.Area
            cDevLth = BarPropertiesClass.Dia
        ElseIf Not IsNumeric(Bar2) Then
            bp = GetBarProps(Bar1)
            m = Bar1
            BarArea = BarPropertiesClass.Area
            cDevLth = BarPropertiesClass.Dia
        Else
            bp = GetBarProps(Bar2)
            m = Bar2 & "," & Bar1
            BarArea = BarPropertiesClass.Area
            cDevLth = BarPropertiesClass.Dia
            bp = GetBarProps(Bar1)
            BarArea += BarPropertiesClass.Area
            cDevLth = Math.Max(BarPropertiesClass.Dia, cDevLth)
        End If
        Bars = lBar1
        bp = GetBarProps(lBar1)

        'Calculate development length and adjust for epoxy and top bar - BDM 8.8.2 
        'Modification factor for epoxy coated bars (BDM 8.5.3.2 (LRFD 5.11.2.1.2))
        'Epoxy coating must bring cover over bar to below 3db
        'Use 1.5 for case of No. 5 bar and clear 0.88 inches (i.e., using 0.625 in bar instead of 0.5)

        DevLthParams.BarNum = Bars
        ' This overwrites BarNum on the caller's parameter object. Dividing by 12 turns the inch
        ' result into feet.
        Ld = DevLth(DevLthParams) / 12

        'strength
        ' - compute available strength at location of adjacent bar
        'Calculate effective depth

        'BDM 8.8.2.2 (LRFD 8.25)
        ' - determine effective depth for reinf and development length
        ' If the bars drop below d top reduce tension behind bar

        tPierCol = SlabDepth - 2.75 - cDevLth / 2
        'Resistance
        'For Gen Sec 1 these are typical values, slab May be different
        '    For G1 and G2 - fy = 60, fc = 4 - all deck bars f'c = 5 at piles and deck
        'fy = 60, fc = 4

        ' compute available strength at location of adjacent bar
        PhiMn = GetPhiMn(bw * 12, tPierCol, BarArea, 4, 60)

        '   Note that examples in PCA book (Chapter 10) interpolate areas for the wall problem
        '   It may be more accurate to mimic this (perhaps even just interpolate reinf at ends)
        'Bar terminations

        Mu = Mux(xArray, MuArray, xDist)

        LapLth = Ld
        LapClass = "A"
        ' A ratio under 2 needs a class B lap at 1.3 times ld. A zero Mu gives an infinite or NaN
        ' ratio, so the lap stays class A.
        If Math.Abs(PhiMn / Mu) < 2 Then
            LapLth *= 1.3
            LapClass = "B"
        End If

        ' When neither adjacent nor lap bar is numeric, the row is filled with dashes even though
        ' the values above were computed.
        If Not IsNumeric(Bar2) And Not IsNumeric(lBar1) Then

            'Continue
            With LapArray
                .Item(1, LapLthEnum.BarNum) = "-"
                .Item(1, LapLthEnum.ld) = "-"
                .Item(1, LapLthEnum.Bars) = "-"

                .Item(1, LapLthEnum.Ast) = "-"
                .Item(1, LapLthEnum.PhiMn) = "-"

                .Item(1, LapLthEnum.xMu) = "-"
                .Item(1, LapLthEnum.Mu) = "-"
                .Item(1, LapLthEnum.MnToMuRatio) = "-"
                .Item(1, LapLthEnum.LapClass) = "-"
                .Item(1, LapLthEnum.LapLth) = "-"
            End With
        Else

            With LapArray
                .Item(1, LapLthEnum.BarNum) = Bars
                .Item(1, LapLthEnum.ld) = Ld
                .Item(1, LapLthEnum.Bars) = m
                .Item(1, LapLthEnum.Ast) = BarArea
                .Item(1, LapLthEnum.PhiMn) = PhiMn
                .Item(1, LapLthEnum.xMu) = xDist
                .Item(1, LapLthEnum.Mu) = Mu
                .Item(1, LapLthEnum.MnToMuRatio) = Math.Abs((PhiMn / Mu))
                .Item(1, LapLthEnum.LapClass) = LapClass
                .Item(1, LapLthEnum.LapLth) = LapLth
            End With
        End If

        Return LapArray


    End Function

End Class
