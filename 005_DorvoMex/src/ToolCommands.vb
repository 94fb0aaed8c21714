''' <summary>
''' Connects a user command created in the host application to the tool's module procedures.
''' SEApplication and m_NLS must be set before StartCommand. StartCommand publishes the localized
''' tool name and the NLS object in globals, creates the command, takes its Mouse, resets gnState
''' and starts it. The command's activate, deactivate and terminate events, and the mouse clicks,
''' are then forwarded to InitCommand, DeactivateCommand, TerminateCommand and DoMouseClick.
''' </summary>
Friend Class ToolCommands
    Private m_SEAppl As SolidEdgeFramework_VALRETIA.Application
    Friend m_NLS As NLS
    Private m_CommandID As Integer = -1
    Private WithEvents m_SECommand As SolidEdgeFramework_VALRETIA.Command
    Private WithEvents m_SEMouse As SolidEdgeFramework_VALRETIA.Mouse


    Public Property SEApplication() As SolidEdgeFramework_VALRETIA.Application
        Get
            Return m_SEAppl
        End Get
        Set(ByVal Value As SolidEdgeFramework_VALRETIA.Application)
            m_SEAppl = Value
        End Set
    End Property

    Public Sub StartCommand(ByVal CmdID As Integer)
        Dim isdef As Integer ' -> returned as value >0, if the translation was missed
        gsLocalToolName = m_NLS.GetNLString("Cmd1.CmdText", isdef)
        If isdef > 0 Then gsLocalToolName = MY_NAME
        gCmdNLS = m_NLS

        ' Without an application no command is created, and m_CommandID is set to -1.
        If m_SEAppl Is Nothing Then
            m_CommandID = -1
        Else
            m_CommandID = CmdID

            m_SECommand = m_SEAppl.CreateCommand(2) ' seCommandTypeUserCommand
            m_SEMouse = CType(m_SECommand, SolidEdgeFramework_VALRETIA.DISECommand).Mouse ' Note that you must activate the Mouse property before the begin the command
            gnState = CommandStep.STEP_START
            CType(m_SECommand, SolidEdgeFramework_VALRETIA.DISECommand).Start()
        End If
    End Sub

    Private Sub Cmd_Activate() Handles m_SECommand.Activate
        InitCommand(m_SEAppl, m_SEMouse)
    End Sub

    Private Sub Cmd_Deactivate() Handles m_SECommand.Deactivate
        DeactivateCommand(m_SEAppl, m_SEMouse)
    End Sub

    Private Sub Cmd_Terminate() Handles m_SECommand.Terminate
        TerminateCommand(m_SEAppl, m_SEMouse)
    End Sub

    ''' <summary>
    ''' Click coordinates and the window are not passed on; only the button, shift state, keypoint
    ''' type and picked graphic reach DoMouseClick.
    ''' </summary>
    Private Sub Mouse_MouseClick(ByVal sButton As Short, ByVal sShift As Short, ByVal dX As Double, ByVal dY As Double, ByVal dZ As Double, ByVal pWindowDispatch As Object, ByVal lKeyPointType As Integer, ByVal pGraphicDispatch As Object) Handles m_SEMouse.MouseClick
        DoMouseClick(m_SEAppl, m_SEMouse, sButton, sShift, lKeyPointType, pGraphicDispatch)
    End Sub


End Class
