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
        Public Property hWnd As Integer
        Public Property WindowState As Integer
        Public Property ScreenUpdating As Boolean = True
        ''' <summary>The host's global parameters; 99 is the path of the host's fits file (ClassFits.txt in the program's folder).</summary>
        Public ReadOnly Property GlobalParameters As New Dictionary(Of ApplicationGlobalConstants, Object) From {
            {ApplicationGlobalConstants.seApplicationGlobalClassFitsFile, IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ClassFits.txt")}}

        Public Sub SetOLERequestPendingTimeout(ByVal Timeout As Integer)
        End Sub

        Public Sub SetOLEServerBusyTimeout(ByVal Timeout As Integer)
        End Sub

        Public Function CreateCommand(ByVal CmdFlags As Integer) As Command
            Return New Command()
        End Function

        Public Sub GetGlobalParameter(ByVal Parameter As ApplicationGlobalConstants, ByRef Value As Object)
            If GlobalParameters.ContainsKey(Parameter) Then Value = GlobalParameters(Parameter)
        End Sub
    End Class

End Namespace

Namespace SolidEdgeFramework_VALRETIA

    Public Enum ApplicationGlobalConstants
        seApplicationGlobalClassFitsFile = 99
    End Enum

    ''' <summary>
    ''' A command of the host. The host's part is public: Start raises Activate, Done = True raises
    ''' Terminate (once, as the host ends a command once), Deactivate raises Deactivate.
    ''' </summary>
    Public Class Command
        Public Event Activate()
        Public Event Deactivate()
        Public Event Terminate()
        Private m_Done As Boolean

        Public Sub Start()
            RaiseEvent Activate()
        End Sub

        Public Sub DoDeactivate()
            RaiseEvent Deactivate()
        End Sub

        Public Property Done As Boolean
            Get
                Return m_Done
            End Get
            Set(ByVal value As Boolean)
                Dim Ends As Boolean = value And Not m_Done
                m_Done = value
                If Ends Then RaiseEvent Terminate()
            End Set
        End Property
    End Class

    ''' <summary>Units of a document: the distance unit is millimetres, values are kept in metres.</summary>
    Public Class UnitsOfMeasure
        Private ReadOnly m_Units As New Dictionary(Of Integer, UnitOfMeasure)

        Public Function Item(ByVal UnitType As Integer) As UnitOfMeasure
            If Not m_Units.ContainsKey(UnitType) Then m_Units(UnitType) = New UnitOfMeasure()
            Return m_Units(UnitType)
        End Function

        Public Function FormatUnit(ByVal UnitType As Integer, ByVal Value As Double) As Object
            Return (Value * 1000).ToString("0.###", Globalization.CultureInfo.InvariantCulture) & " mm"
        End Function

        ''' <summary>Throws on text that is no number, as the host does.</summary>
        Public Function ParseUnit(ByVal UnitType As Integer, ByVal Text As String) As Object
            Return Double.Parse(Text.Replace("mm", "").Trim(), Globalization.CultureInfo.InvariantCulture) / 1000
        End Function
    End Class

    Public Class UnitOfMeasure
        Public Property Units As Integer
    End Class

    ''' <summary>The layers of a sheet; Add makes the new layer the active one.</summary>
    Public Class Layers
        Public ReadOnly Items As New List(Of Layer)
        Public Property ActiveLayer As Layer
        ''' <summary>The sheet the layers belong to (its text boxes tell whether a layer is empty).</summary>
        Public Property Sheet As SolidEdgeDraft_VALRETIA.Sheet

        Public ReadOnly Property Count As Integer
            Get
                Return Items.Count
            End Get
        End Property

        Public Function Item(ByVal Index As Integer) As Layer
            Return Items(Index - 1)
        End Function

        Public Function Add(ByVal Name As String) As Layer
            Dim NewLayer As New Layer With {.Name = Name, .Parent = Me}
            Items.Add(NewLayer)
            ActiveLayer = NewLayer
            Return NewLayer
        End Function
    End Class

    Public Class Layer
        Public Property Name As String = ""
        Public Property Show As Boolean = True
        Public Property Locatable As Boolean = True
        Public Property Parent As Layers

        Public Sub Activate()
            Parent.ActiveLayer = Me
        End Sub

        Public ReadOnly Property IsEmpty As Boolean
            Get
                Return Not Parent.Sheet.TextBoxes.Items.Any(Function(Box) Box.Layer = Name)
            End Get
        End Property
    End Class

End Namespace
