''' <summary>
''' Holds the module-level state that the weld command's parts share: the current step, the object
''' type, the NLS, the form placement, the bead size and the options. ReadUserSettings and
''' SaveUserSettings persist the placement and bead size in the current user's registry under
''' RegistryPath. The lifecycle methods forward to SE_DrawBead. SetState sets the status bar, the
''' form visibility and the mouse locate settings for the current gState. gCmdNLS must be set before
''' TestBeadSize or SetState runs, since both read their texts through it.
''' </summary>
Module Weld2D
    ''' <summary>
    ''' Registry value names under RegistryPath.
    ''' </summary>
    Private Const CONF_TOP As String = "FormTop"
    Private Const CONF_LEFT As String = "FormLeft"
    Private Const CONF_FLOAT As String = "FormFloat"
    Private Const CONF_BEADSIZE As String = "BeadSize"


    ''' <summary>
    ''' The steps of one weld placement. SetState handles each value.
    ''' </summary>
    Public Enum CommandStep As Short
        STEP_START = 0
        STEP_SECTION_START = 1
        STEP_SECTION_END = 2
        STEP_DIRECTION = 3
        STEP_GENERATE = 4
    End Enum
    Public Enum DrawMode As Short
        MODE_NONE = 0
        MODE_LINE = 1
        MODE_ARC = 2
        MODE_CIRCLE = 3
    End Enum

    Public gState As CommandStep
    Public gObjectType As DrawMode
    Public gCmdNLS As NLS
    Friend FormTop As Integer
    Friend FormLeft As Integer
    Friend FormFloating As Boolean
    Friend BeadSize As Double
    Friend DoHidden As Boolean
    Friend DoPartial As Boolean

    ''' <summary>
    ''' Defaults are assigned first, so placement 0,0 and bead size 5 survive any failed parse. A
    ''' parse failure inside the first Try skips the remaining assignments in that block.
    ''' </summary>
    Public Sub ReadUserSettings()
        Dim config As New ConfigFile
        config.InitConfigMode(ConfigFile.ConfigMode.ConfigModeRegistry, "CurrentUser")
        FormTop = 0
        FormLeft = 0

        BeadSize = 5
        DoHidden = False
        DoPartial = False

        Try
            FormTop = Integer.Parse(config.GetConfigString(RegistryPath, CONF_TOP, "0"))
            FormLeft = Integer.Parse(config.GetConfigString(RegistryPath, CONF_LEFT, "0"))
            ' The form counts as floating only when the stored string is exactly "1".
            FormFloating = (config.GetConfigString(RegistryPath, CONF_FLOAT, "0") = "1")
        Catch ex As Exception
        End Try

        Try
            BeadSize = Double.Parse(config.GetConfigString(RegistryPath, CONF_BEADSIZE, "5"))
            ' Writing the parsed value back creates the entry on the first run and stores it in
            ' the format that Double.ToString produces.
            config.SetConfigString(RegistryPath, CONF_BEADSIZE, BeadSize.ToString)
        Catch ex As Exception
            BeadSize = 5
        End Try

        ' Negative positions are clamped to 0. ToolBase.SetFormMode treats 0,0 as unset and
        ' replaces it with FORM_DEF_X and FORM_DEF_Y.
        If FormTop < 0 Then FormTop = 0
        If FormLeft < 0 Then FormLeft = 0
    End Sub

    Public Sub SaveUserSettings()
        Dim config As New ConfigFile
        config.InitConfigMode(ConfigFile.ConfigMode.ConfigModeRegistry, "CurrentUser")
        config.SetConfigString(RegistryPath, CONF_FLOAT, IIf(FormFloating, "1", "0"))
        config.SetConfigString(RegistryPath, CONF_TOP, FormTop.ToString)
        config.SetConfigString(RegistryPath, CONF_LEFT, FormLeft.ToString)
        config.SetConfigString(RegistryPath, CONF_BEADSIZE, BeadSize.ToString)
    End Sub

    ''' <summary>
    ''' Parses the input in the document's distance unit through SE_DrawBead.goUom and accepts
    ''' values from 0.0001 to 0.02. Only an accepted value sets Formated. The result times 1000 is
    ''' returned even for rejected input: a parsed 0.005 returns 5, while 0.03 returns 30 together
    ''' with the too-large message. ErrorMessage is left untouched on success, so callers should
    ''' clear it beforehand and check it afterwards.
    ''' </summary>
    Public Function TestBeadSize(ByVal UserInput As String, ByRef Formated As String, ByRef ErrorMessage As String) As Double
        Dim BeadSizeMeter As Double = 0
        Dim RC As Integer
        Try
            BeadSizeMeter = SE_DrawBead.goUom.ParseUnit(SE_DrawBead.UnitDistance, UserInput)
        Catch ex As Exception
            ' On a parse failure BeadSizeMeter stays 0, so the too-small message below replaces this
            ' one.
            ErrorMessage = gCmdNLS.GetNLString("Cmd1.MsgNoNumber", RC)
        End Try
        If BeadSizeMeter < 0.0001 Then
            ErrorMessage = gCmdNLS.GetNLString("Cmd1.MsgBeadSizeTooSmall", RC)
        ElseIf BeadSizeMeter > 0.02 Then
            ErrorMessage = gCmdNLS.GetNLString("Cmd1.MsgBeadSizeTooLarge", RC)
        Else
            Formated = SE_DrawBead.goUom.FormatUnit(SE_DrawBead.UnitDistance, BeadSizeMeter)
        End If
        Return (BeadSizeMeter * 1000)
    End Function

    Public Sub InitCommand(ByRef oAppl As SolidEdgeFramework_VALRETIA.Application)
        ' Resetting gState makes the next SetState start again at line selection.
        gState = CommandStep.STEP_START
        SE_DrawBead.InitSEEnvironment(oAppl)
    End Sub

    Public Sub ReactivateCommand(ByRef oAppl As SolidEdgeFramework_VALRETIA.Application)
        ' Reactivation and deactivation only refresh the highlight, so the selection state is kept
        ' between them.
        SE_DrawBead.UpdateHighlight(oAppl)
    End Sub

    Public Sub DeactivateCommand(ByRef oAppl As SolidEdgeFramework_VALRETIA.Application)
        SE_DrawBead.UpdateHighlight(oAppl)
    End Sub
    Public Sub TerminateCommand(ByRef oAppl As SolidEdgeFramework_VALRETIA.Application)
        ' The highlight is removed before the environment is restored and the objects are
        ' released.
        SE_DrawBead.DeleteHighlight()
        SE_DrawBead.RestoreSEEnvironment(oAppl)
        SE_DrawBead.ReleaseObjects()
    End Sub

    ''' <summary>
    ''' Each step sets a localised status text and the mouse behaviour. The RC of each text lookup
    ''' is ignored. Start shows the form when it is hidden, clears the highlight and limits locating
    ''' to a fixed filter list. The section steps turn locating mode to 0. Direction hides the form
    ''' and is the only step that enables mouse move events.
    ''' </summary>
    Public Sub SetState(ByRef oAppl As SolidEdgeFramework_VALRETIA.Application, ByRef oMouse As SolidEdgeFramework_VALRETIA.Mouse, ByRef oForm As frmSchweissnaht)
        Dim RC As Integer
        Select Case gState
            Case CommandStep.STEP_START
                ToolBase.SetStatusBar(oAppl, gCmdNLS.GetNLString("Cmd1.StateSelectLine", RC))
                If oForm.Visible = False Then oForm.Show()
                SE_DrawBead.DeleteHighlight()
                oMouse.EnabledMove = False
                oMouse.ClearLocateFilter()
                oMouse.AddToLocateFilter(7)
                oMouse.AddToLocateFilter(1)
                oMouse.AddToLocateFilter(3)
                oMouse.AddToLocateFilter(56)
                oMouse.AddToLocateFilter(57)
                oMouse.AddToLocateFilter(59)
                oMouse.LocateMode = 1
            Case CommandStep.STEP_SECTION_START

                ToolBase.SetStatusBar(oAppl, gCmdNLS.GetNLString("Cmd1.StateSectionStart", RC))
                oMouse.LocateMode = 0
                oMouse.EnabledMove = False
            Case CommandStep.STEP_SECTION_END
                ToolBase.SetStatusBar(oAppl, gCmdNLS.GetNLString("Cmd1.StateSectionEnd", RC))
                oMouse.LocateMode = 0
                oMouse.EnabledMove = False
            Case CommandStep.STEP_DIRECTION
                ToolBase.SetStatusBar(oAppl, gCmdNLS.GetNLString("Cmd1.StateDirection", RC))
                oForm.Hide()
                oMouse.ClearLocateFilter()
                oMouse.LocateMode = 3
                oMouse.EnabledMove = True
            Case CommandStep.STEP_GENERATE
                ToolBase.SetStatusBar(oAppl, gCmdNLS.GetNLString("Cmd1.StateGenerate", RC))
                oMouse.ClearLocateFilter()
                oMouse.LocateMode = 3
                oMouse.EnabledMove = False
                ' The highlight is cleared so it is gone before the weld is generated.
                SE_DrawBead.DeleteHighlight()
        End Select
    End Sub
End Module
