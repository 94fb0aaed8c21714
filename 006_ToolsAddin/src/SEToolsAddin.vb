' Connects a COM add-in to the Solid Edge host and builds its commands and toolbar buttons. On
' connection it keeps the application and add-in objects, reads the host's major version, builds
' the command set for that version and sets how the add-in appears in the menu. On each
' environment connection it registers that environment's commands and creates buttons whose icons
' come from the add-in DLL's own resources. Command clicks and UI refresh requests are passed on
' with their command ID. Disconnection terminates the commands first and then releases the COM
' references. The register and unregister functions write and remove the registry keys the host
' reads to find the add-in and the environments it joins.
Imports SolidEdgeFramework_VALRETIA
Imports System.Runtime.InteropServices
Imports System.Reflection

<ComVisible(True), _
ProgId("PBUTools.Addin"), _
Guid("535F00BD-BC62-472e-9ED2-0F8D397947EF")> _
Public Class PBUAddin
    Implements ISolidEdgeAddIn

#Region " Class Member Declarations "
    ''' <summary>
    ''' Passed to SetAddInInfo as the menu title and also used, after a line feed, as the add-in
    ''' description.
    ''' </summary>
    Const MENU_NAME As String = "PBU Tools"
    Const ADDIN_DESCR As String = "PBU Tools Addin V105"

    Const LOG_FILE_NAME As String = "PBU_SE_TOOLS"

    ''' <summary>
    ''' Stays IntPtr.Zero until the first environment that generates commands, then is loaded once
    ''' and reused for every later environment.
    ''' </summary>
    Public ResourceHandle As IntPtr ' handle to the dll resources


    ' Delegates for All Addins to implement

    Private WithEvents m_AddinEvents As ISEAddInEvents_Event

    ''' <summary>
    ''' Both references are set in OnConnection and released and cleared in OnDisconnection, so
    ''' after disconnection they are Nothing.
    ''' </summary>
    Private m_addin As AddIn
    Private m_application As Application


