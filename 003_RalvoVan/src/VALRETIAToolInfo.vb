Option Strict On
Option Explicit On

Imports VALRETIATool.VALRETIAToolInterfaces
''' <summary>
''' Supplies the host with name, description, key, index and version. Name and description start as
''' the constants and are replaced only when a language loads without error.
''' </summary>
Public Class VALRETIAToolInfo
    Implements IPBUToolInfo

    Private m_ToolName As String = MY_NAME
    Private m_ToolDescription As String = MY_DESC
    Private m_Nls As NLS
    Private m_culture As String

#Region "IPBUToolInfo Implementierung"
    ''' <summary>
    ''' NLS is created and the default language loaded only on the first call. Later calls return
    ''' the stored culture, including one set by SetLanguage.
    ''' </summary>
    Public Function GetLanguage() As String Implements IPBUToolInfo.GetLanguage
        'In der Tool Info-Klasse sollen keine NLS-Objekte geöffnet werden.
        'Das könnte zu Problemen beim späteren Start des Tools aus Solid Edge führen.
        'Es gibt nur eine Übergabe des letzten Arguments aus Solid Edge an das Tool
        'Tool Info ist damit für die Sprachübersetzung verantwortlich, wobei:
        'keine fest Verdrahtung I/O Language file
        'kein Start von NLS

        'diese Routine liest das Language Ini des Haupttools Bemaßungseditor
        'nur da ist eine Sprachunterstützung vorgesehen.
        'Das Language Ini Argument wird an alle Tools weitergegeben
        If m_Nls Is Nothing Then
            m_Nls = New NLS
            m_culture = SetMyLanguage(MY_TOOL_DEFAULT_LANGUAGE)
        End If

        Return m_culture
    End Function
    Public Sub SetLanguage(ByVal Language As String) Implements IPBUToolInfo.SetLanguage
        'diese Routine sollte die Sprache für alle Tools setzen.
        'Dann brauchen nur Einstellungen von Other Tools gelesen zu werden.
        'Es sollte kein NLS erstellt werden! (analog zum Start des Bemaßungseditors)

        'Nur das Haupttool Bemaßungseditor hat ein internes Nls object,
        'welches mit der Sprachenvoreinstellung aus Solid Edge instanziert ist.
        If m_Nls Is Nothing Then
            m_Nls = New NLS
        End If
        ' Unlike GetLanguage, this reloads the language on every call.
        m_culture = SetMyLanguage(Language)
    End Sub
    Public Function GetToolShortName() As String Implements IPBUToolInfo.GetToolShortName
        GetToolShortName = MY_SHORT_NAME
    End Function
    Public Function GetToolName() As String Implements IPBUToolInfo.GetToolName
        GetToolName = m_ToolName
    End Function
    Public Function GetToolDescription() As String Implements IPBUToolInfo.GetToolDescription
        GetToolDescription = m_ToolDescription
    End Function
    Public Function GetToolIndex() As Integer Implements IPBUToolInfo.GetToolIndex
        'In der Toolbar 1...n gesetzt
        GetToolIndex = MY_TOOL_INDEX
    End Function
    Public Function GetToolKey() As String Implements IPBUToolInfo.GetToolKey
        GetToolKey = MY_TOOL_UID
    End Function
    Public Function GetToolSEVersion() As Integer Implements IPBUToolInfo.GetToolSEVersion
        GetToolSEVersion = MY_SE_VERSION
    End Function
#End Region
#Region "Language"
    Private Function SetMyLanguage(ByVal Culture As String) As String
        Dim RC As Integer
        Dim lastLanguage As String

        ' Language is assigned only after AppName and LangFilePath are set. LastError is read
        ' directly afterwards to detect a failed load.
        m_Nls.LangFilePath = ""
        m_Nls.AppName = MY_SHORT_NAME
        'ReadConfig aufgehoben, da die Werte sowieso nicht gelesen wurden
        'und im Register auch nicht abgelegt sind
        m_Nls.LangFilePath = GetLanguageSource(My.Application.Info.DirectoryPath)

        m_Nls.Language = Culture
        ' If the requested culture is already the default and fails, no retry is made and this
        ' read-back value is returned.
        lastLanguage = m_Nls.Language
        ' Name and description are read when the requested or the fallback language loaded.
        If m_Nls.LastError <> "" Then
            'Sprache konnte nicht instanziert werden
            'stimmt der Pfad?
            MsgBox("Language file error: " & m_Nls.LastError, MsgBoxStyle.Exclamation, MY_NAME)
            'Fallback Sprache laden
            If Culture <> MY_TOOL_DEFAULT_LANGUAGE Then
                'wenn nicht bereits die Fallbacksprache aktuell war
                m_Nls.Language = MY_TOOL_DEFAULT_LANGUAGE
                If m_Nls.LastError <> "" Then
                    MsgBox("Language file error: " & m_Nls.LastError, MsgBoxStyle.Exclamation, MY_NAME)
                    lastLanguage = "" 'Fehler anzeigen
                Else
                    lastLanguage = MY_TOOL_DEFAULT_LANGUAGE
                End If
            End If
        End If
        If m_Nls.LastError = "" Then
            ' RC > 0 means the key lookup failed, and the constant is kept instead.
            m_ToolName = m_Nls.GetNLString("PBUTool.ToolName", RC) : If RC > 0 Then m_ToolName = MY_NAME
            m_ToolDescription = m_Nls.GetNLString("PBUTool.ToolDesc", RC) : If RC > 0 Then m_ToolDescription = MY_DESC
        End If
        'von dieser Schnittstelle aus wird kein Versuch unternommen, 
        'irgendwelche Commands freizuschalten.
        Return lastLanguage
    End Function
    ''' <summary>
    ''' RC 0 does nothing. Codes 1 to 3 get their own text; any other nonzero code shows an empty
    ''' message but still sets FoundError.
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
        MsgBox(LangErr, MsgBoxStyle.Exclamation, MY_NAME)
        FoundError = True
    End Sub
#End Region
End Class
