Imports UtilityClassLibrary
Imports ID = UtilityClassLibrary.FindIntersectionClass.IntersectionResultsID

''' <summary>UtilityClassLibrary's public calls, as a caller makes them.</summary>
Public Class UtilityClassLibraryTests

    Private Shared Function P(x As Double, y As Double) As CoordsClass
        Return New CoordsClass With {.x = x, .y = y}
    End Function

    Private Shared Sub AssertResult(id As Integer, x As Double, y As Double, r As FindIntersectionClass.IntersectionResults)
        Assert.Equal(id, r.ID)
        Assert.Equal(x, r.PI.x, 9)
        Assert.Equal(y, r.PI.y, 9)
    End Sub

    <Fact>
    Public Sub LinesMeetWhereTheyCrossAndParallelOrSameLinesAreFlagged()
        Dim f As New FindIntersectionClass
        AssertResult(ID.LineAndLine.Intersect, 2, 2, f.LineAndLine(P(0, 0), P(1, 1), P(0, 4), P(1, -1)))
        Assert.Equal(ID.LineAndLine.Parallel, CType(f.LineAndLine(P(0, 0), P(1, 1), P(0, 4), P(2, 2)).ID, ID.LineAndLine))
        Assert.Equal(ID.LineAndLine.SameLine, CType(f.LineAndLine(P(0, 0), P(1, 1), P(3, 3), P(2, 2)).ID, ID.LineAndLine))
    End Sub

    <Fact>
    Public Sub SegmentsAreMetOnlyWithinTheirEnds()
        Dim f As New FindIntersectionClass
        ' The line y = 0 and the segment x = 5 from y = -1 to 1, then from y = 1 to 3 (missed; the
        ' point on its extension is still given).
        AssertResult(ID.LineAndSegment.PIOnSeg, 5, 0, f.LineAndSegment(P(0, 0), P(1, 0), P(5, -1), P(0, 2)))
        AssertResult(ID.LineAndSegment.PINotOnSeg, 5, 0, f.LineAndSegment(P(0, 0), P(1, 0), P(5, 1), P(0, 2)))
        ' Two diagonals of a 4 x 4 square cross at its centre; shortened to a quarter, the first
        ' reaches the crossing only when extended, and the second meets it; parallel sides never meet.
        AssertResult(ID.SegmentAndSegment.PIOnBothSegs, 2, 2, f.SegmentAndSegment(P(0, 0), P(4, 4), P(0, 4), P(4, -4)))
        AssertResult(ID.SegmentAndSegment.PIOnSeg1, 2, 2, f.SegmentAndSegment(P(0, 0), P(1, 1), P(0, 4), P(4, -4)))
        AssertResult(ID.SegmentAndSegment.PINotOnEitherSeg, 0, 0, f.SegmentAndSegment(P(0, 0), P(1, 1), P(0, 4), P(1, -1)))
        Assert.Equal(ID.SegmentAndSegment.ParallelAndIndependent, CType(f.SegmentAndSegment(P(0, 0), P(4, 0), P(0, 4), P(4, 0)).ID, ID.SegmentAndSegment))
    End Sub

    <Fact>
    Public Sub ARayMeetsASegmentAheadOfItNotBehind()
        Dim f As New FindIntersectionClass
        ' A ray from the origin along +x meets the segment x = 5 at any length of its direction vector.
        AssertResult(ID.RayAndSegment.PIOnSeg, 5, 0, f.RayAndSegment(P(0, 0), P(1, 0), P(5, -1), P(0, 2)))
        AssertResult(ID.RayAndSegment.PINotOnSeg, 0, 0, f.RayAndSegment(P(0, 0), P(-1, 0), P(5, -1), P(0, 2)))
        ' Passing beside the segment's end, or along it.
        Assert.Equal(ID.RayAndSegment.PINotOnSeg, CType(f.RayAndSegment(P(0, 2), P(1, 0), P(5, -1), P(0, 2)).ID, ID.RayAndSegment))
        Assert.Equal(ID.RayAndSegment.Parallel, CType(f.RayAndSegment(P(0, 0), P(0, 1), P(5, -1), P(0, 2)).ID, ID.RayAndSegment))
    End Sub

    <Fact>
    Public Sub NewtonPolynomialPassesThroughItsPointsAndGivesValueAndSlopeBetween()
        Dim np As New NewtonPolynomialClass(New List(Of Double) From {1, 2, 4}, New List(Of Double) From {2, 4, 10})
        ' p(x) = 2 + 2(x - 1) + (x - 1)(x - 2)/3, p'(x) = 2 + (2x - 3)/3.
        Assert.Equal(20 / 3, CDbl(np.IntrpltdOrdinate(3)), 9)
        Assert.Equal(3, np.IntrpltdSlope(3, 0.1), 9)
        Assert.Equal(New Double() {2, 4, 10}, {1.0, 2.0, 4.0}.Select(Function(x) Math.Round(CDbl(np.IntrpltdOrdinate(x)), 9)))
    End Sub

    <Fact>
    Public Sub SlopeIsTakenAtTheAbscissaAndWithinTwoStepsOfAnEndAtThatEnd()
        ' x squared through -2, -1, 1, 2.
        Dim np As New NewtonPolynomialClass(New List(Of Double) From {-2, -1, 1, 2}, New List(Of Double) From {4, 1, 1, 4})
        Assert.Equal(0.2, np.IntrpltdSlope(0.1, 0.1), 9)
        Assert.Equal(-4, np.IntrpltdSlope(-1.9, 0.1), 9)
        Assert.Equal(4, np.IntrpltdSlope(1.9, -0.1), 9)
    End Sub
End Class
