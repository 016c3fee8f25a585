' Stand-in for the PDF drawing library that SuperGraphics.NET imports as Spire.Pdf (not served by
' any registry here): only the types and members the report code (PrintFunctions2023*.vb) calls.
' Pages, drawing, grids and tables are handed on to PDFsharp, so SaveToFile writes a real PDF of
' what was drawn. Fonts: under Windows PDFsharp takes the Windows fonts; elsewhere each family is
' looked up with fontconfig (fc-match), which substitutes the nearest installed face.
Imports System.Collections.Generic
Imports System.Drawing
Imports PdfSharp.Drawing
Imports PdfSharp.Fonts

Namespace Spire.Pdf

    Public Enum PdfPageOrientation
        Portrait = 0
        Landscape = 1
    End Enum

    Public Enum PdfPageRotateAngle
        RotateAngle0 = 0
        RotateAngle90 = 1
        RotateAngle180 = 2
        RotateAngle270 = 3
    End Enum

    Public Class PdfDocument
        Implements IDisposable

        Friend Doc As New PdfSharp.Pdf.PdfDocument
        Private ReadOnly _pages As PdfPageCollection

        Public Sub New()
            _pages = New PdfPageCollection(Me)
        End Sub

        Public ReadOnly Property Pages As PdfPageCollection
            Get
                Return _pages
            End Get
        End Property

        Public Sub SaveToFile(ByVal filename As String)
            ' PDFsharp writes a page's drawing when its graphics is released; drawing after the
            ' save opens a new one that appends to the page.
            For Each p As PdfPageBase In _pages
                p.Canvas.Release()
            Next
            Doc.Save(filename)
        End Sub

        Public Sub Close()
            For Each p As PdfPageBase In _pages
                p.Canvas.Release()
            Next
            Doc.Close()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Close()
            Doc.Dispose()
        End Sub
    End Class

    Public Class PdfPageCollection
        Implements IEnumerable

        Private ReadOnly _owner As PdfDocument
        Private ReadOnly _list As New List(Of PdfPageBase)

        Friend Sub New(ByVal owner As PdfDocument)
            _owner = owner
        End Sub

        ''' <summary>
        ''' Landscape swaps the given width and height; Portrait keeps them as given. The margins
        ''' are kept off the canvas: its origin is the top-left corner inside them.
        ''' </summary>
        Public Function Add(ByVal size As SizeF, ByVal margins As Graphics.PdfMargins, ByVal rotation As PdfPageRotateAngle, ByVal orientation As PdfPageOrientation) As PdfPageBase
            Dim pg As PdfSharp.Pdf.PdfPage = _owner.Doc.AddPage()
            Dim w As Single = size.Width
            Dim h As Single = size.Height
            If orientation = PdfPageOrientation.Landscape Then
                w = size.Height
                h = size.Width
            End If
            pg.Width = XUnit.FromPoint(w)
            pg.Height = XUnit.FromPoint(h)
            pg.Rotate = CInt(rotation) * 90
            Dim page As New PdfPageBase(pg, New SizeF(w, h), margins, rotation, Me)
            _list.Add(page)
            Return page
        End Function

        Public ReadOnly Property Count As Integer
            Get
                Return _list.Count
            End Get
        End Property

        Friend Function IndexOf(ByVal page As PdfPageBase) As Integer
            Return _list.IndexOf(page)
        End Function

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return _list.GetEnumerator()
        End Function
    End Class

    Public Class PdfPageBase
        Friend ReadOnly Page As PdfSharp.Pdf.PdfPage
        Friend ReadOnly Size As SizeF
        Friend ReadOnly Margins As Graphics.PdfMargins
        Friend ReadOnly Rotation As PdfPageRotateAngle
        Friend ReadOnly Owner As PdfPageCollection
        Private ReadOnly _canvas As Graphics.PdfCanvas

        Friend Sub New(ByVal pg As PdfSharp.Pdf.PdfPage, ByVal size As SizeF, ByVal margins As Graphics.PdfMargins, ByVal rotation As PdfPageRotateAngle, ByVal owner As PdfPageCollection)
            Page = pg
            Me.Size = size
            Me.Margins = margins
            Me.Rotation = rotation
            Me.Owner = owner
            _canvas = New Graphics.PdfCanvas(Me)
        End Sub

        Public ReadOnly Property Canvas As Graphics.PdfCanvas
            Get
                Return _canvas
            End Get
        End Property

        ''' <summary>The next page of the same size and margins, for a table that runs over.</summary>
        Friend Function AddNext() As PdfPageBase
            ' Add swaps Landscape sizes, so the stored (already swapped) size goes back as Portrait.
            Return Owner.Add(Size, Margins, Rotation, PdfPageOrientation.Portrait)
        End Function
    End Class

End Namespace

Namespace Spire.Pdf.Graphics

    Public Enum PdfGraphicsUnit
        Centimeter
        Pica
        Pixel
        Point
        Inch
        Millimeter
    End Enum

    Public Enum PdfFillMode
        Winding
        Alternate
    End Enum

    Public Enum PdfDashStyle
        Solid
        Dash
        Dot
        DashDot
        DashDotDot
    End Enum

    Public Enum PdfTextAlignment
        Left
        Center
        Right
        Justify
    End Enum

    Public Enum PdfVerticalAlignment
        Top
        Middle
        Bottom
    End Enum

    Public Class PdfMargins
        Public Property Left As Single
        Public Property Top As Single
        Public Property Right As Single
        Public Property Bottom As Single

        Public Sub New()
        End Sub

        ''' <summary>Left and right take marginsX, top and bottom marginsY.</summary>
        Public Sub New(ByVal marginsX As Single, ByVal marginsY As Single)
            Left = marginsX
            Right = marginsX
            Top = marginsY
            Bottom = marginsY
        End Sub
    End Class

    Public Class PdfUnitConvertor
        Public Function ConvertUnits(ByVal value As Single, ByVal from As PdfGraphicsUnit, ByVal [to] As PdfGraphicsUnit) As Single
            Return CSng(value * PointsPer(from) / PointsPer([to]))
        End Function

        Private Shared Function PointsPer(ByVal unit As PdfGraphicsUnit) As Double
            Select Case unit
                Case PdfGraphicsUnit.Centimeter : Return 72 / 2.54
                Case PdfGraphicsUnit.Millimeter : Return 72 / 25.4
                Case PdfGraphicsUnit.Inch : Return 72
                Case PdfGraphicsUnit.Pica : Return 12
                Case PdfGraphicsUnit.Pixel : Return 72 / 96
                Case Else : Return 1
            End Select
        End Function
    End Class

    Public Class PdfStringFormat
        Public Property Alignment As PdfTextAlignment
        Public Property LineAlignment As PdfVerticalAlignment

        Public Sub New(ByVal alignment As PdfTextAlignment)
            Me.Alignment = alignment
        End Sub

        Public Sub New(ByVal alignment As PdfTextAlignment, ByVal lineAlignment As PdfVerticalAlignment)
            Me.Alignment = alignment
            Me.LineAlignment = lineAlignment
        End Sub
    End Class

    ''' <summary>Finds font files for PDFsharp: fontconfig's best match for family and style.</summary>
    Friend Class FontFiles
        Implements IFontResolver

        Private Shared ReadOnly Found As New Dictionary(Of String, FontResolverInfo)
        Private Shared _ready As Boolean

        Friend Shared Sub Ensure()
            SyncLock Found
                If _ready Then Return
                If Environment.OSVersion.Platform = PlatformID.Win32NT Then
                    GlobalFontSettings.UseWindowsFontsUnderWindows = True
                Else
                    GlobalFontSettings.FontResolver = New FontFiles
                End If
                _ready = True
            End SyncLock
        End Sub

        Public Function ResolveTypeface(ByVal familyName As String, ByVal isBold As Boolean, ByVal isItalic As Boolean) As FontResolverInfo Implements IFontResolver.ResolveTypeface
            Dim key As String = familyName & "|" & isBold & "|" & isItalic
            SyncLock Found
                If Not Found.ContainsKey(key) Then
                    Dim psi As New ProcessStartInfo("fc-match", "-f ""%{file}|%{weight}|%{slant}"" """ & familyName & ":weight=" & If(isBold, "bold", "regular") & ":slant=" & If(isItalic, "italic", "roman") & ":fontformat=TrueType""")
                    psi.UseShellExecute = False
                    psi.RedirectStandardOutput = True
                    Dim parts() As String
                    Using p As Process = Process.Start(psi)
                        parts = p.StandardOutput.ReadToEnd().Split("|"c)
                        p.WaitForExit()
                    End Using
                    ' PDFsharp embeds TrueType outlines only, hence fontformat. Weight 200 is bold
                    ' and slant 0 upright: a face that lacks the asked style gets it simulated.
                    Found(key) = New FontResolverInfo(parts(0), isBold AndAlso CInt(parts(1)) < 200, isItalic AndAlso CInt(parts(2)) = 0)
                End If
                Return Found(key)
            End SyncLock
        End Function

        Public Function GetFont(ByVal faceName As String) As Byte() Implements IFontResolver.GetFont
            Return System.IO.File.ReadAllBytes(faceName)
        End Function
    End Class

    Public Class PdfFont
        Friend ReadOnly XF As XFont
        Private Shared _measure As XGraphics

        Friend Sub New(ByVal family As String, ByVal sizeInPoints As Single, ByVal style As FontStyle)
            FontFiles.Ensure()
            XF = New XFont(family, sizeInPoints, CType(CInt(style) And 3, XFontStyleEx))
        End Sub

        Friend ReadOnly Property LineHeight As Single
            Get
                Return CSng(XF.GetHeight())
            End Get
        End Property

        ''' <summary>Width of the widest line and height of all lines; lines end at vbCrLf or vbLf.</summary>
        Public Function MeasureString(ByVal text As String) As SizeF
            If _measure Is Nothing Then _measure = XGraphics.CreateMeasureContext(New XSize(2000, 2000), XGraphicsUnit.Point, XPageDirection.Downwards)
            Dim lines() As String = SplitLines(text)
            Dim w As Double = 0
            For Each l As String In lines
                If l.Length > 0 Then w = Math.Max(w, _measure.MeasureString(l, XF).Width)
            Next
            Return New SizeF(CSng(w), LineHeight * lines.Length)
        End Function

        Friend Shared Function SplitLines(ByVal text As String) As String()
            If text Is Nothing Then Return New String() {""}
            Return text.Replace(vbCrLf, vbLf).Split(ChrW(10))
        End Function
    End Class

    Public Class PdfTrueTypeFont
        Inherits PdfFont

        Public Sub New(ByVal font As Font)
            MyBase.New(If(font.OriginalFontName, font.Name), font.SizeInPoints, font.Style)
        End Sub

        ''' <summary>PDFsharp embeds every font as Unicode, so the flag changes nothing.</summary>
        Public Sub New(ByVal font As Font, ByVal unicode As Boolean)
            Me.New(font)
        End Sub
    End Class

    Public MustInherit Class PdfBrush
        Friend MustOverride Function ToX(ByVal alpha As Single) As XBrush
    End Class

    Public Class PdfSolidBrush
        Inherits PdfBrush

        Friend ReadOnly Color As Color

        Public Sub New(ByVal color As Color)
            Me.Color = color
        End Sub

        Friend Overrides Function ToX(ByVal alpha As Single) As XBrush
            Return New XSolidBrush(ToXColor(Color, alpha))
        End Function

        Friend Shared Function ToXColor(ByVal c As Color, ByVal alpha As Single) As XColor
            Return XColor.FromArgb(CInt(c.A * alpha), c.R, c.G, c.B)
        End Function
    End Class

    ''' <summary>Only declared as a field type by the callers; nothing makes one.</summary>
    Public NotInheritable Class PdfTilingBrush
        Private Sub New()
        End Sub
    End Class

    Public NotInheritable Class PdfBrushes
        Private Sub New()
        End Sub

        Public Shared ReadOnly Property Black As PdfBrush
            Get
                Return New PdfSolidBrush(Color.Black)
            End Get
        End Property
        Public Shared ReadOnly Property Red As PdfBrush
            Get
                Return New PdfSolidBrush(Color.Red)
            End Get
        End Property
        Public Shared ReadOnly Property Green As PdfBrush
            Get
                Return New PdfSolidBrush(Color.Green)
            End Get
        End Property
        Public Shared ReadOnly Property Blue As PdfBrush
            Get
                Return New PdfSolidBrush(Color.Blue)
            End Get
        End Property
        Public Shared ReadOnly Property Orange As PdfBrush
            Get
                Return New PdfSolidBrush(Color.Orange)
            End Get
        End Property
        Public Shared ReadOnly Property CadetBlue As PdfBrush
            Get
                Return New PdfSolidBrush(Color.CadetBlue)
            End Get
        End Property
    End Class

    Public Class PdfPen
        Friend ReadOnly Color As Color
        Friend ReadOnly Width As Single
        Public Property DashStyle As PdfDashStyle

        Public Sub New(ByVal color As Color)
            Me.New(color, 1)
        End Sub

        Public Sub New(ByVal color As Color, ByVal width As Single)
            Me.Color = color
            Me.Width = width
        End Sub

        Public Sub New(ByVal brush As PdfBrush, ByVal width As Single)
            Me.New(CType(brush, PdfSolidBrush).Color, width)
        End Sub

        Friend Function ToX(ByVal alpha As Single) As XPen
            Dim p As New XPen(PdfSolidBrush.ToXColor(Color, alpha), Width)
            p.DashStyle = CType(CInt(DashStyle), XDashStyle)
            Return p
        End Function
    End Class

    ''' <summary>Figures of joined lines; within a figure each line joins on to the one before.</summary>
    Public Class PdfPath
        Public Property FillMode As PdfFillMode
        Private ReadOnly _figures As New List(Of List(Of XPoint))
        Private ReadOnly _closed As New List(Of Boolean)

        Public Sub StartFigure()
            _figures.Add(New List(Of XPoint))
            _closed.Add(False)
        End Sub

        Public Sub AddLine(ByVal point1 As PointF, ByVal point2 As PointF)
            If _figures.Count = 0 Then StartFigure()
            Dim f As List(Of XPoint) = _figures(_figures.Count - 1)
            If f.Count = 0 OrElse f(f.Count - 1) <> New XPoint(point1.X, point1.Y) Then f.Add(New XPoint(point1.X, point1.Y))
            f.Add(New XPoint(point2.X, point2.Y))
        End Sub

        Public Sub CloseAllFigures()
            For i As Integer = 0 To _closed.Count - 1
                _closed(i) = True
            Next
        End Sub

        Friend Function ToX() As XGraphicsPath
            Dim xp As New XGraphicsPath
            xp.FillMode = If(FillMode = PdfFillMode.Winding, XFillMode.Winding, XFillMode.Alternate)
            For i As Integer = 0 To _figures.Count - 1
                If _figures(i).Count = 0 Then Continue For
                xp.StartFigure()
                xp.AddLines(_figures(i).ToArray())
                If _closed(i) Then xp.CloseFigure()
            Next
            Return xp
        End Function
    End Class

    Public Class PdfImage
        Friend ReadOnly XI As XImage

        Private Sub New(ByVal xi As XImage)
            Me.XI = xi
        End Sub

        Public Shared Function FromFile(ByVal path As String) As PdfImage
            Return New PdfImage(XImage.FromFile(path))
        End Function

        ''' <summary>Size in pixels.</summary>
        Public ReadOnly Property Width As Integer
            Get
                Return XI.PixelWidth
            End Get
        End Property

        Public ReadOnly Property Height As Integer
            Get
                Return XI.PixelHeight
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Draws on one page in points, from the top-left corner inside the page margins.
    ''' </summary>
    Public Class PdfCanvas
        Friend ReadOnly Owner As Spire.Pdf.PdfPageBase
        Private _g As XGraphics
        Private _alpha As Single = 1

        Friend Sub New(ByVal owner As Spire.Pdf.PdfPageBase)
            Me.Owner = owner
        End Sub

        Public ReadOnly Property ClientSize As SizeF
            Get
                Dim m As PdfMargins = Owner.Margins
                Return New SizeF(Owner.Size.Width - m.Left - m.Right, Owner.Size.Height - m.Top - m.Bottom)
            End Get
        End Property

        Friend ReadOnly Property G As XGraphics
            Get
                If _g Is Nothing Then
                    _g = XGraphics.FromPdfPage(Owner.Page, XGraphicsPdfPageOptions.Append)
                    _g.TranslateTransform(Owner.Margins.Left, Owner.Margins.Top)
                End If
                Return _g
            End Get
        End Property

        Friend Sub Release()
            If _g IsNot Nothing Then _g.Dispose()
            _g = Nothing
        End Sub

        ''' <summary>Alpha from 0 (clear) to 1 (opaque) for the pens and brushes used after it.</summary>
        Public Sub SetTransparency(ByVal alpha As Single)
            _alpha = Math.Max(0, Math.Min(1, alpha))
        End Sub

        Public Sub DrawLine(ByVal pen As PdfPen, ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single)
            G.DrawLine(pen.ToX(_alpha), x1, y1, x2, y2)
        End Sub

        Public Sub DrawRectangle(ByVal pen As PdfPen, ByVal rectangle As RectangleF)
            DrawRectangle(pen, rectangle.X, rectangle.Y, rectangle.Width, rectangle.Height)
        End Sub

        Public Sub DrawRectangle(ByVal pen As PdfPen, ByVal x As Single, ByVal y As Single, ByVal width As Single, ByVal height As Single)
            G.DrawRectangle(pen.ToX(_alpha), x, y, width, height)
        End Sub

        Public Sub DrawRectangle(ByVal brush As PdfBrush, ByVal x As Single, ByVal y As Single, ByVal width As Single, ByVal height As Single)
            G.DrawRectangle(brush.ToX(_alpha), x, y, width, height)
        End Sub

        Public Sub DrawPie(ByVal pen As PdfPen, ByVal x As Single, ByVal y As Single, ByVal width As Single, ByVal height As Single, ByVal startAngle As Single, ByVal sweepAngle As Single)
            G.DrawPie(pen.ToX(_alpha), x, y, width, height, startAngle, sweepAngle)
        End Sub

        Public Sub DrawPath(ByVal pen As PdfPen, ByVal path As PdfPath)
            G.DrawPath(pen.ToX(_alpha), path.ToX())
        End Sub

        Public Sub DrawImage(ByVal image As PdfImage, ByVal x As Single, ByVal y As Single, ByVal width As Single, ByVal height As Single)
            G.DrawImage(image.XI, x, y, width, height)
        End Sub

        ''' <summary>(x, y) is the top-left corner of the text; each line of a multi-line text goes one line height lower.</summary>
        Public Sub DrawString(ByVal s As String, ByVal font As PdfFont, ByVal brush As PdfBrush, ByVal x As Single, ByVal y As Single)
            DrawString(s, font, brush, New RectangleF(x, y, 0, 0), Nothing)
        End Sub

        Friend Sub DrawString(ByVal s As String, ByVal font As PdfFont, ByVal brush As PdfBrush, ByVal box As RectangleF, ByVal format As PdfStringFormat)
            Dim lines() As String = PdfFont.SplitLines(s)
            Dim lh As Single = font.LineHeight
            Dim y As Single = box.Y
            If format IsNot Nothing AndAlso box.Height > 0 Then
                If format.LineAlignment = PdfVerticalAlignment.Middle Then y += (box.Height - lh * lines.Length) / 2
                If format.LineAlignment = PdfVerticalAlignment.Bottom Then y += box.Height - lh * lines.Length
            End If
            Dim xb As XBrush = brush.ToX(_alpha)
            For Each l As String In lines
                Dim x As Single = box.X
                If format IsNot Nothing AndAlso box.Width > 0 AndAlso format.Alignment <> PdfTextAlignment.Left Then
                    Dim w As Single = font.MeasureString(l).Width
                    x += If(format.Alignment = PdfTextAlignment.Right, box.Width - w, (box.Width - w) / 2)
                End If
                If l.Length > 0 Then G.DrawString(l, font.XF, xb, New XRect(x, y, 0, 0), XStringFormats.TopLeft)
                y += lh
            Next
        End Sub
    End Class

End Namespace

Namespace Spire.Pdf.AutomaticFields

    ''' <summary>Writes the number of the page it is drawn on, counted from 1.</summary>
    Public Class PdfPageNumberField
        Public Property Font As Spire.Pdf.Graphics.PdfFont
        Public Property Brush As Spire.Pdf.Graphics.PdfBrush
        Public Property StringFormat As Spire.Pdf.Graphics.PdfStringFormat
        Public Property Bounds As RectangleF

        Public Sub Draw(ByVal graphics As Spire.Pdf.Graphics.PdfCanvas)
            Dim page As Spire.Pdf.PdfPageBase = graphics.Owner
            Dim number As Integer = page.Owner.IndexOf(page) + 1
            graphics.DrawString(CStr(number), Font, If(Brush, Spire.Pdf.Graphics.PdfBrushes.Black), Bounds, StringFormat)
        End Sub
    End Class

