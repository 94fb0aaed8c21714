Imports SolidEdgeFramework_VALRETIA

''' <summary>
''' Builds and runs the add-in's Solid Edge commands, with module-level fields as the shared state.
''' InitCommands runs startup in a fixed order: it resolves the UI culture and test flag from the
''' current user's registry, opens a log in test mode, fills the environment table, reads licenses,
''' loads and initializes the tools, and sorts each licensed tool's commands into groups per
''' environment in m_Environments. GenerateEnvironmentCommands turns one environment's groups into
''' parallel command arrays. CallToolCommand and UpdateToolCommand split a command key into tool and
''' command index and pass the call to that tool. TerminateCommands unloads initialized tools, and
''' InitCommands must run before any other public member.
''' </summary>
Module mod_Commands
    '==========================================================================================
    '=
    '= Declarations
    '=
    '==========================================================================================

    '-----------------------------------------------------------------------------
    ' for CommandBar and commands
    '-----------------------------------------------------------------------------
    Private Const ADDIN_CMD_NAME As String = "VALRETIA_TOOLS" 'name of the CommandBar
    ''' <summary>
    ''' GetIconPath adds this to the add-in directory when the requested icon file does not exist
    ''' under Images.
    ''' </summary>
    Private Const DEFAULT_ICON As String = "\Images\Wolke.png" 'use this icon if the tool has no icon
    ''' <summary>
    ''' InitCommands builds the log name from this prefix, the Solid Edge version and ".log" in the
    ''' temp folder, so version 105 logs to VALRETIA_SE_TOOLS_105.log.
    ''' </summary>
    Private Const LOG_FILE_NAME As String = "VALRETIA_SE_TOOLS_"   'name of the logfile

    '-----------------------------------------------------------------------------
    ' License informations
    '-----------------------------------------------------------------------------
    Friend m_Licenses As VALRETIATools_Licenses
    ''' <summary>
    ''' Count returned by ReadAllLicenses; GetTools sets tool licenses and initializes tools only
    ''' when this is greater than zero.
    ''' </summary>
    Friend m_LicenseCount As Integer

    '-----------------------------------------------------------------------------
    ' My Tools informations
    '-----------------------------------------------------------------------------
    Friend m_Tools As VALRETIATools
    Friend m_NLS As NLS

    '-----------------------------------------------------------------------------
    ' other constants
    '-----------------------------------------------------------------------------
    Friend m_TestMode As Boolean
    ''' <summary>
    ''' Created only in test mode; every use in this module is guarded by m_TestMode, so it stays
    ''' Nothing otherwise.
    ''' </summary>
    Friend m_Logging As CLS_Logging

    '-----------------------------------------------------------------------------
    ' the SE Commands and Command bar for the Addin
    ' All Environment informations
    '-----------------------------------------------------------------------------
    ''' <summary>
    ''' Definition of environments from this addin
    ''' Format: two strings key = EnvironmentTitel value = Environment GUID
    ''' </summary>
    Friend m_ImplementedEnvironments As SortedList(Of String, String)

