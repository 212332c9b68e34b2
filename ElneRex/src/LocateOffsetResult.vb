''' <summary>
''' One staking point: the station and offset asked for (with its IDs and skew), the offset point
''' found, and the alignment point and station that the offset point projects to.
''' </summary>
Public Class LocateOffsetResult
    Public Property StationID As Object
    Public Property Station As Object
    Public Property OffsetPtID As Object
    Public Property OffsetDist As Double
    Public Property Skew As Object
    Public Property OffsetPtX As Double
    Public Property OffsetPtY As Double
    Public Property AlignStation As Double
    Public Property AlignPtX As Double
    Public Property AlignPtY As Double
    Public Property ProjectedDist As Double
End Class

''' <summary>The staking points in the order of the station table (zero-based).</summary>
Public Class LocateOffsetResultsCollection
    Inherits List(Of LocateOffsetResult)
End Class
