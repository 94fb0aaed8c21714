' Connects the draft-manager command to the host loader through IPBUTool. InitializeTool binds the
' Solid Edge application, checks its major version and Teamcenter state, loads the localized
' command texts, and records which environment catids offer command 0. The loader then reads the
' per-command arrays by index and calls StartCommand, which hands the application, NLS and options
' to a reused ToolCommands instance and empties the shared draft queue in ToolBase. Application
' events keep the Teamcenter state current and, through gLastCommandId and gMyId, open the queued
' drafts when the matching command run ends. TerminateTool saves the options and drops the arrays,
' so GetCommandCount reports zero until the next initialisation.
Option Explicit On

Imports SolidEdgeFramework_VALRETIA
Imports VALRETIATool.VALRETIAToolInterfaces

'*****************************************************************************************
'
' Tool Class for SE UILoader
' for Solid Edge VB AddIn
'
'*****************************************************************************************

Public Class VALRETIATool
    Implements IPBUTool

#Region "local declarations"
    ''' <summary>
    ''' Sizes every per-command array; StartCommand's index check and the environment lists assume a
    ''' single command at index 0.
    ''' </summary>
    Private Const MY_TOOL_COMMAND_COUNT As Integer = 1

    ''' <summary>
    ''' Set in InitializeTool only; StartCommand ignores every call while it is False.
    ''' </summary>
    Private m_CommandsUnlocked As Boolean = False

    Private m_CommandTexts(MY_TOOL_COMMAND_COUNT - 1) As String
    Private m_CommandDescriptions(MY_TOOL_COMMAND_COUNT - 1) As String
    Private m_CommandGroups(MY_TOOL_COMMAND_COUNT - 1) As String
    Private m_CommandIcons(MY_TOOL_COMMAND_COUNT - 1) As String
    Private m_CommandStyles(MY_TOOL_COMMAND_COUNT - 1) As Integer

    ''' <summary>
    ''' Each entry pairs a lowercase environment catid with the command indices offered there;
    ''' GetEnvironmentCommands searches it.
    ''' </summary>
    Private m_Environments(MY_TOOL_COMMAND_COUNT - 1) As strucEnvCommands

    Private m_MyCommand As ToolCommands

    ''' <summary>
    ''' Only wired when the version matches, so Teamcenter refreshes and draft opening from events
    ''' depend on that check.
    ''' </summary>
    Private WithEvents m_EdgeAppEvents As ISEApplicationEvents_Event

    Private m_Nls As NLS
    Private m_culture As String

    Friend LanguagesPath As String
    Friend m_ToolOptions As ClsOptions

    Private m_SEApplication As SolidEdgeFramework_VALRETIA.Application
    ''' <summary>
    ''' Refreshed on initialisation, command start, document open and active-document change;
    ''' compared against 1 in InitializeTool and against 3 in GetUpdatedUICommand.
    ''' </summary>
    Private m_TCConnection As SE_Teamcenter.TCMode
#End Region

#Region "tool class"

    ''' <summary>
    ''' Returns True only when every language key loaded and the commands are unlocked. Example: a
    ''' host version whose first part is 105 unlocks the commands, but a Teamcenter state of 0 locks
    ''' them again and the result is False.
    ''' </summary>
    Public Function InitializeTool(ByVal Language As String, ByRef SEAppl As Object) As Boolean Implements IPBUTool.InitializeTool
        Dim FoundError As Boolean = False
        Dim RC As Integer

        ' A failed cast is swallowed; m_SEApplication then stays Nothing and CheckSEVersion
        ' returns False for it.
        Try
            m_SEApplication = CType(SEAppl, SolidEdgeFramework_VALRETIA.Application)
            m_SEApplication.SetOLERequestPendingTimeout(60000)
            m_SEApplication.SetOLEServerBusyTimeout(60000)
        Catch ex As Exception
        End Try

        'Commands only for the matching Solid Edge version
        m_CommandsUnlocked = CheckSEVersion(m_SEApplication, ToolBase.MY_SE_VERSION)

        If m_CommandsUnlocked Then
            m_EdgeAppEvents = CType(m_SEApplication.ApplicationEvents, ISEApplicationEvents_Event)
        End If

        If m_Nls Is Nothing Then
            m_Nls = New NLS
        End If

        If Language = "" Then
            m_culture = ToolBase.MY_TOOL_DEFAULT_LANGUAGE
        Else
            m_culture = Language
        End If

        ' SetMyLanguage returns what NLS reports after its fallback, so only an empty result
        ' counts as an error here.
        If SetMyLanguage(m_culture) = "" Then
            FoundError = True
        End If

        m_ToolOptions = New ClsOptions

        ' TerminateTool drops the arrays, so each initialisation makes them anew.
        ReDim m_CommandTexts(MY_TOOL_COMMAND_COUNT - 1)
        ReDim m_CommandDescriptions(MY_TOOL_COMMAND_COUNT - 1)
        ReDim m_CommandGroups(MY_TOOL_COMMAND_COUNT - 1)
        ReDim m_CommandIcons(MY_TOOL_COMMAND_COUNT - 1)
        ReDim m_CommandStyles(MY_TOOL_COMMAND_COUNT - 1)
        'Command texts from the language file
        m_CommandTexts(0) = m_Nls.GetNLString("Cmd1.CmdText", RC)
        ' Each check shows its own message box for a nonzero RC, so every missing key is reported,
        ' not just the first.
        ShowLangFileError(RC, "Cmd1.CmdText", FoundError)
        m_CommandDescriptions(0) = m_Nls.GetNLString("Cmd1.CmdDesc", RC)
        ShowLangFileError(RC, "Cmd1.CmdDesc", FoundError)
        m_CommandGroups(0) = m_Nls.GetNLString("Cmd1.CmdGroup", RC)
        ShowLangFileError(RC, "Cmd1.CmdGroup", FoundError)
        m_CommandIcons(0) = m_Nls.GetNLString("Cmd1.CmdIcon", RC)
        ShowLangFileError(RC, "Cmd1.CmdIcon", FoundError)
        m_CommandStyles(0) = m_Nls.GetNLInt("Cmd1.CmdStyle", RC)
        ShowLangFileError(RC, "Cmd1.CmdStyle", FoundError)

        'Environments with the command
        ReDim m_Environments(4)

        ' Catids are stored lowercase because GetEnvironmentCommands lowers the requested catid
        ' before comparing; all five entries offer command index 0.
        m_Environments(0).EnvCatid = "{26618396-09D6-11d1-BA07-080036230602}".ToLower
        m_Environments(0).CommandIdxs = New System.Collections.ObjectModel.Collection(Of Integer)
        m_Environments(0).CommandIdxs.Add(0)

        m_Environments(1).EnvCatid = "{d9b0bb85-3a6c-4086-a0bb-88a1aad57a58}".ToLower
        m_Environments(1).CommandIdxs = New System.Collections.ObjectModel.Collection(Of Integer)
        m_Environments(1).CommandIdxs.Add(0)

        m_Environments(2).EnvCatid = "{26618398-09D6-11d1-BA07-080036230602}".ToLower
        m_Environments(2).CommandIdxs = New System.Collections.ObjectModel.Collection(Of Integer)
        m_Environments(2).CommandIdxs.Add(0)

        m_Environments(3).EnvCatid = "{9CBF2809-FF80-4dbc-98F2-B82DABF3530F}".ToLower
        m_Environments(3).CommandIdxs = New System.Collections.ObjectModel.Collection(Of Integer)
        m_Environments(3).CommandIdxs.Add(0)

        m_Environments(4).EnvCatid = "{26618395-09D6-11d1-BA07-080036230602}".ToLower
        m_Environments(4).CommandIdxs = New System.Collections.ObjectModel.Collection(Of Integer)
        m_Environments(4).CommandIdxs.Add(0)

        'Teamcenter connection
        m_TCConnection = SE_Teamcenter.GetTCState(m_SEApplication)
        ' A matching version is still locked when the Teamcenter state is below 1.
        If m_TCConnection < 1 Then
            m_CommandsUnlocked = False
        End If

        Return Not FoundError And m_CommandsUnlocked
    End Function

    ''' <summary>
    ''' After this runs m_CommandTexts is Nothing, so GetCommandCount returns 0 and the other
    ''' accessors must not be called until InitializeTool runs again.
    ''' </summary>
    Public Function TerminateTool() As Boolean Implements IPBUTool.TerminateTool
        Dim i As Integer

        m_ToolOptions.SaveUserChanges()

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

        ' Releasing the event source ends the event handlers below.
        ToolBase.ReleaseCOM(m_EdgeAppEvents)
        m_SEApplication = Nothing
        m_MyCommand = Nothing

        Return True
    End Function

    Public Function GetCommandCount() As Integer Implements IPBUTool.GetCommandCount
        If m_CommandTexts Is Nothing Then
            Return 0
        Else
            Return m_CommandTexts.Length
        End If
    End Function

    ''' <summary>
    ''' The index is not checked; valid values run from 0 to MY_TOOL_COMMAND_COUNT - 1, as with the
    ''' accessors that follow.
    ''' </summary>
    Public Function GetCommandText(ByVal i As Short) As String Implements IPBUTool.GetCommandText
        Return m_CommandTexts(i)
    End Function

    Public Function GetCommandDescription(ByVal i As Short) As String Implements IPBUTool.GetCommandDescription
        Return m_CommandDescriptions(i)
    End Function

    Public Function GetCommandGroup(ByVal i As Short) As String Implements IPBUTool.GetCommandGroup
        Return m_CommandGroups(i)
    End Function

    Public Function GetCommandIconFile(ByVal i As Short) As String Implements IPBUTool.GetCommandIconFile
        Return m_CommandIcons(i)
    End Function

    Public Function GetCommandStyle(ByVal i As Short) As Integer Implements IPBUTool.GetCommandStyle
        Return m_CommandStyles(i)
    End Function

    Public Sub StartCommand(ByVal CmdIndex As Short, ByRef SEDocument As Object) Implements IPBUTool.StartCommand

        ' Refreshed before the lock check so that GetUpdatedUICommand sees the current state.
        m_TCConnection = SE_Teamcenter.GetTCState(m_SEApplication)

        If m_CommandsUnlocked Then
            If CmdIndex >= MY_TOOL_COMMAND_COUNT Then Exit Sub

            If SEDocument Is Nothing Then
                MsgBox("Keine Referenz auf SE Document")
            Else
                If m_MyCommand Is Nothing Then
                    m_MyCommand = New ToolCommands
                End If

                m_MyCommand.SEApplication = m_SEApplication
                m_MyCommand.NLS = m_Nls
                m_MyCommand.Options = m_ToolOptions

                ' Clearing the marker and the queue keeps drafts from an earlier run from being
                ' opened when this run ends.
                ToolBase.gMyId = 0
                If ToolBase.gDraftsToOpen IsNot Nothing Then
                    ToolBase.gDraftsToOpen.Clear()
                End If

                ' ToolCommands reads the user settings and starts the host command whose Activate
                ' event shows the list form.
                m_MyCommand.StartCommand(CmdIndex)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Also used to hide the floating list form while the host is minimized and to show it again
    ''' otherwise. Returns 1 only for a Teamcenter state of 3 or more; a state of 2 gives 0.
    ''' </summary>
    Public Function GetUpdatedUICommand(ByVal i As Short) As Integer Implements IPBUTool.GetUpdatedUICommand
        Dim result As Integer

        If m_MyCommand IsNot Nothing Then
            If m_SEApplication.WindowState = SeWindowState.igWindowMinimized Then
                m_MyCommand.FormToTop(True)
            Else
                m_MyCommand.FormToTop(False)
            End If
        End If

        If m_TCConnection < 3 Then
            result = 0
        Else
            result = 1
        End If

        Return result
    End Function

    Public Function GetEnvironmentCommands(ByVal EnvCatid As String) As System.Collections.ObjectModel.Collection(Of Integer) Implements IPBUTool.GetEnvironmentCommands
        Dim result As System.Collections.ObjectModel.Collection(Of Integer) = Nothing
        Dim i As Integer

        ' Returns Nothing for an unknown catid.
        For i = 0 To m_Environments.Length - 1
            If EnvCatid.ToLower = m_Environments(i).EnvCatid Then
                result = m_Environments(i).CommandIdxs
                Exit For
            End If
        Next

        Return result
    End Function

