<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(Disposing)
    End Sub
    Public WithEvents ImageListButtons As System.Windows.Forms.ImageList
    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.ImageListButtons = New System.Windows.Forms.ImageList(Me.components)
        Me.ButtonLayoutPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.Button000 = New System.Windows.Forms.Button()
        Me.Button001 = New System.Windows.Forms.Button()
        Me.Button010 = New System.Windows.Forms.Button()
        Me.Button011 = New System.Windows.Forms.Button()
        Me.Button020 = New System.Windows.Forms.Button()
        Me.Button021 = New System.Windows.Forms.Button()
        Me.Button022 = New System.Windows.Forms.Button()
        Me.Button030 = New System.Windows.Forms.Button()
        Me.Button031 = New System.Windows.Forms.Button()
        Me.Button040 = New System.Windows.Forms.Button()
        Me.Button041 = New System.Windows.Forms.Button()
        Me.Button042 = New System.Windows.Forms.Button()
        Me.Button050 = New System.Windows.Forms.Button()
        Me.Button051 = New System.Windows.Forms.Button()
        Me.Button052 = New System.Windows.Forms.Button()
        Me.Button060 = New System.Windows.Forms.Button()
        Me.Button061 = New System.Windows.Forms.Button()
        Me.Button062 = New System.Windows.Forms.Button()
        Me.Button070 = New System.Windows.Forms.Button()
        Me.Button071 = New System.Windows.Forms.Button()
        Me.Button072 = New System.Windows.Forms.Button()
        Me.Button080 = New System.Windows.Forms.Button()
        Me.Button090 = New System.Windows.Forms.Button()
        Me.Button081 = New System.Windows.Forms.Button()
        Me.Button082 = New System.Windows.Forms.Button()
        Me.Button091 = New System.Windows.Forms.Button()
        Me.Button092 = New System.Windows.Forms.Button()
        Me.Button102 = New System.Windows.Forms.Button()
        Me.Button101 = New System.Windows.Forms.Button()
        Me.Button100 = New System.Windows.Forms.Button()
        Me.Button110 = New System.Windows.Forms.Button()
        Me.Button111 = New System.Windows.Forms.Button()
        Me.Button120 = New System.Windows.Forms.Button()
        Me.Button121 = New System.Windows.Forms.Button()
        Me.Button122 = New System.Windows.Forms.Button()
        Me.Button130 = New System.Windows.Forms.Button()
        Me.Button131 = New System.Windows.Forms.Button()
        Me.Button132 = New System.Windows.Forms.Button()
        Me.Button140 = New System.Windows.Forms.Button()
        Me.Button141 = New System.Windows.Forms.Button()
        Me.Button002 = New System.Windows.Forms.Button()
        Me.Button003 = New System.Windows.Forms.Button()
        Me.Button063 = New System.Windows.Forms.Button()
        Me.Button073 = New System.Windows.Forms.Button()
        Me.Button083 = New System.Windows.Forms.Button()
        Me.Button093 = New System.Windows.Forms.Button()
        Me.Button113 = New System.Windows.Forms.Button()
        Me.Button133 = New System.Windows.Forms.Button()
        Me.Button103 = New System.Windows.Forms.Button()
        Me.Button143 = New System.Windows.Forms.Button()
        Me.Button142 = New System.Windows.Forms.Button()
        Me.DropDwnToleranceDisplay = New System.Windows.Forms.ComboBox()
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.WindowFloat = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ImagesPin = New System.Windows.Forms.ImageList(Me.components)
        Me.ButtonLayoutPanel.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ImageListButtons
        '
        Me.ImageListButtons.ImageStream = CType(resources.GetObject("ImageListButtons.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListButtons.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageListButtons.Images.SetKeyName(0, "")
        Me.ImageListButtons.Images.SetKeyName(1, "")
        Me.ImageListButtons.Images.SetKeyName(2, "")
        Me.ImageListButtons.Images.SetKeyName(3, "")
        Me.ImageListButtons.Images.SetKeyName(4, "")
        Me.ImageListButtons.Images.SetKeyName(5, "")
        Me.ImageListButtons.Images.SetKeyName(6, "")
        Me.ImageListButtons.Images.SetKeyName(7, "")
        Me.ImageListButtons.Images.SetKeyName(8, "")
        Me.ImageListButtons.Images.SetKeyName(9, "")
        Me.ImageListButtons.Images.SetKeyName(10, "")
        Me.ImageListButtons.Images.SetKeyName(11, "")
        Me.ImageListButtons.Images.SetKeyName(12, "")
        Me.ImageListButtons.Images.SetKeyName(13, "")
        Me.ImageListButtons.Images.SetKeyName(14, "")
        Me.ImageListButtons.Images.SetKeyName(15, "")
        Me.ImageListButtons.Images.SetKeyName(16, "")
        Me.ImageListButtons.Images.SetKeyName(17, "")
        Me.ImageListButtons.Images.SetKeyName(18, "")
        Me.ImageListButtons.Images.SetKeyName(19, "")
        Me.ImageListButtons.Images.SetKeyName(20, "")
        Me.ImageListButtons.Images.SetKeyName(21, "")
        Me.ImageListButtons.Images.SetKeyName(22, "")
        Me.ImageListButtons.Images.SetKeyName(23, "")
        Me.ImageListButtons.Images.SetKeyName(24, "")
        Me.ImageListButtons.Images.SetKeyName(25, "")
        Me.ImageListButtons.Images.SetKeyName(26, "")
        Me.ImageListButtons.Images.SetKeyName(27, "")
        Me.ImageListButtons.Images.SetKeyName(28, "")
        Me.ImageListButtons.Images.SetKeyName(29, "")
        Me.ImageListButtons.Images.SetKeyName(30, "")
        Me.ImageListButtons.Images.SetKeyName(31, "")
        Me.ImageListButtons.Images.SetKeyName(32, "")
        Me.ImageListButtons.Images.SetKeyName(33, "")
        Me.ImageListButtons.Images.SetKeyName(34, "")
        Me.ImageListButtons.Images.SetKeyName(35, "")
        Me.ImageListButtons.Images.SetKeyName(36, "")
        Me.ImageListButtons.Images.SetKeyName(37, "")
        Me.ImageListButtons.Images.SetKeyName(38, "")
        Me.ImageListButtons.Images.SetKeyName(39, "")
        Me.ImageListButtons.Images.SetKeyName(40, "")
        Me.ImageListButtons.Images.SetKeyName(41, "")
        Me.ImageListButtons.Images.SetKeyName(42, "")
        Me.ImageListButtons.Images.SetKeyName(43, "")
        Me.ImageListButtons.Images.SetKeyName(44, "")
        Me.ImageListButtons.Images.SetKeyName(45, "")
        Me.ImageListButtons.Images.SetKeyName(46, "")
        Me.ImageListButtons.Images.SetKeyName(47, "")
        Me.ImageListButtons.Images.SetKeyName(48, "")
        Me.ImageListButtons.Images.SetKeyName(49, "")
        Me.ImageListButtons.Images.SetKeyName(50, "")
        Me.ImageListButtons.Images.SetKeyName(51, "")
        Me.ImageListButtons.Images.SetKeyName(52, "")
        Me.ImageListButtons.Images.SetKeyName(53, "")
        Me.ImageListButtons.Images.SetKeyName(54, "Bohrungslegende")
        Me.ImageListButtons.Images.SetKeyName(55, "Bohrung/Welle")
        '
        'ButtonLayoutPanel
        '
        Me.ButtonLayoutPanel.ColumnCount = 4
        Me.ButtonLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 50.0!))
        Me.ButtonLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.ButtonLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 33.0!))
        Me.ButtonLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 61.0!))
        Me.ButtonLayoutPanel.Controls.Add(Me.Button000, 0, 0)
        Me.ButtonLayoutPanel.Controls.Add(Me.Button001, 1, 0)
        Me.ButtonLayoutPanel.Controls.Add(Me.Button010, 0, 1)
        Me.ButtonLayoutPanel.Controls.Add(Me.Button011, 1, 1)
        Me.ButtonLayoutPanel.Controls.Add(Me.Button020, 0, 2)
        Me.ButtonLayoutPanel.Controls.Add(Me.Button021, 1, 2)
        Me.ButtonLayoutPanel.Controls.Add(Me.Button022, 2, 2)
        Me.ButtonLayoutPanel.Controls.Add(Me.Button030, 0, 3)
        Me.ButtonLayoutPanel.Controls.Add(Me.Button031, 1, 3)
        Me.ButtonLayoutPanel.Controls.Add(Me.Button040, 0, 4)
        Me.ButtonLayoutPanel.Controls.Add(Me.Button041, 1, 4)
        Me.ButtonLayoutPanel.Controls.Add(Me.Button042, 2, 4)
        Me.ButtonLayoutPanel.Controls.Add(Me.Button050, 0, 5)
        Me.ButtonLayoutPanel.Controls.Add(Me.Button051, 1, 5)
        Me.ButtonLayoutPanel.Controls.Add(Me.Button052, 2, 5)
        Me.ButtonLayoutPanel.Controls.Add(Me.Button060, 0, 6)
        Me.ButtonLayoutPanel.Controls.Add(Me.Button061, 1, 6)
        Me.ButtonLayoutPanel.Controls.Add(Me.Button062, 2, 6)
        Me.ButtonLayoutPanel.Controls.Add(Me.Button070, 0, 7)
        Me.ButtonLayoutPanel.Controls.Add(Me.Button071, 1, 7)
        Me.ButtonLayoutPanel.Controls.Add(Me.Button072, 2, 7)
        Me.ButtonLayoutPanel.Controls.Add(Me.Button080, 0, 8)
        Me.ButtonLayoutPanel.Controls.Add(Me.Button090, 0, 9)
        Me.ButtonLayoutPanel.Controls.Add(Me.Button081, 1, 8)
        Me.ButtonLayoutPanel.Controls.Add(Me.Button082, 2, 8)
        Me.ButtonLayoutPanel.Controls.Add(Me.Button091, 1, 9)
        Me.ButtonLayoutPanel.Controls.Add(Me.Button092, 2, 9)
        Me.ButtonLayoutPanel.Controls.Add(Me.Button102, 2, 10)
        Me.ButtonLayoutPanel.Controls.Add(Me.Button101, 1, 10)
        Me.ButtonLayoutPanel.Controls.Add(Me.Button100, 0, 10)
        Me.ButtonLayoutPanel.Controls.Add(Me.Button110, 0, 11)
        Me.ButtonLayoutPanel.Controls.Add(Me.Button111, 1, 11)
        Me.ButtonLayoutPanel.Controls.Add(Me.Button120, 0, 12)
        Me.ButtonLayoutPanel.Controls.Add(Me.Button121, 1, 12)
        Me.ButtonLayoutPanel.Controls.Add(Me.Button122, 2, 12)
        Me.ButtonLayoutPanel.Controls.Add(Me.Button130, 0, 13)
        Me.ButtonLayoutPanel.Controls.Add(Me.Button131, 1, 13)
        Me.ButtonLayoutPanel.Controls.Add(Me.Button132, 2, 13)
        Me.ButtonLayoutPanel.Controls.Add(Me.Button140, 0, 14)
        Me.ButtonLayoutPanel.Controls.Add(Me.Button141, 1, 14)
        Me.ButtonLayoutPanel.Controls.Add(Me.Button002, 2, 0)
        Me.ButtonLayoutPanel.Controls.Add(Me.Button003, 3, 0)
        Me.ButtonLayoutPanel.Controls.Add(Me.Button063, 3, 6)
        Me.ButtonLayoutPanel.Controls.Add(Me.Button073, 3, 7)
        Me.ButtonLayoutPanel.Controls.Add(Me.Button083, 3, 8)
        Me.ButtonLayoutPanel.Controls.Add(Me.Button093, 3, 9)
        Me.ButtonLayoutPanel.Controls.Add(Me.Button113, 3, 11)
        Me.ButtonLayoutPanel.Controls.Add(Me.Button133, 3, 13)
        Me.ButtonLayoutPanel.Controls.Add(Me.Button103, 3, 10)
        Me.ButtonLayoutPanel.Controls.Add(Me.Button143, 3, 14)
        Me.ButtonLayoutPanel.Controls.Add(Me.Button142, 2, 14)
        Me.ButtonLayoutPanel.GrowStyle = System.Windows.Forms.TableLayoutPanelGrowStyle.FixedSize
        Me.ButtonLayoutPanel.Location = New System.Drawing.Point(0, 35)
        Me.ButtonLayoutPanel.Name = "ButtonLayoutPanel"
        Me.ButtonLayoutPanel.RowCount = 15
        Me.ButtonLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.ButtonLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.ButtonLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.ButtonLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.ButtonLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.ButtonLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.ButtonLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.ButtonLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.ButtonLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.ButtonLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.ButtonLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.ButtonLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.ButtonLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.ButtonLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.ButtonLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.ButtonLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.ButtonLayoutPanel.Size = New System.Drawing.Size(184, 608)
        Me.ButtonLayoutPanel.TabIndex = 5
        '
        'Button000
        '
        Me.Button000.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button000.BackColor = System.Drawing.SystemColors.Control
        Me.Button000.FlatAppearance.BorderColor = System.Drawing.Color.Gold
        Me.Button000.FlatAppearance.BorderSize = 3
        Me.Button000.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button000.ImageIndex = 0
        Me.Button000.ImageList = Me.ImageListButtons
        Me.Button000.Location = New System.Drawing.Point(0, 0)
        Me.Button000.Margin = New System.Windows.Forms.Padding(0)
        Me.Button000.Name = "Button000"
        Me.Button000.Size = New System.Drawing.Size(50, 40)
        Me.Button000.TabIndex = 5
        Me.Button000.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.Button000.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button000.UseVisualStyleBackColor = False
        '
        'Button001
        '
        Me.Button001.BackColor = System.Drawing.SystemColors.Control
        Me.Button001.FlatAppearance.BorderColor = System.Drawing.Color.Gold
        Me.Button001.FlatAppearance.BorderSize = 3
        Me.Button001.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button001.ImageIndex = 1
        Me.Button001.ImageList = Me.ImageListButtons
        Me.Button001.Location = New System.Drawing.Point(50, 0)
        Me.Button001.Margin = New System.Windows.Forms.Padding(0)
        Me.Button001.Name = "Button001"
        Me.Button001.Size = New System.Drawing.Size(35, 36)
        Me.Button001.TabIndex = 5
        Me.Button001.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.Button001.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button001.UseVisualStyleBackColor = False
        '
        'Button010
        '
        Me.Button010.BackColor = System.Drawing.SystemColors.Control
        Me.Button010.FlatAppearance.BorderColor = System.Drawing.Color.Gold
        Me.Button010.FlatAppearance.BorderSize = 3
        Me.Button010.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button010.ImageIndex = 4
        Me.Button010.ImageList = Me.ImageListButtons
        Me.Button010.Location = New System.Drawing.Point(0, 40)
        Me.Button010.Margin = New System.Windows.Forms.Padding(0)
        Me.Button010.Name = "Button010"
        Me.Button010.Size = New System.Drawing.Size(35, 36)
        Me.Button010.TabIndex = 5
        Me.Button010.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.Button010.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button010.UseVisualStyleBackColor = False
        '
        'Button011
        '
        Me.Button011.BackColor = System.Drawing.SystemColors.Control
        Me.Button011.FlatAppearance.BorderColor = System.Drawing.Color.Gold
        Me.Button011.FlatAppearance.BorderSize = 3
        Me.Button011.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button011.ImageIndex = 5
        Me.Button011.ImageList = Me.ImageListButtons
        Me.Button011.Location = New System.Drawing.Point(50, 40)
        Me.Button011.Margin = New System.Windows.Forms.Padding(0)
        Me.Button011.Name = "Button011"
        Me.Button011.Size = New System.Drawing.Size(35, 36)
        Me.Button011.TabIndex = 5
        Me.Button011.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.Button011.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button011.UseVisualStyleBackColor = False
        '
        'Button020
        '
        Me.Button020.BackColor = System.Drawing.SystemColors.Control
        Me.Button020.FlatAppearance.BorderColor = System.Drawing.Color.Gold
        Me.Button020.FlatAppearance.BorderSize = 3
        Me.Button020.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button020.ImageIndex = 7
        Me.Button020.ImageList = Me.ImageListButtons
        Me.Button020.Location = New System.Drawing.Point(0, 80)
        Me.Button020.Margin = New System.Windows.Forms.Padding(0)
        Me.Button020.Name = "Button020"
        Me.Button020.Size = New System.Drawing.Size(35, 36)
        Me.Button020.TabIndex = 5
        Me.Button020.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.Button020.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button020.UseVisualStyleBackColor = False
        '
        'Button021
        '
        Me.Button021.BackColor = System.Drawing.SystemColors.Control
        Me.Button021.FlatAppearance.BorderColor = System.Drawing.Color.Gold
        Me.Button021.FlatAppearance.BorderSize = 3
        Me.Button021.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button021.ImageIndex = 6
        Me.Button021.ImageList = Me.ImageListButtons
        Me.Button021.Location = New System.Drawing.Point(50, 80)
        Me.Button021.Margin = New System.Windows.Forms.Padding(0)
        Me.Button021.Name = "Button021"
        Me.Button021.Size = New System.Drawing.Size(35, 36)
        Me.Button021.TabIndex = 5
        Me.Button021.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.Button021.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button021.UseVisualStyleBackColor = False
        '
        'Button022
        '
        Me.Button022.BackColor = System.Drawing.SystemColors.Control
        Me.Button022.FlatAppearance.BorderColor = System.Drawing.Color.Gold
        Me.Button022.FlatAppearance.BorderSize = 3
        Me.Button022.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button022.ImageIndex = 8
        Me.Button022.ImageList = Me.ImageListButtons
        Me.Button022.Location = New System.Drawing.Point(90, 80)
        Me.Button022.Margin = New System.Windows.Forms.Padding(0)
        Me.Button022.Name = "Button022"
        Me.Button022.Size = New System.Drawing.Size(33, 36)
        Me.Button022.TabIndex = 5
        Me.Button022.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.Button022.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button022.UseVisualStyleBackColor = False
        '
        'Button030
        '
        Me.Button030.BackColor = System.Drawing.SystemColors.Control
        Me.Button030.FlatAppearance.BorderColor = System.Drawing.Color.Gold
        Me.Button030.FlatAppearance.BorderSize = 3
        Me.Button030.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button030.ImageIndex = 9
        Me.Button030.ImageList = Me.ImageListButtons
        Me.Button030.Location = New System.Drawing.Point(0, 120)
        Me.Button030.Margin = New System.Windows.Forms.Padding(0)
        Me.Button030.Name = "Button030"
        Me.Button030.Size = New System.Drawing.Size(35, 36)
        Me.Button030.TabIndex = 5
        Me.Button030.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.Button030.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button030.UseVisualStyleBackColor = False
        '
        'Button031
        '
        Me.Button031.BackColor = System.Drawing.SystemColors.Control
        Me.Button031.FlatAppearance.BorderColor = System.Drawing.Color.Gold
        Me.Button031.FlatAppearance.BorderSize = 3
        Me.Button031.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button031.ImageIndex = 10
        Me.Button031.ImageList = Me.ImageListButtons
        Me.Button031.Location = New System.Drawing.Point(50, 120)
        Me.Button031.Margin = New System.Windows.Forms.Padding(0)
        Me.Button031.Name = "Button031"
        Me.Button031.Size = New System.Drawing.Size(35, 36)
        Me.Button031.TabIndex = 5
        Me.Button031.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.Button031.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button031.UseVisualStyleBackColor = False
        '
        'Button040
        '
        Me.Button040.BackColor = System.Drawing.SystemColors.Control
        Me.Button040.FlatAppearance.BorderColor = System.Drawing.Color.Gold
        Me.Button040.FlatAppearance.BorderSize = 3
        Me.Button040.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button040.ImageIndex = 11
        Me.Button040.ImageList = Me.ImageListButtons
        Me.Button040.Location = New System.Drawing.Point(0, 160)
        Me.Button040.Margin = New System.Windows.Forms.Padding(0)
        Me.Button040.Name = "Button040"
        Me.Button040.Size = New System.Drawing.Size(35, 36)
        Me.Button040.TabIndex = 5
        Me.Button040.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.Button040.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button040.UseVisualStyleBackColor = False
        '
        'Button041
        '
        Me.Button041.BackColor = System.Drawing.SystemColors.Control
        Me.Button041.FlatAppearance.BorderColor = System.Drawing.Color.Gold
        Me.Button041.FlatAppearance.BorderSize = 3
        Me.Button041.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button041.ImageIndex = 12
        Me.Button041.ImageList = Me.ImageListButtons
        Me.Button041.Location = New System.Drawing.Point(50, 160)
        Me.Button041.Margin = New System.Windows.Forms.Padding(0)
        Me.Button041.Name = "Button041"
        Me.Button041.Size = New System.Drawing.Size(35, 36)
        Me.Button041.TabIndex = 5
        Me.Button041.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.Button041.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button041.UseVisualStyleBackColor = False
        '
        'Button042
        '
        Me.Button042.BackColor = System.Drawing.SystemColors.Control
        Me.Button042.FlatAppearance.BorderColor = System.Drawing.Color.Gold
        Me.Button042.FlatAppearance.BorderSize = 3
        Me.Button042.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button042.ImageIndex = 13
        Me.Button042.ImageList = Me.ImageListButtons
        Me.Button042.Location = New System.Drawing.Point(90, 160)
        Me.Button042.Margin = New System.Windows.Forms.Padding(0)
        Me.Button042.Name = "Button042"
        Me.Button042.Size = New System.Drawing.Size(33, 36)
        Me.Button042.TabIndex = 5
        Me.Button042.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.Button042.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button042.UseVisualStyleBackColor = False
        '
        'Button050
        '
        Me.Button050.BackColor = System.Drawing.SystemColors.Control
        Me.Button050.FlatAppearance.BorderColor = System.Drawing.Color.Gold
        Me.Button050.FlatAppearance.BorderSize = 3
        Me.Button050.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button050.ImageIndex = 14
        Me.Button050.ImageList = Me.ImageListButtons
        Me.Button050.Location = New System.Drawing.Point(0, 200)
        Me.Button050.Margin = New System.Windows.Forms.Padding(0)
        Me.Button050.Name = "Button050"
        Me.Button050.Size = New System.Drawing.Size(35, 36)
        Me.Button050.TabIndex = 5
        Me.Button050.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.Button050.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button050.UseVisualStyleBackColor = False
        '
        'Button051
        '
        Me.Button051.BackColor = System.Drawing.SystemColors.Control
        Me.Button051.FlatAppearance.BorderColor = System.Drawing.Color.Gold
        Me.Button051.FlatAppearance.BorderSize = 3
        Me.Button051.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button051.ImageIndex = 15
        Me.Button051.ImageList = Me.ImageListButtons
        Me.Button051.Location = New System.Drawing.Point(50, 200)
        Me.Button051.Margin = New System.Windows.Forms.Padding(0)
        Me.Button051.Name = "Button051"
        Me.Button051.Size = New System.Drawing.Size(35, 36)
        Me.Button051.TabIndex = 5
        Me.Button051.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.Button051.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button051.UseVisualStyleBackColor = False
        '
        'Button052
        '
        Me.Button052.BackColor = System.Drawing.SystemColors.Control
        Me.Button052.FlatAppearance.BorderColor = System.Drawing.Color.Gold
        Me.Button052.FlatAppearance.BorderSize = 3
        Me.Button052.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button052.ImageIndex = 16
        Me.Button052.ImageList = Me.ImageListButtons
        Me.Button052.Location = New System.Drawing.Point(90, 200)
        Me.Button052.Margin = New System.Windows.Forms.Padding(0)
        Me.Button052.Name = "Button052"
        Me.Button052.Size = New System.Drawing.Size(33, 36)
        Me.Button052.TabIndex = 5
        Me.Button052.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.Button052.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button052.UseVisualStyleBackColor = False
        '
        'Button060
        '
        Me.Button060.BackColor = System.Drawing.SystemColors.Control
        Me.Button060.FlatAppearance.BorderColor = System.Drawing.Color.Gold
        Me.Button060.FlatAppearance.BorderSize = 3
        Me.Button060.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button060.ImageIndex = 17
        Me.Button060.ImageList = Me.ImageListButtons
        Me.Button060.Location = New System.Drawing.Point(0, 240)
        Me.Button060.Margin = New System.Windows.Forms.Padding(0)
        Me.Button060.Name = "Button060"
        Me.Button060.Size = New System.Drawing.Size(35, 36)
        Me.Button060.TabIndex = 5
        Me.Button060.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.Button060.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button060.UseVisualStyleBackColor = False
        '
        'Button061
        '
        Me.Button061.BackColor = System.Drawing.SystemColors.Control
        Me.Button061.FlatAppearance.BorderColor = System.Drawing.Color.Gold
        Me.Button061.FlatAppearance.BorderSize = 3
        Me.Button061.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button061.ImageIndex = 18
        Me.Button061.ImageList = Me.ImageListButtons
        Me.Button061.Location = New System.Drawing.Point(50, 240)
        Me.Button061.Margin = New System.Windows.Forms.Padding(0)
        Me.Button061.Name = "Button061"
        Me.Button061.Size = New System.Drawing.Size(35, 36)
        Me.Button061.TabIndex = 5
        Me.Button061.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.Button061.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button061.UseVisualStyleBackColor = False
        '
        'Button062
        '
        Me.Button062.BackColor = System.Drawing.SystemColors.Control
        Me.Button062.FlatAppearance.BorderColor = System.Drawing.Color.Gold
        Me.Button062.FlatAppearance.BorderSize = 3
        Me.Button062.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button062.ImageIndex = 19
        Me.Button062.ImageList = Me.ImageListButtons
        Me.Button062.Location = New System.Drawing.Point(90, 240)
        Me.Button062.Margin = New System.Windows.Forms.Padding(0)
        Me.Button062.Name = "Button062"
        Me.Button062.Size = New System.Drawing.Size(33, 36)
        Me.Button062.TabIndex = 5
        Me.Button062.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.Button062.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button062.UseVisualStyleBackColor = False
        '
        'Button070
        '
        Me.Button070.BackColor = System.Drawing.SystemColors.Control
        Me.Button070.FlatAppearance.BorderColor = System.Drawing.Color.Gold
        Me.Button070.FlatAppearance.BorderSize = 3
        Me.Button070.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button070.ImageIndex = 21
        Me.Button070.ImageList = Me.ImageListButtons
        Me.Button070.Location = New System.Drawing.Point(0, 280)
        Me.Button070.Margin = New System.Windows.Forms.Padding(0)
        Me.Button070.Name = "Button070"
        Me.Button070.Size = New System.Drawing.Size(35, 36)
        Me.Button070.TabIndex = 5
        Me.Button070.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.Button070.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button070.UseVisualStyleBackColor = False
        '
        'Button071
        '
        Me.Button071.BackColor = System.Drawing.SystemColors.Control
        Me.Button071.FlatAppearance.BorderColor = System.Drawing.Color.Gold
        Me.Button071.FlatAppearance.BorderSize = 3
        Me.Button071.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button071.ImageIndex = 22
        Me.Button071.ImageList = Me.ImageListButtons
        Me.Button071.Location = New System.Drawing.Point(50, 280)
        Me.Button071.Margin = New System.Windows.Forms.Padding(0)
        Me.Button071.Name = "Button071"
        Me.Button071.Size = New System.Drawing.Size(35, 36)
        Me.Button071.TabIndex = 5
        Me.Button071.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.Button071.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button071.UseVisualStyleBackColor = False
        '
        'Button072
        '
        Me.Button072.BackColor = System.Drawing.SystemColors.Control
        Me.Button072.FlatAppearance.BorderColor = System.Drawing.Color.Gold
        Me.Button072.FlatAppearance.BorderSize = 3
        Me.Button072.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button072.ImageIndex = 23
        Me.Button072.ImageList = Me.ImageListButtons
        Me.Button072.Location = New System.Drawing.Point(90, 280)
        Me.Button072.Margin = New System.Windows.Forms.Padding(0)
        Me.Button072.Name = "Button072"
        Me.Button072.Size = New System.Drawing.Size(33, 36)
        Me.Button072.TabIndex = 5
        Me.Button072.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.Button072.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button072.UseVisualStyleBackColor = False
        '
        'Button080
        '
        Me.Button080.BackColor = System.Drawing.SystemColors.Control
        Me.Button080.FlatAppearance.BorderColor = System.Drawing.Color.Gold
        Me.Button080.FlatAppearance.BorderSize = 3
        Me.Button080.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button080.ImageIndex = 25
        Me.Button080.ImageList = Me.ImageListButtons
        Me.Button080.Location = New System.Drawing.Point(0, 320)
        Me.Button080.Margin = New System.Windows.Forms.Padding(0)
        Me.Button080.Name = "Button080"
        Me.Button080.Size = New System.Drawing.Size(35, 36)
        Me.Button080.TabIndex = 5
        Me.Button080.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.Button080.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button080.UseVisualStyleBackColor = False
        '
        'Button090
        '
        Me.Button090.BackColor = System.Drawing.SystemColors.Control
        Me.Button090.FlatAppearance.BorderColor = System.Drawing.Color.Gold
        Me.Button090.FlatAppearance.BorderSize = 3
        Me.Button090.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button090.ImageIndex = 29
        Me.Button090.ImageList = Me.ImageListButtons
        Me.Button090.Location = New System.Drawing.Point(0, 360)
        Me.Button090.Margin = New System.Windows.Forms.Padding(0)
        Me.Button090.Name = "Button090"
        Me.Button090.Size = New System.Drawing.Size(35, 36)
        Me.Button090.TabIndex = 5
        Me.Button090.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.Button090.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button090.UseVisualStyleBackColor = False
        '
        'Button081
        '
        Me.Button081.BackColor = System.Drawing.SystemColors.Control
        Me.Button081.FlatAppearance.BorderColor = System.Drawing.Color.Gold
        Me.Button081.FlatAppearance.BorderSize = 3
        Me.Button081.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button081.ImageIndex = 26
        Me.Button081.ImageList = Me.ImageListButtons
        Me.Button081.Location = New System.Drawing.Point(50, 320)
        Me.Button081.Margin = New System.Windows.Forms.Padding(0)
        Me.Button081.Name = "Button081"
        Me.Button081.Size = New System.Drawing.Size(35, 36)
        Me.Button081.TabIndex = 5
        Me.Button081.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.Button081.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button081.UseVisualStyleBackColor = False
        '
        'Button082
        '
        Me.Button082.BackColor = System.Drawing.SystemColors.Control
        Me.Button082.FlatAppearance.BorderColor = System.Drawing.Color.Gold
        Me.Button082.FlatAppearance.BorderSize = 3
        Me.Button082.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button082.ImageIndex = 27
        Me.Button082.ImageList = Me.ImageListButtons
        Me.Button082.Location = New System.Drawing.Point(90, 320)
        Me.Button082.Margin = New System.Windows.Forms.Padding(0)
        Me.Button082.Name = "Button082"
        Me.Button082.Size = New System.Drawing.Size(33, 36)
        Me.Button082.TabIndex = 5
        Me.Button082.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.Button082.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button082.UseVisualStyleBackColor = False
        '
        'Button091
        '
        Me.Button091.BackColor = System.Drawing.SystemColors.Control
        Me.Button091.FlatAppearance.BorderColor = System.Drawing.Color.Gold
        Me.Button091.FlatAppearance.BorderSize = 3
        Me.Button091.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button091.ImageIndex = 30
        Me.Button091.ImageList = Me.ImageListButtons
        Me.Button091.Location = New System.Drawing.Point(50, 360)
        Me.Button091.Margin = New System.Windows.Forms.Padding(0)
        Me.Button091.Name = "Button091"
        Me.Button091.Size = New System.Drawing.Size(35, 36)
        Me.Button091.TabIndex = 5
        Me.Button091.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.Button091.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button091.UseVisualStyleBackColor = False
        '
        'Button092
        '
        Me.Button092.BackColor = System.Drawing.SystemColors.Control
        Me.Button092.FlatAppearance.BorderColor = System.Drawing.Color.Gold
        Me.Button092.FlatAppearance.BorderSize = 3
        Me.Button092.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button092.ImageIndex = 31
        Me.Button092.ImageList = Me.ImageListButtons
        Me.Button092.Location = New System.Drawing.Point(90, 360)
        Me.Button092.Margin = New System.Windows.Forms.Padding(0)
        Me.Button092.Name = "Button092"
        Me.Button092.Size = New System.Drawing.Size(33, 36)
        Me.Button092.TabIndex = 5
        Me.Button092.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.Button092.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button092.UseVisualStyleBackColor = False
        '
        'Button102
        '
        Me.Button102.BackColor = System.Drawing.SystemColors.Control
        Me.Button102.FlatAppearance.BorderColor = System.Drawing.Color.Gold
        Me.Button102.FlatAppearance.BorderSize = 3
        Me.Button102.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button102.ImageIndex = 35
        Me.Button102.ImageList = Me.ImageListButtons
        Me.Button102.Location = New System.Drawing.Point(90, 400)
        Me.Button102.Margin = New System.Windows.Forms.Padding(0)
        Me.Button102.Name = "Button102"
        Me.Button102.Size = New System.Drawing.Size(33, 36)
        Me.Button102.TabIndex = 5
        Me.Button102.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.Button102.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button102.UseVisualStyleBackColor = False
        '
        'Button101
        '
        Me.Button101.BackColor = System.Drawing.SystemColors.Control
        Me.Button101.FlatAppearance.BorderColor = System.Drawing.Color.Gold
        Me.Button101.FlatAppearance.BorderSize = 3
        Me.Button101.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button101.ImageIndex = 34
        Me.Button101.ImageList = Me.ImageListButtons
        Me.Button101.Location = New System.Drawing.Point(50, 400)
        Me.Button101.Margin = New System.Windows.Forms.Padding(0)
        Me.Button101.Name = "Button101"
        Me.Button101.Size = New System.Drawing.Size(35, 36)
        Me.Button101.TabIndex = 5
        Me.Button101.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.Button101.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button101.UseVisualStyleBackColor = False
        '
        'Button100
        '
        Me.Button100.BackColor = System.Drawing.SystemColors.Control
        Me.Button100.FlatAppearance.BorderColor = System.Drawing.Color.Gold
        Me.Button100.FlatAppearance.BorderSize = 3
        Me.Button100.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button100.ImageIndex = 33
        Me.Button100.ImageList = Me.ImageListButtons
        Me.Button100.Location = New System.Drawing.Point(0, 400)
        Me.Button100.Margin = New System.Windows.Forms.Padding(0)
        Me.Button100.Name = "Button100"
        Me.Button100.Size = New System.Drawing.Size(35, 36)
        Me.Button100.TabIndex = 5
        Me.Button100.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.Button100.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button100.UseVisualStyleBackColor = False
        '
        'Button110
        '
        Me.Button110.BackColor = System.Drawing.SystemColors.Control
        Me.Button110.FlatAppearance.BorderColor = System.Drawing.Color.Gold
        Me.Button110.FlatAppearance.BorderSize = 3
        Me.Button110.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button110.ImageIndex = 36
        Me.Button110.ImageList = Me.ImageListButtons
        Me.Button110.Location = New System.Drawing.Point(0, 440)
        Me.Button110.Margin = New System.Windows.Forms.Padding(0)
        Me.Button110.Name = "Button110"
        Me.Button110.Size = New System.Drawing.Size(35, 36)
        Me.Button110.TabIndex = 5
        Me.Button110.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.Button110.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button110.UseVisualStyleBackColor = False
        '
        'Button111
        '
        Me.Button111.BackColor = System.Drawing.SystemColors.Control
        Me.Button111.FlatAppearance.BorderColor = System.Drawing.Color.Gold
        Me.Button111.FlatAppearance.BorderSize = 3
        Me.Button111.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button111.ImageIndex = 37
        Me.Button111.ImageList = Me.ImageListButtons
        Me.Button111.Location = New System.Drawing.Point(50, 440)
        Me.Button111.Margin = New System.Windows.Forms.Padding(0)
        Me.Button111.Name = "Button111"
        Me.Button111.Size = New System.Drawing.Size(35, 36)
        Me.Button111.TabIndex = 5
        Me.Button111.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.Button111.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button111.UseVisualStyleBackColor = False
        '
        'Button120
        '
        Me.Button120.BackColor = System.Drawing.SystemColors.Control
        Me.Button120.FlatAppearance.BorderColor = System.Drawing.Color.Gold
        Me.Button120.FlatAppearance.BorderSize = 3
        Me.Button120.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button120.ImageIndex = 52
        Me.Button120.ImageList = Me.ImageListButtons
        Me.Button120.Location = New System.Drawing.Point(0, 480)
        Me.Button120.Margin = New System.Windows.Forms.Padding(0)
        Me.Button120.Name = "Button120"
        Me.Button120.Size = New System.Drawing.Size(35, 36)
        Me.Button120.TabIndex = 5
        Me.Button120.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.Button120.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button120.UseVisualStyleBackColor = False
        '
        'Button121
        '
        Me.Button121.BackColor = System.Drawing.SystemColors.Control
        Me.Button121.FlatAppearance.BorderColor = System.Drawing.Color.Gold
        Me.Button121.FlatAppearance.BorderSize = 3
        Me.Button121.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button121.ImageIndex = 53
        Me.Button121.ImageList = Me.ImageListButtons
        Me.Button121.Location = New System.Drawing.Point(50, 480)
        Me.Button121.Margin = New System.Windows.Forms.Padding(0)
        Me.Button121.Name = "Button121"
        Me.Button121.Size = New System.Drawing.Size(35, 36)
        Me.Button121.TabIndex = 5
        Me.Button121.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.Button121.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button121.UseVisualStyleBackColor = False
        '
        'Button122
        '
        Me.Button122.BackColor = System.Drawing.SystemColors.Control
        Me.Button122.FlatAppearance.BorderColor = System.Drawing.Color.Gold
        Me.Button122.FlatAppearance.BorderSize = 3
        Me.Button122.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button122.ImageIndex = 51
        Me.Button122.ImageList = Me.ImageListButtons
        Me.Button122.Location = New System.Drawing.Point(90, 480)
        Me.Button122.Margin = New System.Windows.Forms.Padding(0)
        Me.Button122.Name = "Button122"
        Me.Button122.Size = New System.Drawing.Size(33, 36)
        Me.Button122.TabIndex = 5
        Me.Button122.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.Button122.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button122.UseVisualStyleBackColor = False
        '
        'Button130
        '
        Me.Button130.BackColor = System.Drawing.SystemColors.Control
        Me.Button130.FlatAppearance.BorderColor = System.Drawing.Color.Gold
        Me.Button130.FlatAppearance.BorderSize = 3
        Me.Button130.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button130.ImageIndex = 38
        Me.Button130.ImageList = Me.ImageListButtons
        Me.Button130.Location = New System.Drawing.Point(0, 520)
        Me.Button130.Margin = New System.Windows.Forms.Padding(0)
        Me.Button130.Name = "Button130"
        Me.Button130.Size = New System.Drawing.Size(35, 36)
        Me.Button130.TabIndex = 5
        Me.Button130.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.Button130.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button130.UseVisualStyleBackColor = False
        '
        'Button131
        '
        Me.Button131.BackColor = System.Drawing.SystemColors.Control
        Me.Button131.FlatAppearance.BorderColor = System.Drawing.Color.Gold
        Me.Button131.FlatAppearance.BorderSize = 3
        Me.Button131.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button131.ImageIndex = 39
        Me.Button131.ImageList = Me.ImageListButtons
        Me.Button131.Location = New System.Drawing.Point(50, 520)
        Me.Button131.Margin = New System.Windows.Forms.Padding(0)
        Me.Button131.Name = "Button131"
        Me.Button131.Size = New System.Drawing.Size(35, 36)
        Me.Button131.TabIndex = 5
        Me.Button131.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.Button131.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button131.UseVisualStyleBackColor = False
        '
        'Button132
        '
        Me.Button132.BackColor = System.Drawing.SystemColors.Control
        Me.Button132.FlatAppearance.BorderColor = System.Drawing.Color.Gold
        Me.Button132.FlatAppearance.BorderSize = 3
        Me.Button132.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button132.ImageIndex = 40
        Me.Button132.ImageList = Me.ImageListButtons
        Me.Button132.Location = New System.Drawing.Point(90, 520)
        Me.Button132.Margin = New System.Windows.Forms.Padding(0)
        Me.Button132.Name = "Button132"
        Me.Button132.Size = New System.Drawing.Size(33, 36)
        Me.Button132.TabIndex = 5
        Me.Button132.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.Button132.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button132.UseVisualStyleBackColor = False
        '
        'Button140
        '
        Me.Button140.BackColor = System.Drawing.SystemColors.Control
        Me.Button140.FlatAppearance.BorderColor = System.Drawing.Color.Gold
        Me.Button140.FlatAppearance.BorderSize = 3
        Me.Button140.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button140.ImageIndex = 42
        Me.Button140.ImageList = Me.ImageListButtons
        Me.Button140.Location = New System.Drawing.Point(0, 560)
        Me.Button140.Margin = New System.Windows.Forms.Padding(0)
        Me.Button140.Name = "Button140"
        Me.Button140.Size = New System.Drawing.Size(35, 36)
        Me.Button140.TabIndex = 5
        Me.Button140.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.Button140.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button140.UseVisualStyleBackColor = False
        '
        'Button141
        '
        Me.Button141.BackColor = System.Drawing.SystemColors.Control
        Me.Button141.FlatAppearance.BorderColor = System.Drawing.Color.Gold
        Me.Button141.FlatAppearance.BorderSize = 3
        Me.Button141.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button141.ImageIndex = 43
        Me.Button141.ImageList = Me.ImageListButtons
        Me.Button141.Location = New System.Drawing.Point(50, 560)
        Me.Button141.Margin = New System.Windows.Forms.Padding(0)
        Me.Button141.Name = "Button141"
        Me.Button141.Size = New System.Drawing.Size(35, 36)
        Me.Button141.TabIndex = 5
        Me.Button141.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.Button141.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button141.UseVisualStyleBackColor = False
        '
        'Button002
        '
        Me.Button002.BackColor = System.Drawing.SystemColors.Control
        Me.Button002.FlatAppearance.BorderColor = System.Drawing.Color.Gold
        Me.Button002.FlatAppearance.BorderSize = 3
        Me.Button002.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button002.ImageIndex = 2
        Me.Button002.ImageList = Me.ImageListButtons
        Me.Button002.Location = New System.Drawing.Point(90, 0)
        Me.Button002.Margin = New System.Windows.Forms.Padding(0)
        Me.Button002.Name = "Button002"
        Me.Button002.Size = New System.Drawing.Size(33, 36)
        Me.Button002.TabIndex = 5
        Me.Button002.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.Button002.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button002.UseVisualStyleBackColor = False
        '
        'Button003
        '
        Me.Button003.BackColor = System.Drawing.SystemColors.Control
        Me.Button003.FlatAppearance.BorderColor = System.Drawing.Color.Gold
        Me.Button003.FlatAppearance.BorderSize = 3
        Me.Button003.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button003.ImageIndex = 3
        Me.Button003.ImageList = Me.ImageListButtons
        Me.Button003.Location = New System.Drawing.Point(123, 0)
        Me.Button003.Margin = New System.Windows.Forms.Padding(0)
        Me.Button003.Name = "Button003"
        Me.Button003.Size = New System.Drawing.Size(35, 36)
        Me.Button003.TabIndex = 5
        Me.Button003.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.Button003.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button003.UseVisualStyleBackColor = False
        '
        'Button063
        '
        Me.Button063.BackColor = System.Drawing.SystemColors.Control
        Me.Button063.FlatAppearance.BorderColor = System.Drawing.Color.Gold
        Me.Button063.FlatAppearance.BorderSize = 3
        Me.Button063.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button063.ImageIndex = 20
        Me.Button063.ImageList = Me.ImageListButtons
        Me.Button063.Location = New System.Drawing.Point(123, 240)
        Me.Button063.Margin = New System.Windows.Forms.Padding(0)
        Me.Button063.Name = "Button063"
        Me.Button063.Size = New System.Drawing.Size(35, 36)
        Me.Button063.TabIndex = 5
        Me.Button063.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.Button063.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button063.UseVisualStyleBackColor = False
        '
        'Button073
        '
        Me.Button073.BackColor = System.Drawing.SystemColors.Control
        Me.Button073.FlatAppearance.BorderColor = System.Drawing.Color.Gold
        Me.Button073.FlatAppearance.BorderSize = 3
        Me.Button073.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button073.ImageIndex = 24
        Me.Button073.ImageList = Me.ImageListButtons
        Me.Button073.Location = New System.Drawing.Point(123, 280)
        Me.Button073.Margin = New System.Windows.Forms.Padding(0)
        Me.Button073.Name = "Button073"
        Me.Button073.Size = New System.Drawing.Size(35, 36)
        Me.Button073.TabIndex = 5
        Me.Button073.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.Button073.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button073.UseVisualStyleBackColor = False
        '
        'Button083
        '
        Me.Button083.BackColor = System.Drawing.SystemColors.Control
        Me.Button083.FlatAppearance.BorderColor = System.Drawing.Color.Gold
        Me.Button083.FlatAppearance.BorderSize = 3
        Me.Button083.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button083.ImageIndex = 28
        Me.Button083.ImageList = Me.ImageListButtons
        Me.Button083.Location = New System.Drawing.Point(123, 320)
        Me.Button083.Margin = New System.Windows.Forms.Padding(0)
        Me.Button083.Name = "Button083"
        Me.Button083.Size = New System.Drawing.Size(35, 36)
        Me.Button083.TabIndex = 5
        Me.Button083.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.Button083.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button083.UseVisualStyleBackColor = False
        '
        'Button093
        '
        Me.Button093.BackColor = System.Drawing.SystemColors.Control
        Me.Button093.FlatAppearance.BorderColor = System.Drawing.Color.Gold
        Me.Button093.FlatAppearance.BorderSize = 3
        Me.Button093.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button093.ImageIndex = 54
        Me.Button093.ImageList = Me.ImageListButtons
        Me.Button093.Location = New System.Drawing.Point(123, 360)
        Me.Button093.Margin = New System.Windows.Forms.Padding(0)
        Me.Button093.Name = "Button093"
        Me.Button093.Size = New System.Drawing.Size(35, 36)
        Me.Button093.TabIndex = 5
        Me.Button093.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.Button093.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button093.UseVisualStyleBackColor = False
        '
        'Button113
        '
        Me.Button113.BackColor = System.Drawing.SystemColors.Control
        Me.Button113.FlatAppearance.BorderColor = System.Drawing.Color.Gold
        Me.Button113.FlatAppearance.BorderSize = 3
        Me.Button113.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button113.ImageIndex = 50
        Me.Button113.ImageList = Me.ImageListButtons
        Me.Button113.Location = New System.Drawing.Point(123, 440)
        Me.Button113.Margin = New System.Windows.Forms.Padding(0)
        Me.Button113.Name = "Button113"
        Me.Button113.Size = New System.Drawing.Size(35, 36)
        Me.Button113.TabIndex = 5
        Me.Button113.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.Button113.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button113.UseVisualStyleBackColor = False
        '
        'Button133
        '
        Me.Button133.BackColor = System.Drawing.SystemColors.Control
        Me.Button133.FlatAppearance.BorderColor = System.Drawing.Color.Gold
        Me.Button133.FlatAppearance.BorderSize = 3
        Me.Button133.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button133.ImageIndex = 41
        Me.Button133.ImageList = Me.ImageListButtons
        Me.Button133.Location = New System.Drawing.Point(123, 520)
        Me.Button133.Margin = New System.Windows.Forms.Padding(0)
        Me.Button133.Name = "Button133"
        Me.Button133.Size = New System.Drawing.Size(35, 36)
        Me.Button133.TabIndex = 5
        Me.Button133.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.Button133.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button133.UseVisualStyleBackColor = False
        '
        'Button103
        '
        Me.Button103.BackColor = System.Drawing.SystemColors.Control
        Me.Button103.FlatAppearance.BorderColor = System.Drawing.Color.Gold
        Me.Button103.FlatAppearance.BorderSize = 3
        Me.Button103.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button103.ImageIndex = 47
        Me.Button103.ImageList = Me.ImageListButtons
        Me.Button103.Location = New System.Drawing.Point(123, 400)
        Me.Button103.Margin = New System.Windows.Forms.Padding(0)
        Me.Button103.Name = "Button103"
        Me.Button103.Size = New System.Drawing.Size(35, 36)
        Me.Button103.TabIndex = 5
        Me.Button103.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.Button103.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button103.UseVisualStyleBackColor = False
        '
        'Button143
        '
        Me.Button143.BackColor = System.Drawing.SystemColors.Control
        Me.Button143.FlatAppearance.BorderColor = System.Drawing.Color.Gold
        Me.Button143.FlatAppearance.BorderSize = 3
        Me.Button143.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button143.ImageIndex = 55
        Me.Button143.ImageList = Me.ImageListButtons
        Me.Button143.Location = New System.Drawing.Point(123, 560)
        Me.Button143.Margin = New System.Windows.Forms.Padding(0)
        Me.Button143.Name = "Button143"
        Me.Button143.Size = New System.Drawing.Size(35, 36)
        Me.Button143.TabIndex = 5
        Me.Button143.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.Button143.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button143.UseVisualStyleBackColor = False
        '
        'Button142
        '
        Me.Button142.BackColor = System.Drawing.SystemColors.Control
        Me.Button142.FlatAppearance.BorderColor = System.Drawing.Color.Gold
        Me.Button142.FlatAppearance.BorderSize = 3
        Me.Button142.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button142.ImageIndex = 44
        Me.Button142.ImageList = Me.ImageListButtons
        Me.Button142.Location = New System.Drawing.Point(90, 560)
        Me.Button142.Margin = New System.Windows.Forms.Padding(0)
        Me.Button142.Name = "Button142"
        Me.Button142.Size = New System.Drawing.Size(33, 36)
        Me.Button142.TabIndex = 5
        Me.Button142.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.Button142.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button142.UseVisualStyleBackColor = False
        '
        'DropDwnToleranceDisplay
        '
        Me.DropDwnToleranceDisplay.Enabled = False
        Me.DropDwnToleranceDisplay.FormattingEnabled = True
        Me.DropDwnToleranceDisplay.Location = New System.Drawing.Point(1, 650)
        Me.DropDwnToleranceDisplay.Name = "DropDwnToleranceDisplay"
        Me.DropDwnToleranceDisplay.Size = New System.Drawing.Size(139, 21)
        Me.DropDwnToleranceDisplay.TabIndex = 6
        '
        'MenuStrip1
        '
        Me.MenuStrip1.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.WindowFloat})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(210, 32)
        Me.MenuStrip1.TabIndex = 7
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'WindowFloat
        '
        Me.WindowFloat.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.WindowFloat.Checked = True
        Me.WindowFloat.CheckOnClick = True
        Me.WindowFloat.CheckState = System.Windows.Forms.CheckState.Checked
        Me.WindowFloat.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.WindowFloat.Image = CType(resources.GetObject("WindowFloat.Image"), System.Drawing.Image)
        Me.WindowFloat.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.WindowFloat.Name = "WindowFloat"
        Me.WindowFloat.Padding = New System.Windows.Forms.Padding(0)
        Me.WindowFloat.Size = New System.Drawing.Size(28, 28)
        Me.WindowFloat.Text = "Top"
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(61, 4)
        '
        'ImagesPin
        '
        Me.ImagesPin.ImageStream = CType(resources.GetObject("ImagesPin.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImagesPin.TransparentColor = System.Drawing.Color.Transparent
        Me.ImagesPin.Images.SetKeyName(0, "Pushpin_In.png")
        Me.ImagesPin.Images.SetKeyName(1, "Pushpin_out.png")
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.ClientSize = New System.Drawing.Size(210, 738)
        Me.Controls.Add(Me.DropDwnToleranceDisplay)
        Me.Controls.Add(Me.ButtonLayoutPanel)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Location = New System.Drawing.Point(10, 56)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMain"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.Text = "Form1"
        Me.ButtonLayoutPanel.ResumeLayout(False)
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ButtonLayoutPanel As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Button000 As System.Windows.Forms.Button
    Friend WithEvents Button001 As System.Windows.Forms.Button
    Friend WithEvents Button002 As System.Windows.Forms.Button
    Friend WithEvents Button010 As System.Windows.Forms.Button
    Friend WithEvents Button011 As System.Windows.Forms.Button
    Friend WithEvents Button003 As System.Windows.Forms.Button
    Friend WithEvents Button020 As System.Windows.Forms.Button
    Friend WithEvents Button021 As System.Windows.Forms.Button
    Friend WithEvents Button022 As System.Windows.Forms.Button
    Friend WithEvents Button030 As System.Windows.Forms.Button
    Friend WithEvents Button031 As System.Windows.Forms.Button
    Friend WithEvents Button063 As System.Windows.Forms.Button
    Friend WithEvents Button040 As System.Windows.Forms.Button
    Friend WithEvents Button041 As System.Windows.Forms.Button
    Friend WithEvents Button042 As System.Windows.Forms.Button
    Friend WithEvents Button050 As System.Windows.Forms.Button
    Friend WithEvents Button051 As System.Windows.Forms.Button
    Friend WithEvents Button052 As System.Windows.Forms.Button
    Friend WithEvents Button060 As System.Windows.Forms.Button
    Friend WithEvents Button061 As System.Windows.Forms.Button
    Friend WithEvents Button062 As System.Windows.Forms.Button
    Friend WithEvents Button070 As System.Windows.Forms.Button
    Friend WithEvents Button071 As System.Windows.Forms.Button
    Friend WithEvents Button072 As System.Windows.Forms.Button
    Friend WithEvents Button080 As System.Windows.Forms.Button
    Friend WithEvents Button090 As System.Windows.Forms.Button
    Friend WithEvents Button081 As System.Windows.Forms.Button
    Friend WithEvents Button082 As System.Windows.Forms.Button
    Friend WithEvents Button091 As System.Windows.Forms.Button
    Friend WithEvents Button092 As System.Windows.Forms.Button
    Friend WithEvents Button102 As System.Windows.Forms.Button
    Friend WithEvents Button101 As System.Windows.Forms.Button
    Friend WithEvents Button100 As System.Windows.Forms.Button
    Friend WithEvents Button110 As System.Windows.Forms.Button
    Friend WithEvents Button111 As System.Windows.Forms.Button
    Friend WithEvents Button120 As System.Windows.Forms.Button
    Friend WithEvents Button121 As System.Windows.Forms.Button
    Friend WithEvents Button122 As System.Windows.Forms.Button
    Friend WithEvents Button130 As System.Windows.Forms.Button
    Friend WithEvents Button131 As System.Windows.Forms.Button
    Friend WithEvents Button132 As System.Windows.Forms.Button
    Friend WithEvents Button140 As System.Windows.Forms.Button
    Friend WithEvents Button141 As System.Windows.Forms.Button
    Friend WithEvents Button143 As System.Windows.Forms.Button
    Friend WithEvents Button142 As System.Windows.Forms.Button
    Friend WithEvents Button073 As System.Windows.Forms.Button
    Friend WithEvents Button083 As System.Windows.Forms.Button
    Friend WithEvents Button093 As System.Windows.Forms.Button
    Friend WithEvents Button113 As System.Windows.Forms.Button
    Friend WithEvents Button133 As System.Windows.Forms.Button
    Friend WithEvents Button103 As System.Windows.Forms.Button
    Friend WithEvents DropDwnToleranceDisplay As System.Windows.Forms.ComboBox
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents WindowFloat As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ImagesPin As System.Windows.Forms.ImageList
End Class
