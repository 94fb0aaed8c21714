''' <summary>
''' Implements the host's tool interface for one command. InitializeTool stores the host application
''' object, checks its major version to unlock the command, reads the command's localized texts into
''' parallel per-command arrays, and maps one environment ID to its command indexes. The getter
''' methods read those arrays by the index the host passes, and StartCommand hands work to
''' ToolCommands with the same application and NLS objects. TerminateTool erases the arrays and
''' drops the objects, so InitializeTool must run again before any getter or StartCommand is used.
''' </summary>
Public Class VALRETIATool
    Implements Global.VALRETIATool.VALRETIAToolInterfaces.IPBUTool

    ' Alle Angaben zu den Befehlen müssen als Arrays angegeben werden
    Const MY_TOOL_COMMAND_COUNT = 1
    ''' <summary>
    ''' Only the version check sets this flag. It decides both whether StartCommand does anything
    ''' and whether InitializeTool reports success.
    ''' </summary>
    Dim m_CommandsUnlocked As Boolean = False
    ''' <summary>
    ''' These five arrays run in parallel: slot i in each one describes tool command i. With a count
    ''' of 1, index 0 is the only valid slot.
    ''' </summary>
    Dim m_CommandTexts(MY_TOOL_COMMAND_COUNT - 1) As String
    Dim m_CommandDescriptions(MY_TOOL_COMMAND_COUNT - 1) As String
    Dim m_CommandGroups(MY_TOOL_COMMAND_COUNT - 1) As String
    Dim m_CommandIcons(MY_TOOL_COMMAND_COUNT - 1) As String
    Dim m_CommandStyles(MY_TOOL_COMMAND_COUNT - 1) As Integer
    ' Nach dem Remapping der Menüs: dieses Array enthält die Abbildung - pro Environment (Arraydimension) - von Tool-Kommando-Index auf Solid Edge Kommando-Index (Arraymember)
    Dim m_Environments(MY_TOOL_COMMAND_COUNT - 1) As strucEnvCommands
    ''' <summary>
    ''' One entry per environment. It pairs a lowercase ID with the tool command indexes that belong
    ''' to it.
    ''' </summary>
    Private Structure strucEnvCommands
        Friend EnvCatid As String ' Solid Edge Command Category IDs (CATID); in .ctm files in <AssocEnv EnvCatId="...">
        Friend CommandIdxs As System.Collections.ObjectModel.Collection(Of Integer) ' 0-based (same as .OMC line number)
    End Structure

    ''' <summary>
    ''' Created on the first StartCommand and reused after that; TerminateTool clears it.
    ''' </summary>
    Dim m_MyCommand As ToolCommands
    Dim m_Nls As NLS

    ''' <summary>
    ''' Holds the requested culture, or "de-DE" when none was given, before SetMyLanguage checks it.
    ''' </summary>
    Dim m_culture As String ' Language im String mit Countrycode

    ' Global accessible variables
    Friend LanguagesPath As String

    ' The Solid Edge Application object
    Private m_SEApplication As SolidEdgeFramework_VALRETIA.Application
    ' --- IPBUTool Implementation ---

    Public Function InitializeTool(ByVal Language As String, ByRef SEAppl As Object) As Boolean Implements Global.VALRETIATool.VALRETIAToolInterfaces.IPBUTool.InitializeTool
        InitializeTool = False
        Dim RC As Integer
        Dim FoundError As Boolean = False
        ' Werkzeug wird initialisiert
        ' Anwendungsinfos herausfinden
        Try
            ' Errors here are swallowed. If the cast fails, the field keeps its earlier value,
            ' which is Nothing on a first run or after TerminateTool, and CheckSEVersion then
            ' returns False.
            m_SEApplication = CType(SEAppl, SolidEdgeFramework_VALRETIA.Application)
            m_SEApplication.SetOLERequestPendingTimeout(600000)
            m_SEApplication.SetOLEServerBusyTimeout(600000)
        Catch exception As Exception
        End Try
        ' SE-Version prüfen
        Me.m_CommandsUnlocked = Me.CheckSEVersion(Me.m_SEApplication, MY_SE_VERSION)

        ' ---- Multilanguage start
        If m_Nls Is Nothing Then m_Nls = New NLS

        ' An empty language string falls back to German so the language files can still be loaded.
        If Language = "" Then ' Falle einer Fehleingabe oder eine Leerstrings
            m_culture = "de-DE" 'Standardeinstellung Deutsch
        Else
            m_culture = Language
        End If

        ' SetMyLanguage returns whatever language NLS ends up with; only an empty result counts as
        ' no language.
        If SetMyLanguage(m_culture) = "" Then ' Keine Sprache vorhanden
            FoundError = True
        End If

        ' TerminateTool erases the arrays, so each initialisation makes them anew.
        ReDim m_CommandTexts(MY_TOOL_COMMAND_COUNT - 1)
        ReDim m_CommandDescriptions(MY_TOOL_COMMAND_COUNT - 1)
        ReDim m_CommandGroups(MY_TOOL_COMMAND_COUNT - 1)
        ReDim m_CommandIcons(MY_TOOL_COMMAND_COUNT - 1)
        ReDim m_CommandStyles(MY_TOOL_COMMAND_COUNT - 1)

        ' get all strings
        m_CommandTexts(0) = m_Nls.GetNLString("Cmd1.CmdText", RC)
        ' Each lookup reuses RC, so its result must be checked right after the call. A failed key
        ' sets FoundError but does not stop the remaining keys from being read and reported.
        ShowLangFileError(RC, "Cmd1.CmdText", FoundError)
        m_CommandDescriptions(0) = m_Nls.GetNLString("Cmd1.CmdDesc", RC)
        ShowLangFileError(RC, "Cmd1.CmdDesc", FoundError)
        m_CommandGroups(0) = m_Nls.GetNLString("Cmd1.CmdGroup", RC)
        ShowLangFileError(RC, "Cmd1.CmdGroup", FoundError)
        m_CommandIcons(0) = m_Nls.GetNLString("Cmd1.CmdIcon", RC)
        ShowLangFileError(RC, "Cmd1.CmdIcon", FoundError)
        m_CommandStyles(0) = m_Nls.GetNLInt("Cmd1.CmdStyle", RC)
        ShowLangFileError(RC, "Cmd1.CmdStyle", FoundError)

        ' ---- Multilanguage end

        ReDim m_Environments(0)

        ' The ID is lowercased once here so GetEnvironmentCommands only has to lowercase its
        ' argument to compare without regard to case.
        m_Environments(0).EnvCatid = "{08244193-B78D-11d2-9216-00C04F79BE98}".ToLower

        m_Environments(0).CommandIdxs = New System.Collections.ObjectModel.Collection(Of Integer)
        ' ------------------------------------------
        m_Environments(0).CommandIdxs.Add(0)
        ' ------------------------------------------

        ' Ergebnis
        InitializeTool = Not FoundError And m_CommandsUnlocked
    End Function


    Public Function TerminateTool() As Boolean Implements Global.VALRETIATool.VALRETIAToolInterfaces.IPBUTool.TerminateTool
        ' Werkzeug wird aufgelöst
        ' Objekte entladen
        Dim i As Integer
        ' Arrays entladen
        Erase m_CommandTexts
        Erase m_CommandDescriptions
        Erase m_CommandGroups
        Erase m_CommandIcons
        Erase m_CommandStyles

        ' Each collection reference is cleared before the array itself is erased.
        For i = 0 To m_Environments.Length - 1
            m_Environments(i).CommandIdxs = Nothing
        Next
        Erase m_Environments

        m_Nls = Nothing

        m_SEApplication = Nothing
        m_MyCommand = Nothing
        TerminateTool = True
    End Function


    ''' <summary>
    ''' After TerminateTool the arrays are Nothing, so this returns 0. Otherwise it returns the
    ''' shared array length, which is MY_TOOL_COMMAND_COUNT.
    ''' </summary>
    Public Function GetCommandCount() As Integer Implements Global.VALRETIATool.VALRETIAToolInterfaces.IPBUTool.GetCommandCount
        ' Dient als Kontrolle, damit die Arrays mit den selben Grenzen deklariert werden
        If m_CommandTexts Is Nothing Then
            GetCommandCount = 0
        Else
            GetCommandCount = m_CommandTexts.Length
        End If
    End Function

    ''' <summary>
    ''' The index is used without a bounds check, so callers must stay below GetCommandCount and
    ''' call only between InitializeTool and TerminateTool.
    ''' </summary>
    Public Function GetCommandText(ByVal i As Short) As String Implements Global.VALRETIATool.VALRETIAToolInterfaces.IPBUTool.GetCommandText
        GetCommandText = m_CommandTexts(i)
    End Function

    Public Function GetCommandDescription(ByVal i As Short) As String Implements Global.VALRETIATool.VALRETIAToolInterfaces.IPBUTool.GetCommandDescription
        GetCommandDescription = m_CommandDescriptions(i)
    End Function

    Public Function GetCommandGroup(ByVal i As Short) As String Implements Global.VALRETIATool.VALRETIAToolInterfaces.IPBUTool.GetCommandGroup
        GetCommandGroup = m_CommandGroups(i)
    End Function

    Public Function GetCommandIconFile(ByVal i As Short) As String Implements Global.VALRETIATool.VALRETIAToolInterfaces.IPBUTool.GetCommandIconFile
        ' gibt relativen Namen zurück
        GetCommandIconFile = m_CommandIcons(i)
    End Function

    Public Function GetCommandStyle(ByVal i As Short) As Integer Implements Global.VALRETIATool.VALRETIAToolInterfaces.IPBUTool.GetCommandStyle
        GetCommandStyle = m_CommandStyles(i)
    End Function

    ''' <summary>
    ''' The guards run in order: locked, index out of range, then a missing document. Only the
    ''' document check shows a message. SEDocument is not passed on.
    ''' </summary>
    Public Sub StartCommand(ByVal CmdIndex As Short, ByRef SEDocument As Object) Implements Global.VALRETIATool.VALRETIAToolInterfaces.IPBUTool.StartCommand
        ' Only proceed if we were able to unlock commands
        If m_CommandsUnlocked = False Then Return

        If CmdIndex >= MY_TOOL_COMMAND_COUNT Then Return
        If SEDocument Is Nothing Then
            MsgBox("Keine Referenz auf SE Document")
            Return
        End If

        If m_MyCommand Is Nothing Then m_MyCommand = New ToolCommands

        ' Both references are assigned before every start, so a reused ToolCommands always gets
        ' the objects from the latest InitializeTool.
        m_MyCommand.SEApplication = m_SEApplication
        m_MyCommand.m_NLS = m_Nls
        m_MyCommand.StartCommand(CmdIndex)

    End Sub

    Public Function GetUpdatedUICommand(ByVal i As Short) As Integer Implements Global.VALRETIATool.VALRETIAToolInterfaces.IPBUTool.GetUpdatedUICommand
        ' Returns 1 for every index.
        GetUpdatedUICommand = 1
    End Function

    ''' <summary>
    ''' Searches linearly and returns the stored collection itself. For example, an uppercase form
    ''' of the stored ID matches once it is lowercased, and an unknown ID returns Nothing.
    ''' </summary>
    Public Function GetEnvironmentCommands(ByVal EnvCatid As String) As Collections.ObjectModel.Collection(Of Integer) Implements Global.VALRETIATool.VALRETIAToolInterfaces.IPBUTool.GetEnvironmentCommands
        Dim Idx As Integer
        GetEnvironmentCommands = Nothing
        For Idx = 0 To m_Environments.Length - 1 ' number of environments
            If EnvCatid.ToLower = m_Environments(Idx).EnvCatid Then ' our guids are lowercase, some others are uppercase
                Return m_Environments(Idx).CommandIdxs
            End If
        Next
        ' if not found return Nothing
    End Function

    ' --- Private Helper Methods ---

    Private Function CheckSEVersion(ByVal Application As SolidEdgeFramework_VALRETIA.Application, _
                                    ByVal TestVersion As Integer) As Boolean

        Dim SEVersion As String()

        CheckSEVersion = False
        ' A test version of 0 makes this return False, which keeps the commands locked.
        If TestVersion = 0 Then Return False
        ' kein Test gefordert

        If Application Is Nothing Then
            CheckSEVersion = False
            Exit Function ' If no Application object then return
        End If

        ' Only the major part is compared. For example, "12.00.1" splits into "12", "00" and "1",
        ' and CInt("12") = 12 is tested against TestVersion.
        SEVersion = Application.Version.Split("."c)
        CheckSEVersion = CInt(SEVersion(0)) = TestVersion

    End Function

    Private Function SetMyLanguage(Culture As String) As String

        ' The path is cleared before AppName is set, then resolved again from the program's
        ' directory.
        m_Nls.LangFilePath = ""
        m_Nls.AppName = "RndTan"
        m_Nls.LangFilePath = ToolBase.GetLanguageSource(My.Application.Info.DirectoryPath)

        m_Nls.Language = Culture ' Sprache zuweisen
        ' If setting the culture leaves a LastError, German is applied instead. The returned value
        ' is whatever NLS then reports.
        If Not m_Nls.LastError = "" Then
            m_Nls.Language = "de-DE"
        End If

        Return m_Nls.Language

    End Function

    Private Sub ShowLangFileError(ByVal RC As Integer, Tip As String, ByRef FoundError As Boolean)

        Dim Msg As String
        Msg = ""
        ' RC 0 leaves FoundError unchanged, so errors add up across calls. Codes 1 to 3 get
        ' specific messages; any other nonzero code shows an empty message but still sets the
        ' flag.
        If RC <> 0 Then
            If RC = 1 Then
                Msg = "Key: " & Tip & " not found"
            ElseIf RC = 2 Then
                Msg = "Substitute error: " & Tip
            ElseIf RC = 3 Then
                Msg = "Value error: " & Tip
            End If
            MsgBox(Msg, MsgBoxStyle.Exclamation, "RndTan")
            FoundError = True ' irregulären Sprachfile-Zustand signalisieren
        End If
    End Sub
End Class
