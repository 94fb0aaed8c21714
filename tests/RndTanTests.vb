Imports Xunit
Imports SE = SolidEdgeFramework_VALRETIA
Imports SolidEdgeDraft_VALRETIA
Imports SolidEdgeFrameworkSupport_VALRETIA
Imports DorvoMex

''' <summary>
''' The round tangent tool (005, RndTan) behind the licence check: the test starts it as the add-in
''' does for a licensed tool (InitializeTool, StartCommand), clicks as the host does and reads the
''' result back from the draft.
''' </summary>
<Collection("RndTan")>
Public Class RndTanTests
    Implements IDisposable

    Private ReadOnly App As New SE.Application
    Private ReadOnly Doc As New DraftDocument
    Private ReadOnly Sheet As Sheet = Doc.ActiveSheet
    Private ReadOnly Texts As New NLS("RndTan", "de-DE", My.Application.Info.DirectoryPath & "\Languages")
    Private Cmd As SE.Command

    Private Const LEFT As Short = 1
    Private Const RIGHT As Short = 2

    Public Sub New()
        Doc.LinearStyles.Add("Sichtbar").Width = 0.0005
        App.ActiveDocument = Doc
        App.GlobalParameters(SE.ApplicationGlobalConstants.seHighLightedItemColor) = 255
    End Sub

    ''' <summary>The host ends a command still running.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If Cmd IsNot Nothing AndAlso Not Cmd.Done Then Cmd.Done = True
    End Sub

    Private Sub StartRndTan()
        Dim Tool As New DorvoMex.VALRETIATool
        Assert.True(Tool.InitializeTool("de-DE", App))
        Tool.StartCommand(0, App.ActiveDocument)
        Cmd = App.Commands.Last()
    End Sub

    Private Sub Click(ByVal Graphic As Object, Optional ByVal Button As Short = LEFT)
        Cmd.Mouse.Click(Button, 0, 0, Graphic)
    End Sub

    Private Function Text(ByVal Key As String) As String
        Return Texts.GetNLString(Key, 0)
    End Function

    ''' <summary>A line of a drawing view as the host hands it to a pick: through its Reference.</summary>
    Private Function ViewLine(ByVal View As DrawingView, ByVal Name As String, ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double) As SE.Reference
        Dim Line As New DVLine2d With {.Name = Name, .X1 = x1, .Y1 = y1, .X2 = x2, .Y2 = y2}
        Line.Reference = New SE.Reference With {.Object = Line, .ImmediateParent = View, .Type = SE.ObjectType.igDVLine2d}
        Return Line.Reference
    End Function

    Private Function Points(ByVal Line As Line2d) As Double()
        Dim p(3) As Double
        Line.GetStartPoint(p(0), p(1))
        Line.GetEndPoint(p(2), p(3))
        Return p.Select(Function(v) Math.Round(v, 12)).ToArray()
    End Function

    Private Function Relations(ByVal OnSheet As Sheet) As String()
        Return OnSheet.Relations2d.Items.Select(Function(r) CStr(r.Kind & " " & CObj(r.Object1).Name & ":" & r.KeyPoint1 & " " & CObj(r.Object2).Name & ":" & r.KeyPoint2)).ToArray()
    End Function

    <Fact>
    Public Sub TangentsOfTwoSheetLinesMeetAtTheirIntersection()
        Dim L1 = Sheet.Lines2d.AddBy2Points(0, 0, 0.04, 0)
        Dim L2 = Sheet.Lines2d.AddBy2Points(0.05, 0.01, 0.05, 0.05)
        StartRndTan()
        Click(L1)
        Click(L2)

        ' Line 1 ends nearer the intersection (its end point), line 2 starts nearer (its start point).
        Assert.Equal(4, Sheet.Lines2d.Count)
        Assert.Equal({0.04, 0, 0.05, 0}, Points(Sheet.Lines2d(2)))
        Assert.Equal({0.05, 0.01, 0.05, 0}, Points(Sheet.Lines2d(3)))
        Assert.Equal({"Keypoint Line2d_3:1 Line2d_4:1", "Keypoint Line2d_3:0 Line2d_1:1", "Keypoint Line2d_4:0 Line2d_2:0",
                      "Colinear Line2d_1:0 Line2d_3:0", "Colinear Line2d_2:0 Line2d_4:0"}, Relations(Sheet))
        ' The tangent style is made from "Sichtbar" at half its width.
        Assert.Equal({"Rundungstangente", "Rundungstangente"}, Sheet.Lines2d.Skip(2).Select(Function(l) l.Style.LinearStyle))
        Assert.Equal(0.00025, Doc.LinearStyles.Item("Rundungstangente").Width, 12)
        ' The picks start again; ending the command puts the line style back.
        Assert.Equal(Text("Cmd1.StateFirstLine"), App.StatusBar)
        Cmd.Done = True
        Assert.Equal("Normal", Doc.LinearStyles.Active)
        Assert.Equal("", App.StatusBar)
    End Sub

    <Fact>
    Public Sub TangentsOfTwoViewLinesGoOnTheViewsSheet()
        Dim View As New DrawingView With {.Name = "Ansicht1", .Sheet = New Sheet With {.Document = Doc}}
        Dim R1 = ViewLine(View, "DV1", 0, 0, 0.04, 0)
        Dim R2 = ViewLine(View, "DV2", 0.05, 0.01, 0.05, 0.05)
        StartRndTan()
        Click(R1)
        Assert.Equal({R1}, Doc.HighlightSets.Item(1).Items)
        Click(R2)

        Assert.Empty(Sheet.Lines2d)
        Assert.Equal({0.04, 0, 0.05, 0}, Points(View.Sheet.Lines2d(0)))
        Assert.Equal({0.05, 0.01, 0.05, 0}, Points(View.Sheet.Lines2d(1)))
        Assert.Equal({"Keypoint Line2d_1:1 Line2d_2:1", "Keypoint Line2d_1:0 DV1:1", "Keypoint Line2d_2:0 DV2:0",
                      "Colinear DV1:0 Line2d_1:0", "Colinear DV2:0 Line2d_2:0"}, Relations(View.Sheet))
        Assert.Equal("Rundungstangente", View.Sheet.Lines2d(0).Style.LinearStyle)
        Assert.Equal(1, View.UpdateCount)
        ' The sheet the command started on is active again, and the highlight is cleared.
        Assert.Same(Sheet, Doc.ActiveSheet)
        Assert.Empty(Doc.HighlightSets.Item(1).Items)
    End Sub

    <Fact>
    Public Sub ParallelLinesAndAnIntersectionOnALineAreRefused()
        Dim L1 = Sheet.Lines2d.AddBy2Points(0, 0, 0.04, 0)
        Dim Parallel = Sheet.Lines2d.AddBy2Points(0, 0.01, 0.04, 0.01)
        Dim Crossing = Sheet.Lines2d.AddBy2Points(0.02, 0.01, 0.02, 0.05)
        StartRndTan()
        Using Boxes As New MessageBoxes()
            Click(L1)
            Click(Parallel)
            Click(L1)
            Click(Crossing)
            Assert.Equal({Text("Cmd1.MsgParallel"), Text("Cmd1.MsgIntersectOnLine")}, Boxes.Texts)
        End Using
        Assert.Equal(3, Sheet.Lines2d.Count)
        Assert.Empty(Sheet.Relations2d.Items)
        Assert.Equal(Text("Cmd1.StateFirstLine"), App.StatusBar)
    End Sub

    <Fact>
    Public Sub SecondLineMustLieInTheFirstLinesView()
        Dim View1 As New DrawingView With {.Name = "Ansicht1", .Sheet = New Sheet With {.Document = Doc}}
        Dim View2 As New DrawingView With {.Name = "Ansicht2"}
        Dim R1 = ViewLine(View1, "DV1", 0, 0, 0.04, 0)
        Dim R2 = ViewLine(View1, "DV2", 0.05, 0.01, 0.05, 0.05)
        Dim Other = ViewLine(View2, "DV3", 0.05, 0.01, 0.05, 0.05)
        Dim L1 = Sheet.Lines2d.AddBy2Points(0, 0, 0.04, 0)
        StartRndTan()
        Using Boxes As New MessageBoxes()
            ' A line of another view, then a sheet line, after a view line; a view line after a sheet line.
            Click(R1)
            Click(Other)
            Click(L1)
            Assert.Equal(Text("Cmd1.StateSecondLine"), App.StatusBar)
            Click(R2)
            Click(L1)
            Click(R2)
            Assert.Equal({Text("Cmd1.MsgWrongView"), Text("Cmd1.MsgWrongView"), Text("Cmd1.MsgNoViewAllowed")}, Boxes.Texts)
        End Using
        ' Refused picks keep the first line: its pair with the right line is drawn.
        Assert.Equal(2, View1.Sheet.Lines2d.Count)
        Assert.Equal(1, Sheet.Lines2d.Count)
    End Sub

    <Fact>
    Public Sub RightClickStartsThePicksAgain()
        Dim L1 = Sheet.Lines2d.AddBy2Points(0, 0, 0.04, 0)
        Dim L2 = Sheet.Lines2d.AddBy2Points(0.05, 0.01, 0.05, 0.05)
        StartRndTan()
        Click(L1)
        Click(Nothing, RIGHT)
        Assert.Equal(Text("Cmd1.StateFirstLine"), App.StatusBar)
        Assert.Empty(Doc.HighlightSets.Item(1).Items)
        ' L2 is now the first line, so its tangent comes first.
        Click(L2)
        Click(L1)
        Assert.Equal({0.05, 0.01, 0.05, 0}, Points(Sheet.Lines2d(2)))
        Assert.Equal({0.04, 0, 0.05, 0}, Points(Sheet.Lines2d(3)))
    End Sub

    <Fact>
    Public Sub StepsOfTheCommand()
        Dim L1 = Sheet.Lines2d.AddBy2Points(0, 0, 0.04, 0)
        Dim L2 = Sheet.Lines2d.AddBy2Points(0.05, 0.01, 0.05, 0.05)
        StartRndTan()
        ' First activation: standard line style, highlight in the host's colour, mouse for 2D and view lines.
        Assert.Equal(RndTan.CommandStep.STEP_FIRST_LINE, RndTan.gnState)
        Assert.Equal("Sichtbar", Doc.LinearStyles.Active)
        Assert.Equal(255, Doc.HighlightSets.Item(1).Color)
        Assert.Equal({CInt(SolidEdgeConstants_VALRETIA.seLocateFilterConstants.seLocateLine2d), CInt(SolidEdgeConstants_VALRETIA.seLocateFilterConstants.seLocateDVLine2d)}, Cmd.Mouse.LocateFilter)
        Assert.Equal(Text("Cmd1.StateFirstLine"), App.StatusBar)

        ' Neither a pick of something else nor an empty click changes the step.
        Click(New DrawingView)
        Click(Nothing)
        Assert.Equal(RndTan.CommandStep.STEP_FIRST_LINE, RndTan.gnState)
        Click(L1)
        Assert.Equal(RndTan.CommandStep.STEP_SECOND_LINE, RndTan.gnState)
        Assert.Equal({L1}, Doc.HighlightSets.Item(1).Items)

        ' An interruption keeps the picks and the style taken at the start.
        Cmd.Interrupt()
        Assert.Equal("", App.StatusBar)
        Cmd.Resume()
        Assert.Equal(Text("Cmd1.StateSecondLine"), App.StatusBar)
        Assert.Equal({L1}, Doc.HighlightSets.Item(1).Items)
        Click(L2)
        Assert.Equal(4, Sheet.Lines2d.Count)

        ' The end drops everything; a new start on another draft begins there afresh.
        Cmd.Done = True
        Assert.Equal(RndTan.CommandStep.STEP_START, RndTan.gnState)
        Assert.Equal("Normal", Doc.LinearStyles.Active)
        Dim Doc2 As New DraftDocument
        Dim M1 = Doc2.ActiveSheet.Lines2d.AddBy2Points(0, 0, 0.04, 0)
        Dim M2 = Doc2.ActiveSheet.Lines2d.AddBy2Points(0.05, 0.01, 0.05, 0.05)
        App.ActiveDocument = Doc2
        StartRndTan()
        Click(M1)
        Click(M2)
        Assert.Equal(4, Doc2.ActiveSheet.Lines2d.Count)
        Assert.Equal(4, Sheet.Lines2d.Count)
        Assert.Equal(1, Doc2.HighlightSets.Count)
    End Sub

    <Fact>
    Public Sub InitializeAfterTerminateOffersTheCommandAgain()
        Dim Tool As New DorvoMex.VALRETIATool
        Assert.True(Tool.InitializeTool("de-DE", App))
        Tool.TerminateTool()
        Assert.True(Tool.InitializeTool("de-DE", App))
        Assert.Equal(1, Tool.GetCommandCount())
    End Sub

    <Fact>
    Public Sub ToolInfoTakesNameAndDescriptionFromTheFallbackLanguage()
        Using Boxes As New MessageBoxes()
            Dim Info As New DorvoMex.VALRETIAToolInfo
            Info.SetLanguage("en-US")
            Assert.Equal("de-DE", Info.GetLanguage())
            Assert.Equal("Tangentenlinien an Rundungen zeichnen", Info.GetToolDescription())
        End Using
    End Sub
End Class
