''' <summary>
''' Supplies the tool's identity to the host tool interface. The short name, index, key and version
''' come from the ToolBase constants, while the name and description are replaced with localized
''' text once a language file loads. The NLS object is created on first use by GetLanguage or
''' SetLanguage, and SetMyLanguage loads a culture into it with de-DE as the fallback.
''' </summary>
Public Class VALRETIAToolInfo
    Implements Global.VALRETIATool.VALRETIAToolInterfaces.IPBUToolInfo

    ''' <summary>
    ''' Defaults used until a language file supplies ToolName and ToolDesc.
    ''' </summary>
    Private m_ToolName As String = "Rundungstangenten"
    Private m_ToolDescription As String = "Generate tangent lines at round corners"

    Private m_Nls As NLS
    Private m_culture As String

    Public Function GetLanguage() As String Implements Global.VALRETIATool.VALRETIAToolInterfaces.IPBUToolInfo.GetLanguage
        ' Only the first call loads the default language; later calls return the culture cached by
        ' that call or by SetLanguage.
        If m_Nls Is Nothing Then
            m_Nls = New NLS
            m_culture = SetMyLanguage(MY_TOOL_DEFAULT_LANGUAGE)
        End If
        Return m_culture
    End Function

    ''' <summary>
    ''' Reloads on every call, so the name and description follow the most recent language.
    ''' </summary>
    Public Sub SetLanguage(Language As String) Implements Global.VALRETIATool.VALRETIAToolInterfaces.IPBUToolInfo.SetLanguage
        If m_Nls Is Nothing Then
            m_Nls = New NLS
        End If
        m_culture = SetMyLanguage(Language)
    End Sub

    Public Function GetToolShortName() As String Implements Global.VALRETIATool.VALRETIAToolInterfaces.IPBUToolInfo.GetToolShortName
        Return MY_SHORT_NAME
    End Function

    Public Function GetToolName() As String Implements Global.VALRETIATool.VALRETIAToolInterfaces.IPBUToolInfo.GetToolName
        Return m_ToolName
    End Function

    Public Function GetToolDescription() As String Implements Global.VALRETIATool.VALRETIAToolInterfaces.IPBUToolInfo.GetToolDescription
        Return m_ToolDescription
    End Function

    Public Function GetToolIndex() As Integer Implements Global.VALRETIATool.VALRETIAToolInterfaces.IPBUToolInfo.GetToolIndex
        Return MY_TOOL_INDEX
    End Function

    Public Function GetToolKey() As String Implements Global.VALRETIATool.VALRETIAToolInterfaces.IPBUToolInfo.GetToolKey
        Return MY_TOOL_UID
    End Function

    Public Function GetToolSEVersion() As Integer Implements Global.VALRETIATool.VALRETIAToolInterfaces.IPBUToolInfo.GetToolSEVersion
        Return MY_SE_VERSION
    End Function

    Private Function SetMyLanguage(Culture As String) As String
        '<startpath>\Languages\<Toolname>_<Language>.lng

        m_Nls.LangFilePath = ""
        ' -- Tool shortname !!!
        m_Nls.AppName = MY_SHORT_NAME

        ' Language files are looked up in a Languages subfolder of the application directory, or
        ' of its parent when the directory is named tools.
        m_Nls.LangFilePath = GetLanguageSource(My.Application.Info.DirectoryPath)

        ' -- Language - currently German and English 
        m_Nls.Language = Culture

        'Go to work  
        Dim isDef As Integer
        ' Reads back the culture the NLS object holds after loading.
        Dim Setculture As String = m_Nls.Language

        ' Example: a request for en-US whose file fails shows a warning, then loads de-DE and
        ' returns it together with German texts. If de-DE fails too, a second warning is shown and
        ' an empty culture is returned. A failing request for de-DE itself gets no retry.
        If m_Nls.LastError <> "" Then
            MsgBox("Language file error: " + m_Nls.LastError, MsgBoxStyle.Exclamation, MY_NAME)
            If Culture <> "de-DE" Then
                m_Nls.Language = "de-DE"
                If m_Nls.LastError <> "" Then
                    MsgBox("Language file error: " + m_Nls.LastError, MsgBoxStyle.Exclamation, MY_NAME)
                    Setculture = ""
                Else
                    Setculture = "de-DE"
                End If
            End If
        End If
        If m_Nls.LastError = "" Then
            ' Reached when the requested culture or the "de-DE" fallback loaded.
            m_ToolName = m_Nls.GetNLString("VALRETIATool.ToolName", isDef)
            If isDef > 0 Then m_ToolName = MY_NAME
            m_ToolDescription = m_Nls.GetNLString("VALRETIATool.ToolDesc", isDef)
            If isDef > 0 Then m_ToolDescription = MY_DESC
        End If
        Return Setculture
    End Function

    ''' <summary>
    ''' Turns a nonzero result code into a warning and sets FoundError. Code 0 does nothing, and a
    ''' code outside 1 to 3 shows an empty message.
    ''' </summary>
    Private Sub ShowLangFileError(ByVal RC As Integer, ByVal Tip As String, ByRef FoundError As Boolean)
        ' Purpose   : Show language file expection

        Const PROCNAME As String = "ShowLangFileError"
        Dim Msg As String = ""
        ' RC  Meaning
        ' --  -------------
        '  0  OK
        '  1  Língua não encontrada
        '  2  Substitute em erro.
        '  3  Formato do valor inválido

        If RC <> 0 Then
            Select Case RC
                Case 1 : Msg = "Key: " + Tip + " not found"
                Case 2 : Msg = "Substitute error: " + Tip
                Case 3 : Msg = "Value error: " + Tip
            End Select
            MsgBox(Msg, MsgBoxStyle.Exclamation, MY_NAME)
            FoundError = True
        End If
    End Sub
End Class
