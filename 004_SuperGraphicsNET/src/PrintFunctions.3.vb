' Prints the station-statistics header block of a printed page, using only a Graphics surface and
' page sizes passed in plus many class-level values. It draws event identity lines at the top. It
' then draws a four-column table of per-channel peak values starting at 18% of page height.
' Finally it draws chart markers or axis labels that depend on NSMode. Every position is a
' fraction of PW and PH offset by Lmargin or Tmargin. Separate running Y cursors advance each
' column independently, and their step sizes are set before the rows are drawn.
Imports System.Math

Partial Public Class PrintFunctions

    ''' <summary>
    ''' g is late-bound and only its Graphics member is used. PW and PH act as the scale for every X
    ''' and Y position, so a different page size moves the whole layout proportionally.
    ''' </summary>
    Private Function PortStats(ByVal g, ByVal PW, ByVal PH)
        'Station Statistics
        Dim R1 As Rectangle
        Dim strFormat As New StringFormat
        strFormat.Alignment = StringAlignment.Center
        Dim s As Single
        Dim PH1 As Single
        ' The header starts below the combined heights of MSC and MST. s is the Y cursor for the
        ' left column, and PH1 records the row where the right-hand column begins.
        s = MSC.Height + MST.Height
        PH1 = s
        g.Graphics.DrawString("" + langRM.GetString("EN1090") + ": " + ECompany + "", TwelBoldFont, Brushes.Black, Lmargin + (PW * 0.01), (PH * 0.01) + s)
        ' ColorFlag picks a maroon or black brush for the date, time and event-number text at 58%
        ' of the page width.
        g.Graphics.DrawString("" + CStr(EDate.Date) + langRM.GetString("EN1216") + EDate.ToLongTimeString + " " + langRM.GetString("EN1042") + " " + CStr(EventNumber), MedBoldFont, IIf(ColorFlag, Brushes.Maroon, Brushes.Black), PW * 0.58, (PH * 0.01) + s)

        ' Each left-column row advances by 90% of its label's measured height, so rows sit
        ' slightly tighter than the font's natural line height.
        s = s + (g.Graphics.MeasureString(langRM.GetString("EN1090"), TwelBoldFont).Height * 0.9)
        PH1 = s
        g.Graphics.DrawString("" + langRM.GetString("EN1137") + ": " + ELocation + "", TwelBoldFont, Brushes.Black, Lmargin + (PW * 0.01), (PH * 0.01) + s)

        s = s + (g.Graphics.MeasureString(langRM.GetString("EN1137"), TwelBoldFont).Height * 0.9)
        ' The right-hand items at 65% of PW use PH1 as their own cursor, stepped by 85% of
        ' ElevFont height. They line up with the second header row independently of the left
        ' column.
        g.Graphics.DrawString("" + langRM.GetString("EN1070") + ": " + EGraph + "", ElevFont, Brushes.Black, PW * 0.65, (PH * 0.01) + PH1)


        PH1 = PH1 + (g.Graphics.MeasureString(langRM.GetString("EN1204"), ElevFont).Height * 0.85)
        g.Graphics.DrawString("" + langRM.GetString("EN1138") + ": " + EOperator + "", TwelBoldFont, Brushes.Black, Lmargin + (PW * 0.01), (PH * 0.01) + s)

        s = s + (g.Graphics.MeasureString(langRM.GetString("EN1138"), TwelBoldFont).Height * 0.9)
        g.Graphics.DrawString("" + langRM.GetString("EN1053") + ": " + CStr(ELC), ElevFont, Brushes.Black, PW * 0.65, (PH * 0.01) + PH1)




        PH1 = PH1 + (g.Graphics.MeasureString(langRM.GetString("EN1053"), ElevFont).Height * 0.85)
        Dim PrintNotes As String = ENotes
        ' Inserting a space after character 50 gives word wrapping a break point inside long
        ' unbroken notes. For example, a 60-character note with no spaces becomes 50 characters, a
        ' space, and then the last 10 characters.
        If PrintNotes.Length > 50 Then
            PrintNotes = Left(PrintNotes, 50) + " " + Right(PrintNotes, PrintNotes.Length - 50)
        End If

        strFormat.Alignment = StringAlignment.Near
        ' Notes wrap inside a box 70% of PW wide and 14% of PH tall, and text beyond the box is
        ' clipped. The font drops to EightFont once the (possibly lengthened) note exceeds 23
        ' characters.
        R1 = New Rectangle(Lmargin + (PW * 0.01), (PH * 0.01) + s, PW * 0.7, PH * 0.14)
        g.Graphics.DrawString("" + langRM.GetString("EN1139") + ": " + PrintNotes, IIf(PrintNotes.Length > 23, EightFont, TwelBoldFont), Brushes.Black, R1, strFormat)

        If NSMode = "0A" Or NSMode = "0D" Then
            ' The duration shown is EDD minus the pre-sample span NumPBSamp / ESR. For example,
            ' EDD 5, NumPBSamp 1024 and ESR 1024 give "4.0 sec".
            g.Graphics.DrawString("" + langRM.GetString("EN1059") + ": " + Format(CDbl(EDD) - (NumPBSamp / ESR), "0.0") + " sec", ElevFont, Brushes.Black, PW * 0.65, (PH * 0.01) + PH1)
            PH1 = PH1 + (g.Graphics.MeasureString(langRM.GetString("EN1059"), ElevFont).Height * 0.85)
            g.Graphics.DrawString("" + langRM.GetString("EN1050") + ": " + CStr(ESR) + "/sec", ElevFont, Brushes.Black, PW * 0.65, (PH * 0.01) + PH1)
        End If


        If NSMode = "0B" Then
            Dim sinceE1 As TimeSpan = ENDate - EDate
            ' In mode "0B" the end time is printed with the elapsed TimeSpan since EDate in
            ' parentheses, for example "00:05:30".
            g.Graphics.DrawString("" + langRM.GetString("EN1046") + ": " + ENDate.ToLongTimeString + " (" + (sinceE1).ToString + ")", ElevFont, Brushes.Black, PW * 0.65, (PH * 0.01) + PH1)
        End If






        Dim PH2 As Single
        Dim PH3 As Single
        Dim PH4 As Single
        ' The table starts at 18% of PH with four independent cursors. PH1 drives the labels at
        ' 0.03 PW, PH2 the millisecond column, PH3 the column at 0.51 PW, and PH4 the rightmost
        ' column (0.81 PW, or 0.53 PW in mode "0B").
        s = PH * 0.18
        PH1 = s
        PH2 = s
        PH3 = s
        PH4 = s


        Dim P0 As Single = 1.2
        Dim P1 As Single = 1.2
        Dim P2 As Single = 1.2
        Dim Line2Skip As Single

        ' Each optional extra row (PrintVS and DisplayDA) shrinks the P0 and P1 spacing by 0.2 so
        ' the extra rows fit. With both set, the factor falls from 1.2 to 0.8, while P2 keeps 1.2.
        If PrintVS Then
            P0 = P0 - 0.2
            P1 = P1 - 0.2
        End If

        If DisplayDA Then
            P0 = P0 - 0.2
            P1 = P1 - 0.2
        End If

        ' Line2Skip spaces the PH4 column. Mode "0B" fills that column every row and needs the
        ' tighter 0.8; the other modes use 1.8.
        If NSMode = "0B" Then
            Line2Skip = 0.8
        Else
            Line2Skip = 1.8
        End If

        ' This is the first of four channel rows that share one pattern. The left text is drawn in
        ' the row's brush. Outside mode "0B" a marker, a time offset and extra values follow in
        ' other columns. In "0B" the peak time is appended and one value goes in the 0.53 PW
        ' column instead.
        MSGout = "" + langRM.GetString("EN1192") + ": " + CStr(ELPPV) + " " + DisplayT + "/s @ " + CStr(ELHz) + " hz"
        If NSMode = "0B" Then MSGout = MSGout + " (" + CStr(ELPKTime) + ")"

        g.graphics.drawstring(MSGout, TenFont, BrL, Lmargin + (PW * 0.03), PH1)
        If NSMode <> "0B" Then
            ' A 5-by-5 circle to the left of the text marks the row at its top edge.
            g.Graphics.Drawellipse(Pens.Black, CSng(Lmargin + (PW * 0.02)), PH1, 5, 5)
            ' The time offset is (PKL - NumPBSamp) / ESR in milliseconds, and negative results
            ' print as "0.0 ms". For example, PKL 1536, NumPBSamp 1024 and ESR 1024 give "500.0
            ' ms".
            MSGout = IIf(((PKL - NumPBSamp) / ESR * 1000) < 0, "0.0 ms", Format((PKL - NumPBSamp) / ESR * 1000, "####0.0") + " ms")
            MS = g.Graphics.MeasureString(MSGout, TenFont)
            ' The X formula reduces to Lmargin + 0.415 PW minus half the text width, which centers
            ' the value between 33% and 50% of PW. For example, PW 1000 and width 60 give Lmargin
            ' + 385.
            g.Graphics.DrawString(MSGout, TenFont, Brushes.Black, Lmargin + PW * 0.5 - (PW * 0.5 - PW * 0.33) / 2 - MS.Width / 2, PH2)

            ' The returned scale text is appended directly to the label and the DisplayS unit.
            Dim sAir As String = DataConversion.Global_Calculations("AirScale", ASH, DSConv)
            MSGout = "" + langRM.GetString("EN1219") + ": " + sAir + DisplayS

            g.Graphics.DrawString(MSGout, TenFont, Brushes.Black, Lmargin + (PW * 0.51), PH3)
            ' When EMC is zero an "N" is printed instead of the value and the DisplayW unit.
            g.Graphics.DrawString("" + langRM.GetString("EN1129") + ": " & IIf(EMC = 0, "N", CStr(EMC) + DisplayW), TenFont, Brushes.Black, Lmargin + (PW * 0.81), PH4)
            PH2 = PH2 + (g.Graphics.MeasureString(MSGout, TenFont).Height * P1)

            PH3 = PH3 + (g.Graphics.MeasureString(MSGout, TenFont).Height * P2)
        Else
            ' Mode "0B" shows EBarIC followed by EBarIC divided by the BarCutRange result
            ' converted to Long.
            g.Graphics.DrawString("" + langRM.GetString("EN1062") + ": " + CStr(EBarIC) + "/" + CStr(EBarIC / CLng(DataConversion.Global_Calculations("BarCutRange", EBarIC, 0))), TenFont, Brushes.Black, Lmargin + (PW * 0.53), PH4)
        End If
        ' PH1 and PH4 advance by the height of whatever MSGout last held, scaled by P0 or
        ' Line2Skip, so all columns step once per row.
        PH1 = PH1 + (g.Graphics.MeasureString(MSGout, TenFont).Height * P0)
        PH4 = PH4 + (g.Graphics.MeasureString(MSGout, TenFont).Height * Line2Skip)


        MSGout = "" + langRM.GetString("EN1193") + ": " + CStr(ETPPV) + " " + DisplayT + "/s @ " + CStr(ETHz) + " Hz"
        If NSMode = "0B" Then MSGout = MSGout + " (" + CStr(ETPKTime) + ")"
        g.Graphics.DrawString(MSGout, TenFont, BrT, Lmargin + (PW * 0.03), PH1)
        If NSMode <> "0B" Then
            g.Graphics.Drawellipse(Pens.Black, CSng(Lmargin + (PW * 0.02)), PH1, 5, 5)
            ' The same offset rule as the first row, applied to PKT.
            MSGout = IIf(((PKT - NumPBSamp) / ESR * 1000) < 0, "0.0 ms", Format((PKT - NumPBSamp) / ESR * 1000, "####0.0") + " ms")
            MS = g.Graphics.MeasureString(MSGout, TenFont)
            g.Graphics.DrawString(MSGout, TenFont, Brushes.Black, Lmargin + PW * 0.5 - (PW * 0.5 - PW * 0.33) / 2 - MS.Width / 2, PH2)

            ' The seismic scale text gets DisplayT and "/s/div" appended before it is labelled.
            Dim sSeis As String = DataConversion.Global_Calculations("SeismicScale", SH, DUConv) & DisplayT & "/s/div"
            MSGout = "" + langRM.GetString("EN1218") + ": " + sSeis
            MS = g.Graphics.MeasureString(MSGout, TenFont)
            g.Graphics.DrawString(MSGout, TenFont, Brushes.Black, Lmargin + (PW * 0.51), PH3)
            ' Same "N" fallback as the row above, here for EDistBL with the DisplayD unit.
            g.Graphics.DrawString("" + langRM.GetString("EN1188") + ": " & IIf(EDistBL = 0, "N", CStr(EDistBL) + DisplayD), TenFont, Brushes.Black, Lmargin + (PW * 0.81), PH4)
            PH2 = PH2 + (g.Graphics.MeasureString(MSGout, TenFont).Height * P1)
            PH3 = PH3 + (g.Graphics.MeasureString(MSGout, TenFont).Height * P2)
        Else
            g.Graphics.DrawString("" + langRM.GetString("EN1131") + " (min): " + CStr(EBarSI), TenFont, Brushes.Black, Lmargin + (PW * 0.53), PH4)
        End If
        PH1 = PH1 + (g.Graphics.MeasureString(MSGout, TenFont).Height * P0)
        PH4 = PH4 + (g.Graphics.MeasureString(MSGout, TenFont).Height * Line2Skip)


        MSGout = "" + langRM.GetString("EN1194") + ": " + CStr(EVPPV) + " " + DisplayT + "/s @ " + CStr(EVHz) + " Hz"
        If NSMode = "0B" Then MSGout = MSGout + " (" + CStr(EVPKTime) + ")"
        g.Graphics.DrawString(MSGout, TenFont, BrV, Lmargin + (PW * 0.03), PH1)
        If NSMode <> "0B" Then
            g.Graphics.Drawellipse(Pens.Black, CSng(Lmargin + (PW * 0.02)), PH1, 5, 5)
            ' The same offset rule again, applied to PKV.
            MSGout = IIf(((PKV - NumPBSamp) / ESR * 1000) < 0, "0.0 ms", Format((PKV - NumPBSamp) / ESR * 1000, "####0.0") + " ms")
            MS = g.Graphics.MeasureString(MSGout, TenFont)
            g.Graphics.DrawString(MSGout, TenFont, Brushes.Black, Lmargin + PW * 0.5 - (PW * 0.5 - PW * 0.33) / 2 - MS.Width / 2, PH2)

            MSGout = "" + langRM.GetString("EN1052") + ": " + EAT + " dBL"
            MS = g.Graphics.MeasureString(MSGout, TenFont)
            g.Graphics.DrawString(MSGout, TenFont, Brushes.Black, Lmargin + (PW * 0.51), PH3)
            ' With EMC zero the value is fixed at "0.0" and ScaledDist is not called. Otherwise it
            ' receives EDistBL and EMC.
            MSGout = "" + langRM.GetString("EN1189") + ": " & IIf(EMC = 0, "0.0", DataConversion.Global_Calculations("ScaledDist", EDistBL, EMC))
            g.Graphics.DrawString(MSGout, TenFont, Brushes.Black, Lmargin + (PW * 0.81), PH4)
            PH2 = PH2 + (g.Graphics.MeasureString(MSGout, TenFont).Height * P1)
            PH3 = PH3 + (g.Graphics.MeasureString(MSGout, TenFont).Height * P2)
        Else
            g.Graphics.DrawString("" + langRM.GetString("EN1130") + ": " + CStr(EBarBI), TenFont, Brushes.Black, Lmargin + (PW * 0.53), PH4)
        End If
        PH1 = PH1 + (g.Graphics.MeasureString(MSGout, TenFont).Height * P0)
        PH4 = PH4 + (g.Graphics.MeasureString(MSGout, TenFont).Height * Line2Skip)


        ' The fourth row combines the decibel level, its frequency and EAPPV. It is drawn in black
        ' rather than a channel brush.
        MSGout = "" + langRM.GetString("EN1086") + ": " + CStr(EdB) + " dBL @ " + CStr(EAHz) + "Hz / " + CStr(EAPPV) + DisplayS
        If NSMode = "0B" Then MSGout = MSGout + " (" + CStr(EAPKTime) + ")"
        g.Graphics.DrawString(MSGout, TenFont, Brushes.Black, Lmargin + (PW * 0.03), PH1)
        If NSMode <> "0B" Then
            g.Graphics.Drawellipse(Pens.Black, CSng(Lmargin + (PW * 0.02)), PH1, 5, 5)
            ' The same offset rule, applied to PKA. This row only advances PH2, because PH3 has no
            ' further use below.
            MSGout = IIf(((PKA - NumPBSamp) / ESR * 1000) < 0, "0.0 ms", Format((PKA - NumPBSamp) / ESR * 1000, "####0.0") + " ms")
            MS = g.Graphics.MeasureString(MSGout, TenFont)
            g.Graphics.DrawString(MSGout, TenFont, Brushes.Black, Lmargin + PW * 0.5 - (PW * 0.5 - PW * 0.33) / 2 - MS.Width / 2, PH2)

            MSGout = "" + langRM.GetString("EN1051") + ": " & EST & DisplayT & DisplayG
            MS = g.Graphics.MeasureString(MSGout, TenFont)
            g.Graphics.DrawString(MSGout, TenFont, Brushes.Black, Lmargin + (PW * 0.51), PH3)
            PH2 = PH2 + (g.Graphics.MeasureString(MSGout, TenFont).Height * P1)
        Else
            g.Graphics.DrawString("" + langRM.GetString("EN1056") + ": " & IIf(EDistBL = 0, "N", EDistBL), TenFont, Brushes.Black, Lmargin + (PW * 0.53), PH4)
        End If
        PH1 = PH1 + (g.Graphics.MeasureString(MSGout, TenFont).Height * P0)
        PH4 = PH4 + (g.Graphics.MeasureString(MSGout, TenFont).Height * Line2Skip)

        ' The optional PrintVS row reports PKVS with format "#0.0###". For example, 1.23456 prints
        ' as 1.2346 and 2 prints as 2.0. Its frequency comes from CalcPPVFreq("VS") passed through
        ' CalcFreq with ESR.
        If PrintVS Then
            MSGout = "" + langRM.GetString("EN1049") + ": " + Format(PKVS, "#0.0###") + DisplayT + "/s @ " + DataConversion.Global_Calculations("CalcFreq", CSng(DataConversion.CalcPPVFreq("VS")), ESR) + " Hz"
            g.Graphics.DrawString(MSGout, TenFont, Brushes.Black, Lmargin + (PW * 0.03), PH1)
            ' These three lines draw a small downward-pointing triangle in pen PYG, 1% of PW wide
            ' and 1.5% of PH tall, in place of the circle marker.
            g.graphics.DrawLine(PYG, CSng(Lmargin + (PW * 0.015)), PH1, CSng(Lmargin + (PW * 0.025)), CSng(PH1))
            g.graphics.DrawLine(PYG, CSng(Lmargin + (PW * 0.025)), PH1, CSng(Lmargin + (PW * 0.02)), CSng(PH1 + (PH * 0.015)))
            g.graphics.DrawLine(PYG, CSng(Lmargin + (PW * 0.015)), PH1, CSng(Lmargin + (PW * 0.02)), CSng(PH1 + (PH * 0.015)))
            If NSMode <> "0B" Then
                ' The offset uses pkvms, the same index that positions the triangles drawn on the
                ' chart further down.
                MSGout = IIf(((pkvms - NumPBSamp) / ESR * 1000) < 0, "0.0 ms", Format((pkvms - NumPBSamp) / ESR * 1000, "####0.0") + " ms")
                MS = g.Graphics.MeasureString(MSGout, TenFont)
                g.Graphics.DrawString(MSGout, TenFont, Brushes.Black, Lmargin + PW * 0.5 - (PW * 0.5 - PW * 0.33) / 2 - MS.Width / 2, PH2)
            End If
            PH1 = PH1 + (g.Graphics.MeasureString(MSGout, TenFont).Height * P0)
        End If

        ' In mode "0B" the sample rate continues the 0.53 PW column, stepped by Line2Skip.
        If NSMode = "0B" Then
            g.Graphics.DrawString("" + langRM.GetString("EN1050") + ": " + CStr(ESR) + "/sec", TenFont, Brushes.Black, Lmargin + (PW * 0.53), PH4)
            PH4 = PH4 + (g.Graphics.MeasureString(MSGout, TenFont).Height * Line2Skip)
        End If

        ' The DisplayDA rows advance only PH1, using the same P0 factor that was reduced earlier
        ' to make room for them.
        If DisplayDA Then
            MSGout = "" + langRM.GetString("EN1459") + ": "
            g.Graphics.DrawString(MSGout, TenFont, Brushes.Black, Lmargin + (PW * 0.03), PH1)
            PH1 = PH1 + (g.Graphics.MeasureString(MSGout, TenFont).Height * P0)
        End If

        If NSMode = "0B" Then
            g.Graphics.DrawString("" + langRM.GetString("EN1218") + ": ", TenFont, Brushes.Black, Lmargin + (PW * 0.53), PH4)
            PH4 = PH4 + (g.Graphics.MeasureString(MSGout, TenFont).Height * Line2Skip)
        End If

        If DisplayDA Then
            MSGout = "" + langRM.GetString("EN1481") + ":  Hz"
            g.Graphics.DrawString(MSGout, TenFont, Brushes.Black, Lmargin + (PW * 0.03), PH1)
        End If

        If NSMode = "0B" Then
            g.Graphics.DrawString("" + langRM.GetString("EN1219") + ": ", TenFont, Brushes.Black, Lmargin + (PW * 0.53), PH4)
        End If

        '***********Station Statistic End*******************

        FilteredStats = False

