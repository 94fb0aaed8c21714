' Implements the host's tool interface for a single command. InitializeTool must run first: it
' stores the application, unlocks commands only when the major version matches, fills the
' per-command arrays with localized text, description, group, icon and style, and registers the
' command under one environment id. The host then reads these arrays by command index through the
' getters. StartCommand lazily creates one ToolCommands and forwards to it. TerminateTool drops
' the arrays, so GetCommandCount reports 0 until InitializeTool runs again.
Imports System.Collections.ObjectModel
Imports VALRETIATool.VALRETIAToolInterfaces

Public Class VALRETIATool
    Implements IPBUTool

#Region "Declarations"

    ' Defines how many commands this tool has

    Private Const MY_TOOL_COMMAND_COUNT = 1

    ' Array containing the environments and supported commands
    ' ****
    Private m_CommandsUnlocked As Boolean = False
    ''' <summary>
    ''' All five arrays share one index: position i holds the data for command i, which is the same
    ''' i the host passes to the getters.
    ''' </summary>
    Private m_CommandTexts() As String = New String(MY_TOOL_COMMAND_COUNT - 1) {}
    Private m_CommandDescriptions() As String = New String(MY_TOOL_COMMAND_COUNT - 1) {}
    Private m_CommandGroups() As String = New String(MY_TOOL_COMMAND_COUNT - 1) {}
    Private m_CommandIcons() As String = New String(MY_TOOL_COMMAND_COUNT - 1) {}
    Private m_CommandStyles() As Integer = New Integer(MY_TOOL_COMMAND_COUNT - 1) {}

    ''' <summary>
    ''' Pairs an environment id, stored lowercased, with the indexes of the commands offered in that
    ''' environment.
    ''' </summary>
    Private m_Environments() As strucEnvCommands = New strucEnvCommands(MY_TOOL_COMMAND_COUNT - 1) {}


    ' Commands
    ' ****
    Private m_MyCommand As ToolCommands


    Private m_Nls As NLS
    Private m_culture As String

    Private Structure strucEnvCommands
        Friend EnvCatid As String
        Friend CommandIdxs As Collection(Of Integer)
    End Structure

#End Region

