' Finds peaks in one waveform channel, ranks the largest, steps through zoom pages with two arrow
' picture boxes, and drives the filter panel of Form2. GetAllPeaks scans either the whole
' recording or the current zoom range and returns amplitude and width columns in the two-row
' layout Get60Peaks reads. The zoom position ZAP and page count ZCounter are shared: the arrow
' clicks move ZAP, the Paint handlers show an arrow only while a step that way exists, and both
' filter buttons reset the two to 0. A filter radio click sets the panel's controls through
' Select_Filter_Controls, and OK builds a slash-separated filter string, saves it with SaveSetting
' and dispatches to the chosen filtering routine.
Imports System.IO

Partial Public Class Form2
    Inherits System.Windows.Forms.Form

    'Zooming variables

#Region "Get 60 peaks routine"

    'This routine creates an array of the peaks found in the graph
    'with their amplitude and width.
    Private Function GetAllPeaks(ByVal ShowL, ByVal ShowT, ByVal ShowV, ByVal ShowA) As Array
        ' Returns a two-row array: row 0 holds each peak's absolute amplitude and row 1 its width
        ' in samples, one column per peak starting at column 1. Column 0 is never filled, and with
        ' no peaks only the empty column 1 exists.
        Dim FirstDataPoint, LastDataPoint, CountPeaks, StartPeak As Integer
        Dim C1, C2, C3, PeakAmplitude, TempPeak, PeakLoc As Integer
        Dim NewPeak As Boolean


        'If Zooming is false then the whole waveform is examined.
        If Not Zooming Then
            'Start at data point 1 and end at EDD * ESR
            FirstDataPoint = 1
            ' The product is rounded to an Integer by CType and used as the last sample index.
            LastDataPoint = CType(EDD * ESR, Integer)
        Else
            'If Zooming is true, then examine from zoom lo value to zoom hi value.
            FirstDataPoint = GlobalZoomX1
            LastDataPoint = GlobalZoomX2
        End If

        'Copy the selected channel's data into WaveData.
        'Start loop at first data point of screen and stop at last data point on screen
        Dim WaveData(LastDataPoint - (FirstDataPoint - 1) + 1) 'Could balloon the size
        Dim BOMArray(1, 1) As Object
        CountPeaks = 1
        ' WaveData is filled from index 1, so a zoom of 101 to 200 puts its 100 samples in
        ' WaveData(1) to WaveData(100). When several Show flags are set, later lines overwrite
        ' earlier ones, so A wins over V, T and L. With none set the entries stay empty.
        For C1 = FirstDataPoint To LastDataPoint
            If ShowL Then WaveData(CountPeaks) = WaveL(C1)
            If ShowT Then WaveData(CountPeaks) = WaveT(C1)
            If ShowV Then WaveData(CountPeaks) = WaveV(C1)
            If ShowA Then WaveData(CountPeaks) = WaveA(C1)
            CountPeaks = CountPeaks + 1
        Next

        'Main Filtering Loop.
        'Start to examine if a peak has been found in the data
        C1 = 1
        StartPeak = 0
        C2 = 0
        PeakLoc = 1
        NewPeak = False

        ' Samples run from 1 to N, where N = LastDataPoint - FirstDataPoint + 1. Each pass finds
        ' one lobe and leaves C1 at its last sample. The next pass starts with TempPeak reset to
        ' 0, so it walks past that same sign change.
        Do While C1 < LastDataPoint - (FirstDataPoint - 1) - 1
            C2 = 0
            TempPeak = 0
            C3 = 0
            PeakLoc = C1
            NewPeak = False

            'Move forward, keeping the highest amplitude, until the sign changes
            'after a peak has been found.
            Do Until (Math.Sign(WaveData(C1)) <> Math.Sign(WaveData(C1 + 1)) And TempPeak <> 0) Or C1 >= LastDataPoint - (FirstDataPoint - 1)
                ' Only samples of magnitude 4 or more count. The scan stops at the first sign
                ' change after one is seen, so a lobe whose samples all stay below 4 does not stop
                ' it and is folded into the scan of the next lobe. PeakLoc follows the index of
                ' the largest sample.
                If Math.Abs(WaveData(C1)) >= 4 And Math.Abs(WaveData(C1)) > TempPeak Then
                    NewPeak = True
                    TempPeak = Math.Abs(WaveData(C1))
                    C3 = C1
                    If Math.Abs(WaveData(PeakLoc)) < TempPeak Then PeakLoc = C1
                End If
                C1 = C1 + 1
            Loop

            'Step back to measure the width of the peak.
            PeakAmplitude = C1

            ' Walks back from the lobe end, counting steps in C2. It stops once it is before the
            ' peak position and meets a sample below 2 or a sign change, or when it reaches sample
            ' 1. C2 is then stored as the peak's width.
            Do Until (Math.Abs(WaveData(PeakAmplitude)) < 2 And PeakAmplitude < PeakLoc) Or (Math.Sign(WaveData(PeakAmplitude)) <> Math.Sign(WaveData(PeakAmplitude + 1)) And PeakAmplitude < PeakLoc) Or PeakAmplitude = 1
                C2 = C2 + 1
                PeakAmplitude = PeakAmplitude - 1
            Loop

            If NewPeak Then

                StartPeak = StartPeak + 1
                ' ReDim Preserve can grow only the last dimension, so peaks are stored as columns.
                ' A lobe without a qualifying sample adds no column.
                ReDim Preserve BOMArray(1, StartPeak)
                BOMArray(0, StartPeak) = TempPeak

                BOMArray(1, StartPeak) = C2
            End If
        Loop

        Return BOMArray
    End Function
    ''' <summary>
    ''' Picks up to 60 entries in descending amplitude, with one selection pass per rank. Each pass
    ''' takes the largest amplitude not already picked, matching amplitude and width together.
    ''' Example: (10,3), (25,5), (10,4) yield 25/5, then 10/3, then 10/4, because on ties the strict
    ''' &gt; keeps the earlier column. Entries equal in both amplitude and width count as one pick.
    ''' </summary>
    Public Function Get60Peaks(ByRef BOMArray As Array)
        Dim w As Integer = BOMArray.GetUpperBound(1)
        Dim Rows As Integer
        Dim ALR As Integer
        Dim tmpAmp As Integer
        Dim tmpLoc As Integer
        Dim DelPos As Boolean
        Dim Peaks(1, 1) As Object
        Dim NewPeak As Boolean
        Dim C1, C2 As Integer
        ' w is the last column index, so the count leaves out the unused column 0.
        If w > 60 Then Rows = 60 Else Rows = w
        ReDim Peaks(1, Rows)
        For ALR = 1 To Rows
            tmpAmp = 0
            For C1 = 1 To w
                If BOMArray(0, C1) > tmpAmp Then
                    For C2 = 1 To ALR
                        NewPeak = False
                        ' NewPeak here means already chosen. Exit For leaves it True on a match,
                        ' and otherwise the last comparison leaves it False.
                        If Peaks(0, C2) = BOMArray(0, C1) And Peaks(1, C2) = BOMArray(1, C1) Then NewPeak = True : Exit For
                    Next C2
                    If Not NewPeak Then
                        tmpAmp = BOMArray(0, C1)
                        tmpLoc = BOMArray(1, C1)
                        DelPos = False
                    End If
                End If
            Next C1
            Peaks(0, ALR) = tmpAmp
            Peaks(1, ALR) = tmpLoc
        Next ALR
        Return Peaks
    End Function
