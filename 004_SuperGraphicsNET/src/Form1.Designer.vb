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
        Me.mnuAnalyse = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuBOM = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFFT = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFilter = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHeader = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuBarLive = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuExport = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuExportSummaryCSV = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuExportCSV = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSummaryReport = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuExportDisp = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuExportAccel = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPDF = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPDFPortrait = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPDFQ = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPDFW = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPDFF = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPDFD = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPDFA = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPDFB = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPDFL = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTools = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDownloadTCP = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDownloadSerial = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuConfig = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelp = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAbout = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSendSupport = New System.Windows.Forms.ToolStripMenuItem()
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
        Me.mnuEvent.DropDownItems.Add(Me.mnuAnalyse)
        Me.mnuAnalyse.Name = "mnuAnalyse"
        Me.mnuAnalyse.Text = "&Analyse..."
        Me.mnuAnalyse.Tag = "ANZ"
        Me.mnuEvent.DropDownItems.Add(Me.mnuBOM)
        Me.mnuBOM.Name = "mnuBOM"
        Me.mnuBOM.Text = "&BOM..."
        Me.mnuBOM.Tag = "BOM"
        Me.mnuEvent.DropDownItems.Add(Me.mnuFFT)
        Me.mnuFFT.Name = "mnuFFT"
        Me.mnuFFT.Text = "&FFT..."
        Me.mnuFFT.Tag = "FFT"
        Me.mnuEvent.DropDownItems.Add(Me.mnuFilter)
        Me.mnuFilter.Name = "mnuFilter"
        Me.mnuFilter.Text = "F&ilter..."
        Me.mnuFilter.Tag = "FILT"
        Me.mnuEvent.DropDownItems.Add(Me.mnuHeader)
        Me.mnuHeader.Name = "mnuHeader"
        Me.mnuHeader.Text = "&Header..."
        Me.mnuHeader.Tag = "HDR"
        Me.mnuEvent.DropDownItems.Add(Me.mnuBarLive)
        Me.mnuBarLive.Name = "mnuBarLive"
        Me.mnuBarLive.Text = "Bar-&live viewer..."
        Me.mnuEvent.Name = "mnuEvent"
        Me.mnuEvent.Text = "&Event"
        Me.mnuExport.DropDownItems.Add(Me.mnuExportSummaryCSV)
        Me.mnuExportSummaryCSV.Name = "mnuExportSummaryCSV"
        Me.mnuExportSummaryCSV.Text = "CSV &summary (SPGSummary.CSV)"
        Me.mnuExport.DropDownItems.Add(Me.mnuExportCSV)
        Me.mnuExportCSV.Name = "mnuExportCSV"
        Me.mnuExportCSV.Text = "&CSV of each event"
        Me.mnuExport.DropDownItems.Add(Me.mnuSummaryReport)
        Me.mnuSummaryReport.Name = "mnuSummaryReport"
        Me.mnuSummaryReport.Text = "Summary &report"
        Me.mnuExport.DropDownItems.Add(Me.mnuExportDisp)
        Me.mnuExportDisp.Name = "mnuExportDisp"
        Me.mnuExportDisp.Text = "&Displacement CSV"
        Me.mnuExport.DropDownItems.Add(Me.mnuExportAccel)
        Me.mnuExportAccel.Name = "mnuExportAccel"
        Me.mnuExportAccel.Text = "&Acceleration CSV"
        Me.mnuExport.DropDownItems.Add(Me.mnuPDF)
        Me.mnuPDF.Name = "mnuPDF"
        Me.mnuPDF.Text = "&PDF report"
        Me.mnuPDF.DropDownItems.Add(Me.mnuPDFPortrait)
        Me.mnuPDFPortrait.Name = "mnuPDFPortrait"
        Me.mnuPDFPortrait.Text = "&Portrait pages"
        Me.mnuPDFPortrait.CheckOnClick = True
        Me.mnuPDF.DropDownItems.Add(Me.mnuPDFQ)
        Me.mnuPDFQ.Name = "mnuPDFQ"
        Me.mnuPDFQ.Text = "&Waveform and BOM..."
        Me.mnuPDFQ.Tag = "Q"
        Me.mnuPDF.DropDownItems.Add(Me.mnuPDFW)
        Me.mnuPDFW.Name = "mnuPDFW"
        Me.mnuPDFW.Text = "Wa&veform only..."
        Me.mnuPDFW.Tag = "W"
        Me.mnuPDF.DropDownItems.Add(Me.mnuPDFF)
        Me.mnuPDFF.Name = "mnuPDFF"
        Me.mnuPDFF.Text = "&FFT..."
        Me.mnuPDFF.Tag = "F"
        Me.mnuPDF.DropDownItems.Add(Me.mnuPDFD)
        Me.mnuPDFD.Name = "mnuPDFD"
        Me.mnuPDFD.Text = "&Displacement..."
        Me.mnuPDFD.Tag = "D"
        Me.mnuPDF.DropDownItems.Add(Me.mnuPDFA)
        Me.mnuPDFA.Name = "mnuPDFA"
        Me.mnuPDFA.Text = "&Acceleration..."
        Me.mnuPDFA.Tag = "A"
        Me.mnuPDF.DropDownItems.Add(Me.mnuPDFB)
        Me.mnuPDFB.Name = "mnuPDFB"
        Me.mnuPDFB.Text = "&Bar graph..."
        Me.mnuPDFB.Tag = "B"
        Me.mnuPDF.DropDownItems.Add(Me.mnuPDFL)
        Me.mnuPDFL.Name = "mnuPDFL"
        Me.mnuPDFL.Text = "&Summary table..."
        Me.mnuPDFL.Tag = "L"
        Me.mnuExport.Name = "mnuExport"
        Me.mnuExport.Text = "E&xport"
        Me.mnuTools.DropDownItems.Add(Me.mnuSendSupport)
        Me.mnuSendSupport.Name = "mnuSendSupport"
        Me.mnuSendSupport.Text = "&Send to support..."
        Me.mnuTools.DropDownItems.Add(Me.mnuConfig)
        Me.mnuConfig.Name = "mnuConfig"
        Me.mnuConfig.Text = "&Configuration..."
        Me.mnuTools.DropDownItems.Add(Me.mnuDownloadTCP)
        Me.mnuDownloadTCP.Name = "mnuDownloadTCP"
        Me.mnuDownloadTCP.Text = "Download (TCP)"
        Me.mnuTools.DropDownItems.Add(Me.mnuDownloadSerial)
        Me.mnuDownloadSerial.Name = "mnuDownloadSerial"
        Me.mnuDownloadSerial.Text = "Download (serial)"
        Me.mnuTools.Name = "mnuTools"
        Me.mnuTools.Text = "&Tools"
        Me.mnuHelp.DropDownItems.Add(Me.mnuAbout)
        Me.mnuAbout.Name = "mnuAbout"
        Me.mnuAbout.Text = "&About..."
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
    Friend WithEvents mnuAnalyse As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuBOM As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFFT As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFilter As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHeader As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuBarLive As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuExport As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuExportSummaryCSV As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuExportCSV As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSummaryReport As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuExportDisp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuExportAccel As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPDF As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPDFPortrait As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPDFQ As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPDFW As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPDFF As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPDFD As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPDFA As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPDFB As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPDFL As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTools As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDownloadTCP As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDownloadSerial As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuConfig As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSendSupport As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHelp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAbout As System.Windows.Forms.ToolStripMenuItem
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
