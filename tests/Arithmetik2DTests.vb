Imports Xunit
Imports VALRETIA_Arithmetik2D

''' <summary>
''' The geometry rules that the round tangent tool (005) and the weld seam tool (007) rest on.
''' </summary>
Public Class Arithmetik2DTests

    ''' <summary>
    ''' Point2 is filled field by field on a declared variable, so the tests can write points inline
    ''' as P2(x, y).
    ''' </summary>
    Private Function P2(ByVal x As Double, ByVal y As Double) As Point2
        Dim p As Point2
        p.x = x
        p.y = y
        Return p
    End Function

    <Fact>
    Public Sub CrossingLinesIntersect()
        Dim p As Point2
        Dim l1 As Line2 = V2LineThroughTwoPoints(P2(0, 0), P2(2, 2))
        Dim l2 As Line2 = V2LineThroughTwoPoints(P2(0, 4), P2(4, 0))
        ' The line y = x and the line through (0,4) and (4,0) meet at (2,2); the result is
        ' compared to 12 decimal places to allow for rounding.
        Assert.True(V2PointOfIntersectionLineLine(l1, l2, p))
        Assert.Equal(2, p.x, 12)
        Assert.Equal(2, p.y, 12)
    End Sub

    <Fact>
    Public Sub ParallelLinesHaveNoIntersection()
        ' p starts at (7,7) so the last assert can show that a failed intersection leaves it
        ' unchanged.
        Dim p As Point2 = P2(7, 7)
        Dim l1 As Line2 = V2LineThroughTwoPoints(P2(0, 0), P2(1, 1))
        ' The first pair is parallel and one unit apart, and the second lies on the same line;
        ' both count as no intersection.
        Assert.False(V2PointOfIntersectionLineLine(l1, V2LineThroughTwoPoints(P2(0, 1), P2(3, 4)), p))
        Assert.False(V2PointOfIntersectionLineLine(l1, V2LineThroughTwoPoints(P2(2, 2), P2(5, 5)), p))
        Assert.Equal(7, p.x)
    End Sub

    <Fact>
    Public Sub ParameterCodesOnBeyondStartBeyondEnd()
        Dim a As Point2 = P2(1, 1)
        Dim b As Point2 = P2(3, 1)
        Assert.Equal(0.5, V2ParameterOfPointOnLineFromPointToPoint(P2(2, 1), a, b), 12)
        Assert.Equal(0, V2ParameterOfPointOnLineFromPointToPoint(a, a, b))
        Assert.Equal(1, V2ParameterOfPointOnLineFromPointToPoint(b, a, b))
        ' A point before the start gives exactly -1, while a point beyond the end, checked next,
        ' gives another negative value, so the two cases stay apart.
        Assert.Equal(-1, V2ParameterOfPointOnLineFromPointToPoint(P2(0, 1), a, b))
        Dim dBeyondEnd As Double = V2ParameterOfPointOnLineFromPointToPoint(P2(4, 1), a, b)
        Assert.True(dBeyondEnd < 0)
        Assert.NotEqual(-1, dBeyondEnd)
    End Sub

    <Fact>
    Public Sub RoundedIntersectionAtSegmentEndCountsAsOnSegment()
        ' Both segments end at c. The computed intersection misses c in the last digits: raw
        ' parameters 1 + 7e-16 on the first and -7e-16 on the second segment.
        Dim a1 As Point2 = P2(0.764, 0.255)
        Dim c As Point2 = P2(0.134, 0.847)
        Dim b2 As Point2 = P2(0.495, 0.449)
        Dim p As Point2
        Assert.True(V2PointOfIntersectionLineLine(V2LineThroughTwoPoints(a1, c), V2LineThroughTwoPoints(b2, c), p))
        ' The parameters come back as exactly 1 and 0, not 1 + 7e-16 and -7e-16, so the shared end
        ' point counts as on both segments.
        Assert.Equal(1, V2ParameterOfPointOnLineFromPointToPoint(p, a1, c))
        Assert.Equal(0, V2ParameterOfPointOnLineFromPointToPoint(p, c, b2))
    End Sub

    <Fact>
    Public Sub LineAngleIsCounterClockwiseInAllQuadrants()
        Dim o As New cls2DArithmetik.Point2D(1, 1)
        Assert.Equal(0, o.LineAngle(New cls2DArithmetik.Point2D(2, 1)), 12)
        Assert.Equal(Math.PI / 4, o.LineAngle(New cls2DArithmetik.Point2D(2, 2)), 12)
        Assert.Equal(3 * Math.PI / 4, o.LineAngle(New cls2DArithmetik.Point2D(0, 2)), 12)
        ' Angles run from 0 up to just below 2π, so the direction down and to the left gives 5π/4,
        ' not -3π/4.
        Assert.Equal(5 * Math.PI / 4, o.LineAngle(New cls2DArithmetik.Point2D(0, 0)), 12)
        Assert.Equal(7 * Math.PI / 4, o.LineAngle(New cls2DArithmetik.Point2D(2, 0)), 12)
    End Sub

    <Fact>
    Public Sub RotatePointTurnsCounterClockwiseAndLeavesPointUnchanged()
        Dim p As New cls2DArithmetik.Point2D(2, 0)
        ' Rotation is about the origin: (2,0) turned by π/2 gives (0,2), returned as a new point
        ' while p keeps its coordinates.
        Dim r As cls2DArithmetik.Point2D = p.RotatePoint(Math.PI / 2)
        Assert.Equal(0, r.x, 12)
        Assert.Equal(2, r.y, 12)
        Assert.Equal(2, p.x)
        Assert.Equal(0, p.y)
    End Sub

    <Fact>
    Public Sub PerpendicularPointsLeftAndNormalizeGivesUnitLength()
        Dim v As New cls2DArithmetik.Point2D(3, 4)
        ' The Perpendicular of (3,4) is (-4,3), the left normal; dividing by its length 5 gives
        ' (-0.8, 0.6).
        Dim n As cls2DArithmetik.Point2D = v.Perpendicular.Normalize
        Assert.Equal(-0.8, n.x, 12)
        Assert.Equal(0.6, n.y, 12)
        Assert.Equal(3, v.x)
        Assert.Equal(4, v.y)
        ' A zero vector stays (0,0) on Normalize.
        Dim z As cls2DArithmetik.Point2D = New cls2DArithmetik.Point2D(0, 0).Normalize
        Assert.Equal(0, z.x)
        Assert.Equal(0, z.y)
    End Sub

    <Fact>
    Public Sub PointPositonToVectorAngleSidesAndBand()
        Dim s As New cls2DArithmetik.Point2D(1, 1)
        Dim e As New cls2DArithmetik.Point2D(3, 3)
        Dim dAngle As Double = s.LineAngle(e)
        Dim l As New cls2DArithmetik.Line2D(s, e)
        ' Side 1 is the side Perpendicular points to (left of the direction), side 2 the other.
        Dim pLeft As cls2DArithmetik.Point2D = s + l.pV.Perpendicular * 0.5
        Dim pRight As cls2DArithmetik.Point2D = s + l.pV.Perpendicular * -0.5
        Assert.Equal(1, s.PointPositonToVectorAngle(pLeft, dAngle, 0.1))
        Assert.Equal(2, s.PointPositonToVectorAngle(pRight, dAngle, 0.1))
        ' l.pV has length 1, so this point lies 0.05 from the line, inside the 0.1 band, which
        ' gives 3; pLeft lies 0.5 away.
        Assert.Equal(3, s.PointPositonToVectorAngle(s + l.pV.Perpendicular * 0.05, dAngle, 0.1))
        ' Seen from e with the reversed angle, the same point lies on side 2.
        Assert.Equal(2, e.PointPositonToVectorAngle(pLeft, e.LineAngle(s), 0.1))
    End Sub

    <Fact>
    Public Sub PointPositionToCircleSidesAndBand()
        Dim c As New cls2DArithmetik.Point2D(1, 1)
        Assert.Equal(1, c.PointPositionToCircle(New cls2DArithmetik.Point2D(1.5, 1), 1, 0.1))
        Assert.Equal(2, c.PointPositionToCircle(New cls2DArithmetik.Point2D(1, 2.5), 1, 0.1))
        ' (1.95,1) and, next, (1,-0.05) are 0.95 and 1.05 from the centre, both 0.05 from the
        ' radius-1 circle, so both fall in the band.
        Assert.Equal(3, c.PointPositionToCircle(New cls2DArithmetik.Point2D(1.95, 1), 1, 0.1))
        Assert.Equal(3, c.PointPositionToCircle(New cls2DArithmetik.Point2D(1, -0.05), 1, 0.1))
    End Sub

    <Fact>
    Public Sub Line2DNearestPointIsFootOfPerpendicular()
        Dim l As New cls2DArithmetik.Line2D(New cls2DArithmetik.Point2D(0, 0), New cls2DArithmetik.Point2D(4, 4))
        Dim f As cls2DArithmetik.Point2D = l.PointOnLineNearestPoint(New cls2DArithmetik.Point2D(2, 0))
        Assert.Equal(1, f.x, 12)
        Assert.Equal(1, f.y, 12)
        ' (-3,-1) projects to (-2,-2), outside the two defining points, so the line is not clipped
        ' to a segment.
        f = l.PointOnLineNearestPoint(New cls2DArithmetik.Point2D(-3, -1))
        Assert.Equal(-2, f.x, 12)
        Assert.Equal(-2, f.y, 12)
        ' The direction through two points has length 1.
        Assert.Equal(1, Math.Sqrt(l.pV.x * l.pV.x + l.pV.y * l.pV.y), 12)
    End Sub

    <Fact>
    Public Sub SetExplicitStoresCopies()
        Dim p As New cls2DArithmetik.Point2D(1, 2)
        Dim v As New cls2DArithmetik.Point2D(0, 1)
        Dim l As New cls2DArithmetik.Line2D
        l.SetExplicit(p, v)
        ' Changing the originals after SetExplicit must not reach l.pU or l.pV.
        p.x = 9
        v.y = 9
        Assert.Equal(1, l.pU.x)
        Assert.Equal(1, l.pV.y)
    End Sub

End Class
