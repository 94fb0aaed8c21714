' Stand-in for the CAD host's draft interop (SolidEdgeDraft): a draft document with its active sheet,
' the sheet's layers, text boxes and dimensions, as plain in-memory objects.
Namespace SolidEdgeDraft_VALRETIA

    Public Class DraftDocument
        Public Property ActiveSheet As Sheet
        Public Property UnitsOfMeasure As New SolidEdgeFramework_VALRETIA.UnitsOfMeasure

        Public Sub New()
            ActiveSheet = New Sheet()
        End Sub
    End Class

    ''' <summary>A sheet (A4 upright unless set): one layer "Default", active.</summary>
    Public Class Sheet
        Public Property Name As String = ""
        Public Property Layers As New SolidEdgeFramework_VALRETIA.Layers
        Public Property TextBoxes As New SolidEdgeFrameworkSupport_VALRETIA.TextBoxes
        Public Property Dimensions As New SolidEdgeFrameworkSupport_VALRETIA.Dimensions
        Public Property SheetSetup As New SheetSetup
        Public Property Background As Sheet

        Public Sub New()
            Layers.Sheet = Me
            Layers.Add("Default")
            TextBoxes.Layers = Layers
        End Sub
    End Class

    ''' <summary>Sheet size in metres.</summary>
    Public Class SheetSetup
        Public Property SheetWidth As Double = 0.21
        Public Property SheetHeight As Double = 0.297
    End Class

End Namespace
