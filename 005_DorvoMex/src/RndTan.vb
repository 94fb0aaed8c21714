''' <summary>
''' Command state shared by ToolCommands and SE_Draw: the pick steps, the command's language strings
''' and the handlers of the command's events.
''' </summary>
Module RndTan

    ''' <summary>
    ''' The pick sequence in order. STEP_START is set before the command starts and means the
    ''' environment is not set up yet; SetState sets the prompt for the current step.
    ''' </summary>
    Public Enum CommandStep As Short
        STEP_START = 0
        STEP_FIRST_LINE = 1
        STEP_SECOND_LINE = 2
    End Enum

    Public gnState As CommandStep
    Public gCmdNLS As NLS
    Public gsLocalToolName As String

    Private Const MOUSE_BUTTON_RIGHT As Short = 2

    ''' <summary>
    ''' The first activation takes the line style, the sheet and the highlight (InitEnvironment,
    ''' StartHighlight) and starts at the first line. A later activation (after an interruption)
    ''' keeps the picks. Each sets the mouse up for picking 2D lines and drawing-view lines.
    ''' </summary>
    Public Sub InitCommand(ByRef oAppl As SolidEdgeFramework_VALRETIA.Application, ByRef oMouse As SolidEdgeFramework_VALRETIA.Mouse)
        If gnState = CommandStep.STEP_START Then
            SE_Draw.InitEnvironment(oAppl)
            SE_Draw.StartHighlight(oAppl, SE_Draw.lHighlightColor)
            gnState = CommandStep.STEP_FIRST_LINE
        End If
        oMouse.EnabledMove = False
        oMouse.WindowTypes = 1
        oMouse.LocateMode = 1
        oMouse.ClearLocateFilter()
        oMouse.AddToLocateFilter(SolidEdgeConstants_VALRETIA.seLocateFilterConstants.seLocateLine2d)
        oMouse.AddToLocateFilter(SolidEdgeConstants_VALRETIA.seLocateFilterConstants.seLocateDVLine2d)
        SetState(oAppl)
    End Sub

    ''' <summary>
    ''' Another command interrupts this one: the picks stay, the prompt goes.
    ''' </summary>
    Public Sub DeactivateCommand(ByRef oAppl As SolidEdgeFramework_VALRETIA.Application, ByRef oMouse As SolidEdgeFramework_VALRETIA.Mouse)
        ToolBase.SetStatusBar(oAppl, "")
    End Sub

    ''' <summary>
    ''' Puts the line style back and drops every reference, the sheet and the highlight too. The
    ''' next start begins with a fresh environment.
    ''' </summary>
    Public Sub TerminateCommand(ByRef oAppl As SolidEdgeFramework_VALRETIA.Application, ByRef oMouse As SolidEdgeFramework_VALRETIA.Mouse)
        SE_Draw.RestoreEnvironment(oAppl)
        SE_Draw.ReleaseSEObjects()
        oMouse.ClearLocateFilter()
        gnState = CommandStep.STEP_START
        ToolBase.SetStatusBar(oAppl, "")
    End Sub

    ''' <summary>
    ''' A right click starts the picks again. Otherwise the pick is taken for the current step; a
    ''' refused pick keeps the step. After the second line the tangents are drawn, on the active
    ''' sheet or, for view lines, on the view's sheet, and the picks start again.
    ''' </summary>
    Public Sub DoMouseClick(ByRef oAppl As SolidEdgeFramework_VALRETIA.Application, ByRef oMouse As SolidEdgeFramework_VALRETIA.Mouse, ByVal sButton As Short, ByVal sShift As Short, ByVal lKeyPointType As Integer, ByVal oGraphic As Object)
        If sButton = MOUSE_BUTTON_RIGHT Then
            RestartPicks(oAppl)
            Exit Sub
        End If
        If oGraphic Is Nothing Then Exit Sub

        Select Case gnState
            Case CommandStep.STEP_FIRST_LINE
                If SE_Draw.GetSelectedObject(oGraphic, gnState) Then
                    gnState = CommandStep.STEP_SECOND_LINE
                    SetState(oAppl)
                End If
            Case CommandStep.STEP_SECOND_LINE
                If SE_Draw.GetSelectedObject(oGraphic, gnState) Then
                    Dim oDraftDoc As SolidEdgeDraft_VALRETIA.DraftDocument = oAppl.ActiveDocument
                    If SE_Draw.bLineInView Then
                        SE_Draw.DrawTangents(oDraftDoc, SE_Draw.oSelectedView.Sheet)
                    Else
                        SE_Draw.DrawTangents(oDraftDoc, SE_Draw.oDrawingSheet)
                    End If
                    RestartPicks(oAppl)
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Drops both lines but keeps the sheet (ReleaseSEObjects would drop it). ReleaseSELine1 also
    ''' stops the highlight, so it is started again.
    ''' </summary>
    Private Sub RestartPicks(ByRef oAppl As SolidEdgeFramework_VALRETIA.Application)
        SE_Draw.ReleaseSELine1()
        SE_Draw.ReleaseSELine2()
        SE_Draw.StartHighlight(oAppl, SE_Draw.lHighlightColor)
        gnState = CommandStep.STEP_FIRST_LINE
        SetState(oAppl)
    End Sub

    Private Sub SetState(ByRef oAppl As SolidEdgeFramework_VALRETIA.Application)
        Dim RC As Integer
        Select Case gnState
            Case CommandStep.STEP_FIRST_LINE
                ToolBase.SetStatusBar(oAppl, gCmdNLS.GetNLString("Cmd1.StateFirstLine", RC))
            Case CommandStep.STEP_SECOND_LINE
                ToolBase.SetStatusBar(oAppl, gCmdNLS.GetNLString("Cmd1.StateSecondLine", RC))
        End Select
    End Sub
End Module
