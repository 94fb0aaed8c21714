' Implements the plugin interface the host uses to initialise the tool, list its single command
' with texts and icon from the language file, report which environments offer it and start it.
' InitializeTool must run first: it checks the host major version, loads the language, and fills
' the parallel per-command arrays and the environment table. TerminateTool drops them again.
' StartCommand hands the application and language object to one reused ToolCommands instance.
' GetUpdatedUICommand uses that instance to hide or raise floating forms as the host window is
' minimised or restored.
Option Strict On
Option Explicit On

Imports VALRETIATool.VALRETIAToolInterfaces
Public Class VALRETIATool
    Implements IPBUTool

    ''' <summary>
    ''' Sizes every per-command array; index i in the text, description, group, icon and style
    ''' arrays all describe command i.
    ''' </summary>
    Private Const MY_TOOL_COMMAND_COUNT As Integer = 1
    Private Const WM_ACTIVATE As Long = 6
    Private Const WM_ACTIVATEAPP As Long = 28
    ''' <summary>
    ''' One environment entry: a lower-cased category id and the command indices offered there.
    ''' </summary>
    Private Structure strucEnvCommands
        Friend EnvCatid As String
        Friend CommandIdxs As System.Collections.ObjectModel.Collection(Of Integer)
    End Structure

    ''' <summary>
    ''' Gates StartCommand and the state returned by GetUpdatedUICommand; set True only when the
    ''' host major version equals MY_SE_VERSION.
    ''' </summary>
    Private m_CommandsUnlocked As Boolean = False
    Private m_CommandTexts(MY_TOOL_COMMAND_COUNT - 1) As String
    Private m_CommandDescriptions(MY_TOOL_COMMAND_COUNT - 1) As String
    Private m_CommandGroups(MY_TOOL_COMMAND_COUNT - 1) As String
    Private m_CommandIcons(MY_TOOL_COMMAND_COUNT - 1) As String
    Private m_CommandStyles(MY_TOOL_COMMAND_COUNT - 1) As Integer
    Private m_Environments(MY_TOOL_COMMAND_COUNT - 1) As strucEnvCommands
    Private m_MyCommand As ToolCommands
    Private m_Nls As NLS
    Private m_culture As String
    Friend LanguagesPath As String
    Private m_SEApplication As SolidEdgeFramework_VALRETIA.Application
    Private Const WM_ERASEBKGND As Long = 20
    Private Const WM_SETFOCUS As Long = 7

#Region "IPBUTool Implementierung"
    Public Function InitializeTool(ByVal Language As String, ByRef SEAppl As Object) As Boolean Implements IPBUTool.InitializeTool
        'Parameter Language wird zur Zeit nur an das Tool Bemaßungseditor übergeben,
        'alle anderen Tools müssen die Spracherkennung selbst durchführen.

        'Zweites Argument: Referenz auf Solid Edge
        'Funktion gibt True zurück, wenn Initialize erfolgreich war, ansonsten False

        Dim EnvCount As Integer
        Dim InitErr As Boolean = False
        Dim RC As Integer

        'Bemaßungseditor ist Session gebunden, braucht die Appl-Referenz
        Try
            ' A failed cast leaves m_SEApplication as Nothing, so CheckSEVersion returns False and
            ' the commands stay locked.
            m_SEApplication = CType(SEAppl, SolidEdgeFramework_VALRETIA.Application)
        Catch ex As Exception
            'Könnte z. B. daran liegen, dass SE nicht läuft
        End Try

        'Commands freischalten
        m_CommandsUnlocked = CheckSEVersion(m_SEApplication, MY_SE_VERSION)

        ' The language object is created once and reused on later initialisations.
        If m_Nls Is Nothing Then
            m_Nls = New NLS
        End If
        'Language aus den Optionen wird immer beim Start des Tools geprüft.
        'Optionen können also für jedes Tool anders gesetzt werden.
        If Language = "" Then
            'm_Language übergeben
            m_culture = MY_TOOL_DEFAULT_LANGUAGE
        Else
            'Language im Tool selbst wurde übergeben
            m_culture = Language
        End If

        ' Must precede the lookups below, which read from the language loaded here; an empty
        ' result marks the initialisation as failed but does not stop it.
        If SetMyLanguage(m_culture) = "" Then InitErr = True

        ' TerminateTool drops the arrays, so each initialisation makes them anew.
        ReDim m_CommandTexts(MY_TOOL_COMMAND_COUNT - 1)
        ReDim m_CommandDescriptions(MY_TOOL_COMMAND_COUNT - 1)
        ReDim m_CommandGroups(MY_TOOL_COMMAND_COUNT - 1)
        ReDim m_CommandIcons(MY_TOOL_COMMAND_COUNT - 1)
        ReDim m_CommandStyles(MY_TOOL_COMMAND_COUNT - 1)
        'neu mit Fehlerbehandlung 02.10.13
        m_CommandTexts(0) = m_Nls.GetNLString("Cmd1.CmdText", RC)
        ShowLangFileError(RC, "Cmd1.CmdText", InitErr)
        m_CommandDescriptions(0) = m_Nls.GetNLString("Cmd1.CmdDesc", RC)
        ShowLangFileError(RC, "Cmd1.CmdDesc", InitErr)
        m_CommandGroups(0) = m_Nls.GetNLString("Cmd1.CmdGroup", RC)
        ShowLangFileError(RC, "Cmd1.CmdGroup", InitErr)
        m_CommandIcons(0) = m_Nls.GetNLString("Cmd1.CmdIcon", RC)
        ShowLangFileError(RC, "Cmd1.CmdIcon", InitErr)
        m_CommandStyles(0) = m_Nls.GetNLInt("Cmd1.CmdStyle", RC)
        ShowLangFileError(RC, "Cmd1.CmdStyle", InitErr)

        '---------------------------------------
        'möglicherweise nur für LONG relevant:
        ReDim m_Environments(11)
        ' All twelve slots (indices 0 to 11) are filled, each offering command 0; ids are stored
        ' lower-cased so GetEnvironmentCommands can compare without regard to case.
        EnvCount = 0
        m_Environments(EnvCount).EnvCatid = "{08244193-B78D-11d2-9216-00C04F79BE98}".ToLower
        m_Environments(EnvCount).CommandIdxs = New System.Collections.ObjectModel.Collection(Of Integer)
        m_Environments(EnvCount).CommandIdxs.Add(0)
        EnvCount += 1
        '474: {F6031120-7D99-48a7-95FC-EEE8038D7996}
        m_Environments(EnvCount).EnvCatid = "{F6031120-7D99-48a7-95FC-EEE8038D7996}".ToLower
        m_Environments(EnvCount).CommandIdxs = New System.Collections.ObjectModel.Collection(Of Integer)
        m_Environments(EnvCount).CommandIdxs.Add(0)
        EnvCount += 1
        '474: {892A1CDA-12AE-4619-BB69-C5156C929832}
        m_Environments(EnvCount).EnvCatid = "{892A1CDA-12AE-4619-BB69-C5156C929832}".ToLower
        m_Environments(EnvCount).CommandIdxs = New System.Collections.ObjectModel.Collection(Of Integer)
        m_Environments(EnvCount).CommandIdxs.Add(0)
        EnvCount += 1
        '474: {8DBC3B5F-02D6-4241-BE96-B12EAF83FAE6}
        m_Environments(EnvCount).EnvCatid = "{8DBC3B5F-02D6-4241-BE96-B12EAF83FAE6}".ToLower
        m_Environments(EnvCount).CommandIdxs = New System.Collections.ObjectModel.Collection(Of Integer)
        m_Environments(EnvCount).CommandIdxs.Add(0)
        EnvCount += 1
        '474: {0DDABC90-125E-4cfe-9CB7-DC97FB74CCF4}
        m_Environments(EnvCount).EnvCatid = "{0DDABC90-125E-4cfe-9CB7-DC97FB74CCF4}".ToLower
        m_Environments(EnvCount).CommandIdxs = New System.Collections.ObjectModel.Collection(Of Integer)
        m_Environments(EnvCount).CommandIdxs.Add(0)
        EnvCount += 1
        '474: {27B34941-FFCD-4768-9102-0B6698656CEA}
        m_Environments(EnvCount).EnvCatid = "{27B34941-FFCD-4768-9102-0B6698656CEA}".ToLower
        m_Environments(EnvCount).CommandIdxs = New System.Collections.ObjectModel.Collection(Of Integer)
        m_Environments(EnvCount).CommandIdxs.Add(0)
        EnvCount += 1
        '--
        '474: {26618396-09D6-11d1-BA07-080036230602}
        m_Environments(EnvCount).EnvCatid = "{26618396-09D6-11d1-BA07-080036230602}".ToLower
        m_Environments(EnvCount).CommandIdxs = New System.Collections.ObjectModel.Collection(Of Integer)
        m_Environments(EnvCount).CommandIdxs.Add(0)
        EnvCount += 1
        '# Drawing (Standard)
        m_Environments(EnvCount).EnvCatid = "{d9b0bb85-3a6c-4086-a0bb-88a1aad57a58}".ToLower
        m_Environments(EnvCount).CommandIdxs = New System.Collections.ObjectModel.Collection(Of Integer)
        m_Environments(EnvCount).CommandIdxs.Add(0)
        EnvCount += 1
        '# Drawing (Open)
        m_Environments(EnvCount).EnvCatid = "{26618398-09D6-11d1-BA07-080036230602}".ToLower
        m_Environments(EnvCount).CommandIdxs = New System.Collections.ObjectModel.Collection(Of Integer)
        m_Environments(EnvCount).CommandIdxs.Add(0)
        EnvCount += 1
        '# Drawing (Selected)
        m_Environments(EnvCount).EnvCatid = "{9CBF2809-FF80-4dbc-98F2-B82DABF3530F}".ToLower
        m_Environments(EnvCount).CommandIdxs = New System.Collections.ObjectModel.Collection(Of Integer)
        m_Environments(EnvCount).CommandIdxs.Add(0)
        EnvCount += 1
        '# Part (Standard)
        m_Environments(EnvCount).EnvCatid = "{26618395-09D6-11d1-BA07-080036230602}".ToLower
        m_Environments(EnvCount).CommandIdxs = New System.Collections.ObjectModel.Collection(Of Integer)
        m_Environments(EnvCount).CommandIdxs.Add(0)
        EnvCount += 1
        '# Part (Selected)
        m_Environments(EnvCount).EnvCatid = "{9CBF2809-FF80-4dbc-98F2-B82DABF3530F}".ToLower
        m_Environments(EnvCount).CommandIdxs = New System.Collections.ObjectModel.Collection(Of Integer)
        m_Environments(EnvCount).CommandIdxs.Add(0)
        EnvCount += 1

        'Comment if InitErr = False Then "True"
        Return Not InitErr And m_CommandsUnlocked
    End Function
    ''' <summary>
    ''' Clears every table, so GetCommandCount returns 0 until InitializeTool runs again; the
    ''' ToolCommands instance is dropped too, so the next start creates a new one.
    ''' </summary>
    Public Function TerminateTool() As Boolean Implements IPBUTool.TerminateTool
        Dim i As Integer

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
        Return True
    End Function
    ''' <summary>
    ''' The count follows the text array: 1 while initialised, 0 before InitializeTool fills it or
    ''' after TerminateTool clears it.
    ''' </summary>
    Public Function GetCommandCount() As Integer Implements IPBUTool.GetCommandCount
        If m_CommandTexts Is Nothing Then
            GetCommandCount = 0
        Else
            GetCommandCount = m_CommandTexts.Length
        End If
    End Function
    ''' <summary>
    ''' The index is used directly; callers must keep it below GetCommandCount, otherwise the array
    ''' access throws.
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
    ''' <summary>
    ''' Does nothing while locked or for an index outside the command range, and a missing document
    ''' only shows a message; the document itself is not passed on, since the command works with the
    ''' application.
    ''' </summary>
    Public Sub StartCommand(ByVal CmdIndex As Short, ByRef SEDocument As Object) Implements IPBUTool.StartCommand
        If m_CommandsUnlocked = False Then Exit Sub

        If CmdIndex < MY_TOOL_COMMAND_COUNT Then
            If SEDocument Is Nothing Then
                MsgBox("Keine Referenz auf SE Document")
            Else
                'Session braucht die Application
                If m_MyCommand Is Nothing Then m_MyCommand = New ToolCommands
                ' Application and language object are assigned on every start, so a reused
                ' instance always gets the current ones.
                m_MyCommand.SEApplication = m_SEApplication
                m_MyCommand.m_NLS = m_Nls
                m_MyCommand.StartCommand(CmdIndex)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Besides returning 1 when unlocked and 0 otherwise, this hides floating forms while the host
    ''' is minimized and brings them back otherwise, while the command is active.
    ''' </summary>
    Public Function GetUpdatedUICommand(ByVal i As Short) As Integer Implements IPBUTool.GetUpdatedUICommand
        ' Return MF_CHECKED = True
        ' Return MF_UNCHECKED = False

        If Not m_MyCommand Is Nothing Then
            ' FormToTop itself skips the work while the command is deactivated and for docked
            ' forms.
            If m_SEApplication.WindowState = SolidEdgeFramework_VALRETIA.SeWindowState.igWindowMinimized Then
                'all forms set Tool to top
                m_MyCommand.FormToTop(True)
            Else
                m_MyCommand.FormToTop(False)
            End If
        End If

        'es soll auch die Startfrequenz abgeprüft werden:
        'in: Select command to start à pbu_std_Off.icn
        'Else: pbu_std_On.icn
        If m_CommandsUnlocked Then
            GetUpdatedUICommand = 1
        Else
            GetUpdatedUICommand = 0
        End If
    End Function
    ''' <summary>
    ''' Both sides are lower-cased, so matching ignores case; the first entry with the id is
    ''' returned, and an unknown id gives Nothing rather than an empty collection.
    ''' </summary>
    Public Function GetEnvironmentCommands(ByVal EnvCatid As String) As System.Collections.ObjectModel.Collection(Of Integer) Implements IPBUTool.GetEnvironmentCommands
        Dim ary As System.Collections.ObjectModel.Collection(Of Integer)
        Dim i As Integer

        ary = Nothing
        For i = 0 To m_Environments.Length - 1
            If EnvCatid.ToLower = m_Environments(i).EnvCatid Then
                ary = m_Environments(i).CommandIdxs
                Exit For
            End If
        Next
        GetEnvironmentCommands = ary
    End Function
#End Region
#Region "Install Routinen"
    ''' <summary>
    ''' A TestVersion of 0 or a missing application gives False; otherwise only the text before the
    ''' first dot of the host version string is compared, so a string beginning with "105." matches
    ''' MY_SE_VERSION, and a non-numeric first part makes CInt throw.
    ''' </summary>
    Private Function CheckSEVersion(ByVal Application As SolidEdgeFramework_VALRETIA.Application, ByVal TestVersion As Integer) As Boolean
        Dim Versions() As String
        Dim Result As Boolean = False

        If TestVersion <> 0 Then
            If Application Is Nothing Then
                Result = False
            Else
                Versions = Application.Version.Split(New Char() {"."c})
                Result = CInt(Versions(0)) = TestVersion
            End If
        End If
        Return Result
    End Function
