' Provides a tool window of icon buttons, grouped in eight collapsible NaviGroup panels, for
' picking a dimension-editing function and then applying it to dimensions the user clicks in the
' host application's window. Load reads the saved settings, fills each group's FlowLayoutPanel
' with square buttons tagged with a DimFunctions value, and rebuilds the favorites group as copies
' of buttons from the other groups. Clicking a button stores it in the shared LastFunction and
' LastGroup and, for tolerance functions, enables a drop-down placed inside the dimension-type
' group; a mouse-down on a dimension then passes that function and the drop-down index to SetDim.
' Layout code derives group heights and form width from ButtonsInLine, and FormClosing writes
' width, collapse states and favorites back to the shared settings. SEAppl, SECmd and MainNLS must
' be assigned before the form loads, because Load and button creation read them.
Option Strict Off
Option Explicit On
Imports System.Windows.Forms
Imports Guifreaks.Navisuite
Imports SolidEdgeFrameworkSupport_VALRETIA
Imports SolidEdgeFramework_VALRETIA

Friend Class frmMainGroups
    ''' <summary>
    ''' Created on the first click of PostXn or PreXn and reused after that; FormClosing closes and
    ''' disposes it.
    ''' </summary>
    Dim DimCount As frmDimCount
    ''' <summary>
    ''' Number of buttons per row, which drives both group heights and form width; Load replaces the
    ''' initial 4 with the saved value.
    ''' </summary>
    Dim ButtonsInLine As Integer = 4
    ''' <summary>
    ''' Stays False until Load has fixed ButtonsInLine, so Resize events raised during designer
    ''' layout do not resize the form.
    ''' </summary>
    Dim StartResize As Boolean = False
    ''' <summary>
    ''' Bounds for ButtonsInLine, enforced by Load and by the wider and smaller menu items, which
    ''' disable themselves at either end.
    ''' </summary>
    Const MaxButtonsInLine As Integer = 7
    Const MinButtonsInLine As Integer = 3
    ''' <summary>
    ''' Width of the flat border that shows the selection; also reused as the gap below a group's
    ''' buttons and around the drop-down.
    ''' </summary>
    Const BUTTON_BORDER As Integer = 3
    ''' <summary>
    ''' Buttons are square, so this is both button width and row height in the layout math.
    ''' </summary>
    Const BUTTON_SIZE As Integer = 40

    ''' <summary>
    ''' Fallback captions indexed by group number; CreateNaviGroups overwrites an entry whenever the
    ''' localized lookup succeeds.
    ''' </summary>
    Dim GroupHeader() As String = {"Gruppe 1", "Gruppe 2", "Gruppe 3", "Gruppe 4", _
                                   "Gruppe 5", "Gruppe 6", "Gruppe 7", "Gruppe 8"}
    ''' <summary>
    ''' Localized item lists for the tolerance drop-down; InitToleranceTextLists fills them before
    ''' InitToleranceDropDown first binds one, and the selected position is what SetDim receives.
    ''' </summary>
    Dim TolListTexts() As String
    Dim ClassListTexts() As String
    Dim HoleShaftListTexts() As String

#Region "window code"
    ''' <summary>
    ''' Host application object, used for window placement, status bar text and the active
    ''' selection; set to Nothing when the form closes.
    ''' </summary>
    Private _SEAppl As SolidEdgeFramework_VALRETIA.Application
    Private _SECommand As SolidEdgeFramework_VALRETIA.Command

    Public Property SEAppl() As SolidEdgeFramework_VALRETIA.Application
        Get
            Return _SEAppl
        End Get
        Set(ByVal Value As SolidEdgeFramework_VALRETIA.Application)
            _SEAppl = Value
        End Set
    End Property

    Public Property SECmd() As SolidEdgeFramework_VALRETIA.Command
        Get
            Return _SECommand
        End Get

        Set(ByVal Value As SolidEdgeFramework_VALRETIA.Command)

            ' Nothing only clears the command. A real command also hands its Mouse object to the
            ' WithEvents field m_Mouse, which connects Mouse_MouseDown, and applies fixed
            ' window-type, locate-mode and locate-filter settings so picks in the host window
            ' reach this form.
            If Value Is Nothing Then
                _SECommand = Nothing

            Else
                _SECommand = Value
                m_Mouse = _SECommand.Mouse
                With m_Mouse
                    .WindowTypes = 1
                    .LocateMode = 1
                    ' Clearing first leaves the single value added next as the only locate filter.
                    .ClearLocateFilter()
                    .AddToLocateFilter(34)
                End With
            End If

        End Set
    End Property

    ''' <summary>
    ''' Localized string source read in Load and by every button creation; FormClosing sets it to
    ''' Nothing, so no text lookups may run after the form closes.
    ''' </summary>
    Public Property MainNLS() As NLS

#End Region 'externally defined properties

#Region "main form code"

    ''' <summary>
    ''' When the drop-down is in use it takes the focus. Otherwise focus is routed to the last
    ''' selected button by briefly enabling the drop-down, focusing it, focusing the button and
    ''' disabling it again. If GetButton finds no button, the failing Focus call is caught and
    ''' ignored.
    ''' </summary>
    Private Sub frmMainGroups_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        If (DropDwnToleranceDisplay.Enabled) Then
            DropDwnToleranceDisplay.Focus()
        Else
            Try
                Dim BtnFunction As Windows.Forms.Button
                BtnFunction = GetButton(LastGroup, LastFunction)
                DropDwnToleranceDisplay.Enabled = True
                DropDwnToleranceDisplay.Focus()
                BtnFunction.Focus()
                DropDwnToleranceDisplay.Enabled = False
            Catch
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Moving the mouse into the form gives it focus without a click.
    ''' </summary>
    Private Sub frmMainGroups_MouseEnter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.MouseEnter
        Me.Focus()
    End Sub

    ''' <summary>
    ''' Order matters: ButtonsInLine must be set before the groups are built because
    ''' GetHeightFromButtons divides by it, and the tolerance texts must exist before
    ''' InitToleranceDropDown binds one of them.
    ''' </summary>
    Private Sub frmMainGroups_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim ErrNum As Integer

        Me.Text = MainNLS.GetNLString("Cmd1.CmdText", ErrNum)
        ' ErrNum above zero marks a failed lookup, and the fixed German caption is used instead.
        If ErrNum > 0 Then Me.Text = "Bemaßungseditor"

        ButtonsInLine = ButtonInRow
        ' A saved value outside 3..7 is replaced by the minimum rather than the nearer bound, so a
        ' saved 9 becomes 3.
        If (ButtonsInLine > MaxButtonsInLine) Or (ButtonsInLine < MinButtonsInLine) Then
            ButtonsInLine = MinButtonsInLine
        End If
        ' From here on NaviGroup_Resize is active, so the height changes made while building the
        ' groups resize the form.
        StartResize = True

        CreateNaviGroups()
        InitToleranceTextLists()
        InitToleranceDropDown(DropDwnToleranceDisplay, LastFunction)
        Dim SelButton As System.Windows.Forms.Button
        ' Re-highlights the button saved from the last session; if that group and function no
        ' longer yield a button, the arrow-left button in the lines-and-symbols group becomes the
        ' current function instead.
        SelButton = GetButton(LastGroup, LastFunction)
        If Not SelButton Is Nothing Then
            ButtonAppearance(SelButton, True)
        Else
            LastFunction = DimFunctions.LineArrowLeft
            LastGroup = NavGroups.NGLinesAndSymbols
            SelButton = GetButton(LastGroup, LastFunction)
            ButtonAppearance(SelButton, True)
        End If

        ' Pin image, tooltip and colour reflect the saved floating state; WindowFloat_Click
        ' applies the same mapping when the pin is toggled.
        WindowFloat.Checked = FormFloating
        MenuStrip1.ShowItemToolTips = True
        If Me.WindowFloat.Checked Then
            WindowFloat.Image = ImagesPin.Images(1)
            WindowFloat.ToolTipText = MainNLS.GetNLString("ToolTips.WindowBind", ErrNum)
            WindowFloat.BackColor = System.Drawing.Color.White
        Else
            WindowFloat.Image = ImagesPin.Images(0)
            WindowFloat.ToolTipText = MainNLS.GetNLString("ToolTips.WindowUnBind", ErrNum)
            WindowFloat.BackColor = System.Drawing.Color.White
        End If

        ' The third argument is False here and True in WindowFloat_Click; otherwise both calls
        ' restore the window mode and position alike.
        SetFormMode(Me, _SEAppl, False, FormFloating, FormLeft, FormTop)

        ' In part and sheet-metal environments the current selection is told to show its
        ' dimensions; any failure is ignored so the form still opens.
        Try
            Select Case _SEAppl.ActiveEnvironment
                Case "Part", "SheetMetal"
                    Show3DDimensions()
            End Select

        Catch e1 As System.Exception
        End Try
    End Sub

    ''' <summary>
    ''' Saves location, ButtonsInLine and each group's collapsed flag before SaveUserSettings writes
    ''' them, then releases the count dialog, the mouse COM object and the command. Setting Done on
    ''' the command is attempted last and any exception there is swallowed.
    ''' </summary>
    Private Sub frmMainGroups_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        GetCurrentLocation(Me, FormFloating, FormLeft, FormTop)

        ' Store last used dimension button selection for next start of DimEditor
        ButtonInRow = ButtonsInLine
        Dim ctrl As Object
        For Each ctrl In Me.Controls
            If TypeOf ctrl Is NaviGroup Then
                ' Collapsed state is stored under the group's Tag, the group number given in
                ' CreateNaviGroups, not under the control name.
                GroupCollapsed(CType(ctrl, NaviGroup).Tag) = Not CType(ctrl, NaviGroup).Expanded
            End If
        Next ctrl

        SaveUserSettings()
        MainNLS = Nothing
        If Not DimCount Is Nothing Then
            DimCount.Close()
            DimCount.Dispose()
        End If
        ReleaseCOM(m_Mouse)
        Try
            _SECommand.Done = True
        Catch ex As System.Exception
        End Try
        _SEAppl = Nothing 'release the instance
    End Sub

    ''' <summary>
    ''' WithEvents makes each assignment in the SECmd setter rewire Mouse_MouseDown to the new mouse
    ''' object.
    ''' </summary>
    Private WithEvents m_Mouse As SolidEdgeFramework_VALRETIA.Mouse

    ''' <summary>
    ''' Runs for any group resize once StartResize is set. Client width becomes one row of buttons
    ''' plus 2 pixels, and Width minus DisplayRectangle.Width adds the frame; with 4 buttons the
    ''' client area is 4*40+2 = 162 pixels wide. Height adds the menu strip, the frame and all eight
    ''' groups' current heights, so collapsing or expanding a group shrinks or grows the form.
    ''' </summary>
    Private Sub NaviGroup_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles NaviGroup1.Resize, _
    NaviGroup2.Resize, NaviGroup3.Resize, NaviGroup4.Resize, NaviGroup5.Resize, NaviGroup6.Resize, _
    NaviGroup7.Resize, NaviGroup8.Resize
        If (Not StartResize) Then Exit Sub
        Me.Width = ButtonsInLine * BUTTON_SIZE + 2 + Me.Width - Me.DisplayRectangle.Width
        Me.Height = MenuStrip1.Height + Me.Height - Me.DisplayRectangle.Height + _
                    NaviGroup1.Height + NaviGroup2.Height + NaviGroup3.Height + NaviGroup4.Height + _
                    NaviGroup5.Height + NaviGroup6.Height + NaviGroup7.Height + NaviGroup8.Height

        ' Keeps the drop-down 6 pixels narrower than the groups, matching the sizing in
        ' GetHeightFromToleranceDisplay.
        DropDwnToleranceDisplay.Width = NaviGroup1.Width - 6
    End Sub

    ''' <summary>
    ''' Expands every group; FormClosing later stores them all as not collapsed.
    ''' </summary>
    Private Sub TSMExpand_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TSMExpand.Click
        Dim ctrl As Object
        For Each ctrl In Me.Controls
            If TypeOf ctrl Is NaviGroup Then CType(ctrl, NaviGroup).Expand()
        Next ctrl
    End Sub

    ''' <summary>
    ''' Collapses every group except the one holding the current function, which is expanded so the
    ''' selected button stays visible.
    ''' </summary>
    Private Sub TSMCollapse_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TSMCollapse.Click
        Dim ctrl As Object
        For Each ctrl In Me.Controls
            Me.SuspendLayout()
            If TypeOf ctrl Is NaviGroup Then
                If CType(ctrl, NaviGroup).Tag <> LastGroup Then CType(ctrl, NaviGroup).Collapse() Else CType(ctrl, NaviGroup).Expand()
            End If
            Me.ResumeLayout()
        Next ctrl
    End Sub

    ''' <summary>
    ''' Grows a row by one button up to the maximum and recomputes every group's expanded height,
    ''' then changes NaviGroup1's width so its Resize handler derives the form size from the new
    ''' ButtonsInLine. The opposite menu item is re-enabled because a step back is now possible.
    ''' </summary>
    Private Sub TSMWider_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TSMWider.Click
        If ButtonsInLine < MaxButtonsInLine Then
            ButtonsInLine = ButtonsInLine + 1
            ' Update new layout
            SetNewExpandedHeight()
            NaviGroup1.Width = 100
            TSMSmaller.Enabled = True
            If ButtonsInLine >= MaxButtonsInLine Then TSMWider.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Mirror of TSMWider_Click, shrinking by one button down to the minimum.
    ''' </summary>
    Private Sub TSMSmaller_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TSMSmaller.Click
        If ButtonsInLine > MinButtonsInLine Then
            ButtonsInLine = ButtonsInLine - 1
            ' Update new layout
            SetNewExpandedHeight()
            NaviGroup1.Width = 100
            TSMWider.Enabled = True
            If ButtonsInLine <= MinButtonsInLine Then TSMSmaller.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Recomputes each group's expanded height after ButtonsInLine changes, from the button count
    ''' of the first FlowLayoutPanel in the group. The dimension-type group also sizes its panel
    ''' explicitly and adds the drop-down height below it. Each group then returns to its saved
    ''' collapse state, except that the group of the current function is always expanded. An
    ''' exception in one group only skips that group.
    ''' </summary>
    Private Sub SetNewExpandedHeight()

        Dim NewHeight As Integer
        Dim doButtons As FlowLayoutPanel = Nothing
        Dim ctrl As Object
        Dim thisGrp As NaviGroup = Nothing
        Dim GroupNr As Integer
        Dim doctrl As Object
        For Each ctrl In Me.Controls
            If TypeOf ctrl Is NaviGroup Then
                thisGrp = CType(ctrl, NaviGroup)
                Try
                    For Each doctrl In thisGrp.Controls
                        If TypeOf doctrl Is FlowLayoutPanel Then
                            doButtons = CType(doctrl, FlowLayoutPanel)
                            Exit For
                        End If
                    Next

                    ' For example 12 buttons at 5 per row need 3 rows.
                    NewHeight = GetHeightFromButtons(thisGrp, doButtons.Controls.Count)
                    ' Only this group hosts the tolerance drop-down, so its button panel gets a
                    ' fixed height and the drop-down sits under it.
                    If thisGrp.Tag = NavGroups.NGDimType Then
                        doButtons.Height = NewHeight
                        ' Add Height from ToleranceDisplay
                        NewHeight = NewHeight + GetHeightFromToleranceDisplay(NewHeight, doButtons.Width)
                        thisGrp.ExpandedHeight = NewHeight
                        thisGrp.Height = thisGrp.ExpandedHeight
                    Else
                        thisGrp.ExpandedHeight = NewHeight
                        thisGrp.Height = thisGrp.ExpandedHeight
                    End If
                    GroupNr = CType(ctrl, NaviGroup).Tag
                    If Not GroupCollapsed(GroupNr) Or GroupNr = LastGroup Then
                        ' ctrl is typed Object, so Expand and Collapse are late-bound calls under
                        ' Option Strict Off.
                        ctrl.Expand()
                    Else
                        ctrl.Collapse()
                    End If

                Catch ex1 As Exception
                End Try
            End If
        Next ctrl

    End Sub

