''' <summary>
''' The 2D geometry that the weld seam tool (007) calls: points and lines as classes, nested in
''' cls2DArithmetik so that Line2D does not clash with the host's Line2d. Angles are in radians,
''' counter-clockwise from the x axis.
''' </summary>
Namespace VALRETIA_Arithmetik2D

    Public Class cls2DArithmetik

        ''' <summary>
        ''' A point or a vector. The fields are passed ByRef to the host. Every function returns a
        ''' new point and leaves this one unchanged; only Copy changes it.
        ''' </summary>
        Public Class Point2D
            Public x As Double
            Public y As Double

            Public Sub New()
            End Sub

            Public Sub New(ByVal dX As Double, ByVal dY As Double)
                x = dX
                y = dY
            End Sub

            Public Sub New(ByVal p As Point2D)
                x = p.x
                y = p.y
            End Sub

            ''' <summary>
            ''' Takes over the coordinates of p.
            ''' </summary>
            Public Sub Copy(ByVal p As Point2D)
                x = p.x
                y = p.y
            End Sub

            ''' <summary>
            ''' Angle of the direction from this point to p, 0 to below 2 pi, counter-clockwise from
            ''' the x axis. Equal points give 0.
            ''' </summary>
            Public Function LineAngle(ByVal p As Point2D) As Double
                Dim dAngle As Double
                dAngle = Math.Atan2(p.y - y, p.x - x)
                If dAngle < 0 Then dAngle = dAngle + 2 * Math.PI
                Return dAngle
            End Function

            ''' <summary>
            ''' The point at the fraction t of the way from this point to p (0 gives this point,
            ''' 1 gives p).
            ''' </summary>
            Public Function LinearInterpolatedVector(ByVal p As Point2D, ByVal t As Double) As Point2D
                Return New Point2D(x + (p.x - x) * t, y + (p.y - y) * t)
            End Function

            ''' <summary>
            ''' The vector turned by 90 degrees counter-clockwise, i.e. to the left of its direction.
            ''' </summary>
            Public Function Perpendicular() As Point2D
                Return New Point2D(-y, x)
            End Function

            ''' <summary>
            ''' The vector with length 1. The zero vector stays zero.
            ''' </summary>
            Public Function Normalize() As Point2D
                Dim dLen As Double = Math.Sqrt(x * x + y * y)
                If dLen = 0 Then Return New Point2D(0, 0)
                Return New Point2D(x / dLen, y / dLen)
            End Function

            ''' <summary>
            ''' The point turned about the origin by dAngle, counter-clockwise.
            ''' </summary>
            Public Function RotatePoint(ByVal dAngle As Double) As Point2D
                Dim dSin As Double = Math.Sin(dAngle)
                Dim dCos As Double = Math.Cos(dAngle)
                Return New Point2D(x * dCos - y * dSin, x * dSin + y * dCos)
            End Function

            Public Function DistanceBetweenPoints(ByVal p As Point2D) As Double
                Return Math.Sqrt((p.x - x) * (p.x - x) + (p.y - y) * (p.y - y))
            End Function

            ''' <summary>
            ''' Side of p against the line through this point in the direction dAngle: 1 on the
            ''' left (counter-clockwise, the side Perpendicular points to), 2 on the right, 3 when p
            ''' is no further than dBand from the line.
            ''' </summary>
            Public Function PointPositonToVectorAngle(ByVal p As Point2D, ByVal dAngle As Double, ByVal dBand As Double) As Short
                Dim dDistance As Double
                ' Signed distance: cross product of the unit direction and the vector to p.
                dDistance = Math.Cos(dAngle) * (p.y - y) - Math.Sin(dAngle) * (p.x - x)
                If Math.Abs(dDistance) <= dBand Then Return 3
                If dDistance > 0 Then Return 1
                Return 2
            End Function

            ''' <summary>
            ''' Side of p against the circle round this point with dRadius: 1 inside, 2 outside, 3
            ''' when p is no further than dBand from the circle.
            ''' </summary>
            Public Function PointPositionToCircle(ByVal p As Point2D, ByVal dRadius As Double, ByVal dBand As Double) As Short
                Dim dDistance As Double
                dDistance = DistanceBetweenPoints(p) - dRadius
                If Math.Abs(dDistance) <= dBand Then Return 3
                If dDistance < 0 Then Return 1
                Return 2
            End Function

            Public Shared Operator +(ByVal p1 As Point2D, ByVal p2 As Point2D) As Point2D
                Return New Point2D(p1.x + p2.x, p1.y + p2.y)
            End Operator

            Public Shared Operator *(ByVal p As Point2D, ByVal d As Double) As Point2D
                Return New Point2D(p.x * d, p.y * d)
            End Operator
        End Class

        ''' <summary>
        ''' Infinite line X = pU + t * pV.
        ''' </summary>
        Public Class Line2D
            Public pU As New Point2D
            Public pV As New Point2D

            Public Sub New()
            End Sub

            Public Sub New(ByVal p1 As Point2D, ByVal p2 As Point2D)
                ThroughTwoPoints(p1, p2)
            End Sub

            ''' <summary>
            ''' pU becomes a copy of p1 and pV the unit vector from p1 to p2 (zero when the points
            ''' are equal), so t is the distance from p1.
            ''' </summary>
            Public Sub ThroughTwoPoints(ByVal p1 As Point2D, ByVal p2 As Point2D)
                pU = New Point2D(p1)
                pV = New Point2D(p2.x - p1.x, p2.y - p1.y).Normalize
            End Sub

            ''' <summary>
            ''' Stores copies of the point and the direction as given.
            ''' </summary>
            Public Sub SetExplicit(ByVal p As Point2D, ByVal v As Point2D)
                pU = New Point2D(p)
                pV = New Point2D(v)
            End Sub

            ''' <summary>
            ''' The foot of the perpendicular from p onto the line. A zero direction gives pU.
            ''' </summary>
            Public Function PointOnLineNearestPoint(ByVal p As Point2D) As Point2D
                Dim dLen2 As Double
                Dim t As Double
                dLen2 = pV.x * pV.x + pV.y * pV.y
                If dLen2 = 0 Then Return New Point2D(pU)
                t = ((p.x - pU.x) * pV.x + (p.y - pU.y) * pV.y) / dLen2
                Return New Point2D(pU.x + t * pV.x, pU.y + t * pV.y)
            End Function
        End Class

    End Class

    ''' <summary>
    ''' Created by the weld seam form on an edge pick; no member of it is called.
    ''' </summary>
    Public Class PointOperations
    End Class

End Namespace
