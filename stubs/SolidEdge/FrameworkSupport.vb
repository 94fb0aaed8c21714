' Stand-in for the CAD host's framework support interop (SolidEdgeFrameworkSupport): text boxes,
' dimensions with their style and display data, 2D lines and relations, and their enums, as plain
' in-memory objects.
Namespace SolidEdgeFrameworkSupport_VALRETIA

    Public Enum TextHorizontalAlignmentConstants
        igTextHzAlignLeft = 0
        igTextHzAlignCenter = 1
        igTextHzAlignRight = 2
    End Enum

    ''' <summary>The values the dimension editor (003) sets and compares as numbers.</summary>
    Public Enum DimDispTypeConstants
        igDimDispDimension = 1
        igDimDispLinear = 2
        igDimDispClassfit = 3
        igDimDispUpperLower = 4
        igDimDispBasic = 5
        igDimDispReference = 6
        igDimDispBlank = 7
        igDimDispClasfitAndTolerance = 9
        igDimDispHoleAndShaftClassfit = 10
        igDimDispClassfitAndNominal = 11
        igDimDispClassfitHoleShaftAndTolerance = 13
        igDimDispClassfitHoleAndShaftTolerance = 14
        igDimDispPrimaryDiscrete2 = 15
    End Enum

    Public Enum DimTypeConstants
        igLinear = 1
        igRadius = 2
        igDiameter = 4
        igOrdinate = 5
        igArcLength = 6
        igAngular = 9
        igCommon = 10
        igAutoLine = 11
        igClassfit = 12
        igPowerfit = 13
        igHoleshaft = 14
        igLimit = 15
    End Enum

    Public Enum DimTermTypeConstants
        igDimTermArrow = 2
        igDimTermDot = 7
    End Enum

    Public Enum DimAngularUnitConstants
        igAngularUnitDegree = 0
        igAngularUnitRadian = 1
    End Enum

    ''' <summary>The text boxes of a sheet; a new box lies on the sheet's active layer.</summary>
    Public Class TextBoxes
        Public ReadOnly Items As New List(Of TextBox)
        Public Property Layers As SolidEdgeFramework_VALRETIA.Layers

        Public ReadOnly Property Count As Integer
            Get
                Return Items.Count
            End Get
        End Property

        Public Function Item(ByVal Index As Integer) As TextBox
            Return Items(Index - 1)
        End Function

        Public Function Add(ByVal x As Double, ByVal y As Double, ByVal z As Double) As TextBox
            Return AddByTwoPoints(x, y, z, x, y, z)
        End Function

        Public Function AddByTwoPoints(ByVal x1 As Double, ByVal y1 As Double, ByVal z1 As Double, ByVal x2 As Double, ByVal y2 As Double, ByVal z2 As Double) As TextBox
            Dim Box As New TextBox With {.Parent = Me, .X = x1, .Y = y1, .Width = x2 - x1, .Height = y2 - y1, .Layer = Layers.ActiveLayer.Name}
            Items.Add(Box)
            Return Box
        End Function
    End Class

    ''' <summary>
    ''' A text box at X, Y (lower left). PlacementType 2 (fit) sizes it to its text: 0.6 of the text
    ''' size per character of the longest line, one text size per line.
    ''' </summary>
    Public Class TextBox
        Public Property Parent As TextBoxes
        Public Property X As Double
        Public Property Y As Double
        Public Property Width As Double
        Public Property Height As Double
        Public Property Text As String = ""
        Public Property Layer As String = ""
        Public Property Edit As New TextEdit
        Public Property BorderOffset As Double
        Public Property BorderLineStyle As String = ""
        Public Property BorderLineWidth As Double
        Public Property BorderType As Integer
        Private m_PlacementType As Integer

        Public Property PlacementType As Integer
            Get
                Return m_PlacementType
            End Get
            Set(ByVal value As Integer)
                m_PlacementType = value
                ' Fit sizing here only counts characters, and only when PlacementType is set, not
                ' when Text changes later. For "AB" + LF + "CDE" at TextSize 2: width 3 × 2 × 0.6
                ' = 3.6 and height 2 × 2 = 4. The host sizes the box from the actual font.
                If value = 2 Then
                    Dim Lines() As String = Text.Split(ChrW(10))
                    Width = Lines.Max(Function(Line) Line.Length) * Edit.TextSize * 0.6
                    Height = Lines.Length * Edit.TextSize
                End If
            End Set
        End Property

        Public Sub Delete()
            Parent.Items.Remove(Me)
        End Sub
    End Class

    Public Class TextEdit
        Public Property Font As String = ""
        Public Property TextSize As Double
        Public Property HorizontalAlignment As TextHorizontalAlignmentConstants
    End Class

    Public Class Dimensions
        Public ReadOnly Items As New List(Of Dimension)

        Public ReadOnly Property Count As Integer
            Get
                Return Items.Count
            End Get
        End Property

        Public Function Item(ByVal Index As Integer) As Dimension
            Return Items(Index - 1)
        End Function
    End Class

    ''' <summary>A dimension: value in metres, tolerance strings in millimetres, as the user set them.</summary>
    Public Class Dimension
        Public Property Document As Object
        Public Property Value As Double
        Public Property Type As SolidEdgeFramework_VALRETIA.ObjectType = SolidEdgeFramework_VALRETIA.ObjectType.igDimension
        Public Property DimensionType As DimTypeConstants = DimTypeConstants.igLinear
        Public Property DisplayType As DimDispTypeConstants = DimDispTypeConstants.igDimDispDimension
        Public Property UseStandardLimitAndFitTolerance As Boolean
        Public Property PrimaryToleranceSymbol As String = ""
        Public Property HoleClassString As String = ""
        Public Property ShaftClassString As String = ""
        Public Property PrimaryUpperTolerance As String = ""
        Public Property PrimaryLowerTolerance As String = ""
        Public Property Style As New DimStyle
        Public Property DisplayData As New DisplayData
        Public Property TerminatorPosition As Boolean
        Public Property BreakPosition As Integer
        Public Property BreakDistance As Double
        Public Property PrefixString As String = ""
        Public Property SuffixString As String = ""
        Public Property SuperfixString As String = ""
        Public Property SubfixString As String = ""
        Public Property OverrideString As String = ""
        Public Property Inspection As Boolean

        Public Function GetDisplayData() As DisplayData
            Return DisplayData
        End Function
    End Class

    Public Class DimStyle
        Public Property AutoSuppressDiameter As Boolean
        Public Property AngularUnits As DimAngularUnitConstants
        Public Property TerminatorDisplay As Integer = 3
        Public Property ProjectionLineDisplay As Integer = 3
        Public Property TerminatorType As Integer = 2
        Public Property OriginTerminatorType As Integer = 2
        Public Property TextOrientation As Integer
        Public Property LineConnect As Boolean
        Public Property Height As Double = 3.5
        Public Property SymbolPosition As Integer
        Public Property NTSSymbol As Integer
    End Class

    ''' <summary>How the host shows a dimension: its texts by index, its terminators' positions (x, y) in order.</summary>
    Public Class DisplayData
        Public ReadOnly Texts As New List(Of String)
        Public ReadOnly Property Terminators As New List(Of Double())

        ''' <summary>
        ''' Only Text is filled, from Texts at a zero-based index. Value, the tolerances and the
        ''' Param outputs keep what the caller passed in, whereas the host also returns the
        ''' dimension's value and tolerances through them.
        ''' </summary>
        Public Sub GetTextAtIndex(ByVal Index As Integer, ByRef Text As String, ByRef Value As Double, ByRef UpperTolerance As Double, ByRef LowerTolerance As Double,
                                  ByRef Param1 As Object, ByRef Param2 As Object, ByRef Param3 As Object, ByRef Param4 As Object, ByRef Param5 As Object, ByRef Param6 As Object)
            Text = Texts(Index)
        End Sub

        Public Function GetTerminatorCount() As Integer
            Return Terminators.Count
        End Function

        ''' <summary>
        ''' Only X and Y are set, from the stored pair. TermType, Facet and the other outputs keep
        ''' the caller's values, while the host reports the terminator's type and geometry through
        ''' them.
        ''' </summary>
        Public Sub GetTerminatorAtIndex(ByVal Index As Integer, ByRef TermType As DimTermTypeConstants, ByRef Facet As Boolean, ByRef X As Double, ByRef Y As Double,
                                        ByRef Params As Double, ByRef StartX As Double, ByRef StartY As Double, ByRef EndX As Double, ByRef EndY As Double,
                                        ByRef CLType As Double, ByRef CLWidth As Double, ByRef Color As Double)
            X = Terminators(Index)(0)
            Y = Terminators(Index)(1)
        End Sub
    End Class

    ''' <summary>The lines of one sheet, in the order they were added.</summary>
    Public Class Lines2d
        Inherits List(Of Line2d)
        Public Property Parent As SolidEdgeDraft_VALRETIA.Sheet

        Public Function AddBy2Points(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double) As Line2d
            Dim Line As New Line2d With {.Name = "Line2d_" & (Count + 1), .Parent = Parent, .X1 = x1, .Y1 = y1, .X2 = x2, .Y2 = y2, .Style = Parent.NewStyle()}
            Add(Line)
            Return Line
        End Function
    End Class

    ''' <summary>A 2D line; Style.LinearStyle names the line style it was drawn in.</summary>
    Public Class Line2d
        Public Property Name As String = ""
        Public Property Parent As SolidEdgeDraft_VALRETIA.Sheet
        Public Property Style As SolidEdgeDraft_VALRETIA.GeometryStyle2d = New SolidEdgeDraft_VALRETIA.GeometryStyle2d
        Public Property X1 As Double
        Public Property Y1 As Double
        Public Property X2 As Double
        Public Property Y2 As Double

        Public Overridable ReadOnly Property Type As SolidEdgeConstants_VALRETIA.ObjectType
            Get
                Return SolidEdgeConstants_VALRETIA.ObjectType.igLine2d
            End Get
        End Property

        Public ReadOnly Property Length As Double
            Get
                Return Math.Sqrt((X2 - X1) * (X2 - X1) + (Y2 - Y1) * (Y2 - Y1))
            End Get
        End Property

        Public Sub GetStartPoint(ByRef x As Double, ByRef y As Double)
            x = X1
            y = Y1
        End Sub

        Public Sub GetEndPoint(ByRef x As Double, ByRef y As Double)
            x = X2
            y = Y2
        End Sub

        Public Sub SetStartPoint(ByVal x As Double, ByVal y As Double)
            X1 = x
            Y1 = y
        End Sub

        Public Sub SetEndPoint(ByVal x As Double, ByVal y As Double)
            X2 = x
            Y2 = y
        End Sub

        Public Sub Delete()
            Parent.Lines2d.Remove(Me)
        End Sub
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
