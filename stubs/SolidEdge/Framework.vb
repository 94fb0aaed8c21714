' Stand-in for the CAD host's framework interop (SolidEdgeFramework): the application, its
' documents and the add-in's connection and command bars, as plain in-memory objects. The host's
' part is public: the host example and the tests call what the host would.
Namespace SolidEdgeFramework_VALRETIA

    Public Enum SeConnectMode
        seConnectAtStartup = 0
        seConnectByUser = 1
        seConnectExternally = 2
    End Enum

    Public Enum SeDisconnectMode
        seDisconnectAtShutdown = 0
        seDisconnectByUser = 1
        seDisconnectExternally = 2
    End Enum

    ''' <summary>What the host calls on an add-in.</summary>
    Public Interface ISolidEdgeAddIn
        Sub OnConnection(ByVal Application As Object, ByVal ConnectMode As SeConnectMode, ByVal AddInInstance As AddIn)
        Sub OnDisconnection(ByVal DisconnectMode As SeDisconnectMode)
        Sub OnConnectToEnvironment(ByVal EnvCatID As String, ByVal pEnvironmentDispatch As Object, ByVal bFirstTime As Boolean)
        Sub OnCommand(ByVal CommandID As Integer)
        Sub OnCommandUpdateUI(ByVal CommandID As Integer, ByRef nCmdFlags As Integer, ByRef MenuItemText As String, ByRef nIDBitmap As Integer)
    End Interface

    ''' <summary>The add-in's event source; the add-in handles none of its events.</summary>
    Public Interface ISEAddInEvents_Event
    End Interface

    Public Class AddInEvents
        Implements ISEAddInEvents_Event
    End Class

    ''' <summary>
    ''' The host's record of a connected add-in. It keeps what SetAddInInfo and
    ''' AddCommandBarButton are given, per environment, so they can be read back.
    ''' </summary>
    Public Class AddIn
        Public Property GuiVersion As Integer
        Public Property Description As String = ""
        Public Property Visible As Boolean
        Public ReadOnly Property AddInEvents As ISEAddInEvents_Event = New AddInEvents()

        ''' <summary>Category name and command texts given by SetAddInInfo, per environment.</summary>
        Public ReadOnly Property CategoryNames As New Dictionary(Of String, String)
        Public ReadOnly Property CommandNames As New Dictionary(Of String, String())
        ''' <summary>The buttons added, per environment, in the order they were added.</summary>
        Public ReadOnly Property Buttons As New Dictionary(Of String, List(Of CommandBarButton))

        Public Sub SetAddInInfo(ByVal ResourceHandle As Integer, ByVal EnvironmentCatID As String, ByVal CategoryName As String,
                                Optional ByVal IDColorBitmapMedium As Integer = -1, Optional ByVal IDColorBitmapLarge As Integer = -1,
                                Optional ByVal IDMonochromeBitmapMedium As Integer = -1, Optional ByVal IDMonochromeBitmapLarge As Integer = -1,
                                Optional ByVal NumberOfCommands As Integer = 0, Optional ByRef CommandNames As Object = Nothing,
                                Optional ByRef CommandIDs As Object = Nothing)
            Me.CategoryNames(EnvironmentCatID) = CategoryName
            Dim Names(NumberOfCommands - 1) As String
            For i = 0 To NumberOfCommands - 1
                Names(i) = CStr(CommandNames(i))
            Next
            Me.CommandNames(EnvironmentCatID) = Names
        End Sub

        Public Function AddCommandBarButton(ByVal EnvironmentCatID As String, ByVal CommandBarName As String, ByVal CommandID As Integer) As CommandBarButton
            Dim Button As New CommandBarButton With {.CommandBarName = CommandBarName, .CommandID = CommandID}
            If Not Buttons.ContainsKey(EnvironmentCatID) Then Buttons(EnvironmentCatID) = New List(Of CommandBarButton)
            Buttons(EnvironmentCatID).Add(Button)
            Return Button
        End Function
    End Class

    Public Class CommandBars
    End Class

    Public Class CommandBar
    End Class

    Public Class CommandBarControls
    End Class

    Public Class CommandBarButton
        Public Property CommandBarName As String = ""
        Public Property CommandID As Integer
        Public Property Style As Integer
        ''' <summary>The image file given to LoadFace.</summary>
        Public Property FaceFile As String = ""

        Public Sub LoadFace(ByVal FileName As String)
            If Not IO.File.Exists(FileName) Then Throw New IO.FileNotFoundException("Button image not found", FileName)
            FaceFile = FileName
        End Sub
    End Class

    Public Class SolidEdgeDocument
        Public Property Name As String = ""
    End Class

    Public Class Application
        Public Property Version As String = "105.00.00.00"
        Public Property ActiveDocument As Object
        Public Property ActiveEnvironment As String = ""
        Public Property ActiveWindow As Object = New Window()
        Public Property WindowState As SeWindowState = SeWindowState.igWindowNormal
        Public Property hWnd As Integer
        Public Property StatusBar As String = ""
        ''' <summary>The commands CreateCommand made, in order.</summary>
        Public ReadOnly Property Commands As New List(Of Command)

        Public Function CreateCommand(ByVal ExecutionType As SeExecutionType) As Command
            Dim NewCommand As New Command With {.ExecutionType = ExecutionType}
            Commands.Add(NewCommand)
            Return NewCommand
        End Function
    End Class

