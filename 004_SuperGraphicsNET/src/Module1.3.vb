' Loads one recorded event from the event file into the module's shared arrays and fields, and
' turns a chosen channel into a spectrum. Set_7100_Wave_Data and Set_7100_Bar_Data each read the
' whole file into FromNSB and decode it into WaveA, WaveL, WaveV, WaveT and related arrays. They
' rely on NSMode, NSType, the sample counts and EBarDataLength being set beforehand.
' Find_Starting_Point locates byte markers in FromNSB and reports success through the shared OK2GO
' flag. Clear_Data_Fields resets that shared state between events, FFTRoutine reads one Wave array
' into dataXp and dataYp, and GPSText_Build formats EGPS.
Option Strict Off
Option Explicit On
Imports System.Math
Imports MathLibX
Imports System.IO

Partial Module Module1

    ''' <summary>
    ''' Reads the whole event file and decodes 8-byte records starting at edspoint, each holding
    ''' four 2-byte big-endian samples in the order A, L, V, T. In mode 0A the first
    ''' NumPBSamp+NumSAMP records fill WaveA/L/V/T and the records after them fill ACC/LCC/VCC/TCC;
    ''' in mode 0D the same NumCDSamp records fill both sets. Returns True on success, or False
    ''' after showing a message box if anything throws.
    ''' </summary>
    Private Function Set_7100_Wave_Data(ByVal edspoint) As Boolean
        Dim Offset As Integer
        Dim iCnt As Integer
        Dim FileName As String
        Dim FLength As Integer
        Dim fs As FileStream = Nothing
        Try
            ' Both loaders pick the file the same way: FileToUse on the USB path, otherwise the
            ' temp file beside the executable.
            If Got8100USB = True Then
                FileName = FileToUse
            Else
                FileName = Application.StartupPath & "\SuperEventClick.TMP"
            End If
            FLength = FileLen(FileName)
            ' ReDim gives an upper bound of FLength, so the array has one spare byte past the data
            ' read below.
            ReDim FromNSB(FLength)
            fs = New FileStream(FileName, FileMode.Open)
            Dim BytesToRead As Integer = FLength
            fs.Read(FromNSB, 0, BytesToRead)

            ' Offset is the byte length of the wave block at eight bytes per record; lsp is the
            ' record count and the Wave arrays' upper bound, whose index 0 stays unused because
            ' CntX starts at 1.
            If NSMode = "0A" Then Offset = (NumPBSamp + NumSAMP) * 8
            Dim lsp As Integer
            If NSMode = "0A" Then lsp = NumPBSamp + NumSAMP
            ' Mode 0D overwrites the shared EDD, ESR, NumPBSamp and NumSAMP fields, which later
            ' readers such as FFTRoutine then see. With any other NSMode, Offset and lsp stay 0,
            ' the arrays get one element, nothing is decoded, and the function still returns True.
            If NSMode = "0D" Then
                EDD = 1
                ESR = 100
                NumPBSamp = 0
                NumSAMP = NumCDSamp
                Offset = NumCDSamp * 8
                lsp = NumCDSamp

            End If
            ReDim WaveA(lsp)
            ReDim WaveL(lsp)
            ReDim WaveT(lsp)
            ReDim WaveV(lsp)
            ReDim ACC(NumCDSamp)
            ReDim LCC(NumCDSamp)
            ReDim TCC(NumCDSamp)
            ReDim VCC(NumCDSamp)
            If NSMode = "0A" Or NSMode = "0D" Then
                Dim CntX As Integer = 0
                Dim CntY As Integer
                ' CntY walks record starts and after the loop holds edspoint+Offset, one step past
                ' the last record, which the 0A pass below builds on. Example: edspoint 100 and
                ' Offset 24 read records at 100, 108 and 116 into entries 1 to 3.
                For CntY = edspoint To edspoint + Offset - 8 Step 8
                    CntX = CntX + 1

                    If NSType = "NS7" Then
                        ' NS7 samples keep only the low 4 bits of the high byte, and that 12-bit
                        ' value is subtracted from 2048; bytes 08 10 hex give 2048 - 2064 = -16.
                        WaveA(CntX) = 2048 - ((FromNSB(CntY) And 15) * 256 + FromNSB(CntY + 1))
                        WaveL(CntX) = 2048 - ((FromNSB(CntY + 2) And 15) * 256 + FromNSB(CntY + 3))
                        WaveV(CntX) = 2048 - ((FromNSB(CntY + 4) And 15) * 256 + FromNSB(CntY + 5))
                        WaveT(CntX) = 2048 - ((FromNSB(CntY + 6) And 15) * 256 + FromNSB(CntY + 7))
                    End If

                    If NSType = "NS8" Then
                        ' NS8 samples use all 16 bits, subtracted from half of 2^GraphBits; with
                        ' GraphBits 16 the midpoint is 32768, so a raw 32768 maps to 0.
                        WaveA(CntX) = 2 ^ GraphBits / 2 - ((FromNSB(CntY)) * 256 + FromNSB(CntY + 1))
                        WaveL(CntX) = 2 ^ GraphBits / 2 - ((FromNSB(CntY + 2)) * 256 + FromNSB(CntY + 3))
                        WaveV(CntX) = 2 ^ GraphBits / 2 - ((FromNSB(CntY + 4)) * 256 + FromNSB(CntY + 5))
                        WaveT(CntX) = 2 ^ GraphBits / 2 - ((FromNSB(CntY + 6)) * 256 + FromNSB(CntY + 7))
                    End If
                    If NSMode = "0D" Then
                        ACC(CntX) = WaveA(CntX)
                        LCC(CntX) = WaveL(CntX)
                        TCC(CntX) = WaveT(CntX)
                        VCC(CntX) = WaveV(CntX)
                    End If
                Next CntY
                If NSMode = "0A" Then
                    CntX = 0
                    ' This pass starts 8 bytes past CntY, skipping one record after the wave
                    ' block, and its end bound reads NumCDSamp-2 records into entries 1 onward;
                    ' with NumCDSamp 5 and CntY 200 it reads 208, 216 and 224.
                    For iCnt = CntY + 8 To CntY + NumCDSamp * 8 - 16 Step 8
                        CntX = CntX + 1
                        If NSType = "NS7" Then
                            ACC(CntX) = 2048 - ((FromNSB(iCnt) And 15) * 256 + FromNSB(iCnt + 1))
                            LCC(CntX) = 2048 - ((FromNSB(iCnt + 2) And 15) * 256 + FromNSB(iCnt + 3))
                            VCC(CntX) = 2048 - ((FromNSB(iCnt + 4) And 15) * 256 + FromNSB(iCnt + 5))
                            TCC(CntX) = 2048 - ((FromNSB(iCnt + 6) And 15) * 256 + FromNSB(iCnt + 7))
                        End If
                        If NSType = "NS8" Then
                            ACC(CntX) = 2 ^ GraphBits / 2 - ((FromNSB(iCnt)) * 256 + FromNSB(iCnt + 1))
                            LCC(CntX) = 2 ^ GraphBits / 2 - ((FromNSB(iCnt + 2)) * 256 + FromNSB(iCnt + 3))
                            VCC(CntX) = 2 ^ GraphBits / 2 - ((FromNSB(iCnt + 4)) * 256 + FromNSB(iCnt + 5))
                            TCC(CntX) = 2 ^ GraphBits / 2 - ((FromNSB(iCnt + 6)) * 256 + FromNSB(iCnt + 7))
                        End If
                    Next iCnt
                End If
            End If
            fs.Close()
            '--------------------------------------------------------------------
            Set_7100_Wave_Data = True
        Catch ex As Exception
            MsgBox("Waveform Event file error: " & vbCrLf & ex.Message)
            Return False
        Finally
            ' Runs on both the success and error paths; closing a FileStream that is already
            ' closed has no effect.
            If fs IsNot Nothing Then fs.Close()
        End Try
    End Function
    '======================================================================================================================
    Private Function Set_7100_Bar_Data(ByVal edspoint)
        ' Decodes bar-graph records. Each block of records ends 200 bytes before an EE CC CC EE
        ' marker, and its record count comes from the bytes 60 to 57 before that marker. Decoding
        ' starts at the second marker and follows each next marker until the file ends or EBarDL
        ' is passed. Records append to the Wave arrays from index 0, and the total goes to EBarIC
        ' unless NSType is NS8. The edspoint argument is replaced by the marker search.
        Dim TestPoint, CheckVal, BarDataCnt, iSampDL As Integer
        Dim [loop] As Integer
        Dim fs As FileStream = Nothing
        Try
            Dim FileName As String
            If Got8100USB = True Then
                FileName = FileToUse
            Else
                FileName = Application.StartupPath & "\SuperEventClick.TMP"
            End If
            Dim FLength As Integer = FileLen(FileName)
            ReDim FromNSB(FLength)
            Dim FLenX As Integer = FileLen(FileName)
            ReDim FromNSB(FLenX)
            fs = New FileStream(FileName, FileMode.Open, FileAccess.Read)
            fs.Read(FromNSB, 0, FLenX)
            Dim BarHead As Byte() = {&HEE, &HCC, &HCC, &HEE}
            ' The first marker only locates the start; the search repeats from the next byte so
            ' decoding begins at the second marker, and OK2GO is the flag Find_Starting_Point
            ' sets.
            edspoint = Find_Starting_Point(BarHead, 4, 0)
            If Not OK2GO Then Return False
            edspoint = edspoint + 1
            edspoint = Find_Starting_Point(BarHead, 4, edspoint)
            If Not OK2GO Then Return False
            ReDim WaveA(920000)
            ReDim WaveL(920000)
            ReDim WaveV(920000)
            BarDataCnt = 0
            ' Any record length other than 12 or 20 is forced to 8, and WaveT is resized only for
            ' the 12 and 20 layouts, since the 8-byte layout fills no T channel.
            If Not EBarDataLength = 12 And Not EBarDataLength = 20 Then
                EBarDataLength = 8
            Else
                ReDim WaveT(920000)
            End If
            ' The loop runs while the marker position, adjusted by half a record and 734 bytes,
            ' stays within EBarDL, and stops once edspoint is 0, which the marker scan below sets
            ' at end of file.
            Do While edspoint + (EBarDataLength / 2) - 734 <= EBarDL And Not edspoint = 0
                TestPoint = CvtToDec2(edspoint - 60, edspoint - 57)


                ' Simplified, CheckVal is edspoint - 200 - TestPoint*EBarDataLength, so the
                ' TestPoint records end exactly 200 bytes before the marker. Example: marker at
                ' 1000, length 8 and TestPoint 3 read records at 776, 784 and 792, the last ending
                ' at byte 799.
                CheckVal = edspoint - 192 - ((TestPoint + 1) * EBarDataLength) + EBarDataLength - 8
                For [loop] = CheckVal To CheckVal + ((TestPoint - 1) * EBarDataLength) Step EBarDataLength

                    Select Case EBarDataLength
                        Case 8
                            ' Channel values are unsigned big-endian 16-bit words; in the 8-byte
                            ' layout the last four bytes give WaveV as the square root of what
                            ' CvtToDec2 returns for them.
                            WaveA(BarDataCnt) = (Convert.ToUInt16((CInt(FromNSB([loop])) * 256)) Or (Convert.ToUInt16(FromNSB([loop] + 1))))

                            WaveL(BarDataCnt) = (Convert.ToUInt16((CInt(FromNSB([loop] + 2)) * 256)) Or (Convert.ToUInt16(FromNSB([loop] + 3))))

                            WaveV(BarDataCnt) = Sqrt(CvtToDec2([loop] + 4, [loop] + 7))
                        Case 12
                            WaveA(BarDataCnt) = (Convert.ToUInt16((CInt(FromNSB([loop])) * 256)) Or (Convert.ToUInt16(FromNSB([loop] + 1))))
                            WaveL(BarDataCnt) = (Convert.ToUInt16((CInt(FromNSB([loop] + 2)) * 256)) Or (Convert.ToUInt16(FromNSB([loop] + 3))))
                            WaveV(BarDataCnt) = (Convert.ToUInt16((CInt(FromNSB([loop] + 4)) * 256)) Or (Convert.ToUInt16(FromNSB([loop] + 5))))
                            WaveT(BarDataCnt) = (Convert.ToUInt16((CInt(FromNSB([loop] + 6)) * 256)) Or (Convert.ToUInt16(FromNSB([loop] + 7))))
                            WaveVS(BarDataCnt) = Sqrt(CvtToDec2([loop] + 8, [loop] + 11))
                        Case 20
                            WaveA(BarDataCnt) = (Convert.ToUInt16((CInt(FromNSB([loop])) * 256)) Or (Convert.ToUInt16(FromNSB([loop] + 1))))
                            WaveL(BarDataCnt) = (Convert.ToUInt16((CInt(FromNSB([loop] + 2)) * 256)) Or (Convert.ToUInt16(FromNSB([loop] + 3))))
                            WaveV(BarDataCnt) = (Convert.ToUInt16((CInt(FromNSB([loop] + 4)) * 256)) Or (Convert.ToUInt16(FromNSB([loop] + 5))))
                            WaveT(BarDataCnt) = (Convert.ToUInt16((CInt(FromNSB([loop] + 6)) * 256)) Or (Convert.ToUInt16(FromNSB([loop] + 7))))
                            ' The 20-byte layout adds four 16-bit counts turned into frequencies
                            ' as ESR / (2*count - 1); with ESR 1024 and count 64 that is 1024 /
                            ' 127, about 8.06.
                            WaveAF(BarDataCnt) = CDbl(ESR) / ((Convert.ToUInt16(FromNSB([loop] + 8)) * 256 + Convert.ToUInt16(FromNSB([loop] + 9))) * 2 - 1)
                            WaveLF(BarDataCnt) = CDbl(ESR) / ((Convert.ToUInt16(FromNSB([loop] + 10)) * 256 + Convert.ToUInt16(FromNSB([loop] + 11))) * 2 - 1)
                            WaveVF(BarDataCnt) = CDbl(ESR) / ((Convert.ToUInt16(FromNSB([loop] + 12)) * 256 + Convert.ToUInt16(FromNSB([loop] + 13))) * 2 - 1)
                            WaveTF(BarDataCnt) = CDbl(ESR) / ((Convert.ToUInt16(FromNSB([loop] + 14)) * 256 + Convert.ToUInt16(FromNSB([loop] + 15))) * 2 - 1)
                            WaveVS(BarDataCnt) = Sqrt(CvtToDec2([loop] + 16, [loop] + 19))
                    End Select
                    BarDataCnt = BarDataCnt + 1
                Next [loop]

                ' The next marker is searched byte by byte from just past the current one; if none
                ' is found the loop variable ends at FLenX-3, so the test below sets edspoint to 0
                ' and ends the outer loop.
                For [loop] = edspoint + 1 To FLenX - 4
                    If Hex(FromNSB([loop])) & Hex(FromNSB([loop] + 1)) & Hex(FromNSB([loop] + 2)) & Hex(FromNSB([loop] + 3)) = "EECCCCEE" Then Exit For
                Next [loop]
                If [loop] + 4 > FLenX Then
                    edspoint = 0
                Else
                    edspoint = [loop]
                End If
            Loop
            If NSType <> "NS8" Then EBarIC = BarDataCnt
            fs.Close()
            Set_7100_Bar_Data = True
        Catch ex As Exception
            MsgBox("BarGraph Event file error: " & vbCrLf & ex.Message)
            Return False
        Finally
            If fs IsNot Nothing Then fs.Close()
        End Try
    End Function
    ''==========================================================================================================================
    Private Function Clear_Data_Fields()
        'This section fixes the problem with Export waveform data to excel.
        WaveL = Nothing
        WaveT = Nothing
        WaveV = Nothing
        WaveA = Nothing
        LCC = Nothing
        TCC = Nothing
        VCC = Nothing
        ACC = Nothing
        '==========================
        SerialNo = ""
        EGraph = ""
        EventNumber = 0
        DLDatH = ""
        CalDatH = ""
        EventDatH = ""
        ESR = 0
        SRateH = ""
        ESST = 0
        DisplayG = ""
        SAMP = 0

        ' Every field returns to an empty string or zero; with NSMode empty, Set_7100_Wave_Data
        ' decodes nothing until a new mode is loaded.
        EDistBL = 0
        EMC = 0
        ECompany = ""
        ELocation = ""
        EOperator = ""
        ENotes = ""
        EAPPV = 0
        ELPPV = 0
        ETPPV = 0
        EVPPV = 0
        PKVS = 0
        EPPV = 0
        NSMode = ""
        SH = 0
        ASH = 0
        EdB = 0
        EAHz = 0
        ELHz = 0
        ETHz = 0
        EVHz = 0
        EBL = 0
        NumPBSamp = 0
        EDD = 0
        NumSAMP = 0
        NumCDSamp = 0
        EST = 0
        EAT = 0
        EBarDL = 0
        EBarIC = 0
        EBarSC = 0
        EBarBI = 0
        EBarSI = 0
        EventDatH = ""
    End Function
    '==============================================================
    Public Function Find_Starting_Point(ByVal SearchArray, ByVal Num2Check, ByVal StartPoint)
        ' Scans FromNSB from StartPoint for the first Num2Check bytes of SearchArray and returns
        ' the index where they start, with OK2GO True. With no match, OK2GO stays False and the
        ' value returned is where the scan stopped; on an exception OK2GO is False and StartPoint
        ' comes back unchanged. Callers must therefore test OK2GO rather than the returned index.
        Dim LoopCnt As Integer
        Dim Cnt2 As Object
        Dim IsOK2Go As Boolean
        Try
            LoopCnt = StartPoint
            OK2GO = False
            IsOK2Go = False
            ' Starts are tested only below UBound(FromNSB) - 4; with UBound 100 the last start
            ' tried is 95, so a 4-byte marker at 96 is not found.
            Do While OK2GO = False And LoopCnt < UBound(FromNSB) - 4
                For Cnt2 = LoopCnt To LoopCnt + Num2Check - 1
                    If FromNSB(Cnt2) = SearchArray(Cnt2 - LoopCnt) Then
                        IsOK2Go = True
                    Else
                        IsOK2Go = False
                        Exit For
                    End If
                Next Cnt2
                If IsOK2Go = True Then
                    OK2GO = True
                Else
                    LoopCnt = LoopCnt + 1
                End If
            Loop
            StartPoint = LoopCnt

        Catch
            OK2GO = False
        End Try
        Return StartPoint
    End Function
    '=============================================================================================
    Public Function Find_Starting_Point_NS5(ByVal SearchArray, ByVal Num2Check, ByVal Buff) As Object
        ' Same scan as Find_Starting_Point but over the passed Buff, always from index 0 and
        ' without touching OK2GO. It returns the match index or 0 when nothing matches, so a match
        ' at index 0 and no match give the same result.
        Dim LoopCnt As Integer
        Dim Cnt2 As Object
        Dim FoundOK2Go As Boolean = False
        Dim IsOK2Go As Boolean = False
        LoopCnt = 0
        Do While FoundOK2Go = False And LoopCnt < UBound(Buff)
            For Cnt2 = LoopCnt To LoopCnt + Num2Check - 1
                If Buff(Cnt2) = SearchArray(Cnt2 - LoopCnt) Then
                    IsOK2Go = True
                Else
                    IsOK2Go = False
                    Exit For
                End If
            Next Cnt2
            If IsOK2Go = True Then
                FoundOK2Go = True
            Else
                LoopCnt = LoopCnt + 1
            End If
        Loop
        Return IIf(FoundOK2Go, LoopCnt, 0)
    End Function
    '================================================================
    Public Function FFTRoutine(ByVal ScreenExcel, ByVal FFTChannel)
        ' Builds the amplitude spectrum of one channel over EDD*ESR samples: FFTChannel 1 takes
        ' WaveL, 2 WaveT, 3 WaveV and 4 WaveA, read from index 1 to match the Wave arrays' unused
        ' index 0. The result is left in dataXp and dataYp and handed to the channel's FFT array
        ' along with its last index and low-frequency offset.
        Dim t(920000) As Object
        Dim loop1 As Integer
        Dim ACCOFREE(920000) As Object
        Dim LCCOFREE(920000) As Object
        Dim TCCOFREE(920000) As Object
        Dim VCCOFREE(920000) As Object
        number_of_data = EDD * ESR
        For Cnt1X As Long = 1 To number_of_data


            If FFTChannel = 1 Then
                ACCOFREE(Cnt1X) = WaveL(Cnt1X)
            End If
            If FFTChannel = 2 Then
                LCCOFREE(Cnt1X) = WaveT(Cnt1X)
            End If
            If FFTChannel = 3 Then
                TCCOFREE(Cnt1X) = WaveV(Cnt1X)
            End If
            If FFTChannel = 4 Then
                VCCOFREE(Cnt1X) = WaveA(Cnt1X)
            End If

        Next Cnt1X
        ' nw is the smallest power of two not below number_of_data: 1000 gives Int(9.96 + 1) = 10
        ' and nw 1024, while 1025 gives 2048.
        nw = 2 ^ Int(Log10(number_of_data - 1) / Log10(2) + 1)

        Dim data1((2 * nw)) As Double
        ' Being Static, data keeps its size between calls and is enlarged only when a larger nw
        ' needs it; it holds nw complex values as real, imaginary pairs.
        Static data(1840000) As Double
        If UBound(data) < 2 * nw - 1 Then ReDim data(2 * nw)
        ' ReDim makes new arrays on each call, so a spectrum handed to an earlier channel below is
        ' not overwritten by this one.
        ReDim dataXp(2 * nw)
        ReDim dataYp(2 * nw)

        If FFTChannel = 1 Then
            t = ACCOFREE
        End If
        If FFTChannel = 2 Then
            t = LCCOFREE
        End If
        If FFTChannel = 3 Then
            t = TCCOFREE
        End If
        If FFTChannel = 4 Then
            t = VCCOFREE
        End If

        ' Samples go into the even slots with zero imaginary parts, and slots past number_of_data
        ' are zero-padded up to nw.
        For loop1 = 0 To nw - 1
            If loop1 < number_of_data Then
                data1(loop1) = (loop1)
                data(2 * loop1) = t(loop1 + 1)
                data((2 * loop1) + 1) = 0

            Else
                data1(loop1) = (loop1)
                data(2 * loop1) = 0
                data((2 * loop1) + 1) = 0
            End If

        Next

        FFTX1 = New FFTX
        ' The spectrum is read back from data after this call, so the transform must leave its
        ' result in that array; the return value only reuses loop1.
        loop1 = FFTX1.FFT(data, nw)
        Dim f As Single
        Dim df As Single
        ' ESR \ 2 is integer division, so df equals ESR/nw for even ESR; ESR 1024 and nw 1024 give
        ' bins 1 Hz apart.
        f = ESR \ 2
        df = f * 2 / nw
        For loop1 = 0 To nw - 1
            Freq = loop1 * df
            ' UnderFreq ends as the last bin at or below lowfrq, and bins up to highfrq are stored
            ' shifted down by it. Example with df 1, lowfrq 5 and highfrq 100: bins 0 to 5 all
            ' land in index 0, so the 5 Hz bin is kept, bin 100 lands at 95 and TopArray is 95.
            If Freq <= lowfrq Then
                UnderFreq = loop1
            End If
            If Freq <= highfrq Then
                dataXp(loop1 - UnderFreq) = data1(loop1) * 2 * PI / nw
                ' Magnitude is the length of the complex bin scaled by 2/nw, and dataXp holds the
                ' bin's angular frequency, 2*PI*k/nw radians per sample.
                dataYp(loop1 - UnderFreq) = Sqrt(data(loop1 * 2) ^ 2 + data((loop1 * 2) + 1) ^ 2) * 2 / nw
                TopArray = loop1 - UnderFreq
            Else
                ' Bins above highfrq clear their own unshifted index, not the shifted one.
                dataXp(loop1) = 0
                dataYp(loop1) = 0
            End If

        Next
        ' The channel's spectrum, with its last point and first bin, is kept for the FFT report.
        Select Case FFTChannel
            Case 1 : WaveLFFT = dataYp : TOPArrayL = TopArray : UnderFREQL = UnderFreq
            Case 2 : WaveTFFT = dataYp : TOPArrayT = TopArray : UnderFREQT = UnderFreq
            Case 3 : WaveVFFT = dataYp : TOPArrayV = TopArray : UnderFREQV = UnderFreq
            Case 4 : WaveAFFT = dataYp : TOPArrayA = TopArray : UnderFREQA = UnderFreq
        End Select
    End Function
    '==============================================================================================================================================================
    Public Function GPSText_Build(ByVal GPSText) As String
        ' Builds two lines from EGPS: the coordinates in decimal degrees with hemisphere letters,
        ' and the UTC time. The return value joins them with a line break, while EGPS.GPSPrint is
        ' left holding the same two parts with no break between them. The GPSText argument only
        ' serves as a local.
        Dim LatFromGPS, LongFromGps, LatDum, LongDum As String
        Dim LongSign As Integer
        ' Degrees, minutes and seconds combine as deg + min/60 + sec/3600, so 40, 30, 36 gives
        ' 40.51; the format shows at least one and at most seven decimals.
        LatFromGPS = Format(EGPS.LatDeg + EGPS.LatMin / 60 + EGPS.LatSec / 3600, "#0.0######")
        LongFromGps = Format(EGPS.LongDeg + EGPS.LongMin / 60 + EGPS.LongSec / 3600, "#0.0######")
        ' 78 and 87 are the character codes of N and W, and any other value is shown as S or E;
        ' the number stays unsigned and the letter carries the hemisphere.
        If EGPS.NS = 78 Then LatDum = "N" Else LatDum = "S"
        If EGPS.EW = 87 Then
            LongSign = -1
            LongDum = "W"
        Else
            LongSign = 1
            LongDum = "E"
        End If
        GPSText = "GPS Coordinates: " & LatDum & LatFromGPS & " " & LongDum & LongFromGps
        EGPS.GPSPrint = "@ UTC: " & EGPS.UTCYear & "/" & Format(EGPS.UTCMonth, "00") & "/" & Format(EGPS.UTCDay, "00") & " " & Format(EGPS.UTCHour, "00") & ":" & Format(EGPS.UTCMin, "00") & ":" & Format(EGPS.UTCSec, "00")
        Dim TempGPSPrintStr As String = GPSText
        GPSText_Build = GPSText & vbCrLf & EGPS.GPSPrint
        EGPS.GPSPrint = TempGPSPrintStr & EGPS.GPSPrint
    End Function
End Module
