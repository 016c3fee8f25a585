Imports Spire.Pdf
Imports Spire.Pdf.Grids
Imports Spire.Pdf.Graphics
Imports System
Imports System.Math
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Windows.Forms.DataVisualization.Charting
Imports EASendMail
Imports System.Globalization


Partial Public Class PrintFunctions2023

    'Next Standards

    ''' <summary>
    ''' Returns True at the first standard the reading exceeds; an empty list, an unrecognised name,
    ''' or a frequency below 1 Hz or above 100 Hz gives False.
    ''' </summary>
    Private Function CHECK_PLOT_OVER(ppv, hz) As Boolean
        Dim StandardVel As Single
        Dim StandardDisp As Single
        Dim StandardDispPeak As Single
        For b = 0 To FPStandards.Count - 1 'for each standard, build underlay
            Select Case FPStandards.Item(b)
                Case "USBM"
                    ' Straight-line limits in ppv against Hz, with pi taken as 3.14: StandardVel
                    ' is 0.1884 per Hz (0.3768 at 2 Hz), StandardDisp 0.05024 per Hz (1.0048 at 20
                    ' Hz).
                    StandardVel = hz * 0.03 * 3.14 * 2
                    StandardDisp = hz * 0.008 * 3.14 * 2
                    If (hz = 1 And ppv > 0.188) Or (hz >= 3.95 And hz <= 14.9 And ppv > 0.75) Or (hz >= 39.79 And hz <= 100 And ppv > 2) Then
                        CHECK_PLOT_OVER = True
                        Exit For
                    End If
                    If (hz > 1 And hz < 3.95) Then If (ppv > StandardVel) Then CHECK_PLOT_OVER = True : Exit For
                    If (hz > 14.9 And hz < 39.79) Then If (ppv > StandardDisp) Then CHECK_PLOT_OVER = True : Exit For

                    ' A USBM reading also counts as over if it exceeds this second set of
                    ' breakpoints; either set is enough.
                    If (hz = 1 And ppv > 0.188) Or (hz >= 2.65 And hz <= 9.95 And ppv > 0.5) Or (hz >= 39.79 And hz <= 100 And ppv > 2) Then
                        CHECK_PLOT_OVER = True
                        Exit For
                    End If
                    If (hz > 1 And hz < 2.65) Then If (ppv > StandardVel) Then CHECK_PLOT_OVER = True : Exit For
                    If (hz > 9.95 And hz < 39.79) Then If (ppv > StandardDisp) Then CHECK_PLOT_OVER = True : Exit For

                Case "OSM"
                    StandardVel = hz * 0.03 * 3.14 * 2.0F
                    ' 0.0107 × 2 × 3.14 gives 0.067196 per Hz, e.g. 1.344 at 20 Hz.
                    StandardDispPeak = hz * 0.0107 * 3.14 * 2
                    If (hz = 1 And ppv > 0.1884) Or (hz >= 3.95 And hz <= 11.16 And ppv > 0.75) Or (hz >= 29.75 And hz <= 100 And ppv > 2) Then
                        CHECK_PLOT_OVER = True
                        Exit For
                    End If
                    If Hz > 1 And hz < 3.95 Then If ppv > StandardVel Then CHECK_PLOT_OVER = True : Exit For
                    If hz > 11.16 And hz < 29.75 Then If ppv > StandardDispPeak Then CHECK_PLOT_OVER = True : Exit For

                Case "WelvavelOSM"
                    StandardVel = hz * 0.03 * 3.14 * 2
                    StandardDispPeak = hz * 0.0107 * 3.14 * 2
                    If (hz = 1 And ppv > 0.18) Or (hz >= 3.95 And hz <= 11 And ppv > 0.75) Or (hz >= 30 And hz <= 100 And ppv > 2) Then
                        CHECK_PLOT_OVER = True
                        Exit For
                    End If
                    If hz > 1 And hz < 3.95 Then If ppv > StandardVel Then CHECK_PLOT_OVER = True : Exit For
                    If hz > 11 And hz < 30 Then If ppv > StandardDispPeak Then CHECK_PLOT_OVER = True : Exit For
            End Select
        Next
    End Function
    Private Function BOM_DrawStandard_Print(g, PW, PH, LandOrPort)
        Dim t As Single 'left 
        Dim x As Single 'left Plot
        Dim y As Single 'bottom of Plot
        Dim aX As Single 'plot's height
        If LandOrPort = True Then
            t = PW * 0.77
            y = PH * 0.1
            x = PW * 0.225
            aX = PH * 0.23
        Else
            t = PW / 2 - PW * 0.2
            y = PH * 0.78
            x = PW * 0.4
            aX = PH * 0.2
        End If
        'find out what Column to plot data from
        Dim ycol As Integer
        Dim tracestart As Integer
        Dim tps As Single
        Dim ycolname As String
        ' FPStandards is rebuilt on each call and is what CHECK_PLOT_OVER tests against.
        FPStandards = New ArrayList

        If DisplayU = True Then
            tps = 1
        Else
            tps = 25.4
            ycol = 0
        End If

        Dim scount As Integer = 0
        BOMNameOut = ""
        Dim StandardName As String
        Do 'go through saved Standards list; convert
            ycol += 1 'column of Standard in DataTable
            ' Standards are read as BOM1, BOM2 and so on; reading stops at the first missing key,
            ' so a gap hides all later ones.
            ycolname = GetSetting("SuperGraphics2020", "BOMStandards", "BOM" & ycol, "N/A")
            StandardName = ""
            ' Only entries containing "~Default~" are used, and they need a "]": the name is the
            ' text before it and the display name lies between "]" and "~Default~".
            If ycolname <> "N/A" And InStr(1, ycolname, "~Default~") > 0 Then 'if Std isn't blank and is a Default Standard
                scount += 1
                StandardName = ycolname.Substring(0, ycolname.IndexOf("]")) 'ends with 'FP#]'

                'get pertinent name info 1 time
                Dim fstnam As String
                fstnam = ycolname.Substring(ycolname.IndexOf("]") + 1)
                fstnam = fstnam.Remove(fstnam.IndexOf("~Default~"), fstnam.Length - fstnam.IndexOf("~Default~"))
                ' Names after the first go on new lines of BOMNameOut.
                BOMNameOut = IIf(scount > 1, BOMNameOut & vbNewLine & fstnam, BOMNameOut & fstnam)

                FPStandards.Add(StandardName)


            End If
        Loop Until ycolname = "N/A"

        If FPStandards.Count > 0 Then
            Try
                Dim channelcount As String
                Dim newchannel As String
                Dim breakarray() As String
                Dim breaks As New ArrayList
                Dim linestarts As New ArrayList
                For Each item In FPStandards
                    StandardName = item
                    ycol = 0
                    Do
                        ycol += 1
                        channelcount = StandardName & "-Line" & ycol 'try to find an entry for current standard by name and current column number
                        ' The default "~0,0/0,0/0,0]" marks a missing entry; lines are read as
                        ' -Line1, -Line2 and so on until the first missing one.
                        newchannel = GetSetting("SuperGraphics2020", "BOMStandards", channelcount, "~0,0/0,0/0,0]")

                        If newchannel <> "~0,0/0,0/0,0]" Then 'does the current column have entries for the current standard? 
                            'yes, pick out entries for that column and add to ArrayList
                            Dim hz As Double
                            Dim ss As String
                            tracestart = newchannel.IndexOf("~")
                            linestarts.Add(breaks.Count)
                            Do Until newchannel.IndexOf("/", tracestart + 1) = -1
                                ' Only pairs followed by a "/" are read; the text after the last
                                ' "/" is not. For "~1,0.5/4,0.75/10,2]" the pairs 1,0.5 and 4,0.75
                                ' are added.
                                breakarray = Split(newchannel.Substring(tracestart + 1, newchannel.IndexOf("/", tracestart + 1) - (tracestart + 1)), Chr(44)) 'split into two pieces at comma; a and b are breakpoints for y values
                                hz = Double.Parse(breakarray(0), CultureInfo.InvariantCulture)
                                ' Stored values use invariant culture; they are rewritten in
                                ' Module1.langcultNUM before being read back as Single when
                                ' drawing.
                                ss = hz.ToString(Module1.langcultNUM)
                                breakarray(0) = ss
                                hz = Double.Parse(breakarray(1), CultureInfo.InvariantCulture)
                                ss = hz.ToString(Module1.langcultNUM)
                                breakarray(1) = ss
                                breaks.AddRange(breakarray)
                                tracestart = newchannel.IndexOf("/", tracestart + 1)
                            Loop
                        End If
                    Loop Until newchannel = "~0,0/0,0/0,0]"
                Next

                'draw the standards pairwise
                Dim globx1 As Single
                Dim globx2 As Single
                Dim globy1 As Single
                Dim globy2 As Single
                For lp = 0 To breaks.Count - 3 Step 2
                    globx1 = breaks.Item(lp)
                    globy1 = breaks.Item(lp + 1)
                    globx2 = breaks.Item(lp + 2)
                    globy2 = breaks.Item(lp + 3)
                    ' All lines of all standards share one list; a segment is skipped where the next
                    ' line starts, and where frequency goes backwards.
                    If globx1 <= globx2 And Not linestarts.Contains(lp + 2) Then
                        ' Log scales: x spans two decades, 1 Hz at t and 100 Hz at t + x; y spans
                        ' three decades, 0.01 at y + aX, 1 at y + aX/3, 10 at y. Log10 of 0 gives
                        ' -Infinity.
                        g.canvas.DrawLine(B1, t + x / 2 * Log10(globx1), y + (aX - aX / 3 * (Log10(globy1) + 2)), t + x / 2 * Log10(globx2), y + (aX - aX / 3 * (Log10(globy2) + 2)))
                    End If
                Next lp
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End If
    End Function

    'locations and amplitudes of top 60 peaks*****************
    Public Function GetAllPeaks(ByVal l As Boolean, ByVal t As Boolean, ByVal V As Boolean, ByVal a As Boolean, ByRef acount As Integer)
        Dim FilteredActive, Filteredfirst, Filteredlast As Integer, b As Integer 'index for filterarray
        Dim FilterCount, phaseswitch As Integer 'phaseswitch keeps count of positive/negative polarity, goes up for each position w/same polarity
        Dim thispeak As Integer 'height of peaks
        Dim Filteredstartat As Integer 'location in filterarray of the first high peak (>2.0) in series of same polarity (negative or positive amplitude)
        Dim passedtwo As Boolean 'flag signaling that the current series includes a peak greater than 2.0; current polarity is different than previous group and is >2.0

        Dim zz() As Double

        ' Only the last true flag of l, t, V, a picks the wave. In zoom mode the slice is copied
        ' from index 0, while scanning starts at index 1.
        If Zooming Then
            Dim Hzcount As Integer = 0
            ReDim zz(GlobalZoomX2 - GlobalZoomX1 + 2)
            For q = GlobalZoomX1 To GlobalZoomX2
                If l = True Then zz(Hzcount) = WaveL(q)
                If t = True Then zz(Hzcount) = WaveT(q)
                If V = True Then zz(Hzcount) = WaveV(q)
                If a = True Then zz(Hzcount) = WaveA(q)
                Hzcount += 1
            Next
            Filteredfirst = GlobalZoomX1
            Filteredlast = GlobalZoomX2
        Else
            'set first index of filteredarray==1 to avoid Hz-zero
            Filteredfirst = 1
            'set last index of x value equal to EDD*enddisp
            Filteredlast = CInt(EDD * ESR)
            ' zz only refers to a wave array here; the ReDim Preserve below copies it into a new
            ' array, so the wave arrays keep their length, and its extra slots keep
            ' zz(FilteredActive + 1) in range.
            If FilteredWave Then
                If l = True Then zz = WaveLF
                If t = True Then zz = WaveTF
                If V = True Then zz = WaveVF
                If a = True Then zz = WaveAF
            Else 'if not filtered
                If l = True Then zz = WaveL
                If t = True Then zz = WaveT
                If V = True Then zz = WaveV
                If a = True Then zz = WaveA
            End If
            'make room for extra "0" points at end of filteredx/ampwaves
            ReDim Preserve zz(Filteredlast - Filteredfirst + 3)
        End If


        FilteredActive = 1 'enter at beginning of Filter array
        acount = 0
        Do Until FilteredActive >= Filteredlast - (Filteredfirst - 1) - 1
            FilterCount = 0
            thispeak = 0
            phaseswitch = 0
            b = 1

            passedtwo = False
            'check for polarity switch and high(er) peak
            Do Until (System.Math.Sign(zz(FilteredActive)) <> System.Math.Sign(zz(FilteredActive + 1)) And thispeak <> 0) Or FilteredActive >= Filteredlast - (Filteredfirst - 1)

                ' A series is kept only if some sample reaches at least 4 in absolute value; until
                ' one does, thispeak stays 0 and sign changes don't end the series.
                If Abs(zz(FilteredActive + 1)) >= 4 And Abs(zz(FilteredActive + 1)) > thispeak Then  'its absolute value is at least 4 and greater than last highest from this batch
                    passedtwo = True

                    ' thispeak is an Integer, so the absolute amplitude is rounded on assignment
                    ' (4.6 becomes 5), and later samples are compared with that rounded value.
                    thispeak = Abs(zz(FilteredActive + 1))
                    FilterCount = FilteredActive + 1 'highest peak's location
                    If Abs(zz(b)) < thispeak Then b = FilteredActive + 1 'this is the highest peak's array location, keep track of it
                End If
                FilteredActive += 1 'for loop goes as long as next datapoint doesn't have different polarity and is greater than 2.0 from last one...
            Loop
            ' And binds tighter than Or here, so the walk stops at index 1, or, once before the
            ' peak index b, at a sample under 2 or at a polarity change. phaseswitch ends as the
            ' number of steps walked back, and that count is what BOMPeaks(1, n) holds.
            Filteredstartat = FilteredActive 'set place in array at location of lazy polarity switch to start looping
            'go backwards from end of series of same polarity
            'stop when:
            '1= next-to-lowest point is less than 2, or 
            '2= initial lowest point is less than 2, or
            '3= arrive at same sign lowest point, or
            '4= arrive at beginning of waveform (case #2 above)
            Do Until Abs(zz(Filteredstartat)) < 2 And Filteredstartat < b Or System.Math.Sign(zz(Filteredstartat)) <> System.Math.Sign(zz(Filteredstartat + 1)) And Filteredstartat < b Or Filteredstartat = 1
                'Case 3, finds lowest peak, calls it starting/ending point of same polarity series
                phaseswitch += 1 'keeps track of current highest peak; counts any changes between polarities
                Filteredstartat -= 1
            Loop
            'If the current same polarity series includes an amplitude of 2, we accept the location, amplitude and frequency into the array
            If passedtwo = True Then
                ' Peaks are stored from index 1; index 0 of BOMPeaks is never filled here, and
                ' acount gives the number stored.
                acount += 1
                ReDim Preserve BOMPeaks(1, acount)
                BOMPeaks(0, acount) = thispeak
                BOMPeaks(1, acount) = phaseswitch
            End If
        Loop
    End Function

    ''' <summary>
    ''' Each pass takes the largest amplitude not yet chosen, so find60 ends in descending order,
    ''' ties in index order. Entries equal in both amplitude and location to one already chosen are
    ''' taken once.
    ''' </summary>
    Public Function Get60Peaks(ByRef BOMCount) 'get top peaks; if count >60, just take top 60; if less than 60, just take all...
        Dim peakcount As Integer
        Dim hz As Integer
        Dim test1 As Boolean
        Dim ppv As Integer
        If BOMCount > 60 Then
            peakcount = 60
        Else
            peakcount = BOMCount
        End If

        Dim find60(1, peakcount)
        For b = 1 To peakcount 'loop through the array 60 times, check for highest remaining amplitude each time
            ppv = 0
            For bb = 1 To BOMCount 'find the highest amplitude; this is the b-th highest value
                If BOMPeaks(0, bb) > ppv Then
                    For bbb = 1 To b
                        test1 = False
                        If find60(0, bbb) = BOMPeaks(0, bb) And find60(1, bbb) = BOMPeaks(1, bb) Then
                            test1 = True 'peak already found and listed
                            Exit For
                        End If
                    Next
                    If test1 = False Then
                        ppv = BOMPeaks(0, bb) 'peak is currently the highest remaining
                        hz = BOMPeaks(1, bb)
                        test1 = False
                    End If
                End If
            Next bb
            'add to new array at location b
            find60(0, b) = ppv
            find60(1, b) = hz
        Next b
        ' BOMPeaks is replaced by the result, still indexed from 1; BOMCount becomes at most 60,
        ' and 0 leaves an empty selection.
        BOMPeaks = find60
        BOMCount = peakcount
    End Function

End Class
