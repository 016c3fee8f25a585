<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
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
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.mnuFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRefresh = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuExit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEvent = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuExport = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTools = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelp = New System.Windows.Forms.ToolStripMenuItem()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.EventsList = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader4 = New System.Windows.Forms.ColumnHeader()
        Me.txtMiscReports = New System.Windows.Forms.TextBox()
        Me.btnCombo = New System.Windows.Forms.Button()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.TextBox9 = New System.Windows.Forms.TextBox()
        Me.txtCOMMS = New System.Windows.Forms.TextBox()
        Me.txtTCP1 = New System.Windows.Forms.TextBox()
        Me.txtLOCAL = New System.Windows.Forms.TextBox()
        Me.TextBox10 = New System.Windows.Forms.TextBox()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile, Me.mnuEvent, Me.mnuExport, Me.mnuTools, Me.mnuHelp})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(800, 24)
        '
        'mnuFile
        '
        Me.mnuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuRefresh, Me.mnuExit})
        Me.mnuFile.Name = "mnuFile"
        Me.mnuFile.Text = "&File"
        Me.mnuRefresh.Name = "mnuRefresh"
        Me.mnuRefresh.Text = "&Refresh list"
        Me.mnuExit.Name = "mnuExit"
        Me.mnuExit.Text = "E&xit"
        Me.mnuEvent.Name = "mnuEvent"
        Me.mnuEvent.Text = "&Event"
        Me.mnuExport.Name = "mnuExport"
        Me.mnuExport.Text = "E&xport"
        Me.mnuTools.Name = "mnuTools"
        Me.mnuTools.Text = "&Tools"
        Me.mnuHelp.Name = "mnuHelp"
        Me.mnuHelp.Text = "&Help"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Name = "TabControl1"
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.EventsList)
        Me.TabPage1.Controls.Add(Me.txtMiscReports)
        Me.TabPage1.Controls.Add(Me.btnCombo)
        Me.TabPage1.Controls.Add(Me.ProgressBar1)
        Me.TabPage1.Controls.Add(Me.CheckBox1)
        Me.TabPage1.Controls.Add(Me.TextBox9)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Text = "Events"
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.txtCOMMS)
        Me.TabPage2.Controls.Add(Me.txtTCP1)
        Me.TabPage2.Controls.Add(Me.txtLOCAL)
        Me.TabPage2.Controls.Add(Me.TextBox10)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Text = "Comms"
        '
        'EventsList
        '
        Me.EventsList.CheckBoxes = True
        Me.EventsList.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3, Me.ColumnHeader4})
        Me.EventsList.FullRowSelect = True
        Me.EventsList.HideSelection = False
        Me.EventsList.Location = New System.Drawing.Point(6, 6)
        Me.EventsList.MultiSelect = False
        Me.EventsList.Name = "EventsList"
        Me.EventsList.Size = New System.Drawing.Size(380, 440)
        Me.EventsList.View = System.Windows.Forms.View.Details
        Me.ColumnHeader1.Text = "File"
        Me.ColumnHeader1.Width = 150
        Me.ColumnHeader2.Text = "Type"
        Me.ColumnHeader2.Width = 50
        Me.ColumnHeader3.Text = "Date"
        Me.ColumnHeader3.Width = 120
        Me.ColumnHeader4.Text = "Size"
        Me.ColumnHeader4.Width = 55
        '
        'txtMiscReports
        '
        Me.txtMiscReports.Location = New System.Drawing.Point(392, 6)
        Me.txtMiscReports.Multiline = True
        Me.txtMiscReports.Name = "txtMiscReports"
        Me.txtMiscReports.ReadOnly = True
        Me.txtMiscReports.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtMiscReports.Size = New System.Drawing.Size(390, 410)
        '
        'btnCombo
        '
        Me.btnCombo.Location = New System.Drawing.Point(392, 422)
        Me.btnCombo.Name = "btnCombo"
        Me.btnCombo.Size = New System.Drawing.Size(75, 24)
        Me.btnCombo.Text = "Combo"
        Me.btnCombo.Visible = False
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(6, 452)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(380, 20)
        '
        'CheckBox1
        '
        Me.CheckBox1.Location = New System.Drawing.Point(392, 452)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(70, 20)
        Me.CheckBox1.Text = "Header"
        '
        'TextBox9
        '
        Me.TextBox9.Location = New System.Drawing.Point(468, 452)
        Me.TextBox9.Name = "TextBox9"
        Me.TextBox9.Size = New System.Drawing.Size(314, 20)
        '
        'txtCOMMS
        '
        Me.txtCOMMS.Location = New System.Drawing.Point(6, 34)
        Me.txtCOMMS.Multiline = True
        Me.txtCOMMS.Name = "txtCOMMS"
        Me.txtCOMMS.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtCOMMS.Size = New System.Drawing.Size(776, 438)
        '
        'txtTCP1
        '
        Me.txtTCP1.Location = New System.Drawing.Point(6, 6)
        Me.txtTCP1.Name = "txtTCP1"
        Me.txtTCP1.Size = New System.Drawing.Size(250, 20)
        '
        'txtLOCAL
        '
        Me.txtLOCAL.Location = New System.Drawing.Point(262, 6)
        Me.txtLOCAL.Name = "txtLOCAL"
        Me.txtLOCAL.Size = New System.Drawing.Size(250, 20)
        '
        'TextBox10
        '
        Me.TextBox10.Location = New System.Drawing.Point(518, 6)
        Me.TextBox10.Name = "TextBox10"
        Me.TextBox10.Size = New System.Drawing.Size(264, 20)
        '
        'Form1
        '
        Me.ClientSize = New System.Drawing.Size(800, 530)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "Form1"
        Me.Text = "SuperGraphics.NET"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents mnuFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRefresh As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuExit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEvent As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuExport As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTools As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHelp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents EventsList As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents txtMiscReports As System.Windows.Forms.TextBox
    Friend WithEvents btnCombo As System.Windows.Forms.Button
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents TextBox9 As System.Windows.Forms.TextBox
    Friend WithEvents txtCOMMS As System.Windows.Forms.TextBox
    Friend WithEvents txtTCP1 As System.Windows.Forms.TextBox
    Friend WithEvents txtLOCAL As System.Windows.Forms.TextBox
    Friend WithEvents TextBox10 As System.Windows.Forms.TextBox
End Class
