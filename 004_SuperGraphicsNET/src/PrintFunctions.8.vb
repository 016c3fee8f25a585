' Prints the page header and four calibration traces onto the Graphics of the passed object g.
' Print_Cal splits a band of page height into tenths and draws the LCC, TCC, VCC and ACC arrays as
' chained line segments, each in its own row below TopStart. Print_Top centres the customer name,
' the file name and the phone line, and puts smaller labels at the left and right edges. Both
' routines share class-level fonts, brushes and measurement fields.
Option Explicit On

Partial Public Class PrintFunctions

    ' ----------------------------------------------------------------------------
    ' -  Print line code routine for graphing													      -
    ' ----------------------------------------------------------------------------
    Private Function Print_Cal(ByVal g, ByVal PW, ByVal PH, ByVal GSS, ByVal GSW, ByVal TopStart)
        ' Each row is one tenth of the page height. Trace k is drawn in the row starting at
        ' TopStart + GHStep*k.
        Dim GHStep As Single = PH * 0.1
        Dim GS, HSS, GSP, GSSS, GSPCV, GSSSSV, BDC, BACOM As Single
        Dim SampleFactor As Integer
        Dim GainFactor As Single

        If NSType = "NS8" Then SampleFactor = 1 Else SampleFactor = SAMP / 2
        If ESST = 51200 Then GainFactor = 100 Else GainFactor = 1

        ' These hold each trace's last y offset within its row. They start at mid-row so the first
        ' segment begins centred.
        GS = GHStep / 2
        HSS = GHStep / 2
        GSP = GHStep / 2
        GSSS = GHStep / 2

        ' Segment j runs from x = GSS + (j-1)*step to GSS + j*step, where step = GSW/NumCDSamp.
        For j = 1 To NumCDSamp - 2
            GSPCV = (j - 1) * (GSW / NumCDSamp)
            GSSSSV = (j) * (GSW / NumCDSamp)
            For k = 1 To 4
                Select Case k
                    Case 1
                        BDC = ((ESST / GainFactor / SampleFactor) / 2 ^ GraphBits) * (LCC(j) * 0.78125) / 25 * GHStep
                    Case 2
                        BDC = ((ESST / GainFactor / SampleFactor) / 2 ^ GraphBits) * (TCC(j) * 0.78125) / 25 * GHStep
                    Case 3
                        BDC = ((ESST / GainFactor / SampleFactor) / 2 ^ GraphBits) * (VCC(j) * 0.78125) / 25 * GHStep
                    Case 4
                        BDC = ((506 / 2 ^ GraphBits) * (ACC(j) * 0.78125)) / 25 * GHStep
                End Select
                ' The value is converted to an offset from the row top and clamped to the row. For
                ' example, with GHStep=100, BDC=60 gives 80, and BDC=300 gives 200, which is
                ' clipped to 100.
                BACOM = GHStep / 2 + BDC / 2
                If BACOM > GHStep Then BACOM = GHStep
                If BACOM < 0 Then BACOM = 0
                Select Case k
                    Case 1
                        ' The segment starts at the previous end point, so the segments join into
                        ' one connected line.
                        g.graphics.DrawLine(BL, CSng(GSS + GSPCV), CSng(GS + (TopStart + GHStep)), CSng(GSS + GSSSSV), CSng(BACOM + TopStart + GHStep))
                        GS = BACOM
                    Case 2
                        g.graphics.DrawLine(BT, CSng(GSS + GSPCV), CSng(HSS + (TopStart + GHStep * 2)), CSng(GSS + GSSSSV), CSng(BACOM + (TopStart + GHStep * 2)))
                        HSS = BACOM
                    Case 3
                        g.graphics.DrawLine(BV, CSng(GSS + GSPCV), CSng(GSP + (TopStart + GHStep * 3)), CSng(GSS + GSSSSV), CSng(BACOM + (TopStart + GHStep * 3)))
                        GSP = BACOM
                    Case 4
                        g.graphics.DrawLine(BA, CSng(GSS + GSPCV), CSng(GSSS + (TopStart + GHStep * 4)), CSng(GSS + GSSSSV), CSng(BACOM + (TopStart + GHStep * 4)))
                        GSSS = BACOM
                End Select
            Next
        Next
    End Function

    'expand top section
    Private Function Print_Top(ByVal g, ByVal PW, ByVal PH)

        Using NameFont As New Font("Times New Roman", 20)
            MSC = g.Graphics.MeasureString(CustomerName, NameFont)
            g.Graphics.DrawString(CustomerName, NameFont, BrM, (PW * 0.5) - (MSC.Width * 0.5), PH * 0.01)
        End Using
        g.Graphics.DrawString("Executable: v5.0 15Mar2014", EightItalicfont, Brushes.Black, PW * 0.01, PH * 0.025)
        ' The right-edge label is right-aligned by subtracting its measured width from PW.
        MS = g.Graphics.MeasureString("Example Instruments Inc.", EightItalicfont)
        g.Graphics.DrawString("Example Instruments Inc.", EightItalicfont, Brushes.Black, PW - MS.Width, PH * 0.025)

        MSGout = langRM.GetString("EN1041") & ": " & FileToUse
        MS = g.Graphics.MeasureString(MSGout, EightItalicfont)
        g.Graphics.DrawString(MSGout, EightItalicfont, Brushes.Black, (PW * 0.5) - (MS.Width / 2), PH * 0.005)

        MST = g.Graphics.MeasureString(langRM.GetString("EN1091") & ": " & CustomerPhone, EightItalicfont)
        g.Graphics.DrawString(langRM.GetString("EN1091") & ": " & CustomerPhone, EightItalicfont, Brushes.Black, (PW * 0.5) - (MST.Width * 0.5), (PH * 0.005) + MSC.Height)
    End Function

End Class
