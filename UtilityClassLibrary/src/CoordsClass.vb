''' <summary>A point (or a direction) in plan: x east, y north.</summary>
Public Class CoordsClass
    Public Property x As Double
    Public Property y As Double
End Class
