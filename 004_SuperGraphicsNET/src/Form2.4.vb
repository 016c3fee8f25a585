Imports SuperGraphics.NET.Form1
Imports System.IO
Imports Spire.Pdf
Imports Spire.Pdf.Security
Imports Spire.Pdf.Actions
Imports Spire.Pdf.Graphics
Partial Public Class Form2
    Inherits System.Windows.Forms.Form

#Region "VARIABLE"
#End Region

    Private Sub chkUseHeaders_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles chkUseHeaders.MouseUp
        If chkUseHeaders.Checked = True Then
            btnAddHeader.Visible = False
            Configure_SG2 = New Form3(False)
            Configure_SG2.TabControl1.SelectTab("TabPage4")
            Dim strline As String
            Dim LineS() As Object
            ' GetPathRoot gives only the drive root of the startup folder, so a program started
            ' from "D:\Tools" reads "D:\SUPERGRAPHICS2020\SGx2_Headers.txt".
            Dim file1 As New FileStream(System.IO.Path.GetPathRoot(Application.StartupPath) & "SUPERGRAPHICS2020\SGx2_Headers.txt", FileMode.OpenOrCreate, FileAccess.Read)
            Dim Loader1 As New StreamReader(file1)
            ' Reading stops at the first empty line, so any rows after a blank line in the file
            ' are never loaded.
            Do
                strline = Loader1.ReadLine
                ' Each "[[" in a line starts a new cell, so "A[[B[[C" becomes one grid row with
                ' the cells A, B and C.
                LineS = Split(strline, "[[")
                If strline <> "" Then Configure_SG2.HeaderBk.Rows.Add(LineS)
            Loop While strline <> ""
            Loader1.Close()
            Configure_SG2.HeaderBk.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCells)
            ' The flag is Shared and outlives each dialog, so it is cleared here first; otherwise
            ' a cancel from an earlier dialog would skip copying the chosen header.
            CancelHeader = False
            Configure_SG2.ShowDialog()
            If CancelHeader = False Then
                txtCompany.Text = Configure_SG2.EHeader.HCompany
                txtLocation.Text = Configure_SG2.EHeader.HLocation
                txtOperator.Text = Configure_SG2.EHeader.HOperator
                txtNotes.Text = Configure_SG2.EHeader.HNotes
                ' The unit suffix is appended to the stored number, so the box shows a value
                ' followed by its unit.
                txtDistBL.Text = Configure_SG2.EHeader.HDistBL & DisplayD
                txtMCharge.Text = Configure_SG2.EHeader.HMCharge & DisplayW
            Else
                ' Unchecking here lets the separate If below run in the same call, so a cancelled
                ' pick falls back to the default header.
                chkUseHeaders.Checked = False
            End If
        End If
        ' This is a separate If rather than an Else, so it also handles the cancel path above.
        If chkUseHeaders.Checked = False Then
            btnAddHeader.Visible = True
            txtCompany.Text = ECompany
            txtLocation.Text = ELocation
            txtOperator.Text = EOperator
            txtDistBL.Text = EDistBL & DisplayD
            txtMCharge.Text = EMC & DisplayW
            txtNotes.Text = ENotes
        End If
    End Sub
    ''' <summary>
    ''' The caller names the window by its mode before showing it: "BOM", "FFT", "FILT" or "ANZ";
    ''' any other name opens the wave view ("ANZ"). The event must already be loaded into the
    ''' module's globals.
    ''' </summary>
    Private Sub Form2_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Name <> "BOM" And Name <> "FFT" And Name <> "FILT" Then Name = "ANZ"
        Call Set_Controls_Language()

        ' chkUseHeaders starts unchecked, so this fills the header boxes from the loaded event.
        Call chkUseHeaders_MouseUp(chkUseHeaders, Nothing)

        ' The air channel shows only when the graphs setting starts with "S". The BOM view plots
        ' the three seismic channels, so there it is left out and the rows match its three plots.
        ' Visible reads False until the form is shown, so the drawing reads Chan2Show instead.
        If Grafs.Substring(0, 1) = "S" And Name <> "BOM" Then Chan2Show = 4 Else Chan2Show = 3
        CheckBox4.Visible = Chan2Show = 4

        ' The last filter saved by btnFiltOK (type/order/FRQ1/FRQ2) sets up the filter panel.
        Dim SavedFilt() As String = Split(GetSetting("SuperGraphics2020", "Startup", "Filtering", "L/-1/100/"), "/")
        If UBound(SavedFilt) = 3 Then
            chkAdvanced.Checked = Val(SavedFilt(1)) > 0
            cboOrder.Text = SavedFilt(1)
            txtFRQ1.Text = SavedFilt(2)
            txtFRQ2.Text = SavedFilt(3)
            Select_Filter_Controls(SavedFilt(0))
            chkBandStop.Checked = SavedFilt(0) = "S"
            ' Select only focuses a radio button, which checks it once the form is shown, so the
            ' saved type is checked here.
            rdoFrench.Checked = SavedFilt(0) = "F"
            rdoAWayt.Checked = SavedFilt(0) = "A"
            rdoBand.Checked = SavedFilt(0) = "B" Or SavedFilt(0) = "S"
            rdoLow.Checked = SavedFilt(0) = "L"
            rdoHigh.Checked = SavedFilt(0) = "H"
        End If

        'Zoom level 0 is the whole event: the full graph width in pixels, all samples (bars) in data
        GSW = PBAnalyze.Width * 0.9
        ZOOMArray(0, 0) = 0
        ZOOMArray(0, 1) = GSW
        ZOOMArrayData(0, 0) = 0
        If NSMode = "0B" Then ZOOMArrayData(0, 1) = EBarIC - 1 Else ZOOMArrayData(0, 1) = NumSAMP + NumPBSamp
        StartX = 0
        LastX = GSW
        ZCounter = 0 : ZAP = 0
        Zooming = False
        GlobalZoomX1 = 0
        GlobalZoomX2 = EDD * ESR
        FilteredWave = False

        Call Draw_Event_Picker(Name)
    End Sub
    Private Sub Form2_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' The event list in Form1 is reloaded only when RefreshEvents was set while this window
        ' was open.
        If RefreshEvents = True Then Form1.LoadEvents()
        ' The zoom belongs to this window; the main window's reports take the whole event.
        Zooming = False
    End Sub
    Private Sub Form2_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
    End Sub
    ''' <summary>
    ''' Moving either frequency bar draws the FFT view again over the range they set.
    ''' </summary>
    Private Sub TrackBar_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles TrackBar1.Scroll, TrackBar2.Scroll
        Call Draw_Event_Picker(Me.Name)
    End Sub
    Public Structure Complexe
        Dim R As Double
        Dim I As Double
    End Structure
    Public Structure ComplexeDouble
        Dim R, I As Double
    End Structure
    Private Sub btnAddHeader_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAddHeader.MouseHover
    End Sub
    ''' <summary>
    ''' Only the direct children of the form are disabled; nested controls are greyed out through
    ''' their disabled parent.
    ''' </summary>
    Private Function KillAllControlsExcept()

        ' Start by creating a collection and adding all controls to it
        Dim ctls As System.Windows.Forms.Control.ControlCollection = Me.Controls
        Dim ctlArray As New ArrayList

        For Each ctl As Control In ctls
            ctl.Enabled = False

            ctlArray.Add(ctl.Tag & "/" & ctl.Name)
        Next
        Dim TotalLength As Integer = Me.Controls.Count

        For i = 1 To TotalLength
        Next

    End Function
    Private Sub PictureBox3_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox3.MouseHover
    End Sub
    Private Sub PictureBox4_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox4.MouseHover
    End Sub
    Private Sub txtDistBL_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDistBL.LostFocus
        If Not txtDistBL.Text.EndsWith(DisplayD) Then txtDistBL.Text &= DisplayD
    End Sub
    Private Sub txtMCharge_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMCharge.LostFocus
        If Not txtMCharge.Text.EndsWith(DisplayW) Then txtMCharge.Text &= DisplayW
    End Sub
    Private Sub chkBandStop_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles chkBandStop.MouseUp
        ' Band-stop hides the order choice and clears the advanced option.
        If chkBandStop.Checked = True Then
            chkAdvanced.Checked = False
            cboOrder.Visible = False
            lblOrder.Visible = False
        End If
    End Sub
    ''' <summary>
    ''' CheckBox4 and chkAirOnly share one resource key, as do lblFRQ1 and lblFRQ2, so each pair
    ''' always shows the same text.
    ''' </summary>
    Friend Function Set_Controls_Language()
        CheckBox1.Text = langRM.GetString("EN1192")
        CheckBox2.Text = langRM.GetString("EN1193")
        CheckBox3.Text = langRM.GetString("EN1194")
        CheckBox4.Text = langRM.GetString("EN1086")
        GroupBox2.Text = langRM.GetString("EN1122")
        rdoFrench.Text = langRM.GetString("EN1457")
        rdoBand.Text = langRM.GetString("EN1455")
        rdoLow.Text = langRM.GetString("EN1453")
        rdoAWayt.Text = langRM.GetString("EN1118")
        rdoHigh.Text = langRM.GetString("EN1454")
        chkAirOnly.Text = langRM.GetString("EN1086")
        chkAdvanced.Text = langRM.GetString("EN1083")
        lblFRQ1.Text = langRM.GetString("EN1199")
        lblFRQ2.Text = langRM.GetString("EN1199")
        ToolTipA.SetToolTip(btnAddHeader, langRM.GetString("EN1430"))
        ToolTipA.SetToolTip(btnSaveHeaderEvent, langRM.GetString("EN1185"))
        ToolTipA.SetToolTip(PictureBox3, langRM.GetString("EN1312"))
        ToolTipA.SetToolTip(PictureBox4, langRM.GetString("EN1312"))
        ToolTipA.SetToolTip(txtDistBL, langRM.GetString("EN1056"))
        ToolTipA.SetToolTip(txtMCharge, langRM.GetString("EN1058"))
        ToolTipA.SetToolTip(txtCompany, langRM.GetString("EN1136"))
        ToolTipA.SetToolTip(txtLocation, langRM.GetString("EN1137"))
        ToolTipA.SetToolTip(txtOperator, langRM.GetString("EN1138"))
        ToolTipA.SetToolTip(txtNotes, langRM.GetString("EN1139"))
    End Function

    ''' <summary>
    ''' Writes the header boxes into a copy of the event beside it (name_NSC plus the event's
    ''' extension) and has the main window's event list reloaded when this window closes.
    ''' </summary>
    Private Sub btnSaveHeaderEvent_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSaveHeaderEvent.Click
        Dim SavedName As String
        SavedName = Write_NSC_NSZ(False, txtCompany.Text, txtLocation.Text, txtOperator.Text, txtNotes.Text, txtDistBL.Text, txtMCharge.Text, FileToUse)
        ' Write_NSC_NSZ returns the text "False" when either file could not be read or written.
        If SavedName = "False" Then
            MsgBox("The header could not be saved into " & FileToUse, MsgBoxStyle.Exclamation, "Save Header")
        Else
            RefreshEvents = True
            MsgBox("Done." & vbCrLf & SavedName, MsgBoxStyle.OkOnly, "Header Saved")
        End If
    End Sub

    Private Sub btnSaveHeaderEvent_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSaveHeaderEvent.MouseHover
    End Sub

End Class
