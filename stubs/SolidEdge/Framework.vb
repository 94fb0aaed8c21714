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
        Public ReadOnly Property HighlightSets As New HighlightSets
    End Class

    Public Class Application
        Public Property Version As String = "105.00.00.00"
        Public Property ActiveDocument As Object
        Public Property StatusBar As String = ""
        ''' <summary>The commands CreateCommand made, in order: the host's handle on the running command.</summary>
        Public ReadOnly Property Commands As New List(Of Command)
        Public ReadOnly Property GlobalParameters As New Dictionary(Of ApplicationGlobalConstants, Object)
        Public Property OLERequestPendingTimeout As Integer
        Public Property OLEServerBusyTimeout As Integer

        Public Function CreateCommand(ByVal CommandType As Integer) As Command
            Commands.Add(New Command)
            Return Commands(Commands.Count - 1)
        End Function

        ''' <summary>Value is left as it is for a parameter that was never set.</summary>
        Public Sub GetGlobalParameter(ByVal Parameter As ApplicationGlobalConstants, ByRef Value As Object)
            If GlobalParameters.ContainsKey(Parameter) Then Value = GlobalParameters(Parameter)
        End Sub

        Public Sub SetOLERequestPendingTimeout(ByVal Milliseconds As Integer)
            OLERequestPendingTimeout = Milliseconds
        End Sub

        Public Sub SetOLEServerBusyTimeout(ByVal Milliseconds As Integer)
            OLEServerBusyTimeout = Milliseconds
        End Sub
    End Class

End Namespace

