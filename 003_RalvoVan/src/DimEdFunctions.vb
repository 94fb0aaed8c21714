''' <summary>
''' Holds the dimension tool's per-user settings in module-wide fields and applies one chosen
''' editing function to a dimension object. ReadUserSettings loads the fields from the current
''' user's registry through ConfigFile under ToolBase.RegistryPath, and SaveUserSettings writes them
''' back under the same value names, so both must agree on names and text formats. SetDim switches
''' on a DimFunctions value to change the dimension's style, strings, display type or tolerances.
''' For side-dependent changes it uses CalcVectorDirection on the two terminator points. The count
''' prefix and suffix it applies come from GenerateCountStrings, which ReadUserSettings calls with
''' DimCountNumber. GetDisplayResolution reports the screen's horizontal pixels per inch.
''' </summary>
Public Module DimEdFunctions
    ''' <summary>
    ''' Holds a FormTypes value; it is persisted by name ("GroupsForm" or "ClassicForm"), not by
    ''' number, so reordering FormTypes does not change stored settings.
    ''' </summary>
    Friend FormType As Integer
    ''' <summary>
    ''' Screen position of the tool form; read with a default of 0 and saved as plain decimal text,
    ''' so a negative position round-trips as "-12".
    ''' </summary>
    Friend FormTop As Integer
    Friend FormLeft As Integer
    ''' <summary>
    ''' Persisted as "1" or "0"; any other stored text, including "True", reads back as False.
    ''' </summary>
    Friend FormFloating As Boolean
    ''' <summary>
    ''' Holds a DimFunctions value as its integer. It is set to NoFunction (-1) before reading, but
    ''' a missing registry value yields the read default "0", which is LineArrowLeft.
    ''' </summary>
    Friend LastFunction As Integer
    Friend LastTolFunction As Integer
    Friend LastClassFunction As Integer
    Friend LastHoleShaftFunction As Integer
    Friend LastGroup As Integer
    ''' <summary>
    ''' Eight entries, indexes 0 to 7, each persisted under its own value name GroupCollapsed0
    ''' through GroupCollapsed7; changing the bound requires changing both loops that read and write
    ''' it.
    ''' </summary>
    Friend GroupCollapsed(7) As Boolean
    ''' <summary>
    ''' Read with a default of 4 when nothing is stored.
    ''' </summary>
    Friend ButtonInRow As Integer
    ''' <summary>
    ''' Kept as unparsed text, default "2"; GenerateCountStrings turns it into the Präfix and Suffix
    ''' texts, so any text stored here appears verbatim in dimension strings.
    ''' </summary>
    Friend DimCountNumber As String
    ''' <summary>
    ''' Favourite entries as integers, with -1 marking an empty or unreadable slot; ReadUserSettings
    ''' resizes it to the number of stored items.
    ''' </summary>
    Friend Favorites() As Integer

    ''' <summary>
    ''' Registry value names; renaming any of these makes previously stored settings unreachable,
    ''' and the reader falls back to its defaults.
    ''' </summary>
    Private Const CONF_TOP As String = "FormTop"
    Private Const CONF_LEFT As String = "FormLeft"
    Private Const CONF_FLOAT As String = "FormFloat"
    Private Const CONF_LAST_FUNCTION As String = "LastFunction"
    Private Const CONF_LAST_TOLFUNCTION As String = "LastTolFunction"
    Private Const CONF_LAST_CLASSFUNCTION As String = "LastClassFunction"
    Private Const CONF_LAST_HOLE_SHAFT_FUNCTION As String = "LastHoleShaftFunction"
    Private Const CONF_LAST_GROUP As String = "LastGroup"
    Private Const CONF_GROUP_COLLAPSED As String = "GroupCollapsed"
    Private Const CONF_BUTTONS_IN_ROW As String = "ButtonsInRow"
    Private Const CONF_DIM_COUNT As String = "DimCount"
    Private Const CONF_FORM_TYPE As String = "FormType"
    ''' <summary>
    ''' The two texts stored under FormType; only the groups text is tested on reading, so any other
    ''' stored text means the classic form.
    ''' </summary>
    Private Const CONF_FORM_TYPE_CLASSIC As String = "ClassicForm"
    Private Const CONF_FORM_TYPE_GROUPS As String = "GroupsForm"
    Private Const CONF_FAVORITES As String = "Favorites"

    ''' <summary>
    ''' Loads every setting from the registry into the module fields and then regenerates the count
    ''' prefix and suffix; it should run before SetDim uses PreXn or PostXn, since those read Präfix
    ''' and Suffix.
    ''' </summary>
    Public Sub ReadUserSettings()
        Dim oDimEdConfig As New ConfigFile()
        Dim sFave As String
        Dim sFaveItems() As String

        oDimEdConfig.InitConfigMode(ConfigFile.ConfigMode.ConfigModeRegistry, "CurrentUser")
        ' Assigning Nothing to an Integer gives 0; these defaults are what remain for any value
        ' the Try block below fails to reach.
        FormTop = Nothing
        FormLeft = Nothing
        LastFunction = DimFunctions.NoFunction
        LastTolFunction = Nothing
        LastClassFunction = Nothing
        LastHoleShaftFunction = Nothing
        DimCountNumber = "2"

        ' One Try wraps every read. A value that fails to parse, say "abc" under FormTop, jumps to
        ' the empty Catch and skips all later reads; fields read before it keep their new values,
        ' and later ones keep their defaults or their previous contents.
        Try
            ' A missing FormType value defaults to the groups text and so selects the groups form;
            ' only an exact match counts, and anything else selects the classic form.
            If (oDimEdConfig.GetConfigString(ToolBase.RegistryPath(), CONF_FORM_TYPE, CONF_FORM_TYPE_GROUPS) = CONF_FORM_TYPE_GROUPS) Then
                FormType = FormTypes.GroupsForm
            Else
                FormType = FormTypes.ClassicForm
            End If
            FormTop = Integer.Parse(oDimEdConfig.GetConfigString(ToolBase.RegistryPath(), CONF_TOP, "0"))
            FormLeft = Integer.Parse(oDimEdConfig.GetConfigString(ToolBase.RegistryPath(), CONF_LEFT, "0"))
            FormFloating = (oDimEdConfig.GetConfigString(ToolBase.RegistryPath(), CONF_FLOAT, "0") = "1")
            ' Parsing uses the current culture, but the stored values are plain integers written
            ' by ToString in SaveUserSettings, so they read back as written.
            LastFunction = Integer.Parse(oDimEdConfig.GetConfigString(ToolBase.RegistryPath(), CONF_LAST_FUNCTION, "0"))
            LastGroup = Integer.Parse(oDimEdConfig.GetConfigString(ToolBase.RegistryPath(), CONF_LAST_GROUP, "0"))
            ButtonInRow = Integer.Parse(oDimEdConfig.GetConfigString(ToolBase.RegistryPath(), CONF_BUTTONS_IN_ROW, "4"))
            For i As Integer = 0 To 7
                ' Boolean.Parse accepts "True" and "False" in any letter case, which matches what
                ' Boolean.ToString writes in SaveUserSettings.
                GroupCollapsed(i) = Boolean.Parse(oDimEdConfig.GetConfigString(ToolBase.RegistryPath(), CONF_GROUP_COLLAPSED & i.ToString(), "False"))
            Next
            LastTolFunction = Integer.Parse(oDimEdConfig.GetConfigString(ToolBase.RegistryPath(), CONF_LAST_TOLFUNCTION, "0"))
            LastClassFunction = Integer.Parse(oDimEdConfig.GetConfigString(ToolBase.RegistryPath(), CONF_LAST_CLASSFUNCTION, "0"))
            LastHoleShaftFunction = Integer.Parse(oDimEdConfig.GetConfigString(ToolBase.RegistryPath(), CONF_LAST_HOLE_SHAFT_FUNCTION, "0"))
            DimCountNumber = oDimEdConfig.GetConfigString(ToolBase.RegistryPath(), CONF_DIM_COUNT, "2")
            ' Favourites are stored as one string of integers joined by semicolons. Splitting an
            ' empty string gives one empty item, so with nothing stored Favorites becomes a single
            ' slot holding -1.
            sFave = oDimEdConfig.GetConfigString(ToolBase.RegistryPath(), CONF_FAVORITES, "")
            sFaveItems = sFave.Split(";"c)
            ' ReDim discards earlier contents, so every slot is set again by the loop below.
            ReDim Favorites(sFaveItems.Count - 1)
            For i As Integer = 0 To sFaveItems.Count - 1
                If sFaveItems(i) <> "" Then
                    Try
                        ' The slot is set to -1 before conversion, so an item that CInt cannot
                        ' convert leaves -1 instead of aborting the loop; "3;x;7" gives 3, -1, 7.
                        Favorites(i) = -1
                        Favorites(i) = CInt(sFaveItems(i))
                    Catch ex As Exception

                    End Try
                Else
                    ' Empty items, as in "3;;7", also become -1.
                    Favorites(i) = -1
                End If
            Next
        Catch ex As Exception

        End Try
        ' Runs after the Try, so even after a failed read Präfix and Suffix match DimCountNumber;
        ' with the default "2" they become "2x" and "(2x)".
        GenerateCountStrings(DimCountNumber)
    End Sub

    ''' <summary>
    ''' Writes every field back under the names ReadUserSettings reads. There is no Try here, so an
    ''' exception from ConfigFile reaches the caller, and values written before it stay written.
    ''' </summary>
    Public Sub SaveUserSettings()
        Dim oDimEdConfig As New ConfigFile()
        Dim sFave As String

        oDimEdConfig.InitConfigMode(ConfigFile.ConfigMode.ConfigModeRegistry, "CurrentUser")
        ' Written as "1" or "0", the only form ReadUserSettings accepts as True.
        oDimEdConfig.SetConfigString(ToolBase.RegistryPath(), CONF_FLOAT, IIf(FormFloating, "1", "0"))
        oDimEdConfig.SetConfigString(ToolBase.RegistryPath(), CONF_TOP, FormTop.ToString())
        oDimEdConfig.SetConfigString(ToolBase.RegistryPath(), CONF_LEFT, FormLeft.ToString())
        oDimEdConfig.SetConfigString(ToolBase.RegistryPath(), CONF_LAST_FUNCTION, LastFunction.ToString())
        oDimEdConfig.SetConfigString(ToolBase.RegistryPath(), CONF_LAST_TOLFUNCTION, LastTolFunction.ToString())
        oDimEdConfig.SetConfigString(ToolBase.RegistryPath(), CONF_LAST_CLASSFUNCTION, LastClassFunction.ToString())
        oDimEdConfig.SetConfigString(ToolBase.RegistryPath(), CONF_LAST_HOLE_SHAFT_FUNCTION, LastHoleShaftFunction.ToString())
        oDimEdConfig.SetConfigString(ToolBase.RegistryPath(), CONF_LAST_GROUP, LastGroup.ToString())
        oDimEdConfig.SetConfigString(ToolBase.RegistryPath(), CONF_BUTTONS_IN_ROW, ButtonInRow.ToString())
        ' Stores the form type by name, the opposite of the name test in ReadUserSettings.
        If FormType = FormTypes.GroupsForm Then
            oDimEdConfig.SetConfigString(ToolBase.RegistryPath(), CONF_FORM_TYPE, CONF_FORM_TYPE_GROUPS)
        Else
            oDimEdConfig.SetConfigString(ToolBase.RegistryPath(), CONF_FORM_TYPE, CONF_FORM_TYPE_CLASSIC)
        End If
        For i As Integer = 0 To 7
            ' Boolean.ToString gives "True" or "False", which Boolean.Parse reads back.
            oDimEdConfig.SetConfigString(ToolBase.RegistryPath(), CONF_GROUP_COLLAPSED & i.ToString(), GroupCollapsed(i).ToString())
        Next
        oDimEdConfig.SetConfigString(ToolBase.RegistryPath(), CONF_DIM_COUNT, DimCountNumber)
        ' Joins only non-negative favourites with semicolons. Slots 3, -1, 7 are saved as "3;7",
        ' so empty slots are dropped and later entries move down one position on the next read; if
        ' all slots are -1, the empty string is saved and reads back as one -1 slot.
        sFave = ""
        For i As Integer = 0 To Favorites.Count - 1
            If Favorites(i) >= 0 Then
                If sFave = "" Then
                    sFave &= Favorites(i).ToString()
                Else
                    sFave = sFave & ";" & Favorites(i).ToString()
                End If
            End If
        Next
        oDimEdConfig.SetConfigString(ToolBase.RegistryPath(), CONF_FAVORITES, sFave)
    End Sub
    
    ''' <summary>
    ''' The function codes SetDim switches on. LastFunction persists a member as its integer, so
    ''' changing a member's number changes what an existing stored value refers to.
    ''' </summary>
    Public Enum DimFunctions
        NoFunction = -1
        LineArrowLeft = 0
        LineArrowRight = 1
        LineArrowBoth = 2
        LineArrowNone = 3
        LineArrowsInside = 100
        LineArrowsOutside = 101
        PointRight = 200
        PointLeft = 201
        PointBoth = 202
        DiameterBent = 300
        DiameterNotBent = 301
        RadiusLineNotConnect = 400
        RadiusLineConnect = 401
        RadiusLineConnInside = 402
        ValueCenter = 500
        ValueRight = 501
        ValueLeft = 502
        PrefixDiamOn = 600
        PrefixDiamOff = 601
        PrefixSquare = 602
        PrefixWidthFlats = 603
        PrefixTilde = 700
        PrefixSystem = 701
        PrefixSphereDiameter = 702
        PrefixSphereRadius = 703
        PrefixArcLength = 800
        PrefixDevelopedLength = 801
        ReferenceDim = 802
        BaseSizeDim = 803
        InspectionDim = 900
        Equal = 901
        ReferenceEqual = 902
        HoleCallout = 903
        PostX2 = 1000
        PostX4 = 1001
        PostXn = 1002
        BaseDim = 1003
        MinDim = 1100
        MaxDim = 1101
        ''' <summary>
        ''' SetDim has no Case for this member, so passing it reaches the Case Else message box.
        ''' </summary>
        D1102 = 1102
        X45Deg = 1103
        PreX2 = 1200
        PreX4 = 1201
        PreXn = 1202
        ResetPrefix = 1300
        ResetDim = 1301
        ResetPostfix = 1302
        ResetAll = 1303
        DimValueNominal = 1400
        DimValueTolerance = 1401
        DimValueTolClass = 1402
        DimValueHoleShaft = 1403
    End Enum

    ''' <summary>
    ''' Count texts filled by GenerateCountStrings and applied by PreXn and PostXn in SetDim.
    ''' </summary>
    Public Präfix, Suffix As String

    ''' <summary>
    ''' Eight members numbered 0 to 7, the same range as the GroupCollapsed indexes.
    ''' </summary>
    Public Enum NavGroups
        NGFavorites
        NGLinesAndSymbols
        NGArrows
        NGPosition
        NGPrefix
        NGSpecial
        NGReset
        NGDimType
    End Enum

    ''' <summary>
    ''' ClassicForm is 0 and GroupsForm is 1, but only the names matter for storage.
    ''' </summary>
    Friend Enum FormTypes
        ClassicForm
        GroupsForm
    End Enum

    ''' <summary>
    ''' Applies one function code to SelectedDim in place through the With block; SubFunction is
    ''' read only by the three DimValue cases. Most cases first check DimType and leave other
    ''' dimension types unchanged without any message.
    ''' </summary>
    Public Sub SetDim(ByVal FunctionNumber As DimFunctions, ByVal SubFunction As Integer, ByRef SelectedDim As SolidEdgeFrameworkSupport_VALRETIA.Dimension)
        Dim DimType As SolidEdgeFrameworkSupport_VALRETIA.DimTypeConstants
        With SelectedDim
            Dim DisplayData As SolidEdgeFrameworkSupport_VALRETIA.DisplayData
            Dim pTermPosition As Boolean
            ' Output buffers for GetTerminatorAtIndex; both calls overwrite the same variables,
            ' and only each terminator's X and Y are used afterwards.
            Dim tParams As Double : Dim tTerm0X As Double : Dim tTerm0Y As Double : Dim tTerm1X As Double : Dim tTerm1Y As Double : Dim TermType As SolidEdgeFrameworkSupport_VALRETIA.DimTermTypeConstants : Dim tStartX As Double : Dim tStartY As Double : Dim tEndX As Double : Dim tEndY As Double : Dim tFacet As Boolean : Dim tCLWidth As Double : Dim tCLType As Double : Dim tColor As Double
            Dim nDimHeight As Double
            ' Only the three DimValue cases read Changed; when it ends up False, they beep instead
            ' of changing the display type.
            Dim Changed As Boolean = True
            ' Read once before any change, so every later test sees the type the dimension had on
            ' entry.
            DimType = .DimensionType
            Select FunctionNumber
                ' NoFunction leaves the dimension untouched.
                Case DimFunctions.NoFunction
                Case DimFunctions.LineArrowLeft
                    ' Select Case True takes the first branch whose condition is True; by the
                    ' code's own comments, types 1 and 5 are linear and ordinate.
                    Select Case True  'Linepfeil Links
                        Case DimType = 1 Or DimType = 5  'linear, ordinate
                            ' Both ends are switched on first so that GetDisplayData reports two
                            ' terminators whose positions can be compared.
                            .Style.TerminatorDisplay = 3
                            .Style.ProjectionLineDisplay = 3
                            .Style.OriginTerminatorType = 2
                            .Style.TerminatorType = 2
                            DisplayData = .GetDisplayData
                            ' With fewer than two terminators, the dimension keeps the settings of
                            ' 3 just made.
                            If DisplayData.GetTerminatorCount >= 2 Then
                                DisplayData.GetTerminatorAtIndex(0, TermType, tFacet, tTerm0X, tTerm0Y, tParams, tStartX, tStartY, tEndX, tEndY, tCLType, tCLWidth, tColor)
                                DisplayData.GetTerminatorAtIndex(1, TermType, tFacet, tTerm1X, tTerm1Y, tParams, tStartX, tStartY, tEndX, tEndY, tCLType, tCLWidth, tColor)
                                Dim Direction As Short = CalcVectorDirection(tTerm0X, tTerm0Y, tTerm1X, tTerm1Y)
                                ' If the vector from terminator 0 to terminator 1 points right or
                                ' straight up (0, 1, 2, 7), display 1 is chosen; if it points left
                                ' or straight down (3 to 6), display 2 is. Terminators at (0, 0)
                                ' and (0.05, 0) give direction 0 and so 1. Equal points give -1,
                                ' which matches no case and leaves 3.
                                Select Case Direction
                                    Case 3, 4, 5, 6
                                        .Style.TerminatorDisplay = 2
                                        .Style.ProjectionLineDisplay = 2
                                    Case 0, 1, 2, 7
                                        .Style.TerminatorDisplay = 1
                                        .Style.ProjectionLineDisplay = 1
                                End Select
                            End If
                        ' Other dimension types get display 1 without measuring.
                        Case Else
                            .Style.TerminatorDisplay = 1
                            .Style.ProjectionLineDisplay = 1
                    End Select
                Case DimFunctions.LineArrowRight 'Linienpfeil Rechts
                    Select Case True   'Linienpfeil rechts
                        Case DimType = 1 Or DimType = 5  'linear, ordinate
                            .Style.TerminatorDisplay = 3
                            .Style.ProjectionLineDisplay = 3
                            .Style.OriginTerminatorType = 2
                            .Style.TerminatorType = 2
                            DisplayData = .GetDisplayData
                            If DisplayData.GetTerminatorCount >= 2 Then
                                DisplayData.GetTerminatorAtIndex(0, TermType, tFacet, tTerm0X, tTerm0Y, tParams, tStartX, tStartY, tEndX, tEndY, tCLType, tCLWidth, tColor)
                                DisplayData.GetTerminatorAtIndex(1, TermType, tFacet, tTerm1X, tTerm1Y, tParams, tStartX, tStartY, tEndX, tEndY, tCLType, tCLWidth, tColor)
                                Dim Direction As Short = CalcVectorDirection(tTerm0X, tTerm0Y, tTerm1X, tTerm1Y)
                                ' The mirror of LineArrowLeft: the same directions pick the
                                ' opposite display value.
                                Select Case Direction
                                    Case 3, 4, 5, 6
                                        .Style.TerminatorDisplay = 1
                                        .Style.ProjectionLineDisplay = 1
                                    Case 0, 1, 2, 7
                                        .Style.TerminatorDisplay = 2
                                        .Style.ProjectionLineDisplay = 2
                                End Select
                            End If
                        Case Else
                            .Style.TerminatorDisplay = 2
                            .Style.ProjectionLineDisplay = 2
                    End Select
                ' Unlike the one-sided cases, these set fixed values for every dimension type.
                Case DimFunctions.LineArrowBoth  'Linienpfeile beidseitig
                    .Style.TerminatorDisplay = 3
                    .Style.ProjectionLineDisplay = 3
                    .Style.OriginTerminatorType = 2
                    .Style.TerminatorType = 2
                Case DimFunctions.LineArrowNone  'Linienpfeile keine
                    .Style.TerminatorDisplay = 3
                    ' Terminators stay on both ends, but the projection lines are switched off.
                    .Style.ProjectionLineDisplay = 0
                    .Style.OriginTerminatorType = 2
                    .Style.TerminatorType = 2
                Case DimFunctions.LineArrowsInside  'Linienpfeile innen
                    .Style.TerminatorDisplay = 3
                    .Style.ProjectionLineDisplay = 3
                    .Style.OriginTerminatorType = 2
                    .Style.TerminatorType = 2
                    ' The two arrow cases differ only in TerminatorPosition, False here and True
                    ' in LineArrowsOutside.
                    .TerminatorPosition = False
                Case DimFunctions.LineArrowsOutside  'Linienpfeile aussen
                    .Style.TerminatorDisplay = 3
                    .Style.ProjectionLineDisplay = 3
                    .Style.OriginTerminatorType = 2
                    .Style.TerminatorType = 2
                    .TerminatorPosition = True
                Case DimFunctions.PointRight  'Punkt rechts
                    Select DimType
                        Case 1, 5  'linear, ordinate
                            ' TerminatorPosition is read before the style changes and written back
                            ' afterwards, so the placement the dimension had is kept.
                            pTermPosition = .TerminatorPosition
                            .Style.TerminatorDisplay = 3
                            .Style.ProjectionLineDisplay = 3
                            .Style.OriginTerminatorType = 2
                            .Style.TerminatorType = 2
                            DisplayData = .GetDisplayData
                            If DisplayData.GetTerminatorCount >= 2 Then
                                DisplayData.GetTerminatorAtIndex(0, TermType, tFacet, tTerm0X, tTerm0Y, tParams, tStartX, tStartY, tEndX, tEndY, tCLType, tCLWidth, tColor)
                                DisplayData.GetTerminatorAtIndex(1, TermType, tFacet, tTerm1X, tTerm1Y, tParams, tStartX, tStartY, tEndX, tEndY, tCLType, tCLWidth, tColor)
                                Dim Direction As Short = CalcVectorDirection(tTerm0X, tTerm0Y, tTerm1X, tTerm1Y)
                                ' Terminator type 7 goes on the origin end when the terminators
                                ' run left or down, and on the other end when they run right or
                                ' up, mirroring the choice in PointLeft.
                                Select Case Direction
                                    Case 3, 4, 5, 6
                                        .Style.OriginTerminatorType = 7
                                    Case 0, 1, 2, 7
                                        .Style.TerminatorType = 7
                                        .Style.OriginTerminatorType = 2
                                End Select
                                .TerminatorPosition = pTermPosition
                            End If
                        ' Other dimension types always get type 7 on the non-origin end, without
                        ' measuring.
                        Case Else
                            pTermPosition = .TerminatorPosition
                            .Style.TerminatorType = 7
                            .Style.OriginTerminatorType = 2
                            .TerminatorPosition = pTermPosition
                    End Select
                Case DimFunctions.PointLeft  'Punkt links
                    Select DimType
                        Case 1, 5  'linear, ordinate
                            pTermPosition = .TerminatorPosition
                            .Style.TerminatorDisplay = 3
                            .Style.ProjectionLineDisplay = 3
                            .Style.OriginTerminatorType = 2
                            .Style.TerminatorType = 2
                            ' Set to False before measuring; the saved position is written back
                            ' only inside the If, so with fewer than two terminators it stays
                            ' False.
                            .TerminatorPosition = False
                            DisplayData = .GetDisplayData
                            If DisplayData.GetTerminatorCount >= 2 Then
                                DisplayData.GetTerminatorAtIndex(0, TermType, tFacet, tTerm0X, tTerm0Y, tParams, tStartX, tStartY, tEndX, tEndY, tCLType, tCLWidth, tColor)
                                DisplayData.GetTerminatorAtIndex(1, TermType, tFacet, tTerm1X, tTerm1Y, tParams, tStartX, tStartY, tEndX, tEndY, tCLType, tCLWidth, tColor)
                                Dim Direction As Short = CalcVectorDirection(tTerm0X, tTerm0Y, tTerm1X, tTerm1Y)
                                Select Case Direction
                                    Case 3, 4, 5, 6
                                        .Style.TerminatorType = 7
                                        .Style.OriginTerminatorType = 2
                                    Case 0, 1, 2, 7
                                        .Style.OriginTerminatorType = 7
                                End Select
                                .TerminatorPosition = pTermPosition
                            End If
                        Case Else
                            pTermPosition = .TerminatorPosition
                            .Style.OriginTerminatorType = 7
                            .Style.TerminatorType = 2
                            .TerminatorPosition = pTermPosition
                    End Select
                ' Both ends get type 7 for any dimension type, and the terminator placement is
                ' restored as in the one-sided cases.
                Case DimFunctions.PointBoth  'Punkt beidseitig
                    pTermPosition = .TerminatorPosition
                    .Style.OriginTerminatorType = 7
                    .Style.TerminatorType = 7
                    .Style.TerminatorDisplay = 3
                    .Style.ProjectionLineDisplay = 3
                    .TerminatorPosition = pTermPosition
                Case DimFunctions.DiameterBent  'durchmesser gebrochen
                    Select DimType
                        ' Only types 4 and 2, diameter and radial by the code's comments, are
                        ' changed; the two diameter cases differ only in the TextOrientation
                        ' value, 1 or 3.
                        Case 4, 2  'diameter, radii
                            .Style.TextOrientation = 1
                    End Select
                Case DimFunctions.DiameterNotBent  'durchmesser gerade
                    Select DimType
                        Case 4, 2  'diameter, radii
                            .Style.TextOrientation = 3
                    End Select
                Case DimFunctions.RadiusLineNotConnect  'Radiuslinie nicht verbunden
                    Select DimType
                        Case 2  'Radial
                            .Style.LineConnect = False
                            ' Both radius-line cases also reset TerminatorPosition to False, while
                            ' RadiusLineConnInside only sets it True and leaves LineConnect as it
                            ' was.
                            .TerminatorPosition = False
                    End Select
                Case DimFunctions.RadiusLineConnect  'Radiuslinie verbunden
                    Select DimType
                        Case 2  'radial
                            .Style.LineConnect = True
                            .TerminatorPosition = False
                    End Select
                Case DimFunctions.RadiusLineConnInside  'Radiuslinie verbunden innen
                    Select DimType
                        Case 2  'radial
                            .TerminatorPosition = True
                    End Select
                Case DimFunctions.ValueCenter  'Wert zentrieren
                    ' Centering uses a fixed break position 2 and distance 0.5, unlike the side
                    ' cases, which scale the distance with text height.
                    .BreakPosition = 2
                    .BreakDistance = 0.5
                Case DimFunctions.ValueRight  'rechtsbündig
                    ' -1 is a sentinel: dimension types other than 1, 5 and 2, or fewer than two
                    ' terminators, leave it at -1, so no case below matches and the break position
                    ' stays unchanged.
                    Dim ArrowDirection As Short = -1
                    Select Case DimType
                        Case 1, 5  'linear, ordinate
                            .Style.TerminatorDisplay = 3
                            .Style.ProjectionLineDisplay = 3
                            DisplayData = .GetDisplayData
                            If DisplayData.GetTerminatorCount >= 2 Then
                                DisplayData.GetTerminatorAtIndex(0, TermType, tFacet, tTerm0X, tTerm0Y, tParams, tStartX, tStartY, tEndX, tEndY, tCLType, tCLWidth, tColor)
                                DisplayData.GetTerminatorAtIndex(1, TermType, tFacet, tTerm1X, tTerm1Y, tParams, tStartX, tStartY, tEndX, tEndY, tCLType, tCLWidth, tColor)
                                ArrowDirection = CalcVectorDirection(tTerm0X, tTerm0Y, tTerm1X, tTerm1Y)
                            End If
                        Case 2  'Radial
                            ' Radial dimensions are treated as direction 0 without measuring, so
                            ' ValueRight gives break position 1 and ValueLeft gives 3.
                            ArrowDirection = 0
                    End Select
                    Select Case ArrowDirection  'direction of arrows
                        Case 3, 4, 5, 6  'left value, right terminator
                            .BreakPosition = 3
                            nDimHeight = .Style.Height
                            ' The offset is the text height divided by 1000; a height of 3.5 gives
                            ' 0.0035.
                            .BreakDistance = nDimHeight / 1000
                        Case 0, 1, 2, 7  ' right value, left terminator
                            .BreakPosition = 1
                            nDimHeight = .Style.Height
                            .BreakDistance = nDimHeight / 1000
                    End Select
                Case DimFunctions.ValueLeft  'Wert linksbündig
                    Dim ArrowDirection As Short = -1
                    Select Case DimType
                        Case 1, 5  'linear, ordinate
                            .Style.TerminatorDisplay = 3
                            .Style.ProjectionLineDisplay = 3
                            DisplayData = .GetDisplayData
                            If DisplayData.GetTerminatorCount >= 2 Then
                                DisplayData.GetTerminatorAtIndex(0, TermType, tFacet, tTerm0X, tTerm0Y, tParams, tStartX, tStartY, tEndX, tEndY, tCLType, tCLWidth, tColor)
                                DisplayData.GetTerminatorAtIndex(1, TermType, tFacet, tTerm1X, tTerm1Y, tParams, tStartX, tStartY, tEndX, tEndY, tCLType, tCLWidth, tColor)
                                ArrowDirection = CalcVectorDirection(tTerm0X, tTerm0Y, tTerm1X, tTerm1Y)
                            End If
                        Case 2  'Radial
                            ArrowDirection = 0
                    End Select
                    ' The mirror of ValueRight: the same directions pick break position 1 and 3
                    ' the other way round.
                    Select Case ArrowDirection  'direction of arrows
                        Case 3, 4, 5, 6  'left value, right terminator
                            .BreakPosition = 1
                            nDimHeight = .Style.Height
                            .BreakDistance = nDimHeight / 1000
                        Case 0, 1, 2, 7  ' right value, left terminator
                            .BreakPosition = 3
                            nDimHeight = .Style.Height
                            .BreakDistance = nDimHeight / 1000
                    End Select
                Case DimFunctions.PrefixDiamOn  'Präfix Durchmesser
                    Select Case DimType
                        Case 1  'linear
                            ' All four decoration strings are cleared first, so the new prefix
                            ' replaces any earlier prefix, suffix, superfix or subfix.
                            .SuperfixString = ""
                            .SubfixString = ""
                            .PrefixString = ""
                            .SuffixString = ""
                            .PrefixString = "%DI"
                        Case 2, 4, 5, 9  'radial, diameter, ordinate, angular
                            ' For these types the diameter sign is controlled by the style's
                            ' AutoSuppressDiameter flag rather than a prefix string; PrefixDiamOff
                            ' sets it True.
                            .Style.AutoSuppressDiameter = False
                    End Select
                Case DimFunctions.PrefixDiamOff  'Präfix Durchmesser aus
                    Select Case DimType
                        Case 1  'linear
                            .SuperfixString = ""
                            .SubfixString = ""
                            .PrefixString = ""
                            .SuffixString = ""
                        Case 2, 4, 5, 9  'radial, diameter, ordinate, angular
                            .Style.AutoSuppressDiameter = True
                    End Select
                Case DimFunctions.PrefixSquare  'Präfix Quadrat
                    Select Case DimType
                        Case 1  'linear
                            .SuperfixString = ""
                            .SubfixString = ""
                            .PrefixString = ""
                            .SuffixString = ""
                            .PrefixString = "%SQ"
                        Case 9  'angular
                            ' For angular dimensions the prefix is written only when the style's
                            ' SymbolPosition is 1; otherwise nothing changes.
                            If .Style.SymbolPosition = 1 Then
                                .SuperfixString = ""
                                .SubfixString = ""
                                .PrefixString = ""
                                .SuffixString = ""
                                .PrefixString = "%SQ"
                            End If
                    End Select
                Case DimFunctions.PrefixWidthFlats  'Präfix Schlüsselweite
                    If DimType = 1 Then  'linear
                        .SuperfixString = ""
                        .SubfixString = ""
                        .PrefixString = ""
                        .SuffixString = ""
                        .PrefixString = "SW"
                    End If
                ' Tilde and system prefixes apply to every dimension type.
                Case DimFunctions.PrefixTilde  'Präfix Tilde
                    .SuperfixString = ""
                    .SubfixString = ""
                    .PrefixString = ""
                    .SuffixString = ""
                    .PrefixString = "~"
                Case DimFunctions.PrefixSystem  'Präfix System
                    .SuperfixString = ""
                    .SubfixString = ""
                    .PrefixString = ""
                    .SuffixString = ""
                    .PrefixString = "Sys"
                Case DimFunctions.PrefixSphereDiameter  'Präfix Kugeldurchmesser
                    Select Case DimType
                        Case 1, 4, 5, 9  'linear, diameter, ordinate, angular
                            .SuperfixString = ""
                            .SubfixString = ""
                            .PrefixString = ""
                            .SuffixString = ""
                            .PrefixString = "S%DI"
                    End Select
                Case DimFunctions.PrefixSphereRadius  'Präfix Kugelradius
                    Select Case DimType
                        Case 2  'radial
                            ' Only the prefix is replaced; the other strings are kept, unlike most
                            ' prefix cases.
                            .PrefixString = "S"
                    End Select
                Case DimFunctions.PrefixArcLength  'Präfix Bogenlänge
                    Select Case DimType
                        Case 6
                            .SuperfixString = ""
                            .SubfixString = ""
                            .PrefixString = ""
                            .SuffixString = ""
                            .PrefixString = "%AL"
                    End Select
                Case DimFunctions.PrefixDevelopedLength  'Präfix Abwicklung
                    Select Case DimType
                        Case 1  'linear
                            .SuperfixString = ""
                            .SubfixString = ""
                            .PrefixString = ""
                            .SuffixString = ""
                            .PrefixString = "%IL"
                    End Select
                ' Clears all decoration strings and toggles DisplayType between 6 and 1; pressing
                ' twice returns to 1 with the strings still cleared.
                Case DimFunctions.ReferenceDim  'Referenzmaß
                    .SuperfixString = ""
                    .SubfixString = ""
                    .PrefixString = ""
                    .SuffixString = ""
                    .PrefixString = ""
                    .SuffixString = ""
                    If .DisplayType = 6 Then
                        .DisplayType = 1
                    Else
                        .DisplayType = 6
                    End If
                ' Toggles square brackets as prefix and suffix: if both are present they are
                ' removed, otherwise both are set. Inspection is also switched off and DisplayType
                ' set to 1, so the result never combines with inspection or DisplayType 5.
                Case DimFunctions.BaseSizeDim  'Maikröschen
                    .SuperfixString = ""
                    .SubfixString = ""
                    If .PrefixString = "[" And .SuffixString = "]" Then
                        .PrefixString = ""
                        .SuffixString = ""
                    Else
                        .PrefixString = "["
                        .SuffixString = "]"
                    End If
                    .Inspection = False
                    .DisplayType = 1
                Case DimFunctions.InspectionDim  ' Inspektionsmaß
                    ' Leaving DisplayType 5 and removing brackets first keeps inspection exclusive
                    ' of BaseDim and BaseSizeDim.
                    If .DisplayType = 5 Then
                        .DisplayType = 1
                    End If
                    If .PrefixString = "[" And .SuffixString = "]" Then
                        .PrefixString = ""
                        .SuffixString = ""
                    End If
                    ' Toggles, so repeating the function switches inspection back off.
                    .Inspection = Not .Inspection
                Case DimFunctions.BaseDim  'Grundmaß
                    .SuperfixString = ""
                    .SubfixString = ""
                    .PrefixString = ""
                    .SuffixString = ""
                    .PrefixString = ""
                    .SuffixString = ""
                    .Inspection = False
                    ' Toggles DisplayType between 5 and 1, after clearing every string and
                    ' switching inspection off.
                    If .DisplayType = 5 Then
                        .DisplayType = 1
                    Else
                        .DisplayType = 5
                    End If
                Case DimFunctions.Equal  ' =
                    Select Case DimType
                        Case 1, 3, 6, 7, 5  'linear, diameter, length, angle, ordinate
                            .SuperfixString = ""
                            .SubfixString = ""
                            .PrefixString = ""
                            .SuffixString = ""
                            ' Replaces the shown value with "=" and sets NTSSymbol to 1;
                            ' ReferenceEqual does the same with "(=)" but, by its list, not for
                            ' type 5.
                            .OverrideString = "="
                            .Style.NTSSymbol = 1
                    End Select
                Case DimFunctions.ReferenceEqual  ' (=)
                    Select Case DimType
                        Case 1, 3, 6, 7  'linear, diameter, length, angle
                            .SuperfixString = ""
                            .SubfixString = ""
                            .PrefixString = ""
                            .SuffixString = ""
                            .OverrideString = "(=)"
                            .Style.NTSSymbol = 1
                    End Select
                Case DimFunctions.HoleCallout  'Holecallout
                    Select Case DimType
                        Case 4, 5, 1, 2  'diameter, ordinate, linear, radial
                            ' Only the exact prefix "%TS" is removed before switching to
                            ' DisplayType 12; any other prefix is kept.
                            If .PrefixString = "%TS" Then
                                .PrefixString = ""
                            End If
                            .DisplayType = 12
                    End Select
                Case DimFunctions.PostX2  '2x
                    ' The count and min/max cases each set a single string and leave the rest
                    ' unchanged, so a prefix and a suffix can be combined.
                    .SuffixString = "(2x)"
                Case DimFunctions.PostX4  '4x
                    .SuffixString = "(4x)"
                Case DimFunctions.PostXn  'Xx
                    ' Suffix and Präfix come from GenerateCountStrings; with count "3" these write
                    ' "(3x)" and "3x".
                    .SuffixString = Suffix
                Case DimFunctions.MinDim  'MIN
                    .SuffixString = "min"
                Case DimFunctions.MaxDim  'max
                    .SuffixString = "max"
                Case DimFunctions.X45Deg  '45 Deg
                    .SuffixString = "x45°"
                Case DimFunctions.PreX2  '2x
                    .PrefixString = "2x"
                Case DimFunctions.PreX4  '4x
                    .PrefixString = "4x"
                Case DimFunctions.PreXn  'Xx
                    .PrefixString = Präfix
                Case DimFunctions.ResetPrefix  'reset Präfix
                    .PrefixString = ""
                Case DimFunctions.ResetDim  'rest Dim (Typ)
                    ' Resets the display type and override text but keeps prefix, suffix and
                    ' tolerances.
                    .DisplayType = 1
                    .OverrideString = ""
                Case DimFunctions.ResetPostfix  'reset Postfix
                    .SuffixString = ""
                ' Returns strings, display type, inspection, terminators, symbol position and
                ' tolerance texts to fixed values in one step.
                Case DimFunctions.ResetAll  ' restlos
                    .SuperfixString = ""
                    .SubfixString = ""
                    .PrefixString = ""
                    .SuffixString = ""
                    .DisplayType = 1
                    .Inspection = False
                    .OverrideString = ""
                    .Style.NTSSymbol = 1
                    .Style.TerminatorType = 2
                    .Style.OriginTerminatorType = 2
                    .Style.TerminatorDisplay = 3
                    .Style.ProjectionLineDisplay = 3
                    .Style.OriginTerminatorType = 2
                    .Style.TerminatorType = 2
                    .Style.SymbolPosition = 2
                    .TerminatorPosition = False
                    .PrimaryUpperTolerance = ""
                    .PrimaryToleranceSymbol = ""
                    .PrimaryLowerTolerance = ""
                Case DimFunctions.DimValueNominal  '1400
                    .DisplayType = 1
                    If .PrefixString = "[" And .SuffixString = "]" Then
                        .PrefixString = ""
                        .SuffixString = ""
                    End If
                Case DimFunctions.DimValueTolerance ' 1401
                    ' Tolerance display is allowed only from DisplayType 1 or 2 and only when the
                    ' upper or lower tolerance text is non-empty; otherwise it beeps.
                    Changed = .DisplayType = 1 Or .DisplayType = 2
                    If Changed Then
                        Changed = SelectedDim.PrimaryUpperTolerance <> "" Or SelectedDim.PrimaryLowerTolerance <> ""
                    End If
                    If Changed Then
                        ' SubFunction 0 selects DisplayType 2, 1 selects 15 and 2 selects 4; any
                        ' other value changes nothing and does not beep.
                        Select Case SubFunction
                            Case 0
                                If .DisplayType = 4 Then
                                    .DisplayType = 2
                                Else
                                    ' Tolerance texts are trimmed at their first space before the
                                    ' switch, so "0.05 xyz" becomes "0.05".
                                    UnitToAlphaTol(SelectedDim)
                                    .DisplayType = 2
                                End If
                            Case 1
                                ' When AlphaToUnitTol returns False, Exit Select leaves the
                                ' display type unchanged.
                                If AlphaToUnitTol(SelectedDim) = False Then
                                    Exit Select
                                End If
                                .DisplayType = 15
                            Case 2
                                If .DisplayType = 2 Then
                                    .DisplayType = 4
                                Else
                                    UnitToAlphaTol(SelectedDim)
                                    .DisplayType = 4
                                End If
                        End Select
                    Else
                        Beep()
                    End If
                Case DimFunctions.DimValueTolClass  ' 1402
                    ' Tolerance-class display is allowed only from DisplayType 1, 2, 3, 9 or 11.
                    Changed = .DisplayType = 1 Or .DisplayType = 2 Or .DisplayType = 3 Or .DisplayType = 9 Or .DisplayType = 11
                    If Changed Then
                        If .DisplayType = 1 Then
                            ' From the nominal type, it requires a tolerance symbol and at least
                            ' one class string. UseStandardLimitAndFitTolerance is set True even
                            ' when that check fails and the function only beeps.
                            Changed = SelectedDim.PrimaryToleranceSymbol <> "" And (SelectedDim.ShaftClassString <> "" Or SelectedDim.HoleClassString <> "")
                            .UseStandardLimitAndFitTolerance = True
                        ElseIf SelectedDim.DisplayType = 2 Then
                            ' From any already toleranced type, it proceeds only if standard
                            ' limit-and-fit tolerances are already in use.
                            Changed = .UseStandardLimitAndFitTolerance
                        Else
                            Changed = .UseStandardLimitAndFitTolerance
                        End If
                    End If
                    If Changed Then
                        ' SubFunction 0 to 3 selects DisplayType 3, 2, 9 and 11; other values
                        ' change nothing.
                        Select Case SubFunction
                            Case 0
                                .DisplayType = 3
                            Case 1
                                .DisplayType = 2
                            Case 2
                                .DisplayType = 9
                            Case 3
                                .DisplayType = 11
                        End Select
                    Else
                        Beep()
                    End If
                Case DimFunctions.DimValueHoleShaft  ' 1403
                    ' Hole/shaft display is allowed only from DisplayType 1, 10, 13 or 14; from 1
                    ' it needs a tolerance symbol and both class strings, not just one.
                    Changed = .DisplayType = 1 Or .DisplayType = 10 Or .DisplayType = 13 Or .DisplayType = 14
                    If Changed Then
                        If .DisplayType = 1 Then
                            Changed = SelectedDim.PrimaryToleranceSymbol <> "" And SelectedDim.ShaftClassString <> "" And SelectedDim.HoleClassString <> ""
                            .UseStandardLimitAndFitTolerance = True
                        Else
                            Changed = .UseStandardLimitAndFitTolerance
                        End If
                    End If
                    If Changed Then
                        ' SubFunction 0 to 2 selects DisplayType 10, 13 and 14.
                        Select Case SubFunction
                            Case 0
                                .DisplayType = 10
                            Case 1
                                .DisplayType = 13
                            Case 2
                                .DisplayType = 14
                        End Select
                    Else
                        Beep()
                    End If
                ' Reached by any code without a Case, for example D1102 (1102).
                Case Else
                    MsgBox("Wat is?")
            End Select
        End With
    End Sub

    Private Function AlphaToUnitTol(ByRef SelectedDim As SolidEdgeFrameworkSupport_VALRETIA.Dimension) As Boolean
        Try
            MsgBox("nicht implementiert")
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Cuts each tolerance text at its first space and writes back the leading part if CDbl accepts
    ''' it as a number in the current culture. If CDbl throws, the empty Catch leaves that text as
    ''' it was and skips the lower tolerance when the upper one failed. Texts without a space are
    ''' untouched.
    ''' </summary>
    Private Sub UnitToAlphaTol(ByRef SelectedDim As SolidEdgeFrameworkSupport_VALRETIA.Dimension)
        Dim tol As Double
        Dim str As String
        With SelectedDim
            Try
                str = .PrimaryUpperTolerance
                If str.Length > 0 And str.Contains(" ") Then
                    str = str.Substring(0, str.IndexOf(" "))
                    tol = CDbl(str)
                    .PrimaryUpperTolerance = str
                End If
                str = .PrimaryLowerTolerance
                If str.Contains(" ") Then
                    str = str.Substring(0, str.IndexOf(" "))
                    tol = CDbl(str)
                    .PrimaryLowerTolerance = str
                End If
            Catch ex As Exception

            End Try
        End With
    End Sub

    ''' <summary>
    ''' Classifies the vector from (X1, Y1) to (X2, Y2) into 0 to 7 counter-clockwise from the
    ''' positive X axis, using only the signs of the differences. Exact horizontals and verticals
    ''' get even numbers, all diagonal quadrants odd. The parameters are only read despite ByRef.
    ''' </summary>
    Private Function CalcVectorDirection(ByRef X1 As Double, ByRef Y1 As Double, ByRef X2 As Double, ByRef Y2 As Double) As Short
        'Einteilung ist im genzen Kreis in 8 Teile
        'bogenmaß  Grad
        'Kreissystem
        '0 bis pi/4    0-45 °
        'pi/4 bis pi/2    45-90 °
        'pi/2 bis 3/4pi     ....
        'usw
        Dim tDirection As Short = -1
        ' Because only signs are compared, (0,0) to (1, 0.001) gives 1, not 0. Callers group 0, 1,
        ' 2, 7 against 3 to 6, so tiny rounding in Y does not move a result between the two
        ' groups.
        If Y1 = Y2 And X1 < X2 Then
            tDirection = 0
        ElseIf Y1 < Y2 And X1 < X2 Then
            tDirection = 1
        ElseIf Y1 < Y2 And X1 = X2 Then
            tDirection = 2
        ElseIf Y1 < Y2 And X1 > X2 Then
            tDirection = 3
        ElseIf Y1 = Y2 And X1 > X2 Then
            tDirection = 4
        ElseIf Y1 > Y2 And X1 > X2 Then
            tDirection = 5
        ElseIf Y1 > Y2 And X1 = X2 Then
            tDirection = 6
        ElseIf Y1 > Y2 And X1 < X2 Then
            tDirection = 7
        End If
        ' Identical points match no branch and return -1, which every caller's Select ignores.
        Return tDirection
    End Function

    ''' <summary>
    ''' Formats a segment as two points joined by "-"; (0.0125, 0.003) to (0.02, 0) gives
    ''' "(12.50,3.00)-(20.00,0.00)".
    ''' </summary>
    Private Function Line2String(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double) As String
        Return Point2String(x1, y1) & "-" & Point2String(x2, y2)
    End Function

    Private Function Point2String(ByVal x1 As Double, ByVal y1 As Double) As String
        Return "(" & Distance2String(x1) & "," & Distance2String(y1) & ")"
    End Function

    ''' <summary>
    ''' Scales by 1000 and rounds to two decimals; Format uses the current culture, so the decimal
    ''' separator may be a comma.
    ''' </summary>
    Private Function Distance2String(ByVal val As Double) As String
        Return Format(val * 1000, "0.00")
    End Function

    ''' <summary>
    ''' Builds both count texts from the same string; count "3" gives Suffix "(3x)" and Präfix "3x".
    ''' The text is not checked, so an empty count gives "(x)" and "x".
    ''' </summary>
    Public Sub GenerateCountStrings(ByVal Count As String)
        Suffix = "(" & Count & "x)"
        Präfix = Count & "x"
    End Sub

    ''' <summary>
    ''' Win32 device-context calls; each DC from GetDC must be returned by ReleaseDC with the same
    ''' window handle.
    ''' </summary>
    Private Declare Function GetDC Lib "user32" (ByVal hwnd As Integer) As Integer
    Private Declare Function GetDeviceCaps Lib "gdi32" (ByVal hdc As Integer, ByVal nIndex As Integer) As Integer
    Private Declare Function ReleaseDC Lib "user32" (ByVal hwnd As Integer, ByVal hdc As Integer) As Integer
    ''' <summary>
    ''' GDI GetDeviceCaps indexes for logical pixels per inch horizontally and vertically; only the
    ''' horizontal one is queried.
    ''' </summary>
    Const LOGPIXELSX As Integer = 88
    Const LOGPIXELSY As Integer = 90


    ''' <summary>
    ''' Returns the screen's horizontal logical pixels per inch, such as 96 at the default scale.
    ''' </summary>
    Public Function GetDisplayResolution() As Integer
        Dim PixelsPerInch, Hdc, hwnd As Integer
        ' hwnd is never assigned and so is 0; GetDC with a null window handle returns the device
        ' context of the whole screen.
        Hdc = GetDC(hwnd)                       ' Get the device context for the screen.
        PixelsPerInch = GetDeviceCaps(Hdc, LOGPIXELSX)  ' Get the horizontal resolution in pixels/inch.
        ' Released before returning so the screen DC is not held past this call.
        ReleaseDC(hwnd, Hdc)                    ' Give the screen's device context back.
        Return PixelsPerInch
    End Function
End Module
