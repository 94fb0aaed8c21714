' Stand-in for the CAD host's constants interop (SolidEdgeConstants): the enums the tools use.
Namespace SolidEdgeConstants_VALRETIA

    Public Enum UnitTypeConstants
        igDistanceUnit = 1
    End Enum

End Namespace
