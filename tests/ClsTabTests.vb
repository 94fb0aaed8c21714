Imports Xunit
Imports LanreBex
Imports SolidEdgeDraft_VALRETIA
Imports SolidEdgeFrameworkSupport_VALRETIA

''' <summary>
''' The fit and tolerance table (002 ClsTab), behind the licence check: the test starts the tool as
''' the add-in does for a licensed tool, works its form as the user does and reads the table back
''' from the sheet (text boxes on layer "Passmaß").
''' </summary>
Public Class ClsTabTests
    Implements IDisposable

    Private Const TABLE_LAYER As String = "Passmaß"
    Private ReadOnly m_Culture As Globalization.CultureInfo = Globalization.CultureInfo.CurrentCulture

    Public Sub New()
        ' Numbers in the table follow the current culture: fix it so the expected texts hold.
        Globalization.CultureInfo.CurrentCulture = Globalization.CultureInfo.InvariantCulture
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each Form As frmMain In Application.OpenForms.OfType(Of frmMain)().ToList()
            Form.ButtonAbort.PerformClick()
        Next
        Globalization.CultureInfo.CurrentCulture = m_Culture
    End Sub

    Private Function Fit(ByVal Nominal As Double, ByVal FitClass As String) As Dimension
        Return New Dimension With {.Value = Nominal / 1000, .DisplayType = DimDispTypeConstants.igDimDispClassfit,
                                   .UseStandardLimitAndFitTolerance = True, .PrimaryToleranceSymbol = FitClass}
    End Function

    Private Function Tol(ByVal Nominal As Double, ByVal Upper As String, ByVal Lower As String) As Dimension
        Return New Dimension With {.Value = Nominal / 1000, .DisplayType = DimDispTypeConstants.igDimDispLinear,
                                   .PrimaryUpperTolerance = Upper, .PrimaryLowerTolerance = Lower}
    End Function

    ''' <summary>
    ''' A draft whose sheet holds 20 H7, 20 h6, 35 ±0.02, 10.02 H7, 10.01 H7, 20 H7 once more and a
    ''' plain 50, and a text box of its own on the default layer.
    ''' </summary>
    Private Function Draft() As DraftDocument
        Dim Doc As New DraftDocument
        For Each SEDim As Dimension In {Fit(20, "H7"), Fit(20, "h6"), Tol(35, "0.02", "0.02"), Fit(10.02, "H7"), Fit(10.01, "H7"),
                                        Fit(20, "H7"), New Dimension With {.Value = 0.05}}
            SEDim.Document = Doc
            Doc.ActiveSheet.Dimensions.Items.Add(SEDim)
        Next
        Doc.ActiveSheet.TextBoxes.Add(0.15, 0.01, 0).Text = "Schriftfeld"
        Return Doc
    End Function

    ''' <summary>Stores the settings the expected tables rest on, as a user who set them before.</summary>
    Private Sub Settings(ByVal Layout As Integer)
        ClsTable.ReadUserSettings()
        ClsTable.TabellenForm = Layout
        ClsTable.Filter = SE_Dimensions.DimFilterSelection.TolerancesAndClasses
        ClsTable.EinfügePunkt = 3
        ClsTable.RundenMass = 2
        ClsTable.RundenToleranz = 3
        ClsTable.RundenGrenze = 3
        ClsTable.UseSEValueDisplay = False
        ClsTable.SaveUserSettings()
    End Sub

    ''' <summary>Starts the command on the draft as the add-in does; returns the form it opened.</summary>
    Private Function Start(ByVal Doc As DraftDocument) As frmMain
        Dim App As New SolidEdgeFramework_VALRETIA.Application With {.ActiveDocument = Doc}
        Dim Tool As New LanreBex.VALRETIATool
        ' A message box here would be an error: it is closed and fails the test (instead of blocking it).
        Using Boxes As New MessageBoxes()
            Assert.True(Tool.InitializeTool("de-DE", App))
            Tool.StartCommand(0, Doc)
            Assert.Empty(Boxes.Texts)
        End Using
        Return Application.OpenForms.OfType(Of frmMain)().Single()
    End Function

    Private Sub Click(ByVal Form As frmMain, ByVal Button As ToolBarButton)
        GetType(ToolBar).GetMethod("OnButtonClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance) _
            .Invoke(Form.ToolBar1, {New ToolBarButtonClickEventArgs(Button)})
    End Sub

    ''' <summary>The table as drawn: the texts of the boxes on its layer, row by row (header first).</summary>
    Private Function Table(ByVal Doc As DraftDocument, ByVal Columns As Integer) As String()()
        Dim Texts = Doc.ActiveSheet.TextBoxes.Items.Where(Function(Box) Box.Layer = TABLE_LAYER).Select(Function(Box) Box.Text.Replace(vbLf, "|")).ToList()
        Assert.Equal(0, Texts.Count Mod Columns)
        Return Enumerable.Range(0, Texts.Count \ Columns).Select(Function(Row) Texts.Skip(Row * Columns).Take(Columns).ToArray()).ToArray()
    End Function

    Private ReadOnly Header As String() = {"Passmaß", "Abmaß", "Grenzmaß"}
    Private ReadOnly Row10_01 As String() = {"10.01 H7", "+0.018|  0.000", "10.028|10.010"}
    Private ReadOnly Row10_02 As String() = {"10.02 H7", "+0.018|  0.000", "10.038|10.020"}
    Private ReadOnly Row20h6 As String() = {"20.00 h6", "  0.000|-0.013", "20.000|19.987"}
    Private ReadOnly Row20H7 As String() = {"20.00 H7", "+0.021|  0.000", "20.021|20.000"}
    Private ReadOnly Row35 As String() = {"35.00 ", "+0.020|-0.020", "35.020|34.980"}

    <Fact>
    Public Sub OkDrawsOneSortedRowPerEntryOnTheTableLayer()
        Settings(2)
        Dim Doc As DraftDocument = Draft()
        Dim Form As frmMain = Start(Doc)
        Form.ButtonOK.PerformClick()

        Assert.Empty(Application.OpenForms.OfType(Of frmMain)())
        Assert.Equal({Header, Row10_01, Row10_02, Row20h6, Row20H7, Row35}, Table(Doc, 3))
        ' Top right corner, 10 mm from the edges; rows run downwards.
        Dim Boxes = Doc.ActiveSheet.TextBoxes.Items.Where(Function(Box) Box.Layer = TABLE_LAYER).ToList()
        Assert.True(Boxes.Max(Function(Box) Box.Y + Box.Height) <= 0.287 + 0.000001)
        Assert.True(Boxes(0).Y > Boxes(3).Y)
        ' The sheet's own text box stays, and the layer in use before is active again.
        Assert.Equal("Default", Doc.ActiveSheet.TextBoxes.Items.Single(Function(Box) Box.Text = "Schriftfeld").Layer)
        Assert.Equal("Default", Doc.ActiveSheet.Layers.ActiveLayer.Name)
    End Sub

    <Fact>
    Public Sub EachFilterRedrawsOnlyItsEntries()
        Settings(2)
        Dim Doc As DraftDocument = Draft()
        Dim Form As frmMain = Start(Doc)
        Click(Form, Form.ToolBarButton4)
        Assert.Equal({Header, Row10_01, Row10_02, Row20h6, Row20H7}, Table(Doc, 3))
        Click(Form, Form.ToolBarButton5)
        Assert.Equal({Header, Row35}, Table(Doc, 3))
        Click(Form, Form.ToolBarButton3)
        Assert.Equal(6, Table(Doc, 3).Length)
    End Sub

    <Fact>
    Public Sub OtherLayoutRedrawsAndIsKeptForTheNextTable()
        Settings(2)
        Dim Doc As DraftDocument = Draft()
        Dim Form As frmMain = Start(Doc)
        Form.MenuItem7.PerformClick()
        Dim Expected As String()() = {New String() {"Passmaß", "Höchstmaß", "Mindestmaß"}, New String() {"10.01 H7", "10.028", "10.010"},
                                      New String() {"10.02 H7", "10.038", "10.020"}, New String() {"20.00 h6", "20.000", "19.987"},
                                      New String() {"20.00 H7", "20.021", "20.000"}, New String() {"35.00 ", "35.020", "34.980"}}
        Assert.Equal(Expected, Table(Doc, 3))
        Form.ButtonAbort.PerformClick()

        ' The next command draws its table in the layout chosen last.
        Dim Doc2 As DraftDocument = Draft()
        Start(Doc2).ButtonOK.PerformClick()
        Assert.Equal(Expected, Table(Doc2, 3))
    End Sub

    <Fact>
    Public Sub DeleteRemovesExactlyTheTableAndOkKeepsItDeleted()
        Settings(2)
        Dim Doc As DraftDocument = Draft()
        Dim Form As frmMain = Start(Doc)
        Click(Form, Form.ToolBarButton7)
        Assert.Equal(6, Table(Doc, 3).Length)
        Click(Form, Form.ToolBarButton8)
        Assert.Equal({"Schriftfeld"}, Doc.ActiveSheet.TextBoxes.Items.Select(Function(Box) Box.Text))
        Form.ButtonOK.PerformClick()
        Assert.Equal(1, Doc.ActiveSheet.TextBoxes.Count)
    End Sub

    <Fact>
    Public Sub ClassNotInFitsFileShowsQuestionMarksAndRangesEndInclusive()
        SE_Dimensions.SE_ClassesFile = CStr(New SolidEdgeFramework_VALRETIA.Application().GlobalParameters(SolidEdgeFramework_VALRETIA.ApplicationGlobalConstants.seApplicationGlobalClassFitsFile))
        Dim Doc As New DraftDocument
        Dim Value = "", TolClass = "", UpperTol = "", LowerTol = "", UpperLim = "", LowerLim = ""
        Dim Read = Function(SEDim As Dimension) As Boolean
                       SEDim.Document = Doc
                       Return SE_Dimensions.GetDimTolStrings2(SEDim, SE_Dimensions.DimFilterSelection.TolerancesAndClasses, SE_Dimensions.ToleranceClassReadMode.ReadTolOrHole,
                                                               "", Value, False, TolClass, UpperTol, LowerTol, UpperLim, LowerLim, 2, 3, 3)
                   End Function

        ' A class the file does not hold still gives a row, with "?" for what it cannot know.
        Assert.True(Read(Fit(20, "H9")))
        Assert.Equal({"20.00", "H9", "?", "?", "?", "?"}, {Value, TolClass, UpperTol, LowerTol, UpperLim, LowerLim})
        ' Nor a size outside the file's ranges, nor a class differing only by case.
        Assert.True(Read(Fit(60, "H7")))
        Assert.Equal("?", UpperTol)
        Assert.True(Read(Fit(20, "h7")))
        Assert.Equal("?", UpperTol)
        ' 10 mm lies in "over 6 up to 10", 10.01 in "over 10 up to 18".
        Assert.True(Read(Fit(10, "H7")))
        Assert.Equal("+0.015", UpperTol)
        Assert.True(Read(Fit(10.01, "H7")))
        Assert.Equal("+0.018", UpperTol)
        ' A lower tolerance that is no number is not read as 0.
        Assert.True(Read(Tol(35, "0.02", "abc")))
        Assert.Equal({"?", "?"}, {UpperTol, LowerTol})
        ' A class-fit dimension is a length, read from the drawing's text or not: no angle, no degree sign.
        Dim ClassFit As Dimension = Fit(20, "H7")
        ClassFit.DimensionType = DimTypeConstants.igClassfit
        ClassFit.DisplayData.Texts.Add("20 H7")
        Assert.True(Read(ClassFit))
        Assert.Equal({"20.00", "+0.021", "20.021"}, {Value, UpperTol, UpperLim})
        Assert.True(SE_Dimensions.GetDimTolStrings2(ClassFit, SE_Dimensions.DimFilterSelection.TolerancesAndClasses, SE_Dimensions.ToleranceClassReadMode.ReadTolOrHole,
                                                    "", Value, True, TolClass, UpperTol, LowerTol, UpperLim, LowerLim, 2, 3, 3))
        Assert.Equal({"20 H7", "+0.021", "20.021"}, {Value, UpperTol, UpperLim})
    End Sub

    <Fact>
    Public Sub InitializeAfterTerminateOffersTheCommandAgain()
        Dim Tool As New LanreBex.VALRETIATool
        Dim App As New SolidEdgeFramework_VALRETIA.Application
        Assert.True(Tool.InitializeTool("de-DE", App))
        Dim Text As String = Tool.GetCommandText(0)
        Assert.True(Tool.TerminateTool())
        Assert.True(Tool.InitializeTool("de-DE", App))
        Assert.Equal(Text, Tool.GetCommandText(0))
    End Sub

    <Fact>
    Public Sub LanguageFileValueKeepsItsEqualsSignsAndAnEmptyPathReadsEmpty()
        Assert.Equal("", New LanreBex.NLS().LangFilePath)
        Dim Folder As String = IO.Path.Combine(IO.Path.GetTempPath(), "ClsTabNLS")
        IO.Directory.CreateDirectory(Folder)
        IO.File.WriteAllText(IO.Path.Combine(Folder, "T_lan_de-DE.txt"), "[Msg]" & vbLf & "Formel=a=b+c" & vbLf)
        Assert.Equal("a=b+c", New LanreBex.NLS("T", "de-DE", Folder).GetNLString("Msg.Formel", 0))
    End Sub

    <Fact>
    Public Sub InvalidNumbersInSettingsFieldsAreRefused()
        Settings(2)
        Dim Form As frmMain = Start(Draft())
        Dim T3 As Double = ClsTable.T3, Height As Double = ClsTable.Schriftgrad
        Form.TextBoxT3.Text = "-5"
        Form.TextBoxTextHeight.Text = "abc"
        Using Boxes As New MessageBoxes()
            Form.CheckFormTextBoxes()
            Threading.Thread.Sleep(300)
            Assert.Equal(2, Boxes.Texts.Where(Function(Text) Text.StartsWith("Ungültige Zahl")).Count())
        End Using
        Assert.Equal(T3, ClsTable.T3)
        Assert.Equal(Height, ClsTable.Schriftgrad)
        ' An offset of 0 is valid, a text height of 0 is not.
        Form.TextBoxT3.Text = "0"
        Form.TextBoxTextHeight.Text = "0"
        Using Boxes As New MessageBoxes()
            Form.CheckFormTextBoxes()
            Threading.Thread.Sleep(300)
            Assert.Equal(1, Boxes.Texts.Count)
        End Using
        Assert.Equal(0, ClsTable.T3)
        Assert.Equal(Height, ClsTable.Schriftgrad)
    End Sub

    <Fact>
    Public Sub SettingsRoundTripAndInvalidStoredValuesFallBackToDefaults()
        ClsTable.ReadUserSettings()
        ClsTable.EinfügePunkt = 1 : ClsTable.T1 = 0.0125 : ClsTable.Schriftart = "Courier" : ClsTable.Schriftgrad = 0.005
        ClsTable.BreiteGrenzmass = 0.0333 : ClsTable.HAlignMass = 1 : ClsTable.RundenGrenze = 4 : ClsTable.UseSEValueDisplay = True
        ClsTable.Filter = SE_Dimensions.DimFilterSelection.OnlyTolerances : ClsTable.TabellenForm = 3 : ClsTable.FormFloating = True
        ClsTable.SaveUserSettings()
        ClsTable.EinfügePunkt = 4 : ClsTable.T1 = 0 : ClsTable.Schriftart = "" : ClsTable.Schriftgrad = 0 : ClsTable.BreiteGrenzmass = 0
        ClsTable.HAlignMass = 0 : ClsTable.RundenGrenze = 0 : ClsTable.UseSEValueDisplay = False : ClsTable.Filter = 1 : ClsTable.TabellenForm = 0 : ClsTable.FormFloating = False
        ClsTable.ReadUserSettings()
        Assert.Equal(New Object() {1, 0.0125, "Courier", 0.005, 0.0333, 1, 4, True, SE_Dimensions.DimFilterSelection.OnlyTolerances, 3, True},
                     New Object() {ClsTable.EinfügePunkt, ClsTable.T1, ClsTable.Schriftart, ClsTable.Schriftgrad, ClsTable.BreiteGrenzmass, ClsTable.HAlignMass,
                                   ClsTable.RundenGrenze, ClsTable.UseSEValueDisplay, ClsTable.Filter, ClsTable.TabellenForm, ClsTable.FormFloating})

        ' Values the form could not show (layout 9, text height "abc", 8 decimals) give the defaults.
        Dim Config As New ConfigFile
        Config.InitConfigMode(ConfigFile.ConfigMode.ConfigModeRegistry, ConfigFile.REG_CURRENT_USER)
        Config.SetConfigString(ToolBase.RegistryPath, "TableForm", "9")
        Config.SetConfigString(ToolBase.RegistryPath, "TextHeight", "abc")
        Config.SetConfigString(ToolBase.RegistryPath, "DecimalsLimits", "8")
        ClsTable.ReadUserSettings()
        Assert.Equal(New Object() {2, 0.0035, 3}, New Object() {ClsTable.TabellenForm, ClsTable.Schriftgrad, ClsTable.RundenGrenze})
        ' A readable table without stored settings: the border offset has its default.
        Assert.True(ClsTable.RandOffset > 0 And ClsTable.RandOffset < ClsTable.Schriftgrad)
        ClsTable.FormFloating = False
        ClsTable.SaveUserSettings()
    End Sub

    <Fact>
    Public Sub DimTolListSortsByNominalInMillimetresAndDropsDuplicates()
        Dim Info = Function(Value As Double, Display As String, TolClass As String, Upper As String) _
                       New DimTolInfo With {.DimValue = Value, .DimDisplayValue = Display, .TolClass = TolClass, .UpperTolerance = Upper, .LowerTolerance = "-0.020"}
        Dim List As New DimTolList
        For Each Item As DimTolInfo In {Info(0.035, "35.00", "", "+0.020"), Info(0.02, "20.00", "H7", "+0.021"), Info(0.01002, "10.02", "H7", "+0.018"),
                                        Info(0.01001, "10.01", "H7", "+0.018"), Info(0.035, "35.00", "", "+0.010"), Info(0, "5.00°", "", "+0.5")}
            List.Add(Item)
        Next
        ' The same nominal and class once more: not added, and the caller's entry is dropped.
        Dim Duplicate As DimTolInfo = Info(0.02, "20.00", "H7", "+0.021")
        List.Add(Duplicate)
        Assert.Null(Duplicate)
        ' Nominals 0.01 mm apart stay apart; an angle is keyed by its display value (5°).
        Assert.Equal({"5.00°", "10.01", "10.02", "20.00", "35.00", "35.00"}, List.TolList.Values.Select(Function(Item) Item.DimDisplayValue))
        Assert.Equal(2, List.TolList.Values.Where(Function(Item) Item.DimValue = 0.035).Count)
    End Sub

End Class