#End Region

#Region "Picture Box UI routines for arrowing around the zoomed pages"

    'Setup picturebox boxes so that they can have active left and
    'right arrows drawn on their faces.
    Private Sub PictureBox1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox1.Click
        ' Steps back one zoom page, not below 0, and redraws only while pages exist. NSMode
        ' chooses the drawing routine, and any other mode leaves the graph as it is.
        ZAP -= 1
        If ZAP < 0 Then ZAP = 0
        If ZAP < ZCounter And ZCounter > 0 Then
            ZoomBox.Text = "Zoom " & ZAP & " of " & ZCounter
            StartX = ZOOMArray(0, 0)
            LastX = ZOOMArray(0, 1)
            If NSMode = "0A" Or NSMode = "0D" Then Call Zoom_Wave()
            If (NSMode = "0B") Then Call Zoom_Bar()
        End If
    End Sub

    Private Sub PictureBox1_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox1.MouseEnter
        ' The highlight appears only when a back step is possible. P1Swap is toggled on both enter
        ' and leave, so, starting from False, it is True while the pointer is over the box; the
        ' Paint handler uses it to lengthen the arrow.
        If ZAP > 0 Then PictureBox1.BackColor = Color.AliceBlue
        If P1Swap = False Then P1Swap = True Else P1Swap = False
    End Sub

    Private Sub PictureBox1_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox1.MouseLeave
        PictureBox1.BackColor = ZoomBox.BackColor
        If P1Swap = False Then P1Swap = True Else P1Swap = False
    End Sub

    Private Sub PictureBox2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox2.Click
        ' After the clamp ZAP never exceeds ZCounter, so only ZCounter > 0 decides whether the
        ' page is redrawn.
        ZAP += 1
        If ZAP > ZCounter Then ZAP = ZCounter
        If ZAP <= ZCounter And ZCounter > 0 Then
            ZoomBox.Text = "Zoom " & ZAP & " of " & ZCounter
            StartX = ZOOMArray(0, 0)
            LastX = ZOOMArray(0, 1)
            If NSMode = "0A" Or NSMode = "0D" Then Call Zoom_Wave()
            If (NSMode = "0B") Then Call Zoom_Bar()
        End If
    End Sub

    Private Sub PictureBox2_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox2.MouseEnter
        ' Highlights only when a forward step is possible.
        If ZAP < ZCounter Then PictureBox2.BackColor = Color.AliceBlue
        If P2Swap = False Then P2Swap = True Else P2Swap = False
    End Sub

    Private Sub PictureBox2_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox2.MouseLeave
        PictureBox2.BackColor = ZoomBox.BackColor
        If P2Swap = False Then P2Swap = True Else P2Swap = False
    End Sub

    Private Sub PictureBox1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBox1.Paint
        Dim np As Pen
        ' The back arrow is drawn only when ZAP > 0, so the filter buttons' reset of ZAP to 0
        ' hides it on the next repaint. The line runs leftward from x 50, putting the arrowhead at
        ' the left end, and hovering extends it to x 1 instead of 20.
        If ZAP > 0 Then
            np = New Pen(Color.Blue, 10)
            np.EndCap = Drawing2D.LineCap.ArrowAnchor
            If P1Swap Then e.Graphics.DrawLine(np, 50, 10, 1, 10) Else e.Graphics.DrawLine(np, 50, 10, 20, 10)
            np.Dispose()
        End If
    End Sub

    Private Sub PictureBox2_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBox2.Paint
        Dim np As Pen
        ' Drawn while ZAP < ZCounter, so it disappears once ZCounter is reset to 0. It points
        ' right, reaching x 50 when hovered and 30 otherwise.
        If ZAP < ZCounter Then
            np = New Pen(Color.Blue, 10)
            np.EndCap = Drawing2D.LineCap.ArrowAnchor
            If P2Swap Then e.Graphics.DrawLine(np, 1, 10, 50, 10) Else e.Graphics.DrawLine(np, 1, 10, 30, 10)
            np.Dispose()
        End If
    End Sub

