' Builds PDF report pages with Spire.Pdf from a print specification string. The constructor stores
' the spec, the export lists and the target document, and it prepares fonts, pens and brushes,
' either per-channel colors or all black depending on a stored setting. NewStart_Print_Report
' picks the page orientation from the spec's second character and adds a page. A landscape or
' portrait dispatcher then uses the third character to choose which sections to draw: waveforms,
' BOM curves, bars, statistics or a summary table. LandWave plots up to four channels in stacked
' bands, records each channel's peaks in shared fields, and passes its right edge to LandCal for
' the calibration traces, while GetAllPeaks and Get60Peaks fill and trim the shared BOMPeaks
' array.
Imports MathLibX
Imports Spire.Pdf
Imports Spire.Pdf.Graphics
Imports Spire.Pdf.Tables
Imports Spire.Pdf.AutomaticFields
Imports System.IO

Partial Public Class NewPrintFunctions
#Region "Protected Classes"

    Dim FFTX1 As FFTX


    Dim WithEvents PrintDocument1 As Printing.PrintDocument

    Dim PageSetupDialog1 As System.Windows.Forms.PageSetupDialog


    ''' <summary>
    ''' Print specification: the character at index 1 picks the orientation ("L" or "P") and the one
    ''' at index 2 picks the report body, so the string needs at least three characters or Substring
    ''' throws.
    ''' </summary>
    Dim _PrintSpec As String
    Dim MSGout, BOMNameOut As String
    ''' <summary>
    ''' Measured text sizes shared between methods; MST and MSC are set by Print_Top, and MST only
    ''' changes when the file-path line is printed, otherwise it keeps its previous value.
    ''' </summary>
    Dim MS, MSC, MST As SizeF
    ''' <summary>
    ''' All fonts are created once in the constructor and reused by every drawing method.
    ''' </summary>
    Dim MedBoldFont, MedItalicFont, EightFont, EightItalicfont, NineBoldFont As PdfTrueTypeFont
    Dim NineItalicFont, TenFont, TenItalicFont, TenBoldFont, NineBoldItalicFont, NineFont As PdfTrueTypeFont
    Dim ElevFont, ElevBoldFont, TwelBoldFont, TwelBoldItalicFont As PdfTrueTypeFont
    Dim thedoc As PdfDocument
    ''' <summary>
    ''' Per-channel brushes; in color mode they differ, otherwise every one is black.
    ''' </summary>
    Dim BrL, BrT, BrV, BrA, BrM As PdfBrush
    ''' <summary>
    ''' Pens built from the brushes above; BL, BT, BV and BA stroke the R, T, V and A traces in
    ''' LandWave and LandCal.
    ''' </summary>
    Dim B1, B2, B3, BL, BT, BV, BA, BM, PYG As PdfPen

    Dim DisplayDA As Boolean

    Dim PI As Single = 3.1415925
    ''' <summary>
    ''' Running absolute peak magnitude per channel, reset to zero at the start of each LandWave and
    ''' raised only by samples whose index is above NumPBSamp.
    ''' </summary>
    Dim PKLL, PKTT, PKVV, PKAA As Integer
    ''' <summary>
    ''' Last raw sample value LandWave read for each of the first three channels.
    ''' </summary>
    Dim HPVL, HPVT, HPVV As Integer
    ''' <summary>
    ''' Sample index of each channel's peak and its vertical offset inside its band, used to place
    ''' the peak markers; pkvms is the index of the largest vector sum.
    ''' </summary>
    Dim PKL, PKT, PKV, PKA, PKPL, PKPT, PKPV, PKPA, pkvms As Integer
    ''' <summary>
    ''' Largest value of 1 + L² + T² + V² found by LandWave.
    ''' </summary>
    Dim PKVSS As Decimal
    ''' <summary>
    ''' Peak table: row 0 holds a peak magnitude, row 1 the number of steps walked back from the
    ''' half-wave end; column 0 is never filled, GetAllPeaks resizes the table and Get60Peaks
    ''' replaces it.
    ''' </summary>
    Dim BOMPeaks(1, 60) As Object


    Dim Lmargin, Rmargin, Tmargin, Bmargin As Integer

    ''' <summary>
    ''' Late-bound list of export entries whose Count sets how many rows SumListTemp builds;
    ''' ExportArrayName is indexed in step with it.
    ''' </summary>
    Dim ExportArrayMode As Object
    Dim ExportArrayName As Object
    ''' <summary>
    ''' Target document; it must expose Pages.Add, which both page-creating methods call through
    ''' late binding.
    ''' </summary>
    Dim PDFMainDoc As Object
    Public Shared ReadOnly Letter As SizeF

    ''' <summary>
    ''' Stores the four arguments and sets up drawing resources; no page is added until Pager or
    ''' NewStart_Print_Report runs.
    ''' </summary>
    Sub New(ByVal PJob As Object, ByVal Passvar1 As Object, ByVal Passvar2 As Object, ByVal Passvar3 As Object)
        _PrintSpec = PJob
        ExportArrayMode = Passvar1
        ExportArrayName = Passvar2
        PDFMainDoc = Passvar3

        MedBoldFont = New PdfTrueTypeFont(New Font("Times New Roman", 14, FontStyle.Bold))
        TwelBoldFont = New PdfTrueTypeFont(New Font("Times New Roman", 12, FontStyle.Bold))
        TwelBoldItalicFont = New PdfTrueTypeFont(New Font("Times New Roman", 12, FontStyle.Bold Or FontStyle.Italic))
        MedItalicFont = New PdfTrueTypeFont(New Font("Times New Roman", 14, FontStyle.Bold Or FontStyle.Italic))
        EightItalicfont = New PdfTrueTypeFont(New Font("Times New Roman", 8, FontStyle.Italic))
        EightFont = New PdfTrueTypeFont(New Font("Times New Roman", 8, FontStyle.Regular))
        NineItalicFont = New PdfTrueTypeFont(New Font("Times New Roman", 9, FontStyle.Italic))
        NineFont = New PdfTrueTypeFont(New Font("Times New Roman", 9, FontStyle.Regular))
        NineBoldFont = New PdfTrueTypeFont(New Font("Times New Roman", 9, FontStyle.Bold))
        NineBoldItalicFont = New PdfTrueTypeFont(New Font("Times New Roman", 9, FontStyle.Bold Or FontStyle.Italic))
        TenFont = New PdfTrueTypeFont(New Font("Times New Roman", 10, FontStyle.Regular))
        TenBoldFont = New PdfTrueTypeFont(New Font("Times New Roman", 10, FontStyle.Bold))
        TenItalicFont = New PdfTrueTypeFont(New Font("Times New Roman", 10, FontStyle.Italic))
        ElevFont = New PdfTrueTypeFont(New Font("Times New Roman", 11, FontStyle.Regular))
        ElevBoldFont = New PdfTrueTypeFont(New Font("Times New Roman", 11, FontStyle.Bold))
        ' A missing setting falls back to True.
        DisplayDA = GetSetting("SuperGraphics2020", "Startup", "ReportDA", True)
        ' B1 is a hairline pen shared by the frames, peak markers, tick marks, BOM curves and the
        ' table borders, so changing its DashStyle affects all later drawing that uses it.
        B1 = New PdfPen(Color.Black, 0.01)
        B2 = New PdfPen(Color.Black, 1)
        B3 = New PdfPen(Color.Black, 2)
        ColorFlag = GetSetting("SuperGraphics2020", "Startup", "Color", True)


        ' When color is on each channel gets its own brush and pen; otherwise everything is black
        ' so the printout stays monochrome.
        If ColorFlag = True Then
            BrL = New PdfSolidBrush(Color.Blue)
            BrT = New PdfSolidBrush(Color.Red)
            BrV = New PdfSolidBrush(Color.ForestGreen)
            BrA = New PdfSolidBrush(Color.Black)
            BrM = New PdfSolidBrush(Color.MediumBlue)
            BL = New PdfPen(BrL, 0.01)
            BT = New PdfPen(BrT, 0.01)
            BV = New PdfPen(BrV, 0.01)
            BA = New PdfPen(Color.Black, 0.01)
            BM = New PdfPen(BrM, 0.01)
            PYG = New PdfPen(Color.YellowGreen)
        Else
            BrL = New PdfSolidBrush(Color.Black)
            BrT = New PdfSolidBrush(Color.Black)
            BrV = New PdfSolidBrush(Color.Black)
            BrA = New PdfSolidBrush(Color.Black)
            BrM = New PdfSolidBrush(Color.Black)
            BL = New PdfPen(BrL, 0.01)
            BT = New PdfPen(BrT, 0.01)
            BV = New PdfPen(BrV, 0.01)
            BA = New PdfPen(BrV, 0.01)
            BM = New PdfPen(BrM, 0.01)
            PYG = New PdfPen(Color.Black)
        End If
    End Sub

    ''' <summary>
    ''' Always adds a 510 x 690 landscape page with 5-point margins and draws the landscape report,
    ''' whatever the spec's orientation character is.
    ''' </summary>
    Function Pager() As Object
        Dim g As PdfPageBase = PDFMainDoc.Pages.Add(New SizeF(510, 690), New PdfMargins(5, 5), 0, PdfPageOrientation.Landscape)

        Print_Landscape_7100(g)
    End Function

    ''' <summary>
    ''' A second character other than "L" or "P" adds no page and draws nothing.
    ''' </summary>
    Function NewStart_Print_Report() As Object

        Select Case _PrintSpec.Substring(1, 1)
            Case "L"
                Dim g As PdfPageBase = PDFMainDoc.Pages.Add(New SizeF(510, 690), New PdfMargins(5, 5), 0, PdfPageOrientation.Landscape)

                Print_Landscape_7100(g)
            Case "P"
                ' The size pair here is 690 x 510, the reverse of the landscape branch, and the
                ' orientation flag is Portrait.
                Dim LetterPort = New SizeF(690, 510)
                Dim Pmarg As New PdfMargins(5, 5)
                Dim g As PdfPageBase = PDFMainDoc.Pages.Add(LetterPort, Pmarg, 0, PdfPageOrientation.Portrait)

                Print_Portrait_Reports(g)

        End Select


    End Function


    ''' <summary>
    ''' Frames the page with the hairline pen, draws the header, then picks the body sections from
    ''' the spec's third character; the sections all draw on the same page g.
    ''' </summary>
    Private Function Print_Landscape_7100(ByVal g As PdfPageBase) As Object


        Dim PH As Single = g.Canvas.ClientSize.height
        Dim PW As Single = g.Canvas.ClientSize.width

        g.Canvas.DrawRectangle(B1, New RectangleF(New PointF(0, 0), g.Canvas.ClientSize))
        Dim LPS As Single
        Dim CPS As Single
        Print_Top(g, PW, PH)
        LPS = MST.Height / 2

        ' For "L" this first Select adds LandNewPage, and the second Select then also runs
        ' SumListTemp, so both happen for that code.
        Select Case _PrintSpec.Substring(2, 1)
            Case "L"
                LandNewPage(g, PH, PW)
                ' DoEvents lets the form repaint, including the progress bar LandWave advances,
                ' between the longer sections.
                Application.DoEvents()
        End Select


        Select Case _PrintSpec.Substring(2, 1)

            Case "Q"
                LandWave(g, PH, PW)
                Application.DoEvents()
                LandBOM(g, PH, PW)
                Application.DoEvents()
                LandStats(g, PH, PW)
                Application.DoEvents()
            Case "P"

                LandWave(g, PH, PW)
                Application.DoEvents()
                LandBOM(g, PH, PW)
                Application.DoEvents()
                LandStats(g, PH, PW)

            Case "F"
                LandWave(g, PH, PW)
                LandFFT(g, PH, PW)
                LandStats(g, PH, PW)
            Case "D"
                LandWave(g, PH, PW)
                LandDispAccel(g, PH, PW, True)
                LandStats(g, PH, PW)
            Case "A"
                LandWave(g, PH, PW)

                LandDispAccel(g, PH, PW, False)
                LandStats(g, PH, PW)

            ' "W" leaves the page with only its frame and header.
            Case "W"

            Case "B"

                LandBar(g, PH, PW)
                LandStats(g, PH, PW)

            Case "L"
                SumListTemp(g, PH, PW)


            Case "T"
                LandWave(g, PH, PW)
                LandBOM(g, PH, PW)
                LandStats(g, PH, PW)
        End Select

    End Function


    ''' <summary>
    ''' Mirrors the landscape dispatch with the Port* methods, but frames with the 1-point pen B2
    ''' and does not call Print_Top.
    ''' </summary>
    Private Function Print_Portrait_Reports(ByVal g As PdfPageBase) As Object


        Dim PH As Single = g.Canvas.ClientSize.height
        Dim PW As Single = g.Canvas.ClientSize.width

        g.Canvas.DrawRectangle(B2, New RectangleF(New System.Drawing.PointF(0, 0), g.Canvas.ClientSize))
        Dim LPS As Single
        Dim CPS As Single
        LPS = MST.Height / 2

        Select Case _PrintSpec.Substring(2, 1)
            Case "L"
                PortNewPage(g, PH, PW)
                Application.DoEvents()
        End Select


        Select Case _PrintSpec.Substring(2, 1)

            Case "Q"
                PortWave(g, PH, PW)
                Application.DoEvents()
                PortBom(g, PH, PW)
                Application.DoEvents()
                PortStats(g, PH, PW)
                Application.DoEvents()
            Case "P"

                PortWave(g, PH, PW)
                Application.DoEvents()
                PortBom(g, PH, PW)
                Application.DoEvents()
                PortStats(g, PH, PW)

            Case "F"
                PortWave(g, PH, PW)
                PortFFT(g, PH, PW)
                PortStats(g, PH, PW)
            Case "D"
                PortWave(g, PH, PW)
                PortDispAccel(g, PH, PW, True)
                PortStats(g, PH, PW)
            Case "A"
                PortWave(g, PH, PW)

                PortDispAccel(g, PH, PW, False)
                PortStats(g, PH, PW)

            Case "W"

            Case "B"

                PortBar(g, PH, PW)
                PortStats(g, PH, PW)

            Case "L"
                SumListTemp(g, PH, PW)

            Case "T"
                PortWave(g, PH, PW)
                PortBom(g, PH, PW)
                PortStats(g, PH, PW)
        End Select

    End Function

    Private Function PortFFT(ByVal g As Object, ByVal PW As Object, ByVal PH As Object) As Object

    End Function

    Private Function PortDispAccel(ByVal g As Object, ByVal PW As Object, ByVal PH As Object, ByVal Disp As Object) As Object

    End Function

    ''' <summary>
    ''' Draws the page header: the customer name centered near the top in 20-point bold, version and
    ''' product at the left, a fixed text right-aligned, and optionally the file name and phone
    ''' line.
    ''' </summary>
    Private Function Print_Top(ByVal g As PdfPageBase, ByVal PW As Object, ByVal PH As Object) As Object

        Dim PDF20 As PdfTrueTypeFont = New PdfTrueTypeFont(New Font("Times New Roman", 20, FontStyle.Bold))

        MSC = PDF20.MeasureString(Module1.CustomerName)

        ' Centered by subtracting half the measured width from the page middle; for PW 680 and a
        ' 200-point-wide name, x = 340 - 100 = 240.
        g.canvas.DrawString(Module1.CustomerName, PDF20, Spire.Pdf.Graphics.PdfBrushes.Black, (PW * 0.5) - (MSC.Width * 0.5), PH * 0.01)
        g.canvas.DrawString(String.Format("Version {0}", My.Application.Info.Version.ToString) + " (" + My.Application.Info.ProductName.ToString + ")",
                            EightItalicfont, PdfBrushes.Black, PW * 0.01, PH * 0.025)
        MS = EightItalicfont.MeasureString("Sample Instruments Co.")
        ' Right-aligned by starting at PW minus the measured width, so the text ends at the right
        ' edge.
        g.canvas.DrawString("Sample Instruments Co.",
                            EightItalicfont, PdfBrushes.Black, PW - MS.Width, PH * 0.025)
        ' ShowFile_Path's first character turns the file line on and its second chooses the full
        ' path ("Y") or just the file name, so the setting needs two characters when the first is
        ' "Y".
        If Module1.ShowFile_Path.Substring(0, 1) = "Y" Then
            If Module1.ShowFile_Path.Substring(1, 1) = "Y" Then
                MSGout = langRM.GetString("EN1041") & ": " & Module1.FileToUse
                MS = EightItalicfont.MeasureString(MSGout)
            Else
                MSGout = langRM.GetString("EN1041") & ": " & System.IO.Path.GetFileName(Module1.FileToUse)
                MS = EightItalicfont.MeasureString(MSGout)
            End If

            g.canvas.DrawString(MSGout, EightItalicfont, PdfBrushes.Black, (PW * 0.5) - (MS.Width / 2), PH * 0.005)
            ' The phone line sits below the file line, offset by the height of the customer name
            ' measured in MSC.
            MST = EightItalicfont.MeasureString(langRM.GetString("EN1091") & ": " & CustomerPhone)
            g.canvas.DrawString(langRM.GetString("EN1091") & ": " & CustomerPhone, EightItalicfont, PdfBrushes.Black,
                                              (PW * 0.5) - (MST.Width * 0.5), (PH * 0.005) + MSC.Height)

        End If

    End Function

    ''' <summary>
    ''' Plots the waveforms in a box spanning 3%-55% of the width and 55%-95% of the height, in four
    ''' bands each 10% of the page height (R, T, V, and A when Grafs starts with "S"). It also finds
    ''' each channel's peak, marks it, draws the time axis, and ends by calling LandCal in the space
    ''' right of the traces.
    ''' </summary>
    Private Function LandWave(ByVal g As PdfPageBase, ByVal PW As Object, ByVal PH As Object) As Object
        ' System.Drawing.Rectangle takes integers, so the box corners are converted to whole
        ' points.
        g.canvas.Drawrectangle(B1, New Rectangle(PW * 0.03, PH * 0.55, PW * 0.55 - PW * 0.03, PH * 0.95 - PH * 0.55))

        Dim WL(), WT(), WV(), WA() As Double
        Dim WAdispS As String
        Dim TickPad As String
        Dim MaxL, MaxT, MaxV, MaxF, MS3, SH, SG, SGT, SC As Single
        Dim ST, SX, SY, SZ As Single
        Dim ROi As Integer
        Dim MXT, MXL, MXV, MXF, ST0, SX0, SY0, SZ0 As Single
        Dim PENX As Pen = New Pen(Color.Black, 1)
        ' The air scale label and the fourth band are drawn only when Grafs starts with "S".
        If Grafs.Substring(0, 1) = "S" Then
            WAdispS = DataConversion.Global_Calculations("AirScale", ASH, IIf(DisplayS = "mb", 1, DSConv)) & DisplayS & "/div"
            MSGout = langRM.GetString("EN1219") & ": " & WAdispS
            MS = NineItalicFont.MeasureString(MSGout)
            g.canvas.DrawString(MSGout, NineItalicFont, PdfBrushes.Black, (PW * 0.4), (PH * 0.53))
        End If
        ' Filtered mode swaps in the filtered R, T and V arrays, while the air channel always uses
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

        SG = SurGrid

        SGT = SH
        SC = &H7FFF0000

        SH = 1

        ROi = CInt(SH * 2)


        ' The seismic scale label goes at 10% of the width, beside the air label at 40%.
        WAdispS = DataConversion.Global_Calculations("SeismicScale", ASH, IIf(DisplayG = "", 1, DUConv)) & DisplayT & DisplayG & "/div"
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

        ' kld is the horizontal span of the traces (47% of PW) and tld is one band's height (10%
        ' of PH); with PW 680 and PH 510 these are 319.6 and 51.
        Dim kld As Single = PW * 0.5 - PW * 0.03
        Dim tld As Single = PH * 0.1
        ' Peak trackers restart for every call, so each page reports only its own peaks.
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


        ' Unzoomed plots samples 1 to EDD*ESR; zoomed plots the range GlobalZoomX1 to
        ' GlobalZoomX2.
        If Zooming = False Then
            MWTempX1 = 1
            MWTempX2 = EDD * ESR
        Else
            MWTempX1 = GlobalZoomX1
            MWTempX2 = GlobalZoomX2
        End If

        Form1.ProgressBar1.Value = Form1.ProgressBar1.Maximum / 2
        Form1.ProgressBar1.Value = 0
        ' Four passes each advance the bar once per sample, so the maximum is four times the
        ' sample count.
        Form1.ProgressBar1.Maximum = MWTempX2 * 4


        Dim rot, spot, gountn, gountnt, hptemp, hptemp2, hptemva As Single
        Dim GRL, GRT, GRV, GRA, GRW As Single
        Dim PtX, PtY As Single
        Dim ia, i, startp As Single


        ' One pass per band. Each pass clears WAL1 and seeds it with the band's left-edge
        ' midpoint, so the first segment starts there.
        For stemp As Integer = 1 To 4
            gpp.StartFigure()
            gpt.StartFigure()
            gpv.StartFigure()
            gpa.StartFigure()
            WAL1.Clear()
            WAL1.Add(New PointF(Math.Round(PW * 0.03, 1), Math.Round(tld / 2 + (PH * (0.55 + 0.1 * (stemp - 1))), 1)))
            For ia = MWTempX1 To MWTempX2
                Form1.ProgressBar1.Increment(1)

                ' Maps a sample to x as (ia - X1) * kld / (X2 - X1), so the first sample lands at
                ' 0 and the last at kld. With X1 1, X2 1025 and kld 319.6, sample 513 maps to
                ' 159.8; gountn is the previous sample's position, clamped at 0.
                gountn = ((CSng(ia) - 1 - MWTempX1) * (kld / (MWTempX2 - MWTempX1)))
                If gountn < 0 Then gountn = 0
                gountnt = ((CSng(ia) - MWTempX1) * (kld / (MWTempX2 - MWTempX1)))

                Select Case stemp - 1
                    Case 0
                        rot = WL(ia)

                        i = ASH
                        HPVL = rot
                        SGT = i
                        ' Maps a count to a depth in the band: mid-band plus rot / 2^GraphBits
                        ' times band height times ASH. With rot 1024, GraphBits 12, tld 51 and ASH
                        ' 1 that is 25.5 + 12.75 = 38.25; larger counts go lower on the page.
                        GRL = tld / 2 + (rot / (2 ^ GraphBits)) * tld * SGT
                        ' Samples at or below index NumPBSamp never become the peak.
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
                        ' ia - (MWTempX1 - 1) is the index of the point just added, so each sample
                        ' adds one segment from the previous point; for X1 1 the first sample
                        ' joins index 0, the seed point, to index 1.
                        gpp.AddLine(WAL1(ia - (MWTempX1 - 1) - 1), WAL1(ia - (MWTempX1 - 1)))
                        FUNTY = GRL
                    Case 1
                        rot = WT(ia)

                        i = ASH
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

                        i = ASH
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
                        ' Without the "S" mode the fourth pass adds no points, leaving the air
                        ' path empty.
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


                ' The same sum is evaluated in all four passes; since later passes see equal
                ' values and the test is strict, only the first pass updates PKVSS and pkvms.
                If (1 ^ 2 + (WL(ia) ^ 2)) + (WT(ia) ^ 2) + (WV(ia) ^ 2) > PKVSS Then
                    PKVSS = (1 ^ 2 + (WL(ia) ^ 2)) + (WT(ia) ^ 2) + (WV(ia) ^ 2)
                    pkvms = ia
                End If

            Next

        Next
        ' Each path is stroked before CloseAllFigures, so the drawn traces stay open polylines.
        g.Canvas.DrawPath(BL, gpp)
        g.Canvas.DrawPath(BT, gpt)
        g.Canvas.DrawPath(BV, gpv)
        g.Canvas.DrawPath(BA, gpa)
        gpp.CloseAllFigures()
        gpt.CloseAllFigures()
        gpv.CloseAllFigures()
        gpa.CloseAllFigures()

        ' Each peak gets a 5 x 5 circle centred vertically on its trace; unzoomed x scales the
        ' peak index by kld over all samples, zoomed x uses the offset from GlobalZoomX1 over the
        ' zoom span plus one.
        If Zooming = False Then
            g.canvas.Drawpie(B1, tld / 2 + (PKL * kld / (NumSAMP + NumPBSamp)) + (PW * 0.03), PKPL + (PH * 0.55) - 2.5, 5, 5, 0, 360)
            g.canvas.Drawpie(B1, tld / 2 + (PKT * kld / (NumSAMP + NumPBSamp)) + (PW * 0.03), PKPT + (PH * 0.65) - 2.5, 5, 5, 0, 360)
            g.canvas.Drawpie(B1, tld / 2 + (PKV * kld / (NumSAMP + NumPBSamp)) + (PW * 0.03), PKPV + (PH * 0.75) - 2.5, 5, 5, 0, 360)
            If Grafs.Substring(0, 1) = "S" Then
                g.canvas.Drawpie(B1, tld / 2 + (PKA * kld / (NumSAMP + NumPBSamp)) + (PW * 0.03), PKPA + (PH * 0.85) - 2.5, 5, 5, 0, 360)
            End If
        Else
            g.canvas.Drawpie(B1, tld / 2 + ((PKL - GlobalZoomX1) * kld / (GlobalZoomX2 - GlobalZoomX1 + 1)) + (PW * 0.03), PKPL + (PH * 0.55) - 2.5, 5, 5, 0, 360)
            g.canvas.Drawpie(B1, tld / 2 + ((PKT - GlobalZoomX1) * kld / (GlobalZoomX2 - GlobalZoomX1 + 1)) + (PW * 0.03), PKPT + (PH * 0.65) - 2.5, 5, 5, 0, 360)
            g.canvas.Drawpie(B1, tld / 2 + ((PKV - GlobalZoomX1) * kld / (GlobalZoomX2 - GlobalZoomX1 + 1)) + (PW * 0.03), PKPV + (PH * 0.75) - 2.5, 5, 5, 0, 360)
            If Grafs.Substring(0, 1) = "S" Then
                g.canvas.Drawpie(B1, tld / 2 + ((PKA - GlobalZoomX1) * kld / (GlobalZoomX2 - GlobalZoomX1 + 1)) + (PW * 0.03), PKPA + (PH * 0.85) - 2.5, 5, 5, 0, 360)
            End If
        End If

        ' A dashed vertical marker is drawn at the NumPBSamp/ESR time, and B1 is set back to solid
        ' straight away because the later ticks and LandCal share it.
        If Zooming = False Then
            B1.DashStyle = PdfDashStyle.Dash
            g.canvas.DrawLine(B1, tld / 2 + (EDD * NumPBSamp / ESR * kld / EDD) + (PW * 0.03), PH * 0.55, tld / 2 + (EDD * NumPBSamp / ESR * kld / EDD) + (PW * 0.03), PH * 0.95)
            B1.DashStyle = PdfDashStyle.Solid

            ' Label spacing in seconds grows with the record length: EDD 70 or more labels every 5
            ' s, 60 every 4, 40 every 3, 20 every 2, otherwise every 1; EDD 45 gives 3.
            Dim tint As Int32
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
            ' Ticks every half second; the last two characters of the formatted value choose a
            ' short tick (1% of page height) or a long one (2%).
            For ti = 0 To EDD Step 0.5
                If Right$(Str(Format(ti, "##.#0")), 2) = ".5" Then
                    g.canvas.DrawLine(B1, tld / 2 + (EDD * (ti + NumPBSamp / ESR) * kld / EDD) + (PW * 0.03), PH * 0.94, tld / 2 + (EDD * (ti + NumPBSamp / ESR) * kld / EDD) + (PW * 0.03), PH * 0.95)
                Else
                    g.canvas.DrawLine(B1, tld / 2 + (EDD * (ti + NumPBSamp / ESR) * kld / EDD) + (PW * 0.03), PH * 0.93, tld / 2 + (EDD * (ti + NumPBSamp / ESR) * kld / EDD) + (PW * 0.03), PH * 0.95)
                End If
                ' And binds tighter than Or, so a label is drawn either for a whole multiple of
                ' tint that is not at EDD - NumPBSamp/ESR - 1, or at the point where ti +
                ' NumPBSamp/ESR equals EDD.
                If Right$(Str(Format(ti, "##.0")), 2) <> ".5" And ti / tint = ti \ tint And Not ti = EDD - NumPBSamp / ESR - 1 Or ti + NumPBSamp / ESR = EDD Then
                    ' Padding shifts one-digit labels further right than two-digit ones.
                    If ti < 10 Then
                        TickPad = "  "
                    Else
                        TickPad = " "
                    End If
                    ' This test only rejects ti = 0 when EDD is 8 or more, so long records drop
                    ' the zero label and short ones keep it.
                    If ((EDD >= 8 And ti < 8 And ti <> 0) Or ti >= 8) Or EDD < 8 Then
                        g.canvas.drawstring(TickPad & Format$(ti, "#0") & "s", NineFont, PdfBrushes.Black, (PW * 0.02) + (tld / 2 + (EDD * (ti + NumPBSamp / ESR) * kld / EDD)), PH * 0.95)
                    End If
                End If
            Next ti
        Else
            ' Zoomed axis: one tick per whole second of EDD, labelled with real time. temp1 is the
            ' zoom start and temp3 the zoom width, each as a fraction of all samples. With 2048
            ' samples, zoom 512-1023 and EDD 4, both are 0.25, so ti 4 reads 1 + 1 - NumPBSamp/ESR
            ' seconds.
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
        ' Channel letters sit at the left of each band and all use the BrL brush.
        g.canvas.DrawString("R", NineBoldFont, BrL, PW * 0.02, PH * 0.59)
        g.canvas.DrawString("T", NineBoldFont, BrL, PW * 0.02, PH * 0.69)
        g.canvas.DrawString("V", NineBoldFont, BrL, PW * 0.02, PH * 0.79)
        g.canvas.DrawString("A", NineBoldFont, BrL, PW * 0.02, PH * 0.89)

        Dim MxPS As Single
        ' gountnt still holds the x of the last plotted sample, so MxPS is the traces' right end.
        ' It stays at 3% of PW if no sample was plotted. For PW 680 it is 340, and the calibration
        ' strip gets the remaining 34 points up to 55%.
        MxPS = PW * 0.03 + gountnt
        g.Canvas.DrawLine(B1, MxPS, PH * 0.55, MxPS, PH * 0.95)
        kld = PW * 0.55 - MxPS
        LandCal(g, PW, PH, MxPS, kld, PH * 0.55)
    End Function

    ''' <summary>
    ''' Draws one calibration trace per band, starting at GSS and GSW wide, from the LCC, TCC, VCC
    ''' and ACC arrays, in bands 10% of the page height stacked down from TopStart.
    ''' </summary>
    Private Function LandCal(ByVal g As PdfPageBase, ByVal PW As Object, ByVal PH As Object, ByVal GSS As Object, ByVal GSW As Object,
                             ByVal TopStart As Object) As Object
        Dim CA As Object
        Dim GrW As Single

        Dim gL, gT, gV, gA As Single
        Dim CaliL, CaliT, CaliV, CaliA As Single
        GrW = PH * 0.1
        Dim CC As Single
        Dim Ode As Integer
        ' The divisor Ode is 1 for NS8 and SAMP/2 otherwise; CC divides ESST by 100 when it is
        ' 51200.
        If NSType = "NS8" Then
            Ode = 1
        Else
            Ode = SAMP / 2
        End If
        If ESST = 51200 Then
            CC = 100
        Else
            CC = 1
        End If

        gL = 0
        gT = 0
        gV = 0
        gA = 0
        gL = GrW / 2
        gT = GrW / 2
        gV = GrW / 2
        gA = GrW / 2
        ' NumCDSamp - 2 segments are drawn, each GSW/NumCDSamp wide; a NumCDSamp of 2 or less
        ' draws nothing.
        Dim Bl5 As Integer = NumCDSamp - 2
        For i = 1 To Bl5
            Dim ti1 As Single = (i - 1) * (GSW / NumCDSamp)
            Dim ti2 As Single = i * (GSW / NumCDSamp)

            For b = 1 To 4
                Select Case b
                    Case 1
                        ' With ESST 1024, CC 1, Ode 1, GraphBits 10 and LCC(i) 32, this gives 1 *
                        ' 25 / 25 * GrW = GrW, a full band-height swing.
                        CaliL = (ESST / CC) / Ode / (2 ^ GraphBits) * (LCC(i) * 0.78125) / 25 * GrW
                        CA = CaliL
                    Case 2
                        CaliT = (ESST / CC) / Ode / (2 ^ GraphBits) * (TCC(i) * 0.78125) / 25 * GrW
                        CA = CaliT
                    Case 3
                        CaliV = (ESST / CC) / Ode / (2 ^ GraphBits) * (VCC(i) * 0.78125) / 25 * GrW
                        CA = CaliV
                    Case 4
                        ' The air channel uses a fixed 506 where the other channels use
                        ' ESST/CC/Ode.
                        CaliA = (506 / (2 ^ GraphBits)) * (ACC(i) * 0.78125) / 25 * GrW
                        CA = CaliA
                End Select

                ' The trace value is the band middle plus half the amplitude, clamped to 0..GrW so
                ' it stays inside its band; the GrW example above lands exactly on the bottom
                ' edge.
                Dim tk1 As Single = GrW / 2 + CA / 2
                If tk1 > GrW Then tk1 = GrW
                If tk1 < 0 Then tk1 = 0
                Select Case b
                    Case 1
                        ' Each segment runs from the channel's previous level (initially mid-band)
                        ' to the new one, and the band offset is a multiple of GrW.
                        g.canvas.DrawLine(BL, GSS + ti1, TopStart + gL, GSS + ti2, TopStart + tk1)
                        gL = tk1
                    Case 2
                        g.canvas.DrawLine(BT, GSS + ti1, TopStart + gT + GrW, GSS + ti2, TopStart + tk1 + GrW)
                        gT = tk1
                    Case 3
                        g.canvas.DrawLine(BV, GSS + ti1, TopStart + gV + (GrW * 2), GSS + ti2, TopStart + tk1 + (GrW * 2))
                        gV = tk1
                    Case 4
                        ' The air segment is drawn only in "S" mode, but gA advances either way.
                        If Grafs.Substring(0, 1) = "S" Then
                            g.canvas.DrawLine(BA, GSS + ti1, TopStart + gA + (GrW * 3), GSS + ti2, TopStart + tk1 + (GrW * 3))
                        End If
                        gA = tk1
                End Select
            Next b
        Next
    End Function

    ''' <summary>
    ''' Overlays stored BOM standard curves on log-scaled axes. Standards named BOM1, BOM2 and so on
    ''' are read until one is missing; each one marked "~Default~" supplies a key prefix for its
    ''' line settings. Every line's x,y pairs go into one list, and consecutive pairs are joined as
    ''' segments.
    ''' </summary>
    Private Function BOM_DrawStandard_Print(ByVal g As PdfPageBase, ByVal PW As Object, ByVal PH As Object,
                                            ByVal LandOrPort As Object) As Object
        Dim BOMData As New ArrayList
        Dim BOMC As Integer
        Dim BOMN As String
        Dim BOMData1, BOMNAME As String
        Dim BOMS As Single


        If DisplayU = True Then
            BOMS = 1
        Else
            BOMS = 25.4
            BOMC = 0
        End If
        Dim BOMCO As Integer


        BOMCO = 0
        BOMNameOut = ""
        ' The scan stops at the first missing index, so a gap in the numbering hides later
        ' standards.
        Do
            BOMC = BOMC + 1
            BOMN = GetSetting("SuperGraphics2020", "BOMStandards", "BOM" & BOMC, "N/A")
            BOMData1 = ""
            If Not BOMN = "N/A" And InStr(1, BOMN, "~Default~") > 0 Then
                BOMCO = BOMCO + 1
                ' The text before "]" is the key prefix for the lines; the name lies between "]"
                ' and "~Default~", and this step, outside the Try, needs the "]" to be present.
                BOMData1 = BOMN.Substring(0, BOMN.IndexOf("]"))
                BOMNAME = BOMN.Substring(BOMN.IndexOf("]") + 1)
                BOMNAME = BOMNAME.Remove(BOMNAME.IndexOf("~Default~"), BOMNAME.Length - BOMNAME.IndexOf("~Default~"))
                ' Names are joined with a backslash, so defaults "A" then "B" give "A\B".
                BOMNameOut = IIf(BOMCO > 1, BOMNameOut & "\" & BOMNAME, BOMNameOut & BOMNAME)
                BOMData.Add(BOMData1)
            End If
        Loop Until BOMN = "N/A"
        If BOMData.Count > 0 Then

            Try
                Dim LineC As String
                Dim BOMCC As String
                Dim BOMP As New ArrayList
                Dim BOMStarts As New ArrayList
                For Each Data As String In BOMData
                    BOMC = 0
                    ' Line keys are prefix & "-Line1", "-Line2" and so on, read until the default
                    ' text comes back, which marks a missing key.
                    Do
                        BOMC = BOMC + 1

                        LineC = Data & "-Line" & BOMC
                        BOMCC = GetSetting("SuperGraphics2020", "BOMStandards", LineC, "~0,0/0,0/0,0]")
                        If Not BOMCC = "~0,0/0,0/0,0]" Then
                            Dim sp As Integer
                            sp = BOMCC.IndexOf("~")
                            ' Records where this line's first x value will sit in BOMP, so the
                            ' drawing loop can avoid joining one line's end to the next line's
                            ' start.
                            BOMStarts.Add(BOMP.Count)

                            Do
                                Dim spp3 As Object
                                Dim tempval As Double
                                Dim mystr As String

                                ' Takes the "x,y" text between the current marker and the next
                                ' "/". The loop ends when no "/" follows, so only pairs followed
                                ' by a "/" are read: "~1,2/3,4/5,6]" yields 1,2 and 3,4.
                                spp3 = Split(BOMCC.Substring(sp + 1, BOMCC.IndexOf("/", sp + 1) - (sp + 1)), ",")
                                ' Both numbers are parsed with the invariant culture and stored
                                ' back as text formatted with langcultNUM.
                                tempval = Double.Parse(spp3(0), Globalization.CultureInfo.InvariantCulture)
                                mystr = tempval.ToString(langcultNUM)
                                spp3(0) = mystr
                                tempval = Double.Parse(spp3(1), Globalization.CultureInfo.InvariantCulture)
                                mystr = tempval.ToString(langcultNUM)
                                spp3(1) = mystr
                                BOMP.AddRange(spp3)
                                sp = BOMCC.IndexOf("/", sp + 1)

                            Loop Until Not BOMCC.IndexOf("/", sp + 1) > -1
                        End If
                    Loop Until BOMCC = "~0,0/0,0/0,0]"
                Next
                ' Points from all lines and standards share one list. A segment is skipped where
                ' the next line starts, and Temp1 <= Temp3 skips segments whose x goes backwards;
                ' the Step 2 bound guarantees four items.
                For BOMC = 0 To BOMP.Count - 3 Step 2
                    Dim Temp1, Temp2, Temp3, Temp4 As Single
                    Temp1 = BOMP.Item(BOMC) : Temp2 = BOMP.Item(BOMC + 1)
                    Temp3 = BOMP.Item(BOMC + 2) : Temp4 = BOMP.Item(BOMC + 3)
                    ' Landscape axes: x = 60% of PW plus 18.5% of PW times log10(x), and y sits in
                    ' a 40%-of-PH box starting at 55%. For y = 1, log10 is 0; with PH 510 the
                    ' depth is 204 - 68/2 = 170, so the point is at 450.5.
                    If LandOrPort = True Then
                        If Temp1 <= Temp3 And Not BOMStarts.Contains(BOMC + 2) Then
                            g.canvas.DrawLine(B1, (PW * 0.6) + (PW * 0.185 * Math.Log10(Temp1)), (PH * 0.55) + ((PH * 0.4) - (((PH * 0.4) / 3) / (Math.Log10(Temp2) + 2))), (PW * 0.6) + (PW * 0.185 * Math.Log10(Temp3)), (PH * 0.55) + ((PH * 0.4) - (((PH * 0.4) / 3) / (Math.Log10(Temp4) + 2))))
                        End If
                    End If
                    ' Portrait draws the same segment three times, at 10%, 40% and 70% of the
                    ' width, in a strip from 80% to 98% of the height.
                    If Not LandOrPort = True Then
                        If Temp1 <= Temp3 And Not BOMStarts.Contains(BOMC + 2) Then
                            g.canvas.DrawLine(B1, (PW * 0.1) + ((PW * 0.1) * Math.Log10(Temp1)), (PH * 0.8) + ((PH * 0.18) - (((PH * 0.18) / 3) / (Math.Log10(Temp2) + 2))), (PW * 0.1) + ((PW * 0.1) * Math.Log10(Temp3)), (PH * 0.8) + ((PH * 0.18) - (((PH * 0.18) / 3) / (Math.Log10(Temp4) + 2))))
                            g.canvas.DrawLine(B1, (PW * 0.4) + ((PW * 0.1) * Math.Log10(Temp1)), (PH * 0.8) + ((PH * 0.18) - (((PH * 0.18) / 3) / (Math.Log10(Temp2) + 2))), (PW * 0.4) + ((PW * 0.1) * Math.Log10(Temp3)), (PH * 0.8) + ((PH * 0.18) - (((PH * 0.18) / 3) / (Math.Log10(Temp4) + 2))))
                            g.canvas.DrawLine(B1, (PW * 0.7) + ((PW * 0.1) * Math.Log10(Temp1)), (PH * 0.8) + ((PH * 0.18) - (((PH * 0.18) / 3) / (Math.Log10(Temp2) + 2))), (PW * 0.7) + ((PW * 0.1) * Math.Log10(Temp3)), (PH * 0.8) + ((PH * 0.18) - (((PH * 0.18) / 3) / (Math.Log10(Temp4) + 2))))
                        End If
                    End If

                Next
            Catch ex As Exception
                ' A parse or conversion error shows its message and stops the remaining segments.
                MsgBox(ex.Message)
            End Try
        End If


    End Function


    ''' <summary>
    ''' This will get the peaks for the BOM analysis
    ''' </summary>
    Function GetAllPeaks(ByVal LG As Boolean, ByVal TG As Boolean, ByVal VG As Boolean, ByVal AG As Boolean, ByRef acount As Integer)
        ' In zoom mode the selected channel's raw range is copied from reg(0). Otherwise reg takes
        ' the filtered or raw array, and ReDim Preserve copies it into a new longer array, so the
        ' shared wave array keeps its size. The extra elements keep reg(i + 1) in bounds. One flag
        ' is expected; if several are True the later assignment wins.
        Dim reg, regg As Double()

        Dim startprobe, endprobe As Integer

        Dim CPeak As Integer
        Dim i, istart, iend, PeakExcurs, PeakSign, Index As Integer
        Dim PeakFlag As Boolean
        If Zooming = True Then
            i = 0
            ReDim reg(GlobalZoomX2 - GlobalZoomX1 + 2)
            For ii As Integer = GlobalZoomX1 To GlobalZoomX2
                If LG = True Then reg(i) = WaveL(ii)
                If TG = True Then reg(i) = WaveT(ii)
                If VG = True Then reg(i) = WaveV(ii)
                If AG = True Then reg(i) = WaveA(ii)
                i = i + 1
            Next

            istart = GlobalZoomX1
            iend = GlobalZoomX2
        Else

            istart = 1
            iend = EDD * ESR
            If FilteredWave = True Then
                If LG = True Then reg = WaveLF
                If TG = True Then reg = WaveTF
                If VG = True Then reg = WaveVF
                If AG = True Then reg = WaveAF
            Else
                If LG = True Then reg = WaveL
                If TG = True Then reg = WaveT
                If VG = True Then reg = WaveV
                If AG = True Then reg = WaveA
            End If
            ReDim Preserve reg(iend - istart + 3)
        End If
        i = 1
        acount = 0
        ' Walks the signal one half-wave at a time, starting at index 1, and records at most one
        ' peak per half-wave.
        Do Until i >= iend - (istart - 1) - 1
            startprobe = 0
            endprobe = 0
            Index = 0
            PeakSign = 1
            PeakFlag = False
            ' Comparison binds tighter than Not, so the scan stops once the sign changes after a
            ' qualifying peak, or at the end of the range.
            Do Until Not Math.Sign(reg(i)) = Math.Sign(reg(i + 1)) And endprobe <> 0 Or i >= iend - (istart - 1)
                ' Only magnitudes of 4 or more count. For values 1, 5, 9, 3, -1 at indexes 1-5,
                ' endprobe becomes 9 and the scan stops at index 4, where the sign change to -1
                ' follows.
                If Math.Abs(reg(i + 1)) >= 4 And Math.Abs(reg(i + 1)) > endprobe Then
                    PeakFlag = True
                    endprobe = Math.Abs(reg(i + 1))
                    Index = i + 1
                    If Math.Abs(reg(PeakSign)) < endprobe Then
                        PeakSign = i + 1
                    End If
                End If
                i = i + 1

            Loop

            ' Walks back from the stop point, counting steps in startprobe. It stops before the
            ' peak where the magnitude drops under 2 or the sign changes, or at index 1. In the
            ' example it goes from 4 back to 1, so the entry stored is (9, 3).
            PeakExcurs = i
            Do Until Math.Abs(reg(PeakExcurs)) < 2 And PeakExcurs < PeakSign Or Not Math.Sign(reg(PeakExcurs)) = Math.Sign(reg(PeakExcurs + 1)) And PeakExcurs < PeakSign Or PeakExcurs = 1
                PeakExcurs = PeakExcurs - 1
                startprobe = startprobe + 1
            Loop
            ' Half-waves with no qualifying peak store nothing; stored peaks fill columns 1 to
            ' acount.
            If PeakFlag = True Then
                acount = acount + 1
                ReDim Preserve BOMPeaks(1, acount)
                BOMPeaks(0, acount) = endprobe

                BOMPeaks(1, acount) = startprobe

            End If
        Loop
    End Function


    ''' <summary>
    ''' This routine will cull the global BOM array to 60 max peaks.
    ''' </summary>
    Public Function Get60Peaks(ByRef BOMCount) As Object
        ' Keeps at most the 60 largest peaks, in descending order. Each slot takes the largest
        ' entry not already chosen; an entry counts as chosen if both its magnitude and its step
        ' count match. The strict > keeps the first of equal candidates, and when nothing unchosen
        ' is above 0 the slot gets magnitude 0.
        Dim PT1 As Integer
        If BOMCount > 60 Then
            PT1 = 60
        Else
            PT1 = BOMCount
        End If

        Dim bm, bs, i As Integer
        Dim chan As Boolean

        Dim TBOMPeaks(1, PT1)

        For i = 1 To PT1
            bm = 0
            For iii = 1 To BOMCount
                If BOMPeaks(0, iii) > bm Then
                    For ii = 1 To i : chan = False
                        If TBOMPeaks(0, ii) = BOMPeaks(0, iii) And TBOMPeaks(1, ii) = BOMPeaks(1, iii) Then chan = True : Exit For
                    Next

                    If chan = False Then bm = BOMPeaks(0, iii) : bs = BOMPeaks(1, iii) : chan = False

                End If

            Next iii
            TBOMPeaks(0, i) = bm
            TBOMPeaks(1, i) = bs
        Next
        ' The shared table is replaced by the trimmed one, and the caller's count is set to the
        ' number of slots kept.
        BOMPeaks = TBOMPeaks
        BOMCount = PT1
    End Function

    ''' <summary>
    ''' Builds a summary table with one row per exported file. The PW and PH arguments are replaced
    ''' by the canvas size, and the table starts below the height returned by Draw_Sum_Header.
    ''' </summary>
    Private Function SumListTemp(ByVal g As Object, ByVal PW As Object, ByVal PH As Object) As Object
        PH = g.Canvas.ClientSize.height
        PW = g.Canvas.ClientSize.width


        Dim ah As Single
        Dim NumArg As Integer = 11

        ah = Draw_Sum_Header(g, PW, PH)
        Dim table As New PdfTable()
        Dim array() As String
        Dim EventMode, FilePrinting, TriggerInfo As String

        ' The header row has nine ";"-separated columns: event, date/time, unit, file, one cell
        ' each for R, T, V and air, and the vector sum. Each channel cell stacks a W-mode/B-mode
        ' label, the units and "Hz".
        array = {"Event #;Date/Time;Unit #;File;(W)s-trg/time(B)" & vbCrLf &
                    "R " & DisplayT &
              DisplayG & vbCrLf &
     "Hz;(W)cal/time(B)" & vbCrLf &
                "T " & DisplayT &
              DisplayG & vbCrLf &
     "Hz;(W)batt./time(B)" & vbCrLf &
                "V " & DisplayT &
              DisplayG & vbCrLf &
     "Hz;(W)a-trg/time(B)" & vbCrLf &
                "Air (" & DisplayS & ")" & vbCrLf &
"Hz;Vector Sum"}


        ' Each entry sets the shared FileToUse and reloads the event globals through Get7100Data
        ' before its row is built, so the loop changes program-wide state.
        For n = 0 To ExportArrayMode.count - 1
            FileToUse = ExportArrayName(n)
            Get7100Data(True)
            ReDim Preserve array(n + 1)
            ' NSMode "0A" maps to W, "0B" to B, "0D" to P, and any other value to C.
            EventMode = IIf(NSMode = "0A", "W", IIf(NSMode = "0B", "B", IIf(NSMode = "0D", "P", "C")))
            ' The shown path is made relative by dropping the current directory plus "\", so each
            ' file path must start with that directory.
            FilePrinting = FileToUse.Remove(0, (System.IO.Directory.GetCurrentDirectory & "\").Length)
            TriggerInfo = ""
            ' W and P rows fill each channel cell with a trigger or status value, the PPV and the
            ' frequency. B rows use peak times instead, and C rows leave the four channel cells
            ' out, giving a row of five fields.
            If EventMode = "W" OrElse EventMode = "P" Then
                TriggerInfo =
                    EST &
                    vbCrLf &
                    ELPPV &
                    vbCrLf &
                    ELHz &
                    ";" &
                    ELC &
                    vbCrLf &
                    ETPPV &
                    vbCrLf &
                    ETHz &
                    ";" &
                    EBL &
                    vbCrLf &
                    EVPPV &
                    vbCrLf &
                    EVHz &
                    ";" &
                    EAT &
                    vbCrLf &
                    EAPPV &
                    vbCrLf &
                    EAHz &
                     ";"
            ElseIf EventMode = "B" Then
                TriggerInfo = ELPKTime & vbCrLf & ELPPV & vbCrLf & ELHz & ";" &
                   ETPKTime & vbCrLf & ETPPV & vbCrLf & ETHz & ";" &
                   EVPKTime & vbCrLf & EVPPV & vbCrLf & EVHz & ";" &
                   EAPKTime & vbCrLf & EAPPV & vbCrLf & EAHz & ";"
            End If
            array(n + 1) = EventNumber & " (" & EventMode & ");" & EDate & ";" & EGraph & ";" & FilePrinting & ";" & TriggerInfo & PKVS
        Next

        ' Splitting each row on ";" gives the jagged array PdfTable uses as its data source; row 0
        ' becomes the header through HeaderSource.Rows.
        Dim st(array.Length - 1)() As String
        For i = 0 To array.Length - 1
            st(i) = array(i).Split(";")
        Next

        table.Style.CellPadding = 5
        table.Style.BorderPen = Me.B1
        table.Style.HeaderStyle.StringFormat = New PdfStringFormat(PdfTextAlignment.Center)
        table.Style.HeaderSource = PdfHeaderSource.Rows
        table.Style.HeaderRowCount = 1
        table.Style.ShowHeader = True
        table.Style.HeaderStyle.BackgroundBrush = PdfBrushes.CadetBlue

        table.DataSource = st
        For Each col As PdfColumn In table.Columns
            col.StringFormat = New PdfStringFormat(PdfTextAlignment.Center, PdfVerticalAlignment.Middle)
        Next
        table.Draw(g, New PointF(0, ah))

    End Function

#End Region

#Region "7100 Number Crunching"


    ''' <summary>
    ''' Stamps a page-number field on every page in the collection. It is placed at the horizontal
    ''' center and 2.54 inches (182.88 points) above the bottom edge, in a 50 x 20 box. For a
    ''' 500-point-high page, y is CInt(317.12) = 317.
    ''' </summary>
    Private Function DrawPageNumber(ByVal collection As Object)
        Dim leftMargin As New PdfMargins()
        Dim convert As New PdfUnitConvertor()
        leftMargin.Top = convert.ConvertUnits(1.0F * 2.54F, PdfGraphicsUnit.Inch, PdfGraphicsUnit.Point)
        leftMargin.Bottom = leftMargin.Top
        leftMargin.Left = convert.ConvertUnits(1.25F * 2.54F, PdfGraphicsUnit.Inch, PdfGraphicsUnit.Point)
        leftMargin.Right = leftMargin.Left

        ' The collection is enumerated late-bound, and each item must be a PdfPageBase.
        For Each page As PdfPageBase In CType(collection, System.Collections.IEnumerable)
            'Add page number field to Footer
            Dim font As New PdfTrueTypeFont(New System.Drawing.Font("Times New Roman", 10F, System.Drawing.FontStyle.Bold), True)
            Dim format As New PdfStringFormat(PdfTextAlignment.Left)
            Dim x1 As Integer = CInt((page.Canvas.ClientSize.Width / 2F))
            Dim y1 As Integer = CInt(page.Canvas.ClientSize.Height - leftMargin.Bottom)
            Dim rectangle As New Rectangle(x1, y1, 50, 20)
            Dim field As New PdfPageNumberField()
            field.Font = font
            field.Brush = Me.BrM
            field.StringFormat = format
            field.Bounds = rectangle
            field.Draw(page.Canvas)
        Next

    End Function

    Private Sub SGx1_BOM()

    End Sub


#End Region


End Class
