' Computes horizontal alignment geometry from a chain of PI points held in an AlignIntersectPoints
' collection, and writes every result back into its items. Check_HorizAlignment runs in a fixed
' order. It first classifies each interior PI and derives its deflection, tangent length and arc
' length. It then measures each base line segment. Next it walks the PIs from first to last,
' placing curve points, centers and stations, with each curve starting where the previous one
' ended. Finally it closes the run to the last PI. ySpiral and xSpiral supply the spiral offsets
' for spiral PIs, and a back tangent that overruns its base line segment stops the walk with a
' message and sets the ByRef flag.
Imports System
Imports Microsoft.Office.Interop.Excel
Imports Microsoft.Office.Interop
Imports System.Windows.Forms

Friend Class CheckHorzAlign
    ''' <summary>
    ''' Used here only as a qualifier for the enum members Circular, Spiral and None when tagging
    ''' and testing each PI's Curve.
    ''' </summary>
    Private CurveType As CurveTypeEnum.CurveType = New CurveTypeEnum.CurveType
    ''' <summary>
    ''' Works in place on HorzAlign and always returns Nothing, so callers read the results from the
    ''' items they passed in. HorzAlign(0).PIsta must already hold the starting station, because
    ''' every later station is built from it. blnTanLthViolation is only ever set to True here,
    ''' never cleared.
    ''' </summary>
    Public Function Check_HorizAlignment(ByRef HorzAlign As AlignIntersectPoints, ByRef blnTanLthViolation As Boolean) As AlignIntersectPoints
        Dim XI As Double
        Dim XP As Double
        Dim YI As Double
        Dim YP As Double
        Dim YN As Double
        Dim num1 As Double
        Dim Theta As Double
        Dim num2 As Double
        Dim XN As Double
        Dim ga As Double
        Dim Theta_S As Double
        Dim ST As Double
        Dim K As Double
        Dim P As Double
        Dim XNn As Double
        Dim XNa As Double
        Dim YNn As Double
        Dim YNa As Double
        Dim Xi_x As Double
        Dim Xs_1_x As Double
        Dim Xi_y As Double
        Dim Xs_1_y As Double
        Dim Xs_2_y As Double
        Dim a As Double
        Dim b As Double
        Dim C As Double
        Dim LT As Double

        ' Items 0 and n-1 are the tangent ends; only indices 1 to n-2 can carry a curve.
        Dim n As Integer = HorzAlign.Count
        Dim i As Integer
        Dim j As Integer
        Dim mL As Integer
        Dim mO As Integer

        ' With two points there is no curve, so the whole alignment is one tangent whose length is
        ' the straight distance; the closing block uses it as the run and to set the end station.
        If n = 2 Then
            XI = HorzAlign(0).PIx
            YI = HorzAlign(0).PIy
            XP = HorzAlign(1).PIx
            YP = HorzAlign(1).PIy
            HorzAlign(1).TanLth = Math.Sqrt((XI - XP) ^ 2 + (YI - YP) ^ 2)
        End If

        For i = 1 To n - 2
            ' A positive radius with zero spiral length is circular, and zero radius with a
            ' nonzero spiral length of either sign is a spiral. Every other combination, including
            ' both set or both zero, is None.
            If HorzAlign(i).Radius > 0 And HorzAlign(i).SpiralLth = 0 Then
                HorzAlign(i).Curve = CurveType.Circular
            Else
                If HorzAlign(i).Radius = 0 And Math.Abs(Val(HorzAlign(i).SpiralLth)) > 0 Then
                    HorzAlign(i).Curve = CurveType.Spiral
                Else
                    HorzAlign(i).Curve = CurveType.None
                End If
            End If


            XI = HorzAlign(i - 1).PIx
            YI = HorzAlign(i - 1).PIy
            XP = HorzAlign(i).PIx
            YP = HorzAlign(i).PIy
            XN = HorzAlign(i + 1).PIx
            YN = HorzAlign(i + 1).PIy
            a = XI - XP
            b = YI - YP
            num1 = Math.Sqrt(a ^ 2 + b ^ 2)
            C = XN - XP
            ga = YN - YP
            num2 = Math.Sqrt(C ^ 2 + ga ^ 2)
            ' Theta is the deflection, pi minus the angle between the vectors back to the previous
            ' PI and ahead to the next. Example: PIs (0,0), (100,0), (100,100) give (-100,0) and
            ' (0,100), a dot product of 0, so Theta = pi/2 and Delta = 90.
            Theta = (Math.PI - Math.Acos((a * C + b * ga) / (num1 * num2)))
            HorzAlign(i).Delta = Theta * 180 / Math.PI
            ' Spiral and None rows have Radius 0, so both lengths come out 0. With R = 50 and
            ' Theta = pi/2, TanLth = 50 and CrvLth is about 78.54.
            HorzAlign(i).TanLth = HorzAlign(i).Radius * Math.Tan(Theta / 2)
            HorzAlign(i).CrvLth = HorzAlign(i).Radius * Theta

        Next i

        'base line
        For i = 1 To n - 1
            XI = HorzAlign(i - 1).PIx
            YI = HorzAlign(i - 1).PIy
            XP = HorzAlign(i).PIx
            YP = HorzAlign(i).PIy
            Xi_x = XP - XI
            Xi_y = YP - YI
            ' BasLinLth of item i-1 is the segment from PI i-1 to PI i, so the last item gets
            ' none; the tangent checks compare against it.
            HorzAlign(i - 1).BasLinLth = Math.Sqrt(Xi_x ^ 2 + Xi_y ^ 2)

            ' Once executed, On Error Resume Next stays in force for the rest of the function, so
            ' any later runtime error continues at the next statement. Err.Number 11 is the
            ' division-by-zero error, mapped here to 90 degrees.
            On Error Resume Next
            ' Measured from the y axis and folded into 0 to 90 degrees by Abs, so the angle
            ' carries no direction.
            HorzAlign(i - 1).BasLinAng = Math.Abs(Math.Atan(Xi_x / Xi_y)) * 180 / Math.PI
            If Err.Number = 11 Then HorzAlign(i - 1).BasLinAng = 90.0#
        Next i

        For i = 1 To n - 2
            XI = HorzAlign(i - 1).PIx
            YI = HorzAlign(i - 1).PIy
            XP = HorzAlign(i).PIx
            YP = HorzAlign(i).PIy
            XN = HorzAlign(i + 1).PIx
            YN = HorzAlign(i + 1).PIy
            If HorzAlign(i).Curve = CurveType.Circular Or HorzAlign(i).Curve = CurveType.None Then
                Xi_x = XP - XI
                Xi_y = YP - YI
                On Error Resume Next
                ' The incoming direction is kept as a 0 to pi/2 angle, and the signs of dx and dy
                ' restore the quadrant when PC is stepped back LT from the PI. For the segment
                ' (0,0) to (100,0) with LT = 50, Theta_S = 0 and PC = (50,0).
                Theta_S = Math.Abs(Math.Atan(Xi_y / Xi_x))
                If Err.Number = 11 Then Theta_S = Math.PI / 2

                LT = HorzAlign(i).TanLth


                ' Slope of the incoming tangent, kept for the center search below.
                K = Xi_y / Xi_x

                HorzAlign(i).PCx = XP - Math.Cos(Theta_S) * LT * Math.Sign(Xi_x)
                HorzAlign(i).PCy = YP - Math.Sin(Theta_S) * LT * Math.Sign(Xi_y)

                ' The run starts from PI 0 for the first curve, otherwise from the previous
                ' spiral's ES or the previous curve's PT.
                If i = 1 Then
                    XNn = HorzAlign(i).PCx - HorzAlign(0).PIx
                    YNn = HorzAlign(i).PCy - HorzAlign(0).PIy
                    Xs_1_x = HorzAlign(i).PIx - HorzAlign(0).PIx
                    Xs_1_y = HorzAlign(i).PIy - HorzAlign(0).PIy
                Else
                    If HorzAlign(i - 1).Curve = CurveType.Spiral Then
                        XNn = HorzAlign(i).PCx - HorzAlign(i - 1).ESx
                        YNn = HorzAlign(i).PCy - HorzAlign(i - 1).ESy
                        Xs_1_x = HorzAlign(i).PIx - HorzAlign(i - 1).ESx
                        Xs_1_y = HorzAlign(i).PIy - HorzAlign(i - 1).ESy
                    Else
                        XNn = HorzAlign(i).PCx - HorzAlign(i - 1).PTx
                        YNn = HorzAlign(i).PCy - HorzAlign(i - 1).PTy
                        Xs_1_x = HorzAlign(i).PIx - HorzAlign(i - 1).PTx
                        Xs_1_y = HorzAlign(i).PIy - HorzAlign(i - 1).PTy
                    End If
                End If

                Xs_2_y = Math.Sqrt(Xs_1_x ^ 2 + Xs_1_y ^ 2)
                XNa = Math.Sqrt(XNn ^ 2 + YNn ^ 2)
                ' If the back tangent is longer than the distance from the previous end point to
                ' this PI, the PC lies behind that point and the run becomes negative. In the
                ' example the distance is 100 and TanLth is 50, so the run is +50.
                If HorzAlign(i).TanLth > Xs_2_y Then
                    XNa = -XNa
                End If
                ' Run is stored on the previous item as the straight stretch between the end of
                ' curve i-1 and the start of curve i.
                HorzAlign(i - 1).Run = XNa

                ' Only this curve's back tangent is compared with the base line segment before it,
                ' within a 0.000005 margin; the first curve is not checked here.
                If i > 1 Then
                    If HorzAlign(i).TanLth - HorzAlign(i - 1).BasLinLth >= 0.000005 Then
                        blnTanLthViolation = True
                        GoTo ExitFunk
                    End If
                End If
                ' Stations chain forward: the PC is the previous end station plus the run, the PI
                ' is PC plus TanLth, and the PT is PC plus the arc length. In the example, with PI
                ' 0 at station 0, PC = 50, PI = 100 and PT is about 128.54.
                If i = 1 Then
                    HorzAlign(i).PCsta = HorzAlign(i - 1).PIsta + XNa
                Else
                    If HorzAlign(i - 1).Curve = CurveType.Spiral Then
                        HorzAlign(i).PCsta = HorzAlign(i - 1).ESsta + XNa
                    Else
                        HorzAlign(i).PCsta = HorzAlign(i - 1).PTsta + XNa
                    End If
                End If

                HorzAlign(i).PIsta = HorzAlign(i).PCsta + HorzAlign(i).TanLth

                HorzAlign(i).PTsta = HorzAlign(i).PCsta + HorzAlign(i).CrvLth


                Xi_x = XN - XP
                Xi_y = YN - YP
                On Error Resume Next
                Theta_S = Math.Abs(Math.Atan(Xi_y / Xi_x))
                If Err.Number = 11 Then Theta_S = Math.PI / 2
                LT = HorzAlign(i).TanLth
                ' PT is stepped forward LT along the outgoing direction. In the example that
                ' direction is straight up, atan of 100/0 gives pi/2, and PT = (100,50).
                HorzAlign(i).PTx = XP + Math.Cos(Theta_S) * LT * Math.Sign(Xi_x)
                HorzAlign(i).PTy = YP + Math.Sin(Theta_S) * LT * Math.Sign(Xi_y)


                '************* Find Center of Curve ***************

                Theta_S = Math.Atan(K) + Math.PI / 2
                ' Theta_S is now perpendicular to the incoming tangent, and b and C are the
                ' unsigned x and y offsets of the center from the PC. The loop tries two sign
                ' pairs, one on each side of the tangent, chosen by the sign of the slope.
                b = HorzAlign(i).Radius * Math.Abs(Math.Cos(Theta_S))
                C = HorzAlign(i).Radius * Math.Abs(Math.Sin(Theta_S))

                'Look in the possible directions for Center of Curve
                For j = 1 To 2
                    If Math.Sign(K) = 1 Then
                        If j = 1 Then
                            mL = -1
                            mO = 1
                        End If
                        If j = 2 Then
                            mL = 1
                            mO = -1
                        End If
                    Else
                        If j = 1 Then
                            mL = -1
                            mO = -1
                        End If
                        If j = 2 Then
                            mL = 1
                            mO = 1
                        End If
                    End If
                    XNn = HorzAlign(i).PCx + b * mL
                    YNn = HorzAlign(i).PCy + C * mO

                    XNa = Math.Sqrt((HorzAlign(i).PTx - XNn) ^ 2 + (HorzAlign(i).PTy - YNn) ^ 2)
                    ' A candidate is kept when its distance to PT matches the radius within
                    ' 0.0001. In the example K = 0, so (50,-50) is tried first and rejected at
                    ' about 111.8 from PT, then (50,50) is exactly 50 away and kept. If neither
                    ' matches, the second candidate remains; for a None curve the radius is 0 and
                    ' the center is the PC.
                    If Math.Abs(XNa - HorzAlign(i).Radius) < 0.0001 Then Exit For
                Next j
                'XNn and YNn define the center of curve
                HorzAlign(i).CrvCntrX = XNn
                HorzAlign(i).CrvCntrY = YNn

            ElseIf HorzAlign(i).Curve = CurveType.Spiral Then
                ' For spirals, Delta serves as the spiral angle and the magnitude of SpiralLth as
                ' its length, so both series are evaluated at the spiral's end. ST and LT are then
                ' the short and long tangents from the PI.
                Theta = HorzAlign(i).Delta * Math.PI / 180
                Theta_S = Math.Abs(Val(HorzAlign(i).SpiralLth))

                K = ySpiral(Theta_S, Theta_S, Theta)
                P = xSpiral(Theta_S, Theta_S, Theta)
                ST = K / Math.Sin(Theta)
                ' Example: length 100 and Delta 0.1 rad give y of about 3.331, x of about 99.900,
                ' ST of about 33.37 and LT of about 66.70.
                LT = P - K / Math.Tan(Theta)


                ' The sign of SpiralLth sets the orientation. Positive puts BS at LT back from the
                ' PI and ES at ST ahead; negative puts BS at ST back and ES at LT ahead.
                If HorzAlign(i).SpiralLth > 0 Then
                    Xi_x = XN - XP
                    Xi_y = YN - YP
                    Xs_1_x = XI - XP
                    Xs_1_y = YI - YP
                Else
                    Xi_x = XI - XP
                    Xi_y = YI - YP
                    Xs_1_x = XN - XP
                    Xs_1_y = YN - YP
                End If

                XNn = HorzAlign(i).PIx + ST * Xi_x / Math.Sqrt(Xi_x ^ 2 + Xi_y ^ 2)
                YNn = HorzAlign(i).PIy + ST * Xi_y / Math.Sqrt(Xi_x ^ 2 + Xi_y ^ 2)
                XNa = HorzAlign(i).PIx + LT * Xs_1_x / Math.Sqrt(Xs_1_x ^ 2 + Xs_1_y ^ 2)
                YNa = HorzAlign(i).PIy + LT * Xs_1_y / Math.Sqrt(Xs_1_x ^ 2 + Xs_1_y ^ 2)

                If HorzAlign(i).SpiralLth > 0 Then
                    HorzAlign(i).BSx = XNa
                    HorzAlign(i).BSy = YNa
                    HorzAlign(i).ESx = XNn
                    HorzAlign(i).ESy = YNn
                Else
                    HorzAlign(i).BSx = XNn
                    HorzAlign(i).BSy = YNn
                    HorzAlign(i).ESx = XNa
                    HorzAlign(i).ESy = YNa
                End If

                HorzAlign(i).LT = LT
                HorzAlign(i).ST = ST

                If i = 1 Then
                    XNn = HorzAlign(i).BSx - HorzAlign(0).PIx
                    YNn = HorzAlign(i).BSy - HorzAlign(0).PIy
                    Xs_1_x = HorzAlign(i).PIx - HorzAlign(0).PIx
                    Xs_1_y = HorzAlign(i).PIy - HorzAlign(0).PIy
                Else
                    If HorzAlign(i - 1).Curve = CurveType.Spiral Then
                        XNn = HorzAlign(i).BSx - HorzAlign(i - 1).ESx
                        YNn = HorzAlign(i).BSy - HorzAlign(i - 1).ESy
                        Xs_1_x = HorzAlign(i).PIx - HorzAlign(i - 1).ESx
                        Xs_1_y = HorzAlign(i).PIy - HorzAlign(i - 1).ESy
                    Else
                        XNn = HorzAlign(i).BSx - HorzAlign(i - 1).PTx
                        YNn = HorzAlign(i).BSy - HorzAlign(i - 1).PTy
                        Xs_1_x = HorzAlign(i).PIx - HorzAlign(i - 1).PTx
                        Xs_1_y = HorzAlign(i).PIy - HorzAlign(i - 1).PTy
                    End If
                End If

                Xs_2_y = Math.Sqrt(Xs_1_x ^ 2 + Xs_1_y ^ 2)
                Xi_y = Math.Sqrt(XNn ^ 2 + YNn ^ 2)
                ' The back tangent is ST for a negative spiral and LT for a positive one; as with
                ' circular curves, the run turns negative when that tangent overshoots the
                ' previous end point.
                If HorzAlign(i).SpiralLth < 0 Then
                    If ST > Xs_2_y Then Xi_y = -Xi_y
                Else
                    If LT > Xs_2_y Then Xi_y = -Xi_y
                End If
                HorzAlign(i - 1).Run = Xi_y

                If i > 1 Then
                    ' Same overrun check as the circular case, using the spiral's back tangent
                    ' instead of TanLth.
                    If If(HorzAlign(i).SpiralLth > 0, LT, ST) - HorzAlign(i - 1).BasLinLth >= 0.000005 Then
                        blnTanLthViolation = True
                        GoTo ExitFunk
                    End If
                End If

                If i = 1 Then
                    HorzAlign(1).BSsta = HorzAlign(0).PIsta + Xi_y
                Else
                    If HorzAlign(i - 1).Curve = CurveType.Spiral Then
                        HorzAlign(i).BSsta = HorzAlign(i - 1).ESsta + Xi_y
                    Else
                        HorzAlign(i).BSsta = HorzAlign(i - 1).PTsta + Xi_y
                    End If
                End If

                ' The PI station is BS plus the back tangent, and the ES station is BS plus the
                ' spiral length measured along the curve.
                If HorzAlign(i).SpiralLth > 0 Then
                    HorzAlign(i).PIsta = HorzAlign(i).BSsta + LT
                Else
                    HorzAlign(i).PIsta = HorzAlign(i).BSsta + ST
                End If

                HorzAlign(i).ESsta = HorzAlign(i).BSsta + Math.Abs(Val(HorzAlign(i).SpiralLth))

            End If
        Next i
        ' Closes the alignment: the last run goes from the end of curve n-2 (its ES or PT) to the
        ' final PI and sets the final PI station.
        If n = 2 Then
            HorzAlign(0).Run = HorzAlign(1).TanLth
            HorzAlign(1).PIsta = HorzAlign(0).PIsta + HorzAlign(1).TanLth
        Else
            If HorzAlign(n - 2).Curve = CurveType.Spiral Then
                Xi_x = HorzAlign(n - 2).ESx - HorzAlign(n - 1).PIx
                Xi_y = HorzAlign(n - 2).ESy - HorzAlign(n - 1).PIy
            Else
                Xi_x = HorzAlign(n - 2).PTx - HorzAlign(n - 1).PIx
                Xi_y = HorzAlign(n - 2).PTy - HorzAlign(n - 1).PIy
            End If

            Xi_y = Math.Sqrt(Xi_x ^ 2 + Xi_y ^ 2)
            ' The forward tangent of curve n-2 is ST for a positive spiral, LT for a negative one,
            ' and TanLth otherwise; if it exceeds the last base line segment, the run is negated.
            If HorzAlign(n - 2).Curve = CurveType.Spiral Then
                If HorzAlign(n - 2).SpiralLth > 0 Then
                    LT = HorzAlign(n - 2).ST
                Else
                    LT = HorzAlign(n - 2).LT
                End If
            Else
                LT = HorzAlign(n - 2).TanLth
            End If
            If LT > HorzAlign(n - 2).BasLinLth Then
                Xi_y = -Xi_y
            End If

            HorzAlign(n - 2).Run = Xi_y


            If HorzAlign(n - 2).Curve = CurveType.Spiral Then
                HorzAlign(n - 1).PIsta = HorzAlign(n - 2).ESsta + Xi_y
            Else
                HorzAlign(n - 1).PIsta = HorzAlign(n - 2).PTsta + Xi_y
            End If
        End If

        Return Nothing

