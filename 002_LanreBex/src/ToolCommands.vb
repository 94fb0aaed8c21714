''' <summary>
''' Connects a host command to the main form. StartCommand has the application create a command
''' (argument 2) and starts it. That command's Activate, Deactivate and Terminate events then create
''' or show, hide, and close and dispose the form. The application and m_NLS must be assigned before
''' StartCommand, because Activate passes them to the form. Without an application, StartCommand
''' only resets the command ID to -1. FormToTop acts only when a form exists and
''' ClsTable.FormFloating is set.
''' </summary>
Class ToolCommands

    Private m_SEAppl As SolidEdgeFramework_VALRETIA.Application
    Friend m_NLS As NLS
    Friend m_config As ConfigFile
    Private m_CommandID As Integer = -1    ' Aktueller command ID
    Private WithEvents m_SECommand As SolidEdgeFramework_VALRETIA.Command
    Private m_Form As frmMain


    Public Property SEApplication() As SolidEdgeFramework_VALRETIA.Application
        Set(ByVal value As SolidEdgeFramework_VALRETIA.Application)
            m_SEAppl = value
        End Set
        Get
            SEApplication = m_SEAppl
        End Get

    End Property
    Public Sub StartCommand(ByVal CmdID As Integer)

        If m_SEAppl Is Nothing Then
            m_CommandID = -1
            Exit Sub
        End If

        m_CommandID = CmdID

        m_SECommand = m_SEAppl.CreateCommand(2)

        m_SECommand.Start()
    End Sub
    Public Sub TerminateCommand()
        If Not m_SECommand Is Nothing Then m_SECommand.Done = True
        ReleaseCOM(m_SECommand)
        m_SECommand = Nothing
    End Sub

    Public Sub FormToTop(ByVal Hide As Boolean)
        If Not m_Form Is Nothing And ClsTable.FormFloating Then
            If Hide Then
                m_Form.Hide()
            Else
                m_Form.Show()
                ' Turning TopMost on and straight off again brings the form to the front without
                ' leaving it pinned above other windows.
                m_Form.TopMost = True
                m_Form.TopMost = False
            End If
        End If
    End Sub

    Private Sub Cmd_Activate() Handles m_SECommand.Activate
        Try

            If m_Form Is Nothing Then
                m_Form = New frmMain
            End If

            m_Form.SECmd = m_SECommand
            m_Form.SEAppl = m_SEAppl

            m_Form.MainNLS = m_NLS
            m_Form.Show()

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    Private Sub Cmd_Deactivate() Handles m_SECommand.Deactivate
        m_Form.Hide()
    End Sub

    Private Sub Cmd_Terminate() Handles m_SECommand.Terminate
        m_Form.Close()

        m_Form.MainNLS = Nothing
        m_Form.SECmd = Nothing
        m_Form.SEAppl = Nothing

        m_Form.Dispose()
        m_Form = Nothing

    End Sub

End Class
