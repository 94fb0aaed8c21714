' Shows and manages tool licences for the installed SE version in a Windows Forms dialog. On load
' the form picks a UI language and reads the SE major version. It then builds a tool model from
' the Tools folder and a licence model from the registry, matches them and draws one list row per
' licence, per unlicensed tool and per free tool. The user can load a licence file, which replaces
' the shown licences with the file's; Save writes them and the tool check states back, then the
' registry view is reread. m_IsFileLicenses and m_IsRegLicenses select the model Save uses, and
' m_WaitForUserChanges must be False while code fills the list so that check events are ignored.
Imports System.IO
Imports Microsoft.Win32
Imports System.Globalization
Imports System.Windows.Forms
Imports SolidEdgeInstallData_VALRETIA
''' <summary>
''' m_Tools and m_ComputerLics are created only by FillForm, and only when an SE version was found.
''' With version 0, InitForm disables Open and Info, and Save and Reread start disabled, so the
''' handlers that need those models cannot be reached from the buttons.
''' </summary>
Public Class frmMain
    ''' <summary>
    ''' Fallback title used when the language file has no MainForm.Title text.
    ''' </summary>
    Const PROG_TITLE As String = "VALRETIA SE Tools Licensemanager"

    Private MyNLS As NLS
    ''' <summary>
    ''' Error code filled by each GetNLString/GetNLInt call. The code treats a nonzero value as
    ''' "text not found", so it must be read right after the call it belongs to.
    ''' </summary>
    Private NLSErr As Integer
    ''' <summary>
    ''' Start folder for the licence file dialog. It is read from and written to the per-user
    ''' registry key, and falls back to My Documents.
    ''' </summary>
    Private LastOpenDir As String               'Verzeichnis für öffnen Dialog

    ''' <summary>
    ''' Major SE version found on this computer, 0 when none could be read; all licence and tool
    ''' version comparisons are made against it.
    ''' </summary>
    Private m_CurrentSEVersion As Integer       'Zu erwartende Version der Dateien
    Private m_FileSEVersion As Integer
    Private m_Tools As VALRETIATools                 'Alle Tools im Toolordner
    Private m_ComputerLics As VALRETIATools_Licenses 'Lizenzen aus der Registry
    Private m_FileLics As VALRETIATools_Licenses     'Lizenzen aus Datei
    ''' <summary>
    ''' StoreNewLicenses tests m_IsFileLicenses first, so the file source wins when both flags are
    ''' set.
    ''' </summary>
    Private m_IsFileLicenses As Boolean         'Sind die gezeigten Lizenzen aus einer Datei?
    Private m_IsRegLicenses As Boolean          'Sind die gezeigten Lizenzen aus der Registry?
    ''' <summary>
    ''' Guard for lvwProducts_ItemChecked: routines that rebuild the list set it False first and
    ''' True afterwards. Without it, programmatic Checked assignments would enable Save as if the
    ''' user had clicked.
    ''' </summary>
    Private m_WaitForUserChanges As Boolean     'Wird nach Programmänderungen gesetzt um die Reaktion auf Anwenderdaten zu vermeiden
    Private LangToolStripItems As List(Of ToolStripMenuItem)

    ''' <summary>
    ''' Used through ConfigFile in registry mode for the current user, so the stored licence path
    ''' and language apply to one user only.
    ''' </summary>
    Private Const REG_KEY_TOOLS_BASE = "VALRETIA\SE Tools"           'Registryschlüssel für Einstellungen / Tracemodus / letzter Lizenzpfad
    Private Const REG_STD_CULTURE = "DefaultCulture"
    Private Const REG_VAL_LICFILEPATH = "LastUsedLicPath"

    ''' <summary>
    ''' Order matters: the language must be set on MyNLS before any text is fetched, and InitForm
    ''' must run before FillForm because InitForm sets m_CurrentSEVersion, which FillForm tests.
    ''' </summary>
    Private Sub FrmMain_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        'Sprache ermitteln
        Dim DesiredCultureName = CultureInfo.CurrentUICulture.Name
        Dim ConfigFile As New ConfigFile

        ' GetLanguage replaces the OS UI culture read above with the stored or SE language.
        DesiredCultureName = GetLanguage() 'Language ermitteln

        'Language verwalten 
        MyNLS = New NLS
        MyNLS.AppName = My.Application.Info.AssemblyName
        MyNLS.LangFilePath = My.Application.Info.DirectoryPath & "\Languages"
        MyNLS.Language = DesiredCultureName

        ' A load error does not stop startup; NLS is used anyway, and the message tells the user
        ' that the default language is used.
        If Not MyNLS.LastError = "" Then
            MsgBox("Error while loading texts: " & vbCrLf & MyNLS.LastError & vbCrLf & vbCrLf & "using default Langauge", MsgBoxStyle.Exclamation)
        End If

        ConfigFile.InitConfigMode(ConfigFile.ConfigMode.ConfigModeRegistry, "CurrentUser")              'CurrentUser weil der Lizenzpfad nur für den konkreten Nutzer sein kann
        LastOpenDir = ConfigFile.GetConfigString(REG_KEY_TOOLS_BASE, REG_VAL_LICFILEPATH, "")
        ' An empty stored path, as on a first start, falls back to My Documents.
        If LastOpenDir = "" Then LastOpenDir = My.Computer.FileSystem.SpecialDirectories.MyDocuments

        ConfigFile = Nothing

        'Titel aufbauen
        Dim ProgTitle As String
        ProgTitle = MyNLS.GetNLString("MainForm.Title", NLSErr)
        If NLSErr > 0 Then ProgTitle = PROG_TITLE
        Me.Text = ProgTitle & " -  V " & My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & "." & My.Application.Info.Version.Build

        ' Both source flags start cleared, and change events stay muted until InitForm and
        ' FillForm have built the list.
        m_IsFileLicenses = False
        m_IsRegLicenses = False
        m_WaitForUserChanges = False

        InitForm()
        FillForm()

        m_WaitForUserChanges = True
    End Sub

    Private Sub OpenFile_Click(
    sender As System.Object,
    e As System.EventArgs) Handles btnOpenFile.Click

        Dim ConfigFile As New ConfigFile

        ' FileName is cleared so the dialog opens without a preselected name, in the folder a file
        ' was last opened from.
        OpenFileDialog.FileName = ""
        OpenFileDialog.Title = MyNLS.GetNLString("MainForm.FileDialogTitle", NLSErr)
        OpenFileDialog.InitialDirectory = LastOpenDir
        Select Case OpenFileDialog.ShowDialog()
            Case Windows.Forms.DialogResult.Cancel
            Case Windows.Forms.DialogResult.OK
                txtInputFile.Text = OpenFileDialog.FileName.ToString
                ' The folder is stored only after OpenLicenseFile returns, so an exception while
                ' reading the file leaves the stored folder unchanged.
                OpenLicenseFile(OpenFileDialog.FileName.ToString)
                btnSave.Focus()
                ConfigFile.InitConfigMode(ConfigFile.ConfigMode.ConfigModeRegistry, "CurrentUser")
                ' Only the parent folder is kept; for example, X\a.lic stores X, and LastOpenDir
                ' itself is not changed here.
                ConfigFile.SetConfigString(REG_KEY_TOOLS_BASE, REG_VAL_LICFILEPATH, Directory.GetParent(OpenFileDialog.FileName).FullName)
                ConfigFile = Nothing
        End Select
    End Sub

    Private Sub ButtonReread_Click(sender As System.Object, e As System.EventArgs) Handles btnReread.Click
        RereadFromRegistry()
    End Sub

    ''' <summary>
    ''' Drops any file view and shows the registry licences again. Tool statuses are cleared,
    ''' licences are reread for the current SE version and matched to the tools, and the tools'
    ''' enabled state is refreshed before display.
    ''' </summary>
    Private Sub RereadFromRegistry()
        m_WaitForUserChanges = False
        txtInputFile.Text = MyNLS.GetNLString("MainForm.FileReadText", NLSErr) 'No Licensefile
        ClearToolLics()
        m_ComputerLics.ReadAllLicenses(m_CurrentSEVersion)
        m_ComputerLics.SetToolLicenses(m_Tools, m_CurrentSEVersion)
        m_Tools.RefreshEnabled()
        ' With registry licences present, Save and Reread are disabled because nothing differs
        ' from the registry. With none found, the registry view is flagged and Reread stays
        ' available. m_IsFileLicenses is left as it was in both cases.
        If m_ComputerLics.LicenseVersion > 0 Then
            DisplayLicenseModel(m_ComputerLics, "")
            btnReread.Enabled = False
            btnSave.Enabled = False
        Else
            m_IsRegLicenses = True
            DisplayLicenseModel(m_ComputerLics, "")
            btnReread.Enabled = True
            btnSave.Enabled = False
        End If
        gboxLicenses.Text = MyNLS.GetNLString("MainForm.GroupLicsComputer", NLSErr) 'Installed Licenses 
        m_WaitForUserChanges = True
    End Sub

    ''' <summary>
    ''' An enabled Save button means unsaved changes, so the user is asked whether to save. In both
    ''' branches End then stops the application at once, without further form events.
    ''' </summary>
    Private Sub ButtonAbbrechen_Click(
        sender As System.Object,
        e As System.EventArgs) Handles btnAbbrechen.Click

        If btnSave.Enabled Then
            Dim result As MsgBoxResult
            result = MsgBox(MyNLS.GetNLString("Save.AskSave", NLSErr), MsgBoxStyle.YesNo + MsgBoxStyle.Question) 'vorhandene Änderungen speichern?
            If result = MsgBoxResult.Yes Then
                Dim Success As Boolean
                Success = StoreNewLicenses()
                ' A False result from storing is reported with the missing-rights text.
                If Not Success Then MsgBox(MyNLS.GetNLString("Errors.SaveNoAdmin", NLSErr), MsgBoxStyle.Exclamation)
            End If
            End
        Else
            End
        End If
    End Sub

    ''' <summary>
    ''' Rereads right after storing so the list shows what the registry now holds.
    ''' RereadFromRegistry sets the buttons; on success both are disabled again to show that nothing
    ''' is pending.
    ''' </summary>
    Private Sub ButtonSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Dim Success As Boolean
        Success = StoreNewLicenses()
        RereadFromRegistry()
        If Not Success Then
            MsgBox(MyNLS.GetNLString("Errors.SaveNoAdmin", NLSErr), MsgBoxStyle.Exclamation)
        Else
            btnReread.Enabled = False
            btnSave.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Writes the licences and tool states of the shown source. For a file source, the licences are
    ''' saved first; only if that succeeds is each tool's Licensed status recomputed from the file
    ''' licences and the check states written. For a registry source, only the check states are
    ''' written. The result stays False when neither flag is set or the file model has
    ''' LicenseVersion 0.
    ''' </summary>
    Private Function StoreNewLicenses() As Boolean
        If m_IsFileLicenses Then
            If m_FileLics.LicenseVersion > 0 Then               'dies ist gewährleistet wenn m_IsFileLicenses true ist
                StoreNewLicenses = m_FileLics.SaveAllLicenses() 'Licenses aus Datei in Registry speichern

                'Speichern der Toolaktivierungen in Registry
                If StoreNewLicenses Then
                    Dim i As Integer, Lic As Integer
                    For i = 0 To m_Tools.ToolCount - 1
                        ' A tool's ToolIndex names the licence it needs, and the file licence at
                        ' position ToolIndex-1 must carry that same index. Example: ToolIndex 3
                        ' with 5 licences checks Licenses(2).LicIndex = 3 and gives LicenseOK;
                        ' ToolIndex 6, or 100 and above (free tools), gives LicenseNotFound.
                        Lic = m_Tools.Tools.Values(i).ToolIndex     'welche Lizenze will das Tool ?
                        If Lic < 100 And Lic <= m_FileLics.Licenses.Length Then
                            If m_FileLics.Licenses(Lic - 1).LicIndex = Lic Then m_Tools.Tools.Values(i).Licensed = VALRETIATools_Licenses.LicenseStatus.LicenseOK _
                                Else m_Tools.Tools.Values(i).Licensed = VALRETIATools_Licenses.LicenseStatus.LicenseNotFound
                        Else
                            m_Tools.Tools.Values(i).Licensed = VALRETIATools_Licenses.LicenseStatus.LicenseNotFound
                        End If
                    Next
                    ' The return value now reflects the check-state write, replacing the
                    ' licence-save result.
                    StoreNewLicenses = SaveToolChecksToReg(m_Tools)
                End If
            End If
        ElseIf m_IsRegLicenses Then
            StoreNewLicenses = SaveToolChecksToReg(m_Tools)
        End If
        ' Re-enables change handling whichever branch ran.
        m_WaitForUserChanges = True
    End Function

    ''' <summary>
    ''' Reacts only to user clicks. A change on a row that is not gray makes Save and Reread
    ''' available, provided the row index lies inside the licence array of the shown source.
    ''' </summary>
    Private Sub lvwProducts_ItemChecked(sender As Object, e As System.Windows.Forms.ItemCheckedEventArgs) Handles lvwProducts.ItemChecked
        If Not m_WaitForUserChanges Then Return     'change by program produced

        ' Gray text is set by DisplayLicenseModel on tools that have no licence and belong to the
        ' current SE version. Such rows are forced back to unchecked instead of counting as a
        ' change; the colours are compared by name.
        If Not e.Item.ForeColor.Name = Color.Gray.Name Then     'Nicht LicenseOK ?
            If m_IsFileLicenses Then
                ' The row position, not the tool index, is compared with the licence count. For
                ' example, with 3 file licences only rows 0 to 2 enable Save; later rows, such as
                ' unlicensed or free tools, do not.
                If e.Item.Index < m_FileLics.Licenses.Length Then      'Licenses aus Datei
                    Try
                        btnSave.Enabled = True
                        btnReread.Enabled = True
                    Catch ex As System.Exception

                    End Try
                End If
            ElseIf m_IsRegLicenses Then
                If e.Item.Index < m_ComputerLics.Licenses.Length Then      'Licenses aus Registry
                    Try
                        btnSave.Enabled = True
                        btnReread.Enabled = True
                    Catch ex As System.Exception

                    End Try
                End If
            End If
        Else
            e.Item.Checked = False 'change by program produced
        End If
    End Sub

    ''' <summary>
    ''' With a row selected, shows the details of that tool, including every command it reports.
    ''' With no selection, lists each loaded tool on one tab-separated line.
    ''' </summary>
    Private Sub btnInfo_Click(sender As System.Object, e As System.EventArgs) Handles btnInfo.Click
        Dim Text As String
        Dim i As Integer
        Dim cms As Short
        Dim ToolIndex As Integer

        Text = ""

        'Ansehen welche Tools erkannt wurden
        If lvwProducts.SelectedItems.Count > 0 Then 'Lizenzsatz gewählt ?
            ' The row Tag holds the tool index set by DisplayLicenseModel, which is the key of
            ' m_Tools.Tools. A licence row whose tool is missing has no entry and gets the
            ' not-found message.
            ToolIndex = CInt(lvwProducts.SelectedItems(0).Tag)
            If m_Tools.Tools.ContainsKey(ToolIndex) Then
                Text = MyNLS.GetNLString("ToolsInfo.ToolInfo", NLSErr, m_Tools.Tools(ToolIndex).AssName) & vbCrLf &
                        MyNLS.GetNLString("ToolsInfo.FileVersion", NLSErr, m_Tools.Tools(ToolIndex).VersionString) & vbCrLf & vbCrLf &
                        MyNLS.GetNLString("ToolsInfo.ToolName", NLSErr, m_Tools.Tools(ToolIndex).ToolInfo.GetToolName()) & vbCrLf &
                        MyNLS.GetNLString("ToolsInfo.ToolInternalName", NLSErr, m_Tools.Tools(ToolIndex).ToolInfo.GetToolShortName()) & vbCrLf &
                        MyNLS.GetNLString("ToolsInfo.ToolDescription", NLSErr, m_Tools.Tools(ToolIndex).ToolInfo.GetToolDescription()) & vbCrLf &
                        MyNLS.GetNLString("ToolsInfo.ToolID", NLSErr, m_Tools.Tools(ToolIndex).ToolInfo.GetToolIndex().ToString()) & vbCrLf &
                        MyNLS.GetNLString("ToolsInfo.ToolLanguage", NLSErr, m_Tools.Tools(ToolIndex).ToolInfo.GetLanguage())
                ' The tool is initialised with the current UI language before its command data is
                ' read.
                m_Tools.Tools(ToolIndex).Tool.InitializeTool(MyNLS.Language, Nothing)
                ' The command count is narrowed to Short. The loop runs from 0 to count-1, so a
                ' tool with 0 commands shows only the count line.
                cms = CShort(m_Tools.Tools(ToolIndex).Tool.GetCommandCount)
                Text += vbCrLf & vbCrLf & MyNLS.GetNLString("ToolsInfo.ToolCommands", NLSErr, cms.ToString)

                For i = 0 To cms - 1
                    Text += vbCrLf & vbCrLf & MyNLS.GetNLString("ToolsInfo.ToolCommand", NLSErr, i.ToString) & vbCrLf &
                            MyNLS.GetNLString("ToolsInfo.ToolCommandName", NLSErr, m_Tools.Tools(ToolIndex).Tool.GetCommandText(i)) & vbCrLf &
                            MyNLS.GetNLString("ToolsInfo.ToolCommandDescription", NLSErr, m_Tools.Tools(ToolIndex).Tool.GetCommandDescription(i)) & vbCrLf &
                            MyNLS.GetNLString("ToolsInfo.ToolCommandGroup", NLSErr, m_Tools.Tools(ToolIndex).Tool.GetCommandGroup(i)) & vbCrLf &
                            MyNLS.GetNLString("ToolsInfo.ToolCommandIcon", NLSErr, m_Tools.Tools(ToolIndex).Tool.GetCommandIconFile(i)) & vbCrLf &
                            MyNLS.GetNLString("ToolsInfo.ToolCommandStyle", NLSErr, m_Tools.Tools(ToolIndex).Tool.GetCommandStyle(i).ToString)
                Next i
                MsgBox(Text, MsgBoxStyle.Information)
            Else 'Fehler Tool nicht gefunden
                Text = MyNLS.GetNLString("ToolsInfo.ToolNotFound", NLSErr)
                MsgBox(Text, MsgBoxStyle.Exclamation)
            End If
        Else
            ' The header names the tool folder; Tools.Values is then indexed by position, not by
            ' tool key.
            Text = MyNLS.GetNLString("ToolsInfo.ToolsInfo", NLSErr, m_Tools.ToolPath) & vbCrLf
            If m_Tools.Tools.Count > 0 Then
                For ToolIndex = 0 To m_Tools.Tools.Count - 1
                    ' Columns are file name, name, short name, SE version, language, a licence
                    ' marker ("-" for tool index 0, "Lic" for any other) and the version string.
                    Text &= vbCrLf &
                    m_Tools.Tools.Values(ToolIndex).AssName & vbTab &
                    m_Tools.Tools.Values(ToolIndex).ToolInfo.GetToolName() & vbTab &
                    m_Tools.Tools.Values(ToolIndex).ToolInfo.GetToolShortName() & vbTab &
                    m_Tools.Tools.Values(ToolIndex).ToolInfo.GetToolSEVersion() & vbTab &
                    m_Tools.Tools.Values(ToolIndex).ToolInfo.GetLanguage() & vbTab &
                    IIf(m_Tools.Tools.Values(ToolIndex).ToolInfo.GetToolIndex() = 0, "-", "Lic").ToString() & vbTab &
                    m_Tools.Tools.Values(ToolIndex).VersionString
                Next
            Else
                Text &= vbCrLf & MyNLS.GetNLString("ToolsInfo.NoTools", NLSErr)
            End If

            MsgBox(Text, MsgBoxStyle.Information)
        End If


    End Sub

    ''' <summary>
    ''' Tag holds the culture name taken from the language entry. Setting it on MyNLS and rerunning
    ''' InitForm and FillForm reloads every text, the SE version, the tool model and the registry
    ''' licence list, so a loaded licence file is no longer shown.
    ''' </summary>
    Private Sub ToolStripLang_Click(ByVal sender As Object, ByVal e As EventArgs)

        MyNLS.Language = CType(sender, ToolStripMenuItem).Tag.ToString()

        m_WaitForUserChanges = False
        InitForm()
        FillForm()
        m_WaitForUserChanges = True


    End Sub

    ''' <summary>
    ''' Returns the SE major version, or 0 when the install data object cannot be created or
    ''' queried. Either way, it writes the computer name and the version (or the unknown text) into
    ''' labInstalledSEVersion.
    ''' </summary>
    Private Function GetCurrentSEVersion() As Integer
        Dim SEICD As SEInstallData = Nothing
        GetCurrentSEVersion = 0
        Try
            SEICD = New SEInstallData()
            GetCurrentSEVersion = SEICD.GetMajorVersion()
            labInstalledSEVersion.Text = MyNLS.GetNLString("MainForm.ComputerInfo", NLSErr, My.Computer.Name, GetCurrentSEVersion.ToString)          'SE-Version
        Catch ex As Exception
            labInstalledSEVersion.Text = MyNLS.GetNLString("MainForm.ComputerInfoSEUnknown", NLSErr, My.Computer.Name)          'SE-Version
        End Try
        ' The install data object is released through COM interop only when it is a COM object.
        If Not SEICD Is Nothing Then
            If System.Runtime.InteropServices.Marshal.IsComObject(SEICD) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(SEICD)
            SEICD = Nothing
        End If
    End Function

    ''' <summary>
    ''' Sets all language-dependent texts and button states for a fresh view. It can run again after
    ''' a language change, which is why the language menu is cleared first.
    ''' </summary>
    Private Sub InitForm()

        Dim i As Integer

        i = 0
        ' Read first because the final block disables controls when it is 0.
        m_CurrentSEVersion = GetCurrentSEVersion()

        ToolStripMenuItem1.DropDownItems.Clear()

        'SpracheMenü aufbauen & Version
        Dim langres As String
        Dim langparts() As String
        Dim item As ToolStripMenuItem
        Try
            ' Language entries are numbered from 1 (MainForm.Language1, Language2, and so on)
            ' until a key is missing. Each must look like Name:culture; for example,
            ' "English:en-US" gives text "English" and tag "en-US", checked when it equals the
            ' current language. Entries without exactly one colon are skipped, but the scan goes
            ' on.
            i += 1
            Do
                langres = MyNLS.GetNLString("MainForm.Language" & i.ToString(), NLSErr)
                If NLSErr = 0 Then
                    langparts = langres.Split(CChar(":"))
                    If langparts.Length = 2 Then
                        item = New ToolStripMenuItem
                        item.Text = langparts(0)
                        item.Tag = langparts(1)
                        item.Checked = (langparts(1) = MyNLS.Language)
                        ToolStripMenuItem1.DropDownItems.Add(item)
                        AddHandler item.Click, AddressOf ToolStripLang_Click
                    End If
                End If
                i += 1
            Loop While NLSErr = 0
        Catch ex As Exception

        End Try


        ToolStripMenuItem1.Text = MyNLS.GetNLString("MainForm.LanguageMenu", NLSErr)
        ' Stores the active language for the user each time the form is initialised, so
        ' GetLanguage finds it at the next start.
        SetLanguage(MyNLS.Language)

        'für Lizenzen Lesen /Speichern
        gboxReadLicense.Text = MyNLS.GetNLString("MainForm.GroupReadLic", NLSErr)       'Open License File
        txtInputFile.Text = MyNLS.GetNLString("MainForm.FileReadText", NLSErr)          'No Licensefile

        'Lizenzen Anzeigen
        gboxLicenses.Text = MyNLS.GetNLString("MainForm.GroupLicsComputer", NLSErr)         'Installed Licenses
        labVersion.Text = MyNLS.GetNLString("MainForm.LableVersion", NLSErr, "?")           'Version 
        labLicType.Text = MyNLS.GetNLString("MainForm.LableLicType", NLSErr, "?")           'License Typ 
        labVonBis.Text = ""

        ' Enter triggers Save and Esc triggers the cancel button.
        AcceptButton = btnSave
        CancelButton = btnAbbrechen
        btnOpenFile.Text = MyNLS.GetNLString("MainForm.BtnLicFile", NLSErr)
        ToolTip1.SetToolTip(btnOpenFile, MyNLS.GetNLString("MainForm.BtnLicFileTip", NLSErr))
        btnAbbrechen.Text = MyNLS.GetNLString("MainForm.BtnAbort", NLSErr)
        ToolTip1.SetToolTip(btnAbbrechen, MyNLS.GetNLString("MainForm.BtnAbortTip", NLSErr))

        ' Both start disabled. OpenLicenseFile, the check handler and RereadFromRegistry enable
        ' them later.
        btnReread.Enabled = False
        btnReread.Text = MyNLS.GetNLString("MainForm.BtnReread", NLSErr)
        ToolTip1.SetToolTip(btnReread, MyNLS.GetNLString("MainForm.BtnRereadTip", NLSErr))

        btnSave.Enabled = False
        btnSave.Text = MyNLS.GetNLString("MainForm.BtnSave", NLSErr)
        ToolTip1.SetToolTip(btnSave, MyNLS.GetNLString("MainForm.BtnSaveTip", NLSErr))

        btnInfo.Text = MyNLS.GetNLString("MainForm.BtnInfo", NLSErr)
        ToolTip1.SetToolTip(btnInfo, MyNLS.GetNLString("MainForm.BtnInfoTip", NLSErr))

        ' The legend colours match the row back colours set in DisplayLicenseModel.
        TextBoxLicense.Text = MyNLS.GetNLString("MainForm.ListLegendLicensed", NLSErr)      'Licensed
        TextBoxLicense.BackColor = Color.LightBlue
        TextBoxNoLicense.Text = MyNLS.GetNLString("MainForm.ListLegendNotLicensed", NLSErr) 'Not Licensed
        TextBoxNoLicense.BackColor = Color.Wheat
        TextBoxFree.Text = MyNLS.GetNLString("MainForm.ListLegendFree", NLSErr)             'Free
        TextBoxFree.BackColor = Color.LightGreen
        TextBoxError.Text = MyNLS.GetNLString("MainForm.ListLegendError", NLSErr)           'Error
        TextBoxError.BackColor = Color.LightPink
        ' Without an installed SE version no licence file can be checked, so opening one is
        ' blocked, and no tools are read, so there is no tool info.
        If m_CurrentSEVersion = 0 Then
            btnOpenFile.Enabled = False
            btnInfo.Enabled = False
            labInstalledSEVersion.ForeColor = Color.DarkRed
        End If
    End Sub

    Private Sub FillForm()   'Erzeuge Model, Lese Registry, Lese Tools, Vergleiche Lizenzen und Tools, zeige Lizenzen
        ' Nothing is built without an SE version, so m_Tools and m_ComputerLics keep their
        ' previous value, or Nothing.
        If m_CurrentSEVersion > 0 Then
            'Lizenzen aus der Registry lesen
            m_ComputerLics = New VALRETIATools_Licenses()
            ' Licences are read before the tools so that both exist when they are matched below.
            m_ComputerLics.ReadAllLicenses(m_CurrentSEVersion)

            'Tools aus Toolverzeichnis lesen
            m_Tools = New VALRETIATools()
            m_Tools.SEVersion = m_CurrentSEVersion
            m_Tools.ToolPath = My.Application.Info.DirectoryPath & "\Tools"
            Dim ErrorText As String
            ' If ToolPath reads back empty, the no-tools message is shown and tool info is
            ' disabled.
            If m_Tools.ToolPath = "" Then
                ErrorText = MyNLS.GetNLString("ToolsInfo.NoTools", NLSErr)
                MsgBox(MyNLS.GetNLString("MainForm.NoTools", NLSErr, My.Application.Info.DirectoryPath & "\Tools"), MsgBoxStyle.Exclamation)
                btnInfo.Enabled = False
            Else
                ' ReadTools returns an error text, empty when nothing failed; a non-empty text is
                ' shown and also passed to the list if no matching follows.
                ErrorText = m_Tools.ReadTools(MyNLS.Language, True)
                If ErrorText <> "" Then MsgBox(MyNLS.GetNLString("MainForm.ToolError", NLSErr) & vbCrLf & ErrorText, MsgBoxStyle.Exclamation)
            End If

            'Lizenzen zu Tools zuordnen und Tool Lizenz und Enabled festlegen
            If (m_Tools.ToolPath <> "") And m_ComputerLics.LicenseVersion > 0 Then
                ' Matching needs both a tool path and registry licences with LicenseVersion above
                ' 0.
                gboxLicenses.Text = MyNLS.GetNLString("MainForm.GroupLicsComputer", NLSErr)                 'Licenses of this Computer
                m_ComputerLics.SetToolLicenses(m_Tools, m_CurrentSEVersion)
                DisplayLicenseModel(m_ComputerLics, "")
                m_IsRegLicenses = True  'Lizenz aus Registry anzeigen
            Else 'Es wurden keine Licenses gefunden
                ' ErrorText is empty after a clean tool read, so the list is still drawn, only
                ' without licence matching.
                gboxLicenses.Text = MyNLS.GetNLString("MainForm.GroupLicsComputer", NLSErr)
                DisplayLicenseModel(m_ComputerLics, ErrorText)
                m_IsRegLicenses = False
            End If
        End If
    End Sub

    '***********************************************************************************************
    '* Funktion : SaveToolChecksToReg
    '*
    '* Aufgabe  : Schreibt die Toolenabled Werte in Registry
    '*
    '* Ausgang  : Succes (true/false)
    '*
    '* Parameter: aktuelles Toolmodell
    '*
    '**********************************************************************************************
    Private Function SaveToolChecksToReg(TheTools As VALRETIATools) As Boolean
        Dim i As Integer,
            ToolIndex As Integer,
            ToolSEVer As Integer

        ' Starts True so that an empty list counts as success; afterwards it holds the result of
        ' the last SetEnabled call. For example, results True, False, True end as True.
        SaveToolChecksToReg = True
        For i = 0 To lvwProducts.Items.Count - 1
            ' Tag holds the tool index. A row whose tool is not in the dictionary throws on lookup
            ' and is skipped by the empty Catch, and the loop goes on.
            ToolIndex = CInt(lvwProducts.Items(i).Tag)
            Try
                If TheTools.Tools.Count > 0 Then
                    ToolSEVer = TheTools.Tools(ToolIndex).ToolInfo.GetToolSEVersion()
                    ' Only tools with LicenseOK are written. In the file branch of
                    ' StoreNewLicenses, every tool with index 100 or above was set to
                    ' LicenseNotFound, so those rows are not written on that path.
                    If TheTools.Tools(ToolIndex).Licensed = VALRETIATools_Licenses.LicenseStatus.LicenseOK Then
                        ' A tool for SE version 0 or the current version takes the row's check
                        ' state; a tool for another version is written as disabled. For example, a
                        ' version-10 tool under version 11 is stored as False.
                        If ToolSEVer = 0 Or _
                            ToolSEVer = m_CurrentSEVersion Then
                            SaveToolChecksToReg = TheTools.SetEnabled(lvwProducts.Items(i).Checked,
                                                                      TheTools.Tools(ToolIndex).ToolInfo.GetToolShortName, m_CurrentSEVersion)

                        Else
                            SaveToolChecksToReg = TheTools.SetEnabled(False,
                                                                      TheTools.Tools(ToolIndex).ToolInfo.GetToolShortName, m_CurrentSEVersion)
                        End If
                    End If
                End If
            Catch ex As System.Exception
            End Try
        Next
    End Function


    '***********************************************************************************************
    '* Funktion : OpenLicenseFile 
    '*
    '* Aufgabe  : Liest die übergebene Lizenzdatei und zeigt die gefundenen Lizenzen an
    '**********************************************************************************************

    Private Sub OpenLicenseFile(
            InputFile As String)
        ' The file licence model is created once and reused for later files.
        If m_FileLics Is Nothing Then m_FileLics = New VALRETIATools_Licenses()

        Dim LizenzZeile As String

        ' The file is read before the view is cleared, so an exception while reading leaves the
        ' current view as it was.
        LizenzZeile = ReadLicenseFile(InputFile)

        m_WaitForUserChanges = False

        ClearToolLics()
        gboxLicenses.Text = MyNLS.GetNLString("MainForm.GroupLicsFile", NLSErr)     'Licenses from File

        ' EvaluateLicenseString must return a positive value for the file to count as valid.
        ' LicenseVersion is then set to the current SE version, and DisplayLicenseModel shows it
        ' next to the file's own version when they differ.
        If m_FileLics.EvaluateLicenseString(LizenzZeile, m_CurrentSEVersion) > 0 Then 'Version muss gesetzt sein sonst Fehler
            m_FileLics.LicenseVersion = m_CurrentSEVersion
            m_IsFileLicenses = True
            m_IsRegLicenses = False
            btnSave.Enabled = True
            btnReread.Enabled = True
            m_FileLics.SetToolLicenses(m_Tools, m_CurrentSEVersion)
            DisplayLicenseModel(m_FileLics, "")
        Else 'Es wurden keine Licenses gefunden
            btnReread.Enabled = True
            gboxLicenses.Text = MyNLS.GetNLString("MainForm.GroupLicsFileError", NLSErr)
            ' An older file version gets a message naming it, for example file version 10 under SE
            ' 11; an equal or newer one gets the general invalid-file text. Reread stays enabled
            ' as the way back to the registry view.
            If m_FileLics.LicenseFileVersion < m_CurrentSEVersion Then
                DisplayLicenseModel(m_FileLics, MyNLS.GetNLString("MainForm.InvalidSolidEdgeVersion", NLSErr, m_FileLics.LicenseFileVersion.ToString()))
                btnSave.Enabled = False
            Else
                DisplayLicenseModel(m_FileLics, MyNLS.GetNLString("MainForm.NoValidLicenseFile", NLSErr))
                btnSave.Enabled = False
            End If
        End If

        m_WaitForUserChanges = True
    End Sub

    '***********************************************************************************************
    '* Funktion : ReadLicenseFile
    '*
    '* Aufgabe  : Liest die Lizenzdatei ein und entschlüsselt die Lizenzzeile. Hängt die Erweiterungszeilen mit # an
    '*
    '* Ausgang  : entschlüsselte Lizenzzeile mit Erweiterungszeilen
    '*
    '* Parameter:       FileName: ganzer Pfad und Name für die Lizenzdatei
    '***********************************************************************************************
    Public Function ReadLicenseFile(FileName As String) As String
        ' Lines starting with ";" at the top are skipped. The first other line is decrypted, and
        ' every later line is appended unchanged with a leading "#". Example: ";note", "X", "A",
        ' "B" gives DecryptText("X") & "#A#B".
        Dim FS As New System.IO.FileStream(FileName, FileMode.Open, FileAccess.Read),
            LicStream As StreamReader = New StreamReader(FS),
            LicVerString As String,
            LicLine As String = "",
            AllLicString As String = ""

        Do
            LicVerString = LicStream.ReadLine
        Loop While LicVerString.StartsWith(";")

        Do While Not LicStream.EndOfStream
            LicLine = LicLine & "#" & LicStream.ReadLine
        Loop

        LicStream.Close()
        FS.Close()
        AllLicString = DecryptText(LicVerString) & LicLine
        ReadLicenseFile = AllLicString
    End Function

    '***********************************************************************************************
    '* Funktion : ClearToolLics
    '*
    '* Aufgabe  : setzt den LicensedStatus in den Tools zurück
    '*
    '* Ausgang  : 
    '*
    '* Parameter:
    '**********************************************************************************************
    Private Sub ClearToolLics()
        ' Run before another licence source is applied so that statuses from the previous source
        ' do not remain.
        Dim i As Integer
        For i = 0 To m_Tools.Tools.Count - 1
            m_Tools.Tools.Values(i).Licensed = VALRETIATools_Licenses.LicenseStatus.LicenseNotFound
        Next
    End Sub

