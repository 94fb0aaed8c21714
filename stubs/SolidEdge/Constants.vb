' Stand-in for the CAD host's constants interop (SolidEdgeConstants): the enums the tools name.
Namespace SolidEdgeConstants_VALRETIA

    ''' <summary>The kinds of object (the Type property of 2D elements and references).</summary>
    Public Enum ObjectType
        igReference = 1
        igLine2d = 2
        igArc2d = 3
        igCircle2d = 4
        igDVLine2d = 5
        igDVArc2d = 6
        igDVCircle2d = 7
    End Enum

    ''' <summary>Unit types for UnitsOfMeasure; Weld2D passes 1 for a distance.</summary>
    Public Enum UnitTypeConstants
        igUnitDistance = 1
        igDistanceUnit = 1
    End Enum

    ''' <summary>What a command's mouse may pick (Mouse.AddToLocateFilter).</summary>
    Public Enum seLocateFilterConstants
        seLocateLine2d = 1
        seLocateDVLine2d = 2
    End Enum

    Public Enum DocumentTypeConstants
        igDraftDocument = 2
        igAssemblyDocument = 3
    End Enum

End Namespace
