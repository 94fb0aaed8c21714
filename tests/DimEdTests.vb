Imports Microsoft.Win32
Imports Xunit
Imports Guifreaks.Navisuite
Imports RalvoVan
Imports SE = SolidEdgeFramework_VALRETIA
Imports SES = SolidEdgeFrameworkSupport_VALRETIA

''' <summary>
''' The dimension editor (003 DimEd) as the add-in runs it: InitializeTool and StartCommand on the stand-in
''' host; Start raises Activate, which opens the palette; a function button, then the host's MouseDown on a
''' stand-in dimension; Done = True ends the command, which closes the palette and saves the user settings.
''' </summary>
Public Class DimEdTests
    Implements IDisposable
    ''' <summary>
    ''' All settings the tool keeps for the user lie under this key in HKCU; the tests write them
    ''' before and read them after each run.
    ''' </summary>
    Private Const REG_PATH As String = "SOFTWARE\PBU\SE Tools\Version 105\Tools\DimEd"
    ''' <summary>
    ''' Commands collects every command the tool starts, so Commands.Last() is the running one.
    ''' </summary>
    Private ReadOnly App As New SE.Application()
    Private Tool As RalvoVan.VALRETIATool

    ''' <summary>Every test starts from the same user settings: groups form, function 0, no favourites.</summary>
    Public Sub New()
        ' Strings passed to SetValue are stored as REG_SZ; LastClassFunction 0 is why the
        ' tolerance drop-down starts on "Passung".
        SetSettings("FormType", "GroupsForm", "FormFloat", "0", "FormTop", "0", "FormLeft", "0", "LastFunction", "0",
                    "LastGroup", "1", "ButtonsInRow", "4", "DimCount", "2", "Favorites", "", "LastTolFunction", "0",
                    "LastClassFunction", "0", "LastHoleShaftFunction", "0")
        ' Groups 0 to 7 all start expanded; group 0 holds the favourites, 1 to 7 the functions.
        For i = 0 To 7
            SetSettings("GroupCollapsed" & i, "False")
        Next
    End Sub

    ''' <summary>A test that failed half-way still ends its command, which closes the palette.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Only the last command is ended; a test that never started one leaves Commands empty.
        If App.Commands.Count > 0 Then App.Commands.Last().Done = True
    End Sub

    ''' <summary>
    ''' Names and values alternate, so the array needs an even length; CreateSubKey makes the key if
    ''' it is missing.
    ''' </summary>
    Private Shared Sub SetSettings(ParamArray NamesAndValues() As String)
        Using Key = Registry.CurrentUser.CreateSubKey(REG_PATH)
            For i = 0 To NamesAndValues.Length - 1 Step 2
                Key.SetValue(NamesAndValues(i), NamesAndValues(i + 1))
            Next
        End Using
    End Sub

    ''' <summary>
    ''' The key exists, since the constructor created it.
    ''' </summary>
    Private Shared Function Setting(ByVal Name As String) As String
        Using Key = Registry.CurrentUser.OpenSubKey(REG_PATH)
            Return CStr(Key.GetValue(Name))
        End Using
    End Function

    ''' <summary>Initialises and starts the tool as the add-in does; returns the palette the tool opened.</summary>
    Private Function Open(Of TForm As Form)() As TForm
        ' A new tool for each Open; Single throws if a palette of an earlier run is still open, so
        ' each run must end with Finish.
        Tool = New RalvoVan.VALRETIATool()
        Assert.True(Tool.InitializeTool("de-DE", App))
        ' Each start gets a new document.
        Tool.StartCommand(0, New SE.SolidEdgeDocument())
        Return Application.OpenForms.OfType(Of TForm)().Single()
    End Function

    ''' <summary>The host ends the command.</summary>
    Private Sub Finish()
        ' Setting Done ends the command; then neither palette may remain open.
        App.Commands.Last().Done = True
        Assert.Empty(Application.OpenForms.OfType(Of frmMainGroups)())
        Assert.Empty(Application.OpenForms.OfType(Of frmMain)())
    End Sub

    ''' <summary>The user presses the mouse over each object in turn.</summary>
    Private Sub Pick(ParamArray Graphics() As Object)
        For Each Graphic In Graphics
            ' Every pick goes to the running command at the same point, 0.1, 0.1.
            App.Commands.Last().Mouse.RaiseMouseDown(Graphic, 0.1, 0.1)
        Next
    End Sub

    ''' <summary>The user opens the control's context menu (menu key) and clicks the item.</summary>
    Private Shared Sub ContextMenuClick(ByVal Target As Control, ByVal Item As ToolStripMenuItem)
        ' WM_CONTEXTMENU with lParam -1 is the menu key form of the message, so no mouse position
        ' is needed; WndProc is protected and is called by reflection.
        Dim WM_CONTEXTMENU As Integer = &H7B
        Dim Msg = Message.Create(Target.Handle, WM_CONTEXTMENU, Target.Handle, New IntPtr(-1))
        GetType(Control).GetMethod("WndProc", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Target, {Msg})
        ' The menu is closed after the click so no open menu is left behind.
        Item.PerformClick()
        Target.ContextMenuStrip.Close()
    End Sub

    Private Shared Function Group(ByVal Form As frmMainGroups, ByVal Id As Integer) As NaviGroup
        ' Each group's Tag is its number; Single throws unless exactly one group has it.
        Return Form.Controls.OfType(Of NaviGroup)().Single(Function(G) CInt(G.Tag) = Id)
    End Function

    Private Shared Function Buttons(ByVal Grp As NaviGroup) As List(Of Button)
        ' Each group holds one FlowLayoutPanel; its buttons come in panel order.
        Return Grp.Controls.OfType(Of FlowLayoutPanel)().Single().Controls.OfType(Of Button)().ToList()
    End Function

    ''' <summary>The function's button in groups 1 to 7 (not its favourite copy).</summary>
    Private Shared Function FunctionButton(ByVal Form As frmMainGroups, ByVal Fn As DimFunctions) As Button
        ' Group 0 is left out so that a favourite copy does not make Single find two buttons for
        ' one function.
        Return Enumerable.Range(1, 7).SelectMany(Function(Id) Buttons(Group(Form, Id))).Single(Function(B) CInt(B.Tag) = Fn)
    End Function

    ''' <summary>Opens the groups form, clicks the function's button, picks the dimensions, ends the command.</summary>
    Private Sub Apply(ByVal Fn As DimFunctions, ParamArray Dims() As SES.Dimension)
        Dim Form = Open(Of frmMainGroups)()
        FunctionButton(Form, Fn).PerformClick()
        Pick(Dims)
        Finish()
    End Sub

    ''' <summary>A dimension whose terminators the host shows at (0, 0) and (X2, 0).</summary>
    Private Shared Function NewDim(ByVal Type As SES.DimTypeConstants, Optional ByVal X2 As Double = 0.05) As SES.Dimension
        Dim D As New SES.Dimension With {.DimensionType = Type}
        ' Terminators are x, y pairs; a negative X2 puts the second terminator left of the origin.
        D.DisplayData.Terminators.Add({0.0, 0.0})
        D.DisplayData.Terminators.Add({X2, 0.0})
        Return D
    End Function

    ' ---- the jobs, one per kind of function ----

    <Fact>
    Public Sub LineArrowLeft_ShowsTheArrowOnTheSheetsLeftWhicheverEndIsTheOrigin()
        Dim Rightward = NewDim(SES.DimTypeConstants.igLinear, 0.05)
        Dim Leftward = NewDim(SES.DimTypeConstants.igLinear, -0.05)
        Apply(DimFunctions.LineArrowLeft, Rightward, Leftward)
        ' The two directions give different settings: 1, 1 for the rightward dimension and 2, 2
        ' for the leftward one.
        Assert.Equal({1, 1, 2, 2}, {Rightward.Style.TerminatorDisplay, Rightward.Style.ProjectionLineDisplay, Rightward.Style.TerminatorType, Rightward.Style.OriginTerminatorType})
        Assert.Equal({2, 2}, {Leftward.Style.TerminatorDisplay, Leftward.Style.ProjectionLineDisplay})
    End Sub

    <Fact>
    Public Sub ValueRight_BreaksTheValueToTheRightByTheTextHeight()
        Dim D = NewDim(SES.DimTypeConstants.igLinear)
        Apply(DimFunctions.ValueRight, D)
        Assert.Equal(1, D.BreakPosition)
        ' Compared to six decimal places.
        Assert.Equal(0.0035, D.BreakDistance, 6)
    End Sub

    <Fact>
    Public Sub PrefixDiamOn_ReplacesAllTextsOfALinearDimensionWithTheDiameterSign()
        Dim D = NewDim(SES.DimTypeConstants.igLinear)
        D.SuffixString = "h7" : D.SuperfixString = "a"
        Apply(DimFunctions.PrefixDiamOn, D)
        ' The prefix is set and suffix and superfix are emptied.
        Assert.Equal({"%DI", "", ""}, {D.PrefixString, D.SuffixString, D.SuperfixString})
    End Sub

    <Fact>
    Public Sub ReferenceDim_TogglesTheDisplayTypeOnEachClick()
        Dim D = NewDim(SES.DimTypeConstants.igLinear)
        D.PrefixString = "SW"
        Dim Form = Open(Of frmMainGroups)()
        FunctionButton(Form, DimFunctions.ReferenceDim).PerformClick()
        Pick(D)
        ' The first pick sets type 6 and clears the prefix; the second sets 1 again.
        Assert.Equal(6, D.DisplayType)
        Assert.Equal("", D.PrefixString)
        Pick(D)
        Assert.Equal(1, D.DisplayType)
        Finish()
    End Sub

    <Fact>
    Public Sub PostX2_SetsTheSuffix()
        Dim D = NewDim(SES.DimTypeConstants.igRadius)
        Apply(DimFunctions.PostX2, D)
        ' A radius dimension takes this suffix.
        Assert.Equal("(2x)", D.SuffixString)
    End Sub

    <Fact>
    Public Sub ResetAll_ClearsTextsTypeTolerancesAndTerminators()
        Dim D = NewDim(SES.DimTypeConstants.igLinear)
        D.PrefixString = "%DI" : D.SuffixString = "(2x)" : D.OverrideString = "=" : D.DisplayType = 6 : D.Inspection = True
        D.PrimaryUpperTolerance = "0.1" : D.TerminatorPosition = True : D.Style.TerminatorType = 7 : D.Style.TerminatorDisplay = 1
        Apply(DimFunctions.ResetAll, D)
        Assert.Equal({"", "", "", ""}, {D.PrefixString, D.SuffixString, D.OverrideString, D.PrimaryUpperTolerance})
        ' After the reset the type is 1 and the terminator settings 2 and 3; Inspection and
        ' TerminatorPosition are off.
        Assert.Equal({1, 2, 3}, {D.DisplayType, D.Style.TerminatorType, D.Style.TerminatorDisplay})
        Assert.False(D.Inspection Or D.TerminatorPosition)
    End Sub

    <Fact>
    Public Sub DimValueTolClass_UsesTheVariantCommittedInTheDropDown()
        Dim D = NewDim(SES.DimTypeConstants.igLinear)
        D.PrimaryToleranceSymbol = "H" : D.HoleClassString = "7"
        Dim Form = Open(Of frmMainGroups)()
        FunctionButton(Form, DimFunctions.DimValueTolClass).PerformClick()
        ' The drop-down is enabled by this button.
        Assert.True(Form.DropDwnToleranceDisplay.Enabled)
        Assert.Equal("Passung", Form.DropDwnToleranceDisplay.Text)
        ' The user chooses "Passung und Toleranz" (index 2): the committed choice is kept for the function.
        Form.DropDwnToleranceDisplay.SelectedIndex = 2
        ' Setting SelectedIndex does not raise SelectionChangeCommitted, so the protected method
        ' is called by reflection.
        GetType(ComboBox).GetMethod("OnSelectionChangeCommitted", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Form.DropDwnToleranceDisplay, {EventArgs.Empty})
        Pick(D)
        Finish()
        Assert.Equal(9, D.DisplayType)
        Assert.True(D.UseStandardLimitAndFitTolerance)
        ' The chosen index is stored when the command ends.
        Assert.Equal("2", Setting("LastClassFunction"))
    End Sub

    <Fact>
    Public Sub PostXn_AsksForTheCountAndUsesItForTheNextDimensionsAndTheTooltips()
        Dim D1 = NewDim(SES.DimTypeConstants.igLinear)
        Dim D2 = NewDim(SES.DimTypeConstants.igDiameter)
        Dim Form = Open(Of frmMainGroups)()
        ' PerformClick does not return while the count dialog is open, so a timer on this thread
        ' answers it; every 50 ms it looks for a visible frmDimCount.
        Dim Answer As New Timer With {.Interval = 50}
        AddHandler Answer.Tick, Sub()
                                    Dim Dialog = Application.OpenForms.OfType(Of frmDimCount)().FirstOrDefault(Function(F) F.Visible)
                                    If Dialog Is Nothing Then Return
                                    ' Stopped before answering, so it cannot run twice.
                                    Answer.Stop()
                                    Assert.Equal("Anzahl n für Suffix (nx):", Dialog.Controls.OfType(Of Label)().Single().Text)
                                    Dialog.CountBox.Value = 5
                                    Dialog.ButtonOK.PerformClick()
                                End Sub
        Answer.Start()
        FunctionButton(Form, DimFunctions.PostXn).PerformClick()
        Pick(D1, D2)
        ' The tooltip of PreXn also shows the new count, 5.
        Assert.EndsWith("-->[5]", Form.ToolTip.GetToolTip(FunctionButton(Form, DimFunctions.PreXn)))
        Finish()
        Assert.Equal({"(5x)", "(5x)"}, {D1.SuffixString, D2.SuffixString})
        ' Replaces the 2 set by the constructor.
        Assert.Equal("5", Setting("DimCount"))
    End Sub

    <Fact>
    Public Sub GridForm_EditsTheDimensionWithTheFunctionOfTheButtonsCell()
        ' The classic layout opens frmMain instead of the groups form.
        SetSettings("FormType", "ClassicForm")
        Dim D = NewDim(SES.DimTypeConstants.igLinear)
        Dim Form = Open(Of frmMain)()
        ' Found by name in all nested controls; the button's function is stored as LastFunction
        ' "1200".
        CType(Form.Controls.Find("Button120", True).Single(), Button).PerformClick()
        Pick(D)
        Finish()
        Assert.Equal("2x", D.PrefixString)
        Assert.Equal("1200", Setting("LastFunction"))
    End Sub

    ' ---- rules and error paths ----

    <Fact>
    Public Sub InitializeAfterTerminate_OffersTheCommandAgain()
        Tool = New RalvoVan.VALRETIATool()
        Assert.True(Tool.InitializeTool("de-DE", App))
        Tool.TerminateTool()
        Assert.True(Tool.InitializeTool("de-DE", App))
        Assert.Equal(1, Tool.GetCommandCount())
    End Sub

    <Fact>
    Public Sub FloatingPalette_StaysHiddenWhileTheCommandIsDeactivated()
        ' A floating palette follows the command's state.
        SetSettings("FormFloat", "1")
        Dim Form = Open(Of frmMainGroups)()
        App.Commands.Last().Interrupt()
        ' The tool hides the palette only when the host asks for the command's state.
        Tool.GetUpdatedUICommand(0)
        Assert.False(Form.Visible)
        App.Commands.Last().Resume()
        Assert.True(Form.Visible)
        Finish()
    End Sub

    <Fact>
    Public Sub StatusBar_AsksForARadiusOnlyForTheRadiusFunctions()
        Dim Form = Open(Of frmMainGroups)()
        FunctionButton(Form, DimFunctions.PreX4).PerformClick()
        ' Functions for any dimension ask for a dimension; the radius functions ask for a radius
        ' dimension.
        Assert.Equal("Präfix 4x, Bemaßung wählen", App.StatusBar)
        FunctionButton(Form, DimFunctions.PrefixSphereRadius).PerformClick()
        Assert.Equal("Präfix Kugelradius S, Radiusbemaßung wählen", App.StatusBar)
        Finish()
    End Sub

    <Fact>
    Public Sub RadiusFunction_LeavesADimensionOfAnotherKindAsItIs()
        Dim Linear = NewDim(SES.DimTypeConstants.igLinear)
        Dim Radial = NewDim(SES.DimTypeConstants.igRadius)
        Linear.TerminatorPosition = True : Radial.TerminatorPosition = True
        Apply(DimFunctions.RadiusLineConnect, Linear, Radial)
        ' The linear dimension is not changed, while the radius one gets LineConnect and loses
        ' TerminatorPosition.
        Assert.False(Linear.Style.LineConnect)
        Assert.True(Linear.TerminatorPosition)
        Assert.True(Radial.Style.LineConnect)
        Assert.False(Radial.TerminatorPosition)
    End Sub

    <Fact>
    Public Sub DimValueTolerance_NeedsAToleranceAndCutsItsUnit()
        Dim Bare = NewDim(SES.DimTypeConstants.igLinear)
        Dim Toleranced = NewDim(SES.DimTypeConstants.igLinear)
        Toleranced.PrimaryUpperTolerance = "0.1 mm" : Toleranced.PrimaryLowerTolerance = "-0.05"
        Apply(DimFunctions.DimValueTolerance, Bare, Toleranced)
        ' Without a tolerance the type stays 1; with one it is 2, and " mm" is cut from the upper
        ' value.
        Assert.Equal(1, Bare.DisplayType)
        Assert.Equal(2, Toleranced.DisplayType)
        Assert.Equal({"0.1", "-0.05"}, {Toleranced.PrimaryUpperTolerance, Toleranced.PrimaryLowerTolerance})
    End Sub

    <Fact>
    Public Sub Favorites_AddAndRemoveAreKeptAcrossStarts()
        Dim Form = Open(Of frmMainGroups)()
        ' The favourite is added through the context menu of the function's button; group 0 then
        ' holds a copy.
        ContextMenuClick(FunctionButton(Form, DimFunctions.PostX2), Form.AddToolStripMenuItem)
        Assert.Equal({CInt(DimFunctions.PostX2)}, Buttons(Group(Form, 0)).Select(Function(B) CInt(B.Tag)))
        Finish()
        ' The favourite is stored only when the command ends.
        Assert.Equal("1000", Setting("Favorites"))

        Form = Open(Of frmMainGroups)()
        ' The second start rebuilds the favourite from the stored setting.
        Dim Favorite = Buttons(Group(Form, 0)).Single()
        Assert.Equal(DimFunctions.PostX2, CType(Favorite.Tag, DimFunctions))
        ContextMenuClick(Favorite, Form.RemoveToolStripMenuItem)
        Assert.Empty(Buttons(Group(Form, 0)))
        ' The removed button is gone with its window, not left to paint without its form's images.
        Assert.True(Favorite.IsDisposed)
        Finish()
        Assert.Equal("", Setting("Favorites"))
    End Sub

    <Fact>
    Public Sub Settings_FunctionGroupsWidthAndPinAreRestored()
        Dim Form = Open(Of frmMainGroups)()
        FunctionButton(Form, DimFunctions.ValueLeft).PerformClick()
        ' Wider raises ButtonsInRow from 4 to 5; Collapse and WindowFloat also end up in the
        ' settings read below.
        Form.TSMWider.PerformClick()
        Form.TSMCollapse.PerformClick()
        Form.WindowFloat.PerformClick()
        Finish()
        Assert.Equal({"502", "3", "5", "True", "False", "1"},
                     {Setting("LastFunction"), Setting("LastGroup"), Setting("ButtonsInRow"), Setting("GroupCollapsed1"), Setting("GroupCollapsed3"), Setting("FormFloat")})

        Form = Open(Of frmMainGroups)()
        ' The last function's button is marked with an OrangeRed border.
        Assert.Equal(Color.OrangeRed, FunctionButton(Form, DimFunctions.ValueLeft).FlatAppearance.BorderColor)
        Assert.False(Group(Form, 1).Expanded)
        Assert.True(Group(Form, 3).Expanded)
        Assert.True(Form.WindowFloat.Checked)
        Finish()
        ' The second run keeps the five buttons per row.
        Assert.Equal("5", Setting("ButtonsInRow"))
    End Sub
End Class
