Imports SolidEdge.Framework.v105
''' <summary>
''' Keeps the tool licenses of one code version in the Licenses array and the shared fields beside
''' it. The array is filled either from one packed string (EvaluateLicenseString) or from per-tool
''' registry entries (ReadAllLicenses, which calls ReadLicense for each tool index), and
''' SaveAllLicenses and SaveLicense write it back. Slot i holds the license of tool index i+1.
''' TestLicense1 checks one tool against that slot and against ValidLicenses, LicenseForm and the
''' two dates, and SetToolLicenses runs it for each named license in a tool collection. A reader
''' must run first: a new instance has ValidLicenses False, so every test gives LicenseNotFound.
''' </summary>
Friend Class VALRETIATools_Licenses

    ''' <summary>
    ''' Result of TestLicense1; TestLicense treats only LicenseOK as licensed.
    ''' </summary>
    Public Enum LicenseStatus
        LicenseInvalid = -1
        LicenseOK = 0
        LicenseNotFound = 1
        LicenseVersionFail = 2
        LicenseDateFail = 3
        LicenseNoTool = 4
    End Enum

    Public Structure tLicense
        Friend LicIndex As Integer
        Friend LicUID As String
        Friend LicName As String
        Friend LicShortName As String
        Friend LicVersion As Integer
    End Structure
    ''' <summary>
    ''' Slot index is tool index minus one; tools without a license leave slots whose fields stay
    ''' Nothing or zero.
    ''' </summary>
    Public Licenses() As tLicense
    Public ValidLicenses As Boolean

    ''' <summary>
    ''' After EvaluateLicenseString this counts records whose index matched; after ReadAllLicenses
    ''' it is the stored ToolCount value, which also bounds the read loop.
    ''' </summary>
    Public LicenseCount As Integer
    Public LicenseVersion As Integer
    Public LicenseFileVersion As Integer

    Public Const LIC_FORM_NORMAL = "Normal"
    Public Const LIC_FORM_DEMO = "Demo"
    Public Const LIC_FORM_UNKNOWN = "unknown"
    ''' <summary>
    ''' Only "Demo" and "Normal" can give LicenseOK; any other value leaves TestLicense1 at
    ''' LicenseNotFound even when key and version match.
    ''' </summary>
    Public LicenseForm As String

    Private Const REG_KEY_LIC_BASE = "PBU\SE Tools\Version "
    Private Const REG_KEY_LIC = "\Lic\"
    Private Const REG_TOOL_COUNT = "ToolCount"
    Private Const REG_MODE = "LicenseMode"
    Private Const REG_TEST_START = "TestStartDate"
    Private Const REG_TEST_END = "TestEndDate"

    Private Const REG_TOOL_SHORT_NAME = "ShortName"
    Private Const REG_TOOL_NAME = "Name"
    Private Const REG_TOOL_KEY = "Key"

    Public LicenseDatumVon As Date
    Public LicenseDatumBis As Date

    ''' <summary>
    ''' Every reader and writer calls InitConfigMode for the LocalMachine registry before using
    ''' this.
    ''' </summary>
    Private Reg As New ConfigFile

    Public Sub New()
        'Konstruktor
        LicenseVersion = 0
        LicenseFileVersion = 0
        LicenseCount = 0
        LicenseForm = LIC_FORM_UNKNOWN
        ' Dates far in the past, so a demo window built from them excludes any current date.
        LicenseDatumVon = #1/2/1800#
        LicenseDatumBis = #1/3/1800#

        ValidLicenses = False
    End Sub

    Public Function EvaluateLicenseString(ByVal InputString As String, _
                                          ByVal ThisVersion As Integer) As Integer
        'Reads each License from a single String by splitting it
        'LicStringVersion:LicMode:Start:End:UID1:UID2:...#1:ShortName:Long Name#2:...
        Dim Lines As String()
        Dim LicValues() As String
        Dim ToolValues() As String

        Dim Index As Integer
        Dim ReturnValue As Integer = 0
        Dim LicError As Boolean
        Dim FieldStart As Integer

        ' Reset first, so a string that fails to parse leaves the licenses invalid.
        ValidLicenses = False
        LicenseCount = 0

        Try
            'first, split by recode delimiter #
            'the first Result ist the ToolDataString
            'the remaining Results hold index and names of each licensed tool
            Lines = InputString.Split("#")

            'then Split by element delimiter :
            LicValues = Lines(0).Split(":")

            ' One slot per UID field, that is, fields after the four header fields.
            ReDim Licenses(LicValues.Length - 4 - 1) 'minus 4 for [LicenseVersion:Form:Start:End]; minus 1 for .net base shift

            FieldStart = 1
            LicError = False
            ' A non-numeric version field throws here, and the outer Catch turns it into LicError.
            LicenseFileVersion = LicValues(0) 'Alle Lizenzen in dem String sollten die gleiche Version haben
            LicenseForm = LicValues(1)

            LicenseDatumVon = CompactDateToDate(LicValues(2))
            LicenseDatumBis = CompactDateToDate(LicValues(3))

            ' Version 0 returns 0 after the header fields are stored but before any tool is read.
            If (ThisVersion = 0) Then
                'no data for this codeversion
                LicenseVersion = 0
                LicenseFileVersion = 0
                ReturnValue = 0
                ValidLicenses = False
                Return ReturnValue
            End If

            ' The string's version must be at least the running version; licenses then take
            ' ThisVersion, not the file version.
            If (LicenseFileVersion >= ThisVersion) Then
                LicenseVersion = ThisVersion
            Else ' Version mismatch
                LicenseVersion = 0
                ReturnValue = 0
                ValidLicenses = False
                Return ReturnValue
            End If

            ' Trace "3:Normal:0:0:k1:0:k3#1:A:Alpha#3:C:Gamma" with ThisVersion 3: three slots;
            ' index 4 takes record "1:A:Alpha" into slot 0, index 5 is "0" and skipped, index 6
            ' takes "3:C:Gamma" into slot 2, so the result is 2.
            For Index = 4 To LicValues.GetUpperBound(0) 'skip VersionNr, form, start, end
                ' A UID of "0" marks an unlicensed tool and uses no "#" record, so records follow
                ' the non-zero UIDs in order.
                If Not LicValues(Index) = "0" Then
                    Try
                        ToolValues = Lines(FieldStart).Split(":")
                        ' The record's number must equal the UID's position (Index - 3); on a
                        ' mismatch the slot is still filled but not counted, and LicError makes
                        ' the whole result 0.
                        If (Index - 3) = CInt(ToolValues(0)) Then
                            Licenses(Index - 4).LicIndex = CInt(ToolValues(0))
                            LicenseCount = LicenseCount + 1
                        Else
                            LicError = True
                        End If
                        Licenses(Index - 4).LicUID = LicValues(Index)
                        Licenses(Index - 4).LicVersion = LicenseVersion
                        Licenses(Index - 4).LicShortName = ToolValues(1)
                        Licenses(Index - 4).LicName = ToolValues(2)
                        FieldStart = FieldStart + 1
                    Catch ex As Exception
                        LicError = True
                    End Try
                End If
            Next
        Catch ex As Exception
            LicError = True
        End Try

        ' On any error the count is discarded and 0 returned, though Licenses keeps what was
        ' filled.
        If (LicError) Then
            ValidLicenses = False
            ReturnValue = 0
        Else
            ValidLicenses = True
            ReturnValue = LicenseCount
        End If
        Return ReturnValue
    End Function


    Public Function TestLicense1(ByVal ToolIndex As Integer, ByVal ToolVersion As Integer, _
                                 ByVal ToolID As String, _
                                 ByVal TestDate As Date) As LicenseStatus
        'Tests a single license, returns status of license as LicenseStatus

        Dim ReturnStatus As LicenseStatus = LicenseStatus.LicenseNotFound

        ' Checks run in order: validity, index range, stored UID, key match, version, then form
        ' and dates.
        If Not ValidLicenses Then
            'just return not found
        ElseIf (ToolIndex >= 1) And (ToolIndex <= Licenses.Length) Then
            If (Licenses(ToolIndex - 1).LicUID IsNot Nothing) Then
                ' Keys compare without regard to letter case.
                If (ToolID.ToLower = Licenses(ToolIndex - 1).LicUID.ToLower) Then
                    ' The tool may ask for the licensed version or any lower one.
                    If (ToolVersion <= Licenses(ToolIndex - 1).LicVersion) Then
                        If (LicenseForm = LIC_FORM_DEMO) Then
                            Try
                                ' Adding one day to the end date lets any time on the end day
                                ' pass, so both the start and end days are inside the window.
                                If ((TestDate >= LicenseDatumVon) And _
                                    (TestDate < LicenseDatumBis.AddDays(1))) Then
                                    ReturnStatus = LicenseStatus.LicenseOK
                                Else
                                    ReturnStatus = LicenseStatus.LicenseDateFail
                                End If
                            Catch ex As Exception

                            End Try
                        ElseIf LicenseForm = LIC_FORM_NORMAL Then
                            'unbegrenzte Lizenz
                            ReturnStatus = LicenseStatus.LicenseOK
                        End If
                    Else
                        ReturnStatus = LicenseStatus.LicenseVersionFail
                    End If
                Else
                    ' A key that differs from the stored UID, like an empty slot below, gives
                    ' LicenseInvalid.
                    ReturnStatus = LicenseStatus.LicenseInvalid
                End If
            Else ' License - nur Abbruch
                ReturnStatus = LicenseStatus.LicenseInvalid
            End If
        Else
            ' ToolIndex below 1 or past the array end gives LicenseNoTool.
            ReturnStatus = LicenseStatus.LicenseNoTool
        End If

        Return ReturnStatus
    End Function


    Public Function TestLicense(ByVal ToolIndex As Integer, ByVal ToolVersion As Integer, _
                                 ByVal ToolID As String, _
                                 ByVal TestDate As Date) As Boolean
        'wrapper for TestLicense1 to return Boolean

        Dim Status As LicenseStatus = TestLicense1(ToolIndex, ToolVersion, ToolID, TestDate)

        TestLicense = (Status = LicenseStatus.LicenseOK)
    End Function

    ''' <summary>
    ''' Each named license is tested with ThisVersion as the tool's version and the current time as
    ''' the test date.
    ''' </summary>
    Public Sub SetToolLicenses(ByVal TheTools As VALRETIATools, _
                               ByVal ThisVersion As Integer)
        'set licences to the tools in toolcollection

        If Licenses Is Nothing Then
            Exit Sub
        End If

        Dim Index As Integer
        Dim IndexV As Integer
        Dim ToolIndex As Integer
        Dim ToolKey As String

        For Index = 0 To Licenses.Length - 1
            If Not Licenses(Index).LicName = "" Then
                ToolIndex = Licenses(Index).LicIndex
                ' Tools is keyed by tool index; IndexOfKey gives -1 for a licensed tool not in the
                ' collection, which is then skipped.
                IndexV = TheTools.Tools.IndexOfKey(ToolIndex)
                If IndexV >= 0 Then
                    ' The key comes from ToolInfo when set, otherwise from ToolInfoObject; a
                    ' failing lookup there gives an empty key.
                    If TheTools.Tools.Values(IndexV).ToolInfo Is Nothing Then
                        Try
                            ToolKey = TheTools.Tools.Values(IndexV).ToolInfoObject.GetToolKey()
                        Catch ex As Exception
                            ToolKey = ""
                        End Try
                    Else
                        ToolKey = TheTools.Tools.Values(IndexV).ToolInfo.GetToolKey()
                    End If
                    TheTools.Tools.Values(IndexV).Licensed = TestLicense1(ToolIndex, ThisVersion, ToolKey, Now)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Returns how many tool entries were read; LicenseVersion is set first because ReadLicense
    ''' builds its registry path from it.
    ''' </summary>
    Public Function ReadAllLicenses(ByVal ThisVersion As Integer) As Integer
        'Reads Licences for all tools for version Version

        Dim Index As Integer

        ValidLicenses = False
        LicenseVersion = ThisVersion
        LicenseFileVersion = 0
        LicenseCount = 0
        Dim RegString As String
        Dim ToolIndex As Integer

        ' Version 0 returns 0 and leaves Licenses as it was.
        If (ThisVersion = 0) Then
            'no data for this codeversion
        Else
            RegString = REG_KEY_LIC_BASE & _
                        ThisVersion.ToString()


            Reg.InitConfigMode(ConfigFile.ConfigMode.ConfigModeRegistry, "LocalMachine")

            LicenseForm = Reg.GetConfigString(RegString, REG_MODE, "")

            Index = 0
            ' An empty mode value means no license data for this version; Licenses drops to one
            ' empty slot.
            If (LicenseForm = "") Then
                'no valid license info in registry
                ReDim Licenses(0)
                LicenseVersion = 0
                LicenseForm = LIC_FORM_UNKNOWN
                LicenseDatumVon = #1/1/1800#
                LicenseDatumBis = #1/1/1800#
            Else
                Try
                    ReDim Licenses(0)
                    ' A missing or non-numeric ToolCount throws and ends reading with 0 returned
                    ' and ValidLicenses False.
                    LicenseCount = CInt(Reg.GetConfigString(RegString, REG_TOOL_COUNT, ""))
                    LicenseDatumVon = CompactDateToDate(Reg.GetConfigString(RegString, REG_TEST_START, ""))
                    LicenseDatumBis = CompactDateToDate(Reg.GetConfigString(RegString, REG_TEST_END, ""))

                    ToolIndex = 1
                    ' The body runs at least once, so tool 01 is tried even with a count of 0;
                    ' e.g. count 2 with entries 01 and 05 reads indexes 1 to 5 and stops at 2.
                    Do
                        If ReadLicense(ToolIndex) Then
                            Index = Index + 1
                            ValidLicenses = True
                        End If
                        ToolIndex = ToolIndex + 1
                    Loop Until (ToolIndex > 99) Or (Index >= LicenseCount)

                Catch ex As Exception

                End Try
            End If
        End If
        ReadAllLicenses = Index
    End Function

    ''' <summary>
    ''' Adds one tool's license into slot ToolIndex-1, growing the array as needed but never
    ''' shrinking it; a tool with no stored key returns False and leaves the array alone.
    ''' </summary>
    Public Function ReadLicense(ByVal ToolIndex As Integer) As Boolean
        'Liest additiv ein License aus Regstry
        Dim LicData As String
        Dim LicUID As String = ""
        Dim LicVersion As Integer = 0
        Dim FromDate As String = ""
        Dim ToDate As String = ""

        Dim RegString As String
        Dim ReturnValue As Boolean = False

        Reg.InitConfigMode(ConfigFile.ConfigMode.ConfigModeRegistry, "LocalMachine")

        If Licenses Is Nothing Then
            ReDim Licenses(0)
        End If
        Try
            RegString = REG_KEY_LIC_BASE & _
                        LicenseVersion.ToString() & _
                        REG_KEY_LIC & _
                        Format(ToolIndex, "00")
            ' Licensedaten Lesen
            LicData = Reg.GetConfigString(RegString, REG_TOOL_KEY, "")
            If Not LicData = "" Then
                ' ReDim Preserve keeps earlier slots; e.g. reading tool 5 into a one-slot array
                ' makes five slots.
                If (ToolIndex) > Licenses.Length Then
                    ReDim Preserve Licenses(ToolIndex - 1)
                End If
                ' The dates packed into the key are not used here; the shared window comes from
                ' the version's start and end values.
                SplitKey(DecryptText(LicData), LicUID, LicVersion, FromDate, ToDate)
                With Licenses(ToolIndex - 1)
                    .LicUID = LicUID
                    .LicVersion = LicVersion
                    .LicIndex = ToolIndex
                    .LicShortName = Reg.GetConfigString(RegString, REG_TOOL_SHORT_NAME, "")
                    .LicName = Reg.GetConfigString(RegString, REG_TOOL_NAME, "")
                End With
                ReturnValue = True
            End If
        Catch ex As Exception

        End Try

        ReadLicense = ReturnValue
    End Function

    ''' <summary>
    ''' Mode and count are cleared and the Lic subkey deleted before any tool is written, and the
    ''' mode is restored last; if a step fails in between, the stored mode stays empty, which
    ''' ReadAllLicenses reads as no license data.
    ''' </summary>
    Friend Function SaveAllLicenses() As Boolean
        'saves all licences to active codeversion and current license mode
        Dim RegString As String
        Dim ReturnValue As Boolean = False
        Dim LicIndex As Integer
        If Not LicenseVersion = 0 Then
            RegString = REG_KEY_LIC_BASE & _
                        LicenseVersion
            ReturnValue = Reg.InitConfigMode(ConfigFile.ConfigMode.ConfigModeRegistry, "LocalMachine")
            If Not ReturnValue Then
                Exit Function
            End If
            ReturnValue = Reg.SetConfigString(RegString, REG_MODE, "")
            If Not ReturnValue Then
                Exit Function
            End If
            ReturnValue = Reg.SetConfigString(RegString, REG_TOOL_COUNT, "0")
            ReturnValue = Reg.DeleteConfig(RegString, "Lic")

            ' Slots whose UID is Nothing count as empty in this comparison and are not written.
            For LicIndex = 1 To Licenses.Length
                If Not Licenses(LicIndex - 1).LicUID = "" Then
                    'only save valid licences
                    ReturnValue = SaveLicense(LicIndex)
                    If Not ReturnValue Then
                        Exit For
                    End If
                End If
            Next
            ReturnValue = Reg.SetConfigString(RegString, REG_MODE, LicenseForm)
            Reg.SetConfigString(RegString, REG_TOOL_COUNT, LicenseCount.ToString())
            Reg.SetConfigString(RegString, REG_TEST_START, DateToCompactDate(LicenseDatumVon))
            Reg.SetConfigString(RegString, REG_TEST_END, DateToCompactDate(LicenseDatumBis))
        End If


        SaveAllLicenses = ReturnValue
    End Function

    ''' <summary>
    ''' Writes one tool under the version key plus "\Lic\" and the two-digit index, e.g. "\Lic\05"
    ''' for tool 5; nothing is written unless ValidLicenses is set and the slot has a UID.
    ''' </summary>
    Friend Function SaveLicense(ByVal ToolIndex As Integer) As Boolean
        Dim RegString As String
        Dim LicData As String
        Dim ReturnValue As Boolean

        If (ValidLicenses) And (Not (Licenses(ToolIndex - 1).LicUID = "")) Then
            ReturnValue = Reg.InitConfigMode(ConfigFile.ConfigMode.ConfigModeRegistry, "LocalMachine")

            RegString = REG_KEY_LIC_BASE & _
                        LicenseVersion & _
                        REG_KEY_LIC & _
                        Format(ToolIndex, "00")
            ReturnValue = Reg.SetConfigString(RegString, REG_TOOL_SHORT_NAME, Licenses(ToolIndex - 1).LicShortName)
            If Not ReturnValue Then
                Exit Function
            End If
            ReturnValue = Reg.SetConfigString(RegString, REG_TOOL_NAME, Licenses(ToolIndex - 1).LicName)
            ' The stored key carries the shared start and end dates, not per-tool ones.
            LicData = CombineKey(Licenses(ToolIndex - 1).LicUID, _
                                 Licenses(ToolIndex - 1).LicVersion, _
                                 DateToCompactDate(LicenseDatumVon), _
                                 DateToCompactDate(LicenseDatumBis))
            ReturnValue = Reg.SetConfigString(RegString, REG_TOOL_KEY, CryptText(LicData))
        End If
        SaveLicense = ReturnValue
    End Function

    ''' <summary>
    ''' Joins fields with ":", e.g. UID "k1" and version 3 give "k1:3:" followed by the two
    ''' eight-digit dates; SplitKey reverses this.
    ''' </summary>
    Private Function CombineKey(ByVal UID As String, _
                                ByVal Version As Integer, _
                                ByVal FromDate As String, _
                                ByVal ToDate As String) As String
        Dim ReturnValue As String

        ReturnValue = UID & ":" & _
                      Version.ToString() & ":" &
                        FromDate & ":" & ToDate

        CombineKey = ReturnValue
    End Function

    ''' <summary>
    ''' Fills the outputs in order; a key with fewer than four fields returns False after the fields
    ''' it did have were set.
    ''' </summary>
    Private Function SplitKey(ByVal Key As String, _
                              ByRef UID As String, _
                              ByRef Version As Integer, _
                              ByRef FromDate As String, _
                              ByRef ToDate As String) As Boolean
        Dim Values() As String

        Values = Key.Split(":")
        Try
            UID = Values(0)
            Version = CInt(Values(1))
            FromDate = Values(2)
            ToDate = Values(3)
            SplitKey = True
        Catch ex As Exception
            SplitKey = False
        End Try
    End Function

    ''' <summary>
    ''' Reorders yyyymmdd into dd.MM.yyyy and parses it with German culture; "0", strings of six
    ''' characters or fewer and unparsable dates all give the far-past date.
    ''' </summary>
    Private Function CompactDateToDate(ByVal DateIn As String) As Date
        'converts a 8 char compacted date to date part (yyyymmdd) to a vb-date
        If (DateIn = "0") Then
            Return #1/1/1800#
        End If

        Dim LocalCultureInfo As New System.Globalization.CultureInfo("de-DE", True)
        Dim DateString As String

        If DateIn.Length > 6 Then
            DateString = DateIn.Substring(6, 2) & "." & _
                         DateIn.Substring(4, 2) & "." & _
                         DateIn.Substring(0, 4)
        Else
            DateString = "01.01.1800"
        End If
        Try
            CompactDateToDate = Date.Parse(DateString, _
                LocalCultureInfo, System.Globalization.DateTimeStyles.NoCurrentDateDefault)

        Catch ex As Exception
            CompactDateToDate = #1/1/1800#
        End Try

    End Function

    ''' <summary>
    ''' Inverse of CompactDateToDate: year, month and day as four, two and two digits.
    ''' </summary>
    Private Function DateToCompactDate(ByVal DateIn As Date) As String
        'converts a vb-date to an 8 char String Date-Part(yyyymmdd)
        DateToCompactDate = Format(DateIn, "yyyy") & _
            Format(DateIn, "MM") & _
            Format(DateIn, "dd")
    End Function
End Class