#Region " Lizenzmodell  "

    '***********************************************************************************************
    '* Funktion : DisplayLicenseModel
    '*
    '* Aufgabe  : Zeigt die eingestellten Lizenzen und Tools und deren Status Verfügbar/Lizensiert an
    '*
    '* Ausgang  : 
    '*
    '* Parameter: VALRETIALics - Liste der gültigen Lizenzen eines Anwenders
    '*            ErrorString - Fehlertext, der statt der Lizenzen angezeigt wird
    '*
    '**********************************************************************************************
    Private Sub DisplayLicenseModel(VALRETIALics As VALRETIATools_Licenses, ErrorString As String)

        Dim LicLisiteViewItem As ListViewItem,
            VerString As String,
            i As Integer,
            Parts() As String,
            FreeToolIndex As Integer

        ' Version label: LicenseVersion 0 shows "?". A file version that differs from the
        ' effective version shows both; for example, file 10 and version 11 gives "10  ((11))".
        ' Otherwise the effective version is shown alone.
        If VALRETIALics.LicenseVersion = 0 Then
            labVersion.Text = MyNLS.GetNLString("MainForm.LableVersion", NLSErr, "?")           'Version ?"
        ElseIf VALRETIALics.LicenseFileVersion > 0 And (VALRETIALics.LicenseFileVersion <> VALRETIALics.LicenseVersion) Then
            VerString = VALRETIALics.LicenseFileVersion.ToString() & "  ((" & VALRETIALics.LicenseVersion.ToString() & "))"
            labVersion.Text = MyNLS.GetNLString("MainForm.LableVersion", NLSErr, VerString)        'Version ? (tatsächliche Version)"
        Else
            labVersion.Text = MyNLS.GetNLString("MainForm.LableVersion", NLSErr, VALRETIALics.LicenseVersion.ToString())           'Version
        End If

        ' LicenseForm decides the header. Demo shows its date range and Normal none. "unknown"
        ' clears the list but continues, so tool rows can still be added. Any other value clears
        ' the list and leaves without rebuilding it.
        Select Case VALRETIALics.LicenseForm
            Case "Demo"         'Demoversion
                labLicType.Text = MyNLS.GetNLString("MainForm.LableLicType", NLSErr, VALRETIALics.LicenseForm)          'License Typ demo
                labVonBis.Text = MyNLS.GetNLString("MainForm.LableLicDates", NLSErr,               'Licensed 02.02.2012 till 05.07.2012
                                                   FormatDateTime(VALRETIALics.LicenseDatumVon, DateFormat.ShortDate),
                                                   FormatDateTime(VALRETIALics.LicenseDatumBis, DateFormat.ShortDate))
                ' The end date counts for its whole day: AddDays(1) makes the range last until
                ' midnight after LicenseDatumBis. Inside the range the dates are green, outside
                ' red.
                If Now >= VALRETIALics.LicenseDatumVon And Now < VALRETIALics.LicenseDatumBis.AddDays(1) Then
                    labVonBis.ForeColor = Color.Green
                Else
                    labVonBis.ForeColor = Color.Red
                End If
            Case "Normal"       'Massenlizenz
                labLicType.Text = MyNLS.GetNLString("MainForm.LableLicType", NLSErr, VALRETIALics.LicenseForm)          'License Typ Normal
                labVonBis.Text = ""
            Case "unknown"      'keine Lizenzen gefunden
                labLicType.Text = MyNLS.GetNLString("MainForm.LableNoLicenses", NLSErr)          'No Licenses
                labVonBis.Text = ""
                lvwProducts.Items.Clear()
            Case Else
                labLicType.Text = MyNLS.GetNLString("MainForm.LableInvalidLicType", NLSErr, VALRETIALics.LicenseForm)     'License Typ ungültig 
                labVonBis.Text = ""
                lvwProducts.Items.Clear()
                Exit Sub                                                                                          'Beende Ansicht
        End Select

        'Show Licenesed Products in Listview
        lvwProducts.CheckBoxes = True
        lvwProducts.View = View.Details
        lvwProducts.FullRowSelect = True
        lvwProducts.ShowItemToolTips = True
        lvwProducts.Items.Clear()

        lvwProducts.FullRowSelect = True

        ' A non-empty ErrorString, or a tool model without a dictionary, takes the Else branch and
        ' shows only the error row.
        If ErrorString = "" And Not m_Tools.Tools Is Nothing Then

            lvwProducts.Columns.Clear()
            ' Column widths come from the language file through GetNLInt.
            lvwProducts.Columns.Add(MyNLS.GetNLString("MainForm.ListColName", NLSErr), MyNLS.GetNLInt("MainForm.ListColNameWidth", NLSErr), HorizontalAlignment.Left)
            lvwProducts.Columns.Add(MyNLS.GetNLString("MainForm.ListColID", NLSErr), MyNLS.GetNLInt("MainForm.ListColIDWidth", NLSErr), HorizontalAlignment.Center)
            lvwProducts.Columns.Add(MyNLS.GetNLString("MainForm.ListColVersion", NLSErr), MyNLS.GetNLInt("MainForm.ListColVersionWidth", NLSErr), HorizontalAlignment.Center)
            lvwProducts.Columns.Add(MyNLS.GetNLString("MainForm.ListColTool", NLSErr), MyNLS.GetNLInt("MainForm.ListColToolWidth", NLSErr), HorizontalAlignment.Left)

            If VALRETIALics.Licenses Is Nothing Then 'keine Licenses gefunden
                labLicType.Text = MyNLS.GetNLString("MainForm.LableNoLicenses", NLSErr)          'No Licenses
                labVonBis.Text = ""
                lvwProducts.Items.Clear()
            Else    'Hole Tool zur Lizenzzeile
                ' First pass: one row per licence with a name. The Tag and the ID column hold the
                ' licence index, which is also the tool key used for lookups here and in
                ' btnInfo_Click.
                For i = 0 To VALRETIALics.Licenses.Length - 1
                    With VALRETIALics
                        If .Licenses(i).LicName <> "" Then
                            Try
                                'Lizensiert
                                LicLisiteViewItem = New ListViewItem(.Licenses(i).LicName)
                                LicLisiteViewItem.Tag = VALRETIALics.Licenses(i).LicIndex
                                LicLisiteViewItem.SubItems.Add(.Licenses(i).LicIndex.ToString)

                                ' A licence without a matching tool gets a pink, unchecked row
                                ' with a tool-missing tooltip and no version or file columns.
                                If Not m_Tools.Tools.ContainsKey(.Licenses(i).LicIndex) Then
                                    LicLisiteViewItem.BackColor = Color.LightPink
                                    'Tool nicht gefunden dazu aussagefähigen Infotext in ListViewItem anzeigen ....
                                    LicLisiteViewItem.ToolTipText = MyNLS.GetNLString("MainForm.ToolNotFound", NLSErr)
                                    LicLisiteViewItem.Checked = False

                                Else
                                    LicLisiteViewItem.Text = m_Tools.Tools(.Licenses(i).LicIndex).ToolInfo.GetToolName
                                    LicLisiteViewItem.SubItems.Add(m_Tools.Tools(.Licenses(i).LicIndex).ToolInfo.GetToolSEVersion.ToString)
                                    LicLisiteViewItem.SubItems.Add(m_Tools.Tools(.Licenses(i).LicIndex).AssName)
                                    LicLisiteViewItem.Checked = m_Tools.Tools(.Licenses(i).LicIndex).Enabled

                                    'ToolTip fuellen und Backcolor setzen
                                    Parts = m_Tools.Tools(.Licenses(i).LicIndex).VersionString.Split(CChar(","))
                                    ' VersionString is split on commas, and only with at least two
                                    ' parts are the first two added to the tooltip; for example,
                                    ' "a,b" adds a and b.
                                    LicLisiteViewItem.ToolTipText = m_Tools.Tools(.Licenses(i).LicIndex).ToolInfo.GetToolDescription()
                                    If Parts.Length > 1 Then
                                        LicLisiteViewItem.ToolTipText += vbCrLf & vbCrLf & _
                                                     MyNLS.GetNLString("MainForm.ListTT", NLSErr, Parts(0), Parts(1))

                                    End If
                                        ' The status set by SetToolLicenses or StoreNewLicenses
                                        ' adds one tooltip line; LicenseNotFound adds none here.
                                        Select Case m_Tools.Tools(.Licenses(i).LicIndex).Licensed
                                            Case VALRETIATools_Licenses.LicenseStatus.LicenseOK
                                                LicLisiteViewItem.ToolTipText += vbCrLf & " " & MyNLS.GetNLString("MainForm.LicOK", NLSErr)
                                            Case VALRETIATools_Licenses.LicenseStatus.LicenseInvalid
                                                LicLisiteViewItem.ToolTipText += vbCrLf & " " & MyNLS.GetNLString("MainForm.LicInvalid", NLSErr)
                                            Case VALRETIATools_Licenses.LicenseStatus.LicenseDateFail
                                                LicLisiteViewItem.ToolTipText += vbCrLf & " " & MyNLS.GetNLString("MainForm.LicDate", NLSErr)
                                            Case VALRETIATools_Licenses.LicenseStatus.LicenseNoTool
                                                LicLisiteViewItem.ToolTipText += vbCrLf & " " & MyNLS.GetNLString("MainForm.LicTool", NLSErr)
                                            Case VALRETIATools_Licenses.LicenseStatus.LicenseVersionFail
                                                LicLisiteViewItem.ToolTipText += vbCrLf & " " & MyNLS.GetNLString("MainForm.LicVers", NLSErr)
                                        End Select

                                    ' A tool built for another SE version is shown unchecked with
                                    ' red text, whatever its enabled state.
                                    If m_CurrentSEVersion = m_Tools.Tools(.Licenses(i).LicIndex).ToolInfo.GetToolSEVersion Then
                                        LicLisiteViewItem.Checked = m_Tools.Tools(.Licenses(i).LicIndex).Enabled    'Aktivierungsstatus
                                    Else
                                        LicLisiteViewItem.Checked = False
                                        LicLisiteViewItem.ForeColor = Color.Red
                                    End If

                                    ' Every matched licence row gets the licensed back colour,
                                    ' including red-text rows.
                                    LicLisiteViewItem.BackColor = Color.LightBlue

                                End If

                                lvwProducts.Items.Add(LicLisiteViewItem)
                            Catch ex As System.Exception
                            End Try
                        End If
                    End With
                Next

                ' Licenzen suchen und anzeigen für Tools ohne gefundene Lizenz
                Dim Tool As cToolInfo, i2 As Integer
                ' Second pass: tools still marked LicenseNotFound with an index below 100 are
                ' added unchecked on wheat, with the no-licence tooltip.
                For i2 = 0 To m_Tools.Tools.Count - 1
                    Tool = m_Tools.Tools.Values(i2)
                    With Tool
                        If .Licensed = VALRETIATools_Licenses.LicenseStatus.LicenseNotFound And .ToolIndex < 100 Then
                            Try
                                LicLisiteViewItem = New ListViewItem(.ToolInfo.GetToolName)
                                LicLisiteViewItem.Tag = .ToolInfo.GetToolIndex
                                LicLisiteViewItem.SubItems.Add(.ToolInfo.GetToolIndex.ToString)
                                LicLisiteViewItem.Checked = False
                                LicLisiteViewItem.SubItems.Add(.ToolInfo.GetToolSEVersion.ToString)
                                LicLisiteViewItem.SubItems.Add(.AssName)
                                Parts = .VersionString.Split(CChar(","))
                                LicLisiteViewItem.ToolTipText = .ToolInfo.GetToolDescription
                                If Parts.Length > 1 Then LicLisiteViewItem.ToolTipText += vbCrLf & vbCrLf & _
                                                 MyNLS.GetNLString("MainForm.ListTT", NLSErr, Parts(0), Parts(1))

                                LicLisiteViewItem.ToolTipText += vbCrLf & " " & MyNLS.GetNLString("MainForm.LicNoLicense", NLSErr)

                                ' Gray text marks an unlicensed tool of the current version, and
                                ' lvwProducts_ItemChecked reads this colour to undo checks. Tools
                                ' for another version get red text instead.
                                If m_CurrentSEVersion = .ToolInfo.GetToolSEVersion Then
                                    LicLisiteViewItem.ForeColor = Color.Gray
                                Else
                                    LicLisiteViewItem.ForeColor = Color.Red
                                End If
                                LicLisiteViewItem.BackColor = Color.Wheat
                                lvwProducts.Items.Add(LicLisiteViewItem)

                            Catch ex As System.Exception
                            End Try
                        End If
                    End With
                Next

            End If

            ' Freie Tools (Index 100 bis 200) ohne Lizenz anzeigen
            For FreeToolIndex = 100 To 200
                ' Free tools must use consecutive indices starting at 100, because the scan stops
                ' at the first gap. For example, tools 100, 101 and 103 show only 100 and 101.
                If Not m_Tools.Tools.ContainsKey(FreeToolIndex) Then Exit For
                With m_Tools.Tools(FreeToolIndex)
                    LicLisiteViewItem = New ListViewItem(.ToolInfo.GetToolName)
                    LicLisiteViewItem.Tag = FreeToolIndex
                    LicLisiteViewItem.SubItems.Add("-")
                    LicLisiteViewItem.SubItems.Add(.ToolInfo.GetToolSEVersion.ToString)
                    LicLisiteViewItem.Checked = m_Tools.Tools(FreeToolIndex).Enabled
                    LicLisiteViewItem.BackColor = Color.LightGreen
                    LicLisiteViewItem.ToolTipText = .VersionString
                    LicLisiteViewItem.SubItems.Add(.AssName)
                    ' Free tools for SE version 0 or the current version keep their enabled state;
                    ' others are unchecked with red text.
                    If m_CurrentSEVersion = m_Tools.Tools(FreeToolIndex).ToolInfo.GetToolSEVersion Or m_Tools.Tools(FreeToolIndex).ToolInfo.GetToolSEVersion = 0 Then
                        LicLisiteViewItem.Checked = m_Tools.Tools(FreeToolIndex).Enabled    'Aktivierungsstatus
                    Else
                        LicLisiteViewItem.Checked = False
                        LicLisiteViewItem.ForeColor = Color.Red
                    End If
                    lvwProducts.Items.Add(LicLisiteViewItem)
                End With
            Next

        Else
            ' Error view: checkboxes are turned off and a single column holds the message as one
            ' row.
            lvwProducts.CheckBoxes = False
            lvwProducts.Columns.Clear()
            lvwProducts.Columns.Add("Fehler", 340, HorizontalAlignment.Left)
            LicLisiteViewItem = New ListViewItem(ErrorString)
            lvwProducts.Items.Add(LicLisiteViewItem)
        End If

    End Sub

