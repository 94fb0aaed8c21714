''' <summary>
''' Wraps the SolidEdgeTCE interface of the SolidEdgeFramework_VALRETIA application to find the
''' connection state, look up document IDs and dataset names, and fetch the files of an item's
''' newest revision into the local cache. GetTCState must run first, because it sets the
''' module-level _TCMode and CachePath. The lookup and load functions do nothing unless _TCMode is
''' UserLoggedIn, and they build their result paths from CachePath. _GetDatasetNamesOfLastRevision
''' finds the newest revision by using RevNumbers to generate revision IDs from a format pattern and
''' probing the server one ID at a time. IxfInfo separately reads item and revision details from a
''' .ixf XML file beside a document. Errors are caught and turned into empty or Nothing results
''' rather than passed on.
''' </summary>
Module SE_Teamcenter

    ''' <summary>
    ''' The shown code tests these values only for equality. The load and lookup functions act only
    ''' when the state is UserLoggedIn.
    ''' </summary>
    Public Enum TCMode
        NoTeamcenter = 0 ' Initial state indicating TeamCenter mode has not been determined
        TeamcenterOff = 1 ' Teamcenter is installed but not active (UI is not in Teamcenter mode)
        TeamcenterOn = 2 ' Teamcenter is in teamcenter mode
        UserLoggedIn = 3 ' Teamcenter is in teamcenter mode and a user is logged in
    End Enum

    ''' <summary>
    ''' Each constant is a distinct power of two, so several can be combined with Or into one
    ''' options value. Of these, LoadDatasetOfLastRevisionToCache passes DoNotShowUnableToExportDlg
    ''' on its own.
    ''' </summary>
    Private Const COImplicit As Integer = 1
    Private Const DoNotShowUnableToExportDlg As Integer = 2
    Private Const DoNotContinue As Integer = 4
    Private Const RevisionReplace As Integer = 8
    Private Const DoNotExpandAllGRMs As Integer = 16
    Private Const DownloadOnlyNon3dlinks As Integer = 32

    ''' <summary>
    ''' GetTCState clears this path and then fills it, and only while a user is logged in. The load
    ''' functions append a file name to it, so a stale or empty value gives a wrong or rooted path.
    ''' </summary>
    Public CachePath As String = ""

    ''' <summary>
    ''' This is the state recorded by the last GetTCState call. Until GetTCState has run, it stays
    ''' NoTeamcenter and every gated function returns an empty result.
    ''' </summary>
    Dim _TCMode As TCMode = TCMode.NoTeamcenter

    ''' <summary>
    ''' Resets the state first, then raises it step by step. Because any exception is swallowed, the
    ''' result is whatever level was reached before the failure. For example, if reading
    ''' oApp.SolidEdgeTCE throws, the result stays NoTeamcenter.
    ''' </summary>
    Friend Function GetTCState(ByVal oApp As SolidEdgeFramework_VALRETIA.Application) As TCMode

        Dim oTC As SolidEdgeFramework_VALRETIA.SolidEdgeTCE = Nothing
        Dim tcActive As Boolean
        _TCMode = TCMode.NoTeamcenter

        Try
            ' Cleared on every call so that a path from an earlier session cannot make the user
            ' look logged in.
            CachePath = ""
            oTC = oApp.SolidEdgeTCE
            oTC.GetTeamCenterMode(tcActive)
            If tcActive = True Then
                _TCMode = TCMode.TeamcenterOn
                ' TC is active, but check to see if user has logged in.
                Dim oDocs As Object = oApp.Documents
                ' The login is confirmed only when at least one document is open and the cache
                ' path comes back non-empty. With no open documents, the state stays TeamcenterOn
                ' even if a user is logged in.
                If oDocs.Count > 0 Then
                    oTC.GetPDMCachePath(CachePath)
                    If CachePath <> "" Then
                        _TCMode = TCMode.UserLoggedIn
                    End If
                End If
                ToolBase.ReleaseCOM(oDocs)
            Else
                _TCMode = TCMode.TeamcenterOff
            End If
        Catch ex As System.Runtime.InteropServices.COMException

        Catch ex As System.Exception

        Finally
            ' The return value is assigned in Finally, so it is set even on the swallowed error
            ' paths, before oTC is handed to ToolBase.ReleaseCOM.
            GetTCState = _TCMode
            ToolBase.ReleaseCOM(oTC)
        End Try

    End Function

    ''' <summary>
    ''' The outputs are cleared before the call, so a Nothing oTC or a failed lookup leaves both
    ''' ItemID and RevID empty. oTC is passed ByRef but is not reassigned here.
    ''' </summary>
    Friend Sub GetDocumentID(ByRef oTC As SolidEdgeFramework_VALRETIA.SolidEdgeTCE, ByVal FilePath As String, ByRef ItemID As String, ByRef RevID As String)
        ItemID = ""
        RevID = ""
        Try
            If oTC IsNot Nothing Then
                oTC.GetDocumentUID(FilePath, ItemID, RevID)
            End If
        Catch ex As System.Exception
            ' not found
        End Try
    End Sub

    ''' <summary>
    ''' The output is cleared first, so a Nothing oTC or a failed call yields an empty DatasetName.
    ''' </summary>
    Friend Sub GetDatasetNameFromFilename(ByRef oTC As SolidEdgeFramework_VALRETIA.SolidEdgeTCE, ByVal FilePath As String, ByRef DatasetName As String)
        ' TCE is not correctly implemented
        DatasetName = ""
        Try
            If oTC IsNot Nothing Then
                oTC.GetDatasetNameFromCookie(FilePath, DatasetName) ' works once file is open
            End If
        Catch ex As System.Exception
            ' not found
        End Try
    End Sub

    ''' <summary>
    ''' Returns Nothing when no user is logged in or on any error. In the not-logged-in case
    ''' FoundRevID is not touched and keeps the caller's value. The result list holds lower-cased
    ''' file names.
    ''' </summary>
    Friend Function GetDatasetNamesOfLastRevision(ByVal oApp As SolidEdgeFramework_VALRETIA.Application, ByVal ItemID As String, ByVal RevFormat As String, ByVal RevSeparator As String, ByRef FoundRevID As String) As ArrayList
        Dim oTC As SolidEdgeFramework_VALRETIA.SolidEdgeTCE = Nothing

        GetDatasetNamesOfLastRevision = Nothing
        If _TCMode = TCMode.UserLoggedIn Then
            Try
                ' TC is active, user is logged in
                oTC = oApp.SolidEdgeTCE
                GetDatasetNamesOfLastRevision = _GetDatasetNamesOfLastRevision(oTC, ItemID, RevFormat, RevSeparator, FoundRevID)
            Catch ex As System.Exception

            Finally
                ToolBase.ReleaseCOM(oTC)
            End Try
        End If
    End Function

    ''' <summary>
    ''' The result is the cache path of Filename, or empty. The match is made on Filename.ToLower
    ''' because the listing is lower-cased, while the checkout and the returned path use Filename as
    ''' given. For example, "Part1.PAR" matches a listed "part1.par".
    ''' </summary>
    Friend Function LoadDatasetOfLastRevisionToCacheSE(ByVal oApp As SolidEdgeFramework_VALRETIA.Application, ByVal ItemID As String, ByVal RevFormat As String, ByVal RevSeparator As String, ByVal Filename As String, ByRef FoundRevision As String) As String
        Dim oTC As SolidEdgeFramework_VALRETIA.SolidEdgeTCE = Nothing
        Dim DSList As ArrayList = Nothing
        Dim RevOfLast As String = ""
        Dim DatasetPathName As String = ""

        FoundRevision = ""

        If _TCMode = TCMode.UserLoggedIn Then
            Try
                ' TC is active, user is logged in
                oTC = oApp.SolidEdgeTCE
                ' If the listing fails, DSList is Nothing and the Contains call throws. The Catch
                ' then leaves DatasetPathName empty and FoundRevision empty.
                DSList = _GetDatasetNamesOfLastRevision(oTC, ItemID, RevFormat, RevSeparator, RevOfLast)
                If DSList.Contains(Filename.ToLower) Then
                    ' FoundRevision is set before the checkout, so it can hold a revision even
                    ' when the returned path is empty because the checkout threw.
                    FoundRevision = RevOfLast
                    ' Open in tccache
                    oTC.CheckOutDocumentsFromTeamCenterServer(ItemID, RevOfLast, True, Filename, CType(0, SolidEdgeFramework_VALRETIA.DocumentDownloadLevel))
                    ' The path is set after the download call, so it is not returned if that call
                    ' throws. An empty result means the file is not in the latest revision, the
                    ' download failed or the user is not logged in.
                    DatasetPathName = CachePath & "\" & Filename
                End If

            Catch ex As System.Exception

            Finally
                ToolBase.ReleaseCOM(oTC)
            End Try
        End If

        Return DatasetPathName
    End Function

    ''' <summary>
    ''' This does the same as LoadDatasetOfLastRevisionToCacheSE, but it fetches the file through
    ''' DownladDocumentsFromServerWithOptions instead of a checkout.
    ''' </summary>
    Friend Function LoadDatasetOfLastRevisionToCache(ByVal oApp As SolidEdgeFramework_VALRETIA.Application, ByVal ItemID As String, ByVal RevFormat As String, ByVal RevSeparator As String, ByVal Filename As String, ByRef FoundRevision As String) As String
        Dim oTC As SolidEdgeFramework_VALRETIA.SolidEdgeTCE = Nothing
        Dim DSList As ArrayList = Nothing
        Dim RevOfLast As String = ""
        Dim DatasetPathName As String = ""

        FoundRevision = ""

        If _TCMode = TCMode.UserLoggedIn Then
            Try
                ' TC is active, user is logged in
                oTC = oApp.SolidEdgeTCE
                DSList = _GetDatasetNamesOfLastRevision(oTC, ItemID, RevFormat, RevSeparator, RevOfLast)
                If DSList.Contains(Filename.ToLower) Then
                    FoundRevision = RevOfLast
                    ' A one-by-one object array is passed for the call's errors argument.
                    Dim errors(,) As Object = New Object(0, 0) {}
                    oTC.DownladDocumentsFromServerWithOptions(ItemID, RevOfLast, Filename, DoNotShowUnableToExportDlg, "", True, False, 0, errors)
                    ' As in LoadDatasetOfLastRevisionToCacheSE, the path is set after the
                    ' download and is built from the CachePath that GetTCState filled.
                    DatasetPathName = CachePath & "\" & Filename
                End If
            Catch ex As System.Exception

            Finally
                ToolBase.ReleaseCOM(oTC)
            End Try
        End If

        Return DatasetPathName
    End Function

    ''' <summary>
    ''' Returns the lower-cased file names of the newest revision found, and sets FoundRevID to that
    ''' revision. It returns Nothing on any exception, in which case FoundRevID is set only if the
    ''' failure came after the probing loop.
    ''' </summary>
    Private Function _GetDatasetNamesOfLastRevision(ByVal oTC As SolidEdgeFramework_VALRETIA.SolidEdgeTCE, ByVal ItemID As String, ByVal RevFormat As String, ByVal RevSeparator As String, ByRef FoundRevID As String) As ArrayList
        Dim count As Long
        Dim files As Object = Nothing
        Dim RevLatest As String = ""
        Dim TestRevID As String = ""

        Dim revisions As New RevNumbers

        Try
            _GetDatasetNamesOfLastRevision = Nothing
            ' Setting Pattern already runs Init, and the explicit Init call resets the counters
            ' again. Either way, probing starts from the pattern's first revision.
            revisions.Pattern = RevFormat
            revisions.RevPatternSep = RevSeparator
            revisions.Init()
            ' Revisions are probed in order from the pattern's first value, and the loop stops at
            ' the first one with no files. A gap in the numbering therefore hides every later
            ' revision. Running past the pattern's last value throws OverflowException, which ends
            ' the probing after the last value.
            Do
                oTC.GetListOfFilesFromTeamcenterServer(ItemID, revisions.Revision, files, count)
                ' RevLatest advances only on revisions that have files. If even the first revision
                ' has none, RevLatest stays empty and the final listing is requested with an empty
                ' revision.
                If count > 0 Then
                    RevLatest = revisions.Revision
                End If
                ' Cleared so that each probe receives a fresh array from the server call.
                files = Nothing
                Try
                    revisions.NextRev()
                Catch ex As OverflowException
                    Exit Do
                End Try
            Loop While count <> 0

            FoundRevID = RevLatest
            ' The newest revision is listed again because files was cleared after each probe.
            oTC.GetListOfFilesFromTeamcenterServer(ItemID, FoundRevID, files, count)
            Dim listFiles As ArrayList
            listFiles = New ArrayList
            ' Each entry is lower-cased so that callers can match file names without regard to
            ' case.
            For Each value As Object In files
                listFiles.Add(value.ToString.ToLower)
            Next
            _GetDatasetNamesOfLastRevision = listFiles
        Catch ex As System.Exception
            _GetDatasetNamesOfLastRevision = Nothing
        End Try

    End Function

    ''' <summary>
    ''' Maps a zero-based count to a revision string. For "A", 0 gives "A" and 25 gives "Z", and
    ''' from 26 on two letters are used: 26 gives "AA", and 27 gives "A" and then Chr(65+1) "B", so
    ''' "AB". For "NN", 4 gives "04", and for "1NN", 4 gives "05". Any other format gives the plain
    ''' number, so 7 gives "7".
    ''' </summary>
    Private Function GenRevId(ByVal RevCount As Integer, ByVal RevFormat As String) As String
        Dim revStr As String = ""
        Dim rev As String = ""
        Dim tempChar As Char

        GenRevId = ""

        If RevFormat = "A" Then
            If RevCount < 26 Then
                tempChar = Chr(Asc("A") + RevCount)
                rev = tempChar.ToString
            Else
                tempChar = Chr(Asc("A") + (RevCount \ 26) - 1)
                rev = tempChar.ToString & Chr(Asc("A") + (RevCount Mod 26)).ToString
            End If
        ElseIf RevFormat = "NN" Then
            rev = Format(RevCount, "00")
        ElseIf RevFormat = "1NN" Then
            rev = Format(RevCount + 1, "00")
        Else
            rev = Format(RevCount, "#0")
        End If
        GenRevId = rev
    End Function

    ''' <summary>
    ''' Generates successive revision IDs from a pattern such as "A", "NN" or "A.1N". Each part of
    ''' the pattern keeps its own counter, the part after the dot counts fastest, and NextRev throws
    ''' OverflowException past the last value. Pattern must be set before Init, NextRev or Revision
    ''' are used.
    ''' </summary>
    Friend Class RevNumbers
        Dim _Pattern As String
        ''' <summary>
        ''' This is the fast counter. When the pattern has two parts, the _RevPattern1 fields
        ''' describe the part after the dot.
        ''' </summary>
        Dim _Counter1 As Integer
        Dim _RevPattern1 As String = "0"
        Dim _RevPattern1Start As Integer = 0
        ''' <summary>
        ''' This is true only when the pattern has exactly two recognised parts, and _Counter2 then
        ''' drives the leading part.
        ''' </summary>
        Dim _UseSecondCounter As Boolean
        Dim _Counter2 As Integer
        Dim _RevPattern2 As String = ""
        Dim _RevPattern2Start As Integer = 0
        Dim _RevPatternSep As String

        Public Sub New()
            RevPatternSep = ""
        End Sub

        Property Pattern() As String
            Get
                Return _Pattern
            End Get
            Set(ByVal value As String)
                _Pattern = value
                Init()
            End Set
        End Property

        Property RevPatternSep() As String
            Get
                Return _RevPatternSep
            End Get
            Set(ByVal value As String)
                _RevPatternSep = value
            End Set
        End Property

        ''' <summary>
        ''' Formats the slow counter, then the separator, then the fast counter. For "A.1N" with
        ''' separator "-", the counters 0 and 1 give "A-1". For "AA", a counter of 26 gives "AA" and
        ''' 701 gives "ZZ", because 701 \ 26 - 1 is 25 and 701 Mod 26 is 25. Numeric parts use VB
        ''' Format, so a counter of 5 with "00" gives "05".
        ''' </summary>
        ReadOnly Property Revision() As String
            Get
                Dim revResult As String = ""

                If _UseSecondCounter Then
                    Select Case _RevPattern2
                        Case "A"
                            revResult = revResult & Chr(Asc("A") + _Counter2).ToString
                        Case "AA"
                            If _Counter2 < 26 Then
                                revResult = revResult & Chr(Asc("A") + _Counter2).ToString
                            Else
                                revResult = revResult & Chr(Asc("A") + (_Counter2 \ 26) - 1).ToString & Chr(Asc("A") + (_Counter2 Mod 26)).ToString
                            End If
                        Case Else
                            revResult = revResult & Format(_Counter2, _RevPattern2)
                    End Select
                    revResult = revResult & _RevPatternSep
                End If

                Select Case _RevPattern1
                    Case "A"
                        revResult = revResult & Chr(Asc("A") + _Counter1).ToString
                    Case "AA"
                        If _Counter1 < 26 Then
                            revResult = revResult & Chr(Asc("A") + _Counter1).ToString
                        Else
                            revResult = revResult & Chr(Asc("A") + (_Counter1 \ 26) - 1).ToString & Chr(Asc("A") + (_Counter1 Mod 26)).ToString
                        End If
                    Case Else
                        revResult = revResult & Format(_Counter1, _RevPattern1)
                End Select
                Revision = revResult
            End Get
        End Property

        Sub Init()

            Dim revSplit As String()

            ' Each call resets both counters to their start values, so calling Init after NextRev
            ' restarts the sequence.
            _UseSecondCounter = False
            revSplit = _Pattern.Split("."c)
            If revSplit.Count >= 1 Then
                _RevPattern1Start = 0
                ' "N" and "NN" count from 0 and the "1" forms count from 1. An unrecognised first
                ' part counts as single digits from 1.
                Select Case revSplit(0)
                    Case "A"
                        _RevPattern1 = "A"
                    Case "AA"
                        _RevPattern1 = "AA"
                    Case "NN"
                        _RevPattern1 = "00"
                    Case "N"
                        _RevPattern1 = "0"
                    Case "1NN"
                        _RevPattern1 = "00"
                        _RevPattern1Start = 1
                    Case "1N"
                        _RevPattern1 = "0"
                        _RevPattern1Start = 1
                    Case Else
                        _RevPattern1 = "0"
                        _RevPattern1Start = 1
                End Select
                _Counter1 = _RevPattern1Start
                ' With three or more dot-separated parts, only the first part is used and no
                ' second counter is set up.
                If revSplit.Count = 2 Then
                    ' second part of compound revision pattern
                    _RevPattern2Start = _RevPattern1Start
                    _RevPattern2 = _RevPattern1
                    _Counter2 = _Counter1
                    _UseSecondCounter = True
                    _RevPattern1Start = 0
                    Select Case revSplit(1)
                        Case "A"
                            _RevPattern1 = "A"
                        Case "AA"
                            _RevPattern1 = "AA"
                        Case "NN"
                            _RevPattern1 = "00"
                        Case "N"
                            _RevPattern1 = "0"
                        Case "1NN"
                            _RevPattern1 = "00"
                            _RevPattern1Start = 1
                        Case "1N"
                            _RevPattern1 = "0"
                            _RevPattern1Start = 1
                        ' An unrecognised second part drops the slow counter and keeps the first
                        ' part's format in the fast counter. Because the start was reset to 0
                        ' above, a "1N" first part then counts from 0 instead of 1.
                        Case Else
                            ' default from above
                            _UseSecondCounter = False
                    End Select
                    _Counter1 = _RevPattern1Start
                End If
            Else
                _RevPattern1 = "0"
                _Counter1 = 1
                _RevPattern1Start = 1
                _UseSecondCounter = False
            End If
        End Sub

        Sub NextRev()

            ' The fast counter advances. When it passes its limit, it returns to its start and
            ' carries into the slow counter, or it throws when there is no slow counter. Example
            ' for "A.1N": after "A-9", the counter reaches 10, resets to 1, and the slow counter
            ' moves to 1, giving "B-1".
            _Counter1 = _Counter1 + 1
            Select Case _RevPattern1
                Case "0"
                    If _Counter1 > 9 Then
                        If _UseSecondCounter Then
                            _Counter1 = _RevPattern1Start
                            _Counter2 = _Counter2 + 1
                        Else
                            Throw New OverflowException()
                        End If
                    End If
                Case "00"
                    If _Counter1 > 99 Then
                        If _UseSecondCounter Then
                            _Counter1 = _RevPattern1Start
                            _Counter2 = _Counter2 + 1
                        Else
                            Throw New OverflowException()
                        End If
                    End If
                Case "A"
                    If _Counter1 > 25 Then
                        If _UseSecondCounter Then
                            _Counter1 = _RevPattern1Start
                            _Counter2 = _Counter2 + 1
                        Else
                            ' The counter is clamped to the last value before throwing, so
                            ' Revision still reads "Z" afterwards. The digit cases are not
                            ' clamped, so their counter stays one past the limit, such as 10 for
                            ' "0".
                            _Counter1 = 25
                            Throw New OverflowException()
                        End If
                    End If
                Case "AA"
                    If _Counter1 > 701 Then
                        If _UseSecondCounter Then
                            _Counter1 = _RevPattern1Start
                            _Counter2 = _Counter2 + 1
                        Else
                            ' 701 is the highest counter that formats as two letters, namely "ZZ".
                            _Counter1 = 701
                            Throw New OverflowException()
                        End If
                    End If
            End Select

            ' The slow counter is checked after a carry. Passing its limit ends the sequence, with
            ' the same clamping rules as the fast counter.
            If _UseSecondCounter Then
                Select Case _RevPattern2
                    Case "0"
                        If _Counter2 > 9 Then
                            Throw New OverflowException()
                        End If
                    Case "00"
                        If _Counter2 > 99 Then
                            Throw New OverflowException()
                        End If
                    Case "A"
                        If _Counter2 > 25 Then
                            _Counter2 = 25
                            Throw New OverflowException()
                        End If
                    Case "AA"
                        If _Counter2 > 701 Then
                            _Counter2 = 701
                            Throw New OverflowException()
                        End If
                End Select
            End If
        End Sub


    End Class

    ''' <summary>
    ''' Holds item, revision and dataset details read from the XML file with the .ixf extension that
    ''' sits beside a document. Each property returns Nothing until ReadInfo has read a matching
    ''' file.
    ''' </summary>
    Friend Class IxfInfo

        Dim _ItemID As String
        Dim _ItemName As String
        Dim _ItemType As String
        Dim _ItemDesc As String
        Dim _RevisionID As String
        Dim _RevisionObjStr As String
        Dim _RevisionType As String
        Dim _RevisionDesc As String
        Dim _DSName As String
        Dim _DSDesc As String

        ReadOnly Property ItemID() As String
            Get
                Return _ItemID
            End Get
        End Property
        ReadOnly Property ItemName() As String
            Get
                Return _ItemName
            End Get
        End Property
        ReadOnly Property ItemType() As String
            Get
                Return _ItemType
            End Get
        End Property
        ReadOnly Property ItemDescription() As String
            Get
                Return _ItemDesc
            End Get
        End Property
        ReadOnly Property RevisionID() As String
            Get
                Return _RevisionID
            End Get
        End Property
        ReadOnly Property RevisionObjString() As String
            Get
                Return _RevisionObjStr
            End Get
        End Property
        ReadOnly Property RevisionType() As String
            Get
                Return _RevisionType
            End Get
        End Property
        ReadOnly Property RevisionDescription() As String
            Get
                Return _RevisionDesc
            End Get
        End Property
        ReadOnly Property DSName() As String
            Get
                Return _DSName
            End Get
        End Property
        ReadOnly Property DSDescription() As String
            Get
                Return _DSDesc
            End Get
        End Property

        ''' <summary>
        ''' SEFile is the document path, and ".ixf" is appended to it. If the root element is not
        ''' ixfInfo, nothing changes. If any expected node is missing, the NullReferenceException is
        ''' swallowed, so the fields read before it hold new values and the rest keep their earlier
        ''' ones.
        ''' </summary>
        Sub ReadInfo(ByVal SEFile As String)
            Dim xmlinfo As Xml.XmlDocument = New Xml.XmlDocument
            Dim root As System.Xml.XmlNode
            Dim iman As Xml.XmlElement

            Try
                ' The resolver is cleared so that loading does not fetch external DTDs or entities
                ' the file refers to.
                xmlinfo.XmlResolver = Nothing
                xmlinfo.Load(SEFile + ".ixf")
                root = xmlinfo.DocumentElement
                If root.Name = "ixfInfo" Then
                    iman = CType(root.SelectSingleNode("FileInfo/ImanInfo"), Xml.XmlElement)
                    _ItemID = iman.SelectSingleNode("ItemID").InnerText
                    _ItemName = iman.SelectSingleNode("ItemName").InnerText
                    _ItemDesc = iman.SelectSingleNode("ItemDesc").InnerText
                    _ItemType = iman.SelectSingleNode("ItemType").InnerText
                    _RevisionID = iman.SelectSingleNode("RevID").InnerText
                    _RevisionDesc = iman.SelectSingleNode("ItemRevDesc").InnerText
                    _RevisionType = iman.SelectSingleNode("RevType").InnerText
                    _RevisionObjStr = iman.SelectSingleNode("ItemRevObjectString").InnerText
                    _DSName = iman.SelectSingleNode("DSName").InnerText
                    _DSDesc = iman.SelectSingleNode("DSDesc").InnerText
                End If
            Catch ex As System.Exception

            End Try
        End Sub
    End Class
End Module
