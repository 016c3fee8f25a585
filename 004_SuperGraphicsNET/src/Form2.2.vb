Imports System.Math

Partial Public Class Form2
    Inherits System.Windows.Forms.Form

#Region "DIMS"
    'Display Dimensions

    'Graphics Objects

    'Graphing Dims

    'Zoom

#End Region

    Private Sub PBGraphs_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PBGraphs.MouseMove
        If Name = "BOM" Or Name = "FFT" Then
            ' The tooltip is recomputed only when both X and Y differ from the last handled
            ' position. A move along a single axis keeps the old text.
            If e.Location.X <> PrevX And e.Location.Y <> PrevY Then
                PrevX = e.Location.X
                PrevY = e.Location.Y
                ' The tooltip is only updated while no mouse button is held and StatusBar is
                ' False.
                If e.Button = System.Windows.Forms.MouseButtons.None And Not StatusBar Then
                    If Name = "BOM" Then
                        'BOM DIMS
                        Dim Valuex2, Valuex1, XL, X, W As Single
                        Dim bool As Boolean = False, UnitFactor As Single, LRTV As Integer

                        If DisplayU = True Then
                            'Metric
                            UnitFactor = 1
                        Else
                            'US Imperial
                            UnitFactor = 25.4
                        End If

                        'BOM MEASUREMENTS
                        GSH = PBGraphs.Height * 0.60 'GRAPH HEIGHT
                        GSW = PBGraphs.Width * 0.80 / Chan2Show 'GRAPH WIDTH PER CHANNEL
                        ' The 20% of width left after the graphs is split into Chan2Show + 1 equal
                        ' gaps. For width 1000 and 3 channels, GSW is about 266.7 and each gap is
                        ' 50. Chan2Show must not be zero.
                        LRTV = (PBGraphs.Width - PBGraphs.Width * 0.80) / (Chan2Show + 1) 'DEADZONE INTERVAL

                        'BOM RECTANGLES
                        If e.Location.X >= GSW * 0 + LRTV * 1 And e.Location.Y >= GSH * 0.3 And e.Location.X <= GSW * 1 + LRTV * 1 And e.Location.Y <= GSH * 0.3 + GSH Then
                            'L Axis
                            Valuex1 = GSW * 0 + LRTV * 1 'left x chan 1
                            Valuex2 = GSW * 1 + LRTV * 1    'right x chan 1
                            XL = e.Location.X - Valuex1 'Location in Rectangle
                            ' Frequency uses a log scale of two decades across the channel width.
                            ' XL = 0 gives 1 Hz, XL = GSW/2 gives 10 Hz and XL = GSW gives 100 Hz.
                            X = 10 ^ ((GSW / 2 + XL) / (GSW / 2) - 1)
                            ' PPV uses a log scale where each GSH/3 of height is one decade. The
                            ' bottom edge (GSH*1.3) gives 0.01 and the top edge (GSH*0.3) gives
                            ' 10, before UnitFactor is applied.
                            W = 10 ^ ((GSH + (GSH * 0.3) - e.Location.Y) / (GSH / 3) - 2) * UnitFactor
                            bool = True
                            ToolTipA.SetToolTip(PBGraphs, "L: PPV = " & Format(W, "0.00#") & DisplayT & DisplayG & " @ " & X & "Hz")
                        Else

                        End If
                        If e.Location.X > GSW * 1 + LRTV * 2 And e.Location.Y > GSH * 0.3 And e.Location.X < GSW * 2 + LRTV * 2 And e.Location.Y < GSH * 0.3 + GSH Then
                            'T Axis
                            Valuex1 = GSW * 1 + LRTV * 2 'left x chan 2
                            Valuex2 = GSW * 2 + LRTV * 2    'right x chan 2
                            XL = e.Location.X - Valuex1 'Location in Rectangle
                            X = 10 ^ ((GSW / 2 + XL) / (GSW / 2) - 1)
                            W = 10 ^ ((GSH + (GSH * 0.3) - e.Location.Y) / (GSH / 3) - 2) * UnitFactor
                            bool = True
                            ToolTipA.SetToolTip(PBGraphs, "T: PPV = " & Format(W, "0.00#") & DisplayT & DisplayG & " @ " & X & "Hz")
                        End If
                        If e.Location.X > GSW * 2 + LRTV * 3 And e.Location.Y > GSH * 0.3 And e.Location.X < GSW * 3 + LRTV * 3 And e.Location.Y < GSH * 0.3 + GSH Then
                            'V Axis
                            Valuex1 = GSW * 2 + LRTV * 3 'left x chan 3
                            Valuex2 = GSW * 3 + LRTV * 3    'right x chan 3
                            XL = e.Location.X - Valuex1 'Location in Rectangle
                            X = 10 ^ ((GSW / 2 + XL) / (GSW / 2) - 1)
                            W = 10 ^ ((GSH + (GSH * 0.3) - e.Location.Y) / (GSH / 3) - 2) * UnitFactor
                            bool = True
                            ToolTipA.SetToolTip(PBGraphs, "V: PPV = " & Format(W, "0.00#") & DisplayT & DisplayG & " @ " & X & "Hz")
                        End If
                        ' Outside all three rectangles the tooltip is cleared, so a value from a
                        ' previous rectangle does not linger.
                        If bool = False Then
                            ToolTipA.SetToolTip(PBGraphs, "")
                        End If
                    End If
                    If Name = "FFT" Then

                    End If
                End If
            End If
        End If
    End Sub
