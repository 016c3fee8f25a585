Imports System
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.IO.Ports
Imports System.Net.Mail
Imports System.Math
Imports System.Runtime.InteropServices.Marshal
Imports System.Data.OleDb
Imports System.Security.Cryptography
Imports System.Drawing.Printing
Imports EASendMail
Imports Spire.Pdf
Imports Spire.Pdf.Graphics
Imports Spire.Pdf.Grid

Partial Public Class PrintFunctions2023
#Region "Variables"

#End Region

#Region "Modes"

    ''' <summary>
    ''' Draws onto the canvas of g and places the table and line as fractions of PW and PH; GSW is
    ''' not read here.
    ''' </summary>
    Private Sub AddBottomHeaderGrid(g, PW, PH, GSW)
        'Graphics header
        Dim t As String

        Dim HeaderGrid As New PdfGrid
        ' Seven columns are created, but only cells 0 to 5 get text, so column 6 stays empty.
        HeaderGrid.Columns.Add(7)
        HeaderGrid.Style.Font = Bold2023_7

        Dim maxColumnWidthExcludingHeader As Integer = -1
        Dim HGR As PdfGridRow

        HeaderGrid.Rows.Add()
        HGR = HeaderGrid.Rows(0)

        HGR.Cells(0).Value = " "
        HGR.Cells(1).Value = "Radial"
        HGR.Cells(1).Style.TextBrush = PdfBrushes.Orange
        HGR.Cells(2).Value = "Transverse"
        HGR.Cells(2).Style.TextBrush = PdfBrushes.Green
        HGR.Cells(3).Value = "Vertical"
        HGR.Cells(3).Style.TextBrush = PdfBrushes.Red

        HGR.Cells(4).Value = " "

        HGR.Cells(5).Value = "Air Overpressure"
        HGR.Cells(5).Style.TextBrush = PdfBrushes.Blue

        HeaderGrid.Rows.Add()
        HGR = HeaderGrid.Rows(1)

        HGR.Cells(0).Value = "Peak Particle Velocity:"
        ' Each axis cell joins the value, the unit in DisplayT and "/s"; the label and text colour
        ' follow the same column in row 0.
        HGR.Cells(1).Value = CStr(ELPPV) & " " & DisplayT & "/s"
        HGR.Cells(1).Style.TextBrush = PdfBrushes.Orange
        HGR.Cells(2).Value = CStr(ETPPV) & " " & DisplayT & "/s"
        HGR.Cells(2).Style.TextBrush = PdfBrushes.Green
        HGR.Cells(3).Value = CStr(EVPPV) & " " & DisplayT & "/s"
        HGR.Cells(3).Style.TextBrush = PdfBrushes.Red

        HGR.Cells(4).Value = " "

        ' The second unit depends on DisplayS: when it is "mb" the cell shows EAMb, otherwise
        ' EAPPV.
        HGR.Cells(5).Value = CStr(EdB) & " dB(L) / " & IIf(DisplayS = "mb", EAMb, EAPPV) & " " & DisplayS
        HGR.Cells(5).Style.TextBrush = PdfBrushes.Blue


        HeaderGrid.Rows.Add()
        HGR = HeaderGrid.Rows(2)

        HGR.Cells(0).Value = "Frequency:"
        HGR.Cells(1).Value = Format(ELHz, "0.#") & " Hz"
        HGR.Cells(2).Value = Format(ETHz, "0.#") & " Hz"
        HGR.Cells(3).Value = Format(EVHz, "0.#") & " Hz"
        HGR.Cells(4).Value = "  "
        HGR.Cells(5).Value = Format(EAHz, "0.#") & " Hz"

        HeaderGrid.Rows.Add()
        HGR = HeaderGrid.Rows(3)

        ' Outside mode "0B", peak times are offsets from the trigger in milliseconds; in "0B" they
        ' are clock times taken from stored timestamps.
        If NSMode <> "0B" Then

            HGR.Cells(0).Value = "Peak Time After Trigger:"

            't gets passed a value of millisecond or milliseconds
            t = IIf(Format(((PKL - NumPBSamp) / ESR * 1000), "####0.0") = 1, " millisecond", " milliseconds")
            ' Offset is (PKL - NumPBSamp) / ESR * 1000; for example PKL 1500, NumPBSamp 1000 and
            ' ESR 1000 give "500.0" milliseconds.
            HGR.Cells(1).Value = Format(((PKL - NumPBSamp) / ESR * 1000), "####0.0") & t
            't gets passed a value of millisecond or milliseconds
            t = IIf(Format(((PKT - NumPBSamp) / ESR * 1000), "####0.0") = 1, " millisecond", " milliseconds")
            HGR.Cells(2).Value = Format(((PKT - NumPBSamp) / ESR * 1000), "####0.0") & t

            't gets passed a value of millisecond or milliseconds
            t = IIf(Format(((PKV - NumPBSamp) / ESR * 1000), "####0.0") = 1, " millisecond", " milliseconds")
            HGR.Cells(3).Value = Format(((PKV - NumPBSamp) / ESR * 1000), "####0.0") & t

            HGR.Cells(4).Value = " "

            't gets passed a value of millisecond or milliseconds
            t = IIf(Format(((PKA - NumPBSamp) / ESR * 1000), "####0.0") = 1, " millisecond", " milliseconds")
            HGR.Cells(5).Value = Format(((PKA - NumPBSamp) / ESR * 1000), "####0.0") & t
        Else
            HGR.Cells(0).Value = "Peak Time:"
            HGR.Cells(1).Value = ELPKTime.TimeOfDay.ToString
            HGR.Cells(2).Value = ETPKTime.TimeOfDay.ToString
            HGR.Cells(3).Value = EVPKTime.TimeOfDay.ToString
            HGR.Cells(4).Value = " "
            HGR.Cells(5).Value = EAPKTime.TimeOfDay.ToString
        End If

        HeaderGrid.Rows.Add()
        HGR = HeaderGrid.Rows(4)

        HGR.Cells(0).Value = "Peak Acceleration:"
        ' Acceleration is PPV * Hz * 2 * PI / (386.4 * DUConv); for example PPV 1.0, Hz 10 and
        ' DUConv 1 give 62.83 / 386.4, shown as "0.163 g".
        HGR.Cells(1).Value = Format(CSng(ELPPV * ELHz * 2) * PI / (386.4 * DUConv), "0.000") & " g"
        HGR.Cells(2).Value = Format(CSng(ETPPV * ETHz * 2) * PI / (386.4 * DUConv), "0.000") & " g"
        HGR.Cells(3).Value = Format(CSng(EVPPV * EVHz * 2) * PI / (386.4 * DUConv), "0.000") & " g"
        HGR.Cells(4).Value = " "
        HGR.Cells(5).Value = " "

        HeaderGrid.Rows.Add()
        HGR = HeaderGrid.Rows(5)

        HGR.Cells(0).Value = "Peak Displacement:"
        ' Displacement is PPV / (2 * PI * Hz); a zero frequency shows "N/A" to avoid dividing by
        ' zero. For example PPV 1.0 at 10 Hz gives "0.01592".
        HGR.Cells(1).Value = IIf(ELHz = 0, "N/A", Format(CSng(ELPPV) / (2 * PI * CSng(ELHz)), "0.00000") & " " & DisplayT)
        HGR.Cells(2).Value = IIf(ETHz = 0, "N/A", Format(CSng(ETPPV) / (2 * PI * CSng(ETHz)), "0.00000") & " " & DisplayT)
        HGR.Cells(3).Value = IIf(EVHz = 0, "N/A", Format(CSng(EVPPV) / (2 * PI * CSng(EVHz)), "0.00000") & " " & DisplayT)
        HGR.Cells(4).Value = " "
        HGR.Cells(5).Value = " "

        HeaderGrid.Rows.Add()
        ' Row 6 is added but left empty as a spacer, so the vector sum lands in row 7.
        HeaderGrid.Rows.Add()

        HGR = HeaderGrid.Rows(7)

        HGR.Cells(0).Value = "Peak Vector Sum:"
        HGR.Cells(1).Value = Format(PKVS, "0.##") & " " & DisplayT & "/s"
        HGR.Cells(2).Value = " "
        HGR.Cells(3).Value = " "
        HGR.Cells(4).Value = " "
        HGR.Cells(5).Value = " "


        ' Column widths are found by measuring every cell in rows 0 to 6 with the bold font.
        maxColumnWidthExcludingHeader = -1

        For col As Integer = 0 To 6
            For row As Integer = 0 To 6

                ' Find the biggest strings excluding the header column
                Dim HGRC = CStr(HeaderGrid.Rows(row).Cells(col).Value)
                ' An empty cell counts as width 0 rather than being measured.
                If HGRC <> Nothing Then
                    MS = Bold2023_7.MeasureString(HGRC)
                Else
                    MS.Width = 0
                End If

                If (MS.Width > maxColumnWidthExcludingHeader) Then
                    maxColumnWidthExcludingHeader = CInt(MS.Width)
                End If

            Next

            ' Set each column to the max strings width
            HeaderGrid.Columns(col).Width = maxColumnWidthExcludingHeader + Bold2023_7.MeasureString("HHHHH").Width
            ' The running maximum is reset so each column's width depends only on its own cells;
            ' the "HHHHH" width added above gives fixed padding.
            maxColumnWidthExcludingHeader = -1
        Next


        ' The vector sum cell spans columns 1 to 5. This is set after the width pass, so the
        ' spanned text does not widen column 1.
        HeaderGrid.Rows(7).Cells(1).ColumnSpan = 5

        ' The header row and the label column use the bold font; every other cell uses the light
        ' font.
        For r As Integer = 0 To HeaderGrid.Rows.Count - 1

            HGR = HeaderGrid.Rows(r)
            For c As Integer = 0 To HeaderGrid.Columns.Count - 1
                ' Bold font for the first row and column
                If c = 0 Or r = 0 Then
                    HGR.Cells(c).Style.Font = Bold2023_7
                Else
                    HGR.Cells(c).Style.Font = Lite2023_7
                End If
            Next
        Next


        ' Set each row at the max string height
        MS = Bold2023_7.MeasureString("H")
        ' Every row gets the same height, one point above the bold font's "H" height, and all cell
        ' borders are made transparent.
        For r As Integer = 0 To HeaderGrid.Rows.Count - 1
            HGR = HeaderGrid.Rows(r)
            HGR.Height = MS.Height + 1
            For c As Integer = 0 To HeaderGrid.Columns.Count - 1
                ' Change the borders of all cells
                HGR.Cells(c).Style.Borders.All = New PdfPen(Color.Transparent)

            Next
        Next

        ' When the second character of _PrintSpec is "L", the table starts at 1.5% of the width
        ' and 20% of the height, with the line at 35.5% of the height running to 73% of the width.
        ' Otherwise the table starts at 10% and 14%, and the line runs at 25.7% across nearly the
        ' full width.
        If _PrintSpec.Substring(1, 1) = "L" Then
            ' Draw the grid
            HeaderGrid.Draw(g, New PointF(PW * 0.015, PH * 0.2))
            g.canvas.DrawLine(Pen2023Synenor, PW * 0.01, CInt(PH * 0.355), PW * 0.73, CInt(PH * 0.355))
        Else
            ' Draw the grid
            HeaderGrid.Draw(g, New PointF(PW * 0.1, PH * 0.14))
            g.canvas.DrawLine(Pen2023Synenor, PW * 0.01, CInt(PH * 0.257), PW * 0.99, CInt(PH * 0.257))
        End If


    End Sub


#End Region


End Class