#Region "Freq and Filter Correction"
        If FilteredStats = True Then
            Dim BrushLabels As Brush = Brushes.Red
            'Filtered Not filter %
            R1 = New Rectangle(PW * 0.03, PH * 0.39, PW * 0.22 - PW * 0.03, PH * 0.39 - PH * 0.36)
            g.Graphics.DrawString(langRM.GetString("EN1467"), TenBoldFont, Brushes.Black, R1, strFormat)

            'Filtered Not filter Hz
            R1 = New Rectangle(PW * 0.03, PH * 0.42, PW * 0.22 - PW * 0.03, PH * 0.45 - PH * 0.42)
            g.Graphics.DrawString("" + langRM.GetString("EN1467") + " (Hz)", TenBoldFont, Brushes.Black, R1, strFormat)

            Dim s8 As String
            Dim s9 As String
            Dim s10 As String
            Dim s11 As String
            Dim s12 As String
            Dim s13 As String

            s8 = "FiltL"
            s9 = "FiltT"
            s10 = "FiltV"


            s11 = "FHzL"
            s12 = "FHzT"
            s13 = "FHzV"

            'L Filt
            R1 = New Rectangle(PW * 0.22, PH * 0.39, PW * 0.33 - PW * 0.22, PH * 0.42 - PH * 0.39)
            g.Graphics.DrawString(s8, TenBoldFont, BrushLabels, R1, strFormat)

            'L Hz
            R1 = New Rectangle(PW * 0.22, PH * 0.42, PW * 0.33 - PW * 0.22, PH * 0.45 - PH * 0.42)
            g.Graphics.DrawString(s11, TenBoldFont, BrushLabels, R1, strFormat)

            'T Filt
            R1 = New Rectangle(PW * 0.33, PH * 0.39, PW * 0.44 - PW * 0.33, PH * 0.42 - PH * 0.39)
            g.Graphics.DrawString(s9, TenBoldFont, BrushLabels, R1, strFormat)

            'T Hz
            R1 = New Rectangle(PW * 0.33, PH * 0.42, PW * 0.44 - PW * 0.33, PH * 0.45 - PH * 0.42)
            g.Graphics.DrawString(s12, TenBoldFont, BrushLabels, R1, strFormat)

            R1 = New Rectangle(PW * 0.33, PH * 0.45, PW * 0.44 - PW * 0.33, PH * 0.48 - PH * 0.45)

            'V Filt
            R1 = New Rectangle(PW * 0.44, PH * 0.39, PW * 0.55 - PW * 0.44, PH * 0.42 - PH * 0.39)
            g.Graphics.DrawString(s10, TenBoldFont, BrushLabels, R1, strFormat)

            'V Hz
            R1 = New Rectangle(PW * 0.44, PH * 0.42, PW * 0.55 - PW * 0.44, PH * 0.45 - PH * 0.42)
            g.Graphics.DrawString(s13, TenBoldFont, BrushLabels, R1, strFormat)
        End If
