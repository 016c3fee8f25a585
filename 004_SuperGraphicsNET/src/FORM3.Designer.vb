<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form3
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
        Dim ChartArea1 As System.Windows.Forms.DataVisualization.Charting.ChartArea = New System.Windows.Forms.DataVisualization.Charting.ChartArea()
        Dim Series1 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TabPage6 = New System.Windows.Forms.TabPage()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.RadioButton4 = New System.Windows.Forms.RadioButton()
        Me.RadioButton5 = New System.Windows.Forms.RadioButton()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.RadioButton6 = New System.Windows.Forms.RadioButton()
        Me.RadioButton7 = New System.Windows.Forms.RadioButton()
        Me.CheckBox5 = New System.Windows.Forms.CheckBox()
        Me.CheckBox4 = New System.Windows.Forms.CheckBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.CheckBox6 = New System.Windows.Forms.CheckBox()
        Me.CheckBox11 = New System.Windows.Forms.CheckBox()
        Me.CheckBox10 = New System.Windows.Forms.CheckBox()
        Me.GroupBox12 = New System.Windows.Forms.GroupBox()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.PictureBox4 = New System.Windows.Forms.PictureBox()
        Me.PictureBox5 = New System.Windows.Forms.PictureBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.CheckBox14 = New System.Windows.Forms.CheckBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.CheckBox13 = New System.Windows.Forms.CheckBox()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.CheckBox12 = New System.Windows.Forms.CheckBox()
        Me.CheckBox9 = New System.Windows.Forms.CheckBox()
        Me.CheckBox8 = New System.Windows.Forms.CheckBox()
        Me.CheckBox7 = New System.Windows.Forms.CheckBox()
        Me.CheckBox15 = New System.Windows.Forms.CheckBox()
        Me.TextBox19 = New System.Windows.Forms.TextBox()
        Me.TextBox20 = New System.Windows.Forms.TextBox()
        Me.TextBox22 = New System.Windows.Forms.TextBox()
        Me.TextBox21 = New System.Windows.Forms.TextBox()
        Me.CheckBox3 = New System.Windows.Forms.CheckBox()
        Me.Button11 = New System.Windows.Forms.Button()
        Me.PictureBox8 = New System.Windows.Forms.PictureBox()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.lblVersion = New System.Windows.Forms.Label()
        Me.AddBk = New System.Windows.Forms.DataGridView()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.NumericUpDown4 = New System.Windows.Forms.NumericUpDown()
        Me.ComboBox20 = New System.Windows.Forms.ComboBox()
        Me.ComboBox18 = New System.Windows.Forms.ComboBox()
        Me.ComboBox17 = New System.Windows.Forms.ComboBox()
        Me.ComboBox16 = New System.Windows.Forms.ComboBox()
        Me.ComboBox19 = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.NumericUpDown1 = New System.Windows.Forms.NumericUpDown()
        Me.ComboBox5 = New System.Windows.Forms.ComboBox()
        Me.ComboBox3 = New System.Windows.Forms.ComboBox()
        Me.ComboBox2 = New System.Windows.Forms.ComboBox()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.ComboBox4 = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.NumericUpDown2 = New System.Windows.Forms.NumericUpDown()
        Me.ComboBox10 = New System.Windows.Forms.ComboBox()
        Me.ComboBox8 = New System.Windows.Forms.ComboBox()
        Me.ComboBox7 = New System.Windows.Forms.ComboBox()
        Me.ComboBox6 = New System.Windows.Forms.ComboBox()
        Me.ComboBox9 = New System.Windows.Forms.ComboBox()
        Me.NumericUpDown3 = New System.Windows.Forms.NumericUpDown()
        Me.cboSpeed = New System.Windows.Forms.ComboBox()
        Me.HeaderBk = New System.Windows.Forms.DataGridView()
        Me.Button8 = New System.Windows.Forms.Button()
        Me.ListBox1 = New System.Windows.Forms.ListBox()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.Chart1 = New System.Windows.Forms.DataVisualization.Charting.Chart()
        Me.AddStandard = New System.Windows.Forms.Button()
        Me.EditStandard = New System.Windows.Forms.Button()
        Me.DeleteStandard = New System.Windows.Forms.Button()
        Me.GroupBox9 = New System.Windows.Forms.GroupBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtEmailName = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtEmailAddy = New System.Windows.Forms.TextBox()
        Me.GroupBox10 = New System.Windows.Forms.GroupBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtEmailServer = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtEmailAccount = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txtEmailPassword = New System.Windows.Forms.TextBox()
        Me.GroupBox11 = New System.Windows.Forms.GroupBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.cmbEmailCNX = New System.Windows.Forms.ComboBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.cmbEmailPort = New System.Windows.Forms.ComboBox()
        Me.chkEmailccMyself = New System.Windows.Forms.CheckBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.btnEmailTest = New System.Windows.Forms.Button()
        Me.picEmail = New System.Windows.Forms.PictureBox()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.CheckBox2 = New System.Windows.Forms.CheckBox()
        Me.cmbBackupItems = New System.Windows.Forms.ComboBox()
        Me.cmbAvailableDrives = New System.Windows.Forms.ComboBox()
        Me.Button27 = New System.Windows.Forms.Button()
        Me.Button9 = New System.Windows.Forms.Button()
        Me.Button10 = New System.Windows.Forms.Button()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.PictureBox6 = New System.Windows.Forms.PictureBox()
        Me.PictureBox7 = New System.Windows.Forms.PictureBox()
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column3 = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.Column4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colCompany = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colLocation = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colOperator = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colNotes = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DBlast = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.MCharge = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.FRQ = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.PPV = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenuStrip2 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ClearLine = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveLine = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.AbortLine = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenuStrip3 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripMenuItem6 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem7 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.RemoveLine = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenuStrip4 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.TabControl1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage6.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox12.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox9.SuspendLayout()
        Me.GroupBox10.SuspendLayout()
        Me.GroupBox11.SuspendLayout()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.ContextMenuStrip2.SuspendLayout()
        Me.ContextMenuStrip3.SuspendLayout()
        Me.ContextMenuStrip4.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AddBk, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.HeaderBk, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Chart1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picEmail, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox7, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        'TabControl1
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage5)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage6)
        Me.TabControl1.Location = New System.Drawing.Point(8, 8)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.Size = New System.Drawing.Size(624, 440)
        Me.TabControl1.SelectedIndex = 0
        'TabPage2
        Me.TabPage2.Controls.Add(Me.GroupBox1)
        Me.TabPage2.Controls.Add(Me.GroupBox2)
        Me.TabPage2.Controls.Add(Me.GroupBox3)
        Me.TabPage2.Controls.Add(Me.GroupBox12)
        Me.TabPage2.Controls.Add(Me.GroupBox4)
        Me.TabPage2.Controls.Add(Me.GroupBox5)
        Me.TabPage2.Controls.Add(Me.GroupBox6)
        Me.TabPage2.Controls.Add(Me.CheckBox9)
        Me.TabPage2.Controls.Add(Me.CheckBox8)
        Me.TabPage2.Controls.Add(Me.CheckBox7)
        Me.TabPage2.Controls.Add(Me.CheckBox15)
        Me.TabPage2.Controls.Add(Me.TextBox19)
        Me.TabPage2.Controls.Add(Me.TextBox20)
        Me.TabPage2.Controls.Add(Me.TextBox22)
        Me.TabPage2.Controls.Add(Me.TextBox21)
        Me.TabPage2.Controls.Add(Me.CheckBox3)
        Me.TabPage2.Controls.Add(Me.Button11)
        Me.TabPage2.Controls.Add(Me.PictureBox8)
        Me.TabPage2.Controls.Add(Me.ProgressBar1)
        Me.TabPage2.Controls.Add(Me.lblVersion)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(616, 414)
        Me.TabPage2.Text = "General"
        'TabPage5
        Me.TabPage5.Controls.Add(Me.AddBk)
        Me.TabPage5.Controls.Add(Me.Button1)
        Me.TabPage5.Controls.Add(Me.Label4)
        Me.TabPage5.Controls.Add(Me.NumericUpDown4)
        Me.TabPage5.Controls.Add(Me.ComboBox20)
        Me.TabPage5.Controls.Add(Me.ComboBox18)
        Me.TabPage5.Controls.Add(Me.ComboBox17)
        Me.TabPage5.Controls.Add(Me.ComboBox16)
        Me.TabPage5.Controls.Add(Me.ComboBox19)
        Me.TabPage5.Controls.Add(Me.Label1)
        Me.TabPage5.Controls.Add(Me.NumericUpDown1)
        Me.TabPage5.Controls.Add(Me.ComboBox5)
        Me.TabPage5.Controls.Add(Me.ComboBox3)
        Me.TabPage5.Controls.Add(Me.ComboBox2)
        Me.TabPage5.Controls.Add(Me.ComboBox1)
        Me.TabPage5.Controls.Add(Me.ComboBox4)
        Me.TabPage5.Controls.Add(Me.Label5)
        Me.TabPage5.Controls.Add(Me.NumericUpDown2)
        Me.TabPage5.Controls.Add(Me.ComboBox10)
        Me.TabPage5.Controls.Add(Me.ComboBox8)
        Me.TabPage5.Controls.Add(Me.ComboBox7)
        Me.TabPage5.Controls.Add(Me.ComboBox6)
        Me.TabPage5.Controls.Add(Me.ComboBox9)
        Me.TabPage5.Controls.Add(Me.NumericUpDown3)
        Me.TabPage5.Controls.Add(Me.cboSpeed)
        Me.TabPage5.Location = New System.Drawing.Point(4, 22)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Size = New System.Drawing.Size(616, 414)
        Me.TabPage5.Text = "Address Book"
        'TabPage4
        Me.TabPage4.Controls.Add(Me.HeaderBk)
        Me.TabPage4.Controls.Add(Me.Button8)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(616, 414)
        Me.TabPage4.Text = "Headers/Misc."
        'TabPage3
        Me.TabPage3.Controls.Add(Me.ListBox1)
        Me.TabPage3.Controls.Add(Me.DataGridView1)
        Me.TabPage3.Controls.Add(Me.Chart1)
        Me.TabPage3.Controls.Add(Me.AddStandard)
        Me.TabPage3.Controls.Add(Me.EditStandard)
        Me.TabPage3.Controls.Add(Me.DeleteStandard)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(616, 414)
        Me.TabPage3.Text = "Frequency Plot"
        'TabPage1
        Me.TabPage1.Controls.Add(Me.GroupBox9)
        Me.TabPage1.Controls.Add(Me.GroupBox10)
        Me.TabPage1.Controls.Add(Me.GroupBox11)
        Me.TabPage1.Controls.Add(Me.CheckBox1)
        Me.TabPage1.Controls.Add(Me.CheckBox2)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(616, 414)
        Me.TabPage1.Text = "Email"
        'TabPage6
        Me.TabPage6.Controls.Add(Me.cmbBackupItems)
        Me.TabPage6.Controls.Add(Me.cmbAvailableDrives)
        Me.TabPage6.Controls.Add(Me.Button27)
        Me.TabPage6.Controls.Add(Me.Button9)
        Me.TabPage6.Controls.Add(Me.Button10)
        Me.TabPage6.Controls.Add(Me.Label14)
        Me.TabPage6.Controls.Add(Me.PictureBox6)
        Me.TabPage6.Controls.Add(Me.PictureBox7)
        Me.TabPage6.Location = New System.Drawing.Point(4, 22)
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Size = New System.Drawing.Size(616, 414)
        Me.TabPage6.Text = "Backup"
        'Button6
        Me.Button6.Location = New System.Drawing.Point(395, 454)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(75, 26)
        Me.Button6.Text = "OK"
        'Button5
        Me.Button5.Location = New System.Drawing.Point(476, 454)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(75, 26)
        Me.Button5.Text = "Cancel"
        'Button4
        Me.Button4.Location = New System.Drawing.Point(557, 454)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(75, 26)
        Me.Button4.Text = "Apply"
        'GroupBox1
        Me.GroupBox1.Controls.Add(Me.RadioButton4)
        Me.GroupBox1.Controls.Add(Me.RadioButton5)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 8)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(180, 70)
        Me.GroupBox1.Text = "Units"
        'RadioButton4
        Me.RadioButton4.Location = New System.Drawing.Point(10, 20)
        Me.RadioButton4.Name = "RadioButton4"
        Me.RadioButton4.Size = New System.Drawing.Size(160, 20)
        Me.RadioButton4.Text = "US (in)"
        'RadioButton5
        Me.RadioButton5.Location = New System.Drawing.Point(10, 44)
        Me.RadioButton5.Name = "RadioButton5"
        Me.RadioButton5.Size = New System.Drawing.Size(160, 20)
        Me.RadioButton5.Text = "SI (mm)"
        'GroupBox2
        Me.GroupBox2.Controls.Add(Me.RadioButton6)
        Me.GroupBox2.Controls.Add(Me.RadioButton7)
        Me.GroupBox2.Controls.Add(Me.CheckBox5)
        Me.GroupBox2.Controls.Add(Me.CheckBox4)
        Me.GroupBox2.Location = New System.Drawing.Point(8, 84)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(180, 118)
        Me.GroupBox2.Text = "Print"
        'RadioButton6
        Me.RadioButton6.Location = New System.Drawing.Point(10, 20)
        Me.RadioButton6.Name = "RadioButton6"
        Me.RadioButton6.Size = New System.Drawing.Size(160, 20)
        Me.RadioButton6.Text = "Locked"
        'RadioButton7
        Me.RadioButton7.Location = New System.Drawing.Point(10, 42)
        Me.RadioButton7.Name = "RadioButton7"
        Me.RadioButton7.Size = New System.Drawing.Size(160, 20)
        Me.RadioButton7.Text = "Unlocked"
        'CheckBox5
        Me.CheckBox5.Location = New System.Drawing.Point(10, 66)
        Me.CheckBox5.Name = "CheckBox5"
        Me.CheckBox5.Size = New System.Drawing.Size(160, 20)
        Me.CheckBox5.Text = "Color"
        'CheckBox4
        Me.CheckBox4.Location = New System.Drawing.Point(10, 90)
        Me.CheckBox4.Name = "CheckBox4"
        Me.CheckBox4.Size = New System.Drawing.Size(160, 20)
        Me.CheckBox4.Text = "Vector sum"
        'GroupBox3
        Me.GroupBox3.Controls.Add(Me.CheckBox6)
        Me.GroupBox3.Controls.Add(Me.CheckBox11)
        Me.GroupBox3.Controls.Add(Me.CheckBox10)
        Me.GroupBox3.Location = New System.Drawing.Point(196, 8)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(250, 96)
        'CheckBox6
        Me.CheckBox6.Location = New System.Drawing.Point(10, 20)
        Me.CheckBox6.Name = "CheckBox6"
        Me.CheckBox6.Size = New System.Drawing.Size(230, 20)
        'CheckBox11
        Me.CheckBox11.Location = New System.Drawing.Point(10, 44)
        Me.CheckBox11.Name = "CheckBox11"
        Me.CheckBox11.Size = New System.Drawing.Size(230, 20)
        'CheckBox10
        Me.CheckBox10.Location = New System.Drawing.Point(10, 68)
        Me.CheckBox10.Name = "CheckBox10"
        Me.CheckBox10.Size = New System.Drawing.Size(230, 20)
        'GroupBox12
        Me.GroupBox12.Controls.Add(Me.PictureBox2)
        Me.GroupBox12.Controls.Add(Me.PictureBox3)
        Me.GroupBox12.Controls.Add(Me.PictureBox4)
        Me.GroupBox12.Controls.Add(Me.PictureBox5)
        Me.GroupBox12.Location = New System.Drawing.Point(454, 8)
        Me.GroupBox12.Name = "GroupBox12"
        Me.GroupBox12.Size = New System.Drawing.Size(154, 60)
        'PictureBox2
        Me.PictureBox2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox2.Location = New System.Drawing.Point(10, 22)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(30, 24)
        Me.PictureBox2.Tag = "SuperGraphics.NET.English"
        Me.ToolTip1.SetToolTip(Me.PictureBox2, "English")
        'PictureBox3
        Me.PictureBox3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox3.Location = New System.Drawing.Point(45, 22)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(30, 24)
        Me.PictureBox3.Tag = "SuperGraphics.NET.Spanish"
        Me.ToolTip1.SetToolTip(Me.PictureBox3, "Spanish")
        'PictureBox4
        Me.PictureBox4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox4.Location = New System.Drawing.Point(80, 22)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(30, 24)
        Me.PictureBox4.Tag = "SuperGraphics.NET.French"
        Me.ToolTip1.SetToolTip(Me.PictureBox4, "French")
        'PictureBox5
        Me.PictureBox5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox5.Location = New System.Drawing.Point(115, 22)
        Me.PictureBox5.Name = "PictureBox5"
        Me.PictureBox5.Size = New System.Drawing.Size(30, 24)
        Me.PictureBox5.Tag = "SuperGraphics.NET.German"
        Me.ToolTip1.SetToolTip(Me.PictureBox5, "German")
        'GroupBox4
        Me.GroupBox4.Controls.Add(Me.CheckBox14)
        Me.GroupBox4.Location = New System.Drawing.Point(196, 110)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(134, 46)
        'CheckBox14
        Me.CheckBox14.Location = New System.Drawing.Point(10, 18)
        Me.CheckBox14.Name = "CheckBox14"
        Me.CheckBox14.Size = New System.Drawing.Size(114, 20)
        'GroupBox5
        Me.GroupBox5.Controls.Add(Me.CheckBox13)
        Me.GroupBox5.Location = New System.Drawing.Point(336, 110)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(134, 46)
        'CheckBox13
        Me.CheckBox13.Location = New System.Drawing.Point(10, 18)
        Me.CheckBox13.Name = "CheckBox13"
        Me.CheckBox13.Size = New System.Drawing.Size(114, 20)
        'GroupBox6
        Me.GroupBox6.Controls.Add(Me.CheckBox12)
        Me.GroupBox6.Location = New System.Drawing.Point(476, 110)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(132, 46)
        'CheckBox12
        Me.CheckBox12.Location = New System.Drawing.Point(10, 18)
        Me.CheckBox12.Name = "CheckBox12"
        Me.CheckBox12.Size = New System.Drawing.Size(112, 20)
        Me.CheckBox12.Text = "Vector sum"
        'CheckBox9
        Me.CheckBox9.Location = New System.Drawing.Point(8, 212)
        Me.CheckBox9.Name = "CheckBox9"
        Me.CheckBox9.Size = New System.Drawing.Size(180, 20)
        Me.CheckBox9.Text = "Report DA"
        'CheckBox8
        Me.CheckBox8.Location = New System.Drawing.Point(8, 236)
        Me.CheckBox8.Name = "CheckBox8"
        Me.CheckBox8.Size = New System.Drawing.Size(180, 20)
        Me.CheckBox8.Text = "Report CD"
        'CheckBox7
        Me.CheckBox7.Location = New System.Drawing.Point(8, 260)
        Me.CheckBox7.Name = "CheckBox7"
        Me.CheckBox7.Size = New System.Drawing.Size(180, 20)
        Me.CheckBox7.Text = "Air in mb"
        'CheckBox15
        Me.CheckBox15.Location = New System.Drawing.Point(8, 284)
        Me.CheckBox15.Name = "CheckBox15"
        Me.CheckBox15.Size = New System.Drawing.Size(180, 20)
        Me.CheckBox15.Text = "A-weighting"
        'TextBox19
        Me.TextBox19.Location = New System.Drawing.Point(196, 166)
        Me.TextBox19.Name = "TextBox19"
        Me.TextBox19.Size = New System.Drawing.Size(134, 20)
        Me.TextBox19.ReadOnly = True
        'TextBox20
        Me.TextBox20.Location = New System.Drawing.Point(336, 166)
        Me.TextBox20.Name = "TextBox20"
        Me.TextBox20.Size = New System.Drawing.Size(272, 20)
        'TextBox22
        Me.TextBox22.Location = New System.Drawing.Point(196, 192)
        Me.TextBox22.Name = "TextBox22"
        Me.TextBox22.Size = New System.Drawing.Size(134, 20)
        Me.TextBox22.ReadOnly = True
        'TextBox21
        Me.TextBox21.Location = New System.Drawing.Point(336, 192)
        Me.TextBox21.Name = "TextBox21"
        Me.TextBox21.Size = New System.Drawing.Size(272, 20)
        'CheckBox3
        Me.CheckBox3.Location = New System.Drawing.Point(196, 224)
        Me.CheckBox3.Name = "CheckBox3"
        Me.CheckBox3.Size = New System.Drawing.Size(180, 20)
        Me.CheckBox3.Text = "Automatic upgrade"
        'Button11
        Me.Button11.Location = New System.Drawing.Point(196, 252)
        Me.Button11.Name = "Button11"
        Me.Button11.Size = New System.Drawing.Size(110, 26)
        Me.Button11.Text = "GPS distance"
        'PictureBox8
        Me.PictureBox8.Location = New System.Drawing.Point(454, 224)
        Me.PictureBox8.Name = "PictureBox8"
        Me.PictureBox8.Size = New System.Drawing.Size(154, 56)
        'ProgressBar1
        Me.ProgressBar1.Location = New System.Drawing.Point(108, 330)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(400, 23)
        Me.ProgressBar1.Visible = False
        'lblVersion
        Me.lblVersion.AutoSize = True
        Me.lblVersion.Location = New System.Drawing.Point(408, 370)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.Size = New System.Drawing.Size(200, 30)
        'AddBk
        Me.AddBk.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1, Me.Column2, Me.Column3, Me.Column4})
        Me.AddBk.ContextMenuStrip = Me.ContextMenuStrip1
        Me.AddBk.Location = New System.Drawing.Point(8, 8)
        Me.AddBk.Name = "AddBk"
        Me.AddBk.Size = New System.Drawing.Size(600, 230)
        'Button1
        Me.Button1.Location = New System.Drawing.Point(8, 244)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(110, 26)
        Me.Button1.Text = "Import"
        'Label4
        Me.Label4.Location = New System.Drawing.Point(8, 285)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(56, 20)
        Me.Label4.Text = "Direct"
        'NumericUpDown4
        Me.NumericUpDown4.Location = New System.Drawing.Point(70, 282)
        Me.NumericUpDown4.Name = "NumericUpDown4"
        Me.NumericUpDown4.Size = New System.Drawing.Size(50, 20)
        'ComboBox20
        Me.ComboBox20.Location = New System.Drawing.Point(126, 282)
        Me.ComboBox20.Name = "ComboBox20"
        Me.ComboBox20.Size = New System.Drawing.Size(80, 21)
        'ComboBox18
        Me.ComboBox18.Location = New System.Drawing.Point(212, 282)
        Me.ComboBox18.Name = "ComboBox18"
        Me.ComboBox18.Size = New System.Drawing.Size(80, 21)
        'ComboBox17
        Me.ComboBox17.Location = New System.Drawing.Point(298, 282)
        Me.ComboBox17.Name = "ComboBox17"
        Me.ComboBox17.Size = New System.Drawing.Size(80, 21)
        'ComboBox16
        Me.ComboBox16.Location = New System.Drawing.Point(384, 282)
        Me.ComboBox16.Name = "ComboBox16"
        Me.ComboBox16.Size = New System.Drawing.Size(80, 21)
        'ComboBox19
        Me.ComboBox19.Location = New System.Drawing.Point(470, 282)
        Me.ComboBox19.Name = "ComboBox19"
        Me.ComboBox19.Size = New System.Drawing.Size(80, 21)
        'Label1
        Me.Label1.Location = New System.Drawing.Point(8, 313)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(56, 20)
        Me.Label1.Text = "Modem"
        'NumericUpDown1
        Me.NumericUpDown1.Location = New System.Drawing.Point(70, 310)
        Me.NumericUpDown1.Name = "NumericUpDown1"
        Me.NumericUpDown1.Size = New System.Drawing.Size(50, 20)
        'ComboBox5
        Me.ComboBox5.Location = New System.Drawing.Point(126, 310)
        Me.ComboBox5.Name = "ComboBox5"
        Me.ComboBox5.Size = New System.Drawing.Size(80, 21)
        'ComboBox3
        Me.ComboBox3.Location = New System.Drawing.Point(212, 310)
        Me.ComboBox3.Name = "ComboBox3"
        Me.ComboBox3.Size = New System.Drawing.Size(80, 21)
        'ComboBox2
        Me.ComboBox2.Location = New System.Drawing.Point(298, 310)
        Me.ComboBox2.Name = "ComboBox2"
        Me.ComboBox2.Size = New System.Drawing.Size(80, 21)
        'ComboBox1
        Me.ComboBox1.Location = New System.Drawing.Point(384, 310)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(80, 21)
        'ComboBox4
        Me.ComboBox4.Location = New System.Drawing.Point(470, 310)
        Me.ComboBox4.Name = "ComboBox4"
        Me.ComboBox4.Size = New System.Drawing.Size(80, 21)
        'Label5
        Me.Label5.Location = New System.Drawing.Point(8, 341)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(56, 20)
        Me.Label5.Text = "TCP"
        'NumericUpDown2
        Me.NumericUpDown2.Location = New System.Drawing.Point(70, 338)
        Me.NumericUpDown2.Name = "NumericUpDown2"
        Me.NumericUpDown2.Size = New System.Drawing.Size(50, 20)
        'ComboBox10
        Me.ComboBox10.Location = New System.Drawing.Point(126, 338)
        Me.ComboBox10.Name = "ComboBox10"
        Me.ComboBox10.Size = New System.Drawing.Size(80, 21)
        'ComboBox8
        Me.ComboBox8.Location = New System.Drawing.Point(212, 338)
        Me.ComboBox8.Name = "ComboBox8"
        Me.ComboBox8.Size = New System.Drawing.Size(80, 21)
        'ComboBox7
        Me.ComboBox7.Location = New System.Drawing.Point(298, 338)
        Me.ComboBox7.Name = "ComboBox7"
        Me.ComboBox7.Size = New System.Drawing.Size(80, 21)
        'ComboBox6
        Me.ComboBox6.Location = New System.Drawing.Point(384, 338)
        Me.ComboBox6.Name = "ComboBox6"
        Me.ComboBox6.Size = New System.Drawing.Size(80, 21)
        'ComboBox9
        Me.ComboBox9.Location = New System.Drawing.Point(470, 338)
        Me.ComboBox9.Name = "ComboBox9"
        Me.ComboBox9.Size = New System.Drawing.Size(80, 21)
        'NumericUpDown3
        Me.NumericUpDown3.Location = New System.Drawing.Point(70, 366)
        Me.NumericUpDown3.Name = "NumericUpDown3"
        Me.NumericUpDown3.Size = New System.Drawing.Size(50, 20)
        Me.NumericUpDown3.Visible = False
        'cboSpeed
        Me.cboSpeed.Location = New System.Drawing.Point(126, 366)
        Me.cboSpeed.Name = "cboSpeed"
        Me.cboSpeed.Size = New System.Drawing.Size(80, 21)
        Me.cboSpeed.Visible = False
        'HeaderBk
        Me.HeaderBk.ContextMenuStrip = Me.ContextMenuStrip1
        Me.HeaderBk.Location = New System.Drawing.Point(8, 8)
        Me.HeaderBk.Name = "HeaderBk"
        Me.HeaderBk.Size = New System.Drawing.Size(600, 360)
        Me.HeaderBk.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colCompany, Me.colLocation, Me.colOperator, Me.colNotes, Me.DBlast, Me.MCharge})
        'Button8
        Me.Button8.Location = New System.Drawing.Point(8, 376)
        Me.Button8.Name = "Button8"
        Me.Button8.Size = New System.Drawing.Size(110, 26)
        Me.Button8.Text = "Import"
        'ListBox1
        Me.ListBox1.ContextMenuStrip = Me.ContextMenuStrip3
        Me.ListBox1.Location = New System.Drawing.Point(16, 16)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(150, 30)
        Me.ListBox1.SelectionMode = System.Windows.Forms.SelectionMode.MultiSimple
        'DataGridView1
        Me.DataGridView1.ContextMenuStrip = Me.ContextMenuStrip2
        Me.DataGridView1.Location = New System.Drawing.Point(408, 8)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.Size = New System.Drawing.Size(200, 340)
        Me.DataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.FRQ, Me.PPV})
        Me.DataGridView1.Visible = False
        'Chart1
        ChartArea1.Name = "ChartArea1"
        Me.Chart1.ChartAreas.Add(ChartArea1)
        Me.Chart1.Location = New System.Drawing.Point(8, 8)
        Me.Chart1.Name = "Chart1"
        Series1.ChartArea = "ChartArea1"
        Series1.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.Line
        Series1.Name = "Series1"
        Me.Chart1.Series.Add(Series1)
        Me.Chart1.Size = New System.Drawing.Size(600, 356)
        'AddStandard
        Me.AddStandard.Location = New System.Drawing.Point(8, 376)
        Me.AddStandard.Name = "AddStandard"
        Me.AddStandard.Size = New System.Drawing.Size(30, 26)
        Me.AddStandard.Text = "+"
        'EditStandard
        Me.EditStandard.Location = New System.Drawing.Point(44, 376)
        Me.EditStandard.Name = "EditStandard"
        Me.EditStandard.Size = New System.Drawing.Size(30, 26)
        Me.EditStandard.Text = "E"
        'DeleteStandard
        Me.DeleteStandard.Location = New System.Drawing.Point(80, 376)
        Me.DeleteStandard.Name = "DeleteStandard"
        Me.DeleteStandard.Size = New System.Drawing.Size(30, 26)
        Me.DeleteStandard.Text = "-"
        'GroupBox9
        Me.GroupBox9.Controls.Add(Me.Label6)
        Me.GroupBox9.Controls.Add(Me.txtEmailName)
        Me.GroupBox9.Controls.Add(Me.Label7)
        Me.GroupBox9.Controls.Add(Me.txtEmailAddy)
        Me.GroupBox9.Location = New System.Drawing.Point(8, 8)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Size = New System.Drawing.Size(300, 78)
        Me.GroupBox9.Text = "Reply"
        'Label6
        Me.Label6.Location = New System.Drawing.Point(10, 22)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(80, 20)
        Me.Label6.Text = "Name"
        'txtEmailName
        Me.txtEmailName.Location = New System.Drawing.Point(96, 20)
        Me.txtEmailName.Name = "txtEmailName"
        Me.txtEmailName.Size = New System.Drawing.Size(194, 20)
        'Label7
        Me.Label7.Location = New System.Drawing.Point(10, 48)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(80, 20)
        Me.Label7.Text = "Address"
        'txtEmailAddy
        Me.txtEmailAddy.Location = New System.Drawing.Point(96, 46)
        Me.txtEmailAddy.Name = "txtEmailAddy"
        Me.txtEmailAddy.Size = New System.Drawing.Size(194, 20)
        'GroupBox10
        Me.GroupBox10.Controls.Add(Me.Label8)
        Me.GroupBox10.Controls.Add(Me.txtEmailServer)
        Me.GroupBox10.Controls.Add(Me.Label9)
        Me.GroupBox10.Controls.Add(Me.txtEmailAccount)
        Me.GroupBox10.Controls.Add(Me.Label10)
        Me.GroupBox10.Controls.Add(Me.txtEmailPassword)
        Me.GroupBox10.Location = New System.Drawing.Point(8, 92)
        Me.GroupBox10.Name = "GroupBox10"
        Me.GroupBox10.Size = New System.Drawing.Size(300, 104)
        Me.GroupBox10.Text = "Server"
        'Label8
        Me.Label8.Location = New System.Drawing.Point(10, 22)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(80, 20)
        Me.Label8.Text = "Server"
        'txtEmailServer
        Me.txtEmailServer.Location = New System.Drawing.Point(96, 20)
        Me.txtEmailServer.Name = "txtEmailServer"
        Me.txtEmailServer.Size = New System.Drawing.Size(194, 20)
        'Label9
        Me.Label9.Location = New System.Drawing.Point(10, 48)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(80, 20)
        Me.Label9.Text = "Account"
        'txtEmailAccount
        Me.txtEmailAccount.Location = New System.Drawing.Point(96, 46)
        Me.txtEmailAccount.Name = "txtEmailAccount"
        Me.txtEmailAccount.Size = New System.Drawing.Size(194, 20)
        'Label10
        Me.Label10.Location = New System.Drawing.Point(10, 74)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(80, 20)
        Me.Label10.Text = "Password"
        'txtEmailPassword
        Me.txtEmailPassword.Location = New System.Drawing.Point(96, 72)
        Me.txtEmailPassword.Name = "txtEmailPassword"
        Me.txtEmailPassword.Size = New System.Drawing.Size(194, 20)
        Me.txtEmailPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        'GroupBox11
        Me.GroupBox11.Controls.Add(Me.Label12)
        Me.GroupBox11.Controls.Add(Me.cmbEmailCNX)
        Me.GroupBox11.Controls.Add(Me.Label13)
        Me.GroupBox11.Controls.Add(Me.cmbEmailPort)
        Me.GroupBox11.Controls.Add(Me.chkEmailccMyself)
        Me.GroupBox11.Controls.Add(Me.Label11)
        Me.GroupBox11.Controls.Add(Me.btnEmailTest)
        Me.GroupBox11.Controls.Add(Me.picEmail)
        Me.GroupBox11.Location = New System.Drawing.Point(316, 8)
        Me.GroupBox11.Name = "GroupBox11"
        Me.GroupBox11.Size = New System.Drawing.Size(292, 188)
        Me.GroupBox11.Text = "Connection"
        'Label12
        Me.Label12.Location = New System.Drawing.Point(10, 22)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(80, 20)
        Me.Label12.Text = "Type"
        'cmbEmailCNX
        Me.cmbEmailCNX.Items.AddRange(New Object() {"Basic", "SSL", "TSL"})
        Me.cmbEmailCNX.Location = New System.Drawing.Point(96, 20)
        Me.cmbEmailCNX.Name = "cmbEmailCNX"
        Me.cmbEmailCNX.Size = New System.Drawing.Size(100, 21)
        'Label13
        Me.Label13.Location = New System.Drawing.Point(10, 50)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(80, 20)
        Me.Label13.Text = "Port"
        'cmbEmailPort
        Me.cmbEmailPort.Items.AddRange(New Object() {"25", "465", "587"})
        Me.cmbEmailPort.Location = New System.Drawing.Point(96, 48)
        Me.cmbEmailPort.Name = "cmbEmailPort"
        Me.cmbEmailPort.Size = New System.Drawing.Size(100, 21)
        'chkEmailccMyself
        Me.chkEmailccMyself.Location = New System.Drawing.Point(10, 78)
        Me.chkEmailccMyself.Name = "chkEmailccMyself"
        Me.chkEmailccMyself.Size = New System.Drawing.Size(180, 20)
        Me.chkEmailccMyself.Text = "cc myself"
        'Label11
        Me.Label11.Location = New System.Drawing.Point(10, 110)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(180, 20)
        Me.Label11.Text = "Send a test email"
        'btnEmailTest
        Me.btnEmailTest.Location = New System.Drawing.Point(10, 134)
        Me.btnEmailTest.Name = "btnEmailTest"
        Me.btnEmailTest.Size = New System.Drawing.Size(75, 26)
        Me.btnEmailTest.Text = "Test"
        'picEmail
        Me.picEmail.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picEmail.Location = New System.Drawing.Point(96, 136)
        Me.picEmail.Name = "picEmail"
        Me.picEmail.Size = New System.Drawing.Size(22, 22)
        'CheckBox1
        Me.CheckBox1.Location = New System.Drawing.Point(8, 206)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(180, 20)
        Me.CheckBox1.Text = "CheckBox1"
        'CheckBox2
        Me.CheckBox2.Location = New System.Drawing.Point(8, 230)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Size = New System.Drawing.Size(180, 20)
        Me.CheckBox2.Text = "CheckBox2"
        'cmbBackupItems
        Me.cmbBackupItems.Location = New System.Drawing.Point(8, 10)
        Me.cmbBackupItems.Name = "cmbBackupItems"
        Me.cmbBackupItems.Size = New System.Drawing.Size(200, 21)
        'cmbAvailableDrives
        Me.cmbAvailableDrives.Location = New System.Drawing.Point(8, 40)
        Me.cmbAvailableDrives.Name = "cmbAvailableDrives"
        Me.cmbAvailableDrives.Size = New System.Drawing.Size(100, 21)
        'Button27
        Me.Button27.Location = New System.Drawing.Point(114, 38)
        Me.Button27.Name = "Button27"
        Me.Button27.Size = New System.Drawing.Size(94, 26)
        Me.Button27.Text = "Refresh"
        'Button9
        Me.Button9.Location = New System.Drawing.Point(8, 70)
        Me.Button9.Name = "Button9"
        Me.Button9.Size = New System.Drawing.Size(94, 26)
        Me.Button9.Text = "Backup"
        'Button10
        Me.Button10.Location = New System.Drawing.Point(114, 70)
        Me.Button10.Name = "Button10"
        Me.Button10.Size = New System.Drawing.Size(94, 26)
        Me.Button10.Text = "Restore"
        'Label14
        Me.Label14.ForeColor = System.Drawing.Color.Red
        Me.Label14.Location = New System.Drawing.Point(8, 104)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(200, 20)
        Me.Label14.Text = "Drive not ready"
        Me.Label14.Visible = False
        'PictureBox6
        Me.PictureBox6.Location = New System.Drawing.Point(220, 10)
        Me.PictureBox6.Name = "PictureBox6"
        Me.PictureBox6.Size = New System.Drawing.Size(40, 40)
        'PictureBox7
        Me.PictureBox7.Location = New System.Drawing.Point(220, 60)
        Me.PictureBox7.Name = "PictureBox7"
        Me.PictureBox7.Size = New System.Drawing.Size(40, 40)
        'Column1
        Me.Column1.HeaderText = "Company"
        Me.Column1.Name = "Column1"
        'Column2
        Me.Column2.HeaderText = "Location"
        Me.Column2.Name = "Column2"
        'Column3
        Me.Column3.HeaderText = "Connection"
        Me.Column3.Items.AddRange(New Object() {"LOCAL", "MODEM", "TCP"})
        Me.Column3.Name = "Column3"
        'Column4
        Me.Column4.HeaderText = "Dial"
        Me.Column4.Name = "Column4"
        'colCompany
        Me.colCompany.HeaderText = "Company"
        Me.colCompany.Name = "colCompany"
        'colLocation
        Me.colLocation.HeaderText = "Location"
        Me.colLocation.Name = "colLocation"
        'colOperator
        Me.colOperator.HeaderText = "Operator"
        Me.colOperator.Name = "colOperator"
        'colNotes
        Me.colNotes.HeaderText = "Notes"
        Me.colNotes.Name = "colNotes"
        'DBlast
        Me.DBlast.HeaderText = "Distance"
        Me.DBlast.Name = "DBlast"
        'MCharge
        Me.MCharge.HeaderText = "Max. charge"
        Me.MCharge.Name = "MCharge"
        'FRQ
        Me.FRQ.HeaderText = "Frequency"
        Me.FRQ.Name = "FRQ"
        'PPV
        Me.PPV.HeaderText = "PPV"
        Me.PPV.Name = "PPV"
        'ContextMenuStrip1
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem1})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        'ToolStripMenuItem1
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Text = "Delete row"
        'ContextMenuStrip2
        Me.ContextMenuStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ClearLine, Me.SaveLine, Me.ToolStripSeparator1, Me.AbortLine})
        Me.ContextMenuStrip2.Name = "ContextMenuStrip2"
        'ClearLine
        Me.ClearLine.Name = "ClearLine"
        Me.ClearLine.Text = "Clear line"
        'SaveLine
        Me.SaveLine.Name = "SaveLine"
        Me.SaveLine.Text = "Save line"
        'ToolStripSeparator1
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        'AbortLine
        Me.AbortLine.Name = "AbortLine"
        Me.AbortLine.Text = "Abort"
        'ContextMenuStrip3
        Me.ContextMenuStrip3.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem6, Me.ToolStripMenuItem7, Me.ToolStripMenuItem3, Me.ToolStripSeparator2, Me.ToolStripMenuItem4, Me.RemoveLine})
        Me.ContextMenuStrip3.Name = "ContextMenuStrip3"
        'ToolStripMenuItem6
        Me.ToolStripMenuItem6.Name = "ToolStripMenuItem6"
        Me.ToolStripMenuItem6.Text = "Add new standard"
        'ToolStripMenuItem7
        Me.ToolStripMenuItem7.Name = "ToolStripMenuItem7"
        Me.ToolStripMenuItem7.Text = "Add line"
        'ToolStripMenuItem3
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Text = "Rename standard"
        'ToolStripSeparator2
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        'ToolStripMenuItem4
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        Me.ToolStripMenuItem4.Text = "Delete standard"
        'RemoveLine
        Me.RemoveLine.Name = "RemoveLine"
        Me.RemoveLine.Text = "Remove line"
        'ContextMenuStrip4
        Me.ContextMenuStrip4.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem2, Me.ToolStripSeparator3, Me.ToolStripMenuItem5})
        Me.ContextMenuStrip4.Name = "ContextMenuStrip4"
        'ToolStripMenuItem2
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Text = "Edit line"
        'ToolStripSeparator3
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        'ToolStripMenuItem5
        Me.ToolStripMenuItem5.Name = "ToolStripMenuItem5"
        Me.ToolStripMenuItem5.Text = "Remove line"
        'Form3
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(640, 488)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.Button6)
        Me.Controls.Add(Me.Button5)
        Me.Controls.Add(Me.Button4)
        Me.Name = "Form3"
        Me.Text = "Configuration"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage5.ResumeLayout(False)
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage6.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox12.ResumeLayout(False)
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox6.ResumeLayout(False)
        CType(Me.PictureBox8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AddBk, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.HeaderBk, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Chart1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox9.ResumeLayout(False)
        Me.GroupBox10.ResumeLayout(False)
        Me.GroupBox11.ResumeLayout(False)
        CType(Me.picEmail, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox7, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ContextMenuStrip2.ResumeLayout(False)
        Me.ContextMenuStrip3.ResumeLayout(False)
        Me.ContextMenuStrip4.ResumeLayout(False)
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents ComboBox5 As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents AddStandard As System.Windows.Forms.Button
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents FRQ As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents PPV As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents NumericUpDown3 As System.Windows.Forms.NumericUpDown
    Friend WithEvents cboSpeed As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents lblVersion As System.Windows.Forms.Label
    Friend WithEvents Button7 As System.Windows.Forms.Button
    Friend WithEvents Button8 As System.Windows.Forms.Button
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HeaderBk As System.Windows.Forms.DataGridView
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox9 As System.Windows.Forms.GroupBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtEmailAddy As System.Windows.Forms.TextBox
    Friend WithEvents txtEmailName As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox10 As System.Windows.Forms.GroupBox
    Friend WithEvents txtEmailAccount As System.Windows.Forms.TextBox
    Friend WithEvents txtEmailServer As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents txtEmailPassword As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox11 As System.Windows.Forms.GroupBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents cmbEmailCNX As System.Windows.Forms.ComboBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents btnEmailTest As System.Windows.Forms.Button
    Friend WithEvents picEmail As System.Windows.Forms.PictureBox
    Friend WithEvents cmbEmailPort As System.Windows.Forms.ComboBox
    Friend WithEvents chkEmailccMyself As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox12 As System.Windows.Forms.GroupBox
    Friend WithEvents PictureBox5 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents TabPage6 As System.Windows.Forms.TabPage
    Friend WithEvents PictureBox7 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox6 As System.Windows.Forms.PictureBox
    Friend WithEvents cmbBackupItems As System.Windows.Forms.ComboBox
    Friend WithEvents cmbAvailableDrives As System.Windows.Forms.ComboBox
    Friend WithEvents Button10 As System.Windows.Forms.Button
    Friend WithEvents Button9 As System.Windows.Forms.Button
    Friend WithEvents Button27 As System.Windows.Forms.Button
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents ContextMenuStrip2 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ClearLine As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveLine As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents AbortLine As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EditStandard As System.Windows.Forms.Button
    Friend WithEvents RadioButton4 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton5 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton6 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton7 As System.Windows.Forms.RadioButton
    Friend WithEvents CheckBox4 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox5 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox7 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox8 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox9 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox15 As System.Windows.Forms.CheckBox
    Friend WithEvents TextBox20 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox21 As System.Windows.Forms.TextBox
    Friend WithEvents NumericUpDown1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumericUpDown2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumericUpDown4 As System.Windows.Forms.NumericUpDown
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox2 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox3 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox4 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox6 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox7 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox8 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox9 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox10 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox16 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox17 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox18 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox19 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox20 As System.Windows.Forms.ComboBox
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents Button6 As System.Windows.Forms.Button
End Class
