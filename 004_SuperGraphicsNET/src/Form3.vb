' A settings dialog that copies stored options into its controls when it loads and writes them
' back when Save_ConfigControls runs. The load handler fixes the border, then calls the language,
' control, COM, address, header and email setup routines in that order, and finally centres the
' progress bar. Most values live in shared variables and in the registry under the
' "SuperGraphics2020" / "Startup" section. Save_ConfigControls writes each checkbox and radio
' button back in the same encodings that Set_ConfigControls reads, so changes to one side must be
' matched on the other.
Imports System.ComponentModel
Imports System.Resources
Partial Public Class Form3
    Inherits System.Windows.Forms.Form

    Friend WithEvents DeleteStandard As System.Windows.Forms.Button
    Friend WithEvents ContextMenuStrip3 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RemoveLine As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenuStrip4 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem5 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem6 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem7 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column3 As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents Column4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents colCompany As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colLocation As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colOperator As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colNotes As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DBlast As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents MCharge As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents PictureBox8 As System.Windows.Forms.PictureBox
    Public WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents CheckBox3 As System.Windows.Forms.CheckBox
    Friend WithEvents Button11 As System.Windows.Forms.Button

    ''' <summary>
    ''' Set from the constructor argument and checked again when the form closes.
    ''' </summary>
    Dim _GraphOnline As Boolean

    ''' <summary>
    ''' The parameter has no declared type, so it is Object and is converted to Boolean when
    ''' assigned to _GraphOnline.
    ''' </summary>
    Sub New(GraphOnline)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        _GraphOnline = GraphOnline
    End Sub

    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs)
    End Sub

    Private Sub Form3_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If _GraphOnline Then
        Else
        End If
    End Sub

    Private Sub Form3_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        ' A fixed border stops resizing, so the positions worked out once at load (version label,
        ' progress bar) stay valid.
        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedSingle
        Me.BringToFront()
        Set_Controls_Language()

        Set_ConfigControls()

        Get_COM_Defaults()

        Get_Addy_Defaults()

        Get_Header_Defaults()

        Get_Email_Defaults()

        ' Centres the bar horizontally on TabPage2. For a 600-wide page and a 200-wide bar, Left =
        ' 300 - 100 = 200. The Double result is converted to Integer on assignment.
        ProgressBar1.Left = (TabPage2.Width / 2) - (ProgressBar1.Width / 2)

    End Sub
    Function Size_Columns(WhichList)
        For i = 0 To WhichList.Columns.Count - 1
        Next
    End Function
    Private Sub Set_ConfigControls()
        ' Builds a two-line label whose second line is padded so the product name ends under the
        ' end of the first line. The pad length is the first line's length minus the product
        ' name's length. For example, a 21-character first line and a 13-character name give 8
        ' spaces.
        lblVersion.Text = "SGx2 Version: " & System.Windows.Forms.Application.ProductVersion & vbCrLf & Space(Len("SGx2 Version: " & System.Windows.Forms.Application.ProductVersion) - Len(System.Windows.Forms.Application.ProductName)) & System.Windows.Forms.Application.ProductName
        ' Puts the label's right edge at the tab page's width, using the width the label has at
        ' this point.
        lblVersion.Left = TabPage2.Width - lblVersion.Width

        ' DisplayU picks one of two mirrored radio buttons. On save, only RadioButton4 is read
        ' back.
        RadioButton4.Checked = IIf(DisplayU, True, False)
        RadioButton5.Checked = IIf(DisplayU, False, True)


        ' Grafs is a string of S/N flags. Character 0 maps to CheckBox14, 1 to CheckBox13 and 2 to
        ' CheckBox12, so "SNS" checks 14 and 12. Save rebuilds the flags in the same order.
        ' Substring throws if Grafs is shorter than three characters.
        CheckBox13.Checked = IIf(Grafs.Substring(1, 1) = "S", True, False)
        CheckBox12.Checked = IIf(Grafs.Substring(2, 1) = "S", True, False)
        CheckBox14.Checked = IIf(Grafs.Substring(0, 1) = "S", True, False)

        RadioButton6.Checked = PrintMode
        RadioButton7.Checked = Not PrintMode

        CheckBox5.Checked = IIf(ColorPrint, True, False)
        ' ShowFile_Path holds two Y/N flags. Save writes only "YY", "YN" or "NN", so if CheckBox11
        ' is checked, both boxes come back checked on the next load.
        CheckBox6.Checked = IIf(ShowFile_Path.Substring(0, 1) = "Y", True, False)
        CheckBox11.Checked = IIf(ShowFile_Path.Substring(1, 1) = "Y", True, False)
        CheckBox4.Checked = IIf(PrintVS, True, False)
        CheckBox10.Checked = IIf(DisplayGraphTime, True, False)
        ' GetSetting returns text, and CBool parses both "True"/"False" and numeric text. The
        ' default "1" therefore means checked, and the Boolean values written by SaveSetting read
        ' back correctly.
        CheckBox9.Checked = IIf(CBool(GetSetting("SuperGraphics2020", "Startup", "ReportDA", "1")), True, False)
        CheckBox8.Checked = IIf(CBool(GetSetting("SuperGraphics2020", "Startup", "ReportCD", "1")), True, False)
        CheckBox7.Checked = IIf(CBool(GetSetting("SuperGraphics2020", "Startup", "psimb", "0")), True, False)
        CheckBox15.Checked = IIf(CBool(GetSetting("SuperGraphics2020", "Startup", "aWeighting", "0")), True, False)
        TextBox20.Text = CustomerName
        TextBox21.Text = CustomerPhone

        CheckBox3.Checked = GetSetting("SuperGraphics2020", "Startup", "AutoUpgrade", False)

        ' Only the direct-connection COM settings are loaded here. The modem and TCP strings are
        ' written on save under their own keys.
        Pull_COM_Settings_From_Registry("COMDIRECT")
    End Sub
    Private Sub Save_ConfigControls()

        DisplayU = RadioButton4.Checked
        SaveSetting("SuperGraphics2020", "Startup", "Units", DisplayU)

        Grafs = IIf(CheckBox14.Checked, "S", "N")
        Grafs &= IIf(CheckBox13.Checked, "S", "N")
        Grafs &= IIf(CheckBox12.Checked, "S", "N")
        SaveSetting("SuperGraphics2020", "Startup", "Graphs", Grafs)

        ' PrintMode is stored as the inverse of RadioButton7, which matches the load side setting
        ' RadioButton6 to PrintMode.
        SaveSetting("SuperGraphics2020", "Startup", "PrintMode", IIf(RadioButton7.Checked, False, True))
        SaveSetting("SuperGraphics2020", "Startup", "Color", CheckBox5.Checked)

        SaveSetting("SuperGraphics2020", "Startup", "FilePath", IIf(CheckBox11.Checked, "YY", IIf(CheckBox6.Checked, "YN", "NN")))
        SaveSetting("SuperGraphics2020", "Startup", "Print_VS", CheckBox4.Checked)
        SaveSetting("SuperGraphics2020", "Startup", "DisplayGraphTime", CheckBox10.Checked)

        SaveSetting("SuperGraphics2020", "Startup", "ReportDA", CheckBox9.Checked)
        SaveSetting("SuperGraphics2020", "Startup", "ReportCD", CheckBox8.Checked)
        SaveSetting("SuperGraphics2020", "Startup", "psimb", CheckBox7.Checked)
        SaveSetting("SuperGraphics2020", "Startup", "aWeighting", CheckBox15.Checked)
        SaveSetting("SuperGraphics2020", "Startup", "Customer Name", TextBox20.Text)
        SaveSetting("SuperGraphics2020", "Startup", "Customer Phone", TextBox21.Text)

        ' These four values come from shared variables, not from controls on this form.
        SaveSetting("SuperGraphics2020", "Startup", "RedialNum", RedialTimes)
        SaveSetting("SuperGraphics2020", "Startup", "RedialMin", RedialMinutes)
        SaveSetting("SuperGraphics2020", "Startup", "TDelay", TDelay)
        SaveSetting("SuperGraphics2020", "Startup", "CDelay", CDelay)

        ' Each COM string is the numeric value followed by five combo texts, joined by commas.
        ' Changing the field order changes what is stored under the same key.
        Dim COMDIRECT As String = NumericUpDown4.Value & "," & ComboBox20.Text & "," & ComboBox18.Text & "," & ComboBox17.Text & "," & ComboBox16.Text & "," & ComboBox19.Text
        SaveSetting("SuperGraphics2020", "Startup", "COMDIRECT", COMDIRECT)
        Dim COMMODEM As String = NumericUpDown1.Value & "," & ComboBox5.Text & "," & ComboBox3.Text & "," & ComboBox2.Text & "," & ComboBox1.Text & "," & ComboBox4.Text
        SaveSetting("SuperGraphics2020", "Startup", "COMMODEM", COMMODEM)
        Dim COMTCP As String = NumericUpDown2.Value & "," & ComboBox10.Text & "," & ComboBox8.Text & "," & ComboBox7.Text & "," & ComboBox6.Text & "," & ComboBox9.Text
        SaveSetting("SuperGraphics2020", "Startup", "COMTCP", COMTCP)

        If FPTab Then
            Dim a As String
            Dim b As String
            ' The loop starts at 1, so list item 0 is never written; item i corresponds to
            ' registry key "BOM" & i. Keys that do not exist read as "N/A" and are skipped.
            For i = 1 To ListBox1.Items.Count - 1
                a = GetSetting("SuperGraphics2020", "BOMStandards", "BOM" & i, "N/A")
                If a = "N/A" Then
                Else
                    b = a.ToString
                    ' The marker is stripped before being re-added only for selected items, so it
                    ' never doubles up. For example, "ABC~Default~" saves as "ABC" when unselected
                    ' and "ABC~Default~" when selected.
                    If b.EndsWith("~Default~") Then b = b.Substring(0, b.Length - Len("~Default~"))
                    If ListBox1.GetSelected(i) Then
                        b &= "~Default~"
                    Else
                    End If
                    SaveSetting("SuperGraphics2020", "BOMStandards", "BOM" & i, b)
                End If
            Next
        End If
        ' "*****" and blank both mean "leave unchanged", so CryptIt then receives the values
        ' already held for any field the user did not retype.
        If (txtEmailServer.Text <> "*****") And (txtEmailServer.Text <> "") Then
            SMTPServer = Trim(IIf(txtEmailServer.Text = "", "NADA", txtEmailServer.Text))
        End If
        If (txtEmailAccount.Text <> "*****") And (txtEmailAccount.Text <> "") Then
            UName = txtEmailAccount.Text
        End If
        If (txtEmailPassword.Text <> "*****") And (txtEmailPassword.Text <> "") Then
            UPass = txtEmailPassword.Text
        End If

        CryptIt(SMTPServer, UName, UPass)

        ' Empty name and reply fields fall back to fixed defaults before saving, and the defaults
        ' are also shown in the text boxes.
        If txtEmailName.Text = "" Or IsNothing(txtEmailName.Text) Then txtEmailName.Text = "Graph"
        If txtEmailAddy.Text = "" Or IsNothing(txtEmailAddy.Text) Then txtEmailAddy.Text = "service@vendor.example"
        SaveSetting("SuperGraphics2020", "Startup", "Mail Name", txtEmailName.Text)
        SaveSetting("SuperGraphics2020", "Startup", "Mail Reply", txtEmailAddy.Text)
        ' The connection type and port are packed into one value with a "[" separator; for
        ' example, "SSL" and "465" give "SSL[465".
        SaveSetting("SuperGraphics2020", "Startup", "MailPROT", cmbEmailCNX.Text & "[" & cmbEmailPort.Text)
        SaveSetting("SuperGraphics2020", "Startup", "MailccMyself", chkEmailccMyself.CheckState)

        ' The language is saved as the current resource manager's base name.
        SaveSetting("SuperGraphics2020", "Startup", "Language", langRM.BaseName)

        SaveSetting("SuperGraphics2020", "Startup", "AutoUpgrade", CheckBox3.Checked)
    End Sub
End Class
