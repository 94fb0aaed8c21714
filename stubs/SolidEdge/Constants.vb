' Stand-in for the CAD host's constants interop (SolidEdgeConstants): the enumerations the tools
' pass, with values of their own.
Namespace SolidEdgeConstants_VALRETIA

    ''' <summary>What a command's mouse may pick (Mouse.AddToLocateFilter).</summary>
    Public Enum seLocateFilterConstants
        seLocateLine2d = 1
        seLocateDVLine2d = 2
    End Enum

End Namespace