#End Region

    ''' <summary>
    ''' Compares only the part of the host version before the first dot; a TestVersion of 0 or a
    ''' missing application gives False.
    ''' </summary>
    Private Function CheckSEVersion(ByVal Application As SolidEdgeFramework_VALRETIA.Application, ByVal TestVersion As Integer) As Boolean
        Dim result As Boolean = False

        If TestVersion <> 0 Then
            If Application Is Nothing Then
                result = False
            Else
                Dim Version As String = Application.Version
                Dim VersionParts() As String

                VersionParts = Version.Split("."c)
                result = (CInt(VersionParts(0)) = TestVersion)
            End If
        End If

        Return result
    End Function

    ''' <summary>
    ''' Unlike the VALRETIAToolInfo version, this falls back to the default language without a message
    ''' and returns whatever NLS reports as its language afterwards.
    ''' </summary>
    Private Function SetMyLanguage(ByVal Culture As String) As String

        ' Assigning Language loads the file, so AppName and the path are set first and LastError
        ' is checked afterwards.
        m_Nls.LangFilePath = ""
        m_Nls.AppName = ToolBase.MY_SHORT_NAME
        m_Nls.LangFilePath = ToolBase.GetLanguageSource(My.Application.Info.DirectoryPath)
        m_Nls.Language = Culture

        ' The fallback is not checked again and shows no message; the caller sees the result only
        ' through the returned language.
        If m_Nls.LastError <> "" Then
            ' Try Default Language
            m_Nls.Language = ToolBase.MY_TOOL_DEFAULT_LANGUAGE
        End If

        Return m_Nls.Language

    End Function

    ''' <summary>
    ''' RC 1, 2 and 3 get their own texts; any other nonzero RC still shows a message box and sets
    ''' FoundError.
    ''' </summary>
    Private Sub ShowLangFileError(ByVal RC As Integer, ByVal Tip As String, ByRef FoundError As Boolean)
        Dim ErrMsg As String = ""
        If RC <> 0 Then
            If RC = 1 Then

                ErrMsg = "Key: " & Tip & " not found"

            ElseIf RC = 2 Then

                ErrMsg = "Substitute error: " & Tip

            ElseIf RC = 3 Then

                ErrMsg = "Value error: " & Tip

            End If

            MsgBox(ErrMsg, MsgBoxStyle.Exclamation, ToolBase.MY_SHORT_NAME)
            FoundError = True
        End If
    End Sub