End Namespace

' Commands, the mouse and windows (what the dimension editor calls).
Namespace SolidEdgeFramework_VALRETIA

    Public Enum SeExecutionType
        igCmdExecutionTransparent = 1
    End Enum

    Public Enum SeWindowState
        igWindowNormal = 0
        igWindowMinimized = 1
    End Enum

    Public Enum ObjectType
        igDimension = 1
        igTextBox = 2
    End Enum

    Public Interface DISECommand
        ReadOnly Property Mouse As Mouse
        Property Done As Boolean
        Sub Start()
    End Interface

    ''' <summary>A command: Start raises Activate; Done = True ends it and raises Terminate once.</summary>
    Public Class Command
        Implements DISECommand
        Public Event Activate()
        Public Event Deactivate()
        Public Event Terminate()
        Private m_Done As Boolean
        Public Property ExecutionType As SeExecutionType
        Public ReadOnly Property Mouse As Mouse = New Mouse() Implements DISECommand.Mouse

        Public Sub Start() Implements DISECommand.Start
            RaiseEvent Activate()
        End Sub

        Public Property Done As Boolean Implements DISECommand.Done
            Get
                Return m_Done
            End Get
            Set(ByVal Value As Boolean)
                Dim Ending As Boolean = Value And Not m_Done
                m_Done = Value
                If Ending Then RaiseEvent Terminate()
            End Set
        End Property
    End Class

    Public Interface DISEMouse
        Property WindowTypes As Integer
        Property LocateMode As Integer
        Sub ClearLocateFilter()
        Sub AddToLocateFilter(ByVal Filter As Integer)
    End Interface

    ''' <summary>A command's mouse: the host's part (the user pressing a button over a located object) is RaiseMouseDown.</summary>
    Public Class Mouse
        Implements DISEMouse
        Public Event MouseDown(ByVal sButton As Short, ByVal sShift As Short, ByVal dX As Double, ByVal dY As Double, ByVal dZ As Double, ByVal pWindowDispatch As Object, ByVal lKeyPointType As Integer, ByVal pGraphicDispatch As Object)
        Public Property WindowTypes As Integer Implements DISEMouse.WindowTypes
        Public Property LocateMode As Integer Implements DISEMouse.LocateMode
        Public ReadOnly Property LocateFilter As New List(Of Integer)

        Public Sub ClearLocateFilter() Implements DISEMouse.ClearLocateFilter
            LocateFilter.Clear()
        End Sub

        Public Sub AddToLocateFilter(ByVal Filter As Integer) Implements DISEMouse.AddToLocateFilter
            LocateFilter.Add(Filter)
        End Sub

        ''' <summary>The user presses the left button at (X, Y) over Graphic (Nothing: over nothing).</summary>
        Public Sub RaiseMouseDown(ByVal Graphic As Object, ByVal X As Double, ByVal Y As Double)
            RaiseEvent MouseDown(1, 0, X, Y, 0, Nothing, 0, Graphic)
        End Sub
    End Class

    Public Class Window
        Public ReadOnly Property SelectSet As New SelectSet
    End Class

    ''' <summary>The selected objects; Item counts from 1.</summary>
    Public Class SelectSet
        Public ReadOnly Property Items As New List(Of Object)

        Public ReadOnly Property Count As Integer
            Get
                Return Items.Count
            End Get
        End Property

        Public Function Item(ByVal Index As Integer) As Object
            Return Items(Index - 1)
        End Function
    End Class

End Namespace
