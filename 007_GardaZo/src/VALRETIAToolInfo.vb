' Gives the host the tool's identity. The short name, index, key and host version come straight
' from constants, while the name and description are localised through NLS. GetLanguage loads the
' default language lazily on its first call, and SetLanguage reloads on request. Both go through
' SetMyLanguage, which retries with the default language when the requested one fails. The name
' and description start as constants and keep them whenever a language or key fails to load.
Imports VALRETIATool.VALRETIAToolInterfaces

Public Class VALRETIAToolInfo
    Implements IPBUToolInfo

    ''' <summary>
    ''' The constant defaults keep a usable name and description even when no language file ever
    ''' loads.
    ''' </summary>
    Private m_ToolName As String = GardaZo.MY_NAME
    Private m_ToolDescription As String = GardaZo.MY_DESC

    Private m_Nls As NLS

    Private m_culture As String

    Public Function GetLanguage() As String Implements IPBUToolInfo.GetLanguage
        ' Only the first call loads a language, unless SetLanguage ran earlier. Every later call
        ' returns the cached culture without reloading.
        If m_Nls Is Nothing Then
            m_Nls = New NLS
            m_culture = SetMyLanguage(GardaZo.MY_TOOL_DEFAULT_LANGUAGE)
        End If
        Return m_culture
    End Function
    Public Sub SetLanguage(ByVal Language As String) Implements IPBUToolInfo.SetLanguage
        ' Every call reloads the language files and refreshes the name and description.
        If m_Nls Is Nothing Then
            m_Nls = New NLS
        End If
        m_culture = SetMyLanguage(Language)
    End Sub
    Public Function GetToolShortName() As String Implements IPBUToolInfo.GetToolShortName
        Return GardaZo.MY_SHORT_NAME
    End Function
    Public Function GetToolName() As String Implements IPBUToolInfo.GetToolName
        Return m_ToolName
    End Function
    Public Function GetToolDescription() As String Implements IPBUToolInfo.GetToolDescription
        Return m_ToolDescription
    End Function
    Public Function GetToolIndex() As Integer Implements IPBUToolInfo.GetToolIndex
        Return GardaZo.MY_TOOL_INDEX
    End Function
    Public Function GetToolKey() As String Implements IPBUToolInfo.GetToolKey
        Return ToolBase.MY_TOOL_UID
    End Function
    Public Function GetToolSEVersion() As Integer Implements IPBUToolInfo.GetToolSEVersion
        Return GardaZo.MY_SE_VERSION
    End Function

    ''' <summary>
    ''' Returns the culture actually loaded: the requested one, the default as fallback, or "" when
    ''' the fallback also fails. Name and description are refreshed when the requested or the
    ''' fallback language loads.
    ''' </summary>
    Private Function SetMyLanguage(ByVal Culture As String) As String
        m_Nls.LangFilePath = ""
        m_Nls.AppName = GardaZo.MY_SHORT_NAME
        m_Nls.LangFilePath = ToolBase.GetLanguageSource(My.Application.Info.DirectoryPath)

        Dim RC As Integer
        Dim ret As String = ""

        ' Assigning Language triggers the load, and a non-empty LastError signals that it failed.
        m_Nls.Language = Culture

        ret = m_Nls.Language
        If m_Nls.LastError <> "" Then
            MsgBox("Language file error: " & m_Nls.LastError, MsgBoxStyle.Exclamation, GardaZo.MY_NAME)
            If Culture <> GardaZo.MY_TOOL_DEFAULT_LANGUAGE Then
                'Try default language
                m_Nls.Language = GardaZo.MY_TOOL_DEFAULT_LANGUAGE
                If m_Nls.LastError <> "" Then
                    MsgBox("Language file error: " & m_Nls.LastError, MsgBoxStyle.Exclamation, GardaZo.MY_NAME)
                    ret = ""
                Else
                    ret = GardaZo.MY_TOOL_DEFAULT_LANGUAGE
                End If
            End If
        End If
        ' LastError reflects the most recent load attempt, so texts are read only after a
        ' successful load. Each key falls back to its own constant separately whenever its RC is
        ' positive.
        If m_Nls.LastError = "" Then
            m_ToolName = m_Nls.GetNLString("VALRETIATool.ToolName", RC)
            If RC > 0 Then
                m_ToolName = GardaZo.MY_NAME
            End If
            m_ToolDescription = m_Nls.GetNLString("VALRETIATool.ToolDesc", RC)
            If RC > 0 Then
                m_ToolDescription = GardaZo.MY_DESC
            End If
        End If
        Return ret
    End Function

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
            MsgBox(RetStr, MsgBoxStyle.Exclamation, GardaZo.MY_NAME)
            FoundError = True
        End If
    End Sub

End Class
