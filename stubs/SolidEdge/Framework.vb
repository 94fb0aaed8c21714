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

        Public Sub SetAddInInfo(ByVal ResourceHandle As IntPtr, ByVal EnvironmentCatID As String, ByVal CategoryName As String,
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
        Public Property FullName As String = ""
        Public ReadOnly Property Properties As New PropertySets
    End Class

    Public Class Application
        Public Property Version As String = "105.00.00.00"
        Public Property ActiveDocument As Object
        Public Property hWnd As Integer
        Public Property StatusBar As String = ""
        Public Property WindowState As SeWindowState = SeWindowState.igWindowNormal
        Public Property ActiveEnvironment As String = ""
        Public Property ActiveWindow As Object = New Window()
        ''' <summary>The commands CreateCommand made, in order: the host's part reaches them here.</summary>
        Public ReadOnly Property Commands As New List(Of Command)
        ''' <summary>What GetGlobalParameter answers (99: the host's fits file, ClassFits.txt in the program's folder); a parameter not held leaves the value as it is.</summary>
        Public ReadOnly Property GlobalParameters As New Dictionary(Of ApplicationGlobalConstants, Object) From {
            {ApplicationGlobalConstants.seApplicationGlobalClassFitsFile, IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ClassFits.txt")}}
        Public Property DisplayAlerts As Boolean = True
        Public Property ScreenUpdating As Boolean = True
        ''' <summary>The PDM (Teamcenter) interface; set by the test or host example.</summary>
        Public Property SolidEdgeTCE As SolidEdgeTCE
        Public ReadOnly Property ApplicationEvents As Object = New ApplicationEvents()
        Public ReadOnly Property Documents As New Documents(Me)
        Private m_LastCommandID As Integer = 40000

        Public Sub SetOLERequestPendingTimeout(ByVal Timeout As Integer)
        End Sub

        Public Sub SetOLEServerBusyTimeout(ByVal Timeout As Integer)
        End Sub

        ''' <summary>A new command with its own ID; the host raises BeforeCommandRun/AfterCommandRun around it.</summary>
        Public Function CreateCommand(ByVal ExecutionType As SeExecutionType) As Command
            m_LastCommandID += 1
            Dim NewCommand As New Command With {.Application = Me, .CommandID = m_LastCommandID, .ExecutionType = ExecutionType}
            Commands.Add(NewCommand)
            Return NewCommand
        End Function

        Public Sub GetGlobalParameter(ByVal Parameter As ApplicationGlobalConstants, ByRef Value As Object)
            If GlobalParameters.ContainsKey(Parameter) Then Value = GlobalParameters(Parameter)
        End Sub
    End Class

    Public Enum ApplicationGlobalConstants
        seApplicationGlobalSelectedElementColor = 1
        seApplicationGlobalHighlightedElementColor = 2
        seApplicationGlobalClassFitsFile = 99
        seHighLightedItemColor = 3
    End Enum

    ''' <summary>The kinds of object (the Type property); the same values as SolidEdgeConstants_VALRETIA.ObjectType.</summary>
    Public Enum ObjectType
        igReference = 1
        igLine2d = 2
        igArc2d = 3
        igCircle2d = 4
        igDVLine2d = 5
        igDVArc2d = 6
        igDVCircle2d = 7
        igDimension = 8
        igTextBox = 9
    End Enum

    Public Enum SeExecutionType
        igCmdExecutionTransparent = 1
    End Enum

    Public Enum SeWindowState
        igWindowNormal = 0
        igWindowMinimized = 1
    End Enum

    ''' <summary>The application's events, as the add-in handles them.</summary>
    Public Interface ISEApplicationEvents_Event
        Event AfterActiveDocumentChange(ByVal theDocument As Object)
        Event AfterDocumentOpen(ByVal theDocument As Object)
        Event BeforeCommandRun(ByVal theCommandID As Integer)
        Event AfterCommandRun(ByVal theCommandID As Integer)
    End Interface

    ''' <summary>The application's event source; the Raise methods are the host's part.</summary>
    Public Class ApplicationEvents
        Implements ISEApplicationEvents_Event
        Public Event AfterActiveDocumentChange(ByVal theDocument As Object) Implements ISEApplicationEvents_Event.AfterActiveDocumentChange
        Public Event AfterDocumentOpen(ByVal theDocument As Object) Implements ISEApplicationEvents_Event.AfterDocumentOpen
        Public Event BeforeCommandRun(ByVal theCommandID As Integer) Implements ISEApplicationEvents_Event.BeforeCommandRun
        Public Event AfterCommandRun(ByVal theCommandID As Integer) Implements ISEApplicationEvents_Event.AfterCommandRun

        Public Sub RaiseAfterActiveDocumentChange(ByVal theDocument As Object)
            RaiseEvent AfterActiveDocumentChange(theDocument)
        End Sub
        Public Sub RaiseAfterDocumentOpen(ByVal theDocument As Object)
            RaiseEvent AfterDocumentOpen(theDocument)
        End Sub
        Public Sub RaiseBeforeCommandRun(ByVal theCommandID As Integer)
            RaiseEvent BeforeCommandRun(theCommandID)
        End Sub
        Public Sub RaiseAfterCommandRun(ByVal theCommandID As Integer)
            RaiseEvent AfterCommandRun(theCommandID)
        End Sub
    End Class

    ''' <summary>
    ''' The open documents (Items). Open makes a document of an existing file, makes it active and
    ''' raises AfterDocumentOpen and AfterActiveDocumentChange, as the host does.
    ''' </summary>
    Public Class Documents
        Public ReadOnly Items As New List(Of Object)
        Private ReadOnly m_App As Application

        Public Sub New(ByVal App As Application)
            m_App = App
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return Items.Count
            End Get
        End Property

        Public Function Open(ByVal Filename As String) As Object
            If Not IO.File.Exists(Filename) Then Throw New IO.FileNotFoundException("Document not found", Filename)
            Dim Doc As New SolidEdgeDocument With {.Name = IO.Path.GetFileName(Filename.Replace("\"c, "/"c)), .FullName = Filename}
            Items.Add(Doc)
            m_App.ActiveDocument = Doc
            Dim Events = CType(m_App.ApplicationEvents, ApplicationEvents)
            Events.RaiseAfterDocumentOpen(Doc)
            Events.RaiseAfterActiveDocumentChange(Doc)
            Return Doc
        End Function
    End Class

    Public Interface DISECommand
        ReadOnly Property Mouse As Mouse
        Property Done As Boolean
        Sub Start()
    End Interface

    ''' <summary>
    ''' A command made by Application.CreateCommand. Start raises the application's
    ''' BeforeCommandRun and then Activate; Done = True (the first time) raises Terminate and then
    ''' the application's AfterCommandRun, as the host does around a command.
    ''' </summary>
    Public Class Command
        Implements DISECommand
        Public Event Activate()
        Public Event Deactivate()
        Public Event Terminate()
        Public ReadOnly Property Mouse As Mouse = New Mouse() Implements DISECommand.Mouse
        Public Property Application As Application
        Public Property CommandID As Integer
        Public Property ExecutionType As SeExecutionType
        Private m_Done As Boolean

        Public Sub Start() Implements DISECommand.Start
            If Application IsNot Nothing Then CType(Application.ApplicationEvents, ApplicationEvents).RaiseBeforeCommandRun(CommandID)
            RaiseEvent Activate()
        End Sub

        ''' <summary>Another command runs in between: Interrupt raises Deactivate, Resume Activate again.</summary>
        Public Sub Interrupt()
            RaiseEvent Deactivate()
        End Sub

        Public Sub [Resume]()
            RaiseEvent Activate()
        End Sub

        Public Property Done As Boolean Implements DISECommand.Done
            Get
                Return m_Done
            End Get
            Set(ByVal value As Boolean)
                If value AndAlso Not m_Done Then
                    m_Done = True
                    RaiseEvent Terminate()
                    If Application IsNot Nothing Then CType(Application.ApplicationEvents, ApplicationEvents).RaiseAfterCommandRun(CommandID)
                End If
            End Set
        End Property
    End Class

    Public Interface DISEMouse
        Property WindowTypes As Integer
        Property LocateMode As Integer
        Sub ClearLocateFilter()
        Sub AddToLocateFilter(ByVal Filter As Integer)
    End Interface

    ''' <summary>
    ''' A command's mouse. The host's part: Click raises MouseClick and RaiseMouseDown raises
    ''' MouseDown with the picked object; Move raises MouseMove, only while EnabledMove is set.
    ''' </summary>
    Public Class Mouse
        Implements DISEMouse
        Public Event MouseClick(ByVal sButton As Short, ByVal sShift As Short, ByVal dX As Double, ByVal dY As Double, ByVal dZ As Double, ByVal pWindowDispatch As Object, ByVal lKeyPointType As Integer, ByVal pGraphicDispatch As Object)
        Public Event MouseMove(ByVal sButton As Short, ByVal sShift As Short, ByVal dX As Double, ByVal dY As Double, ByVal dZ As Double, ByVal pWindowDispatch As Object, ByVal lKeyPointType As Integer, ByVal pGraphicDispatch As Object)
        Public Event MouseDown(ByVal sButton As Short, ByVal sShift As Short, ByVal dX As Double, ByVal dY As Double, ByVal dZ As Double, ByVal pWindowDispatch As Object, ByVal lKeyPointType As Integer, ByVal pGraphicDispatch As Object)
        Public Property EnabledMove As Boolean
        Public Property EnabledDrag As Boolean
        Public Property WindowTypes As Integer Implements DISEMouse.WindowTypes
        Public Property LocateMode As Integer Implements DISEMouse.LocateMode
        Public ReadOnly Property LocateFilter As New List(Of Integer)

        Public Sub ClearLocateFilter() Implements DISEMouse.ClearLocateFilter
            LocateFilter.Clear()
        End Sub

        Public Sub AddToLocateFilter(ByVal Filter As Integer) Implements DISEMouse.AddToLocateFilter
            LocateFilter.Add(Filter)
        End Sub

        ''' <summary>Raises MouseDown, then MouseClick, as a click does in the host.</summary>
        Public Sub Click(ByVal sButton As Short, ByVal dX As Double, ByVal dY As Double, Optional ByVal pGraphic As Object = Nothing, Optional ByVal sShift As Short = 0, Optional ByVal lKeyPointType As Integer = 0)
            RaiseEvent MouseDown(sButton, sShift, dX, dY, 0, Nothing, lKeyPointType, pGraphic)
            RaiseEvent MouseClick(sButton, sShift, dX, dY, 0, Nothing, lKeyPointType, pGraphic)
        End Sub

        Public Sub Move(ByVal dX As Double, ByVal dY As Double)
            If EnabledMove Then RaiseEvent MouseMove(0, 0, dX, dY, 0, Nothing, 0, Nothing)
        End Sub

        ''' <summary>The user presses the left button at (X, Y) over Graphic (Nothing: over nothing).</summary>
        Public Sub RaiseMouseDown(ByVal Graphic As Object, ByVal X As Double, ByVal Y As Double)
            RaiseEvent MouseDown(1, 0, X, Y, 0, Nothing, 0, Graphic)
        End Sub
    End Class

    Public Class LinearStyle
        Public Property Name As String = ""
        Public Property Width As Double
    End Class

    ''' <summary>A document's line styles, starting with "Normal". Item and Active fail for a name that is not there, as in the host.</summary>
    Public Class LinearStyles
        Public ReadOnly Property Styles As New List(Of LinearStyle) From {New LinearStyle With {.Name = "Normal", .Width = 0.00025}}
        Private m_Active As String = "Normal"

        Public Property Active As String
            Get
                Return m_Active
            End Get
            Set(ByVal value As String)
                m_Active = Item(value).Name
            End Set
        End Property

        ''' <summary>By name, or by position from 1.</summary>
        Public Function Item(ByVal Index As Object) As LinearStyle
            If TypeOf Index Is String Then
                For Each Style As LinearStyle In Styles
                    If Style.Name = CStr(Index) Then Return Style
                Next
                Throw New ArgumentException("No linear style " & CStr(Index))
            End If
            Return Styles(CInt(Index) - 1)
        End Function

        ''' <summary>A new style with the width of the style named Parent (0 without one).</summary>
        Public Function Add(ByVal Name As String, Optional ByVal Parent As String = "") As LinearStyle
            Dim Style As New LinearStyle With {.Name = Name}
            For Each Other As LinearStyle In Styles
                If Other.Name = Parent Then Style.Width = Other.Width
            Next
            Styles.Add(Style)
            Return Style
        End Function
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

    Public Enum DocumentTypeConstants
        igDraftDocument = 2
        igAssemblyDocument = 3
    End Enum

    Public Enum DocumentDownloadLevel
        igDocumentDownloadLevel_Lite = 1
    End Enum

    ''' <summary>A document's property sets (Item: 1-based index or name).</summary>
    Public Class PropertySets
        Public ReadOnly Sets As New List(Of Properties)

        Public ReadOnly Property Count As Integer
            Get
                Return Sets.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal Index As Object) As Properties
            Get
                If TypeOf Index Is String Then Return Sets.First(Function(p) p.Name = CStr(Index))
                Return Sets(CInt(Index) - 1)
            End Get
        End Property
    End Class

    ''' <summary>One property set (Item: 1-based index or name; a missing name throws).</summary>
    Public Class Properties
        Public Property Name As String = ""
        Public ReadOnly Items As New List(Of [Property])

        Default Public ReadOnly Property Item(ByVal Index As Object) As [Property]
            Get
                If TypeOf Index Is String Then Return Items.First(Function(p) p.Name = CStr(Index))
                Return Items(CInt(Index) - 1)
            End Get
        End Property

        Public Function PropertyByID(ByVal ID As Integer) As [Property]
            Return Items.First(Function(p) p.ID = ID)
        End Function

        ''' <summary>Adds the property; one of the same name is replaced.</summary>
        Public Function Add(ByVal Name As String, ByVal Value As Object) As [Property]
            Items.RemoveAll(Function(p) p.Name = Name)
            Dim NewProp As New [Property] With {.Name = Name, .Value = Value, .Parent = Me}
            Items.Add(NewProp)
            Return NewProp
        End Function

        ''' <summary>True once Save wrote the set to the document.</summary>
        Public Property Saved As Boolean

        Public Sub Save()
            Saved = True
        End Sub
    End Class

    Public Class [Property]
        Public Property Name As String = ""
        Public Property Value As Object
        Public Property ID As Integer
        Public Property Type As Integer
        Public Property Parent As Properties

        Public Sub Delete()
            Parent.Items.Remove(Me)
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

    ''' <summary>
    ''' A pick inside a drawing view: the element (Object) in its view (ImmediateParent). Type is
    ''' igReference unless set: the host hands a reference typed as the located element when the
    ''' command locates view elements.
    ''' </summary>
    Public Class Reference
        Public Property [Object] As Object
        Public Property ImmediateParent As Object
        Public Property Type As ObjectType = ObjectType.igReference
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