#End Region 'main form code

#Region "Button Handling"

    ''' <summary>
    ''' Shared click handler for all function buttons, favorite copies included. The old selection
    ''' loses its highlight before LastFunction and LastGroup move to the clicked button; the Tag
    ''' gives the function and the parent chain gives the group. Count functions first run the count
    ''' dialog, then the drop-down is rebound for the new function and the status bar prompt
    ''' updated.
    ''' </summary>
    Private Sub Buttons_ButtonClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)

        Dim ClickedButton As System.Windows.Forms.Button
        ClickedButton = CType(eventSender, System.Windows.Forms.Button)

        Dim ErrNum As Integer

        Dim LastBtn As System.Windows.Forms.Button
        LastBtn = GetButton(LastGroup, LastFunction)
        ' LastBtn is searched in LastGroup, so a previous selection made from the favorites group
        ' is un-highlighted there.
        If Not LastBtn Is Nothing Then ButtonAppearance(LastBtn, False)

        LastFunction = ClickedButton.Tag
        ' For a favorite copy this yields the favorites group, not the group of the original
        ' button.
        LastGroup = GetGroupIdFromButton(ClickedButton)
        ButtonAppearance(ClickedButton, True)

        Select Case LastFunction
            Case DimFunctions.PostXn, DimFunctions.PreXn
                If (DimCount Is Nothing) Then
                    ' PostXn and PreXn share one modal dialog; GetPrefix tells it which of the two
                    ' is being set, and it opens 50 pixels right of and below the form's top-left
                    ' corner.
                    DimCount = New frmDimCount
                    DimCount.DimCountNLS = MainNLS
                End If
                DimCount.XPos = Left + 50
                DimCount.YPos = Top + 50

                If LastFunction = DimFunctions.PostXn Then DimCount.GetPrefix = False Else DimCount.GetPrefix = True
                DimCount.ShowDialog(Me)
                ' Add DimCountNumber to Tooltip
                Dim ThisBtn As System.Windows.Forms.Button
                Dim ThisToolTip As String
                ' GetButton by command searches groups 1 to 7, so these are the original count
                ' buttons; each gets its tooltip with the current count appended in brackets, for
                ' example text-->[3].
                ThisBtn = GetButton(DimFunctions.PostXn)
                ThisToolTip = MainNLS.GetNLString("ToolTips.Button" & Format(CInt(DimFunctions.PostXn), "0000"), ErrNum)

                ToolTip.SetToolTip(ThisBtn, ThisToolTip & "-->[" & DimEdFunctions.DimCountNumber & "]")

                ThisBtn = GetButton(DimFunctions.PreXn)
                ThisToolTip = MainNLS.GetNLString("ToolTips.Button" & Format(CInt(DimFunctions.PreXn), "0000"), ErrNum)

                ToolTip.SetToolTip(ThisBtn, ThisToolTip & "-->[" & DimEdFunctions.DimCountNumber & "]")

        End Select

        InitToleranceDropDown(DropDwnToleranceDisplay, LastFunction)
        ' An enabled drop-down means a tolerance function is active and its option should be
        ' chosen, so the drop-down gets focus; otherwise the clicked button does.
        If (DropDwnToleranceDisplay.Enabled) Then
            DropDwnToleranceDisplay.Focus()
            ' The drop-down is placed inside the dimension-type group, so that group is expanded
            ' when the function was picked from the favorites.
            If LastGroup = NavGroups.NGFavorites Then
                ' This will keep dimension button group open during selection of dimension
                ' otherwise always use the last function and with shift from 0 to 1..8
                ' changes Lastfunction to first function of next group
                Dim Grp As Object
                For Each Grp In Me.Controls
                    If TypeOf Grp Is NaviGroup Then
                        If CType(Grp, NaviGroup).Tag = NavGroups.NGDimType Then
                            CType(Grp, NaviGroup).Expand()
                            Exit For
                        End If
                    End If
                Next Grp
            End If
        Else
            Try
                ClickedButton.Focus()
            Catch
            End Try
        End If
        ' The status bar text starts with the button's tooltip, so this runs after the count
        ' tooltips above are refreshed.
        SetStatusBar(ClickedButton, LastFunction)
    End Sub

#End Region

#Region "Selection from 3D Window"

    ''' <summary>
    ''' Raised by the host mouse for each pick; no located graphic means nothing to do. The object's
    ''' Type is read by late-bound reflection, and only dimensions go to SetDim with the current
    ''' function and the drop-down index, which is -1 whenever the drop-down is disabled; other
    ''' picked types are ignored.
    ''' </summary>
    Private Sub Mouse_MouseDown(ByVal sButton As Short, ByVal sShift As Short, ByVal dX As Double, ByVal dY As Double, ByVal dZ As Double, ByVal pWindowDispatch As System.Object, ByVal lKeyPointType As Integer, ByVal pGraphicDispatch As System.Object) Handles m_Mouse.MouseDown

        ' Exit the sub if nothing was located
        If (pGraphicDispatch Is Nothing) Then Exit Sub

        Dim pDim As SolidEdgeFrameworkSupport_VALRETIA.Dimension
        Dim ThisType As SolidEdgeFramework_VALRETIA.ObjectType

        ThisType = pGraphicDispatch.GetType().InvokeMember("Type", System.Reflection.BindingFlags.GetProperty, Nothing, pGraphicDispatch, Nothing)
        Select Case ThisType
            Case SolidEdgeFramework_VALRETIA.ObjectType.igDimension
                pDim = pGraphicDispatch
                SetDim(LastFunction, DropDwnToleranceDisplay.SelectedIndex, pDim)

            Case Else
        End Select
    End Sub

#End Region

#Region "Buttons-Window"

    ''' <summary>
    ''' Stores the new pin state and updates its image and tooltip, then hides the form while
    ''' SetFormMode switches between floating and bound placement and shows it again.
    ''' </summary>
    Private Sub WindowFloat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WindowFloat.Click
        FormFloating = WindowFloat.Checked
        Dim ErrNum As Integer
        If WindowFloat.Checked Then
            WindowFloat.Image = ImagesPin.Images(1)
            WindowFloat.ToolTipText = MainNLS.GetNLString("ToolTips.WindowBind", ErrNum)
            WindowFloat.BackColor = System.Drawing.Color.White
        Else
            WindowFloat.Image = ImagesPin.Images(0)
            WindowFloat.ToolTipText = MainNLS.GetNLString("ToolTips.WindowUnBind", ErrNum)
            WindowFloat.BackColor = System.Drawing.Color.White
        End If
        Me.Hide()
        SetFormMode(Me, _SEAppl, True, FormFloating, FormLeft, FormTop)
        Me.Show()

    End Sub

#End Region

#Region "Tolerance Drop Down"

    ''' <summary>
    ''' Remembers the chosen index separately for each of the three tolerance functions, so
    ''' switching functions and coming back restores each list's own choice in
    ''' InitToleranceDropDown.
    ''' </summary>
    Private Sub DropDwnToleranceDisplay_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles DropDwnToleranceDisplay.SelectionChangeCommitted
        If LastFunction = DimFunctions.DimValueTolerance Then
            LastTolFunction = DropDwnToleranceDisplay.SelectedIndex
        ElseIf LastFunction = DimFunctions.DimValueTolClass Then
            LastClassFunction = DropDwnToleranceDisplay.SelectedIndex
        ElseIf LastFunction = DimFunctions.DimValueHoleShaft Then
            LastHoleShaftFunction = DropDwnToleranceDisplay.SelectedIndex
        End If

        ' The tooltip repeats the chosen item's text.
        ToolTip.SetToolTip(DropDwnToleranceDisplay, DropDwnToleranceDisplay.SelectedItem.ToString)
    End Sub

