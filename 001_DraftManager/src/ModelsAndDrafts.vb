' Shows a list of models and their drafts from a Solid Edge session connected to Teamcenter, and
' lets the user open, cache or show the checked entries. On load, Init reads the Teamcenter mode
' and the PDM cache path into ModelDraftList.sCachePath, and that sets m_IsUserLoggedIn. Only when
' the user is logged in does ReadAllInfosAndList fill ListView1 and the filter drop-down get
' built. Toolbar handlers pass the list to shared ModelDraftList routines and then refresh it, so
' list data, column order, filter state and assembly levels live in ModelDraftList, not in the
' form. On closing, the form's geometry and columns are saved, and the Solid Edge command is
' marked done.
Imports System.Windows.Forms
Imports SolidEdgeFramework_VALRETIA
Imports SolidEdgeConstants_VALRETIA
Imports SolidEdgeAssembly_PBU


Imports PBUToolInterface
Imports AMS

Imports ToolBase


''' <summary>
''' SEAppl and MainNLS must be assigned before the form loads, because Init calls into both without
''' checking for Nothing.
''' </summary>
Public Class ModelsAndDrafts
    ''' <summary>
    ''' Taken from m_SEAppl.SolidEdgeTCE in Init; if that call throws, it stays Nothing and is still
    ''' passed to the ModelDraftList routines.
    ''' </summary>
    Private m_oTc As SolidEdgeFramework_VALRETIA.SolidEdgeTCE

    Private m_SEAppl As SolidEdgeFramework_VALRETIA.Application
    Private m_SECommand As SolidEdgeFramework_VALRETIA.Command
    ''' <summary>
    ''' Both flags start False in Init; m_IsUserLoggedIn alone decides whether the list is read on
    ''' load.
    ''' </summary>
    Private m_IsTcOn As Boolean
    Private m_IsUserLoggedIn As Boolean
    ''' <summary>
    ''' Global filter switch toggled by the split button; FillListView receives it on every refresh,
    ''' and a reread forces it back to False.
    ''' </summary>
    Private m_FilterOn As Boolean = False