#End Region

    Public Sub OnConnection(ByVal Application As Object, ByVal ConnectMode As SeConnectMode, ByVal AddInInstance As AddIn) _
                Implements ISolidEdgeAddIn.OnConnection

        Dim mainVersion As Integer
        Dim Ex As Exception

        m_addin = AddInInstance
        m_application = DirectCast(Application, SolidEdgeFramework_VALRETIA.Application)

        'main version is the first part of the Solid Edge version (211.00.03.00)
        Dim sVersion As String = m_application.Version
        Dim sVersionSplit As String() = sVersion.Split(New [Char]() {"."c})
        Try
            mainVersion = CInt(sVersionSplit(0))
        Catch Ex

        End Try
        sVersionSplit = Nothing

        ' Receives 0 when the version could not be parsed.
        InitCommands(mainVersion, m_application)

        ' Assigning to the WithEvents field subscribes this class to the add-in's event interface.
        m_AddinEvents = m_addin.AddInEvents

        ' To Decide the Order of the addin in the Menu, Visible=false AddIns goes last 
        AddInInstance.GuiVersion = 1
        ' The description is a line feed followed by the menu name.
        AddInInstance.Description = vbLf & MENU_NAME
        AddInInstance.Visible = True

    End Sub

    ''' <summary>
    ''' Commands are terminated while the add-in and application references are still held, and only
    ''' then are those references released.
    ''' </summary>
    Public Sub OnDisconnection(ByVal DisconnectMode As SeDisconnectMode) Implements ISolidEdgeAddIn.OnDisconnection

        'Log to write log
        If m_TestMode Then
            m_Logging.WriteLog("OnDisconnection", 1, "Before terminate")
        End If

        TerminateCommands()

        ' Release AddIn and Application instance

        If Not (m_addin Is Nothing) Then
            ' The IsComObject check avoids calling ReleaseComObject on a non-COM object, which
            ' throws ArgumentException.
            If Marshal.IsComObject(m_addin) Then Marshal.ReleaseComObject(m_addin)
            m_addin = Nothing
        End If
        If Not (m_application Is Nothing) Then
            If Marshal.IsComObject(m_application) Then Marshal.ReleaseComObject(m_application)
            m_application = Nothing
        End If


        If m_TestMode Then
            m_Logging.WriteLog("OnDisconnection", 1, "After terminate")
        End If

    End Sub

    Public Sub OnConnectToEnvironment(ByVal EnvCatID As String, ByVal pEnvironmentDispatch As Object, ByVal bFirstTime As Boolean) Implements ISolidEdgeAddIn.OnConnectToEnvironment
        ' The AddIn was connected to an environment

        Dim oCommandBars As CommandBars = Nothing
        Dim oCommandBarBar As CommandBar = Nothing
        Dim oCommandBarControls As CommandBarControls = Nothing
        Dim oCommandBarButton As CommandBarButton = Nothing

        ' Only environments for which GenerateEnvironmentCommands returns True get commands and
        ' buttons; for all others only the release calls at the end run.
        If (GenerateEnvironmentCommands(EnvCatID)) Then

            Dim sResourceFileName As String = ""
            Dim s As String = ""

            Dim myAssembly As Assembly = Assembly.GetExecutingAssembly()
            Dim sPath As String = myAssembly.Location
            s = My.Application.Info.DirectoryPath

            ' Loading the add-in's own assembly path yields a module handle for its embedded
            ' resources, which SetAddInInfo uses to find the command texts and bitmaps.
            If ResourceHandle = IntPtr.Zero Then ResourceHandle = api_LoadLibrary(sPath)

            ' The category ID is lowercased before the lookup, so the environment table must be
            ' keyed in lower case.
            Dim SeEnvInfo As cEnvironmentInfo = m_Environments.SeEnvInfos.Item(EnvCatID.ToLower)

            Try
                With m_addin
                    ' A failure here is swallowed, and button creation below is still attempted.
                    .SetAddInInfo(ResourceHandle, EnvCatID, MENU_NAME, , , , , SeEnvInfo.CommandCount, _
                                  m_CommandText, m_CommandIDs)
                End With
            Catch ex As Exception

            End Try

            ' Slots with a negative command ID get no button. Each slot has its own Try, so one
            ' failing button does not stop the rest. For example, IDs {0, -1, 2} create buttons
            ' for slots 0 and 2 only.
            For i = 0 To SeEnvInfo.CommandCount - 1
                Try
                    If SeEnvInfo.CommandIds(i) >= 0 Then
                        SeEnvInfo.Buttons(i) = m_addin.AddCommandBarButton(EnvCatID, SeEnvInfo.GroupNames(i), SeEnvInfo.CommandIds(i))
                        SeEnvInfo.Buttons(i).LoadFace(SeEnvInfo.CommandIcons(i))
                        SeEnvInfo.Buttons(i).Style = SeEnvInfo.CommandStyles(i)
                    End If
                Catch ex As Exception

                End Try
            Next

            SeEnvInfo = Nothing

        End If

        ' These locals are Nothing unless assigned, so ReleaseCOM skips them in that case.
        ReleaseCOM(oCommandBarButton)
        ReleaseCOM(oCommandBarControls)
        ReleaseCOM(oCommandBarBar)
        ReleaseCOM(oCommandBars)

    End Sub

    Public Sub OnCommand(ByVal CommandID As Integer) Implements ISolidEdgeAddIn.OnCommand

        ' The active document at the time of the click goes to the command, together with its ID.
        CallToolCommand(CommandID, m_application.ActiveDocument)

    End Sub

    Public Sub OnCommandUpdateUI(ByVal CommandID As Integer, _
                            ByRef nCmdFlags As Integer, _
                            ByRef MenuItemText As String, _
                            ByRef nIDBitmap As Integer) _
                            Implements ISolidEdgeAddIn.OnCommandUpdateUI

        ' The returned flags replace the host's command state for this ID, so the command's
        ' enabled or checked look comes from UpdateToolCommand.
        nCmdFlags = UpdateToolCommand(CommandID)

    End Sub

    ''' <summary>
    ''' Does nothing for Nothing or for objects that are not COM wrappers.
    ''' </summary>
    Private Sub ReleaseCOM(ByVal ThisObject As Object)
        If Not ThisObject Is Nothing AndAlso Marshal.IsComObject(ThisObject) Then
            Marshal.ReleaseComObject(ThisObject)
        End If
    End Sub

#Region "Register/Unregister COM-Functions"

    ''' <summary>
    ''' Runs when the assembly is registered for COM. It writes the add-in's keys under
    ''' HKEY_CLASSES_ROOT\CLSID\{class GUID}.
    ''' </summary>
    <ComRegisterFunctionAttribute()> _
    Public Shared Sub RegisterFunction(ByVal t As Type)

        Dim mainKey As Microsoft.Win32.RegistryKey = Nothing
        Dim oSummary As Microsoft.Win32.RegistryKey = Nothing
        ' Each entry becomes an Environment Categories subkey that the host reads to decide which
        ' environments the add-in connects to.
        Dim myCollection As New Microsoft.VisualBasic.Collection()

        'Add Environment to connect to
        With myCollection
            ' PBU Environment
            .Add("{26618396-09D6-11d1-BA07-080036230602}")
            'tubing without S and E
            .Add("{d9b0bb85-3a6c-4086-a0bb-88a1aad57a58}")

            ' WSM Environment
            .Add("{26618395-09D6-11d1-BA07-080036230602}")
            'tubing without S and E
            .Add("{2C3C2A72-3A4A-471d-98B5-E3A8CFA4A2BF}")

            ' UNP Environment
            .Add("{26618398-09D6-11d1-BA07-080036230602}")
            'tubing without S and E
            .Add("{9CBF2809-FF80-4dbc-98F2-B82DABF3530F}")

            ' System Layout Environment
            .Add("{26618397-09D6-11d1-BA07-080036230602}")

            ' Part environment
            .Add("{08244193-B78D-11d2-9216-00C04F79BE98}")
            'weld environment
            .Add("{27B34941-FFCD-4768-9102-0B6698656CEA}")
            'Remove Custom Attribute environment
            .Add("{0DDABC90-125E-4cfe-9CB7-DC97FB74CCF4}")
            'Security system environment
            .Add("{0D5CC5F7-5BA3-4d2f-B6A9-31D9B401FE30}")
            'Points Cloud environment
            .Add("{8DBC3B5F-02D6-4241-BE96-B12EAF83FAE6}")
            'plancode environment
            .Add("{F6031120-7D99-48a7-95FC-EEE8038D7996}")
            'wzr environment
            .Add("{892A1CDA-12AE-4619-BB69-C5156C929832}")
        End With

        Try

            mainKey = Microsoft.Win32.Registry.ClassesRoot.CreateSubKey("CLSID\{" & t.GUID.ToString + "}")

            ' AutoConnect set to 1 tells the host to load the add-in automatically.
            mainKey.SetValue("AutoConnect", 1)

            If (t.Assembly.IsDefined(GetType(AssemblyTitleAttribute), True)) Then
                Dim NameAttribute As AssemblyTitleAttribute = CType(Attribute.GetCustomAttribute(t.Assembly, _
                                GetType(AssemblyTitleAttribute)), AssemblyTitleAttribute)
                ' 409 and 407 are the locale IDs for US English and German, so both languages show
                ' the assembly title.
                mainKey.SetValue("409", NameAttribute.Title)
                mainKey.SetValue("407", NameAttribute.Title)
            End If

            If (t.Assembly.IsDefined(GetType(AssemblyDescriptionAttribute), True)) Then
                Dim myDescriptionAttribute As AssemblyDescriptionAttribute = CType(Attribute.GetCustomAttribute(t.Assembly, _
                                 GetType(AssemblyDescriptionAttribute)), AssemblyDescriptionAttribute)
                oSummary = mainKey.CreateSubKey("Summary")
                oSummary.SetValue("", "description of this Solid Edge AddIn")
                oSummary.SetValue("409", myDescriptionAttribute.Description)
                oSummary.SetValue("407", myDescriptionAttribute.Description)
                oSummary.Close()
            End If

            ' Registers the class under the implemented category ID for add-ins.
            mainKey.CreateSubKey("Implemented Categories\{26B1D2D1-2B03-11d2-B589-080036E8B802}").Close()

            ' Creates one empty subkey per environment GUID and closes each one at once.
            For Each env As String In myCollection
                mainKey.CreateSubKey("Environment Categories\" & env).Close()
            Next

        Catch ex As Exception
            ' Rethrowing makes the registration itself fail, and Finally still closes any keys
            ' that are open.
            Throw
        Finally
            If Not (oSummary Is Nothing) Then
                oSummary.Close()
            End If
            If Not (mainKey Is Nothing) Then
                mainKey.Close()
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Removes the whole CLSID tree. Errors are ignored, for example when the key does not exist.
    ''' </summary>
    <ComUnregisterFunctionAttribute()> _
    Public Shared Sub UnregisterFunction(ByVal t As Type)
        Try
            Microsoft.Win32.Registry.ClassesRoot.DeleteSubKeyTree("CLSID\{" & t.GUID.ToString + "}")
        Catch ex As Exception
        End Try

    End Sub

#End Region

End Class

#Region "Kernel32"

''' <summary>
''' Declared Ansi, so the path is marshalled as an ANSI string for LoadLibraryA; the function
''' returns zero on failure.
''' </summary>
Module Win32
    Public Declare Ansi Function api_LoadLibrary Lib "kernel32" Alias "LoadLibraryA" _
    (ByVal lpLibFileName As String) As IntPtr
End Module

#End Region
