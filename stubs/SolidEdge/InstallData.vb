' Stand-in for the CAD host's install-data interop (SolidEdgeInstallData): the installed
' version 105 and the host's language.
Namespace SolidEdgeInstallData_VALRETIA

    Public Class SEInstallData
        ''' <summary>False stands for a computer without the host: creating the install data then fails.</summary>
        Public Shared Property Installed As Boolean = True

        Public Sub New()
            If Not Installed Then Throw New Runtime.InteropServices.COMException("Class not registered", &H80040154)
        End Sub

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