#Region "NLS"
    Private _MainNLS As NLS

    ''' <summary>
    ''' Set the nls resources after the form initialization
    ''' </summary>
    Friend Property MainNLS() As NLS
        Get
            Return _MainNLS
        End Get
        Set(value As NLS)
            _MainNLS = value
        End Set
    End Property
#End Region

#Region "Properties"
    Public Property [SEAppl]() As SolidEdgeFramework_VALRETIA.Application
        Get
            Return m_SEAppl
        End Get
        Set(ByVal value As SolidEdgeFramework_VALRETIA.Application)
            m_SEAppl = value
        End Set
    End Property

    ''' <summary>
    ''' The command's Done flag is set through a DISECommand cast when the form closes and after
    ''' drafts are opened.
    ''' </summary>
    Public Property [SECmd]() As SolidEdgeFramework_VALRETIA.Command
        Get
            Return m_SECommand
        End Get
        Set(ByVal value As SolidEdgeFramework_VALRETIA.Command)
            If value Is Nothing Then
                m_SECommand = Nothing
            Else
                m_SECommand = value
            End If
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Init must run first because it sets m_oTc and m_IsUserLoggedIn, which gate the read;
    ''' FilesSelected is filled by ReadAllInfosAndList and decides the button state.
    ''' </summary>
    Private Sub Form_ModelsAndDrafts_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim FilesSelected As Boolean


        Init()

        If m_IsUserLoggedIn Then
            ' The filter drop-down and its click handlers are set up only when at least one row
            ' was found.
            If ModelDraftList.ReadAllInfosAndList(m_SEAppl, m_oTc, ListView1, ProcessProgress, FilesSelected) > 0 Then
                ButtonsEnable(FilesSelected)
                ModelDraftList.InitFilterDropDown(TSSBFilter, MainNLS)
                ' Handle clicking the filter, toggling state, assigning caption, and refreshing the listview
                InitDropDownEvents()
            End If
        End If
        ' Restores the saved floating state and position; size comes from the saved settings, and
        ' the status label is then resized to match.
        SetFormMode(Me, m_SEAppl, False, FormFloating, FormLeft, FormTop)
        Me.Width = FormWidth
        Me.Height = FormHeight
        DoResizeForm()
    End Sub

    Private Sub Form_ModelsAndDrafts_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        GetCurrentLocation(Me, FormFloating, FormLeft, FormTop)
        FormWidth = Me.Width
        FormHeight = Me.Height
        ' Column order and widths are stored as strings so they can be restored on the next load;
        ' widths are read in the ListView's current column order.
        ListColSeq = ModelDraftList.IntArrayToString(ModelDraftList.ListColIndex)
        ' Every column must be a ModelDraftList.ColHeader, otherwise this cast fails while the
        ' form is closing.
        Dim Ws = From col As ModelDraftList.ColHeader In ListView1.Columns Select col.Width
        ListColWidth = ModelDraftList.IntArrayToString(Ws.ToArray)
        SaveUserSettings()

        MainNLS = Nothing
        ' Wrapped in a Try so that a Nothing or non-DISECommand command does not stop the form
        ' from closing.
        Try
            CType(m_SECommand, DISECommand).Done = True
        Catch ex As Exception
        End Try
        'Release COM object
        m_SEAppl = Nothing
    End Sub

    Private Sub ModelsAndDrafts_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        DoResizeForm()
    End Sub

    #Region "ContextMenu"
    ''' <summary>
    ''' Each click flips the column's ascending flag before sorting, so clicking the same column
    ''' twice sorts it one way and then the other. Rows are wrapped with the column index, sorted by
    ''' SortComparer, then written back in the new order.
    ''' </summary>
    Private Sub ListView1_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles ListView1.ColumnClick
        Dim columnHeader = DirectCast(ListView1.Columns(e.Column), ModelDraftList.ColHeader)

        columnHeader.ascending = Not columnHeader.ascending

        Dim item As Integer
        Dim ItemCount = ListView1.Items.Count

        ' BeginUpdate/EndUpdate suppress redrawing while every row is removed and added again.
        ListView1.BeginUpdate()

        'create workinglist
        Dim SortList = New ArrayList()

        For item = 0 To ItemCount - 1
            SortList.Add(New ModelDraftList.SortWrapper(ListView1.Items(item), e.Column))
        Next

        'sort workinglist
        SortList.Sort(0, SortList.Count, New ModelDraftList.SortWrapper.SortComparer(columnHeader.ascending))

        ' Items must be cleared first, because a ListViewItem that is already in the list cannot
        ' be added again.
        ListView1.Items.Clear()

        'write back to listview
        For item = 0 To ItemCount - 1
            ListView1.Items.Add(DirectCast(SortList(item), ModelDraftList.SortWrapper).sortItem)
        Next
        ListView1.EndUpdate()
    End Sub

    Private Sub ListMenuAllOn_Click(sender As Object, e As EventArgs) Handles ListMenuAllOn.Click
        Dim i As Int32

        For i = 0 To ListView1.Items.Count - 1
            ListView1.Items.Item(i).Checked = True
        Next
    End Sub

    Private Sub ListMenuAllDftOn_Click(sender As Object, e As EventArgs) Handles ListMenuAllDftOn.Click
        Dim i As Int32

        For i = 0 To ListView1.Items.Count - 1
            ' A row is checked when the sub-item found through ListColIndex(4) has text, and
            ' unchecked when it is empty, so earlier checks are overwritten.
            If ListView1.Items(i).SubItems(ModelDraftList.ListColIndex(4)).Text <> "" Then
                ListView1.Items.Item(i).Checked = True
            Else
                ListView1.Items.Item(i).Checked = False
            End If
        Next
    End Sub

    Private Sub ListMenuAllOff_Click(sender As Object, e As EventArgs) Handles ListMenuAllOff.Click
        Dim i As Int32

        For i = 0 To ListView1.Items.Count - 1
            ListView1.Items.Item(i).Checked = False
        Next
    End Sub

    Private Sub ListMenuToggle_Click(sender As Object, e As EventArgs) Handles ListMenuToggle.Click
        Dim i As Int32

        For i = 0 To ListView1.Items.Count - 1
            ListView1.Items.Item(i).Checked = Not ListView1.Items.Item(i).Checked
        Next
    End Sub
    #End Region

    #Region "Activity tool buttons"
    ''' <summary>
    ''' Buttons stay disabled after opening, since the command is then marked done; the list is
    ''' refilled using the current filter state.
    ''' </summary>
    Private Sub TSBOpenDraft_Click(sender As Object, e As EventArgs) Handles TSBOpenDraft.Click
        ButtonsEnable(False)
        ModelDraftList.OpenAllCheckedDrafts(Me.ListView1, Me.ProcessProgress, m_oTc)
        ModelDraftList.FillListView(Me.ListView1, Me.ProcessProgress, m_FilterOn)
        Try
            CType(m_SECommand, DISECommand).Done = True
        Catch ex As Exception
        End Try
    End Sub

    Private Sub TSBLoadDraft_Click(sender As Object, e As EventArgs) Handles TSBLoadDraft.Click
        Dim FilesSelected As Boolean
        Dim Found As Integer

        ButtonsEnable(False)
        ' After loading to the cache, the whole list is read again, and the buttons are re-enabled
        ' from the new FilesSelected value.
        ModelDraftList.LoadAllCheckedFilesToCache(Me.ListView1, Me.ProcessProgress, m_oTc)
        Found = ModelDraftList.ReadAllInfosAndList(m_SEAppl, m_oTc, ListView1, ProcessProgress, FilesSelected)
        ButtonsEnable(FilesSelected)

    End Sub

    Private Sub TSBShowMarked_Click(sender As Object, e As EventArgs) Handles TSBShowMarked.Click
        ButtonsEnable(False)
        ' Screen updates are switched off while the marked parts are shown and switched back on
        ' afterwards.
        m_SEAppl.ScreenUpdating = False
        ModelDraftList.ShowAllMarkedParts(m_SEAppl, Me.ListView1, Me.ProcessProgress)
        m_SEAppl.ScreenUpdating = True
        ButtonsEnable(True)
    End Sub

    Private Sub TSSBFilter_ButtonClick(sender As Object, e As EventArgs) Handles TSSBFilter.ButtonClick
        ' Get the New State of the Filters
        m_FilterOn = Not m_FilterOn
        TSSBFilter.Text = GetFilterText(m_FilterOn)
        ModelDraftList.FillListView(Me.ListView1, Me.ProcessProgress, m_FilterOn)
    End Sub

    ''' <summary>
    ''' Attached at run time by InitDropDownEvents. ToggleFilter gets the item's text and returns
    ''' the new state: True gives the normal Control colour and False gives Highlight. Any exception
    ''' is swallowed, so a failed toggle leaves the list unchanged.
    ''' </summary>
    Private Sub FilterDropDown_Click(sender As Object, e As EventArgs)
        Dim Menu As ToolStripMenuItem
        Dim FilterText As String

        Try
            ' sender is ToolStripMenuItem Object
            Menu = CType(sender, ToolStripMenuItem)
            ' Get the Updated State of the Filter
            If ModelDraftList.ToggleFilter(Menu.Text) Then
                Menu.BackColor = System.Drawing.SystemColors.Control
            Else
                Menu.BackColor = System.Drawing.SystemColors.Highlight
            End If
            ' Update the listview using the filters
            ModelDraftList.FillListView(Me.ListView1, Me.ProcessProgress, m_FilterOn)
            TSSBFilter.Text = GetFilterText(m_FilterOn)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub TSComboLevels_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TSComboLevels.SelectedIndexChanged
        ' Index 0 to 2 maps to 1 to 3 levels, and index 3 ("all levels") maps to 0. Free text at
        ' index -1 is parsed: "5" gives 5, while "abc" falls back to 1.
        Select Case TSComboLevels.SelectedIndex
            Case -1 ' free text input. handled in leave -event
                Try
                    ModelDraftList.ReadAsmLevels = CInt(TSComboLevels.Text)
                Catch ex As Exception
                    ModelDraftList.ReadAsmLevels = 1    'safety
                End Try
            Case 0  ' 1 level
                    ModelDraftList.ReadAsmLevels = 1
            Case 1  ' 2 levels
                    ModelDraftList.ReadAsmLevels = 2
            Case 2  ' 3 levels
                    ModelDraftList.ReadAsmLevels = 3
            Case 3  ' alls level
                    ModelDraftList.ReadAsmLevels = 0
        End Select
        ' Reread is offered only while the requested depth differs from the depth currently shown.
        If ModelDraftList.ReadAsmLevels <> ModelDraftList.CurrentDisplayedAsmLevels Then
            TSBReread.Enabled = True
        Else
            TSBReread.Enabled = False
        End If
    End Sub

    Private Sub TSComboLevels_Leave(sender As Object, e As EventArgs) Handles TSComboLevels.Leave
        ' Free text is parsed again when focus leaves. An invalid value selects index 0, which
        ' fires SelectedIndexChanged and sets one level; a valid value only enables Reread here
        ' and never disables it.
        If TSComboLevels.SelectedIndex < 0 Then    ' was free text input
            Try
                ModelDraftList.ReadAsmLevels = CInt(TSComboLevels.Text)
                If ModelDraftList.ReadAsmLevels <> ModelDraftList.CurrentDisplayedAsmLevels Then
                    TSBReread.Enabled = True
                End If
            Catch ex As Exception
                ' illegal value supplied. force item select and change to existing level
                TSComboLevels.SelectedIndex = 0
            End Try
        End If
    End Sub

    Private Sub TSBReread_Click(sender As Object, e As EventArgs) Handles TSBReread.Click
        Dim FilesSelected As Boolean
        Dim Found As Integer

        ' Reads with the current ReadAsmLevels; the filter drop-down is rebuilt only if rows were
        ' found, but the filter is switched off in either case.
        Found = ModelDraftList.ReadAllInfosAndList(m_SEAppl, m_oTc, ListView1, ProcessProgress, FilesSelected)

        If Found > 0 Then
            ButtonsEnable(FilesSelected)
            ModelDraftList.InitFilterDropDown(TSSBFilter, MainNLS)
            ' Handle clicking the filter, toggling state, assigning caption, and refreshing the listview
            InitDropDownEvents()
        End If
        TSBReread.Enabled = False
        m_FilterOn = False
        TSSBFilter.Text = GetFilterText(m_FilterOn)
    End Sub
    #End Region


    ''' <summary>
    ''' The UI text, list view and combo are set up before Teamcenter is queried, so the form is
    ''' complete even when Teamcenter is off or the user is not logged in.
    ''' </summary>
    Private Sub Init()
        Dim resId As Integer

        StatusInfo.Text = ""
        Me.Text = MainNLS.GetNLString("Cmd1.FormTitle", resId)

        ModelDraftList.InitListView(ListView1, MainNLS)

        ButtonsEnable(False)
        ' button and Combo initializations
        TSLabelLevels.Text = MainNLS.GetNLString("Cmd1.Levels", resId)
        TSComboLevels.Items.AddRange(New Object() {"1",
                                                       "2",
                                                       "3",
                                                       MainNLS.GetNLString("Cmd1.AllLevels", resId)})
        ' Setting index 0 fires SelectedIndexChanged, which sets ReadAsmLevels to 1; the next line
        ' then disables Reread whatever that handler decided.
        TSComboLevels.SelectedIndex = 0
        TSBReread.Enabled = False
        ModelDraftList.CurrentDisplayedAsmLevels = 0

        ContextMenuStrip1.Items("ListMenuAllOn").Text = MainNLS.GetNLString("Cmd1.CtxMenuListSelectAll", resId)
        ContextMenuStrip1.Items("ListMenuAllDftOn").Text = MainNLS.GetNLString("Cmd1.CtxMenuListSelectDft", resId)
        ContextMenuStrip1.Items("ListMenuAllOff").Text = MainNLS.GetNLString("Cmd1.CtxMenuListUnselectAll", resId)
        ContextMenuStrip1.Items("ListMenuToggle").Text = MainNLS.GetNLString("Cmd1.CtxMenuListSelectToggle", resId)

        Me.TSBOpenDraft.ToolTipText = MainNLS.GetNLString("Cmd1.TTipOpen", resId)
        Me.TSBLoadDraft.ToolTipText = MainNLS.GetNLString("Cmd1.TTipLoad", resId)
        Me.TSBShowMarked.ToolTipText = MainNLS.GetNLString("Cmd1.TTipShowOnly", resId)
        Me.TSSBFilter.ToolTipText = MainNLS.GetNLString("Cmd1.TTipFilter", resId)

        m_FilterOn = False
        TSSBFilter.Text = GetFilterText(m_FilterOn)

        ' Both flags are reset first, so an exception in the Try below leaves Teamcenter treated
        ' as off.
        m_IsTcOn = False
        m_IsUserLoggedIn = False
        Try
            m_oTc = m_SEAppl.SolidEdgeTCE
            m_oTc.GetTeamCenterMode(m_IsTcOn)
        Catch ex As Exception
        End Try
        StatusInfo.Text = "Teamcenter " & IIf(m_IsTcOn, "ON", "OFF")
        If Not m_IsTcOn Then
            Exit Sub
        End If

        'Get the path to the cache path folder
        Try
            ' An empty cache path is taken to mean no one is logged in, and the status shows that
            ' text; an exception here also leaves m_IsUserLoggedIn False.
            m_oTc.GetPDMCachePath(ModelDraftList.sCachePath)
            If ModelDraftList.sCachePath = "" Then
                m_IsUserLoggedIn = False
                StatusInfo.Text = "nicht angemeldet"
                Exit Sub
            Else
                m_IsUserLoggedIn = True
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' set process buttons enable/disable, based on file-selection status
    ''' </summary>
    ''' <param name="DoEnable"></param>
    ''' <remarks></remarks>
    Private Sub ButtonsEnable(DoEnable As Boolean)
        If DoEnable Then
            TSBOpenDraft.Enabled = True
            TSBLoadDraft.Enabled = True
            TSBShowMarked.Enabled = True
            TSSBFilter.Enabled = True
            TSComboLevels.Enabled = True
            If ModelDraftList.CurrentDisplayedAsmLevels = ModelDraftList.ReadAsmLevels Then     ' nothing changed in the combo
                TSBReread.Enabled = False
            Else
                TSBReread.Enabled = True
            End If
        Else
            TSBOpenDraft.Enabled = False
            TSBLoadDraft.Enabled = False
            TSBShowMarked.Enabled = False
            TSSBFilter.Enabled = False
            TSComboLevels.Enabled = False
            ' TSBReread has to be handled individually
        End If
    End Sub
    Private Sub DoResizeForm()
        ' The status label gets 60% of the strip width, and the Double result is converted to an
        ' Integer: a width of 500 gives 300, and 505 gives 303.
        StatusInfo.Width = StatusStrip1.Width * 0.6
    End Sub

    ''' <summary>
    ''' Returns the localized caption for the split button that matches the filter state.
    ''' </summary>
    Private Function GetFilterText(FilterOn As Boolean) As String
        Dim resId As Integer

        If FilterOn Then
            Return MainNLS.GetNLString("Cmd1.FilterOn", resId)
        Else
            Return MainNLS.GetNLString("Cmd1.FilterOff", resId)
        End If
    End Function
    ''' <summary>
    ''' Only drop-down items whose Tag starts with "TF" get the click handler; items with other tags
    ''' or no tag are skipped. Item is late-bound, so Tag is looked up at run time.
    ''' </summary>
    Private Sub InitDropDownEvents()
        Dim Item As Object

        For Each Item In TSSBFilter.DropDownItems
            ' If the TAG begins with TF, then this is a filter item
            If Item.tag IsNot Nothing AndAlso Item.Tag.ToString.StartsWith("TF") Then
                ' Handle Filter being clicked
                AddHandler CType(Item, ToolStripDropDownItem).Click, AddressOf FilterDropDown_Click
            End If
        Next
    End Sub
End Class