#Region "Advanced command handling"
    '-----------------------------------------------------------------------------
    ' Advanced command handling
    '-----------------------------------------------------------------------------
    ''' <summary>
    ''' Container for all environment informations
    ''' </summary>
    Friend m_Environments As cEnvironmentInfos
#End Region

    ' old handling
    Friend m_CommandText() As String            'Contains the names of the commands required
    ''' <summary>
    ''' Both arrays are rebuilt by GenerateEnvironmentCommands for each environment and share their
    ''' index with the environment's CommandIds, CommandIcons and CommandStyles.
    ''' </summary>
    Friend m_CommandIDs() As Integer            'contains the command IDs of the commands

    '-----------------------------------------------------------------------------
    ' registry settings
    '-----------------------------------------------------------------------------
    Private Const REG_KEY_TOOLS_BASE As String = "VALRETIA\SE Tools"
    ''' <summary>
    ''' Value names under REG_KEY_TOOLS_BASE in HKEY_CURRENT_USER; GetLanguage may write the culture
    ''' back, and AddinTest switches on test mode only when it is "1".
    ''' </summary>
    Private Const REG_STD_CULTURE As String = "DefaultCulture"
    Private Const REG_TEST_MODE As String = "AddinTest"

    ''' <summary>
    ''' Filled by InitCommands from GetLanguage, then passed to NLS and, in GetTools, to each tool's
    ''' InitializeTool.
    ''' </summary>
    Private m_Culture As String = ""  'culture name, default is ""

#Region "Commands and Commandbar"

    ''' <summary>
    ''' Initializes the Solid Edge Command Bars and Buttons
    ''' </summary>
    ''' <param name="CurrentSeVersion">Integer value of SE version key Solid Edge V105  -> 105</param>
    Public Sub InitCommands(ByVal CurrentSeVersion As Integer, ByRef SEAppl As SolidEdgeFramework_VALRETIA.Application)
        ' Receives the OS, registry and Solid Edge culture values that were found; it is only
        ' written to the log.
        Dim m_LangFound As String = ""

        ' Culture and test mode must be known first, because the NLS object and the log created
        ' below depend on them.
        m_Culture = GetLanguage(m_LangFound)
        m_TestMode = GetTestMode()
        '----------------------------------------------------
        '         create tool object instances
        '----------------------------------------------------
        m_Tools = New VALRETIATools()
        ' The version is also used in the log file name and in the log start message.
        m_Tools.SEVersion = CurrentSeVersion
        'The NLS - Object
        m_NLS = New NLS("VALRETIAToolsAddin", m_Culture, My.Application.Info.DirectoryPath + "\Languages")

        'Start logging if necessary
        If m_TestMode = True Then
            m_Logging = New CLS_Logging()
            m_Logging.LoggingMethod = CLS_Logging.LogMethod.LogToTextfile
            ' One log file per Solid Edge version, in the user's temp folder.
            m_Logging.LoggingFilename = My.Computer.FileSystem.SpecialDirectories.Temp + "\" + LOG_FILE_NAME & m_Tools.SEVersion & ".log"
            m_Logging.LoggingLevelMax = 1
            m_Logging.KillLog()
            m_Logging.StartLog("VALRETIA SE TOOLS Addin for Solid Edge V" & m_Tools.SEVersion)
            m_Logging.WriteLog(0, m_LangFound)
            m_Logging.WriteLog(0, "Using " & m_Culture)
        End If
        'Am I enabled
        InitMyEnvironments()
        '----------------------------------------------------
        '                     licenses
        '----------------------------------------------------
        '   check, if all my available tools are licensed
        GetLicenses(CurrentSeVersion)
        '----------------------------------------------------
        '                      get my tools
        '----------------------------------------------------
        ' read XMLs
        ' set licensed propery of my tools and create an instance of every tool
        GetTools(SEAppl, m_Culture)
        '----------------------------------------------------
        '                     create new environment
        '----------------------------------------------------
        SetupEnvironments(m_ImplementedEnvironments)
    End Sub

    ''' <summary>
    ''' this method returns true, if at least one function fits to the environment
    ''' </summary>
    ''' <param name="CurrentEnvironment">id of the environment, string</param>
    ''' <returns>true: menu or toolbar exists, false: not implemented</returns>
    Public Function GenerateEnvironmentCommands(ByVal CurrentEnvironment As String) As Boolean
        Dim m_EnvExist As Boolean
        Dim m_UBoundCommands As Integer
        Dim m_CommandCounter As Integer = 0           'Zählt die Befehle in der Environment, die Stelle jedes Befehls in den Befehlslisten
        Dim m_ToolIndex As Integer
        Dim m_ToolCmdIndex As Short
        Dim m_CmdShortName As String

        ' Environment keys are lowercase, so the ID is lowercased for the lookup; an unknown
        ' environment leaves all arrays untouched and returns False.
        m_EnvExist = m_Environments.SeEnvInfos.ContainsKey(CurrentEnvironment.ToLower)
        If m_EnvExist = True Then
            With m_Environments.SeEnvInfos(CurrentEnvironment.ToLower)
                ' The arrays are sized from CommandCount, and the counter below must never go past
                ' it; with a CommandCount of zero, ReDim to -1 gives empty arrays.
                m_UBoundCommands = .CommandCount - 1
                'Redim the commands lists
                ReDim m_CommandText(m_UBoundCommands)
                ReDim m_CommandIDs(m_UBoundCommands)
                ReDim .CommandIcons(m_UBoundCommands)
                ReDim .CommandStyles(m_UBoundCommands)
                ReDim .CommandIds(m_UBoundCommands)
                ReDim .Buttons(m_UBoundCommands)
                ReDim .GroupNames(m_UBoundCommands)
                'Loop through all tool groups and create the commands text
                For m_GroupIndex As Integer = 0 To .Groups.Count - 1
                    ' loop through the group commands
                    For m_CmdListIndex As Integer = 0 To .Groups.Values(m_GroupIndex).CmdList.Count - 1
                        'get command code
                        .GroupNames(m_CommandCounter) = .Groups.Values(m_GroupIndex).GroupName
                        ' The counter advances for every list entry, even negative IDs, so all
                        ' parallel arrays stay aligned; a negative ID leaves its text, icon and
                        ' style slots empty.
                        .CommandIds(m_CommandCounter) = .Groups.Values(m_GroupIndex).CmdList.Values(m_CmdListIndex)
                        m_CommandIDs(m_CommandCounter) = .CommandIds(m_CommandCounter)
                        ' Set the tool name corresponding to the index
                        If m_CommandIDs(m_CommandCounter) >= 0 Then
                            ' Returns the tool key and the tool-local command index through ByRef
                            ' arguments.
                            .Groups.Values(m_GroupIndex).CommandByIndex(m_CmdListIndex, m_ToolIndex, m_ToolCmdIndex)
                            m_CmdShortName = m_Tools.Tools.Item(m_ToolIndex).ShortName
                            ' The internal name is the CommandBar name, the tool short name and a
                            ' two-digit command index; short name "XY" with index 3 gives
                            ' "VALRETIA_TOOLSXY03", followed by a line feed and the command text.
                            m_CommandText(m_CommandCounter) = ADDIN_CMD_NAME & m_CmdShortName & Format(m_ToolCmdIndex, "00") + ControlChars.Lf + m_Tools.Tools.Item(m_ToolIndex).Tool.GetCommandText(m_ToolCmdIndex)
                            ' Add Tools to the commandbar
                            Dim m_CmdDescription As String = m_Tools.Tools.Item(m_ToolIndex).Tool.GetCommandDescription(m_ToolCmdIndex)
                            ' Both branches append the description; only a description without a
                            ' line feed gets the command text appended once more, giving four
                            ' line-feed-separated parts.
                            If m_CmdDescription.Contains(ControlChars.Lf) Then
                                m_CommandText(m_CommandCounter) += ControlChars.Lf + m_CmdDescription
                            Else
                                m_CommandText(m_CommandCounter) += ControlChars.Lf + m_CmdDescription
                                m_CommandText(m_CommandCounter) += ControlChars.Lf + m_Tools.Tools.Item(m_ToolIndex).Tool.GetCommandText(m_ToolCmdIndex)
                            End If
                            ' GetIconPath falls back to the default icon when the tool's icon file
                            ' is missing.
                            .CommandIcons(m_CommandCounter) = GetIconPath(m_Tools.Tools.Item(m_ToolIndex).Tool.GetCommandIconFile(m_ToolCmdIndex))
                            .CommandStyles(m_CommandCounter) = m_Tools.Tools.Item(m_ToolIndex).Tool.GetCommandStyle(m_ToolCmdIndex)
                        End If
                        m_CommandCounter += 1
                    Next m_CmdListIndex
                Next m_GroupIndex
            End With
        End If
        Return m_EnvExist
    End Function

    ''' <summary>
    ''' unload tools
    ''' </summary>
    Public Sub TerminateCommands()
        Dim m_UnloadSuccess As Boolean

        ' Only tools flagged as initialized are terminated, and the flag is cleared only when
        ' TerminateTool returns True, so a tool that fails stays flagged for a later call.
        For m_ToolCount As Integer = 0 To m_Tools.Tools.Count - 1
            'nicht terminieren, wenn nicht aktuell aktiviert
            If m_Tools.Tools.Values(m_ToolCount).Initalised = True Then
                ' Exceptions from logging or from TerminateTool are swallowed so that the
                ' remaining tools are still unloaded.
                Try ' die LicenseInfos können schon vorher Freigeben sein, Trace ausscheiden
                    If m_TestMode = True Then
                        m_Logging.WriteLog("", 1, "Terminate Tool: " & m_Tools.Tools.Values(m_ToolCount).ToolInfo.GetToolName())
                    End If
                    m_UnloadSuccess = m_Tools.Tools.Values(m_ToolCount).Tool.TerminateTool()
                    If m_UnloadSuccess = True Then
                        m_Tools.Tools.Values(m_ToolCount).Initalised = False
                    End If
                    If m_TestMode = True Then
                        m_Logging.WriteLog("", 1, "Terminated tool finished: " & m_Tools.Tools.Values(m_ToolCount).ToolInfo.GetToolName())
                    End If
                Catch ex As Exception

                End Try
            End If
        Next m_ToolCount
    End Sub

    ''' <summary>
    ''' call tools command
    ''' </summary>
    ''' <param name="ToolCommandID">Index of central command array</param>
    Public Sub CallToolCommand(ByRef ToolCommandID As Integer, ByRef ActiveDocument As Object)
        Dim m_CmdIndex As Short
        Dim m_ToolIndex As Integer

        ' The key holds the tool key in the hundreds and the command in the last two digits, so
        ' 1203 becomes tool 12, command 3.
        CommandByKey(ToolCommandID, m_ToolIndex, m_CmdIndex)
        ' A key whose tool is not loaded is ignored without error.
        If m_Tools.Tools.ContainsKey(m_ToolIndex) = True Then
            ' Only the log line is guarded: if casting ActiveDocument or reading its Name throws,
            ' the command still starts, while StartCommand's own exceptions reach the caller.
            Try
                If m_TestMode = True Then
                    m_Logging.WriteLog("", 1, 1, "Start Tool " & m_ToolIndex.ToString & " command " & m_CmdIndex.ToString & " for " & CType(ActiveDocument, SolidEdgeFramework_VALRETIA.SolidEdgeDocument).Name)
                End If
            Catch ex As Exception

            End Try
            'Execute the tool command
            m_Tools.Tools.Item(m_ToolIndex).Tool.StartCommand(m_CmdIndex, ActiveDocument)
        End If
    End Sub

    ''' <summary>
    ''' update ui tools command
    ''' </summary>
    ''' <param name="ToolCommandID">Index of central command array</param>
    Public Function UpdateToolCommand(ByRef ToolCommandID As Integer) As Integer
        Dim m_CmdIndex As Short
        Dim m_ToolIndex As Integer
        Dim m_UpdateState As Integer

        ' Uses the same key decoding as CallToolCommand.
        CommandByKey(ToolCommandID, m_ToolIndex, m_CmdIndex)
        If m_Tools.Tools.ContainsKey(m_ToolIndex) = True Then
            'Execute the tool command
            m_UpdateState = m_Tools.Tools.Item(m_ToolIndex).Tool.GetUpdatedUICommand(m_CmdIndex)
        End If
        ' Returns 0 when no tool matches the decoded tool key, because m_UpdateState is never
        ' assigned in that case.
        Return m_UpdateState
    End Function
#End Region
#Region "Common Functions"
    ''' <summary>
    ''' Picks the culture in this order: the registry value DefaultCulture, then the Solid Edge
    ''' install language, then the OS UI culture; a culture found outside the registry is written
    ''' back, so the registry value wins on the next start.
    ''' </summary>
    Private Function GetLanguage(ByRef LangFound As String) As String
        Dim m_OsCulture As String = ""
        Dim m_ConfigFile As New ConfigFile()
        Dim m_CfgCulture As String = ""
        Dim m_SeCulture As String = ""
        Dim m_Culture As String = ""
        Dim m_SolidEdgeInstallData As SolidEdgeInstallData_VALRETIA.SEInstallData = Nothing

        LangFound = ""
        ' Reads and writes under HKEY_CURRENT_USER.
        m_ConfigFile.InitConfigMode(ConfigFile.ConfigMode.ConfigModeRegistry, "CurrentUser")
        ' A failed read leaves the culture empty, so the Solid Edge and OS fallbacks are used.
        Try
            m_CfgCulture = m_ConfigFile.GetConfigString(REG_KEY_TOOLS_BASE, REG_STD_CULTURE, "")
        Catch ex As Exception

        End Try
        m_OsCulture = System.Globalization.CultureInfo.CurrentUICulture.Name
        LangFound = "OS: " & m_OsCulture & ", HKEY_CURRENT_USER: " & m_CfgCulture
        If m_CfgCulture = "" Then
            m_SolidEdgeInstallData = New SolidEdgeInstallData_VALRETIA.SEInstallDataClass
            ' The install data returns a language ID, which is turned into a culture name such as
            ' "de-DE".
            m_SeCulture = System.Globalization.CultureInfo.GetCultureInfo(m_SolidEdgeInstallData.GetLanguageID).Name
            LangFound = LangFound & ", SE: " & m_SeCulture
            ' The COM object is released right after use so it is not held for the session.
            If m_SolidEdgeInstallData IsNot Nothing AndAlso Runtime.InteropServices.Marshal.IsComObject(m_SolidEdgeInstallData) Then
                Runtime.InteropServices.Marshal.ReleaseComObject(m_SolidEdgeInstallData)
            End If
        End If
        ' Reached only when neither source gave a value: the OS culture is stored in the registry
        ' and also copied into m_CfgCulture.
        If m_CfgCulture = "" And m_SeCulture = "" Then
            m_Culture = m_OsCulture
            m_ConfigFile.SetConfigString(REG_KEY_TOOLS_BASE, REG_STD_CULTURE, m_OsCulture)
            ' Needed because the Else branch below returns m_CfgCulture; without it the result
            ' would be empty.
            m_CfgCulture = m_OsCulture
        End If
        ' Example: registry empty, Solid Edge gives "de-DE", so "de-DE" is stored and returned;
        ' otherwise the registry value (or the OS fallback) is returned.
        If m_CfgCulture = "" And m_SeCulture <> "" Then
            m_ConfigFile.SetConfigString(REG_KEY_TOOLS_BASE, REG_STD_CULTURE, m_SeCulture)
            m_Culture = m_SeCulture
        Else
            m_Culture = m_CfgCulture
        End If
        m_ConfigFile = Nothing
        Return m_Culture
    End Function

    ''' <summary>
    ''' Returns True only when the registry value AddinTest is exactly "1"; a missing value or a
    ''' failed read gives False.
    ''' </summary>
    Private Function GetTestMode() As Boolean
        Dim m_Result As Boolean
        Dim m_ConfigFile As New ConfigFile()
        Dim m_Test As String = "0"

        m_Result = False
        '----------------------------------------------
        ' set test mode, normally false
        '----------------------------------------------
        m_ConfigFile.InitConfigMode(ConfigFile.ConfigMode.ConfigModeRegistry, "CurrentUser")
        Try
            ' A missing value reads as ""; an exception leaves the preset "0"; both mean test mode
            ' off.
            m_Test = m_ConfigFile.GetConfigString(REG_KEY_TOOLS_BASE, REG_TEST_MODE, "")
        Catch ex As Exception

        End Try
        If m_Test = "1" Then
            m_Result = True
        End If
        m_ConfigFile = Nothing
        Return m_Result
    End Function
