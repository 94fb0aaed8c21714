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
    End Class

End Namespace
