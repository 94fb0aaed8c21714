Imports VALRETIATool.VALRETIAToolInterfaces

''' <summary>
''' Supplies tool metadata. Name and description keep the German constants until a language file
''' provides them.
''' </summary>
Public Class VALRETIAToolInfo
    Implements IPBUToolInfo

    Private m_ToolName As String = MY_NAME
    Private m_ToolDescription As String = MY_DESC
    Private m_Nls As NLS
    Private m_culture As String

    Private Sub ShowLangFileError(ByVal RC As Integer, ByVal Tip As String, ByRef FoundError As Boolean)

        Dim buf As String = ""

        ' Codes 1 to 3 get specific texts. Any other nonzero code shows an empty message but still
        ' sets FoundError, which is never reset to False here.
        If RC <> 0 Then
            If RC = 1 Then
                buf = "Key: " & Tip & " not found"
            ElseIf (RC = 2) Then
                buf = "Substitute error: " & Tip
            ElseIf (RC = 3) Then
                buf = "Value error: " & Tip
            End If

            MsgBox(buf, MsgBoxStyle.Exclamation, "Passmaßtabelle")
            FoundError = True
        End If
    End Sub

#Region "Interface"

    ''' <summary>
    ''' Gibt die momentane Spracheinstellung zurück
    ''' </summary>
    ''' <returns>Eine neutrale Sprachangabe als String</returns>
    ''' <remarks></remarks>
    Public Function GetLanguage() As String Implements IPBUToolInfo.GetLanguage

        ' Loads the default language on the first call only. Later calls return the cached
        ' culture, which is "" if loading failed.
        If m_Nls Is Nothing Then
            m_Nls = New NLS
            m_culture = SetMyLanguage(MY_TOOL_DEFAULT_LANGUAGE)
        End If

        Return m_culture
    End Function

    ''' <summary>
    ''' Setzt die Sprache auf die angegebene
    ''' </summary>
    ''' <param name="Language">Eine neutrale Sprachangabe als String</param>
    ''' <remarks></remarks>
    Public Sub SetLanguage(ByVal Language As String) Implements IPBUToolInfo.SetLanguage

        If m_Nls Is Nothing Then
            m_Nls = New NLS
        End If

        ' Every call reloads the language files and the translated texts.
        m_culture = SetMyLanguage(Language)
    End Sub

    ''' <summary>
    ''' Gibt den kurzen aber eindeutigen Namen des Tools zurück
    ''' </summary>
    ''' <returns>Den kurzen Namen des Tools als String</returns>
    ''' <remarks>Dieser Name wird auch als 'installed feature' benutzt</remarks>
    Public Function GetToolShortName() As String Implements IPBUToolInfo.GetToolShortName
        Return MY_SHORT_NAME
    End Function

    ''' <summary>
    ''' Gibt den saubergeschriebenen Namen des Tools in der eingestellten Sprache zurrück
    ''' </summary>
    ''' <returns>Der echte Name des Tools in der eingestellten Spache als String</returns>
    ''' <remarks>Diser String wird in der Toolkomponente als Name verwendet</remarks>
    Public Function GetToolName() As String Implements IPBUToolInfo.GetToolName
        Return m_ToolName
    End Function

    ''' <summary>
    ''' Gibt eine Kurzbeschreibung des Tools in der eingestellten Sprache zurück
    ''' </summary>
    ''' <returns>Eine kurze Beschreibung als String</returns>
    ''' <remarks></remarks>
    Public Function GetToolDescription() As String Implements IPBUToolInfo.GetToolDescription
        Return m_ToolDescription
    End Function

    ''' <summary>
    ''' Gibt den eindeutigen Index des Tools zurück
    ''' </summary>
    ''' <returns>Den Index als Integer</returns>
    ''' <remarks>Dieser Index muss eindeutig sein, da nach ihm referenziert wird</remarks>
    Public Function GetToolIndex() As Integer Implements IPBUToolInfo.GetToolIndex
        Return MY_TOOL_INDEX
    End Function

    ''' <summary>
    ''' Gibt den UID Schlüssel des Tools zurück
    ''' </summary>
    ''' <returns>Den Schlüssel als String</returns>
    ''' <remarks></remarks>
    Public Function GetToolKey() As String Implements IPBUToolInfo.GetToolKey
        Return MY_TOOL_UID
    End Function

    ''' <summary>
    ''' Gibt die kompatible Solid Edge Version des Tools zurück
    ''' </summary>
    ''' <returns>Die Hauptversion als Integer</returns>
    ''' <remarks></remarks>
    Public Function GetToolSEVersion() As Integer Implements IPBUToolInfo.GetToolSEVersion
        Return MY_SE_VERSION
    End Function

    ''' <summary>
    ''' Setzt die Sprache auf die der NLS Objekt in der Toolunterkomponente
    ''' </summary>
    ''' <param name="Culture"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function SetMyLanguage(ByVal Culture As String) As String

        Dim lRc As Integer

        ' Language is assigned last, after AppName and the path, and LastError is read only after
        ' that assignment.
        m_Nls.LangFilePath = ""
        m_Nls.AppName = MY_SHORT_NAME
        m_Nls.LangFilePath = GetLanguageSource(My.Application.Info.DirectoryPath)
        m_Nls.Language = Culture

        SetMyLanguage = m_Nls.Language

        If m_Nls.LastError <> "" Then
            MsgBox("Language file error: " & m_Nls.LastError, vbExclamation + vbOKOnly, MY_NAME)
            ' A failed non-default culture is retried once with de-DE. If that also fails the
            ' result is "". When the retry succeeds, name and description are not reloaded.
            If Culture <> MY_TOOL_DEFAULT_LANGUAGE Then
                m_Nls.Language = MY_TOOL_DEFAULT_LANGUAGE
                If m_Nls.LastError <> "" Then
                    MsgBox("Language file error: " & m_Nls.LastError, vbExclamation + vbOKOnly, MY_NAME)
                    SetMyLanguage = ""
                Else
                    SetMyLanguage = MY_TOOL_DEFAULT_LANGUAGE
                End If
            End If
        Else
            ' Name des Tools
            m_ToolName = m_Nls.GetNLString("VALRETIATool.ToolName", lRc)
            ' lRc > 0 means the key lookup failed, so the built-in constant is kept.
            If (lRc > 0) Then
                m_ToolName = MY_NAME
            End If

            ' Kurzbeschreibung
            m_ToolDescription = m_Nls.GetNLString("VALRETIATool.ToolDesc", lRc)
            If (lRc > 0) Then
                m_ToolDescription = MY_DESC
            End If
        End If

    End Function
#End Region

End Class
