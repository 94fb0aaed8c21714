''' <summary>
''' Keeps the tools read from the tool folder, keyed and ordered by slot index, with each tool's
''' enabled flag read from the LocalMachine registry.
''' </summary>
Friend Class VALRETIATools

    ''' <summary>
    ''' Key is the slot: below 100 is a slot the tool asks for, 100 to 199 are handed out to tools
    ''' that ask for slot 0.
    ''' </summary>
    Public Tools As New SortedList(Of Integer, cToolInfo)

    Private Const VALRETIA_TOOL_INFO_TYPE_NAME As String = "VALRETIAToolInfo"
    Private Const VALRETIA_TOOL_TYPE_NAME As String = "VALRETIATool"

    Private Const REG_KEY_TOOLS_BASE As String = "VALRETIA\SE Tools\Version "
    Private Const REG_KEY_TOOLS As String = "\Tools\"
    Private Const REG_TOOL_ENABLED As String = "Enabled"

    Private m_ToolPath As String = ""
    Private m_CurrentSEVersion As Integer = 0

    ''' <summary>
    ''' A folder named "Tools" in any case is used as it is, any other existing folder gets "Tools"
    ''' appended, e.g. "C:\Addin" becomes "C:\Addin\Tools". A folder that does not exist clears the
    ''' path, and ReadTools then reports "Directory not set".
    ''' </summary>
    Property ToolPath() As String
        'Returns and sets the diretory for loading the tools.
        'Assume this contains "Tools".  If it doesn't, add it.
        'Don't currently lookk for a "Tools" sub directory, can't have "Tools\Tools".
        Get
            Return m_ToolPath
        End Get
        Set(ByVal value As String)
            If My.Computer.FileSystem.DirectoryExists(value) = True Then
                If My.Computer.FileSystem.GetName(value).ToLower = "tools" Then
                    m_ToolPath = value
                Else
                    m_ToolPath = My.Computer.FileSystem.CombinePath(value, "Tools")
                End If
            Else
                m_ToolPath = ""
            End If
        End Set
    End Property
    ReadOnly Property ToolCount() As Integer
        Get
            If Tools Is Nothing Then
                Return 0
            Else
                Return Tools.Count
            End If
        End Get
    End Property
    ''' <summary>
    ''' Zero or negative is stored as 0. GetEnabled and SetEnabled fall back to this value when a
    ''' tool gives no version, so set it before RefreshEnabled.
    ''' </summary>
    Property SEVersion() As Integer
        Get
            Return m_CurrentSEVersion
        End Get
        Set(ByVal value As Integer)
            If value > 0 Then
                m_CurrentSEVersion = value
            Else
                m_CurrentSEVersion = 0
            End If
        End Set
    End Property

    ''' <summary>
    ''' Returns one line per skipped file, each starting with vbCrLf, so an empty string means
    ''' nothing was reported. Files whose info object fails to load, or that give no short name, are
    ''' skipped without a line.
    ''' </summary>
    Function ReadTools(ByVal Culture As String, ByVal UseExactType As Boolean) As String
        'Open the tools folder and read all files into the tools collection.
        'Assume all DLL's here are tools to be loaded.
        'Do not read files with "interop" in the name.
        Dim ToolIndex As Integer
        Dim DoubleItem As Boolean
        Dim Result As String
        Dim AssName As String = ""
        Dim ShortName As String = ""
        Dim ToolInfoObject As Object = Nothing
        Dim ToolObject As Object = Nothing
        Dim ToolInfo As VALRETIATool.VALRETIAToolInterfaces.IPBUToolInfo = Nothing
        Dim Tool As VALRETIATool.VALRETIAToolInterfaces.IPBUTool = Nothing
        Dim ToolVersionString As String = ""
        Dim ToolVersion As Integer = 0
        Dim AllFiles As New Collections.ObjectModel.Collection(Of String)

        If m_ToolPath = "" Then
            Return "Directory not set"
        End If

        'Get the tool files.
        GetToolFiles(m_ToolPath, AllFiles)

        'Get and read the tool info for each .dll.
        Result = ""
        For Each ThisFile In AllFiles
            'Read the tool object.
            ToolObject = Nothing
            GetToolObject(ThisFile, ToolInfoObject, ToolObject, AssName, ToolVersionString)

            'Proceed if the tool was read successfully.
            If Not ToolInfoObject Is Nothing Then
                ShortName = ""
                ToolVersion = 0
                ToolInfo = Nothing
                Tool = Nothing

                ' With an exact type, the info object is kept only as ToolInfo and ToolInfoObject
                ' is cleared, so the stored entry has ToolInfoObject = Nothing. With loose binding
                ' the stored entry has ToolInfo = Nothing.
                If UseExactType Then
                    Try
                        'Try exact Interface type.
                        ToolInfo = CType(ToolInfoObject, VALRETIATool.VALRETIAToolInterfaces.IPBUToolInfo)
                        ' A file with no "VALRETIATool" type leaves ToolObject as Nothing, and the
                        ' cast then gives Nothing, so a stored Tool can be Nothing.
                        Tool = CType(ToolObject, VALRETIATool.VALRETIAToolInterfaces.IPBUTool)
                        ToolInfo.SetLanguage(Culture)
                        ShortName = ToolInfo.GetToolShortName
                        ToolVersion = ToolInfo.GetToolSEVersion
                        ToolInfoObject = Nothing
                    Catch ex As Exception
                        'Could not use exact type, do not try to set tool info.
                        'It's not possible to get ShortName and ToolVersion.
                    End Try
                Else
                    'Try loose binding.
                    Try
                        ' These are late-bound calls on Object, which this file can only make with
                        ' Option Strict Off.
                        ShortName = ToolInfoObject.GetToolShortName
                        ToolVersion = ToolInfoObject.GetToolSEVersion
                    Catch ex As Exception
                        'Could not use lose binding.
                    End Try
                End If

                ' An empty short name also means the cast or late-bound call above failed.
                If ShortName <> "" Then
                    'Get the tool index.
                    If UseExactType Then
                        ToolIndex = ToolInfo.GetToolIndex
                    Else
                        ToolIndex = ToolInfoObject.GetToolIndex
                    End If

                    'See where to put the new tool.
                    If ToolIndex = 0 Then
                        'Tool wants to put itself anywhere.
                        'Use indexs from 100 if it wants.
                        ToolIndex = 100
                        ' Goes past 199 only when every slot from 100 to 199 is taken. The check
                        ' below then refuses the tool, so at most 100 tools are auto-placed.
                        Do While Tools.ContainsKey(ToolIndex)
                            ToolIndex += 1
                            If ToolIndex > 200 Then
                                Exit Do
                            End If
                        Loop

                        'Check for double items only if there's room in the list.
                        DoubleItem = False
                        For Count = 0 To Tools.Count - 1
                            ' AssName is the manifest module file name without its folder, so the
                            ' same DLL found in two subfolders counts as a duplicate.
                            If Tools.Values(Count).AssName = AssName Then
                                'Tool and same file already loaded.
                                Result &= vbCrLf & Chr(34) & AssName & Chr(34) & " already loaded, file: " & ThisFile & "(" & Tools.Values(Count).AssName & ")"
                                DoubleItem = True
                                Exit For
                            ElseIf Tools.Values(Count).ShortName = ShortName Then
                                'Same tool but different file.
                                Result &= vbCrLf & Chr(34) & ShortName & Chr(34) & " double tool name, file: " & ThisFile & "(" & Tools.Values(Count).AssName & ")"
                                DoubleItem = True
                                Exit For
                            End If
                        Next

                        ' Ownership of the created objects passes to the list entry.
                        If ToolIndex < 200 And Not DoubleItem Then
                            'Add tool if it fits in to the tools list.
                            Tools.Add(ToolIndex, New cToolInfo)
                            With Tools.Item(ToolIndex)
                                .AssName = AssName
                                .VersionString = ToolVersionString
                                .ShortName = ShortName
                                .ToolSEVersion = ToolVersion
                                .ToolIndex = ToolIndex
                                .ToolInfoObject = ToolInfoObject
                                .ToolInfo = ToolInfo
                                .Tool = Tool
                                ' Auto-placed tools are marked LicenseOK, while tools in a
                                ' requested slot start as LicenseNotFound.
                                .Licensed = VALRETIATools_Licenses.LicenseStatus.LicenseOK
                                .Enabled = GetEnabled(ShortName, ToolVersion)
                            End With
                        End If
                    ElseIf ToolIndex < 100 Then
                        'Tool wants to be placed in a specific location.
                        If ToolVersion > 0 Then
                            If Tools.ContainsKey(ToolIndex) Then
                                'Tool exists.  Do versions match?
                                With Tools.Item(ToolIndex)
                                    ' Only a higher version replaces the entry, in place and
                                    ' keeping its AssName. A lower version is dropped without a
                                    ' report line.
                                    If ShortName = .ShortName Then
                                        'Tool names are the same, choose newest version.
                                        'If version is greater then replace current tool.
                                        If ToolVersion > .ToolSEVersion Then
                                            'It's a newer version, load it.
                                            .Tool = Nothing
                                            .VersionString = ToolVersionString
                                            .ShortName = ShortName
                                            .ToolSEVersion = ToolVersion
                                            .ToolInfoObject = ToolInfoObject
                                            .ToolInfo = ToolInfo
                                            .Tool = Tool
                                            .Licensed = VALRETIATools_Licenses.LicenseStatus.LicenseNotFound
                                            .Enabled = GetEnabled(ShortName, ToolVersion)
                                        ElseIf ToolVersion = .ToolSEVersion Then
                                            'The tool has already been loaded.
                                            Result &= vbCrLf & Chr(34) & AssName & Chr(34) & " already loaded (same name and version), " & ThisFile & " (" & ToolVersionString & ")"
                                        End If
                                    Else
                                        'Tool is already taking up this index, but has a different name.
                                        'Don't replace it as could have been installed on purpose.
                                        Result &= vbCrLf & Chr(34) & AssName & Chr(34) & " already loaded (same index), " & ThisFile & " (" & ToolVersionString & ")"
                                    End If

                                End With
                            Else
                                'Tool not currently exists.
                                'Do not forget to check for previous use of this name.

                                'Check for double items.
                                DoubleItem = False
                                For Count = 0 To Tools.Count - 1
                                    If Tools.Values(Count).AssName = AssName Then
                                        'Tool and same file already loaded.
                                        Result &= vbCrLf & Chr(34) & AssName & Chr(34) & " already loaded, file: " & ThisFile & "(" & Tools.Values(Count).AssName & ")"
                                        DoubleItem = True
                                        Exit For
                                    ElseIf Tools.Values(Count).ShortName = ShortName Then
                                        'Same tool but different file.
                                        Result &= vbCrLf & Chr(34) & ShortName & Chr(34) & " double tool name, file: " & ThisFile & "(" & Tools.Values(Count).AssName & ")"
                                        DoubleItem = True
                                        Exit For
                                    End If
                                Next

                                'If it is not a double item, load it.
                                If Not DoubleItem Then
                                    Tools.Add(ToolIndex, New cToolInfo)
                                    With Tools.Item(ToolIndex)
                                        .AssName = AssName
                                        .VersionString = ToolVersionString
                                        .ShortName = ShortName
                                        .ToolSEVersion = ToolVersion
                                        .ToolIndex = ToolIndex
                                        .ToolInfoObject = ToolInfoObject
                                        .ToolInfo = ToolInfo
                                        .Tool = Tool
                                        .Licensed = VALRETIATools_Licenses.LicenseStatus.LicenseNotFound
                                        .Enabled = GetEnabled(ShortName, ToolVersion)
                                    End With
                                End If
                            End If
                        Else
                            Result &= vbCrLf & Chr(34) & AssName & Chr(34) & " wrong tool version, " & ThisFile & " (" & CStr(ToolVersion) & ")"
                        End If
                    Else
                        ' Any nonzero index of 100 or more is refused, because that range is kept
                        ' for auto-placed tools.
                        Result &= vbCrLf & Chr(34) & AssName & Chr(34) & " wrong tool index, " & ThisFile & " (" & CStr(ToolIndex) & ")"
                    End If
                End If
            End If
        Next
        Return Result
    End Function
    ''' <summary>
    ''' Re-reads every flag from the registry. Tools with version 0 use the current SEVersion.
    ''' </summary>
    Sub RefreshEnabled()

        For Index = 0 To Tools.Count - 1
            Tools.Values(Index).Enabled = GetEnabled(Tools.Values(Index).ShortName, Tools.Values(Index).ToolSEVersion)
        Next

    End Sub
    ''' <summary>
    ''' Reads "VALRETIA\SE Tools\Version &lt;ver&gt;\Tools\&lt;ShortName&gt;", value "Enabled", e.g.
    ''' version 110 and name "MyTool" give "VALRETIA\SE Tools\Version 110\Tools\MyTool".
    ''' </summary>
    Function GetEnabled(ByVal ToolShortName As String, ByVal ToolVersion As Integer) As Boolean
        'Get the enabled status for this tool from the registry.
        'Tool version only needs to be sepecified if version has been read from the tool.  Otherwise use set value.
        Dim Reg As New ConfigFile
        Dim RegKeyTool As String
        Dim SEVer As Integer
        Dim Result As Boolean = True

        If ToolVersion <= 0 Then
            SEVer = m_CurrentSEVersion
        Else
            SEVer = ToolVersion
        End If

        Reg.InitConfigMode(ConfigFile.ConfigMode.ConfigModeRegistry, "LocalMachine")
        RegKeyTool = REG_KEY_TOOLS_BASE & SEVer.ToString & REG_KEY_TOOLS & ToolShortName
        ' A missing key, or a value that does not convert to Boolean, leaves the tool enabled.
        Try
            Result = CType(Reg.GetConfigString(RegKeyTool, REG_TOOL_ENABLED, ""), Boolean)
        Catch ex As Exception
            'Fails if registry key does not exits.
            'Result remains at true.
        End Try
        Reg = Nothing
        Return Result

    End Function
    Function SetEnabled(ByVal Enable As Boolean, ByVal ToolShortName As String, ByVal ToolVersion As Integer) As Boolean
        'Set the enabled status for this tool in the registry.
        'Tool version only needs to be sepecified if version has been read from the tool.  Otherwise use set value.
        Dim Reg As New ConfigFile
        Dim RegKeyTool As String
        Dim SEVer As Integer
        Dim Result As Boolean = False

        If ToolVersion <= 0 Then
            SEVer = m_CurrentSEVersion
        Else
            SEVer = ToolVersion
        End If

        Reg.InitConfigMode(ConfigFile.ConfigMode.ConfigModeRegistry, "LocalMachine")
        RegKeyTool = REG_KEY_TOOLS_BASE & SEVer.ToString & REG_KEY_TOOLS & ToolShortName
        ' Writes "True" or "False", which GetEnabled converts back. Returns whatever
        ' SetConfigString reports.
        Result = Reg.SetConfigString(RegKeyTool, REG_TOOL_ENABLED, Enable.ToString)
        Reg = Nothing
        Return Result

    End Function
    Private Sub GetToolFiles(ByVal StartDir As String, ByRef FileList As Collections.ObjectModel.Collection(Of String))
        'Add all the files to the list of files to load tools from.

        Try
            ' Searches every subfolder. The "interop" test is on the whole path in lower case, so
            ' a folder with that word in its name hides all the DLLs below it.
            For Each ThisFile As String In My.Computer.FileSystem.GetFiles(StartDir, FileIO.SearchOption.SearchAllSubDirectories, "*.dll")
                If ThisFile.ToLower.Contains("interop") Then
                    'Do not load interops.
                    'What about other DLL's.  But it's possible that tools will need to use other DLL's.  Limiting names to *interop* seems a bit limiting.
                Else
                    FileList.Add(ThisFile)
                End If
            Next
        Catch ex As Exception
            ' ReadTools goes on with whatever files were added before the failure, possibly none.
            MsgBox("Tools directory? " & vbCrLf & ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub
    Private Sub GetToolObject(ByRef thisFile As String, ByRef ToolInfoObject As Object, ByRef ToolObject As Object, ByRef AssName As String, ByRef AssVersion As String)
        'Load the add-in from the specified file name and return a reference to the object. Should compile late binding or direct binding.
        '"ToolInfoObject" is a reference to the ToolInfo object, which supports the VALRETIA Tool info interface.
        '"ToolObject" should be a reference to the tool object, which is the tool implementation.  May not be the same object.
        Dim Ass As System.Reflection.Assembly
        Dim MyTypes() As Type
        Dim MyAssName As System.Reflection.AssemblyName
        ToolInfoObject = Nothing
        ToolObject = Nothing

        'Get the assembly.
        Try
            ' LoadFrom keeps the assembly loaded in the add-in's process. Files that are not .NET
            ' assemblies end here with a message box.
            Ass = System.Reflection.Assembly.LoadFrom(thisFile)
        Catch ex As Exception
            MsgBox(ex.Message)
            Exit Sub
        End Try

        MyAssName = Ass.GetName

        'Get the exported data types.
        '----------------------------
        Try
            MyTypes = Ass.GetExportedTypes
        Catch ex As Exception
            Exit Sub
        End Try

        'Get the creatable exported tool type.
        'Interested in a "VALRETIAToolInfo" object and a "VALRETIATool" object.
        '-------------------------------------
        For Count = 0 To MyTypes.Length - 1
            Dim MyType As System.Type = Ass.GetType(MyTypes(Count).FullName)
            ' Types are matched by simple name in any namespace. If several match, the last one
            ' created wins.
            If MyTypes(Count).Name = VALRETIA_TOOL_INFO_TYPE_NAME Then

                Try
                    'Try and create the tool info object reference and return it.
                    'Should also work with late binding.
                    'Intial intendation was to only work with nearest framework.
                    ToolInfoObject = System.Activator.CreateInstance(MyType)
                    ' AssName and AssVersion are set only when an info object is created.
                    ' AssVersion holds the full assembly display name, not just the version
                    ' number.
                    AssName = Ass.ManifestModule.Name
                    AssVersion = Ass.FullName
                Catch ex As Exception
                    MsgBox("Error loading Toolinfo:" & vbCrLf & thisFile & vbCrLf & ex.Message)
                End Try

            ElseIf MyTypes(Count).Name = VALRETIA_TOOL_TYPE_NAME Then

                Try
                    ToolObject = System.Activator.CreateInstance(MyType)
                Catch ex As Exception
                    MsgBox("Error loading Tool:" & vbCrLf & thisFile & vbCrLf & ex.Message)
                End Try
            End If
        Next

        'If a tool info object is not created, set nothing for all the classes.
        '---------------------------------------------------------------------
        If ToolInfoObject Is Nothing Then
            ToolObject = Nothing
            MyTypes = Nothing
            MyAssName = Nothing
            Ass = Nothing
        End If

    End Sub

End Class
