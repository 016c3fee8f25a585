Imports System.Math

Partial Public Class Form2
    Inherits System.Windows.Forms.Form

#Region "Graph Routines"

    ''' <summary>
    ''' Makes a bitmap the size of the picture box (PBAnalyze unless another is given), shows it,
    ''' clears it to the box's back colour and returns a Graphics for drawing on it, as Form4's
    ''' GGO does for its preview.
    ''' </summary>
    Private Function GGO(Optional ByVal PBox As PictureBox = Nothing) As System.Drawing.Graphics
        If PBox Is Nothing Then PBox = PBAnalyze
        Dim winbitmap As New System.Drawing.Bitmap(PBox.Width, PBox.Height)
        Dim wingraph As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(winbitmap)
        PBox.Image = winbitmap
        wingraph.Clear(PBox.BackColor)
        GGO = wingraph
    End Function

    ''' <summary>
    ''' Draws the loaded event for the window's mode. PBGraphs shows the mode's own view: BOM the
    ''' peak velocity against frequency of the seismic channels, FFT each channel's spectrum
    ''' between the track bars' frequencies; FILT shows the filter panel over it. FILT and ANZ
    ''' start again from the unfiltered event. PBAnalyze then shows the event at the current zoom.
    ''' </summary>
    Private Function Draw_Event_Picker(ByVal Mode)
        Cursor.Current = Cursors.WaitCursor
        grpFiltering.Visible = (Mode = "FILT")
        TrackBar1.Visible = (Mode = "FFT")
        TrackBar2.Visible = (Mode = "FFT")
        ZoomBox.Text = "Zoom " & ZAP & " of " & ZCounter
        PG = GGO(PBGraphs)
        Select Case Mode
            Case "BOM" : Call Draw_BOM()
            Case "FFT" : Call Draw_FFT()
            Case "FILT", "ANZ"
                FilteredWave = False
                ' Until a filter replaces them, the filtered arrays hold the event's own samples,
                ' so a channel left unfiltered shows and reports its own trace. Bar events keep
                ' their bar frequencies there.
                If NSMode <> "0B" Then
                    Array.Copy(WaveL, WaveLF, WaveL.Length)
                    Array.Copy(WaveT, WaveTF, WaveT.Length)
                    Array.Copy(WaveV, WaveVF, WaveV.Length)
                    Array.Copy(WaveA, WaveAF, WaveA.Length)
                End If
        End Select
        PBGraphs.Refresh()
        If NSMode = "0A" Or NSMode = "0D" Then Call Zoom_Wave()
        If NSMode = "0B" Then Call Zoom_Bar()
        Cursor.Current = Cursors.Default
    End Function

    ''' <summary>
    ''' Row of PBAnalyze that Zoom_Wave draws a channel in (1 R, 2 T, 3 V, 4 A), counted as it
    ''' counts them: R and T take a row only when ticked, V always takes one, A follows when
    ''' shown. Row 1, the top one, is left for Wave_Stats. 0 when the channel is not drawn.
    ''' </summary>
    Private Function Chan_Row(ByVal Channel As Integer) As Integer
        Dim i As Integer = 1
        If CheckBox1.Checked = True Then
            i += 1
            If Channel = 1 Then Return i
        End If
        If CheckBox2.Checked = True Then
            i += 1
            If Channel = 2 Then Return i
        End If
        i += 1
        If Channel = 3 And CheckBox3.Checked = True Then Return i
        If Channel = 4 And CheckBox4.Checked = True And Chan2Show = 4 And Grafs.Substring(0, 1) = "S" Then Return i + 1
        Return 0
    End Function

    ''' <summary>
    ''' The samples of a channel (1 R, 2 T, 3 V, 4 A): the event's own, or the filtered ones.
    ''' </summary>
    Private Function Chan_Wave(ByVal Channel As Integer, ByVal Filtered As Boolean) As Double()
        Select Case Channel
            Case 1 : If Filtered Then Return WaveLF Else Return WaveL
            Case 2 : If Filtered Then Return WaveTF Else Return WaveT
            Case 3 : If Filtered Then Return WaveVF Else Return WaveV
            Case Else : If Filtered Then Return WaveAF Else Return WaveA
        End Select
    End Function

    ''' <summary>
    ''' Seismic counts to the event's display units, scaled as the event's own peaks are.
    ''' </summary>
    Private Function Cvt_PPV(ByVal Counts As Double) As Single
        Return Counts / ((2 ^ GraphBits) / 2) * ((ESST / SAMP) / 100) * IIf(DisplayG = "", 1, DUConv)
    End Function

    ''' <summary>
    ''' Air counts to psi, scaled as EAmb is.
    ''' </summary>
    Private Function Cvt_Psi(ByVal Counts As Double) As Single
        Return Counts * (EAST / ((2 ^ GraphBits) / 2))
    End Function

    ''' <summary>
    ''' Pressure in psi to dB, 20 log10(p / 0.0000002) as EdB is; no pressure gives 0.
    ''' </summary>
    Private Function Cvt_dB(ByVal Psi As Double) As Single
        If Psi <= 0 Then Return 0
        Return Log10(Psi / 0.0000002) * 20
    End Function

    ''' <summary>
    ''' The static parts of the wave graph on P: a dotted line at each time tick, the time axis,
    ''' the border of the calibration strip right of GSW, and for each drawn channel its zero line
    ''' (for bars its base line) and its name.
    ''' </summary>
    Private Function Draw_Wave_Lines()
        Dim M, Ch, Row As Integer
        Dim BaseY As Single
        Dim GridPen As New Pen(Color.LightGray)
        Dim fnt As New Font("Arial", 8)

        GridPen.DashStyle = Drawing2D.DashStyle.Dot
        For M = 0 To 5
            P.DrawLine(GridPen, CSng(M * GSW / 5), 0, CSng(M * GSW / 5), CSng(GSH * (Chan2Show + 1)))
        Next M
        P.DrawLine(Pens.Black, 0, CSng(GSH * (Chan2Show + 1)), CSng(GSW), CSng(GSH * (Chan2Show + 1)))
        P.DrawLine(Pens.Black, CSng(GSW), 0, CSng(GSW), CSng(GSH * (Chan2Show + 1)))
        For Ch = 1 To 4
            Row = Chan_Row(Ch)
            If Row > 0 Then
                If NSMode = "0B" Then BaseY = GSH * Row Else BaseY = GSH * Row - SEH
                P.DrawLine(Pens.Gray, 0, BaseY, CSng(GSW), BaseY)
                P.DrawString(Controls("CheckBox" & Ch).Text, fnt, Brushes.Blue, 2, CSng(GSH * (Row - 1) + 2))
            End If
        Next Ch
    End Function

    ''' <summary>
    ''' Each drawn channel's calibration pulse (LCC, TCC, VCC, ACC, NumCDSamp samples) in the strip
    ''' right of GSW on its row, scaled as the report's LandCal scales it to a row of height GSH.
    ''' </summary>
    Private Function Draw_Cal()
        Dim XC, Ch, Row, GP As Integer
        Dim YV, YC, LstDatY, PrevY, CalX, CalW As Single
        Dim CalData() As Integer

        If NSType = "NS8" Then GP = 1 Else GP = SAMP / 2
        If ESST = 51200 Then YV = 100 Else YV = 1
        CalX = GSW + 5
        CalW = PBAnalyze.Width - GSW - 10
        For Ch = 1 To 4
            Row = Chan_Row(Ch)
            If Row > 0 And NumCDSamp > 2 Then
                Select Case Ch
                    Case 1 : CalData = LCC
                    Case 2 : CalData = TCC
                    Case 3 : CalData = VCC
                    Case Else : CalData = ACC
                End Select
                PrevY = GSH / 2
                For XC = 1 To NumCDSamp - 2
                    ' The air pulse uses the fixed 506 range, with no gain or sample factor.
                    If Ch = 4 Then
                        YC = (506 / (2 ^ GraphBits)) * (CalData(XC) * 0.78125) / 25 * GSH
                    Else
                        YC = ((ESST / YV) / GP / (2 ^ GraphBits)) * (CalData(XC) * 0.78125) / 25 * GSH
                    End If
                    ' Half the deflection about the row centre, kept inside the row.
                    LstDatY = GSH / 2 + YC / 2
                    If LstDatY > GSH Then LstDatY = GSH
                    If LstDatY < 0 Then LstDatY = 0
                    P.DrawLine(Pens.Black, CalX + (XC - 1) * CalW / NumCDSamp, CSng(GSH * (Row - 1) + PrevY), CalX + XC * CalW / NumCDSamp, CSng(GSH * (Row - 1) + LstDatY))
                    PrevY = LstDatY
                Next XC
            End If
        Next Ch
    End Function

    ''' <summary>
    ''' One line per drawn channel in the top row of PBAnalyze: its peak within the samples in view
    ''' (GlobalZoomX1 to GlobalZoomX2, as Zoom_Wave leaves them), the frequency of the half cycle
    ''' holding it and its time after the trigger. With a filter applied, the filtered peak and
    ''' frequency that Filt_Stats found follow.
    ''' </summary>
    Private Function Wave_Stats()
        Dim D, E, Ch, Samp, PK, Cyc As Integer
        Dim LineY As Single = 2
        Dim Wave() As Double
        Dim MSGout As String
        Dim fnt As New Font("Arial", 8)

        D = GlobalZoomX1
        E = GlobalZoomX2
        If D < 0 Then D = 0
        If E > EDD * ESR Then E = EDD * ESR
        For Ch = 1 To 4
            If Chan_Row(Ch) > 0 Then
                Wave = Chan_Wave(Ch, False)
                PK = D
                For Samp = D To E
                    If Abs(Wave(Samp)) > Abs(Wave(PK)) Then PK = Samp
                Next Samp
                ' The half cycle is the run of samples of the peak's sign around it, as
                ' CalcPPVFreq counts it; it lasts half a period, and may run past the view.
                Cyc = 1
                Samp = PK - 1
                Do While Samp >= 1 AndAlso Sign(Wave(Samp)) = Sign(Wave(PK))
                    Cyc += 1 : Samp -= 1
                Loop
                Samp = PK + 1
                Do While Samp <= EDD * ESR AndAlso Sign(Wave(Samp)) = Sign(Wave(PK))
                    Cyc += 1 : Samp += 1
                Loop
                If Ch = 4 Then
                    MSGout = Format(Cvt_dB(Cvt_Psi(Abs(Wave(PK)))), "0.0") & " dB"
                Else
                    MSGout = Format(Cvt_PPV(Abs(Wave(PK))), "0.0###") & " " & DisplayT & DisplayG
                End If
                MSGout = Controls("CheckBox" & Ch).Text & ": " & MSGout & " @ " & Format(ESR / (2 * Cyc), "0.0") & " Hz, " & Format((PK - NumPBSamp) / ESR, "0.000") & " s"
                ' A-weighting filters only the air channel, the other filters only the seismic ones.
                If FilteredWave = True AndAlso (Ch = 4) = FiltValues.StartsWith("A") Then
                    Select Case Ch
                        Case 1 : MSGout &= "   Filtered: " & ELFPPV & " " & DisplayT & DisplayG & " @ " & Format(HzLVal, "0.0") & " Hz"
                        Case 2 : MSGout &= "   Filtered: " & ETFPPV & " " & DisplayT & DisplayG & " @ " & Format(HzTVal, "0.0") & " Hz"
                        Case 3 : MSGout &= "   Filtered: " & EVFPPV & " " & DisplayT & DisplayG & " @ " & Format(HzVVal, "0.0") & " Hz"
                        Case 4 : MSGout &= "   Filtered: " & Format(Cvt_dB(EAFPPV), "0.0") & " dB(A) @ " & Format(HzAVal, "0.0") & " Hz"
                    End Select
                End If
                P.DrawString(MSGout, fnt, Brushes.Black, 2, LineY)
                LineY += 12
            End If
        Next Ch
    End Function

    ''' <summary>
    ''' Peak and frequency of one filtered channel (1 R, 2 T, 3 V, 4 A) over the whole event, into
    ''' the globals the filtered report page reads: ELFPPV, ETFPPV, EVFPPV in display units as the
    ''' event's own peaks, EAFPPV in psi, and HzLVal, HzTVal, HzVVal, HzAVal.
    ''' </summary>
    Private Function Filt_Stats(ByVal Channel As Integer)
        Dim WaveF() As Double
        Dim Peak As Double
        Dim HalfCycle As Integer
        Dim Hz As Single

        WaveF = Chan_Wave(Channel, True)
        For Q As Integer = 1 To EDD * ESR
            If Abs(WaveF(Q)) > Peak Then Peak = Abs(WaveF(Q))
        Next Q
        ' Wave_Frq counts the samples of the half cycle holding the peak.
        HalfCycle = Wave_Frq(WaveF)
        If HalfCycle > 0 Then Hz = ESR / (2 * HalfCycle)
        Select Case Channel
            Case 1 : ELFPPV = Format(Cvt_PPV(Peak), "0.0###") : HzLVal = Hz
            Case 2 : ETFPPV = Format(Cvt_PPV(Peak), "0.0###") : HzTVal = Hz
            Case 3 : EVFPPV = Format(Cvt_PPV(Peak), "0.0###") : HzVVal = Hz
            Case Else : EAFPPV = Cvt_Psi(Peak) : HzAVal = Hz
        End Select
    End Function

    ''' <summary>
    ''' Bar events (NSMode 0B) hold one peak per bar interval (EBarBI seconds from EDate, bars 0 to
    ''' EBarIC - 1). Each drawn channel's bars in view rise from the foot of its row, scaled to the
    ''' highest of them; the ticks give clock times and the top row each channel's highest bar.
    ''' </summary>
    Private Function Zoom_Bar()
        Dim D, E, Z, M, Ch, Row, Bar, PeakBar As Integer
        Dim TS, BarW, BarH As Single
        Dim LineY As Single = 2
        Dim Bars() As Double
        Dim Peak As Double
        Dim MSGout As String
        Dim fnt As New Font("Arial", 8)

        P = GGO()
        GSH = PBAnalyze.Height / (Chan2Show + 1) * 0.90 'HEIGHT OF EACH CHANNEL
        SEH = GSH / 2
        GSW = PBAnalyze.Width * 0.90 'WIDTH OF CHANNEL
        'ZOOMING INITIATION, AS ZOOM_WAVE
        If BOMZOOM = False Then
            StartX = 0
            LastX = ZOOMArray(0, 1)
            For Z = 0 To ZAP
                TS = StartX
                StartX += ZOOMArray(Z, 0) / GSW * (LastX - StartX)
                LastX -= (1 - ZOOMArray(Z, 1) / GSW) * (LastX - TS)
            Next
        End If

        'BARS IN VIEW
        D = StartX / GSW * (EBarIC - 1)
        E = LastX / GSW * (EBarIC - 1)
        If D < 0 Then D = 0
        If E > EBarIC - 1 Then E = EBarIC - 1
        If E < D Then E = D
        BarW = GSW / (E - D + 1)

        Draw_Wave_Lines()

        For M = 0 To 5
            Bar = D + (E - D) * M / 5
            P.DrawString(Format(DateAdd("s", Bar * EBarBI, EDate), "HH:mm:ss"), fnt, Brushes.Black, CSng(M * GSW / 5), CSng(GSH * (Chan2Show + 1)))
        Next M

        For Ch = 1 To 4
            Row = Chan_Row(Ch)
            ' 8-byte bar records carry no transverse reading.
            If Ch = 2 And EBarDataLength = 8 Then Row = 0
            If Row > 0 Then
                Bars = Chan_Wave(Ch, False)
                Peak = 0
                PeakBar = D
                For Bar = D To E
                    If Bars(Bar) > Peak Then Peak = Bars(Bar) : PeakBar = Bar
                Next Bar
                For Bar = D To E
                    If Peak > 0 Then BarH = Bars(Bar) / Peak * GSH * 0.7 Else BarH = 0
                    P.FillRectangle(Brushes.Black, (Bar - D) * BarW, CSng(GSH * Row - BarH), Max(BarW - 1, 1), BarH)
                Next Bar
                If Ch = 4 Then
                    MSGout = Format(Cvt_dB(Cvt_Psi(Peak)), "0.0") & " dB"
                Else
                    MSGout = Format(Cvt_PPV(Peak), "0.0###") & " " & DisplayT & DisplayG
                End If
                MSGout = Controls("CheckBox" & Ch).Text & ": " & MSGout & " @ " & Format(DateAdd("s", PeakBar * EBarBI, EDate), "HH:mm:ss")
                P.DrawString(MSGout, fnt, Brushes.Black, 2, LineY)
                LineY += 12
            End If
        Next Ch

        PBAnalyze.Refresh()
        ZoomBox.Refresh()
        Cursor.Current = Cursors.Default
    End Function

    ''' <summary>
    ''' Peak particle velocity against frequency of the 60 largest half cycles of each seismic
    ''' channel (GetAllPeaks, Get60Peaks), one log-log plot each over 1 to 100 Hz and 0.01 to 10
    ''' in/s, in the rectangles that PBGraphs_MouseMove reads back.
    ''' </summary>
    Private Function Draw_BOM()
        Dim BSH, BSW, BTop, BBot, BLeft, X, Y, F, V, UnitFactor As Single
        Dim LRTV, Ch, C, Dec As Integer
        Dim Peaks As Object
        Dim fnt As New Font("Arial", 7)

        If DisplayU = True Then UnitFactor = 1 Else UnitFactor = 25.4
        BSH = PBGraphs.Height * 0.6
        BTop = BSH * 0.3
        BBot = BSH * 1.3
        BSW = PBGraphs.Width * 0.8 / Chan2Show
        LRTV = (PBGraphs.Width - PBGraphs.Width * 0.8) / (Chan2Show + 1)
        For Ch = 1 To 3
            BLeft = BSW * (Ch - 1) + LRTV * Ch
            PG.DrawString(Controls("CheckBox" & Ch).Text, fnt, Brushes.Blue, BLeft, BTop - 14)
            ' Decade lines: 1, 10 and 100 Hz across, 0.01 to 10 in/s (times UnitFactor) up.
            For Dec = 0 To 2
                X = BLeft + BSW / 2 * Dec
                PG.DrawLine(Pens.LightGray, X, BTop, X, BBot)
                PG.DrawString(CStr(10 ^ Dec), fnt, Brushes.Black, X - 6, BBot + 2)
            Next Dec
            For Dec = 0 To 3
                Y = BBot - BSH / 3 * Dec
                PG.DrawLine(Pens.LightGray, BLeft, Y, BLeft + BSW, Y)
                If Ch = 1 Then PG.DrawString(CStr(10 ^ (Dec - 2) * UnitFactor), fnt, Brushes.Black, 0, Y - 6)
            Next Dec
            PG.DrawRectangle(Pens.Black, BLeft, BTop, BSW, BSH)
            Peaks = Get60Peaks(GetAllPeaks(Ch = 1, Ch = 2, Ch = 3, False))
            For C = 1 To UBound(Peaks, 2)
                ' Row 0 holds the amplitude in counts, row 1 the half cycle in samples.
                If Peaks(0, C) > 0 And Peaks(1, C) > 0 Then
                    F = ESR / (2 * Peaks(1, C))
                    V = Peaks(0, C) / ((2 ^ GraphBits) / 2) * ((ESST / SAMP) / 100)
                    If F >= 1 And F <= 100 And V >= 0.01 And V <= 10 Then
                        X = BLeft + BSW / 2 * Log10(F)
                        Y = BBot - BSH / 3 * (Log10(V) + 2)
                        PG.FillEllipse(Brushes.Red, X - 2, Y - 2, 4, 4)
                    End If
                End If
            Next C
        Next Ch
        PG.DrawString("Hz", fnt, Brushes.Black, CSng(PBGraphs.Width / 2 - 6), BBot + 14)
        PG.DrawString(DisplayT & DisplayG, fnt, Brushes.Black, 0, BBot + 14)
    End Function

    ''' <summary>
    ''' Spectrum of each channel (FFTRoutine) from TrackBar1's to TrackBar2's frequency, one row
    ''' each below the track bars, scaled to the channel's largest bin and labelled with that bin's
    ''' frequency. The spectra are kept in the Wave?FFT arrays the FFT report page plots.
    ''' </summary>
    Private Function Draw_FFT()
        Dim Ch, M As Integer
        Dim FL, FW, Top, RowH, Y0, MaxY, PkF, df As Single
        Dim fnt As New Font("Arial", 8)

        FL = PBGraphs.Width * 0.1
        FW = PBGraphs.Width * 0.85
        Top = PBGraphs.Height * 0.22
        RowH = (PBGraphs.Height * 0.9 - Top) / Chan2Show
        lowfrq = TrackBar1.Value
        highfrq = TrackBar2.Value
        Try
            For Ch = 1 To Chan2Show
                FFTRoutine(False, Ch)
                ' FFTRoutine's bin width; point M of dataYp is bin M + UnderFreq.
                df = (ESR \ 2) * 2 / nw
                MaxY = 0
                PkF = 0
                For M = 0 To TopArray
                    If dataYp(M) > MaxY Then MaxY = dataYp(M) : PkF = (M + UnderFreq) * df
                Next M
                If MaxY = 0 Then MaxY = 1
                Y0 = Top + RowH * Ch
                PG.DrawLine(Pens.Gray, FL, Y0, FL + FW, Y0)
                For M = 1 To TopArray
                    PG.DrawLine(Pens.Black, FL + (M - 1) / TopArray * FW, CSng(Y0 - dataYp(M - 1) / MaxY * RowH * 0.9), FL + M / TopArray * FW, CSng(Y0 - dataYp(M) / MaxY * RowH * 0.9))
                Next M
                PG.DrawString(Controls("CheckBox" & Ch).Text, fnt, Brushes.Blue, 2, Y0 - RowH)
                PG.DrawString("Pk " & Format(PkF, "0.0") & " Hz", fnt, Brushes.Black, FL + FW * 0.75, Y0 - RowH)
            Next Ch
            'Frequency axis, from the first to the last bin plotted
            For M = 0 To 4
                PG.DrawString(Format((UnderFreq + TopArray * M / 4) * df, "0") & " Hz", fnt, Brushes.Black, FL + FW * M / 4 - 12, Top + RowH * Chan2Show + 2)
            Next M
        Catch ex As Exception
            MsgBox("FFT error: " & vbCrLf & ex.Message)
        End Try
    End Function

#End Region

#Region "Filter Calculations"

    ''' <summary>
    ''' Filters one channel (1 R, 2 T, 3 V, 4 A) of the whole event into its filtered array
    ''' (WaveLF, WaveTF, WaveVF, WaveAF), which the red traces, Filt_Stats and the reports read,
    ''' then redraws. AValues is type/order/low/high as btnFiltOK splits it. The channel goes to the
    ''' frequency domain with FFTX1, each bin is scaled by Filter_Gain and the inverse transform
    ''' brings it back, so the filter shifts no phase.
    ''' </summary>
    Private Function FilterWave(ByVal AValues() As String, ByVal Channel As Integer)
        Dim Wave(), WaveF() As Double
        Dim N, NP, K As Integer
        Dim F, G As Double

        Wave = Chan_Wave(Channel, False)
        WaveF = Chan_Wave(Channel, True)
        Try
            N = EDD * ESR
            ' The smallest power of two not below N, as FFTRoutine picks it; the rest is zeros.
            NP = 2 ^ Int(Log10(N - 1) / Log10(2) + 1)
            Dim Data(2 * NP - 1) As Double
            For K = 1 To N
                Data(2 * (K - 1)) = Wave(K)
            Next K
            If FFTX1 Is Nothing Then FFTX1 = New MathLibX.FFTX
            FFTX1.FFT(Data, NP)
            For K = 0 To NP - 1
                ' Bins past NP/2 hold the negative frequencies, mirrored.
                If K <= NP / 2 Then F = K * ESR / NP Else F = (NP - K) * ESR / NP
                G = Filter_Gain(AValues, F)
                Data(2 * K) *= G
                Data(2 * K + 1) *= G
            Next K
            FFTX1.IFFT(Data, NP)
            ' The inverse transform is unscaled.
            For K = 1 To N
                WaveF(K) = Data(2 * (K - 1)) / NP
            Next K
            FilteredWave = True
            Call Filt_Stats(Channel)
        Catch ex As Exception
            MsgBox("Filtering error: " & vbCrLf & ex.Message)
        End Try
        Call Zoom_Wave()
    End Function

    ''' <summary>
    ''' Gain at F Hz of the filter AValues gives (type/order/low/high): L low pass at high, H high
    ''' pass at low, B band pass and S band stop between low and high, as Butterworth responses of
    ''' the order given, where the order list's "10 Infinity" is an ideal cut and no order (-1,
    ''' Advanced off) takes order 4; A the A-weighting; F the French regulation weighting.
    ''' </summary>
    Private Function Filter_Gain(ByVal AValues() As String, ByVal F As Double) As Double
        Dim Order As Integer = Val(AValues(1))
        Dim LoF As Double = Val(AValues(2))
        Dim HiF As Double = Val(AValues(3))
        Dim LowPass, HighPass As Double

        If Order < 1 Then Order = 4
        If Order >= 10 Then
            If F <= HiF Then LowPass = 1 Else LowPass = 0
            If F >= LoF And F > 0 Then HighPass = 1 Else HighPass = 0
        Else
            If F = 0 Then LowPass = 1 Else LowPass = 1 / Sqrt(1 + (F / HiF) ^ (2 * Order))
            If F = 0 Then HighPass = 0 Else HighPass = 1 / Sqrt(1 + (LoF / F) ^ (2 * Order))
        End If
        Select Case AValues(0)
            Case "L" : Filter_Gain = LowPass
            Case "H" : Filter_Gain = HighPass
            Case "B" : Filter_Gain = LowPass * HighPass
            Case "S" : Filter_Gain = 1 - LowPass * HighPass
            Case "A"
                ' IEC 61672 A-weighting, scaled to 0 dB at 1 kHz.
                Filter_Gain = 12194 ^ 2 * F ^ 4 / ((F ^ 2 + 20.6 ^ 2) * Sqrt((F ^ 2 + 107.7 ^ 2) * (F ^ 2 + 737.9 ^ 2)) * (F ^ 2 + 12194 ^ 2)) * 10 ^ (2 / 20)
            Case "F"
                ' The weighting is 5 at 1 Hz, 1 from 5 to 30 Hz and 3/8 at 80 Hz, joined by straight
                ' lines on log scales (5/F, then 30/F). It holds 5 below 1 Hz, and the steady part
                ' (0 Hz) is dropped.
                If F = 0 Then
                    Filter_Gain = 0
                ElseIf F < 1 Then
                    Filter_Gain = 5
                ElseIf F < 5 Then
                    Filter_Gain = 5 / F
                ElseIf F <= 30 Then
                    Filter_Gain = 1
                Else
                    Filter_Gain = 30 / F
                End If
        End Select
    End Function

    ''' <summary>
    ''' The French regulation weighting (rdoFrench, FiltValues "F/...") applies to all three
    ''' seismic channels, so the filtered report page has all three weighted peaks.
    ''' </summary>
    Private Function Calc_Ponderation()
        For Channel As Integer = 1 To 3
            FilterWave(Split(FiltValues, "/"), Channel)
        Next Channel
    End Function

#End Region

End Class