#Region "Application events"

    Private Sub m_EdgeAppEvents_AfterActiveDocumentChange(ByVal theDocument As Object) Handles m_EdgeAppEvents.AfterActiveDocumentChange
        m_TCConnection = SE_Teamcenter.GetTCState(m_SEApplication)
    End Sub

    Private Sub m_EdgeAppEvents_AfterDocumentOpen(ByVal theDocument As Object) Handles m_EdgeAppEvents.AfterDocumentOpen
        m_TCConnection = SE_Teamcenter.GetTCState(m_SEApplication)
    End Sub

    Private Sub m_EdgeAppEvents_BeforeCommandRun(ByVal theCommandID As Integer) Handles m_EdgeAppEvents.BeforeCommandRun
        ' Records every command ID; Cmd_Activate copies the latest one into gMyId when the list
        ' form opens.
        ToolBase.gLastCommandId = theCommandID
    End Sub

    Private Sub m_EdgeAppEvents_AfterCommandRun(ByVal theCommandID As Integer) Handles m_EdgeAppEvents.AfterCommandRun
        Dim oDocs As Object = Nothing
        Dim DraftName As String

        ' Opens the drafts only when the run that just ended is the one recorded when the list
        ' activated.
        If Not (ToolBase.gMyId = 0) And ToolBase.gMyId = theCommandID Then
            If m_MyCommand IsNot Nothing Then
                oDocs = m_MyCommand.SEApplication.Documents
                ' Alerts are switched off so that opening several drafts does not stop on host
                ' prompts; Finally restores them even when an open fails.
                m_MyCommand.SEApplication.DisplayAlerts = False

                Try
                    'Open the drafts selected in the list
                    For Each DraftName In ToolBase.gDraftsToOpen
                        oDocs.Open(DraftName)
                    Next
                Finally
                    ToolBase.ReleaseCOM(oDocs)
                    m_MyCommand.SEApplication.DisplayAlerts = True
                    ' Resetting the marker means the queue is opened only once per list run.
                    ToolBase.gMyId = 0
                End Try
            End If

            ToolBase.gMyId = 0
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Per-environment entry of m_Environments.
    ''' </summary>
    Private Structure strucEnvCommands
        Friend EnvCatid As String
        Friend CommandIdxs As System.Collections.ObjectModel.Collection(Of Integer)
    End Structure

End Class
