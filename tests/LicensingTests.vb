Imports System.IO
Imports System.Reflection
Imports System.Threading
Imports Microsoft.Win32
Imports Xunit
Imports Licensing

''' <summary>The licence program's tests run alone: they show message boxes and end with the program's Cancel.</summary>
<CollectionDefinition("Licensing", DisableParallelization:=True)>
Public Class LicensingCollection
End Class

''' <summary>
''' The licence program (004): frmMain as the program starts it (beside Tools\ and Languages\), driven
''' as the user does it. No licence exists here; tools are marked licensed only in the form's own list.
''' </summary>
<Collection("Licensing")>
Public Class LicensingTests
    Implements IDisposable

    Private Const USER_KEY As String = "SOFTWARE\VALRETIA\SE Tools"
    Private Const TOOLS_KEY As String = "SOFTWARE\VALRETIA\SE Tools\Version 105\Tools\"
    Private Const NO_FILE As String = "Keine Lizenzdatei gelesen"
    Private Shared ReadOnly RunnerDir As String = Path.GetDirectoryName(GetType(LicensingTests).Assembly.Location)
    Private ReadOnly Saved As New Dictionary(Of String, Object)
    Private ReadOnly TempDir As String = Path.Combine(Path.GetTempPath(), "LicensingTests_" & Guid.NewGuid().ToString("N"))
    Private ReadOnly LicDir As String = Path.Combine(TempDir, "Lizenzen")
    Private ReadOnly Forms As New List(Of Form)
    Private ReadOnly Boxes As New MessageBoxes()

    Public Sub New()
        ' The form keeps the language and the last licence folder for the user: both are put back. Each
        ' test starts in German and with an existing folder for the file dialog.
        For Each Name In {"DefaultCulture", "LastUsedLicPath"}
            Saved(Name) = Registry.GetValue("HKEY_CURRENT_USER\" & USER_KEY, Name, Nothing)
        Next
        Directory.CreateDirectory(LicDir)
        SetUserValue("DefaultCulture", "de-DE")
        SetUserValue("LastUsedLicPath", TempDir)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Boxes.Dispose()
        For Each F In Forms
            F.Dispose()
        Next
        Using Key = Registry.CurrentUser.CreateSubKey(USER_KEY)
            For Each Pair In Saved
                If Pair.Value Is Nothing Then Key.DeleteValue(Pair.Key, False) Else Key.SetValue(Pair.Key, Pair.Value)
            Next
        End Using
        Directory.Delete(TempDir, True)
    End Sub

    Private Function Start() As frmMain
        Dim F As New frmMain()
        Forms.Add(F)
        F.Show()
        Application.DoEvents()
        Return F
    End Function

    Private Shared Function Field(Obj As Object, Name As String, Optional Type As Type = Nothing) As Object
        Return If(Type, Obj.GetType()).GetField(Name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Obj)
    End Function

    Private Shared Function Tools(F As frmMain) As VALRETIATools
        Return CType(Field(F, "m_Tools"), VALRETIATools)
    End Function

    ''' <summary>What the add-in's loader finds in the same Tools folder for the installed version 105.</summary>
    Private Shared Function ReadTools() As VALRETIATools
        Dim T As New VALRETIATools With {.SEVersion = 105, .ToolPath = Path.Combine(RunnerDir, "Tools")}
        Assert.Equal("", T.ReadTools("de-DE", True))
        Return T
    End Function

    Private Shared Function UserValue(Name As String) As Object
        Return Registry.GetValue("HKEY_CURRENT_USER\" & USER_KEY, Name, Nothing)
    End Function

    Private Shared Sub SetUserValue(Name As String, Value As String)
        Registry.SetValue("HKEY_CURRENT_USER\" & USER_KEY, Name, Value)
    End Sub

    ''' <summary>Each row as "name|id|SE version|file|back colour|fore colour|ticked".</summary>
    Private Shared Function Rows(F As frmMain) As String()
        Return F.lvwProducts.Items.Cast(Of ListViewItem).Select(
            Function(R) String.Join("|", R.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(S) S.Text)) &
                        "|" & R.BackColor.Name & "|" & R.ForeColor.Name & "|" & R.Checked).ToArray()
    End Function

    Private Function LicenceFile(ParamArray Lines() As String) As String
        Dim FileName As String = Path.Combine(LicDir, "Lizenz.lic")
        File.WriteAllLines(FileName, Lines)
        Return FileName
    End Function

    ''' <summary>
    ''' Clicks the file button and, from a helper thread, works the program's file dialog as the user
    ''' does: types FileName and presses Open, or presses Cancel for Nothing (also when Open does not
    ''' close the dialog within 10 s). Returns the folder the dialog started in.
    ''' </summary>
    Private Shared Function OpenFile(F As frmMain, FileName As String) As String
        Dim Dialog = CType(GetType(frmMain).GetProperty("OpenFileDialog", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(F), OpenFileDialog)
        Dim StartDir As String = Nothing
        Dim Driver As New Thread(
            Sub()
                Dim DialogForm As Form
                Do
                    Thread.Sleep(50)
                    DialogForm = CType(Field(Dialog, "form", GetType(FileDialog)), Form)
                Loop Until Application.OpenForms.Cast(Of Form).Contains(DialogForm)
                StartDir = Dialog.InitialDirectory
                Dim Cancel As New MethodInvoker(Sub() CType(Field(Dialog, "cancelButton", GetType(FileDialog)), Button).PerformClick())
                If FileName Is Nothing Then
                    DialogForm.BeginInvoke(Cancel)
                Else
                    DialogForm.BeginInvoke(New MethodInvoker(
                        Sub()
                            CType(Field(Dialog, "fileNameComboBox", GetType(FileDialog)), ComboBox).Text = FileName
                            CType(Field(Dialog, "openSaveButton", GetType(FileDialog)), Button).PerformClick()
                        End Sub))
                    If Not SpinWait.SpinUntil(Function() Not Application.OpenForms.Cast(Of Form).Contains(DialogForm), 10000) Then DialogForm.BeginInvoke(Cancel)
                End If
            End Sub) With {.IsBackground = True}
        Driver.Start()
        F.btnOpenFile.PerformClick()
        Driver.Join()
        Return StartDir
    End Function

    ' ---- Job 1: start ----

    <Fact>
    Public Sub StartShowsVersionComputerNoLicencesAndOneRowPerTool()
        Dim F = Start()
        Dim V = GetType(frmMain).Assembly.GetName().Version
        Assert.Equal("VALRETIA SE Tools Lizenzmanager -  V " & V.Major & "." & V.Minor & "." & V.Build, F.Text)
        Assert.Equal("Rechner: " & Environment.MachineName & ", installierte Solid Edge Version: 105", F.labInstalledSEVersion.Text)
        Assert.Equal("Lizenztyp: keine Lizenzen", F.labLicType.Text)
        Assert.Equal("Version: ?", F.labVersion.Text)
        Assert.Equal(NO_FILE, F.txtInputFile.Text)
        Assert.False(F.btnSave.Enabled)
        Assert.False(F.btnReread.Enabled)

        ' Unlicensed tools with an index below 100 are wheat and unticked, grey when built for the
        ' installed version 105, red otherwise; free tools (index 0, placed from 100) are green.
        Dim Expected As New List(Of String)
        For Each T In ReadTools().Tools.Values
            Dim Ver = T.ToolSEVersion
            If T.ToolIndex < 100 Then
                Expected.Add(String.Join("|", T.ToolInfo.GetToolName(), T.ToolIndex, Ver, T.AssName, "Wheat", If(Ver = 105, "Gray", "Red"), False))
            Else
                Expected.Add(String.Join("|", T.ToolInfo.GetToolName(), "-", Ver, T.AssName, "LightGreen",
                                         If(Ver = 0 Or Ver = 105, F.lvwProducts.ForeColor.Name, "Red"), (Ver = 0 Or Ver = 105) And T.Enabled))
            End If
        Next
        Assert.Equal(Expected, Rows(F))
        Assert.Empty(Boxes.Texts)
    End Sub

    <Fact>
    Public Sub StartLanguageComesFromTheHostOrTheStoredCulture()
        ' No stored language: the host's install language (1031) is taken and stored.
        SetUserValue("DefaultCulture", "")
        Dim F = Start()
        Assert.Equal("de-DE", UserValue("DefaultCulture"))
        Assert.Equal("Speichern", F.btnSave.Text)
        ' A stored culture without its own file gets the file of its language, which is stored then.
        SetUserValue("DefaultCulture", "de-AT")
        F = Start()
        Assert.Equal("de-DE", UserValue("DefaultCulture"))
        Assert.Equal("Abbrechen", F.btnAbbrechen.Text)
    End Sub

    <Fact>
    Public Sub StartLanguageIsTheStoredOneAlsoWhenItIsTheHostsButNotTheOsLanguage()
        ' Stored and host language de-DE, OS language en-US.
        Dim Os = Thread.CurrentThread.CurrentUICulture
        Thread.CurrentThread.CurrentUICulture = New Globalization.CultureInfo("en-US")
        Try
            Assert.Equal("de-DE", GetType(frmMain).GetMethod("GetLanguage", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Start(), Nothing))
        Finally
            Thread.CurrentThread.CurrentUICulture = Os
        End Try
    End Sub

    <Fact>
    Public Sub WithoutTheHostTheProgramStartsInTheStoredLanguageAndOffersNoToolInfo()
        ' No host install data on this computer; the stored language de-DE is not the OS language.
        SolidEdgeInstallData_VALRETIA.SEInstallData.Installed = False
        Dim Os = Thread.CurrentThread.CurrentUICulture
        Thread.CurrentThread.CurrentUICulture = New Globalization.CultureInfo("en-US")
        Try
            Dim F = Start()
            Assert.Equal("Rechner: " & Environment.MachineName & ", keine Solid Edge Installation gefunden", F.labInstalledSEVersion.Text)
            F.btnInfo.PerformClick()
            Assert.False(F.btnInfo.Enabled)
            Assert.Empty(Boxes.Texts)
        Finally
            SolidEdgeInstallData_VALRETIA.SEInstallData.Installed = True
            Thread.CurrentThread.CurrentUICulture = Os
        End Try
    End Sub

    ' ---- Job 2: open a licence file ----

    <Fact>
    Public Sub OpeningAFileThatIsNoLicenceShowsTheErrorAndRemembersItsFolder()
        Dim FileName = LicenceFile("; Lizenzdatei", "kein Schluessel", "1:Tool:Werkzeug")
        Dim F = Start()
        OpenFile(F, FileName)
        Assert.Equal(FileName, F.txtInputFile.Text)
        Assert.Equal("Lizenzdatei fehlerhaft", F.gboxLicenses.Text)
        Assert.False(F.lvwProducts.CheckBoxes)
        Assert.Equal({"Fehler"}, F.lvwProducts.Columns.Cast(Of ColumnHeader).Select(Function(C) C.Text))
        Assert.Equal({"Die Lizenzdatei gilt für Solid Edge Version 0, nicht für die installierte Version."},
                     F.lvwProducts.Items.Cast(Of ListViewItem).Select(Function(R) R.Text))
        Assert.False(F.btnSave.Enabled)
        Assert.True(F.btnReread.Enabled)
        Assert.Equal(LicDir, UserValue("LastUsedLicPath"))
        Assert.Empty(Boxes.Texts)
    End Sub

    <Fact>
    Public Sub TheNextStartOpensInTheRememberedFolderAndCancelChangesNothing()
        SetUserValue("LastUsedLicPath", LicDir)
        Dim F = Start()
        Dim Before = Rows(F)
        Assert.Equal(LicDir, OpenFile(F, Nothing))
        Assert.Equal(NO_FILE, F.txtInputFile.Text)
        Assert.Equal(Before, Rows(F))
        Assert.False(F.btnReread.Enabled)
    End Sub

    <Fact>
    Public Sub ALicenceFileSkipsLeadingCommentsDecryptsTheFirstLineAndAppendsTheRest()
        ' The first line is no key of this program, so it decrypts to the failure marker.
        Dim F = Start()
        Assert.Equal("*****#zwei#;drei", F.ReadLicenseFile(LicenceFile(";", "; Kommentar", "eins", "zwei", ";drei")))
    End Sub

    ' ---- Job 3: reread ----

    <Fact>
    Public Sub RereadShowsTheComputersLicencesAgain()
        Dim F = Start()
        Dim Before = Rows(F)
        OpenFile(F, LicenceFile("kein Schluessel"))
        F.btnReread.PerformClick()
        Assert.Equal(NO_FILE, F.txtInputFile.Text)
        Assert.Equal("Lizenzen dieses Rechners", F.gboxLicenses.Text)
        Assert.Equal("Lizenztyp: keine Lizenzen", F.labLicType.Text)
        Assert.True(F.lvwProducts.CheckBoxes)
        Assert.Equal(Before, Rows(F))
        Assert.True(F.btnReread.Enabled)
        Assert.False(F.btnSave.Enabled)
    End Sub

    ' ---- Job 4: save the tool switches ----

    <Fact>
    Public Sub SaveWritesTheSwitchesOfLicensedToolsAndRereadShowsThem()
        Dim F = Start()
        OpenFile(F, LicenceFile("kein Schluessel"))
        F.btnReread.PerformClick()
        Dim ToolList = Tools(F).Tools
        Dim Before As New Dictionary(Of String, Object)
        For Each T In ToolList.Values
            Before(T.ShortName) = Registry.GetValue("HKEY_LOCAL_MACHINE\" & TOOLS_KEY & T.ShortName, "Enabled", Nothing)
        Next
        Try
            ' The test marks every tool but the first row's licensed in the form's own list; the user
            ' ticks every row (the form unticks grey ones again).
            Dim FirstRowTool = If(F.lvwProducts.Items.Count > 0, CInt(F.lvwProducts.Items(0).Tag), -1)
            For Each Pair In ToolList
                If Pair.Key <> FirstRowTool Then Pair.Value.Licensed = VALRETIATools_Licenses.LicenseStatus.LicenseOK
            Next
            For Each R As ListViewItem In F.lvwProducts.Items
                R.Checked = True
            Next
            Dim Ticked = F.lvwProducts.Items.Cast(Of ListViewItem).ToDictionary(Function(R) CInt(R.Tag), Function(R) R.Checked)
            Assert.True(Ticked.Where(Function(P) ToolList(P.Key).ToolSEVersion = 105 And P.Key < 100).All(Function(P) Not P.Value))

            ' Save is enabled by ticking a row that a licence allows; without one the test runs the
            ' Save button's handler. Save reads the registry back itself.
            F.GetType().GetMethod("ButtonSave_Click", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(F, {F.btnSave, EventArgs.Empty})
            Assert.Empty(Boxes.Texts)

            For Each Pair In ToolList
                Dim Stored = Registry.GetValue("HKEY_LOCAL_MACHINE\" & TOOLS_KEY & Pair.Value.ShortName, "Enabled", Nothing)
                Dim Ver = Pair.Value.ToolSEVersion
                If Pair.Key = FirstRowTool Then
                    Assert.Equal(Before(Pair.Value.ShortName), Stored)
                Else
                    ' Only a tool for the installed version (or for any, 0) keeps its tick.
                    Dim Expected = (Ver = 105 Or Ver = 0) And Ticked(Pair.Key)
                    Assert.Equal(Expected.ToString(), Stored)
                    If Ver = 105 Or Ver = 0 Then Assert.Equal(Expected, Pair.Value.Enabled)
                End If
            Next
            Assert.Equal(NO_FILE, F.txtInputFile.Text)
        Finally
            For Each Pair In Before
                Using Key = Registry.LocalMachine.CreateSubKey(TOOLS_KEY & Pair.Key)
                    If Pair.Value Is Nothing Then Key.DeleteValue("Enabled", False) Else Key.SetValue("Enabled", Pair.Value)
                End Using
            Next
        End Try
    End Sub

    ' ---- Job 5: info ----

    <Fact>
    Public Sub InfoListsEveryToolOrTheSelectedToolsCommands()
        Dim F = Start()
        Dim ToolList = Tools(F)
        ' Without a selection: every tool of the Tools folder.
        F.btnInfo.PerformClick()
        Dim Expected = "Werkzeuge im Ordner " & ToolList.ToolPath & ":" & vbCrLf
        If ToolList.ToolCount = 0 Then Expected &= vbCrLf & "Keine Werkzeuge gefunden."
        For Each T In ReadTools().Tools.Values
            Expected &= vbCrLf & String.Join(vbTab, T.AssName, T.ToolInfo.GetToolName(), T.ShortName, T.ToolSEVersion,
                                             T.ToolInfo.GetLanguage(), If(T.ToolInfo.GetToolIndex() = 0, "-", "Lic"), T.VersionString)
        Next
        Assert.Equal({Expected}, Boxes.Texts)

        ' With a row selected: that tool's details and each of its commands.
        If F.lvwProducts.Items.Count = 0 Then Return
        Boxes.Texts.Clear()
        F.lvwProducts.Items(0).Selected = True
        F.btnInfo.PerformClick()
        Dim Tool = ToolList.Tools(CInt(F.lvwProducts.Items(0).Tag))
        Dim Text = Boxes.Texts.Single()
        Assert.StartsWith("Werkzeug: " & Tool.AssName & vbCrLf & "Datei: " & Tool.VersionString & vbCrLf & vbCrLf &
                          "Name: " & Tool.ToolInfo.GetToolName() & vbCrLf & "Kurzname: " & Tool.ShortName, Text)
        Dim Count = Tool.Tool.GetCommandCount()
        Assert.Contains(vbCrLf & "Befehle: " & Count, Text)
        For i As Short = 0 To CShort(Count - 1)
            Assert.Contains("Befehl " & i & vbCrLf & "Text: " & Tool.Tool.GetCommandText(i) & vbCrLf &
                            "Beschreibung: " & Tool.Tool.GetCommandDescription(i) & vbCrLf &
                            "Gruppe: " & Tool.Tool.GetCommandGroup(i) & vbCrLf &
                            "Symbol: " & Tool.Tool.GetCommandIconFile(i) & vbCrLf &
                            "Stil: " & Tool.Tool.GetCommandStyle(i), Text)
        Next
    End Sub

    ' ---- Job 6: language menu ----

    <Fact>
    Public Sub ChoosingALanguageRebuildsTheFormAndStoresIt()
        Dim F = Start()
        Dim Menu = F.ToolStripMenuItem1
        Assert.Equal("Sprache", Menu.Text)
        Dim Entry = CType(Menu.DropDownItems.Cast(Of ToolStripItem).Single(), ToolStripMenuItem)
        Assert.Equal("Deutsch", Entry.Text)
        Assert.Equal("de-DE", Entry.Tag)
        Assert.True(Entry.Checked)
        Dim Before = Rows(F)

        SetUserValue("DefaultCulture", "de-AT")
        F.btnSave.Text = ""
        Entry.PerformClick()
        Assert.Equal("de-DE", UserValue("DefaultCulture"))
        Assert.Equal("Speichern", F.btnSave.Text)
        Dim NewEntry = CType(Menu.DropDownItems.Cast(Of ToolStripItem).Single(), ToolStripMenuItem)
        Assert.NotSame(Entry, NewEntry)
        Assert.True(NewEntry.Checked)
        Assert.Equal(Before, Rows(F))
    End Sub

    ' ---- Job 7: cancel ----

    <Fact>
    Public Sub CancelWithUnsavedChangesAsksFirst()
        ' The program ends (End) after the question, so it runs on its own thread, which is stopped
        ' while the question is open.
        Boxes.Dispose()
        Dim Asked As String = Nothing
        Dim Program As New Thread(
            Sub()
                Dim F As New frmMain()
                F.Show()
                ' An enabled Save button is the form's sign of unsaved changes (ticking a row that
                ' enables it needs a licence).
                F.btnSave.Enabled = True
                Dim Me_ = Thread.CurrentThread
                Dim Watcher As New Thread(
                    Sub()
                        Dim Box As Form = Nothing
                        Do Until Box IsNot Nothing
                            Thread.Sleep(20)
                            Box = Application.OpenForms.Cast(Of Form).ToList().FirstOrDefault(Function(B) B.GetType().Name = "MessageBoxForm" AndAlso B.Visible)
                        Loop
                        Asked = CStr(Field(Box, "msgbox_text"))
                        Me_.Abort()
                        Box.BeginInvoke(New MethodInvoker(Sub() Return))
                    End Sub) With {.IsBackground = True}
                Watcher.Start()
                Try
                    F.btnAbbrechen.PerformClick()
                Catch ex As ThreadAbortException
                    Thread.ResetAbort()
                End Try
                For Each Box In Application.OpenForms.Cast(Of Form).Where(Function(B) B.GetType().Name = "MessageBoxForm").ToList()
                    Box.Dispose()
                Next
                F.Dispose()
            End Sub)
        Program.Start()
        Assert.True(Program.Join(60000))
        Assert.Equal("Es gibt ungespeicherte Änderungen. Sollen sie gespeichert werden?", Asked)
    End Sub

End Class