#End Region

#Region "Context Menu Add/Remove Favorites"

    ''' <summary>
    ''' Adds the button that opened the context menu, found through SourceControl of the owning
    ''' ContextMenuStrip, to the favorites. Only positive tags not already in Favorites are added:
    ''' the array grows by one slot and the tag goes into the last one, so a 3-entry array becomes
    ''' indices 0..3 with the new tag at 3. A new favorite button is then appended to the favorites
    ''' panel and the group height recomputed.
    ''' </summary>
    Private Sub AddToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AddToolStripMenuItem.Click
        Dim fCMS As ContextMenuStrip
        Dim iCmd As Integer = -1
        ' Get the controler name
        fCMS = CType(CType(sender, System.Windows.Forms.ToolStripMenuItem).Owner, System.Windows.Forms.ContextMenuStrip)
        ' Use it
        Dim aButton As Windows.Forms.Button
        Dim FavFlowLayout As FlowLayoutPanel = Nothing
        Dim InGroup As NaviGroup = Nothing
        aButton = CType(fCMS.SourceControl, System.Windows.Forms.Button)
        InGroup = Nothing
        FavFlowLayout = Nothing

        ' The Tag holds the DimFunctions value; tags of 0 or below are never added.
        iCmd = aButton.Tag
        If iCmd > 0 Then
            ' Setting iCmd to -1 marks a duplicate, so the second block does nothing.
            If Favorites.Contains(iCmd) Then
                iCmd = -1
            Else
                ReDim Preserve Favorites(Favorites.Count)
                Favorites(Favorites.Count - 1) = iCmd
            End If
        End If
        If iCmd > 0 Then
            InGroup = GetNaviGroupFromForm(Me, NavGroups.NGFavorites)
            Try
                ' AddButtons adds the FlowLayoutPanel as the group's first control, so Controls(0)
                ' is the button panel; failures here are swallowed.
                FavFlowLayout = CType(InGroup.Controls(0), FlowLayoutPanel)
                FavFlowLayout.Controls.Add(CreateFavoriteButton(aButton.Text, ImageListButtons, aButton.ImageIndex, CType(aButton.Tag, DimFunctions)))
                InGroup.ExpandedHeight = GetHeightFromButtons(InGroup, FavFlowLayout.Controls.Count)
                InGroup.Height = InGroup.ExpandedHeight

            Catch ex As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Removes a favorite through its own context menu. The Favorites entry is overwritten with -1
    ''' instead of being removed, and RestoreFavorites skips negative entries on the next start. A
    ''' tag not in the array makes IndexOf return -1, and the resulting out-of-range write is
    ''' caught.
    ''' </summary>
    Private Sub RemoveToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RemoveToolStripMenuItem.Click
        Dim fCMS As ContextMenuStrip
        Dim iCmd As Integer = -1
        ' Get the controler name
        fCMS = CType(CType(sender, System.Windows.Forms.ToolStripMenuItem).Owner, System.Windows.Forms.ContextMenuStrip)
        ' Use it
        Dim aButton As Windows.Forms.Button
        Dim FavFlowLayout As FlowLayoutPanel = Nothing
        Dim InGroup As NaviGroup = Nothing

        FavFlowLayout = Nothing

        ' The source control is a favorite copy, which carries the same function value as its
        ' original button.
        iCmd = CType(fCMS.SourceControl, System.Windows.Forms.Button).Tag

        ' Delete from Array by settings -1
        ' Don't resize array to preserve data structure
        Try
            Favorites(Array.IndexOf(Favorites, iCmd)) = -1
        Catch ex As Exception

        End Try

        ' If removed button is actually active
        If iCmd = LastFunction Then
            ' When the removed function was the active one, selection moves to the original
            ' button: GetButton by command searches only groups 1 to 7, so it finds the
            ' non-favorite button, whose group becomes LastGroup and is then expanded. If no such
            ' button exists, the arrow-left default is selected.
            Dim MyButton As System.Windows.Forms.Button
            MyButton = GetButton(iCmd)
            LastGroup = GetGroupIdFromButton(MyButton)
            If Not MyButton Is Nothing Then
                ButtonAppearance(MyButton, True)
            Else
                LastFunction = DimFunctions.LineArrowLeft
                LastGroup = NavGroups.NGLinesAndSymbols
                MyButton = GetButton(LastGroup, LastFunction)
                ButtonAppearance(MyButton, True)
            End If

            Dim NaviGrp As Object
            For Each NaviGrp In Me.Controls
                If TypeOf NaviGrp Is NaviGroup Then
                    If CType(NaviGrp, NaviGroup).Tag = LastGroup Then
                        CType(NaviGrp, NaviGroup).Expand()
                    End If
                End If
            Next NaviGrp
        End If
        'Get Button Group
        InGroup = GetNaviGroupFromForm(Me, NavGroups.NGFavorites)
        Try
            FavFlowLayout = CType(InGroup.Controls(0), FlowLayoutPanel)
            ' Only the first favorite button with this tag is removed and disposed; the group
            ' height is then recomputed from the remaining count, which still keeps one row when
            ' the group is empty.
            For Each aButton In FavFlowLayout.Controls
                If aButton.Tag = iCmd Then
                    FavFlowLayout.Controls.Remove(aButton)
                    aButton.Dispose()
                    Exit For
                End If
            Next
            InGroup.ExpandedHeight = GetHeightFromButtons(InGroup, FavFlowLayout.Controls.Count)
            InGroup.Height = InGroup.ExpandedHeight
        Catch ex As Exception

        End Try
    End Sub

#End Region

#Region "Initialize Buttons"

    ''' <summary>
    ''' Groups 1 to 7 are found by control name NaviGroup2 to NaviGroup8 (number plus one), tagged
    ''' with their number, captioned, filled with buttons and expanded or collapsed from saved
    ''' state. The favorites group goes through the same steps afterwards, which matters because
    ''' RestoreFavorites looks up buttons in groups 1 to 7 and those must exist first. Finally the
    ''' context menu texts are localized.
    ''' </summary>
    Private Sub CreateNaviGroups()
        Dim NaviGrpText As String
        Dim ThisNaviGroup As NaviGroup
        Dim ThisGrp As Integer
        Dim ThisFormControl As String
        Dim ErrNum As Integer

        For ThisGrp = 1 To 7
            ThisFormControl = "NaviGroup" & CStr(ThisGrp + 1)
            ' IndexOfKey looks up the control Name; a missing name gives -1 and Item(-1) throws,
            ' so the designer names must follow this pattern.
            ThisNaviGroup = CType(Me.Controls.Item(Me.Controls.IndexOfKey(ThisFormControl)), NaviGroup)

            ThisNaviGroup.Tag = ThisGrp
            NaviGrpText = MainNLS.GetNLString("GroupNames.Group" & ThisGrp.ToString, ErrNum)
            If ErrNum = 0 Then
                GroupHeader(ThisGrp) = NaviGrpText
            End If
            ThisNaviGroup.Caption = GroupHeader(ThisGrp)
            ' Tab order follows the group number, offset by 10.
            ThisNaviGroup.TabIndex = ThisGrp + 10
            AddButtons(ThisNaviGroup)

            ' The group of the current function is expanded regardless of its saved flag.
            If Not GroupCollapsed(ThisGrp) Or ThisGrp = LastGroup Then
                ThisNaviGroup.Expand()
            Else
                ThisNaviGroup.Collapse()
            End If
        Next

        ' GetFavorites is number 8 because of collapse/expand history
        ThisGrp = NavGroups.NGFavorites
        ThisFormControl = "NaviGroup" & CStr(ThisGrp + 1)
        ThisNaviGroup = CType(Me.Controls.Item(Me.Controls.IndexOfKey(ThisFormControl)), NaviGroup)

        ThisNaviGroup.Tag = ThisGrp
        NaviGrpText = MainNLS.GetNLString("GroupNames.Group" & ThisGrp.ToString, ErrNum)
        If ErrNum = 0 Then
            GroupHeader(ThisGrp) = NaviGrpText
        End If
        ThisNaviGroup.Caption = GroupHeader(ThisGrp)
        ThisNaviGroup.TabIndex = ThisGrp + 10
        AddButtons(ThisNaviGroup)

        If Not GroupCollapsed(ThisGrp) Or ThisGrp = LastGroup Then
            ThisNaviGroup.Expand()
        Else
            ThisNaviGroup.Collapse()
        End If

        ' Set ContextMenuStrip Texts
        TSMExpand.Text = MainNLS.GetNLString("ContextMenu.GroupsExpand", ErrNum)
        TSMCollapse.Text = MainNLS.GetNLString("ContextMenu.GroupsCollapse", ErrNum)
        TSMWider.Text = MainNLS.GetNLString("ContextMenu.FormWidthExpand", ErrNum)
        TSMSmaller.Text = MainNLS.GetNLString("ContextMenu.FormWidthShrink", ErrNum)
        AddToolStripMenuItem.Text = MainNLS.GetNLString("ContextMenu.AddToFavorites", ErrNum)
        RemoveToolStripMenuItem.Text = MainNLS.GetNLString("ContextMenu.RemoveFromFavorites", ErrNum)
    End Sub

    ''' <summary>
    ''' Creates the group's FlowLayoutPanel and fills it with one button per function in a fixed
    ''' order, each pointing at its image in ImageListButtons, then sets the group's expanded height
    ''' from the button count. The panel is added first so other code can reach it as the group's
    ''' Controls(0).
    ''' </summary>
    Private Sub AddButtons(ByVal thisGroup As NaviGroup)
        Dim NewHeight As Integer

        Dim ThisFlowLayout As New FlowLayoutPanel
        ThisFlowLayout.Padding = New System.Windows.Forms.Padding(0)
        ThisFlowLayout.Dock = DockStyle.Fill
        thisGroup.Controls.Add(ThisFlowLayout)

        Select Case thisGroup.Tag
            Case NavGroups.NGLinesAndSymbols
                ThisFlowLayout.Controls.Add(CreateButton("", ImageListButtons, 0, DimFunctions.LineArrowLeft))
                ThisFlowLayout.Controls.Add(CreateButton("", ImageListButtons, 1, DimFunctions.LineArrowRight))
                ThisFlowLayout.Controls.Add(CreateButton("", ImageListButtons, 2, DimFunctions.LineArrowBoth))
                ThisFlowLayout.Controls.Add(CreateButton("", ImageListButtons, 3, DimFunctions.LineArrowNone))
                ThisFlowLayout.Controls.Add(CreateButton("", ImageListButtons, 7, DimFunctions.PointRight))
                ThisFlowLayout.Controls.Add(CreateButton("", ImageListButtons, 6, DimFunctions.PointLeft))
                ThisFlowLayout.Controls.Add(CreateButton("", ImageListButtons, 8, DimFunctions.PointBoth))
                ThisFlowLayout.Controls.Add(CreateButton("", ImageListButtons, 9, DimFunctions.DiameterBent))
                ThisFlowLayout.Controls.Add(CreateButton("", ImageListButtons, 10, DimFunctions.DiameterNotBent))

                ' Set Height for this layout
                NewHeight = GetHeightFromButtons(thisGroup, ThisFlowLayout.Controls.Count)

            Case NavGroups.NGArrows
                ThisFlowLayout.Controls.Add(CreateButton("", ImageListButtons, 4, DimFunctions.LineArrowsInside))
                ThisFlowLayout.Controls.Add(CreateButton("", ImageListButtons, 5, DimFunctions.LineArrowsOutside))
                ThisFlowLayout.Controls.Add(CreateButton("", ImageListButtons, 11, DimFunctions.RadiusLineNotConnect))
                ThisFlowLayout.Controls.Add(CreateButton("", ImageListButtons, 12, DimFunctions.RadiusLineConnect))
                ThisFlowLayout.Controls.Add(CreateButton("", ImageListButtons, 13, DimFunctions.RadiusLineConnInside))

                ' Set Height for this layout
                NewHeight = GetHeightFromButtons(thisGroup, ThisFlowLayout.Controls.Count)

            Case NavGroups.NGPosition
                ThisFlowLayout.Controls.Add(CreateButton("", ImageListButtons, 16, DimFunctions.ValueLeft))
                ThisFlowLayout.Controls.Add(CreateButton("", ImageListButtons, 14, DimFunctions.ValueCenter))
                ThisFlowLayout.Controls.Add(CreateButton("", ImageListButtons, 15, DimFunctions.ValueRight))

                ' Set Height for this layout
                NewHeight = GetHeightFromButtons(thisGroup, ThisFlowLayout.Controls.Count)

            Case NavGroups.NGPrefix
                ThisFlowLayout.Controls.Add(CreateButton("", ImageListButtons, 17, DimFunctions.PrefixDiamOn))
                ThisFlowLayout.Controls.Add(CreateButton("", ImageListButtons, 18, DimFunctions.PrefixDiamOff))
                ThisFlowLayout.Controls.Add(CreateButton("", ImageListButtons, 19, DimFunctions.PrefixSquare))
                ThisFlowLayout.Controls.Add(CreateButton("", ImageListButtons, 20, DimFunctions.PrefixWidthFlats))
                ThisFlowLayout.Controls.Add(CreateButton("", ImageListButtons, 21, DimFunctions.PrefixTilde))
                ThisFlowLayout.Controls.Add(CreateButton("", ImageListButtons, 22, DimFunctions.PrefixSystem))
                ThisFlowLayout.Controls.Add(CreateButton("", ImageListButtons, 23, DimFunctions.PrefixSphereDiameter))
                ThisFlowLayout.Controls.Add(CreateButton("", ImageListButtons, 24, DimFunctions.PrefixSphereRadius))
                ThisFlowLayout.Controls.Add(CreateButton("", ImageListButtons, 25, DimFunctions.PrefixArcLength))
                ThisFlowLayout.Controls.Add(CreateButton("", ImageListButtons, 26, DimFunctions.PrefixDevelopedLength))
                ' Set Height for this layout
                NewHeight = GetHeightFromButtons(thisGroup, ThisFlowLayout.Controls.Count)

            Case NavGroups.NGSpecial
                ThisFlowLayout.Controls.Add(CreateButton("", ImageListButtons, 54, DimFunctions.HoleCallout))
                ThisFlowLayout.Controls.Add(CreateButton("", ImageListButtons, 30, DimFunctions.Equal))
                ThisFlowLayout.Controls.Add(CreateButton("", ImageListButtons, 31, DimFunctions.ReferenceEqual))
                ThisFlowLayout.Controls.Add(CreateButton("", ImageListButtons, 33, DimFunctions.PostX2))
                ThisFlowLayout.Controls.Add(CreateButton("", ImageListButtons, 34, DimFunctions.PostX4))
                ThisFlowLayout.Controls.Add(CreateButton("", ImageListButtons, 35, DimFunctions.PostXn))
                ThisFlowLayout.Controls.Add(CreateButton("", ImageListButtons, 50, DimFunctions.X45Deg))
                ThisFlowLayout.Controls.Add(CreateButton("", ImageListButtons, 36, DimFunctions.MinDim))
                ThisFlowLayout.Controls.Add(CreateButton("", ImageListButtons, 37, DimFunctions.MaxDim))
                ThisFlowLayout.Controls.Add(CreateButton("", ImageListButtons, 52, DimFunctions.PreX2))
                ThisFlowLayout.Controls.Add(CreateButton("", ImageListButtons, 53, DimFunctions.PreX4))
                ThisFlowLayout.Controls.Add(CreateButton("", ImageListButtons, 51, DimFunctions.PreXn))

                ' Set Height for this layout
                NewHeight = GetHeightFromButtons(thisGroup, ThisFlowLayout.Controls.Count)

            Case NavGroups.NGReset
                ThisFlowLayout.Controls.Add(CreateButton("", ImageListButtons, 38, DimFunctions.ResetPrefix))
                ThisFlowLayout.Controls.Add(CreateButton("", ImageListButtons, 39, DimFunctions.ResetDim))
                ThisFlowLayout.Controls.Add(CreateButton("", ImageListButtons, 40, DimFunctions.ResetPostfix))
                ThisFlowLayout.Controls.Add(CreateButton("", ImageListButtons, 41, DimFunctions.ResetAll))

                ' Set Height for this layout
                NewHeight = GetHeightFromButtons(thisGroup, ThisFlowLayout.Controls.Count)

            Case NavGroups.NGDimType
                ThisFlowLayout.Controls.Add(CreateButton("", ImageListButtons, 27, DimFunctions.ReferenceDim))
                ThisFlowLayout.Controls.Add(CreateButton("", ImageListButtons, 28, DimFunctions.BaseSizeDim))
                ThisFlowLayout.Controls.Add(CreateButton("", ImageListButtons, 29, DimFunctions.InspectionDim))
                ThisFlowLayout.Controls.Add(CreateButton("", ImageListButtons, 47, DimFunctions.BaseDim))
                ThisFlowLayout.Controls.Add(CreateButton("", ImageListButtons, 42, DimFunctions.DimValueNominal))
                ThisFlowLayout.Controls.Add(CreateButton("", ImageListButtons, 43, DimFunctions.DimValueTolerance))
                ThisFlowLayout.Controls.Add(CreateButton("", ImageListButtons, 44, DimFunctions.DimValueTolClass))
                ThisFlowLayout.Controls.Add(CreateButton("", ImageListButtons, 55, DimFunctions.DimValueHoleShaft))

                ' Unlike the other groups, this panel is docked to the top with an explicit height
                ' so the drop-down can sit below it, and the group's height includes both.
                ThisFlowLayout.Dock = DockStyle.Top
                ' Set Height for this layou
                NewHeight = GetHeightFromButtons(thisGroup, ThisFlowLayout.Controls.Count)
                ThisFlowLayout.Height = NewHeight

                ' Save for LastGroup Height 
                NewHeight = NewHeight + GetHeightFromToleranceDisplay(NewHeight, ThisFlowLayout.Width)

            ' Favorites are rebuilt from the saved Favorites array rather than a fixed list.
            Case NavGroups.NGFavorites
                RestoreFavorites(ThisFlowLayout)
                ' Set Height for this layou
                NewHeight = GetHeightFromButtons(thisGroup, ThisFlowLayout.Controls.Count)

        End Select
        ' A group tag matching no case leaves NewHeight at 0.
        thisGroup.ExpandedHeight = NewHeight
        thisGroup.Height = thisGroup.ExpandedHeight
    End Sub

