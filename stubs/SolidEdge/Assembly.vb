' Stand-in for the CAD host's assembly interop (SolidEdgeAssembly): an assembly document and its
' occurrence tree, as plain in-memory objects that keep what is set on them (e.g. Visible).
Namespace SolidEdgeAssembly_PBU

    Public Class AssemblyDocument
        Public Property Type As SolidEdgeFramework_VALRETIA.DocumentTypeConstants = SolidEdgeFramework_VALRETIA.DocumentTypeConstants.igAssemblyDocument
        Public Property FullName As String = ""
        Public Property InPlaceActivated As Boolean
        Public ReadOnly Property Occurrences As New Occurrences
    End Class

    Public Class Occurrences
        Inherits List(Of Occurrence)
    End Class

    ''' <summary>
    ''' A part or subassembly in an assembly. For a subassembly OccurrenceDocument is its
    ''' AssemblyDocument, and SubOccurrences are made once from that document's occurrences.
    ''' </summary>
    Public Class Occurrence
        Public Property OccurrenceFileName As String = ""
        Public Property Subassembly As Boolean
        Public Property OccurrenceDocument As Object
        Public Property Visible As Boolean = True
        Private m_SubOccurrences As SubOccurrences

        Public ReadOnly Property SubOccurrences As SubOccurrences
            Get
                If m_SubOccurrences Is Nothing Then m_SubOccurrences = New SubOccurrences(OccurrenceDocument)
                Return m_SubOccurrences
            End Get
        End Property
    End Class

    Public Class SubOccurrences
        Inherits List(Of SubOccurrence)

        ''' <summary>One sub-occurrence per occurrence of the subassembly document (none without one).</summary>
        Public Sub New(ByVal SubassemblyDocument As Object)
            Dim Doc = TryCast(SubassemblyDocument, AssemblyDocument)
            If Doc Is Nothing Then Return
            For Each Occ In Doc.Occurrences
                Add(New SubOccurrence With {.SubOccurrenceFileName = Occ.OccurrenceFileName, .Subassembly = Occ.Subassembly, .SubassemblyDocument = Occ.OccurrenceDocument})
            Next
        End Sub
    End Class

    Public Class SubOccurrence
        Public Property SubOccurrenceFileName As String = ""
        Public Property Subassembly As Boolean
        Public Property SubassemblyDocument As Object
        Public Property Visible As Boolean = True
        Private m_SubOccurrences As SubOccurrences

        Public ReadOnly Property SubOccurrences As SubOccurrences
            Get
                If m_SubOccurrences Is Nothing Then m_SubOccurrences = New SubOccurrences(SubassemblyDocument)
                Return m_SubOccurrences
            End Get
        End Property
    End Class

End Namespace
