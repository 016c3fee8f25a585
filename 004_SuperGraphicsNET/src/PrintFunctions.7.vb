' Prints four recorded traces (longitudinal, transverse, vertical and air pressure) as stacked
' bands inside one bordered box, with scale captions, peak markers, a dashed time-zero line and a
' labelled time axis. Every coordinate is a fraction of page width PW and height PH. While
' drawing, LandWave resets and then fills the shared peak fields (PKLL/PKL/PKPL and the others,
' plus PKVSS and pkvms). It then passes the right edge of the drawn traces to Print_Cal.
Imports System.Drawing.Drawing2D
Partial Public Class PrintFunctions
#Region "Print Landscape View"
    Private Function LandWave(ByVal g, ByVal PW, ByVal PH)
        ' The graph box spans 3% to 55% of the width and 55% to 95% of the height; each trace gets
        ' a 10%-high band inside it.
        g.Graphics.Drawrectangle(Pens.Black, CInt(PW * 0.03), CInt(PH * 0.55), CInt(PW * 0.55 - PW * 0.03), CInt(PH * 0.95 - PH * 0.55))
        ' Print Calibration
        Dim SS As String
        Dim AS1 As String
        SS = DataConversion.Global_Calculations("SeismicScale", SH, DUConv) & DisplayT & "/s/div"
        AS1 = DataConversion.Global_Calculations("AirScale", ASH, DSConv)
        MSGout = langRM.GetString("EN1218") & ": " & SS
        MS = g.Graphics.MeasureString(MSGout, NineItalicFont)
        g.Graphics.DrawString(MSGout, NineItalicFont, Brushes.Black, PW * 0.1, PH * 0.53)
        MSGout = langRM.GetString("EN1219") & ": " & AS1
        MS = g.Graphics.MeasureString(MSGout, NineItalicFont)
        g.Graphics.DrawString(MSGout, NineItalicFont, Brushes.Black, PW * 0.4, PH * 0.53)

        Dim x As Single, X0 As Single, X1 As Single
        Dim y As Single
        Dim Y0 As Single
        Dim L As Integer
        Dim T As Integer
        Dim V As Integer
        Dim SS1 As Single
        ' X0 is the plotting width, 47% of the page width, across which all samples are spread.
        X0 = PW * 0.5 - PW * 0.03
        Y0 = PH * 0.1
        ' Peaks are cleared so values from an earlier print do not carry over.
        PKLL = 0 : PKTT = 0 : PKVV = 0 : PKAA = 0 : PKVSS = 0

        Dim L0 As Single, T0 As Single, V0 As Single, A0 As Single
        ' The previous-point heights start at PH*0.05, which equals Y0/2, the zero line of each
        ' band, so each trace's first segment starts from its baseline.
        L0 = PH * 0.05 : T0 = PH * 0.05 : V0 = PH * 0.05 : A0 = PH * 0.05
        Dim Sam As Single = 1
        Dim S As Single = EDD * ESR
        For L = 1 To 4
            For SampleNum As Single = Sam To S
                ' X1 is the previous sample's x and is clamped at 0. Example: Sam=1, S=1001,
                ' X0=470 gives 0.47 per sample, so sample 2 draws from 0 to 0.47.
                X1 = (SampleNum - 1 - Sam) * (X0 / (S - Sam))
                If X1 < 0 Then X1 = 0
                x = (SampleNum - Sam) * (X0 / (S - Sam))

                Select Case L
                    Case 1 ' longitudinal 
                        y = WaveL(SampleNum) : SS1 = SH
                        HPVL = Math.Abs(y)
                        ' Samples are scaled by 2^GraphBits and the gain SS1 about the band
                        ' centre. Example: GraphBits=15, y=16384, SS1=1, Y0=100 gives
                        ' 50+0.5*100=100.
                        If Math.Abs(y) > PKLL Then PKLL = Math.Abs(y) : PKL = SampleNum : PKPL = Y0 / 2 + y / 2 ^ (GraphBits) * Y0 * SS1
                        y = Y0 / 2 + y / 2 ^ (GraphBits) * Y0 * SS1
                        g.graphics.DrawLine(BL, CInt(PW * 0.03 + X1), CInt(L0 + PH * 0.55),
                            CInt(PW * 0.03 + x), CInt(y + PH * 0.55)) : L0 = y
                    Case 2 ' transverse
                        y = WaveT(SampleNum) : SS1 = SH
                        HPVT = Math.Abs(y)
                        If Math.Abs(y) > PKTT Then PKTT = Math.Abs(y) : PKT = SampleNum : PKPT = Y0 / 2 + y / 2 ^ (GraphBits) * Y0 * SS1
                        y = Y0 / 2 + y / 2 ^ (GraphBits) * Y0 * SS1
                        g.graphics.DrawLine(BT, CInt(PW * 0.03 + X1), CInt(T0 + PH * 0.65),
                            CInt(PW * 0.03 + x), CInt(y + PH * 0.65)) : T0 = y
                    Case 3 ' vertical
                        y = WaveV(SampleNum) : SS1 = SH
                        HPVV = Math.Abs(y)
                        If Math.Abs(y) > PKVV Then PKVV = Math.Abs(y) : PKV = SampleNum : PKPV = Y0 / 2 + y / 2 ^ (GraphBits) * Y0 * SS1
                        y = Y0 / 2 + y / 2 ^ (GraphBits) * Y0 * SS1
                        g.graphics.DrawLine(BV, CInt(PW * 0.03 + X1), CInt(V0 + PH * 0.75),
                            CInt(PW * 0.03 + x), CInt(y + PH * 0.75)) : V0 = y
                    Case 4 ' air pressure
                        ' The air trace uses the ASH scale instead of SH.
                        y = WaveA(SampleNum) : SS1 = ASH
                        If Math.Abs(y) > PKAA Then PKAA = Math.Abs(y) : PKA = SampleNum : PKPA = Y0 / 2 + y / 2 ^ (GraphBits) * Y0 * SS1
                        y = Y0 / 2 + y / 2 ^ (GraphBits) * Y0 * SS1
                        g.graphics.DrawLine(BA, CInt(PW * 0.03 + X1), CInt(A0 + PH * 0.85),
                            CInt(PW * 0.03 + x), CInt(y + PH * 0.85)) : A0 = y
                End Select
                ' This check runs inside the L loop, so each sample is tested four times; only a
                ' strictly larger three-axis sum moves pkvms.
                If Math.Abs(WaveL(SampleNum)) + Math.Abs(WaveT(SampleNum)) + Math.Abs(WaveV(SampleNum)) > PKVSS Then
                    PKVSS = Math.Abs(WaveL(SampleNum)) + Math.Abs(WaveT(SampleNum)) + Math.Abs(WaveV(SampleNum))
                    pkvms = SampleNum
                End If
            Next SampleNum
        Next L
        ' Each marker is a 5-by-5 circle centred on the peak by the 2.5 offset. Its x uses
        ' NumSAMP+NumPBSamp as the sample count.
        g.graphics.Drawellipse(Pens.Black, CSng(PW * 0.03 + (PKL * X0 / (NumSAMP + NumPBSamp)) - 2.5), PKPL + CSng(PH * 0.55 - 2.5), 5, 5)
        g.graphics.Drawellipse(Pens.Black, CSng(PW * 0.03 + (PKT * X0 / (NumSAMP + NumPBSamp)) - 2.5), PKPT + CSng(PH * 0.65 - 2.5), 5, 5)
        g.graphics.Drawellipse(Pens.Black, CSng(PW * 0.03 + (PKV * X0 / (NumSAMP + NumPBSamp)) - 2.5), PKPV + CSng(PH * 0.75 - 2.5), 5, 5)
        g.graphics.Drawellipse(Pens.Black, CSng(PW * 0.03 + (PKA * X0 / (NumSAMP + NumPBSamp)) - 2.5), PKPA + CSng(PH * 0.85 - 2.5), 5, 5)

        ' TIME = 0
        B1.DashStyle = DashStyle.DashDot
        ' Time zero lies NumPBSamp/ESR seconds into the EDD-second span, mapped onto X0.
        g.graphics.DrawLine(B1, CInt(PW * 0.03 + X0 * (NumPBSamp / ESR) / EDD),
                                       CInt(PH * 0.55),
                                    CInt(PW * 0.03 + X0 * (NumPBSamp / ESR) / EDD),
                                    CInt(PH * 0.95))
        B1.DashStyle = DashStyle.Solid

        ' TIME LABELS
        Dim Tinc As Integer ' x axis line skipping value for 2 sec increments approximately, labels every increment + 0.5
        ' Longer records label fewer whole seconds. Example: EDD=45 fails 70 and 60, passes 40, so
        ' Tinc=3.
        If EDD / 70 >= 1 Then
            Tinc = 5
        ElseIf EDD / 60 >= 1 Then
            Tinc = 4
        ElseIf EDD / 40 >= 1 Then
            Tinc = 3
        ElseIf EDD / 20 >= 1 Then
            Tinc = 2
        Else : Tinc = 1 ' short increments put in a line every .5 screen and label every 1.
        End If

        Dim A As String
        ' A tick is drawn every half second; the .5 ticks are half as tall as the whole-second
        ' ticks.
        For Span As Double = 0 To EDD Step 0.5
            If Microsoft.VisualBasic.Right(Str(Format(Span, "##.#0")), 2) = ".5" Then ' .5 sec point every half screen
                g.graphics.DrawLine(B1, CInt(PW * 0.03 + X0 * (Span + NumPBSamp / ESR) / EDD),
                                      CInt(PH * 0.94),
                                   CInt(PW * 0.03 + X0 * (Span + NumPBSamp / ESR) / EDD),
                                   CInt(PH * 0.95))
            Else
                g.graphics.DrawLine(B1, CInt(PW * 0.03 + X0 * (Span + NumPBSamp / ESR) / EDD),
                                      CInt(PH * 0.93),
                                   CInt(PW * 0.03 + X0 * (Span + NumPBSamp / ESR) / EDD),
                                   CInt(PH * 0.95))
            End If
            ' And binds tighter than Or, so the final test labels the end of the record
            ' regardless. Example with Tinc=2: Span=4 gives 4/2=2 and 4\2=2, so it is labelled;
            ' Span=3 gives 1.5 against 1, so it is not.
            If Microsoft.VisualBasic.Right(Str(Format(Span, "##.0")), 2) <> ".5" And (Span / Tinc = CLng(Span) \ Tinc) And (Span <> EDD - NumPBSamp / ESR - 1) Or (Span + NumPBSamp / ESR = EDD) Then ' not .5 number
                ' Labels under 10 get an extra leading space so one- and two-digit labels sit
                ' alike.
                If Span < 10 Then A = "  " Else A = " "
                ' this code turns off the labels along the x axis when the string would push into the border of the graph space 
                If (EDD >= 8 And Span < 8 And Span <> 0) Or Span >= 8 Or EDD < 8 Then
                    g.graphics.drawstring(A & Format(Span, "#0") & "s", NineFont, Brushes.Black, PW * 0.02 + X0 * (Span + NumPBSamp / ESR) / EDD,
                            PH * 0.95)
                End If
            End If
        Next Span
        ' Align the graph to the time line
        Dim nextjust As Single
        ' x still holds the last sample's position from the air trace, so nextjust is the right
        ' end of the plotted data.
        nextjust = PW * 0.03 + x
        X0 = PW * 0.55 - nextjust
        ' align the calibration to the graph border
        Print_Cal(g, PW, PH, nextjust, X0, PH * 0.45)
        g.graphics.DrawLine(B1, nextjust, CSng(PH * 0.55), nextjust, CSng(PH * 0.95))

        ' No value is produced; the drawing on g is the only result.
        Return Nothing
    End Function

#End Region

End Class
