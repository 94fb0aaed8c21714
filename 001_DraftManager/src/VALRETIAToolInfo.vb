' Supplies the host loader with the tool's identity through IPBUToolInfo: name, description, key,
' index and required Solid Edge version, mostly from ToolBase constants. The name and description
' start as constants and are replaced by localized texts when SetMyLanguage loads a language file.
' GetLanguage creates the NLS lazily with the default culture, and SetLanguage reloads with a
' requested culture; both cache the result in m_culture.
Option Explicit On

Imports System.IO

'*****************************************************************************************
'
' Tool Info Class for SE UILoader / 104
' for Solid Edge VB AddIn
'
'*****************************************************************************************
' !!! IMPORTANT - UPDATE FUNCTION setMyLanguage !!!
'
'*****************************************************************************************
' 20.01.2004  SE-Release
' 23.07.2004  Tool Index aus der SETool-Klasse in die Info-Klasse
' 05.10.2005  Angepasst von TOOLBASE FILE
' 29.08.2006  GetToolKey IN die Base-Klasse
' 03.11.2005  Angepasst auf SE2006
' 30.04.2007  Angepaßt für ST1
' 06.03.2008  Angepasst auf ST2
' 10.01.2009  Angepasst auf ST3
' 07.07.2010  Angepaßt auf ST5
' 05.10.2011  Angepaßt auf ST6
' 06.12.2013  Angepaßt auf STX
' 17.08.2015  Name Spaces
' 05.08.2015  Default Language standardisiert
'*****************************************************************************************

Public Class VALRETIAToolInfo
    Implements Global.VALRETIATool.VALRETIAToolInterfaces.IPBUToolInfo

#Region "local declarations"
    ''' <summary>
    ''' Overwritten by SetMyLanguage when a language file loads; kept as the constant otherwise.
    ''' </summary>
    Dim m_ToolName As String = ToolBase.MY_NAME
    Dim m_ToolDescription As String = ToolBase.MY_DESC

    Dim m_Nls As NLS
    Dim m_culture As String

#End Region

#Region "tool info class"

    ''' <summary>
    ''' Once m_Nls exists this returns the cached culture without reloading, so after SetLanguage it
    ''' returns that call's result.
    ''' </summary>
    Public Function GetLanguage() As String Implements Global.VALRETIATool.VALRETIAToolInterfaces.IPBUToolInfo.GetLanguage
        If m_Nls Is Nothing Then
            m_Nls = New NLS
            m_culture = SetMyLanguage(ToolBase.MY_TOOL_DEFAULT_LANGUAGE)
        End If

        Return m_culture
    End Function

    Public Sub SetLanguage(Language As String) Implements Global.VALRETIATool.VALRETIAToolInterfaces.IPBUToolInfo.SetLanguage
        If m_Nls Is Nothing Then
            m_Nls = New NLS
        End If

        m_culture = SetMyLanguage(Language)
    End Sub


    Public Function GetToolShortName() As String Implements Global.VALRETIATool.VALRETIAToolInterfaces.IPBUToolInfo.GetToolShortName
        Return ToolBase.MY_SHORT_NAME
    End Function

    Public Function GetToolName() As String Implements Global.VALRETIATool.VALRETIAToolInterfaces.IPBUToolInfo.GetToolName
        Return m_ToolName
    End Function

    Public Function GetToolDescription() As String Implements Global.VALRETIATool.VALRETIAToolInterfaces.IPBUToolInfo.GetToolDescription
        Return m_ToolDescription
    End Function

    Public Function GetToolIndex() As Integer Implements Global.VALRETIATool.VALRETIAToolInterfaces.IPBUToolInfo.GetToolIndex
        'Version/OldName/Toolindex
        Return ToolBase.MY_TOOL_INDEX
    End Function

    Public Function GetToolKey() As String Implements Global.VALRETIATool.VALRETIAToolInterfaces.IPBUToolInfo.GetToolKey
        Return ToolBase.MY_TOOL_UID
    End Function

    Public Function GetToolSEVersion() As Integer Implements Global.VALRETIATool.VALRETIAToolInterfaces.IPBUToolInfo.GetToolSEVersion
        Return ToolBase.MY_SE_VERSION
    End Function

#End Region

    ''' <summary>
    ''' Reports each load failure in a message box and returns an empty string when the requested
    ''' and the default culture both fail. Example: "en-US" fails and "de-DE" loads, so "de-DE" is
    ''' returned and the texts come from that file.
    ''' </summary>
    Private Function SetMyLanguage(ByVal Culture As String) As String

        m_Nls.LangFilePath = ""
        m_Nls.AppName = ToolBase.MY_SHORT_NAME
        m_Nls.LangFilePath = ToolBase.GetLanguageSource(My.Application.Info.DirectoryPath)
        m_Nls.Language = Culture

        Dim RC As Integer

        ' Read before the error check; it stays the result when the load succeeds or when the
        ' failed culture was already the default.
        Dim ReturnCulture = m_Nls.Language

        If m_Nls.LastError <> "" Then
            MsgBox("Language file error: " & _
            m_Nls.LastError, MsgBoxStyle.Exclamation, ToolBase.MY_NAME)

            If Culture <> ToolBase.MY_TOOL_DEFAULT_LANGUAGE Then

                ' Try Default Language
                m_Nls.Language = ToolBase.MY_TOOL_DEFAULT_LANGUAGE

                If m_Nls.LastError <> "" Then
                    MsgBox("Language file error: " & _
                    m_Nls.LastError, MsgBoxStyle.Exclamation, ToolBase.MY_NAME)
                    ReturnCulture = ""
                Else
                    ReturnCulture = ToolBase.MY_TOOL_DEFAULT_LANGUAGE
                End If
            End If
        End If
        If m_Nls.LastError = "" Then
            ' Name and description are localized when the requested or the default culture
            ' loads. An RC above 0 restores the constant.
            m_ToolName = m_Nls.GetNLString("PBUTool.ToolName", RC)
            If RC > 0 Then m_ToolName = ToolBase.MY_NAME
            m_ToolDescription = m_Nls.GetNLString("PBUTool.ToolDesc", RC)
            If RC > 0 Then m_ToolDescription = ToolBase.MY_DESC
        End If

        Return ReturnCulture

    End Function

    ''' <summary>
    ''' Maps RC 1, 2 and 3 to message texts titled with the full tool name and sets FoundError for
    ''' any nonzero RC.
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

            MsgBox(ErrMsg, MsgBoxStyle.Exclamation, ToolBase.MY_NAME)
            FoundError = True
        End If
    End Sub

End Class
