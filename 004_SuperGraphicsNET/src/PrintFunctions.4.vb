' Plots four stored sample channels (WaveL, WaveT, WaveV, WaveA) as stacked line traces on a page
' graphics object. Each channel gets its own strip, a tenth of the page tall, with x scaled from
' sample index to trace width. While drawing, it records each channel's peak sample and the peak
' of the summed first three magnitudes in shared fields, then circles each channel's peak. Below
' the traces it draws a dotted start line, half-second ticks and second labels. It then gives the
' area to the right of the traces to Print_Cal.
Partial Public Class PrintFunctions
    Private Function PortWave(ByVal g, ByVal PW, ByVal PH)
        Dim TotalChn As Integer = 4
        ' WW is the width of the trace area and WH the height of one channel strip; the strips
        ' start at 0.31, 0.41, 0.51 and 0.61 of page height.
        Dim WW As Single = (PW * 0.83) - Lmargin
        Dim WH As Single = PH * 0.1

        ' TotalChn is fixed at 4, so TotalChn/4 is 1 and each pair of lines falls at strip offset
        ' 0 and offset WH, the strip's top and bottom edges.
        g.graphics.DrawLine(B1, Lmargin, CSng((PH * 0.31) + (WH / 2) + (-1 * WH / 2 * (TotalChn / 4))), CSng(PW * 0.02), CSng((PH * 0.31) + (WH / 2) + (-1 * WH / 2 * (TotalChn / 4)))) 'GRID LINE
        g.graphics.DrawLine(B1, Lmargin, CSng((PH * 0.31) + (WH / 2) + (WH / 2 * (TotalChn / 4))), CSng(PW * 0.02), CSng((PH * 0.31) + (WH / 2) + (WH / 2 * (TotalChn / 4)))) 'GRID LINE

        g.graphics.DrawLine(B1, Lmargin, CSng((PH * 0.41) + (WH / 2) + (-1 * WH / 2 * (TotalChn / 4))), CSng(PW * 0.02), CSng((PH * 0.41) + (WH / 2) + (-1 * WH / 2 * (TotalChn / 4)))) 'GRID LINE
        g.graphics.DrawLine(B1, Lmargin, CSng((PH * 0.41) + (WH / 2) + (WH / 2 * (TotalChn / 4))), CSng(PW * 0.02), CSng((PH * 0.41) + (WH / 2) + (WH / 2 * (TotalChn / 4)))) 'GRID LINE

        g.graphics.DrawLine(B1, Lmargin, CSng((PH * 0.51) + (WH / 2) + (-1 * WH / 2 * (TotalChn / 4))), CSng(PW * 0.02), CSng((PH * 0.51) + (WH / 2) + (-1 * WH / 2 * (TotalChn / 4)))) 'GRID LINE
        g.graphics.DrawLine(B1, Lmargin, CSng((PH * 0.51) + (WH / 2) + (WH / 2 * (TotalChn / 4))), CSng(PW * 0.02), CSng((PH * 0.51) + (WH / 2) + (WH / 2 * (TotalChn / 4)))) 'GRID LINE

        g.graphics.DrawLine(B1, Lmargin, CSng((PH * 0.61) + (WH / 2) + (-1 * WH / 2 * (TotalChn / 4))), CSng(PW * 0.02), CSng((PH * 0.61) + (WH / 2) + (-1 * WH / 2 * (TotalChn / 4)))) 'GRID LINE
        g.graphics.DrawLine(B1, Lmargin, CSng((PH * 0.61) + (WH / 2) + (WH / 2 * (TotalChn / 4))), CSng(PW * 0.02), CSng((PH * 0.61) + (WH / 2) + (WH / 2 * (TotalChn / 4)))) 'GRID LINE

        ' The peaks are reset on each call so they are found afresh; the ellipse drawing after the
        ' loop reads them.
        PKLL = 0 : PKTT = 0 : PKVV = 0 : PKAA = 0 : PKVSS = 0 'Zero peak variables

        ' WH/2 equals PH*0.05, so each channel's first segment starts from the strip's zero line.
        Dim H2 As Single = PH * 0.05, H3 As Single = PH * 0.05, H4 As Single = PH * 0.05, H5 As Single = PH * 0.05 'Set starting point for following waveform
        ' TR2 is the number of samples, EDD*ESR; it must exceed TR1, or the x scale below divides
        ' by zero.
        Dim TR1 As Single = 1, TR2 As Single = CSng(EDD * ESR)
        Dim M2 As Single
        For CH = 1 To 4
            For TM = TR1 To TR2
                ' M1 is the previous sample's x and M2 the current one; at TM=1, M1 is negative
                ' and clamped to 0 and M2 is 0; at TM=2 the segment runs from 0 to one scale step.
                Dim M1 As Single = (TM - 1 - TR1) * (WW / (TR2 - TR1))
                If M1 < 0 Then M1 = 0
                M2 = (TM - TR1) * (WW / (TR2 - TR1))

                ' Each outer pass walks every sample of one channel, so the channels are drawn one
                ' after another.
                Select Case CH
                    Case 1
                        Dim WPL As Single = WaveL(CInt(TM))
                        Dim WAL As Single = SH
                        ' This is overwritten on each sample, so after the loop it holds the last
                        ' sample's magnitude.
                        HPVL = CInt(System.Math.Abs(WPL))
                        ' Strict > keeps the earliest sample when peaks tie; PKL stores the sample
                        ' index and PKPL the y offset within the strip.
                        If System.Math.Abs(WPL) > PKLL Then
                            PKLL = CInt(System.Math.Abs(WPL)) : PKL = CInt(TM) 'Set peak variable
                            PKPL = CInt(WH / 2 + WPL / System.Math.Pow(2, GraphBits) * WH * WAL) 'Set peak variable
                        End If
                        ' With gain 1 and a sample a quarter of 2^GraphBits, Hs = WH/2 + WH/4 =
                        ' 0.75·WH; positive samples plot lower because GDI+ y grows downward.
                        Dim Hs = CSng(WH / 2 + WPL / System.Math.Pow(2, GraphBits) * WH * WAL)
                        ' H2 is updated so the next segment starts where this one ended.
                        g.graphics.DrawLine(BL, CInt(Lmargin + M1), CInt(H2 + PH * 0.31), CInt(Lmargin + M2), CInt(Hs + PH * 0.31)) : H2 = CSng(Hs) 'Graph waveform
                    Case 2
                        Dim WPT As Single = WaveT(CInt(TM))
                        Dim WAT As Single = SH
                        HPVT = CInt(System.Math.Abs(WPT))
                        If System.Math.Abs(WPT) > PKTT Then
                            PKTT = CInt(System.Math.Abs(WPT)) : PKT = CInt(TM) 'Set peak variable
                            PKPT = CInt(WH / 2 + WPT / System.Math.Pow(2, GraphBits) * WH * WAT) 'Set peak variable
                        End If
                        Dim Hs = CSng(WH / 2 + WPT / System.Math.Pow(2, GraphBits) * WH * WAT)
                        g.graphics.DrawLine(BT, CInt(Lmargin + M1), CInt(H3 + PH * 0.41), CInt(Lmargin + M2), CInt(Hs + PH * 0.41)) : H3 = CSng(Hs) 'Graph waveform
                    Case 3
                        Dim WPV As Single = WaveV(CInt(TM))
                        Dim WAV As Single = SH
                        HPVV = CInt(System.Math.Abs(WPV))
                        If System.Math.Abs(WPV) > PKVV Then
                            PKVV = CInt(System.Math.Abs(WPV)) : PKV = CInt(TM) 'Set peak variable
                            PKPV = CInt(WH / 2 + WPV / System.Math.Pow(2, GraphBits) * WH * WAV) 'Set peak variable
                        End If
                        Dim Hs = CSng(WH / 2 + WPV / System.Math.Pow(2, GraphBits) * WH * WAV)
                        g.graphics.DrawLine(BV, CInt(Lmargin + M1), CInt(H4 + PH * 0.51), CInt(Lmargin + M2), CInt(Hs + PH * 0.51)) : H4 = CSng(Hs) 'Graph waveform
                    Case 4
                        Dim WPA As Single = WaveA(CInt(TM))
                        ' The fourth channel is scaled by ASH rather than SH.
                        Dim WAA As Single = ASH
                        If System.Math.Abs(WPA) > PKAA Then
                            PKAA = CInt(System.Math.Abs(WPA)) : PKA = CInt(TM) 'Set peak variable
                            PKPA = CInt(WH / 2 + WPA / System.Math.Pow(2, GraphBits) * WH * WAA) 'Set peak variable
                        End If
                        Dim Hs = CSng(WH / 2 + WPA / System.Math.Pow(2, GraphBits) * WH * WAA)
                        g.graphics.DrawLine(BA, CInt(Lmargin + M1), CInt(H5 + PH * 0.61), CInt(Lmargin + M2), CInt(Hs + PH * 0.61)) : H5 = CSng(Hs) 'Graph waveform
                End Select

                ' This sums the magnitudes of the first three channels at this sample. It sits
                ' inside the channel loop, so it repeats for each CH, but strict > means the
                ' repeats leave pkvms unchanged.
                If System.Math.Abs(WaveL(CInt(TM))) + System.Math.Abs(WaveT(CInt(TM))) + System.Math.Abs(WaveV(CInt(TM))) > PKVSS Then
                    PKVSS = CInt(System.Math.Abs(WaveL(CInt(TM))) + System.Math.Abs(WaveT(CInt(TM))) + System.Math.Abs(WaveV(CInt(TM)))) : pkvms = CInt(TM)
                End If
            Next
        Next

        ' The sample index maps to x with NumSAMP+NumPBSamp as the total count; the -2.5 offsets
        ' and 5-unit size centre the circle on the peak.
        g.graphics.Drawellipse(System.Drawing.Pens.Black, CSng(Lmargin + PKL * WW / (NumSAMP + NumPBSamp) - 2.5), PKPL + CSng((PH * 0.31) - 2.5), 5, 5) 'Draw peak
        g.graphics.Drawellipse(System.Drawing.Pens.Black, CSng(Lmargin + PKT * WW / (NumSAMP + NumPBSamp) - 2.5), PKPT + CSng((PH * 0.41) - 2.5), 5, 5) 'Draw peak
        g.graphics.Drawellipse(System.Drawing.Pens.Black, CSng(Lmargin + PKV * WW / (NumSAMP + NumPBSamp) - 2.5), PKPV + CSng((PH * 0.51) - 2.5), 5, 5) 'Draw peak
        g.graphics.Drawellipse(System.Drawing.Pens.Black, CSng(Lmargin + PKA * WW / (NumSAMP + NumPBSamp) - 2.5), PKPA + CSng((PH * 0.61) - 2.5), 5, 5) 'Draw peak

        ' Each channel letter sits 0.04 of page height below its strip's top.
        g.graphics.drawstring("R", MedBoldFont, Brushes.Black, PW * 0.01, PH * 0.35)
        g.graphics.drawstring("T", MedBoldFont, Brushes.Black, PW * 0.01, PH * 0.45)
        g.graphics.drawstring("V", MedBoldFont, Brushes.Black, PW * 0.01, PH * 0.55)
        g.graphics.drawstring("A", MedBoldFont, Brushes.Black, PW * 0.01, PH * 0.65)

        ' Only the start line is dotted; the pen is reset to solid so the later ticks and the
        ' divider drawn with B1 are solid.
        B1.DashStyle = System.Drawing.Drawing2D.DashStyle.Dot
        ' x is NumPBSamp/ESR seconds as a fraction of EDD; the line spans all four strips, from
        ' 0.31 to 0.71.
        g.graphics.DrawLine(B1, CInt(Lmargin + WW * (NumPBSamp / ESR) / CDbl(EDD)), CInt(PH * 0.31), CInt(Lmargin + WW * (NumPBSamp / ESR) / CDbl(EDD)), CInt(PH * 0.71)) 'Start line
        B1.DashStyle = System.Drawing.Drawing2D.DashStyle.Solid

        ' Alx is the label interval in seconds; for example, EDD 45 fails the 70 and 60 tests and
        ' passes 40, giving 3.
        Dim Alx As Integer
        If EDD / 70 >= 1 Then
            Alx = 5
        ElseIf EDD / 60 >= 1 Then
            Alx = 4
        ElseIf EDD / 40 >= 1 Then
            Alx = 3
        ElseIf EDD / 20 >= 1 Then
            Alx = 2
        Else
            Alx = 1
        End If

        ' Tick x is shifted by NumPBSamp/ESR, so i=0 lines up with the start line; values whose
        ' formatted form ends in ".5" get a short tick from 0.72, and whole seconds a longer one
        ' from 0.71.
        For i As Double = 0 To CDbl(EDD) Step 0.5
            If Microsoft.VisualBasic.Right(Str(Format(i, "##.#0")), 2) = ".5" Then
                g.graphics.DrawLine(B1, CInt(Lmargin + WW * (i + NumPBSamp / ESR) / CDbl(EDD)), CInt(PH * 0.72), CInt(Lmargin + WW * (i + NumPBSamp / ESR) / CDbl(EDD)), CInt(PH * 0.725))
            Else
                g.graphics.DrawLine(B1, CInt(Lmargin + WW * (i + NumPBSamp / ESR) / CDbl(EDD)), CInt(PH * 0.71), CInt(Lmargin + WW * (i + NumPBSamp / ESR) / CDbl(EDD)), CInt(PH * 0.725))
            End If
            ' And binds tighter than Or, so this reads (whole second, multiple of Alx, and not EDD
            ' - NumPBSamp/ESR - 1) Or (final position); with Alx 2, i=4 passes because 4/2 = 4\2,
            ' while i=3 fails because 1.5 ≠ 1.
            If Microsoft.VisualBasic.Right(Str(Format(i, "##.0")), 2) <> ".5" And i / Alx = CLng(i) \ Alx And Not (i = CDbl(EDD) - (NumPBSamp / ESR) - 1) Or i + (NumPBSamp / ESR) = CDbl(EDD) Then
                Dim frontpad As String
                ' Single-digit labels get two leading spaces and the rest get one.
                If i < 10 Then
                    frontpad = "  "
                Else
                    frontpad = " "
                End If
                ' By precedence, the 0 label is skipped only when EDD is at least 8; every other
                ' label that passed the test above is drawn.
                If EDD >= 8 And i < 8 And Not i = 0 Or i >= 8 Or EDD < 8 Then
                    g.graphics.drawstring(frontpad & Format(i, "#0") & "s", NineFont, Brushes.Black, WW * (i + NumPBSamp / ESR) / CDbl(EDD) - Lmargin, PH * 0.725)
                End If 'Remove first and last sample numbers
            End If
        Next
        ' M2 still holds the last sample's x from the loop, so this line spans exactly the traced
        ' width.
        g.graphics.DrawLine(Pens.Black, Lmargin, CSng(PH * 0.725), Lmargin + M2, CSng(PH * 0.725)) 'Bottom grid
        g.graphics.DrawLine(Pens.Black, Lmargin, CSng(PH * 0.74), CSng(Lmargin + PW), CSng(PH * 0.74)) 'Bottom black line

        MS = g.Graphics.MeasureString(langRM.GetString("EN1019"), MedBoldFont)
        ' The title is centred over the trace area, whose midpoint is Lmargin + M2/2, minus half
        ' the measured width.
        g.Graphics.DrawString(langRM.GetString("EN1019"), MedBoldFont, BrM, CSng((Lmargin + M2 / 2) - (MS.Width / 2)), PH * 0.29)

        MS = g.Graphics.MeasureString(langRM.GetString("EN1197"), MedBoldFont)
        ' This title is centred in the band from Lmargin+M2 to PW.
        g.Graphics.DrawString(langRM.GetString("EN1197"), MedBoldFont, BrM, PW - (((PW - M2) - Lmargin) / 2) - (MS.Width / 2), PH * 0.29)

        'CAL
        Dim c6 As Single = Lmargin + M2
        ' WW is reused as the width of the calibration panel to the right of the traces, with c6
        ' as its left edge.
        WW = PW - c6
        WH = PH * 0.1

        Print_Cal(g, PW, PH, c6, WW, PH * 0.21)

        ' This vertical divider separates the traces from the calibration panel, running from 0.28
        ' to 0.725 of page height.
        g.graphics.DrawLine(B1, Lmargin + M2, CSng(PH * 0.28), Lmargin + M2, CSng(PH * 0.725))
    End Function


End Class
