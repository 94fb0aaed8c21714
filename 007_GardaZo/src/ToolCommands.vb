''' <summary>
''' Runs the single weld command for the host: StartCommand creates and starts a host command
''' object, and that object's Activate, Deactivate and Terminate events then create, hide, show and
''' dispose the form and forward each step to Weld2D. ToolApplication and ToolNLS must be set before
''' StartCommand, because the first Activate passes both on to Weld2D and to the form. The form is
''' created lazily on the first Activate and reused until Terminate, and m_Deactivated tells
''' FormToTop when it must leave the form alone.
''' </summary>
Friend Class ToolCommands
    Private m_SEAppl As SolidEdgeFramework_VALRETIA.Application
    Private m_NLS As NLS
    Private m_CommandID As Integer = -1
    Private WithEvents m_SECommand As SolidEdgeFramework_VALRETIA.Command

    Friend m_Form As frmSchweissnaht
    ' True from Deactivate until the next Activate: the form stays hidden meanwhile.
    Private m_Deactivated As Boolean

    Public Property ToolApplication() As SolidEdgeFramework_VALRETIA.Application
        Get
            ToolApplication = m_SEAppl
        End Get
        Set(ByVal value As SolidEdgeFramework_VALRETIA.Application)
            m_SEAppl = value
        End Set
    End Property
    Public Property ToolNLS() As NLS
        Get
            ToolNLS = m_NLS
        End Get
        Set(ByVal value As NLS)
            m_NLS = value
        End Set
    End Property
    Public Sub StartCommand(ByVal CmdID As Integer)
        ' Without an application only the ID is reset to -1 and no host command is created, so
        ' none of the event handlers below will ever run.
        If m_SEAppl Is Nothing Then
            m_CommandID = -1
        Else
            m_CommandID = CmdID
            m_SECommand = m_SEAppl.CreateCommand(2)
            m_SECommand.Start()
        End If
    End Sub

    ''' <summary>
    ''' Only a floating form of an active command is hidden or shown here. Setting TopMost to True
    ''' and back to False brings the form to the front without keeping it on top.
    ''' </summary>
    Public Sub FormToTop(ByVal Hide As Boolean)
        If m_Form Is Nothing = False And Weld2D.FormFloating = True And m_Deactivated = False Then
            If Hide = True Then
                m_Form.Hide()
            Else
                m_Form.Show()
                m_Form.TopMost = True
                m_Form.TopMost = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' The first Activate builds the whole session in order: it shares the NLS through
    ''' Weld2D.gCmdNLS, loads the saved settings, prepares the drawing environment and only then
    ''' creates the form and hands it the command and application. Later activations keep the form
    ''' and only refresh. Any exception goes to a message box instead of back to the host.
    ''' </summary>
    Private Sub Cmd_Activate() Handles m_SECommand.Activate
        m_Deactivated = False
        Try
            If m_Form Is Nothing Then
                Weld2D.gCmdNLS = m_NLS
                Weld2D.ReadUserSettings()
                Weld2D.InitCommand(m_SEAppl)
                m_Form = New frmSchweissnaht
                m_Form.SECmd = m_SECommand
                m_Form.SEAppl = m_SEAppl
            Else
                Weld2D.ReactivateCommand(m_SEAppl)
            End If
            m_Form.Show()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub Cmd_Deactivate() Handles m_SECommand.Deactivate
        Weld2D.DeactivateCommand(m_SEAppl)
        m_Deactivated = True
        If m_Form Is Nothing = False Then m_Form.Hide()
    End Sub

    ''' <summary>
    ''' Teardown runs Weld2D cleanup first and then closes the form, clears its references and
    ''' disposes it, so a later start builds a new form from scratch.
    ''' </summary>
    Private Sub Cmd_Terminate() Handles m_SECommand.Terminate
        Weld2D.TerminateCommand(m_SEAppl)
        Weld2D.gCmdNLS = Nothing
        m_Form.Close()
        m_Form.SECmd = Nothing
        m_Form.SEAppl = Nothing
        m_Form.Dispose()
        m_Form = Nothing
    End Sub

End Class
