Imports Xunit
Imports SE = SolidEdgeFramework_VALRETIA
Imports SolidEdgeDraft_VALRETIA
Imports GardaZo

''' <summary>
''' The weld seam tool (007, Weld2D) behind the licence check: the test starts the command as the
''' add-in does for a licensed tool, clicks and moves as the user does, and reads the seam back.
''' </summary>
Public Class Weld2DTests
    ''' <summary>The chord of one bead for a bead size of 5 mm: 5 mm times the square root of 2.</summary>
    Private ReadOnly Bead As Double = 0.005 * Math.Sqrt(2)
    Private Const EPS As Double = 0.000001

    Private App As SE.Application
    Private Doc As DraftDocument
    Private Cmd As SE.Command
    Private Tool As GardaZo.VALRETIATool

    ''' <summary>
    ''' A draft with the usual line styles, the user's bead size 5 mm, the form docked unless Floating,
    ''' the tool initialised and its command started.
    ''' </summary>
    Private Function StartJob(Optional ByVal Floating As Boolean = False) As frmSchweissnaht
        App = New SE.Application
        Doc = New DraftDocument With {.Application = App}
        Doc.LinearStyles.Add("Sichtbar", "").Width = 0.0005
        Doc.LinearStyles.Add("Verdeckt", "").Width = 0.00035
        Doc.LinearStyles.Active = "Sichtbar"
        App.ActiveDocument = Doc
        Weld2D.BeadSize = 5
        Weld2D.FormFloating = Floating
        Weld2D.SaveUserSettings()
        Tool = New GardaZo.VALRETIATool
        Assert.True(Tool.InitializeTool("de-DE", App))
        Tool.StartCommand(0, Doc)
        Cmd = App.Commands.Last()
        Return Application.OpenForms.OfType(Of frmSchweissnaht)().Last()
    End Function

    ''' <summary>
    ''' Every bead is a short arc (less than half a circle) whose points all pass the test.
    ''' </summary>
    Private Sub AssertBeads(ByVal Arcs As IEnumerable(Of Arc2d), ByVal Count As Integer, ByVal OnSide As Func(Of Double, Double, Boolean))
        Assert.Equal(Count, Arcs.Count)
        For Each Arc As Arc2d In Arcs
            Assert.True(Arc.SweepAngle < Math.PI, "long arc " & Arc.SweepAngle)
            For t = 0 To 4
                Dim a As Double = Arc.StartAngle + Arc.SweepAngle * t / 4
                Dim x As Double = Arc.CenterX + Arc.Radius * Math.Cos(a), y As Double = Arc.CenterY + Arc.Radius * Math.Sin(a)
                Assert.True(OnSide(x, y), "bead off its side at " & x & ", " & y)
            Next
        Next
    End Sub

    Private Function Within(ByVal v As Double, ByVal Low As Double, ByVal High As Double) As Boolean
        Return v >= Low - EPS And v <= High + EPS
    End Function

    ''' <summary>The one group of the sheet holds the beads and is named after the bead size.</summary>
    Private Sub AssertGroup(ByVal Sheet As Sheet, ByVal Beads As IEnumerable(Of Arc2d))
        Dim Group As Group = Assert.Single(Sheet.Groups)
        Assert.Equal("Schweißung 5 mm", Group.UserDefinedName)
        Assert.Equal(Beads.Cast(Of Object), Group.Items)
    End Sub

    <Fact>
    Public Sub SeamsAlongLineArcCircleSectionAndViewElement()
        Using Boxes As New MessageBoxes()
            Dim Form As frmSchweissnaht = StartJob()
            Dim Sheet As Sheet = Doc.ActiveSheet
            ' A 50 mm line: pick it, move above it (its left side), click: 7 beads above it.
            Dim Line As SolidEdgeFrameworkSupport_VALRETIA.Line2d = Sheet.Lines2d.AddBy2Points(0.01, 0.02, 0.06, 0.02)
            Cmd.Mouse.Click(1, 0.03, 0.02, Line)
            Assert.Equal(Weld2D.CommandStep.STEP_DIRECTION, Weld2D.gState)
            Cmd.Mouse.Move(0.035, 0.03)
            Cmd.Mouse.Click(1, 0.035, 0.03)
            AssertBeads(Sheet.Arcs2d, 7, Function(x, y) Within(x, 0.01, 0.06) And Within(y, 0.02, 0.02 + Bead))
            Assert.All(Sheet.Arcs2d, Sub(a) Assert.Equal("Schweißung", a.Style.LinearStyle))
            Assert.Equal(0.00025, Doc.LinearStyles.Item("Schweißung").Width, 12)
            AssertGroup(Sheet, Sheet.Arcs2d)
            Assert.Equal(New Object() {Line}, Sheet.Lines2d.ToArray())
            Assert.Equal(Weld2D.CommandStep.STEP_START, Weld2D.gState)

            ' A quarter arc of radius 20 mm, seam outside: 4 beads between radius 20 mm and 20 mm + bead.
            Sheet = New Sheet With {.Document = Doc}
            Doc.ActiveSheet = Sheet
            Dim Arc As Arc2d = Sheet.Arcs2d.AddByCenterStartEnd(0.1, 0.1, 0.12, 0.1, 0.1, 0.12)
            Cmd.Mouse.Click(1, 0.12, 0.1, Arc)
            Cmd.Mouse.Move(0.13, 0.11)
            Cmd.Mouse.Click(1, 0.13, 0.11)
            AssertBeads(Sheet.Arcs2d.Skip(1), 4, Function(x, y) Within(Math.Sqrt((x - 0.1) ^ 2 + (y - 0.1) ^ 2), 0.02, 0.02 + Bead) And x >= 0.1 - EPS And y >= 0.1 - EPS)
            AssertGroup(Sheet, Sheet.Arcs2d.Skip(1))

            ' A full circle of radius 10 mm, seam inside: 8 beads, all of them grouped.
            Sheet = New Sheet With {.Document = Doc}
            Doc.ActiveSheet = Sheet
            Dim Circle As Circle2d = Sheet.Circles2d.AddByCenterRadius(0.2, 0.1, 0.01)
            Cmd.Mouse.Click(1, 0.21, 0.1, Circle)
            Cmd.Mouse.Move(0.205, 0.1)
            Cmd.Mouse.Click(1, 0.205, 0.1)
            AssertBeads(Sheet.Arcs2d, 8, Function(x, y) Within(Math.Sqrt((x - 0.2) ^ 2 + (y - 0.1) ^ 2), 0.01 - Bead, 0.01))
            AssertGroup(Sheet, Sheet.Arcs2d)

            ' A section of the line from x = 20 mm to x = 45 mm, seam below: 4 beads there (centred by
            ' their chords, so the end beads bulge a little past the section's ends).
            Sheet = New Sheet With {.Document = Doc}
            Doc.ActiveSheet = Sheet
            Line = Sheet.Lines2d.AddBy2Points(0.01, 0.02, 0.06, 0.02)
            Form.chkSectionMode.Checked = True
            Cmd.Mouse.Click(1, 0.03, 0.02, Line)
            Cmd.Mouse.Click(1, 0.02, 0.025)
            Cmd.Mouse.Click(1, 0.045, 0.015)
            Cmd.Mouse.Move(0.03, 0.01)
            Cmd.Mouse.Click(1, 0.03, 0.01)
            AssertBeads(Sheet.Arcs2d, 4, Function(x, y) Within(x, 0.02 - Bead / 2, 0.045 + Bead / 2) And Within(y, 0.02 - Bead, 0.02))
            AssertGroup(Sheet, Sheet.Arcs2d)
            Form.chkSectionMode.Checked = False

            ' A 100 mm line in a view at scale 1:2: the seam goes onto the view's own sheet, in
            ' view coordinates; the view's sheet on the drawing gets nothing.
            Sheet = New Sheet With {.Document = Doc}
            Doc.ActiveSheet = Sheet
            Dim View As New DrawingView With {.Parent = Sheet, .ScaleFactor = 0.5, .OriginX = 0.1, .OriginY = 0.2}
            View.Sheet.Document = Doc
            Dim ViewLine As New DVLine2d With {.X1 = 0, .Y1 = 0, .X2 = 0.1, .Y2 = 0}
            Cmd.Mouse.Click(1, 0.125, 0.2, New SolidEdgeFramework_VALRETIA.Reference With {.Object = ViewLine, .ImmediateParent = View})
            Cmd.Mouse.Move(0.125, 0.205)
            Cmd.Mouse.Click(1, 0.125, 0.205)
            AssertBeads(View.Sheet.Arcs2d, 14, Function(x, y) Within(x, 0, 0.1) And Within(y, 0, Bead))
            AssertGroup(View.Sheet, View.Sheet.Arcs2d)
            Assert.Empty(Sheet.Arcs2d)
            Assert.Empty(Sheet.Lines2d)

            Cmd.Done = True
            Assert.Empty(Boxes.Texts)
        End Using
    End Sub

    <Fact>
    Public Sub BeadSizeAndElementLengthAreChecked()
        Using Boxes As New MessageBoxes()
            StartJob()
            Dim Formated As String = ""
            Dim Message As String = ""
            ' 0.1 mm and 20 mm are accepted, returned in mm and shown with the unit.
            Assert.Equal(0.1, Weld2D.TestBeadSize((0.1).ToString(), Formated, Message), 9)
            Assert.Equal("", Message)
            Assert.Equal((0.1).ToString() & " mm", Formated)
            Assert.Equal(20, Weld2D.TestBeadSize("20", Formated, Message), 9)
            Assert.Equal("", Message)
            Weld2D.TestBeadSize((0.09).ToString(), Formated, Message)
            Assert.Equal("Die Nahtgröße muss mindestens 0,1 mm betragen.", Message)
            Message = ""
            Weld2D.TestBeadSize("21", Formated, Message)
            Assert.Equal("Die Nahtgröße darf höchstens 20 mm betragen.", Message)
            ' Not a number: refused; the too-small message replaces the no-number one (bead size 0).
            Message = ""
            Assert.Equal(0, Weld2D.TestBeadSize("fünf", Formated, Message))
            Assert.Equal("Die Nahtgröße muss mindestens 0,1 mm betragen.", Message)

            ' A 3 mm line has room for no 5 mm bead: the message, and the pick is refused.
            Dim Line As SolidEdgeFrameworkSupport_VALRETIA.Line2d = Doc.ActiveSheet.Lines2d.AddBy2Points(0, 0, 0.003, 0)
            Cmd.Mouse.Click(1, 0.001, 0, Line)
            Assert.Equal(Weld2D.CommandStep.STEP_START, Weld2D.gState)
            Assert.Equal(New String() {"Das Element ist zu kurz für eine Schweißnaht dieser Größe."}, Boxes.Texts)
            Assert.Equal(New Object() {Line}, Doc.ActiveSheet.Lines2d.ToArray())
            Cmd.Done = True
        End Using
    End Sub

    <Fact>
    Public Sub RightClickAbandonsTheSeam()
        Using Boxes As New MessageBoxes()
            StartJob()
            Dim Line As SolidEdgeFrameworkSupport_VALRETIA.Line2d = Doc.ActiveSheet.Lines2d.AddBy2Points(0.01, 0.02, 0.06, 0.02)
            Cmd.Mouse.Click(1, 0.03, 0.02, Line)
            Cmd.Mouse.Move(0.035, 0.03)
            Assert.Equal(3, Doc.ActiveSheet.Lines2d.Count)
            Cmd.Mouse.Click(2, 0.035, 0.03)
            Assert.Equal(Weld2D.CommandStep.STEP_START, Weld2D.gState)
            Assert.Equal(New Object() {Line}, Doc.ActiveSheet.Lines2d.ToArray())
            ' The next click picks again instead of drawing.
            Cmd.Mouse.Click(1, 0.035, 0.03)
            Assert.Empty(Doc.ActiveSheet.Arcs2d)
            Assert.Empty(Doc.ActiveSheet.Groups)
            Cmd.Done = True
            Assert.Empty(Boxes.Texts)
        End Using
    End Sub

    <Fact>
    Public Sub HiddenSeamGetsHiddenStyleAndCommandEndRestoresTheStyle()
        Using Boxes As New MessageBoxes()
            StartJob().chkHidden.Checked = True
            Dim Line As SolidEdgeFrameworkSupport_VALRETIA.Line2d = Doc.ActiveSheet.Lines2d.AddBy2Points(0.01, 0.02, 0.06, 0.02)
            Cmd.Mouse.Click(1, 0.03, 0.02, Line)
            Cmd.Mouse.Move(0.035, 0.01)
            Cmd.Mouse.Click(1, 0.035, 0.01)
            Assert.Equal(7, Doc.ActiveSheet.Arcs2d.Count)
            Assert.All(Doc.ActiveSheet.Arcs2d, Sub(a) Assert.Equal("Schweißung verdeckt", a.Style.LinearStyle))
            Assert.Equal(0.00035, Doc.LinearStyles.Item("Schweißung verdeckt").Width, 12)
            Cmd.Done = True
            Assert.Equal("Sichtbar", Doc.LinearStyles.Active)
            Assert.Empty(Boxes.Texts)
        End Using
    End Sub

    <Fact>
    Public Sub SettingsAreKeptFromOneCommandToTheNext()
        Using Boxes As New MessageBoxes()
            StartJob()
            ' The user enters 3 mm and lets the form float; the command ends and saves.
            Weld2D.BeadSize = 3
            Weld2D.FormFloating = True
            Cmd.Done = True
            Weld2D.BeadSize = 0
            Weld2D.FormFloating = False
            Weld2D.ReadUserSettings()
            Assert.Equal(3, Weld2D.BeadSize)
            Assert.True(Weld2D.FormFloating)
            ' The next command's form shows the kept size and starts with it.
            Dim Tool As New GardaZo.VALRETIATool
            Tool.InitializeTool("de-DE", App)
            Tool.StartCommand(0, Doc)
            Assert.Equal("3 mm", Application.OpenForms.OfType(Of frmSchweissnaht)().Last().txtSize.Text)
            Assert.Equal(0.003 * Math.Sqrt(2), SE_DrawBead.gdBeadSize, 12)
            App.Commands.Last().Done = True
            Weld2D.BeadSize = 5
            Weld2D.FormFloating = False
            Weld2D.SaveUserSettings()
            Assert.Empty(Boxes.Texts)
        End Using
    End Sub

    <Fact>
    Public Sub AFloatingFormHiddenByDeactivationStaysHiddenUntilTheCommandResumes()
        Using Boxes As New MessageBoxes()
            Dim Form As frmSchweissnaht = StartJob(True)
            Cmd.Interrupt()
            Tool.GetUpdatedUICommand(0)
            Assert.False(Form.Visible)
            Cmd.Resume()
            Assert.True(Form.Visible)
            Cmd.Done = True
            Assert.Empty(Boxes.Texts)
        End Using
    End Sub

    <Fact>
    Public Sub DeactivationAfterAFailedActivationOnlyShowsTheError()
        Using Boxes As New MessageBoxes()
            ' No active document: the activation fails before the form is made.
            App = New SE.Application
            Tool = New GardaZo.VALRETIATool
            Assert.True(Tool.InitializeTool("de-DE", App))
            Tool.StartCommand(0, New DraftDocument)
            App.Commands.Last().Interrupt()
            Assert.Single(Boxes.Texts)
        End Using
    End Sub

    <Fact>
    Public Sub InitializeAfterTerminateOffersTheCommandAgain()
        App = New SE.Application
        Tool = New GardaZo.VALRETIATool
        Assert.True(Tool.InitializeTool("de-DE", App))
        Tool.TerminateTool()
        Assert.True(Tool.InitializeTool("de-DE", App))
        Assert.Equal(1, Tool.GetCommandCount())
    End Sub

End Class
