''' <summary>
''' Loads a seismograph event file, expands its run-length-coded bytes into a fixed-size record, and
''' fills the program's shared event variables from fixed character positions in that record.
''' Get5400Data drives the path. Clear_Data_Fields resets the shared values. The file is read into
''' NS5400Summary and copied into NS5400In. DeCompress_NSB writes NS5400Out. Get_NS5400_Summary
''' turns that into the string RFich and parses it, and on a full load it calls Set_NS5400_Wave_Data
''' for the L, T, V and A channels. The module-level OK2GO flag is shared: Find_Starting_PointOut
''' sets it, and Get_NS5400_Summary reads it to decide whether a month name, and so a usable header,
''' was found.
''' </summary>
Module NS5400
    ''' <summary>
    ''' Raw file bytes stored from index 1, so file byte k sits at index k and element 0 stays 0;
    ''' Find_Starting_Point searches this array for run markers.
    ''' </summary>
    Dim NS5400Summary As Byte()
    ''' <summary>
    ''' First 15000 file bytes, padded with spaces; the decoder reads its input bytes from here.
    ''' </summary>
    Dim NS5400In As Byte()
    ''' <summary>
    ''' Decoded record; Put_NS5400_Out fills it from index 1 and never past its upper bound.
    ''' </summary>
    Dim NS5400Out As Byte()
    ''' <summary>
    ''' NS5400Out as one character per byte, so Mid(RFich, k, 1) is NS5400Out(k - 1).
    ''' </summary>
    Dim RFich As String
    Dim FromNS As String
    Dim OK2GO As Boolean

    Private Declare Function synenor_ReadSynenorCreateTmp Lib "NS7100.dll" (ByVal inFileName As String, ByVal outFileName As String) As Byte
    Private Declare Function synenor_ClearStructures Lib "NS7100.dll" () As Byte
    Private Declare Function synenor_SaveTmpWriteSynenor Lib "NS7100.dll" (ByVal tmpName As String, ByVal saveAsName As String) As Byte
    Private Declare Function synenor_getVolatileFields Lib "NS7100.dll" (ByVal ede As String) As Byte
    Private Declare Function VarMonthName Lib "oleaut32" (ByVal iMonth As Long, ByVal fAbbrey As Long, ByVal dwFlags As Long, ByVal pbstrOut As String) As Long
    'This function handles the loading and converting of a Synenor binary file to a
    'long character string and can either load the summary for the report
    'or the whole record for creating a waveform


    Public Function Get5400Data(SumOnly) As Boolean
        ' Resets all shared event values first, so nothing from a previously loaded event survives
        ' a failed or partial parse.
        Clear_Data_Fields()
        GraphBits = 1024


        'Load specified data file as byte array
        Dim datIS As New System.IO.FileStream(FileToUse, IO.FileMode.Open, IO.FileAccess.Read)
        Dim datIR As New System.IO.StreamReader(datIS)
        Dim BytesToRead As Integer = FileLen(FileToUse)

        ' The upper bound BytesToRead gives N + 1 slots; reading at offset 1 keeps the 1-based
        ' positions the decoder expects.
        ReDim NS5400Summary(BytesToRead)
        ReDim NS5400In(15000)
        datIS.Read(NS5400Summary, 1, BytesToRead)
        ' Closing the reader also closes the FileStream beneath it.
        datIR.Close()

        ' Builds a fixed 15001-slot input. A short file is padded with spaces (32) past its end,
        ' and a file longer than 15000 bytes is cut at index 15000.
        For i As Integer = 0 To 15000
            If (i > BytesToRead) Then
                NS5400In(i) = 32
            Else
                NS5400In(i) = NS5400Summary(i)
            End If
        Next

        ' Must run before Get_NS5400_Summary, which reads only NS5400Out.
        DeCompress_NSB(BytesToRead, SumOnly)

        OK2GO = Get_NS5400_Summary(SumOnly)

        Return OK2GO
    End Function

    ''' <summary>
    ''' Expands the run-length coding in NS5400In into NS5400Out. A byte 255 starts a run: the next
    ''' byte is the repeat count and the one after is the value, with a CR (13) value stored as a
    ''' space. For example, 65, 255, 3, 66 decodes to ABBB. NumSamp counts the bytes written, and GB
    ''' is the last index used in NS5400Out.
    ''' </summary>
    Function DeCompress_NSB(ByVal bytesToRead, ByVal SumOnly)

        Dim NS5400B As Byte
        Dim P1 As Integer
        Dim StartP As Integer
        Dim E1 As Integer
        Dim ESampC As Integer
        Dim OutLoc As Integer = 13
        Dim continueStr As String = "Y     " 'Contin P 1
        Dim ContLen As Integer = 8
        Dim CurPt As Integer = 0
        Dim NumSamp As Integer = 0
        Dim GB As Integer = 0
        Dim BytesTogo As Integer   'Bytes left to process
        ' A summary load decodes only the first 460 input bytes, which hold the header text; a
        ' full load decodes all 15000.
        If SumOnly Then
            BytesTogo = 460
        Else
            BytesTogo = 15000
        End If

        Dim PD1 As Integer = 27660      'This is the max raw data that can be expected... (200 records * 138 bytes per record)
        ReDim NS5400Out(PD1 + 4)
        'Cycle throught the header data first to retrieve the values

        While CurPt + 1 < BytesTogo - 5 And NumSamp <= 220

            CurPt += 1
            NS5400B = NS5400In(CurPt)
            If (NS5400B = 255) Then
                CurPt += 1
                ESampC = NS5400In(CurPt)
                CurPt += 1
                NS5400B = NS5400In(CurPt)
                If (NS5400B = 13) Then
                    NS5400B = 32
                End If

                While ESampC > 0
                    ' When exactly 220 bytes have been written, the next ContLen (8) decoded bytes
                    ' are dropped, even inside a run, before output resumes.
                    If NumSamp = 220 And ContLen > 0 Then
                        ContLen -= 1
                    Else

                        Put_NS5400_Out(GB, NS5400B)
                        NumSamp += 1
                        ' After the 38th byte the six characters of continueStr are inserted.
                        ' NumSamp jumps from 38 to 44 so it keeps equal to the number of bytes
                        ' written.
                        If NumSamp = 38 Then
                            For P1 = 1 To 6
                                Put_NS5400_Out(GB, Asc(Mid(continueStr, P1, 1)))
                            Next
                            NumSamp = 44
                        End If
                    End If

                    ESampC -= 1
                End While
            Else
                If NumSamp = 220 And ContLen > 0 Then
                    ContLen -= 1
                Else

                    Put_NS5400_Out(GB, NS5400B)
                    NumSamp += 1
                    If NumSamp = 38 Then
                        For P1 = 1 To 6
                            Put_NS5400_Out(GB, Asc(Mid(continueStr, P1, 1)))
                        Next
                        NumSamp = 44
                    End If
                End If
            End If
        End While

        ' Body pass: it copies literal stretches in bulk between run markers until the input limit
        ' or PD1 output bytes.
        While CurPt < BytesTogo - 5 And NumSamp <= PD1
            CurPt += 1
            Dim SearchArray As Byte() = {255}
            ' Looks for the next 255 at or after CurPt. NS5400Summary and NS5400In hold the same
            ' bytes at the same indices up to 15000, so the index found is valid in NS5400In.
            StartP = Find_Starting_Point(SearchArray, 1, CurPt)
            ' No marker was found, or it lies outside the decode range; Find_Starting_Point
            ' returns its scan limit when nothing matches, hence the check on the byte itself.
            ' Everything up to BytesTogo - 5 is then copied literally; with CurPt 500 and
            ' BytesTogo 15000, E1 is 14496 bytes. CurPt is set to the limit, which ends the loop.
            If StartP = 0 Or StartP > (BytesTogo - 5) OrElse StartP > UBound(NS5400Summary) OrElse NS5400Summary(StartP) <> 255 Then
                E1 = BytesTogo - 5 - CurPt + 1
                For P1 = CurPt To CurPt + E1 - 1
                    Put_NS5400_Out(GB, NS5400In(P1))
                Next
                NumSamp += E1
                CurPt = BytesTogo - 5
            Else
                ' Copies the literal bytes before the marker unchanged; unlike run values, a
                ' literal CR stays 13.
                If StartP - CurPt > 0 Then
                    E1 = StartP - CurPt
                    For P1 = CurPt To E1 + CurPt - 1
                        Put_NS5400_Out(GB, NS5400In(P1))
                    Next
                    NumSamp += E1
                    CurPt = StartP
                End If
                CurPt += 1
                ESampC = NS5400In(CurPt)
                CurPt += 1
                NS5400B = NS5400In(CurPt)
                If NS5400B = 13 Then
                    NS5400B = 32
                End If
                ' A count of 0 writes nothing.
                For P1 = 1 To ESampC
                    Put_NS5400_Out(GB, NS5400B)
                Next
                NumSamp += ESampC
            End If
        End While
    End Function

    ''' <summary>
    ''' Pre-increments the caller's counter through ByRef, so the first byte lands at index 1. Bytes
    ''' past the array's upper bound are dropped without error.
    ''' </summary>
    Private Sub Put_NS5400_Out(ByRef GB As Integer, ByVal B As Byte)
        If GB < UBound(NS5400Out) Then
            GB += 1
            NS5400Out(GB) = B
        End If
    End Sub

    ''' <summary>
    ''' Parses the decoded header in RFich by fixed character positions and by searching for labels,
    ''' then sets the shared event values. It returns False only when no month abbreviation appears
    ''' near the start of the record.
    ''' </summary>
    Function Get_NS5400_Summary(ByVal SumOnly) As Boolean
        GraphBits = 10
        ESST = 2048
        NSMode = "0A"
        DisplayG = "/s"
        Dim ONLP As Integer, P1 As Integer
        Dim FPT As Integer, Trace As Boolean
        ' Sixteen three-letter month codes, English and French spellings together; each is tried
        ' in turn until one matches.
        Dim LenToLook As String = "JANFEBMARAPRMAYJUNJULAUGSEPOCTNOVDECFEVAVRMAIAOU"
        Dim EB4 As String = ""
        Dim SearchBin As Byte()
        Dim LookLen As Integer = Len(LenToLook)
        For P1 = 1 To LookLen Step 3
            EB4 = Mid(LenToLook, P1, 3)
            SearchBin = System.Text.Encoding.ASCII.GetBytes(EB4)
            ' FPT is still 0 here, so each code is sought at start positions 0 to 49 of NS5400Out.
            ' A match sets OK2GO, which ends the loop.
            ONLP = Find_Starting_PointOut(SearchBin, 3, FPT, FPT + 50)
            If OK2GO Then
                Exit For
            End If
        Next
        If OK2GO = True Then
            ' ONLP is a zero-based NS5400Out index, used directly below.
            ONLP -= 5   'bring ONLP down to day of week
            RFich = ""

            ' Includes element 0, which is why RFich positions are one higher than NS5400Out
            ' indices; Mid(RFich, 5, 2) is NS5400Out(4) and (5).
            For FPT = 0 To NS5400Out.Count - 1
                RFich &= Chr(NS5400Out(FPT))
            Next

            EventNumber = NS5400Out(ONLP)
            Dim TDiff As String
            Dim Daye As Integer
            Dim Monthe As Integer
            TDiff = Mid(RFich, 5, 2)
            Daye = Asc(Left(TDiff, 1))
            ' The low 2 bits of the second byte extend Daye, and the rest (Monthe \ 4) adds
            ' hundreds to the event number. For example, a second byte of 9 gives 9 \ 4 = 2, so an
            ' event byte of 7 becomes 207.
            Monthe = Asc(Right(TDiff, 1))
            Daye = Daye + 256 * (Monthe And 3)
            Monthe = Monthe \ 4
            If Monthe > 0 And Monthe < 17 Then
                EventNumber += Monthe * 100
            End If

            ' The date fields sit at fixed positions. Day is at 8, month name at 11, two-digit
            ' year at 15, and hours, minutes and seconds are at 19, 22 and 25.
            ONLP = 8
            Dim YY1, YY2, MM0, HH0, MM1, SS0 As String
            Dim ETmp As String

            YY1 = Mid(RFich, ONLP + 7, 2)
            YY2 = Mid(RFich, ONLP + 3, 3)
            MM0 = Mid(RFich, ONLP, 2)
            ONLP += 11
            HH0 = Mid(RFich, ONLP, 2)
            MM1 = Mid(RFich, ONLP + 3, 2)
            SS0 = Mid(RFich, ONLP + 6, 2)
            ' Years from 81 to 98 get the prefix 19, all others 20; a year 95 with MAR, day 12 and
            ' time 14:05:09 parses from "19950312 14:05:09". ParseExact throws if any field is not
            ' numeric.
            EDate = Date.ParseExact((IIf(YY1 > 80 And YY1 < 99, "19", "20") & (YY1) & GetMonthNum(YY2).ToString.PadLeft(2, "0") & MM0.ToString.PadLeft(2, "0") & " " & HH0.ToString.PadLeft(2, "0") & ":" & MM1.ToString.PadLeft(2, "0") & ":" & SS0.ToString.PadLeft(2, "0")), "yyyyMMdd HH:mm:ss", Nothing)
            ONLP = 3

            ' Scans the first 460 characters for the PPV, dB and frequency labels; ONLP moves
            ' forward by at least one each pass.
            While Not (ONLP > 460 Or ONLP > Len(RFich))
                ' Skips PPV that is part of RPPV.
                If (Mid(RFich, ONLP, 3) = "PPV" And Mid(RFich, (ONLP - 1), 4) <> "RPPV") Or Mid(RFich, ONLP, 3) = "VMP" Then 'PPV
                    If Mid(RFich, ONLP, 9) = "PPV(in/s)" Or Mid(RFich, ONLP, 9) = "VMP(in/s)" Then
                        Trace = True
                    End If

                    If Mid(RFich, ONLP, 9) = "PPV(mm/s)" Or Mid(RFich, ONLP, 9) = "VMP(mm/s)" Then
                        Trace = False
                    End If
                    ' Each PPV value is read as the five characters around the next decimal point,
                    ' two before and two after. For example, " 1.25" gives 1.25, taken in order
                    ' for L, T and V.
                    While Not (Mid(RFich, ONLP, 1) = "." Or ONLP > Len(RFich))
                        ONLP += 1
                    End While

                    ELPPV = CSng(Mid(RFich, (ONLP - 2), 5))
                    ONLP += 1

                    While Not (Mid(RFich, ONLP, 1) = "." Or ONLP > Len(RFich))
                        ONLP += 1
                    End While

                    ETPPV = CSng(Mid(RFich, (ONLP - 2), 5))
                    ONLP += 1

                    While Not (Mid(RFich, ONLP, 1) = "." Or ONLP > Len(RFich))
                        ONLP += 1
                    End While
                    EVPPV = CSng(Mid(RFich, (ONLP - 2), 5))

                    ONLP += 1

                    While Not (Mid(RFich, ONLP, 1) = "." Or ONLP > Len(RFich))
                        ONLP += 1
                    End While
                End If

                If Mid(RFich, ONLP, 2) = "dB" Then
                    ' The four characters before the dB label are taken as the level unless they
                    ' contain <90.
                    If InStr(1, Mid(RFich, ONLP - 4, 4), "<90") > 0 Then  'This is seismograph, no pressure
                        EdB = 0
                    Else
                        EdB = Mid(RFich, ONLP - 4, 4)
                    End If


                End If
                If Mid(RFich, ONLP, 7) = "Frq(Hz)" Then
                    ' The three channel frequencies sit 11, 21 and 31 characters after the label.
                    ELHz = Trim(Mid(RFich, ONLP + 11, 5))
                    ETHz = Trim(Mid(RFich, ONLP + 21, 5))
                    EVHz = Trim(Mid(RFich, ONLP + 31, 5))
                End If

                ONLP += 1

            End While

            EGraph = Mid(RFich, 402, 17)
            ' The airblast PPV field moves three characters later when NCSC appears in the
            ' record-type text.
            If InStr(1, EGraph, "NCSC") = 0 Then
                ETmp = Mid(RFich, 439, 7)
            Else
                ETmp = Mid(RFich, 442, 7)
            End If
            If Not IsNumeric(ETmp) Then
                ETmp = "0"
            End If
            EAPPV = CDec(ETmp)
            EAmb = Format(Convert.ToDouble(EAPPV) / (0.014507772020725387 * DSConv), "0.####")

            ' Little-endian 16-bit value divided by 64. For example, bytes 64 and 1 give (1 * 256
            ' + 64) / 64 = 5.
            TDiff = Mid(RFich, 340, 2)
            Daye = Asc(Left(TDiff, 1))
            Monthe = Asc(Right(TDiff, 1))
            EAHz = (Monthe * 256 + Daye) / 64.0F


            'lets determine PPV - take the largest of ELPPV, ETPPV or EVPPV
            If ELPPV >= ETPPV And ELPPV >= EVPPV Then EPPV = ELPPV
            If ETPPV >= ELPPV And ETPPV >= EVPPV Then EPPV = ETPPV
            If EVPPV >= ELPPV And EVPPV >= ETPPV Then EPPV = EVPPV

            'lets determine sample rate and scale..

            If Mid(EGraph, 8, 2) = "/H" Then SAMP = 2
            If Mid(EGraph, 8, 2) = "/L" Then SAMP = 0.5
            If Mid(EGraph, 8, 2) <> "/L" And Mid(EGraph, 8, 2) <> "/H" Then SAMP = 1

            ' Each later test overrides the earlier one, so the smallest threshold still met wins.
            ' With DisplayU True, SAMP 1 and a scaled PPV of 0.3, the tests up to 0.5 pass and the
            ' 0.25 test fails, so SH is 8. Above the first threshold SH keeps its earlier value, 0
            ' after Clear_Data_Fields. Each False threshold is 25.4 times the matching True one.
            Select Case DisplayU
                Case True

                    If EPPV * DUConv <= (4 * SAMP) Then
                        SH = 1
                    End If
                    If EPPV * DUConv <= (2 * SAMP) Then
                        SH = 2
                    End If
                    If EPPV * DUConv <= (1 * SAMP) Then
                        SH = 4
                    End If
                    If EPPV * DUConv <= (0.5 * SAMP) Then
                        SH = 8
                    End If
                    If EPPV * DUConv <= (0.25 * SAMP) Then
                        SH = 16
                    End If
                Case False
                    If EPPV * DUConv <= (101.6 * SAMP) Then
                        SH = 1
                    End If
                    If EPPV * DUConv <= (50.8 * SAMP) Then
                        SH = 2
                    End If
                    If EPPV * DUConv <= (25.4 * SAMP) Then
                        SH = 4
                    End If
                    If EPPV * DUConv <= (12.7 * SAMP) Then
                        SH = 8
                    End If
                    If EPPV * DUConv <= (6.35 * SAMP) Then
                        SH = 16
                    End If
            End Select

            ' DisplayG was set to /s at the top, so the vector sum is multiplied by DUConv here.
            ' PPVs of 3, 4 and 0 give 5 * DUConv.
            PKVS = Format(Math.Sqrt((ELPPV ^ 2) + (ETPPV ^ 2) + (EVPPV ^ 2)) * IIf(DisplayG = "", 1, DUConv), "0.0#")
            'lets determine Airblast G....
            ASH = 1
            ' Same override pattern, with each threshold half of the one before. An EAPPV of 0.003
            ' passes up to 0.004608, so ASH ends at 8.
            If Convert.ToDouble(EAPPV) <= 0.009216 * 2 Then ASH = 2
            If Convert.ToDouble(EAPPV) <= 0.009216 Then ASH = 4
            If Convert.ToDouble(EAPPV) <= 0.009216 / 2 Then ASH = 8
            If Convert.ToDouble(EAPPV) <= 0.002304 Then ASH = 16
            If Convert.ToDouble(EAPPV) <= 0.001152 Then ASH = 32


            ' The run-time field sets the samples per unit: 10 gives 512 and 15 gives 256,
            ' anything else 1024. NumSAMP is then 5120 for both 10 and 5, and 3840 for 15.
            EDD = CSng(Val(Trim(Mid(RFich, 55, 2))))
            If EDD = 10 Then ESR = 512  'Convert run time to memory size
            If EDD = 15 Then ESR = 256
            If EDD <> 10 And EDD <> 15 Then ESR = 1024

            Try
                ' An unparseable calibration date falls back to a fixed default instead of failing
                ' the load.
                ELC = CDate(Trim(Mid(RFich, 178, 7)))
            Catch
                ELC = New Date(2000, 1, 1)
            End Try
            NumSAMP = EDD * ESR 'Number of samples
            NumPBSamp = 0
            EST = Val(Mid(RFich, 44, 5))
            EAT = Mid(RFich, 52, 3)
            ' Any auto-calibration text starting with N or n is reduced to just N.
            If UCase(Left(EAT, 1)) = "N" Then EAT = "N"

            ETmp = Mid(RFich, 27, 5)
            ' Only the first CR becomes a decimal point, so "12" & CR & "5" reads as 12.5. Run
            ' values had CR turned into a space, but literal bytes keep it.
            ETmp = Replace(ETmp, vbCr, ".", 1, 1)
            EDistBL = Val(ETmp)
            ETmp = Mid(RFich, 456, 4)
            ETmp = Replace(ETmp, vbCr, ".", 1, 1)
            EMC = Val(ETmp)

            Dim tempStr As String = ""

            ECompany = ""
            ' Each text field is copied from its fixed span until a CR or NUL byte. Only
            ' characters with codes 32 to 122 are kept.
            For FPT = 59 To 88
                If Hex(Asc(Mid(RFich, FPT, 1))) = "D" Or Hex(Asc(Mid(RFich, FPT, 1))) = "0" Then
                    Exit For
                End If
                If Asc(Mid(RFich, FPT, 1)) >= 32 And Asc(Mid(RFich, FPT, 1)) <= 122 Then
                    tempStr &= Mid(RFich, FPT, 1)
                    ECompany &= Mid(RFich, FPT, 1)
                End If
            Next
            tempStr &= vbCr

            ELocation = ""
            For FPT = 119 To 144
                If Hex(Asc(Mid(RFich, FPT, 1))) = "D" Or Hex(Asc(Mid(RFich, FPT, 1))) = "0" Then
                    Exit For
                End If
                If Asc(Mid(RFich, FPT, 1)) >= 32 And Asc(Mid(RFich, FPT, 1)) <= 122 Then
                    tempStr &= Mid(RFich, FPT, 1)
                    ELocation &= Mid(RFich, FPT, 1)
                End If
            Next
            tempStr &= vbCr

            EOperator = ""
            For FPT = 89 To 118
                If Hex(Asc(Mid(RFich, FPT, 1))) = "D" Or Hex(Asc(Mid(RFich, FPT, 1))) = "0" Then
                    Exit For
                End If
                If Asc(Mid(RFich, FPT, 1)) >= 32 And Asc(Mid(RFich, FPT, 1)) <= 122 Then
                    tempStr &= Mid(RFich, FPT, 1)
                    EOperator &= Mid(RFich, FPT, 1)
                End If
            Next
            tempStr &= vbCr

            ENotes = ""
            For FPT = 149 To 178
                If Hex(Asc(Mid(RFich, FPT, 1))) = "D" Or Hex(Asc(Mid(RFich, FPT, 1))) = "0" Then
                    Exit For
                End If
                If Asc(Mid(RFich, FPT, 1)) >= 32 And Asc(Mid(RFich, FPT, 1)) <= 122 Then
                    tempStr &= Mid(RFich, FPT, 1)
                    ENotes &= Mid(RFich, FPT, 1)
                End If
            Next
            tempStr &= vbCr
            EBL = 0

            ' Waveforms are built only on a full load, since a summary load decoded just the
            ' header.
            If Not SumOnly Then
                Set_NS5400_Wave_Data()
            End If

        Else
            ' Reached when none of the month codes was found, which means the record did not
            ' decode as expected.
            MsgBox("Broke - Get_NS5400_Summary event file --> " & FileToUse)
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Splits each channel sample into parts stored in separate blocks. The high 8 bits come from
    ''' one 5120-byte block per channel, starting at RFich positions 461, 5581, 10701 and 15821. The
    ''' low 2 bits come from a shared block at 20941, with L in bits 0-1, T in 2-3, V in 4-5 and A
    ''' in 6-7.
    ''' </summary>
    Function Set_NS5400_Wave_Data()
        Dim ESampC As Integer
        ESampC = 5120
        ReDim WaveA(ESampC)
        ReDim WaveL(ESampC)
        ReDim WaveT(ESampC)
        ReDim WaveV(ESampC)

        ReDim LCC(400)
        ReDim TCC(400)
        ReDim VCC(400)
        ReDim ACC(400)

        Dim PL, SL As Single
        ' Samples are stored at indices 1 to 5120 as 512 minus the 10-bit value; a high byte of
        ' 100 with low bits 3 gives 512 - 403 = 109.
        For P2 As Integer = 461 To 5580
            PL = Asc(Mid(RFich, P2 + 20480, 1))
            SL = PL And &H3
            WaveL(P2 - 460) = 512 - Asc(Mid(RFich, P2, 1)) * 4 - SL
            PL = PL \ 4
            SL = PL And &H3
            WaveT(P2 - 460) = 512 - Asc(Mid(RFich, P2 + 5120, 1)) * 4 - SL
            PL = PL \ 4
            SL = PL And &H3
            WaveV(P2 - 460) = 512 - Asc(Mid(RFich, P2 + 10240, 1)) * 4 - SL
            PL = PL \ 4
            SL = PL And &H3
            WaveA(P2 - 460) = 512 - Asc(Mid(RFich, P2 + 15360, 1)) * 4 - SL
        Next P2

        ' The 400-value blocks per channel run from position 26061 to 27660, which is PD1. Each
        ' value is 128 minus the byte, so 130 gives -2.
        For P2 As Integer = 1 To 400
            LCC(P2) = 128 - (Asc(Mid(RFich, 26060 + P2, 1)))
            TCC(P2) = 128 - (Asc(Mid(RFich, 26460 + P2, 1)))
            VCC(P2) = 128 - (Asc(Mid(RFich, 26860 + P2, 1)))
            ACC(P2) = 128 - (Asc(Mid(RFich, 27260 + P2, 1)))
        Next P2
    End Function

    ''' <summary>
    ''' Maps 1 to 7 onto day names starting with Sunday; any other value returns Nothing.
    ''' </summary>
    Function GetWeekDay(ByVal RValue)
        Dim SelectValue = RValue
        Select Case SelectValue
            Case 1
                GetWeekDay = "sun"
            Case 2
                GetWeekDay = "mon"
            Case 3
                GetWeekDay = "tue"
            Case 4
                GetWeekDay = "wed"
            Case 5
                GetWeekDay = "thu"
            Case 6
                GetWeekDay = "fri"
            Case 7
                GetWeekDay = "sat"
        End Select
    End Function
    Function GetMonth(ByVal RValue)

        Dim iLCID As Long
        Dim sMonthName As String, intMonth As Long
        intMonth = 1
        iLCID = RValue
        sMonthName = Space(32)
        VarMonthName(iLCID, intMonth, 0, sMonthName)

    End Function
    ''' <summary>
    ''' Accepts English and French abbreviations, so AOU gives 8. Any unknown code gives 1.
    ''' </summary>
    Function GetMonthNum(ByVal RValue)
        Dim SelectValue = RValue
        Select Case SelectValue
            Case "JAN"
                Return 1
            Case "FEB", "FEV"
                Return 2
            Case "MAR"
                Return 3
            Case "APR", "AVR"
                Return 4
            Case "MAY", "MAI"
                Return 5
            Case "JUN"
                Return 6
            Case "JUL"
                Return 7
            Case "AUG", "AOU"
                Return 8
            Case "SEP"
                Return 9
            Case "OCT"
                Return 10
            Case "NOV"
                Return 11
            Case "DEC"
                Return 12
            Case Else
                Return 1
        End Select

    End Function
    ''' <summary>
    ''' Reads two characters as a little-endian signed 16-bit value, first character low and last
    ''' high. For example, 255 and 255 give 65535, which wraps to -1.
    ''' </summary>
    Function CVI(ByVal Code As String) As Integer
        CVI = 256.0F * Asc(Right(Code, 1)) + Asc(Left(Code, 1))
        If CVI > 32767 Then
            CVI -= 65536
        End If
    End Function
    'This clears all data in the variable fields used to save time etc when switching events
    Private Function Clear_Data_Fields()
        ' Arrays are released so Set_NS5400_Wave_Data allocates fresh ones sized for this event.
        WaveL = Nothing
        WaveT = Nothing
        WaveV = Nothing
        WaveA = Nothing
        LCC = Nothing
        TCC = Nothing
        VCC = Nothing
        ACC = Nothing
        SerialNo = ""   'Serial number of the seismograph
        EGraph = ""   'Record type (Sound or not, trigger level, sample rate...)
        EventNumber = 0   'Event number

        DLDatH = "" 'DownLoad calibration date (in the event only)
        CalDatH = ""   'Calibration date for event
        EventDatH = ""   'Event date

        ESR = 0   'Event sampling rate for this event
        SRateH = "" 'Sample rate hex for seismographs

        ESST = 0   'Event trigger level for this event
        DisplayG = ""   'Displayed graph scale setting (ips/mmps)
        SAMP = 0

        EDistBL = 0.0
        EMC = 0.0   '/ Magnification
        ECompany = ""   'Client Company
        ELocation = ""   'Client Location
        EOperator = ""   'Client Operator
        ENotes = ""   '// Client notes
        EAPPV = 0.0#   'Event APPV
        ELPPV = 0.0#   'Event LPPV
        ETPPV = 0.0#   'Event TPPV
        EVPPV = 0.0#   'Event VPPV
        PKVS = 0.0    'Pickup vector sum
        EPPV = 0.0#   'Event PPV (vector sum)
        NSMode = ""   'Trigger mode (from event)
        SH = 0.0    '// Required scaling value from get_scaling
        ASH = 0.0    '// Airblast G required scale

        EdB = 0.0#

        EAHz = 0.0#
        ELHz = 0.0#
        ETHz = 0.0#
        EVHz = 0.0#

        'Noise data
        EBL = 0.0
        NumPBSamp = 0

        'Battery levels
        EDD = 0.0#
        NumSAMP = 0
        NumCDSamp = 0
        EST = 0
        EAT = 0 '/ Autocal at
        EBarDL = 0
        EBarIC = 0
        EBarSC = 0
        EBarBI = 0
        EBarSI = 0

        'Event data saved after initial processing
        EventDatH = ""
    End Function

    ''' <summary>
    ''' Adds each hex digit times 16 to the power of its distance from the right end, so "1F" gives
    ''' 1 * 16 + 15 = 31.
    ''' </summary>
    Private Function CvtToDec(ByVal HVal) As Long
        Dim J As Integer
        Dim hLen As Integer
        hLen = Len(HVal)
        For i As Integer = hLen To 1 Step -1
            J = Len(HVal) - i
            CvtToDec += Val("&H" & Mid(HVal, i, 1) & "#") * 16 ^ J
        Next
        Return CvtToDec
    End Function
    ''' <summary>
    ''' Reads NS5400Summary from NSBinS to NSBinE as a big-endian number, each byte split into two
    ''' hex digits. For example, bytes 1 and 2 give 1 * 16^2 + 2 = 258.
    ''' </summary>
    Private Function CvtToDec2(ByVal NSBinS, ByVal NSBinE) As Double
        Dim BT1 As Long, BL1 As Long
        Dim B1Up As Long, B1Lo As Long
        Dim BT2 As Double, BT3 As Double
        Dim BitNum As Long
        BitNum = (NSBinE - NSBinS) + 1

        For J As Object = NSBinS To NSBinE
            BT1 = NS5400Summary(J)
            B1Up = BT1 \ 16
            B1Lo = BT1 Mod 16
            BL1 = (((BitNum - (J - NSBinS)) * 2) - 1)
            BT2 = B1Up * 16 ^ BL1
            BT3 = B1Lo * 16 ^ (BL1 - 1)
            CvtToDec2 = CvtToDec2 + BT2 + BT3
        Next
        Return CvtToDec2
    End Function

    ''' <summary>
    ''' Returns the first index at or after StartPoint where Num2Check bytes of NS5400Summary match
    ''' SearchArray. If nothing matches, it returns the scan limit UBound - 4, so callers must check
    ''' the byte found. Its own OK2Go hides the module flag, which stays unchanged. On an exception
    ''' it returns StartPoint as given.
    ''' </summary>
    Private Function Find_Starting_Point(ByVal SearchArray, ByVal Num2Check, ByVal StartPoint)
        Dim OK2Go As Boolean
        Dim ONLP As Integer
        Dim FPT
        OK2Go = False
        Try
            ONLP = CInt(StartPoint)
            OK2Go = False
            Dim BadEnd As Boolean
            BadEnd = False
            While OK2Go = False And ONLP < (UBound(NS5400Summary) - 4)
                For FPT = ONLP To ONLP + Num2Check - 1
                    If NS5400Summary(FPT) = SearchArray(FPT - ONLP) Then
                        BadEnd = True
                    Else
                        BadEnd = False
                        Exit For
                    End If
                Next
                If BadEnd = True Then
                    OK2Go = True
                Else
                    ONLP += 1
                End If
            End While
            StartPoint = ONLP
        Catch
            OK2Go = False
        End Try
        Return StartPoint
    End Function
    ''' <summary>
    ''' Same search over NS5400Out, limited to start positions below EndPoint. It sets the
    ''' module-level OK2GO to True only on a match and to False at the start or on an exception.
    ''' Callers read that flag, since a failed search returns EndPoint or the original StartPoint.
    ''' </summary>
    Private Function Find_Starting_PointOut(ByVal SearchArray, ByVal Num2Check, ByVal StartPoint, ByVal EndPoint)
        Dim ONLP As Integer
        Dim psgl
        Try
            ONLP = CInt(StartPoint)
            OK2GO = False
            Dim BadEnd As Boolean
            BadEnd = False
            While OK2GO = False And ONLP < EndPoint

                For psgl = ONLP To ONLP + Num2Check - 1
                    If NS5400Out(psgl) = SearchArray(psgl - ONLP) Then
                        BadEnd = True
                    Else
                        BadEnd = False
                        Exit For
                    End If
                Next psgl
                If BadEnd = True Then
                    OK2GO = True
                Else
                    ONLP += 1
                End If

            End While
            StartPoint = ONLP
        Catch
            OK2GO = False
        End Try
        Return StartPoint
    End Function
End Module
