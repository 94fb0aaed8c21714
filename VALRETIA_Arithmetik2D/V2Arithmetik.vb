''' <summary>
''' The plain 2D geometry that the round tangent tool (005) calls without a class name: points and
''' infinite lines as structures, and module functions on them.
''' </summary>
Namespace VALRETIA_Arithmetik2D

    Public Module V2Arithmetik

        ''' <summary>
        ''' Parameters within this distance of 0 or 1 count as the segment's end, so that the
        ''' rounding of a computed intersection does not change the answer.
        ''' </summary>
        Public Const V2_TOLERANCE As Double = 0.000000001

        Public Structure Point2
            Public x As Double
            Public y As Double
        End Structure

        ''' <summary>
        ''' Infinite line X = pU + t * pV.
        ''' </summary>
        Public Structure Line2
            Public pU As Point2
            Public pV As Point2
        End Structure

        ''' <summary>
        ''' Line through p1 with direction p2 - p1. Two equal points give a zero direction, which
        ''' V2PointOfIntersectionLineLine treats as parallel.
        ''' </summary>
        Public Function V2LineThroughTwoPoints(ByVal p1 As Point2, ByVal p2 As Point2) As Line2
            Dim l As Line2
            l.pU = p1
            l.pV.x = p2.x - p1.x
            l.pV.y = p2.y - p1.y
            Return l
        End Function

        ''' <summary>
        ''' Sets p to the intersection of both lines and returns True. Returns False, with p
        ''' unchanged, for parallel (or identical) lines.
        ''' </summary>
        Public Function V2PointOfIntersectionLineLine(ByVal l1 As Line2, ByVal l2 As Line2, ByRef p As Point2) As Boolean
            Dim dDet As Double
            Dim dLen As Double
            Dim t As Double

            dDet = l1.pV.x * l2.pV.y - l1.pV.y * l2.pV.x
            dLen = Math.Sqrt(l1.pV.x * l1.pV.x + l1.pV.y * l1.pV.y) * Math.Sqrt(l2.pV.x * l2.pV.x + l2.pV.y * l2.pV.y)
            ' The determinant is the sine of the angle between the lines times both lengths.
            If dLen = 0 OrElse Math.Abs(dDet) <= V2_TOLERANCE * dLen Then
                Return False
            End If

            t = ((l2.pU.x - l1.pU.x) * l2.pV.y - (l2.pU.y - l1.pU.y) * l2.pV.x) / dDet
            p.x = l1.pU.x + t * l1.pV.x
            p.y = l1.pU.y + t * l1.pV.y
            Return True
        End Function

        ''' <summary>
        ''' Where p (a point on the line through a and b) lies: 0 to 1 on the segment from a to b,
        ''' exactly -1 beyond a, -2 beyond b. Parameters within V2_TOLERANCE of the ends count as
        ''' on the segment.
        ''' </summary>
        Public Function V2ParameterOfPointOnLineFromPointToPoint(ByVal p As Point2, ByVal a As Point2, ByVal b As Point2) As Double
            Dim dLen2 As Double
            Dim t As Double

            dLen2 = (b.x - a.x) * (b.x - a.x) + (b.y - a.y) * (b.y - a.y)
            If dLen2 = 0 Then
                If p.x = a.x And p.y = a.y Then Return 0
                Return -1
            End If

            t = ((p.x - a.x) * (b.x - a.x) + (p.y - a.y) * (b.y - a.y)) / dLen2
            If t < -V2_TOLERANCE Then
                Return -1
            ElseIf t > 1 + V2_TOLERANCE Then
                Return -2
            ElseIf t < 0 Then
                Return 0
            ElseIf t > 1 Then
                Return 1
            End If
            Return t
        End Function

    End Module

End Namespace
