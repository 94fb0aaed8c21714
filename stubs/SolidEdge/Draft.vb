' Stand-in for the CAD host's draft interop (SolidEdgeDraft): the draft document, its sheets and
' drawing views, as plain in-memory objects.
Namespace SolidEdgeDraft_VALRETIA

    ''' <summary>A draft with its line styles and one active sheet.</summary>
    Public Class DraftDocument
        Inherits SolidEdgeFramework_VALRETIA.SolidEdgeDocument

        Public ReadOnly Property LinearStyles As New SolidEdgeFramework_VALRETIA.LinearStyles
        Public Property ActiveSheet As Sheet

        Public Sub New()
            ActiveSheet = New Sheet With {.Document = Me}
        End Sub
    End Class

    ''' <summary>
    ''' A sheet holds the lines and relations added to it. Lines added take the active line style
    ''' of the sheet's Document. Activate makes it the document's active sheet.
    ''' </summary>
    Public Class Sheet
        Public Property Name As String = ""
        Public Property Document As DraftDocument
        Public ReadOnly Property Lines2d As New SolidEdgeFrameworkSupport_VALRETIA.Lines2d(Me)
        Public ReadOnly Property Relations2d As New SolidEdgeFrameworkSupport_VALRETIA.Relations2d

        Public Sub Activate()
            If Document IsNot Nothing Then Document.ActiveSheet = Me
        End Sub
    End Class

    ''' <summary>A drawing view with its own sheet; Update counts the updates.</summary>
    Public Class DrawingView
        Public Property Name As String = ""
        Public Property Sheet As New Sheet
        Public Property UpdateCount As Integer

        Public Sub Update()
            UpdateCount += 1
        End Sub
    End Class

    ''' <summary>A line of a drawing view, reached by a pick through its Reference.</summary>
    Public Class DVLine2d
        Public Property Name As String = ""
        Public Property Reference As SolidEdgeFramework_VALRETIA.Reference
        Public ReadOnly Property Type As SolidEdgeFramework_VALRETIA.ObjectType = SolidEdgeFramework_VALRETIA.ObjectType.igDVLine2d
        Private ReadOnly m_Points() As Double

        Public Sub New(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double)
            m_Points = {x1, y1, x2, y2}
        End Sub

        Public Sub GetStartPoint(ByRef x As Double, ByRef y As Double)
            x = m_Points(0)
            y = m_Points(1)
        End Sub

        Public Sub GetEndPoint(ByRef x As Double, ByRef y As Double)
            x = m_Points(2)
            y = m_Points(3)
        End Sub
    End Class

End Namespace
