' Implements the interface the host calls to load the tool and run its one command. InitializeTool
' sets the OLE timeouts, checks the host version, loads the language texts into per-command arrays
' and registers command 0 in one environment. The host then reads those texts, icons, styles and
' environment lists through index getters. It starts the command through StartCommand, which hands
' the application and NLS to a reused ToolCommands, and it keeps polling GetUpdatedUICommand.
' Commands work only when the host's major version equals MY_SE_VERSION. TerminateTool drops every
' reference, so InitializeTool must run again before any getter is used.
Imports VALRETIATool.VALRETIAToolInterfaces

Public Class VALRETIATool
    Implements IPBUTool

    ''' <summary>
    ''' Sizes every per-command array. Index 0 is the only command, and StartCommand ignores any
    ''' index at or above this count.
    ''' </summary>
    Private Const MY_TOOL_COMMAND_COUNT As Integer = 1
    ''' <summary>
    ''' Set only by the version check in InitializeTool. While it is False, StartCommand does
    ''' nothing and InitializeTool returns False.
    ''' </summary>
    Private m_CommandsUnlocked As Boolean = False

    Private m_CommandTexts(MY_TOOL_COMMAND_COUNT - 1) As String
    Private m_CommandDescriptions(MY_TOOL_COMMAND_COUNT - 1) As String
    Private m_CommandGroups(MY_TOOL_COMMAND_COUNT - 1) As String
    Private m_CommandIcons(MY_TOOL_COMMAND_COUNT - 1) As String
    Private m_CommandStyles(MY_TOOL_COMMAND_COUNT - 1) As Integer

    ''' <summary>
    ''' Links an environment ID, stored lower-case, to the command indexes offered there.
    ''' </summary>
    Private Structure strucEnvCommands
        Friend EnvCatid As String
        Friend CommandIdxs As Collections.ObjectModel.Collection(Of Integer)
    End Structure
    Private m_Environments(MY_TOOL_COMMAND_COUNT - 1) As strucEnvCommands

    Private m_MyCommand As ToolCommands
    Private m_Nls As NLS

    Private m_culture As String

    Friend LanguagesPath As String

    Private m_SEApplication As SolidEdgeFramework_VALRETIA.Application

    Public Function InitializeTool(ByVal Language As String, ByRef SEAppl As Object) As Boolean Implements IPBUTool.InitializeTool
        Dim LangFileError As Boolean = False

        ' Failures while storing the application or setting the timeouts are ignored. The version
        ' check below then decides whether the commands are enabled.
        Try
            'Set OLE Server timeouts
            m_SEApplication = SEAppl
            m_SEApplication.SetOLERequestPendingTimeout(600000)
            m_SEApplication.SetOLEServerBusyTimeout(600000)
        Catch ex As Exception
        End Try

        'Check correct Solid Edge version to enable commands:
        m_CommandsUnlocked = CheckSEVersion(m_SEApplication, MY_SE_VERSION)

        If m_Nls Is Nothing Then
            m_Nls = New NLS
        End If
        ' An empty language string selects MY_TOOL_DEFAULT_LANGUAGE.
        If Language = "" Then
            m_culture = MY_TOOL_DEFAULT_LANGUAGE
        Else
            m_culture = Language
        End If

        ' The error flag is raised when the language that NLS reports back after loading is empty.
        If SetMyLanguage(m_culture) = "" Then LangFileError = True
        Dim LangError As Integer

        ' TerminateTool drops the arrays, so each initialisation makes them anew.
        ReDim m_CommandTexts(MY_TOOL_COMMAND_COUNT - 1)
        ReDim m_CommandDescriptions(MY_TOOL_COMMAND_COUNT - 1)
        ReDim m_CommandGroups(MY_TOOL_COMMAND_COUNT - 1)
        ReDim m_CommandIcons(MY_TOOL_COMMAND_COUNT - 1)
        ReDim m_CommandStyles(MY_TOOL_COMMAND_COUNT - 1)

        ' Every lookup reuses LangError. ShowLangFileError shows a message for any nonzero code
        ' and raises LangFileError, so one missing key makes InitializeTool return False while the
        ' remaining texts still load.
        m_CommandTexts(0) = m_Nls.GetNLString("Cmd1.CmdText", LangError)
        ShowLangFileError(LangError, "Cmd1.CmdText", LangFileError)
        m_CommandDescriptions(0) = m_Nls.GetNLString("Cmd1.CmdDesc", LangError)
        ShowLangFileError(LangError, "Cmd1.CmdDesc", LangFileError)
        m_CommandGroups(0) = m_Nls.GetNLString("Cmd1.CmdGroup", LangError)
        ShowLangFileError(LangError, "Cmd1.CmdGroup", LangFileError)
        m_CommandIcons(0) = m_Nls.GetNLString("Cmd1.CmdIcon", LangError)
        ShowLangFileError(LangError, "Cmd1.CmdIcon", LangFileError)
        m_CommandStyles(0) = m_Nls.GetNLInt("Cmd1.CmdStyle", LangError)
        ShowLangFileError(LangError, "Cmd1.CmdStyle", LangFileError)


        ' Command 0 is offered in exactly one environment. The ID is lower-cased so that
        ' GetEnvironmentCommands, which lowers its input, matches regardless of case.
        ReDim m_Environments(0)
        m_Environments(0).EnvCatid = "{08244193-B78D-11d2-9216-00C04F79BE98}".ToLower
        m_Environments(0).CommandIdxs = New Collections.ObjectModel.Collection(Of Integer)
        m_Environments(0).CommandIdxs.Add(0)

        ' True only when every text loaded and the host version matched.
        Return (Not LangFileError And m_CommandsUnlocked)
    End Function

    ''' <summary>
    ''' Drops all references and returns True. Afterwards GetCommandCount reports 0.
    ''' </summary>
    Public Function TerminateTool() As Boolean Implements IPBUTool.TerminateTool
        m_CommandTexts = Nothing
        m_CommandDescriptions = Nothing
        m_CommandGroups = Nothing
        m_CommandIcons = Nothing
        m_CommandStyles = Nothing

        For i = 0 To m_Environments.Length - 1
            m_Environments(i).CommandIdxs = Nothing
        Next
        m_Environments = Nothing

        m_Nls = Nothing
        m_SEApplication = Nothing

        m_MyCommand = Nothing


        Return (True)
    End Function


    Public Function GetCommandCount() As Integer Implements IPBUTool.GetCommandCount
        ' The count follows the length of the text array, so it equals MY_TOOL_COMMAND_COUNT
        ' between InitializeTool and TerminateTool.
        If m_CommandTexts Is Nothing Then
            Return 0
        Else
            Return (m_CommandTexts.Length)
        End If
    End Function

    ''' <summary>
    ''' The getters index the arrays directly, so i must be below GetCommandCount.
    ''' </summary>
    Public Function GetCommandText(ByVal i As Short) As String Implements IPBUTool.GetCommandText
        Return (m_CommandTexts(i))
    End Function

    Public Function GetCommandDescription(ByVal i As Short) As String Implements IPBUTool.GetCommandDescription
        Return (m_CommandDescriptions(i))
    End Function

    Public Function GetCommandGroup(ByVal i As Short) As String Implements IPBUTool.GetCommandGroup
        Return (m_CommandGroups(i))
    End Function

    Public Function GetCommandIconFile(ByVal i As Short) As String Implements IPBUTool.GetCommandIconFile
        Return (m_CommandIcons(i))
    End Function

    Public Function GetCommandStyle(ByVal i As Short) As Integer Implements IPBUTool.GetCommandStyle
        Return (m_CommandStyles(i))
    End Function

    Public Sub StartCommand(ByVal CmdIndex As Short, ByRef SEDocument As Object) Implements IPBUTool.StartCommand
        ' Three conditions must hold: the version is unlocked, the index is valid and the document
        ' is not Nothing. The same ToolCommands is reused across starts, and it receives the
        ' current application and NLS each time so a repeated initialisation is picked up.
        If m_CommandsUnlocked = False Then Exit Sub

        If CmdIndex >= MY_TOOL_COMMAND_COUNT Then Exit Sub

        If Not SEDocument Is Nothing Then
            If m_MyCommand Is Nothing Then
                m_MyCommand = New ToolCommands
            End If

            m_MyCommand.ToolApplication = m_SEApplication
            m_MyCommand.ToolNLS = m_Nls
            m_MyCommand.StartCommand(CmdIndex)
        Else
            MsgBox("this message should not be displayed, no ref to Solid Edge Document")
        End If
    End Sub

    ''' <summary>
    ''' The host polls this. It is also used to hide the floating form while WindowState is 1 and to
    ''' show it otherwise, while the command is active.
    ''' </summary>
    Public Function GetUpdatedUICommand(ByVal i As Short) As Integer Implements IPBUTool.GetUpdatedUICommand
        ' This acts only after StartCommand has created ToolCommands. FormToTop itself ignores
        ' docked forms and deactivated commands.
        If m_MyCommand Is Nothing = False Then
            If m_SEApplication.WindowState = SolidEdgeFramework_VALRETIA.SeWindowState.igWindowMinimized Then
                m_MyCommand.FormToTop(True)
            Else
                m_MyCommand.FormToTop(False)
            End If
        End If
        Return 1    'Enabled and unchecked, see documentation for more values
    End Function

    Public Function GetEnvironmentCommands(ByVal EnvCatid As String) As System.Collections.ObjectModel.Collection(Of Integer) Implements IPBUTool.GetEnvironmentCommands
        ' Returns Nothing for an environment without commands.
        Dim col As Collections.ObjectModel.Collection(Of Integer) = Nothing
        For i = 0 To m_Environments.Length - 1
            If EnvCatid.ToLower = m_Environments(i).EnvCatid Then
                col = m_Environments(i).CommandIdxs
                Exit For
            End If
        Next i
        Return col
    End Function

    'Check correct Solid Edge version to enable commands:
    Private Function CheckSEVersion(ByVal Application As SolidEdgeFramework_VALRETIA.Application, ByVal TestVersion As Integer) As Boolean
        Dim VersArr() As String
        Dim Vers1 As Integer

        CheckSEVersion = False
        If TestVersion <> 0 Then
            If Application Is Nothing Then
                CheckSEVersion = False
            Else
                VersArr = Application.Version.Split(CChar("."))
                Vers1 = CInt(VersArr(0))
                CheckSEVersion = (Vers1 = TestVersion)
            End If
        End If
    End Function

    ''' <summary>
    ''' Points NLS at the Languages folder next to the program directory, or next to its parent when
    ''' the program lies in a "tools" folder, and loads the culture. On any NLS error it reloads
    ''' "de-DE". It returns whatever language NLS reports afterwards.
    ''' </summary>
    Private Function SetMyLanguage(ByVal Culture As String) As String
        m_Nls.LangFilePath = ""
        m_Nls.AppName = GardaZo.MY_SHORT_NAME
        m_Nls.LangFilePath = ToolBase.GetLanguageSource(My.Application.Info.DirectoryPath)

        SetMyLanguage = ""

        m_Nls.Language = Culture

        If m_Nls.LastError <> "" Then
            m_Nls.Language = "de-DE"
        End If
        SetMyLanguage = m_Nls.Language

    End Function

    ''' <summary>
    ''' Codes 1 to 3 get their own text. Any other nonzero code shows an empty message but still
    ''' raises FoundError.
    ''' </summary>
    Private Sub ShowLangFileError(ByVal RC As Integer, ByVal Tip As String, ByRef FoundError As Boolean)
        Dim RetStr As String = ""
        If RC <> 0 Then
            If RC = 1 Then
                RetStr = "Key: " & Tip & " not found"
            ElseIf RC = 2 Then
                RetStr = "Substitute error: " & Tip
            ElseIf RC = 3 Then
                RetStr = "Value error: " & Tip
            End If
            MsgBox(RetStr, MsgBoxStyle.Exclamation, GardaZo.MY_SHORT_NAME)
            FoundError = True
        End If
    End Sub

End Class
