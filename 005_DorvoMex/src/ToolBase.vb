Module ToolBase
#Region "Tool general consts"

Public Const MY_SE_VERSION As Integer = 105 ' Solid Edge version as number (like release 14.0 -> 110)
''' <summary>
''' Keep equal to MY_SE_VERSION. UREG_TOOLS_BASE is built from this string and RegistryPath from the
''' integer, so a mismatch splits the tool's settings across two version keys.
''' </summary>
Private Const ADDIN_SE_VERSION As String = "105"

Public Const MY_TOOL_INDEX As Integer = 9  ' number for the command bar button (tools.pld/tools.lcm)
Public Const MY_SHORT_NAME As String = "RndTan"
Public Const MY_NAME As String = "Rundungstangenten"
Public Const MY_DESC As String = "Generate tangent lines at round corners"
Public Const MY_TOOL_UID As String = "{98979CD7-E5FB-4cb8-BB4E-5934A13C2350}"
Public Const MY_TOOL_DEFAULT_LANGUAGE As String = "de-DE"


#End Region


#Region "Global Constants"

    'Registry path
    Friend Const UREG_TOOLS_BASE As String = "VALRETIA\SE Tools\Version " & ADDIN_SE_VERSION & "\Tools"

    'Registry key
    Friend Const UREGV_TOOL_UNLOCK As String = "Unlocked"

#End Region

#Region "Global declarations"

    Public Declare Auto Function SetParent Lib "user32.dll" (
  ByVal hWndChild As Integer, _
  ByVal hWndNewParent As Integer) As Integer

#End Region


#Region "Language source utilities"

    Friend Sub SetStatusBar(ByRef SEAppl As SolidEdgeFramework_VALRETIA.Application, ByVal text As String)
        Try
            SEAppl.StatusBar = text
        Catch ex As Exception
            ' Ignore for e.g. visible bar not set in SE !
        End Try
    End Sub


    ' --------------------------------------------------------------------------------------------------
    ' Function to get the language sub-directory of the startup path
    ' --------------------------------------------------------------------------------------------------
    Friend Function GetLanguageSource(ByVal Startpath As String) As String

        Dim M_Dir As New System.IO.DirectoryInfo(Startpath)

        Dim strPath As String

        ' The name test ignores case. "<root>\Tools" gives "<root>\Languages", and any other
        ' folder gets "\Languages" appended to itself.
        If M_Dir.Name.ToLower = "tools" Then
            ' -- goto parent directory
            strPath = M_Dir.Parent.FullName
        Else
            strPath = M_Dir.FullName
        End If

        strPath = strPath & "\Languages"

        M_Dir = Nothing


        Return strPath

    End Function

#End Region

    ''' <summary>
    ''' General function to calculate the registry path parameter
    ''' </summary>
    ''' <returns></returns>
    Friend Function RegistryPath() As String
        ' Gives a key ending in "Version 105\Tools\RndTan". It must match UREG_TOOLS_BASE plus the
        ' short name.
        Return "VALRETIA\SE Tools\Version " & MY_SE_VERSION & "\Tools\" & MY_SHORT_NAME
    End Function

    ' -- release standard COM object
    Friend Sub ReleaseCOM(ByVal this As Object)
        ' Nothing is skipped. Setting "this" to Nothing only clears the ByVal copy, so callers
        ' must clear their own variable as well.
        If Not this Is Nothing Then
            If System.Runtime.InteropServices.Marshal.IsComObject(this) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(this)
            this = Nothing
        End If
    End Sub
End Module
