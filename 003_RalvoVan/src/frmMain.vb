' Hosts a palette of dimension-editing buttons inside the Solid Edge session and applies the
' chosen edit to each dimension the user clicks in the model window. A button's cell in
' ButtonLayoutPanel gives its function number (row * 100 + column), which is stored in
' DimEdFunctions.LastFunction and read again by Mouse_MouseDown when the command's mouse reports a
' located graphic. For three tolerance functions, a combo box below the grid offers variants, and
' the selected index is passed along with the dimension to DimEdFunctions.SetDim. SECmd must be
' set before any picks can arrive, since assigning it wires the WithEvents mouse, and MainNLS must
' be set before Load because every caption, tooltip and status text comes from it.
Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

    Friend MainNLS As NLS
    ''' <summary>
    ''' Held only so the form can update the status bar, read the active window's selection and pass
    ''' the application to ToolBase for docking or floating.
    ''' </summary>
    Private m_SEAppl As SolidEdgeFramework_VALRETIA.Application
    Private m_SECommand As SolidEdgeFramework_VALRETIA.Command
    ''' <summary>
    ''' Declared WithEvents, so Mouse_MouseDown receives events from whichever mouse object was last
    ''' assigned in the SECmd setter.
    ''' </summary>
    Private WithEvents m_Mouse As SolidEdgeFramework_VALRETIA.Mouse
    ''' <summary>
    ''' Created on first use by the dimension-counter buttons and then reused for later clicks; it
    ''' is closed and disposed only when this form closes.
    ''' </summary>
    Private DimCount As frmDimCount

    ''' <summary>
    ''' These three arrays back the tolerance combo box. InitToleranceTextLists fills them with
    ''' localized texts, and InitToleranceDropDown picks one of them according to the current
    ''' function number.
    ''' </summary>
    Private TolListTexts() As String
    Private ClassListTexts() As String
    Private HoleShaftListTexts() As String

    Public Property SEAppl() As SolidEdgeFramework_VALRETIA.Application
        Get
            Return m_SEAppl
        End Get
        Set(ByVal value As SolidEdgeFramework_VALRETIA.Application)
            m_SEAppl = value
        End Set
    End Property

    ''' <summary>
    ''' Setting a command also takes its mouse and sets it up with window type, locate mode and a
    ''' single locate filter entry. Setting Nothing clears only the command reference and leaves
    ''' m_Mouse and its event wiring as they were.
    ''' </summary>
    Public Property SECmd() As SolidEdgeFramework_VALRETIA.Command
        Get
            Return m_SECommand
        End Get
        Set(ByVal value As SolidEdgeFramework_VALRETIA.Command)
            If value Is Nothing Then
                m_SECommand = Nothing
            Else
                m_SECommand = value
                m_Mouse = m_SECommand.Mouse
                m_Mouse.WindowTypes = 1
                m_Mouse.LocateMode = 1
                m_Mouse.ClearLocateFilter()
                m_Mouse.AddToLocateFilter(34)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Gives the form the keyboard focus when the pointer enters it or the button grid, so key
    ''' presses go to the palette and not to the host window.
    ''' </summary>
    Private Sub frmMain_MouseEnter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.MouseEnter, ButtonLayoutPanel.MouseEnter
        Me.Focus()
    End Sub

    ''' <summary>
    ''' Builds the layout in code and restores the user's last function: it sizes the grid, places
    ''' the combo below it, assigns tooltips, highlights the remembered button, then docks or floats
    ''' the form.
    ''' </summary>
    Private Sub frmMain_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim CellPos As TableLayoutPanelCellPosition
        Dim ColStyle As ColumnStyle
        Dim RowStyle As RowStyle
        Dim Col As Integer
        Dim Row As Integer
        Dim FunctionNr As Integer
        Dim ThisToolTip As String
        Dim FunctionSet As Boolean = False

        Dim ThisButton As Button
        Dim Result As Integer

        'Set Caption as Frame Title
        Me.Text = MainNLS.GetNLString("Cmd1.CmdText", Result)
        ' GetNLString reports a lookup failure through Result. Any positive value falls back to
        ' the fixed German caption.
        If Result > 0 Then Me.Text = "Bemaßungseditor"

        'Set dimension of the button controls
        ButtonLayoutPanel.Width = 148
        ' The grid is given fixed pixel cells: columns 37 wide within a 148-wide panel, and rows
        ' 38 high across a height sized for 15 rows. The combo below then gets the panel width
        ' minus 6, which is 142.
        For Col = 0 To ButtonLayoutPanel.ColumnCount - 1
            ColStyle = ButtonLayoutPanel.ColumnStyles.Item(Col)
            ColStyle.SizeType = SizeType.Absolute
            ColStyle.Width = 37
        Next
        ButtonLayoutPanel.Height = 38 * 15
        For Row = 0 To ButtonLayoutPanel.RowCount - 1
            RowStyle = ButtonLayoutPanel.RowStyles.Item(Row)
            RowStyle.SizeType = SizeType.Absolute
            RowStyle.Height = 38
        Next

        DropDwnToleranceDisplay.Top = ButtonLayoutPanel.Bottom + 3
        DropDwnToleranceDisplay.Left = 3
        DropDwnToleranceDisplay.Width = ButtonLayoutPanel.Width - 6

        'Initalisation of the lists to be used as tolerance materials
        InitToleranceTextLists()
        InitToleranceDropDown(DropDwnToleranceDisplay, DimEdFunctions.LastFunction)

        ' Each control in the panel is assigned to a Button variable, so the grid may contain only
        ' buttons. The cell position is what identifies the function. For example, a button in row
        ' 3, column 1 gets function 301 and the tooltip key "ToolTips.Button0301".
        For Row = 0 To ButtonLayoutPanel.Controls.Count - 1
            CellPos = ButtonLayoutPanel.GetCellPosition(ButtonLayoutPanel.Controls.Item(Row))
            ThisButton = ButtonLayoutPanel.Controls.Item(Row)
            ThisButton.FlatAppearance.BorderSize = 3

            'Zugeordnete Routine finden
            FunctionNr = CellPos.Row * 100 + CellPos.Column

            ThisButton.Anchor = Windows.Forms.AnchorStyles.Top Or Windows.Forms.AnchorStyles.Left Or Windows.Forms.AnchorStyles.Bottom Or Windows.Forms.AnchorStyles.Right

            'Tooltips für Funktionen einrichten
            ThisToolTip = MainNLS.GetNLString("ToolTips.Button" & Format(CellPos.Row * 100 + CellPos.Column, "0000"), Result)

            ' The two counter functions show the current counter value in their tooltip, for
            ' example "text-->[5]". Buttons_ButtonClick refreshes this after the counter dialog
            ' closes.
            If FunctionNr = DimFunctions.PostXn Or FunctionNr = DimFunctions.PreXn Then
                ToolTip.SetToolTip(ButtonLayoutPanel.Controls.Item(Row), ThisToolTip & "-->[" & DimEdFunctions.DimCountNumber & "]")
            Else
                ToolTip.SetToolTip(ButtonLayoutPanel.Controls.Item(Row), ThisToolTip)
            End If
            ' Only the button whose number equals the saved LastFunction gets the orange border
            ' and the status bar hint. Any failure while writing the status bar is ignored here.
            If DimEdFunctions.LastFunction = FunctionNr Then
                FunctionSet = True
                ThisButton.FlatAppearance.BorderColor = System.Drawing.Color.OrangeRed
                Try
                    'In case the last function did not complete
                    SetStatusBar(ThisButton, FunctionNr)
                Catch ex As Exception

                End Try
            Else
                ThisButton.FlatAppearance.BorderColor = System.Drawing.SystemColors.ControlLightLight
            End If
            If Result <> 0 Then
            End If
            ThisButton = Nothing
            CellPos = Nothing

        Next

        'Reset the last function if no button matches it
        If FunctionSet = False Then DimEdFunctions.LastFunction = DimFunctions.NoFunction

        Me.Width = ButtonLayoutPanel.Width + 6
        ' The form height adds the non-client frame height (window height minus client height) to
        ' the bottom of the combo plus a margin of 3.
        Me.Height = DropDwnToleranceDisplay.Bottom + 3 + (Me.Height - Me.ClientSize.Height)

        'Init Window Float checkbox
        WindowFloat.Checked = DimEdFunctions.FormFloating

        MenuStrip1.ShowItemToolTips = True

        ' The pin image and the tooltip show the current floating state. WindowFloat_Click repeats
        ' the same branch when the state is toggled.
        If WindowFloat.Checked Then
            WindowFloat.Image = ImagesPin.Images.Item(1)
            WindowFloat.ToolTipText = MainNLS.GetNLString("ToolTips.WindowBind", Result)
            WindowFloat.BackColor = Color.White
        Else
            WindowFloat.Image = ImagesPin.Images.Item(0)
            WindowFloat.ToolTipText = MainNLS.GetNLString("ToolTips.WindowUnBind", Result)
            WindowFloat.BackColor = Color.White
        End If

        'Form in Anwendung einbinden
        RalvoVan.ToolBase.SetFormMode(Me, m_SEAppl, False, DimEdFunctions.FormFloating, DimEdFunctions.FormLeft, DimEdFunctions.FormTop)
        ' Only Part and SheetMetal environments get the selected objects' dimensions shown. In
        ' other environments, or if the host call fails, nothing happens.
        Try
            'Show Dimensions in 3D File
            Select Case m_SEAppl.ActiveEnvironment
                Case "Part", "SheetMetal"
                    Show3DDimensions()
            End Select
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Saves the window position and settings before anything is released, because
    ''' GetCurrentLocation still needs the live form. Setting Done on the command, inside a guarded
    ''' block, ends the host command.
    ''' </summary>
    Private Sub frmMain_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing

        'Store User Settings
        RalvoVan.ToolBase.GetCurrentLocation(Me, DimEdFunctions.FormFloating, DimEdFunctions.FormLeft, DimEdFunctions.FormTop)
        'keep Button Number
        DimEdFunctions.SaveUserSettings()

        'Clearance
        MainNLS = Nothing
        If DimCount IsNot Nothing Then
            DimCount.Close()
            DimCount.Dispose()
        End If
        RalvoVan.ToolBase.ReleaseCOM(m_Mouse)
        Try
            m_SECommand.Done = True
        Catch ex As Exception

        End Try
        m_SEAppl = Nothing

    End Sub
    ''' <summary>
    ''' Every palette button shares this handler, and its cell position, not its name, selects the
    ''' function. The combo is cleared and disabled first, and InitToleranceDropDown re-enables it
    ''' only for the three tolerance functions.
    ''' </summary>
    Private Sub Buttons_ButtonClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Button000.Click, Button001.Click, Button002.Click, Button003.Click, Button010.Click, Button011.Click, Button020.Click, Button021.Click, Button022.Click, Button030.Click, Button031.Click, Button040.Click, Button041.Click, Button042.Click, Button050.Click, Button051.Click, Button052.Click, Button060.Click, Button061.Click, Button062.Click, Button063.Click, Button070.Click, Button071.Click, Button072.Click, Button073.Click, Button080.Click, Button081.Click, Button082.Click, Button083.Click, Button090.Click, Button091.Click, Button092.Click, Button093.Click, Button100.Click, Button101.Click, Button102.Click, Button103.Click, Button110.Click, Button111.Click, Button113.Click, Button120.Click, Button121.Click, Button122.Click, Button130.Click, Button131.Click, Button132.Click, Button133.Click, Button140.Click, Button141.Click, Button142.Click, Button143.Click
        Dim ActButton As Button
        Dim CellPos As TableLayoutPanelCellPosition
        Dim Result As Integer

        ActButton = eventSender

        ' Bemaßungsfunktion extrahieren
        HighlightPressedButton(ActButton.Name)

        CellPos = ButtonLayoutPanel.GetCellPosition(ActButton)
        DimEdFunctions.LastFunction = CellPos.Row * 100 + CellPos.Column

        'Methodische Initialisierung
        DropDwnToleranceDisplay.Enabled = False
        DropDwnToleranceDisplay.Text = ""
        DropDwnToleranceDisplay.SelectedIndex = -1

        'Spezielle Vorbereitung Maßzähler
        Select Case DimEdFunctions.LastFunction
            ' The counter dialog opens modally at a 50-pixel offset from this form. GetPrefix
            ' tells it whether PreXn (prefix) or PostXn was chosen. Both counter buttons' tooltips
            ' are rebuilt afterwards with the DimCountNumber that may have changed.
            Case DimFunctions.PostXn, DimFunctions.PreXn 'Maßzähler oder Maßzähler mit Präfix
                If DimCount Is Nothing Then
                    DimCount = New frmDimCount
                    DimCount.DimCountNLS = MainNLS
                End If
                DimCount.XPos = Me.Left + 50
                DimCount.YPos = Me.Top + 50
                If DimEdFunctions.LastFunction = DimFunctions.PostXn Then
                    DimCount.GetPrefix = False
                Else
                    DimCount.GetPrefix = True
                End If
                DimCount.ShowDialog(Me)

                ToolTip.SetToolTip(Button102, MainNLS.GetNLString("ToolTips.Button1002", Result) & "-->[" & DimEdFunctions.DimCountNumber & "]")
                ToolTip.SetToolTip(Button122, MainNLS.GetNLString("ToolTips.Button1202", Result) & "-->[" & DimEdFunctions.DimCountNumber & "]")

        End Select

        'Spezifische Vorbereitung je nach Funktionsinhalt
        InitToleranceDropDown(DropDwnToleranceDisplay, DimEdFunctions.LastFunction)

        ' The focus goes to the combo when it is active; otherwise it returns to the button, so
        ' that holding the space key does not keep re-triggering the menu.
        If DropDwnToleranceDisplay.Enabled Then
            DropDwnToleranceDisplay.Focus()
        Else
            Try
                'Damit bei Halten der Space-Taste sich das Menü nicht wiederholend öffnet
                'Dieser Fokus kann unterdrückt werden, wenn das Dropdown-Menü aufgeklappt ist
                ActButton.Focus()
            Catch ex As Exception

            End Try
        End If
        SetStatusBar(ActButton, DimEdFunctions.LastFunction)

    End Sub
    ''' <summary>
    ''' The located object's Type is read by late-bound reflection because pGraphicDispatch is
    ''' untyped. Only dimensions are edited, each with the current function and the combo's index,
    ''' which is -1 when the combo is disabled. Text boxes are deliberately ignored.
    ''' </summary>
    Private Sub Mouse_MouseDown(ByVal sButton As Short, ByVal sShift As Short, ByVal dX As Double, ByVal dY As Double, ByVal dZ As Double, ByVal pWindowDispatch As Object, ByVal lKeyPointType As Integer, ByVal pGraphicDispatch As Object) Handles m_Mouse.MouseDown
        Dim ThisDim As SolidEdgeFrameworkSupport_VALRETIA.Dimension

        'Alle Bemaßungen bearbeiten
        If Not pGraphicDispatch Is Nothing Then
            Select Case CType(pGraphicDispatch.GetType.InvokeMember("Type", Reflection.BindingFlags.GetProperty, Nothing, pGraphicDispatch, Nothing), SolidEdgeFramework_VALRETIA.ObjectType)
                Case SolidEdgeFramework_VALRETIA.ObjectType.igDimension
                    ThisDim = pGraphicDispatch
                    Call DimEdFunctions.SetDim(DimEdFunctions.LastFunction, DropDwnToleranceDisplay.SelectedIndex, ThisDim)
                Case SolidEdgeFramework_VALRETIA.ObjectType.igTextBox
                    'Temporär entfernt, da Verdacht besteht, daß Click-Ereigniss durchgereicht wird.
                    'Wenn hier TextBox editiert wird, wird das Maß, das evtl.einen Einfügefehler erzeugt, auf 
                    'Messweg gesetzt
                Case Else
            End Select
        End If
    End Sub
    Private Sub WindowFloat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WindowFloat.Click
        Dim Result As Integer
        DimEdFunctions.FormFloating = WindowFloat.Checked
        If WindowFloat.Checked Then
            WindowFloat.Image = ImagesPin.Images.Item(1)
            WindowFloat.ToolTipText = MainNLS.GetNLString("ToolTips.WindowBind", Result)
            WindowFloat.BackColor = Color.White
        Else
            WindowFloat.Image = ImagesPin.Images.Item(0)
            WindowFloat.ToolTipText = MainNLS.GetNLString("ToolTips.WindowUnBind", Result)
            WindowFloat.BackColor = Color.White
        End If
        Me.Hide()
        RalvoVan.ToolBase.SetFormMode(Me, m_SEAppl, True, DimEdFunctions.FormFloating, DimEdFunctions.FormLeft, DimEdFunctions.FormTop)
        Me.Show()
    End Sub
    ''' <summary>
    ''' The committed index is stored in a separate field for each tolerance function, so each list
    ''' reopens later at its own last choice. The full item text is also set as the combo's tooltip,
    ''' since the box may be too narrow to show it.
    ''' </summary>
    Private Sub DropDwnToleranceDisplay_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles DropDwnToleranceDisplay.SelectionChangeCommitted
        If DimEdFunctions.LastFunction = DimFunctions.DimValueTolerance Then
            DimEdFunctions.LastTolFunction = DropDwnToleranceDisplay.SelectedIndex
        ElseIf DimEdFunctions.LastFunction = DimFunctions.DimValueTolClass Then
            DimEdFunctions.LastClassFunction = DropDwnToleranceDisplay.SelectedIndex
        ElseIf DimEdFunctions.LastFunction = DimFunctions.DimValueHoleShaft Then
            DimEdFunctions.LastHoleShaftFunction = DropDwnToleranceDisplay.SelectedIndex
        End If
        '17.02.2011 Anzeige Text als Tooltip hinzugefügt
        ToolTip.SetToolTip(DropDwnToleranceDisplay, DropDwnToleranceDisplay.SelectedItem.ToString)

    End Sub
    ''' <summary>
    ''' Compares by name across the whole grid, so exactly one button whose name matches gets the
    ''' orange border and all others are reset.
    ''' </summary>
    Private Sub HighlightPressedButton(ByVal ClickedButtonName As String)
        Dim ThisButton As Button
        Dim i As Integer

        For i = 0 To ButtonLayoutPanel.Controls.Count - 1
            ThisButton = ButtonLayoutPanel.Controls.Item(i)
            If ThisButton.Name = ClickedButtonName Then
                ThisButton.FlatAppearance.BorderColor = System.Drawing.Color.OrangeRed
            Else
                ThisButton.FlatAppearance.BorderColor = System.Drawing.SystemColors.ControlLightLight
            End If
        Next
    End Sub
    ''' <summary>
    ''' The status bar text is the button's tooltip followed by a localized hint about which kind of
    ''' dimension to pick: radius or diameter, radius, arc length, or any dimension.
    ''' </summary>
    Private Sub SetStatusBar(ByVal ThisButton As Button, ByVal ButtonNumber As Integer)
        Dim Result As Integer
        Dim HelpText As String
        HelpText = ToolTip.GetToolTip(ThisButton)
        Select Case ButtonNumber
            Case DimFunctions.DiameterBent, DimFunctions.DiameterNotBent
                m_SEAppl.StatusBar = HelpText & ", " & MainNLS.GetNLString("MessageText.SelectRadiusOrDiameterDim", Result)
            Case DimFunctions.RadiusLineNotConnect, DimFunctions.RadiusLineConnect, DimFunctions.RadiusLineConnInside, DimFunctions.PrefixSphereRadius
                m_SEAppl.StatusBar = HelpText & ", " & MainNLS.GetNLString("MessageText.SelectRadiusDim", Result)
            Case DimFunctions.PrefixArcLength
                m_SEAppl.StatusBar = HelpText & ", " & MainNLS.GetNLString("MessageText.SelectArclenDim", Result)
            Case Else
                m_SEAppl.StatusBar = HelpText & ", " & MainNLS.GetNLString("MessageText.SelectDim", Result)
        End Select

    End Sub
    ''' <summary>
    ''' SelectSet is indexed from 1. An item that does not support ShowDimensions throws, and that
    ''' item is skipped.
    ''' </summary>
    Public Sub Show3DDimensions()
        Dim i As Integer
        If m_SEAppl.ActiveWindow.SelectSet.Count > 0 Then
            For i = 1 To m_SEAppl.ActiveWindow.SelectSet.Count
                Try
                    m_SEAppl.ActiveWindow.SelectSet.Item(i).ShowDimensions = True ' 17.11.2014
                Catch ex As Exception

                End Try
            Next
        End If

    End Sub
    ''' <summary>
    ''' ReDim(n) creates n + 1 slots, so the lists hold 1, 4 and 3 entries. The stored LastTol,
    ''' LastClass and LastHoleShaft indexes must stay within these sizes.
    ''' </summary>
    Private Sub InitToleranceTextLists()
        Dim Result As Integer
        'Init each list with the language dependent texts
        ReDim TolListTexts(0)
        TolListTexts(0) = MainNLS.GetNLString("ToleranceType.TolAlpha", Result)

        ReDim ClassListTexts(3)
        ClassListTexts(0) = MainNLS.GetNLString("ClassFit.ClassFit", Result)
        ClassListTexts(1) = MainNLS.GetNLString("ClassFit.ClassFitToleranceOnly", Result)
        ClassListTexts(2) = MainNLS.GetNLString("ClassFit.ClassFitAndTolerance", Result)
        ClassListTexts(3) = MainNLS.GetNLString("ClassFit.ClassFitAndLimits", Result)

        ReDim HoleShaftListTexts(2)
        HoleShaftListTexts(0) = MainNLS.GetNLString("HoleShaft.ClassFitHoleShaft", Result)
        HoleShaftListTexts(1) = MainNLS.GetNLString("HoleShaft.ClassFitHoleShaftTol", Result)
        HoleShaftListTexts(2) = MainNLS.GetNLString("HoleShaft.ClassFitHoleShaftWithTol", Result)


    End Sub
    ''' <summary>
    ''' Binding the array through DataSource replaces the list contents before the stored index is
    ''' applied, so that index must be valid for the new list. Reading SelectedItem then depends on
    ''' that index pointing at an entry. For any other function, the combo is emptied and disabled.
    ''' </summary>
    Private Sub InitToleranceDropDown(ByVal ThisCombo As ComboBox, ByVal CurrentFunction As Integer)
        Select Case CurrentFunction
            Case DimFunctions.DimValueTolerance '  ToleranceOnly
                ThisCombo.DataSource = TolListTexts
                ThisCombo.DropDownWidth = DropDwnToleranceDisplay.Width + 50
                ThisCombo.SelectedIndex = DimEdFunctions.LastTolFunction
                ThisCombo.Enabled = True
                ToolTip.SetToolTip(ThisCombo, DropDwnToleranceDisplay.SelectedItem.ToString)
            Case DimFunctions.DimValueTolClass
                ThisCombo.DataSource = ClassListTexts
                ThisCombo.DropDownWidth = DropDwnToleranceDisplay.Width + 50
                ThisCombo.SelectedIndex = DimEdFunctions.LastClassFunction
                ThisCombo.Enabled = True
                ToolTip.SetToolTip(ThisCombo, DropDwnToleranceDisplay.SelectedItem.ToString)
            Case DimFunctions.DimValueHoleShaft
                ThisCombo.DataSource = HoleShaftListTexts
                ThisCombo.DropDownWidth = DropDwnToleranceDisplay.Width + 50
                ThisCombo.SelectedIndex = DimEdFunctions.LastHoleShaftFunction
                ThisCombo.Enabled = True
                ToolTip.SetToolTip(ThisCombo, DropDwnToleranceDisplay.SelectedItem.ToString)
            Case Else ' Normal, disable
                ThisCombo.SelectedIndex = -1
                ThisCombo.Text = ""
                ThisCombo.Enabled = False
        End Select
    End Sub

End Class
