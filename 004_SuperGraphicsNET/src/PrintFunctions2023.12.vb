' Draws report content onto Spire.PDF canvases: PlotDataL plots one FFT channel's spectrum as a
' line in its own horizontal band, SumListTemp builds a summary table with one row per exported
' event file, and DrawPageNumber stamps a page-number field near the bottom of each page.
' PlotDataL keeps its vertical scale in the field p, so a call with rescale False reuses the scale
' from the last rescaling call. SumListTemp relies on Get7100Data refilling the shared event
' values for each file before that file's row is built. GPSText_Build turns the event's degree,
' minute and second coordinates into one line of decimal text.
Partial Public Class PrintFunctions2023
    ''' <summary>
    ''' Vertical scale in points per data unit, set only when PlotDataL rescales and reused by later
    ''' calls.
    ''' </summary>
    Private p As Double
    Private r As Double
    Private w As Double
    ''' <summary>
    ''' PlotDataL raises this each call, wraps it to 0 once it passes 6, and zeroes it on every
    ''' rescale.
    ''' </summary>
    Private z As Long

    Public Function PlotDataL(ByVal dataX As Object, ByVal dataY As Object, ByVal num As Object, ByVal FFTChannel As Object, ByVal rescale As Object, ByVal withline As Object, ByVal number_of_data As Object, ByVal tnum As Object, ByVal underfreq As Object, ByVal PW As Object, ByVal PH As Object, ByVal g As Object)
        Dim maxXd, maxYd As Double
        Dim minXd, minYd As Single
        Dim minIndex As Integer

        Dim tx, ty, sx, sy As Single
        Dim SpanX As Single = PW * 0.08
        Dim SpanY As Single = PH * 0.32
        Dim TitleWidth As Single = PW * 0.4
        Dim TitleHeight As Single = PH * 0.2
        Dim ShiftY As Single
        Dim i As Long
        Dim BBrush As Spire.Pdf.Graphics.PdfSolidBrush

        Dim Xoffset, YHd As Single
        Dim ChnOffset As Single
        Dim YBegin As Single
        Dim c As Integer

        YHd = 0.016
        ChnOffset = 0.12
        YBegin = 0.28

        ' Copies samples 1 to number_of_data from the chosen channel's FFT array; index 0 keeps
        ' what the caller passed, and an FFTChannel outside 1 to 4 copies nothing.
        For c = 1 To number_of_data
            Select Case FFTChannel
                Case 1
                    dataY(c) = WaveLFFT(c)
                Case 2
                    dataY(c) = WaveTFFT(c)
                Case 3
                    dataY(c) = WaveVFFT(c)
                Case 4
                    dataY(c) = WaveAFFT(c)
            End Select
        Next c

        PI = 3.1415925
        z += 1
        If z > 6 Then z = 0
        If rescale = True Then
            r = 999999999
            u = -r
            v = r
            w = u
            For i = 0 To num - 1
                If r > dataX(i) Then r = dataX(i)
                If u < dataX(i) Then u = dataX(i)
                If v > dataY(i) Then v = dataY(i)
                ' The strict test keeps the first index when the largest Y repeats, so minIndex
                ' marks the first peak.
                If w < dataY(i) Then
                    w = dataY(i)
                    minIndex = i
                End If
            Next
            ' The samples over the seconds they span give ESR, halved as FFTRoutine halves it. For
            ' example, number_of_data 1280 over 1.25 s gives 1024 and 512; with tnum 1024, minXd is
            ' then 1, the bin width in Hz.
            minYd = (number_of_data / (number_of_data / EDD / ESR * EDD)) \ 2
            minXd = minYd * 2 / tnum
            Xoffset = minXd
            ' ShiftY is (minIndex + underfreq) bin widths; with minXd 1, a peak at index 40 and
            ' underfreq 5 it is 45. Without rescale it is returned as 0.
            ShiftY = minIndex * minXd + underfreq * minXd

            z = 0

            'Scale data for plot
            maxXd = u - r
            maxYd = w - v
            ' Ranges of 0.01 or less fall back to 100, so the scale divisions below never divide
            ' by zero.
            If maxYd <= 0.01 Then maxYd = 100
            If maxXd <= 0.01 Then maxXd = 100
            n = PW * 0.17 / maxXd
            ' Maps the Y range onto PH*0.08: with PH 800 and maxYd 2, p is 32, so a value of 2
            ' sits 64 points above the baseline.
            p = PH * YHd * 5 / maxYd
        End If

        Dim BPenX As Spire.Pdf.Graphics.PdfPen
        BPenX = Nothing
        tx = PW * 0.8
        ty = PH * 0.08
        Select Case FFTChannel
            Case 1
                sx = SpanX
                BBrush = BrL
                BPenX = BL
            Case 2
                sx = SpanX
                BBrush = BrT
                BPenX = BT
            Case 3
                sx = SpanX
                BBrush = BrV
                BPenX = BV
            Case 4
                sx = SpanX
                BBrush = BrM
                BPenX = BM
        End Select
        For i = 1 To num
            ' Channel baselines step down by 0.12 PH, from 0.36 PH for channel 1 to 0.72 PH for
            ' channel 4; values rise from zero at the baseline, not from the minimum.
            Dim pStart As Single = PH * (YBegin + ChnOffset * (FFTChannel - 1) + YHd * 5) - p * dataY(i - 1)
            Dim pEnd As Single = PH * (YBegin + ChnOffset * (FFTChannel - 1) + YHd * 5) - p * dataY(i)
            ' Segment i joins sample i-1 to sample i, spreading num segments across PW*0.8 from a
            ' left edge of PW*0.08.
            g.canvas.DrawLine(BPenX, sx + (i - 1) / num * tx, pStart, sx + i / num * tx, pEnd)
        Next

        Return ShiftY

    End Function
    Private Function SumListTemp(ByVal g As Object, ByVal PW As Object, ByVal PH As Object)
        ' The page canvas size replaces whatever PW and PH were passed in.
        PH = g.Canvas.ClientSize.height
        PW = g.Canvas.ClientSize.width
        Dim HG As Single
        Dim ColumnCount As Integer = 11

        HG = Draw_Sum_Header(g, PW, PH)


        Dim mypdftable = New Spire.Pdf.Tables.PdfTable

        ' Row 0 is the header row; splitting on semicolons gives nine columns, with each channel
        ' caption broken onto three lines.
        Dim sourcedata() As String = {"Event #;Date/Time;Unit #;File;(W)s-trg/time(B)" & vbCrLf & "R " & DisplayT & DisplayG & vbCrLf & "Hz;(W)cal/time(B)" & vbCrLf & "T " & DisplayT & DisplayG & vbCrLf & "Hz;(W)batt./time(B)" & vbCrLf & "V " & DisplayT & DisplayG & vbCrLf & "Hz;(W)a-trg/time(B)" & vbCrLf & "Air (" & DisplayS & ")" & vbCrLf & "Hz;Vector Sum"}
        Dim dim1()() As String
        For i = 0 To ExportArrayMode.count - 1
            FileToUse = ExportArrayName(i)
            If UCase(System.IO.Path.GetExtension(FileToUse)) = ".NSZ" Then NSType = "NS7"
            If UCase(System.IO.Path.GetExtension(FileToUse)) = ".NS8" Then NSType = "NS8"
            ' Loads the file into the shared event values read below, so NSType must be set before
            ' this call.
            Call Get7100Data(True)
            ReDim Preserve sourcedata(i + 1)
            Dim Str1 As String = IIf(NSMode = "0A", "W", IIf(NSMode = "0B", "B", IIf(NSMode = "0D", "P", "C")))
            ' Removes as many leading characters as the current directory path plus a backslash
            ' has, leaving the path relative to it.
            Dim str2 = FileToUse.Remove(0, (System.IO.Directory.GetCurrentDirectory() & "\").Length)
            Dim str3 = ""
            ' W and P rows show trigger, calibration, battery and air-trigger values, and B rows
            ' show peak times. Any other mode leaves str3 empty, so its row splits into only five
            ' cells.
            If Str1 = "W" OrElse Str1 = "P" Then str3 = EST & vbCrLf & ELPPV & vbCrLf & ELHz & ";" & ELC & vbCrLf & ETPPV & vbCrLf & ETHz & ";" & EBL & vbCrLf & EVPPV & vbCrLf & EVHz & ";" & EAT & vbCrLf & EAPPV & vbCrLf & EAHz & ";"
            If Str1 = "B" Then str3 = ELPKTime & vbCrLf & ELPPV & vbCrLf & ELHz & ";" & ETPKTime & vbCrLf & ETPPV & vbCrLf & ETHz & ";" & EVPKTime & vbCrLf & EVPPV & vbCrLf & EVHz & ";" & EAPKTime & vbCrLf & EAPPV & vbCrLf & EAHz & ";"
            sourcedata(i + 1) = EventNumber & " (" & Str1 & ")" & ";" & EDate & ";" & EGraph & ";" & str2 & ";" & str3 & PKVS
        Next

        ReDim dim1(sourcedata.Length - 1)
        For i = 0 To sourcedata.Length - 1
            dim1(i) = sourcedata(i).Split(";")
        Next

        mypdftable.Style.CellPadding = 5
        mypdftable.Style.BorderPen = B1
        mypdftable.Style.HeaderStyle.StringFormat = New Spire.Pdf.Graphics.PdfStringFormat(Spire.Pdf.Graphics.PdfTextAlignment.Center)
        ' Takes the first row of dim1 as the header, which matches row 0 built above.
        mypdftable.Style.HeaderSource = Spire.Pdf.Tables.PdfHeaderSource.Rows
        mypdftable.Style.HeaderRowCount = 1
        mypdftable.Style.ShowHeader = True
        mypdftable.Style.HeaderStyle.BackgroundBrush = Spire.Pdf.Graphics.PdfBrushes.CadetBlue

        mypdftable.DataSource = dim1
        For Each col As Spire.Pdf.Tables.PdfColumn In mypdftable.Columns
            col.StringFormat = New Spire.Pdf.Graphics.PdfStringFormat(Spire.Pdf.Graphics.PdfTextAlignment.Center, Spire.Pdf.Graphics.PdfVerticalAlignment.Middle)
        Next
        mypdftable.Draw(g, New PointF(0, HG))

    End Function
    Private Function DrawPageNumber(ByVal collection As Object)
        Dim margin As New Spire.Pdf.Graphics.PdfMargins
        Dim convertor As New Spire.Pdf.Graphics.PdfUnitConvertor
        ' 2.54 cm converts to 72 points. Only the bottom margin is used, to place each page's
        ' number.
        margin.Top = convertor.ConvertUnits(2.54F, Spire.Pdf.Graphics.PdfGraphicsUnit.Centimeter, Spire.Pdf.Graphics.PdfGraphicsUnit.Point)
        margin.Bottom = margin.Top
        margin.Left = convertor.ConvertUnits(3.17F, Spire.Pdf.Graphics.PdfGraphicsUnit.Centimeter, Spire.Pdf.Graphics.PdfGraphicsUnit.Point)
        margin.Right = margin.Left

        For Each page As Spire.Pdf.PdfPageBase In collection
            Dim font As Spire.Pdf.Graphics.PdfTrueTypeFont = New Spire.Pdf.Graphics.PdfTrueTypeFont(New System.Drawing.Font("Times New Roman", 10.0F, System.Drawing.FontStyle.Bold), True)
            Dim format As Spire.Pdf.Graphics.PdfStringFormat = New Spire.Pdf.Graphics.PdfStringFormat(Spire.Pdf.Graphics.PdfTextAlignment.Left)
            Dim X As Integer = Convert.ToInt32(page.Canvas.ClientSize.Width / 2)
            ' With a client height of 842 the field's top is at 770, and its left edge starts at
            ' half the page width.
            Dim Y As Integer = Convert.ToInt32(page.Canvas.ClientSize.Height - margin.Bottom)
            Dim pageNumberBounds As New Rectangle(X, Y, 50, 20)
            Dim pageNumberField As Spire.Pdf.AutomaticFields.PdfPageNumberField = New Spire.Pdf.AutomaticFields.PdfPageNumberField
            pageNumberField.Font = font
            pageNumberField.Brush = BrM
            pageNumberField.StringFormat = format
            pageNumberField.Bounds = pageNumberBounds
            pageNumberField.Draw(page.Canvas)
        Next
    End Function
    Public Sub Size_Columns(ByVal WhichList As Object)
        Try
            ' The call is late bound on Object, so a list without AutoResizeColumns fails at run
            ' time and the error goes to the message box.
            WhichList.AutoResizeColumns(ColumnHeaderAutoResizeStyle.HeaderSize)
            Exit Sub
        Catch ex As Exception
            MsgBox("Error in Size_Columns" & vbCrLf & vbCrLf & ex.Message)
        End Try
    End Sub

    Private Function GPSText_Build(ByVal GPSText As Object) As String
        Dim GPSDtemp1, GPSDtemp2 As String
        Dim G1 As String
        Dim G2 As String
        Dim GS As Integer

        ' Builds decimal degrees from degrees, minutes and seconds; for example, 12 degrees 30
        ' minutes gives 12.5, and the format keeps from one to seven decimals.
        GPSDtemp1 = Format(EGPS.LatDeg + EGPS.LatMin / 60 + EGPS.LatSec / 3600, "#0.0######")
        GPSDtemp2 = Format(EGPS.LongDeg + EGPS.LongMin / 60 + EGPS.LongSec / 3600, "#0.0######")
        ' Missing data is reported only when both coordinates are zero.
        If CDbl(GPSDtemp1) = 0 And CDbl(GPSDtemp2) = 0 Then
            G2 = "No GPS data"
            Return G2
        Else
            ' NS equal to 78 gives N, anything else S; EW equal to 87 gives W, otherwise E,
            ' producing text such as N12.5 E45.25.
            If EGPS.NS = 78 Then G1 = "N" Else G1 = "S"
            If EGPS.EW = 87 Then GS = -1 : G2 = "W" Else GS = 1 : G2 = "E"
            G2 = G1 & GPSDtemp1 & " " & G2 & GPSDtemp2
            Return G2
        End If
    End Function
End Class
