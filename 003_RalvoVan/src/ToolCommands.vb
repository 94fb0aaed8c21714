Option Strict Off
Option Explicit On


''' <summary>
''' Runs one host command and shows frmMainGroups when FormType is GroupsForm, otherwise frmMain. The
''' command's Activate, Deactivate and Terminate events control the form's lifetime.
''' </summary>
Friend Class ToolCommands
    Private m_SEAppl As SolidEdgeFramework_VALRETIA.Application
    Friend m_NLS As NLS
    Friend m_config As ConfigFile
    Private m_CommandID As Integer = -1
    Private WithEvents m_SECommand As SolidEdgeFramework_VALRETIA.Command
    Private m_CForm As frmMain
    Private m_GForm As frmMainGroups
    ' True from Deactivate until the next Activate: the form stays hidden meanwhile.
    Private m_Deactivated As Boolean

    Public Property SEApplication() As SolidEdgeFramework_VALRETIA.Application
        Get
            Return m_SEAppl
        End Get
        Set(ByVal value As SolidEdgeFramework_VALRETIA.Application)
            m_SEAppl = value
        End Set
    End Property
    Public Sub StartCommand(ByVal CmdID As Integer)
        'Hier soll der benötigte Command gestartet werden:

        ReadUserSettings()

        ' Without an application no command is created, so no event fires and no form opens.
        If m_SEAppl Is Nothing Then
            m_CommandID = -1
        Else
            m_CommandID = CmdID
            m_SECommand = m_SEAppl.CreateCommand(SolidEdgeFramework_VALRETIA.SeExecutionType.igCmdExecutionTransparent)
            m_SECommand.Start()
        End If

    End Sub
    Public Sub TerminateCommand()

        If Not (m_SECommand Is Nothing) Then
            m_SECommand.Done = True
        End If
        ReleaseCOM(m_SECommand)

    End Sub
    Public Sub FormToTop(ByVal Hide As Boolean)

        ' Only a floating form of an active command is hidden or raised; a docked form is left
        ' alone.
        If m_Deactivated Then Exit Sub
        If m_CForm IsNot Nothing And FormFloating Then
            If Hide Then
                m_CForm.Hide()
            Else
                m_CForm.Show()
                ' Toggling TopMost brings the form to the front without keeping it always on top.
                m_CForm.TopMost = True
                m_CForm.TopMost = False
            End If
        ElseIf m_GForm IsNot Nothing And FormFloating Then
            If Hide Then
                m_GForm.Hide()
            Else
                m_GForm.Show()
                m_GForm.TopMost = True
                m_GForm.TopMost = False
            End If
        End If

    End Sub
    Private Sub Cmd_Activate() Handles m_SECommand.Activate
        m_Deactivated = False
        'Hier soll die Form gestartet resp. für den Start vorbereitet werden.
        Try

            Select Case FormType
                Case FormTypes.GroupsForm
                    ' The form is reused across activations until Terminate disposes it.
                    If m_GForm Is Nothing Then
                        m_GForm = New frmMainGroups
                    End If

                    m_GForm.SECmd = m_SECommand
                    m_GForm.SEAppl = m_SEAppl
                    m_GForm.MainNLS = m_NLS
                    m_GForm.Show()
                Case Else
                    If m_CForm Is Nothing Then
                        m_CForm = New frmMain
                    End If

                    m_CForm.SECmd = m_SECommand
                    m_CForm.SEAppl = m_SEAppl
                    m_CForm.MainNLS = m_NLS
                    m_CForm.Show()

            End Select

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    Private Sub Cmd_Deactivate() Handles m_SECommand.Deactivate
        m_Deactivated = True

        ' FormType must not change between Activate and these handlers. Otherwise the other form
        ' field is used, and it may be Nothing.
        Select Case FormType
            Case FormTypes.GroupsForm
                m_GForm.Hide()
            Case Else
                'must always work due to event
                m_CForm.Hide()

        End Select

    End Sub
    Private Sub Cmd_Terminate() Handles m_SECommand.Terminate

        ' References are cleared and the form is disposed, so the next Activate builds a fresh
        ' form.
        Select Case FormType
            Case FormTypes.GroupsForm
                m_GForm.Close()
                m_GForm.MainNLS = Nothing
                m_GForm.SECmd = Nothing
                m_GForm.SEAppl = Nothing
                m_GForm.Dispose()
                m_GForm = Nothing
            Case Else
                'must always work due to event
                m_CForm.Close()
                m_CForm.MainNLS = Nothing
                m_CForm.SECmd = Nothing
                m_CForm.SEAppl = Nothing
                m_CForm.Dispose()
                m_CForm = Nothing

        End Select

    End Sub
End Class
