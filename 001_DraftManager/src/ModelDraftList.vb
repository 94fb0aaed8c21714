Imports SolidEdgeAssembly_PBU
Imports SolidEdgeFramework_VALRETIA
Imports SolidEdgeConstants_VALRETIA
Imports System.Text
Module ModelDraftList
    'Constants needed for the ListView
    Public Const LIST_MAX_COL As Integer = 6
    ''' <summary>
    ''' LIST_MAX_COL must equal the length of ListColIndex and of the ColWidth array in
    ''' InitListView.
    ''' </summary>
    Public Const LIST_COL_ID As Integer = 0
    Public Const LIST_COL_TYPE As Integer = 1
    Public Const LIST_COL_MODEL_FILENAME As Integer = 2
    Public Const LIST_COL_DRAFTNAME As Integer = 3
    Public Const LIST_COL_DRAFT_FILENAME As Integer = 4
    Public Const LIST_COL_ITEMNAME As Integer = 5
    ''' <summary>
    ''' Maps each LIST_COL_* constant to its display column, giving the display order ID, item name,
    ''' type, model file, draft name, draft file. Rows store a value at ListColIndex(L), and headers
    ''' find the inverse with Array.IndexOf. It must stay a permutation of 0 to LIST_MAX_COL - 1.
    ''' </summary>
    Friend ListColIndex() As Integer = {LIST_COL_ID, LIST_COL_MODEL_FILENAME, LIST_COL_DRAFTNAME, LIST_COL_DRAFT_FILENAME, LIST_COL_ITEMNAME, LIST_COL_TYPE}

    ' sorted list of all items in the model
    Private OccList As SortedList(Of String, ItemInfo)
    ' sorted list of all related drawing file information
    Private DftList As SortedList(Of String, ItemFileInfo)
    ' sorted list of all related pdf information
    Private PdfList As SortedList(Of String, ItemFileInfo)
    Private TypeFilter() As String
    Private HideTypeInList() As Boolean
    Private Enum TraverseFunction
        FillLists
        ShowParts
        HideParts
    End Enum
    'Data class storing all information found for this Item
    Friend Class ItemInfo
        ''' <summary>
        ''' AsmLevel is the depth at which the file was first read, 0 for the top document.
        ''' </summary>
        Public AsmLevel As Integer
        Public ItemID As String
        Public RevID As String
        Public ItemType As String
        Public ItemName As String
        Public RevisionObjInfo As String
        Public RevisionType As String
        Public FullOccFileName As String
        Public OccFileName As String
        Public DatasetName As String
        Public HasDraft As Boolean
        Public IsAssembly As Boolean
    End Class
    'Data class storing all information found for this files
    Friend Class ItemFileInfo
        ''' <summary>
        ''' One entry per draft or pdf file of an item revision, keyed by "ItemID/RevID/FileName" in
        ''' DftList or PdfList.
        ''' </summary>
        Public ItemID As String
        Public RevID As String
        'Extension identifies the filetype drawing/pdf/vis/snap......
        Public Extension As String
        Public FullFileName As String
        Public FileName As String
        Public DatasetName As String
        Public IsCheckedOut As Integer
        Public InCache As Boolean
    End Class

    Friend ReadAsmLevels As Integer
    Friend CurrentDisplayedAsmLevels As Integer
    ''' <summary>
    ''' Cached files are looked up in this folder, and a draft counts as downloaded when its file
    ''' exists here.
    ''' </summary>
    Friend sCachePath As String


    Public Sub InitListView(ByVal LV As ListView, ByVal UseNLS As NLS)
        'initialize the header of the ListView
        'declare a Array as wide is as the column som are wider than others
        Dim ColWidth() As Integer = {110, 110, 110, 130, 120, 120}
        Dim ColHeaderText() As String
        Dim StRet As Integer
        ReDim ColHeaderText(ListColIndex.Length - 1)
        For Idx As Integer = 0 To ColHeaderText.Length - 1
            ColHeaderText(Idx) = UseNLS.GetNLString("Cmd1.ListCol" & Idx, StRet)
        Next

        'first initialize the width of the columns from the profile strings
        IntegerArrayFromString(ColWidth, ListColWidth)

        LV.View = View.Details
        For ColIdx As Integer = 0 To ColWidth.Length - 1
            LV.Columns.Add(New ColHeader(ColHeaderText(Array.IndexOf(ListColIndex, ColIdx)), _
                            ColWidth(ColIdx), HorizontalAlignment.Left, True))
        Next

        'this will not be reset when functiochanges are made
        If OccList Is Nothing Then
            ' The lists are created only once and survive later calls; ReadAllInfosAndList clears
            ' them before each read.
            OccList = New SortedList(Of String, ItemInfo)
        End If
        If DftList Is Nothing Then
            DftList = New SortedList(Of String, ItemFileInfo)
        End If
        If PdfList Is Nothing Then
            PdfList = New SortedList(Of String, ItemFileInfo)
        End If
    End Sub

    'does touch all items in the model and fills the ListView with the results
    'returns the number of items found
    Public Function ReadAllInfosAndList(ByVal SEAppl As SolidEdgeFramework_VALRETIA.Application, ByVal oTC As SolidEdgeTCE, _
                                        ByVal ListV As ListView, ByVal Progress As ToolStripProgressBar, _
                                        ByRef EnableFunctions As Boolean) As Integer
        Dim VisibilityChanged As Boolean
        Dim NumItems As Integer
        Dim oModel As Object = Nothing

        oModel = SEAppl.ActiveDocument
        ListV.Items.Clear()
        ' The lists are cleared before each read, since Add throws on a key that is already
        ' present.
        OccList.Clear()
        DftList.Clear()
        PdfList.Clear()

        ' set up progress bar
        Progress.Minimum = 0
        Progress.Maximum = 1
        Progress.Value = 0
        Progress.Visible = True
        EnableFunctions = False

        'drafts have no occurrence tree to traverse
        If oModel.Type = SolidEdgeConstants_VALRETIA.DocumentTypeConstants.igDraftDocument Then
            ' Assigning False stores 0, so for a draft document the lists stay empty and the
            ' ListView is not filled.
            NumItems = False
        Else
            ' traverse the occurrence tree of the active Model
            NumItems = TraverseOccurrenceTree(TraverseFunction.FillLists, _
                                           False, 0, ReadAsmLevels, oModel, Nothing, oTC, _
                                           ListV, Progress, VisibilityChanged)
            ' Later Show/Hide passes reuse the depth that was read here.
            CurrentDisplayedAsmLevels = ReadAsmLevels
        End If
        'and gather all existing TypeFilters
        'sort existing Types in the OccList
        Dim OccTypes = From k In OccList.Values Select k.ItemType Distinct
        TypeFilter = OccTypes.ToArray
        ReDim HideTypeInList(TypeFilter.Length - 1)

        'if OK fill the ListView
        If NumItems > 0 Then
            ' The download and open functions stay disabled while the model is edited in place
            ' inside another document.
            If Not oModel.InPlaceActivated Then
                EnableFunctions = True
            End If
            FillListView(ListV, Progress, False)
        End If

        ReleaseCOM(oModel)
        Progress.Visible = False
        Return NumItems
    End Function
    'this filters and sorts the elements in the OccList for display
    Public Sub FillListView(ByVal ListV As ListView, ByRef Progress As ToolStripProgressBar, ByVal DoFilter As Boolean)
        Dim DraftFound As Boolean
        Dim CompItem As ItemInfo
        Dim NewRow As ListViewItem
        Dim CmpVal As String
        Dim iSrt As Integer

        'so this is the string array necessary to add Subitems to a ListViewitem
        Dim Rowstrings(LIST_MAX_COL - 1) As String
        ' Rowstrings is reused for every row, so every column is assigned again for each item.
        ListV.Items.Clear()
        'since OccList Is SortedList we have to use an IList
        Dim OccItems = OccList.Values
        ' Each hidden type adds one more Where, and ToList fixes the result before the loop below
        ' runs.
        If DoFilter = True Then
            For ExcIdx As Integer = 0 To HideTypeInList.Count - 1
                If HideTypeInList(ExcIdx) = True Then
                    OccItems = OccItems.Where(Function(ie) ie.ItemType <> TypeFilter(ExcIdx)).ToList
                End If
            Next
        End If
        For Each Item In OccItems
            With Item
                CmpVal = .ItemID & "/" & .RevID
                'filter out the unwanted elements
                If FilterThisElement(Item) = True Then
                Else

                    Rowstrings(ListColIndex(LIST_COL_ID)) = .ItemID & "/" & .RevID
                    Rowstrings(ListColIndex(LIST_COL_ITEMNAME)) = .ItemName
                    Rowstrings(ListColIndex(LIST_COL_TYPE)) = .ItemType
                    Rowstrings(ListColIndex(LIST_COL_MODEL_FILENAME)) = .OccFileName
                    Rowstrings(ListColIndex(LIST_COL_DRAFTNAME)) = ""
                    Rowstrings(ListColIndex(LIST_COL_DRAFT_FILENAME)) = ""
                    'find the draft for this model and ad this to the string
                    DraftFound = False
                    For iSrt = 0 To DftList.Count - 1
                        ' Keys are "ItemID/RevID/FileName", so this prefix match finds every draft
                        ' of the revision and adds one row per draft. Each row is added before the
                        ' draft columns are overwritten for the next match. A model without drafts
                        ' gets a single row with empty draft columns.
                        If DftList.Keys(iSrt).StartsWith(CmpVal & "/") Then
                            DraftFound = True
                            Rowstrings(ListColIndex(LIST_COL_DRAFTNAME)) = DftList.Values(iSrt).DatasetName
                            Rowstrings(ListColIndex(LIST_COL_DRAFT_FILENAME)) = DftList.Values(iSrt).FileName
                            NewRow = ListV.Items.Add(New ListViewItem(Rowstrings))
                            If DftList.Values(iSrt).InCache = True Then
                                NewRow.BackColor = Color.LightGreen
                            End If
                        End If
                    Next
                    If DraftFound = False Then
                        NewRow = ListV.Items.Add(New ListViewItem(Rowstrings))
                    End If
                End If
            End With
        Next
        Dim ItemsCount As Integer = ListV.Items.Count
        'Sort the ListView
        ListV.BeginUpdate()
        ' Rows are wrapped to sort on column 0, the ID column. SortComparer(1) converts 1 to True,
        ' meaning ascending; 0 would sort descending. String.CompareTo compares
        ' culture-sensitively.
        Dim sortRow As ArrayList = New ArrayList()
        For i = 0 To ItemsCount - 1
            ' cast each item as a new sortWrapper and add it to our sort ArrayList
            sortRow.Add(New SortWrapper(ListV.Items.Item(i), 0))
        Next i

        ' now we have a good ole' fasioned ArryList object we can easily sort it
        ' since each item has a SortWrapper we can tell it what column to sort on.  it will be
        ' sorted in ascending order .  to change the order of the sort just flip the 1 to a 0 or
        ' visa versa
        sortRow.Sort(0, sortRow.Count, New SortWrapper.SortComparer(1))

        ' now we will clear our list and rebuild it from the sortRow ArrayList
        ListV.Items.Clear()
        ' The rows were removed from the ListView before being added back in sorted order, since a
        ' ListViewItem cannot be added while it still belongs to a list.
        For i = 0 To ItemsCount - 1
            ListV.Items.Add(CType(sortRow(i), SortWrapper).sortItem)
        Next i

        ListV.EndUpdate()
    End Sub

    Public Sub LoadAllCheckedFilesToCache(ByRef ListV As ListView, ByRef Progress As ToolStripProgressBar, ByVal oTC As SolidEdgeTCE)
        ' set up progress bar
        Progress.Minimum = 0
        ' With no drafts, Maximum is 0 and the loop does not run. Value runs from 1 to Count, so
        ' it stays within Maximum.
        Progress.Maximum = DftList.Count
        Progress.Visible = True
        For iList = 0 To DftList.Count - 1
            Progress.Value = iList + 1
            With DftList.Values(iList)
                ' Only drafts whose row is checked and which are not yet in the cache folder are
                ' checked out, at the lite download level.
                If IsDraftLineChecked(ListV, .ItemID, .RevID, .FileName) = True Then
                    If .InCache = False Then
                        oTC.CheckOutDocumentsFromTeamCenterServer(.ItemID, .RevID, True, .FileName, SolidEdgeFramework_VALRETIA.DocumentDownloadLevel.igDocumentDownloadLevel_Lite)
                        .InCache = True
                    End If
                End If
            End With
        Next
        Progress.Visible = False
    End Sub
    Public Sub OpenAllCheckedDrafts(ByVal ListV As ListView, ByRef Progress As ToolStripProgressBar, ByVal oTC As SolidEdgeTCE)
        ' set up progress bar
        Progress.Minimum = 0
        Progress.Maximum = DftList.Count
        Progress.Visible = True
        ' gDraftsToOpen is rebuilt on each call. Checked drafts are added whether or not they had
        ' to be downloaded.
        gDraftsToOpen.Clear()

        For iList = 0 To DftList.Count - 1
            Progress.Value = iList + 1
            With DftList.Values(iList)
                If IsDraftLineChecked(ListV, .ItemID, .RevID, .FileName) = True Then
                    If .InCache = False Then
                        oTC.CheckOutDocumentsFromTeamCenterServer(.ItemID, .RevID, True, .FileName, SolidEdgeFramework_VALRETIA.DocumentDownloadLevel.igDocumentDownloadLevel_Lite)
                        ' Marking InCache lets a later FillListView color the row green without
                        ' looking at the disk again.
                        .InCache = True
                    End If
                    gDraftsToOpen.Add(.FullFileName)
                End If
            End With
        Next
        Progress.Visible = False
    End Sub

    'this will hide all occurrences not marked by a CheckedListBox
    'first traverse the tree and list all occurrences with the needed infos
    Public Sub ShowAllMarkedParts(ByVal SEAppl As SolidEdgeFramework_VALRETIA.Application, ByVal ListV As ListView, ByVal Progress As ToolStripProgressBar)
        ' Any exception, including one from a non-assembly active document, ends in the empty
        ' Catch. AsmDoc is released outside the Try, so that happens in every case.
        Dim bDonotCare As Boolean
        Dim AsmDoc As AssemblyDocument = Nothing
        Try
            AsmDoc = SEAppl.ActiveDocument
            If AsmDoc.Type = SolidEdgeFramework_VALRETIA.DocumentTypeConstants.igAssemblyDocument Then
                TraverseOccurrenceTree(TraverseFunction.ShowParts, True, 0, CurrentDisplayedAsmLevels, AsmDoc, Nothing, Nothing, _
                                   ListV, Progress, bDonotCare)
            End If
        Catch ex As Exception
            'nothing to do here ??
        End Try
        ReleaseCOM(AsmDoc)
    End Sub
    Public Sub InitFilterDropDown(ByVal SplitBnt As ToolStripSplitButton, ByVal UseNLS As NLS)
        SplitBnt.DropDownItems.Clear()
        Dim ButtonMenu As ToolStripMenuItem
        Dim StRet As Integer
        ' The title entry and the "-" separator come first, so type entries start at drop-down
        ' index 2. The Tag "TF" plus the index links each entry back to TypeFilter. Highlight
        ' marks a shown type and Control a hidden one.
        SplitBnt.DropDownItems.Add(UseNLS.GetNLString("Cmd1.FilterTypes", StRet))
        SplitBnt.DropDownItems.Add("-")
        For IntIdx As Integer = 0 To TypeFilter.Length - 1
            ButtonMenu = SplitBnt.DropDownItems.Add(TypeFilter(IntIdx))
            If HideTypeInList(IntIdx) = True Then
                ButtonMenu.BackColor = SystemColors.Control
            Else
                ButtonMenu.BackColor = SystemColors.Highlight
            End If
            ButtonMenu.Tag = "TF" & IntIdx.ToString
        Next
    End Sub
    Public Function ToggleFilter(ByVal FilterName As String) As Boolean
        ' Array.IndexOf matches the name exactly and case-sensitively. The new hidden state is
        ' returned; an unknown name returns False and changes nothing.
        Dim IntIdx As Integer = Array.IndexOf(TypeFilter, FilterName)
        If IntIdx >= 0 Then
            HideTypeInList(IntIdx) = Not HideTypeInList(IntIdx)
            Return HideTypeInList(IntIdx)
        Else
            Return False
        End If
    End Function
    Public Function IntArrayToString(ByVal Arr() As Integer) As String
        ' {110, 130} gives "110,130". An empty array leaves nothing to remove, and Remove throws.
        Dim Sbr As New StringBuilder
        For Each ElemVal As Integer In Arr
            Sbr.Append(ElemVal).Append(","c)
        Next
        'remove last ','
        Return Sbr.Remove(Sbr.Length - 1, 1).ToString
    End Function
    'The function will call itself recursively
    'Tree traversal starts with an AssemblyDocument as a parameter
    'any function to be called will later operate on an occurrence
    Private Function TraverseOccurrenceTree(ByVal ExcecuteFunction As TraverseFunction, _
                                            ByVal VisitEachNode As Boolean, _
                                            ByVal Level As Integer, ByVal MaxLevel As Integer, _
                                            ByVal oModelDoc As Object, ByVal oAsmOcc As Object, ByVal oTC As Object, _
                                            ByVal ListV As ListView, _
                                            ByVal Progress As ToolStripProgressBar, _
                                            ByRef RetVisibilityChanged As Boolean) As Integer

        ' RetVisibilityChanged is only ever set to True in this function and never cleared, so
        ' callers must pass it in as False.
        Dim anAsmModel As AssemblyDocument = Nothing
        Dim isModel As Boolean = False
        Dim anOccurrence As Occurrence = Nothing
        Dim anOccurrences As Occurrences = Nothing
        Dim anAsmOccurrence As AssemblyDocument = Nothing
        Dim aSubOccurrence As SubOccurrence = Nothing
        Dim aSubOccurrences As SubOccurrences = Nothing
        Dim doIt As Boolean

        Dim SubAsmhasChanged As Boolean = False
        Dim isSubasm As Boolean
        Dim FileName As String

        Try
            Try
                ' is this an assembly document?
                If Not oModelDoc Is Nothing Then
                    ' Assigning to an AssemblyDocument throws for any other document type. The
                    ' empty Catch then leaves isModel False and anAsmModel Nothing, so a part
                    ' document passed at the top is recorded but not descended into.
                    anAsmModel = oModelDoc
                    isModel = True
                Else
                    isModel = Not oAsmOcc Is Nothing
                End If
            Catch ex As Exception
            End Try

            If ExcecuteFunction = TraverseFunction.FillLists Then
                If Not anAsmModel Is Nothing Then
                    FileName = anAsmModel.FullName
                Else
                    FileName = oModelDoc.FullName
                End If
                ' OccList keys are lower-cased full paths, so paths that differ only in case count
                ' as the same file.
                If OccList.ContainsKey(FileName.ToLower) = False Then
                    'look if the the FileName retrieved is already in the Collection
                    FileToLists(Level, FileName, isModel, oTC, sCachePath)
                End If
            End If
            'HANDLE the ASSEMBLY Document FIRST
            If Not oModelDoc Is Nothing Then
                If isModel = True Then
                    ' increment level counter for sub assembly
                    Level = Level + 1
                    ' Level is raised before this test. With MaxLevel 2, the top assembly's
                    ' occurrences are at level 1, the contents of its subassemblies at level 2,
                    ' and nothing deeper is visited. MaxLevel 0 means no depth limit.
                    If (MaxLevel > 0 And Level <= MaxLevel) Or (MaxLevel = 0) Then
                        ' get the occurrences collection from the Assembly-Document
                        anOccurrences = anAsmModel.Occurrences

                        ' iterate thru occurrences
                        For Each anOccurrence In anOccurrences
                            'initialize the flags here
                            doIt = VisitEachNode
                            'this must be initializeed to FALSE
                            SubAsmhasChanged = False
                            FileName = anOccurrence.OccurrenceFileName
                            'again only do something if the occurrence is visited for the first time
                            'or the function is called to visit each occurrence of this assembly
                            If doIt = False Then doIt = Not OccList.ContainsKey(FileName.ToLower)

                            ' With VisitEachNode False, a file already in OccList is skipped, so
                            ' FillLists reads each file once even if it occurs many times.
                            ' ShowAllMarkedParts passes True so that every occurrence gets its
                            ' visibility set.
                            If doIt = True Then
                                If anOccurrence.Subassembly = True Then
                                    If ExcecuteFunction = TraverseFunction.FillLists Then
                                        anAsmOccurrence = anOccurrence.OccurrenceDocument
                                        TraverseOccurrenceTree(ExcecuteFunction, VisitEachNode,
                                                               Level, MaxLevel, anAsmOccurrence,
                                                               Nothing, oTC, ListV, Progress, SubAsmhasChanged)
                                        ReleaseCOM(anAsmOccurrence)
                                    Else
                                        ' At the deepest allowed level a subassembly is shown or
                                        ' hidden as one occurrence instead of being descended
                                        ' into.
                                        If Level = MaxLevel Then
                                            ShowHide(ListV, anOccurrence, ExcecuteFunction = TraverseFunction.ShowParts, _
                                                         OccList, SubAsmhasChanged)
                                        Else
                                            TraverseOccurrenceTree(ExcecuteFunction, VisitEachNode,
                                                                   Level, MaxLevel, Nothing, anOccurrence, oTC, _
                                                                   ListV, Progress, SubAsmhasChanged)
                                            ' A changed child would stay invisible inside a hidden
                                            ' subassembly, so the parent occurrence is made
                                            ' visible too.
                                            If SubAsmhasChanged Then
                                                anOccurrence.Visible = True
                                            End If
                                        End If
                                        'try to avoid constant changes to TRUE after a change has occurred
                                        RetVisibilityChanged = RetVisibilityChanged Or SubAsmhasChanged
                                    End If
                                Else 'handle parts
                                    Select Case ExcecuteFunction

                                        Case TraverseFunction.FillLists
                                            FileToLists(Level, FileName, False, oTC, sCachePath)

                                        Case TraverseFunction.ShowParts, TraverseFunction.HideParts
                                            ShowHide(ListV, anOccurrence, ExcecuteFunction = TraverseFunction.ShowParts, _
                                                         OccList, SubAsmhasChanged)
                                            RetVisibilityChanged = RetVisibilityChanged Or SubAsmhasChanged
                                    End Select
                                End If
                            End If
                            ' Each occurrence is released inside the loop so COM references do not
                            ' pile up over a large assembly.
                            ReleaseCOM(anOccurrence)
                            If SubAsmhasChanged Then RetVisibilityChanged = True
                        Next
                        ReleaseCOM(anOccurrences)
                    End If
                End If
            Else
                '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                ' This statement handles the SubOccurrence if supplied instead of an AsmDoc
                If oAsmOcc Is Nothing = False Then
                    ' Only the Show/Hide recursion passes an occurrence here; FillLists always
                    ' recurses through OccurrenceDocument, so the list-filling case does nothing
                    ' in this branch.
                    Level = Level + 1
                    If (MaxLevel > 0 And Level <= MaxLevel) Or (MaxLevel = 0) Then
                        ' get the SubOccurrences collection 
                        aSubOccurrences = oAsmOcc.SubOccurrences
                        ' iterate thru occurrences
                        For Each aSubOccurrence In aSubOccurrences
                            'initialize the flags here
                            doIt = VisitEachNode
                            'this must be initializeed to FALSE
                            SubAsmhasChanged = False
                            FileName = aSubOccurrence.SubOccurrenceFileName
                            'again only do something if the occurrence is visited for the first time
                            'or the function is called to visit each occurrence of this assembly
                            If doIt = False Then doIt = Not OccList.ContainsKey(FileName.ToLower)

                            If doIt = True Then
                                If aSubOccurrence.Subassembly = True Then
                                    'I need no special function for list filling, but if there is a SubAssembly
                                    'I need to traverse its occurrences
                                    Select Case ExcecuteFunction
                                        Case TraverseFunction.ShowParts, TraverseFunction.HideParts
                                            If Level = MaxLevel Then
                                                ShowHide(ListV, aSubOccurrence, ExcecuteFunction = TraverseFunction.ShowParts, _
                                                         OccList, SubAsmhasChanged)
                                            Else
                                                TraverseOccurrenceTree(ExcecuteFunction, VisitEachNode,
                                                                       Level, MaxLevel, Nothing, aSubOccurrence, oTC, _
                                                                       ListV, Progress, SubAsmhasChanged)
                                                If SubAsmhasChanged Then
                                                    aSubOccurrence.Visible = True
                                                End If
                                            End If
                                            RetVisibilityChanged = RetVisibilityChanged Or SubAsmhasChanged
                                        Case Else
                                    End Select

                                Else
                                    Select Case ExcecuteFunction
                                        Case TraverseFunction.ShowParts, TraverseFunction.HideParts
                                            ShowHide(ListV, aSubOccurrence, ExcecuteFunction = TraverseFunction.ShowParts, _
                                                     OccList, SubAsmhasChanged)
                                            RetVisibilityChanged = RetVisibilityChanged Or SubAsmhasChanged
                                        Case Else
                                    End Select
                                End If
                            End If
                            If SubAsmhasChanged Then RetVisibilityChanged = True
                            ReleaseCOM(aSubOccurrence)
                        Next
                        ReleaseCOM(aSubOccurrences)
                    End If
                End If
            End If
        Catch ex As Exception

        End Try
        anAsmModel = Nothing
        ' The value returned is the number of entries in OccList, not a depth; callers only test
        ' it for being greater than zero.
        Return OccList.Count
    End Function
    'once again I have the choice to create a TCSE object here or to send it in from the calling procedure
    'for multiple files this would be faster but for ReadINfos for only one file, I would need CoInitialize
    Private Sub FileToLists(ByVal Level As Integer, ByVal ModelFilePath As String, _
                            ByVal IsAsm As Boolean, ByVal oTC As SolidEdgeTCE, ByVal Cache As String)
        ' Any exception ends in the empty Catch. A failure before OccList.Add leaves the model out
        ' of the list. A failure after it keeps the model but skips its remaining files. A
        ' duplicate key in DftList or PdfList also throws and stops the loop.
        Dim DftFileInfo As IO.FileInfo = Nothing
        Dim IxfInfo As New SE_Teamcenter.IxfInfo
        Dim ti As New ItemInfo
        Dim fi As ItemFileInfo = Nothing
        Dim iL As Long
        Dim vRe As Object
        Dim FileName As String = ""

        Try
            ti.AsmLevel = Level
            ti.IsAssembly = IsAsm
            ti.FullOccFileName = ModelFilePath
            ti.OccFileName = GetFilenameFromPath(ModelFilePath)
            'retrieving the Teamcenter-ID from the Document-UID
            oTC.GetDocumentUID(ModelFilePath, ti.ItemID, ti.RevID)

            'another way to get teamcenter infos faster
            IxfInfo.ReadInfo(ti.FullOccFileName)
            'get the item-infos teamcenter only
            ti.ItemType = IxfInfo.ItemType
            ti.ItemName = IxfInfo.ItemName
            ti.RevisionObjInfo = IxfInfo.RevisionObjString
            ti.RevisionType = IxfInfo.RevisionType
            ti.DatasetName = IxfInfo.DSName

            vRe = Nothing
            'get a list of all files related to the model
            oTC.GetListOfFilesFromTeamcenterServer(ti.ItemID, ti.RevID, vRe, iL)
            'make an entry in the sorted list
            OccList.Add(ModelFilePath.ToLower, ti)
            ' The ItemInfo is already stored in OccList, so setting HasDraft below changes the
            ' stored entry.
            FileName = ""
            ' vRe holds iL file names indexed from 0. The extension test has no dot, so any
            ' lower-cased name ending in "dft" or "pdf" matches.
            For iR As Long = 0 To iL - 1
                If vRe(iR).ToString.ToLower.EndsWith("dft") Then
                    'and make an entry in the sorted dft list
                    ti.HasDraft = True
                    FileName = vRe(iR).ToString()
                    fi = New ItemFileInfo
                    With fi
                        .ItemID = ti.ItemID
                        .RevID = ti.RevID
                        .Extension = "dft"
                        .FullFileName = sCachePath & "\" & FileName
                        .FileName = FileName
                        DftFileInfo = New IO.FileInfo(.FullFileName)
                        ' InCache only records whether the file existed in the cache folder when
                        ' the list was read.
                        .InCache = DftFileInfo.Exists
                        'getting the datasetname of the drawing associated with the Model
                        oTC.GetDatasetNameFromCookie(.FullFileName, .DatasetName)

                        '0 not checked out
                        '1 checked out to the user
                        '2 checked out to another user
                        .IsCheckedOut = oTC.IsTeamCenterFileCheckedOut(.FullFileName)
                    End With
                    ' For item 100, revision A and file x.dft the key is "100/A/x.dft", which
                    ' FillListView finds with the prefix "100/A/".
                    DftList.Add((ti.ItemID & "/" & ti.RevID & "/" & FileName), fi)
                ElseIf vRe(iR).ToString.ToLower.EndsWith("pdf") Then
                    FileName = vRe(iR).ToString()
                    fi = New ItemFileInfo
                    With fi
                        .ItemID = ti.ItemID
                        .RevID = ti.RevID
                        .Extension = "pdf"
                        .FullFileName = sCachePath & "\" & FileName
                        .FileName = FileName
                        'getting the datasetname of the drawing associated with the Model
                        oTC.GetDatasetNameFromCookie(.FullFileName, .DatasetName)
                    End With
                    PdfList.Add((ti.ItemID & "/" & ti.RevID & "/" & FileName), fi)
                End If
            Next
            vRe = Nothing
        Catch ex As Exception
        End Try
    End Sub

    Private Sub ShowHide(ByVal ListV As ListView, ByVal ThisOccurrence As Occurrence, ByVal DoShow As Boolean, _
                         ByVal OccList As SortedList(Of String, ItemInfo), _
                         ByRef VisibilityChanged As Boolean)

        Dim Occ As ItemInfo = Nothing
        ' VisibilityChanged becomes True only when a checked row's occurrence actually flips.
        ' Unchecked parts get the opposite state without being flagged. An occurrence whose file
        ' is not in OccList is left alone.
        VisibilityChanged = False
        If OccList.TryGetValue(ThisOccurrence.OccurrenceFileName.ToLower, Occ) = True Then
            With Occ
                If IsModelLineChecked(ListV, .ItemID, .RevID, .OccFileName) = True Then
                    'DoShow will be flagged by the checkedListBOX
                    If ThisOccurrence.Visible <> DoShow Then
                        ThisOccurrence.Visible = DoShow
                        VisibilityChanged = True
                    End If
                Else
                    'if the checkedListBox is not checked, Hide the part
                    ThisOccurrence.Visible = Not DoShow
                End If
            End With
        End If
    End Sub
    'same function for SubOccurrences within SubAssemblies
    Private Sub ShowHide(ByVal ListV As ListView, ByVal ThisOccurrence As SubOccurrence, ByVal DoShow As Boolean, _
                         ByRef OccList As SortedList(Of String, ItemInfo), _
                         ByRef VisibilityChanged As Boolean)

        ' Unlike the Occurrence overload, this one does not reset VisibilityChanged; callers clear
        ' SubAsmhasChanged before the call. It becomes True whenever the file is found, whether or
        ' not the visibility changed.
        Dim Occ As ItemInfo = Nothing
        If OccList.TryGetValue(ThisOccurrence.SubOccurrenceFileName.ToLower, Occ) = True Then
            With Occ
                If IsModelLineChecked(ListV, .ItemID, .RevID, .OccFileName) = True Then
                    'DoShow will be flagged by the checkedListBOX
                    ThisOccurrence.Visible = DoShow
                    VisibilityChanged = True
                Else
                    'if the checkedListBox is not checked, Hide the part
                    ThisOccurrence.Visible = Not DoShow
                    VisibilityChanged = True
                End If
            End With
        End If
    End Sub
    Private Function IsModelLineChecked(ByRef ListV As ListView, ByVal Id As String, _
                                        ByVal Rev As String, ByVal Filename As String) As Boolean
        Dim IsChecked As Boolean = False
        ' A model with several drafts has several rows, and any one of them checked counts.
        Dim whereCheckedAndID = From row As ListViewItem In ListV.Items
                                Select Checked = row.Checked, _
                                       IDCol = row.SubItems(ListColIndex(LIST_COL_ID)).Text, _
                                       ModelFile = row.SubItems(ListColIndex(LIST_COL_MODEL_FILENAME)).Text
                                Where Checked And _
                                      IDCol = Id & "/" & Rev And _
                                      ModelFile = Filename

        ' An exception while reading the rows gives False.
        Try
            IsChecked = whereCheckedAndID.ToList().Count > 0
        Catch ex As Exception

        End Try
        Return IsChecked
    End Function
    Private Function IsDraftLineChecked(ByRef ListV As ListView, ByVal Id As String, _
                                        ByVal Rev As String, ByVal DftFilename As String) As Boolean
        Dim IsChecked As Boolean = False
        ' Only the first row with this ID and draft file name is consulted. A row without a draft
        ' has an empty draft file name.
        For Idx As Integer = 0 To ListV.Items.Count - 1
            If ListV.Items(Idx).SubItems(ListColIndex(LIST_COL_ID)).Text = Id & "/" & Rev And _
                ListV.Items(Idx).SubItems(ListColIndex(LIST_COL_DRAFT_FILENAME)).Text = DftFilename Then
                IsChecked = ListV.Items(Idx).Checked
                Exit For
            End If
        Next
        Return IsChecked
    End Function

    ''' <summary>
    ''' The array is a reference type, so ByVal still fills the caller's array. Entries that fail to
    ''' convert keep their default, and entries beyond the array length are ignored.
    ''' </summary>
    Private Sub IntegerArrayFromString(ByVal IntArr() As Integer, _
                                       ByVal IntegersString As String)
        Dim StrANumbers() As String
        StrANumbers = IntegersString.Split(CChar(","))
        For IntIdx As Integer = 0 To StrANumbers.Length - 1
            Try
                If IntIdx < IntArr.Length Then IntArr(IntIdx) = CInt(StrANumbers(IntIdx))
            Catch ex As Exception

            End Try
        Next
    End Sub

    'just a tiny helper to get DirOnly and fileOnly information
    Private Sub SplitFullPath(ByVal FullPath As String, _
                    ByRef DirOnly As String, ByRef FileOnly As String)
        ' InStrRev is 1-based. For "C:\a\b.par", slashPos is 5, DirOnly is "C:\a\" with its
        ' trailing backslash, and FileOnly is "b.par". Without a separator, the whole string is
        ' the file name.
        Dim slashPos As Integer
        slashPos = InStrRev(FullPath, IO.Path.DirectorySeparatorChar)
        If slashPos = 0 Then
            DirOnly = ""
            FileOnly = FullPath
        Else
            DirOnly = FullPath.Substring(0, slashPos)
            FileOnly = FullPath.Substring(slashPos)
        End If
    End Sub
    Private Function FilterThisElement(ByRef ThisElement As DraftManager.ModelDraftList.ItemInfo) As Boolean
        Return False
    End Function
    Private Function GetFilenameFromPath(ByVal FullPath As String) As String
        Dim Filename As String
        Dim FilePath As String = ""
        Filename = ""
        SplitFullPath(FullPath, FilePath, Filename)
        GetFilenameFromPath = Filename
    End Function
    ''' <summary>
    ''' Pairs a row with the column to sort on, so the rows can be sorted in an ArrayList and read
    ''' back in order.
    ''' </summary>
    Public Class SortWrapper

        Friend sortItem As ListViewItem
        Friend sortColumn As Integer

        Public Sub New(ByVal Item As ListViewItem, ByVal iColumn As Integer)
            sortItem = Item
            sortColumn = iColumn
        End Sub

        Public ReadOnly Property Text() As String
            Get
                Return (sortItem.SubItems.Item(sortColumn).Text)
            End Get

        End Property

        ' creates a sorting function that takes a sort order.  true means to sort asc
        Public Class SortComparer
            Implements IComparer

            Private ascending As Boolean

            Public Sub New(ByVal asc As Boolean)
                ascending = asc
            End Sub

            ''' <summary>
            ''' Throws if an item has fewer subitems than sortColumn + 1. Every row added in
            ''' FillListView has LIST_MAX_COL subitems.
            ''' </summary>
            Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare

                ' cast objects x and y to SortWrapper types
                Dim xItem As SortWrapper = CType(x, SortWrapper)
                Dim yItem As SortWrapper = CType(y, SortWrapper)

                ' get text in the column we need from each SortWrapper item
                Dim xTmTxt As String = xItem.sortItem.SubItems.Item(xItem.sortColumn).Text
                Dim yTmTxt As String = yItem.sortItem.SubItems.Item(yItem.sortColumn).Text

                ' compare the two text values.  use "1" for asc, "-1" for desc
                ' the basic CompareTo() returns in asc order and returns -1, 0 or 1
                Return xTmTxt.CompareTo(yTmTxt) * IIf(ascending, 1, -1)

            End Function
        End Class
    End Class
    '' class to handle the header of the ListView
    Public Class ColHeader
        Inherits ColumnHeader
        Public ascending As Boolean


        Public Sub New(ByVal text As String, ByVal width As Integer, ByVal align As HorizontalAlignment, _
                        ByVal asc As Boolean)
            MyBase.New()
            Me.Text = text
            Me.Width = width
            Me.TextAlign = align
            Me.ascending = asc
        End Sub
    End Class
End Module