#End Region

        If NSMode <> "0B" Then

            ' RealignHZ is the width from Lmargin to 83% of PW. pkvms maps into it in proportion
            ' to the total samples (NumSAMP + NumPBSamp). For example, pkvms 1024 out of 4096 with
            ' RealignHZ 800 sits 200 units right of Lmargin.
            Dim RealignHZ As Single = (PW * 0.83) - Lmargin
            'Horizontal Line
            g.graphics.DrawLine(PYG, CSng(Lmargin + (pkvms * RealignHZ / (NumSAMP + NumPBSamp))), CSng(PH * 0.275), CSng(Lmargin + (PW * 0.01) + (pkvms * RealignHZ / (NumSAMP + NumPBSamp))), CSng(PH * 0.275))

            g.graphics.DrawLine(PYG, CSng(Lmargin + (PW * 0.01) + (pkvms * RealignHZ / (NumSAMP + NumPBSamp))), CSng(PH * 0.275), CSng(Lmargin + (PW * 0.005) + (pkvms * RealignHZ / (NumSAMP + NumPBSamp))), CSng(PH * 0.29))

            g.graphics.DrawLine(PYG, CSng(Lmargin + (PW * 0.005) + (pkvms * RealignHZ / (NumSAMP + NumPBSamp))), CSng(PH * 0.29), CSng(Lmargin + (pkvms * RealignHZ / (NumSAMP + NumPBSamp))), CSng(PH * 0.275))

            ' These three segments form an upward-pointing triangle with its base at 73% of PH and
            ' its apex at 72%, directly below the first triangle.
            g.graphics.DrawLine(PYG, CSng(Lmargin + (pkvms * RealignHZ / (NumSAMP + NumPBSamp))), CSng(PH * 0.73), CSng(Lmargin + (PW * 0.01) + (pkvms * RealignHZ / (NumSAMP + NumPBSamp))), CSng(PH * 0.73))

            g.graphics.DrawLine(PYG, CSng(Lmargin + (PW * 0.005) + (pkvms * RealignHZ / (NumSAMP + NumPBSamp))), CSng(PH * 0.72), CSng(Lmargin + (pkvms * RealignHZ / (NumSAMP + NumPBSamp))), CSng(PH * 0.73))
            g.graphics.DrawLine(PYG, CSng(Lmargin + (PW * 0.005) + (pkvms * RealignHZ / (NumSAMP + NumPBSamp))), CSng(PH * 0.72), CSng(Lmargin + (PW * 0.01) + (pkvms * RealignHZ / (NumSAMP + NumPBSamp))), CSng(PH * 0.73))
        Else
            ' Labels are vertically centered in a band 2% of PH tall starting at Tmargin / 2 + 28%
            ' of PH. Each is measured first so it can be centered or right-aligned.
            MS = g.Graphics.MeasureString("0", TenBoldFont)
            g.Graphics.DrawString("0", TenBoldFont, Brushes.Black, Lmargin + (PW * 0.01), (Tmargin / 2) + (PH * 0.28) + (((PH * 0.02) / 2) - (MS.Height / 2)))
            Dim s54 As String = DataConversion.Global_Calculations("SeismicScale", SH, DUConv)
            MS = g.Graphics.MeasureString(s54, TenBoldFont)
            ' The seismic scale value is right-aligned to end at 49% of PW, the right edge of the
            ' left half.
            g.Graphics.DrawString(s54, TenBoldFont, Brushes.Black, Lmargin + (PW * 0.49) - MS.Width, (Tmargin / 2) + (PH * 0.28) + (((PH * 0.02) / 2) - (MS.Height / 2)))
            MS = g.Graphics.MeasureString("92", TenBoldFont)
            g.Graphics.DrawString("92", TenBoldFont, Brushes.Black, Lmargin + (PW * 0.51), (Tmargin / 2) + (PH * 0.28) + (((PH * 0.02) / 2) - (MS.Height / 2)))
            ' The AirScale result is divided by DSConv and by the two constants, then converted
            ' with 20 · log10 and formatted "###.0". It is right-aligned at the page's right edge.
            Dim s55 As String = Format(Log10(CSng(DataConversion.Global_Calculations("AirScale", ASH, DSConv) / DSConv) / 0.014507772F / 0.0000002F) * 20, "###.0")
            MS = g.Graphics.MeasureString(s55, TenBoldFont)
            g.Graphics.DrawString(s55, TenBoldFont, Brushes.Black, Lmargin + PW - MS.Width, (Tmargin / 2) + (PH * 0.28) + (((PH * 0.02) / 2) - (MS.Height / 2)))


            Dim j22 As Integer
            Dim f7 As Single
            ' Nine ticks are spaced (0.66 PH + Tmargin) / 8 apart from 32% of PH. Odd ticks reach
            ' to 47% of PW and even ticks to 48%. For example, j22 = 1 draws the long tick at
            ' exactly 32% of PH.
            For j22 = 1 To 9
                If j22 Mod 2 = 0 Then
                    f7 = 0.0
                Else
                    f7 = 0.01
                End If
                g.Graphics.Drawline(Pens.Black, CSng(PW * 0.49), CSng((PH * 0.32) + (((PH * 0.66 + Tmargin) / 8) * (j22 - 1))), CSng(PW * (0.48 - f7)), CSng((PH * 0.32) + (((PH * 0.66 + Tmargin) / 8) * (j22 - 1))))
                ' Matching ticks at the right edge appear only when the second character of Grafs
                ' is "S", so Grafs needs at least two characters.
                If Grafs.Substring(1, 1) = "S" Then g.Graphics.Drawline(Pens.Black, CSng(PW + Lmargin), CSng((PH * 0.32) + (((PH * 0.66 + Tmargin) / 8) * (j22 - 1))), CSng(Lmargin + PW * (0.99 - f7)), CSng((PH * 0.32) + (((PH * 0.66 + Tmargin) / 8) * (j22 - 1))))
            Next

        End If

    End Function


End Class
