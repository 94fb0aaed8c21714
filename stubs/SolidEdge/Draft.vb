' Stand-in for the CAD host's draft interop (SolidEdgeDraft): draft documents, sheets, their 2D
' elements, groups, layers, text boxes and dimensions, relations and drawing views, held in memory so that a tool's result can be read back.
Imports SolidEdgeConstants_VALRETIA

Namespace SolidEdgeDraft_VALRETIA

    Public Class DraftDocument
        Inherits SolidEdgeFramework_VALRETIA.SolidEdgeDocument
        Public Property Application As SolidEdgeFramework_VALRETIA.Application
        Public ReadOnly Property LinearStyles As New SolidEdgeFramework_VALRETIA.LinearStyles
        Public Property UnitsOfMeasure As New SolidEdgeFramework_VALRETIA.UnitsOfMeasure
        Public Property ActiveSheet As Sheet = New Sheet With {.Document = Me}
    End Class

    ''' <summary>
    ''' A sheet (A4 upright unless set), or a drawing view's own sheet, with one layer "Default",
    ''' active. New elements take the document's active linear style, as in the host.
    ''' </summary>
    Public Class Sheet
        Public Property Document As DraftDocument
        Public ReadOnly Property Lines2d As New SolidEdgeFrameworkSupport_VALRETIA.Lines2d With {.Parent = Me}
        Public ReadOnly Property Arcs2d As New Arcs2d With {.Parent = Me}
        Public ReadOnly Property Circles2d As New Circles2d With {.Parent = Me}
        Public ReadOnly Property Groups As New Groups
        Public Property Name As String = ""
        Public Property Layers As New SolidEdgeFramework_VALRETIA.Layers
        Public Property TextBoxes As New SolidEdgeFrameworkSupport_VALRETIA.TextBoxes
        Public Property Dimensions As New SolidEdgeFrameworkSupport_VALRETIA.Dimensions
        Public Property SheetSetup As New SheetSetup
        Public Property Background As Sheet

        Public ReadOnly Property Relations2d As New SolidEdgeFrameworkSupport_VALRETIA.Relations2d

        Public Sub New()
            Layers.Sheet = Me
            Layers.Add("Default")
            TextBoxes.Layers = Layers
        End Sub

        ''' <summary>Makes it the document's active sheet.</summary>
        Public Sub Activate()
            If Document IsNot Nothing Then Document.ActiveSheet = Me
        End Sub

        Public ReadOnly Property Application As SolidEdgeFramework_VALRETIA.Application
            Get
                Return Document?.Application
            End Get
        End Property

        ''' <summary>The style a new element gets: the active linear style of the document.</summary>
        Public Function NewStyle() As GeometryStyle2d
            Return New GeometryStyle2d With {.LinearStyle = If(Document Is Nothing, "", Document.LinearStyles.Active)}
        End Function
    End Class

    Public Class GeometryStyle2d
        Public Property LinearColor As Integer
        Public Property Width As Double
        ''' <summary>The name of the linear style the element was drawn in.</summary>
        Public Property LinearStyle As String = ""
    End Class

    ''' <summary>AddByCenterStartEnd draws counter-clockwise from the start point to the end point.</summary>
    Public Class Arcs2d
        Inherits List(Of Arc2d)
        Public Property Parent As Sheet

        Public Function AddByCenterStartEnd(ByVal xCenter As Double, ByVal yCenter As Double, ByVal xStart As Double, ByVal yStart As Double, ByVal xEnd As Double, ByVal yEnd As Double) As Arc2d
            Dim dStart As Double = Math.Atan2(yStart - yCenter, xStart - xCenter)
            Dim dSweep As Double = Math.Atan2(yEnd - yCenter, xEnd - xCenter) - dStart
            If dStart < 0 Then dStart += 2 * Math.PI
            If dSweep <= 0 Then dSweep += 2 * Math.PI
            Dim Arc As New Arc2d With {.Parent = Parent, .CenterX = xCenter, .CenterY = yCenter, .StartAngle = dStart, .SweepAngle = dSweep,
                .Radius = Math.Sqrt((xStart - xCenter) * (xStart - xCenter) + (yStart - yCenter) * (yStart - yCenter)), .Style = Parent.NewStyle()}
            Add(Arc)
            Return Arc
        End Function
    End Class

    ''' <summary>Orientation 1 runs counter-clockwise from StartAngle, 0 clockwise; angles in radians.</summary>
    Public Class Arc2d
        Public Property Parent As Sheet
        Public Property Style As GeometryStyle2d = New GeometryStyle2d
        Public Property CenterX As Double
        Public Property CenterY As Double
        Public Property Radius As Double
        Public Property StartAngle As Double
        Public Property SweepAngle As Double
        Public Property Orientation As Integer = 1

        Public Overridable ReadOnly Property Type As ObjectType
            Get
                Return ObjectType.igArc2d
            End Get
        End Property

        Public Sub GetCenterPoint(ByRef x As Double, ByRef y As Double)
            x = CenterX
            y = CenterY
        End Sub

        Public Sub GetStartPoint(ByRef x As Double, ByRef y As Double)
            x = CenterX + Radius * Math.Cos(StartAngle)
            y = CenterY + Radius * Math.Sin(StartAngle)
        End Sub

        Public Sub GetEndPoint(ByRef x As Double, ByRef y As Double)
            Dim dEnd As Double = If(Orientation = 0, StartAngle - SweepAngle, StartAngle + SweepAngle)
            x = CenterX + Radius * Math.Cos(dEnd)
            y = CenterY + Radius * Math.Sin(dEnd)
        End Sub

        Public Sub Delete()
            Parent.Arcs2d.Remove(Me)
        End Sub
    End Class

    Public Class Circles2d
        Inherits List(Of Circle2d)
        Public Property Parent As Sheet

        Public Function AddByCenterRadius(ByVal x As Double, ByVal y As Double, ByVal Radius As Double) As Circle2d
            Dim Circle As New Circle2d With {.Parent = Parent, .CenterX = x, .CenterY = y, .Radius = Radius, .Style = Parent.NewStyle()}
            Add(Circle)
            Return Circle
        End Function
    End Class

    Public Class Circle2d
        Public Property Parent As Sheet
        Public Property Style As GeometryStyle2d = New GeometryStyle2d
        Public Property CenterX As Double
        Public Property CenterY As Double
        Public Property Radius As Double

        Public Overridable ReadOnly Property Type As ObjectType
            Get
                Return ObjectType.igCircle2d
            End Get
        End Property

        Public ReadOnly Property Circumference As Double
            Get
                Return 2 * Math.PI * Radius
            End Get
        End Property

        Public Sub GetCenterPoint(ByRef x As Double, ByRef y As Double)
            x = CenterX
            y = CenterY
        End Sub

        Public Sub Delete()
            Parent.Circles2d.Remove(Me)
        End Sub
    End Class

    Public Class Groups
        Inherits List(Of Group)

        Public Overloads Function Add() As Group
            Dim NewGroup As New Group
            Add(NewGroup)
            Return NewGroup
        End Function
    End Class

    ''' <summary>AddToGroup takes an array of elements, as the host does; anything else fails.</summary>
    Public Class Group
        Public ReadOnly Property Items As New List(Of Object)
        Public Property UserDefinedName As String = ""

        Public Sub AddToGroup(ByVal NumberOfObjects As Integer, ByRef Objects As Object)
            For i = 0 To NumberOfObjects - 1
                Items.Add(DirectCast(Objects, Array).GetValue(i))
            Next
        End Sub
    End Class

    ''' <summary>
    ''' A drawing view on the sheet Parent. Its elements live on its own Sheet in view space; a view
    ''' point p lies on the sheet at Origin + p * ScaleFactor.
    ''' </summary>
    ''' <summary>A drawing view with its own sheet; Update counts the updates.</summary>
    Public Class DrawingView
        Public Property Name As String = ""
        Public Property UpdateCount As Integer
        Public Property Parent As Sheet
        Public Property Sheet As Sheet = New Sheet
        Public Property ScaleFactor As Double = 1
        Public Property OriginX As Double
        Public Property OriginY As Double

        Public Sub SheetToView(ByVal xSheet As Double, ByVal ySheet As Double, ByRef xView As Double, ByRef yView As Double)
            xView = (xSheet - OriginX) / ScaleFactor
            yView = (ySheet - OriginY) / ScaleFactor
        End Sub

        Public Sub ViewToSheet(ByVal xView As Double, ByVal yView As Double, ByRef xSheet As Double, ByRef ySheet As Double)
            xSheet = OriginX + xView * ScaleFactor
            ySheet = OriginY + yView * ScaleFactor
        End Sub

        Public Sub Update()
            UpdateCount += 1
        End Sub
    End Class

    ''' <summary>A line of a drawing view; a highlight reaches it through its Reference.</summary>
    Public Class DVLine2d
        Inherits SolidEdgeFrameworkSupport_VALRETIA.Line2d
        Public Property Reference As SolidEdgeFramework_VALRETIA.Reference
        Public Overrides ReadOnly Property Type As ObjectType
            Get
                Return ObjectType.igDVLine2d
            End Get
        End Property
    End Class

    Public Class DVArc2d
        Inherits Arc2d
        Public Overrides ReadOnly Property Type As ObjectType
            Get
                Return ObjectType.igDVArc2d
            End Get
        End Property
    End Class

    Public Class DVCircle2d
        Inherits Circle2d
        Public Overrides ReadOnly Property Type As ObjectType
            Get
                Return ObjectType.igDVCircle2d
            End Get
        End Property
    End Class

    ''' <summary>Sheet size in metres.</summary>
    Public Class SheetSetup
        Public Property SheetWidth As Double = 0.21
        Public Property SheetHeight As Double = 0.297
    End Class

End Namespace
