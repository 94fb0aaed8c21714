Option Explicit On

Imports SolidEdgeFramework_VALRETIA

''' <summary>
''' Owns the running Solid Edge command and the list form for the single tool command.
''' </summary>
Friend Class ToolCommands
    '*****************************************************************************************
    '
    ' Tool Commands Handling  / 104
    ' for Solid Edge AddIn
    '
    '*****************************************************************************************
    ' 21.03.2003  SE-Release
    ' 24.03.2003  Application start
    ' 17.04.2003  CantIndirect Interface for Cancel
    ' 25.09.2003  Command Events
    ' 22.09.2005  Über eine Liste der offenen Dokumente mit Zeitsteuerung laufen (leichter)
    ' 03.11.2005  Angepaßt auf SE2006
    ' 10.05.2006  Angepaßt auf SE2007
    ' 20.02.2007  Angepaßt auf ST1
    ' 06.03.2008  Angepasst auf ST2
    ' 08.01.2009  Angepasst auf ST3
    ' 02.08.2009  Angepasst auf ST4
    ' 04.08.2010  Angepasst auf ST5
    ' 05.08.2011  Angepasst auf ST6
    ' 17.08.2015  Name Spaces
    '*****************************************************************************************
    'Local Variables
    Dim m_SEAppl As Application
    Dim m_NLS As NLS
    Dim m_Options As ClsOptions

    Dim m_CommandID As Integer = -1 'ID of the command from PBUTool component.

    Private WithEvents m_SECommand As Command 'Running command, so I can set up my idle procss.
    Private m_Form As ModelsAndDrafts 'Model for Dialog

    Public Property SEApplication() As Application
        Get
            Return m_SEAppl
        End Get
        Set(Value As Application)
            m_SEAppl = Value
        End Set
    End Property

    Public Property NLS() As NLS
        Get
            Return m_NLS
        End Get
        Set(Value As NLS)
            m_NLS = Value
        End Set
    End Property

    Public Property Options() As ClsOptions
        Get
            Return m_Options
        End Get
        Set(Value As ClsOptions)
            m_Options = Value
        End Set
    End Property

    ''' <summary>
    ''' User settings are read even without an application; in that case the command ID stays -1 and
    ''' no command starts.
    ''' </summary>
    Public Sub StartCommand(ByVal CmdID As Integer)
        'Start Command for 3D Modeling User Interface
        ToolBase.ReadUserSettings(m_Options)

        If m_SEAppl Is Nothing Then
            m_CommandID = -1
            Exit Sub
        End If
        m_CommandID = CmdID

        'The idle processing.
        m_SECommand = m_SEAppl.CreateCommand(2)
        m_SECommand.Start()

    End Sub

    Public Sub TerminateCommand()

        ToolBase.SaveUserSettings()

        If m_SECommand Is Nothing = False Then m_SECommand.Done = True
        ToolBase.ReleaseCOM(m_SECommand)

    End Sub

    Public Sub FormToTop(ByVal Hide As Boolean)
        ' And evaluates both sides, so Options must be set even while no form exists. Only a
        ' floating form is hidden or raised.
        If (m_Form Is Nothing = False) And CBool(m_Options.GetOption("ModelDraftList\FormFloating")) Then
            If Hide = True Then
                m_Form.Hide()
            Else
                m_Form.Show()
                ' Setting TopMost and clearing it at once brings the form to the front without
                ' keeping it above other windows.
                m_Form.TopMost = True
                m_Form.TopMost = False
            End If
        End If
    End Sub

    Private Sub Cmd_Activate() Handles m_SECommand.Activate
        'Activate Body
        Try


            ' gLastCommandId holds the ID from BeforeCommandRun. Copying it marks this run so that
            ' AfterCommandRun opens the selected drafts.
            ToolBase.gMyId = ToolBase.gLastCommandId

            If m_Form Is Nothing Then
                m_Form = New ModelsAndDrafts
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

    ''' <summary>
    ''' The form is released and set to Nothing so the next Activate builds a new one.
    ''' </summary>
    Private Sub Cmd_Terminate() Handles m_SECommand.Terminate
        'Quit Command

        m_Form.Close()

        m_Form.MainNLS = Nothing
        m_Form.SECmd = Nothing
        m_Form.SEAppl = Nothing
        m_Form.Dispose()
        m_Form = Nothing

    End Sub

End Class