#End Region

#Region "Create Button"
    ''' <summary>
    ''' Rows are a ceiling division: 9 buttons at 4 per row give (9+3)\4 = 3 rows, so the height is
    ''' header plus 3*40 plus 3. Zero buttons still reserve one row, so an empty favorites group
    ''' keeps room below its header.
    ''' </summary>
    Private Function GetHeightFromButtons(ByVal grp As NaviGroup, ByVal Buttons As Integer) As Integer
        Dim ButtonRows As Integer

        ButtonRows = (Buttons + ButtonsInLine - 1) \ ButtonsInLine
        If ButtonRows = 0 Then ButtonRows = 1
        GetHeightFromButtons = grp.HeaderHeight + ButtonRows * BUTTON_SIZE + BUTTON_BORDER
    End Function

    ''' <summary>
    ''' Places the drop-down BUTTON_BORDER pixels below the given top, at the left border and 6
    ''' pixels narrower than the panel, and returns the extra height it needs: its own height plus
    ''' 6. Because it moves the drop-down, it is called only for the dimension-type group.
    ''' </summary>
    Private Function GetHeightFromToleranceDisplay(ByVal NewTop As Integer, ByVal NewWidth As Integer) As Integer

        GetHeightFromToleranceDisplay = DropDwnToleranceDisplay.Height + 6
        DropDwnToleranceDisplay.Top = NewTop + BUTTON_BORDER
        DropDwnToleranceDisplay.Left = BUTTON_BORDER
        DropDwnToleranceDisplay.Width = NewWidth - 6

    End Function

    ''' <summary>
    ''' Same as CreateButton except that the context menu offers removal instead of adding.
    ''' </summary>
    Private Function CreateFavoriteButton(ByVal BtnText As String, ByVal imageList As System.Windows.Forms.ImageList, ByVal ImageIndex As Integer, ByVal BtnFunction As DimFunctions) As System.Windows.Forms.Button
        CreateFavoriteButton = CreateButton(BtnText, imageList, ImageIndex, BtnFunction)
        CreateFavoriteButton.ContextMenuStrip = ContextMenuRemoveFavorites
    End Function

    ''' <summary>
    ''' Builds one flat square button whose Tag holds the DimFunctions value that the click, lookup
    ''' and favorites code compare against. The tooltip key is the function number padded to four
    ''' digits, so a value of 35 reads ToolTips.Button0035, and the two count buttons append the
    ''' current count. Each button starts unhighlighted, with the add-to-favorites menu.
    ''' </summary>
    Private Function CreateButton(ByVal BtnText As String, ByVal imageList As System.Windows.Forms.ImageList, ByVal ImageIndex As Integer, ByVal BtnFunction As DimFunctions) As System.Windows.Forms.Button
        Dim aButton As System.Windows.Forms.Button
        Dim ThisToolTip As String
        Dim ErrNum As Integer

        aButton = New System.Windows.Forms.Button()
        aButton.Text = BtnText
        aButton.Tag = BtnFunction
        aButton.ImageList = imageList
        aButton.ImageIndex = ImageIndex
        aButton.Width = BUTTON_SIZE
        aButton.Height = BUTTON_SIZE
        aButton.FlatAppearance.BorderSize = BUTTON_BORDER
        aButton.Margin = New System.Windows.Forms.Padding(0)
        aButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        aButton.UseVisualStyleBackColor = False
        AddHandler aButton.Click, AddressOf Buttons_ButtonClick
        ThisToolTip = MainNLS.GetNLString("ToolTips.Button" & Format(CInt(BtnFunction), "0000"), ErrNum)

        If aButton.Tag = DimFunctions.PostXn Or aButton.Tag = DimFunctions.PreXn Then
            ToolTip.SetToolTip(aButton, ThisToolTip & "-->[" & DimEdFunctions.DimCountNumber & "]")
        Else
            ToolTip.SetToolTip(aButton, ThisToolTip)
        End If

        aButton.ContextMenuStrip = ContextMenuAddFavorites
        If ErrNum Then
        End If
        ButtonAppearance(aButton, False)

        CreateButton = aButton
    End Function

#End Region 'Create Button

#Region "Button-Service"

    ''' <summary>
    ''' Buttons sit in a FlowLayoutPanel inside a NaviGroup, so Parent.Parent is the group and its
    ''' Tag the group number. Returns -1 when the chain is missing or the cast fails.
    ''' </summary>
    Private Function GetGroupIdFromButton(ByVal Button As System.Windows.Forms.Button) As Integer
        Dim FoundNaviGroup As NaviGroup

        GetGroupIdFromButton = -1
        Try

            FoundNaviGroup = CType(Button.Parent.Parent, NaviGroup)
            If Not FoundNaviGroup Is Nothing Then
                GetGroupIdFromButton = FoundNaviGroup.Tag
            End If
        Catch ex As System.Exception
        End Try
    End Function

    ''' <summary>
    ''' Searches every FlowLayoutPanel of the given group and returns the first button whose Tag
    ''' equals CommandID. Returns Nothing when the group does not exist or no button matches; errors
    ''' are swallowed.
    ''' </summary>
    Private Function GetButton(ByVal GroupID As Integer, ByVal CommandID As Integer) As System.Windows.Forms.Button
        Dim FoundNaviGroup As NaviGroup = Nothing
        Dim FoundFlowLayout As FlowLayoutPanel
        Dim FoundButton As System.Windows.Forms.Button = Nothing
        Dim LastFoundControl As Object
        Dim LastFoundButton As Object

        GetButton = Nothing
        FoundNaviGroup = GetNaviGroupFromForm(Me, GroupID)
        Try
            If Not FoundNaviGroup Is Nothing Then
                For Each LastFoundControl In FoundNaviGroup.Controls
                    If TypeOf LastFoundControl Is FlowLayoutPanel Then
                        FoundFlowLayout = CType(LastFoundControl, FlowLayoutPanel)
                        ' Check buttons in flow panel
                        For Each LastFoundButton In FoundFlowLayout.Controls
                            If TypeOf LastFoundButton Is System.Windows.Forms.Button Then
                                FoundButton = CType(LastFoundButton, System.Windows.Forms.Button)
                                If FoundButton.Tag = CommandID Then
                                    GetButton = FoundButton
                                    Exit Function

                                End If

                            End If
                        Next LastFoundButton
                    End If
                Next LastFoundControl
            End If

        Catch ex As System.Exception
        End Try


    End Function

    ''' <summary>
    ''' Same search as the group-specific overload, over groups 1 to 7 in order, returning the first
    ''' match. These are the groups CreateNaviGroups fills in its loop, so the favorites group is
    ''' not searched and the original button is found even when a favorite copy exists, which
    ''' RestoreFavorites and favorite removal rely on.
    ''' </summary>
    Private Function GetButton(ByVal CommandID As Integer) As System.Windows.Forms.Button
        Dim FoundNaviGroup As NaviGroup = Nothing
        Dim FoundFlowLayout As FlowLayoutPanel
        Dim FoundButton As System.Windows.Forms.Button = Nothing
        Dim LastFoundControl As Object
        Dim LastFoundButton As Object

        GetButton = Nothing
        For GroupID As Integer = 1 To 7

            FoundNaviGroup = GetNaviGroupFromForm(Me, GroupID)
            Try
                If Not FoundNaviGroup Is Nothing Then
                    For Each LastFoundControl In FoundNaviGroup.Controls
                        If TypeOf LastFoundControl Is FlowLayoutPanel Then
                            FoundFlowLayout = CType(LastFoundControl, FlowLayoutPanel)
                            ' Check buttons in flow panel
                            For Each LastFoundButton In FoundFlowLayout.Controls
                                If TypeOf LastFoundButton Is System.Windows.Forms.Button Then
                                    FoundButton = CType(LastFoundButton, System.Windows.Forms.Button)
                                    If FoundButton.Tag = CommandID Then
                                        GetButton = FoundButton
                                        Exit Function

                                    End If

                                End If
                            Next LastFoundButton
                        End If
                    Next LastFoundControl
                End If

            Catch ex As System.Exception
            End Try
        Next GroupID


    End Function

    ''' <summary>
    ''' Looks only at the form's direct child controls and returns the first NaviGroup whose Tag
    ''' equals GroupID, or Nothing.
    ''' </summary>
    Private Function GetNaviGroupFromForm(ByVal ThisForm As Form, ByVal GroupID As Integer) As NaviGroup

        Dim FoundNaviGroupControl As NaviGroup = Nothing
        Try

            ' Use For Each loop to find group box ID
            ' Go through all Form controls and look for group.
            Dim LastFoundControl As Object
            For Each LastFoundControl In ThisForm.Controls
                If TypeOf LastFoundControl Is NaviGroup Then
                    If CType(LastFoundControl, NaviGroup).Tag = GroupID Then
                        FoundNaviGroupControl = CType(LastFoundControl, NaviGroup)
                        Exit For
                    End If
                End If
            Next LastFoundControl

        Catch ex As System.Exception
        End Try


        GetNaviGroupFromForm = FoundNaviGroupControl

    End Function

    ''' <summary>
    ''' With the flat style and 3-pixel border set in CreateButton, the border colour alone marks
    ''' the selected button.
    ''' </summary>
    Private Sub ButtonAppearance(ByVal thisBtn As System.Windows.Forms.Button, ByVal Highlight As Boolean)
        If Highlight Then
            thisBtn.FlatAppearance.BorderColor = System.Drawing.Color.OrangeRed
        Else
            thisBtn.FlatAppearance.BorderColor = System.Drawing.SystemColors.ControlLightLight
        End If

    End Sub

    ''' <summary>
    ''' The status bar prompt joins the button's tooltip with a hint on which kind of dimension to
    ''' pick: radius or diameter, radius only, arc length, or any dimension.
    ''' </summary>
    Private Sub SetStatusBar(ByVal ThisButton As System.Windows.Forms.Button, ByVal ButtonNumber As Integer)
        Dim ThisSelect As String
        Dim ErrNum As Integer
        ThisSelect = ToolTip.GetToolTip(ThisButton)
        Select Case ButtonNumber
            Case DimFunctions.DiameterBent, DimFunctions.DiameterNotBent
                _SEAppl.StatusBar = ThisSelect & ", " & MainNLS.GetNLString("MessageText.SelectRadiusOrDiameterDim", ErrNum)

            Case DimFunctions.RadiusLineNotConnect, DimFunctions.RadiusLineConnect, DimFunctions.RadiusLineConnInside, DimFunctions.PrefixSphereRadius
                _SEAppl.StatusBar = ThisSelect & ", " & MainNLS.GetNLString("MessageText.SelectRadiusDim", ErrNum)

            Case DimFunctions.PrefixArcLength
                _SEAppl.StatusBar = ThisSelect & ", " & MainNLS.GetNLString("MessageText.SelectArclenDim", ErrNum)

            Case Else
                _SEAppl.StatusBar = ThisSelect & ", " & MainNLS.GetNLString("MessageText.SelectDim", ErrNum)

        End Select
    End Sub

    ''' <summary>
    ''' SelectSet is indexed from 1 up to its Count; an item that fails to show its dimensions is
    ''' skipped.
    ''' </summary>
    Sub Show3DDimensions()
        Dim ele As Integer
        If _SEAppl.ActiveWindow.SelectSet.Count > 0 Then
            For ele = 1 To _SEAppl.ActiveWindow.SelectSet.Count
                Try
                    _SEAppl.ActiveWindow.SelectSet.Item(ele).ShowDimensions = True
                Catch ex3 As System.Exception

                    ' Is there a model window?
                    ' Function returns error if no model window is active 
                End Try
            Next
        End If
    End Sub

