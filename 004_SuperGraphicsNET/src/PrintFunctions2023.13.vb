' Draws the report's plot sections onto Spire.Pdf page canvases, each in a landscape and a
' portrait layout: waveforms, PPV against frequency, FFT spectra, displacement or acceleration,
' bar-mode peaks, and the summary page head. Positions are worked out mostly as fractions of the
' page width PW and height PH that callers pass in. The methods share class and module state: they
' read the wave arrays, zoom window and scales, and they write peak fields such as PKLL, PKL,
' PKPL, PKVSS and pkvms for later use. The landscape and portrait entry points mostly differ in
' the box they pass to Draw_BOM, Draw_DispAccel_Rows and Draw_Bar_Rows. LandWave hands its right
' edge to LandCal, and PortWave calls PortCal and the header grids after drawing its rows.
Imports System.Math
Imports Spire.Pdf
Imports Spire.Pdf.Graphics

Partial Public Class PrintFunctions2023

    ' LandWave is NewPrintFunctions.LandWave (5.8moduleGSPrint.vb) as it stands, less its unused
    ' SG = SurGrid line (no SurGrid exists anywhere). Its LandCal call reaches this class's LandCal.
    Private Function LandWave(ByVal g As PdfPageBase, ByVal PW As Object, ByVal PH As Object) As Object
        ' Frames the waveform box from 0.03 to 0.55 of the width and 0.55 to 0.95 of the height;
        ' Rectangle takes a width and height, hence the differences, and holds whole numbers, so
        ' the edges are rounded.
        g.canvas.Drawrectangle(B1, New Rectangle(PW * 0.03, PH * 0.55, PW * 0.55 - PW * 0.03, PH * 0.95 - PH * 0.55))

        Dim WL(), WT(), WV(), WA() As Double
        Dim WAdispS As String
        Dim TickPad As String
        Dim MaxL, MaxT, MaxV, MaxF, MS3, SH, SG, SGT, SC As Single
        Dim ST, SX, SY, SZ As Single
        Dim ROi As Integer
        Dim MXT, MXL, MXV, MXF, ST0, SX0, SY0, SZ0 As Single
        Dim PENX As Pen = New Pen(Color.Black, 1)
        ' The air-scale caption appears only for graph types starting with "S"; the conversion
        ' factor is 1 when air is shown in mb, otherwise DSConv.
        If Grafs.Substring(0, 1) = "S" Then
            WAdispS = DataConversion.Global_Calculations("AirScale", ASH, IIf(DisplayS = "mb", 1, DSConv)) & DisplayS & "/div"
            MSGout = langRM.GetString("EN1219") & ": " & WAdispS
            MS = NineItalicFont.MeasureString(MSGout)
            g.canvas.DrawString(MSGout, NineItalicFont, PdfBrushes.Black, (PW * 0.4), (PH * 0.53))
        End If
        ' Filtered mode swaps in the filtered R, T and V arrays; the air channel always comes from
        ' WaveA.
        If FilteredWave = True Then
            WL = WaveLF
            WT = WaveTF
            WV = WaveVF

            WA = WaveA

            If ELFPPV >= ETFPPV And ELFPPV >= EVFPPV Then
                MaxL = ELFPPV
            End If

            If ETFPPV >= ELFPPV And ETFPPV >= EVFPPV Then
                MaxT = ETFPPV
            End If
            If EVFPPV >= ELFPPV And EVFPPV >= ETFPPV Then
                MaxV = EVFPPV
            End If
        Else
            WL = WaveL
            WT = WaveT
            WV = WaveV

            WA = WaveA
        End If

        SH = ASH


        SGT = SH
        SC = &H7FFF0000

        SH = 1

        ROi = CInt(SH * 2)


        ' Module1.SH is named in full because the local SH declared above hides the module's field
        ' within this function.
        WAdispS = DataConversion.Global_Calculations("SeismicScale", Module1.SH, IIf(DisplayG = "", 1, DUConv)) & DisplayT & DisplayG & "/div"
        MSGout = langRM.GetString("EN1218") & ": " & WAdispS
        MS = NineItalicFont.MeasureString(MSGout)
        g.canvas.DrawString(MSGout, NineItalicFont, PdfBrushes.Black, (PW * 0.1), (PH * 0.53))
        MaxF = 0
        MS3 = PH * 0.55

        MaxL = 0
        MaxT = 0
        MaxV = 0
        MaxF = 0
        SC = &H7FFF0000

        ' kld is the horizontal span the samples are spread over, and tld is the height of one
        ' channel band, whose zero line sits at tld / 2.
        Dim kld As Single = PW * 0.5 - PW * 0.03
        Dim tld As Single = PH * 0.1
        ' The peak fields are cleared here so that the sample loop below finds this run's peaks
        ' and not those of an earlier page.
        PKLL = 0
        PKTT = 0
        PKVV = 0
        PKAA = 0

        PKVSS = 0

        Dim FUNTY As Single = PH * 0.05
        Dim FUNTX As Single = PH * 0.05
        Dim FUNTV As Single = PH * 0.05
        Dim FUNTA As Single = PH * 0.05

        Dim WAL1 As New List(Of PointF)
        Dim WAL2 As New List(Of PointF)
        Dim WAL3 As New List(Of PointF)
        Dim WAL4 As New List(Of PointF)

        Dim gpp As PdfPath = New PdfPath
        Dim gpt As PdfPath = New PdfPath
        Dim gpv As PdfPath = New PdfPath
        Dim gpa As PdfPath = New PdfPath

        Dim MWTEMP As Single
        Dim MWTempX1 As Single
        Dim MWTempX2 As Single

        gpp.FillMode = PdfFillMode.Winding
        gpt.FillMode = PdfFillMode.Winding
        gpv.FillMode = PdfFillMode.Winding
        gpa.FillMode = PdfFillMode.Winding


        ' Unzoomed, the plotted window runs over every sample from 1 to EDD * ESR; zoomed, it runs
        ' over the GlobalZoomX1 to GlobalZoomX2 window.
        If Zooming = False Then
            MWTempX1 = 1
            MWTempX2 = EDD * ESR
        Else
            MWTempX1 = GlobalZoomX1
            MWTempX2 = GlobalZoomX2
        End If

        ' Value is set to 0 before Maximum changes; Maximum is four times the window end because
        ' each of the four channel passes increments once per sample.
        Form1.ProgressBar1.Value = Form1.ProgressBar1.Maximum / 2
        Form1.ProgressBar1.Value = 0
        Form1.ProgressBar1.Maximum = MWTempX2 * 4


        Dim rot, spot, gountn, gountnt, hptemp, hptemp2, hptemva As Single
        Dim GRL, GRT, GRV, GRA, GRW As Single
        Dim PtX, PtY As Single
        Dim ia, i, startp As Single


        ' Each pass draws one band (R, T, V, then A), with bands 0.1 of the height apart; WAL1
        ' restarts with a point on the band's left edge at mid-height, so the first segment rises
        ' from the zero line.
        For stemp As Integer = 1 To 4
            gpp.StartFigure()
            gpt.StartFigure()
            gpv.StartFigure()
            gpa.StartFigure()
            WAL1.Clear()
            ' Band midline example: for stemp = 2 the y is 0.05 PH + 0.65 PH = 0.70 PH, the middle
            ' of the T band.
            WAL1.Add(New PointF(Math.Round(PW * 0.03, 1), Math.Round(tld / 2 + (PH * (0.55 + 0.1 * (stemp - 1))), 1)))
            For ia = MWTempX1 To MWTempX2
                Form1.ProgressBar1.Increment(1)

                ' gountn is the x offset of the previous sample and gountnt that of the current
                ' one, clamped at 0 for the first. For instance, with a window of 1 to 1001 and
                ' kld = 400, sample 501 lands 200 points in.
                gountn = ((CSng(ia) - 1 - MWTempX1) * (kld / (MWTempX2 - MWTempX1)))
                If gountn < 0 Then gountn = 0
                gountnt = ((CSng(ia) - MWTempX1) * (kld / (MWTempX2 - MWTempX1)))

                Select Case stemp - 1
                    Case 0
                        rot = WL(ia)

                        i = Module1.SH
                        HPVL = rot
                        SGT = i
                        ' A sample of 2^GraphBits / 2 with SGT = 1 moves the trace tld / 2 from
                        ' the midline, onto the band's edge; positive samples move it down the
                        ' page.
                        GRL = tld / 2 + (rot / (2 ^ GraphBits)) * tld * SGT
                        ' Peaks only count after the NumPBSamp pre-trigger samples, and strict >
                        ' keeps the earlier sample on a tie; PKPL is the y within the band, so the
                        ' marker can be placed later.
                        If Math.Abs(rot) > PKLL And ia > NumPBSamp Then
                            PKLL = Math.Abs(rot)
                            PKL = ia
                            PKPL = tld / 2 + (rot / (2 ^ GraphBits)) * tld * SGT
                        End If
                        MWTEMP = Math.Round((PW) * 0.03 + gountn, 1)
                        GRW = Math.Round(PH * 0.05 + PH * 0.55, 1)
                        PtX = Math.Round((PW) * 0.03 + gountnt, 1)
                        PtY = Math.Round(GRL + PH * 0.55, 1)
                        WAL1.Add(New PointF(PtX, PtY))
                        ' ia - (MWTempX1 - 1) is the number of points added since the start point.
                        ' So this joins the point just added to the one before it, e.g. indices 0
                        ' and 1 on the first sample of the window.
                        gpp.AddLine(WAL1(ia - (MWTempX1 - 1) - 1), WAL1(ia - (MWTempX1 - 1)))
                        FUNTY = GRL
                    Case 1
                        rot = WT(ia)

                        i = Module1.SH
                        HPVT = rot
                        SGT = i
                        GRT = tld / 2 + (rot / (2 ^ GraphBits)) * tld * SGT
                        If Math.Abs(rot) > PKTT And ia > NumPBSamp Then
                            PKTT = Math.Abs(rot)
                            PKT = ia
                            PKPT = tld / 2 + (rot / (2 ^ GraphBits)) * tld * SGT
                        End If
                        MWTEMP = 0
                        MWTEMP = Math.Round((PW) * 0.03 + gountn, 1)
                        GRW = Math.Round(PH * 0.15 + PH * 0.5, 1)
                        PtX = Math.Round((PW) * 0.03 + gountnt, 1)
                        PtY = Math.Round(GRT + PH * 0.65, 1)
                        WAL1.Add(New PointF(PtX, PtY))
                        gpt.AddLine(WAL1(ia - (MWTempX1 - 1) - 1), WAL1(ia - (MWTempX1 - 1)))
                        FUNTX = GRT
                    Case 2
                        rot = WV(ia)

                        i = Module1.SH
                        HPVV = rot
                        SGT = i
                        GRV = tld / 2 + (rot / (2 ^ GraphBits)) * tld * SGT
                        If Math.Abs(rot) > PKVV And ia > NumPBSamp Then
                            PKVV = Math.Abs(rot)
                            PKV = ia
                            PKPV = tld / 2 + (rot / (2 ^ GraphBits)) * tld * SGT
                        End If
                        MWTEMP = 0
                        MWTEMP = Math.Round((PW) * 0.03 + gountn, 1)
                        GRW = Math.Round(PH * 0.25 + PH * 0.45, 1)
                        PtX = Math.Round((PW) * 0.03 + gountnt, 1)
                        PtY = Math.Round(GRV + PH * 0.75, 1)
                        WAL1.Add(New PointF(PtX, PtY))
                        gpv.AddLine(WAL1(ia - (MWTempX1 - 1) - 1), WAL1(ia - (MWTempX1 - 1)))
                        FUNTV = GRV
                    Case 3
                        ' The A band is drawn only for "S" graph types and is scaled by ASH
                        ' instead of Module1.SH.
                        If Grafs.Substring(0, 1) = "S" Then
                            rot = WA(ia)
                            SGT = ASH

                            GRW = Math.Round(PH * 0.35 + PH * 0.35, 1)

                            i = ASH

                            GRA = tld / 2 + (rot / (2 ^ GraphBits)) * tld * SGT
                            If Math.Abs(rot) > PKAA And ia > NumPBSamp Then
                                PKAA = Math.Abs(rot)
                                PKA = ia
                                PKPA = tld / 2 + (rot / (2 ^ GraphBits)) * tld * SGT
                            End If
                            MWTEMP = Math.Round((PW) * 0.03 + gountn, 1)

                            PtX = Math.Round((PW) * 0.03 + gountnt, 1)

                            PtY = Math.Round(GRA + PH * 0.85, 1)
                            WAL1.Add(New PointF(PtX, PtY))
                            gpa.AddLine(WAL1(ia - (MWTempX1 - 1) - 1), WAL1(ia - (MWTempX1 - 1)))
                            FUNTA = GRA
                        End If
                End Select


                ' PKVSS keeps the largest sum of squares across R, T and V, with pkvms as its
                ' sample. The 1 ^ 2 term adds 1 to every sum, and repeating the check in all four
                ' passes finds no new maximum.
                If (1 ^ 2 + (WL(ia) ^ 2)) + (WT(ia) ^ 2) + (WV(ia) ^ 2) > PKVSS Then
                    PKVSS = (1 ^ 2 + (WL(ia) ^ 2)) + (WT(ia) ^ 2) + (WV(ia) ^ 2)
                    pkvms = ia
                End If

            Next

        Next
        ' Each channel path is stroked with its own pen; for graph types without an "S" the air
        ' path holds no segments.
        g.Canvas.DrawPath(BL, gpp)
        g.Canvas.DrawPath(BT, gpt)
        g.Canvas.DrawPath(BV, gpv)
        g.Canvas.DrawPath(BA, gpa)
        gpp.CloseAllFigures()
        gpt.CloseAllFigures()
        gpv.CloseAllFigures()
        gpa.CloseAllFigures()

        ' Each peak gets a 5-point circle; the -2.5 centres it on the peak's y, and the sample
        ' index is spread over kld by NumSAMP + NumPBSamp.
        If Zooming = False Then
            g.canvas.Drawpie(B1, tld / 2 + (PKL * kld / (NumSAMP + NumPBSamp)) + (PW * 0.03), PKPL + (PH * 0.55) - 2.5, 5, 5, 0, 360)
            g.canvas.Drawpie(B1, tld / 2 + (PKT * kld / (NumSAMP + NumPBSamp)) + (PW * 0.03), PKPT + (PH * 0.65) - 2.5, 5, 5, 0, 360)
            g.canvas.Drawpie(B1, tld / 2 + (PKV * kld / (NumSAMP + NumPBSamp)) + (PW * 0.03), PKPV + (PH * 0.75) - 2.5, 5, 5, 0, 360)
            If Grafs.Substring(0, 1) = "S" Then
                g.canvas.Drawpie(B1, tld / 2 + (PKA * kld / (NumSAMP + NumPBSamp)) + (PW * 0.03), PKPA + (PH * 0.85) - 2.5, 5, 5, 0, 360)
            End If
        Else
            ' Zoomed, the peak's sample index is first shifted by GlobalZoomX1 and then spread
            ' over the window length plus one.
            g.canvas.Drawpie(B1, tld / 2 + ((PKL - GlobalZoomX1) * kld / (GlobalZoomX2 - GlobalZoomX1 + 1)) + (PW * 0.03), PKPL + (PH * 0.55) - 2.5, 5, 5, 0, 360)
            g.canvas.Drawpie(B1, tld / 2 + ((PKT - GlobalZoomX1) * kld / (GlobalZoomX2 - GlobalZoomX1 + 1)) + (PW * 0.03), PKPT + (PH * 0.65) - 2.5, 5, 5, 0, 360)
            g.canvas.Drawpie(B1, tld / 2 + ((PKV - GlobalZoomX1) * kld / (GlobalZoomX2 - GlobalZoomX1 + 1)) + (PW * 0.03), PKPV + (PH * 0.75) - 2.5, 5, 5, 0, 360)
            If Grafs.Substring(0, 1) = "S" Then
                g.canvas.Drawpie(B1, tld / 2 + ((PKA - GlobalZoomX1) * kld / (GlobalZoomX2 - GlobalZoomX1 + 1)) + (PW * 0.03), PKPA + (PH * 0.85) - 2.5, 5, 5, 0, 360)
            End If
        End If

        If Zooming = False Then
            ' The dashed line falls at NumPBSamp / ESR seconds, the trigger, at kld / EDD points
            ' per second; B1 is reset to solid because the same pen draws everything after.
            B1.DashStyle = PdfDashStyle.Dash
            g.canvas.DrawLine(B1, tld / 2 + (EDD * NumPBSamp / ESR * kld / EDD) + (PW * 0.03), PH * 0.55, tld / 2 + (EDD * NumPBSamp / ESR * kld / EDD) + (PW * 0.03), PH * 0.95)
            B1.DashStyle = PdfDashStyle.Solid

            Dim tint As Int32
            ' Label spacing in seconds grows with record length: 70 s or more labels every 5 s, 60
            ' every 4, 40 every 3, 20 every 2, and anything shorter every second; e.g. EDD = 45
            ' gives 3.
            If EDD / 70 >= 1 Then
                tint = 5
            ElseIf EDD / 60 >= 1 Then
                tint = 4
            ElseIf EDD / 40 >= 1 Then
                tint = 3
            ElseIf EDD / 20 >= 1 Then
                tint = 2
            Else
                tint = 1
            End If

            Dim ti As Double
            ' A tick is drawn every half second; the formatted text ending in ".5" marks half
            ' seconds, which get the shorter tick from 0.94 to 0.95 of the height.
            For ti = 0 To EDD Step 0.5
                If Right$(Str(Format(ti, "##.#0")), 2) = ".5" Then
                    g.canvas.DrawLine(B1, tld / 2 + (EDD * (ti + NumPBSamp / ESR) * kld / EDD) + (PW * 0.03), PH * 0.94, tld / 2 + (EDD * (ti + NumPBSamp / ESR) * kld / EDD) + (PW * 0.03), PH * 0.95)
                Else
                    g.canvas.DrawLine(B1, tld / 2 + (EDD * (ti + NumPBSamp / ESR) * kld / EDD) + (PW * 0.03), PH * 0.93, tld / 2 + (EDD * (ti + NumPBSamp / ESR) * kld / EDD) + (PW * 0.03), PH * 0.95)
                End If
                ' And binds tighter than Or here. A whole second is labelled when it is a multiple
                ' of tint, e.g. with tint 3, 6 / 3 equals 6 \ 3 but 7 / 3 does not; the record's
                ' final second is labelled whatever the spacing.
                If Right$(Str(Format(ti, "##.0")), 2) <> ".5" And ti / tint = ti \ tint And Not ti = EDD - NumPBSamp / ESR - 1 Or ti + NumPBSamp / ESR = EDD Then
                    If ti < 10 Then
                        TickPad = "  "
                    Else
                        TickPad = " "
                    End If
                    ' From 8 seconds up, the 0 s label is left off; records shorter than 8 s label
                    ' every chosen tick, including 0.
                    If ((EDD >= 8 And ti < 8 And ti <> 0) Or ti >= 8) Or EDD < 8 Then
                        g.canvas.drawstring(TickPad & Format$(ti, "#0") & "s", NineFont, PdfBrushes.Black, (PW * 0.02) + (tld / 2 + (EDD * (ti + NumPBSamp / ESR) * kld / EDD)), PH * 0.95)
                    End If
                End If
            Next ti
        Else
            ' Zoomed, ticks stay at whole-second positions, but each label gives the time within
            ' the window. With 1000 samples, EDD = 10 and a window of 500 to 599, temp1 = 0.5 and
            ' temp3 = 0.1, so tick 5 reads 5.5 s less NumPBSamp / ESR.
            For ti As Decimal = EDD To 0 Step -1
                g.canvas.DrawLine(B1, tld / 2 + (EDD * (ti + NumPBSamp / ESR) * kld / EDD) + (PW * 0.03), PH * 0.93, tld / 2 + (EDD * (ti + NumPBSamp / ESR) * kld / EDD) + (PW * 0.03), PH * 0.95)
                Dim temp1 As Single = (GlobalZoomX1) / (NumPBSamp + NumSAMP)
                Dim temp2 As Single = Math.Abs(GlobalZoomX2 - GlobalZoomX1)
                Dim temp3 As Single = (Math.Abs(GlobalZoomX2 - GlobalZoomX1) + 1) / (NumPBSamp + NumSAMP)
                If ti < 10 Then
                    TickPad = "  "
                Else
                    TickPad = " "
                End If
                If ((EDD >= 8 And ti < 8 And ti <> 0) Or ti >= 8) Or EDD < 8 Then
                    g.canvas.DrawString(TickPad & Format$((temp1 * (EDD)) + (temp3 * (EDD) * ti / (EDD)) - NumPBSamp / ESR, "##.00") & "s", TenFont, Spire.Pdf.Graphics.PdfBrushes.Black, (PW * 0.03) + (tld / 2 + (EDD * (ti + NumPBSamp / ESR) * kld / EDD)), PH * 0.95)
                End If
            Next ti
        End If
        ' The channel letters sit at the left edge, 0.04 of the height below each band's top.
        g.canvas.DrawString("R", NineBoldFont, BrL, PW * 0.02, PH * 0.59)
        g.canvas.DrawString("T", NineBoldFont, BrL, PW * 0.02, PH * 0.69)
        g.canvas.DrawString("V", NineBoldFont, BrL, PW * 0.02, PH * 0.79)
        g.canvas.DrawString("A", NineBoldFont, BrL, PW * 0.02, PH * 0.89)

        Dim MxPS As Single
        ' After the loop, gountnt still holds the last sample's offset, so MxPS is the right end
        ' of the traces; the width left up to 0.55 of the page goes to LandCal with a height of
        ' 0.45 PH.
        MxPS = PW * 0.03 + gountnt
        g.Canvas.DrawLine(B1, MxPS, PH * 0.55, MxPS, PH * 0.95)
        kld = PW * 0.55 - MxPS
        LandCal(g, PW, PH, MxPS, kld, PH * 0.45)
    End Function

    ''' <summary>
    ''' Portrait waveform rows laid out as PortFilter lays its filtered ones: R, T and V, and A when
    ''' Grafs starts with "S", each 0.08 of the height tall and 0.12 apart from 0.28 down, under
    ''' the event header and statistics grids. The calibration pulses go to the right (PortCal).
    ''' </summary>
    Private Function PortWave(ByVal g, ByVal PW, ByVal PH)
        ' UpperMarginY, 0.08 of the width, serves as the left x of every row grid and trace.
        Dim UpperMarginY As Single = PW * 0.08
        Dim Grid_Width As Single = PW * 0.6
        Dim Grid_Height As Single = PH * 0.08
        ' CL1 is the height step between grid lines (8 steps make the 0.08 row), CL2 is the row
        ' pitch, and CL3 is the top of the first row.
        Dim CL1 As Single = 0.01
        Dim CL2 As Single = 0.12
        Dim CL3 As Single = 0.28
        ' Only "S" graph types get the fourth, air row.
        Dim Rows As Integer = IIf(Grafs.Substring(0, 1) = "S", 4, 3)
        Dim Waves()() As Double
        If FilteredWave Then
            Waves = {WaveLF, WaveTF, WaveVF, WaveA}
        Else
            Waves = {WaveL, WaveT, WaveV, WaveA}
        End If
        ' The pen, brush and name arrays are indexed by row, so row 3 (air) takes BM and blue.
        Dim ChanPen() As PdfPen = {BL, BT, BV, BM}
        Dim ChanBrush() As PdfBrush = {PdfBrushes.Orange, PdfBrushes.Green, PdfBrushes.Red, PdfBrushes.Blue}
        Dim ChanName() As String = {langRM.GetString("EN1192"), langRM.GetString("EN1193"), langRM.GetString("EN1194"), "Microphone"}
        ' Val takes the leading number of the scale text; row lines run from +scale at the top to
        ' -scale at the bottom in quarters.
        Dim TV As Single = Val(DataConversion.Global_Calculations("SeismicScale", SH, IIf(DisplayG = "", 1, DUConv)))
        ' TV2 labels the air row; its factor is 1 when air is shown in mb.
        Dim TV2 As Single = Val(DataConversion.Global_Calculations("AirScale", ASH, IIf(DisplayS = "mb", 1, DSConv)))

        Dim Zs, Zf As Single
        If Zooming = False Then
            Zs = 1.0
            Zf = Convert.ToSingle(EDD * ESR)
        Else
            Zs = GlobalZoomX1
            Zf = GlobalZoomX2
        End If
        Form1.ProgressBar1.Value = 0
        ' Each row increments the bar once per sample, so Zf * Rows is never passed, even when
        ' zoomed.
        Form1.ProgressBar1.Maximum = Zf * Rows

        PKLL = 0
        PKTT = 0
        PKVV = 0
        PKAA = 0
        PKVSS = 0
        Dim TempString As String
        For r As Integer = 0 To Rows - 1
            ' Example: row 2 starts at 0.28 + 0.24 = 0.52 of the height.
            Dim RowTop As Single = PH * (CL3 + CL2 * r)
            MS = Bold2023_6.MeasureString(ChanName(r))
            ' The channel name is centred in the leftmost 0.06 of the width, just above its row.
            g.Canvas.DrawString(ChanName(r), Bold2023_6, ChanBrush(r), (PW * 0.06) / 2 - MS.Width / 2, RowTop - PH * 0.015)
            g.Canvas.DrawLine(BA, UpperMarginY, RowTop, UpperMarginY, RowTop + Grid_Height)
            ' Nine lines per row: j = 0 is +scale, j = 4 is zero and j = 8 is -scale, the last
            ' drawn with the heavier pen. RSet and subtracting the text width right-align each
            ' label at 0.075 of the width.
            For j As Integer = 0 To 8
                g.Canvas.DrawLine(If(j < 8, BG, BA), UpperMarginY, RowTop + PH * CL1 * j, UpperMarginY + Grid_Width, RowTop + PH * CL1 * j)
                g.Canvas.DrawLine(BA, PW * 0.075, RowTop + PH * CL1 * j, UpperMarginY, RowTop + PH * CL1 * j)
                TempString = RSet(Format(IIf(r < 3, TV, TV2) * (4 - j) / 4, "0.###;;\0"), 6)
                MS = Bold2023_5.MeasureString(TempString)
                g.Canvas.DrawString(TempString, Bold2023_5, PdfBrushes.Black, PW * 0.075 - MS.Width, RowTop + PH * CL1 * j - MS.Height / 2)
            Next

            ' Same scaling as PortFilter: a full-scale sample (2^GraphBits) moves the trace by
            ' Grid_Height times the channel's scale; the air row uses ASH.
            Dim TFactor As Single = IIf(r < 3, SH, ASH)
            Dim WavePath As New PdfPath
            ' The first segment starts on the row's midline at the left edge, so the trace rises
            ' from zero.
            Dim LastPt As New PointF(UpperMarginY, RowTop + Grid_Height / 2)
            Dim Peak As Single = 0
            Dim PeakAt As Integer = 0
            Dim PeakY As Single = 0
            For x As Integer = Zs To Zf
                Form1.ProgressBar1.Increment(1)
                Dim Ly As Single = Waves(r)(x)
                ' Zs maps to the left edge and Zf to the right. For example, with Zs = 1, Zf =
                ' 2001 and a 400-point grid, sample 1001 lands 200 points in.
                Dim Pt As New PointF(UpperMarginY + (x - Zs) * (Grid_Width / (Zf - Zs)), RowTop + (Grid_Height / 2) + ((Ly / 2 ^ GraphBits) * Grid_Height * TFactor))
                WavePath.AddLine(LastPt, Pt)
                LastPt = Pt
                ' Peaks count only after the pre-trigger samples; ties keep the earlier sample.
                If Math.Abs(Ly) > Peak And x > NumPBSamp Then
                    Peak = Math.Abs(Ly)
                    PeakAt = x
                    ' PeakY is kept relative to RowTop, the form the shared PKP fields store.
                    PeakY = Pt.Y - RowTop
                End If
                ' The vector sum is checked on the first row only and always uses the unfiltered
                ' arrays, whether or not FilteredWave is set.
                If r = 0 AndAlso ((WaveL(x) ^ 2) + (WaveT(x) ^ 2) + (WaveV(x) ^ 2)) > PKVSS Then
                    PKVSS = ((WaveL(x) ^ 2) + (WaveT(x) ^ 2) + (WaveV(x) ^ 2))
                    pkvms = x
                End If
            Next
            g.Canvas.DrawPath(ChanPen(r), WavePath)
            ' If no sample after NumPBSamp is above zero, PeakAt and PeakY stay 0 and the marker
            ' is drawn at sample 0's x on the row top.
            g.Canvas.DrawPie(B1, UpperMarginY + (PeakAt - Zs) * (Grid_Width / (Zf - Zs)) - 2.5, RowTop + PeakY - 2.5, 5, 5, 0, 360)
            ' Row peaks go into the same shared fields LandWave fills, as absolute value, sample
            ' index and y within the row.
            Select Case r
                Case 0
                    PKLL = Peak : PKL = PeakAt : PKPL = PeakY
                Case 1
                    PKTT = Peak : PKT = PeakAt : PKPT = PeakY
                Case 2
                    PKVV = Peak : PKV = PeakAt : PKPV = PeakY
                Case 3
                    PKAA = Peak : PKA = PeakAt : PKPA = PeakY
            End Select
        Next

        ' Time ticks below each row; unzoomed, "0s" marks the trigger.
        For h As Integer = 0 To 10
            Dim TickX As Single = UpperMarginY + h * Grid_Width / 10
            ' Each tick's time is its sample number less the pre-trigger samples, over ESR. For
            ' example, with Zs = 1, Zf = 2001, NumPBSamp = 250, ESR = 1000 and h = 5, (1 + 1000 -
            ' 250) / 1000 prints "0.75s".
            Dim Secs As Single = (Zs + h * (Zf - Zs) / 10 - NumPBSamp) / ESR
            TempString = Format(Secs, "#0.00;-#0.00;\0") + "s"
            MS = Bold2023_5.MeasureString(TempString)
            For r As Integer = 0 To Rows - 1
                Dim RowBottom As Single = PH * (CL3 + CL2 * r) + Grid_Height
                ' The h = 0 line is the row's left edge, drawn with the heavier pen.
                g.Canvas.DrawLine(If(h = 0, BA, BG), TickX, RowBottom - Grid_Height, TickX, RowBottom)
                g.Canvas.DrawLine(BL2023Pen_B, TickX, RowBottom, TickX, RowBottom + PH * 0.01)
                g.Canvas.DrawString(TempString, Bold2023_5, PdfBrushes.Black, TickX - MS.Width / 2, RowBottom + PH * 0.01)
            Next
        Next
        If Zooming Then
            MSGout = "ZOOM PLOT"
            MS = Bold2023_10.MeasureString(MSGout)
            g.Canvas.DrawString(MSGout, Bold2023_10, PdfBrushes.Red, PW * 0.99 - MS.Width, PH * 0.24)
        End If

        ' The calibration pulses and both header grids are drawn after the rows.
        PortCal(g, PW, PH)
        AddTopHeaderGrid(g, PW, PH)
        AddBottomHeaderGrid(g, PW, PH, PW * 0.8)
    End Function

    ''' <summary>
    ''' The PPV-versus-frequency plot on the landscape page, top right, where
    ''' BOM_DrawStandard_Print draws its landscape standards.
    ''' </summary>
    Private Function LandBOM(ByVal g, ByVal PW, ByVal PH)
        ' The landscape plot box runs from 0.77 to 0.995 of the width and 0.1 to 0.33 of the
        ' height.
        Draw_BOM(g, PW, PH, True, PW * 0.77, PH * 0.1, PW * 0.225, PH * 0.23)
    End Function

    ''' <summary>The PPV-versus-frequency plot at the foot of the portrait page.</summary>
    Private Function PortBOM(ByVal g, ByVal PW, ByVal PH)
        ' The portrait box is 0.4 of the width wide and centred, so it starts at 0.3 of the width.
        Draw_BOM(g, PW, PH, False, PW / 2 - PW * 0.2, PH * 0.78, PW * 0.4, PH * 0.2)
    End Function

    ''' <summary>
    ''' Plots each channel's 60 largest half-cycles (GetAllPeaks, Get60Peaks) as PPV against
    ''' frequency on the log scales BOM_DrawStandard_Print uses: 1 to 100 Hz across the box (t, y,
    ''' x wide, aX high), 0.01 to 10 in/s up it. A half-cycle of n samples is ESR / (2n) Hz. Points
    ''' over a ~Default~ standard (CHECK_PLOT_OVER) are drawn with the heavy pen.
    ''' </summary>
    Private Sub Draw_BOM(ByVal g As Object, ByVal PW As Object, ByVal PH As Object, ByVal LandOrPort As Object, ByVal t As Single, ByVal y As Single, ByVal x As Single, ByVal aX As Single)
        Dim TempString As String
        g.Canvas.DrawRectangle(B1, t, y, x, aX)
        ' There are two decades of x, each x / 2 wide: a frequency f lies at t + x / 2 * Log10(f),
        ' so 20 Hz is at 0.65 x. Decade lines (m = 1) use the heavier pen.
        For d As Integer = 0 To 1
            For m As Integer = 1 To 9
                Dim LX As Single = t + x / 2 * Log10(m * 10 ^ d)
                g.Canvas.DrawLine(If(m = 1, BA, BG), LX, y, LX, y + aX)
            Next
        Next
        ' Each decade of y is aX / 3 high, measured up from the bottom: 0.01 lies at y + aX and 1
        ' at y + aX / 3; 10 is the box's top edge.
        For d As Integer = -2 To 0
            For m As Integer = 1 To 9
                Dim LY As Single = y + (aX - aX / 3 * (Log10(m * 10 ^ d) + 2))
                g.Canvas.DrawLine(If(m = 1, BA, BG), t, LY, t + x, LY)
            Next
        Next
        For d As Integer = 0 To 2
            TempString = CStr(10 ^ d) & IIf(d = 2, " Hz", "")
            MS = Bold2023_5.MeasureString(TempString)
            ' Shifting by MS.Width * d / 2 starts "1" at the left edge, centres "10", and ends
            ' "100 Hz" at the right edge.
            g.Canvas.DrawString(TempString, Bold2023_5, PdfBrushes.Black, t + x / 2 * d - MS.Width * d / 2, y + aX + 1)
        Next
        ' The axis is in in/s, as the standards are; labels show it in the display unit.
        For d As Integer = -2 To 1
            TempString = Format(10 ^ d * DUConv, "0.##")
            MS = Bold2023_5.MeasureString(TempString)
            g.Canvas.DrawString(TempString, Bold2023_5, PdfBrushes.Black, t - MS.Width - 1, y + (aX - aX / 3 * (d + 2)) - MS.Height / 2)
        Next
        MSGout = "PPV (" & DisplayT & "/s) vs Frequency"
        MS = Bold2023_6.MeasureString(MSGout)
        g.Canvas.DrawString(MSGout, Bold2023_6, PdfBrushes.Black, t + x / 2 - MS.Width / 2, y - MS.Height - 1)

        ' The standards are drawn before the points, so the points sit on top; the standard's name
        ' goes in the top left corner.
        BOM_DrawStandard_Print(g, PW, PH, LandOrPort)
        If BOMNameOut <> "" Then g.Canvas.DrawString(BOMNameOut, Lite2023_4, PdfBrushes.Black, t + 2, y + 2)

        Dim ChanPen() As PdfPen = {BL, BT, BV}
        Dim Over As Boolean = False
        For c As Integer = 0 To 2
            Dim BOMCount As Integer
            ' Each pass flags just one channel, so each channel's peaks are gathered and cut down
            ' on their own.
            GetAllPeaks(c = 0, c = 1, c = 2, False, BOMCount)
            Get60Peaks(BOMCount)
            For n As Integer = 1 To BOMCount
                If BOMPeaks(1, n) > 0 Then
                    ' The half-cycle amplitude is taken over half of full scale (2^GraphBits / 2)
                    ' and then scaled by ESST / SAMP / 100.
                    Dim ppv As Single = BOMPeaks(0, n) / (2 ^ GraphBits / 2) * ESST / SAMP / 100
                    ' Example frequency: at ESR = 1024, a half-cycle of 16 samples gives 1024 / 32
                    ' = 32 Hz.
                    Dim hz As Single = ESR / (2 * BOMPeaks(1, n))
                    ' Points outside 1 to 100 Hz or 0.01 to 10 are skipped rather than clipped to
                    ' the box edge.
                    If hz >= 1 And hz <= 100 And ppv >= 0.01 And ppv <= 10 Then
                        Dim PointOver As Boolean = CHECK_PLOT_OVER(ppv, hz)
                        Over = Over Or PointOver
                        ' Points CHECK_PLOT_OVER flags are drawn with B3, the rest with their
                        ' channel pen, as 3-point circles centred by the -1.5.
                        g.Canvas.DrawPie(If(PointOver, B3, ChanPen(c)), t + x / 2 * Log10(hz) - 1.5, y + (aX - aX / 3 * (Log10(ppv) + 2)) - 1.5, 3, 3, 0, 360)
                    End If
                End If
            Next
        Next
        ' A single point over the standard is enough to print the red notice in the box's top
        ' right.
        If Over Then
            MSGout = "Exceeds standard"
            MS = Bold2023_6.MeasureString(MSGout)
            g.Canvas.DrawString(MSGout, Bold2023_6, PdfBrushes.Red, t + x - MS.Width - 2, y + 2)
        End If
    End Sub

    ''' <summary>
    ''' The FFT of the landscape page: each channel's spectrum from lowfrq to highfrq in a row of
    ''' the lower right box, as PortFFT plots them in portrait, with the FFT statistics grid. The
    ''' dominant frequency of a row is its highest bin, counted as PlotDataL counts it.
    ''' </summary>
    Private Function LandFFT(ByVal g, ByVal PW, ByVal PH)
        Dim BoxX As Single = PW * 0.6
        Dim BoxW As Single = PW * 0.37
        Dim RowH As Single = PH * 0.08
        Dim TempString As String
        g.Canvas.DrawRectangle(B1, BoxX, PH * 0.55, BoxW, PH * 0.4)
        MSGout = langRM.GetString("EN1019") & " / " & langRM.GetString("EN1215")
        MS = Bold2023_10.MeasureString(MSGout)
        g.Canvas.DrawString(MSGout, Bold2023_10, BrM, PW * 0.5 - MS.Width * 0.5, PH * 0.5)

        Dim Spectra()() As Double = {WaveLFFT, WaveTFFT, WaveVFFT, WaveAFFT}
        Dim Tops() As Single = {TOPArrayL, TOPArrayT, TOPArrayV, TOPArrayA}
        Dim Unders() As Single = {UnderFREQL, UnderFREQT, UnderFREQV, UnderFREQA}
        Dim ChanPen() As PdfPen = {BL, BT, BV, BM}
        Dim ChanBrush() As PdfBrush = {PdfBrushes.Orange, PdfBrushes.Green, PdfBrushes.Red, PdfBrushes.Blue}
        Dim Freqs(3) As Single
        ' Bin width in Hz, as PlotDataL works it out: (ESR \ 2) * 2 / nw.
        Dim df As Single = (ESR \ 2) * 2 / nw
        For c As Integer = 0 To 3
            Dim RowTop As Single = PH * (0.56 + 0.1 * c)
            g.Canvas.DrawLine(BG, BoxX, RowTop + RowH, BoxX + BoxW, RowTop + RowH)
            ' Tops gives the number of bins plotted in the row, rounded and at least 1.
            Dim Top As Integer = Math.Max(1, CInt(Tops(c)))
            Dim MaxV As Double = 0
            Dim MaxAt As Integer = 0
            ' This is a search of bins 1 to Top for the largest magnitude; strict > keeps the
            ' lowest such bin.
            For i As Integer = 1 To Top
                If Math.Abs(Spectra(c)(i)) > MaxV Then
                    MaxV = Math.Abs(Spectra(c)(i))
                    MaxAt = i
                End If
            Next
            ' An all-zero spectrum is given a divisor of 1, so it draws as a flat line on the
            ' row's baseline and not a division by zero.
            If MaxV = 0 Then MaxV = 1
            For i As Integer = 2 To Top
                ' Bin i is placed at (i - 1) / Top of the box width, and its height is scaled to
                ' the row's own peak, so the tallest bin touches RowTop.
                g.Canvas.DrawLine(ChanPen(c), BoxX + (i - 2) / Top * BoxW, RowTop + RowH - Math.Abs(Spectra(c)(i - 1)) / MaxV * RowH, BoxX + (i - 1) / Top * BoxW, RowTop + RowH - Math.Abs(Spectra(c)(i)) / MaxV * RowH)
            Next
            ' The peak bin is offset by UnderFREQ before scaling: bin 10, offset 5 and df = 0.5
            ' give 7.5 Hz.
            Freqs(c) = (MaxAt + Unders(c)) * df
            TempString = Choose(c + 1, "R", "T", "V", "A") & ": " & Format(Freqs(c), "0.0") & " Hz"
            MS = Bold2023_6.MeasureString(TempString)
            g.Canvas.DrawString(TempString, Bold2023_6, ChanBrush(c), BoxX + BoxW - MS.Width - 2, RowTop)
        Next
        ' The four dominant frequencies are kept in shared fields for later use.
        LFreq = Freqs(0)
        TFreq = Freqs(1)
        VFreq = Freqs(2)
        AFreq = Freqs(3)
        For L As Integer = 0 To 5
            ' Six labels split lowfrq to highfrq evenly; 0 to 100 gives 0, 20, 40, 60, 80 and 100
            ' Hz.
            TempString = Format(lowfrq + L * (highfrq - lowfrq) / 5, "0") & " Hz"
            MS = Bold2023_5.MeasureString(TempString)
            g.Canvas.DrawLine(B1, BoxX + L * BoxW / 5, PH * 0.94, BoxX + L * BoxW / 5, PH * 0.95)
            g.Canvas.DrawString(TempString, Bold2023_5, PdfBrushes.Black, BoxX + L * BoxW / 5 - MS.Width / 2, PH * 0.95)
        Next
        AddFFTHeaderGrid(g, PW, PH)
    End Function

    ''' <summary>
    ''' Displacement (Disp True) or acceleration of R, T and V in the lower right box of the
    ''' landscape page, beside LandWave's waveforms.
    ''' </summary>
    Private Function LandDispAccel(ByVal g, ByVal PW, ByVal PH, ByVal Disp)
        g.Canvas.DrawRectangle(B1, PW * 0.6, PH * 0.55, PW * 0.37, PH * 0.4)
        MSGout = langRM.GetString("EN1019") & " / " & langRM.GetString(IIf(Disp, "EN1459", "EN1481"))
        MS = Bold2023_10.MeasureString(MSGout)
        g.Canvas.DrawString(MSGout, Bold2023_10, BrM, PW * 0.5 - MS.Width * 0.5, PH * 0.5)
        ' This is the same box LandFFT frames, with three rows 0.12 of the height tall placed
        ' 0.133 apart from 0.56 down.
        Draw_DispAccel_Rows(g, Disp, PW * 0.6, PH * 0.56, PW * 0.37, PH * 0.12, PH * 0.133)
    End Function

    ''' <summary>
    ''' A new portrait page with displacement (Disp True) or acceleration of R, T and V in the rows
    ''' PortWave uses, under the event header grid.
    ''' </summary>
    Private Function PortDispAccel(ByVal g, ByVal PW, ByVal PH, ByVal Disp)
        ' A new 690 by 510 page is added to PDFMainDoc and drawn on, not g; the caller's PW and PH
        ' still set the layout.
        Dim page As PdfPageBase = PDFMainDoc.Pages.Add(New SizeF(690, 510), New PdfMargins(5, 5), 0, PdfPageOrientation.Portrait)
        Print_Top(page, PW, PH)
        AddTopHeaderGrid(page, PW, PH)
        MSGout = langRM.GetString("EN1019") & " / " & langRM.GetString(IIf(Disp, "EN1459", "EN1481"))
        MS = Bold2023_10.MeasureString(MSGout)
        page.Canvas.DrawString(MSGout, Bold2023_10, BrM, PW * 0.5 - MS.Width * 0.5, PH * 0.2)
        ' These are PortWave's row geometry: 0.08 tall, 0.12 apart, from 0.28 of the height.
        Draw_DispAccel_Rows(page, Disp, PW * 0.08, PH * 0.28, PW * 0.8, PH * 0.08, PH * 0.12)
    End Function

    ''' <summary>
    ''' The displacement or acceleration DispAccel_Waves works out, of the samples shown. Each row
    ''' is scaled to its own peak, which is printed beside it.
    ''' </summary>
    Private Sub Draw_DispAccel_Rows(ByVal g As Object, ByVal Disp As Object, ByVal Left As Single, ByVal Top As Single, ByVal Width As Single, ByVal RowH As Single, ByVal Pitch As Single)
        ' DispAccel_Waves runs first; the rows are then read from WaveLFFT, WaveTFFT and WaveVFFT.
        DispAccel_Waves(Disp)
        Dim Waves()() As Double = {WaveLFFT, WaveTFFT, WaveVFFT}
        Dim ChanPen() As PdfPen = {BL, BT, BV}
        Dim ChanBrush() As PdfBrush = {PdfBrushes.Orange, PdfBrushes.Green, PdfBrushes.Red}
        Dim Zs, Zf As Integer
        If Zooming = False Then
            Zs = 1
            Zf = CInt(EDD * ESR)
        Else
            Zs = GlobalZoomX1
            Zf = GlobalZoomX2
        End If
        For c As Integer = 0 To 2
            ' Vals copies the shown window into an array starting at 0, Zf - Zs + 1 long, while
            ' the loop tracks its largest magnitude.
            Dim Vals(Zf - Zs) As Double
            Dim Peak As Double = 0
            For x As Integer = Zs To Zf
                Vals(x - Zs) = Waves(c)(x)
                Peak = Math.Max(Peak, Math.Abs(Vals(x - Zs)))
            Next
            Dim RowTop As Single = Top + Pitch * c
            Dim Mid As Single = RowTop + RowH / 2
            g.Canvas.DrawLine(BG, Left, Mid, Left + Width, Mid)
            Dim Path As New PdfPath
            ' The peak is scaled to half the row height, with positive values going up; a zero
            ' peak gives scale 0 and a flat line on the midline.
            Dim Scale As Double = IIf(Peak = 0, 0, RowH / 2 / Peak)
            For i As Integer = 1 To Zf - Zs
                ' Point i maps Zs to Left and Zf to Left + Width, each segment joining value i - 1
                ' to value i.
                Path.AddLine(New PointF(Left + (i - 1) / (Zf - Zs) * Width, Mid - Vals(i - 1) * Scale), New PointF(Left + i / (Zf - Zs) * Width, Mid - Vals(i) * Scale))
            Next
            g.Canvas.DrawPath(ChanPen(c), Path)
            ' The peak is printed to five decimals, in DisplayT for displacement and in g for
            ' acceleration.
            MSGout = Choose(c + 1, "R", "T", "V") & ": " & Format(Peak, "0.00000") & IIf(Disp, " " & DisplayT, " g")
            g.Canvas.DrawString(MSGout, Bold2023_6, ChanBrush(c), Left + 2, RowTop)
        Next
    End Sub

    ''' <summary>
    ''' Bar-mode peaks in the lower left box of the landscape page, where LandWave puts waveforms.
    ''' </summary>
    Private Function LandBar(ByVal g, ByVal PW, ByVal PH)
        g.Canvas.DrawRectangle(B1, PW * 0.03, PH * 0.55, PW * 0.52, PH * 0.4)
        ' The bar rows are 0.08 of the height tall, 0.095 apart, inset from the box frame.
        Draw_Bar_Rows(g, PW * 0.05, PH * 0.56, PW * 0.49, PH * 0.08, PH * 0.095)
    End Function

    ''' <summary>Bar-mode peaks in PortWave's rows, under the event header and statistics grids.</summary>
    Private Function PortBar(ByVal g, ByVal PW, ByVal PH)
        ' These are PortWave's rows, 0.08 tall and 0.12 apart from 0.28; the header grids are
        ' drawn afterwards.
        Draw_Bar_Rows(g, PW * 0.08, PH * 0.28, PW * 0.8, PH * 0.08, PH * 0.12)
        AddTopHeaderGrid(g, PW, PH)
        AddBottomHeaderGrid(g, PW, PH, PW * 0.8)
    End Function

    ''' <summary>
    ''' One row of bars per channel (R, T, V, A) from the bar records WaveL, WaveT, WaveV and WaveA
    ''' hold from index 0 to EBarIC - 1. Each bar shows the largest of BarCutRange records, the
    ''' count AddTopHeaderGrid reports as bars shown, scaled to the row's largest; the row is
    ''' labelled with the event's peak. Times run from EDate to ENDate.
    ''' </summary>
    Private Sub Draw_Bar_Rows(ByVal g As Object, ByVal Left As Single, ByVal Top As Single, ByVal Width As Single, ByVal RowH As Single, ByVal Pitch As Single)
        Dim Waves()() As Double = {WaveL, WaveT, WaveV, WaveA}
        Dim ChanBrush() As PdfBrush = {BrL, BrT, BrV, BrM}
        Dim Labels() As String = {"R: " & ELPPV & " " & DisplayT & "/s", "T: " & ETPPV & " " & DisplayT & "/s", "V: " & EVPPV & " " & DisplayT & "/s", "A: " & EdB & " dB(L)"}
        ' Cut is the number of records per bar, and Bars rounds up, with at least 1. For example,
        ' 100 records with a Cut of 30 give 4 bars, the last covering records 90 to 99.
        Dim Cut As Integer = CInt(DataConversion.Global_Calculations("BarCutRange", EBarIC, 0))
        Dim Bars As Integer = Math.Max(1, CInt(Math.Ceiling(EBarIC / Cut)))
        Dim BarW As Single = Width / Bars
        For c As Integer = 0 To 3
            Dim RowTop As Single = Top + Pitch * c
            Dim Heights(Bars - 1) As Double
            Dim MaxV As Double = 0
            For b As Integer = 0 To Bars - 1
                ' The inner range stops at EBarIC, so the last bar may draw on fewer records.
                For i As Integer = b * Cut To Math.Min(EBarIC, (b + 1) * Cut) - 1
                    Heights(b) = Math.Max(Heights(b), Math.Abs(Waves(c)(i)))
                Next
                MaxV = Math.Max(MaxV, Heights(b))
            Next
            g.Canvas.DrawLine(BA, Left, RowTop + RowH, Left + Width, RowTop + RowH)
            ' Bars are drawn only when the row has a non-zero record. Each fills the middle 60% of
            ' its slot, with 20% left clear on each side.
            If MaxV > 0 Then
                For b As Integer = 0 To Bars - 1
                    Dim BH As Single = Heights(b) / MaxV * RowH
                    If BH > 0 Then g.Canvas.DrawRectangle(ChanBrush(c), Left + b * BarW + BarW * 0.2, RowTop + RowH - BH, BarW * 0.6, BH)
                Next
            End If
            g.Canvas.DrawString(Labels(c), Bold2023_6, ChanBrush(c), Left, RowTop)
        Next
        Dim TempString As String
        For L As Integer = 0 To 4
            ' Five labels split the EDate to ENDate span into quarters of its ticks, placed under
            ' the fourth row.
            TempString = EDate.AddTicks(CLng((ENDate - EDate).Ticks * L / 4)).ToString("HH:mm")
            MS = Bold2023_5.MeasureString(TempString)
            g.Canvas.DrawString(TempString, Bold2023_5, PdfBrushes.Black, Left + L * Width / 4 - MS.Width / 2, Top + Pitch * 3 + RowH + 1)
        Next
    End Sub

    ''' <summary>
    ''' Furniture of a new portrait page that draws its own rows (PortFilter): the page top and
    ''' the channel names beside the rows. "SFilter" pages have no air row.
    ''' </summary>
    Private Function Build_Port_Grids(ByVal g, ByVal PW, ByVal PH, ByVal GridType)
        Print_Top(g, PW, PH)
        Dim ChanBrush() As PdfBrush = {PdfBrushes.Orange, PdfBrushes.Green, PdfBrushes.Red, PdfBrushes.Blue}
        Dim ChanName() As String = {langRM.GetString("EN1192"), langRM.GetString("EN1193"), langRM.GetString("EN1194"), "Microphone"}
        ' Names sit 0.015 of the height above each row top at 0.28 + 0.12 r, the place PortWave
        ' uses.
        For r As Integer = 0 To IIf(GridType = "SFilter", 2, 3)
            MS = Bold2023_6.MeasureString(ChanName(r))
            g.Canvas.DrawString(ChanName(r), Bold2023_6, ChanBrush(r), (PW * 0.06) / 2 - MS.Width / 2, PH * (0.265 + 0.12 * r))
        Next
    End Function

    ''' <summary>
    ''' Head of the summary list page: the customer name, a title with the number of events and the
    ''' print date, and a rule. Returns the y the table starts at.
    ''' </summary>
    Private Function Draw_Sum_Header(ByVal g, ByVal PW, ByVal PH) As Single
        Dim HeadFont As New PdfTrueTypeFont(New Font("Calibri", 12, Drawing.FontStyle.Bold))
        ' The name's height, MSC, drops the title line below it; the print date is right-aligned
        ' on the same line as the title.
        MSC = HeadFont.MeasureString(CustomerName)
        g.Canvas.DrawString(CustomerName, HeadFont, BrA, (PW * 0.5) - (MSC.Width * 0.5), PH * 0.01)
        ' With a count of 1 the title reads "event)", otherwise "events)".
        MSGout = "EVENT SUMMARY (" & ExportArrayMode.count & IIf(ExportArrayMode.count = 1, " event)", " events)")
        MS = Bold2023_10.MeasureString(MSGout)
        g.Canvas.DrawString(MSGout, Bold2023_10, PdfBrushes.Black, PW * 0.015, PH * 0.01 + MSC.Height)
        MST = Lite2023_7.MeasureString(Now.ToString("dd-MMM-yyyy HH:mm"))
        g.Canvas.DrawString(Now.ToString("dd-MMM-yyyy HH:mm"), Lite2023_7, PdfBrushes.Black, PW * 0.985 - MST.Width, PH * 0.01 + MSC.Height)
        ' The rule sits below the name and title heights, and the table starts 0.01 of the height
        ' under it.
        Dim RuleY As Single = PH * 0.015 + MSC.Height + MS.Height
        g.Canvas.DrawLine(Pen2023Synenor, PW * 0.01, RuleY, PW * 0.99, RuleY)
        Return RuleY + PH * 0.01
    End Function

End Class
