' Stand-in for the CAD host's constants interop (SolidEdgeConstants): the enums the tools compare with.
Namespace SolidEdgeConstants_VALRETIA

    Public Enum DocumentTypeConstants
        igDraftDocument = 2
        igAssemblyDocument = 3
    End Enum

End Namespace
