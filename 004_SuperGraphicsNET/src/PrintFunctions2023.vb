' Draws report pages into a shared Spire.Pdf document. The constructor stores a print-spec string,
' two export values and the target document, then builds every font, pen and brush the drawing
' routines use, choosing colored or all-black brushes from a stored setting. NewStart_Print_Report
' reads the spec's second character to add a landscape or portrait page and passes that page to a
' page routine. The landscape routine draws the page frame first, then reads the spec's third
' character to pick which section routines run and in what order. All routines share the fields
' below rather than passing styles around.
Imports MathLibX

Imports Spire.Pdf
Imports Spire.Pdf.Graphics

Partial Public Class PrintFunctions2023

    Private FFTX1 As FFTX
    Private PageSetupDialog1 As System.Windows.Forms.PageSetupDialog
    Private WithEvents PrintDocument1 As System.Drawing.Printing.PrintDocument
    ''' <summary>
    ''' Coded spec string: the character at index 1 chooses the page orientation, and the character
    ''' at index 2 chooses the landscape layout.
    ''' </summary>
    Private _PrintSpec As String
    Private MSGout As String
    Private BOMNameOut As String
    Private MS As SizeF
    Private MSC As SizeF
    Private MST As SizeF

    Private MedBoldFont As PdfTrueTypeFont
    Private MedItalicFont As PdfTrueTypeFont
    Private EightFont As PdfTrueTypeFont
    Private EightItalicfont As PdfTrueTypeFont
    Private NineBoldFont As PdfTrueTypeFont
    Private NineItalicFont As PdfTrueTypeFont
    Private TenFont As PdfTrueTypeFont
    Private TenItalicFont As PdfTrueTypeFont
    Private TenBoldFont As PdfTrueTypeFont
    Private NineBoldItalicFont As PdfTrueTypeFont
    Private NineFont As PdfTrueTypeFont
    Private ElevFont As PdfTrueTypeFont
    Private ElevBoldFont As PdfTrueTypeFont
    Private TwelBoldFont As PdfTrueTypeFont
    Private TwelBoldItalicFont As PdfTrueTypeFont
    Private Bold2023_14 As PdfTrueTypeFont
    Private Bold2023_10 As PdfTrueTypeFont
    Private Bold2023_8 As PdfTrueTypeFont
    Private Bold2023_7 As PdfTrueTypeFont
    Private Lite2023_7 As PdfTrueTypeFont
    Private Bold2023_6 As PdfTrueTypeFont
    Private Bold2023_5 As PdfTrueTypeFont
    Private Lite2023_4 As PdfTrueTypeFont
    Private LiteLine2023_S As PdfTilingBrush
    Private thedoc As PdfDocument

    ''' <summary>
    ''' PJob is converted to a string implicitly. It needs at least three characters, or the later
    ''' Substring calls throw ArgumentOutOfRangeException. Passvar3 is used late-bound, so it must
    ''' expose a Pages.Add member at run time.
    ''' </summary>
    Public Sub New(ByVal PJob As Object, ByVal Passvar1 As Object, ByVal Passvar2 As Object, ByVal Passvar3 As Object)

        _PrintSpec = PJob
        ExportArrayMode = Passvar1
        ExportArrayName = Passvar2
        PDFMainDoc = Passvar3

        MedBoldFont = New Spire.Pdf.Graphics.PdfTrueTypeFont(New Font("Times New Roman", 14, FontStyle.Bold))
        ' Sized in pixels rather than the Font default of points, so it renders smaller than the
        ' other size-14 fonts.
        Bold2023_14 = New Spire.Pdf.Graphics.PdfTrueTypeFont(New Font("Calibri", 14, FontStyle.Bold, GraphicsUnit.Pixel))

        Bold2023_10 = New Spire.Pdf.Graphics.PdfTrueTypeFont(New Font("Calibri", 10, FontStyle.Bold))
        Bold2023_8 = New Spire.Pdf.Graphics.PdfTrueTypeFont(New Font("Calibri", 8, FontStyle.Bold))
        Bold2023_7 = New Spire.Pdf.Graphics.PdfTrueTypeFont(New Font("Calibri", 7, FontStyle.Bold))
        Lite2023_7 = New Spire.Pdf.Graphics.PdfTrueTypeFont(New Font("Calibri", 7, FontStyle.Regular))
        Bold2023_6 = New Spire.Pdf.Graphics.PdfTrueTypeFont(New Font("Calibri", 6, FontStyle.Bold))
        Bold2023_5 = New Spire.Pdf.Graphics.PdfTrueTypeFont(New Font("Calibri", 5, FontStyle.Bold))
        ' Built at size 5, the same size as Bold2023_5 but regular weight.
        Lite2023_4 = New Spire.Pdf.Graphics.PdfTrueTypeFont(New Font("Calibri", 5, FontStyle.Regular))

        ' The pen and the brush use the same RGB value, so outlines and fills match.
        Pen2023Synenor = New PdfPen(System.Drawing.Color.FromArgb(10, 34, 63))
        Brush2023Synenor = New PdfSolidBrush(System.Drawing.Color.FromArgb(10, 34, 63))

        Lite2023Pen_S = New PdfPen(Color.Black, 0.01)
        BL2023Pen_B = New PdfPen(Color.Black, 1.5)

        TwelBoldFont = New Spire.Pdf.Graphics.PdfTrueTypeFont(New Font("Times New Roman", 12, FontStyle.Bold))
        TwelBoldItalicFont = New Spire.Pdf.Graphics.PdfTrueTypeFont(New Font("Times New Roman", 12, FontStyle.Bold Or FontStyle.Italic))

        MedItalicFont = New Spire.Pdf.Graphics.PdfTrueTypeFont(New Font("Times New Roman", 14, FontStyle.Bold Or FontStyle.Italic))

        EightItalicfont = New Spire.Pdf.Graphics.PdfTrueTypeFont(New Font("Times New Roman", 8, FontStyle.Italic))

        EightFont = New Spire.Pdf.Graphics.PdfTrueTypeFont(New Font("Times New Roman", 8, FontStyle.Regular))

        NineItalicFont = New Spire.Pdf.Graphics.PdfTrueTypeFont(New Font("Times New Roman", 9, FontStyle.Italic))
        NineFont = New Spire.Pdf.Graphics.PdfTrueTypeFont(New Font("Times New Roman", 9, FontStyle.Regular))
        NineBoldFont = New Spire.Pdf.Graphics.PdfTrueTypeFont(New Font("Times New Roman", 9, FontStyle.Bold))
        NineBoldItalicFont = New Spire.Pdf.Graphics.PdfTrueTypeFont(New Font("Times New Roman", 9, FontStyle.Bold Or FontStyle.Italic))

        TenFont = New Spire.Pdf.Graphics.PdfTrueTypeFont(New Font("Times New Roman", 10, FontStyle.Regular))
        ' Shares the Calibri instance of Bold2023_10 instead of a Times New Roman font like the
        ' other Ten fonts.
        TenBoldFont = Bold2023_10
        TenItalicFont = New Spire.Pdf.Graphics.PdfTrueTypeFont(New Font("Times New Roman", 10, FontStyle.Italic))
        ElevFont = New Spire.Pdf.Graphics.PdfTrueTypeFont(New Font("Times New Roman", 11, FontStyle.Regular))
        ElevBoldFont = New Spire.Pdf.Graphics.PdfTrueTypeFont(New Font("Times New Roman", 11, FontStyle.Bold))

        ' GetSetting returns "True" when the key is absent, so the flag defaults on. A stored
        ' value that CBool cannot parse throws here.
        DisplayDA = CBool(GetSetting("SuperGraphics2020", "Startup", "ReportDA", CStr(True)))

        B1 = New PdfPen(Color.Black, 0.01)
        B2 = New PdfPen(Color.Black, 1)
        B3 = New PdfPen(Color.Black, 2)
        BG = New PdfPen(Color.LightGray, 0.01)

        ColorFlag = CBool(GetSetting("SuperGraphics2020", "Startup", "Color", CStr(True)))

        ' Color mode gives each channel its own brush. The pens are built from those brushes at
        ' width 0.01, so lines and fills of a channel share a color.
        If ColorFlag Then
            BrL = New PdfSolidBrush(Color.Orange)
            BrT = New PdfSolidBrush(Color.ForestGreen)
            BrV = New PdfSolidBrush(Color.Red)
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

    Public Function Pager()

    End Function

    ''' <summary>
    ''' For example, spec "xLW" adds a 510x690 landscape page with no margins, and the layout code W
    ''' then draws the wave and stats sections. "xPW" adds a 690x510 portrait page with 5-unit
    ''' margins. Any other second character adds no page and draws nothing. The function returns
    ''' Nothing.
    ''' </summary>
    Public Function NewStart_Print_Report()

        Select Case _PrintSpec.Substring(1, 1)
            Case "L"
                Dim pgsize = New SizeF(510, 690)
                Dim pgmargins = New PdfMargins(0, 0)
                ' The page is appended to the document passed as Passvar3. The call is resolved at
                ' run time because PDFMainDoc is an Object.
                Dim mroot As PdfPageBase = CType(PDFMainDoc.Pages.Add(pgsize, pgmargins, 0, PdfPageOrientation.Landscape), PdfPageBase)
                Print_Landscape_7100(mroot)
            Case "P"
                Dim pgsize = New SizeF(690, 510)
                Dim pgmargins = New PdfMargins(5, 5)
                Dim mroot As PdfPageBase = CType(PDFMainDoc.Pages.Add(pgsize, pgmargins, 0, PdfPageOrientation.Portrait), PdfPageBase)
                Print_Portrait_Reports(mroot)
        End Select

    End Function

    ''' <summary>
    ''' Width and height come from the canvas client size, which excludes margins. LandNewPage runs
    ''' before any section, so sections draw over the frame.
    ''' </summary>
    Private Function Print_Landscape_7100(ByVal g As Object)

        Dim PageWidth As Single
        Dim PageHeight As Single = g.Canvas.ClientSize.height
        PageWidth = g.Canvas.ClientSize.width

        LandNewPage(g, PageWidth, PageHeight)

        ' P and Q call Application.DoEvents between sections so the UI can process messages during
        ' long drawing. T draws the same sections without those pauses. D and A differ only in the
        ' Boolean passed to LandDispAccel. L draws only SumListTemp after the frame. An unmatched
        ' code leaves just the frame.
        Select Case _PrintSpec.Substring(2, 1)
            Case "P", "Q"
                LandWave(g, PageWidth, PageHeight)
                Application.DoEvents()
                LandBOM(g, PageWidth, PageHeight)
                Application.DoEvents()
                LandStats(g, PageWidth, PageHeight)
                Application.DoEvents()
            Case "F"
                LandWave(g, PageWidth, PageHeight)
                LandFFT(g, PageWidth, PageHeight)
                LandStats(g, PageWidth, PageHeight)
            Case "D"
                LandWave(g, PageWidth, PageHeight)
                LandDispAccel(g, PageWidth, PageHeight, True)
                LandStats(g, PageWidth, PageHeight)
            Case "A"
                LandWave(g, PageWidth, PageHeight)
                LandDispAccel(g, PageWidth, PageHeight, False)
                LandStats(g, PageWidth, PageHeight)
            Case "W"
                LandWave(g, PageWidth, PageHeight)
                LandStats(g, PageWidth, PageHeight)
            Case "B"
                LandBar(g, PageWidth, PageHeight)
                LandBOM(g, PageWidth, PageHeight)
                LandStats(g, PageWidth, PageHeight)
            Case "L"
                SumListTemp(g, PageWidth, PageHeight)
            Case "T"
                LandWave(g, PageWidth, PageHeight)
                LandBOM(g, PageWidth, PageHeight)
                LandStats(g, PageWidth, PageHeight)
        End Select

    End Function

    Public Shared ReadOnly Letter As SizeF

    Dim PI As Single = 3.1415925
    Dim PKLL As Integer
    Dim PKTT As Integer
    Dim PKVV As Integer
    Dim PKAA As Integer
    Dim HPVL As Integer
    Dim HPVT As Integer
    Dim HPVV As Integer
    Dim PKL As Integer
    Dim PKT As Integer
    Dim PKV As Integer
    Dim PKA As Integer
    Dim PKPL As Integer
    Dim PKPT As Integer
    Dim PKPV As Integer
    Dim PKPA As Integer
    Dim pkvms As Integer
    Dim PKVSS As Decimal
    ''' <summary>
    ''' Two-by-sixty-one grid of untyped values, indexed 0 to 1 by 0 to 60.
    ''' </summary>
    Dim BOMPeaks(1, 60) As Object
    Dim Lmargin As Integer
    Dim Rmargin As Integer
    Dim Tmargin As Integer
    Dim Bmargin As Integer

    Dim LFreq As Single
    Dim TFreq As Single
    Dim VFreq As Single
    Dim AFreq As Single

    ''' <summary>
    ''' Per-channel fill brushes set by the constructor. They are either colored or all black,
    ''' depending on ColorFlag.
    ''' </summary>
    Dim BrL As PdfBrush
    Dim BrT As PdfBrush
    Dim BrV As PdfBrush
    Dim BrA As PdfBrush
    Dim BrM As PdfBrush

    Dim Brush2023Synenor As PdfBrush

    Dim B1 As PdfPen
    Dim B2 As PdfPen
    Dim B3 As PdfPen

    ''' <summary>
    ''' Per-channel hairline pens built from the brushes above. PYG uses the default pen width
    ''' instead.
    ''' </summary>
    Dim BL As PdfPen
    Dim BT As PdfPen
    Dim BV As PdfPen
    Dim BA As PdfPen
    Dim BM As PdfPen
    Dim PYG As PdfPen

    Dim Pen2023Synenor As PdfPen
    Dim BL2023Pen_B As PdfPen
    Dim Lite2023Pen_S As PdfPen
    Dim BG As PdfPen

    ''' <summary>
    ''' Copied unchanged from the constructor arguments and typed as Object, so members used on them
    ''' bind late.
    ''' </summary>
    Dim ExportArrayMode As Object
    Dim ExportArrayName As Object
    Dim PDFMainDoc As Object
    ''' <summary>
    ''' Read from the ReportDA setting, which defaults to True when it is missing.
    ''' </summary>
    Dim DisplayDA As Boolean
    Dim FPStandards As ArrayList

End Class
