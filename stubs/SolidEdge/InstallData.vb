' Stand-in for the CAD host's install-data interop (SolidEdgeInstallData): the installed
' version 105 and the host's language.
Namespace SolidEdgeInstallData_VALRETIA

    Public Class SEInstallData
        Public Function GetMajorVersion() As Integer
            Return 105
        End Function

        ''' <summary>The host's language: this stand-in is a German (de-DE) install.</summary>
        Public Function GetLanguageID() As Integer
            Return 1031
        End Function
    End Class

    Public Class SEInstallDataClass
        Inherits SEInstallData
    End Class

End Namespace