#End Region

#Region "Language"

    '*********************************************************************************************
    '' Language    :  ...............................................
    '*********************************************************************************************
    ' ausgeben der Sprache orientiert an der Betriebssystemsprache des Anwenders.
    '*********************************************************************************************
    ' ** Registryeintrag liegt unter HKCU\VALRETIA\SE Tools\DefaultCulture
    '********************************************************************************************* 

    '***********************************************************************************************
    '* Funktion : GetLanguage
    '*
    '* Aufgabe  : Ermittelt die Sprache welche verwendet werden soll ggf. auch als Systemstandard im Anwenderkontext 
    '*
    '* Ausgang  
    '*
    '**********************************************************************************************
    Private Function GetLanguage() As String
        Dim LanguageFromBS As String = "",
            LanguageIni As String = "",
            SystemLanguage As String = "",
            TheLanguage As String = "",
            ConfigFile As New ConfigFile

        'Holen Ini
        ConfigFile.InitConfigMode(ConfigFile.ConfigMode.ConfigModeRegistry, "CurrentUser")

        Try
            LanguageIni = ConfigFile.GetConfigString(REG_KEY_TOOLS_BASE, REG_STD_CULTURE, "")
        Catch ex As Exception
        End Try
        ' OS UI culture name, for example "de-DE".
        LanguageFromBS = CultureInfo.CurrentUICulture.Name

        ' The SE language is looked up only when nothing is stored or the stored value differs
        ' from the OS culture. A stored value equal to the OS culture is returned without asking
        ' the install data.
        If LanguageIni = "" Or LanguageIni <> LanguageFromBS Then
            Dim SEICD As SEInstallData = Nothing
            ' Without the SE install data (no SE on this computer) SystemLanguage stays "".
            Try
                SEICD = New SEInstallData()
                ' GetLanguageID gives a culture ID that GetCultureInfo turns into a name; any
                ' failure leaves SystemLanguage empty.
                SystemLanguage = System.Globalization.CultureInfo.GetCultureInfo(SEICD.GetLanguageID).Name
            Catch ex As Exception
            End Try

            ' Released only when it is a COM object, as in GetCurrentSEVersion.
            If Not SEICD Is Nothing Then
                If System.Runtime.InteropServices.Marshal.IsComObject(SEICD) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(SEICD)
            End If
        End If

        ' Three outcomes: nothing stored and no SE language gives the OS culture; nothing stored
        ' but an SE language found gives the SE language, which is also stored; otherwise the
        ' stored language is used.
        If LanguageIni = "" And SystemLanguage = "" Then 'Start mit BS Language -> Language wurde in Registry eingetragen

            TheLanguage = LanguageFromBS

        ElseIf LanguageIni = "" And SystemLanguage <> "" Then ' ISO Language gefunden

            ConfigFile.SetConfigString(REG_KEY_TOOLS_BASE, REG_STD_CULTURE, SystemLanguage)
            TheLanguage = SystemLanguage

        Else 'Sonderfall SystemLanguage nicht gefunden

            ' A stored language is used, whether or not it equals the SE language.
            TheLanguage = LanguageIni
        End If

        ConfigFile = Nothing
        GetLanguage = TheLanguage

    End Function

    ''' <summary>
    ''' Writes the culture name for the current user under the tools key. A failed write is
    ''' swallowed, so the form keeps working with the language already set on MyNLS.
    ''' </summary>
    Private Sub SetLanguage(ByVal NewLanguage As String)
        Dim ConfigFile As New ConfigFile

        ConfigFile.InitConfigMode(ConfigFile.ConfigMode.ConfigModeRegistry, "CurrentUser")
        Try
            ConfigFile.SetConfigString(REG_KEY_TOOLS_BASE, REG_STD_CULTURE, NewLanguage)
        Catch ex As Exception
        End Try
    End Sub

#End Region

End Class