#End Region 'Window Functions

#Region "Init Tolerance Types"

    ''' <summary>
    ''' Builds the three localized lists, whose positions are the option indices kept in
    ''' LastTolFunction, LastClassFunction and LastHoleShaftFunction and passed to SetDim. The
    ''' tolerance list has one entry, the class-fit list four and the hole-shaft list three; ReDim
    ''' replaces any earlier arrays.
    ''' </summary>
    Private Sub InitToleranceTextLists()
        Dim ErrNum As Integer
        ReDim TolListTexts(0)
        TolListTexts(0) = MainNLS.GetNLString("ToleranceType.TolAlpha", ErrNum)

        ReDim ClassListTexts(3)
        ClassListTexts(0) = MainNLS.GetNLString("ClassFit.ClassFit", ErrNum)
        ClassListTexts(1) = MainNLS.GetNLString("ClassFit.ClassFitToleranceOnly", ErrNum)
        ClassListTexts(2) = MainNLS.GetNLString("ClassFit.ClassFitAndTolerance", ErrNum)
        ClassListTexts(3) = MainNLS.GetNLString("ClassFit.ClassFitAndLimits", ErrNum)
        ReDim HoleShaftListTexts(2)
        HoleShaftListTexts(0) = MainNLS.GetNLString("HoleShaft.ClassFitHoleShaft", ErrNum)
        HoleShaftListTexts(1) = MainNLS.GetNLString("HoleShaft.ClassFitHoleShaftTol", ErrNum)
        HoleShaftListTexts(2) = MainNLS.GetNLString("HoleShaft.ClassFitHoleShaftWithTol", ErrNum)

    End Sub

    ''' <summary>
    ''' For the three tolerance functions, binds the matching list, widens the open list 50 pixels
    ''' past the box, resets an out-of-range saved index to 0 before restoring it (a saved 5 with
    ''' four class-fit entries becomes 0), enables the box and sets its tooltip. Any other function
    ''' clears and disables the box, leaving SelectedIndex at -1.
    ''' </summary>
    Private Sub InitToleranceDropDown(ByVal ThisCombo As ComboBox, ByVal CurrentFunction As Integer)
        Select Case CurrentFunction
            Case DimFunctions.DimValueTolerance
                ThisCombo.DataSource = TolListTexts
                ThisCombo.DropDownWidth = DropDwnToleranceDisplay.Width + 50
                If LastTolFunction < 0 Or LastTolFunction > TolListTexts.Length - 1 Then LastTolFunction = 0
                ThisCombo.SelectedIndex = LastTolFunction
                ThisCombo.Enabled = True
                ToolTip.SetToolTip(ThisCombo, DropDwnToleranceDisplay.SelectedItem.ToString)

            Case DimFunctions.DimValueTolClass
                ThisCombo.DataSource = ClassListTexts
                ThisCombo.DropDownWidth = DropDwnToleranceDisplay.Width + 50
                If LastClassFunction < 0 Or LastClassFunction > ClassListTexts.Length - 1 Then LastClassFunction = 0
                ThisCombo.SelectedIndex = LastClassFunction
                ThisCombo.Enabled = True
                ToolTip.SetToolTip(ThisCombo, DropDwnToleranceDisplay.SelectedItem.ToString)

            Case DimFunctions.DimValueHoleShaft
                ThisCombo.DataSource = HoleShaftListTexts
                ThisCombo.DropDownWidth = DropDwnToleranceDisplay.Width + 50
                If LastHoleShaftFunction < 0 Or LastHoleShaftFunction > HoleShaftListTexts.Length - 1 Then LastHoleShaftFunction = 0
                ThisCombo.SelectedIndex = LastHoleShaftFunction
                ThisCombo.Enabled = True
                ToolTip.SetToolTip(ThisCombo, DropDwnToleranceDisplay.SelectedItem.ToString)

            Case Else
                ThisCombo.SelectedIndex = -1
                ThisCombo.Text = ""
                ThisCombo.Enabled = False
        End Select


    End Sub

    ''' <summary>
    ''' Recreates a favorite button for each non-negative saved ID, copying image index and tag from
    ''' the original button found in groups 1 to 7. IDs with no matching button are overwritten with
    ''' -1 so they are skipped from then on, while every slot keeps its place in the array.
    ''' </summary>
    Private Sub RestoreFavorites(ByVal ThisFlowLayout As FlowLayoutPanel)
        Dim aButton As System.Windows.Forms.Button
        Dim FavID As Integer
        For FavID = 0 To Favorites.Count - 1
            If Favorites(FavID) >= 0 Then

                aButton = GetButton(Favorites(FavID))
                ' Don´t retrieve Favorites comand that no longer exists 
                If aButton IsNot Nothing Then
                    ThisFlowLayout.Controls.Add(CreateFavoriteButton(aButton.Text, ImageListButtons, aButton.ImageIndex, CType(aButton.Tag, DimFunctions)))
                Else
                    Favorites(FavID) = -1
                End If
            End If
        Next

    End Sub

#End Region


End Class