#End Region

#Region "Filter Routines"
    ''' <summary>
    ''' ToSet is a filter letter. F and A hide both frequency boxes and clear Advanced, B and S show
    ''' both, L shows only the first and H only the second. Any other letter matches no case and
    ''' only refreshes the order controls below.
    ''' </summary>
    Private Function Select_Filter_Controls(ByVal ToSet)
        Select Case ToSet
            Case "F"
                txtFRQ1.Visible = False
                txtFRQ2.Visible = False
                lblFRQ1.Visible = False
                lblFRQ2.Visible = False
                chkBandStop.Visible = False
                chkBandStop.Checked = False
                chkAdvanced.Checked = False
                chkAdvanced.Visible = False
                lblType.Text = langRM.GetString("EN1457") & " - " & langRM.GetString("EN1456")
                rdoFrench.Select()
            Case "B", "S"
                txtFRQ1.Visible = True
                txtFRQ2.Visible = True
                lblFRQ1.Visible = True
                lblFRQ2.Visible = True
                chkBandStop.Visible = True
                chkAdvanced.Visible = True
                lblType.Text = langRM.GetString("EN1455")
                rdoBand.Select()
            Case "L"
                txtFRQ1.Visible = True
                txtFRQ2.Visible = False
                lblFRQ1.Visible = True
                lblFRQ2.Visible = False
                chkBandStop.Visible = False
                chkBandStop.Checked = False
                chkAdvanced.Visible = True
                lblType.Text = langRM.GetString("EN1453")
                rdoLow.Select()
            Case "H"
                txtFRQ1.Visible = False
                txtFRQ2.Visible = True
                lblFRQ1.Visible = False
                lblFRQ2.Visible = True
                chkBandStop.Visible = False
                chkBandStop.Checked = False
                chkAdvanced.Visible = True
                lblType.Text = langRM.GetString("EN1454")
                rdoHigh.Select()
            Case "A"
                txtFRQ1.Visible = False
                txtFRQ2.Visible = False
                lblFRQ1.Visible = False
                lblFRQ2.Visible = False
                chkBandStop.Visible = False
                chkBandStop.Checked = False
                chkAdvanced.Checked = False
                chkAdvanced.Visible = False
                lblType.Text = langRM.GetString("EN1118")
                rdoAWayt.Select()
        End Select

        If chkAdvanced.Checked Then
            cboOrder.Visible = True
            lblOrder.Visible = True
        Else
            cboOrder.Visible = False
            lblOrder.Visible = False
            ' With Advanced off, the order text becomes -1. btnFiltOK_Click reads it with Val, so
            ' the filter string then carries -1 as its order.
            cboOrder.Text = -1
        End If 'Set order for auto characteristic
    End Function

    Private Sub rdoFiltering_Click(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles rdoFrench.MouseClick, rdoAWayt.MouseClick, rdoBand.MouseClick, rdoLow.MouseClick, rdoHigh.MouseClick
        ' Substring(3, 1) takes the fourth character of the sender's name, so rdoLow gives "L" and
        ' rdoAWayt gives "A". Renaming a radio button changes the letter Select_Filter_Controls
        ' receives.
        Call Select_Filter_Controls(sender.name.substring(3, 1))
    End Sub

    Private Sub chkAdvanced_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles chkAdvanced.MouseUp
        ' "X" matches no filter case, so only the order controls follow the new Advanced state.
        Select_Filter_Controls("X")
        chkBandStop.Checked = False
    End Sub

    Private Sub btnAddHeader_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddHeader.Click
        Dim Ans As Integer
        Dim FS As FileStream
        Dim STW As StreamWriter
        Dim inpString As String

        Ans = MsgBox("Do you wish to add " & txtCompany.Text & " @ " & txtLocation.Text & " to the Headers Database?", MsgBoxStyle.YesNo, "Add?")

        If Ans = MsgBoxResult.Yes Then
            ' The file sits in a SUPERGRAPHICS2020 folder at the root of the drive holding the
            ' program, and FileMode.Append adds one record per confirmed click at the end.
            FS = New FileStream(System.IO.Path.GetPathRoot(Application.StartupPath) & "SUPERGRAPHICS2020\SGx2_Headers.txt", FileMode.Append, FileAccess.Write)
            STW = New StreamWriter(FS)
            Try

                ' Fields are joined with "[[" in a fixed order, so anything reading this file must
                ' split on that marker.
                inpString = ""
                inpString = IIf(IsDBNull(txtCompany.Text), "NoCompany", txtCompany.Text)                '(0)Company
                inpString &= "[[" & IIf(IsDBNull(txtLocation.Text), "NoLocation", txtLocation.Text)            '(1)Location
                inpString &= "[[" & IIf(IsDBNull(txtOperator.Text), "", txtOperator.Text)    '(2)Operator
                inpString &= "[[" & IIf(IsDBNull(txtNotes.Text), "", txtNotes.Text)          '(3)Notes
                ' Val reads the leading number, so the unit suffix the boxes carry ("120ft") is
                ' dropped. CInt then rounds a decimal entry to even, so 12.5 becomes 12.
                inpString &= "[[" & If(IsDBNull(txtDistBL.Text) Or txtDistBL.Text = "", "0", CStr(CInt(Val(txtDistBL.Text)))) '(4)Distance to Baseline
                inpString &= "[[" & If(IsDBNull(txtMCharge) Or txtMCharge.Text = "", "0", CStr(CInt(Val(txtMCharge.Text))))                '(5)Main Charge
                STW.Write(inpString + vbNewLine)
            Finally
                ' Closing the writer also closes the FileStream beneath it, and the Finally runs
                ' even if a write throws. In that case the Done message is not shown.
                STW.Close()
            End Try

            MsgBox("Done.", MsgBoxStyle.OkOnly, "Header Added")
        End If
    End Sub

    Private Function Write_FilterRegistry(ByVal FiltValues)
        ' SaveSetting stores the value in the user's Visual Basic settings under
        ' SuperGraphics2020, section Startup, key Filtering, replacing any earlier value.
        SaveSetting("SuperGraphics2020", "Startup", "Filtering", FiltValues)
    End Function

    Private Sub btnFiltOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFiltOK.Click
        Dim LoFil, HiFil As Integer
        Dim FValues As String
        Dim C1 As Integer
        ' FiltValues is a form-level field, unlike the local FValues. Setting ZCounter and ZAP to
        ' 0 drops the zoom pages, which also hides both arrows.
        FiltValues = ""
        ZCounter = 0 : ZAP = 0

        If rdoFrench.Checked = True Then FiltValues = "F/"
        If rdoAWayt.Checked = True Then FiltValues = "A/"
        ' Low-pass keeps 1 up to the first frequency, and high-pass keeps the second frequency up
        ' to 9999. For F and A both limits stay 0.
        If rdoBand.Checked = True And chkBandStop.Checked = False Then FiltValues = "B/" : LoFil = Val(txtFRQ1.Text) : HiFil = Val(txtFRQ2.Text)
        If rdoBand.Checked = True And chkBandStop.Checked = True Then FiltValues = "S/" : LoFil = Val(txtFRQ1.Text) : HiFil = Val(txtFRQ2.Text)
        If rdoLow.Checked = True Then FiltValues = "L/" : LoFil = 1 : HiFil = Val(txtFRQ1.Text)
        If rdoHigh.Checked = True Then FiltValues = "H/" : LoFil = Val(txtFRQ2.Text) : HiFil = 9999

        ' The saved form is type/order/first text/second text, kept as typed. Example: band with
        ' Advanced off and boxes 80 and 20 saves B/-1/80/20, while FiltValues becomes B/-1/20/80
        ' after the swap below, giving AValues B, -1, 20, 80.
        FiltValues = FiltValues & Val(cboOrder.Text) & "/"
        FValues = FiltValues & txtFRQ1.Text & "/"
        FValues = FValues & txtFRQ2.Text
        Write_FilterRegistry(FValues)

        Dim tmp As Integer
        ' Swaps the limits so LoFil never exceeds HiFil, whichever box held the larger value.
        If LoFil > HiFil Then tmp = HiFil : HiFil = LoFil : LoFil = tmp
        FiltValues = FiltValues & LoFil & "/"
        FiltValues = FiltValues & HiFil
        Dim AValues() As String = Split(FiltValues, "/")
        ' If the form is already named FILT, the event picker is redrawn for it. Otherwise the
        ' form is only renamed, with no redraw here.
        If Me.Name = "FILT" Then Draw_Event_Picker("FILT") Else Me.Name = "FILT"
        Select Case AValues(0)
            Case "F" : Call Calc_Ponderation()
            ' Choice A calls FilterWave with 4 as the channel argument, while F goes to
            ' Calc_Ponderation instead of FilterWave.
            Case "A" : FilterWave(AValues, 4)
            Case "B", "S", "L", "H"
                C1 = 0
                ' With no box ticked, no channel is filtered.
                For i As Integer = 1 To 3
                    Select Case i
                        ' FilterWave takes the channel number (1 R, 2 T, 3 V), so each ticked box
                        ' filters its own channel.
                        Case 1 : If CheckBox1.Checked = True Then FilterWave(AValues, i)
                        Case 2 : If CheckBox2.Checked = True Then FilterWave(AValues, i)
                        Case 3 : If CheckBox3.Checked = True Then FilterWave(AValues, i)
                    End Select
                Next i
        End Select
    End Sub

    Private Sub btnFiltCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFiltCancel.Click
        ' Hides the panel and sets the form name back to ANZ, which Draw_Event_Picker receives
        ' after the zoom pages are cleared.
        grpFiltering.Visible = False : Me.Name = "ANZ"

        ZCounter = 0 : ZAP = 0 : Call Draw_Event_Picker(Me.Name)
    End Sub
#End Region

End Class