#Region "Zoom Sub"
    Private Function ZOOM_Store()
        ' A selection of zero width would give an empty sample range, and ZOOMArray holds levels
        ' up to 4, so either is ignored.
        If LastX = StartX Or ZAP >= 4 Then
            Exit Function
        End If
        ' The selection is made on the view at level ZAP, so it becomes the next level and any
        ' deeper levels are dropped.
        ZCounter = ZAP + 1
        ZAP = ZCounter
        ZoomBox.Text = "Zoom " & ZAP & " of " & ZCounter
        ZoomBox.Enabled = True
        ScaleBox.Enabled = False
        ZOOMArray(ZCounter, 0) = StartX
        ZOOMArray(ZCounter, 1) = LastX

        ' This maps the pixel selection onto the previous level's data range. For a previous range
        ' of 0..1000, GSW 900 and StartX 90, the new start is 100. Level 0 must already hold the
        ' full range.
        ZOOMArrayData(ZCounter, 0) = ZOOMArrayData(ZCounter - 1, 0) + (StartX / GSW) * (ZOOMArrayData(ZCounter - 1, 1) - ZOOMArrayData(ZCounter - 1, 0))
        ZOOMArrayData(ZCounter, 1) = ZOOMArrayData(ZCounter - 1, 0) + (LastX / GSW) * (ZOOMArrayData(ZCounter - 1, 1) - ZOOMArrayData(ZCounter - 1, 0))

    End Function

    Private Sub PBAnalyze_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PBAnalyze.MouseDown
        StartX = e.X
        ZoomStarted = True
    End Sub

    ''' <summary>
    ''' The span dragged across the graph (0 to GSW, the calibration strip left out) is stored as
    ''' the next zoom level and shown; Zooming makes Zoom_Wave take its samples from it.
    ''' </summary>
    Private Sub PBAnalyze_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PBAnalyze.MouseUp
        If Not ZoomStarted Then Exit Sub
        ZoomStarted = False
        ' PBGraphs_MouseMove sets GSW to the width of a BOM plot.
        GSW = PBAnalyze.Width * 0.9
        Dim X1 As Single = Min(StartX, GSW), X2 As Single = Min(Max(e.X, 0), GSW)
        StartX = Min(X1, X2) : LastX = Max(X1, X2)
        Zooming = True
        Call ZOOM_Store()
        If NSMode = "0B" Then Call Zoom_Bar() Else Call Zoom_Wave()
    End Sub
