' Keeps string settings either in an INI file through INIFileInteropVB.INIWrapper or in a section
' key under SOFTWARE of the current-user or local-machine registry hive, and writes timestamped
' lines to a text log. ConfigFile sends each read, write and delete to the store picked by the
' mode set through InitConfigMode or ChangeConfigMode. A read that finds no value stores the
' default it was given and returns it. CLS_Logging appends only lines whose level lies between 0
' and a maximum, and tracks nesting with three stacks that IndentLog pushes and UnindentLog pops
' together. StartLog rewrites the file and resets the nesting before later WriteLog calls append
' to it.
Imports System
Imports System.IO
Imports Microsoft.Win32
Imports INIFileInteropVB
Imports SolidEdgeFramework

''' <summary>
''' Until InitConfigMode or ChangeConfigMode switches the mode away from ConfigModeNone, reads
''' return an empty string and writes and deletes return False.
''' </summary>
Class ConfigFile
    Public Enum ConfigMode As Integer
        ConfigModeNone = 0
        ConfigModeINI = 1
        ConfigModeXML = 2
        ConfigModeRegistry = 3
    End Enum

    ''' <summary>
    ''' For registry mode, InitConfigMode accepts only these two exact strings as Base.
    ''' </summary>
    Public Const REG_CURRENT_USER As String = "CurrentUser"
    Public Const REG_LOCAL_MACHINE As String = "LocalMachine"

    Private m_ConfigFileININame As String = ""
    Private m_ConfigFileXMLName As String = ""
    Private m_ConfigFileRegRoot As String = ""
    Private m_Mode As ConfigMode = ConfigMode.ConfigModeNone
    ''' <summary>
    ''' 0 selects Registry.CurrentUser and 1 selects Registry.LocalMachine. Because it starts at 0,
    ''' switching to registry mode without InitConfigMode uses the current-user hive.
    ''' </summary>
    Private m_RegRoot As Integer = 0

    ''' <summary>
    ''' Returns the stored name for the active mode, and an empty string while the mode is
    ''' ConfigModeNone.
    ''' </summary>
    Public ReadOnly Property ConfigFileName() As String
        Get
            Dim filename As String = ""
            Select Case m_Mode
                Case ConfigMode.ConfigModeINI
                    filename = m_ConfigFileININame
                Case ConfigMode.ConfigModeXML
                    filename = m_ConfigFileXMLName
                Case ConfigMode.ConfigModeRegistry
                    filename = m_ConfigFileRegRoot
            End Select
            Return filename
        End Get
    End Property

    ''' <summary>
    ''' In INI mode the mode and file name are stored even when Base is empty, and only the return
    ''' value reports the problem. In registry mode an unknown Base leaves the mode and the root
    ''' unchanged and returns False.
    ''' </summary>
    Public Function InitConfigMode(ByVal Mode As ConfigMode, ByVal Base As String) As Boolean
        Dim bRetVal As Boolean = True


        Select Case Mode
            Case ConfigMode.ConfigModeINI
                Me.m_Mode = Mode
                Me.m_ConfigFileININame = Base
                If Base = "" Then
                    bRetVal = False
                End If
            Case ConfigMode.ConfigModeXML
                ' bisher nicht verifiziert

            Case ConfigMode.ConfigModeRegistry
                ' als basis muss REG_CURRENT_USER oder REG_LOCAL_MACHINE übergeben werden
                Select Case Base
                    Case ConfigFile.REG_CURRENT_USER
                        Me.m_RegRoot = 0
                        Me.m_Mode = Mode
                    Case ConfigFile.REG_LOCAL_MACHINE
                        Me.m_RegRoot = 1
                        Me.m_Mode = Mode
                    Case Else
                        bRetVal = False
                End Select

        End Select

        Return bRetVal
    End Function

    ''' <summary>
    ''' Returns whether the requested mode is active once the call ends. Asking for the mode already
    ''' in use gives True, and asking for ConfigModeNone gives True only if the mode is already
    ''' None.
    ''' </summary>
    Public Function ChangeConfigMode(ByVal Mode As ConfigMode) As Boolean
        Select Case Mode
            Case ConfigMode.ConfigModeINI
                If m_ConfigFileININame <> "" Then
                    Me.m_Mode = Mode
                End If
            Case ConfigMode.ConfigModeXML
                If m_ConfigFileXMLName <> "" Then
                    Me.m_Mode = Mode
                End If
            Case ConfigMode.ConfigModeRegistry

                ' m_RegRoot is only ever set to 0 or 1 in this class, so this test passes whenever
                ' it is reached.
                If (Me.m_RegRoot = 0 Or Me.m_RegRoot = 1) Then
                    Me.m_Mode = Mode
                End If

        End Select
        Return Me.m_Mode = Mode
    End Function

    ''' <summary>
    ''' Returns the stored value, or stores DefaultValue and returns it when the value is absent. In
    ''' XML or None mode the result is an empty string.
    ''' </summary>
    Public Function GetConfigString(ByVal Section As String, ByVal Key As String, Optional ByVal DefaultValue As Object = "") As String
        Dim file As FileInfo
        Dim RetValue As String
        Dim regValue As Object
        Dim regKeyRoot As RegistryKey = Nothing
        Dim regKeySection As RegistryKey = Nothing
        RetValue = ""

        Select Case Me.m_Mode
            Case ConfigMode.ConfigModeINI
                file = New FileInfo(Me.m_ConfigFileININame)
                ' With no file yet, the default is written even when it is empty, and it is
                ' returned only if WriteINIValue reports success. Otherwise the result is an empty
                ' string.
                If Not file.Exists Then
                    If INIFileInteropVB.INIWrapper.WriteINIValue(Me.m_ConfigFileININame, Section, Key, DefaultValue.ToString) Then
                        RetValue = DefaultValue.ToString
                    End If
                Else
                    RetValue = INIFileInteropVB.INIWrapper.GetINIValue(Me.m_ConfigFileININame, Section, Key)
                    ' Nothing from GetINIValue is treated as a missing key. If the default is
                    ' empty, nothing is written and the method returns Nothing rather than an
                    ' empty string.
                    If RetValue Is Nothing Then
                        If DefaultValue.ToString <> "" Then
                            RetValue = DefaultValue.ToString
                            If Not INIFileInteropVB.INIWrapper.WriteINIValue(Me.m_ConfigFileININame, Section, Key, DefaultValue.ToString) Then
                                RetValue = ""
                            End If
                        End If
                    End If
                End If
            Case ConfigMode.ConfigModeXML
                ' bisher nicht verifiziert

            Case ConfigMode.ConfigModeRegistry

                ' SOFTWARE is opened writable so a missing section or value can be created later.
                ' If that throws, only the local-machine hive falls back to read-only, and for the
                ' current-user hive the root stays Nothing and the result is empty.
                Try
                    If Me.m_RegRoot = 0 Then

                        regKeyRoot = Registry.CurrentUser.OpenSubKey("SOFTWARE", True)
                    ElseIf Me.m_RegRoot = 1 Then
                        regKeyRoot = Registry.LocalMachine.OpenSubKey("SOFTWARE", True)
                    End If
                Catch e As Exception
                    If Me.m_RegRoot = 1 Then
                        regKeyRoot = Registry.LocalMachine.OpenSubKey("SOFTWARE", False)
                    End If
                End Try
                If Not regKeyRoot Is Nothing Then
                    Try
                        ' The section is opened read-only first and created only when a non-empty
                        ' default exists. A missing section with an empty default therefore
                        ' returns an empty string without touching the registry.
                        regKeySection = regKeyRoot.OpenSubKey(Section, False)
                        If regKeySection Is Nothing And DefaultValue.ToString <> "" Then
                            regKeySection = regKeyRoot.CreateSubKey(Section)
                        End If
                    Catch e As Exception
                        ' Exit Select skips the closing code below, so the root key is closed
                        ' here.
                        regKeyRoot.Close()
                        Exit Select
                    End Try

                    If Not regKeySection Is Nothing Then
                        Try
                            Dim ErrorValueKind As RegistryValueKind
                            ' GetValueKind throws when the value does not exist, which sends
                            ' control to the handler below that writes the default.
                            ErrorValueKind = regKeySection.GetValueKind(Key)
                            regValue = regKeySection.GetValue(Key)
                            RetValue = regValue.ToString
                        Catch e As Exception
                            Try
                                regKeySection.Close()
                                ' The section was opened read-only, so it is reopened writable
                                ' before the default is stored as a string value. For example, a
                                ' missing Key with default "1" creates that value and returns "1".
                                ' If the reopen or the write fails, the result stays an empty
                                ' string.
                                regKeySection = regKeyRoot.OpenSubKey(Section, True)
                                regKeySection.SetValue(Key, DefaultValue.ToString, RegistryValueKind.String)
                                RetValue = DefaultValue.ToString
                            Catch ex As Exception

                            End Try

                        End Try
                    End If

                    ' Both keys are closed here on every path that did not leave through the
                    ' earlier Exit Select.
                    If regKeySection Is Nothing = False Then
                        regKeySection.Close()
                    End If
                    If regKeyRoot Is Nothing = False Then
                        regKeyRoot.Close()
                    End If
                End If
        End Select
        Return RetValue
    End Function

    ''' <summary>
    ''' Returns True only when the write completed. INI mode returns WriteINIValue's result,
    ''' registry mode creates the section if needed, and XML or None mode returns False.
    ''' </summary>
    Public Function SetConfigString(ByVal Section As String, ByVal Key As String, ByVal Value As Object) As Boolean
        Dim file As FileInfo
        Dim regKeyRoot As RegistryKey = Nothing
        Dim regKeySection As RegistryKey = Nothing
        Dim RetValue As Boolean = False

        Select Case Me.m_Mode
            Case ConfigMode.ConfigModeINI
                file = New FileInfo(Me.m_ConfigFileININame)
                RetValue = INIFileInteropVB.INIWrapper.WriteINIValue(Me.m_ConfigFileININame, Section, Key, Value.ToString)
            Case ConfigMode.ConfigModeXML
                ' bisher nicht verifiziert

            Case ConfigMode.ConfigModeRegistry

                ' Unlike the read, there is no read-only fallback. A failure to open SOFTWARE is
                ' swallowed by the outer handler, and a Nothing root makes the inner OpenSubKey
                ' throw, so both cases return False.
                Try
                    If Me.m_RegRoot = 0 Then
                        regKeyRoot = Registry.CurrentUser.OpenSubKey("SOFTWARE", True)
                    ElseIf Me.m_RegRoot = 1 Then
                        regKeyRoot = Registry.LocalMachine.OpenSubKey("SOFTWARE", True)
                    End If

                    Try
                        regKeySection = regKeyRoot.OpenSubKey(Section, True)
                        If regKeySection Is Nothing Then
                            ' CreateSubKey is reached only when the section does not exist, so an
                            ' existing section keeps its other values.
                            regKeySection = regKeyRoot.CreateSubKey(Section)
                        End If
                        regKeySection.SetValue(Key, Value, RegistryValueKind.String)
                        regKeySection.Close()
                        RetValue = True
                    Catch e As Exception
                        If Not regKeySection Is Nothing Then regKeySection.Close()
                    End Try

                    If Not regKeyRoot Is Nothing Then
                        regKeyRoot.Close()
                    End If

                Catch ex As Exception
                End Try
        End Select

        Return RetValue
    End Function

    ''' <summary>
    ''' Deletes the whole key SOFTWARE\Section\SubSection, with all its values and child keys. It
    ''' returns True only when the section exists and the delete did not throw, and False in INI,
    ''' XML or None mode.
    ''' </summary>
    Public Function DeleteConfig(ByVal Section As String, ByVal SubSection As String) As Boolean
        Dim regKeyRoot As RegistryKey = Nothing
        Dim regKeySection As RegistryKey = Nothing
        Dim RetValue As Boolean = False

        Select Case Me.m_Mode
            Case ConfigMode.ConfigModeINI

            Case ConfigMode.ConfigModeXML
                ' bisher nicht verifiziert

            Case ConfigMode.ConfigModeRegistry

                Try
                    If Me.m_RegRoot = 0 Then
                        regKeyRoot = Registry.CurrentUser.OpenSubKey("SOFTWARE", True)
                    ElseIf Me.m_RegRoot = 1 Then
                        regKeyRoot = Registry.LocalMachine.OpenSubKey("SOFTWARE", True)
                    End If

                    Try
                        regKeySection = regKeyRoot.OpenSubKey(Section, True)
                        If Not regKeySection Is Nothing Then
                            ' DeleteSubKeyTree throws when SubSection does not exist, so a missing
                            ' subsection is reported as False.
                            regKeySection.DeleteSubKeyTree(SubSection)
                            RetValue = True
                        End If
                    Catch e As Exception
                        RetValue = False
                    End Try

                    If Not regKeySection Is Nothing Then
                        regKeySection.Close()
                    End If

                    If Not regKeyRoot Is Nothing Then
                        regKeyRoot.Close()
                    End If

                Catch ex As Exception
                End Try
        End Select

        Return RetValue
    End Function

    ''' <summary>
    ''' Deletes a single named value rather than a key. A missing key gives False, and so does a
    ''' missing value, because DeleteValue throws for it.
    ''' </summary>
    Public Function DeleteConfig(ByVal Section As String, ByVal SubSection As String, ByVal ValueName As String) As Boolean
        Dim regKeyRoot As RegistryKey = Nothing
        Dim regKeySection As RegistryKey = Nothing
        Dim RetValue As Boolean = False

        Select Case Me.m_Mode
            Case ConfigMode.ConfigModeINI

            Case ConfigMode.ConfigModeXML
                ' bisher nicht verifiziert

            Case ConfigMode.ConfigModeRegistry

                Try
                    If Me.m_RegRoot = 0 Then
                        regKeyRoot = Registry.CurrentUser.OpenSubKey("SOFTWARE", True)
                    ElseIf Me.m_RegRoot = 1 Then
                        regKeyRoot = Registry.LocalMachine.OpenSubKey("SOFTWARE", True)
                    End If

                    Try
                        ' The path is joined with a backslash. For example, Section "A" and
                        ' SubSection "B" open SOFTWARE\A\B.
                        regKeySection = regKeyRoot.OpenSubKey(Section & "\" & SubSection, True)
                        If Not regKeySection Is Nothing Then
                            regKeySection.DeleteValue(ValueName)
                            RetValue = True
                        End If
                    Catch e As Exception
                        RetValue = False
                    End Try

                    If Not regKeySection Is Nothing Then
                        regKeySection.Close()
                    End If

                    If Not regKeyRoot Is Nothing Then
                        regKeyRoot.Close()
                    End If

                Catch ex As Exception
                End Try
        End Select

        Return RetValue
    End Function

End Class

''' <summary>
''' Level filtering uses the level of each call against LoggingLevelMax, and each line is indented
''' by the current nesting depth.
''' </summary>
Public Class CLS_Logging

    Public Enum LogMethod As Int16
        LogToTextfile = 0
    End Enum
    ''' <summary>
    ''' The setter below clears the file name and does not assign this field.
    ''' </summary>
    Private mLogMethod As LogMethod
    Private mLogLevelMax As Int32 = 0
    Private mLogLevel As Int32 = 0
    ''' <summary>
    ''' The level that was current when the frame was entered, restored so that the matching "Leave"
    ''' line is written at the same level as "Enter".
    ''' </summary>
    Private mLogEnterLevel As Int32
    ''' <summary>
    ''' Nesting depth, capped at 20 by IndentLog. The short WriteLog overloads use it as the indent
    ''' count.
    ''' </summary>
    Private mLogIndent As Int16 = 0
    Private mLogIndentChar As String = "  "
    Private mLogFileName As String = ""
    Private mLogModule As String = ""
    Private mLogShowIndents As Boolean = False
    ''' <summary>
    ''' The three stacks run in parallel. Each IndentLog pushes one item onto each, and each
    ''' UnindentLog pops one from each, so the saved module, level and enter level of one frame come
    ''' back together.
    ''' </summary>
    Private mLogModuleStack As Stack
    Private mLogLevelStack As Stack
    Private mLogEnterLevelStack As Stack

    Public Sub New()
        mLogModuleStack = New Stack
        mLogLevelStack = New Stack
        mLogEnterLevelStack = New Stack
    End Sub

    Public Property LoggingMethod() As LogMethod
        Get
            Return mLogMethod
        End Get
        Set(ByVal Value As LogMethod)
            ' Every value clears the log file name, so LoggingFilename must be set again after
            ' this property.
            Select Case Value

                Case LogMethod.LogToTextfile
                    mLogFileName = ""
                Case Else
                    mLogMethod = LogMethod.LogToTextfile
                    mLogFileName = ""
            End Select
        End Set
    End Property
    Public Property LoggingFilename() As String
        Get
            Return mLogFileName
        End Get
        Set(ByVal Value As String)
            mLogFileName = Value
            ' Setting an empty file name also resets the current level to 0.
            If LoggingFilename = "" Then
                mLogLevel = 0
            End If
        End Set
    End Property
    Public ReadOnly Property LoggingIndent() As Int16
        Get
            Return mLogIndent
        End Get
    End Property
    Public Property LoggingIndentString() As String
        Get
            Return mLogIndentChar
        End Get
        Set(ByVal Value As String)
            mLogIndentChar = Value
        End Set
    End Property
    Public Property LoggingLevelMax() As Int32
        Get
            Return mLogLevelMax
        End Get
        Set(ByVal Value As Int32)
            ' Negative values become 0. With a maximum of 0, StartLog writes the "Logging OFF"
            ' header, yet WriteLog still appends lines of level 0.
            If Value >= 0 Then
                mLogLevelMax = Value
            Else
                mLogLevelMax = 0
            End If
        End Set
    End Property
    Public Property LoggingLevel() As Int32
        Get
            Return mLogLevel
        End Get
        Set(ByVal Value As Int32)
            If Value >= 0 Then
                mLogLevel = Value
            Else
                mLogLevel = 0
            End If
        End Set
    End Property
    Public Property LoggingModule() As String
        Get
            Return mLogModule
        End Get
        Set(ByVal Value As String)
            mLogModule = Value
        End Set
    End Property
    Public Property ShowIndents() As Boolean
        Get
            Return mLogShowIndents
        End Get
        Set(ByVal Value As Boolean)
            mLogShowIndents = Value
        End Set
    End Property
    Public Sub IndentLog()
        IndentLog(mLogModule, mLogLevel)
    End Sub
    ''' <summary>
    ''' Beyond depth 20 nothing is saved, but the module and level are still replaced. The paired
    ''' UnindentLog therefore restores the frame saved at the next outer depth, and the replaced
    ''' module is lost.
    ''' </summary>
    Public Sub IndentLog(ByVal sNewModule As String, ByVal NewLevel As Int32)
        If mLogIndent < 20 Then
            mLogIndent = mLogIndent + 1
            mLogModuleStack.Push(mLogModule)
            mLogLevelStack.Push(mLogLevel)
            mLogEnterLevelStack.Push(mLogEnterLevel)
        End If
        mLogModule = sNewModule
        mLogLevel = NewLevel
        mLogEnterLevel = NewLevel
        If mLogShowIndents Then
            ' The "Enter" line is written at the new level and at the depth that was just
            ' increased.
            WriteLog("Enter " + mLogModule)
        End If

    End Sub
    ''' <summary>
    ''' Does nothing at depth 0, so extra calls cannot empty the stacks below their base.
    ''' </summary>
    Public Sub UnindentLog()
        If mLogIndent > 0 Then
            If mLogShowIndents Then
                ' LoggingLevel may have changed inside the frame, so the enter level is restored
                ' before the "Leave" line is written.
                mLogLevel = mLogEnterLevel
                WriteLog("Leave " + mLogModule)
            End If
            mLogIndent = mLogIndent - 1
            ' Peek and then Pop restore the saved state in the reverse order of the pushes in
            ' IndentLog.
            mLogModule = CType(mLogModuleStack.Peek(), String)
            mLogModuleStack.Pop()
            mLogLevel = CType(mLogLevelStack.Peek(), Integer)
            mLogLevelStack.Pop()
            mLogEnterLevel = CType(mLogEnterLevelStack.Peek(), Integer)
            mLogEnterLevelStack.Pop()
        End If
    End Sub
    ''' <summary>
    ''' OpenMode.Output truncates or creates the file, so each StartLog discards the earlier log.
    ''' Nesting state is reset only when the maximum level is above 0. Open or write errors are
    ''' swallowed after the handle is closed.
    ''' </summary>
    Public Sub StartLog(ByVal sStartString As String)
        If mLogLevelMax > 0 Then
            mLogLevel = 0
            mLogEnterLevel = 0
            mLogIndent = 0
            mLogModuleStack.Clear()
            mLogLevelStack.Clear()
            mLogEnterLevelStack.Clear()
            Dim nFile As Integer = FreeFile()
            Try
                FileOpen(nFile, mLogFileName, OpenMode.Output, OpenAccess.[Default], OpenShare.[Default], -1)
                PrintLine(nFile, TimeOfDay + ": ***Start Logging Level " & mLogLevelMax & " ***")
                PrintLine(nFile, Today)
                PrintLine(nFile, "-------------------------------------------------------")
                PrintLine(nFile, "--- " + sStartString)
                PrintLine(nFile, "-------------------------------------------------------")
                PrintLine(nFile, "")
                FileClose(nFile)
            Catch ex As System.Exception
                FileClose(nFile)
            End Try
        Else
            Dim nFile As Integer = FreeFile()
            Try
                FileOpen(nFile, mLogFileName, OpenMode.Output, OpenAccess.[Default], OpenShare.[Default], -1)
                PrintLine(nFile, TimeOfDay + ": ***Logging OFF ***")
                PrintLine(nFile, Today)
                PrintLine(nFile, "-------------------------------------------------------")
                PrintLine(nFile, "--- " + sStartString)
                PrintLine(nFile, "-------------------------------------------------------")
                FileClose(nFile)
            Catch ex As System.Exception
                FileClose(nFile)
            End Try
        End If
    End Sub
    ''' <summary>
    ''' The module is stored even when the line is filtered out, so later overloads without a module
    ''' name reuse it. For example, with a maximum of 3, level 4 is skipped and level 2 is written.
    ''' StrDup repeats only the first character of the indent string, so the default "  " with depth
    ''' 3 gives three spaces.
    ''' </summary>
    Public Sub WriteLog(ByVal sModule As String, ByVal nLevel As Int32, ByVal nIndent As Int16, ByVal sText As String)
        mLogModule = sModule
        ' check the current log level against the log level set
        ' and only write to the log target, if the log levels are within range
        If nLevel >= 0 And nLevel <= mLogLevelMax Then
            Dim nFile As Integer = FreeFile()
            Try
                FileOpen(nFile, mLogFileName, OpenMode.Append, OpenAccess.[Default], OpenShare.[Default], -1)
            Catch f As System.Exception
                ' When opening fails, a message box is shown, and the PrintLine below then throws
                ' on the unopened file number and is caught.
                MsgBox("Could not open Logfile: " & mLogFileName)
            End Try
            Try
                PrintLine(nFile, TimeOfDay + ":" + StrDup(nIndent, mLogIndentChar) + "(" + sModule + "[" & CStr(nLevel) & "]) " + sText)
                FileClose(nFile)
            Catch ex2 As System.Exception
                FileClose(nFile)
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Takes the current level and depth.
    ''' </summary>
    Public Sub WriteLog(ByVal sModule As String, ByVal sText As String)
        WriteLog(sModule, mLogLevel, mLogIndent, sText)
    End Sub
    ''' <summary>
    ''' Takes the current depth and the given level.
    ''' </summary>
    Public Sub WriteLog(ByVal sModule As String, ByVal nLevel As Int32, ByVal sText As String)
        WriteLog(sModule, nLevel, mLogIndent, sText)
    End Sub
    ''' <summary>
    ''' Takes the current module, level and depth.
    ''' </summary>
    Public Sub WriteLog(ByVal sText As String)
        WriteLog(mLogModule, mLogLevel, mLogIndent, sText)
    End Sub
    ''' <summary>
    ''' Takes the current module and depth.
    ''' </summary>
    Public Sub WriteLog(ByVal nLevel As Int32, ByVal sText As String)
        WriteLog(mLogModule, nLevel, mLogIndent, sText)
    End Sub
    ''' <summary>
    ''' Returns True only after deleting a file that existed under a non-empty name. Errors from the
    ''' check or the delete are swallowed and give False.
    ''' </summary>
    Public Function KillLog() As Boolean
        Dim bRC As Boolean = False

        Select Case mLogMethod
            Case LogMethod.LogToTextfile
                Try
                    If mLogFileName <> "" Then
                        Dim f As System.IO.FileInfo
                        f = My.Computer.FileSystem.GetFileInfo(mLogFileName)
                        If f.Exists Then
                            Kill(mLogFileName)
                            bRC = True
                        End If
                    End If

                Catch ex2 As System.Exception
                End Try

        End Select

        Return bRC
    End Function

End Class
