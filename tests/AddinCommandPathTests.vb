Imports Xunit
Imports SE = SolidEdgeFramework_VALRETIA
Imports ToolsAddin

''' <summary>
''' The add-in's command path with the round tangent tool (RndTan, tool index 9), behind the licence
''' check: the add-in loads the tools from Tools\ as it does on connection, and the test marks RndTan
''' licensed in the add-in's own tool list and initialises it as GetTools does for a licensed tool.
''' </summary>
<Collection("RndTan")>
Public Class AddinCommandPathTests

    Private Const DRAFT_ENV As String = "{08244193-B78D-11d2-9216-00C04F79BE98}"
    Private Const PART_ENV As String = "{26618396-09D6-11d1-BA07-080036230602}"

    <Fact>
    Public Sub LicensedRndTanGetsItsButtonAndItsCommands()
        Dim Doc As New SolidEdgeDraft_VALRETIA.DraftDocument With {.Name = "Draft1.dft"}
        Dim App As New SE.Application With {.ActiveDocument = Doc}
        Dim Instance As New SE.AddIn
        Dim Addin As New PBUAddin
        Using Boxes As New MessageBoxes()
            Addin.OnConnection(App, SE.SeConnectMode.seConnectAtStartup, Instance)
            Assert.Empty(Boxes.Texts)
        End Using

        Dim Info As cToolInfo = mod_Commands.m_Tools.Tools(9)
        Assert.Equal("RndTan", Info.ShortName)
        Assert.Equal(VALRETIATools_Licenses.LicenseStatus.LicenseNotFound, Info.Licensed)
        Info.Licensed = VALRETIATools_Licenses.LicenseStatus.LicenseOK
        Info.Initalised = Info.Tool.InitializeTool("de-DE", App)
        Assert.True(Info.Initalised)
        GetType(mod_Commands).GetMethod("SetupEnvironments", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).
            Invoke(Nothing, {mod_Commands.m_ImplementedEnvironments})
        Assert.Equal({DRAFT_ENV.ToLower}, mod_Commands.m_Environments.SeEnvInfos.Keys)

        ' The draft gets the command texts and one button (command 900, group and style from the
        ' tool, the default icon for the missing RndTan.png); the part environment gets nothing.
        Addin.OnConnectToEnvironment(DRAFT_ENV, Nothing, True)
        Addin.OnConnectToEnvironment(PART_ENV, Nothing, True)
        Dim CmdText As String = Info.Tool.GetCommandText(0)
        Assert.Equal({"VALRETIA_TOOLSRndTan00" & vbLf & CmdText & vbLf & Info.Tool.GetCommandDescription(0) & vbLf & CmdText}, Instance.CommandNames(DRAFT_ENV))
        Dim Button As SE.CommandBarButton = Assert.Single(Instance.Buttons(DRAFT_ENV))
        Assert.Equal(900, Button.CommandID)
        Assert.Equal("VALRETIA 2D", Button.CommandBarName)
        Assert.Equal(1, Button.Style)
        Assert.EndsWith("Images\Wolke.png", Button.FaceFile)
        Assert.False(Instance.CommandNames.ContainsKey(PART_ENV) OrElse Instance.Buttons.ContainsKey(PART_ENV))

        ' The command ID reaches the tool: its command starts on the host (first-line prompt), and
        ' its UI update answers 1; an unknown tool index reaches nothing.
        Addin.OnCommand(900)
        Assert.Equal(1, App.Commands.Count)
        Assert.Equal(New NLS("RndTan", "de-DE", My.Application.Info.DirectoryPath & "\Languages").GetNLString("Cmd1.StateFirstLine", 0), App.StatusBar)
        Dim Flags As Integer = -1
        Addin.OnCommandUpdateUI(900, Flags, "", 0)
        Assert.Equal(1, Flags)
        Addin.OnCommandUpdateUI(1900, Flags, "", 0)
        Assert.Equal(0, Flags)
        Addin.OnCommand(1900)
        Assert.Equal(1, App.Commands.Count)
        App.Commands(0).Done = True

        ' Disconnecting terminates the initialised tool: its command lists are gone.
        Addin.OnDisconnection(SE.SeDisconnectMode.seDisconnectAtShutdown)
        Assert.Equal(0, Info.Tool.GetCommandCount())
    End Sub
End Class
