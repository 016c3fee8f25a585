' Draws four sample traces onto a PDF canvas in stacked landscape bands and pulls bar summary peak
' values out of a binary record file. LandCal scales each sample from the LCC, TCC, VCC and ACC
' arrays to a band height, clamps it and draws a segment from the previous point to the new one.
' GetBarSummaryPeaks converts the input to a temp file, reads it whole into memory, then steps
' from one 4-byte marker match to the next. At each match it reads big-endian fields at fixed
' offsets before the marker, writes one export line per record and adds three labelled rows to the
' result. Both rely on shared settings such as ESST, SAMP, GraphBits and FileToUse.
Imports Spire.Pdf.Graphics
Imports TOAD.scicosapi
Imports EASendMail
Imports System.IO
Partial Public Class PrintFunctions2023
#Region "variables"
    Dim n As Double

#End Region


    ''' <summary>
    ''' Each band is GTH tall, 12% of page height, and bands sit 16% of PH apart below TopStart. For
    ''' samples 1 to NumCDSamp-2, a segment runs from GSS+(XC-1)*step to GSS+XC*step, where step is
    ''' GSW/NumCDSamp.
    ''' </summary>
    Private Function LandCal(g, PW, PH, GSS, GSW, TopStart) As Object

        Dim GTH As Single = (PH * 0.12)
        ' ***************************************************************************************
        ' graphs
        Dim GP As Integer
        Dim YV As Single
        Dim XC As Integer
        Dim LV As Integer
        Dim TS As Single
        Dim YP, TP, XP, LP As Single
        Dim GrWid As Single
        Dim YC As Single
        Dim LstDatY As Single
        ' GP divides the vertical scale: 1 for NS8, otherwise half of SAMP, so SAMP=8 gives 4.
        If NSType = "NS8" Then ''''''''''NS8
            GP = 1
        Else
            GP = SAMP / 2
        End If
        If ESST = 51200 Then
            YV = 100
        Else
            YV = 1
        End If
        ' The previous-Y trackers start at the band midline, so each trace's first segment begins
        ' at the band's centre.
        YP = GTH / 2
        TP = GTH / 2
        LP = GTH / 2
        TS = GTH / 2
        For XC = 1 To NumCDSamp - 2
            GrWid = (XC - 1) * (GSW / NumCDSamp) ' real data starts here, not in graph 1
            XP = XC * (GSW / NumCDSamp) ' original line 1 start horiz loc (col 1 & 0 stored data)
            ' start drawing lines as larger not better but best is shortest because path length the shortest
            For LV = 1 To 4 '4 lines of data
                Select Case LV
                    Case 1 'LCC
                        ' Worked example: ESST=51200 and YV=100 give 512; with GP=1 and
                        ' GraphBits=8 the factor is 512/256=2; sample 16 gives 16*0.78125/25=0.5,
                        ' so YC equals GTH.
                        YC = ((ESST / YV) / GP / (2 ^ GraphBits)) * (LCC(XC) * 0.78125) / 25 * GTH '100 is the smplitude default value & normalization value factor

                    Case 2 'TCC
                        YC = ((ESST / YV) / GP / (2 ^ GraphBits)) * (TCC(XC) * 0.78125) / 25 * GTH '100 is the smplitude default value & normalization value factor
                    Case 3 'VCC
                        YC = ((ESST / YV) / GP / (2 ^ GraphBits)) * (VCC(XC) * 0.78125) / 25 * GTH 'raw data, x sets y; 1-100 is min to max amplitude size factor; 25 fixed decay
                    Case 4 'ACC
                        ' ACC uses a fixed 506 numerator in place of ESST/YV/GP, so NSType and
                        ' SAMP do not affect its scale.
                        YC = (506 / (2 ^ GraphBits)) * (ACC(XC) * 0.78125) / 25 * GTH 'same as above
                End Select
                ' With YC equal to GTH as in the example, LstDatY is GTH/2+GTH/2=GTH, exactly the
                ' band's edge.
                LstDatY = GTH / 2 + YC / 2 'divide by two so top and bottom never collide
                ' Clamping to the range 0 to GTH keeps each trace inside its own band, however
                ' large the sample.
                If LstDatY > GTH Then
                    LstDatY = GTH
                End If
                If LstDatY < 0 Then LstDatY = 0
                Select Case LV
                    Case 1 'LCC
                        ' Every trace is drawn from its stored previous Y to the new Y, then the
                        ' stored Y is updated so the next segment continues from here.
                        g.canvas.DrawLine(BL, CSng(GSS + GrWid), CSng(YP + TopStart), CSng(GSS + XP), CSng(LstDatY + TopStart))
                        YP = LstDatY
                    Case 2 'TCC
                        g.canvas.DrawLine(BT, CSng(GSS + GrWid), CSng(TP + (TopStart + PH * 0.16)), CSng(GSS + XP), CSng(LstDatY + (TopStart + PH * 0.16)))
                        TP = LstDatY
                    Case 3 'VCC
                        g.canvas.DrawLine(BV, CSng(GSS + GrWid), CSng(LP + (TopStart + PH * 0.16 * 2)), CSng(GSS + XP), CSng(LstDatY + (TopStart + PH * 0.16 * 2)))
                        LP = LstDatY
                    Case 4 'ACC if moving ...do both.....move line works
                        ' The ACC trace is drawn, and its tracker updated, only when Grafs starts
                        ' with "S".
                        If Grafs.Substring(0, 1) = "S" Then ''movline
                            g.canvas.DrawLine(BM, CSng(GSS + GrWid), CSng(TS + (TopStart + PH * 0.16 * 3)), CSng(GSS + XP), CSng(LstDatY + (TopStart + PH * 0.16 * 3)))
                            TS = LstDatY
                        End If
                End Select
            Next LV
        Next XC
    End Function

    Private Function LandStats(g, PW, PH)
        Exit Function
    End Function

    ''' <summary>
    ''' Returns an object array of 3 rows by N columns: row 0 holds the label, rows 1 and 2 hold two
    ''' values. Column 0 stays empty because RPCounter starts at 1.
    ''' </summary>
    Private Function GetBarSummaryPeaks() As Array
        'get vpdp log max , get vpdp abslute max, determine IS(705) ...might as well get others at the same time
        Dim ms As Integer
        ' A return of 0 means the temp file was made, so reading switches to it; the file is
        ' opened only for a return of 0 or 1.
        ms = synenor_ReadSynenorCreateTmp(FileToUse, "C:\supergraphics2020\SUPERFILE.TMP")
        synenor_ClearStructures()
        If ms = 0 Then FileToUse = "C:\SUPERGRAPHICS2020\SUPERFILE.TMP"
        ''''''''''''''''''''''''' end import conversion
        Dim BSummaryPeaks(2, 1) As Object
        Dim strtmp1, strdatapointer As String
        Dim TempTime As Date
        Dim BC As Single
        Dim VB15, TSE, VPASE, VPLSE, ALSE, ATSE As Single
        Dim ET1, ET2, VC, BB As String
        Dim VPLT As Single
        Dim VPAT As Single
        Dim VPDP0 As Single
        Dim ALT As Single
        Dim ATT As Single
        Dim ART As Single
        Dim VDC As Single

        Dim sFile As FileStream
        Dim FL As Integer
        Dim FCN As Byte()
        If ms = 0 Or ms = 1 Then sFile = New FileStream(FileToUse, FileMode.Open, FileAccess.Read)
        Dim InvCode As String = ""
        FL = FileLen(FileToUse)
        ' ReDim FCN(FL) makes FL+1 elements, and FL bytes are read into them.
        ReDim FCN(FL)
        sFile.Read(FCN, 0, FL)
        sFile.Close()
        strdatapointer = "  "
        Dim Key As Byte() = {&HEE, &HCC, &HCC, &HEE}
        Dim sp As Integer = Find_Starting_Point(Key, 4, 0)
        ' TempTime starts at EDate and moves forward EBarSI minutes per record, giving each export
        ' line its time.
        TempTime = EDate
        FileOpen(1, "c:\SUPERGRAPHICS2020\csvexp.txt", OpenMode.Output)
        Try
            Dim BarSummaryCounter As Integer = 1
            Dim RPCounter As Integer = 1
            If sp > 0 Then
                ' The loop goes on while sp-734 is below half of EBarDL and a match was found; a
                ' zero sp ends it. sp is advanced by one before each search so the same match is
                ' not found again.
                Do While sp - 734 < EBarDL / 2 And sp <> 0
                    sp += 1
                    sp = Find_Starting_Point(Key, 4, sp)
                    If sp - 734 < EBarDL / 2 And sp <> 0 Then ' 714 was taken out and changed to 734
                        ReDim Preserve BSummaryPeaks(2, RPCounter)
                        Dim VPP As Single
                        ' Two bytes form a big-endian word, so bytes 1 and 44 give 1*256+44=300.
                        VPP = FCN((sp - 200)) * 256 + FCN((sp - 199))
                        ' The "###" format rounds the log value to a whole number. VDC then
                        ' reverses the log, and since 5000000*0.0000002=1 it comes out near
                        ' VPP*EAST/(2^GraphBits/2), with that rounding.
                        VPDP0 = Format(Math.Log10(VPP * (EAST / (2 ^ GraphBits / 2)) * 5000000) * 20, "###")
                        VDC = Format((10 ^ (Val(VPDP0) / 20) * 0.0000002), "0.0000000")
                        VPP = FCN((sp - 198)) * 256 + FCN((sp - 197))


                        If Not VPP = 0 Then
                            ' Gives ESR/(2*VPP-1), so ESR=1000 and VPP=3 give 200; a zero word
                            ' sets 0 and avoids a division by zero.
                            VB15 = Format((ESR / ((VPP) * 2 - 1)), "##0.0##")   'format to 3sig figures
                        Else
                            VB15 = 0
                        End If
                        VPP = FCN((sp - 188)) * 256 + FCN((sp - 187))

                        VPASE = VPP
                        VPP = FCN((sp - 186)) * 256 + FCN((sp - 185))
                        ' ATSE, ART and ATT are declared outside the loop, so a zero word leaves
                        ' the previous record's value in place.
                        If Not VPP = 0 Then
                            ATSE = VPP
                        End If

                        VPP = FCN((sp - 164)) * 256 + FCN((sp - 163))

                        VPLT = VPP

                        VPP = FCN((sp - 162)) * 256 + FCN((sp - 161))
                        If Not VPP = 0 Then
                            ART = VPP
                        End If

                        VPP = FCN((sp - 176)) * 256 + FCN((sp - 175))

                        VPAT = VPP
                        VPP = FCN((sp - 174)) * 256 + FCN((sp - 173))
                        If Not VPP = 0 Then
                            ATT = VPP
                        End If


                        ' A four-byte big-endian value; ALSE is its square root scaled by
                        ' ESST/SAMP/100 and DUConv.
                        VPP = FCN((sp - 140)) * 16777216L + FCN((sp - 139)) * 65536L + FCN((sp - 138)) * 256 + FCN((sp - 137))

                        ALSE = Format(((Math.Sqrt(VPP)) / (2 ^ GraphBits / 2) * (ESST / SAMP / 100) * DUConv), "##0.0##")


                        ' Three consecutive bytes become a two-digit time string, so bytes 9, 5
                        ' and 30 give "09:05:30".
                        ET1 = (Format(FCN((sp - 131)), "00")) & ":" & (Format(FCN((sp - 130)), "00")) & ":" & (Format(FCN((sp - 129)), "00"))
                        ET2 = (Format(FCN((sp - 119)), "00")) & ":" & (Format(FCN((sp - 118)), "00")) & ":" & (Format(FCN((sp - 117)), "00"))
                        VC = (Format(FCN((sp - 107)), "00")) & ":" & (Format(FCN((sp - 106)), "00")) & ":" & (Format(FCN((sp - 105)), "00"))
                        BB = (Format(FCN((sp - 95)), "00")) & ":" & (Format(FCN((sp - 94)), "00")) & ":" & (Format(FCN((sp - 93)), "00"))
                        strtmp1 = TempTime.ToString("HH:mm:ss")
                        BC += 1
                        strdatapointer = "  "
                        strdatapointer = RSet(Left(TempTime, InStr(TempTime, ":") - 1), 2)
                        strdatapointer = Replace(strdatapointer, " ", "0")
                        TempTime = DateAdd("n", EBarSI, TempTime)
                        ' ReDim Preserve can resize only the last dimension, so rows grow along
                        ' the second index; each record adds three columns labelled L, T and V.
                        BSummaryPeaks(0, RPCounter) = "L"
                        BSummaryPeaks(1, RPCounter) = VPASE
                        BSummaryPeaks(2, RPCounter) = ATSE
                        RPCounter += 1
                        ReDim Preserve BSummaryPeaks(2, RPCounter)
                        BSummaryPeaks(0, RPCounter) = "T"
                        BSummaryPeaks(1, RPCounter) = VPLT
                        BSummaryPeaks(2, RPCounter) = ART
                        RPCounter += 1
                        ReDim Preserve BSummaryPeaks(2, RPCounter)
                        BSummaryPeaks(0, RPCounter) = "V"
                        BSummaryPeaks(1, RPCounter) = VPAT
                        BSummaryPeaks(2, RPCounter) = ATT
                        RPCounter += 1
                        ' WriteLine writes comma-separated fields with strings quoted; the Finally
                        ' block closes file number 1 even if parsing throws.
                        WriteLine(1, BarSummaryCounter, strtmp1, VPDP0, VDC, VB15, ET1, VPASE, ATSE, ET2, VPLT, ART, BB, VPAT, ATT, VC, ALSE)
                        BarSummaryCounter += 1


                    End If
                Loop
            End If
        Finally
            FileClose(1)
        End Try
        Return BSummaryPeaks
    End Function
End Class