' Reached only from the two tangent checks, with i still pointing at the failing curve. It reports
' the overrun, sets the flag and returns without placing the remaining PIs.
ExitFunk:
        With HorzAlign
            Dim sTL As String = Format(HorzAlign(i).TanLth, "0.0000")
            Dim PI_I_Minus_One = Format(i - 1, "##")
            Dim sBaseLinLth As String = Format(HorzAlign(i - 1).BasLinLth, "0.0000")
            Dim PI_I = Format(i, "##")
            Dim mMsg As String = "The calculated Tangent Length of " & sTL & ", for Curve No. " & PI_I_Minus_One & vbNewLine & "exceeds the available Base Line Segment Length of " & sBaseLinLth & vbNewLine & "between PI Points No.s " & PI_I_Minus_One & " and " & PI_I
            Dim sTitle = "Bridge Tools"
            MessageBox.Show(mMsg, sTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
            blnTanLthViolation = True
            Return Nothing
        End With

    End Function

    ''' <summary>
    ''' Series for the perpendicular offset at distance l along a spiral of length ls with total
    ''' angle Theta_s. The local angle grows with (l/ls)^2, so at l = ls it equals Theta_s; four
    ''' alternating terms are kept.
    ''' </summary>
    Private Function ySpiral(l As Double, ls As Double, Theta_s As Double) As Double

        Dim A3 As Integer = 3
        Dim A42 As Integer = 42
        Dim A1320 As Integer = 1320
        Dim A75600 As Integer = 75600
        Dim Theta As Double

        Theta = ((l / ls) ^ 2) * Theta_s
        ySpiral = l * (Theta / A3 - (Theta ^ 3) / A42 + (Theta ^ 5) / A1320 - (Theta ^ 7) / A75600)
    End Function


    ''' <summary>
    ''' Companion series for the distance along the initial tangent, using the same angle rule.
    ''' Example: l = ls = 100 and Theta_s = 0.1 give about 99.900.
    ''' </summary>
    Private Function xSpiral(l As Double, ls As Double, Theta_s As Double) As Double

        Dim A10 As Integer = 10
        Dim A216 As Integer = 216
        Dim A9360 As Integer = 9360
        Dim Theta As Double

        Theta = ((l / ls) ^ 2) * Theta_s
        xSpiral = l * (1 - (Theta ^ 2) / A10 + (Theta ^ 4) / A216 - (Theta ^ 6) / A9360)
    End Function


End Class
