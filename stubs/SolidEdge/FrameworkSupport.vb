' Stand-in for the CAD host's 2D geometry interop (SolidEdgeFrameworkSupport): lines and relations
' on a sheet, as plain in-memory objects.
Namespace SolidEdgeFrameworkSupport_VALRETIA

    ''' <summary>A 2D line; Style is the name of the line style it was drawn in.</summary>
    Public Class Line2d
        Public Property Name As String = ""
        Public Property Style As String = ""
        Public ReadOnly Property Type As SolidEdgeFramework_VALRETIA.ObjectType = SolidEdgeFramework_VALRETIA.ObjectType.igLine2d
        Private ReadOnly m_Points(3) As Double

        Public Sub GetStartPoint(ByRef x As Double, ByRef y As Double)
            x = m_Points(0)
            y = m_Points(1)
        End Sub

        Public Sub GetEndPoint(ByRef x As Double, ByRef y As Double)
            x = m_Points(2)
            y = m_Points(3)
        End Sub

        Public Sub SetStartPoint(ByVal x As Double, ByVal y As Double)
            m_Points(0) = x
            m_Points(1) = y
        End Sub

        Public Sub SetEndPoint(ByVal x As Double, ByVal y As Double)
            m_Points(2) = x
            m_Points(3) = y
        End Sub
    End Class

    ''' <summary>The lines of one sheet, in the order they were added.</summary>
    Public Class Lines2d
        Public ReadOnly Property Items As New List(Of Line2d)
        Private ReadOnly m_Sheet As SolidEdgeDraft_VALRETIA.Sheet

        Public Sub New(ByVal Sheet As SolidEdgeDraft_VALRETIA.Sheet)
            m_Sheet = Sheet
        End Sub

        Public Function AddBy2Points(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double) As Line2d
            Dim Line As New Line2d With {.Name = "Line2d_" & (Items.Count + 1)}
            Line.SetStartPoint(x1, y1)
            Line.SetEndPoint(x2, y2)
            If m_Sheet.Document IsNot Nothing Then Line.Style = m_Sheet.Document.LinearStyles.Active
            Items.Add(Line)
            Return Line
        End Function
    End Class

    ''' <summary>A relation: Kind "Keypoint" (with both keypoint indexes) or "Colinear".</summary>
    Public Class Relation2d
        Public Property Kind As String = ""
        Public Property Object1 As Object
        Public Property KeyPoint1 As Integer
        Public Property Object2 As Object
        Public Property KeyPoint2 As Integer
    End Class

    ''' <summary>The relations of one sheet, in the order they were added.</summary>
    Public Class Relations2d
        Public ReadOnly Property Items As New List(Of Relation2d)

        Public Function AddKeypoint(ByVal Object1 As Object, ByVal KeyPoint1 As Integer, ByVal Object2 As Object, ByVal KeyPoint2 As Integer) As Relation2d
            Items.Add(New Relation2d With {.Kind = "Keypoint", .Object1 = Object1, .KeyPoint1 = KeyPoint1, .Object2 = Object2, .KeyPoint2 = KeyPoint2})
            Return Items(Items.Count - 1)
        End Function

        Public Function AddColinear(ByVal Object1 As Object, ByVal Object2 As Object) As Relation2d
            Items.Add(New Relation2d With {.Kind = "Colinear", .Object1 = Object1, .Object2 = Object2})
            Return Items(Items.Count - 1)
        End Function
    End Class

End Namespace
