''' <summary>
''' The tool's settings: where and how the table is drawn. Lengths are in metres (the host's
''' internal unit). ReadUserSettings and SaveUserSettings keep them per user in the registry under
''' ToolBase.RegistryPath. The header texts come from the language file and are not kept.
''' </summary>
Module ClsTable
    ' Form
    Friend FormTop As Integer
    Friend FormLeft As Integer
    Friend FormFloating As Boolean

    ' Table: filter, layout (0 to 4, as the drop-down) and corner (1 bottom left, 2 top left,
    ' 3 top right, 4 bottom right) with the offsets T1 to T8 from the sheet edges, two per corner.
    Friend Filter As SE_Dimensions.DimFilterSelection
    Friend TabellenForm As Integer
    Friend EinfügePunkt As Integer
    Friend T1 As Double, T2 As Double, T3 As Double, T4 As Double
    Friend T5 As Double, T6 As Double, T7 As Double, T8 As Double

    ' Format
    Friend Schriftart As String
    Friend Schriftgrad As Double
    Friend Linienbreite As Double
    ''' <summary>Row height; the form sets it from the text height when it checks that.</summary>
    Friend ZeilenHöhe As Double
    ''' <summary>Gap between a field's border and its text box; fixed.</summary>
    Friend RandOffset As Double = 0.0005

    ' Columns: width, alignment (0 left, 1 centre, 2 right), decimals (0 to 7)
    Friend BreiteMass As Double, BreiteAbmass As Double, BreiteHoechstmass As Double
    Friend BreiteMindestmass As Double, BreiteGrenzmass As Double
    Friend HAlignMass As Integer, HAlignAbmass As Integer, HAlignHoechstmass As Integer
    Friend HAlignMindestmass As Integer, HAlignGrenzmass As Integer
    Friend RundenMass As Integer, RundenToleranz As Integer, RundenGrenze As Integer
    Friend UseSEValueDisplay As Boolean

    Friend TextHeader1 As String = "Passmaß"
    Friend TextHeader2 As String = "Abmaß"
    Friend TextHeader3 As String = "Höchstmaß"
    Friend TextHeader4 As String = "Mindestmaß"
    Friend TextHeader5 As String = "Grenzmaß"

    ''' <summary>
    ''' Sets every setting to its default, then to the stored value where one is stored and valid.
    ''' A missing key is written with its default.
    ''' </summary>
    Public Sub ReadUserSettings()
        Dim Config As New ConfigFile
        Config.InitConfigMode(ConfigFile.ConfigMode.ConfigModeRegistry, ConfigFile.REG_CURRENT_USER)

        FormTop = ReadInt(Config, "FormTop", 0, 0, Integer.MaxValue)
        FormLeft = ReadInt(Config, "FormLeft", 0, 0, Integer.MaxValue)
        FormFloating = (ReadInt(Config, "FormFloat", 0, 0, 1) = 1)

        Filter = ReadInt(Config, "Filter", SE_Dimensions.DimFilterSelection.TolerancesAndClasses, 1, 3)
        TabellenForm = ReadInt(Config, "TableForm", 2, 0, 4)
        EinfügePunkt = ReadInt(Config, "InsertPoint", 3, 1, 4)
        T1 = ReadDouble(Config, "T1", 0.01, 0)
        T2 = ReadDouble(Config, "T2", 0.01, 0)
        T3 = ReadDouble(Config, "T3", 0.01, 0)
        T4 = ReadDouble(Config, "T4", 0.01, 0)
        T5 = ReadDouble(Config, "T5", 0.01, 0)
        T6 = ReadDouble(Config, "T6", 0.01, 0)
        T7 = ReadDouble(Config, "T7", 0.01, 0)
        T8 = ReadDouble(Config, "T8", 0.01, 0)

        Schriftart = Config.GetConfigString(RegistryPath, "Font", "Arial")
        If Schriftart = "" Then Schriftart = "Arial"
        Schriftgrad = ReadDouble(Config, "TextHeight", 0.0035, 0.0001)
        Linienbreite = ReadDouble(Config, "LineWidth", 0.00035, 0.00001)
        ZeilenHöhe = Schriftgrad + 2 * RandOffset

        BreiteMass = ReadDouble(Config, "WidthClass", 0.03, 0.001)
        BreiteAbmass = ReadDouble(Config, "WidthTolerance", 0.02, 0.001)
        BreiteHoechstmass = ReadDouble(Config, "WidthMax", 0.025, 0.001)
        BreiteMindestmass = ReadDouble(Config, "WidthMin", 0.025, 0.001)
        BreiteGrenzmass = ReadDouble(Config, "WidthLimits", 0.025, 0.001)
        HAlignMass = ReadInt(Config, "AlignClass", 0, 0, 2)
        HAlignAbmass = ReadInt(Config, "AlignTolerance", 2, 0, 2)
        HAlignHoechstmass = ReadInt(Config, "AlignMax", 2, 0, 2)
        HAlignMindestmass = ReadInt(Config, "AlignMin", 2, 0, 2)
        HAlignGrenzmass = ReadInt(Config, "AlignLimits", 2, 0, 2)
        RundenMass = ReadInt(Config, "DecimalsValue", 2, 0, 7)
        RundenToleranz = ReadInt(Config, "DecimalsTolerance", 3, 0, 7)
        RundenGrenze = ReadInt(Config, "DecimalsLimits", 3, 0, 7)
        UseSEValueDisplay = (ReadInt(Config, "UseDisplayValue", 0, 0, 1) = 1)
    End Sub

    Public Sub SaveUserSettings()
        Dim Config As New ConfigFile
        Config.InitConfigMode(ConfigFile.ConfigMode.ConfigModeRegistry, ConfigFile.REG_CURRENT_USER)
        Dim Values As New Dictionary(Of String, Object) From {
            {"FormTop", FormTop}, {"FormLeft", FormLeft}, {"FormFloat", IIf(FormFloating, 1, 0)},
            {"Filter", CInt(Filter)}, {"TableForm", TabellenForm}, {"InsertPoint", EinfügePunkt},
            {"T1", T1}, {"T2", T2}, {"T3", T3}, {"T4", T4}, {"T5", T5}, {"T6", T6}, {"T7", T7}, {"T8", T8},
            {"Font", Schriftart}, {"TextHeight", Schriftgrad}, {"LineWidth", Linienbreite},
            {"WidthClass", BreiteMass}, {"WidthTolerance", BreiteAbmass}, {"WidthMax", BreiteHoechstmass},
            {"WidthMin", BreiteMindestmass}, {"WidthLimits", BreiteGrenzmass},
            {"AlignClass", HAlignMass}, {"AlignTolerance", HAlignAbmass}, {"AlignMax", HAlignHoechstmass},
            {"AlignMin", HAlignMindestmass}, {"AlignLimits", HAlignGrenzmass},
            {"DecimalsValue", RundenMass}, {"DecimalsTolerance", RundenToleranz}, {"DecimalsLimits", RundenGrenze},
            {"UseDisplayValue", IIf(UseSEValueDisplay, 1, 0)}}
        For Each Value As KeyValuePair(Of String, Object) In Values
            ' Numbers are stored culture-independent ("0.0035").
            Config.SetConfigString(RegistryPath, Value.Key, Convert.ToString(Value.Value, Globalization.CultureInfo.InvariantCulture))
        Next
    End Sub

    ''' <summary>The stored whole number, or Default when it is missing, no number or outside Min to Max.</summary>
    Private Function ReadInt(ByVal Config As ConfigFile, ByVal Key As String, ByVal DefaultValue As Integer, ByVal Min As Integer, ByVal Max As Integer) As Integer
        Dim Value As Integer
        If Integer.TryParse(Config.GetConfigString(RegistryPath, Key, DefaultValue.ToString()), Value) AndAlso Value >= Min AndAlso Value <= Max Then Return Value
        Return DefaultValue
    End Function

    ''' <summary>The stored length, or Default when it is missing, no number or below Min.</summary>
    Private Function ReadDouble(ByVal Config As ConfigFile, ByVal Key As String, ByVal DefaultValue As Double, ByVal Min As Double) As Double
        Dim Inv As Globalization.CultureInfo = Globalization.CultureInfo.InvariantCulture
        Dim Value As Double
        If Double.TryParse(Config.GetConfigString(RegistryPath, Key, DefaultValue.ToString(Inv)), Globalization.NumberStyles.Float, Inv, Value) AndAlso Value >= Min Then Return Value
        Return DefaultValue
    End Function

End Module
