' Draws parts of a report page onto a Spire.Pdf page: a header with the customer name and event
' label, and a statistics block for filtered waveform data. Each routine takes the page plus its
' width and height, and places everything at fractions of those sizes. The statistics block reads
' filter settings, per-channel peaks, frequencies and sample indices from class fields, which must
' be filled before the call. MSC and MS hold measured text sizes between steps.
Imports Spire.Pdf
Imports Spire.Pdf.Graphics
Imports Spire.Pdf.Grid
Imports Spire.Pdf.Widget
Imports Spire.Pdf.Tables
Imports System.Drawing
Imports System.Text
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports System.Math

Partial Public Class PrintFunctions2023

    Private Sub AddFiltHeaderGrid(ByVal g, ByVal PW, ByVal PH)
        Dim MyMiscString = "FILTERED WAVEFORM STATISTICS"
        ' Centering subtracts half the measured width from the page midpoint; a 600-wide page and
        ' a 200-wide string start at x = 200.
        MSC = New PdfTrueTypeFont(New Font("Calibri", 10, FontStyle.Regular)).MeasureString(MyMiscString)
        g.canvas.DrawString(MyMiscString, New PdfTrueTypeFont(New Font("Calibri", 10, Drawing.FontStyle.Regular)), BrA, (PW * 0.5) - (MSC.Width * 0.5), PH * 0.14)

        Dim HeaderTable = New PdfGrid()
        HeaderTable.Columns.Add(7)
        HeaderTable.Style.Font = Bold2023_7
        Dim MaxLen = -1

        HeaderTable.Rows.Add()
        Dim thisRow = HeaderTable.Rows.Item(0)
        thisRow.Cells(0).Value = " "
        thisRow.Cells(1).Value = "Radial"
        thisRow.Cells(1).Style.TextBrush = PdfBrushes.Orange
        thisRow.Cells(2).Value = "Transverse"
        thisRow.Cells(2).Style.TextBrush = PdfBrushes.Green
        thisRow.Cells(3).Value = "Vertical"
        thisRow.Cells(3).Style.TextBrush = PdfBrushes.Red
        thisRow.Cells(4).Value = " "
        thisRow.Cells(5).Value = " "

        'After Jun2021 firmware revision, if both high pass and low pass are applioed, they show the high
        'pass filter result and the low pass filter of the resulting filtered data. Before that it was reversed.

        Const Del As String = "/"
        ' FiltValues needs at least two fields, since index 1 is always read; "B", "S" and "L"
        ' also read index 3, and "H" reads index 2.
        Dim SecVal() As String = Split(FiltValues, Del) 'filt code / order / cutoff / cutoff
        Dim BandHP As String = Nothing
        Dim HPVal As String = Nothing
        Dim LPVal As String = Nothing
        ' The High Pass row shows LPVal and the Low Pass row shows HPVal, so index 2 for "H" lands
        ' under High Pass, index 3 for "L" under Low Pass, and for band codes index 3 under High
        ' Pass.
        Select Case SecVal(0)
            Case "F" ' ponderation
                HPVal = "Ponderation"
                LPVal = "Ponderation"
            Case "A" ' A-weighting
                HPVal += "A-Weighting"
                LPVal += "A-Weighting"
            Case "B" ' band
                BandHP = "Band "
                HPVal = SecVal(2) & " Hz"
                LPVal = SecVal(3) & " Hz"
            Case "S" ' band stop
                BandHP = "Band Stop "
                HPVal = SecVal(2) & " Hz"
                LPVal = SecVal(3) & " Hz"
            Case "L" ' low pass
                HPVal = SecVal(3) & " Hz" ' low pass
                LPVal = " "
            Case "H" ' high pass only
                HPVal = " "
                LPVal = SecVal(2) & " Hz" ' high pass only
        End Select
        ' The string is compared numerically, so an order of "-1" is hidden; if BandHP is still
        ' Nothing it becomes just "Order n".
        If SecVal(1) <> -1 Then 'will display an order only if it was specified
            BandHP += "Order " & SecVal(1)
        End If

        HeaderTable.Rows.Add()
        thisRow = HeaderTable.Rows.Item(1)
        ' "B/4/2/250" gives "High Pass Filter (Band Order 4):" with "250 Hz" in each channel cell;
        ' code "L" gives a plain ": ", and with no band text and no order nothing is appended.
        thisRow.Cells(0).Value = "High Pass Filter" & IIf(SecVal(0) = "L", ": ", IIf(BandHP = Nothing, Nothing, " (" & Trim(BandHP) & "):"))
        thisRow.Cells(1).Value = LPVal
        thisRow.Cells(2).Value = LPVal
        thisRow.Cells(3).Value = LPVal
        thisRow.Cells(4).Value = " "
        thisRow.Cells(5).Value = " "

        HeaderTable.Rows.Add()
        thisRow = HeaderTable.Rows.Item(2)
        thisRow.Cells(0).Value = "Low Pass Filter" & IIf(SecVal(0) = "H", ": ", IIf(BandHP = Nothing, Nothing, " (" & Trim(BandHP) & "):"))
        thisRow.Cells(1).Value = HPVal
        thisRow.Cells(2).Value = HPVal
        thisRow.Cells(3).Value = HPVal
        thisRow.Cells(4).Value = " "
        thisRow.Cells(5).Value = " "

        HeaderTable.Rows.Add()
        thisRow = HeaderTable.Rows.Item(3)
        thisRow.Cells(0).Value = "Peak Particle Velocity:"
        thisRow.Cells(1).Value = ELFPPV & " " & DisplayT & "/s"
        thisRow.Cells(1).Style.TextBrush = PdfBrushes.Orange
        thisRow.Cells(2).Value = ETFPPV & " " & DisplayT & "/s"
        thisRow.Cells(2).Style.TextBrush = PdfBrushes.Green
        thisRow.Cells(3).Value = EVFPPV & " " & DisplayT & "/s"
        thisRow.Cells(3).Style.TextBrush = PdfBrushes.Red
        thisRow.Cells(4).Value = " "
        thisRow.Cells(5).Value = " "

        HeaderTable.Rows.Add()
        thisRow = HeaderTable.Rows.Item(4)
        thisRow.Cells(0).Value = "Frequency:"
        thisRow.Cells(1).Value = Format(HzLVal, "0.0") & " Hz"
        thisRow.Cells(2).Value = Format(HzTVal, "0.0") & " Hz"
        thisRow.Cells(3).Value = Format(HzVVal, "0.0") & " Hz"
        thisRow.Cells(4).Value = " "
        thisRow.Cells(5).Value = " "

        HeaderTable.Rows.Add()
        thisRow = HeaderTable.Rows.Item(5)
        thisRow.Cells(0).Value = "Peak Time After Trigger:"
        ' Peak sample index minus NumPBSamp, over ESR, in milliseconds: 1512, 512 and 1024 give
        ' 976.6 ms. A peak before that offset comes out negative.
        thisRow.Cells(1).Value = Format((PKL - NumPBSamp) / ESR * 1000, "####0.0") & " ms"
        thisRow.Cells(2).Value = Format((PKT - NumPBSamp) / ESR * 1000, "####0.0") & " ms"
        thisRow.Cells(3).Value = Format((PKV - NumPBSamp) / ESR * 1000, "####0.0") & " ms"
        thisRow.Cells(4).Value = " "
        thisRow.Cells(5).Value = " "

        HeaderTable.Rows.Add()
        thisRow = HeaderTable.Rows.Item(6)
        ' Spanning lets the vector sum text use the combined width of columns 1 to 5.
        HeaderTable.Rows.Item(6).Cells(1).ColumnSpan = 5
        thisRow.Cells(0).Value = "Peak Vector Sum:"
        ' The root of PKVSS is divided by half of 2^GraphBits (32768 for 16 bits), then scaled by
        ' ESST, SAMP, 100 and DUConv; its time uses pkvms the same way as the rows above.
        thisRow.Cells(1).Value = Format((PKVSS ^ 0.5 / ((2 ^ GraphBits) / 2)) * ESST / SAMP / 100 * DUConv, "#0.00") & " " & DisplayT & DisplayG _
            & " @ " & Format(((pkvms - NumPBSamp) / ESR * 1000), "####0.0") & " ms"
        thisRow.Cells(2).Value = " "
        thisRow.Cells(3).Value = " "
        thisRow.Cells(4).Value = " "
        thisRow.Cells(5).Value = " "

        MaxLen = -1
        Dim R As Integer
        Dim C As Integer
        ' Each column gets its widest text from rows 0 to 4 plus the width of "HHHHH"; rows 5 and
        ' 6 are not measured, and column 6, never filled, gets only the padding.
        For C = 0 To 6
            For R = 0 To 4
                Dim cellStr As String = CType(HeaderTable.Rows(R).Cells(C).Value, String)
                If cellStr <> Nothing Then
                    Me.MS = Bold2023_7.MeasureString(cellStr)
                Else
                    ' An empty cell measures zero, which still beats the -1 start, so MaxLen is
                    ' never negative when used.
                    Me.MS.Width = 0
                End If
                If Me.MS.Width > MaxLen Then MaxLen = CInt(Me.MS.Width)
            Next
            HeaderTable.Columns.Item(C).Width = MaxLen + Bold2023_7.MeasureString("HHHHH").Width
            MaxLen = -1
        Next
        'bold font for the header row and first column, regular font elsewhere
        For R = 0 To HeaderTable.Rows.Count - 1
            thisRow = HeaderTable.Rows(R)
            For C = 0 To HeaderTable.Columns.Count - 1
                If C = 0 Or R = 0 Then
                    thisRow.Cells(C).Style.Font = Bold2023_7
                Else
                    thisRow.Cells(C).Style.Font = Lite2023_7
                End If
            Next
        Next
        'set row height and make borders transparent
        Me.MS = Bold2023_7.MeasureString("H")
        For R = 0 To HeaderTable.Rows.Count - 1
            thisRow = HeaderTable.Rows(R)
            ' Each row is one unit taller than a bold "H", whatever the cell holds.
            thisRow.Height = Me.MS.Height + 1
            For C = 0 To HeaderTable.Columns.Count - 1
                thisRow.Cells(C).Style.Borders.All = New PdfPen(Color.Transparent)
            Next
        Next
        'draw the table and a separator line below it
        If _PrintSpec.Substring(1, 1) = "L" Then
            HeaderTable.Draw(g, New PointF(PW * 0.015, PH * 0.2))
            g.canvas.DrawLine(Pen2023Synenor, PW * 0.01, CInt(PH * 0.355), PW * 0.73, CInt(PH * 0.355))
        Else
            HeaderTable.Draw(g, New PointF(PW * 0.1, PH * 0.155))
            g.canvas.DrawLine(Pen2023Synenor, PW * 0.01, CInt(PH * 0.257), PW * 0.99, CInt(PH * 0.257))
        End If
    End Sub
    Private Function Print_Top(ByVal g, ByVal PW, ByVal PH)
        ' The customer name is centered the same way, in 12-point bold near the top edge.
        MSC = New PdfTrueTypeFont(New Font("Calibri", 12, Drawing.FontStyle.Bold)).MeasureString(CustomerName)
        g.canvas.DrawString(CustomerName, New PdfTrueTypeFont(New Font("Calibri", 12, Drawing.FontStyle.Bold)), BrA, (PW * 0.5) - (MSC.Width * 0.5), PH * 0.01)

        ' Localized text EN1042 followed by the event number, left-aligned just below the name.
        g.canvas.DrawString(langRM.GetString("EN1042") & EventNumber, Bold2023_10, PdfBrushes.Black, PW * 0.015, PH * 0.025)
    End Function

End Class
