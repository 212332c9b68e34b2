Imports System.Globalization

''' <summary>
''' Station and alignment geometry shared by the add-in's task panes.
''' </summary>
Public Module GeometryUtilities

    ''' <summary>
    ''' A station written "123+45.67" (hundreds of feet, then feet) as feet, 12345.67; a plain number
    ''' (or numeric text) is returned as it is, and text that is neither (or none) gives 0.
    ''' </summary>
    Public Function StaToDbl(ByVal Station As Object) As Double
        Const Styles As NumberStyles = NumberStyles.Float Or NumberStyles.AllowThousands
        Dim Text As String = CStr(Station).Trim()
        Dim PlusAt As Integer = Text.IndexOf("+"c)
        Dim Hundreds, Feet As Double
        If PlusAt < 0 Then Return If(Double.TryParse(Text, Styles, CultureInfo.InvariantCulture, Hundreds), Hundreds, 0)
        If Not Double.TryParse(Text.Substring(0, PlusAt), Styles, CultureInfo.InvariantCulture, Hundreds) Then Return 0
        If Not Double.TryParse(Text.Substring(PlusAt + 1), Styles, CultureInfo.InvariantCulture, Feet) Then Return 0
        Return If(Text.StartsWith("-"), Hundreds * 100 - Feet, Hundreds * 100 + Feet)
    End Function

    ' Station and distance tolerance of the alignment searches (feet).
    Private Const Tol As Double = 0.00001

    ''' <summary>
    ''' Lays the alignment through its PIs: at each inner PI with a radius, a circular curve tangent
    ''' to both base lines (deflection Delta in degrees, tangent T = R tan(Delta/2), curve length
    ''' R Delta, PC, PT and centre); an inner PI without a radius is an angle point (PC = PT = PI).
    ''' Stations run from InitialStation at the first PI along tangents and arcs: each base line
    ''' leaves a run of BasLinLth - T(back) - T(ahead) between the curves, and TanLthViolation is set
    ''' when a run is negative, that is when the tangents need more than their base line.
    ''' </summary>
    Public Sub Calc_HorzAlignment(ByRef HorzAlign As AlignIntersectPoints, ByRef TanLthViolation As Boolean)
        Dim n As Integer = HorzAlign.Count
        TanLthViolation = False
        For i As Integer = 0 To n - 1
            With HorzAlign(i)
                .Delta = 0 : .TanLth = 0 : .CrvLth = 0
                .PCx = .PIx : .PCy = .PIy : .PTx = .PIx : .PTy = .PIy
                If i = 0 OrElse i = n - 1 Then Continue For
                Dim bx, by, fx, fy As Double
                UnitDir(HorzAlign(i - 1), HorzAlign(i), bx, by)
                UnitDir(HorzAlign(i), HorzAlign(i + 1), fx, fy)
                Dim Cross As Double = bx * fy - by * fx
                Dim Theta As Double = Math.Atan2(Math.Abs(Cross), bx * fx + by * fy)
                .Delta = Theta * 180 / Math.PI
                If .Radius <= 0 Then Continue For
                .TanLth = .Radius * Math.Tan(Theta / 2)
                .CrvLth = .Radius * Theta
                .PCx = .PIx - .TanLth * bx : .PCy = .PIy - .TanLth * by
                .PTx = .PIx + .TanLth * fx : .PTy = .PIy + .TanLth * fy
                ' The centre lies inside the turn: left of the back tangent for a left turn.
                .CrvCntrX = .PCx - Math.Sign(Cross) * .Radius * by
                .CrvCntrY = .PCy + Math.Sign(Cross) * .Radius * bx
            End With
        Next

        If n = 0 Then Exit Sub
        With HorzAlign(0)
            .PIsta = HorzAlign.InitialStation : .PCsta = .PIsta : .PTsta = .PIsta
        End With
        For i As Integer = 1 To n - 1
            Dim Prev As IntersectPointClass = HorzAlign(i - 1)
            Prev.BasLinLth = Math.Sqrt((HorzAlign(i).PIx - Prev.PIx) ^ 2 + (HorzAlign(i).PIy - Prev.PIy) ^ 2)
            Prev.Run = Prev.BasLinLth - Prev.TanLth - HorzAlign(i).TanLth
            If Prev.Run <= -0.000005 Then TanLthViolation = True
            With HorzAlign(i)
                .PCsta = Prev.PTsta + Prev.Run
                .PIsta = .PCsta + .TanLth
                .PTsta = .PCsta + .CrvLth
            End With
        Next
    End Sub

    ''' <summary>
    ''' The point of the alignment at station Sta (AlignPt) and the point OffsetDist from it at right
    ''' angles to the alignment (OffsetPt), positive to the right looking ahead on station.
    ''' StaOnHorzAlign is False (and the points are left as they were) when Sta is off the alignment.
    ''' </summary>
    Public Sub LocateOffsetPtFromAlign(ByRef HorzAlign As AlignIntersectPoints, ByVal Sta As Object, ByVal OffsetDist As Double,
                                       ByRef AlignPtX As Double, ByRef AlignPtY As Double,
                                       ByRef OffsetPtX As Double, ByRef OffsetPtY As Double, ByRef StaOnHorzAlign As Boolean)
        Dim tx, ty As Double
        StaOnHorzAlign = PointAtStation(HorzAlign, StaToDbl(Sta), AlignPtX, AlignPtY, tx, ty)
        If Not StaOnHorzAlign Then Exit Sub
        OffsetPtX = AlignPtX + OffsetDist * ty
        OffsetPtY = AlignPtY - OffsetDist * tx
    End Sub

    ''' <summary>
    ''' Projects the point (PtX, PtY) at right angles onto the alignment: the foot (AlignPt) and its
    ''' station, on the tangent or arc nearest the point among those the foot falls on.
    ''' StaOnHorzAlign is False when the foot falls on none (before the start, after the end, or
    ''' outside an angle point).
    ''' </summary>
    Public Sub ProjectPtToAlignment(ByRef HorzAlign As AlignIntersectPoints, ByVal OffsetDist As Double, ByVal PtX As Double, ByVal PtY As Double,
                                    ByRef AlignPtX As Double, ByRef AlignPtY As Double, ByRef AlignStation As Double, ByRef StaOnHorzAlign As Boolean)
        Dim Best As Double = Double.MaxValue
        StaOnHorzAlign = False
        For i As Integer = 1 To HorzAlign.Count - 1
            Dim Prev As IntersectPointClass = HorzAlign(i - 1), Pt As IntersectPointClass = HorzAlign(i)
            ' Tangent from the previous PT to this PC.
            Dim fx, fy As Double
            UnitDir(Prev, Pt, fx, fy)
            Dim u As Double = (PtX - Prev.PTx) * fx + (PtY - Prev.PTy) * fy
            Dim Dist As Double = Math.Abs((PtX - Prev.PTx) * fy - (PtY - Prev.PTy) * fx)
            If u >= -Tol AndAlso u <= Prev.Run + Tol AndAlso Dist < Best Then
                Best = Dist : StaOnHorzAlign = True
                AlignPtX = Prev.PTx + u * fx : AlignPtY = Prev.PTy + u * fy : AlignStation = Prev.PTsta + u
            End If
            ' Arc of this PI's curve, swept from the PC in the direction of the turn.
            If i = HorzAlign.Count - 1 OrElse Pt.Radius <= 0 Then Continue For
            Dim ax As Double = Pt.PCx - Pt.CrvCntrX, ay As Double = Pt.PCy - Pt.CrvCntrY
            Dim qx As Double = PtX - Pt.CrvCntrX, qy As Double = PtY - Pt.CrvCntrY
            Dim Phi As Double = Math.Atan2(ax * qy - ay * qx, ax * qx + ay * qy) * TurnSign(Pt)
            Dim q As Double = Math.Sqrt(qx ^ 2 + qy ^ 2)
            Dist = Math.Abs(q - Pt.Radius)
            If Phi * Pt.Radius >= -Tol AndAlso Phi * Pt.Radius <= Pt.CrvLth + Tol AndAlso Dist < Best Then
                Best = Dist : StaOnHorzAlign = True
                AlignPtX = Pt.CrvCntrX + Pt.Radius * qx / q : AlignPtY = Pt.CrvCntrY + Pt.Radius * qy / q
                AlignStation = Pt.PCsta + Phi * Pt.Radius
            End If
        Next
    End Sub

    ''' <summary>The two points where a line meets a circle; P2 is the one nearer the line's start.</summary>
    Public Class CurveAndLineIntersectResult
        Public Property P1 As CoordsClass
        Public Property P2 As CoordsClass
    End Class

    ''' <summary>
    ''' Intersects the circle (CrvCenter, Radius) with the line through StartPt that points toward
    ''' the centre (away from it for a negative OffsetDist), turned Skew degrees counter-clockwise.
    ''' </summary>
    Public Function CurveAndLineIntersectPts(ByVal StartPt As CoordsClass, ByVal CrvCenter As CoordsClass, ByVal Radius As Double,
                                             ByVal OffsetDist As Double, ByVal Skew As Double) As CurveAndLineIntersectResult
        Dim wx As Double = StartPt.x - CrvCenter.x, wy As Double = StartPt.y - CrvCenter.y
        Dim w As Double = Math.Sqrt(wx ^ 2 + wy ^ 2)
        Dim Dir As Double = If(OffsetDist < 0, 1, -1)
        Dim Ang As Double = Skew * Math.PI / 180
        Dim dx As Double = Dir * (wx * Math.Cos(Ang) - wy * Math.Sin(Ang)) / w
        Dim dy As Double = Dir * (wx * Math.Sin(Ang) + wy * Math.Cos(Ang)) / w
        ' |StartPt + t d - CrvCenter| = Radius, that is t^2 + 2 (w.d) t + |w|^2 - Radius^2 = 0.
        Dim wd As Double = wx * dx + wy * dy
        Dim Root As Double = Math.Sqrt(wd ^ 2 - w ^ 2 + Radius ^ 2)
        Dim tNear As Double = If(Math.Abs(-wd - Root) < Math.Abs(-wd + Root), -wd - Root, -wd + Root)
        Dim tFar As Double = -2 * wd - tNear
        Return New CurveAndLineIntersectResult With {
            .P1 = New CoordsClass With {.x = StartPt.x + tFar * dx, .y = StartPt.y + tFar * dy},
            .P2 = New CoordsClass With {.x = StartPt.x + tNear * dx, .y = StartPt.y + tNear * dy}}
    End Function

    ''' <summary>The point of the alignment at station s and the unit direction of travel there.</summary>
    Private Function PointAtStation(HorzAlign As AlignIntersectPoints, s As Double,
                                    ByRef x As Double, ByRef y As Double, ByRef tx As Double, ByRef ty As Double) As Boolean
        Dim n As Integer = HorzAlign.Count
        If n < 2 OrElse s < HorzAlign(0).PIsta - Tol OrElse s > HorzAlign(n - 1).PIsta + Tol Then Return False
        For i As Integer = 1 To n - 1
            Dim Prev As IntersectPointClass = HorzAlign(i - 1), Pt As IntersectPointClass = HorzAlign(i)
            UnitDir(Prev, Pt, tx, ty)
            If s <= Pt.PCsta OrElse i = n - 1 Then
                x = Prev.PTx + (s - Prev.PTsta) * tx : y = Prev.PTy + (s - Prev.PTsta) * ty
                Return True
            ElseIf s <= Pt.PTsta Then
                Dim Phi As Double = (s - Pt.PCsta) / Pt.Radius * TurnSign(Pt)
                Dim c As Double = Math.Cos(Phi), sn As Double = Math.Sin(Phi)
                Dim ax As Double = Pt.PCx - Pt.CrvCntrX, ay As Double = Pt.PCy - Pt.CrvCntrY
                x = Pt.CrvCntrX + ax * c - ay * sn : y = Pt.CrvCntrY + ax * sn + ay * c
                Dim t0x As Double = tx
                tx = t0x * c - ty * sn : ty = t0x * sn + ty * c
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>+1 when the curve at Pt turns left (counter-clockwise), -1 when it turns right.</summary>
    Private Function TurnSign(Pt As IntersectPointClass) As Integer
        Dim bx As Double = Pt.PIx - Pt.PCx, by As Double = Pt.PIy - Pt.PCy
        Return Math.Sign(bx * (Pt.CrvCntrY - Pt.PCy) - by * (Pt.CrvCntrX - Pt.PCx))
    End Function

    Private Sub UnitDir(FromPt As IntersectPointClass, ToPt As IntersectPointClass, ByRef ux As Double, ByRef uy As Double)
        Dim L As Double = Math.Sqrt((ToPt.PIx - FromPt.PIx) ^ 2 + (ToPt.PIy - FromPt.PIy) ^ 2)
        ux = (ToPt.PIx - FromPt.PIx) / L
        uy = (ToPt.PIy - FromPt.PIy) / L
    End Sub

End Module