#End Region
#Region "Language"
    ''' <summary>
    ''' Points the language object at the Languages folder found from the tool's directory, loads
    ''' the requested culture and falls back to the default on error; the result is whatever
    ''' language the object reports afterwards, and InitializeTool treats an empty one as failure.
    ''' </summary>
    Private Function SetMyLanguage(ByVal Culture As String) As String
        Dim lastLanguage As String

        m_Nls.LangFilePath = ""
        m_Nls.AppName = MY_SHORT_NAME
        'ReadConfig aufgehoben, da die Werte sowieso nicht gelesen wurden
        'und im Register auch nicht abgelegt sind
        m_Nls.LangFilePath = GetLanguageSource(My.Application.Info.DirectoryPath)

        m_Nls.Language = Culture
        ' The fallback load is attempted once and its own outcome is not checked here; the caller
        ' judges it only through the returned language.
        If m_Nls.LastError <> "" Then
            'Sprache konnte nicht instanziert werden
            'stimmt der Pfad?
            'Fallback Sprache laden
            m_Nls.Language = MY_TOOL_DEFAULT_LANGUAGE
        End If
        lastLanguage = m_Nls.Language
        Return lastLanguage
    End Function
    ''' <summary>
    ''' Return code 0 means success and is ignored; codes 1 to 3 get their own message text, any
    ''' other non-zero code shows an empty message, and every non-zero code sets FoundError, which
    ''' this routine never resets.
    ''' </summary>
    Private Sub ShowLangFileError(ByVal RC As Integer, ByVal Tip As String, ByRef FoundError As Boolean)
        'Note if required add Language file path to the error messages
        Dim LangErr As String = ""

        If RC = 0 Then Exit Sub
        Select Case RC
            Case 1
                LangErr = "Key: " & Tip & " not found"
            Case 2
                LangErr = "Substitute error: " & Tip
            Case 3
                LangErr = "Value error: " & Tip
        End Select
        MsgBox(LangErr, MsgBoxStyle.Exclamation, MY_SHORT_NAME)
        FoundError = True
    End Sub
#End Region

End Class
