' Runs an interactive weld-bead command on a draft document, with the shared state in gState
' advancing one step per mouse click. SECmd stores the command and its mouse, and the mouse events
' drive the steps. A click on a graphic selects an object. In section mode the next two clicks set
' a start and an end. A final click draws the bead. Clicking button 2 resets to the start at any
' step. SECmd must be set before the form becomes visible, because VisibleChanged, the mouse
' handlers and FormClosing all use the captured mouse.
Option Strict Off
Option Explicit On

Imports Weld2D
Imports ToolBase
Imports SolidEdgeFramework_VALRETIA
Imports SolidEdgeConstants_VALRETIA
Imports SolidEdgeDraft_VALRETIA
Imports VALRETIA_Arithmetik2D

Public Class frmSchweissnaht
    Inherits System.Windows.Forms.Form

    Private m_Appl As Application
    Private m_Command As Command
    Private WithEvents m_Mouse As Mouse

    Public Property SEAppl() As Application
        Get
            SEAppl = m_Appl
        End Get
        Set(ByVal Value As Application)
            m_Appl = Value
        End Set
    End Property

    Public Property SECmd() As Command
        Get
            SECmd = m_Command
        End Get
        Set(ByVal Value As Command)
            ' Passing Nothing clears only the command, and the previously captured mouse reference
            ' stays in m_Mouse.
            If Value Is Nothing Then
                m_Command = Nothing
            Else
                m_Command = Value
                m_Mouse = m_Command.Mouse

                ' Move and drag events start disabled, and hiding the form disables them again.
                m_Mouse.EnabledMove = False
                m_Mouse.EnabledDrag = False
                m_Mouse.WindowTypes = 1
                m_Mouse.LocateMode = 2
            End If
        End Set
    End Property

    Private Sub frmSchweissnaht_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        Dim WSize As Double
        Dim ErrorMessage As String
        Dim Value As String = ""
        ErrorMessage = ""
        Dim NLSError As Integer

        Me.Text = gCmdNLS.GetNLString("Cmd1.CmdText", NLSError)
        If NLSError > 0 Then
            Me.Text = MY_NAME
        End If

        chkHidden.Checked = DoHidden
        chkSectionMode.Checked = DoPartial

        ' The stored BeadSize is validated before it is shown. If it is rejected, "5" is validated
        ' instead, so the box never shows an invalid size.
        WSize = TestBeadSize(BeadSize.ToString, Value, ErrorMessage)
        If ErrorMessage = "" Then
            txtSize.Text = Value
        Else
            WSize = TestBeadSize("5", Value, ErrorMessage)
            txtSize.Text = Value
        End If

        ToolBase.SetFormMode(Me, m_Appl, False, FormFloating, FormLeft, FormTop)

    End Sub

    Private Sub frmSchweissnaht_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' The window position is read back into the shared settings before SaveUserSettings runs.
        ToolBase.GetCurrentLocation(Me, FormFloating, FormLeft, FormTop)
        SaveUserSettings()

        ' The mouse is released before the command is marked done. The Try swallows any failure,
        ' such as when no command was ever set.
        ToolBase.ReleaseCOM(m_Mouse)
        Try
            m_Command.Done = True
        Catch ex As Exception
        End Try
        m_Appl = Nothing

    End Sub

    Private Sub frmSchweissnaht_VisibleChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.VisibleChanged
        If Me.Visible = True Then
            Weld2D.SetState(m_Appl, m_Mouse, Me)
        Else
            m_Mouse.EnabledDrag = False
            m_Mouse.EnabledMove = False
            m_Mouse.ClearLocateFilter()
        End If
    End Sub

    Private Sub txtSize_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles txtSize.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        ' Pressing Enter moves focus away, which fires the Leave handler and validates the size.
        If KeyCode = System.Windows.Forms.Keys.Return Then
            chkHidden.Focus()
            KeyCode = 0
        End If
    End Sub

    Private Sub txtSize_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtSize.Leave

        Dim WSize As Double
        Dim ErrorMessage As String = ""
        Dim Value As String = ""

        WSize = Weld2D.TestBeadSize(txtSize.Text, Value, ErrorMessage)
        ' If the size is invalid, BeadSize stays unchanged and focus returns to the box until a
        ' valid value is entered.
        If ErrorMessage <> "" Then
            MsgBox(ErrorMessage, , Me.Text)
            txtSize.Focus()
        Else
            BeadSize = WSize
            ' For example, a size of 5 gives 5 / 1000 × √2 ≈ 0.00707.
            gdBeadSize = BeadSize / 1000 * Math.Sqrt(2)
            txtSize.Text = Value
        End If
        Exit Sub

    End Sub


    Private Sub Mouse_MouseClick(ByVal sButton As Short, ByVal sShift As Short, ByVal dX As Double, ByVal dY As Double, ByVal dZ As Double, ByVal pWindowDispatch As Object, ByVal lKeyPointType As Integer, ByVal pGraphicDispatch As Object) Handles m_Mouse.MouseClick
        ' Button 2 abandons the current selection at any step and restarts from STEP_START.
        If sButton = 2 Then
            gState = CommandStep.STEP_START
            DeleteHighlight()
            SetState(m_Appl, m_Mouse, Me)
            Exit Sub
        End If
        ' Errors inside the steps are suppressed. Err.Clear and the final SetState then run after
        ' every click that reaches the Select.
        On Error Resume Next
        Select Case gState
            Case CommandStep.STEP_START
                If pGraphicDispatch IsNot Nothing Then
                    Dim doc As DraftDocument = m_Appl.ActiveDocument
                    Dim Calc As New PointOperations
                    ' If selection fails, the handler leaves early, so gState stays at STEP_START
                    ' and the trailing SetState is skipped.
                    If GetSelectedObject(doc, pGraphicDispatch, Me.Text) = False Then
                        DeleteHighlight()
                        Exit Sub
                    End If
                    ' The checkbox choices are captured once per selection into the shared flags,
                    ' so later changes only affect the next object.
                    DoHidden = (chkHidden.CheckState = System.Windows.Forms.CheckState.Checked)
                    DoPartial = (chkSectionMode.CheckState = System.Windows.Forms.CheckState.Checked)
                    If DoPartial Then
                        gState = CommandStep.STEP_SECTION_START
                    Else
                        gState = CommandStep.STEP_DIRECTION
                    End If
                End If
            Case CommandStep.STEP_SECTION_START
                ShowSectionStart(gObjectType, m_Appl.ActiveDocument, dX, dY, Me.Text)
                gState = CommandStep.STEP_SECTION_END

            Case CommandStep.STEP_SECTION_END
                ShowSectionEnd(gObjectType, m_Appl.ActiveDocument, dX, dY, Me.Text)
                UpdateHighlight(m_Appl)
                gState = CommandStep.STEP_DIRECTION

            Case CommandStep.STEP_DIRECTION
                ' gState holds STEP_GENERATE while the bead is drawn and returns to STEP_START
                ' afterwards, ready for the next object.
                gState = CommandStep.STEP_GENERATE
                DeleteHighlight()
                SetState(m_Appl, m_Mouse, Me)
                DrawBead(m_Appl.ActiveDocument, Me.Text)
                gState = CommandStep.STEP_START

        End Select
        Err.Clear()
        SetState(m_Appl, m_Mouse, Me)

    End Sub

    Private Sub Mouse_MouseMove(ByVal sButton As Short, ByVal sShift As Short, ByVal dX As Double, ByVal dY As Double, ByVal dZ As Double, ByVal pWindowDispatch As Object, ByVal lKeyPointType As Integer, ByVal pGraphicDispatch As Object) Handles m_Mouse.MouseMove
        ' The preview is refreshed only while the bead direction is being chosen. Moves in other
        ' steps are ignored.
        If gState = CommandStep.STEP_DIRECTION Then
            UpdateDirection(m_Appl.ActiveDocument, dX, dY, Me.Text)
        End If
    End Sub
End Class
