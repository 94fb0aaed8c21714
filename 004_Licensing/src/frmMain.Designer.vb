<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
    Inherits System.Windows.Forms.Form


    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.gboxReadLicense = New System.Windows.Forms.GroupBox()
        Me.txtInputFile = New System.Windows.Forms.TextBox()
        Me.btnOpenFile = New System.Windows.Forms.Button()
        Me.OpenFileDialog = New System.Windows.Forms.OpenFileDialog()
        Me.btnAbbrechen = New System.Windows.Forms.Button()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.gboxLicenses = New System.Windows.Forms.GroupBox()
        Me.TextBoxNoLicense = New System.Windows.Forms.TextBox()
        Me.TextBoxError = New System.Windows.Forms.TextBox()
        Me.TextBoxFree = New System.Windows.Forms.TextBox()
        Me.TextBoxLicense = New System.Windows.Forms.TextBox()
        Me.lvwProducts = New System.Windows.Forms.ListView()
        Me.labVersion = New System.Windows.Forms.Label()
        Me.labVonBis = New System.Windows.Forms.Label()
        Me.labLicType = New System.Windows.Forms.Label()
        Me.labInstalledSEVersion = New System.Windows.Forms.Label()
        Me.btnReread = New System.Windows.Forms.Button()
        Me.btnInfo = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.XyzToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.gboxReadLicense.SuspendLayout
        Me.gboxLicenses.SuspendLayout
        Me.MenuStrip1.SuspendLayout
        Me.SuspendLayout
        '
        'gboxReadLicense
        '
        Me.gboxReadLicense.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top  _
            Or System.Windows.Forms.AnchorStyles.Left)  _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.gboxReadLicense.Controls.Add(Me.txtInputFile)
        Me.gboxReadLicense.Controls.Add(Me.btnOpenFile)
        Me.gboxReadLicense.Location = New System.Drawing.Point(12, 62)
        Me.gboxReadLicense.Name = "gboxReadLicense"
        Me.gboxReadLicense.Size = New System.Drawing.Size(508, 48)
        Me.gboxReadLicense.TabIndex = 0
        Me.gboxReadLicense.TabStop = false
        Me.gboxReadLicense.Text = "Lizenzdatei Lesen"
        '
        'txtInputFile
        '
        Me.txtInputFile.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top  _
            Or System.Windows.Forms.AnchorStyles.Left)  _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.txtInputFile.Location = New System.Drawing.Point(6, 19)
        Me.txtInputFile.Name = "txtInputFile"
        Me.txtInputFile.ReadOnly = true
        Me.txtInputFile.Size = New System.Drawing.Size(465, 20)
        Me.txtInputFile.TabIndex = 0
        '
        'btnOpenFile
        '
        Me.btnOpenFile.Anchor = CType((System.Windows.Forms.AnchorStyles.Top  _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.btnOpenFile.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.btnOpenFile.Location = New System.Drawing.Point(470, 17)
        Me.btnOpenFile.Name = "btnOpenFile"
        Me.btnOpenFile.Size = New System.Drawing.Size(32, 23)
        Me.btnOpenFile.TabIndex = 0
        Me.btnOpenFile.Text = "..."
        Me.btnOpenFile.UseVisualStyleBackColor = true
        '
        'OpenFileDialog
        '
        Me.OpenFileDialog.FileName = "OpenFileDialog"
        Me.OpenFileDialog.Filter = "lic Dateien|*.lic"
        Me.OpenFileDialog.Title = "Lizenzierung für SE_Tools"
        '
        'btnAbbrechen
        '
        Me.btnAbbrechen.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom  _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.btnAbbrechen.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnAbbrechen.Location = New System.Drawing.Point(444, 494)
        Me.btnAbbrechen.Name = "btnAbbrechen"
        Me.btnAbbrechen.Size = New System.Drawing.Size(76, 23)
        Me.btnAbbrechen.TabIndex = 4
        Me.btnAbbrechen.Text = "Abbrechen"
        Me.btnAbbrechen.UseVisualStyleBackColor = true
        '
        'btnSave
        '
        Me.btnSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom  _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.btnSave.Enabled = false
        Me.btnSave.Location = New System.Drawing.Point(350, 494)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(88, 23)
        Me.btnSave.TabIndex = 3
        Me.btnSave.Text = "Speichern"
        Me.btnSave.UseVisualStyleBackColor = true
        '
        'gboxLicenses
        '
        Me.gboxLicenses.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top  _
            Or System.Windows.Forms.AnchorStyles.Bottom)  _
            Or System.Windows.Forms.AnchorStyles.Left)  _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.gboxLicenses.Controls.Add(Me.TextBoxNoLicense)
        Me.gboxLicenses.Controls.Add(Me.TextBoxError)
        Me.gboxLicenses.Controls.Add(Me.TextBoxFree)
        Me.gboxLicenses.Controls.Add(Me.TextBoxLicense)
        Me.gboxLicenses.Controls.Add(Me.lvwProducts)
        Me.gboxLicenses.Controls.Add(Me.labVersion)
        Me.gboxLicenses.Controls.Add(Me.labVonBis)
        Me.gboxLicenses.Controls.Add(Me.labLicType)
        Me.gboxLicenses.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.gboxLicenses.Location = New System.Drawing.Point(12, 116)
        Me.gboxLicenses.Name = "gboxLicenses"
        Me.gboxLicenses.Size = New System.Drawing.Size(511, 372)
        Me.gboxLicenses.TabIndex = 3
        Me.gboxLicenses.TabStop = false
        Me.gboxLicenses.Text = "Vorhandene Lizenzen"
        '
        'TextBoxNoLicense
        '
        Me.TextBoxNoLicense.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom  _
            Or System.Windows.Forms.AnchorStyles.Left),System.Windows.Forms.AnchorStyles)
        Me.TextBoxNoLicense.BackColor = System.Drawing.SystemColors.Desktop
        Me.TextBoxNoLicense.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBoxNoLicense.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.TextBoxNoLicense.Location = New System.Drawing.Point(139, 349)
        Me.TextBoxNoLicense.Margin = New System.Windows.Forms.Padding(5)
        Me.TextBoxNoLicense.Name = "TextBoxNoLicense"
        Me.TextBoxNoLicense.ReadOnly = true
        Me.TextBoxNoLicense.ShortcutsEnabled = false
        Me.TextBoxNoLicense.Size = New System.Drawing.Size(119, 15)
        Me.TextBoxNoLicense.TabIndex = 26
        Me.TextBoxNoLicense.TabStop = false
        Me.TextBoxNoLicense.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.TextBoxNoLicense.WordWrap = false
        '
        'TextBoxError
        '
        Me.TextBoxError.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom  _
            Or System.Windows.Forms.AnchorStyles.Left),System.Windows.Forms.AnchorStyles)
        Me.TextBoxError.BackColor = System.Drawing.SystemColors.Desktop
        Me.TextBoxError.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBoxError.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.TextBoxError.Location = New System.Drawing.Point(378, 349)
        Me.TextBoxError.Margin = New System.Windows.Forms.Padding(5)
        Me.TextBoxError.Name = "TextBoxError"
        Me.TextBoxError.ReadOnly = true
        Me.TextBoxError.ShortcutsEnabled = false
        Me.TextBoxError.Size = New System.Drawing.Size(124, 15)
        Me.TextBoxError.TabIndex = 25
        Me.TextBoxError.TabStop = false
        Me.TextBoxError.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.TextBoxError.WordWrap = false
        '
        'TextBoxFree
        '
        Me.TextBoxFree.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom  _
            Or System.Windows.Forms.AnchorStyles.Left),System.Windows.Forms.AnchorStyles)
        Me.TextBoxFree.BackColor = System.Drawing.SystemColors.Desktop
        Me.TextBoxFree.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBoxFree.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.TextBoxFree.Location = New System.Drawing.Point(268, 349)
        Me.TextBoxFree.Margin = New System.Windows.Forms.Padding(5)
        Me.TextBoxFree.Name = "TextBoxFree"
        Me.TextBoxFree.ReadOnly = true
        Me.TextBoxFree.ShortcutsEnabled = false
        Me.TextBoxFree.Size = New System.Drawing.Size(100, 15)
        Me.TextBoxFree.TabIndex = 24
        Me.TextBoxFree.TabStop = false
        Me.TextBoxFree.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.TextBoxFree.WordWrap = false
        '
        'TextBoxLicense
        '
        Me.TextBoxLicense.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom  _
            Or System.Windows.Forms.AnchorStyles.Left),System.Windows.Forms.AnchorStyles)
        Me.TextBoxLicense.BackColor = System.Drawing.SystemColors.Desktop
        Me.TextBoxLicense.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBoxLicense.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.TextBoxLicense.Location = New System.Drawing.Point(6, 349)
        Me.TextBoxLicense.Name = "TextBoxLicense"
        Me.TextBoxLicense.ReadOnly = true
        Me.TextBoxLicense.ShortcutsEnabled = false
        Me.TextBoxLicense.Size = New System.Drawing.Size(125, 15)
        Me.TextBoxLicense.TabIndex = 0
        Me.TextBoxLicense.TabStop = false
        Me.TextBoxLicense.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.TextBoxLicense.WordWrap = false
        '
        'lvwProducts
        '
        Me.lvwProducts.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top  _
            Or System.Windows.Forms.AnchorStyles.Bottom)  _
            Or System.Windows.Forms.AnchorStyles.Left)  _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.lvwProducts.BackColor = System.Drawing.SystemColors.Control
        Me.lvwProducts.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lvwProducts.HideSelection = false
        Me.lvwProducts.Location = New System.Drawing.Point(9, 86)
        Me.lvwProducts.MultiSelect = false
        Me.lvwProducts.Name = "lvwProducts"
        Me.lvwProducts.ShowItemToolTips = true
        Me.lvwProducts.Size = New System.Drawing.Size(496, 257)
        Me.lvwProducts.TabIndex = 5
        Me.lvwProducts.TabStop = false
        Me.lvwProducts.UseCompatibleStateImageBehavior = false
        Me.lvwProducts.View = System.Windows.Forms.View.Details
        '
        'labVersion
        '
        Me.labVersion.AutoSize = true
        Me.labVersion.Location = New System.Drawing.Point(6, 28)
        Me.labVersion.Name = "labVersion"
        Me.labVersion.Size = New System.Drawing.Size(63, 16)
        Me.labVersion.TabIndex = 21
        Me.labVersion.Text = "Version : "
        '
        'labVonBis
        '
        Me.labVonBis.AutoSize = true
        Me.labVonBis.Location = New System.Drawing.Point(145, 54)
        Me.labVonBis.Name = "labVonBis"
        Me.labVonBis.Size = New System.Drawing.Size(39, 16)
        Me.labVonBis.TabIndex = 2
        Me.labVonBis.Text = "von : "
        '
        'labLicType
        '
        Me.labLicType.AutoSize = true
        Me.labLicType.Location = New System.Drawing.Point(6, 54)
        Me.labLicType.Name = "labLicType"
        Me.labLicType.Size = New System.Drawing.Size(91, 16)
        Me.labLicType.TabIndex = 0
        Me.labLicType.Text = "License Typ : "
        '
        'labInstalledSEVersion
        '
        Me.labInstalledSEVersion.AutoSize = true
        Me.labInstalledSEVersion.Location = New System.Drawing.Point(9, 36)
        Me.labInstalledSEVersion.Name = "labInstalledSEVersion"
        Me.labInstalledSEVersion.Size = New System.Drawing.Size(39, 13)
        Me.labInstalledSEVersion.TabIndex = 4
        Me.labInstalledSEVersion.Text = "Label2"
        '
        'btnReread
        '
        Me.btnReread.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom  _
            Or System.Windows.Forms.AnchorStyles.Left),System.Windows.Forms.AnchorStyles)
        Me.btnReread.Location = New System.Drawing.Point(12, 494)
        Me.btnReread.Name = "btnReread"
        Me.btnReread.Size = New System.Drawing.Size(181, 23)
        Me.btnReread.TabIndex = 2
        Me.btnReread.Text = "Reread"
        Me.btnReread.UseVisualStyleBackColor = true
        '
        'btnInfo
        '
        Me.btnInfo.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom  _
            Or System.Windows.Forms.AnchorStyles.Left),System.Windows.Forms.AnchorStyles)
        Me.btnInfo.Location = New System.Drawing.Point(199, 494)
        Me.btnInfo.Name = "btnInfo"
        Me.btnInfo.Size = New System.Drawing.Size(90, 23)
        Me.btnInfo.TabIndex = 6
        Me.btnInfo.TabStop = false
        Me.btnInfo.Text = "info"
        Me.btnInfo.UseVisualStyleBackColor = true
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem1})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(532, 24)
        Me.MenuStrip1.TabIndex = 7
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.XyzToolStripMenuItem})
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(68, 20)
        Me.ToolStripMenuItem1.Text = "LangMenu"
        '
        'XyzToolStripMenuItem
        '
        Me.XyzToolStripMenuItem.Name = "XyzToolStripMenuItem"
        Me.XyzToolStripMenuItem.Size = New System.Drawing.Size(102, 22)
        Me.XyzToolStripMenuItem.Text = "xyz"
        '
        'frmMain
        '
        Me.AcceptButton = Me.btnSave
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnAbbrechen
        Me.ClientSize = New System.Drawing.Size(532, 529)
        Me.Controls.Add(Me.btnInfo)
        Me.Controls.Add(Me.btnReread)
        Me.Controls.Add(Me.labInstalledSEVersion)
        Me.Controls.Add(Me.gboxLicenses)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.btnAbbrechen)
        Me.Controls.Add(Me.gboxReadLicense)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"),System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MinimumSize = New System.Drawing.Size(500, 500)
        Me.Name = "frmMain"
        Me.Text = "Form1"
        Me.gboxReadLicense.ResumeLayout(false)
        Me.gboxReadLicense.PerformLayout
        Me.gboxLicenses.ResumeLayout(false)
        Me.gboxLicenses.PerformLayout
        Me.MenuStrip1.ResumeLayout(false)
        Me.MenuStrip1.PerformLayout
        Me.ResumeLayout(false)
        Me.PerformLayout

End Sub
    Friend WithEvents gboxReadLicense As System.Windows.Forms.GroupBox
    Friend WithEvents btnOpenFile As System.Windows.Forms.Button
    Friend WithEvents txtInputFile As System.Windows.Forms.TextBox
    Protected WithEvents OpenFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents btnAbbrechen As System.Windows.Forms.Button
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents gboxLicenses As System.Windows.Forms.GroupBox
    Friend WithEvents labLicType As System.Windows.Forms.Label
    Friend WithEvents labVonBis As System.Windows.Forms.Label
    Friend WithEvents labVersion As System.Windows.Forms.Label
    Friend WithEvents lvwProducts As System.Windows.Forms.ListView
    Friend WithEvents labInstalledSEVersion As System.Windows.Forms.Label
    Friend WithEvents btnReread As System.Windows.Forms.Button
    Friend WithEvents btnInfo As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents TextBoxError As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxFree As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxLicense As System.Windows.Forms.TextBox
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents XyzToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TextBoxNoLicense As System.Windows.Forms.TextBox

End Class