End Namespace

Namespace Spire.Pdf.Graphics

    ''' <summary>Cell text layout shared by grids and tables.</summary>
    Friend Module CellText

        Friend Function DefaultFont() As PdfFont
            Return New PdfFont("Arial", 8, FontStyle.Regular)
        End Function

        ''' <summary>Breaks the text at its line ends and, where a line is wider than width, between words.</summary>
        Friend Function Wrap(ByVal text As String, ByVal font As PdfFont, ByVal width As Single) As List(Of String)
            Dim result As New List(Of String)
            For Each line As String In PdfFont.SplitLines(text)
                Dim current As String = ""
                For Each word As String In line.Split(" "c)
                    Dim tryLine As String = If(current = "", word, current & " " & word)
                    If current <> "" AndAlso width > 0 AndAlso font.MeasureString(tryLine).Width > width Then
                        result.Add(current)
                        current = word
                    Else
                        current = tryLine
                    End If
                Next
                result.Add(current)
            Next
            Return result
        End Function

    End Module

End Namespace

Namespace Spire.Pdf.Grid

    Public Class PdfGrid
        Public ReadOnly Property Style As New PdfGridStyle
        Public ReadOnly Property Columns As New PdfGridColumnCollection
        Public ReadOnly Property Rows As PdfGridRowCollection

        Public Sub New()
            Rows = New PdfGridRowCollection(Me)
        End Sub

        ''' <summary>
        ''' Rows that run past the bottom are drawn off the page here, whereas Spire.PDF's grid,
        ''' drawn on a page, carries the rows on to new pages.
        ''' </summary>
        Public Sub Draw(ByVal page As Spire.Pdf.PdfPageBase, ByVal location As PointF)
            Draw(page.Canvas, location)
        End Sub

        ''' <summary>
        ''' Columns left at width 0 share what is left of the canvas width. Cell text wraps at its
        ''' cell's width; a row with no Height set is as tall as its longest cell text.
        ''' </summary>
        Public Sub Draw(ByVal graphics As Spire.Pdf.Graphics.PdfCanvas, ByVal location As PointF)
            Const Pad As Single = 1
            Dim n As Integer = Columns.Count
            Dim widths(n - 1) As Single
            Dim setSum As Single = 0
            Dim unset As Integer = 0
            For c As Integer = 0 To n - 1
                widths(c) = Columns(c).Width
                setSum += widths(c)
                If widths(c) <= 0 Then unset += 1
            Next
            If unset > 0 Then
                Dim share As Single = Math.Max(0, graphics.ClientSize.Width - location.X - setSum) / unset
                For c As Integer = 0 To n - 1
                    If widths(c) <= 0 Then widths(c) = share
                Next
            End If
            Dim y As Single = location.Y
            For r As Integer = 0 To Rows.Count - 1
                Dim row As PdfGridRow = Rows(r)
                Dim h As Single = row.Height
                Dim cellLines(n - 1) As List(Of String)
                Dim cellW(n - 1) As Single
                Dim c As Integer = 0
                Do While c < n
                    Dim cell As PdfGridCell = row.Cells(c)
                    Dim span As Integer = Math.Max(1, Math.Min(cell.ColumnSpan, n - c))
                    For k As Integer = c To c + span - 1
                        cellW(c) += widths(k)
                    Next
                    Dim font As Spire.Pdf.Graphics.PdfFont = If(cell.Style.Font, If(Style.Font, Spire.Pdf.Graphics.CellText.DefaultFont()))
                    cellLines(c) = Spire.Pdf.Graphics.CellText.Wrap(If(cell.Value Is Nothing, "", CStr(cell.Value)), font, cellW(c) - 2 * Pad)
                    If row.Height <= 0 Then h = Math.Max(h, cellLines(c).Count * font.LineHeight)
                    ' A row of set height shows only the wrapped lines that fit in it (at least one).
                    If row.Height > 0 Then cellLines(c) = cellLines(c).GetRange(0, Math.Max(1, Math.Min(cellLines(c).Count, CInt(Math.Floor(row.Height / font.LineHeight)))))
                    c += span
                Loop
                Dim x As Single = location.X
                c = 0
                Do While c < n
                    Dim cell As PdfGridCell = row.Cells(c)
                    Dim font As Spire.Pdf.Graphics.PdfFont = If(cell.Style.Font, If(Style.Font, Spire.Pdf.Graphics.CellText.DefaultFont()))
                    Dim b As PdfBorders = cell.Style.Borders
                    graphics.DrawLine(b.Top, x, y, x + cellW(c), y)
                    graphics.DrawLine(b.Bottom, x, y + h, x + cellW(c), y + h)
                    graphics.DrawLine(b.Left, x, y, x, y + h)
                    graphics.DrawLine(b.Right, x + cellW(c), y, x + cellW(c), y + h)
                    graphics.DrawString(String.Join(vbLf, cellLines(c)), font, If(cell.Style.TextBrush, Spire.Pdf.Graphics.PdfBrushes.Black), x + Pad, y)
                    x += cellW(c)
                    c += Math.Max(1, Math.Min(cell.ColumnSpan, n - c))
                Loop
                y += h
            Next
        End Sub
    End Class

    Public Class PdfGridStyle
        Public Property Font As Spire.Pdf.Graphics.PdfFont
    End Class

    Public Class PdfGridColumn
        Public Property Width As Single
    End Class

    Public Class PdfGridColumnCollection
        Private ReadOnly _list As New List(Of PdfGridColumn)

        Public Sub Add(ByVal count As Integer)
            For i As Integer = 1 To count
                _list.Add(New PdfGridColumn)
            Next
        End Sub

        Default Public ReadOnly Property Item(ByVal index As Integer) As PdfGridColumn
            Get
                Return _list(index)
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return _list.Count
            End Get
        End Property
    End Class

    Public Class PdfGridRowCollection
        Private ReadOnly _grid As PdfGrid
        Private ReadOnly _list As New List(Of PdfGridRow)

        Friend Sub New(ByVal grid As PdfGrid)
            _grid = grid
        End Sub

        Public Function Add() As PdfGridRow
            Dim row As New PdfGridRow(_grid)
            _list.Add(row)
            Return row
        End Function

        Default Public ReadOnly Property Item(ByVal index As Integer) As PdfGridRow
            Get
                Return _list(index)
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return _list.Count
            End Get
        End Property
    End Class

    Public Class PdfGridRow
        Public ReadOnly Property Cells As PdfGridCellCollection
        Public Property Height As Single

        Friend Sub New(ByVal grid As PdfGrid)
            Cells = New PdfGridCellCollection(grid)
        End Sub
    End Class

    ''' <summary>One cell per grid column, made when first asked for.</summary>
    Public Class PdfGridCellCollection
        Private ReadOnly _grid As PdfGrid
        Private ReadOnly _list As New List(Of PdfGridCell)

        Friend Sub New(ByVal grid As PdfGrid)
            _grid = grid
        End Sub

        Default Public ReadOnly Property Item(ByVal index As Integer) As PdfGridCell
            Get
                If index >= _grid.Columns.Count Then Throw New ArgumentOutOfRangeException("index")
                Do While _list.Count <= index
                    _list.Add(New PdfGridCell)
                Loop
                Return _list(index)
            End Get
        End Property
    End Class

    Public Class PdfGridCell
        Public Property Value As Object
        Public Property ColumnSpan As Integer = 1
        Public ReadOnly Property Style As New PdfGridCellStyle
    End Class

    Public Class PdfGridCellStyle
        Public Property Font As Spire.Pdf.Graphics.PdfFont
        Public Property TextBrush As Spire.Pdf.Graphics.PdfBrush
        Public ReadOnly Property Borders As New PdfBorders
    End Class

    Public Class PdfBorders
        Public Property Left As New Spire.Pdf.Graphics.PdfPen(Color.Black, 0.5)
        Public Property Top As New Spire.Pdf.Graphics.PdfPen(Color.Black, 0.5)
        Public Property Right As New Spire.Pdf.Graphics.PdfPen(Color.Black, 0.5)
        Public Property Bottom As New Spire.Pdf.Graphics.PdfPen(Color.Black, 0.5)

        Public WriteOnly Property All As Spire.Pdf.Graphics.PdfPen
            Set(ByVal value As Spire.Pdf.Graphics.PdfPen)
                Left = value
                Top = value
                Right = value
                Bottom = value
            End Set
        End Property
    End Class

End Namespace

Namespace Spire.Pdf.Tables

    Public Enum PdfHeaderSource
        ColumnCaptions
        Rows
    End Enum

    Public Class PdfTable
        Public ReadOnly Property Style As New PdfTableStyle
        Public ReadOnly Property Columns As New PdfColumnCollection
        Private ReadOnly _rows As New List(Of String())
        Private _source As Object

        ''' <summary>Rows of cell texts: any list of string arrays. Setting it makes one column per cell of the longest row.</summary>
        Public Property DataSource As Object
            Get
                Return _source
            End Get
            Set(ByVal value As Object)
                _source = value
                _rows.Clear()
                Dim most As Integer = 0
                ' Only nested enumerables work as a source: a DataTable, which Spire.PDF's table
                ' accepts, is not IEnumerable, so this cast throws for it.
                For Each row As Object In CType(value, IEnumerable)
                    Dim cells As New List(Of String)
                    For Each cell As Object In CType(row, IEnumerable)
                        cells.Add(If(cell Is Nothing, "", CStr(cell)))
                    Next
                    _rows.Add(cells.ToArray())
                    most = Math.Max(most, cells.Count)
                Next
                Columns.Reset(most)
            End Set
        End Property

        ''' <summary>
        ''' Columns share the canvas width from location.X equally. A row that would cross the
        ''' bottom goes on a new page of the same size, under the header rows again.
        ''' </summary>
        Public Sub Draw(ByVal page As Spire.Pdf.PdfPageBase, ByVal location As PointF)
            If Columns.Count = 0 Then Return
            Dim colW As Single = (page.Canvas.ClientSize.Width - location.X) / Columns.Count
            Dim headers As Integer = 0
            If Style.ShowHeader AndAlso Style.HeaderSource = PdfHeaderSource.Rows Then headers = Math.Min(Style.HeaderRowCount, _rows.Count)
            Dim y As Single = location.Y
            For r As Integer = 0 To headers - 1
                y += DrawRow(page.Canvas, r, True, location.X, y, colW, False)
            Next
            For r As Integer = headers To _rows.Count - 1
                If y > 0 AndAlso y + DrawRow(page.Canvas, r, False, location.X, y, colW, True) > page.Canvas.ClientSize.Height Then
                    page = page.AddNext()
                    y = 0
                    For hr As Integer = 0 To headers - 1
                        y += DrawRow(page.Canvas, hr, True, location.X, y, colW, False)
                    Next
                End If
                y += DrawRow(page.Canvas, r, False, location.X, y, colW, False)
            Next
        End Sub

        ''' <summary>Draws row r at y, or with measureOnly only works out its height; returns the height.</summary>
        Private Function DrawRow(ByVal canvas As Spire.Pdf.Graphics.PdfCanvas, ByVal r As Integer, ByVal isHeader As Boolean, ByVal x As Single, ByVal y As Single, ByVal colW As Single, ByVal measureOnly As Boolean) As Single
            Dim font As Spire.Pdf.Graphics.PdfFont = Spire.Pdf.Graphics.CellText.DefaultFont()
            Dim pad As Single = Style.CellPadding
            Dim n As Integer = Columns.Count
            Dim lines(n - 1) As List(Of String)
            Dim h As Single = 0
            For c As Integer = 0 To n - 1
                lines(c) = Spire.Pdf.Graphics.CellText.Wrap(If(c < _rows(r).Length, _rows(r)(c), ""), font, colW - 2 * pad)
                h = Math.Max(h, lines(c).Count * font.LineHeight + 2 * pad)
            Next
            If measureOnly Then Return h
            For c As Integer = 0 To n - 1
                If isHeader AndAlso Style.HeaderStyle.BackgroundBrush IsNot Nothing Then canvas.DrawRectangle(Style.HeaderStyle.BackgroundBrush, x, y, colW, h)
                canvas.DrawRectangle(If(Style.BorderPen, New Spire.Pdf.Graphics.PdfPen(Color.Black, 0.5)), x, y, colW, h)
                Dim fmt As Spire.Pdf.Graphics.PdfStringFormat = If(isHeader, Style.HeaderStyle.StringFormat, Columns(c).StringFormat)
                canvas.DrawString(String.Join(vbLf, lines(c)), font, Spire.Pdf.Graphics.PdfBrushes.Black, New RectangleF(x + pad, y + pad, colW - 2 * pad, h - 2 * pad), fmt)
                x += colW
            Next
            Return h
        End Function
    End Class

    Public Class PdfTableStyle
        Public Property CellPadding As Single
        Public Property BorderPen As Spire.Pdf.Graphics.PdfPen
        Public ReadOnly Property HeaderStyle As New PdfCellStyle
        Public Property HeaderSource As PdfHeaderSource
        Public Property HeaderRowCount As Integer
        Public Property ShowHeader As Boolean
    End Class

    Public Class PdfCellStyle
        Public Property StringFormat As Spire.Pdf.Graphics.PdfStringFormat
        Public Property BackgroundBrush As Spire.Pdf.Graphics.PdfBrush
    End Class

    Public Class PdfColumn
        Public Property StringFormat As Spire.Pdf.Graphics.PdfStringFormat
    End Class

    Public Class PdfColumnCollection
        Implements IEnumerable

        Private ReadOnly _list As New List(Of PdfColumn)

        Friend Sub Reset(ByVal count As Integer)
            _list.Clear()
            For i As Integer = 1 To count
                _list.Add(New PdfColumn)
            Next
        End Sub

        Default Public ReadOnly Property Item(ByVal index As Integer) As PdfColumn
            Get
                Return _list(index)
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return _list.Count
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return _list.GetEnumerator()
        End Function
    End Class

End Namespace
