' Renders one filtered-waveform page into PDFMainDoc with Spire.Pdf. PortFilter adds a 690 by 510
' page and calls the shared grid and header builders. It then draws four stacked grid rows with
' amplitude labels and a time axis, and plots WaveLF, WaveTF and WaveVF as polylines in the first
' three rows. The samples cover the full record or, when Zooming is set, GlobalZoomX1 to
' GlobalZoomX2. Peak values, their sample indexes and their plot offsets go into shared fields,
' the peaks are marked with small circles, and AddFiltHeaderGrid runs last.
Imports Spire.Pdf
Imports Spire.Pdf.Graphics

Partial Public Class PrintFunctions2023

    ''' <summary>
    ''' PW and PH drive every coordinate below as fractions of them, so the layout follows the
    ''' values passed rather than the fixed page size.
    ''' </summary>
    Private Function PortFilter(ByVal PW, ByVal PH)

        Dim SizeF1 As SizeF
        SizeF1 = New SizeF(690, 510)
        Dim myMargins As PdfMargins = New PdfMargins(5, 5)
        Dim page As PdfPageBase = PDFMainDoc.Pages.Add(SizeF1, myMargins, 0, PdfPageOrientation.Portrait)
        Dim UpperMarginY As Single
        Dim LowerMarginY As Single
        Dim ColWidth As Single
        Dim ColHeight As Single
        ' UpperMarginY is used below as the left x edge of the plot area, at 8% of PW.
        UpperMarginY = PW * 0.08
        LowerMarginY = PH * 0.32
        ColWidth = PW * 0.4
        ColHeight = PH * 0.2

        Dim FuSc As Single
        ' FuSc ends up as the largest of ELFPPV, ETFPPV and EVFPPV; on ties the later tests assign
        ' the same value, so the result does not change.
        If ELFPPV >= ETFPPV And ELFPPV >= EVFPPV Then FuSc = ELFPPV
        If ETFPPV >= ELFPPV And ETFPPV >= EVFPPV Then FuSc = ETFPPV
        If EVFPPV >= ELFPPV And EVFPPV >= ETFPPV Then FuSc = EVFPPV

        Build_Port_Grids(page, PW, PH, "SFilter")
        AddTopHeaderGrid(page, PW, PH)
        Dim TempString, TempString2 As String
        Dim TV As Single
        Dim TV2 As Single
        Dim TV3, TV4
        Dim ScaleFactor As Integer

        ScaleFactor = CInt(SH)
        ' Val keeps only the leading number of the built string, so TV is the per-division value
        ' without the unit text and "/div".
        TempString = DataConversion.Global_Calculations("SeismicScale", SH, IIf(DisplayG = "", 1, DUConv)) + DisplayT + DisplayG + "/div"
        TV = Val(TempString)
        ' The air scale is read only when Grafs starts with "S"; otherwise TV2 stays 0 and every
        ' Air_Line entry is zero.
        If Grafs.Substring(0, 1) = "S" Then
            TempString2 = DataConversion.Global_Calculations("AirScale", ASH, IIf(DisplayS = "mb", 1, DSConv)) + DisplayS + "/div"
            TV2 = Val(TempString2)
        End If
        TV4 = TV2 / 4
        TV3 = TV / 4

        Dim Seis_Line(8)
        Dim Air_Line(8)
        ' Fills nine labels from +TV at the top to -TV at the bottom in quarter steps: TV = 8
        ' gives 8, 6, 4, 2, 0, -2, -4, -6, -8. Forcing 0 after i = 3 makes the centre label
        ' exactly zero rather than a subtraction remainder, and index 4 is written twice.
        For i As Integer = 0 To 4
            Seis_Line(i) = (TV)
            Seis_Line(8 - i) = -(TV)
            TV = If(i = 3, 0, TV - (TV3))

            Air_Line(i) = (TV2)
            Air_Line(8 - i) = -(TV2)
            TV2 = If(i = 3, 0, TV2 - (TV4))

        Next

        Dim Grid_Width As Single
        Dim Grid_Height As Single

        ' Grid_Height equals 8 * CL1 * PH, so a row of eight divisions is exactly one grid height
        ' and a trace's centre line is Grid_Height / 2 below the row top.
        Grid_Width = PW * 0.8
        Grid_Height = PH * 0.08
        ' The peak trackers are reset here because the sample loop replaces them only on a
        ' strictly larger value.
        PKLL = 0
        PKTT = 0
        PKVV = 0
        PKAA = 0
        PKVSS = 0

        Dim CY1, CY2, CY3, CY4 As Single
        CY1 = PH * 0.05
        CY2 = PH * 0.05
        CY3 = PH * 0.05
        CY4 = PH * 0.05

        Dim LP As New List(Of PointF)
        Dim TP As New List(Of PointF)
        Dim VP As New List(Of PointF)
        Dim AP As New List(Of PointF)

        Dim APath As New PdfPath
        Dim LPath As New PdfPath
        Dim TPath As New PdfPath
        Dim VPath As New PdfPath
        Dim VSPath As New PdfPath

        APath.FillMode = PdfFillMode.Alternate
        LPath.FillMode = PdfFillMode.Alternate
        TPath.FillMode = PdfFillMode.Alternate
        VPath.FillMode = PdfFillMode.Alternate
        VSPath.FillMode = PdfFillMode.Alternate

        Dim Zs, Zf As Single
        ' Zs and Zf set both the sample range and the horizontal scale: 1 to EDD * ESR for the
        ' full record, or the two zoom indexes.
        If Zooming = False Then
            Zs = 1.0
            Zf = Convert.ToSingle(EDD * ESR)
        Else
            Zs = GlobalZoomX1
            Zf = GlobalZoomX2
        End If
        ' Value is brought to 0 before Maximum changes, so it never exceeds the new maximum. Zf *
        ' 4 matches one Increment per sample in each of the four row passes when Zs is 1.
        Form1.ProgressBar1.Value = Form1.ProgressBar1.Maximum / 2
        Form1.ProgressBar1.Value = 0
        Form1.ProgressBar1.Maximum = (Zf * 4)

        ' CL3 is the top of the first row, CL2 the row pitch and CL1 one division, all as
        ' fractions of PH, so the rows start at 0.28, 0.40, 0.52 and 0.64 of PH.
        Dim CL1, CL2, CL3 As Single
        CL1 = 0.01
        CL2 = 0.12
        CL3 = 0.28
        For r As Integer = 1 To 4  'Each Row of Waveforms

            ' Nine horizontal lines per row; only the bottom one, j = 8, uses BA.
            For j As Integer = 0 To 8   'Draw Each Row
                page.Canvas.DrawLine(If(j < 8, BG, BA), UpperMarginY, PH * (CL3 + CL2 * (r - 1) + CL1 * j), UpperMarginY + Grid_Width, PH * (CL3 + CL2 * (r - 1) + CL1 * j))

            Next

        Next

        Dim PeakIndexes As New List(Of Integer)

        Dim SyMS As Single
        Dim SyTemp, SyTemp2 As Single
        If Zooming = False Then
            ' SyTemp2 is a tenth of the time after the pre-buffer, and tick 0 marks the end of the
            ' pre-buffer, labelled 0. With EDD 10 and 1 s of pre-buffer, SyTemp2 is 0.9, tick 0
            ' sits at 10% of the width and tick 10 at the right edge, labelled 9.0s.
            SyTemp2 = ((Convert.ToDouble(EDD) - NumPBSamp / ESR) / 10)
            For h As Integer = 0 To 10
                SyMS = UpperMarginY + ((h * SyTemp2) + NumPBSamp / ESR) / Convert.ToDouble(EDD) * Grid_Width
                For l As Integer = 0 To 3
                    page.Canvas.DrawLine(If(h = 0, BA, BG), SyMS, PH * (CL3 + (CL2 * l)), SyMS, PH * (CL3 + (CL2 * l) + (CL1 * 8)))
                    page.Canvas.DrawLine(BL2023Pen_B, SyMS, PH * (CL3 + (CL2 * l) + (CL1 * 8)), SyMS, PH * (CL3 + (CL2 * l) + (CL1 * 8) + 0.01))
                    ' The "\0" zero section makes a zero label print as a plain 0.
                    MS = Bold2023_5.MeasureString(Format(SyTemp2 * h, "#0.0;;\0") + "s")
                    page.Canvas.DrawString(Format(SyTemp2 * h, "#0.0;;\0") + "s", Bold2023_5, PdfBrushes.Black, SyMS - MS.Width / 2, PH * (CL3 + (CL2 * l) + (CL1 * 8) + 0.01))
                Next
            Next
        Else
            Dim SyTemp3 As Single
            ' SyTemp2 is the zoom start as a fraction of the whole record, and TimeIncr is a
            ' fifteenth of the zoom span in samples, so the 16 ticks fall at r / 15 of the width.
            SyTemp2 = (GlobalZoomX1 / (NumPBSamp + NumSAMP))
            SyTemp = Math.Abs(GlobalZoomX2 - GlobalZoomX1)
            SyTemp3 = (Math.Abs(GlobalZoomX2 - GlobalZoomX1) + 1) / (NumPBSamp + NumSAMP)
            Dim TimeIncr As Single
            TimeIncr = SyTemp / 15
            For r As Integer = 0 To 15
                ' Each label is the zoom start in seconds, plus r steps converted by ESR, minus
                ' the pre-buffer time. Example: 10240 samples over EDD 10 at ESR 1024, with 1024
                ' pre-buffer samples, zoomed 2048 to 3584, gives a 2.0 s start and 0.1 s steps, so
                ' the labels run from 1.00s to 2.50s.
                TempString = Format(((SyTemp2 * Convert.ToSingle(EDD)) + (((TimeIncr) * r) / (ESR)) - NumPBSamp / ESR), "#0.00;;\0") + "s"
                MS = Bold2023_5.MeasureString(TempString)
                For c As Integer = 0 To 3
                    page.Canvas.DrawLine(B1, UpperMarginY + ((TimeIncr) / SyTemp) * (r) * Grid_Width, PH * (CL3 + (CL2 * c) + (CL1 * 8)), UpperMarginY + ((TimeIncr) / SyTemp) * r * Grid_Width, PH * (CL3 + (CL2 * c) + (CL1 * 8) + 0.01))
                    page.Canvas.DrawString(TempString, Bold2023_5, PdfBrushes.Black, UpperMarginY + ((TimeIncr) / SyTemp) * (r) * Grid_Width - MS.Width / 2, PH * (CL3 + (CL2 * c) + (CL1 * 8) + 0.01))
                    page.Canvas.DrawLine(If(r = 0, BA, BG), UpperMarginY + ((TimeIncr) / SyTemp) * (r) * Grid_Width, PH * (CL3 + (CL2 * c)), UpperMarginY + ((TimeIncr) / SyTemp) * r * Grid_Width, PH * (CL3 + (CL2 * c) + (CL1 * 8)))
                Next
            Next

            MSGout = "ZOOM PLOT"
            MS = Bold2023_10.MeasureString(MSGout)
            page.Canvas.DrawString(MSGout, Bold2023_10, PdfBrushes.Red, PW * 0.99 - MS.Width, PH * 0.24)
        End If
        For i As Integer = 1 To 4   'Draw Wavefrom
            APath.StartFigure()
            LPath.StartFigure()
            TPath.StartFigure()
            VPath.StartFigure()

            ' LP is rebuilt for each row and seeded with that row's centre-line point at the left
            ' edge, so indexes k - 1 and k bound the segment for the k-th sample.
            LP.Clear()

            Dim pw1, pw2, pw3, pw4 As Single
            Dim Lo As Single
            Dim lf As Single
            Dim TFactor As Single
            Dim Ly, lfyn As Single

            LP.Add(New PointF(Math.Round(PW * 0.08, 1), Math.Round((Grid_Height / 2) + PH * (CL3 + CL2 * (i - 1)), 1)))
            page.Canvas.DrawLine(BA, UpperMarginY, PH * (CL3 + 0.12 * (i - 1)), UpperMarginY, PH * (CL3 + CL2 * (i - 1) + CL1 * 8))

            For x As Integer = 1 To 8   'Draw Each Row
                page.Canvas.DrawLine(BA, PW * 0.075, PH * (CL3 + (CL2 * (i - 1)) + (CL1 * x)), UpperMarginY, PH * (CL3 + (CL2 * (i - 1)) + (CL1 * x)))
                If x = 1 Then
                    page.Canvas.DrawLine(BA, PW * 0.075, PH * (CL3 + (0.12 * (i - 1)) + CL1 * (x - 1)), UpperMarginY, PH * (CL3 + (CL2 * (i - 1)) + (CL1 * (x - 1))))
                End If
                ' Amplitude labels appear only beside rows 1 to 3; row 4 gets the ticks but no
                ' labels.
                If i < 4 Then
                    TempString = RSet(Format(Seis_Line(x - 1), "0.###;;\0"), 6)
                    MS = Bold2023_5.MeasureString(TempString)
                    page.Canvas.DrawString(TempString, Bold2023_5, PdfBrushes.Black, PW * (0.075) - MS.Width, PH * (CL3 + (CL2 * (i - 1)) + (CL1 * (x - 1))) - MS.Height / 2)
                Else
                End If
            Next
            If i < 4 Then
                TempString = RSet(Format(Seis_Line(8), "0.###;;\0"), 6)
                MS = Bold2023_5.MeasureString(TempString)
                page.Canvas.DrawString(TempString, Bold2023_5, PdfBrushes.Black, PW * (0.075) - MS.Width, PH * (CL3 + 0.12 * (i - 1) + CL1 * 8) - MS.Height / 2)
            Else
            End If
            For x As Single = Zs To Zf
                Form1.ProgressBar1.Increment(1)
                ' lf maps Zs to the left edge and Zf to Grid_Width, so every row spans the same
                ' width whatever the sample range.
                Lo = (x - 1 - Zs) * (Grid_Width / (Zf - Zs))
                If Lo < 0 Then
                    Lo = 0
                End If
                lf = (x - Zs) * (Grid_Width / (Zf - Zs))

                Select Case (i - 1)
                    Case 0
                        Ly = WaveLF(x)
                        TFactor = ScaleFactor
                        ' HPVL is overwritten on every sample, so it ends up holding the last
                        ' plotted value.
                        HPVL = Ly
                        ' The offset is the centre plus Ly / 2^GraphBits of a row height times
                        ' ScaleFactor: a sample of 2^(GraphBits - 2) at ScaleFactor 1 moves the
                        ' point a quarter row, or two divisions, from the centre line.
                        lfyn = (Grid_Height / 2) + ((Ly / 2 ^ GraphBits) * Grid_Height * TFactor)
                        ' Peaks count only after the pre-buffer, and the strict comparison keeps
                        ' the first of equal peaks. PKPL stores the in-row offset that the marker
                        ' uses later.
                        If Math.Abs(Ly) > PKLL And x > NumPBSamp Then
                            PKLL = Math.Abs(Ly)
                            PKL = x
                            PKPL = (Grid_Height / 2) + ((Ly / 2 ^ GraphBits) * Grid_Height * TFactor)
                        End If
                        pw1 = Math.Round(UpperMarginY + Lo, 1)
                        pw2 = Math.Round(CY1 + (PH * CL3), 1)
                        pw3 = Math.Round(UpperMarginY + lf, 1)
                        pw4 = Math.Round(lfyn + PH * CL3, 1)
                        LP.Add(New PointF(pw3, pw4))
                        ' x - Zs and x - Zs + 1 are the previous point and the one just added;
                        ' this holds only because each pass adds exactly one point to LP.
                        LPath.AddLine(LP.Item(x - (Zs - 1) - 1), LP.Item(x - (Zs - 1)))
                        CY1 = lfyn
                    Case 1
                        ' Rows 2 and 3 use the same mapping, shifted down by one and two row
                        ' pitches.
                        Ly = WaveTF(x)
                        TFactor = ScaleFactor
                        HPVT = Ly
                        lfyn = (Grid_Height / 2) + ((Ly / 2 ^ GraphBits) * Grid_Height * TFactor)
                        If Math.Abs(Ly) > PKTT And x > NumPBSamp Then
                            PKTT = Math.Abs(Ly)
                            PKT = x
                            PKPT = (Grid_Height / 2) + ((Ly / 2 ^ GraphBits) * Grid_Height * TFactor)
                        End If

                        pw1 = Math.Round(UpperMarginY + Lo, 1)
                        pw2 = Math.Round(CY2 + (PH * CL3) + (PH * CL2), 1)
                        pw3 = Math.Round(UpperMarginY + lf, 1)
                        pw4 = Math.Round(lfyn + PH * CL3 + PH * CL2, 1)
                        LP.Add(New PointF(pw3, pw4))
                        TPath.AddLine(LP.Item(x - (Zs - 1) - 1), LP.Item(x - (Zs - 1)))
                        CY2 = lfyn
                    Case 2
                        Ly = WaveVF(x)
                        TFactor = ScaleFactor
                        HPVV = Ly
                        lfyn = (Grid_Height / 2) + ((Ly / 2 ^ GraphBits) * Grid_Height * TFactor)
                        If Math.Abs(Ly) > PKVV And x > NumPBSamp Then
                            PKVV = Math.Abs(Ly)
                            PKV = x
                            PKPV = (Grid_Height / 2) + ((Ly / 2 ^ GraphBits) * Grid_Height * TFactor)
                        End If

                        pw1 = Math.Round(UpperMarginY + Lo, 1)
                        pw2 = Math.Round(CY2 + (PH * CL3) + (PH * 0.24), 1)
                        pw3 = Math.Round(UpperMarginY + lf, 1)
                        pw4 = Math.Round(lfyn + PH * CL3 + PH * 0.24, 1)

                        LP.Add(New PointF(pw3, pw4))
                        VPath.AddLine(LP.Item(x - (Zs - 1) - 1), LP.Item(x - (Zs - 1)))
                        CY3 = lfyn
                    ' Row 4 plots nothing, but its pass still advances the progress bar and
                    ' repeats the vector-sum check.
                    Case 3

                End Select
                ' PKVSS is the squared vector magnitude of the three channels, with no pre-buffer
                ' limit. The check runs in all four row passes, and the strict > keeps the repeats
                ' from moving pkvms.
                If ((WaveLF(x) ^ 2) + (WaveTF(x) ^ 2) + (WaveVF(x) ^ 2)) > PKVSS Then
                    PKVSS = ((WaveLF(x) ^ 2) + (WaveTF(x) ^ 2) + (WaveVF(x) ^ 2))
                    pkvms = x
                End If
            Next
        Next
        ' Each path is stroked once, after all rows are built, with one pen per channel.
        page.Canvas.DrawPath(BL, LPath)
        page.Canvas.DrawPath(BT, TPath)
        page.Canvas.DrawPath(BV, VPath)

        LPath.CloseAllFigures()
        TPath.CloseAllFigures()
        VPath.CloseAllFigures()

        If Zooming = False Then
            ' Full-record markers place the peak index as a fraction of NumSAMP + NumPBSamp of the
            ' width. A 5 by 5 pie starting at 360 and sweeping 360 draws a full circle, centred on
            ' the point by the -2.5 offsets.
            page.Canvas.DrawPie(B1, UpperMarginY + ((PKL * Grid_Width) / (NumSAMP + NumPBSamp)) - 2.5, PKPL + (PH * CL3) - 2.5, 5, 5, 360, 360)
            page.Canvas.DrawPie(B1, UpperMarginY + ((PKT * Grid_Width) / (NumSAMP + NumPBSamp)) - 2.5, PKPT + (PH * CL3) + (PH * 0.12) - 2.5, 5, 5, 360, 360)
            page.Canvas.DrawPie(B1, UpperMarginY + ((PKV * Grid_Width) / (NumSAMP + NumPBSamp)) - 2.5, PKPV + (PH * CL3) + (PH * 0.24) - 2.5, 5, 5, 360, 360)
        Else
            ' Zoomed markers measure from GlobalZoomX1 across the zoom span; the peaks are those
            ' found inside the zoom window, because the sample loop covered only that range.
            page.Canvas.DrawPie(B1, UpperMarginY + ((PKL - GlobalZoomX1) * Grid_Width / (Zf - Zs + 1)) - 2.5, PKPL + (PH * CL3) - 2.5, 5, 5, 360, 360)
            page.Canvas.DrawPie(B1, UpperMarginY + ((PKT - GlobalZoomX1) * Grid_Width / (Zf - Zs + 1)) - 2.5, PKPT + (PH * CL3) + (PH * CL2) - 2.5, 5, 5, 360, 360)
            page.Canvas.DrawPie(B1, UpperMarginY + ((PKV - GlobalZoomX1) * Grid_Width / (Zf - Zs + 1)) - 2.5, PKPV + (PH * CL3) + (PH * 0.24) - 2.5, 5, 5, 360, 360)
        End If
        ' The filter header is added last, after all traces and markers are on the page.
        AddFiltHeaderGrid(page, PW, PH)
    End Function

End Class