Namespace SolidEdgeFramework_VALRETIA

    Public Enum ObjectType
        igLine2d = 1
        igDVLine2d = 2
    End Enum

    Public Enum ApplicationGlobalConstants
        seHighLightedItemColor = 1
    End Enum

    Public Interface DISECommand
        ReadOnly Property Mouse As Mouse
        Property Done As Boolean
        Sub Start()
    End Interface

    ''' <summary>
    ''' A command the add-in created. The host's part is public: Start raises Activate, Interrupt
    ''' raises Deactivate and Resume Activate again (another command in between), Done = True
    ''' raises Terminate.
    ''' </summary>
    Public Class Command
        Implements DISECommand

        Public Event Activate()
        Public Event Deactivate()
        Public Event Terminate()

        Private ReadOnly m_Mouse As New Mouse
        Private m_Done As Boolean

        Public ReadOnly Property Mouse As Mouse Implements DISECommand.Mouse
            Get
                Return m_Mouse
            End Get
        End Property

        Public Property Done As Boolean Implements DISECommand.Done
            Get
                Return m_Done
            End Get
            Set(ByVal Value As Boolean)
                m_Done = Value
                If Value Then RaiseEvent Terminate()
            End Set
        End Property

        Public Sub Start() Implements DISECommand.Start
            RaiseEvent Activate()
        End Sub

        Public Sub Interrupt()
            RaiseEvent Deactivate()
        End Sub

        Public Sub [Resume]()
            RaiseEvent Activate()
        End Sub
    End Class

    ''' <summary>
    ''' The command's mouse: keeps its locate settings. Click and Move are the host's part: they
    ''' raise the events with the picked object and the point, as when the user clicks or moves.
    ''' </summary>
    Public Class Mouse
        Public Event MouseDown(ByVal sButton As Short, ByVal sShift As Short, ByVal dX As Double, ByVal dY As Double, ByVal dZ As Double, ByVal pWindowDispatch As Object, ByVal lKeyPointType As Integer, ByVal pGraphicDispatch As Object)
        Public Event MouseClick(ByVal sButton As Short, ByVal sShift As Short, ByVal dX As Double, ByVal dY As Double, ByVal dZ As Double, ByVal pWindowDispatch As Object, ByVal lKeyPointType As Integer, ByVal pGraphicDispatch As Object)
        Public Event MouseMove(ByVal sButton As Short, ByVal sShift As Short, ByVal dX As Double, ByVal dY As Double, ByVal dZ As Double, ByVal pWindowDispatch As Object, ByVal lKeyPointType As Integer, ByVal pGraphicDispatch As Object)

        Public Property LocateMode As Integer
        Public Property WindowTypes As Integer
        Public Property EnabledMove As Boolean
        Public ReadOnly Property LocateFilter As New List(Of Integer)

        Public Sub ClearLocateFilter()
            LocateFilter.Clear()
        End Sub

        Public Sub AddToLocateFilter(ByVal Filter As Integer)
            LocateFilter.Add(Filter)
        End Sub

        ''' <summary>Raises MouseDown, then MouseClick.</summary>
        Public Sub Click(ByVal Button As Short, ByVal X As Double, ByVal Y As Double, ByVal Graphic As Object, Optional ByVal Shift As Short = 0, Optional ByVal KeyPointType As Integer = 0)
            RaiseEvent MouseDown(Button, Shift, X, Y, 0, Nothing, KeyPointType, Graphic)
            RaiseEvent MouseClick(Button, Shift, X, Y, 0, Nothing, KeyPointType, Graphic)
        End Sub

        Public Sub Move(ByVal X As Double, ByVal Y As Double, ByVal Graphic As Object)
            RaiseEvent MouseMove(0, 0, X, Y, 0, Nothing, 0, Graphic)
        End Sub
    End Class

    ''' <summary>A pick inside a drawing view: the element (Object) in its view (ImmediateParent).</summary>
    Public Class Reference
        Public Property [Object] As Object
        Public Property ImmediateParent As Object

        ''' <summary>The picked element's type.</summary>
        Public ReadOnly Property Type As ObjectType
            Get
                Return CObj([Object]).Type
            End Get
        End Property
    End Class

    Public Class LinearStyle
        Public Property Name As String = ""
        Public Property Width As Double
    End Class

    ''' <summary>
    ''' A document's line styles, starting with "Normal". Item and Active take only the names of
    ''' styles in the list (ArgumentException otherwise).
    ''' </summary>
    Public Class LinearStyles
        Public ReadOnly Property Styles As New List(Of LinearStyle) From {New LinearStyle With {.Name = "Normal", .Width = 0.00025}}
        Private m_Active As String = "Normal"

        Public Property Active As String
            Get
                Return m_Active
            End Get
            Set(ByVal Value As String)
                m_Active = Item(Value).Name
            End Set
        End Property

        Public Function Item(ByVal Index As Object) As LinearStyle
            For Each Style In Styles
                If Style.Name = CStr(Index) Then Return Style
            Next
            Throw New ArgumentException("No line style " & CStr(Index))
        End Function

        ''' <summary>The new style takes FromStyle's width.</summary>
        Public Function Add(ByVal Name As String, Optional ByVal FromStyle As String = "") As LinearStyle
            Dim Style As New LinearStyle With {.Name = Name}
            If FromStyle <> "" Then Style.Width = Item(FromStyle).Width
            Styles.Add(Style)
            Return Style
        End Function
    End Class

    ''' <summary>Highlighted elements: Draw shows them, Delete hides and clears them.</summary>
    Public Class HighlightSet
        Public Property Color As Integer
        Public Property Drawn As Boolean
        Public ReadOnly Property Items As New List(Of Object)

        Public Sub AddItem(ByVal Item As Object)
            Items.Add(Item)
        End Sub

        Public Sub RemoveAll()
            Items.Clear()
        End Sub

        Public Sub Draw()
            Drawn = True
        End Sub

        Public Sub Delete()
            Items.Clear()
            Drawn = False
        End Sub
    End Class

    Public Class HighlightSets
        Public ReadOnly Property Sets As New List(Of HighlightSet)

        Public ReadOnly Property Count As Integer
            Get
                Return Sets.Count
            End Get
        End Property

        Public Function Add() As HighlightSet
            Sets.Add(New HighlightSet)
            Return Sets(Sets.Count - 1)
        End Function

        ''' <summary>1-based, as the host counts.</summary>
        Public Function Item(ByVal Index As Integer) As HighlightSet
            Return Sets(Index - 1)
        End Function
    End Class

End Namespace
