Imports Xunit
Imports System.Reflection
Imports DraftManager
Imports SolidEdgeAssembly_PBU
Imports SE = SolidEdgeFramework_VALRETIA

''' <summary>
''' The tool DftMgr (001) behind the licence check: a stand-in assembly top.asm (1000/A, drawing
''' top.dft) with the part p1.par (1001/A, drawing p1.dft) and the subassembly sub.asm (1002/A,
''' drawing sub.dft, already in the cache) that holds the part p3.par (1003/A, no drawing). The PDM
''' server folder holds each revision's model, .ixf and drawings; the cache holds the models.
''' </summary>
Public Class DftMgrTests
    Implements IDisposable

    ''' <summary>
    ''' Each test instance gets its own folder under the temp path, named with a fresh GUID, so no
    ''' files are shared between tests; Dispose deletes it with everything below it.
    ''' </summary>
    Private ReadOnly Root As String = IO.Path.Combine(IO.Path.GetTempPath(), "DftMgrTests_" & Guid.NewGuid().ToString("N"))
    ''' <summary>
    ''' Read before the constructor changes the variable, so Dispose can put the previous value
    ''' back; if the variable was unset this is Nothing, and setting Nothing removes it again.
    ''' </summary>
    Private ReadOnly OldConfig As String = Environment.GetEnvironmentVariable("XDG_CONFIG_HOME")
    ''' <summary>
    ''' All three folders lie below Root and are made by the constructor through Folder.
    ''' </summary>
    Private ReadOnly Server, Cache, Config As String
    Private ReadOnly App As New SE.Application
    Private ReadOnly Tce As SE.SolidEdgeTCE
    Private ReadOnly Top As New AssemblyDocument
    Private ReadOnly SubAsm As New AssemblyDocument
    ''' <summary>
    ''' Set by Start or by a test itself; Dispose terminates it only when it is not Nothing, so a
    ''' test that terminates the tool itself sets it to Nothing afterwards.
    ''' </summary>
    Private Tool As DraftManager.VALRETIATool
    ''' <summary>
    ''' Made anew by each Start, before the tool runs, and disposed of in Dispose.
    ''' </summary>
    Private Boxes As MessageBoxes

    ''' <summary>
    ''' The order matters: Cache must exist before the first Model call, because Model writes into
    ''' it without creating it, and SubAsm must have its FullName before the top assembly's
    ''' occurrence reads it.
    ''' </summary>
    Public Sub New()
        Server = Folder("server") : Cache = Folder("cache") : Config = Folder("config")
        ' The user's options file goes below the application data folder, here a temp folder.
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Config)
        ' Both paths are set, and the state check reads them; NotLoggedInShowsTheMessageAndNoList
        ' empties CachePath before Start to get the logged-out state.
        Tce = New SE.SolidEdgeTCE With {.ServerPath = Server, .CachePath = Cache}
        App.SolidEdgeTCE = Tce
        ' Top is the active document and the first entry of Documents;
        ' OpenChecksOutAndHostOpensTheDrawingsAfterTheCommand skips this first entry to find the
        ' drawings opened later.
        App.ActiveDocument = Top
        App.Documents.Items.Add(Top)
        ' Model returns the model's cache path, so every FullName and OccurrenceFileName points
        ' into the cache, not into the server folder.
        Top.FullName = Model("1000", "A", "top.asm", "Assembly", "top.dft")
        ' p1.par becomes Occurrences(0) of the top assembly; the tests rely on this index.
        Top.Occurrences.Add(New Occurrence With {.OccurrenceFileName = Model("1001", "A", "p1.par", "Part", "p1.dft")})
        SubAsm.FullName = Model("1002", "A", "sub.asm", "Assembly", "sub.dft")
        ' p3.par is given no drawing, so it lists with empty model and drawing cells and is left
        ' out while the list shows one level.
        SubAsm.Occurrences.Add(New Occurrence With {.OccurrenceFileName = Model("1003", "A", "p3.par", "Standard")})
        ' The subassembly becomes Occurrences(1); Subassembly and OccurrenceDocument let the tool
        ' descend into SubAsm to reach p3.par.
        Top.Occurrences.Add(New Occurrence With {.OccurrenceFileName = SubAsm.FullName, .Subassembly = True, .OccurrenceDocument = SubAsm})
        ' Model writes drawings only to the server, so copying sub.dft makes it the one drawing
        ' already in the cache, which gives its row the green colour.
        IO.File.Copy(IO.Path.Combine(Server, "1002", "A", "sub.dft"), IO.Path.Combine(Cache, "sub.dft"))
    End Sub

    ''' <summary>
    ''' Root is put in front of the parts, and CreateDirectory makes any missing parents and passes
    ''' over existing ones; for example Folder("server", "1000", "A") yields Root/server/1000/A.
    ''' </summary>
    Private Function Folder(ParamArray Parts() As String) As String
        Return IO.Directory.CreateDirectory(IO.Path.Combine({Root}.Concat(Parts).ToArray())).FullName
    End Function

    ''' <summary>A model revision on the server (model, .ixf, drawings) and the model with its .ixf in the cache.</summary>
    Private Function Model(Item As String, Rev As String, File As String, Type As String, ParamArray Drafts() As String) As String
        ' The revision folder is server/Item/Rev, e.g. server/1001/A for p1.par.
        Dim RevDir = Folder("server", Item, Rev)
        ' The .ixf carries the item data the list shows: ItemName "Name 1001" becomes the name
        ' column and ItemType the type column, e.g. "Part".
        Dim Ixf = $"<ixfInfo><FileInfo><ImanInfo><ItemID>{Item}</ItemID><ItemName>Name {Item}</ItemName><ItemDesc/><ItemType>{Type}</ItemType>" &
                  $"<RevID>{Rev}</RevID><ItemRevDesc/><RevType>{Type} Revision</RevType><ItemRevObjectString>{Item}/{Rev}</ItemRevObjectString>" &
                  $"<DSName>{File}</DSName><DSDesc/></ImanInfo></FileInfo></ixfInfo>"
        ' Model and .ixf go to both places; two revisions of one item share the cache, so their
        ' files must differ in name, as p1.par and p1aa.par do.
        For Each D In {RevDir, Cache}
            IO.File.WriteAllText(IO.Path.Combine(D, File), "model")
            IO.File.WriteAllText(IO.Path.Combine(D, File & ".ixf"), Ixf)
        Next
        ' Drawings go only to the revision folder; a call without drafts, as for p3.par, writes
        ' none.
        For Each Draft In Drafts
            IO.File.WriteAllText(IO.Path.Combine(RevDir, Draft), "draft")
        Next
        Return IO.Path.Combine(Cache, File)
    End Function

    ''' <summary>Starts the command as the add-in does for a licensed tool; returns the list form.</summary>
    Private Function Start() As ModelsAndDrafts
        Boxes = New MessageBoxes()
        Tool = New DraftManager.VALRETIATool()
        ' The host and its active document are handed to the tool as Object.
        Dim AppObj As Object = App, Doc As Object = App.ActiveDocument
        ' Initialising with "de-DE" is what gives the German texts the tests compare against.
        Assert.True(Tool.InitializeTool("de-DE", AppObj))
        ' Command 0 is the tool's only command, as InitializeTool followed by GetCommandCount
        ' shows.
        Tool.StartCommand(0, Doc)
        ' Nothing when StartCommand opened no list form.
        Return OpenForm()
    End Function

    Private Shared Function OpenForm() As ModelsAndDrafts
        ' SingleOrDefault gives Nothing when no list form is open and throws when two are, so
        ' every test's form must be closed, which Dispose does.
        Return Application.OpenForms.OfType(Of ModelsAndDrafts)().SingleOrDefault()
    End Function

    ''' <summary>The rows as "ID|name|type|model|dataset|drawing", " green" when the drawing is in the cache.</summary>
    Private Shared Function Rows(F As ModelsAndDrafts) As String()
        ' A row without model data ends in empty cells, e.g. "1003/A|Name 1003|Standard|p3.par||";
        ' " green" is added only for a back colour of exactly LightGreen.
        Return F.ListView1.Items.Cast(Of ListViewItem)().Select(Function(R) String.Join("|", R.SubItems.Cast(Of ListViewItem.ListViewSubItem)().Select(Function(S) S.Text)) &
                                                                    If(R.BackColor = Color.LightGreen, " green", "")).ToArray()
    End Function

    ''' <summary>
    ''' Sets every row, so rows not named are unchecked; R.Text is the first column, "ID/Rev".
    ''' </summary>
    Private Shared Sub CheckRows(F As ModelsAndDrafts, ParamArray IDs() As String)
        For Each R As ListViewItem In F.ListView1.Items
            R.Checked = IDs.Contains(R.Text)
        Next
    End Sub

    ''' <summary>
    ''' The IDs come in list order.
    ''' </summary>
    Private Shared Function Checked(F As ModelsAndDrafts) As String()
        Return F.ListView1.Items.Cast(Of ListViewItem)().Where(Function(R) R.Checked).Select(Function(R) R.Text).ToArray()
    End Function

    ''' <summary>
    ''' Choosing a level count only enables Reread, which is asserted; the list is read again only
    ''' by the click; index 0 is one level and index 3 all levels.
    ''' </summary>
    Private Shared Sub SetLevels(F As ModelsAndDrafts, Index As Integer)
        F.TSComboLevels.SelectedIndex = Index
        Assert.True(F.TSBReread.Enabled)
        F.TSBReread.PerformClick()
    End Sub

    ''' <summary>
    ''' The form is closed before the tool is terminated, then the variable is restored and the
    ''' folder removed.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        OpenForm()?.Close()
        Tool?.TerminateTool()
        Boxes?.Dispose()
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", OldConfig)
        IO.Directory.Delete(Root, True)
    End Sub

    <Fact>
    Public Sub ListShowsModelsWithDrawingsSortedAndCachedOnesGreen()
        Dim F = Start()
        ' p3.par is missing because one level is shown; the dataset column is the file name
        ' without its extension.
        Assert.Equal({"1000/A|Name 1000|Assembly|top.asm|top|top.dft",
                      "1001/A|Name 1001|Part|p1.par|p1|p1.dft",
                      "1002/A|Name 1002|Assembly|sub.asm|sub|sub.dft green"}, Rows(F))
        Assert.Equal("Modelle und Zeichnungen", F.Text)
        Assert.Equal("Teamcenter ON", F.StatusInfo.Text)
        ' A click on the model file header sorts by it, descending first (the header starts ascending).
        GetType(ListView).GetMethod("OnColumnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(F.ListView1, {New ColumnClickEventArgs(3)})
        ' Descending by model file: top.asm, sub.asm, p1.par.
        Assert.Equal({"top.asm", "sub.asm", "p1.par"}, F.ListView1.Items.Cast(Of ListViewItem)().Select(Function(R) R.SubItems(3).Text))
    End Sub

    <Fact>
    Public Sub OpenChecksOutAndHostOpensTheDrawingsAfterTheCommand()
        Dim F = Start()
        CheckRows(F, "1000/A", "1002/A")
        F.TSBOpenDraft.PerformClick()
        ' top.dft was not in the cache: checked out into it; sub.dft was there already.
        Assert.Equal({"top.dft"}, Tce.CheckedOut)
        Assert.True(IO.File.Exists(IO.Path.Combine(Cache, "top.dft")))
        Assert.False(IO.File.Exists(IO.Path.Combine(Cache, "p1.dft")))
        ' The command ended (form closed) and the host opened both drawings after it.
        Assert.Null(OpenForm())
        ' Skip(1) leaves out Top; backslashes are turned into slashes so the names match the paths
        ' Path.Combine built.
        Dim Opened = App.Documents.Items.Skip(1).Select(Function(D) CStr(D.FullName).Replace("\", "/")).ToArray()
        Assert.Equal({IO.Path.Combine(Cache, "top.dft"), IO.Path.Combine(Cache, "sub.dft")}, Opened)
        ' The last drawing opened becomes the active document.
        Assert.Same(App.Documents.Items.Last(), App.ActiveDocument)
        ' Alerts are on again after the drawings are opened.
        Assert.True(App.DisplayAlerts)
    End Sub

    <Fact>
    Public Sub LoadPutsTheCheckedDrawingsIntoTheCacheAndListsAgain()
        Dim F = Start()
        CheckRows(F, "1001/A")
        F.TSBLoadDraft.PerformClick()
        Assert.True(IO.File.Exists(IO.Path.Combine(Cache, "p1.dft")))
        Assert.False(IO.File.Exists(IO.Path.Combine(Cache, "top.dft")))
        Assert.Equal({"p1.dft"}, Tce.CheckedOut)
        ' Row 1 is p1.par; after Load it is listed again and shows green, and the form stays open.
        Assert.Equal("1001/A|Name 1001|Part|p1.par|p1|p1.dft green", Rows(F)(1))
        Assert.NotNull(OpenForm())
    End Sub

    <Fact>
    Public Sub ShowMarkedHidesTheUncheckedOccurrences()
        Dim F = Start()
        ' All levels, so p3.par inside the subassembly is listed and can be checked.
        SetLevels(F, 3)
        CheckRows(F, "1003/A")
        F.TSBShowMarked.PerformClick()
        ' p1.par was not checked and is hidden.
        Assert.False(Top.Occurrences(0).Visible)
        ' The checked part inside the subassembly is shown, and so the subassembly too.
        Assert.True(Top.Occurrences(1).SubOccurrences(0).Visible)
        Assert.True(Top.Occurrences(1).Visible)
        ' Screen updating is on again after the command.
        Assert.True(App.ScreenUpdating)
    End Sub

    <Fact>
    Public Sub FilterByTypeLevelsAndCheckMenus()
        Dim F = Start()
        ' Only entries whose Tag starts with "TF" are type filters; the types come from the listed
        ' models.
        Assert.Equal({"Part", "Assembly"}, F.TSSBFilter.DropDownItems.Cast(Of ToolStripItem)().Where(Function(I) CStr(I.Tag) Like "TF*").Select(Function(I) I.Text))
        ' Ticking Part and then the button itself switches the filter on, which hides the row of
        ' p1.par.
        F.TSSBFilter.DropDownItems.Cast(Of ToolStripItem)().First(Function(I) I.Text = "Part").PerformClick()
        F.TSSBFilter.PerformButtonClick()
        Assert.Equal("Ein", F.TSSBFilter.Text)
        Assert.Equal({"1000/A", "1002/A"}, F.ListView1.Items.Cast(Of ListViewItem)().Select(Function(R) R.Text))
        ' All levels: the subassembly's part without drawing comes in; a reread turns the filter off.
        SetLevels(F, 3)
        Assert.Equal("Aus", F.TSSBFilter.Text)
        ' Row 3 is p3.par, the part without a drawing.
        Assert.Equal("1003/A|Name 1003|Standard|p3.par||", Rows(F)(3))
        ' Checks only the rows with a drawing; the toggle then inverts every row, leaving p3.par.
        F.ListMenuAllDftOn.PerformClick()
        Assert.Equal({"1000/A", "1001/A", "1002/A"}, Checked(F))
        F.ListMenuToggle.PerformClick()
        Assert.Equal({"1003/A"}, Checked(F))
        F.ListMenuAllOn.PerformClick()
        Assert.Equal(4, Checked(F).Length)
        F.ListMenuAllOff.PerformClick()
        Assert.Empty(Checked(F))
        ' A typed number of levels is taken when the box is left; then back to one level.
        F.TSComboLevels.SelectedIndex = -1
        F.TSComboLevels.Text = "5"
        GetType(ToolStripControlHost).GetMethod("OnLeave", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(F.TSComboLevels, {EventArgs.Empty})
        Assert.True(F.TSBReread.Enabled)
        F.TSBReread.PerformClick()
        Assert.Equal(5, ModelDraftList.CurrentDisplayedAsmLevels)
        ' Five levels show all four models, since the tree is only two levels deep.
        Assert.Equal(4, F.ListView1.Items.Count)
        SetLevels(F, 0)
        ' One level: the top assembly and its two direct occurrences.
        Assert.Equal(3, F.ListView1.Items.Count)
    End Sub

    <Fact>
    Public Sub NotLoggedInShowsTheMessageAndNoList()
        ' An empty cache path is the logged-out state.
        Tce.CachePath = ""
        Dim F = Start()
        Assert.Equal("nicht angemeldet", F.StatusInfo.Text)
        Assert.Equal(0, F.ListView1.Items.Count)
        Assert.False(F.TSBOpenDraft.Enabled)
    End Sub

    <Fact>
    Public Sub RevisionAListsOnlyItsOwnDrawingBesideRevisionAA()
        ' A second revision, AA, of item 1001 with its own file and drawing; added before Start so
        ' it is listed.
        Top.Occurrences.Add(New Occurrence With {.OccurrenceFileName = Model("1001", "AA", "p1aa.par", "Part", "p1aa.dft")})
        Dim F = Start()
        ' Each revision row shows only the drawing of its own revision folder.
        Assert.Equal({"1001/A|Name 1001|Part|p1.par|p1|p1.dft", "1001/AA|Name 1001|Part|p1aa.par|p1aa|p1aa.dft"}, Rows(F).Where(Function(R) R.StartsWith("1001/")))
    End Sub

    <Fact>
    Public Sub WindowAndColumnsKeptInTheOptionsFile()
        Dim F = Start()
        F.Width = 600
        F.Height = 400
        F.ListView1.Columns(0).Width = 150
        ' Closing the form is what the window and column sizes are kept from.
        F.Close()
        Assert.Null(OpenForm())
        ' The options file is asserted only after the tool is terminated; Tool is then cleared so
        ' Dispose does not terminate it again.
        Tool.TerminateTool()
        Tool = Nothing
        Assert.True(IO.File.Exists(IO.Path.Combine(Config, "VALRETIA", "VALRETIA_Tools", "DftMgr.xml")))
        ' A new ClsOptions reads the file again, below the XDG_CONFIG_HOME folder still set.
        Dim Options As New ClsOptions()
        Assert.Equal(600, Options.GetOption(ClsOptions.UOPT_WIDTH))
        Assert.Equal(400, Options.GetOption(ClsOptions.UOPT_HEIGHT))
        Assert.StartsWith("150,", CStr(Options.GetOption(ClsOptions.UOPT_LIST_COL_WIDTH)))
        Assert.Equal("0,2,3,4,5,1", Options.GetOption(ClsOptions.UOPT_LIST_COL_SEQUENCE))
    End Sub

    <Fact>
    Public Sub OpenRestoresAlertsWhenACheckedDrawingIsGone()
        Dim F = Start()
        CheckRows(F, "1002/A")
        ' The drawing is removed after listing, so its row is still checked and green when Open
        ' runs.
        IO.File.Delete(IO.Path.Combine(Cache, "sub.dft"))
        F.TSBOpenDraft.PerformClick()
        Assert.Null(OpenForm())
        Assert.True(App.DisplayAlerts)
        ' gMyId is back to 0 after the command ended.
        Assert.Equal(0, ToolBase.gMyId)
    End Sub

    <Fact>
    Public Sub GlobalOptionsFileNamedInTheUserFileIsRead()
        Dim GlobalFile = IO.Path.Combine(Folder("net"), "global.xml")
        IO.File.WriteAllText(GlobalFile, "<profile><section name='Filters'><entry name='ExcludeTypes'>Part</entry></section></profile>")
        ' The user file lies where the tool keeps it and only names the global file, whose Filters
        ' entry is the one expected.
        IO.File.WriteAllText(IO.Path.Combine(Folder("config", "VALRETIA", "VALRETIA_Tools"), "DftMgr.xml"),
                             $"<profile><section name='Globals'><entry name='GlobalOptionsFile'>{GlobalFile}</entry></section></profile>")
        Assert.Equal("Part", New ClsOptions().GetOption(ClsOptions.GOPT_TCTypesExclude))
    End Sub

    <Fact>
    Public Sub LatestRevisionFoundWhenRevisionsRunToThePatternsLastValue()
        ' Revision folders 1 to 9 of item 1005, each with the model file.
        For R = 1 To 9
            IO.File.WriteAllText(IO.Path.Combine(Folder("server", "1005", CStr(R)), "p5.par"), "model")
        Next
        ' The cache path is set, so the state is logged in.
        Assert.Equal(SE_Teamcenter.TCMode.UserLoggedIn, SE_Teamcenter.GetTCState(App))
        Dim Found = ""
        ' Found is filled with the revision the names came from; 9 is expected, the highest folder
        ' made.
        Assert.Equal({"p5.par"}, SE_Teamcenter.GetDatasetNamesOfLastRevision(App, "1005", "1N", "", Found).Cast(Of String)())
        Assert.Equal("9", Found)
    End Sub

    <Fact>
    Public Sub MaterialReadByIdAndRetypedCustomPropertySaved()
        Dim Doc As New SE.SolidEdgeDocument
        Dim Mech As New SE.Properties With {.Name = "MechanicalModeling"}, Custom As New SE.Properties With {.Name = "Custom"}
        ' The material is found by its ID, 3, in the MechanicalModeling set; Name receives the
        ' property name.
        Mech.Items.Add(New SE.Property With {.Name = "Material", .ID = 3, .Value = "Steel"})
        ' Count is held as text, with its set as Parent.
        Custom.Items.Add(New SE.Property With {.Name = "Count", .Type = SEPropertyFunctions.SE_Proptype_String, .Value = "5", .Parent = Custom})
        Doc.Properties.Sets.AddRange({Mech, Custom})
        Dim DocObj As Object = Doc, Name = ""
        Assert.Equal("Steel", SEPropertyFunctions.GetDocPropertyByID(DocObj, SEPropertyFunctions.epbuFileProperties.sePropsMaterial, Name))
        ' An integer value for a text property: the property is made again with the number and saved.
        Assert.True(SEPropertyFunctions.SetDocCustomProperty(DocObj, "Count", 5))
        ' After the call Count holds the Integer, and its set counts as saved.
        Assert.IsType(Of Integer)(Custom("Count").Value)
        Assert.True(Custom.Saved)
    End Sub

    <Fact>
    Public Sub InitializeAfterTerminateOffersTheCommandAgain()
        Tool = New DraftManager.VALRETIATool()
        Dim AppObj As Object = App
        Assert.True(Tool.InitializeTool("de-DE", AppObj))
        Tool.TerminateTool()
        ' A second InitializeTool after TerminateTool still succeeds and again offers one command.
        Assert.True(Tool.InitializeTool("de-DE", AppObj))
        Assert.Equal(1, Tool.GetCommandCount())
    End Sub
End Class
