' Shared helper functions for reinforcing-bar design calculations, all static and holding no state
' between calls. Lookup tables return span lengths, slab depths and bar properties, and formulas
' give flexural capacity and crack-control spacing. Moment diagrams held as parallel Excel ranges
' of x-coordinates and moments are read by Mux through linear interpolation, and the two
' segment-capacity functions build on it. LocateMu and LocateTCOs scan the same ranges for the
' peak moment and for the points where a capacity line crosses the diagram. The formatting
' functions turn decimal feet into display strings.
Imports Microsoft.Office.Interop
Imports System.Runtime.InteropServices.Marshal
Imports System.Math
Friend Class IntrinsicFunctions
    ''' <summary>
    ''' Members count up from 1 in declaration order (BarNum = 1 through LapLth = 10), so inserting
    ''' or reordering members shifts every later value.
    ''' </summary>
    Enum LapLthEnum
        BarNum = 1
        ld
        Bars
        Ast
        PhiMn
        xMu
        Mu
        MnToMuRatio
        LapClass
        LapLth
    End Enum
    ''' <summary>
    ''' Also numbered from 1 (Location = 1 through NumBars = 7); any code that stores these values
    ''' depends on this order.
    ''' </summary>
    Enum CapacityEnum
        Location = 1
        BarNums
        Ast
        d
        PhiMn
        TCOs
        NumBars
    End Enum
#Region "Public Enumerations"
    ''' <summary>
    ''' Chooses which set of minimums BarExtensionLth applies; Top is 0 and Bottom is 1.
    ''' </summary>
    Enum BarLocation
        Top
        Bottom
    End Enum
    ''' <summary>
    ''' Selects the rounding branch in DecimalToFeetInches; Sixteenth is 1 and Whole is 5.
    ''' </summary>
    Enum RoundToNearest
        Sixteenth = 1
        Eighth
        Quarter
        Half
        Whole
    End Enum
