' Renders reports from a three-character print spec given to the constructor: character 0 picks
' preview ("S") or direct print ("P"), character 1 picks landscape ("L") or portrait ("P"), and
' character 2 picks the content block (Q, F, D, A, W, B). The constructor builds the shared fonts,
' pens and brushes, choosing colored or all-black ones from the saved Color setting. Main_Reporter
' first writes and previews a scratch PDF, then sets up PrintDocument1. Its PrintPage event routes
' through the landscape or portrait layout routine to the drawing helpers, and both routines end
' with the stats block.
Option Strict Off
Option Explicit On

Imports System.Drawing.Printing
Imports System.IO
Imports EASendMail
Imports Spire.Pdf
Imports Spire.Pdf.Graphics
Imports System.Drawing.Text

Partial Public Class PrintFunctions

#Region "Declarations"

    Dim PageSetupDialog1 As PageSetupDialog
    ''' <summary>
    ''' Declared WithEvents so PrintDocument1_PrintPage handles whichever document is assigned here;
    ''' Main_Reporter assigns a new one before previewing or printing.
    ''' </summary>
    Dim WithEvents PrintDocument1 As Drawing.Printing.PrintDocument

    ''' <summary>
    ''' Every Substring call on this spec assumes at least three characters, so a shorter spec
    ''' throws ArgumentOutOfRangeException.
    ''' </summary>
    Dim _PrintSpec As String
    Dim MSGout As String
    Dim BOMNameOut As String
    Dim MS, MSC, MST As SizeF
    Dim MedBoldFont As Font
    Dim MedItalicFont As Font
    Dim EightFont As Font
    Dim EightItalicfont As Font
    Dim NineBoldFont As Font
    Dim NineItalicFont As Font
    Dim TenFont As Font
    Dim TenItalicFont As Font
    Dim TenBoldFont As Font
    Dim NineBoldItalicFont As Font
    Dim NineFont As Font
    Dim ElevFont As Font
    Dim ElevBoldFont As Font
    Dim TwelBoldFont As Font
    ''' <summary>
    ''' Brushes and pens for the L, T, V and M traces; in monochrome mode they are all black, so the
    ''' drawing helpers can use them without checking the color setting.
    ''' </summary>
    Dim BrL, BrT, BrV, BrM As Brush
    Dim B1, B2, B3, BL, BT, BV, BA, BM As Pen
    Dim PYG As Pen
    ''' <summary>
    ''' Incremented once per printed page and never reset in this code, so it keeps counting across
    ''' jobs for the life of the object.
    ''' </summary>
    Dim PageCount As Integer
    Dim FilteredStats As Boolean
    Dim DisplayDA As Boolean
    Dim PI As Single = 3.1415926
    Dim PKLL, PKTT, PKVV, PKAA, PKVSS As Integer
    Dim HPVL, HPVT, HPVV As Integer
    Dim PKL, PKT, PKV, PKA As Integer
    Dim PKPL, PKPT, PKPV, PKPA As Integer
    Private pkvms As Integer
    ''' <summary>
    ''' Two rows of 61 entries (indices 0..1 by 0..60), typed Object so any value fits.
    ''' </summary>
    Dim BOMPeaks(1, 60) As Object
    ''' <summary>
    ''' Margins in hundredths of an inch, the unit of PaperSize; each layout routine sets them to 5
    ''' before working out the printable size.
    ''' </summary>
    Dim Lmargin, Rmargin, Tmargin, Bmargin As Integer

#End Region

#Region "New Method"
    Public Sub New(PJob As Object)
        ' Option Strict Off lets the Object argument go into the String field, converted at run
        ' time; a value that cannot be converted throws here.
        _PrintSpec = PJob

        MedBoldFont = New Font("Times New Roman", 14, FontStyle.Bold)
        TwelBoldFont = New Font("Times New Roman", 12, FontStyle.Bold)
        MedItalicFont = New Font("Times New Roman", 14, FontStyle.Bold Or FontStyle.Italic)
        EightItalicfont = New Font("Times New Roman", 8, FontStyle.Italic)

        EightFont = New Font("Times New Roman", 8, FontStyle.Regular)

        NineItalicFont = New Font("Times New Roman", 9, FontStyle.Italic)
        NineFont = New Font("Times New Roman", 9, FontStyle.Regular)
        NineBoldFont = New Font("Times New Roman", 9, FontStyle.Bold)
        NineBoldItalicFont = New Font("Times New Roman", 9, FontStyle.Bold Or FontStyle.Italic)
        TenFont = New Font("Times New Roman", 10)
        TenBoldFont = New Font("Times New Roman", 10, FontStyle.Bold)
        TenItalicFont = New Font("Times New Roman", 10, FontStyle.Italic)


        ElevFont = New Font("Times New Roman", 11, FontStyle.Regular)
        ElevBoldFont = New Font("Times New Roman", 11, FontStyle.Bold)

        FilteredStats = False
        ' GetSetting reads the VB application settings store and returns True when the key has
        ' never been saved.
        DisplayDA = GetSetting("SuperGraphics2020", "Startup", "ReportDA", True)

        B1 = New Pen(Color.Black, 1)
        B2 = New Pen(Color.Black, 2)
        B3 = New Pen(Color.Black, 3)

        ' Same store; with no saved value the default True gives colored output.
        ColorFlag = GetSetting("SuperGraphics2020", "Startup", "Color", True)
        If ColorFlag = True Then

            BrL = New SolidBrush(Color.Blue)
            BrT = New SolidBrush(Color.Red)
            BrV = New SolidBrush(Color.ForestGreen)
            BrM = New SolidBrush(Color.MediumBlue)
            BL = New Pen(BrL, 1)
            BT = New Pen(BrT, 1)
            BV = New Pen(BrV, 1)
            BA = New Pen(Color.Black)
            BM = New Pen(BrM, 1)
            ' Pens.YellowGreen is a shared system pen, so PYG must not be disposed.
            PYG = Pens.YellowGreen
        Else

            BrL = New SolidBrush(Color.Black)
            BrT = New SolidBrush(Color.Black)
            BrV = New SolidBrush(Color.Black)
            BrM = New SolidBrush(Color.Black)
            BL = New Pen(BrL)
            BT = New Pen(BrT)
            BV = New Pen(BrV)

            BA = New Pen(Color.Black, 1)
            BM = New Pen(Color.Black, 1)
            BrM = New SolidBrush(Color.Black)
            PYG = Pens.Black

        End If

    End Sub
#End Region

#Region "Printing Raw Material"

    Public Sub Main_Reporter()


        ' Scratch PDF page of 510 by 690, added below in landscape orientation.
        Dim PdfDocumentSize As New SizeF(510.0F, 690.0F)
        Dim TheMargin As New PdfMargins(5, 5)

        Dim TempDocument As PdfDocument = New PdfDocument
        Dim TempPage As PdfPageBase = TempDocument.Pages.Add(PdfDocumentSize, TheMargin, PdfPageRotateAngle.RotateAngle0, PdfPageOrientation.Landscape)

        Dim RedPen As PdfPen
        Dim AcautePen As PdfPen
        Dim GreenPen As PdfPen
        Dim Red As PdfRGBColor = Color.Brown
        Dim accent As PdfRGBColor = Color.PaleVioletRed
        Dim Green As PdfRGBColor = Color.LawnGreen

        RedPen = New PdfPen(Red, 5)
        AcautePen = New PdfPen(accent, 1)
        GreenPen = New PdfPen(Green, 3)
        RedPen = New PdfPen(Red, 1)


        Dim TempFont As New PdfFont(PdfFontFamily.TimesRoman, 20)
        Dim TempBrush As PdfSolidBrush = New PdfSolidBrush(Color.Black)

        TempPage.Canvas.DrawString("work?", TempFont, TempBrush, 10, 105)

        ' Draws 101 diagonals, each from (index, 4) to (index + 100, 650); for example, the first
        ' runs from (100, 4) to (200, 650). The rectangle is redrawn on the same spot on each
        ' pass.
        For index = 100 To 200
            TempPage.Canvas.DrawLine(RedPen, index, 4, index + 100, 650)
            TempPage.Canvas.DrawRectangle(AcautePen, 5, 5, 55, 55)

        Next

        ' Written to the current working directory, replacing any earlier scratch file, then
        ' closed and reloaded so its PrintDocument can be previewed.
        TempDocument.SaveToFile(Directory.GetCurrentDirectory & "\SGx2tmp.PDF")

        TempDocument.Close()
        TempDocument.Dispose()


        Dim PrintPreview As New PrintPreviewDialog
        Dim PrintDocument As New PrintDocument

        TempDocument = New PdfDocument
        TempDocument.LoadFromFile(Directory.GetCurrentDirectory & "\SGx2tmp.PDF")
        PrintDocument = TempDocument.PrintDocument

        PrintPreview.Document = PrintDocument
        PrintPreview.ShowDialog()

        Dim pd As New PrintDialog
        ' Kept so that "P" mode below prints only when the user confirmed the printer dialog.
        Dim PrintChosen As Boolean = (pd.ShowDialog() = DialogResult.OK)
        ' A fresh document replaces the PDF's one, so output now goes through
        ' PrintDocument1_PrintPage rather than the PDF renderer.
        PrintDocument1 = New Drawing.Printing.PrintDocument
        PrintDocument = PrintDocument1
        PrintDocument.PrinterSettings = pd.PrinterSettings
        PageSetupDialog1 = New PageSetupDialog()
        Dim Paps As New System.Drawing.Printing.PrinterSettings
        PrintDocument.DefaultPageSettings = PageSetupDialog1.PageSettings ' this property includes desired printer
        ' Any character other than L or P leaves the orientation unchanged.
        Select Case _PrintSpec.Substring(1, 1)
            Case "L"
                PrintDocument.DefaultPageSettings.Landscape = True
            Case "P"
                PrintDocument.DefaultPageSettings.Landscape = False
            Case Else
        End Select

        ' "S" previews and, if that preview closes with OK, shows it once more; "P" prints
        ' directly; any other character produces no output.
        Select Case _PrintSpec.Substring(0, 1)
            Case "S"
                PrintPreview.Document = PrintDocument
                If (PrintPreview.ShowDialog() = DialogResult.OK) Then
                    PrintPreview.Document = PrintDocument
                    PrintPreview.ShowDialog()
                End If

            Case "P"
                If PrintChosen Then PrintDocument.Print()
            Case Else
        End Select
        PrintPreview.Dispose()
        pd.Dispose()
        ' TempDocument stays open until here because the first preview drew from its
        ' PrintDocument.
        TempDocument.Close()
        TempDocument.Dispose()
    End Sub

#End Region

#Region "Routines for Printing"

    ''' <summary>
    ''' HasMorePages is never set, so each job renders exactly one page through the orientation's
    ''' layout routine.
    ''' </summary>
    Private Sub PrintDocument1_PrintPage(sender As Object, e As Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage

        PageCount += 1
        Select Case _PrintSpec.Substring(1, 1)  '("Landscape")  '  ("Portrait")
            Case "L"
                Print_Landscape_7100(e)
            Case "P"
                Print_Portrait_7100(e)
            Case Else
        End Select

    End Sub

    ''' <summary>
    ''' g is the PrintPageEventArgs, left untyped so its members are resolved late under Option
    ''' Strict Off; the function returns Nothing.
    ''' </summary>
    Private Function Print_Landscape_7100(g)
        With g.Graphics
            .TextRenderingHint = TextRenderingHint.AntiAlias
        End With
        Lmargin = 5 : Rmargin = 5
        Tmargin = 5 : Bmargin = 5
        Dim PW, PH As Single
        Dim PRect As Rectangle

        Dim PrintPageSize As Drawing.Printing.PaperSize
        ' PaperSize reports portrait dimensions even in landscape, so for Letter (850 by 1100) PW
        ' = 840 and PH = 1090. The border is therefore drawn PH wide and PW tall, and PH is passed
        ' to the helpers first, as the width.
        With PrintDocument1.DefaultPageSettings
            PrintPageSize = .PaperSize
            PW = PrintPageSize.Width - Lmargin - Rmargin
            PH = PrintPageSize.Height - Tmargin - Bmargin
        End With
        PrintPageSize = Nothing

        'Build whole Page print area
        PRect = New Rectangle(Lmargin, Tmargin, PH, PW)
        'DrawPageBorder
        g.Graphics.DrawRectangle(Pens.Black, PRect)

        LandNewPage(g, PH, PW)

        ' Every code except F and B also draws the waveform, and the stats block below is drawn
        ' for every code, unknown ones included.
        Select Case _PrintSpec.Substring(2, 1)
            Case "Q"  ' quad
                LandBOM(g, PH, PW)
                LandWave(g, PH, PW)
            Case "F"  ' fft
                LandFFT(g, PH, PW)
            Case "D"  ' disp
                LandDisp(g, PH, PW)
                LandWave(g, PH, PW)
            Case "A"  ' acc
                LandAccel(g, PH, PW)
                LandWave(g, PH, PW)
            Case "W"  ' Waveform
                LandWave(g, PH, PW)
            Case "B"  ' Bar
                LandBar(g, PH, PW)
            Case Else
        End Select

        LandStats(g, PH, PW)
    End Function

    ''' <summary>
    ''' Portrait counterpart of the landscape routine: the paper size is used unswapped, the border
    ''' uses the 2-pixel pen, and only Q and B add content. F, D, A and W pages get only PortNewPage
    ''' and PortStats output.
    ''' </summary>
    Private Function Print_Portrait_7100(g)  '  For InnerFrame Acquireing Graphics
        Lmargin = 5 : Rmargin = 5
        Tmargin = 5 : Bmargin = 5
        Dim MyPW, MyPH As Single
        Dim PRect As Rectangle

        Dim PrintPageSize As Drawing.Printing.PaperSize
        With PrintDocument1.DefaultPageSettings
            PrintPageSize = .PaperSize
            MyPW = PrintPageSize.Width - Lmargin - Rmargin
            MyPH = PrintPageSize.Height - Tmargin - Bmargin
        End With
        PrintPageSize = Nothing

        'Build whole Page print area
        PRect = New Rectangle(Lmargin, Tmargin, MyPW, MyPH)
        'DrawPageBorder
        g.Graphics.DrawRectangle(B2, PRect)

        PortNewPage(g, MyPW, MyPH)   ' assume we want a new page for every file

        Select Case _PrintSpec.Substring(2, 1)
            Case "Q"   ' quad
                PortBOM(g, MyPW, MyPH)
                PortWave(g, MyPW, MyPH)
            Case "F"   ' fft
            Case "D"   ' disp
            Case "A"   ' acc
            Case "W"   ' Waveform
            Case "B"   ' Bar
                PortBar(g, MyPW, MyPH)
            Case Else
        End Select
        PortStats(g, MyPW, MyPH)


    End Function


#End Region

#Region "Drives"

#End Region

End Class
