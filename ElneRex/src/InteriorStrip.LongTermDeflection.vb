' Computes dead-load deflections at 11 stations of a slab strip and writes them, with the section
' properties used, to Sheet1. Inputs come from named ranges on the InteriorStrip and Fatigue
' sheets. The outer loop makes two passes: the first uses gross inertia and the second uses
' transformed inertia. Each pass covers the end span and then the main span. State carries across
' iterations: span1 is divided by 12 only on the first pass and stays that way. The end-span
' Totalload (ItopPos) becomes the main span's left-end term (Itop1), so the end span must run
' first.
Imports Microsoft.Office.Interop.Excel
Imports System.Math

Partial Public Class InteriorStrip

    Public Sub LongTermDeflection()

        Dim L As Double 'Bridge length
        Dim t As Double 'Slab depth (inches)
        Dim n As Double 'Modular ratio

        Dim s As Double 'Crack moment
        Dim y As Double 'Distance from section centroid to extreme tension fibers
        Dim Y1 As Double 'Distance from top to centroid of the transformed section
        Dim Ytrans As Double
        Dim YB As Double
        Dim L1 As Double
        Dim Igross As Double 'Gross moment of inertia
        Dim Itrans As Double
        Dim Icr As Double 'Moment of inertia of cracked transformed section
        Dim Ast As Double
        Dim Acbar As Double, Abar As Double, kdbar As Double
        Dim deltax As Double, bwe As Double, bax As Double

        Dim DistFromEnd As Double

        Dim YsubBar As Double 'Centroid of bottom half of cracked cross section

        Dim deflsubDL As Double, Ec As Double, ThisSheet As Worksheet
        Dim ArgDest As Range, Current As Range, DistRange As Range
        Dim SectionTables As Range, OutputRange As Range
        Dim MactE As Double
        Dim Ieff As Double
        Dim Claus As Double
        Dim spanlength As Double
        Dim Before As String
        Dim Cc As Double
        Dim Cracked As Boolean
        Dim Itop1 As Double, ItopPos As Double

        Dim span1 As Double 'Dead load per unit length
        Dim Beam1Wt As Double
        Dim DeckWt As Double   'Slab area
        Dim Totalload As Double

        With Tab.InteriorStrip
            L = .Range("BridgeLth").Value
            t = .Range("SlabDepth").Value
            n = .Range("n").Value
            ' Deck area in square feet, from the slab depth converted to feet times BridgeWidth.
            ' span1 multiplies that area plus 7.1 by 0.15.
            DeckWt = t / 12 * BridgeWidth
            Beam1Wt = 7.1
            span1 = (DeckWt + Beam1Wt) * 0.15
            Ec = .Range("Ec").Value
        End With

        ThisSheet = Globals.ThisAddIn.Application.Worksheets("Sheet1")
        Globals.ThisAddIn.Application.ScreenUpdating = True

        'Compute I gross
        L1 = t - WearSurface
        ' Rectangle bh^3/12 over the whole bridge width, with the wearing surface removed from the
        ' depth.
        Igross = 1 / 12 * BridgeWidth * 12 * (t - WearSurface) ^ 3
        y = 0.48
        YB = (t - WearSurface) / 2
        ' s is the value compared against the applied moment MactE when choosing the effective
        ' inertia.
        s = Igross * y / YB
        ' Replaces the n read from the sheet, so the sheet value is never used after this point.
        n = 29000 / Ec

        ' Uses span1 before the first-pass division by 12. The sign is dropped so Totalload can
        ' act as a positive end term.
        Totalload = Tab.InteriorStrip.Range("M_UnitDL_ES").Item(11).value * span1 * 12
        Totalload = System.Math.Abs(Totalload)

        For strengthOrService As Integer = 1 To 2
            If strengthOrService = 1 Then Cracked = True
            If strengthOrService = 2 Then Cracked = False
            ' Runs only on the first pass, so the second pass keeps the already divided value.
            If strengthOrService = 1 Then span1 = span1 / 12 'Terms in feet, so we convert to inches
            For ESorMS As Integer = 1 To 2

                If ESorMS = 1 Then
                    Current = Tab.Fatigue.Range("Bot_ES").Offset(0, 8)
                    ArgDest = Tab.InteriorStrip.Range("M_UnitDL_ES")
                    DistRange = Tab.InteriorStrip.Range("M_UnitDL_ES").Offset(0, -1)
                    spanlength = Tab.InteriorStrip.Range("SpanLth_End").Value * 12
                    Itop1 = 0
                    ' Set only on the end-span iteration. The main-span iteration reuses it
                    ' through Itop1.
                    ItopPos = Totalload
                Else
                    Current = Tab.Fatigue.Range("Bot_MS").Offset(0, 8)
                    ArgDest = Tab.InteriorStrip.Range("M_UnitDL_MS")
                    DistRange = Tab.InteriorStrip.Range("M_UnitDL_MS").Offset(0, -1)
                    spanlength = Tab.InteriorStrip.Range("SpanLth_Main").Value * 12
                    Itop1 = ItopPos
                End If

                If strengthOrService = 1 Then
                    If ESorMS = 1 Then OutputRange = ThisSheet.Range("Output_Igross_ES") Else OutputRange = ThisSheet.Range("Output_Igross_MS")
                ElseIf strengthOrService = 2 Then
                    If ESorMS = 1 Then OutputRange = ThisSheet.Range("Output_Itrans_ES") Else OutputRange = ThisSheet.Range("Output_Itrans_MS")
                End If

                ' SectionTables supplies the 11 rows indexed by col below.
                SectionTables = IntrinsicFunctions.GetRange(Current, 11, 1)

                'Here we can choose how fine we want the analysis to be
                deltax = 1
                ' bwe is bw plus half of deltax, for example 0.5 more when deltax is 1. bax is the
                ' slab depth less the wearing surface and bwe.
                bwe = bw + deltax / 2
                bax = t - WearSurface - bwe
                For col As Integer = 1 To 11

                    ' Steel value for this station divided by bw. It is recomputed for every
                    ' station.
                    Ast = SectionTables(col, 1).value / bw

                    'Compute I gross
                    If Cracked Then
                        L1 = t - WearSurface
                        Igross = 1 / 12 * BridgeWidth * 12 * (t - WearSurface) ^ 3
                        y = 0.48
                        YB = (t - WearSurface) / 2
                        s = Igross * y / YB
                    Else
                        L1 = t - WearSurface
                        ' Transformed pass: the steel is counted as (n-1) times its value for the
                        ' centroid and Itrans.
                        Ast = Ast * (n - 1)
                        'Compute Ic
                        Y1 = L1 ^ 2 * bw * 12 / 2 + Ast * bax
                        ' Centroid is the sum of first moments over the sum of areas: the concrete
                        ' at mid-depth plus the added steel at bax.
                        Y1 = Y1 / (L1 * bw * 12 + Ast)
                        Ytrans = Y1 - bwe
                        Itrans = bw * L1 ^ 3
                        Itrans = Itrans + Ast * Ytrans ^ 2
                        ' Scaled from a bw-wide strip to the full bridge width.
                        Itrans = Itrans * (BridgeWidth / bw)
                        s = Itrans * y / Y1
                        ' Restores the untransformed value so Abar below uses n times the raw
                        ' steel on both passes.
                        Ast = SectionTables(col, 1).value / bw
                    End If

                    'Find location of neutral axes and icr
                    Acbar = 9        'Area of equivalent top half of I, sq. in
                    Abar = n * Ast       'Area of rebar, sq. in
                    Cc = -Abar * bax
                    ' Positive root of Acbar*kd^2 + Abar*kd + Cc = 0. For example, Abar 2 and bax
                    ' 10 give Cc -20 and a root of sqrt(724) ≈ 26.91. That yields kdbar ≈
                    ' (−2+26.91)/18 ≈ 1.384.
                    kdbar = (-Abar + Sqrt(Abar ^ 2 - 4 * Acbar * Cc)) / (2 * Acbar)
                    YsubBar = bax - kdbar
                    'Compute Icr (part1)
                    Icr = 6 * kdbar ^ 3
                    'Compute Icr (part2)
                    Icr = Icr + Ast * n * YsubBar ^ 2
                    ' Icr is scaled by BridgeWidth, as Itrans is scaled to the bridge width above.
                    Icr = Icr * BridgeWidth

                    'Unfactored dead load
                    MactE = ArgDest.Value2(col, 1) * 12 * span1
                    ' MactE multiplies the table value by span1 and by 12 twice. Output column 2
                    ' divides it by 12 again.
                    MactE = MactE * 12

                    ' Station distance converted to inches, matching spanlength.
                    DistFromEnd = DistRange.Value2(col, 1) * 12

                    If Cracked Then
                        'For gross moment of inertia
                        Ieff = Igross
                        If MactE > 0 Then
                            If MactE > s Then
                                ' Blends the two inertias by the cube of s/MactE, capped at
                                ' Igross. For example, a ratio of 0.5 gives 0.125*Igross +
                                ' 0.875*Icr.
                                Ieff = ((s / MactE) ^ 3) * Igross
                                Ieff = Ieff + ((1 - (s / MactE) ^ 3) * Icr)
                                If Ieff > Igross Then Ieff = Igross
                            End If
                        End If
                        ' Claus is 4 when the section stays at full inertia and 3 once blending
                        ' lowered it. It multiplies the deflection in output columns 7 and 8.
                        If Abs(Ieff - Igross) < 0.01 Then
                            Claus = 4
                        Else
                            Claus = 3
                        End If
                    Else
                        'For transformed moment of inertia
                        Ieff = Itrans
                        If MactE > 0 Then
                            If MactE > s Then
                                Ieff = ((s / MactE) ^ 3) * Itrans
                                Ieff = Ieff + ((1 - (s / MactE) ^ 3) * Icr)
                                ' Same blend as the gross pass, using Itrans as the upper bound.
                                If Ieff > Itrans Then Ieff = Itrans
                            End If
                        End If
                        If Abs(Ieff - Itrans) < 0.01 Then
                            Claus = 4
                        Else
                            Claus = 3
                        End If
                    End If

                    ' Stations at either support or beyond the span get zero deflection.
                    If DistFromEnd > 0 And DistFromEnd < spanlength Then
                        deflsubDL = DistFromEnd ^ 3
                        ' With Itop1 and ItopPos both zero, the polynomial reduces to span1*x*(x^3
                        ' − 2Lx^2 + L^3)/24, which is then divided by Ieff*Ec. The Itop terms add
                        ' the effect of the two end values.
                        deflsubDL = deflsubDL - ((2 * spanlength) + (4 / span1 / spanlength * (Itop1 - ItopPos))) * DistFromEnd ^ 2
                        deflsubDL = deflsubDL + (12 * Itop1 / span1 * DistFromEnd) + (spanlength ^ 3)
                        deflsubDL = deflsubDL - (8 * Itop1 * spanlength / span1)
                        deflsubDL = deflsubDL - (4 * ItopPos * spanlength / span1)
                        deflsubDL = deflsubDL * (span1 * DistFromEnd / 24)
                        ' Ieff or Ec of zero would divide by zero here.
                        deflsubDL = deflsubDL / (Ieff * Ec)
                    Else
                        deflsubDL = 0
                    End If

                    If strengthOrService = 1 Then
                        'Write labels
                        Before = "Deflections - Gross Moment of Inertia"
                        ' Header text is rewritten at every station. OutputRange is reassigned to
                        ' the same range chosen before the loop.
                        If ESorMS = 1 Then OutputRange = ThisSheet.Range("Output_Igross_ES") Else OutputRange = ThisSheet.Range("Output_Igross_MS")
                        Before = Before & " - " & L & "' Bridge"
                        ThisSheet.Range("GrossI_Hdr").Value = Before
                    ElseIf strengthOrService = 2 Then
                        Before = "Deflections - Transformed Moment of Inertia"
                        If ESorMS = 1 Then OutputRange = ThisSheet.Range("Output_Itrans_ES") Else OutputRange = ThisSheet.Range("Output_Itrans_MS")
                        Before = Before & " - " & L & "' Bridge"
                        ThisSheet.Range("TrnsfrmdI_Hdr").Value = Before
                    End If
                    With OutputRange
                        ' Distance goes back to feet. Columns 6 to 8 hold the computed deflection,
                        ' that deflection times Claus, and their sum.
                        .Item(col, 1) = DistFromEnd / 12
                        .Item(col, 2) = MactE / 12
                        ' Column 3 holds Igross on the first pass and Itrans on the second, the
                        ' inertia the blend was capped against.
                        If Cracked Then .Item(col, 3) = Igross
                        If Not Cracked Then .Item(col, 3) = Itrans
                        .Item(col, 4) = Icr
                        .Item(col, 5) = Ieff
                        .Item(col, 6) = deflsubDL
                        .Item(col, 7) = deflsubDL * Claus
                        .Item(col, 8) = deflsubDL + deflsubDL * Claus
                    End With

                Next
            Next
        Next

    End Sub

End Class