#End Region

    ''' <summary>
    ''' Returns 0 at once when Ast is 0, because otherwise c would be 0 and the strain division
    ''' would fail. Worked case: bw = 12, d = 20, Ast = 2, fc = 4, fy = 60 gives a = 2.94, c = 3.46
    ''' and strain 0.0143, so the factor is 0.9 and the result is 0.9·2·60·(20 − 1.47)/12 ≈ 166.8.
    ''' </summary>
    Public Shared Function GetPhiMn(ByVal bw, ByVal d, ByVal Ast, ByVal fc, ByVal fy)

        If Ast = 0 Then Return 0

        Dim Beta1 As Double
        ' Beta1 is held at 0.85 up to fc = 4, held at 0.65 from fc = 8, and falls 0.05 per unit in
        ' between, so fc = 6 gives 0.75.
        If fc <= 4 Then
            Beta1 = 0.85
        ElseIf fc >= 8 Then
            Beta1 = 0.65
        Else
            Beta1 = 0.85 - 0.05 * (fc - 4)
        End If

        ' This is the depth of the equivalent compression block, taken from balancing 0.85·fc·bw·a
        ' against Ast·fy.
        Dim a As Double = Ast * fy / (0.85 * fc * bw)

        Dim c As Double = a / Beta1
        ' Gives the tension strain at depth d from the 0.003 compression strain, by similar
        ' triangles about the neutral axis at depth c.
        Dim єt As Double = 0.003 * (d - c) / c

        Dim ΦBeam As Double
        ' The factor is 0.75 at strain 0.002 or less and 0.9 at 0.005 or more, and it is linear in
        ' between: strain 0.0035 gives 0.75 + 50·0.0015 = 0.825.
        If єt <= 0.002 Then
            ΦBeam = 0.75
        ElseIf єt >= 0.005 Then
            ΦBeam = 0.9
        Else
            ΦBeam = 0.75 + 50 * (єt - 0.002)
        End If

        ' The lever arm is d − a/2. The division by 12 matches the Moment·12 scaling in
        ' MaxSpacing.
        Dim PhiMn = ΦBeam * Ast * fy * (d - a / 2) / 12

        GetPhiMn = PhiMn

    End Function
    ''' <summary>
    ''' Returns three spans with equal end spans, and they add up to BridgeLength (21 + 28 + 21 =
    ''' 70). Only lengths 70 to 150 in steps of 10 are matched; any other value returns an empty
    ''' list.
    ''' </summary>
    Public Shared Function GetSpanLths(ByVal BridgeLength) As List(Of Double)

        Dim SpanLths As New List(Of Double)
        Select Case BridgeLength
            Case 70
                SpanLths.Add(21)
                SpanLths.Add(28.0)
                SpanLths.Add(21.0)
            Case 80
                SpanLths.Add(24.5)
                SpanLths.Add(31.0)
                SpanLths.Add(24.5)
            Case 90
                SpanLths.Add(27.5)
                SpanLths.Add(35.0)
                SpanLths.Add(27.5)
            Case 100
                SpanLths.Add(30.5)
                SpanLths.Add(39.0)
                SpanLths.Add(30.5)
            Case 110
                SpanLths.Add(33.5)
                SpanLths.Add(43.0)
                SpanLths.Add(33.5)
            Case 120
                SpanLths.Add(36.5)
                SpanLths.Add(47.0)
                SpanLths.Add(36.5)
            Case 130
                SpanLths.Add(39.5)
                SpanLths.Add(51.0)
                SpanLths.Add(39.5)
            Case 140
                SpanLths.Add(42.5)
                SpanLths.Add(55.0)
                SpanLths.Add(42.5)
            Case 150
                SpanLths.Add(45.5)
                SpanLths.Add(59.0)
                SpanLths.Add(45.5)
        End Select

        GetSpanLths = SpanLths


    End Function
    ''' <summary>
    ''' Interpolates y at X along the polyline given by the paired ranges. X within 0.001 of either
    ''' end x returns that end's y directly. If X lies outside every segment, the function returns
    ''' 0.
    ''' </summary>
    Public Shared Function Mux(ByVal xValues As Excel.Range, ByVal yValues As Excel.Range, X As Object) As Double

        Dim ipoint As Integer

        If Abs(X - xValues(xValues.Rows.Count).Value) < 0.001 Then

            Mux = yValues(yValues.Count).value
            Exit Function

        ElseIf Abs(X - xValues(1).Value) < 0.001 Then

            Mux = yValues(1).value
            Exit Function

        End If


        For ipoint = 1 To (xValues.Count - 1)

            Dim x1 = xValues(ipoint, 1).value
            Dim x2 = xValues(ipoint + 1, 1).value
            Dim y1 = yValues(ipoint, 1).value
            Dim y2 = yValues(ipoint + 1, 1).value


            ' The test accepts segments whose x runs up or down. The half-open comparisons give an
            ' X that sits exactly on a shared point to only one segment.
            If (X >= x1 And X < x2) Or (X <= x1 And X > x2) Then

                ' Example: with x1 = 10, y1 = 100, x2 = 20, y2 = 50 and X = 14, the slope is −5
                ' and the result is 100 − 20 = 80.
                Mux = y1 + ((y2 - y1) / (x2 - x1)) * (X - x1)
                Exit Function

            End If

        Next


    End Function
    ''' <summary>
    ''' Looks up diameter, area and weight together for bar sizes 4 to 11. Any other size leaves all
    ''' three at 0 in the returned object.
    ''' </summary>
    Public Shared Function GetBarProps(ByVal BarSize) As BarPropertiesClass

        Dim BarProps As New BarPropertiesClass
        Dim Dia, Area, Wgt As Double


        Select Case BarSize
            Case 4
                Dia = 0.5
                Area = 0.2
                Wgt = 0.668
            Case 5
                Dia = 0.625
                Area = 0.31
                Wgt = 1.043
            Case 6
                Dia = 0.75
                Area = 0.44
                Wgt = 1.502
            Case 7
                Dia = 0.875
                Area = 0.6
                Wgt = 2.044
            Case 8
                Dia = 1.0
                Area = 0.79
                Wgt = 2.67
            Case 9
                Dia = 1.128
                Area = 1.0
                Wgt = 3.4
            Case 10
                Dia = 1.27
                Area = 1.27
                Wgt = 4.303
            Case 11
                Dia = 1.41
                Area = 1.56
                Wgt = 5.313
        End Select

        With BarProps
            .Area = Area
            .Dia = Dia
            .Wgt = Wgt
        End With

        GetBarProps = BarProps

    End Function
    ''' <summary>
    ''' Returns the largest of three candidates, starting from 0. SpanLth is divided by 20 (bottom)
    ''' or 16 (top) and multiplied by 12, so a 40 span gives 24 for a bottom bar. With BarDia = 1
    ''' and dc = 20, a bottom bar gets max(15, 20, 24) = 24. Any location other than Top or Bottom
    ''' returns 0.
    ''' </summary>
    Public Shared Function BarExtensionLth(ByVal dc As Object, ByVal BarDia As Object, ByVal SpanLth As Object, ByVal BarLocal As BarLocation)

        Dim ExtdLth As Double

        If BarLocal = BarLocation.Bottom Then
            If BarDia * 15 > ExtdLth Then ExtdLth = BarDia * 15
            If dc > ExtdLth Then ExtdLth = dc
            If SpanLth / 20 * 12 > ExtdLth Then ExtdLth = SpanLth / 20 * 12
        ElseIf BarLocal = BarLocation.Top Then
            If BarDia * 12 > ExtdLth Then ExtdLth = BarDia * 12
            If dc > ExtdLth Then ExtdLth = dc
            If SpanLth / 16 * 12 > ExtdLth Then ExtdLth = SpanLth / 16 * 12
        End If

        BarExtensionLth = ExtdLth

    End Function

    ''' <summary>
    ''' Depths are keyed by the same lengths as GetSpanLths. For any unlisted length the untyped
    ''' SlabDepth is never assigned, so the function returns Nothing.
    ''' </summary>
    Public Shared Function GetSlabDepth(ByVal BridgeLength)

        Dim SlabDepth


        Select Case BridgeLength
            Case 70
                SlabDepth = 14.5
            Case 80
                SlabDepth = 15.25
            Case 90
                SlabDepth = 16.25
            Case 100
                SlabDepth = 17.5
            Case 110
                SlabDepth = 18.5
            Case 120
                SlabDepth = 20
            Case 130
                SlabDepth = 21.25
            Case 140
                SlabDepth = 22.5
            Case 150
                SlabDepth = 24
        End Select

        GetSlabDepth = SlabDepth

    End Function
    ''' <summary>
    ''' The quadratic Hb·d² + n·Ast·d − n·Ast·dc = 0 is solved for the neutral axis through
    ''' Quadratic's positive root. Example: Ast = 2, ModRatio = 8 and dc = 20 give d ≈ 5.14.
    ''' </summary>
    Public Shared Function MaxSpacing(ByVal Ast, ByVal dc, ByVal dCover, ByVal ModRatio, ByVal Moment) As Double

        '//////////////////////////////////////////////////////////////////////////////////
        '//Computes the crack control spacing for a beam based on LRFD Eqn. 5.6.6.7-1
        '//  b = element in the equation F*x^2+E*x+D = 0
        '//  c = element in the equation F*x^2+E*x+D = 0
        '//  d = neutral axis depth (in)
        '//  i = moment of inertia of the concrete (in4)
        '//  fs = steel stress (ksi)
        '//  s = center-to-center spacing between tensile bars (in)
        '//////////////////////////////////////////////////////////////////////////////////
        Const Hb As Double = 9
        Dim a, b, c, d, i, fs, s As Double

        b = Ast * ModRatio
        c = -Ast * ModRatio * dc
        d = Quadratic(Hb, b, c)
        ' The cracked moment of inertia is built from d, and fs is then the transformed steel
        ' stress at depth dc − d. Moment is scaled by 12, the same factor GetPhiMn divides by.
        i = 6 * d ^ 3 + ModRatio * Ast * (dc - d) ^ 2
        fs = ModRatio * Moment * 12 * (dc - d) / i
        a = 1 + dCover / (0.7 * dc)
        ' The spacing falls as steel stress rises and is reduced by twice the cover.
        s = 525 / (a * fs) - 2 * dCover


        ' Stresses above 36 raise an exception instead of returning a spacing. The message carries
        ' fs rounded to one decimal.
        If fs > 36 Then
            fs = Format(fs, "0.0")
            Throw New ArgumentOutOfRangeException("Moment", "fs = " & fs)
        Else
            MaxSpacing = s
        End If

    End Function
    ''' <summary>
    ''' Gives the same diameters as GetBarProps. Unlisted sizes return 0.
    ''' </summary>
    Public Shared Function RebarDia(ByVal BarSize) As Double

        '//////////////////////////////////////////////////////////////////////////////////
        '//Converts the bar size to diameter
        '//////////////////////////////////////////////////////////////////////////////////
        Select Case BarSize
            Case 4                               '//No. 4 bar
                RebarDia = 0.5
            Case 5                               '//No. 5 bar
                RebarDia = 0.625
            Case 6                               '//No. 6 bar
                RebarDia = 0.75
            Case 7                               '//No. 7 bar
                RebarDia = 0.875
            Case 8                               '//No. 8 bar
                RebarDia = 1.0
            Case 9                               '//No. 9 bar
                RebarDia = 1.128
            Case 10                              '//No. 10 bar
                RebarDia = 1.27
            Case 11                              '//No. 11 bar
                RebarDia = 1.41
        End Select
    End Function
    ''' <summary>
    ''' Splits the absolute value into whole feet, whole inches and a fractional inch, rounds the
    ''' fraction to the chosen step, then puts the sign back. Non-numeric input exits with the
    ''' String default Nothing. Example: 5.3 with Sixteenth gives 3.6 inches, fraction 0.6, and the
    ''' result 5' - 3  5/8".
    ''' </summary>
    Public Shared Function DecimalToFeetInches(ByVal DecimalFeet As Object, ByVal RoundTo As RoundToNearest) As String

        Dim Result As String

        If Not IsNumeric(DecimalFeet) Then Exit Function

        Dim FeetOnly, InchesOnly, InchesFraction As Object
        Dim neg As Object

        '//Extract the integer value of feet
        neg = Math.Sign(DecimalFeet)
        ' The sign is saved before the absolute value is taken, so the later steps only ever see
        ' non-negative values. An input of 0 gives a sign of 0 and gets no minus prefix.
        DecimalFeet = Math.Abs(DecimalFeet)
        FeetOnly = Fix(DecimalFeet)

        '//Extract the integer value of inches
        InchesOnly = Math.Round(Math.Abs(DecimalFeet - FeetOnly), 4) * 12

        ' Inches within 1/16 of 12 carry into the next foot. 2.999 ft gives 11.988 in, which
        ' becomes 3' - 0".
        If 12 - InchesOnly < 0.0625 Then                    '//rounds to 12 in = 1 ft
            FeetOnly = FeetOnly + 1
            InchesOnly = 0
            InchesFraction = 0
        Else
            '//Extract the fractional portion of inches
            InchesFraction = InchesOnly - Fix(InchesOnly)
            InchesOnly = Fix(InchesOnly)
        End If


        Select Case RoundTo

            ' Buckets share their boundary values, and Select Case takes the first match, so an
            ' exact boundary such as 0.03125 rounds down. A bare quote character marks "no
            ' fraction" for the assembly below.
            Case RoundToNearest.Sixteenth
                Select Case InchesFraction
                    Case Is = 0
                        InchesFraction = """"
                    Case 0 To 0.03125
                        InchesFraction = """"
                    Case 0.03125 To 0.09375
                        InchesFraction = "1/16" & Chr(34)
                    Case 0.09375 To 0.15625
                        InchesFraction = "1/8" & Chr(34)
                    Case 0.15625 To 0.21875
                        InchesFraction = "3/16" & Chr(34)
                    Case 0.21875 To 0.28125
                        InchesFraction = "1/4" & Chr(34)
                    Case 0.28125 To 0.34375
                        InchesFraction = "5/16" & Chr(34)
                    Case 0.34375 To 0.40625
                        InchesFraction = "3/8" & Chr(34)
                    Case 0.40625 To 0.46875
                        InchesFraction = "7/16" & Chr(34)
                    Case 0.46875 To 0.53125
                        InchesFraction = "1/2" & Chr(34)
                    Case 0.53125 To 0.59375
                        InchesFraction = "9/16" & Chr(34)
                    Case 0.59375 To 0.65625
                        InchesFraction = "5/8" & Chr(34)
                    Case 0.65625 To 0.71875
                        InchesFraction = "11/16" & Chr(34)
                    Case 0.71875 To 0.78125
                        InchesFraction = "3/4" & Chr(34)
                    Case 0.78125 To 0.84375
                        InchesFraction = "13/16" & Chr(34)
                    Case 0.84375 To 0.90625
                        InchesFraction = "7/8" & Chr(34)
                    Case 0.90625 To 0.96875
                        InchesFraction = "15/16" & Chr(34)
                    ' Fractions above the last bucket round up to the next whole inch, and
                    ' reaching 12 inches carries into feet; each step size below repeats this
                    ' pattern.
                    Case Is > 0.96875
                        InchesOnly = InchesOnly + 1
                        InchesFraction = """"
                        If InchesOnly = 12 Then
                            InchesOnly = 0
                            FeetOnly = FeetOnly + 1
                        End If
                End Select
            Case RoundToNearest.Eighth
                Select Case InchesFraction
                    Case Is = 0
                        InchesFraction = """"
                    Case 0 To 0.0625
                        InchesFraction = """"
                    Case 0.0625 To 0.1875
                        InchesFraction = "1/8" & Chr(34)
                    Case 0.1875 To 0.3125
                        InchesFraction = "1/4" & Chr(34)
                    Case 0.3125 To 0.4375
                        InchesFraction = "3/8" & Chr(34)
                    Case 0.4375 To 0.5625
                        InchesFraction = "1/2" & Chr(34)
                    Case 0.5625 To 0.6875
                        InchesFraction = "5/8" & Chr(34)
                    Case 0.6875 To 0.8125
                        InchesFraction = "3/4" & Chr(34)
                    Case 0.8125 To 0.9375
                        InchesFraction = "7/8" & Chr(34)
                    Case Is > 0.9375
                        InchesOnly = InchesOnly + 1
                        InchesFraction = """"
                        If InchesOnly = 12 Then
                            InchesOnly = 0
                            FeetOnly = FeetOnly + 1
                        End If
                End Select
            Case RoundToNearest.Quarter
                Select Case InchesFraction
                    Case Is = 0
                        InchesFraction = """"
                    Case 0 To 0.125
                        InchesFraction = """"
                    Case 0.125 To 0.375
                        InchesFraction = "1/4" & Chr(34)
                    Case 0.375 To 0.625
                        InchesFraction = "1/2" & Chr(34)
                    Case 0.625 To 0.875
                        InchesFraction = "3/4" & Chr(34)
                    Case Is > 0.875
                        InchesOnly = InchesOnly + 1
                        InchesFraction = """"
                        If InchesOnly = 12 Then
                            InchesOnly = 0
                            FeetOnly = FeetOnly + 1
                        End If
                End Select
            Case RoundToNearest.Half
                Select Case InchesFraction
                    Case Is = 0
                        InchesFraction = """"
                    Case 0 To 0.25
                        InchesFraction = """"
                    Case 0.25 To 0.75
                        InchesFraction = "1/2" & Chr(34)
                    Case Is > 0.75
                        InchesOnly = InchesOnly + 1
                        InchesFraction = """"
                        If InchesOnly = 12 Then
                            InchesOnly = 0
                            FeetOnly = FeetOnly + 1
                        End If
                End Select
            Case RoundToNearest.Whole
                Select Case InchesFraction
                    Case Is = 0
                        InchesFraction = """"
                    Case 0 To 0.5
                        InchesFraction = """"
                    Case Is > 0.5
                        InchesOnly = InchesOnly + 1
                        InchesFraction = """"
                        If InchesOnly = 12 Then
                            InchesOnly = 0
                            FeetOnly = FeetOnly + 1
                        End If
                End Select
        End Select

        ' With no feet, the feet part is dropped; a zero inch count with a fraction shows only the
        ' fraction, for example 1/2". Whole inches alone show as, for example, 7".
        If FeetOnly = 0 And InchesFraction <> """" Then
            Result = InchesOnly & "  " & InchesFraction
            If InchesOnly = 0 Then Result = InchesFraction
        Else
            If FeetOnly = 0 And InchesFraction = """" Then
                Result = InchesOnly & InchesFraction
            Else
                If InchesFraction = """" Then
                    Result = FeetOnly & "' - " & InchesOnly & InchesFraction
                Else
                    Result = FeetOnly & "' - " & InchesOnly & "  " & InchesFraction
                End If
            End If
        End If

        If neg < 0 Then Result = "-" & Result

        DecimalToFeetInches = Result

    End Function
    ''' <summary>
    ''' Returns only the root with +√ of a·x² + b·x + c. MaxSpacing relies on this root being the
    ''' positive one, since there a &gt; 0 and c &lt; 0.
    ''' </summary>
    Public Shared Function Quadratic(ByVal a, ByVal b, ByVal c) As Double

        Dim d As Double

        d = (-b) / (2 * a)
        Quadratic = Sqrt(b ^ 2 - 4 * a * c) / (2 * a) + d

    End Function
    ''' <summary>
    ''' Shows decimal feet to two places, followed by feet and inches rounded to the nearest inch:
    ''' 12.45 gives a remainder of 0.45, which falls in the 0.4167–0.5 bucket, so the result is
    ''' 12.45 (12'-6). Non-numeric input gives N.A.
    ''' </summary>
    Public Shared Function FormatBarDim(ByVal CutOff)

        If Not IsNumeric(CutOff) Then
            FormatBarDim = "N.A."
            Exit Function
        End If

        Dim FeeTOnly As Double = Int(CutOff)
        Dim Remaining As Double = CutOff - FeeTOnly
        Remaining = Math.Round(Remaining, 4)
        FormatBarDim = Format(CutOff, "0.00")
        Dim Code = Remaining

        Select Case Code
            Case Is = 0
                FormatBarDim = FormatBarDim & " (" & FeeTOnly & "'-0)"
            Case 0 To 0.0833
                FormatBarDim = FormatBarDim & " (" & FeeTOnly & "'-1)"
            Case 0.0833 To 0.1667
                FormatBarDim = FormatBarDim & " (" & FeeTOnly & "'-2)"
            Case 0.1667 To 0.25
                FormatBarDim = FormatBarDim & " (" & FeeTOnly & "'-3)"
            Case 0.25 To 0.3333
                FormatBarDim = FormatBarDim & " (" & FeeTOnly & "'-4)"
            Case 0.3333 To 0.4167
                FormatBarDim = FormatBarDim & " (" & FeeTOnly & "'-5)"
            Case 0.4167 To 0.5
                FormatBarDim = FormatBarDim & " (" & FeeTOnly & "'-6)"
            Case 0.5 To 0.5833
                FormatBarDim = FormatBarDim & " (" & FeeTOnly & "'-7)"
            Case 0.5833 To 0.6667
                FormatBarDim = FormatBarDim & " (" & FeeTOnly & "'-8)"
            Case 0.6667 To 0.75
                FormatBarDim = FormatBarDim & " (" & FeeTOnly & "'-9)"
            Case 0.75 To 0.8333
                FormatBarDim = FormatBarDim & " (" & FeeTOnly & "'-10)"
            Case 0.8333 To 0.9167
                FormatBarDim = FormatBarDim & " (" & FeeTOnly & "'-11)"
            ' Remainders above 0.9167 carry into the next foot, for example 12.95 gives (13'-0).
            Case Is > 0.9167
                FormatBarDim = FormatBarDim & " (" & FeeTOnly + 1 & "'-0)"
        End Select

    End Function
    ''' <summary>
    ''' Returns the x of the first point holding the largest moment, since the strict &gt; keeps
    ''' earlier ties. An empty range leaves the Double result at 0.
    ''' </summary>
    Public Shared Function LocateMu(ByVal xCoords As Excel.Range, ByVal Mu As Excel.Range) As Double

        Dim MaxMu As Double = -9.99E+99
        Dim iPoint As Integer
        Dim X, Y As Double


        For iPoint = 1 To Mu.Count
            X = xCoords(iPoint).value
            Y = Mu(iPoint).Value
            If Y > MaxMu Then
                MaxMu = Y
                LocateMu = X
            End If
        Next iPoint


    End Function
    ''' <summary>
    ''' Walks consecutive point pairs 1–2 through 10–11 and inverse-interpolates x wherever PhiMn
    ''' falls between the pair's moments, so each crossing adds one x. The half-open bounds stop a
    ''' crossing that lands exactly on a shared point from being counted twice.
    ''' </summary>
    Public Shared Function LocateTCOs(ByVal xCoords As Excel.Range, ByVal Mu As Excel.Range, ByVal PhiMn As Object) As List(Of Double)


        Dim X1, X2, Y1, Y2 As Double
        Dim TCOs As New List(Of Double)
        Dim TCO As Double
        Dim iPoint As Integer


        For iPoint = 1 To 10
            X1 = xCoords(iPoint).Value
            X2 = xCoords(iPoint + 1).Value
            Y1 = Mu(iPoint).Value
            Y2 = Mu(iPoint + 1).Value
            If (PhiMn >= Y1 And PhiMn < Y2) Or (PhiMn <= Y1 And PhiMn > Y2) Then
                TCO = X1 + ((X2 - X1) / (Y2 - Y1)) * (PhiMn - Y1)
                TCOs.Add(TCO)
            End If
        Next iPoint

        LocateTCOs = TCOs


    End Function

    ''' <summary>
    ''' Finds the most negative moment on the segment from X1 to X2. It checks both interpolated
    ''' endpoints, then every grid point among Coords 1 to 11 that lies strictly inside. When both
    ''' endpoints tie, X2 wins as XMax.
    ''' </summary>
    Public Shared Function GetSegmentCapacity_TopBars(ByVal Coords As Excel.Range,
                                                      ByVal Moments As Excel.Range,
                                                      ByVal X1 As Double,
                                                      ByVal X2 As Double,
                                                      ByVal BarList As Object, ByVal Ast As Double, ByVal PhiMn As Double) As BarCapacitySegment

        Dim Mu1 As Double = Mux(Coords, Moments, X1)
        Dim Mu2 As Double = Mux(Coords, Moments, X2)
        Dim Mu As Double = Min(Mu1, Mu2)
        Dim MuMax As Double
        Dim X, Xmax As Double

        If Mu1 = Mu Then Xmax = X1
        If Mu2 = Mu Then Xmax = X2

        MuMax = Mu

        For i = 1 To 11
            X = Coords(i).Value
            If X > X1 And X < X2 Then
                Mu = Mux(Coords, Moments, X)
                ' The < comparison keeps the first interior point of a tie. Mu is left holding the
                ' last interpolated value, or the endpoint minimum when no grid point lies inside,
                ' and that is what goes into .Mu.
                If Mu < MuMax Then
                    MuMax = Mu
                    Xmax = X
                End If
            End If
        Next

        Dim xMuMax As BarCapacitySegment

        xMuMax = New BarCapacitySegment

        With xMuMax

            .X1 = X1
            .X2 = X2
            .BarList = BarList
            .Ast = Ast
            .PhiMn = PhiMn
            .Mu1 = Mu1
            .Mu2 = Mu2
            .Mu = Mu
            .MuMax = MuMax
            .XMax = Xmax

        End With

        GetSegmentCapacity_TopBars = xMuMax


    End Function
    ''' <summary>
    ''' Mirrors GetSegmentCapacity_TopBars but keeps the largest positive moment. It uses Max for
    ''' the endpoints and &gt; for interior points, and XMax again favours X2 on an endpoint tie.
    ''' </summary>
    Public Shared Function GetSegmentCapacity_BotBars(ByVal Coords As Excel.Range,
                                                      ByVal Moments As Excel.Range,
                                                      ByVal X1 As Double,
                                                      ByVal X2 As Double,
                                                      ByVal BarList As Object,
                                                      ByVal Ast As Double,
                                                      ByVal PhiMn As Double) As BarCapacitySegment

        Dim Mu1 As Double = Mux(Coords, Moments, X1)
        Dim Mu2 As Double = Mux(Coords, Moments, X2)
        Dim Mu As Double = Max(Mu1, Mu2)
        Dim MuMax As Double
        Dim X, Xmax As Double

        If Mu1 = Mu Then Xmax = X1
        If Mu2 = Mu Then Xmax = X2

        MuMax = Mu

        For i = 1 To 11
            X = Coords(i).Value
            If X > X1 And X < X2 Then
                Mu = Mux(Coords, Moments, X)
                If Mu > MuMax Then
                    MuMax = Mu
                    Xmax = X
                End If
            End If
        Next

        Dim xMuMax As BarCapacitySegment

        xMuMax = New BarCapacitySegment

        With xMuMax

            .X1 = X1
            .X2 = X2
            .BarList = BarList
            .Ast = Ast
            .PhiMn = PhiMn
            .Mu1 = Mu1
            .Mu2 = Mu2
            .Mu = Mu
            .MuMax = MuMax
            .XMax = Xmax

        End With

        GetSegmentCapacity_BotBars = xMuMax

    End Function
    ''' <summary>
    ''' Covers only sizes 6 to 11; smaller sizes fall to Case Else and return 0, unlike GetBarProps.
    ''' </summary>
    Public Shared Function RebarArea(ByVal BarSize) As Double
        Select Case BarSize
            Case 6
                RebarArea = 0.44
            Case 7
                RebarArea = 0.6
            Case 8
                RebarArea = 0.79
            Case 9
                RebarArea = 1.0
            Case 10
                RebarArea = 1.27
            Case 11
                RebarArea = 1.56
            Case Else
                RebarArea = 0
        End Select
    End Function
    Public Shared Function GetRange(ByVal WrkSht As Excel.Worksheet,
                                    ByVal TopRow As Integer,
                                    ByVal BotRow As Integer,
                                    ByVal LftCol As Integer,
                                    ByVal RgtCol As Integer) As Excel.Range

        ' Builds the rectangle from two corner cells, so (TopRow 2, BotRow 5, LftCol 1, RgtCol 3)
        ' yields A2:C5.
        Dim Begin As Excel.Range = WrkSht.Cells(TopRow, LftCol)
        Dim Ending As Excel.Range = WrkSht.Cells(BotRow, RgtCol)
        Return WrkSht.Range(Begin, Ending)


    End Function

    Public Shared Function GetRange(ByVal AnchorCell As Excel.Range,
                                    ByVal NumRows As Integer,
                                    ByVal NumCols As Integer)

        ' Resize keeps AnchorCell as the top-left cell, so B2 with 3 rows and 2 columns yields
        ' B2:C4.
        Return AnchorCell.Resize(NumRows, NumCols)

    End Function
End Class

Namespace RangeExtensions
    ''' <summary>The anchor.GetRange(rows, cols) form of IntrinsicFunctions.GetRange.</summary>
    Public Module RangeGetRange
        <System.Runtime.CompilerServices.Extension()>
        Public Function GetRange(ByVal AnchorCell As Microsoft.Office.Interop.Excel.Range, ByVal NumRows As Integer, ByVal NumCols As Integer) As Microsoft.Office.Interop.Excel.Range
            Return IntrinsicFunctions.GetRange(AnchorCell, NumRows, NumCols)
        End Function
    End Module
End Namespace