#Region "Startup, Initialisierung"

    ''' <summary>
    ''' Hauptinitialisierung der Toolkomponente
    ''' </summary>
    ''' <param name="Language">Die anzuwendende Sprache</param>
    ''' <param name="SEAppl">Der Applicationpointer zu Solid Edge</param>
    ''' <returns>Bestanden oder nicht bestanden</returns>
    ''' <remarks></remarks>
    Public Function InitializeTool(ByVal Language As String, ByRef SEAppl As Object) As Boolean Implements IPBUTool.InitializeTool

        Dim LanguageError As Boolean = False
        Dim lRc As Integer

        ' Any failure while storing the application or setting its timeouts is ignored;
        ' CheckSEVersion then returns False for a Nothing application, leaving the commands
        ' locked.
        Try
            ' Application Objekt setzen
            m_SEApplication = SEAppl
            ' Both COM timeouts are 60000 ms, i.e. 60 seconds.
            m_SEApplication.SetOLERequestPendingTimeout(60000)
            m_SEApplication.SetOLEServerBusyTimeout(60000)
        Catch ex As Exception
            'Keine Reaktion nötig
        End Try

        ' Wird richtige Version verwendet.
        m_CommandsUnlocked = CheckSEVersion(m_SEApplication, MY_SE_VERSION)

        ' Sprache des Tools setzen
        If m_Nls Is Nothing Then
            m_Nls = New NLS
        End If

        ' An empty language falls back to de-DE.
        If Language = "" Then
            m_culture = MY_TOOL_DEFAULT_LANGUAGE
        Else
            m_culture = Language
        End If

        ' SetMyLanguage returns the language in effect after any fallback; an empty result counts
        ' as a language error.
        If SetMyLanguage(m_culture) = "" Then
            LanguageError = True
        End If

        ' Command 1 (initialize the toolbar commands); TerminateTool left the arrays Nothing.
        m_CommandTexts = New String(MY_TOOL_COMMAND_COUNT - 1) {}
        m_CommandDescriptions = New String(MY_TOOL_COMMAND_COUNT - 1) {}
        m_CommandGroups = New String(MY_TOOL_COMMAND_COUNT - 1) {}
        m_CommandIcons = New String(MY_TOOL_COMMAND_COUNT - 1) {}
        m_CommandStyles = New Integer(MY_TOOL_COMMAND_COUNT - 1) {}
        ' lRc is reused for every lookup, so each return code is checked right after its lookup,
        ' before the next one overwrites it.
        m_CommandTexts(0) = m_Nls.GetNLString("Cmd1.CmdText", lRc)
        ShowLangFileError(lRc, "Cmd1.CmdText", LanguageError)

        m_CommandDescriptions(0) = m_Nls.GetNLString("Cmd1.CmdDesc", lRc)
        ShowLangFileError(lRc, "Cmd1.CmdDesc", LanguageError)

        m_CommandGroups(0) = m_Nls.GetNLString("Cmd1.CmdGroup", lRc)
        ShowLangFileError(lRc, "Cmd1.CmdGroup", LanguageError)

        m_CommandIcons(0) = m_Nls.GetNLString("Cmd1.CmdIcon", lRc)
        ShowLangFileError(lRc, "Cmd1.CmdIcon", LanguageError)

        ' Style is read as an integer, unlike the four string entries.
        m_CommandStyles(0) = m_Nls.GetNLInt("Cmd1.CmdStyle", lRc)
        ShowLangFileError(lRc, "Cmd1.CmdStyle", LanguageError)

        'Insert Environments and commands
        m_Environments = New strucEnvCommands(0) {}

        ' Insert command environments
        m_Environments(0).EnvCatid = "{08244193-B78D-11d2-9216-00C04F79BE98}".ToLower

        ' Environment 0 offers command index 0, the only command.
        m_Environments(0).CommandIdxs = New Collection(Of Integer)
        m_Environments(0).CommandIdxs.Add(0)

        ' True only when every key loaded and the version matched; a single missing key gives
        ' False even though the arrays are filled.
        Return (Not LanguageError) And m_CommandsUnlocked

    End Function

#End Region

    ' Delegates eingeben


#Region "Delegates"

    ''' <summary>
    ''' Clears each environment's index collection before dropping the environment array itself.
    ''' </summary>
    Public Function TerminateTool() As Boolean Implements IPBUTool.TerminateTool

        m_CommandTexts = Nothing
        m_CommandDescriptions = Nothing
        m_CommandGroups = Nothing
        m_CommandIcons = Nothing
        m_CommandStyles = Nothing

        For i As Integer = 0 To m_Environments.Length - 1
            m_Environments(i).CommandIdxs = Nothing
        Next

        m_Environments = Nothing
        m_Nls = Nothing
        m_SEApplication = Nothing
        m_MyCommand = Nothing

        ' OK
        Return True

    End Function

    ''' <summary>
    ''' The count comes from the text array, so it is 0 while the arrays are Nothing.
    ''' </summary>
    Public Function GetCommandCount() As Integer Implements IPBUTool.GetCommandCount

        If m_CommandTexts Is Nothing Then
            GetCommandCount = 0
        Else
            GetCommandCount = m_CommandTexts.Length
        End If

    End Function

    ''' <summary>
    ''' i must be a zero-based index below GetCommandCount; the other getters follow the same rule.
    ''' </summary>
    Public Function GetCommandText(ByVal i As Short) As String Implements IPBUTool.GetCommandText

        GetCommandText = m_CommandTexts(i)

    End Function

    Public Function GetCommandDescription(ByVal i As Short) As String Implements IPBUTool.GetCommandDescription

        GetCommandDescription = m_CommandDescriptions(i)

    End Function


    Public Function GetCommandGroup(ByVal i As Short) As String Implements IPBUTool.GetCommandGroup

        GetCommandGroup = m_CommandGroups(i)

    End Function


    Public Function GetCommandIconFile(ByVal i As Short) As String Implements IPBUTool.GetCommandIconFile

        GetCommandIconFile = m_CommandIcons(i)

    End Function

    Public Function GetCommandStyle(ByVal i As Short) As Integer Implements IPBUTool.GetCommandStyle

        GetCommandStyle = m_CommandStyles(i)

    End Function

    ''' <summary>
    ''' Does nothing when the version check failed or CmdIndex is not below the command count.
    ''' </summary>
    Public Sub StartCommand(ByVal CmdIndex As Short, ByRef SEDocument As Object) Implements IPBUTool.StartCommand

        If m_CommandsUnlocked Then

            If CmdIndex >= MY_TOOL_COMMAND_COUNT Then Exit Sub

            'Eventuell dokument prüfen
            If SEDocument Is Nothing Then
                MsgBox("Keine Referenz auf SE Document")
                Exit Sub
            End If

            ' One ToolCommands is reused across starts, but the application and NLS are reassigned
            ' on every start so they follow the latest InitializeTool.
            If m_MyCommand Is Nothing Then
                m_MyCommand = New ToolCommands
            End If

            m_MyCommand.SEApplication = m_SEApplication

            m_MyCommand.m_NLS = m_Nls

            ' The zero-based index becomes the command ID held by ToolCommands.
            m_MyCommand.StartCommand(CmdIndex)
        End If

    End Sub

    ' Status of command
    Public Function GetUpdatedUICommand(ByVal i As Short) As Integer Implements IPBUTool.GetUpdatedUICommand

        If Not m_MyCommand Is Nothing Then
            ' While the host is minimized the floating form is hidden, otherwise it is brought
            ' forward. The result is 1 for every i.
            If m_SEApplication.WindowState = SolidEdgeFramework_VALRETIA.SeWindowState.igWindowMinimized Then
                m_MyCommand.FormToTop(True)
            Else
                m_MyCommand.FormToTop(False)
            End If
        End If

        Return 1

    End Function

    ''' <summary>
    ''' Returns the stored collection itself, or Nothing for an unknown id. The id is lowercased
    ''' before comparing, so an upper-case form of the registered id still matches.
    ''' </summary>
    Public Function GetEnvironmentCommands(ByVal EnvCatid As String) As Collection(Of Integer) Implements IPBUTool.GetEnvironmentCommands

        ' Implement this function to support Environment dependant commands.
        Dim col As Collection(Of Integer) = Nothing
        Dim i As Integer

        For i = 0 To m_Environments.Length - 1
            If EnvCatid.ToLower = m_Environments(i).EnvCatid Then
                col = m_Environments(i).CommandIdxs
                Exit For
            End If
        Next

        Return col

    End Function
#End Region

#Region "Properties"

    Private m_SEApplication As SolidEdgeFramework_VALRETIA.Application

#End Region

#Region "Methoden"


    ''' <summary>
    ''' Prüft die Version der Software. Wird eine Version ungleich MY_SE_VERSION verwendet,
    ''' so werden die Commands nicht freigeschaltet
    ''' </summary>
    ''' <param name="Application">Das Application Objekt</param>
    ''' <returns>True bei passender Version; sonst False</returns>
    Private Function CheckSEVersion(ByVal Application As SolidEdgeFramework_VALRETIA.Application, ByVal TestVersion As Integer) As Boolean

        ' Splits the host version at the dots and compares only the first part. For example
        ' "105.0.0" gives 105, which matches MY_SE_VERSION; "106.0" does not.
        Dim SeVer() As String
        Dim bTest As Boolean = False

        ''Ohne Version keine Freischaltung
        If TestVersion = 0 Then
            CheckSEVersion = False
            Exit Function
        End If

        ''Abfrage ob Application da ist
        If Application Is Nothing Then
            CheckSEVersion = False
            Exit Function
        End If


        ''Prüfung der darunter liegenden SE Version
        SeVer = Application.Version.Split("."c)

        If CInt(SeVer(0)) = TestVersion Then
            bTest = True
        End If

        CheckSEVersion = bTest

    End Function

    ''' <summary>
    ''' Clears the path, sets the app name and the Languages folder, and only then assigns the
    ''' culture. If NLS reports an error, it retries with the default language and returns whatever
    ''' language NLS ends up holding.
    ''' </summary>
    Private Function SetMyLanguage(ByVal Culture As String) As String

        m_Nls.LangFilePath = ""
        m_Nls.AppName = MY_SHORT_NAME
        m_Nls.LangFilePath = GetLanguageSource(My.Application.Info.DirectoryPath)
        m_Nls.Language = Culture

        If m_Nls.LastError <> "" Then
            m_Nls.Language = MY_TOOL_DEFAULT_LANGUAGE
        End If

        SetMyLanguage = m_Nls.Language

    End Function

    Private Sub ShowLangFileError(ByVal RC As Integer, ByVal Tip As String, ByRef FoundError As Boolean)

        Dim buf As String = ""

        ' Same codes as in VALRETIAToolInfo. FoundError is only ever set to True, so one failing
        ' key makes InitializeTool return False.
        If RC <> 0 Then
            ' Codes 1 to 3 produce a specific message. Any other non-zero code shows an empty
            ' message but still flags the error.
            If RC = 1 Then
                buf = "Key: " & Tip & " not found"
            ElseIf (RC = 2) Then
                buf = "Substitute error: " & Tip
            ElseIf (RC = 3) Then
                buf = "Value error: " & Tip
            End If

            MsgBox(buf, vbExclamation, MY_SHORT_NAME)
            FoundError = True
        End If
    End Sub

#End Region

End Class
