Imports AMS.Profile

''' <summary>
''' Holds every option in memory and reads and writes it through a user XML profile and a global XML
''' profile.
''' </summary>
Public Class ClsOptions


    ''' <summary>
    ''' Keyed by the full "Section\Entry" name, as in the UOPT_ and GOPT_ constants.
    ''' </summary>
    Private _OptionsList As SortedList(Of String, OptionEntry)
    ' option that will be saved in the global options file or in the registry
    ' i.e : restricted tc names list
    Public Const GOPT_TCTypesExclude As String = "Filters\ExcludeTypes"


    ' option that will be saved in the user file or in the registery
    Public Const UOPT_FORM_FLOATING As String = "ModelDraftList\FormFloating"
    Public Const UOPT_TOP As String = "ModelDraftList\Top"
    Public Const UOPT_LEFT As String = "ModelDraftList\Left"
    Public Const UOPT_WIDTH As String = "ModelDraftList\Width"
    Public Const UOPT_HEIGHT As String = "ModelDraftList\Height"
    Public Const UOPT_LIST_COL_WIDTH As String = "ModelDraftList\ListColWidth"
    Public Const UOPT_LIST_COL_SEQUENCE As String = "ModelDraftList\ListColSequence"

    ' Tool name
    Private Const MY_SHORT_NAME As String = "DftMgr"

    ' the value will be stored in the registery (or in the user option file)
    ' and will point to the main general options file (for exemple in a network drive). 
    Private Const CONFVAL_GLOBAL_CONFIG_FILE As String = "GlobalOptionsFile"

    ' The default name of the global options file
    Private Const GLOBAL_CONFIG_FILE_Name As String = MY_SHORT_NAME & "_global.xml"

    ' registery location
    Private Const PRIVATE_REG_SUB_PATH As String = "Software\VALRETIA\SE Tools\Version 105\Tools\" & MY_SHORT_NAME

    ' user options file location
    ' the path is relative to the Application_Data folder
    ' For XP, the full path will be something like this :
    '  C:\Documents and Settings\[user]\Application Data\VALRETIA\VALRETIA_Tools\DftMgr.xml
    ' For windows 7, it will be :
    '  C:\Users\[user]\AppData\Roaming\VALRETIA\VALRETIA_Tools\DftMgr.xml
    ' this path should be shared at the system level (i.e. C:\ProgramData\ for Windows 7)
    ' but users that are not admin might not have the permission to create folder / files at this location
    Private Const PRIVATE_CONFIG_FILE_SUB_PATH As String = "VALRETIA\VALRETIA_Tools"

    ' the user option file name 
    Private Const PRIVATE_CONFIG_FILE_NAME As String = MY_SHORT_NAME & ".xml"

    Private _UserProfile As AMS.Profile.Xml
    Private _GlobalProfile As AMS.Profile.Xml


    ''' <summary>
    ''' Returns Nothing for an unregistered name, so callers must check before casting.
    ''' </summary>
    Public Function GetOption(ByVal Name As String) As Object
        If _OptionsList.ContainsKey(Name) = True Then
            Return _OptionsList.Item(Name).Value
        Else
            Return Nothing
        End If
    End Function

    Public Sub SetOption(ByVal Name As String, ByVal Value As Object)
        If _OptionsList.ContainsKey(Name) = True Then
            ' The new value must have exactly the same runtime type as the current one, so an
            ' Integer option rejects a Long or a String. A mismatch raises error 5, and an unknown
            ' name is ignored without error.
            If _OptionsList.Item(Name).Value.GetType.ToString = Value.GetType.ToString Then
                _OptionsList.Item(Name).Value = Value
                _OptionsList.Item(Name).IsDefault = False
            Else
                Err.Raise(5, , , )
            End If
        End If
    End Sub

    Public Sub SetDefaultOption(ByVal Name As String)
        If _OptionsList.ContainsKey(Name) = True Then
            ' An unknown name is ignored.
            _OptionsList.Item(Name).Value = _OptionsList.Item(Name).DefaultValue
        End If
    End Sub

    Public Sub SaveUserChanges()
        For Each OptEntry As OptionEntry In _OptionsList.Values
            ' Only private options that differ from their default are written; global options are
            ' never saved here.
            If OptEntry.Scope = OptionScope.PrivateOption AndAlso OptEntry.IsDefault = False Then
                SetProfileValueByType(_UserProfile, OptEntry.SectionName, OptEntry.EntryName, OptEntry.Value)
            End If

        Next

    End Sub

    Private Class OptionEntry
        Public SectionName As String
        Public EntryName As String
        Public Value As Object
        Public DefaultValue As Object
        Public IsDefault As Boolean = False
        Public Scope As OptionScope = OptionScope.PrivateOption
        ''' <summary>
        ''' The name is not stored; AddOptionEntryX fills the fields after construction.
        ''' </summary>
        Public Sub New(ByVal Name As String)

        End Sub
    End Class


    Private Enum OptionScope
        PrivateOption = 0
        GlobalOption = 1
    End Enum


    Private Sub AddOptionEntry(ByVal Scope As OptionScope, ByVal OptionName As String, ByVal DefaultVal As Object)
        AddOptionEntryX(Scope, OptionName, DefaultVal, False)
    End Sub

    Private Sub AddOptionEntryX(ByVal Scope As OptionScope, ByVal OptionName As String, ByVal DefaultVal As Object, ByVal CreateValue As Boolean)
        ' OptionName must be "Section\Entry" with one backslash. For example, "ModelDraftList\Top"
        ' gives section "ModelDraftList" and entry "Top". Without a backslash, NameParts(1)
        ' throws.
        Dim NameParts() As String = OptionName.Split("\".ToCharArray())

        ' The default is written only when the entry is missing, so values already in the file are
        ' never overwritten.
        If CreateValue = True Then
            Select Case Scope
                Case OptionScope.GlobalOption
                    If _GlobalProfile.HasEntry(NameParts(0), NameParts(1)) = False Then
                        SetProfileValueByType(_GlobalProfile, NameParts(0), NameParts(1), DefaultVal)
                    End If
                Case OptionScope.PrivateOption
                    If _UserProfile.HasEntry(NameParts(0), NameParts(1)) = False Then
                        SetProfileValueByType(_UserProfile, NameParts(0), NameParts(1), DefaultVal)
                    End If
            End Select
        End If

        Dim NewOptEntry As New OptionEntry(OptionName)

        Select Case Scope
            Case OptionScope.GlobalOption
                NewOptEntry.Value = GetProfileValueByType(_GlobalProfile, NameParts(0), NameParts(1), DefaultVal)
                NewOptEntry.DefaultValue = DefaultVal
            Case OptionScope.PrivateOption
                NewOptEntry.Value = GetProfileValueByType(_UserProfile, NameParts(0), NameParts(1), DefaultVal)
                NewOptEntry.DefaultValue = DefaultVal
        End Select

        NewOptEntry.Scope = Scope
        NewOptEntry.SectionName = NameParts(0)
        NewOptEntry.EntryName = NameParts(1)

        Try
            ' sometimes quantity type change with the use of AcessXL
            NewOptEntry.IsDefault = (NewOptEntry.Value.ToString = DefaultVal.ToString)
        Catch ex As Exception
        End Try

        ' Add throws on a duplicate name, so each option can be registered only once.
        _OptionsList.Add(OptionName, NewOptEntry)

    End Sub

    Private Function GetProfileValueByType(ByVal TheProfile As AMS.Profile.Profile, ByVal ProfileSect As String, ByVal ProfileEntry As String, ByVal DefaultValue As Object) As Object
        Dim Result As Object = Nothing

        ' The type of the default decides how the stored text is read, so the default must not be
        ' Nothing.
        Select Case DefaultValue.GetType.ToString
            Case "System.String", "System.Int32", "System.Boolean"

                Try
                    Result = TheProfile.GetValue(ProfileSect, ProfileEntry, DefaultValue)
                Catch ex As Exception
                    ' text that cannot be converted gives the default value
                    Result = DefaultValue
                End Try

            Case "System.Double"
                ' A fixed en-US culture matches the one used when writing, so "1.5" reads back the
                ' same on a machine whose decimal separator is a comma.
                Dim CI As New System.Globalization.CultureInfo("en-US")
                Dim Temp As Double
                Dim ProfKeyVal As Object

                ProfKeyVal = TheProfile.GetValue(ProfileSect, ProfileEntry)

                If ProfKeyVal Is Nothing Then
                    Result = DefaultValue
                Else
                    Temp = CDbl(0)

                    ' When parsing fails, Result stays Nothing rather than falling back to the
                    ' default.
                    If Double.TryParse(ProfKeyVal.ToString(), Globalization.NumberStyles.Number, CI, Temp) = True Then
                        Result = Temp
                    End If
                End If

            Case "System.DateTime"
                Dim CI As New System.Globalization.CultureInfo("en-US")
                Dim Temp As Date
                Dim ProfKeyVal As Object

                ProfKeyVal = TheProfile.GetValue(ProfileSect, ProfileEntry)

                If ProfKeyVal Is Nothing Then
                    Result = DefaultValue
                Else
                    Temp = New Date(1900, 1, 1)

                    If Date.TryParse(ProfKeyVal.ToString(), CI, Globalization.DateTimeStyles.None, Temp) = True Then
                        Result = Temp
                    End If
                End If

            Case Else
                Err.Raise(5, , "Value Type not supported: " & DefaultValue.GetType.ToString)
        End Select

        Return (Result)

    End Function

    Private Sub SetProfileValueByType(ByVal TheProfile As AMS.Profile.Profile, ByVal ProfileSect As String, ByVal ProfileEntry As String, ByVal Value As Object)
        Dim CI As New System.Globalization.CultureInfo("en-US")

        Select Case Value.GetType.ToString
            Case "System.String", "System.Int32", "System.Boolean"

                TheProfile.SetValue(ProfileSect, ProfileEntry, Value)

            Case "System.Double"
                ' The "G" format with en-US writes 1234.5 as "1234.5", which the en-US parse above
                ' reads back.
                TheProfile.SetValue(ProfileSect, ProfileEntry, String.Format(CI, "{0:G}", Value))

            Case "System.DateTime"
                TheProfile.SetValue(ProfileSect, ProfileEntry, String.Format(CI, "{0:G}", Value))

            Case Else
                Err.Raise(5, , "Value Type not supported: " & Value.GetType.ToString)
        End Select
    End Sub

    Public Sub New()
        Dim GlobalOptionsPath As String
        Dim UserOptionFolder As String
        Dim PrivateDir As System.IO.DirectoryInfo

        _OptionsList = New SortedList(Of String, OptionEntry)

        'implement here the default value for the user option file path.
        UserOptionFolder = System.Environment.GetFolderPath(System.Environment.SpecialFolder.ApplicationData)
        GlobalOptionsPath = UserOptionFolder

        _UserProfile = New AMS.Profile.Xml

        ' Only a file-based profile needs a folder and a file name; the folder is created first so
        ' the XML file can be written there.
        If _UserProfile.GetType.ToString() <> "AMS.Profile.Registry" Then
            PrivateDir = New System.IO.DirectoryInfo(UserOptionFolder & "\" & PRIVATE_CONFIG_FILE_SUB_PATH)

            If PrivateDir.Exists = False Then
                PrivateDir.Create()
            End If
            _UserProfile.Name = UserOptionFolder & "\" & PRIVATE_CONFIG_FILE_SUB_PATH & "\" & PRIVATE_CONFIG_FILE_NAME
        End If


        Dim ConfigFileStPath As String
        Dim ConfigFile As System.IO.FileInfo
        Dim GenerateConfigFile As Boolean

        ' The user file may name a different global options file; an empty value means the default
        ' location is used.
        ConfigFileStPath = _UserProfile.GetValue("Globals", CONFVAL_GLOBAL_CONFIG_FILE, "")
        GenerateConfigFile = False

        If ConfigFileStPath <> "" Then
            ConfigFile = New System.IO.FileInfo(ConfigFileStPath)

            ' if the path is set but the files does not exist, revert to the default names & location
            If ConfigFile.Exists = False Then
                ConfigFileStPath = ""
            Else
                GlobalOptionsPath = ConfigFileStPath
            End If
        Else
            ' An empty entry is written so the setting exists in the user file.
            _UserProfile.SetValue("Globals", CONFVAL_GLOBAL_CONFIG_FILE, "")

        End If

        ' if no global config file specified in the user file OR if the file does not exist 
        ' set the global options file path to its default value (same as the user profil folder)

        If ConfigFileStPath = "" Then
            GlobalOptionsPath = UserOptionFolder
            GenerateConfigFile = True
            ' CheckandCreateDir
            PrivateDir = New System.IO.DirectoryInfo(GlobalOptionsPath & "\" & PRIVATE_CONFIG_FILE_SUB_PATH)

            If PrivateDir.Exists = False Then
                PrivateDir.Create()
            End If
        End If

        If GlobalOptionsPath <> "" Then
            _GlobalProfile = New AMS.Profile.Xml(If(ConfigFileStPath <> "", ConfigFileStPath, GlobalOptionsPath & "\" & PRIVATE_CONFIG_FILE_SUB_PATH & "\" & GLOBAL_CONFIG_FILE_Name))

            ' The global defaults must be generated before the profile is made read-only, or they
            ' could not be written.
            InitAllGlobalOptions(GenerateConfigFile)
            _GlobalProfile.ReadOnly = True
        End If

        ' Private options are always generated, so any missing entry in the user file gets its
        ' default.
        InitAllPrivateOptions(True)


    End Sub

    Private Sub InitAllGlobalOptions(ByVal ForceGenerate As Boolean)
        ' The default list of excluded types is separated by semicolons.
        AddOptionEntryX(OptionScope.GlobalOption, GOPT_TCTypesExclude, "Standard;Dummy", ForceGenerate)
    End Sub

    Private Sub InitAllPrivateOptions(ByVal ForceGenerate As Boolean)
        ' default value are not important in this case... they are set in the init file.
        AddOptionEntryX(OptionScope.PrivateOption, UOPT_FORM_FLOATING, True, ForceGenerate)
        ' These defaults are Int32, so SetOption accepts only Integer values for these
        ' options.
        AddOptionEntryX(OptionScope.PrivateOption, UOPT_TOP, 20, ForceGenerate)
        AddOptionEntryX(OptionScope.PrivateOption, UOPT_LEFT, 400, ForceGenerate)
        AddOptionEntryX(OptionScope.PrivateOption, UOPT_WIDTH, 800, ForceGenerate)
        AddOptionEntryX(OptionScope.PrivateOption, UOPT_HEIGHT, 500, ForceGenerate)
        AddOptionEntryX(OptionScope.PrivateOption, UOPT_LIST_COL_SEQUENCE, "", ForceGenerate)
        AddOptionEntryX(OptionScope.PrivateOption, UOPT_LIST_COL_WIDTH, "", ForceGenerate)
    End Sub

End Class
