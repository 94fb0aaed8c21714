' Hosts the dialog of a Solid Edge draft command that draws or deletes a table on the active sheet
' through SE_Tabelle, and edits the settings held in ClsTable. Load reads the saved settings,
' takes the active document, sheet and units, switches the distance unit for the dialog's
' lifetime, fills every control from ClsTable and validates the entered lengths back into it. Each
' edit handler parses its control through ParseLength, rewrites the text through FormatLength and
' stores the value in ClsTable. Toolbar and menu clicks then call UpdateSheet, which hands
' ClsTable's filter, the sheet and the progress bar to SE_Tabelle. Closing saves the window
' position and settings, restores the layer and the original distance unit, releases the COM
' objects and marks the command done.
Imports SolidEdgeFramework_VALRETIA
Imports SolidEdgeDraft_VALRETIA
Imports SolidEdgeFrameworkSupport_VALRETIA
Imports SolidEdgeConstants_VALRETIA

''' <summary>
''' The form keeps the document objects it took at load in fields and shares every user setting
''' through ClsTable, so handlers never pass settings to each other as arguments.
''' </summary>
Public Class frmMain
    ''' <summary>
    ''' Units object of the active document. Every ParseLength and FormatLength call in the form
    ''' goes through it, so it must be set before InitializeForm runs.
    ''' </summary>
    Dim oUOM As SolidEdgeFramework_VALRETIA.UnitsOfMeasure
    ''' <summary>
    ''' Distance unit found on the document at load. ReleaseObjects uses it to put that unit back
    ''' after the dialog switched it.
    ''' </summary>
    Dim UOMDraftDistanceUnit As Integer = 0

    ''' <summary>
    ''' Document and active sheet taken in Load. oSheet is passed to every UpdateSheet call and
    ''' released in ReleaseObjects.
    ''' </summary>
    Dim oDoc As DraftDocument
    Dim oSheet As Sheet
    ''' <summary>
    ''' Text box collection of the sheet. CorrectColWidth and CorrectRowHeight use it to measure
    ''' header text.
    ''' </summary>
    Dim oTextboxes As SolidEdgeFrameworkSupport_VALRETIA.TextBoxes


    Dim PMLayerIndex As Integer
    Dim TopDelta As Integer = 0
    Dim LeftDelta As Integer = 0

    ''' <summary>
    ''' Path read from an application global parameter at load and handed to
    ''' SE_Dimensions.SE_ClassesFile before each drawing. It stays Nothing if the lookup throws.
    ''' </summary>
    Dim ClassFitFile As String = Nothing
    ''' <summary>
    ''' True after the toolbar's delete button, which makes OK_Click skip redrawing. Every other
    ''' toolbar or menu action sets it back to False.
    ''' </summary>
    Dim TableDeleted As Boolean

    Dim m_SEAppl As SolidEdgeFramework_VALRETIA.Application
    Dim m_SECommand As SolidEdgeFramework_VALRETIA.Command

    ''' <summary>
    ''' Must be assigned by the caller before the form loads, because Load takes the active document
    ''' from it and UpdateSheet switches its screen updating.
    ''' </summary>
    Public Property SEAppl() As SolidEdgeFramework_VALRETIA.Application
        Get
            SEAppl = m_SEAppl
        End Get
        Set(ByVal Value As SolidEdgeFramework_VALRETIA.Application)
            m_SEAppl = Value
        End Set
    End Property

    ''' <summary>
    ''' Command that owns this dialog. Abort, OK and Closing set its Done flag inside Try blocks, so
    ''' an unset command is passed over there. Both setter branches store Value as given, so
    ''' assigning Nothing clears it.
    ''' </summary>
    Public Property SECmd() As SolidEdgeFramework_VALRETIA.Command
        Get
            SECmd = m_SECommand
        End Get
        Set(ByVal Value As SolidEdgeFramework_VALRETIA.Command)
            If Value Is Nothing Then
                m_SECommand = Nothing
            Else
                m_SECommand = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Localized string source. Load calls it first thing, so it must be set before the form is
    ''' shown; Closing clears it.
    ''' </summary>
    Friend MainNLS As NLS

    ''' <summary>
    ''' Order matters here. Settings are read before any control is filled, the unit is switched
    ''' before InitializeForm formats lengths, and the header texts written by InitializeForm are
    ''' needed by CheckFormTextBoxes to measure column widths.
    ''' </summary>
    Private Sub frmMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim intRc As Integer
        Me.Text = MainNLS.GetNLString("Cmd1.CmdText", intRc)
        ' If intRc is positive after the lookup, this fixed title replaces the looked-up one.
        If intRc > 0 Then Me.Text = "Passmaßtabelle"


        ' Fills ClsTable from the stored settings. Everything below reads ClsTable, so this call
        ' must come before InitializeForm.
        ClsTable.ReadUserSettings()


        ' If any call in this block throws, the remaining assignments are skipped and their fields
        ' keep their earlier values, which are Nothing on a first load.
        Try
            oDoc = m_SEAppl.ActiveDocument
            oSheet = oDoc.ActiveSheet

            oUOM = oDoc.UnitsOfMeasure()

            ' o starts with ClassFitFile's value and is passed by reference so GetGlobalParameter
            ' can replace it. CStr then turns the result back into the path string.
            Dim o As Object = ClassFitFile

            m_SEAppl.GetGlobalParameter(CType(99, SolidEdgeFramework_VALRETIA.ApplicationGlobalConstants), o)
            ClassFitFile = CStr(o)

            ' Saved before the change below so that ReleaseObjects can restore the document's own
            ' unit on close.
            UOMDraftDistanceUnit = (oUOM.Item(SolidEdgeConstants_VALRETIA.UnitTypeConstants.igDistanceUnit).Units)
            ' The unit is written only when it differs. From here until ReleaseObjects switches
            ' back, the dialog formats and parses every length in that unit.
            If oUOM.Item(SolidEdgeConstants_VALRETIA.UnitTypeConstants.igDistanceUnit).Units = 17 Then
            Else
                oUOM.Item(SolidEdgeConstants_VALRETIA.UnitTypeConstants.igDistanceUnit).Units = 17
            End If
            oTextboxes = oSheet.TextBoxes
        Catch ex As Exception
        End Try

        ' Position comes from the saved settings, and SetFormMode at the end receives the same
        ' values.
        Me.Top = ClsTable.FormTop
        Me.Left = ClsTable.FormLeft

        TableDeleted = False
        ' InitializeForm must run before CheckFormTextBoxes, because it writes the header texts
        ' and the box contents that the checks parse and measure.
        InitializeForm()
        CheckFormTextBoxes()
        ' FillDraftInfo and InitializeTable take oSheet as it was set in the Try block above.
        FillDraftInfo(oSheet)
        InitializeTable(oSheet)


        ' Setting Checked does not raise WindowFloat's Click, so the image and tooltip are set by
        ' hand below.
        WindowFloat.Checked = ClsTable.FormFloating

        'Tooltips anmachen
        MenuStrip1.ShowItemToolTips = True

        ' Same image and tooltip choice as in WindowFloat_Click, so the two places must stay in
        ' step: image 1 with the bind tooltip when floating, image 0 with the unbind tooltip
        ' otherwise.
        If WindowFloat.Checked = True Then
            WindowFloat.Image = ImagesPin.Images(1)
            WindowFloat.ToolTipText = MainNLS.GetNLString("ToolTips.WindowBind", intRc)
            WindowFloat.BackColor = Color.White
        Else
            WindowFloat.Image = ImagesPin.Images(0)
            WindowFloat.ToolTipText = MainNLS.GetNLString("ToolTips.WindowUnBind", intRc)
            WindowFloat.BackColor = Color.White
        End If
        ' Passes False here, where WindowFloat_Click passes True, together with the floating flag
        ' and saved position from ClsTable.
        ToolBase.SetFormMode(Me, m_SEAppl, False, ClsTable.FormFloating, ClsTable.FormLeft, ClsTable.FormTop)

    End Sub

    Private Sub frmMain_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' The location is read into ClsTable before SaveUserSettings so that it is stored with the
        ' other settings.
        ToolBase.GetCurrentLocation(Me, ClsTable.FormFloating, ClsTable.FormLeft, ClsTable.FormTop)
        ' The old layer is restored before the layer objects are released.
        SE_Tabelle.RestoreOldLayer()
        SE_Tabelle.ReleaseLayerObjects()
        ClsTable.SaveUserSettings()

        ' Cleared before ReleaseObjects, which does not use it.
        MainNLS = Nothing
        ReleaseObjects()

        ' Done is set only after the units are restored and the COM objects released, and any
        ' exception here is ignored.
        Try
            m_SECommand.Done = True
        Catch ex As Exception
        End Try


        m_SEAppl = Nothing
    End Sub


    ''' <summary>
    ''' Tests ToolBar1 rather than TabControl1. UpdateSheet changes ToolBar1 first and TabControl1
    ''' second, both when disabling and when enabling, so when this fires ToolBar1 already shows the
    ''' new state: disabling gives the wait cursor and enabling gives the default one.
    ''' </summary>
    Private Sub TabControl1_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControl1.EnabledChanged
        If ToolBar1.Enabled = False Then
            Me.Cursor = Cursors.WaitCursor
        Else
            Me.Cursor = Cursors.Default
        End If
    End Sub

    Private Sub WindowFloat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WindowFloat.Click
        ' The state is stored in ClsTable so that both SetFormMode below and the saved settings
        ' see it.
        ClsTable.FormFloating = WindowFloat.Checked
        Dim intRc As Integer
        If WindowFloat.Checked = True Then
            WindowFloat.Image = ImagesPin.Images(1)
            WindowFloat.ToolTipText = MainNLS.GetNLString("ToolTips.WindowBind", intRc)
            WindowFloat.BackColor = Color.White
        Else
            WindowFloat.Image = ImagesPin.Images(0)
            WindowFloat.ToolTipText = MainNLS.GetNLString("ToolTips.WindowUnBind", intRc)
            WindowFloat.BackColor = Color.White
        End If
        ToolBase.SetFormMode(Me, m_SEAppl, True, ClsTable.FormFloating, ClsTable.FormLeft, ClsTable.FormTop)

    End Sub


    ''' <summary>
    ''' Layout entries 0 to 4 each repeat this sequence with their own index: store the layout,
    ''' check only this entry, refresh the pictures, validate the boxes, then redraw. The index also
    ''' picks the ContextMenu1 entry whose text UpdateFormPictures shows, so the numbering must
    ''' match that menu's order.
    ''' </summary>
    Private Sub MenuItem3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem3.Click
        ClsTable.TabellenForm = 0
        UncheckMenuItems()
        MenuItem3.Checked = True
        Me.Refresh()
        UpdateFormPictures()
        CheckFormTextBoxes()
        ' Choosing a layout always redraws, even right after a delete.
        TableDeleted = False
        UpdateSheet(oDoc, oSheet, TableDeleted)
    End Sub

    Private Sub MenuItem4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem4.Click
        ClsTable.TabellenForm = 1
        UncheckMenuItems()
        MenuItem4.Checked = True
        Me.Refresh()
        UpdateFormPictures()
        CheckFormTextBoxes()
        TableDeleted = False
        UpdateSheet(oDoc, oSheet, TableDeleted)
    End Sub

    Private Sub MenuItem5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem5.Click
        ClsTable.TabellenForm = 2
        UncheckMenuItems()
        MenuItem5.Checked = True
        Me.Refresh()
        UpdateFormPictures()
        CheckFormTextBoxes()
        TableDeleted = False
        UpdateSheet(oDoc, oSheet, TableDeleted)
    End Sub

    Private Sub MenuItem6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem6.Click
        ClsTable.TabellenForm = 3
        UncheckMenuItems()
        MenuItem6.Checked = True
        Me.Refresh()
        UpdateFormPictures()
        CheckFormTextBoxes()
        TableDeleted = False
        UpdateSheet(oDoc, oSheet, TableDeleted)
    End Sub

    Private Sub MenuItem7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem7.Click
        ClsTable.TabellenForm = 4
        UncheckMenuItems()
        MenuItem7.Checked = True
        Me.Refresh()
        UpdateFormPictures()
        CheckFormTextBoxes()
        TableDeleted = False
        UpdateSheet(oDoc, oSheet, TableDeleted)
    End Sub

    ''' <summary>
    ''' Dispatches on the button's image index rather than on the button object, so changing a
    ''' button's image changes what it does. Indices 1 to 3 select one search filter, 4 redraws and
    ''' 5 deletes. Any other index leaves the filter and TableDeleted unchanged, yet the sheet is
    ''' still updated below with the previous delete flag.
    ''' </summary>
    Private Sub ToolBar1_ButtonClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles ToolBar1.ButtonClick
        Select Case e.Button.ImageIndex
            Case 1 'Toleranzen suchen
                ' Clears all three filter buttons so that only the one pushed next stays down.
                ResetToolbar()
                ToolBarButton3.Pushed = True
                ClsTable.Filter = SE_Dimensions.DimFilterSelection.TolerancesAndClasses
                TableDeleted = False
            Case 2 'Passungen suchen
                ResetToolbar()
                ToolBarButton4.Pushed = True
                ClsTable.Filter = SE_Dimensions.DimFilterSelection.OnlyClasses
                TableDeleted = False
            Case 3 'Höchstmaß/Mindestmaß suchen
                ResetToolbar()
                ToolBarButton5.Pushed = True
                ClsTable.Filter = SE_Dimensions.DimFilterSelection.OnlyTolerances
                TableDeleted = False
            Case 4 'Aktualisieren
                ' Validates the entered lengths before redrawing, so ClsTable holds the current
                ' box values.
                CheckFormTextBoxes()
                Me.Visible = True
                TableDeleted = False
            Case 5 'Tabelle Löschen
                CheckFormTextBoxes()
                Me.Visible = True
                ' Deletion goes through the same UpdateSheet call below, with DeleteTable True.
                TableDeleted = True
        End Select
        UpdateSheet(oDoc, oSheet, TableDeleted)
    End Sub
    Private Sub Abort_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAbort.Click
        ' Hides the form without redrawing. Whatever earlier toolbar or menu clicks drew on the
        ' sheet stays there.
        Me.Visible = False
        Try
            m_SECommand.Done = True
        Catch ex As Exception
        End Try
    End Sub

    Private Sub OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        Me.Visible = False

        ' Skips the redraw when the last action deleted the table, so OK after a delete leaves the
        ' sheet without it.
        If TableDeleted = False Then
            UpdateSheet(oDoc, oSheet, TableDeleted)
        End If
        Try
            m_SECommand.Done = True
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Runs on every change of Checked, including when this button is cleared, because Checked is
    ''' not tested. Each of the four handlers stores its own point number and enables the matching
    ''' pair of boxes.
    ''' </summary>
    Private Sub RadioButton1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton1.CheckedChanged
        ClsTable.EinfügePunkt = 1
        EPunktAn(1)
    End Sub
    Private Sub RadioButton2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton2.CheckedChanged
        ClsTable.EinfügePunkt = 2
        EPunktAn(2)
    End Sub
    Private Sub RadioButton3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton3.CheckedChanged
        ClsTable.EinfügePunkt = 3
        EPunktAn(3)
    End Sub
    Private Sub RadioButton4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton4.CheckedChanged
        ClsTable.EinfügePunkt = 4
        EPunktAn(4)
    End Sub
    ''' <summary>
    ''' Stored straight into ClsTable. Nothing is redrawn until the next toolbar, menu or OK action.
    ''' </summary>
    Private Sub ChkUseSEDispValue_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkUseSEDispValue.CheckedChanged
        ClsTable.UseSEValueDisplay = ChkUseSEDispValue.Checked
    End Sub

    ''' <summary>
    ''' Validation runs only if the user edited the box. Leaving it untouched keeps the value loaded
    ''' from ClsTable.
    ''' </summary>
    Private Sub TextBoxT1_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxT1.Leave
        If TextBoxT1.Modified Then CheckTextBoxT1()
    End Sub

    Private Sub TextBoxT1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBoxT1.KeyDown
        ' Focus moves to the other box of the pair EPunktAn enables, and leaving this box runs its
        ' check.
        If e.KeyValue = Keys.Enter Or e.KeyValue = Keys.Tab Then TextBoxT2.Focus()

    End Sub

    Private Sub TextBoxT2_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxT2.Leave
        If TextBoxT2.Modified Then CheckTextBoxT2()
    End Sub

    Private Sub TextBoxT2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBoxT2.KeyDown
        If e.KeyValue = Keys.Enter Or e.KeyValue = Keys.Tab Then TextBoxT1.Focus()
    End Sub

    Private Sub TextBoxT3_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxT3.Leave
        If TextBoxT3.Modified Then CheckTextBoxT3()
    End Sub

    Private Sub TextBoxT3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBoxT3.KeyDown
        ' Each point's pair sends Enter or Tab only between its two members: T3 and T4 here, then
        ' T5 with T6 and T7 with T8 below.
        If e.KeyValue = Keys.Enter Or e.KeyValue = Keys.Tab Then TextBoxT4.Focus()
    End Sub

    Private Sub TextBoxT4_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxT4.Leave
        If TextBoxT4.Modified Then CheckTextBoxT4()
    End Sub

    Private Sub TextBoxT4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBoxT4.KeyDown
        If e.KeyValue = Keys.Enter Or e.KeyValue = Keys.Tab Then TextBoxT3.Focus()
    End Sub

    Private Sub TextBoxT5_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxT5.Leave
        If TextBoxT5.Modified Then CheckTextBoxT5()
    End Sub

    Private Sub TextBoxT5_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBoxT5.KeyDown
        If e.KeyValue = Keys.Enter Or e.KeyValue = Keys.Tab Then TextBoxT6.Focus()
    End Sub

    Private Sub TextBoxT6_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxT6.Leave
        If TextBoxT6.Modified Then CheckTextBoxT6()
    End Sub

    Private Sub TextBoxT6_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBoxT6.KeyDown
        If e.KeyValue = Keys.Enter Or e.KeyValue = Keys.Tab Then TextBoxT5.Focus()
    End Sub

    Private Sub TextBoxT7_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxT7.Leave
        If TextBoxT7.Modified Then CheckTextBoxT7()
    End Sub

    Private Sub TextBoxT7_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBoxT7.KeyDown
        If e.KeyValue = Keys.Enter Or e.KeyValue = Keys.Tab Then TextBoxT8.Focus()
    End Sub

    Private Sub TextBoxT8_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxT8.Leave
        If TextBoxT8.Modified Then CheckTextBoxT8()
    End Sub

    Private Sub TextBoxT8_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBoxT8.KeyDown
        If e.KeyValue = Keys.Enter Or e.KeyValue = Keys.Tab Then TextBoxT7.Focus()
    End Sub

    Private Sub TextBoxTextHeight_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxTextHeight.Leave
        If TextBoxTextHeight.Modified Then CheckTextBoxTextHeight()
    End Sub

    Private Sub TextBoxTextHeight_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBoxTextHeight.KeyDown
        ' Enter or Tab moves through text height, line width and font in a loop.
        If e.KeyValue = Keys.Enter Or e.KeyValue = Keys.Tab Then cboLineWidth.Focus()
    End Sub

    Private Sub TextBoxColumn1_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxColumn1.Leave
        If TextBoxColumn1.Modified Then CheckTextBoxColumn1()
    End Sub

    Private Sub TextBoxColumn1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBoxColumn1.KeyDown
        ' The column boxes cycle from 1 to 5 and then back to 1.
        If e.KeyValue = Keys.Enter Or e.KeyValue = Keys.Tab Then TextBoxColumn2.Focus()
    End Sub

    Private Sub TextBoxColumn2_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxColumn2.Leave
        If TextBoxColumn2.Modified Then CheckTextBoxColumn2()
    End Sub

    Private Sub TextBoxColumn2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBoxColumn2.KeyDown
        If e.KeyValue = Keys.Enter Or e.KeyValue = Keys.Tab Then TextBoxColumn3.Focus()
    End Sub

    Private Sub TextBoxColumn3_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxColumn3.Leave
        If TextBoxColumn3.Modified Then CheckTextBoxColumn3()
    End Sub

    Private Sub TextBoxColumn3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBoxColumn3.KeyDown
        If e.KeyValue = Keys.Enter Or e.KeyValue = Keys.Tab Then TextBoxColumn4.Focus()
    End Sub

    Private Sub TextBoxColumn4_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxColumn4.Leave
        If TextBoxColumn4.Modified Then CheckTextBoxColumn4()
    End Sub

    Private Sub TextBoxColumn4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBoxColumn4.KeyDown
        If e.KeyValue = Keys.Enter Or e.KeyValue = Keys.Tab Then TextBoxColumn5.Focus()
    End Sub

    Private Sub TextBoxColumn5_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxColumn5.Leave
        If TextBoxColumn5.Modified Then CheckTextBoxColumn5()
    End Sub

    Private Sub TextBoxColumn5_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBoxColumn5.KeyDown
        If e.KeyValue = Keys.Enter Or e.KeyValue = Keys.Tab Then TextBoxColumn1.Focus()
    End Sub

    Private Sub cboFont_SelectedValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboFont.SelectedValueChanged
        'Simply recalculate
        ClsTable.Schriftart = CStr(cboFont.SelectedItem)
        ' Re-running the column checks measures each header again in the new font. This can widen
        ' columns but never narrow them, because CorrectColWidth keeps the larger of the measured
        ' and entered widths.
        UpdateAlleFelderBreite()
    End Sub

    Private Sub cboFont_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cboFont.KeyDown
        If e.KeyValue = Keys.Enter Or e.KeyValue = Keys.Tab Then TextBoxTextHeight.Focus()
    End Sub

    ''' <summary>
    ''' Unlike the T boxes, this rejects zero as well as unreadable text.
    ''' </summary>
    Private Sub cboLineWidth_SelectedValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboLineWidth.SelectedValueChanged
        Dim intRc As Integer
        'Simply recalculate
        Dim dblValue As Double = ParseLength(oUOM, cboLineWidth.SelectedItem.ToString)

        ' ParseLength returns -1 for text it cannot parse, so the > 0 test also rejects unreadable
        ' input.
        If dblValue > 0 Then
            cboLineWidth.Text = FormatLength(oUOM, dblValue)
            ' Stored only when accepted. Otherwise the previous ClsTable value stays and focus
            ' returns to the combo.
            ClsTable.Linienbreite = dblValue
        Else
            MessageBox.Show(MainNLS.GetNLString("FormMain.InvalidNumber", intRc), "Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            cboLineWidth.Focus()
        End If

    End Sub

    Private Sub cboLineWidth_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cboLineWidth.KeyDown
        If e.KeyValue = Keys.Enter Or e.KeyValue = Keys.Tab Then cboFont.Focus()
    End Sub

    Private Sub CboAlign1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboAlign1.SelectedIndexChanged
        ' The index is stored directly: 0 left, 1 center, 2 right, the order of the array
        ' InitializeForm adds.
        ClsTable.HAlignMass = CboAlign1.SelectedIndex


    End Sub

    Private Sub CboAlign2_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboAlign2.SelectedIndexChanged
        ClsTable.HAlignAbmass = CboAlign2.SelectedIndex
    End Sub

    Private Sub CboAlign3_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboAlign3.SelectedIndexChanged
        ClsTable.HAlignHoechstmass = CboAlign3.SelectedIndex
    End Sub

    Private Sub CboAlign4_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboAlign4.SelectedIndexChanged
        ClsTable.HAlignMindestmass = CboAlign4.SelectedIndex
    End Sub

    Private Sub CboAlign5_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboAlign5.SelectedIndexChanged
        ClsTable.HAlignGrenzmass = CboAlign5.SelectedIndex
    End Sub

    Private Sub CboDecimalsValue_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboDecimalsValue.SelectedIndexChanged
        ' Index n means n decimal places and index 0 a whole number, matching the sample strings
        ' InitializeForm lists.
        ClsTable.RundenMass = CboDecimalsValue.SelectedIndex
    End Sub

    Private Sub CboDecimalsTol_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboDecimalsTol.SelectedIndexChanged
        ClsTable.RundenToleranz = CboDecimalsTol.SelectedIndex
    End Sub

    Private Sub CboDecimalsUpper_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboDecimalsUpper.SelectedIndexChanged
        ' One setting serves three columns. The lower and limit boxes only mirror this combo's
        ' text and have no setting of their own.
        ClsTable.RundenGrenze = CboDecimalsUpper.SelectedIndex
        TxtDecimalsLower.Text = CboDecimalsUpper.Text
        TxtDecimalsLimits.Text = CboDecimalsUpper.Text

    End Sub


    ''' <summary>
    ''' Fills every control from ClsTable and the localized strings. It adds items to the combos
    ''' without clearing them, so it runs once per form, from Load.
    ''' </summary>
    Private Sub InitializeForm()
        Dim intRc As Integer

        'Tabellen Überschriften
        ClsTable.TextHeader1 = MainNLS.GetNLString("Table.Header1", intRc)
        ' The headers go into ClsTable first because CorrectColWidth and CorrectRowHeight measure
        ' these texts when the width and height checks run.
        ClsTable.TextHeader2 = MainNLS.GetNLString("Table.Header2", intRc)
        ClsTable.TextHeader3 = MainNLS.GetNLString("Table.Header3", intRc)
        ClsTable.TextHeader4 = MainNLS.GetNLString("Table.Header4", intRc)
        ClsTable.TextHeader5 = MainNLS.GetNLString("Table.Header5", intRc)

        'Filter
        ToolBarButton3.Pushed = False
        ToolBarButton4.Pushed = False
        ToolBarButton5.Pushed = False
        ' At most one filter button is pushed; a filter value outside the three cases leaves all
        ' three up.
        Select Case ClsTable.Filter
            Case SE_Dimensions.DimFilterSelection.TolerancesAndClasses 'Toleranzen suchen
                ToolBarButton3.Pushed = True
            Case SE_Dimensions.DimFilterSelection.OnlyClasses 'Passungen suchen
                ToolBarButton4.Pushed = True
            Case SE_Dimensions.DimFilterSelection.OnlyTolerances 'Höchstmaß/Mindestmaß suchen
                ToolBarButton5.Pushed = True
        End Select

        LblCol1.Text = MainNLS.GetNLString("FormMainTab3.ColClass", intRc)
        LblCol2.Text = MainNLS.GetNLString("FormMainTab3.ColTolerance", intRc)
        LblCol3.Text = MainNLS.GetNLString("FormMainTab3.ColMax", intRc)
        LblCol4.Text = MainNLS.GetNLString("FormMainTab3.ColMin", intRc)
        LblCol5.Text = MainNLS.GetNLString("FormMainTab3.ColLimits", intRc)
        LblWidth.Text = MainNLS.GetNLString("FormMainTab3.ColWidth", intRc)
        LblAlign.Text = MainNLS.GetNLString("FormMainTab3.ColAlign", intRc)
        lblDecimals.Text = MainNLS.GetNLString("FormMainTab3.ColDecimals", intRc)


        'Form
        'Kontext Menus aktivieren
        Select Case ClsTable.TabellenForm
            ' Exactly one layout entry is checked for values 0 to 4; any other layout leaves all
            ' five unchecked.
            Case 0 'Passmaß/Abmaß
                MenuItem3.Checked = True
            Case 1 'Passmaß/Grenzmaß
                MenuItem4.Checked = True
            Case 2 'Passmaß/Abmaß/Grenzmaß
                MenuItem5.Checked = True
            Case 3 'Passmaß/Abmaß/Höchstmaß/Mindestmaß
                MenuItem6.Checked = True
            Case 4 'Passmaß/Höchstmaß/Mindestmaß
                MenuItem7.Checked = True

        End Select

        ToolBarButton1.ToolTipText = MainNLS.GetNLString("FormMain.ToolBarBtn1TT", intRc)
        ToolBarButton3.ToolTipText = MainNLS.GetNLString("FormMain.ToolBarBtn2TT", intRc)
        ToolBarButton4.ToolTipText = MainNLS.GetNLString("FormMain.ToolBarBtn3TT", intRc)
        ToolBarButton5.ToolTipText = MainNLS.GetNLString("FormMain.ToolBarBtn4TT", intRc)
        ToolBarButton8.ToolTipText = MainNLS.GetNLString("FormMain.ToolBarBtn5TT", intRc)
        ToolBarButton7.ToolTipText = MainNLS.GetNLString("FormMain.ToolBarBtn6TT", intRc)
        MenuItem3.Text = MainNLS.GetNLString("FormMain.ToolBarDD1", intRc)
        MenuItem4.Text = MainNLS.GetNLString("FormMain.ToolBarDD2", intRc)
        MenuItem5.Text = MainNLS.GetNLString("FormMain.ToolBarDD3", intRc)
        MenuItem6.Text = MainNLS.GetNLString("FormMain.ToolBarDD4", intRc)
        MenuItem7.Text = MainNLS.GetNLString("FormMain.ToolBarDD5", intRc)

        'Labels
        UpdateFormPictures()

        'Insert point
        TabControl1.TabPages(0).Text = MainNLS.GetNLString("FormMainTab1.TabText", intRc)
        RadioButton1.Text = MainNLS.GetNLString("FormMainTab1.CheckInsertPoint", intRc)
        RadioButton2.Text = MainNLS.GetNLString("FormMainTab1.CheckInsertPoint", intRc)
        RadioButton3.Text = MainNLS.GetNLString("FormMainTab1.CheckInsertPoint", intRc)
        RadioButton4.Text = MainNLS.GetNLString("FormMainTab1.CheckInsertPoint", intRc)

        ' Checking a button that was clear also raises its CheckedChanged handler, which stores
        ' the same point and calls EPunktAn. The explicit call keeps the boxes right when the
        ' button was already checked.
        Select Case ClsTable.EinfügePunkt
            Case 1 'Unten Links
                RadioButton1.Checked = True
                EPunktAn(1)
            Case 2 'Oben Links
                RadioButton2.Checked = True
                EPunktAn(2)
            Case 3 'Oben Rechts
                RadioButton3.Checked = True
                EPunktAn(3)
            Case 4 'Unten Rechts
                RadioButton4.Checked = True
                EPunktAn(4)
            Case Else
                ' Nothing: set to default case
                ClsTable.EinfügePunkt = 2
                RadioButton2.Checked = True
                EPunktAn(2)
        End Select

        'Format
        TabControl1.TabPages(1).Text = MainNLS.GetNLString("FormMainTab2.TabText", intRc)
        Label2.Text = MainNLS.GetNLString("FormMainTab2.Font", intRc)
        Label3.Text = MainNLS.GetNLString("FormMainTab2.FontHeight", intRc)
        Label6.Text = MainNLS.GetNLString("FormMainTab2.LineWidth", intRc)
        GroupBox1.Text = MainNLS.GetNLString("FormMainTab2.GroupTable", intRc)

        'Text boxes
        cboFont.Text = ClsTable.Schriftart

        ' Every installed font family name is offered. The saved font was already put into the
        ' text above, even if it is not installed.
        Dim installedFonts As New System.Drawing.Text.InstalledFontCollection()
        Dim fontFamilies As Drawing.FontFamily() = installedFonts.Families()

        For Each family As Drawing.FontFamily In fontFamilies
            cboFont.Items.Add(family.Name)
        Next

        ' Needs oUOM for formatting, so it must follow the unit switch in Load.
        Linienbreite()

        'Spaltenbreite
        TabControl1.TabPages(2).Text = MainNLS.GetNLString("FormMainTab3.TabText", intRc)
        LblCol1.Text = MainNLS.GetNLString("FormMainTab3.ColClass", intRc)
        LblCol2.Text = MainNLS.GetNLString("FormMainTab3.ColTolerance", intRc)
        LblCol3.Text = MainNLS.GetNLString("FormMainTab3.ColMax", intRc)
        LblCol4.Text = MainNLS.GetNLString("FormMainTab3.ColMin", intRc)
        LblCol5.Text = MainNLS.GetNLString("FormMainTab3.ColLimits", intRc)
        LblWidth.Text = MainNLS.GetNLString("FormMainTab3.ColWidth", intRc)
        LblAlign.Text = MainNLS.GetNLString("FormMainTab3.ColAlign", intRc)
        lblDecimals.Text = MainNLS.GetNLString("FormMainTab3.ColDecimals", intRc)

        'wert anzeigen
        ChkUseSEDispValue.Text = MainNLS.GetNLString("FormMainTab3.UseSEDisplayValue", intRc)
        ChkUseSEDispValue.Checked = ClsTable.UseSEValueDisplay

        ' ausrichten
        Dim s(2) As String
        ' The array position fixes the stored index, whatever the order of these assignments.
        ' Setting SelectedIndex below raises SelectedIndexChanged, which writes the same value
        ' back to ClsTable. Stored values must lie between -1 and 2, or the combo rejects them.
        s(0) = MainNLS.GetNLString("FormMainTab3.ColAlignLeft", intRc)
        s(2) = MainNLS.GetNLString("FormMainTab3.ColAlignRight", intRc)
        s(1) = MainNLS.GetNLString("FormMainTab3.ColAlignCenter", intRc)
        CboAlign1.Items.AddRange(s)
        CboAlign1.SelectedIndex = ClsTable.HAlignMass
        CboAlign2.Items.AddRange(s)
        CboAlign2.SelectedIndex = ClsTable.HAlignAbmass
        CboAlign3.Items.AddRange(s)
        CboAlign3.SelectedIndex = ClsTable.HAlignHoechstmass
        CboAlign4.Items.AddRange(s)
        CboAlign4.SelectedIndex = ClsTable.HAlignMindestmass
        CboAlign5.Items.AddRange(s)
        CboAlign5.SelectedIndex = ClsTable.HAlignGrenzmass

        ' Dezimalstellen 
        Dim PbDecimalsValuearr() As String = {"1", "0,1", "0,12", "0,123", "0,1234", "0,12345", "0,123456", "0,1234567"}
        ' The array has eight entries, so stored decimals must lie between -1 and 7. The samples
        ' use a comma as the decimal separator whatever the culture.
        CboDecimalsValue.Width = 100
        CboDecimalsValue.Items.AddRange(PbDecimalsValuearr)
        CboDecimalsValue.SelectedIndex = ClsTable.RundenMass
        CboDecimalsTol.Width = 100
        CboDecimalsTol.Items.AddRange(PbDecimalsValuearr)
        CboDecimalsTol.SelectedIndex = ClsTable.RundenToleranz
        CboDecimalsUpper.Width = 100
        CboDecimalsUpper.Items.AddRange(PbDecimalsValuearr)
        CboDecimalsUpper.SelectedIndex = ClsTable.RundenGrenze
        TxtDecimalsLower.Width = 100
        TxtDecimalsLimits.Width = 100
        ' The lower and limit boxes copy the upper combo's text, as
        ' CboDecimalsUpper_SelectedIndexChanged does later.
        TxtDecimalsLower.Text = CboDecimalsUpper.Text
        TxtDecimalsLimits.Text = CboDecimalsUpper.Text


        'Button
        ButtonOK.Text = MainNLS.GetNLString("FormMain.ButtonOK", intRc)
        ButtonAbort.Text = MainNLS.GetNLString("FormMain.ButtonAbort", intRc)


        'Set Textboxes
        TextBoxTextHeight.Text = FormatLength(oUOM, ClsTable.Schriftgrad)
        ' All lengths are formatted in the distance unit Load set, so the boxes show the dialog's
        ' unit rather than the document's own.
        TextBoxT1.Text = FormatLength(oUOM, ClsTable.T1)
        TextBoxT2.Text = FormatLength(oUOM, ClsTable.T2)
        TextBoxT3.Text = FormatLength(oUOM, ClsTable.T3)
        TextBoxT4.Text = FormatLength(oUOM, ClsTable.T4)
        TextBoxT5.Text = FormatLength(oUOM, ClsTable.T5)
        TextBoxT6.Text = FormatLength(oUOM, ClsTable.T6)
        TextBoxT7.Text = FormatLength(oUOM, ClsTable.T7)
        TextBoxT8.Text = FormatLength(oUOM, ClsTable.T8)

        TextBoxColumn1.Text = FormatLength(oUOM, ClsTable.BreiteMass)
        TextBoxColumn2.Text = FormatLength(oUOM, ClsTable.BreiteAbmass)
        TextBoxColumn3.Text = FormatLength(oUOM, ClsTable.BreiteHoechstmass)
        TextBoxColumn4.Text = FormatLength(oUOM, ClsTable.BreiteMindestmass)
        TextBoxColumn5.Text = FormatLength(oUOM, ClsTable.BreiteGrenzmass)

        ' Sizes the form so its client area ends 3 pixels past the abort button; the border is
        ' added back as the difference between outer and client size. For example, an abort button
        ' ending at 400 with a 16 pixel frame gives a width of 419.
        Me.Width = ButtonAbort.Right + 3 + (Me.Width - Me.ClientRectangle.Width)
        Me.Height = ButtonAbort.Bottom + 3 + (Me.Height - Me.ClientRectangle.Height)


    End Sub


    Private Sub InitializeTable(ByVal objSheet As Sheet)
        Dim s As String
        ' SetupLayer is called here only for its result, and the old layer is restored at once. A
        ' non-empty string enables ToolBarButton7.
        s = SE_Tabelle.SetupLayer(objSheet)
        SE_Tabelle.RestoreOldLayer()
        If s <> "" Then
            ToolBarButton7.Enabled = True
        End If
    End Sub
    ''' <summary>
    ''' Needs oUOM to be set. The distance unit is put back before ReleaseCOM is called on the units
    ''' object.
    ''' </summary>
    Public Sub ReleaseObjects()
        ToolBase.ReleaseCOM(oTextboxes)
        oTextboxes = Nothing

        If oUOM.Item(SolidEdgeConstants_VALRETIA.UnitTypeConstants.igDistanceUnit).Units = UOMDraftDistanceUnit Then
        Else
            oUOM.Item(SolidEdgeConstants_VALRETIA.UnitTypeConstants.igDistanceUnit).Units = UOMDraftDistanceUnit
        End If

        ToolBase.ReleaseCOM(oUOM)


        ToolBase.ReleaseCOM(oSheet)

    End Sub

    ''' <summary>
    ''' Builds the info label from the background name, a heading, and the sheet height and width in
    ''' the dialog's unit, separated by line feeds. If reading the background name throws, the label
    ''' starts with the heading instead.
    ''' </summary>
    Private Sub FillDraftInfo(ByVal DraftSheet As Sheet)
        Dim DraftSheetSetup As SheetSetup

        Dim strLabel As String = ""
        Dim intRc As Integer
        DraftSheetSetup = DraftSheet.SheetSetup

        Try
            strLabel = DraftSheet.Background.Name & Chr(10)
        Catch ex As Exception
        End Try

        strLabel = strLabel & MainNLS.GetNLString("FormMainTab1.Dimensions", intRc)

        ' The formatted length is passed to GetNLString as an extra argument after the key.
        strLabel = strLabel & Chr(10) & MainNLS.GetNLString("FormMainTab1.SheetHeight", intRc, FormatLength(oUOM, DraftSheetSetup.SheetHeight))
        strLabel = strLabel & Chr(10) & MainNLS.GetNLString("FormMainTab1.SheetWidth", intRc, FormatLength(oUOM, DraftSheetSetup.SheetWidth))

        Label1.Text = strLabel
        ' Only the setup object is released here. DraftSheet is the form's oSheet, which
        ' ReleaseObjects releases.
        ToolBase.ReleaseCOM(DraftSheetSetup)

    End Sub

    ''' <summary>
    ''' Shows the layout name from ContextMenu1 and the matching picture, and colours the five
    ''' column labels green for the columns the layout uses and gray for the rest. Layout 0 uses
    ''' columns 1 and 2, layout 1 uses 1 and 5, layout 2 uses 1, 2 and 5, layout 3 uses 1 to 4, and
    ''' layout 4 uses 1, 3 and 4.
    ''' </summary>
    Public Sub UpdateFormPictures()

        Label5.Text = ContextMenu1.MenuItems(ClsTable.TabellenForm).Text

        ' All pictures are hidden first, so exactly one is shown for layouts 0 to 4 and none for
        ' any other value.
        PictureBox4.Visible = False
        PictureBox5.Visible = False
        PictureBox6.Visible = False
        PictureBox7.Visible = False
        PictureBox8.Visible = False

        Select Case ClsTable.TabellenForm
            Case 0 'Passmaß/Abmaß
                PictureBox4.Visible = True
                'Labels
                LblCol1.ForeColor = Color.Green
                LblCol2.ForeColor = Color.Green
                LblCol3.ForeColor = Color.Gray
                LblCol4.ForeColor = Color.Gray
                LblCol5.ForeColor = Color.Gray

            Case 1 'Passmaß/Grenzmaß
                PictureBox5.Visible = True
                'Labels
                LblCol1.ForeColor = Color.Green
                LblCol2.ForeColor = Color.Gray
                LblCol3.ForeColor = Color.Gray
                LblCol4.ForeColor = Color.Gray
                LblCol5.ForeColor = Color.Green

            Case 2 'Passmaß/Abmaß/Grenzmaß
                PictureBox6.Visible = True
                'Labels
                LblCol1.ForeColor = Color.Green
                LblCol2.ForeColor = Color.Green
                LblCol3.ForeColor = Color.Gray
                LblCol4.ForeColor = Color.Gray
                LblCol5.ForeColor = Color.Green

            Case 3 'Passmaß/Abmaß/Höchstmaß/Mindestmaß
                PictureBox7.Visible = True
                'Labels
                LblCol1.ForeColor = Color.Green
                LblCol2.ForeColor = Color.Green
                LblCol3.ForeColor = Color.Green
                LblCol4.ForeColor = Color.Green
                LblCol5.ForeColor = Color.Gray

            Case 4 'Passmaß/Höchstmaß/Mindestmaß
                PictureBox8.Visible = True
                'Labels
                LblCol1.ForeColor = Color.Green
                LblCol2.ForeColor = Color.Gray
                LblCol3.ForeColor = Color.Green
                LblCol4.ForeColor = Color.Green
                LblCol5.ForeColor = Color.Gray

        End Select
    End Sub
    ''' <summary>
    ''' Accepts zero and any positive value. Only a negative result, which includes the -1 from an
    ''' unreadable entry, shows the message and returns focus. Accepted text is rewritten as
    ''' FormatUnit formats the parsed value, so all boxes show one style.
    ''' </summary>
    Private Sub CheckTextBoxT1()
        Dim intRc As Integer
        Dim dblValue As Double = ParseLength(oUOM, TextBoxT1.Text)



        If dblValue >= 0 Then
            TextBoxT1.Text = FormatLength(oUOM, dblValue)
            ClsTable.T1 = dblValue
        Else
            MessageBox.Show(MainNLS.GetNLString("FormMain.InvalidNumber", intRc), "Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            TextBoxT1.Focus()
        End If
    End Sub
    ''' <summary>
    ''' Same rule as CheckTextBoxT1. CheckTextBoxT3 to CheckTextBoxT8 repeat it for their own box
    ''' and ClsTable field.
    ''' </summary>
    Private Sub CheckTextBoxT2()
        Dim intRc As Integer
        Dim dblValue As Double = ParseLength(oUOM, TextBoxT2.Text)

        If dblValue >= 0 Then
            TextBoxT2.Text = FormatLength(oUOM, dblValue)
            ClsTable.T2 = dblValue
        Else
            MessageBox.Show(MainNLS.GetNLString("FormMain.InvalidNumber", intRc), "Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            TextBoxT2.Focus()
        End If
    End Sub
    Private Sub CheckTextBoxT3()
        Dim intRc As Integer
        Dim dblValue As Double = ParseLength(oUOM, TextBoxT3.Text)

        If dblValue >= 0 Then
            TextBoxT3.Text = FormatLength(oUOM, dblValue)
            ClsTable.T3 = dblValue
        Else
            MessageBox.Show(MainNLS.GetNLString("FormMain.InvalidNumber", intRc), "Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            TextBoxT3.Focus()
        End If
    End Sub
    Private Sub CheckTextBoxT4()
        Dim intRc As Integer
        Dim dblValue As Double = ParseLength(oUOM, TextBoxT4.Text)

        If dblValue >= 0 Then
            TextBoxT4.Text = FormatLength(oUOM, dblValue)
            ClsTable.T4 = dblValue
        Else
            MessageBox.Show(MainNLS.GetNLString("FormMain.InvalidNumber", intRc), "Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            TextBoxT4.Focus()
        End If
    End Sub
    Private Sub CheckTextBoxT5()
        Dim intRc As Integer
        Dim dblValue As Double = ParseLength(oUOM, TextBoxT5.Text)

        If dblValue >= 0 Then
            TextBoxT5.Text = FormatLength(oUOM, dblValue)
            ClsTable.T5 = dblValue
        Else
            MessageBox.Show(MainNLS.GetNLString("FormMain.InvalidNumber", intRc), "Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            TextBoxT5.Focus()
        End If
    End Sub
    Private Sub CheckTextBoxT6()
        Dim intRc As Integer
        Dim dblValue As Double = ParseLength(oUOM, TextBoxT6.Text)

        If dblValue >= 0 Then
            TextBoxT6.Text = FormatLength(oUOM, dblValue)
            ClsTable.T6 = dblValue
        Else
            MessageBox.Show(MainNLS.GetNLString("FormMain.InvalidNumber", intRc), "Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            TextBoxT6.Focus()
        End If
    End Sub
    Private Sub CheckTextBoxT7()
        Dim intRc As Integer
        Dim dblValue As Double = ParseLength(oUOM, TextBoxT7.Text)

        If dblValue >= 0 Then
            TextBoxT7.Text = FormatLength(oUOM, dblValue)
            ClsTable.T7 = dblValue
        Else
            MessageBox.Show(MainNLS.GetNLString("FormMain.InvalidNumber", intRc), "Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            TextBoxT7.Focus()
        End If
    End Sub
    Private Sub CheckTextBoxT8()
        Dim intRc As Integer
        Dim dblValue As Double = ParseLength(oUOM, TextBoxT8.Text)

        If dblValue >= 0 Then
            TextBoxT8.Text = FormatLength(oUOM, dblValue)
            ClsTable.T8 = dblValue
        Else
            MessageBox.Show(MainNLS.GetNLString("FormMain.InvalidNumber", intRc), "Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            TextBoxT8.Focus()
        End If
    End Sub
    ''' <summary>
    ''' Requires a positive height. The height is stored before CorrectRowHeight because that
    ''' function reads ClsTable.Schriftgrad. The columns are then checked again, since their minimum
    ''' width depends on the text size.
    ''' </summary>
    Private Sub CheckTextBoxTextHeight()
        Dim intRc As Integer
        Dim dblValue As Double = ParseLength(oUOM, TextBoxTextHeight.Text)

        If dblValue > 0 Then
            TextBoxTextHeight.Text = FormatLength(oUOM, dblValue)
            ClsTable.Schriftgrad = dblValue
            ' The row height is the measured height of the first header at the new size.
            ClsTable.ZeilenHöhe = CorrectRowHeight(oTextboxes)
            UpdateAlleFelderBreite()
        Else
            MessageBox.Show(MainNLS.GetNLString("FormMain.InvalidNumber", intRc), "Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            TextBoxTextHeight.Focus()
        End If
    End Sub
    ''' <summary>
    ''' The width must be positive and is raised to at least the measured width of its header. The
    ''' raised value is what the box shows and what ClsTable keeps: entering 15 where the header
    ''' measures 22 leaves 22 in both.
    ''' </summary>
    Private Sub CheckTextBoxColumn1()
        Dim intRc As Integer
        Dim dblColWidth As Double
        Dim dblValue As Double = ParseLength(oUOM, TextBoxColumn1.Text)

        If dblValue > 0 Then
            dblColWidth = CorrectColWidth(oTextboxes, ClsTable.TextHeader1, dblValue)
            TextBoxColumn1.Text = FormatLength(oUOM, dblColWidth)
            ClsTable.BreiteMass = dblColWidth

        Else
            MessageBox.Show(MainNLS.GetNLString("FormMain.InvalidNumber", intRc), "Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            TextBoxColumn1.Focus()
        End If

    End Sub
    ''' <summary>
    ''' Same as column 1, but it measures the second header and stores BreiteAbmass. Columns 3 to 5
    ''' use headers 3 to 5 in the same way.
    ''' </summary>
    Private Sub CheckTextBoxColumn2()
        Dim intRc As Integer
        Dim dblColWidth As Double
        Dim dblValue As Double = ParseLength(oUOM, TextBoxColumn2.Text)

        If dblValue > 0 Then
            dblColWidth = CorrectColWidth(oTextboxes, ClsTable.TextHeader2, dblValue)
            TextBoxColumn2.Text = FormatLength(oUOM, dblColWidth)
            ClsTable.BreiteAbmass = dblColWidth
        Else
            MessageBox.Show(MainNLS.GetNLString("FormMain.InvalidNumber", intRc), "Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            TextBoxColumn2.Focus()
        End If

    End Sub
    Private Sub CheckTextBoxColumn3()
        Dim intRc As Integer
        Dim dblColWidth As Double
        Dim dblValue As Double = ParseLength(oUOM, TextBoxColumn3.Text)

        If dblValue > 0 Then
            dblColWidth = CorrectColWidth(oTextboxes, ClsTable.TextHeader3, dblValue)
            TextBoxColumn3.Text = FormatLength(oUOM, dblColWidth)
            ClsTable.BreiteHoechstmass = dblColWidth
        Else
            MessageBox.Show(MainNLS.GetNLString("FormMain.InvalidNumber", intRc), "Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            TextBoxColumn3.Focus()
        End If

    End Sub
    Private Sub CheckTextBoxColumn4()
        Dim intRc As Integer
        Dim dblColWidth As Double
        Dim dblValue As Double = ParseLength(oUOM, TextBoxColumn4.Text)

        If dblValue > 0 Then
            dblColWidth = CorrectColWidth(oTextboxes, ClsTable.TextHeader4, dblValue)
            TextBoxColumn4.Text = FormatLength(oUOM, dblColWidth)
            ClsTable.BreiteMindestmass = dblColWidth
        Else
            MessageBox.Show(MainNLS.GetNLString("FormMain.InvalidNumber", intRc), "Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            TextBoxColumn4.Focus()
        End If

    End Sub
    Private Sub CheckTextBoxColumn5()
        Dim intRc As Integer
        Dim dblColWidth As Double
        Dim dblValue As Double = ParseLength(oUOM, TextBoxColumn5.Text)

        If dblValue > 0 Then
            dblColWidth = CorrectColWidth(oTextboxes, ClsTable.TextHeader5, dblValue)
            TextBoxColumn5.Text = FormatLength(oUOM, dblColWidth)
            ClsTable.BreiteGrenzmass = dblColWidth
        Else
            MessageBox.Show(MainNLS.GetNLString("FormMain.InvalidNumber", intRc), "Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            TextBoxColumn5.Focus()
        End If

    End Sub

    ''' <summary>
    ''' Validates all eight offsets and then the text height, which in turn checks the five column
    ''' widths again. Each invalid box shows its own message, so several may appear in a row.
    ''' </summary>
    Public Sub CheckFormTextBoxes()
        CheckTextBoxT1()
        CheckTextBoxT2()
        CheckTextBoxT3()
        CheckTextBoxT4()
        CheckTextBoxT5()
        CheckTextBoxT6()
        CheckTextBoxT7()
        CheckTextBoxT8()
        CheckTextBoxTextHeight()
    End Sub

    ''' <summary>
    ''' Checks every column against its header. Called after a font change and from
    ''' CheckTextBoxTextHeight.
    ''' </summary>
    Public Sub UpdateAlleFelderBreite()
        CheckTextBoxColumn1()
        CheckTextBoxColumn2()
        CheckTextBoxColumn3()
        CheckTextBoxColumn4()
        CheckTextBoxColumn5()

    End Sub

    ''' <summary>
    ''' Stored widths of zero or below, or above 0.01, are replaced by 0.0005 before the text is
    ''' shown. The list then offers nine fixed widths, formatted in the dialog's unit.
    ''' </summary>
    Public Sub Linienbreite()
        If ((ClsTable.Linienbreite <= 0) Or (ClsTable.Linienbreite > 0.01)) Then ClsTable.Linienbreite = 0.0005
        cboLineWidth.Text = FormatLength(oUOM, ClsTable.Linienbreite)
        cboLineWidth.Items.Add(FormatLength(oUOM, 0.00013))
        cboLineWidth.Items.Add(FormatLength(oUOM, 0.00018))
        cboLineWidth.Items.Add(FormatLength(oUOM, 0.00025))
        cboLineWidth.Items.Add(FormatLength(oUOM, 0.00035))
        cboLineWidth.Items.Add(FormatLength(oUOM, 0.0005))
        cboLineWidth.Items.Add(FormatLength(oUOM, 0.0007))
        cboLineWidth.Items.Add(FormatLength(oUOM, 0.001))
        cboLineWidth.Items.Add(FormatLength(oUOM, 0.0014))
        cboLineWidth.Items.Add(FormatLength(oUOM, 0.002))
    End Sub
    ''' <summary>
    ''' Clears all five layout entries so the caller can check exactly one.
    ''' </summary>
    Public Sub UncheckMenuItems()
        'Kontext Menus deaktivieren
        MenuItem3.Checked = False
        MenuItem4.Checked = False
        MenuItem5.Checked = False
        MenuItem6.Checked = False
        MenuItem7.Checked = False
    End Sub

    ''' <summary>
    ''' Disables all eight boxes, then enables the pair for the given point and focuses one of them:
    ''' 1 gives T1 and T2, 2 gives T3 and T4, 3 gives T5 and T6, and 4 gives T7 and T8. Any other
    ''' value leaves all eight disabled.
    ''' </summary>
    Public Sub EPunktAn(ByVal P As Integer)
        '1 = Unten Links
        '2 = Oben Links
        '3 = Oben Rechts
        '4 = Unten Rechts

        TextBoxT1.Enabled = False
        TextBoxT2.Enabled = False
        TextBoxT3.Enabled = False
        TextBoxT4.Enabled = False
        TextBoxT5.Enabled = False
        TextBoxT6.Enabled = False
        TextBoxT7.Enabled = False
        TextBoxT8.Enabled = False

        Select Case P
            Case 1
                TextBoxT2.Enabled = True
                TextBoxT1.Enabled = True
                TextBoxT1.Focus()
            Case 2
                TextBoxT3.Enabled = True
                TextBoxT3.Focus()
                TextBoxT4.Enabled = True

            Case 3
                TextBoxT5.Enabled = True
                TextBoxT5.Focus()
                TextBoxT6.Enabled = True
            Case 4
                TextBoxT7.Enabled = True
                TextBoxT8.Enabled = True
                TextBoxT7.Focus()
        End Select
    End Sub

    ''' <summary>
    ''' Maps a sheet size option string to the tall or wide panel layout. Each listed even code
    ''' picks PaperTall and each listed odd code picks PaperWide; "13" and anything outside "0" to
    ''' "47" match no case and leave the panel as it is. For example, "46" gives the tall layout and
    ''' "47" the wide one.
    ''' </summary>
    Public Sub BlattInfoAnzeigen(ByVal SheetSizeOption As String)
        Select Case SheetSizeOption
            Case "22"
                PaperTall()
            Case "23"
                PaperWide()
            Case "24"
                PaperTall()
            Case "25"
                PaperWide()
            Case "12"
                PaperTall()
            Case "14"
                PaperTall()
            Case "15"
                PaperWide()
            Case "16"
                PaperTall()
            Case "17"
                PaperWide()
            Case "18"
                PaperTall()
            Case "19"
                PaperWide()
            Case "20"
                PaperTall()
            Case "21"
                PaperWide()
            Case "8"
                PaperTall()
            Case "9"
                PaperWide()
            Case "4"
                PaperTall()
            Case "5"
                PaperWide()
            Case "0"
                PaperTall()
            Case "1"
                PaperWide()
            Case "2"
                PaperTall()
            Case "3"
                PaperWide()
            Case "10"
                PaperTall()
            Case "11"
                PaperWide()
            Case "6"
                PaperTall()
            Case "7"
                PaperWide()
            Case "36"
                PaperTall()
            Case "37"
                PaperWide()
            Case "34"
                PaperTall()
            Case "35"
                PaperWide()
            Case "32"
                PaperTall()
            Case "33"
                PaperWide()
            Case "30"
                PaperTall()
            Case "31"
                PaperWide()
            Case "28"
                PaperTall()
            Case "29"
                PaperWide()
            Case "26"
                PaperTall()
            Case "27"
                PaperWide()
            Case "40"
                PaperTall()
            Case "41"
                PaperWide()
            Case "38"
                PaperTall()
            Case "39"
                PaperWide()
            Case "42"
                PaperTall()
            Case "43"
                PaperWide()
            Case "44"
                PaperTall()
            Case "45"
                PaperWide()
            Case "46"
                PaperTall()
            Case "47"
                PaperWide()
            Case Else

        End Select
    End Sub

    ''' <summary>
    ''' Places the panel at a fixed spot as an upright rectangle, then centers Label1 in it. The
    ''' halves are Doubles converted back to whole pixels: a panel height of 149 with a label 41
    ''' high gives 74.5 minus 20.5, a top of 54.
    ''' </summary>
    Public Sub PaperTall()
        Panel1.Top = 152
        Panel1.Left = 271
        Panel1.Width = 110
        Panel1.Height = 149
        Label1.Top = (Panel1.Height / 2) - (Label1.Height / 2)
        Label1.Left = (Panel1.Width / 2) - (Label1.Width / 2)

    End Sub
    ''' <summary>
    ''' Uses the same spot with width and height swapped, so only the panel's shape changes.
    ''' </summary>
    Public Sub PaperWide()
        Panel1.Top = 152
        Panel1.Left = 271
        Panel1.Width = 149
        Panel1.Height = 110
        Label1.Top = (Panel1.Height / 2) - (Label1.Height / 2)
        Label1.Left = (Panel1.Width / 2) - (Label1.Width / 2)

    End Sub

    ''' <summary>
    ''' Wraps each drawing or deletion in the same sequence: screen updating off, the layer set up,
    ''' the toolbar, tabs and OK disabled (which also shows the wait cursor), the work done with
    ''' ProgressBar1, then everything enabled again and the previous layer restored. The layer calls
    ''' and the ScreenUpdating calls must each stay paired.
    ''' </summary>
    Public Sub UpdateSheet(ByVal DftDoc As DraftDocument, ByVal DftSheet As Sheet, ByVal DeleteTable As Boolean)
        m_SEAppl.ScreenUpdating = False
        SE_Tabelle.SetupLayer(DftSheet)
        ToolBar1.Enabled = False
        TabControl1.Enabled = False
        ButtonOK.Enabled = False
        If DeleteTable Then
            ' Deleting does not set the classes file or read the filter.
            SE_Tabelle.PasTab_Delete(DftDoc, DftSheet, ProgressBar1)

        Else
            'Einstellungswerte umschieben
            SE_Dimensions.SE_ClassesFile = ClassFitFile

            ' The classes file read at load is set just above, before drawing. The filter is
            ' passed by value, so nothing done to the parameter reaches ClsTable.Filter.
            SE_Tabelle.PasTab_Zeichnen(ClsTable.Filter, DftDoc, DftSheet, ProgressBar1, MainNLS)
        End If
        ' Controls are enabled in the same order they were disabled, ToolBar1 before TabControl1,
        ' which the cursor handler relies on.
        m_SEAppl.ScreenUpdating = True
        ToolBar1.Enabled = True
        TabControl1.Enabled = True
        ButtonOK.Enabled = True

        ' Puts back the layer that SetupLayer replaced at the top of this method.
        SE_Tabelle.RestoreOldLayer()

    End Sub
    ''' <summary>
    ''' The three filter buttons act as a group in which one is pushed; this clears them before the
    ''' caller pushes one.
    ''' </summary>
    Private Sub ResetToolbar()
        ToolBarButton3.Pushed = False
        ToolBarButton4.Pushed = False
        ToolBarButton5.Pushed = False
    End Sub
    ''' <summary>
    ''' Measures TestText with one space added on each side, in the current font and size, and
    ''' returns the larger of that width and TestValue, so a column is never narrower than its
    ''' padded header. For example, a measured 22 with TestValue 15 returns 22, and with TestValue
    ''' 30 returns 30.
    ''' </summary>
    Public Function CorrectColWidth(ByRef SETextboxes As SolidEdgeFrameworkSupport_VALRETIA.TextBoxes, ByVal TestText As String, ByVal TestValue As Double) As Double
        Dim iHeight As Double
        Dim iWidth As Double
        SE_Tabelle.GetMinimumTextBoxSize(" " & TestText & " ", SETextboxes, ClsTable.Schriftart, ClsTable.Schriftgrad, iWidth, iHeight)
        If iWidth > TestValue Then
            Return iWidth
        Else
            Return TestValue
        End If
    End Function

    ''' <summary>
    ''' Measures only the first header at the current font and size. The measured width is discarded
    ''' and only the height is returned.
    ''' </summary>
    Public Function CorrectRowHeight(ByRef SETextboxes As SolidEdgeFrameworkSupport_VALRETIA.TextBoxes) As Double
        Dim iHeight As Double
        Dim iWidth As Double
        SE_Tabelle.GetMinimumTextBoxSize(ClsTable.TextHeader1, SETextboxes, ClsTable.Schriftart, ClsTable.Schriftgrad, iWidth, iHeight)
        Return iHeight
    End Function


    ''' <summary>
    ''' Falls back to the plain number in the current culture's format when FormatUnit throws, so
    ''' the box still receives a readable value, though without unit formatting.
    ''' </summary>
    Private Function FormatLength(ByRef UOM As SolidEdgeFramework_VALRETIA.UnitsOfMeasure, ByVal Value As Double) As String
        'Try to format, if any error, return the string
        Try
            Return CStr(UOM.FormatUnit(SolidEdgeConstants_VALRETIA.UnitTypeConstants.igDistanceUnit, Value))

        Catch ex As Exception
            Return Value.ToString
        End Try
    End Function
    ''' <summary>
    ''' Any parse error returns -1, which every check refuses.
    ''' </summary>
    Private Function ParseLength(ByRef UOM As SolidEdgeFramework_VALRETIA.UnitsOfMeasure, ByVal Text As String) As Double
        ' The text is read against the document's current distance unit, the one Load set.
        Try
            Return CDbl(UOM.ParseUnit(SolidEdgeConstants_VALRETIA.UnitTypeConstants.igDistanceUnit, Text))
        Catch ex As Exception
            Return -1
        End Try

    End Function

End Class
