' Stand-in for the CAD host's framework support interop (SolidEdgeFrameworkSupport): dimensions, their
' styles and display data, as plain in-memory objects that hold what is set on them.
Namespace SolidEdgeFrameworkSupport_VALRETIA

    Public Enum DimTypeConstants
        igLinear = 1
        igRadius = 2
        igDiameter = 4
        igOrdinate = 5
        igArcLength = 6
        igAngular = 9
    End Enum

    Public Enum DimTermTypeConstants
        igDimTermArrow = 2
        igDimTermDot = 7
    End Enum

    Public Class DimStyle
        Public Property TerminatorDisplay As Integer = 3
        Public Property ProjectionLineDisplay As Integer = 3
        Public Property TerminatorType As Integer = 2
        Public Property OriginTerminatorType As Integer = 2
        Public Property TextOrientation As Integer
        Public Property LineConnect As Boolean
        Public Property Height As Double = 3.5
        Public Property AutoSuppressDiameter As Boolean
        Public Property SymbolPosition As Integer
        Public Property NTSSymbol As Integer
    End Class

    ''' <summary>How the host shows a dimension: its terminators' positions (x, y), in order.</summary>
    Public Class DisplayData
        Public ReadOnly Property Terminators As New List(Of Double())

        Public Function GetTerminatorCount() As Integer
            Return Terminators.Count
        End Function

        Public Sub GetTerminatorAtIndex(ByVal Index As Integer, ByRef TermType As DimTermTypeConstants, ByRef Facet As Boolean, ByRef X As Double, ByRef Y As Double,
                                        ByRef Params As Double, ByRef StartX As Double, ByRef StartY As Double, ByRef EndX As Double, ByRef EndY As Double,
                                        ByRef CLType As Double, ByRef CLWidth As Double, ByRef Color As Double)
            X = Terminators(Index)(0)
            Y = Terminators(Index)(1)
        End Sub
    End Class

    Public Class Dimension
        Public Property Type As SolidEdgeFramework_VALRETIA.ObjectType = SolidEdgeFramework_VALRETIA.ObjectType.igDimension
        Public Property DimensionType As DimTypeConstants = DimTypeConstants.igLinear
        Public Property DisplayType As Integer = 1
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
        Public Property PrimaryUpperTolerance As String = ""
        Public Property PrimaryLowerTolerance As String = ""
        Public Property PrimaryToleranceSymbol As String = ""
        Public Property ShaftClassString As String = ""
        Public Property HoleClassString As String = ""
        Public Property UseStandardLimitAndFitTolerance As Boolean

        Public Function GetDisplayData() As DisplayData
            Return DisplayData
        End Function
    End Class

End Namespace