#End Region
#Region "Environment"
    ''' <summary>
    ''' Definition of environments from this addin
    ''' Format: two strings key = EnvironmentTitel value = Environment GUID
    ''' </summary>
    Private Sub InitMyEnvironments()
        'Definition of environments from this addin
        'Format: two strings key = EnvironmentTitel value = Environment GUID
        m_ImplementedEnvironments = New SortedList(Of String, String)
        ' Keys are display titles and values are lowercase GUIDs, because environment lookups
        ' lowercase the ID; the SortedList orders entries by title, so SetupEnvironments works
        ' through them alphabetically.
        With m_ImplementedEnvironments
            .Add("Part", "{26618396-09D6-11d1-BA07-080036230602}".ToLower)
            .Add("Sync Part", "{d9b0bb85-3a6c-4086-a0bb-88a1aad57a58}".ToLower)
            .Add("Assembly", "{26618395-09D6-11d1-BA07-080036230602}".ToLower)
            .Add("Sync Assembly", "{2C3C2A72-3A4A-471d-98B5-E3A8CFA4A2BF}".ToLower)
            .Add("SheetMetal", "{26618398-09D6-11d1-BA07-080036230602}".ToLower)
            .Add("Sync SheetMetal", "{9CBF2809-FF80-4dbc-98F2-B82DABF3530F}".ToLower)
            .Add("Profile", "{26618397-09D6-11d1-BA07-080036230602}".ToLower)
            .Add("Draft", "{08244193-B78D-11d2-9216-00C04F79BE98}".ToLower)
            .Add("Layout", "{27B34941-FFCD-4768-9102-0B6698656CEA}".ToLower)
            .Add("Sketch", "{0DDABC90-125E-4cfe-9CB7-DC97FB74CCF4}".ToLower)
            .Add("Profile Hole", "{0D5CC5F7-5BA3-4d2f-B6A9-31D9B401FE30}".ToLower)
            .Add("Drawing View Edit", "{8DBC3B5F-02D6-4241-BE96-B12EAF83FAE6}".ToLower)
            .Add("2D Model", "{F6031120-7D99-48a7-95FC-EEE8038D7996}".ToLower)
            .Add("Edit Block View", "{892A1CDA-12AE-4619-BB69-C5156C929832}".ToLower)

        End With

    End Sub

