<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ModelsAndDrafts
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ModelsAndDrafts))
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.StatusInfo = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ProcessProgress = New System.Windows.Forms.ToolStripProgressBar()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ListMenuAllOn = New System.Windows.Forms.ToolStripMenuItem()
        Me.ListMenuAllDftOn = New System.Windows.Forms.ToolStripMenuItem()
        Me.ListMenuAllOff = New System.Windows.Forms.ToolStripMenuItem()
        Me.ListMenuToggle = New System.Windows.Forms.ToolStripMenuItem()
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.TSBOpenDraft = New System.Windows.Forms.ToolStripButton()
        Me.TSBLoadDraft = New System.Windows.Forms.ToolStripButton()
        Me.TSBShowMarked = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.TSLabelFilter = New System.Windows.Forms.ToolStripLabel()
        Me.TSSBFilter = New System.Windows.Forms.ToolStripSplitButton()
        Me.F1ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.F2ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.TSLabelLevels = New System.Windows.Forms.ToolStripLabel()
        Me.TSComboLevels = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.TSBReread = New System.Windows.Forms.ToolStripButton()
        Me.StatusStrip1.SuspendLayout()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StatusInfo, Me.ProcessProgress})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 301)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(491, 22)
        Me.StatusStrip1.TabIndex = 1
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'StatusInfo
        '
        Me.StatusInfo.AutoSize = False
        Me.StatusInfo.Name = "StatusInfo"
        Me.StatusInfo.Size = New System.Drawing.Size(121, 17)
        Me.StatusInfo.Text = "ToolStripStatusLabel1"
        Me.StatusInfo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ProcessProgress
        '
        Me.ProcessProgress.Name = "ProcessProgress"
        Me.ProcessProgress.Size = New System.Drawing.Size(100, 16)
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ListMenuAllOn, Me.ListMenuAllDftOn, Me.ListMenuAllOff, Me.ListMenuToggle})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(235, 92)
        '
        'ListMenuAllOn
        '
        Me.ListMenuAllOn.Name = "ListMenuAllOn"
        Me.ListMenuAllOn.Size = New System.Drawing.Size(234, 22)
        Me.ListMenuAllOn.Text = "Alle auswählen"
        '
        'ListMenuAllDftOn
        '
        Me.ListMenuAllDftOn.Name = "ListMenuAllDftOn"
        Me.ListMenuAllDftOn.Size = New System.Drawing.Size(234, 22)
        Me.ListMenuAllDftOn.Text = "Alle mit Zeichnung auswählen"
        '
        'ListMenuAllOff
        '
        Me.ListMenuAllOff.Name = "ListMenuAllOff"
        Me.ListMenuAllOff.Size = New System.Drawing.Size(234, 22)
        Me.ListMenuAllOff.Text = "Alle abwählen"
        '
        'ListMenuToggle
        '
        Me.ListMenuToggle.Name = "ListMenuToggle"
        Me.ListMenuToggle.Size = New System.Drawing.Size(234, 22)
        Me.ListMenuToggle.Text = "Auswahl umkehren"
        '
        'ListView1
        '
        Me.ListView1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ListView1.CheckBoxes = True
        Me.ListView1.FullRowSelect = True
        Me.ListView1.GridLines = True
        Me.ListView1.Location = New System.Drawing.Point(0, 42)
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(491, 256)
        Me.ListView1.TabIndex = 6
        Me.ListView1.UseCompatibleStateImageBehavior = False
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "Open.bmp")
        Me.ImageList1.Images.SetKeyName(1, "Laden.bmp")
        Me.ImageList1.Images.SetKeyName(2, "filter.bmp")
        Me.ImageList1.Images.SetKeyName(3, "Einblenden.bmp")
        Me.ImageList1.Images.SetKeyName(4, "Refresh.png")
        '
        'ToolStrip1
        '
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSBOpenDraft, Me.TSBLoadDraft, Me.TSBShowMarked, Me.ToolStripSeparator1, Me.TSLabelFilter, Me.TSSBFilter, Me.ToolStripSeparator2, Me.TSLabelLevels, Me.TSComboLevels, Me.ToolStripSeparator3, Me.TSBReread})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(491, 39)
        Me.ToolStrip1.TabIndex = 14
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'TSBOpenDraft
        '
        Me.TSBOpenDraft.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSBOpenDraft.Image = CType(resources.GetObject("TSBOpenDraft.Image"), System.Drawing.Image)
        Me.TSBOpenDraft.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSBOpenDraft.Name = "TSBOpenDraft"
        Me.TSBOpenDraft.Size = New System.Drawing.Size(36, 36)
        Me.TSBOpenDraft.Text = "TSBOpenDraft"
        '
        'TSBLoadDraft
        '
        Me.TSBLoadDraft.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSBLoadDraft.Image = CType(resources.GetObject("TSBLoadDraft.Image"), System.Drawing.Image)
        Me.TSBLoadDraft.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSBLoadDraft.Name = "TSBLoadDraft"
        Me.TSBLoadDraft.Size = New System.Drawing.Size(36, 36)
        Me.TSBLoadDraft.Text = "TSBLoadDraft"
        '
        'TSBShowMarked
        '
        Me.TSBShowMarked.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSBShowMarked.Image = CType(resources.GetObject("TSBShowMarked.Image"), System.Drawing.Image)
        Me.TSBShowMarked.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSBShowMarked.Name = "TSBShowMarked"
        Me.TSBShowMarked.Size = New System.Drawing.Size(36, 36)
        Me.TSBShowMarked.Text = "TSBShowMarked"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 39)
        '
        'TSLabelFilter
        '
        Me.TSLabelFilter.Name = "TSLabelFilter"
        Me.TSLabelFilter.Size = New System.Drawing.Size(33, 36)
        Me.TSLabelFilter.Text = "Filter"
        '
        'TSSBFilter
        '
        Me.TSSBFilter.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.F1ToolStripMenuItem, Me.F2ToolStripMenuItem})
        Me.TSSBFilter.Image = CType(resources.GetObject("TSSBFilter.Image"), System.Drawing.Image)
        Me.TSSBFilter.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSSBFilter.Name = "TSSBFilter"
        Me.TSSBFilter.Size = New System.Drawing.Size(75, 36)
        Me.TSSBFilter.Text = "Aus"
        '
        'F1ToolStripMenuItem
        '
        Me.F1ToolStripMenuItem.BackColor = System.Drawing.SystemColors.ControlDark
        Me.F1ToolStripMenuItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.F1ToolStripMenuItem.Name = "F1ToolStripMenuItem"
        Me.F1ToolStripMenuItem.Size = New System.Drawing.Size(91, 22)
        Me.F1ToolStripMenuItem.Text = "F1x"
        '
        'F2ToolStripMenuItem
        '
        Me.F2ToolStripMenuItem.Name = "F2ToolStripMenuItem"
        Me.F2ToolStripMenuItem.Size = New System.Drawing.Size(91, 22)
        Me.F2ToolStripMenuItem.Text = "F2"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 39)
        '
        'TSLabelLevels
        '
        Me.TSLabelLevels.Name = "TSLabelLevels"
        Me.TSLabelLevels.Size = New System.Drawing.Size(46, 36)
        Me.TSLabelLevels.Text = "Ebenen"
        '
        'TSComboLevels
        '
        Me.TSComboLevels.Name = "TSComboLevels"
        Me.TSComboLevels.Size = New System.Drawing.Size(75, 39)
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 39)
        '
        'TSBReread
        '
        Me.TSBReread.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSBReread.Image = CType(resources.GetObject("TSBReread.Image"), System.Drawing.Image)
        Me.TSBReread.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSBReread.Name = "TSBReread"
        Me.TSBReread.Size = New System.Drawing.Size(36, 36)
        Me.TSBReread.Text = "TSBReread"
        '
        'ModelsAndDrafts
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(491, 323)
        Me.ContextMenuStrip = Me.ContextMenuStrip1
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.ListView1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ModelsAndDrafts"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Dialog1"
        Me.TopMost = True
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents StatusInfo As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ProcessProgress As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ListMenuAllOn As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ListMenuAllOff As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ListMenuToggle As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ListMenuAllDftOn As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents TSBOpenDraft As System.Windows.Forms.ToolStripButton
    Friend WithEvents TSBLoadDraft As System.Windows.Forms.ToolStripButton
    Friend WithEvents TSBShowMarked As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TSLabelFilter As System.Windows.Forms.ToolStripLabel
    Friend WithEvents TSSBFilter As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TSLabelLevels As System.Windows.Forms.ToolStripLabel
    Friend WithEvents TSComboLevels As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TSBReread As System.Windows.Forms.ToolStripButton
    Friend WithEvents F1ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents F2ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

End Class
