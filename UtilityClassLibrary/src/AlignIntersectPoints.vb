''' <summary>
''' One PI of a horizontal alignment as read from the sheet (PIx, PIy, Radius; SpiralLth for a
''' spiral) and what the alignment calculation finds for it: deflection, tangent and curve lengths,
''' PC/PT (or BS/ES) points and stations, curve centre, and the base line and run that follow it.
''' </summary>
Public Class IntersectPointClass
    Public Property PIx As Double
    Public Property PIy As Double
    Public Property PIsta As Double
    Public Property Radius As Double
    Public Property SpiralLth As Double
    ''' <summary>A CurveTypeEnum.CurveType value.</summary>
    Public Property Curve As Integer
    ''' <summary>Deflection angle in degrees.</summary>
    Public Property Delta As Double
    Public Property TanLth As Double
    Public Property CrvLth As Double
    Public Property PCx As Double
    Public Property PCy As Double
    Public Property PCsta As Double
    Public Property PTx As Double
    Public Property PTy As Double
    Public Property PTsta As Double
    Public Property CrvCntrX As Double
    Public Property CrvCntrY As Double
    ''' <summary>Length of the base line from this PI to the next, and its bearing from north.</summary>
    Public Property BasLinLth As Double
    Public Property BasLinAng As Double
    ''' <summary>Tangent run from this PI's curve end to the next curve's start (negative when they overlap).</summary>
    Public Property Run As Double
    Public Property BSx As Double
    Public Property BSy As Double
    Public Property BSsta As Double
    Public Property ESx As Double
    Public Property ESy As Double
    Public Property ESsta As Double
    Public Property LT As Double
    Public Property ST As Double
End Class

''' <summary>
''' The PIs of an alignment in order (zero-based), with the station of the first PI.
''' </summary>
Public Class AlignIntersectPoints
    Inherits List(Of IntersectPointClass)

    Public Property InitialStation As Double
End Class
