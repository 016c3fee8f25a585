Partial Class Form2
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form2))
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.PBAnalyze = New System.Windows.Forms.PictureBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.ZoomBox = New System.Windows.Forms.GroupBox()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.ScaleBox = New System.Windows.Forms.GroupBox()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.txtCompany = New System.Windows.Forms.TextBox()
        Me.txtLocation = New System.Windows.Forms.TextBox()
        Me.txtOperator = New System.Windows.Forms.TextBox()
        Me.txtNotes = New System.Windows.Forms.TextBox()
        Me.PBGraphs = New System.Windows.Forms.PictureBox()
        Me.TrackBar1 = New System.Windows.Forms.TrackBar()
        Me.TrackBar2 = New System.Windows.Forms.TrackBar()
        Me.ToolTipA = New System.Windows.Forms.ToolTip(Me.components)
        Me.chkUseHeaders = New System.Windows.Forms.CheckBox()
        Me.btnAddHeader = New System.Windows.Forms.Button()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.CheckBox2 = New System.Windows.Forms.CheckBox()
        Me.CheckBox3 = New System.Windows.Forms.CheckBox()
        Me.CheckBox4 = New System.Windows.Forms.CheckBox()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel3 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel4 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel5 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.grpFiltering = New System.Windows.Forms.GroupBox()
        Me.btnFiltOK = New System.Windows.Forms.Button()
        Me.btnFiltCancel = New System.Windows.Forms.Button()
        Me.lblOrder = New System.Windows.Forms.Label()
        Me.cboOrder = New System.Windows.Forms.ComboBox()
        Me.chkAdvanced = New System.Windows.Forms.CheckBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.chkBandStop = New System.Windows.Forms.CheckBox()
        Me.lblFRQ2 = New System.Windows.Forms.Label()
        Me.lblFRQ1 = New System.Windows.Forms.Label()
        Me.txtFRQ2 = New System.Windows.Forms.TextBox()
        Me.txtFRQ1 = New System.Windows.Forms.TextBox()
        Me.lblType = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.chkAirOnly = New System.Windows.Forms.CheckBox()
        Me.rdoAWayt = New System.Windows.Forms.RadioButton()
        Me.rdoHigh = New System.Windows.Forms.RadioButton()
        Me.rdoLow = New System.Windows.Forms.RadioButton()
        Me.rdoBand = New System.Windows.Forms.RadioButton()
        Me.rdoFrench = New System.Windows.Forms.RadioButton()
        Me.txtDistBL = New System.Windows.Forms.TextBox()
        Me.txtMCharge = New System.Windows.Forms.TextBox()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.PictureBox4 = New System.Windows.Forms.PictureBox()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.btnSaveHeaderEvent = New System.Windows.Forms.Button()
        CType(Me.PBAnalyze, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ZoomBox.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ScaleBox.SuspendLayout()
        CType(Me.PBGraphs, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrackBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrackBar2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StatusStrip1.SuspendLayout()
        Me.grpFiltering.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PBAnalyze
        '
        Me.PBAnalyze.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.PBAnalyze.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PBAnalyze.ErrorImage = Nothing
        Me.PBAnalyze.Location = New System.Drawing.Point(487, 186)
        Me.PBAnalyze.Name = "PBAnalyze"
        Me.PBAnalyze.Size = New System.Drawing.Size(704, 339)
        Me.PBAnalyze.TabIndex = 0
        Me.PBAnalyze.TabStop = False
        '
        'Button1
        '
        Me.Button1.Image = My.Resources.Resources.wave
        Me.Button1.Location = New System.Drawing.Point(60, 17)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(35, 40)
        Me.Button1.TabIndex = 14
        Me.Button1.UseVisualStyleBackColor = True
        '
        'ZoomBox
        '
        Me.ZoomBox.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.ZoomBox.Controls.Add(Me.PictureBox2)
        Me.ZoomBox.Controls.Add(Me.Button1)
        Me.ZoomBox.Controls.Add(Me.PictureBox1)
        Me.ZoomBox.Enabled = False
        Me.ZoomBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ZoomBox.Location = New System.Drawing.Point(863, 117)
        Me.ZoomBox.Name = "ZoomBox"
        Me.ZoomBox.Size = New System.Drawing.Size(158, 62)
        Me.ZoomBox.TabIndex = 15
        Me.ZoomBox.TabStop = False
        Me.ZoomBox.Text = "Zoom Control"
        '
        'PictureBox2
        '
        Me.PictureBox2.Location = New System.Drawing.Point(100, 27)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(50, 20)
        Me.PictureBox2.TabIndex = 30
        Me.PictureBox2.TabStop = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Location = New System.Drawing.Point(6, 27)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(50, 20)
        Me.PictureBox1.TabIndex = 29
        Me.PictureBox1.TabStop = False
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Panel2.Location = New System.Drawing.Point(1027, 65)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(48, 30)
        Me.Panel2.TabIndex = 16
        Me.Panel2.Visible = False
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Panel1.Location = New System.Drawing.Point(885, 52)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(48, 30)
        Me.Panel1.TabIndex = 15
        Me.Panel1.Visible = False
        '
        'ScaleBox
        '
        Me.ScaleBox.BackColor = System.Drawing.Color.Azure
        Me.ScaleBox.Controls.Add(Me.Button6)
        Me.ScaleBox.Controls.Add(Me.Button5)
        Me.ScaleBox.Controls.Add(Me.Button4)
        Me.ScaleBox.Controls.Add(Me.Button3)
        Me.ScaleBox.Controls.Add(Me.Button2)
        Me.ScaleBox.Controls.Add(Me.TextBox1)
        Me.ScaleBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ScaleBox.Location = New System.Drawing.Point(1027, 117)
        Me.ScaleBox.Name = "ScaleBox"
        Me.ScaleBox.Size = New System.Drawing.Size(158, 62)
        Me.ScaleBox.TabIndex = 16
        Me.ScaleBox.TabStop = False
        Me.ScaleBox.Text = "Scale Control"
        '
        'Button6
        '
        Me.Button6.Image = My.Resources.Resources.wave
        Me.Button6.Location = New System.Drawing.Point(62, 18)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(35, 25)
        Me.Button6.TabIndex = 25
        Me.Button6.UseVisualStyleBackColor = True
        '
        'Button5
        '
        Me.Button5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button5.Image = CType(resources.GetObject("Button5.Image"), System.Drawing.Image)
        Me.Button5.Location = New System.Drawing.Point(128, 19)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(25, 22)
        Me.Button5.TabIndex = 24
        Me.Button5.UseVisualStyleBackColor = True
        '
        'Button4
        '
        Me.Button4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button4.Image = CType(resources.GetObject("Button4.Image"), System.Drawing.Image)
        Me.Button4.Location = New System.Drawing.Point(104, 19)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(25, 22)
        Me.Button4.TabIndex = 23
        Me.Button4.UseVisualStyleBackColor = True
        '
        'Button3
        '
        Me.Button3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button3.Image = CType(resources.GetObject("Button3.Image"), System.Drawing.Image)
        Me.Button3.Location = New System.Drawing.Point(30, 19)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(25, 22)
        Me.Button3.TabIndex = 22
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button2.Image = CType(resources.GetObject("Button2.Image"), System.Drawing.Image)
        Me.Button2.Location = New System.Drawing.Point(6, 19)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(25, 22)
        Me.Button2.TabIndex = 21
        Me.Button2.UseVisualStyleBackColor = True
        '
        'TextBox1
        '
        Me.TextBox1.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.TextBox1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox1.Location = New System.Drawing.Point(13, 44)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(139, 15)
        Me.TextBox1.TabIndex = 19
        Me.TextBox1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtCompany
        '
        Me.txtCompany.Location = New System.Drawing.Point(506, 75)
        Me.txtCompany.Name = "txtCompany"
        Me.txtCompany.Size = New System.Drawing.Size(353, 20)
        Me.txtCompany.TabIndex = 17
        '
        'txtLocation
        '
        Me.txtLocation.Location = New System.Drawing.Point(506, 103)
        Me.txtLocation.Name = "txtLocation"
        Me.txtLocation.Size = New System.Drawing.Size(353, 20)
        Me.txtLocation.TabIndex = 18
        '
        'txtOperator
        '
        Me.txtOperator.Location = New System.Drawing.Point(506, 131)
        Me.txtOperator.Name = "txtOperator"
        Me.txtOperator.Size = New System.Drawing.Size(353, 20)
        Me.txtOperator.TabIndex = 19
        '
        'txtNotes
        '
        Me.txtNotes.Location = New System.Drawing.Point(506, 159)
        Me.txtNotes.Name = "txtNotes"
        Me.txtNotes.Size = New System.Drawing.Size(353, 20)
        Me.txtNotes.TabIndex = 20
        '
        'PBGraphs
        '
        Me.PBGraphs.BackColor = System.Drawing.Color.PowderBlue
        Me.PBGraphs.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PBGraphs.Location = New System.Drawing.Point(12, 186)
        Me.PBGraphs.Name = "PBGraphs"
        Me.PBGraphs.Size = New System.Drawing.Size(456, 339)
        Me.PBGraphs.TabIndex = 21
        Me.PBGraphs.TabStop = False
        '
        'TrackBar1
        '
        Me.TrackBar1.Location = New System.Drawing.Point(52, 210)
        Me.TrackBar1.Maximum = 25
        Me.TrackBar1.Minimum = 1
        Me.TrackBar1.Name = "TrackBar1"
        Me.TrackBar1.Size = New System.Drawing.Size(154, 45)
        Me.TrackBar1.SmallChange = 5
        Me.TrackBar1.TabIndex = 22
        Me.TrackBar1.TabStop = False
        Me.TrackBar1.Tag = ""
        Me.TrackBar1.TickFrequency = 5
        Me.TrackBar1.TickStyle = System.Windows.Forms.TickStyle.None
        Me.TrackBar1.Value = 1
        '
        'TrackBar2
        '
        Me.TrackBar2.Location = New System.Drawing.Point(249, 210)
        Me.TrackBar2.Maximum = 256
        Me.TrackBar2.Minimum = 50
        Me.TrackBar2.Name = "TrackBar2"
        Me.TrackBar2.Size = New System.Drawing.Size(154, 45)
        Me.TrackBar2.SmallChange = 5
        Me.TrackBar2.TabIndex = 23
        Me.TrackBar2.TabStop = False
        Me.TrackBar2.TickFrequency = 5
        Me.TrackBar2.TickStyle = System.Windows.Forms.TickStyle.None
        Me.TrackBar2.Value = 256
        '
        'ToolTipA
        '
        Me.ToolTipA.ToolTipTitle = "SGx2A"
        Me.ToolTipA.UseAnimation = False
        Me.ToolTipA.UseFading = False
        '
        'chkUseHeaders
        '
        Me.chkUseHeaders.AutoSize = True
        Me.chkUseHeaders.Location = New System.Drawing.Point(532, 47)
        Me.chkUseHeaders.Name = "chkUseHeaders"
        Me.chkUseHeaders.Size = New System.Drawing.Size(89, 18)
        Me.chkUseHeaders.TabIndex = 30
        Me.chkUseHeaders.Tag = "CShow1"
        Me.chkUseHeaders.Text = "Use Headers"
        Me.ToolTipA.SetToolTip(Me.chkUseHeaders, "Access Header Database")
        Me.chkUseHeaders.UseVisualStyleBackColor = True
        '
        'btnAddHeader
        '
        Me.btnAddHeader.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.btnAddHeader.Image = My.Resources.Resources.headerplus
        Me.btnAddHeader.Location = New System.Drawing.Point(622, 45)
        Me.btnAddHeader.Name = "btnAddHeader"
        Me.btnAddHeader.Size = New System.Drawing.Size(22, 22)
        Me.btnAddHeader.TabIndex = 34
        Me.btnAddHeader.UseVisualStyleBackColor = True
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Checked = True
        Me.CheckBox1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox1.Location = New System.Drawing.Point(419, 75)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(55, 18)
        Me.CheckBox1.TabIndex = 24
        Me.CheckBox1.Tag = "CShow1"
        Me.CheckBox1.Text = "Radial"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'CheckBox2
        '
        Me.CheckBox2.AutoSize = True
        Me.CheckBox2.Checked = True
        Me.CheckBox2.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox2.Location = New System.Drawing.Point(419, 103)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Size = New System.Drawing.Size(82, 18)
        Me.CheckBox2.TabIndex = 25
        Me.CheckBox2.Tag = "CShow2"
        Me.CheckBox2.Text = "Transverse"
        Me.CheckBox2.UseVisualStyleBackColor = True
        '
        'CheckBox3
        '
        Me.CheckBox3.AutoSize = True
        Me.CheckBox3.Checked = True
        Me.CheckBox3.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox3.Location = New System.Drawing.Point(419, 131)
        Me.CheckBox3.Name = "CheckBox3"
        Me.CheckBox3.Size = New System.Drawing.Size(62, 18)
        Me.CheckBox3.TabIndex = 26
        Me.CheckBox3.Tag = "CShow3"
        Me.CheckBox3.Text = "Vertical"
        Me.CheckBox3.UseVisualStyleBackColor = True
        '
        'CheckBox4
        '
        Me.CheckBox4.AutoSize = True
        Me.CheckBox4.Checked = True
        Me.CheckBox4.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox4.Location = New System.Drawing.Point(419, 159)
        Me.CheckBox4.Name = "CheckBox4"
        Me.CheckBox4.Size = New System.Drawing.Size(40, 18)
        Me.CheckBox4.TabIndex = 27
        Me.CheckBox4.Tag = "CShow4"
        Me.CheckBox4.Text = "Air"
        Me.CheckBox4.UseVisualStyleBackColor = True
        '
        'StatusStrip1
        '
        Me.StatusStrip1.AutoSize = False
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1, Me.ToolStripStatusLabel2, Me.ToolStripStatusLabel3, Me.ToolStripStatusLabel4, Me.ToolStripStatusLabel5})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 725)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(1197, 22)
        Me.StatusStrip1.TabIndex = 28
        Me.StatusStrip1.Text = "StatusStrip1"
        Me.StatusStrip1.Visible = False
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.BorderSides = CType((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(4, 17)
        '
        'ToolStripStatusLabel2
        '
        Me.ToolStripStatusLabel2.BorderSides = CType((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.ToolStripStatusLabel2.Name = "ToolStripStatusLabel2"
        Me.ToolStripStatusLabel2.Size = New System.Drawing.Size(4, 17)
        '
        'ToolStripStatusLabel3
        '
        Me.ToolStripStatusLabel3.BorderSides = CType((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.ToolStripStatusLabel3.Name = "ToolStripStatusLabel3"
        Me.ToolStripStatusLabel3.Size = New System.Drawing.Size(4, 17)
        '
        'ToolStripStatusLabel4
        '
        Me.ToolStripStatusLabel4.BorderSides = CType((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.ToolStripStatusLabel4.Name = "ToolStripStatusLabel4"
        Me.ToolStripStatusLabel4.Size = New System.Drawing.Size(4, 17)
        '
        'ToolStripStatusLabel5
        '
        Me.ToolStripStatusLabel5.Name = "ToolStripStatusLabel5"
        Me.ToolStripStatusLabel5.Size = New System.Drawing.Size(37, 17)
        Me.ToolStripStatusLabel5.Text = "Time:"
        '
        'grpFiltering
        '
        Me.grpFiltering.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.grpFiltering.Controls.Add(Me.btnFiltOK)
        Me.grpFiltering.Controls.Add(Me.btnFiltCancel)
        Me.grpFiltering.Controls.Add(Me.lblOrder)
        Me.grpFiltering.Controls.Add(Me.cboOrder)
        Me.grpFiltering.Controls.Add(Me.chkAdvanced)
        Me.grpFiltering.Controls.Add(Me.GroupBox3)
        Me.grpFiltering.Controls.Add(Me.GroupBox2)
        Me.grpFiltering.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpFiltering.Location = New System.Drawing.Point(72, 226)
        Me.grpFiltering.Name = "grpFiltering"
        Me.grpFiltering.Size = New System.Drawing.Size(368, 285)
        Me.grpFiltering.TabIndex = 29
        Me.grpFiltering.TabStop = False
        Me.grpFiltering.Text = "Filtering"
        '
        'btnFiltOK
        '
        Me.btnFiltOK.BackColor = System.Drawing.Color.Transparent
        Me.btnFiltOK.BackgroundImage = CType(resources.GetObject("btnFiltOK.BackgroundImage"), System.Drawing.Image)
        Me.btnFiltOK.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnFiltOK.FlatAppearance.BorderSize = 0
        Me.btnFiltOK.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.btnFiltOK.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnFiltOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold)
        Me.btnFiltOK.Location = New System.Drawing.Point(296, 236)
        Me.btnFiltOK.Name = "btnFiltOK"
        Me.btnFiltOK.Size = New System.Drawing.Size(45, 38)
        Me.btnFiltOK.TabIndex = 6
        Me.btnFiltOK.UseVisualStyleBackColor = False
        Me.btnFiltOK.Text = "OK"
        '
        'btnFiltCancel
        '
        Me.btnFiltCancel.BackColor = System.Drawing.Color.Transparent
        Me.btnFiltCancel.BackgroundImage = CType(resources.GetObject("btnFiltCancel.BackgroundImage"), System.Drawing.Image)
        Me.btnFiltCancel.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnFiltCancel.FlatAppearance.BorderSize = 0
        Me.btnFiltCancel.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.btnFiltCancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnFiltCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold)
        Me.btnFiltCancel.Location = New System.Drawing.Point(25, 236)
        Me.btnFiltCancel.Name = "btnFiltCancel"
        Me.btnFiltCancel.Size = New System.Drawing.Size(45, 38)
        Me.btnFiltCancel.TabIndex = 5
        Me.btnFiltCancel.UseVisualStyleBackColor = False
        Me.btnFiltCancel.Text = "X"
        '
        'lblOrder
        '
        Me.lblOrder.AutoSize = True
        Me.lblOrder.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lblOrder.Location = New System.Drawing.Point(164, 236)
        Me.lblOrder.Name = "lblOrder"
        Me.lblOrder.Size = New System.Drawing.Size(37, 15)
        Me.lblOrder.TabIndex = 4
        Me.lblOrder.Text = "Order"
        '
        'cboOrder
        '
        Me.cboOrder.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.cboOrder.FormattingEnabled = True
        Me.cboOrder.Items.AddRange(New Object() {"1", "2", "3", "4", "5", "6", "7", "8", "9", "10 Infinity"})
        Me.cboOrder.Location = New System.Drawing.Point(150, 251)
        Me.cboOrder.Name = "cboOrder"
        Me.cboOrder.Size = New System.Drawing.Size(66, 23)
        Me.cboOrder.TabIndex = 3
        '
        'chkAdvanced
        '
        Me.chkAdvanced.AutoSize = True
        Me.chkAdvanced.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAdvanced.Location = New System.Drawing.Point(142, 211)
        Me.chkAdvanced.Name = "chkAdvanced"
        Me.chkAdvanced.Size = New System.Drawing.Size(79, 19)
        Me.chkAdvanced.TabIndex = 2
        Me.chkAdvanced.Text = "Advanced"
        Me.chkAdvanced.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.chkBandStop)
        Me.GroupBox3.Controls.Add(Me.lblFRQ2)
        Me.GroupBox3.Controls.Add(Me.lblFRQ1)
        Me.GroupBox3.Controls.Add(Me.txtFRQ2)
        Me.GroupBox3.Controls.Add(Me.txtFRQ1)
        Me.GroupBox3.Controls.Add(Me.lblType)
        Me.GroupBox3.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold)
        Me.GroupBox3.Location = New System.Drawing.Point(25, 118)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(316, 76)
        Me.GroupBox3.TabIndex = 1
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Seismic (Hz)"
        '
        'chkBandStop
        '
        Me.chkBandStop.AutoSize = True
        Me.chkBandStop.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.chkBandStop.Location = New System.Drawing.Point(13, 56)
        Me.chkBandStop.Name = "chkBandStop"
        Me.chkBandStop.Size = New System.Drawing.Size(91, 17)
        Me.chkBandStop.TabIndex = 10
        Me.chkBandStop.Text = "Stop/Reject?"
        Me.chkBandStop.UseVisualStyleBackColor = True
        '
        'lblFRQ2
        '
        Me.lblFRQ2.AutoSize = True
        Me.lblFRQ2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lblFRQ2.Location = New System.Drawing.Point(249, 19)
        Me.lblFRQ2.Name = "lblFRQ2"
        Me.lblFRQ2.Size = New System.Drawing.Size(24, 15)
        Me.lblFRQ2.TabIndex = 9
        Me.lblFRQ2.Text = "Frq"
        '
        'lblFRQ1
        '
        Me.lblFRQ1.AutoSize = True
        Me.lblFRQ1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lblFRQ1.Location = New System.Drawing.Point(144, 19)
        Me.lblFRQ1.Name = "lblFRQ1"
        Me.lblFRQ1.Size = New System.Drawing.Size(24, 15)
        Me.lblFRQ1.TabIndex = 8
        Me.lblFRQ1.Text = "Frq"
        '
        'txtFRQ2
        '
        Me.txtFRQ2.Location = New System.Drawing.Point(228, 33)
        Me.txtFRQ2.Name = "txtFRQ2"
        Me.txtFRQ2.Size = New System.Drawing.Size(66, 25)
        Me.txtFRQ2.TabIndex = 7
        Me.txtFRQ2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtFRQ1
        '
        Me.txtFRQ1.Location = New System.Drawing.Point(125, 33)
        Me.txtFRQ1.Name = "txtFRQ1"
        Me.txtFRQ1.Size = New System.Drawing.Size(66, 25)
        Me.txtFRQ1.TabIndex = 6
        Me.txtFRQ1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblType
        '
        Me.lblType.AutoSize = True
        Me.lblType.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lblType.Location = New System.Drawing.Point(10, 38)
        Me.lblType.Name = "lblType"
        Me.lblType.Size = New System.Drawing.Size(92, 15)
        Me.lblType.TabIndex = 5
        Me.lblType.Text = "Low/High/Band"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.chkAirOnly)
        Me.GroupBox2.Controls.Add(Me.rdoAWayt)
        Me.GroupBox2.Controls.Add(Me.rdoHigh)
        Me.GroupBox2.Controls.Add(Me.rdoLow)
        Me.GroupBox2.Controls.Add(Me.rdoBand)
        Me.GroupBox2.Controls.Add(Me.rdoFrench)
        Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold)
        Me.GroupBox2.Location = New System.Drawing.Point(25, 26)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(316, 86)
        Me.GroupBox2.TabIndex = 0
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Type"
        '
        'chkAirOnly
        '
        Me.chkAirOnly.AutoSize = True
        Me.chkAirOnly.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.chkAirOnly.Location = New System.Drawing.Point(198, 64)
        Me.chkAirOnly.Name = "chkAirOnly"
        Me.chkAirOnly.Size = New System.Drawing.Size(95, 17)
        Me.chkAirOnly.TabIndex = 11
        Me.chkAirOnly.Text = "Air Filter Only"
        Me.chkAirOnly.UseVisualStyleBackColor = True
        Me.chkAirOnly.Visible = False
        '
        'rdoAWayt
        '
        Me.rdoAWayt.AutoSize = True
        Me.rdoAWayt.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.rdoAWayt.Location = New System.Drawing.Point(23, 62)
        Me.rdoAWayt.Name = "rdoAWayt"
        Me.rdoAWayt.Size = New System.Drawing.Size(94, 19)
        Me.rdoAWayt.TabIndex = 4
        Me.rdoAWayt.TabStop = True
        Me.rdoAWayt.Text = "A-Weighting"
        Me.rdoAWayt.UseVisualStyleBackColor = True
        '
        'rdoHigh
        '
        Me.rdoHigh.AutoSize = True
        Me.rdoHigh.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.rdoHigh.Location = New System.Drawing.Point(198, 41)
        Me.rdoHigh.Name = "rdoHigh"
        Me.rdoHigh.Size = New System.Drawing.Size(51, 19)
        Me.rdoHigh.TabIndex = 3
        Me.rdoHigh.TabStop = True
        Me.rdoHigh.Text = "High"
        Me.rdoHigh.UseVisualStyleBackColor = True
        '
        'rdoLow
        '
        Me.rdoLow.AutoSize = True
        Me.rdoLow.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.rdoLow.Location = New System.Drawing.Point(198, 19)
        Me.rdoLow.Name = "rdoLow"
        Me.rdoLow.Size = New System.Drawing.Size(47, 19)
        Me.rdoLow.TabIndex = 2
        Me.rdoLow.TabStop = True
        Me.rdoLow.Text = "Low"
        Me.rdoLow.UseVisualStyleBackColor = True
        '
        'rdoBand
        '
        Me.rdoBand.AutoSize = True
        Me.rdoBand.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.rdoBand.Location = New System.Drawing.Point(23, 41)
        Me.rdoBand.Name = "rdoBand"
        Me.rdoBand.Size = New System.Drawing.Size(52, 19)
        Me.rdoBand.TabIndex = 1
        Me.rdoBand.TabStop = True
        Me.rdoBand.Text = "Band"
        Me.rdoBand.UseVisualStyleBackColor = True
        '
        'rdoFrench
        '
        Me.rdoFrench.AutoSize = True
        Me.rdoFrench.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.rdoFrench.Location = New System.Drawing.Point(23, 19)
        Me.rdoFrench.Name = "rdoFrench"
        Me.rdoFrench.Size = New System.Drawing.Size(129, 19)
        Me.rdoFrench.TabIndex = 0
        Me.rdoFrench.TabStop = True
        Me.rdoFrench.Text = "French - Regulation"
        Me.rdoFrench.UseVisualStyleBackColor = True
        '
        'txtDistBL
        '
        Me.txtDistBL.Location = New System.Drawing.Point(729, 23)
        Me.txtDistBL.Name = "txtDistBL"
        Me.txtDistBL.Size = New System.Drawing.Size(130, 20)
        Me.txtDistBL.TabIndex = 32
        '
        'txtMCharge
        '
        Me.txtMCharge.Location = New System.Drawing.Point(729, 49)
        Me.txtMCharge.Name = "txtMCharge"
        Me.txtMCharge.Size = New System.Drawing.Size(130, 20)
        Me.txtMCharge.TabIndex = 33
        '
        'PictureBox3
        '
        Me.PictureBox3.Image = My.Resources.Resources.highway
        Me.PictureBox3.Location = New System.Drawing.Point(685, 23)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(24, 24)
        Me.PictureBox3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox3.TabIndex = 37
        Me.PictureBox3.TabStop = False
        '
        'PictureBox4
        '
        Me.PictureBox4.Image = My.Resources.Resources.dynamite
        Me.PictureBox4.Location = New System.Drawing.Point(685, 49)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(24, 24)
        Me.PictureBox4.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox4.TabIndex = 38
        Me.PictureBox4.TabStop = False
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(228, 92)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(143, 59)
        Me.ProgressBar1.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.ProgressBar1.TabIndex = 39
        Me.ProgressBar1.Visible = False
        '
        'TextBox2
        '
        Me.TextBox2.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.TextBox2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox2.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox2.Location = New System.Drawing.Point(869, 12)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(311, 18)
        Me.TextBox2.TabIndex = 40
        Me.TextBox2.Text = "0"
        Me.TextBox2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.TextBox2.Visible = False
        '
        'btnSaveHeaderEvent
        '
        Me.btnSaveHeaderEvent.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.btnSaveHeaderEvent.Image = CType(resources.GetObject("btnSaveHeaderEvent.Image"), System.Drawing.Image)
        Me.btnSaveHeaderEvent.Location = New System.Drawing.Point(506, 45)
        Me.btnSaveHeaderEvent.Name = "btnSaveHeaderEvent"
        Me.btnSaveHeaderEvent.Size = New System.Drawing.Size(22, 22)
        Me.btnSaveHeaderEvent.TabIndex = 41
        Me.btnSaveHeaderEvent.UseVisualStyleBackColor = True
        '
        'Form2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1197, 747)
        Me.Controls.Add(Me.btnSaveHeaderEvent)
        Me.Controls.Add(Me.TextBox2)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.PictureBox4)
        Me.Controls.Add(Me.PictureBox3)
        Me.Controls.Add(Me.btnAddHeader)
        Me.Controls.Add(Me.txtMCharge)
        Me.Controls.Add(Me.txtDistBL)
        Me.Controls.Add(Me.chkUseHeaders)
        Me.Controls.Add(Me.txtNotes)
        Me.Controls.Add(Me.txtOperator)
        Me.Controls.Add(Me.txtLocation)
        Me.Controls.Add(Me.txtCompany)
        Me.Controls.Add(Me.grpFiltering)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.CheckBox4)
        Me.Controls.Add(Me.CheckBox3)
        Me.Controls.Add(Me.CheckBox2)
        Me.Controls.Add(Me.CheckBox1)
        Me.Controls.Add(Me.TrackBar2)
        Me.Controls.Add(Me.TrackBar1)
        Me.Controls.Add(Me.ScaleBox)
        Me.Controls.Add(Me.ZoomBox)
        Me.Controls.Add(Me.PBAnalyze)
        Me.Controls.Add(Me.PBGraphs)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form2"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.WindowsDefaultBounds
        Me.Text = "Analyze Event"
        Me.TopMost = True
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CType(Me.PBAnalyze, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ZoomBox.ResumeLayout(False)
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ScaleBox.ResumeLayout(False)
        Me.ScaleBox.PerformLayout()
        CType(Me.PBGraphs, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrackBar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrackBar2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.grpFiltering.ResumeLayout(False)
        Me.grpFiltering.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
