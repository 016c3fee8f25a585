' Draws a fast Fourier transform statistics block onto a PDF page: a centred title, then a grid of
' peak values, filter band, frequency range and dominant frequency for the radial, transverse,
' vertical and air overpressure channels. Every value is read from class-level fields such as
' ELPPV, lowfrq and LFreq, so these must be set before the call. The grid's column widths are
' measured from its cell text, then fonts, row heights and hidden borders are applied. Last, the
' grid and a separator line are placed according to the second character of _PrintSpec.
Imports Spire.Pdf
Imports Spire.Pdf.Graphics
Imports Spire.Pdf.Grid
Imports System.Math
Imports Microsoft.VisualBasic

Partial Public Class PrintFunctions2023


    ''' <summary>
    ''' Every position is a fraction of PW and PH, so the layout scales with the page size passed
    ''' in.
    ''' </summary>
    Private Sub AddFFTHeaderGrid(g, PW, PH) 'page width and page height
        Dim H1 As String = "FAST FOURIER TRANSFORM STATISTICS"
        Dim FontH As New PdfTrueTypeFont(New Font("Calibri", 10, FontStyle.Regular))
        ' The measured width centres the title: with PW 612 and a text width of 200, x is 306 -
        ' 100 = 206.
        MSC = FontH.MeasureString(H1)
        g.canvas.DrawString(H1, New PdfTrueTypeFont(New Font("Calibri", 10, FontStyle.Regular)), BrA, PW * 0.5 - MSC.Width * 0.5, PH * 0.14)


        Dim tbl As PdfGrid = New PdfGrid()
        ' Seven columns are created but only indices 0 to 5 receive values; column 4 is a blank
        ' spacer and column 6 stays empty.
        tbl.Columns.Add(7)

        Dim mxw As Integer = -1
        tbl.Style.Font = Bold2023_7
        ''''''Event R0''''''''

        Dim row0 As PdfGridRow = tbl.Rows.Add()
        row0.Cells(0).Value = " "
        row0.Cells(1).Value = "Radial"
        row0.Cells(1).Style.TextBrush = PdfBrushes.Orange
        row0.Cells(2).Value = "Transverse"
        row0.Cells(2).Style.TextBrush = PdfBrushes.Green
        row0.Cells(3).Value = "Vertical"
        row0.Cells(3).Style.TextBrush = PdfBrushes.Red

        row0.Cells(4).Value = " "
        row0.Cells(5).Value = "Air Overpressure"
        row0.Cells(5).Style.TextBrush = PdfBrushes.Blue

        Dim row1 As PdfGridRow = tbl.Rows.Add()
        row1.Cells(0).Value = "Peak Particle Velocity:"
        row1.Cells(1).Value = ELPPV & " " & DisplayT & "/s"
        row1.Cells(1).Style.TextBrush = PdfBrushes.Orange
        row1.Cells(2).Value = ETPPV & " " & DisplayT & "/s"
        row1.Cells(2).Style.TextBrush = PdfBrushes.Green
        row1.Cells(3).Value = EVPPV & " " & DisplayT & "/s"
        row1.Cells(3).Style.TextBrush = PdfBrushes.Red

        row1.Cells(4).Value = " "
        ' Shows EAmb when DisplayS is "mb" and EAPPV otherwise, followed by DisplayS as the unit.
        row1.Cells(5).Value = EdB & " dB(L) / " & IIf(DisplayS = "mb", EAmb, EAPPV) & " " & DisplayS
        row1.Cells(5).Style.TextBrush = PdfBrushes.Blue

        Dim row2 As PdfGridRow = tbl.Rows.Add()
        row2.Cells(0).Value = "Band Filter applied:"
        row2.Cells(1).Value = "2-200 Hz"
        row2.Cells(2).Value = "2-200 Hz"
        row2.Cells(3).Value = "2-200 Hz"
        row2.Cells(4).Value = "  "
        row2.Cells(5).Value = "2-200 Hz"

        Dim row4 As PdfGridRow = tbl.Rows.Add()
        row4.Cells(0).Value = "Frequency Range:"
        row4.Cells(1).Value = lowfrq & " - " & highfrq & " Hz"
        row4.Cells(2).Value = lowfrq & " - " & highfrq & " Hz"
        row4.Cells(3).Value = lowfrq & " - " & highfrq & " Hz"

        row4.Cells(4).Value = " "
        row4.Cells(5).Value = lowfrq & " - " & highfrq & " Hz"

        Dim row5 As PdfGridRow = tbl.Rows.Add()
        row5.Cells(0).Value = "Dominant Frequency:"
        row5.Cells(1).Value = Format(LFreq, "0.0") & " Hz"
        row5.Cells(2).Value = Format(TFreq, "0.0") & " Hz"
        row5.Cells(3).Value = Format(VFreq, "0.0") & " Hz"
        row5.Cells(4).Value = " "

        row5.Cells(5).Value = Format(AFreq, "0.0") & " Hz"


        mxw = -1
        Dim S As String
        ' For each column, the widest text among rows 0 to 4 plus the width of "HHHHH" as padding
        ' gives the column width. The row bound is fixed at 4, so it must change if rows are
        ' added.
        For j As Integer = 0 To 6
            For i As Integer = 0 To 4
                S = tbl.Rows(i).Cells(j).Value
                ' An empty or unset cell counts as width 0, so the empty column 6 gets only the
                ' padding.
                If S <> Nothing Then
                    MS = Bold2023_7.MeasureString(S)
                Else
                    MS.Width = 0
                End If
                If MS.Width > mxw Then mxw = MS.Width
            Next
            tbl.Columns(j).Width = mxw + Bold2023_7.MeasureString("HHHHH").Width
            mxw = -1
        Next

        'THIS IS THE WAY TO CHANGE A FONT IN A GRID.

        For i As Integer = 0 To tbl.Rows.Count - 1
            With tbl.Rows(i)
                For j As Integer = 0 To tbl.Columns.Count - 1
                    ' The header row and the label column use the bold font, and data cells use
                    ' the light one.
                    If j = 0 Or i = 0 Then
                        .Cells(j).Style.Font = Bold2023_7
                    Else
                        .Cells(j).Style.Font = Lite2023_7
                    End If
                Next
            End With
        Next
        'This calculates the Height fo a row in the grid
        MS = Bold2023_7.MeasureString("H")
        For i As Integer = 0 To tbl.Rows.Count - 1
            With tbl.Rows(i)
                ' Every row is one bold "H" high plus 1, which keeps the grid compact.
                .Height = MS.Height + 1
                For j As Integer = 0 To tbl.Columns.Count - 1
                    ' Transparent pens hide the cell borders.
                    .Cells(j).Style.Borders.All = New PdfPen(Color.Transparent)
                Next
            End With
        Next

        ' Substring(1, 1) needs _PrintSpec to have at least two characters; "L" selects a
        ' left-shifted grid with a shorter rule lower on the page.
        If _PrintSpec.Substring(1, 1) = "L" Then
            tbl.Draw(g, New PointF(PW * 0.015, PH * 0.2))
            g.canvas.DrawLine(Pen2023Synenor, PW * 0.01, CInt(PH * 0.355), PW * 0.73, CInt(PH * 0.355))
        Else
            tbl.Draw(g, New PointF(PW * 0.1, PH * 0.17))
            g.canvas.DrawLine(Pen2023Synenor, PW * 0.01, CInt(PH * 0.257), PW * 0.99, CInt(PH * 0.257))
        End If

    End Sub

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

End Class