#End Region
    Private Function Zoom_Wave()
        Dim D, E, i, j, K, L, M, N, X, Z, Samp As Integer, TS As Single
        Dim F, W, Ratio, Tick As Single
        Dim Valuex2, Valuex1, Valuey1, ValueY2, Valuey3, Valuey4, Valuey5, FiltX As Single
        Dim In_EH, In_SH, In_SW, In_IH, In_PH, In_IW, In_JH, In_QH, In_JW, In_KH, In_XH, In_X As Single

        'MAJOR GRAPH DIMENSIONS
        P = GGO()
        GSH = PBAnalyze.Height / (Chan2Show + 1) * 0.90 'HEIGHT OF EACH CHANNEL
        SEH = GSH / 2
        GSW = PBAnalyze.Width * 0.90 'WIDTH OF CHANNEL
        'ZOOMING INITIATION
        If BOMZOOM = False Then
            StartX = 0
            LastX = ZOOMArray(0, 1)
            ' Each stored pixel selection, from level 0 up to the current level ZAP, narrows the
            ' range left by the one before it.
            For Z = 0 To ZAP
                ' TS holds StartX from before this step, because the LastX update needs the width
                ' as it was before StartX moved.
                TS = StartX
                'Zoom Data Settings
                StartX += ZOOMArray(Z, 0) / GSW * (LastX - StartX)
                LastX -= (1 - ZOOMArray(Z, 1) / GSW) * (LastX - TS)
            Next
        End If

        'SAMPLES THIS INCLUDE THE PREBUFFER SAMPLES BC WHOLE TV IS LOADED
        D = StartX / GSW * (NumSAMP + NumPBSamp)
        E = LastX / GSW * (NumSAMP + NumPBSamp)

        'SAMPLES IF ZOOMING
        If Zooming = True Then
            GlobalZoomX1 = D
            GlobalZoomX2 = E
            Zooming = True
        Else
            D = GlobalZoomX1
            E = GlobalZoomX2
        End If

        'LIMITS ON WAVEFORM WIDTH
        If D < 0 Then D = 0 'In Samples
        If E < 0 Then E = 0
        If D > EDD * ESR Then D = EDD * ESR
        If E > EDD * ESR Then E = EDD * ESR

        'DRAW STATIC GRAPH OBJECTS SUCH AS BACKGROUND, PBGRAPHS Waveforms, WAVE LINES
        Draw_Wave_Lines()

        'DRAWS TIME UNITS
        F = D / (NumPBSamp + NumSAMP) 'Percent of SAMPLES AT LEFT FOR START time
        W = Abs(E - D)
        Ratio = (Abs(E - D) + 1) / (NumPBSamp + NumSAMP)
        Tick = W / 5
        For M = 0 To 5
            ' Six ticks are placed at fifths of the width, from 0 to GSW.
            P.DrawLine(New Pen(Color.Black), New Point(Tick / W * M * GSW, GSH * (Chan2Show + 1)), New Point(Tick / W * M * GSW, GSH * (Chan2Show + 1) * 0.98))
            ' The prebuffer duration is subtracted, so samples before the recorded part show
            ' negative times.
            P.DrawString(Format(F * EDD + Tick * M / ESR - NumPBSamp / ESR, "##.00") & "s", New Font("Arial", 10), New SolidBrush(Color.Black), New RectangleF(Tick / W * M * GSW, GSH * (Chan2Show + 1), 40, 15), New StringFormat())
        Next M

        i = 1
        j = GSH * i - SEH
        K = GSH * 3 - SEH
        L = GSH * 4 - SEH
        M = GSH * 5 - SEH
        Valuex1 = GSH * i - SEH
        Valuey3 = GSH * 3 - SEH
        Valuey4 = GSH * 4 - SEH
        Valuey5 = GSH * 5 - SEH

        '----------------GRAPH CALCULATIONS AND PLOT-------------------'
        If CheckBox1.Checked = True Then
            N = 0
            FiltX = 0
            i += 1
            For Samp = D To E
                ' E must be greater than D, or this divides by zero.
                SWP = (Samp - D) * GSW / (E - D)
                ' The trace is centred at 1.5*GSH. A sample of half of 2^GraphBits, with SH = 1,
                ' moves the trace GSH/2 from that centre.
                SHP = GSH * 2 - SEH + WaveL(Samp) / (2 ^ GraphBits) * GSH * SH
                X = j
                j = SHP
                ' Strict > keeps the first sample with the largest magnitude. The 2.5 offset
                ' centres the 5 px peak marker.
                If Abs(WaveL(Samp)) > Abs(In_EH) Then
                    In_EH = Abs(WaveL(Samp))
                    In_SH = SHP - 2.5
                    In_SW = SWP - 2.5
                End If
                'N Helps correct line with first value.
                'X value is from the last rep of the For and without it, lines would not mesh well.
                If N = 0 Or Samp = E Then X = SHP
                P.DrawLine(New Pen(Color.Black), New Point(N, X), New Point(SWP, SHP))
                'Used for next line
                N = SWP
                If FilteredWave = True Then
                    Valuex2 = (Samp - D) * GSW / (E - D)
                    ValueY2 = GSH * i - SEH + WaveLF(Samp) / (2 ^ GraphBits) * GSH * SH
                    Valuey1 = Valuex1
                    Valuex1 = ValueY2
                    ' When FiltX is 0, the start of the filtered trace is drawn from its own point
                    ' instead of carrying over a stale height.
                    If FiltX = 0 Or Samp = EDD * ESR Then Valuey1 = ValueY2
                    P.DrawLine(New Pen(Color.Red), New Point(FiltX, Valuey1), New Point(Valuex2, ValueY2))
                    FiltX = Valuex2
                End If
            Next Samp
            If FilteredWave = True Then Filt_Stats(1)
        End If
        If CheckBox2.Checked = True Then
            N = 0
            FiltX = 0
            i += 1
            For Samp = D To E
                SWP = (Samp - D) * GSW / (E - D)
                SHP = GSH * i - SEH + WaveT(Samp) / (2 ^ GraphBits) * GSH * SH
                X = K
                K = SHP
                If Abs(WaveT(Samp)) > Abs(In_IH) Then
                    In_IH = Abs(WaveT(Samp))
                    In_PH = SHP - 2.5
                    In_IW = SWP - 2.5
                End If
                'N Helps correct line with first value.
                'X value is from the last rep of the For and without it, lines would not mesh well.
                If N = 0 Or Samp = E Then X = SHP
                P.DrawLine(New Pen(Color.Black), New Point(N, X), New Point(SWP, SHP))
                'Used for next line
                N = SWP
                If FilteredWave = True Then
                    Valuex2 = (Samp - D) * GSW / (E - D)
                    ValueY2 = GSH * i - SEH + WaveTF(Samp) / (2 ^ GraphBits) * GSH * SH
                    Valuey1 = Valuex1
                    Valuex1 = ValueY2
                    If FiltX = 0 Or Samp = EDD * ESR Then Valuey1 = ValueY2
                    P.DrawLine(New Pen(Color.Red), New Point(FiltX, Valuey1), New Point(Valuex2, ValueY2))
                    FiltX = Valuex2
                End If
            Next Samp
            If FilteredWave = True Then Filt_Stats(2)
        End If

        ' This is incremented even when V is hidden, so the extra channel keeps its own slot
        ' below.
        N = 0
        FiltX = 0
        i += 1
        If CheckBox3.Checked = True Then
            For Samp = D To E
                SWP = (Samp - D) * GSW / (E - D)
                SHP = GSH * i - SEH + WaveV(Samp) / (2 ^ GraphBits) * GSH * SH
                X = L
                L = SHP
                If Abs(WaveV(Samp)) > Abs(In_JH) Then
                    In_JH = Abs(WaveV(Samp))
                    In_QH = SHP - 2.5
                    In_JW = SWP - 2.5
                End If
                'N Helps correct line with first value.
                'X value is from the last rep of the For and without it, lines would not mesh well.
                If N = 0 Or Samp = E Then X = SHP
                P.DrawLine(New Pen(Color.Black), New Point(N, X), New Point(SWP, SHP))
                'Used for next line
                N = SWP
                If FilteredWave = True Then
                    Valuex2 = (Samp - D) * GSW / (E - D)
                    ValueY2 = GSH * i - SEH + WaveVF(Samp) / (2 ^ GraphBits) * GSH * SH
                    Valuey1 = Valuex1
                    Valuex1 = ValueY2
                    If FiltX = 0 Or Samp = EDD * ESR Then Valuey1 = ValueY2
                    P.DrawLine(New Pen(Color.Red), New Point(FiltX, Valuey1), New Point(Valuex2, ValueY2))
                    FiltX = Valuex2
                End If
            Next Samp
            If FilteredWave = True Then Filt_Stats(3)
        End If
        ' Grafs must be non-empty for Substring(0, 1). This channel uses ASH as its gain and draws
        ' no filtered trace. Chan2Show is 4 when Load shows the air row (CheckBox4.Visible itself
        ' reads False until the form is shown, which the first drawing precedes).
        If CheckBox4.Checked = True And Chan2Show = 4 And Grafs.Substring(0, 1) = "S" Then
            N = 0
            i += 1
            For Samp = D To E
                SWP = (Samp - D) * GSW / (E - D)
                SHP = GSH * i - SEH + WaveA(Samp) / (2 ^ GraphBits) * GSH * ASH
                X = M
                M = SHP
                If Abs(WaveA(Samp)) > Abs(In_KH) Then
                    In_KH = Abs(WaveA(Samp))
                    In_XH = SHP - 2.5
                    In_X = SWP - 2.5
                End If
                'N Helps correct line with first value.
                'X value is from the last rep of the For and without it, lines would not mesh well.
                If N = 0 Or Samp = E Then X = SHP
                P.DrawLine(New Pen(Color.Black), New Point(N, X), New Point(SWP, SHP))
                'Used for next line
                N = SWP
            Next Samp
            If FilteredWave = True Then Filt_Stats(4)
        End If

        ' A start angle of 360 with a sweep of 360 draws a full circle; a channel not drawn has no
        ' peak to mark.
        If In_EH > 0 Then P.DrawPie(New Pen(Color.Red), In_SW, In_SH, 5, 5, 360, 360)
        If In_IH > 0 Then P.DrawPie(New Pen(Color.Red), In_IW, In_PH, 5, 5, 360, 360)
        If In_JH > 0 Then P.DrawPie(New Pen(Color.Red), In_JW, In_QH, 5, 5, 360, 360)
        If In_KH > 0 Then P.DrawPie(New Pen(Color.Red), In_X, In_XH, 5, 5, 360, 360)

        'PBGRAPHS ANALYTICS 
        Call Draw_Cal()
        Call Wave_Stats()

        'Draw Changes
        PBAnalyze.Refresh()
        ' The arrows show whether ZAP can step back or forward.
        ZoomBox.Refresh()
        Cursor.Current = Cursors.Default
    End Function
End Class