#End Region
#Region "Licensing"

    Private Sub GetLicenses(CurrentSeVersion As Integer)
        ' The license object is created only once and reused if InitCommands runs again.
        If m_Licenses Is Nothing Then
            m_Licenses = New VALRETIATools_Licenses()
        End If
        m_LicenseCount = m_Licenses.ReadAllLicenses(CurrentSeVersion)
    End Sub
#End Region
#Region "Get Tools with Testmode"

    ''' <summary>
    ''' loads all available tools and check their licenses
    ''' </summary>
    Private Sub GetTools(ByRef SEAppl As SolidEdgeFramework_VALRETIA.Application, MyCulture As String)
        ' Reset on each pass, so a disabled, unlicensed or failing tool ends up with Initalised
        ' False.
        Dim m_ToolsOK As Boolean            ' Indicates if all tools herein could initialize
        Dim m_Counter As Integer            ' just loop counter
        Dim m_RetValue As String
        Dim m_ErrorValue As Integer

        'Get your version of VALRETIA Tools
        m_Tools.ToolPath = My.Application.Info.DirectoryPath
        ' ReadTools returns error text, and an empty string means no errors; the test-mode log
        ' line below records it.
        m_RetValue = m_Tools.ReadTools(MyCulture, True)
        If m_TestMode Then
            m_Logging.WriteLog("GetTools", 1, m_Tools.Tools.Count.ToString + " Tools found." + IIf(m_RetValue = "", "", ControlChars.NewLine + "Errors: " + m_RetValue).ToString)
        End If
        ' Without any license no tool is initialized here, and the Initalised flags stay as
        ' ReadTools left them.
        If m_LicenseCount > 0 Then
            '----------------------------------------------------
            '                  set tool licenses
            '----------------------------------------------------
            m_Licenses.SetToolLicenses(m_Tools, m_Licenses.LicenseVersion)
            '----------------------------------------------------
            '                     initialize tools
            '----------------------------------------------------
            For m_Counter = 0 To m_Tools.Tools.Count - 1
                m_ToolsOK = False
                If m_Tools.Tools.Values(m_Counter).Enabled Then
                    ' Any exception from InitializeTool leaves m_ToolsOK False for this tool and
                    ' the loop goes on.
                    Try
                        If m_Tools.Tools.Values(m_Counter).Licensed = VALRETIATools_Licenses.LicenseStatus.LicenseOK Then
                            ' Passes the module field m_Culture rather than MyCulture; both hold
                            ' the same value when called from InitCommands.
                            m_ToolsOK = m_Tools.Tools.Values(m_Counter).Tool.InitializeTool(m_Culture, SEAppl)
                        Else
                            If m_Tools.Tools.Values(m_Counter).Licensed = VALRETIATools_Licenses.LicenseStatus.LicenseDateFail Then
                                ' An expired-period or invalid license shows a message and ends
                                ' the whole loop; Exit For also skips the Initalised assignment
                                ' below, for this tool and for every later tool.
                                MsgBox(m_NLS.GetNLString("VALRETIAToolsAddin.LicensePeriod", m_ErrorValue), MsgBoxStyle.OkOnly, My.Application.Info.ProductName)
                                Exit For
                            End If
                            If m_Tools.Tools.Values(m_Counter).Licensed = VALRETIATools_Licenses.LicenseStatus.LicenseInvalid Then
                                MsgBox(m_NLS.GetNLString("VALRETIAToolsAddin.LicenseInvalid", m_ErrorValue, m_Tools.Tools.Values(m_Counter).ToolInfo.GetToolName), , )
                                Exit For
                            End If
                        End If
                    Catch ex As Exception

                    End Try
                End If
                m_Tools.Tools.Values(m_Counter).Initalised = m_ToolsOK
                If m_TestMode = True Then
                    m_Logging.WriteLog("", 1, "Tool (" & m_Counter & ") " & m_Tools.Tools.Values(m_Counter).ToolInfo.GetToolName() & _
                               vbTab & "Tool #: " & m_Tools.Tools.Keys.Item(m_Counter).ToString & vbTab & "AssemblyName: " & m_Tools.Tools.Values(m_Counter).AssName & "  " & m_Tools.Tools.Values(m_Counter).VersionString & _
                               vbTab & "License: " & m_Tools.Tools.Values(m_Counter).Licensed.ToString & vbTab & "Enable: " & m_Tools.Tools.Values(m_Counter).Enabled.ToString & vbTab & "initialized: " & m_ToolsOK.ToString)
                End If
            Next m_Counter
        End If
    End Sub

    ''' <summary>
    ''' Works through every environment and every enabled, LicenseOK tool that has commands, asking
    ''' the tool which commands it offers there; an environment entry is added only when a tool
    ''' returns a list. Each command's group string is split at colons into name, group order and
    ''' submenu key, so "Measure:2:5" gives group "Measure" at order 2 with key 5, while "Measure"
    ''' alone gives order 1 and key 1.
    ''' </summary>
    Private Function SetupEnvironments(ImplEnvironments As SortedList(Of String, String)) As Integer
        Dim m_GrpOrder As Integer
        Dim m_CurSubMenu As Integer
        Dim m_CurrentTool As Integer        ' loop counter to read only activated tools
        Dim m_CurrentGrp As Integer         ' loop counter to read all groups of current environment
        Dim m_CmdIndex As Integer           ' loop counter to read all commands of current group
        Dim m_ToolIndex As Integer

        Dim m_EnvCounter As Integer         ' loop counter to read all environments
        Dim m_CurrentEnv As String          ' identifies the current environment of the loop

        '-----------------------------------------------------------------------------
        ' Create a new structure for controlling the new commands and command bars
        '-----------------------------------------------------------------------------
        m_Environments = New cEnvironmentInfos
        For m_EnvCounter = 0 To ImplEnvironments.Count - 1
            ' The environment GUID, not its title, is what tools receive and what keys
            ' m_Environments.
            m_CurrentEnv = ImplEnvironments.Values(m_EnvCounter)
            For m_CurrentTool = 0 To m_Tools.ToolCount - 1 'Loop through all tools 
                If m_Tools.Tools.Values(m_CurrentTool).Enabled = True And m_Tools.Tools.Values(m_CurrentTool).Licensed = VALRETIATools_Licenses.LicenseStatus.LicenseOK Then
                    If m_Tools.Tools.Values(m_CurrentTool).Tool.GetCommandCount() > 0 Then
                        ' The tool's dictionary key is stored with each command; CallToolCommand
                        ' later finds the tool by this key after CommandByKey.
                        m_ToolIndex = m_Tools.Tools.Keys.Item(m_CurrentTool)
                        Dim cmdList As Collections.ObjectModel.Collection(Of Integer) = m_Tools.Tools.Values(m_CurrentTool).Tool.GetEnvironmentCommands(m_CurrentEnv)
                        If cmdList IsNot Nothing Then
                            m_Environments.AddEnvironment(m_CurrentEnv)
                            For Each m_CmdArt As Short In cmdList
                                Dim m_ToolObject = m_Tools.Tools.Values(m_CurrentTool).Tool
                                Dim param As String() = Nothing
                                Try
                                    ' Order and submenu parts are turned into Integer by implicit
                                    ' conversion; a non-numeric part throws and is caught below,
                                    ' so only that command is skipped.
                                    param = m_ToolObject.GetCommandGroup(m_CmdArt).Split(New Char() {":"c})
                                    If param.Length > 1 Then
                                        m_GrpOrder = param(1)
                                    Else
                                        m_GrpOrder = 1
                                    End If

                                    If param.Length > 2 Then
                                        m_CurSubMenu = param(2)
                                    Else
                                        m_CurSubMenu = 1
                                    End If
                                    ' An empty group name is replaced so the command still lands
                                    ' in a group named "Unknown".
                                    If param(0) = "" Then param(0) = "Unknown"
                                    ' AddGroupByKey returns the group key under which the command
                                    ' is then added, with the submenu value as its key.
                                    m_CurrentGrp = m_Environments.SeEnvInfos(m_CurrentEnv.ToLower).AddGroupByKey(m_GrpOrder, param(0))
                                    m_Environments.SeEnvInfos(m_CurrentEnv.ToLower).Groups(m_CurrentGrp).AddCommandByKey(m_CurSubMenu, m_ToolIndex, m_CmdArt)
                                Catch ex As Exception
                                    ' Group errors are logged in test mode only; otherwise the
                                    ' command is silently left out.
                                    If m_TestMode = True Then m_Logging.WriteLog("", 1, "Command group of tool " & m_ToolIndex & " command " & m_CmdArt & ": " & ex.Message)
                                End Try
                                m_ToolObject = Nothing
                            Next m_CmdArt
                        End If
                    End If
                End If
            Next m_CurrentTool
        Next
        For m_EnvCounter = 0 To m_Environments.SeEnvInfos.Count - 1
            For m_CurrentGrp = 0 To m_Environments.SeEnvInfos(m_Environments.SeEnvInfos.Keys(m_EnvCounter).ToLower).Groups.Count - 1
                For m_CmdIndex = 0 To m_Environments.SeEnvInfos(m_Environments.SeEnvInfos.Keys(m_EnvCounter).ToLower).Groups.Values(m_CurrentGrp).CmdList.Count - 1
                Next
            Next
        Next
    End Function

    Private Sub CommandByKey(Key As Integer, ByRef ToolIndex As Integer, ByRef ToolCommandIndex As Short)
        ' Integer division and Mod split the key, so 1207 gives tool 12 and command 7; command
        ' indices above 99 cannot be told apart from the tool part.
        ToolIndex = Key \ 100
        ToolCommandIndex = Key Mod 100
    End Sub

#End Region
#Region "helpers"
    ''' <summary>
    ''' Looks for the icon in Images under the add-in directory; an empty name points at the folder
    ''' itself, which FileExists reports as missing, so the default icon is returned.
    ''' </summary>
    Private Function GetIconPath(ByVal IconName As String) As String
        Dim m_AppPath As String
        Dim returnText As String

        m_AppPath = My.Application.Info.DirectoryPath
        returnText = m_AppPath + "\Images\" + IconName
        If Not My.Computer.FileSystem.FileExists(returnText) Then
            returnText = m_AppPath + DEFAULT_ICON
        End If
        Return returnText

    End Function
#End Region
End Module
