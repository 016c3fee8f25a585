' Adds one 690 by 510 point page to the shared PDF document and draws four stacked spectrum plots
' on it, with header, channel titles, grid, axis labels, the traces, header grids, a watermark
' image and a version line. Every position is a fraction of the caller's PW and PH, so the layout
' scales with those two values. Spectra, bin counts, zoom bounds, fonts and pens come from shared
' state of the partial class. The axis labels are computed here, while PlotDataL draws each trace
' and returns a frequency stored per channel. The header grids are drawn after the traces so they
' sit on top.
#Region "Imports"
Imports System.Data.OleDb           ' for db stuff
Imports System.IO                   ' file stuff
Imports System.IO.Ports             ' for serial port
Imports System.Text                 ' for encoding conversions
Imports Spire.Pdf.Graphics
Imports Spire.Pdf
Imports System.Security.Permissions

#End Region
Partial Public Class PrintFunctions2023
#Region "Print PDF"

    ''' <summary>
    ''' PW and PH come in untyped and scale every coordinate below, while the page itself is always
    ''' 690 by 510 points with 5 point margins.
    ''' </summary>
    Private Function PortFFT(PW, PH)
        Dim paperSize As New SizeF(690.0F, 510.0F)
        Dim margins As New PdfMargins(5.0F, 5.0F)
        Dim page As PdfPageBase = PDFMainDoc.Pages.Add(paperSize, margins, 0, PdfPageOrientation.Portrait)
        '// draw the header at the top
        Print_Top(page, PW, PH)

        ' Plot K (1 to 4) has its top edge at PH*(DataY + PlotSpaceY*(K-1)), which is 0.28, 0.40,
        ' 0.52 and 0.64 of PH. Each plot is five LineSpace steps (0.08 PH) tall, and spans PW2
        ' from col1X.
        Dim col1X As Single = PW * 0.08
        Dim Y1 As Single = PH * 0.32
        Dim col2X As Single = PW * 0.4
        Dim Y2 As Single = PH * 0.2
        Dim LineSpace As Single = 0.016
        Dim PlotSpaceY As Single = 0.12   ' distance between plots
        Dim DataY As Single = 0.28
        Dim LabelArrayB(8) As Object
        Dim LabelArrayA(8) As Object
        MSGout = langRM.GetString("EN1192")
        MS = Bold2023_6.MeasureString(MSGout)
        ' Each channel title is centred on PW*0.03 and sits 0.015 PH above its plot's top edge, in
        ' the same order as the four plots.
        page.Canvas.DrawString(MSGout, Bold2023_6, PdfBrushes.Orange, (PW * 0.06) / 2 - MS.Width / 2, PH * 0.265)
        MSGout = langRM.GetString("EN1193")
        MS = Bold2023_6.MeasureString(MSGout)
        page.Canvas.DrawString(MSGout, Bold2023_6, PdfBrushes.Green, (PW * 0.06) / 2 - MS.Width / 2, PH * 0.385)
        MSGout = langRM.GetString("EN1194")
        MS = Bold2023_6.MeasureString(MSGout)
        page.Canvas.DrawString(MSGout, Bold2023_6, PdfBrushes.Red, (PW * 0.06) / 2 - MS.Width / 2, PH * 0.505)
        MSGout = "Microphone"
        MS = Bold2023_6.MeasureString(MSGout)
        page.Canvas.DrawString(MSGout, Bold2023_6, PdfBrushes.Blue, (PW * 0.06) / 2 - MS.Width / 2, PH * 0.625)
        Dim PW2 As Single = PW * 0.8
        Dim PH2 As Single = PH * 0.08
        'draw summaries
        PKLL = Nothing
        PKTT = Nothing
        PKVV = Nothing
        PKAA = Nothing
        PKVSS = Nothing
        Dim sumY As Single = PH * 0.05
        Dim sumY2 As Single = PH * 0.05
        Dim sumY3 As Single = PH * 0.05
        Dim SumY4 As Single = PH * 0.05
        Dim GZ1, GZ2 As Single
        ' Without zoom the span runs from about 1 to EDD*ESR. With zoom it uses the stored zoom
        ' bounds.
        If Zooming <> True Then
            GZ1 = 1.000000001
            GZ2 = EDD * ESR
        Else
            GZ1 = GlobalZoomX1
            GZ2 = GlobalZoomX2
        End If
        ' The bar is reset to 0 and its maximum set to four times the upper span bound GZ2.
        Form1.ProgressBar1.Value = Form1.ProgressBar1.Maximum / 2
        Form1.ProgressBar1.Value = 0
        Form1.ProgressBar1.Maximum = GZ2 * 4
        'grid relative to PH -----------------
        Dim K, L As Integer
        ' draw waveform plots
        For K = 1 To 4                          'plots
            For L = 0 To 5                      'lines
                page.Canvas.DrawLine(IIf(L < 5, BG, BA), _
                    col1X, PH * (DataY + PlotSpaceY * (K - 1) + LineSpace * L), _
                    col1X + PW2, PH * (DataY + PlotSpaceY * (K - 1) + LineSpace * L))
            Next L
        Next K
        Dim PBFreqClass As New List(Of Integer)
        If Zooming <> True Then
            Dim sectionsizeFREQ = PW2 / 10
            ' The frequency range is cut into ten steps rounded to 0.1 Hz. For example, lowfrq 0
            ' and highfrq 1000 give labels 0, 100, up to 1000 Hz on 11 lines.
            Dim sectionTextSizeFREQ As Single = Format((highfrq - lowfrq) / 10, "0.0")
            For L = 0 To 10
                Dim LMF As Single = col1X + L * sectionsizeFREQ
                Dim TXF As Single = Format(L * sectionTextSizeFREQ + lowfrq, "0.0")
                For K = 0 To 3
                    page.Canvas.DrawLine(IIf(L = 0, BA, BG), LMF, PH * (DataY + PlotSpaceY * K), LMF, PH * (DataY + PlotSpaceY * K + LineSpace * 5))
                    ' Each tick runs 0.01 PH below the plot's baseline, and the label is drawn
                    ' just under it.
                    page.Canvas.DrawLine(BL2023Pen_B, LMF, PH * (DataY + PlotSpaceY * K + LineSpace * 5), LMF, PH * (DataY + PlotSpaceY * K + LineSpace * 5 + 0.01))
                    MS = Bold2023_5.MeasureString(TXF & " Hz")
                    page.Canvas.DrawString(TXF & " Hz", Bold2023_5, PdfBrushes.Black, LMF - MS.Width / 2, PH * (DataY + PlotSpaceY * K + LineSpace * 5 + 0.01))
                Next
            Next L
        Else
            ' In zoom mode the x axis is labelled in seconds instead of hertz, with 16 ticks
            ' spread evenly over the zoom span.
            Dim SNUM As Single = GlobalZoomX1 / (NumPBSamp + NumSAMP)
            Dim sectionsize As Single = Math.Abs(GlobalZoomX2 - GlobalZoomX1)
            Dim sectionTextSize As Single = (Math.Abs(GlobalZoomX2 - GlobalZoomX1) + 1) / (NumPBSamp + NumSAMP)
            Dim sectionloop As Single = sectionsize / 15
            For L = 0 To 15
                ' The time is the zoom start's share of all samples times EDD, plus L fifteenths
                ' of the span in seconds, minus the NumPBSamp lead-in. For example, ESR 1000 and a
                ' span of 1500 samples advance each label by 0.1 s.
                Dim TX As String = Format(SNUM * CSng(EDD) + sectionloop * L / ESR - ((NumPBSamp) / ESR), "#0.00;;\0") & "s"
                MS = Bold2023_5.MeasureString(TX)
                For K = 0 To 3
                    ' sectionloop/sectionsize is always 1/15, so tick L sits at col1X + L*PW2/15.
                    page.Canvas.DrawLine(B1, col1X + (sectionloop / sectionsize) * L * PW2, PH * (DataY + PlotSpaceY * K + LineSpace * 5), col1X + (sectionloop / sectionsize) * L * PW2, PH * (DataY + PlotSpaceY * K + LineSpace * 5 + 0.01))
                    page.Canvas.DrawString(TX, Bold2023_5, PdfBrushes.Black, col1X + (sectionloop / sectionsize) * L * PW2 - MS.Width / 2, PH * (DataY + PlotSpaceY * K + LineSpace * 5 + 0.01))
                    page.Canvas.DrawLine(IIf(L = 0, BA, BG), col1X + (sectionloop / sectionsize) * L * PW2, PH * (DataY + PlotSpaceY * K), col1X + (sectionloop / sectionsize) * L * PW2, PH * (DataY + PlotSpaceY * K + LineSpace * 5))
                Next K
            Next L
            MSGout = "ZOOM PLOT"
            MS = Bold2023_10.MeasureString(MSGout)
            ' The red marker is right-aligned to 0.99 PW, just above the first plot.
            page.Canvas.DrawString(MSGout, Bold2023_10, PdfBrushes.Red, PW * 0.99 - MS.Width, PH * 0.24)
        End If
        'draw line for Top Row, 4 lines across
        For K = 1 To 4
            ' The labels follow the scale PlotDataL gives the plot below: the span of its spectrum
            ' over bins 0 to TOP - 1 (100 when 0.01 or less) on the top row, falling by a fifth a
            ' row to 0 on the bottom row.
            Dim Spectrum() As Double = Choose(K, WaveLFFT, WaveTFFT, WaveVFFT, WaveAFFT)
            Dim Bins As Integer = Choose(K, TOPArrayL, TOPArrayT, TOPArrayV, TOPArrayA)
            Dim SpanY As Double = Spectrum.Take(Bins).Max - Spectrum.Take(Bins).Min
            If SpanY <= 0.01 Then SpanY = 100
            For D As Integer = 0 To 4
                LabelArrayB(D) = SpanY * (5 - D) / 5
            Next
            LabelArrayB(8) = 0
            ' Arrays are reference types, so LabelArrayA and LabelArrayB now name the same array
            ' and hold identical values.
            LabelArrayA = LabelArrayB
            ' The vertical axis line runs at col1X from the plot's top to its baseline.
            page.Canvas.DrawLine(BA, col1X, PH * (DataY + 0.12 * (K - 1)), col1X, PH * (DataY + PlotSpaceY * (K - 1) + LineSpace * 5))
            For D As Integer = 1 To 5
                ' Short ticks from 0.075 PW to col1X mark each grid line. D = 1 also draws the
                ' tick for the top line.
                page.Canvas.DrawLine(BA, PW * 0.075, PH * (DataY + PlotSpaceY * (K - 1) + LineSpace * D), col1X, PH * (DataY + PlotSpaceY * (K - 1) + LineSpace * D))
                If D = 1 Then page.Canvas.DrawLine(BA, PW * 0.075, PH * (DataY + PlotSpaceY * (K - 1) + LineSpace * (D - 1)), col1X, PH * (DataY + PlotSpaceY * (K - 1) + LineSpace * (D - 1)))
                If K < 4 Then
                    ' Labels are right-aligned to the tick start and centred on their grid line.
                    ' For example, SpanY 50 gives 50, 40, 30, 20 and 10 from top down.
                    Dim T1 As String = RSet(Format(LabelArrayB(D - 1), "0.###;;\0"), 6)
                    MS = Bold2023_5.MeasureString(T1)
                    page.Canvas.DrawString(T1, Bold2023_5, PdfBrushes.Black, PW * 0.075 - MS.Width, PH * (DataY + PlotSpaceY * (K - 1) + LineSpace * (D - 1)) - MS.Height / 2)
                Else
                    ' The fourth plot shows up to eight decimals in an 8 character field, for
                    ' spectra with very small values.
                    Dim T1 As String = RSet(Format(LabelArrayA(D - 1), "0.########;;\0"), 8)
                    MS = Bold2023_5.MeasureString(T1)
                    page.Canvas.DrawString(T1, Bold2023_5, PdfBrushes.Black, PW * 0.075 - MS.Width, PH * (DataY + PlotSpaceY * (K - 1) + LineSpace * (D - 1)) - MS.Height / 2)
                End If
            Next D
            If K < 4 Then
                ' The bottom label is always 0, taken from slot 8, and placed on the baseline.
                Dim T1 As String = RSet(Format(LabelArrayB(8), "0.###;;\0"), 6)
                MS = Bold2023_5.MeasureString(T1)
                page.Canvas.DrawString(T1, Bold2023_5, PdfBrushes.Black, PW * 0.075 - MS.Width, PH * (DataY + PlotSpaceY * (K - 1) + LineSpace * 5) - MS.Height / 2)
            Else
                Dim T1 As String = RSet(Format(LabelArrayA(8), "0.########;;\0"), 8)
                MS = Bold2023_5.MeasureString(T1)
                page.Canvas.DrawString(T1, Bold2023_5, PdfBrushes.Black, PW * 0.075 - MS.Width, PH * (DataY + PlotSpaceY * (K - 1) + LineSpace * 5) - MS.Height / 2)
            End If
        Next K
        Const CN As Integer = 4
        For K = 1 To CN
            Select Case K - 1
                Case 0
                    ' Each call draws one channel's spectrum into plot K. It uses the same TOP bin
                    ' count as the labels above, and its result is kept in that channel's
                    ' frequency variable.
                    LFreq = PlotDataL(dataXp, WaveLFFT, TOPArrayL, K, True, True, number_of_data, nw, UnderFREQL, PW, PH, page)
                Case 1
                    TFreq = PlotDataL(dataXp, WaveTFFT, TOPArrayT, K, True, True, number_of_data, nw, UnderFREQT, PW, PH, page)
                Case 2
                    VFreq = PlotDataL(dataXp, WaveVFFT, TOPArrayV, K, True, True, number_of_data, nw, UnderFREQV, PW, PH, page)
                Case 3
                    AFreq = PlotDataL(dataXp, WaveAFFT, TOPArrayA, K, True, True, number_of_data, nw, UnderFREQA, PW, PH, page)
            End Select
        Next K

        'draw the plot box and data
        AddTopHeaderGrid(page, PW, PH)
        ' Drawn after the traces so the header grids are not covered by them.
        AddFFTHeaderGrid(page, PW, PH)
        'draw watermark
        page.Canvas.SetTransparency(12.0F)
        ' The signature image is written once from the embedded resource into AppPath and reused
        ' from disk on later pages.
        If Not File.Exists(AppPath & "SynenorSig.jpg") Then
            My.Resources.synenor114x35.Save(AppPath & "SynenorSig.jpg")
        End If
        Dim SynenorINC As PdfImage = PdfImage.FromFile(AppPath & "SynenorSig.jpg")
        ' The image is drawn at 8 percent of its pixel size in the lower right corner, under the
        ' transparency set above.
        Dim SynenorW As Single = SynenorINC.Width * 0.08
        Dim SynenorH As Single = SynenorINC.Height * 0.08
        page.Canvas.DrawImage(SynenorINC, PW * 0.895, PH * 0.95, SynenorW, SynenorH)

        ' The product version and name come from the running application and sit below the
        ' watermark.
        Dim VER As String = "Version " & Application.ProductVersion & vbCrLf & " " & Application.ProductName
        page.Canvas.DrawString(VER, Lite2023_4, PdfBrushes.Black, PW * 0.9, PH * 0.97)
    End Function
#End Region
End Class
