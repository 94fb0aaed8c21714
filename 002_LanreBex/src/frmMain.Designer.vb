<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.Einfügepunkt = New System.Windows.Forms.TabPage()
        Me.RadioButton4 = New System.Windows.Forms.RadioButton()
        Me.TextBoxT8 = New System.Windows.Forms.TextBox()
        Me.TextBoxT7 = New System.Windows.Forms.TextBox()
        Me.TextBoxT5 = New System.Windows.Forms.TextBox()
        Me.TextBoxT6 = New System.Windows.Forms.TextBox()
        Me.TextBoxT4 = New System.Windows.Forms.TextBox()
        Me.TextBoxT1 = New System.Windows.Forms.TextBox()
        Me.TextBoxT2 = New System.Windows.Forms.TextBox()
        Me.TextBoxT3 = New System.Windows.Forms.TextBox()
        Me.RadioButton3 = New System.Windows.Forms.RadioButton()
        Me.RadioButton2 = New System.Windows.Forms.RadioButton()
        Me.RadioButton1 = New System.Windows.Forms.RadioButton()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.PictureBox10 = New System.Windows.Forms.PictureBox()
        Me.Format = New System.Windows.Forms.TabPage()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.cboLineWidth = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.PictureBox5 = New System.Windows.Forms.PictureBox()
        Me.PictureBox4 = New System.Windows.Forms.PictureBox()
        Me.PictureBox8 = New System.Windows.Forms.PictureBox()
        Me.PictureBox6 = New System.Windows.Forms.PictureBox()
        Me.PictureBox7 = New System.Windows.Forms.PictureBox()
        Me.TextBoxTextHeight = New System.Windows.Forms.TextBox()
        Me.cboFont = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Spaltenbreite = New System.Windows.Forms.TabPage()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.TxtDecimalsLimits = New System.Windows.Forms.TextBox()
        Me.TextBoxColumn5 = New System.Windows.Forms.TextBox()
        Me.TextBoxColumn4 = New System.Windows.Forms.TextBox()
        Me.TextBoxColumn3 = New System.Windows.Forms.TextBox()
        Me.TextBoxColumn2 = New System.Windows.Forms.TextBox()
        Me.TextBoxColumn1 = New System.Windows.Forms.TextBox()
        Me.LblCol5 = New System.Windows.Forms.Label()
        Me.LblCol4 = New System.Windows.Forms.Label()
        Me.LblCol3 = New System.Windows.Forms.Label()
        Me.LblCol2 = New System.Windows.Forms.Label()
        Me.LblCol1 = New System.Windows.Forms.Label()
        Me.LblWidth = New System.Windows.Forms.Label()
        Me.LblAlign = New System.Windows.Forms.Label()
        Me.CboAlign1 = New System.Windows.Forms.ComboBox()
        Me.CboAlign2 = New System.Windows.Forms.ComboBox()
        Me.CboAlign3 = New System.Windows.Forms.ComboBox()
        Me.CboAlign4 = New System.Windows.Forms.ComboBox()
        Me.CboAlign5 = New System.Windows.Forms.ComboBox()
        Me.ChkUseSEDispValue = New System.Windows.Forms.CheckBox()
        Me.CboDecimalsValue = New System.Windows.Forms.ComboBox()
        Me.CboDecimalsTol = New System.Windows.Forms.ComboBox()
        Me.CboDecimalsUpper = New System.Windows.Forms.ComboBox()
        Me.lblDecimals = New System.Windows.Forms.Label()
        Me.TxtDecimalsLower = New System.Windows.Forms.TextBox()
        Me.ButtonAbort = New System.Windows.Forms.Button()
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.MenuItem4 = New UltimateMenus.KunalMenuItem()
        Me.MenuItem5 = New UltimateMenus.KunalMenuItem()
        Me.MenuItem6 = New UltimateMenus.KunalMenuItem()
        Me.MenuItem7 = New UltimateMenus.KunalMenuItem()
        Me.MenuItem3 = New UltimateMenus.KunalMenuItem()
        Me.ContextMenu1 = New System.Windows.Forms.ContextMenu()
        Me.ToolBarButton1 = New System.Windows.Forms.ToolBarButton()
        Me.ToolBar1 = New System.Windows.Forms.ToolBar()
        Me.ToolBarButton2 = New System.Windows.Forms.ToolBarButton()
        Me.ToolBarButton3 = New System.Windows.Forms.ToolBarButton()
        Me.ToolBarButton4 = New System.Windows.Forms.ToolBarButton()
        Me.ToolBarButton5 = New System.Windows.Forms.ToolBarButton()
        Me.ToolBarButton6 = New System.Windows.Forms.ToolBarButton()
        Me.ToolBarButton8 = New System.Windows.Forms.ToolBarButton()
        Me.ToolBarButton7 = New System.Windows.Forms.ToolBarButton()
        Me.ImagesToolbar = New System.Windows.Forms.ImageList(Me.components)
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.WindowFloat = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImagesPin = New System.Windows.Forms.ImageList(Me.components)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.Einfügepunkt.SuspendLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox10, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Format.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox7, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Spaltenbreite.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(74, 41)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(150, 100)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Location = New System.Drawing.Point(175, 106)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(152, 80)
        Me.Panel1.TabIndex = 12
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(-3, 1)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(144, 79)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Label1"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.Einfügepunkt)
        Me.TabControl1.Controls.Add(Me.Format)
        Me.TabControl1.Controls.Add(Me.Spaltenbreite)
        Me.TabControl1.Location = New System.Drawing.Point(2, 83)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(517, 331)
        Me.TabControl1.TabIndex = 8
        '
        'Einfügepunkt
        '
        Me.Einfügepunkt.BackColor = System.Drawing.SystemColors.Control
        Me.Einfügepunkt.Controls.Add(Me.RadioButton4)
        Me.Einfügepunkt.Controls.Add(Me.TextBoxT8)
        Me.Einfügepunkt.Controls.Add(Me.TextBoxT7)
        Me.Einfügepunkt.Controls.Add(Me.Panel1)
        Me.Einfügepunkt.Controls.Add(Me.PictureBox1)
        Me.Einfügepunkt.Controls.Add(Me.TextBoxT5)
        Me.Einfügepunkt.Controls.Add(Me.TextBoxT6)
        Me.Einfügepunkt.Controls.Add(Me.TextBoxT4)
        Me.Einfügepunkt.Controls.Add(Me.TextBoxT1)
        Me.Einfügepunkt.Controls.Add(Me.TextBoxT2)
        Me.Einfügepunkt.Controls.Add(Me.TextBoxT3)
        Me.Einfügepunkt.Controls.Add(Me.RadioButton3)
        Me.Einfügepunkt.Controls.Add(Me.RadioButton2)
        Me.Einfügepunkt.Controls.Add(Me.RadioButton1)
        Me.Einfügepunkt.Controls.Add(Me.PictureBox3)
        Me.Einfügepunkt.Controls.Add(Me.PictureBox2)
        Me.Einfügepunkt.Controls.Add(Me.PictureBox10)
        Me.Einfügepunkt.Location = New System.Drawing.Point(4, 22)
        Me.Einfügepunkt.Name = "Einfügepunkt"
        Me.Einfügepunkt.Size = New System.Drawing.Size(509, 305)
        Me.Einfügepunkt.TabIndex = 0
        Me.Einfügepunkt.Text = "Einfügepunkt"
        '
        'RadioButton4
        '
        Me.RadioButton4.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.RadioButton4.Location = New System.Drawing.Point(385, 268)
        Me.RadioButton4.Name = "RadioButton4"
        Me.RadioButton4.Size = New System.Drawing.Size(104, 16)
        Me.RadioButton4.TabIndex = 15
        Me.RadioButton4.Text = "RadioButton4"
        '
        'TextBoxT8
        '
        Me.TextBoxT8.Location = New System.Drawing.Point(271, 261)
        Me.TextBoxT8.Name = "TextBoxT8"
        Me.TextBoxT8.Size = New System.Drawing.Size(64, 20)
        Me.TextBoxT8.TabIndex = 14
        Me.TextBoxT8.Text = "T 8"
        '
        'TextBoxT7
        '
        Me.TextBoxT7.Location = New System.Drawing.Point(427, 159)
        Me.TextBoxT7.Name = "TextBoxT7"
        Me.TextBoxT7.Size = New System.Drawing.Size(64, 20)
        Me.TextBoxT7.TabIndex = 13
        Me.TextBoxT7.Text = "T 7"
        '
        'TextBoxT5
        '
        Me.TextBoxT5.Location = New System.Drawing.Point(271, 15)
        Me.TextBoxT5.Name = "TextBoxT5"
        Me.TextBoxT5.Size = New System.Drawing.Size(64, 20)
        Me.TextBoxT5.TabIndex = 11
        Me.TextBoxT5.Text = " T5"
        '
        'TextBoxT6
        '
        Me.TextBoxT6.Location = New System.Drawing.Point(427, 114)
        Me.TextBoxT6.Name = "TextBoxT6"
        Me.TextBoxT6.Size = New System.Drawing.Size(64, 20)
        Me.TextBoxT6.TabIndex = 12
        Me.TextBoxT6.Text = "T 6"
        '
        'TextBoxT4
        '
        Me.TextBoxT4.Location = New System.Drawing.Point(160, 15)
        Me.TextBoxT4.Name = "TextBoxT4"
        Me.TextBoxT4.Size = New System.Drawing.Size(64, 20)
        Me.TextBoxT4.TabIndex = 9
        Me.TextBoxT4.Text = "T4"
        '
        'TextBoxT1
        '
        Me.TextBoxT1.Location = New System.Drawing.Point(160, 261)
        Me.TextBoxT1.Name = "TextBoxT1"
        Me.TextBoxT1.Size = New System.Drawing.Size(64, 20)
        Me.TextBoxT1.TabIndex = 8
        Me.TextBoxT1.Text = "T 1"
        '
        'TextBoxT2
        '
        Me.TextBoxT2.Location = New System.Drawing.Point(6, 159)
        Me.TextBoxT2.Name = "TextBoxT2"
        Me.TextBoxT2.Size = New System.Drawing.Size(64, 20)
        Me.TextBoxT2.TabIndex = 9
        Me.TextBoxT2.Text = "T 2"
        '
        'TextBoxT3
        '
        Me.TextBoxT3.Location = New System.Drawing.Point(6, 114)
        Me.TextBoxT3.Name = "TextBoxT3"
        Me.TextBoxT3.Size = New System.Drawing.Size(64, 20)
        Me.TextBoxT3.TabIndex = 6
        Me.TextBoxT3.Text = "T 3"
        '
        'RadioButton3
        '
        Me.RadioButton3.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.RadioButton3.Location = New System.Drawing.Point(385, 15)
        Me.RadioButton3.Name = "RadioButton3"
        Me.RadioButton3.Size = New System.Drawing.Size(104, 16)
        Me.RadioButton3.TabIndex = 3
        Me.RadioButton3.Text = "RadioButton3"
        '
        'RadioButton2
        '
        Me.RadioButton2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.RadioButton2.Location = New System.Drawing.Point(23, 15)
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.Size = New System.Drawing.Size(104, 16)
        Me.RadioButton2.TabIndex = 2
        Me.RadioButton2.Text = "RadioButton2"
        '
        'RadioButton1
        '
        Me.RadioButton1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.RadioButton1.Location = New System.Drawing.Point(23, 268)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(104, 16)
        Me.RadioButton1.TabIndex = 1
        Me.RadioButton1.Text = "RadioButton1"
        '
        'PictureBox3
        '
        Me.PictureBox3.Image = CType(resources.GetObject("PictureBox3.Image"), System.Drawing.Image)
        Me.PictureBox3.Location = New System.Drawing.Point(271, 41)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(150, 100)
        Me.PictureBox3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox3.TabIndex = 2
        Me.PictureBox3.TabStop = False
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(74, 153)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(150, 100)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox2.TabIndex = 1
        Me.PictureBox2.TabStop = False
        '
        'PictureBox10
        '
        Me.PictureBox10.Image = CType(resources.GetObject("PictureBox10.Image"), System.Drawing.Image)
        Me.PictureBox10.Location = New System.Drawing.Point(271, 153)
        Me.PictureBox10.Name = "PictureBox10"
        Me.PictureBox10.Size = New System.Drawing.Size(150, 100)
        Me.PictureBox10.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox10.TabIndex = 16
        Me.PictureBox10.TabStop = False
        '
        'Format
        '
        Me.Format.BackColor = System.Drawing.SystemColors.Control
        Me.Format.Controls.Add(Me.GroupBox1)
        Me.Format.Controls.Add(Me.TextBoxTextHeight)
        Me.Format.Controls.Add(Me.cboFont)
        Me.Format.Controls.Add(Me.Label3)
        Me.Format.Controls.Add(Me.Label2)
        Me.Format.Location = New System.Drawing.Point(4, 22)
        Me.Format.Name = "Format"
        Me.Format.Size = New System.Drawing.Size(509, 305)
        Me.Format.TabIndex = 1
        Me.Format.Text = "Format"
        Me.Format.Visible = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cboLineWidth)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.PictureBox5)
        Me.GroupBox1.Controls.Add(Me.PictureBox4)
        Me.GroupBox1.Controls.Add(Me.PictureBox8)
        Me.GroupBox1.Controls.Add(Me.PictureBox6)
        Me.GroupBox1.Controls.Add(Me.PictureBox7)
        Me.GroupBox1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox1.Location = New System.Drawing.Point(7, 67)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(496, 235)
        Me.GroupBox1.TabIndex = 8
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "GroupBox1"
        '
        'cboLineWidth
        '
        Me.cboLineWidth.Location = New System.Drawing.Point(124, 202)
        Me.cboLineWidth.MaxDropDownItems = 20
        Me.cboLineWidth.Name = "cboLineWidth"
        Me.cboLineWidth.Size = New System.Drawing.Size(104, 21)
        Me.cboLineWidth.TabIndex = 7
        Me.cboLineWidth.Text = "Linewidth"
        '
        'Label6
        '
        Me.Label6.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label6.Location = New System.Drawing.Point(8, 204)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(104, 16)
        Me.Label6.TabIndex = 6
        Me.Label6.Text = "Label6"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(15, 21)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(465, 16)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "Label5"
        '
        'PictureBox5
        '
        Me.PictureBox5.Image = CType(resources.GetObject("PictureBox5.Image"), System.Drawing.Image)
        Me.PictureBox5.Location = New System.Drawing.Point(10, 50)
        Me.PictureBox5.Name = "PictureBox5"
        Me.PictureBox5.Size = New System.Drawing.Size(478, 145)
        Me.PictureBox5.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PictureBox5.TabIndex = 2
        Me.PictureBox5.TabStop = False
        '
        'PictureBox4
        '
        Me.PictureBox4.Image = CType(resources.GetObject("PictureBox4.Image"), System.Drawing.Image)
        Me.PictureBox4.Location = New System.Drawing.Point(10, 50)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(478, 145)
        Me.PictureBox4.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PictureBox4.TabIndex = 1
        Me.PictureBox4.TabStop = False
        '
        'PictureBox8
        '
        Me.PictureBox8.Image = CType(resources.GetObject("PictureBox8.Image"), System.Drawing.Image)
        Me.PictureBox8.Location = New System.Drawing.Point(10, 50)
        Me.PictureBox8.Name = "PictureBox8"
        Me.PictureBox8.Size = New System.Drawing.Size(478, 145)
        Me.PictureBox8.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PictureBox8.TabIndex = 5
        Me.PictureBox8.TabStop = False
        '
        'PictureBox6
        '
        Me.PictureBox6.Image = CType(resources.GetObject("PictureBox6.Image"), System.Drawing.Image)
        Me.PictureBox6.Location = New System.Drawing.Point(10, 50)
        Me.PictureBox6.Name = "PictureBox6"
        Me.PictureBox6.Size = New System.Drawing.Size(478, 145)
        Me.PictureBox6.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PictureBox6.TabIndex = 3
        Me.PictureBox6.TabStop = False
        '
        'PictureBox7
        '
        Me.PictureBox7.Image = CType(resources.GetObject("PictureBox7.Image"), System.Drawing.Image)
        Me.PictureBox7.Location = New System.Drawing.Point(10, 50)
        Me.PictureBox7.Name = "PictureBox7"
        Me.PictureBox7.Size = New System.Drawing.Size(478, 145)
        Me.PictureBox7.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PictureBox7.TabIndex = 4
        Me.PictureBox7.TabStop = False
        '
        'TextBoxTextHeight
        '
        Me.TextBoxTextHeight.Location = New System.Drawing.Point(124, 40)
        Me.TextBoxTextHeight.Name = "TextBoxTextHeight"
        Me.TextBoxTextHeight.Size = New System.Drawing.Size(104, 20)
        Me.TextBoxTextHeight.TabIndex = 4
        Me.TextBoxTextHeight.Text = "TextHeight"
        '
        'cboFont
        '
        Me.cboFont.Location = New System.Drawing.Point(124, 13)
        Me.cboFont.MaxDropDownItems = 23
        Me.cboFont.Name = "cboFont"
        Me.cboFont.Size = New System.Drawing.Size(180, 21)
        Me.cboFont.TabIndex = 3
        Me.cboFont.Text = "Fonts"
        '
        'Label3
        '
        Me.Label3.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label3.Location = New System.Drawing.Point(8, 40)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(104, 16)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "Label3"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label2.Location = New System.Drawing.Point(14, 15)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(100, 16)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Label2"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Spaltenbreite
        '
        Me.Spaltenbreite.BackColor = System.Drawing.SystemColors.Control
        Me.Spaltenbreite.Controls.Add(Me.TableLayoutPanel1)
        Me.Spaltenbreite.Location = New System.Drawing.Point(4, 22)
        Me.Spaltenbreite.Name = "Spaltenbreite"
        Me.Spaltenbreite.Size = New System.Drawing.Size(509, 305)
        Me.Spaltenbreite.TabIndex = 2
        Me.Spaltenbreite.Text = "Spaltenbreite"
        Me.Spaltenbreite.Visible = False
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 4
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 63.94231!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 36.05769!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 103.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 191.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.TxtDecimalsLimits, 3, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.TextBoxColumn5, 1, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.TextBoxColumn4, 1, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.TextBoxColumn3, 1, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.TextBoxColumn2, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.TextBoxColumn1, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.LblCol5, 0, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.LblCol4, 0, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.LblCol3, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.LblCol2, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.LblCol1, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.LblWidth, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.LblAlign, 2, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.CboAlign1, 2, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.CboAlign2, 2, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.CboAlign3, 2, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.CboAlign4, 2, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.CboAlign5, 2, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.ChkUseSEDispValue, 3, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.CboDecimalsValue, 3, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.CboDecimalsTol, 3, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.CboDecimalsUpper, 3, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.lblDecimals, 3, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.TxtDecimalsLower, 3, 4)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(2)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.Padding = New System.Windows.Forms.Padding(5)
        Me.TableLayoutPanel1.RowCount = 7
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(509, 305)
        Me.TableLayoutPanel1.TabIndex = 12
        '
        'TxtDecimalsLimits
        '
        Me.TxtDecimalsLimits.Enabled = False
        Me.TxtDecimalsLimits.Location = New System.Drawing.Point(315, 158)
        Me.TxtDecimalsLimits.Name = "TxtDecimalsLimits"
        Me.TxtDecimalsLimits.Size = New System.Drawing.Size(100, 20)
        Me.TxtDecimalsLimits.TabIndex = 21
        '
        'TextBoxColumn5
        '
        Me.TextBoxColumn5.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxColumn5.Location = New System.Drawing.Point(139, 160)
        Me.TextBoxColumn5.Name = "TextBoxColumn5"
        Me.TextBoxColumn5.Size = New System.Drawing.Size(67, 20)
        Me.TextBoxColumn5.TabIndex = 5
        Me.TextBoxColumn5.Text = "Col 5"
        Me.TextBoxColumn5.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TextBoxColumn4
        '
        Me.TextBoxColumn4.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxColumn4.Location = New System.Drawing.Point(139, 130)
        Me.TextBoxColumn4.Name = "TextBoxColumn4"
        Me.TextBoxColumn4.Size = New System.Drawing.Size(67, 20)
        Me.TextBoxColumn4.TabIndex = 4
        Me.TextBoxColumn4.Text = "Col 4"
        Me.TextBoxColumn4.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TextBoxColumn3
        '
        Me.TextBoxColumn3.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxColumn3.Location = New System.Drawing.Point(139, 100)
        Me.TextBoxColumn3.Name = "TextBoxColumn3"
        Me.TextBoxColumn3.Size = New System.Drawing.Size(67, 20)
        Me.TextBoxColumn3.TabIndex = 3
        Me.TextBoxColumn3.Text = "Col 3"
        Me.TextBoxColumn3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TextBoxColumn2
        '
        Me.TextBoxColumn2.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxColumn2.Location = New System.Drawing.Point(139, 70)
        Me.TextBoxColumn2.Name = "TextBoxColumn2"
        Me.TextBoxColumn2.Size = New System.Drawing.Size(67, 20)
        Me.TextBoxColumn2.TabIndex = 2
        Me.TextBoxColumn2.Text = "Col 2"
        Me.TextBoxColumn2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TextBoxColumn1
        '
        Me.TextBoxColumn1.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxColumn1.Location = New System.Drawing.Point(139, 40)
        Me.TextBoxColumn1.Name = "TextBoxColumn1"
        Me.TextBoxColumn1.Size = New System.Drawing.Size(67, 20)
        Me.TextBoxColumn1.TabIndex = 1
        Me.TextBoxColumn1.Text = "Col 1"
        Me.TextBoxColumn1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'LblCol5
        '
        Me.LblCol5.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.LblCol5.AutoSize = True
        Me.LblCol5.Location = New System.Drawing.Point(8, 155)
        Me.LblCol5.Name = "LblCol5"
        Me.LblCol5.Size = New System.Drawing.Size(125, 30)
        Me.LblCol5.TabIndex = 16
        Me.LblCol5.Text = "LblColLimits"
        Me.LblCol5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblCol4
        '
        Me.LblCol4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.LblCol4.AutoSize = True
        Me.LblCol4.Location = New System.Drawing.Point(8, 125)
        Me.LblCol4.Name = "LblCol4"
        Me.LblCol4.Size = New System.Drawing.Size(125, 30)
        Me.LblCol4.TabIndex = 17
        Me.LblCol4.Text = "LblColLower"
        Me.LblCol4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblCol3
        '
        Me.LblCol3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.LblCol3.AutoSize = True
        Me.LblCol3.Location = New System.Drawing.Point(8, 95)
        Me.LblCol3.Name = "LblCol3"
        Me.LblCol3.Size = New System.Drawing.Size(125, 30)
        Me.LblCol3.TabIndex = 15
        Me.LblCol3.Text = "LblColUpper"
        Me.LblCol3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblCol2
        '
        Me.LblCol2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.LblCol2.AutoSize = True
        Me.LblCol2.Location = New System.Drawing.Point(8, 65)
        Me.LblCol2.Name = "LblCol2"
        Me.LblCol2.Size = New System.Drawing.Size(125, 30)
        Me.LblCol2.TabIndex = 14
        Me.LblCol2.Text = "LblColTol"
        Me.LblCol2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblCol1
        '
        Me.LblCol1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.LblCol1.AutoSize = True
        Me.LblCol1.Location = New System.Drawing.Point(8, 35)
        Me.LblCol1.Name = "LblCol1"
        Me.LblCol1.Size = New System.Drawing.Size(125, 30)
        Me.LblCol1.TabIndex = 13
        Me.LblCol1.Text = "LblColValue"
        Me.LblCol1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblWidth
        '
        Me.LblWidth.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.LblWidth.AutoSize = True
        Me.LblWidth.Location = New System.Drawing.Point(139, 5)
        Me.LblWidth.Name = "LblWidth"
        Me.LblWidth.Size = New System.Drawing.Size(67, 30)
        Me.LblWidth.TabIndex = 13
        Me.LblWidth.Text = "W"
        Me.LblWidth.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblAlign
        '
        Me.LblAlign.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.LblAlign.AutoSize = True
        Me.LblAlign.Location = New System.Drawing.Point(212, 5)
        Me.LblAlign.Name = "LblAlign"
        Me.LblAlign.Size = New System.Drawing.Size(97, 30)
        Me.LblAlign.TabIndex = 13
        Me.LblAlign.Text = "Ali"
        Me.LblAlign.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CboAlign1
        '
        Me.CboAlign1.FormattingEnabled = True
        Me.CboAlign1.Location = New System.Drawing.Point(212, 38)
        Me.CboAlign1.Name = "CboAlign1"
        Me.CboAlign1.Size = New System.Drawing.Size(97, 21)
        Me.CboAlign1.TabIndex = 18
        Me.CboAlign1.TabStop = False
        '
        'CboAlign2
        '
        Me.CboAlign2.FormattingEnabled = True
        Me.CboAlign2.Location = New System.Drawing.Point(212, 68)
        Me.CboAlign2.Name = "CboAlign2"
        Me.CboAlign2.Size = New System.Drawing.Size(97, 21)
        Me.CboAlign2.TabIndex = 18
        Me.CboAlign2.TabStop = False
        '
        'CboAlign3
        '
        Me.CboAlign3.FormattingEnabled = True
        Me.CboAlign3.Location = New System.Drawing.Point(212, 98)
        Me.CboAlign3.Name = "CboAlign3"
        Me.CboAlign3.Size = New System.Drawing.Size(97, 21)
        Me.CboAlign3.TabIndex = 18
        Me.CboAlign3.TabStop = False
        '
        'CboAlign4
        '
        Me.CboAlign4.FormattingEnabled = True
        Me.CboAlign4.Location = New System.Drawing.Point(212, 128)
        Me.CboAlign4.Name = "CboAlign4"
        Me.CboAlign4.Size = New System.Drawing.Size(97, 21)
        Me.CboAlign4.TabIndex = 18
        Me.CboAlign4.TabStop = False
        '
        'CboAlign5
        '
        Me.CboAlign5.FormattingEnabled = True
        Me.CboAlign5.Location = New System.Drawing.Point(212, 158)
        Me.CboAlign5.Name = "CboAlign5"
        Me.CboAlign5.Size = New System.Drawing.Size(97, 21)
        Me.CboAlign5.TabIndex = 18
        Me.CboAlign5.TabStop = False
        '
        'ChkUseSEDispValue
        '
        Me.ChkUseSEDispValue.AutoSize = True
        Me.ChkUseSEDispValue.Location = New System.Drawing.Point(315, 188)
        Me.ChkUseSEDispValue.Name = "ChkUseSEDispValue"
        Me.TableLayoutPanel1.SetRowSpan(Me.ChkUseSEDispValue, 2)
        Me.ChkUseSEDispValue.Size = New System.Drawing.Size(101, 17)
        Me.ChkUseSEDispValue.TabIndex = 8
        Me.ChkUseSEDispValue.Text = "SEDisplayValue"
        Me.ChkUseSEDispValue.UseVisualStyleBackColor = True
        '
        'CboDecimalsValue
        '
        Me.CboDecimalsValue.FormattingEnabled = True
        Me.CboDecimalsValue.Location = New System.Drawing.Point(315, 38)
        Me.CboDecimalsValue.Name = "CboDecimalsValue"
        Me.CboDecimalsValue.Size = New System.Drawing.Size(97, 21)
        Me.CboDecimalsValue.TabIndex = 18
        Me.CboDecimalsValue.TabStop = False
        '
        'CboDecimalsTol
        '
        Me.CboDecimalsTol.FormattingEnabled = True
        Me.CboDecimalsTol.Location = New System.Drawing.Point(315, 68)
        Me.CboDecimalsTol.Name = "CboDecimalsTol"
        Me.CboDecimalsTol.Size = New System.Drawing.Size(97, 21)
        Me.CboDecimalsTol.TabIndex = 18
        Me.CboDecimalsTol.TabStop = False
        '
        'CboDecimalsUpper
        '
        Me.CboDecimalsUpper.FormattingEnabled = True
        Me.CboDecimalsUpper.Location = New System.Drawing.Point(315, 98)
        Me.CboDecimalsUpper.Name = "CboDecimalsUpper"
        Me.CboDecimalsUpper.Size = New System.Drawing.Size(97, 21)
        Me.CboDecimalsUpper.TabIndex = 18
        Me.CboDecimalsUpper.TabStop = False
        '
        'lblDecimals
        '
        Me.lblDecimals.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.lblDecimals.AutoSize = True
        Me.lblDecimals.Location = New System.Drawing.Point(315, 5)
        Me.lblDecimals.Name = "lblDecimals"
        Me.lblDecimals.Size = New System.Drawing.Size(186, 30)
        Me.lblDecimals.TabIndex = 13
        Me.lblDecimals.Text = "Decim"
        Me.lblDecimals.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxtDecimalsLower
        '
        Me.TxtDecimalsLower.Enabled = False
        Me.TxtDecimalsLower.Location = New System.Drawing.Point(315, 128)
        Me.TxtDecimalsLower.Name = "TxtDecimalsLower"
        Me.TxtDecimalsLower.Size = New System.Drawing.Size(100, 20)
        Me.TxtDecimalsLower.TabIndex = 19
        '
        'ButtonAbort
        '
        Me.ButtonAbort.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ButtonAbort.Location = New System.Drawing.Point(444, 416)
        Me.ButtonAbort.Name = "ButtonAbort"
        Me.ButtonAbort.Size = New System.Drawing.Size(75, 23)
        Me.ButtonAbort.TabIndex = 10
        Me.ButtonAbort.Text = "Button2"
        '
        'ButtonOK
        '
        Me.ButtonOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ButtonOK.Location = New System.Drawing.Point(364, 416)
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.Size = New System.Drawing.Size(75, 23)
        Me.ButtonOK.TabIndex = 9
        Me.ButtonOK.Text = "Button1"
        '
        'MenuItem4
        '
        Me.MenuItem4.CheckedImageIndex = 0
        Me.MenuItem4.CheckedMenuItemBackColor = System.Drawing.SystemColors.Control
        Me.MenuItem4.CheckedMenuItemBorderColor = System.Drawing.SystemColors.Control
        Me.MenuItem4.CheckedMenuItemDisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(197, Byte), Integer), CType(CType(194, Byte), Integer), CType(CType(184, Byte), Integer))
        Me.MenuItem4.CheckedMenuItemIconShadowColor = System.Drawing.Color.Gray
        Me.MenuItem4.CheckedMenuItemStyle = UltimateMenus.KunalMenuItem.CheckedMenuStyles.BoxWithCentredTick
        Me.MenuItem4.CheckedMenuItemTickMarkColor = System.Drawing.SystemColors.Control
        Me.MenuItem4.FillMenuBarItem = False
        Me.MenuItem4.HighLightForeColor = System.Drawing.SystemColors.HighlightText
        Me.MenuItem4.HighLightScheme = UltimateMenus.KunalMenuItem.HighLightColorDrawStyle.PredefinedHighLightColorScheme
        Me.MenuItem4.HiliteGradientColor1 = System.Drawing.Color.WhiteSmoke
        Me.MenuItem4.HiliteGradientColor2 = System.Drawing.Color.CornflowerBlue
        Me.MenuItem4.HiLiteGradientStyle = System.Drawing.Drawing2D.LinearGradientMode.Horizontal
        Me.MenuItem4.IconShadowColor = System.Drawing.Color.Gray
        Me.MenuItem4.ImageIndex = 0
        Me.MenuItem4.Index = 1
        Me.MenuItem4.MakeCheckedMenuItemIconTransparent = False
        Me.MenuItem4.MakeTransparentIcon = False
        Me.MenuItem4.MenuBarItemBorderColor = System.Drawing.Color.Black
        Me.MenuItem4.MenuBarItemFillColor = System.Drawing.SystemColors.Menu
        Me.MenuItem4.MenuBarItemFillingStyle = UltimateMenus.KunalMenuItem.MenuBarFillStyles.Solid
        Me.MenuItem4.MenuBarItemGradientColor1 = System.Drawing.SystemColors.Menu
        Me.MenuItem4.MenuBarItemGradientColor2 = System.Drawing.SystemColors.Menu
        Me.MenuItem4.MenuBarItemGradientStyle = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.MenuItem4.OwnerDraw = True
        Me.MenuItem4.PreDefinedHiLiteColors = UltimateMenus.KunalMenuItem.PreDefinedHighLightColors.ColorScheme2
        Me.MenuItem4.PreDefinedHiLiteGradientColors = UltimateMenus.KunalMenuItem.PreDefinedGrHighLightColors.ColorScheme1
        Me.MenuItem4.PreDefinedSideBarGradientColour = UltimateMenus.KunalMenuItem.PreDefinedSideBarGradientColors.Default
        Me.MenuItem4.ShowBorderAroundMenuBar = False
        Me.MenuItem4.ShowHiliteOverSideBar = False
        Me.MenuItem4.ShowShadowUnderMenuBar = True
        Me.MenuItem4.SideBarGradientStyle = System.Drawing.Drawing2D.LinearGradientMode.Horizontal
        Me.MenuItem4.SideBarStyle = UltimateMenus.KunalMenuItem.SideBarDrawStyle.DrawPredefineGradientColorNoText
        Me.MenuItem4.Text = "Passmaß / Grenzmaß"
        '
        'MenuItem5
        '
        Me.MenuItem5.CheckedImageIndex = 0
        Me.MenuItem5.CheckedMenuItemBackColor = System.Drawing.SystemColors.Control
        Me.MenuItem5.CheckedMenuItemBorderColor = System.Drawing.SystemColors.Control
        Me.MenuItem5.CheckedMenuItemDisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(197, Byte), Integer), CType(CType(194, Byte), Integer), CType(CType(184, Byte), Integer))
        Me.MenuItem5.CheckedMenuItemIconShadowColor = System.Drawing.Color.Gray
        Me.MenuItem5.CheckedMenuItemStyle = UltimateMenus.KunalMenuItem.CheckedMenuStyles.BoxWithCentredTick
        Me.MenuItem5.CheckedMenuItemTickMarkColor = System.Drawing.SystemColors.Control
        Me.MenuItem5.FillMenuBarItem = False
        Me.MenuItem5.HighLightForeColor = System.Drawing.SystemColors.HighlightText
        Me.MenuItem5.HighLightScheme = UltimateMenus.KunalMenuItem.HighLightColorDrawStyle.PredefinedHighLightColorScheme
        Me.MenuItem5.HiliteGradientColor1 = System.Drawing.Color.WhiteSmoke
        Me.MenuItem5.HiliteGradientColor2 = System.Drawing.Color.CornflowerBlue
        Me.MenuItem5.HiLiteGradientStyle = System.Drawing.Drawing2D.LinearGradientMode.Horizontal
        Me.MenuItem5.IconShadowColor = System.Drawing.Color.Gray
        Me.MenuItem5.ImageIndex = 0
        Me.MenuItem5.Index = 2
        Me.MenuItem5.MakeCheckedMenuItemIconTransparent = False
        Me.MenuItem5.MakeTransparentIcon = False
        Me.MenuItem5.MenuBarItemBorderColor = System.Drawing.Color.Black
        Me.MenuItem5.MenuBarItemFillColor = System.Drawing.SystemColors.Menu
        Me.MenuItem5.MenuBarItemFillingStyle = UltimateMenus.KunalMenuItem.MenuBarFillStyles.Solid
        Me.MenuItem5.MenuBarItemGradientColor1 = System.Drawing.SystemColors.Menu
        Me.MenuItem5.MenuBarItemGradientColor2 = System.Drawing.SystemColors.Menu
        Me.MenuItem5.MenuBarItemGradientStyle = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.MenuItem5.OwnerDraw = True
        Me.MenuItem5.PreDefinedHiLiteColors = UltimateMenus.KunalMenuItem.PreDefinedHighLightColors.ColorScheme2
        Me.MenuItem5.PreDefinedHiLiteGradientColors = UltimateMenus.KunalMenuItem.PreDefinedGrHighLightColors.ColorScheme1
        Me.MenuItem5.PreDefinedSideBarGradientColour = UltimateMenus.KunalMenuItem.PreDefinedSideBarGradientColors.Default
        Me.MenuItem5.ShowBorderAroundMenuBar = False
        Me.MenuItem5.ShowHiliteOverSideBar = False
        Me.MenuItem5.ShowShadowUnderMenuBar = True
        Me.MenuItem5.SideBarGradientStyle = System.Drawing.Drawing2D.LinearGradientMode.Horizontal
        Me.MenuItem5.SideBarStyle = UltimateMenus.KunalMenuItem.SideBarDrawStyle.DrawPredefineGradientColorNoText
        Me.MenuItem5.Text = "Passmaß / Abmaß / Grenzmaß"
        '
        'MenuItem6
        '
        Me.MenuItem6.CheckedImageIndex = 0
        Me.MenuItem6.CheckedMenuItemBackColor = System.Drawing.SystemColors.Control
        Me.MenuItem6.CheckedMenuItemBorderColor = System.Drawing.SystemColors.Control
        Me.MenuItem6.CheckedMenuItemDisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(197, Byte), Integer), CType(CType(194, Byte), Integer), CType(CType(184, Byte), Integer))
        Me.MenuItem6.CheckedMenuItemIconShadowColor = System.Drawing.Color.Gray
        Me.MenuItem6.CheckedMenuItemStyle = UltimateMenus.KunalMenuItem.CheckedMenuStyles.BoxWithCentredTick
        Me.MenuItem6.CheckedMenuItemTickMarkColor = System.Drawing.SystemColors.Control
        Me.MenuItem6.FillMenuBarItem = False
        Me.MenuItem6.HighLightForeColor = System.Drawing.SystemColors.HighlightText
        Me.MenuItem6.HighLightScheme = UltimateMenus.KunalMenuItem.HighLightColorDrawStyle.PredefinedHighLightColorScheme
        Me.MenuItem6.HiliteGradientColor1 = System.Drawing.Color.WhiteSmoke
        Me.MenuItem6.HiliteGradientColor2 = System.Drawing.Color.CornflowerBlue
        Me.MenuItem6.HiLiteGradientStyle = System.Drawing.Drawing2D.LinearGradientMode.Horizontal
        Me.MenuItem6.IconShadowColor = System.Drawing.Color.Gray
        Me.MenuItem6.ImageIndex = 0
        Me.MenuItem6.Index = 3
        Me.MenuItem6.MakeCheckedMenuItemIconTransparent = False
        Me.MenuItem6.MakeTransparentIcon = False
        Me.MenuItem6.MenuBarItemBorderColor = System.Drawing.Color.Black
        Me.MenuItem6.MenuBarItemFillColor = System.Drawing.SystemColors.Menu
        Me.MenuItem6.MenuBarItemFillingStyle = UltimateMenus.KunalMenuItem.MenuBarFillStyles.Solid
        Me.MenuItem6.MenuBarItemGradientColor1 = System.Drawing.SystemColors.Menu
        Me.MenuItem6.MenuBarItemGradientColor2 = System.Drawing.SystemColors.Menu
        Me.MenuItem6.MenuBarItemGradientStyle = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.MenuItem6.OwnerDraw = True
        Me.MenuItem6.PreDefinedHiLiteColors = UltimateMenus.KunalMenuItem.PreDefinedHighLightColors.ColorScheme2
        Me.MenuItem6.PreDefinedHiLiteGradientColors = UltimateMenus.KunalMenuItem.PreDefinedGrHighLightColors.ColorScheme1
        Me.MenuItem6.PreDefinedSideBarGradientColour = UltimateMenus.KunalMenuItem.PreDefinedSideBarGradientColors.Default
        Me.MenuItem6.ShowBorderAroundMenuBar = False
        Me.MenuItem6.ShowHiliteOverSideBar = False
        Me.MenuItem6.ShowShadowUnderMenuBar = True
        Me.MenuItem6.SideBarGradientStyle = System.Drawing.Drawing2D.LinearGradientMode.Horizontal
        Me.MenuItem6.SideBarStyle = UltimateMenus.KunalMenuItem.SideBarDrawStyle.DrawPredefineGradientColorNoText
        Me.MenuItem6.Text = "Passmaß / Abmaß / Höchstmaß / Mindestmaß"
        '
        'MenuItem7
        '
        Me.MenuItem7.CheckedImageIndex = 0
        Me.MenuItem7.CheckedMenuItemBackColor = System.Drawing.SystemColors.Control
        Me.MenuItem7.CheckedMenuItemBorderColor = System.Drawing.SystemColors.Control
        Me.MenuItem7.CheckedMenuItemDisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(197, Byte), Integer), CType(CType(194, Byte), Integer), CType(CType(184, Byte), Integer))
        Me.MenuItem7.CheckedMenuItemIconShadowColor = System.Drawing.Color.Gray
        Me.MenuItem7.CheckedMenuItemStyle = UltimateMenus.KunalMenuItem.CheckedMenuStyles.BoxWithCentredTick
        Me.MenuItem7.CheckedMenuItemTickMarkColor = System.Drawing.SystemColors.Control
        Me.MenuItem7.FillMenuBarItem = False
        Me.MenuItem7.HighLightForeColor = System.Drawing.SystemColors.HighlightText
        Me.MenuItem7.HighLightScheme = UltimateMenus.KunalMenuItem.HighLightColorDrawStyle.PredefinedHighLightColorScheme
        Me.MenuItem7.HiliteGradientColor1 = System.Drawing.Color.WhiteSmoke
        Me.MenuItem7.HiliteGradientColor2 = System.Drawing.Color.CornflowerBlue
        Me.MenuItem7.HiLiteGradientStyle = System.Drawing.Drawing2D.LinearGradientMode.Horizontal
        Me.MenuItem7.IconShadowColor = System.Drawing.Color.Gray
        Me.MenuItem7.ImageIndex = 0
        Me.MenuItem7.Index = 4
        Me.MenuItem7.MakeCheckedMenuItemIconTransparent = False
        Me.MenuItem7.MakeTransparentIcon = False
        Me.MenuItem7.MenuBarItemBorderColor = System.Drawing.Color.Black
        Me.MenuItem7.MenuBarItemFillColor = System.Drawing.SystemColors.Menu
        Me.MenuItem7.MenuBarItemFillingStyle = UltimateMenus.KunalMenuItem.MenuBarFillStyles.Solid
        Me.MenuItem7.MenuBarItemGradientColor1 = System.Drawing.SystemColors.Menu
        Me.MenuItem7.MenuBarItemGradientColor2 = System.Drawing.SystemColors.Menu
        Me.MenuItem7.MenuBarItemGradientStyle = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.MenuItem7.OwnerDraw = True
        Me.MenuItem7.PreDefinedHiLiteColors = UltimateMenus.KunalMenuItem.PreDefinedHighLightColors.ColorScheme2
        Me.MenuItem7.PreDefinedHiLiteGradientColors = UltimateMenus.KunalMenuItem.PreDefinedGrHighLightColors.ColorScheme1
        Me.MenuItem7.PreDefinedSideBarGradientColour = UltimateMenus.KunalMenuItem.PreDefinedSideBarGradientColors.Default
        Me.MenuItem7.ShowBorderAroundMenuBar = False
        Me.MenuItem7.ShowHiliteOverSideBar = False
        Me.MenuItem7.ShowShadowUnderMenuBar = True
        Me.MenuItem7.SideBarGradientStyle = System.Drawing.Drawing2D.LinearGradientMode.Horizontal
        Me.MenuItem7.SideBarStyle = UltimateMenus.KunalMenuItem.SideBarDrawStyle.DrawPredefineGradientColorNoText
        Me.MenuItem7.Text = "Passmaß / Höchstmaß / Mindestmaß"
        '
        'MenuItem3
        '
        Me.MenuItem3.CheckedImageIndex = 0
        Me.MenuItem3.CheckedMenuItemBackColor = System.Drawing.SystemColors.Control
        Me.MenuItem3.CheckedMenuItemBorderColor = System.Drawing.SystemColors.Control
        Me.MenuItem3.CheckedMenuItemDisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(197, Byte), Integer), CType(CType(194, Byte), Integer), CType(CType(184, Byte), Integer))
        Me.MenuItem3.CheckedMenuItemIconShadowColor = System.Drawing.Color.Gray
        Me.MenuItem3.CheckedMenuItemStyle = UltimateMenus.KunalMenuItem.CheckedMenuStyles.BoxWithCentredTick
        Me.MenuItem3.CheckedMenuItemTickMarkColor = System.Drawing.SystemColors.Control
        Me.MenuItem3.FillMenuBarItem = False
        Me.MenuItem3.HighLightForeColor = System.Drawing.SystemColors.HighlightText
        Me.MenuItem3.HighLightScheme = UltimateMenus.KunalMenuItem.HighLightColorDrawStyle.PredefinedHighLightColorScheme
        Me.MenuItem3.HiliteGradientColor1 = System.Drawing.Color.WhiteSmoke
        Me.MenuItem3.HiliteGradientColor2 = System.Drawing.Color.CornflowerBlue
        Me.MenuItem3.HiLiteGradientStyle = System.Drawing.Drawing2D.LinearGradientMode.Horizontal
        Me.MenuItem3.IconShadowColor = System.Drawing.Color.Gray
        Me.MenuItem3.ImageIndex = 0
        Me.MenuItem3.Index = 0
        Me.MenuItem3.MakeCheckedMenuItemIconTransparent = False
        Me.MenuItem3.MakeTransparentIcon = False
        Me.MenuItem3.MenuBarItemBorderColor = System.Drawing.Color.Black
        Me.MenuItem3.MenuBarItemFillColor = System.Drawing.SystemColors.Menu
        Me.MenuItem3.MenuBarItemFillingStyle = UltimateMenus.KunalMenuItem.MenuBarFillStyles.Solid
        Me.MenuItem3.MenuBarItemGradientColor1 = System.Drawing.SystemColors.Menu
        Me.MenuItem3.MenuBarItemGradientColor2 = System.Drawing.SystemColors.Menu
        Me.MenuItem3.MenuBarItemGradientStyle = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.MenuItem3.OwnerDraw = True
        Me.MenuItem3.PreDefinedHiLiteColors = UltimateMenus.KunalMenuItem.PreDefinedHighLightColors.ColorScheme2
        Me.MenuItem3.PreDefinedHiLiteGradientColors = UltimateMenus.KunalMenuItem.PreDefinedGrHighLightColors.ColorScheme1
        Me.MenuItem3.PreDefinedSideBarGradientColour = UltimateMenus.KunalMenuItem.PreDefinedSideBarGradientColors.Default
        Me.MenuItem3.ShowBorderAroundMenuBar = False
        Me.MenuItem3.ShowHiliteOverSideBar = False
        Me.MenuItem3.ShowShadowUnderMenuBar = True
        Me.MenuItem3.SideBarGradientStyle = System.Drawing.Drawing2D.LinearGradientMode.Horizontal
        Me.MenuItem3.SideBarStyle = UltimateMenus.KunalMenuItem.SideBarDrawStyle.DrawPredefineGradientColorNoText
        Me.MenuItem3.Text = "Passmaß / Abmaß"
        '
        'ContextMenu1
        '
        Me.ContextMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem3, Me.MenuItem4, Me.MenuItem5, Me.MenuItem6, Me.MenuItem7})
        '
        'ToolBarButton1
        '
        Me.ToolBarButton1.DropDownMenu = Me.ContextMenu1
        Me.ToolBarButton1.ImageIndex = 0
        Me.ToolBarButton1.Name = "ToolBarButton1"
        Me.ToolBarButton1.Style = System.Windows.Forms.ToolBarButtonStyle.DropDownButton
        Me.ToolBarButton1.ToolTipText = "Tabellen Form"
        '
        'ToolBar1
        '
        Me.ToolBar1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ToolBar1.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.ToolBarButton1, Me.ToolBarButton2, Me.ToolBarButton3, Me.ToolBarButton4, Me.ToolBarButton5, Me.ToolBarButton6, Me.ToolBarButton8, Me.ToolBarButton7})
        Me.ToolBar1.Divider = False
        Me.ToolBar1.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolBar1.DropDownArrows = True
        Me.ToolBar1.ImageList = Me.ImagesToolbar
        Me.ToolBar1.Location = New System.Drawing.Point(0, 33)
        Me.ToolBar1.Name = "ToolBar1"
        Me.ToolBar1.ShowToolTips = True
        Me.ToolBar1.Size = New System.Drawing.Size(520, 42)
        Me.ToolBar1.TabIndex = 7
        '
        'ToolBarButton2
        '
        Me.ToolBarButton2.Name = "ToolBarButton2"
        Me.ToolBarButton2.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'ToolBarButton3
        '
        Me.ToolBarButton3.ImageIndex = 1
        Me.ToolBarButton3.Name = "ToolBarButton3"
        Me.ToolBarButton3.Pushed = True
        Me.ToolBarButton3.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.ToolBarButton3.ToolTipText = "Passung und Plus/Minus wählen"
        '
        'ToolBarButton4
        '
        Me.ToolBarButton4.ImageIndex = 2
        Me.ToolBarButton4.Name = "ToolBarButton4"
        Me.ToolBarButton4.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.ToolBarButton4.ToolTipText = "Nur Passungen wählen"
        '
        'ToolBarButton5
        '
        Me.ToolBarButton5.ImageIndex = 3
        Me.ToolBarButton5.Name = "ToolBarButton5"
        Me.ToolBarButton5.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.ToolBarButton5.ToolTipText = "Nur Plus/Minus wählen"
        '
        'ToolBarButton6
        '
        Me.ToolBarButton6.Name = "ToolBarButton6"
        Me.ToolBarButton6.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'ToolBarButton8
        '
        Me.ToolBarButton8.ImageIndex = 5
        Me.ToolBarButton8.Name = "ToolBarButton8"
        Me.ToolBarButton8.ToolTipText = "Tabelle Löschen"
        '
        'ToolBarButton7
        '
        Me.ToolBarButton7.Enabled = False
        Me.ToolBarButton7.ImageIndex = 4
        Me.ToolBarButton7.Name = "ToolBarButton7"
        Me.ToolBarButton7.ToolTipText = "Aktualisieren"
        '
        'ImagesToolbar
        '
        Me.ImagesToolbar.ImageStream = CType(resources.GetObject("ImagesToolbar.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImagesToolbar.TransparentColor = System.Drawing.Color.Transparent
        Me.ImagesToolbar.Images.SetKeyName(0, "")
        Me.ImagesToolbar.Images.SetKeyName(1, "")
        Me.ImagesToolbar.Images.SetKeyName(2, "")
        Me.ImagesToolbar.Images.SetKeyName(3, "")
        Me.ImagesToolbar.Images.SetKeyName(4, "")
        Me.ImagesToolbar.Images.SetKeyName(5, "Erase.ico")
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(4, 415)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(356, 23)
        Me.ProgressBar1.TabIndex = 11
        '
        'MenuStrip1
        '
        Me.MenuStrip1.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.WindowFloat})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(520, 32)
        Me.MenuStrip1.TabIndex = 12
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
        Me.ClientSize = New System.Drawing.Size(520, 443)
        Me.ControlBox = False
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.ButtonAbort)
        Me.Controls.Add(Me.ButtonOK)
        Me.Controls.Add(Me.ToolBar1)
        Me.Controls.Add(Me.ProgressBar1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMain"
        Me.ShowInTaskbar = False
        Me.Text = "Form1"
        Me.TopMost = True
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.Einfügepunkt.ResumeLayout(False)
        Me.Einfügepunkt.PerformLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox10, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Format.ResumeLayout(False)
        Me.Format.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox7, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Spaltenbreite.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents Einfügepunkt As System.Windows.Forms.TabPage
    Friend WithEvents TextBoxT5 As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxT6 As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxT4 As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxT1 As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxT2 As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxT3 As System.Windows.Forms.TextBox
    Friend WithEvents RadioButton3 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents Format As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents cboLineWidth As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents PictureBox5 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox8 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox6 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox7 As System.Windows.Forms.PictureBox
    Friend WithEvents TextBoxTextHeight As System.Windows.Forms.TextBox
    Friend WithEvents cboFont As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Spaltenbreite As System.Windows.Forms.TabPage
    Friend WithEvents TextBoxColumn5 As System.Windows.Forms.TextBox
    Friend WithEvents ButtonAbort As System.Windows.Forms.Button
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents MenuItem4 As UltimateMenus.KunalMenuItem
    Friend WithEvents MenuItem5 As UltimateMenus.KunalMenuItem
    Friend WithEvents MenuItem6 As UltimateMenus.KunalMenuItem
    Friend WithEvents MenuItem7 As UltimateMenus.KunalMenuItem
    Friend WithEvents MenuItem3 As UltimateMenus.KunalMenuItem
    Public WithEvents ContextMenu1 As System.Windows.Forms.ContextMenu
    Friend WithEvents ToolBarButton1 As System.Windows.Forms.ToolBarButton
    Friend WithEvents ToolBar1 As System.Windows.Forms.ToolBar
    Friend WithEvents ToolBarButton2 As System.Windows.Forms.ToolBarButton
    Friend WithEvents ToolBarButton3 As System.Windows.Forms.ToolBarButton
    Friend WithEvents ToolBarButton4 As System.Windows.Forms.ToolBarButton
    Friend WithEvents ToolBarButton5 As System.Windows.Forms.ToolBarButton
    Friend WithEvents ToolBarButton6 As System.Windows.Forms.ToolBarButton
    Friend WithEvents ToolBarButton7 As System.Windows.Forms.ToolBarButton
    Friend WithEvents ImagesToolbar As System.Windows.Forms.ImageList
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents WindowFloat As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ImagesPin As System.Windows.Forms.ImageList
    Friend WithEvents ToolBarButton8 As System.Windows.Forms.ToolBarButton
    Friend WithEvents TextBoxT8 As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxT7 As System.Windows.Forms.TextBox
    Friend WithEvents RadioButton4 As System.Windows.Forms.RadioButton
    Friend WithEvents PictureBox10 As System.Windows.Forms.PictureBox
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TextBoxColumn4 As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxColumn3 As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxColumn1 As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxColumn2 As System.Windows.Forms.TextBox
    Friend WithEvents LblCol1 As System.Windows.Forms.Label
    Friend WithEvents LblCol2 As System.Windows.Forms.Label
    Friend WithEvents LblCol3 As System.Windows.Forms.Label
    Friend WithEvents LblCol5 As System.Windows.Forms.Label
    Friend WithEvents LblCol4 As System.Windows.Forms.Label
    Friend WithEvents LblWidth As System.Windows.Forms.Label
    Friend WithEvents LblAlign As System.Windows.Forms.Label
    Friend WithEvents CboAlign1 As System.Windows.Forms.ComboBox
    Friend WithEvents CboAlign2 As System.Windows.Forms.ComboBox
    Friend WithEvents CboAlign3 As System.Windows.Forms.ComboBox
    Friend WithEvents CboAlign4 As System.Windows.Forms.ComboBox
    Friend WithEvents CboAlign5 As System.Windows.Forms.ComboBox
    Friend WithEvents ChkUseSEDispValue As System.Windows.Forms.CheckBox
    Friend WithEvents CboDecimalsValue As System.Windows.Forms.ComboBox
    Friend WithEvents CboDecimalsTol As System.Windows.Forms.ComboBox
    Friend WithEvents CboDecimalsUpper As System.Windows.Forms.ComboBox
    Friend WithEvents lblDecimals As System.Windows.Forms.Label
    Friend WithEvents TxtDecimalsLower As System.Windows.Forms.TextBox
    Friend WithEvents TxtDecimalsLimits As System.Windows.Forms.TextBox
End Class
