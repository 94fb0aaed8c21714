Imports System.IO
Imports Microsoft.Win32
Imports Xunit
Imports ToolsAddin
Imports SolidEdgeFramework_VALRETIA

''' <summary>
''' The add-in (006): registration, connection, disconnection and what they rest on.
''' </summary>
Public Class AddinTests

    ''' <summary>
    ''' Registry key under the current user where the add-in's settings live; the tests write the
    ''' DefaultCulture and AddinTest values here and read them back.
    ''' </summary>
    Private Const TOOLS_KEY As String = "SOFTWARE\VALRETIA\SE Tools"
    Private Const DRAFT_ENV As String = "{08244193-B78D-11d2-9216-00C04F79BE98}"
    ''' <summary>
    ''' The log the connection tests read back; its name carries 105, the major version the
    ''' install-data stub reports.
    ''' </summary>
    Private ReadOnly LogFile As String = Path.Combine(Path.GetTempPath(), "VALRETIA_SE_TOOLS_105.log")

    ''' <summary>
    ''' Passing Nothing deletes the value, and the False argument means a missing value raises no
    ''' error; any other string is written. CreateSubKey creates the key when it does not exist yet,
    ''' so this also works on a clean machine.
    ''' </summary>
    Private Shared Sub SetToolsValue(ByVal Name As String, ByVal Value As String)
        Using Key As RegistryKey = Registry.CurrentUser.CreateSubKey(TOOLS_KEY)
            If Value Is Nothing Then Key.DeleteValue(Name, False) Else Key.SetValue(Name, Value)
        End Using
    End Sub

    ''' <summary>
    ''' Gives Nothing for a value that is not there; it is only called after SetToolsValue or a
    ''' connection has created the key.
    ''' </summary>
    Private Shared Function GetToolsValue(ByVal Name As String) As Object
        Using Key As RegistryKey = Registry.CurrentUser.OpenSubKey(TOOLS_KEY)
            Return Key.GetValue(Name)
        End Using
    End Function

    ''' <summary>
    ''' Each call builds a new PBUAddin and connects it at startup to an Application whose active
    ''' document is a plain SolidEdgeDocument. A test that connects twice therefore checks what the
    ''' second connection wrote.
    ''' </summary>
    Private Function Connect(ByVal AddinInstance As AddIn) As PBUAddin
        Dim Addin As New PBUAddin
        Addin.OnConnection(New Application With {.ActiveDocument = New SolidEdgeDocument}, SeConnectMode.seConnectAtStartup, AddinInstance)
        Return Addin
    End Function

    <Fact>
    Public Sub RegisterWritesTheHostKeysAndUnregisterRemovesThem()
        ' Registration is keyed by the class's Guid in braces under CLSID; UnregisterFunction is
        ' expected to remove this whole key, not just its values.
        Dim ClsidKey As String = "CLSID\{" & GetType(PBUAddin).GUID.ToString() & "}"
        PBUAddin.RegisterFunction(GetType(PBUAddin))
        Using Key As RegistryKey = Registry.ClassesRoot.OpenSubKey(ClsidKey)
            Assert.Equal(1, CInt(Key.GetValue("AutoConnect")))
            Assert.Equal("VALRETIA Tools Addin", Key.GetValue("409"))
            Assert.Equal("VALRETIA Tools Addin", Key.GetValue("407"))
            Assert.Equal("VALRETIA Tools Addin V105", Key.OpenSubKey("Summary").GetValue("409"))
            Assert.NotNull(Key.OpenSubKey("Implemented Categories\{26B1D2D1-2B03-11d2-B589-080036E8B802}"))
            ' The GUIDs are lower-cased before comparing, because the case in which they were
            ' written as subkey names does not have to match DRAFT_ENV.
            Dim Environments As String() = Key.OpenSubKey("Environment Categories").GetSubKeyNames()
            Assert.Equal(14, Environments.Length)
            Assert.Contains(DRAFT_ENV.ToLower, Environments.Select(Function(e) e.ToLower))
        End Using
        PBUAddin.UnregisterFunction(GetType(PBUAddin))
        Assert.Null(Registry.ClassesRoot.OpenSubKey(ClsidKey))
    End Sub

    <Fact>
    Public Sub ConnectReadsSettingsLogsTheToolsAndSetsUpNoCommandWithoutLicence()
        SetToolsValue("DefaultCulture", Nothing)
        ' AddinTest is set to 1 only for this run and is put back to 0 in Finally, so later tests
        ' start from the same registry state even when an assertion fails.
        SetToolsValue("AddinTest", "1")
        Try
            Dim AddinInstance As New AddIn
            Dim Addin As PBUAddin = Connect(AddinInstance)
            ' No culture set: the host's language is stored.
            Assert.Equal("de-DE", GetToolsValue("DefaultCulture"))
            ' The "Using" line names the culture the connection settled on. The count line has to
            ' equal m_Tools.ToolCount, the module-level tool list the connection filled.
            Dim Log As String = File.ReadAllText(LogFile)
            Assert.Contains("Using de-DE", Log)
            Assert.Contains(m_Tools.ToolCount & " Tools found.", Log)
            ' The description the add-in sets starts with a line feed.
            Assert.Equal(vbLf & "PBU Tools", AddinInstance.Description)
            Assert.True(AddinInstance.Visible)
            ' No licence: no tool is initialised, no environment gets a command or a button.
            Assert.Equal(0, m_LicenseCount)
            ' A tool is only initialised when it is licensed. Environments are only set up for
            ' initialised tools, so m_Environments stays empty.
            Assert.All(m_Tools.Tools.Values, Sub(t) Assert.False(t.Initalised))
            Assert.Equal(0, m_Environments.Count)
            ' Connecting to the draft environment with nothing set up must add neither command
            ' names nor buttons.
            Addin.OnConnectToEnvironment(DRAFT_ENV, Nothing, True)
            Assert.Empty(AddinInstance.Buttons)
            Assert.Empty(AddinInstance.CommandNames)
            ' A culture that is set is kept.
            SetToolsValue("DefaultCulture", "de-AT")
            ' The second connection must write the log again, because the assertion reads the file
            ' after it and expects the new culture.
            Connect(New AddIn)
            Assert.Contains("Using de-AT", File.ReadAllText(LogFile))
        Finally
            ' Restores both values whatever the outcome; DefaultCulture is deleted rather than
            ' emptied.
            SetToolsValue("AddinTest", "0")
            SetToolsValue("DefaultCulture", Nothing)
        End Try
    End Sub

    <Fact>
    Public Sub DisconnectTerminatesAndLogs()
        SetToolsValue("AddinTest", "1")
        Try
            Dim Addin As PBUAddin = Connect(New AddIn)
            Addin.OnDisconnection(SeDisconnectMode.seDisconnectAtShutdown)
            Dim Log As String = File.ReadAllText(LogFile)
            ' The disconnect writes both markers, and the test checks that they come in order
            ' around the tools' termination.
            Assert.True(Log.IndexOf("Before terminate") < Log.IndexOf("After terminate"))
        Finally
            SetToolsValue("AddinTest", "0")
        End Try
    End Sub

    <Fact>
    Public Sub ConfigFileInIniModeWritesDefaultsOnFirstRead()
        ' A GUID in "N" format (32 hex digits, no hyphens) gives each run its own file, so runs
        ' cannot see each other's settings.
        Dim IniFile As String = Path.Combine(Path.GetTempPath(), "AddinTests_" & Guid.NewGuid().ToString("N") & ".ini")
        Dim Cfg As New ConfigFile
        ' An empty file name is refused in INI mode, and the mode call returns False.
        Assert.False(Cfg.InitConfigMode(ConfigFile.ConfigMode.ConfigModeINI, ""))
        Assert.True(Cfg.InitConfigMode(ConfigFile.ConfigMode.ConfigModeINI, IniFile))
        Try
            ' Missing file: the default is written and returned.
            Assert.Equal("10", Cfg.GetConfigString("Form", "Left", "10"))
            ' The second read ignores its default of 99 and returns the 10 the first read stored.
            Assert.Equal("10", Cfg.GetConfigString("Form", "Left", "99"))
            ' Missing key: a non-empty default is written, an empty one gives Nothing.
            Assert.Equal("20", Cfg.GetConfigString("Form", "Top", "20"))
            ' The Top value written by the previous call is returned even though this call's
            ' default is empty.
            Assert.Equal("20", Cfg.GetConfigString("Form", "Top", ""))
            Assert.Null(Cfg.GetConfigString("Form", "Width", ""))
            ' A number is accepted and stored as text, so the next read gives "30".
            Assert.True(Cfg.SetConfigString("Form", "Left", 30))
            Assert.Equal("30", Cfg.GetConfigString("Form", "Left", "10"))
            ' In INI mode DeleteConfig returns False even for a key that exists.
            Assert.False(Cfg.DeleteConfig("Form", "Left"))
        Finally
            File.Delete(IniFile)
        End Try
    End Sub

    <Fact>
    Public Sub ConfigFileInRegistryModeWritesDefaultsAndDeletes()
        ' The section contains a backslash, so it becomes nested registry keys; the assertions
        ' below find them under HKCU\SOFTWARE.
        Dim Section As String = "VALRETIA\AddinTests"
        Dim Cfg As New ConfigFile
        ' Registry mode accepts only the root names the class defines; any other string is
        ' refused.
        Assert.False(Cfg.InitConfigMode(ConfigFile.ConfigMode.ConfigModeRegistry, "Elsewhere"))
        Assert.True(Cfg.InitConfigMode(ConfigFile.ConfigMode.ConfigModeRegistry, ConfigFile.REG_CURRENT_USER))
        ' Removes what an earlier failed run may have left behind. The result is ignored because
        ' the key is usually missing.
        Cfg.DeleteConfig("VALRETIA", "AddinTests")
        ' No section and an empty default: nothing is created.
        Assert.Equal("", Cfg.GetConfigString(Section & "\Sub", "Key", ""))
        ' Unlike INI mode, which gives Nothing for an empty default, registry mode returns "" here
        ' and creates no key.
        Assert.Null(Registry.CurrentUser.OpenSubKey("SOFTWARE\" & Section & "\Sub"))
        ' A default is written on the first read and then read back.
        Assert.Equal("5", Cfg.GetConfigString(Section & "\Sub", "Key", "5"))
        Assert.Equal("5", Cfg.GetConfigString(Section & "\Sub", "Key", "7"))
        Assert.True(Cfg.SetConfigString(Section & "\Sub", "Key", "8"))
        Assert.Equal("8", Cfg.GetConfigString(Section & "\Sub", "Key", "7"))
        ' The three-argument form deletes one value and the two-argument form deletes the subkey.
        ' Each returns False the second time, when there is nothing left to delete.
        Assert.True(Cfg.DeleteConfig(Section, "Sub", "Key"))
        Assert.False(Cfg.DeleteConfig(Section, "Sub", "Key"))
        Assert.True(Cfg.DeleteConfig(Section, "Sub"))
        Assert.False(Cfg.DeleteConfig(Section, "Sub"))
        Assert.Null(Registry.CurrentUser.OpenSubKey("SOFTWARE\" & Section & "\Sub"))
    End Sub

    <Fact>
    Public Sub LoggingFiltersLevelsIndentsAndKillsTheLog()
        Dim LogName As String = Path.Combine(Path.GetTempPath(), "AddinTests_" & Guid.NewGuid().ToString("N") & ".log")
        ' Logs to a text file with a unique temp name. With LoggingLevelMax still at its initial
        ' 0, only the OFF header is written.
        Dim Log As New CLS_Logging With {.LoggingMethod = CLS_Logging.LogMethod.LogToTextfile, .LoggingFilename = LogName}
        ' Maximum 0: only the "OFF" header.
        Log.StartLog("Off")
        Assert.Contains("Logging OFF", File.ReadAllText(LogName))
        ' From here on, messages of level 1 pass and level 2 is filtered out, as the "hidden" line
        ' shows.
        Log.LoggingLevelMax = 1
        Log.StartLog("On")
        Log.WriteLog("Main", 1, "shown")
        Log.WriteLog("Main", 2, "hidden")
        ' With ShowIndents on, lines carry ": (" with a space, while the unindented line has ":("
        ' with none. IndentLog writes "Enter Inner" and makes Inner at level 1 the context that
        ' WriteLog uses when it gets only a text.
        Log.ShowIndents = True
        Log.IndentLog("Inner", 1)
        Log.WriteLog("inside")
        ' The first UnindentLog writes "Leave Inner". The second has nothing left to close, and
        ' the indent stays at 0 instead of going negative.
        Log.UnindentLog()
        Log.UnindentLog()
        Dim Lines As String() = File.ReadAllLines(LogName)
        Assert.Contains(Lines, Function(l) l.EndsWith(":(Main[1]) shown"))
        Assert.DoesNotContain(Lines, Function(l) l.Contains("hidden"))
        Assert.Contains(Lines, Function(l) l.EndsWith(": (Inner[1]) Enter Inner"))
        Assert.Contains(Lines, Function(l) l.EndsWith(": (Inner[1]) inside"))
        Assert.Contains(Lines, Function(l) l.EndsWith(": (Inner[1]) Leave Inner"))
        Assert.Equal(0, Log.LoggingIndent)
        ' KillLog deletes the file, which also cleans up after the test. It returns False once the
        ' file is gone.
        Assert.True(Log.KillLog())
        Assert.False(Log.KillLog())
    End Sub

    <Fact>
    Public Sub NlsFindsTheFileReplacesEscapesAndReportsMissingKeys()
        Dim LangPath As String = Path.Combine(Path.GetTempPath(), "AddinTests_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(LangPath)
        ' Files are named <app>_lan_<culture>.txt. The escapes expected below: \n becomes a new
        ' line, \s a space, \t a tab, \(n) the n-th insert value, and \* cuts off the rest of the
        ' line. So "…\(1)\*rest" with inserts x and y ends in "Dx und y".
        File.WriteAllLines(Path.Combine(LangPath, "App_lan_de-DE.txt"), {"; comment", "Top=before any group",
            "[Msg]", "Text=A\nB\sC\tD\(0) und \(1)\*rest", "Number=42", "NoNumber=4x2", "Eq=a=b"})
        Try
            ' Culture fallback: de-AT finds App_lan_de-DE.txt.
            Dim Nls As New NLS("App", "de-AT", LangPath)
            Assert.Equal("de-DE", Nls.Language)
            Dim RC As Integer
            ' Top stands before the first [group], yet "msg.top" finds it; the key's case does not
            ' matter.
            Assert.Equal("before any group", Nls.GetNLString("msg.top", RC))
            Assert.Equal("A" & vbNewLine & "B C" & vbTab & "Dx und y", Nls.GetNLString("Msg.Text", RC, "x", "y"))
            Assert.Equal(NLS.NLERR_NO_ERROR, RC)
            ' With only one insert value, \(1) has nothing to take and becomes "?(1)<-Data?". The
            ' return code then reports NLERR_NO_INSERT_VALUE rather than no error.
            Assert.Equal("A" & vbNewLine & "B C" & vbTab & "Dx und ?(1)<-Data?", Nls.GetNLString("Msg.Text", RC, "x"))
            Assert.Equal(NLS.NLERR_NO_INSERT_VALUE, RC)
            ' A missing key comes back as the key itself between question marks, with
            ' NLERR_NO_STRING.
            Assert.Equal("?Msg.Missing?", Nls.GetNLString("Msg.Missing", RC))
            Assert.Equal(NLS.NLERR_NO_STRING, RC)
            Assert.Equal(42, Nls.GetNLInt("Msg.Number", RC))
            ' "4x2" is not a whole number, so GetNLInt gives 0 and sets NLERR_NO_VALID_NUMBER. For
            ' a missing key it sets NLERR_NO_STRING instead.
            Assert.Equal(0, Nls.GetNLInt("Msg.NoNumber", RC))
            Assert.Equal(NLS.NLERR_NO_VALID_NUMBER, RC)
            Nls.GetNLInt("Msg.Missing", RC)
            Assert.Equal(NLS.NLERR_NO_STRING, RC)
            ' Only the first "=" separates key and value, so the rest of the line, "=" included,
            ' is the value.
            Assert.Equal("a=b", Nls.GetNLString("Msg.Eq", RC))
            ' A culture without a file falls back to the default language.
            Nls.Language = "fr-FR"
            Assert.Equal("de-DE", Nls.Language)
            ' GetNLString returns the number entry as its text.
            Assert.Equal("42", Nls.GetNLString("Msg.Number", RC))
        Finally
            Directory.Delete(LangPath, True)
        End Try
    End Sub

    <Fact>
    Public Sub ToolPathRulesAndEnabledSwitch()
        Dim Root As String = Path.Combine(Path.GetTempPath(), "AddinTests_" & Guid.NewGuid().ToString("N"))
        ' The folder is created as TOOLS. Setting ToolPath to its parent then yields Root\Tools,
        ' spelled as the code appends it, because the file system ignores case.
        Directory.CreateDirectory(Path.Combine(Root, "TOOLS"))
        Try
            Dim Tools As New VALRETIATools
            Tools.ToolPath = Path.Combine(Root, "TOOLS")
            Assert.Equal(Path.Combine(Root, "TOOLS"), Tools.ToolPath)
            Tools.ToolPath = Root
            Assert.Equal(Path.Combine(Root, "Tools"), Tools.ToolPath)
            ' A folder that does not exist leaves ToolPath empty. ReadTools then answers with the
            ' "Directory not set" text instead of loading anything.
            Tools.ToolPath = Path.Combine(Root, "Missing")
            Assert.Equal("", Tools.ToolPath)
            Assert.Equal("Directory not set", Tools.ReadTools("de-DE", True))
            ' A tool without a switch is enabled; the switch is kept per version.
            Tools.SEVersion = 105
            ' Setting SEVersion to 105 makes version 0 stand for it: disabling with 0 turns the
            ' tool off for 105 only, and 106 stays enabled. The last two lines re-enable the tool,
            ' so the switch is left as it was found.
            Assert.True(Tools.GetEnabled("AddinTestsTool", 0))
            Assert.True(Tools.SetEnabled(False, "AddinTestsTool", 0))
            Assert.False(Tools.GetEnabled("AddinTestsTool", 105))
            Assert.True(Tools.GetEnabled("AddinTestsTool", 106))
            Assert.True(Tools.SetEnabled(True, "AddinTestsTool", 105))
            Assert.True(Tools.GetEnabled("AddinTestsTool", 0))
        Finally
            Directory.Delete(Root, True)
        End Try
    End Sub

    <Fact>
    Public Sub ReadToolsPlacesEachToolOnceAndReportsDuplicates()
        ' Uses the tool DLLs in the test output's Tools folder. Each is copied into both a and b,
        ' so every assembly is found twice.
        Dim ToolFiles As String() = Directory.GetFiles(Path.Combine(My.Application.Info.DirectoryPath, "Tools"), "*.dll")
        Assert.NotEmpty(ToolFiles)
        Dim Root As String = Path.Combine(Path.GetTempPath(), "AddinTests_" & Guid.NewGuid().ToString("N"), "Tools")
        For Each SubFolder In {"a", "b"}
            Directory.CreateDirectory(Path.Combine(Root, SubFolder))
            For Each ToolFile In ToolFiles
                File.Copy(ToolFile, Path.Combine(Root, SubFolder, Path.GetFileName(ToolFile)))
            Next
        Next
        Try
            Dim Tools As New VALRETIATools With {.ToolPath = Root, .SEVersion = 105}
            Dim Report As String = Tools.ReadTools("de-DE", True)
            ' Only one copy of each assembly is loaded, so ToolCount equals the number of distinct
            ' files. The report names each second copy as "already loaded (same name and
            ' version)".
            Assert.Equal(ToolFiles.Length, Tools.ToolCount)
            For Each Tool As cToolInfo In Tools.Tools.Values
                ' The index under which a tool is stored must agree with the index the tool
                ' reports itself, and must stay below 100.
                Assert.Equal(Tool.ToolIndex, Tool.ToolInfo.GetToolIndex())
                Assert.True(Tool.ToolIndex < 100)
                ' Reading tools loads them but grants nothing: with no licence, each tool stays
                ' LicenseNotFound while its Tool object still exists.
                Assert.Equal(VALRETIATools_Licenses.LicenseStatus.LicenseNotFound, Tool.Licensed)
                Assert.NotNull(Tool.Tool)
                Assert.Contains(Chr(34) & Tool.AssName & Chr(34) & " already loaded (same name and version)", Report)
            Next
        Finally
            Directory.Delete(Path.GetDirectoryName(Root), True)
        End Try
    End Sub

    <Fact>
    Public Sub LicenseStringsAreEvaluatedAndTested()
        Dim Lic As New VALRETIATools_Licenses
        ' Nothing in the registry for this version: no licence.
        Assert.Equal(0, Lic.ReadAllLicenses(104))
        Assert.False(Lic.ValidLicenses)
        ' Arguments are tool index, host version, uid and date.
        Assert.Equal(VALRETIATools_Licenses.LicenseStatus.LicenseNotFound, Lic.TestLicense1(1, 105, "uid1", Today))
        ' A string that is not a licence record counts 0 and leaves ValidLicenses False.
        Assert.Equal(0, Lic.EvaluateLicenseString("not a licence", 105))
        Assert.False(Lic.ValidLicenses)
        ' A licence record for an older version gives nothing.
        Assert.Equal(0, Lic.EvaluateLicenseString("104:Normal:20260101:20261231:UID1#1:T1:Tool 1", 105))
        ' Tool 1 licensed, tool 2 not, tool 3 licensed.
        Assert.Equal(2, Lic.EvaluateLicenseString("105:Normal:20260101:20261231:UID1:0:UID3#1:T1:Tool 1#3:T3:Tool 3", 105))
        ' In the record, fields are split by ":" and tools by "#". Version, type, start and end
        ' are followed by one uid per tool position: UID1, then 0 for tool 2, then UID3. Then come
        ' the tool records "index:short name:name", and the call returns 2, the number of licensed
        ' tools.
        Assert.True(Lic.ValidLicenses)
        ' The uid is compared without regard to case. A Normal licence still passes on a day after
        ' its end date, so the end date only limits Demo licences.
        Assert.Equal(VALRETIATools_Licenses.LicenseStatus.LicenseOK, Lic.TestLicense1(1, 105, "uid1", #1/1/2030#))
        ' uid3 is tool 3's uid, not tool 1's, so it is invalid here. Tool 3 asked for version 106
        ' fails on the version, and tool 2, whose uid slot is 0, is invalid even when "0" is
        ' passed.
        Assert.Equal(VALRETIATools_Licenses.LicenseStatus.LicenseInvalid, Lic.TestLicense1(1, 105, "uid3", Today))
        Assert.Equal(VALRETIATools_Licenses.LicenseStatus.LicenseVersionFail, Lic.TestLicense1(3, 106, "UID3", Today))
        Assert.Equal(VALRETIATools_Licenses.LicenseStatus.LicenseInvalid, Lic.TestLicense1(2, 105, "0", Today))
        ' Tool 4 is not in the record at all, which gives LicenseNoTool rather than
        ' LicenseInvalid.
        Assert.Equal(VALRETIATools_Licenses.LicenseStatus.LicenseNoTool, Lic.TestLicense1(4, 105, "uid1", Today))
        ' A demo licence holds from its start to its end date.
        Lic.EvaluateLicenseString("105:Demo:20260101:20260131:UID1#1:T1:Tool 1", 105)
        ' A time late on the end day still passes, so the whole end day counts; the next day gives
        ' LicenseDateFail.
        Assert.Equal(VALRETIATools_Licenses.LicenseStatus.LicenseOK, Lic.TestLicense1(1, 105, "UID1", #1/31/2026 11:00:00 PM#))
        Assert.Equal(VALRETIATools_Licenses.LicenseStatus.LicenseDateFail, Lic.TestLicense1(1, 105, "UID1", #2/1/2026#))
        ' A tool record whose index does not match its place is an error.
        Assert.Equal(0, Lic.EvaluateLicenseString("105:Normal:20260101:20261231:UID1#2:T1:Tool 1", 105))
        ' The failed evaluation also drops the Demo licence evaluated before it, so no licence is
        ' left valid.
        Assert.False(Lic.ValidLicenses)
    End Sub

    <Fact>
    Public Sub EnvironmentGroupsAndCommandsAreKeyed()
        Dim Envs As New cEnvironmentInfos
        Envs.AddEnvironment(DRAFT_ENV)
        ' Environment keys are lower-cased, so the same GUID in another case is not added a second
        ' time.
        Envs.AddEnvironment(DRAFT_ENV.ToLower)
        Assert.Equal(1, Envs.Count)
        Dim Env As cEnvironmentInfo = Envs.SeEnvInfos(DRAFT_ENV.ToLower)
        ' Groups are matched by name and numbered from 1: "A" under another first argument still
        ' returns 1, and the new name "B" gets 2.
        Assert.Equal(1, Env.AddGroupByKey(1, "A"))
        Assert.Equal(2, Env.AddGroupByKey(1, "B"))
        Assert.Equal(1, Env.AddGroupByKey(5, "A"))
        Dim Group As cGroupInfo = Env.Groups(2)
        ' Commands are matched by tool and command index, not by the first argument: (4, 3, 7)
        ' finds the entry (3, 3, 7) at position 0. Positions count from 0, and CommandCount adds
        ' up the commands of all groups.
        Assert.Equal(0, Group.AddCommandByKey(3, 3, 7))
        Assert.Equal(1, Group.AddCommandByKey(0, 9, 0))
        Assert.Equal(0, Group.AddCommandByKey(4, 3, 7))
        Assert.Equal(2, Group.AddCommandByKey(0, -1, 2))
        Assert.Equal(3, Env.CommandCount)
        Dim ToolIndex As Integer
        Dim CmdIndex As Short
        Group.CommandByIndex(0, ToolIndex, CmdIndex)
        Assert.Equal({3, 7}, {ToolIndex, CInt(CmdIndex)})
        Group.CommandByIndex(1, ToolIndex, CmdIndex)
        Assert.Equal({9, 0}, {ToolIndex, CInt(CmdIndex)})
        ' The entry added with tool -1 and command 2 reads back as tool -2, command 0.
        Group.CommandByIndex(2, ToolIndex, CmdIndex)
        Assert.Equal({-2, 0}, {ToolIndex, CInt(CmdIndex)})
    End Sub

End Class
