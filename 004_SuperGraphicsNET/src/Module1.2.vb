' Loads one event file named by FileToUse and decodes its setup record into module-level event
' fields such as dates, peaks, frequencies, trigger levels, scales and GPS data. For NSType "NS7"
' and "NS8" it calls synenor_ReadSynenorCreateTmp to build a temporary file, or for an NS8 file
' that returns status 1 it reads the original file directly, and copies up to 734 bytes into
' FromNSB. A marker search then gives StartHere, the base that every fixed field offset is added
' to. Multi-byte values are read most significant byte first, and peaks are scaled by GraphBits,
' ESST, SAMP and the unit factors. NSMode picks the wave or bar branch through labelled jumps, and
' unless SumOnly is set the sample data is then handed to Set_7100_Wave_Data or Set_7100_Bar_Data.
Imports SuperGraphics.NET.FileOperations
Imports SuperGraphics.NET.GlobalStrings
Imports SuperGraphics.NET.GlobalVariables
Imports SuperGraphics.NET.GlobalRegistryKeys
Imports System.Resources
Imports System.Math
Imports System.Security.Cryptography
Imports System.IO
Imports System.Windows.Forms.DataVisualization.Charting
Partial Module Module1

    ''' <summary>
    ''' SumOnly set to true skips the text fields, distance and charge values, GPS block and the
    ''' final sample-data load, leaving only the summary values. Returns OK2GO after a full decode,
    ''' or False when the file is rejected early or the bar interval is zero.
    ''' </summary>
    Public Function Get7100Data(ByVal SumOnly) As Boolean
        'This function loads a 7100 event file and retrieves the setup data

        Dim EventFile As String
        ' Data holds the marker byte pattern that Find_Starting_Point searches for.
        Dim TSize As Integer
        Dim Data() As Byte
        Dim TDate As Date
        Dim Status As Integer
        Dim StartHere As Integer
        ' The array is 735 bytes but only the first 734 are filled, and any byte not read from the
        ' file stays zero.
        Dim TmpByte(0 To 734) As Byte
        Dim Z As Integer
        Dim OK1 As Boolean

        ' Called before any checks, so the clear runs even when the file is rejected below.
        Call Clear_Data_Fields()

        OK1 = False

        ' Got8100USB is module state, so it is reset on every call. It later decides which file is
        ' read, which marker is searched and the offset passed to the sample loaders.
        Got8100USB = False
        If File.Exists(FileToUse) Then
            ' An existing but empty file gets a message and the function returns False.
            If FileLen(FileToUse) <= 0 Then
                MsgBox(FileToUse & " <--- was EMPTY.", vbExclamation + vbOKOnly, langRM.GetString("EN1263"))
                GoTo Get7100Data_Error_1
            End If
        Else
            MsgBox(FileToUse & " <--- was NOT FOUND.", vbExclamation + vbOKOnly, langRM.GetString("EN1263"))
            GoTo Get7100Data_Error_1
        End If

        ' Files whose extension ends in NSH, in any letter case, are refused without a message.
        If UCase(Right(FileToUse, 3)) = "NSH" Then GoTo Get7100Data_Error_1
        ' Only "NS7" and "NS8" can set OK1, so any other NSType returns False here.
        If NSType = "NS7" Or NSType = "NS8" Then
            Status = synenor_ReadSynenorCreateTmp(FileToUse, Application.StartupPath & "\SuperEventClick.TMP")
            synenor_ClearStructures()

            ' Status 1 is accepted only for NS8. In that case the original file is read later
            ' instead of the temporary one.
            If Status = 1 And NSType = "NS8" Then
                Got8100USB = True
            End If

            If Status = 0 Or (Status = 1 And Got8100USB = True) Then OK1 = True
        End If

        If OK1 = False Then GoTo Get7100Data_Error_1

If_True_Then_GoodEvent:

        ' Runs when the temporary file exists with Status 0, or when the original NS8 file is to
        ' be read.
        If (File.Exists(Application.StartupPath & "\SuperEventClick.TMP") And Status = 0 Or Got8100USB = True) And OK1 = True Then
            Dim fs As FileStream
            Dim nRead As Integer

            If Got8100USB = True Then
                fs = New FileStream(FileToUse, FileMode.Open, FileAccess.Read)
            Else
                fs = New FileStream(Application.StartupPath & "\SuperEventClick.TMP", FileMode.Open, FileAccess.Read)
            End If
            ' A file shorter than 734 bytes fills only part of TmpByte, and the remaining bytes
            ' keep their zero value.
            nRead = 734
            Try
                fs.Read(TmpByte, 0, nRead)
            Catch
                fs.Close()
                MsgBox(langRM.GetString("EN1329"), vbExclamation, langRM.GetString("EN1263"))
                GoTo Get7100Data_Error_1
            End Try
            fs.Close()

            ' FromNSB and TmpByte now refer to the same array, so the later reads through TmpByte
            ' (GPS, combo range) see the same bytes.
            FromNSB = TmpByte
        End If

        Try

            If NSType = "NS7" Or (NSType = "NS8" And Got8100USB = False) Then
                ' In the temporary-file layout StartHere is where this four-byte marker is found,
                ' starting the search at 0.
                Data = {&HAA, &HBB, &HBB, &HAA}
                StartHere = Find_Starting_Point(Data, 4, 0)
            End If

            If NSType = "NS8" And Got8100USB = True Then
                Data = {&HA5, &H5A}
                ' For a file read directly, the two-byte marker lies 16 bytes into the record.
                ' Subtracting 16 keeps every later offset the same, so a marker at 92 gives
                ' StartHere 76.
                StartHere = Find_Starting_Point(Data, 2, 0) - 16
            End If

            If StartHere = 0 Or (StartHere = 76 And Got8100USB = True) Then Status = 100 Else Status = 0

            ' The combo button and its range are cleared here and set again only by the NS8 "0C"
            ' mode handling further down.
            Form1.btnCombo.Visible = False
            ComboStart = 0
            ComboEnd = 0

            ' GraphBits sets the half-scale count 2^GraphBits/2 used in every scaling below, so 12
            ' bits gives 2048 counts.
            If NSType = "NS7" Then
                GraphBits = 12
            End If
            If NSType = "NS8" Then
                GraphBits = Convert.ToUInt16(FromNSB(StartHere + 122))
            End If

            Dim Z1 As String
            Z1 = ""
            ' The graph name at +40 ends at a 0 or 255 byte, and unlike the fields further down it
            ' has no length cap.
            Z = StartHere + 40
            Do Until FromNSB(Z) = 255 Or FromNSB(Z) = 0
                Z1 = Z1 & ChrW(FromNSB(Z))
                Z = Z + 1
            Loop
            EGraph = Z1

            ' Two bytes, high byte first, so 0x01 and 0x2C give event 300.
            EventNumber = Format(Convert.ToUInt16(FromNSB(StartHere + 688)) * CInt((256 ^ 1)) + Convert.ToUInt16(FromNSB(StartHere + 689)), "###0")

            Z = StartHere + 80
            FirmEvent = ""
            ' Firmware text at +80, which the GPS block compares against 2.3. It also stops at the
            ' file length.
            Do Until FromNSB(Z) = 255 Or FromNSB(Z) = 0 Or Z >= FileLen(FileToUse)
                FirmEvent = FirmEvent & ChrW(FromNSB(Z))
                Z = Z + 1
            Loop

            ' event date and time
            Dim ttyear, ttmonth, ttday, tthr, ttmin, ttsec As String
            ' The year is one byte prefixed with "20", so 9 becomes "2009". An impossible date
            ' falls to the catch, which uses 1 Jan 2000 at midnight.
            ttyear = "20" & Convert.ToUInt16(FromNSB(StartHere + 440)).ToString.PadLeft(2, "0")
            ttmonth = Convert.ToUInt16(FromNSB(StartHere + 441))
            ttday = Convert.ToUInt16(FromNSB(StartHere + 442))
            tthr = Convert.ToUInt16(FromNSB(StartHere + 445))
            ttmin = Convert.ToUInt16(FromNSB(StartHere + 446))
            ttsec = Convert.ToUInt16(FromNSB(StartHere + 447))

            Try
                EDate = DateTime.ParseExact(ttyear & ttmonth.ToString.PadLeft(2, "0") & ttday.ToString.PadLeft(2, "0") & " " & tthr.ToString.PadLeft(2, "0") & ":" & ttmin.ToString.PadLeft(2, "0") & ":" & ttsec.ToString.PadLeft(2, "0"), "yyyyMMdd HH:mm:ss", Nothing)
            Catch
                EDate = DateTime.ParseExact("20000101" & " " & "00:00:00", "yyyyMMdd HH:mm:ss", Nothing)
            End Try
            ' event date and time

            ' last calibration
            Dim day, month, year As String
            ' A year byte of 100 or more makes a five-character year such as "20255". That fails
            ' the 2100 test and falls back to 1 Jan 2000.
            year = "20" & Convert.ToUInt16(FromNSB(StartHere + 420)).ToString.PadLeft(2, "0")
            month = Convert.ToUInt16(FromNSB(StartHere + 421))
            day = Convert.ToUInt16(FromNSB(StartHere + 422))
            tthr = Convert.ToUInt16(FromNSB(StartHere + 425))
            ttmin = Convert.ToUInt16(FromNSB(StartHere + 426))
            ttsec = Convert.ToUInt16(FromNSB(StartHere + 427))

            Try
                If Convert.ToInt16(year) < 2100 Then
                    ELC = CDate(DateTime.ParseExact(year & month.ToString.PadLeft(2, "0") & day.ToString.PadLeft(2, "0"), "yyyyMMdd", Nothing))
                Else
                    ELC = CDate("01/01/2000")
                End If
            Catch
                ELC = CDate("01/01/2000")
            End Try

            ' last calibration
            ESR = Convert.ToUInt16(FromNSB(StartHere + 116)) * CInt((256 ^ 1)) + Convert.ToUInt16(FromNSB(StartHere + 117))
            ' ESST = &HC800 (51200) selects display without "/s" and unit "mg". Any other value
            ' shows "/s" with "in" or "mm" according to DisplayU.
            ESST = Convert.ToUInt16(FromNSB(StartHere + 118)) * CInt((256 ^ 1)) + Convert.ToUInt16(FromNSB(StartHere + 119))

            ' Select IN or MM
            If ESST = &HC800 Then
                DisplayG = ""
            Else
                DisplayG = "/s"
            End If
            DisplayT = IIf(DisplayG = "", "mg", IIf(DisplayU = True, "in", "mm"))
            ' Select IN or MM

            Dim NSAST As Integer
            ' NSAST is read for both types but only changes EAST on NS8, and it is checked again
            ' for the NS7 air trigger.
            NSAST = Convert.ToUInt16(FromNSB(StartHere + 120)) * CInt((256 ^ 1)) + Convert.ToUInt16(FromNSB(StartHere + 121))

            If NSType = "NS7" Then
                EAST = 5.12
            End If
            If NSType = "NS8" Then
                ' The value 255 is taken as 5 with EAST 5.12. Otherwise the low four bits multiply
                ' 5.12, so 0x23 gives 3 × 5.12 = 15.36.
                If NSAST = 255 Then
                    NSAST = 5
                    EAST = 5.12
                Else
                    EAST = NSAST And 15
                    EAST = EAST * 5.12
                End If
            End If

            ' Only two outcomes are possible: a raw byte of 0 gives SAMP 4 and any other value
            ' gives SAMP 2.
            SAMP = CInt(Convert.ToUInt16(FromNSB(StartHere + 131)))       'sample rate 2, 4, 8, 16
            If SAMP = 0 Then SAMP = 4 Else SAMP = 2

            If Not SumOnly Then
                EAWayt = Format(Convert.ToUInt16(FromNSB(StartHere + 123)), "###0")
                ' A four-byte value at +108..+111 in hundredths, then multiplied by DDConv and
                ' rounded to a whole number.
                EDistBL = ((Convert.ToUInt16(FromNSB(StartHere + 108)) * CInt(2 ^ 24)) + _
                            (Convert.ToUInt16(FromNSB(StartHere + 109)) * CInt((2 ^ 16))) + _
                            (Convert.ToUInt16(FromNSB(StartHere + 110)) * CInt((2 ^ 8))) + _
                            (Convert.ToUInt16(FromNSB(StartHere + 111)))) * 0.01
                EDistBL = Format(EDistBL * DDConv, "####0")
                ' Same four-byte hundredths form at +112..+115. It is rounded to a whole number
                ' before DWConv is applied, and that result is shown to one decimal.
                EMC = Format(((Convert.ToUInt16(FromNSB(StartHere + 112)) * CInt((2 ^ 24))) + _
                        (Convert.ToUInt16(FromNSB(StartHere + 113)) * CInt((2 ^ 16))) + _
                        (Convert.ToUInt16(FromNSB(StartHere + 114)) * CInt((2 ^ 8))) + _
                        Convert.ToUInt16(FromNSB(StartHere + 115))) * 0.01, "####0")
                EMC = Format(EMC * DWConv, "###0.0")

                ECompany = ""
                ' Text fields end at a 0 or 255 byte, at the file length, or at a cap: 32
                ' characters for company (+182), operator (+214) and location (+246), and 102 for
                ' notes (+278).
                Z = StartHere + 182
                Do Until FromNSB(Z) = 255 Or FromNSB(Z) = 0 Or Z >= FileLen(FileToUse) Or Z - (StartHere + 182) >= 32
                    ECompany = ECompany & ChrW(FromNSB(Z))
                    Z = Z + 1
                Loop

                ELocation = ""
                Z = StartHere + 246
                Do Until FromNSB(Z) = 255 Or FromNSB(Z) = 0 Or Z >= FileLen(FileToUse) Or Z - (StartHere + 246) >= 32
                    ELocation = ELocation & ChrW(FromNSB(Z))
                    Z = Z + 1
                Loop

                EOperator = ""
                Z = StartHere + 214
                Do Until FromNSB(Z) = 255 Or FromNSB(Z) = 0 Or Z >= FileLen(FileToUse) Or Z - (StartHere + 214) >= 32
                    EOperator = EOperator & ChrW(FromNSB(Z))
                    Z = Z + 1
                Loop

                ENotes = ""
                Z = StartHere + 278
                Do Until FromNSB(Z) = 255 Or FromNSB(Z) = 0 Or Z >= FileLen(FileToUse) Or Z - (StartHere + 278) >= 102
                    ENotes = ENotes & ChrW(FromNSB(Z))
                    Z = Z + 1
                Loop
            End If

            ' for psi, must be divided by 6895
            EAmb = Convert.ToUInt16(FromNSB(StartHere + 484)) * CInt((256 ^ 1)) + Convert.ToUInt16(FromNSB(StartHere + 485))
            ' enter calcs in the real world here before storing in variable
            EAmb = EAmb * (EAST / ((2 ^ GraphBits) / 2)) 'back in psi now
            EAPPV = EAmb * 0.014507772020725387 * DSConv 'now apply psi to mm or in conversion

            ' When the air reading is zero, only the level calculation is skipped and EdB is 0.
            ' The geophone peaks, NSMode, PKVS, SH and ASH are still assigned below.
            If EAPPV = 0 Then
                EdB = 0
            Else
                ' Level = 20·log10(EAmb / 0.0000002), so EAmb 0.0002 gives 20·log10(1000) = 60.0.
                EdB = Format(Log10(EAmb / 0.0000002F) * 20, "###.0")
            End If

            ' Each peak is counts / half-scale × (ESST / SAMP) / 100, times DUConv only when "/s"
            ' is shown. With ESST 51200, SAMP 2 and 12 bits, 1024 counts give 0.5 × 256 = 128. The
            ' offsets are L +496, V +508 and T +520.
            ELPPV = Format((Convert.ToUInt16((FromNSB(StartHere + 496) * CInt((256 ^ 1))) + Convert.ToUInt16(FromNSB(StartHere + 497))) / ((2 ^ GraphBits) / 2)) * ((ESST / SAMP) / 100) * IIf(DisplayG = "", 1, DUConv), "0.0###")
            ETPPV = Format((Convert.ToUInt16((FromNSB(StartHere + 520) * CInt((256 ^ 1))) + Convert.ToUInt16(FromNSB(StartHere + 521))) / ((2 ^ GraphBits) / 2)) * ((ESST / SAMP) / 100) * IIf(DisplayG = "", 1, DUConv), "0.0###")
            EVPPV = Format((Convert.ToUInt16((FromNSB(StartHere + 508) * CInt((256 ^ 1))) + Convert.ToUInt16(FromNSB(StartHere + 509))) / ((2 ^ GraphBits) / 2)) * ((ESST / SAMP) / 100) * IIf(DisplayG = "", 1, DUConv), "0.0###")

            ' EAmb and EAPPV are rounded for display only after every calculation that needs full
            ' precision is done.
            EAmb = Format(EAmb, "0.####")
            EAPPV = Format(EAPPV, "0.######")

            ' triaxial GPS information (if present)
            'changes 5/2019
            If Not SumOnly Then
                If NSType = "NS8" Then

                    Dim GPSSpot As Single
                    ' Val reads the leading number of FirmEvent, so "2.3" passes, "2.2" does not,
                    ' and non-numeric text gives 0.
                    GPSSpot = 2.3

                    EGPS.GPSLink = ""
                    'Assuming an 8100, the firmware must be 2.3 in order to have the GPS INFO, else all 255
                    If Val(FirmEvent) >= GPSSpot Then
                        EGPS.LatDeg = TmpByte(StartHere + 630)
                        EGPS.LatMin = TmpByte(StartHere + 631)
                        ' The two bytes hold a fraction of a minute in ten-thousandths, so 5000
                        ' gives 0.5 × 60 = 30 seconds.
                        EGPS.LatSec = ((TmpByte(StartHere + 632) * CInt((256 ^ 1)) + TmpByte(StartHere + 633)) / 10000) * 60

                        Dim Latitude As Single
                        ' Decimal degrees = degrees + minutes/60 + seconds/3600. Hemisphere is
                        ' kept separately in EGPS.NS and EGPS.EW.
                        Latitude = Format(EGPS.LatDeg + (EGPS.LatMin / 60) + (EGPS.LatSec / 3600), "#0.0######")

                        EGPS.LongDeg = TmpByte(StartHere + 634)
                        EGPS.LongMin = TmpByte(StartHere + 635)
                        EGPS.LongSec = ((TmpByte(StartHere + 636) * CInt((256 ^ 1)) + TmpByte(StartHere + 637)) / 10000) * 60

                        Dim Longitude As Single
                        Longitude = Format(EGPS.LongDeg + (EGPS.LongMin / 60) + (EGPS.LongSec / 3600), "#0.0######")

                        EGPS.NS = TmpByte(StartHere + 638)
                        EGPS.EW = TmpByte(StartHere + 639)
                        EGPS.UTCHour = TmpByte(StartHere + 640)
                        EGPS.UTCMin = TmpByte(StartHere + 641)
                        EGPS.UTCSec = TmpByte(StartHere + 642)
                        EGPS.ValidLoc = TmpByte(StartHere + 643)
                        EGPS.LocMon = TmpByte(StartHere + 644)
                        EGPS.Fix = TmpByte(StartHere + 645)
                        EGPS.Altitude = TmpByte(StartHere + 646) * CInt((256 ^ 1)) + TmpByte(StartHere + 647)
                        EGPS.UTCYear = TmpByte(StartHere + 648) * CInt((256 ^ 1)) + TmpByte(StartHere + 649)
                        EGPS.UTCMonth = TmpByte(StartHere + 650)
                        EGPS.UTCDay = TmpByte(StartHere + 651)

                        Try
                            Dim LSeconds As Double
                            Dim LFractional As String

                            ' Trigger time is a four-byte count of seconds from 1970 at
                            ' +472..+475. The four-byte fraction at +476 is used only when the
                            ' flag byte at +451 equals 1.
                            LSeconds = Convert.ToUInt16(TmpByte(StartHere + 472)) * CInt((2 ^ 24)) + _
                                                Convert.ToUInt16(TmpByte(StartHere + 473)) * CInt((2 ^ 16)) + _
                                                Convert.ToUInt16(TmpByte(StartHere + 474)) * CInt((2 ^ 8)) + _
                                                Convert.ToUInt16(TmpByte(StartHere + 475))

                            If Convert.ToUInt16(TmpByte(StartHere + 451)) = 1 Then
                                LFractional = Convert.ToUInt16(TmpByte(StartHere + 476)) * CInt((2 ^ 24)) + _
                                                Convert.ToUInt16(TmpByte(StartHere + 477)) * CInt((2 ^ 16)) + _
                                                Convert.ToUInt16(TmpByte(StartHere + 478)) * CInt((2 ^ 8)) + _
                                                Convert.ToUInt16(TmpByte(StartHere + 479))
                            Else
                                LFractional = "000000"
                            End If

                            Dim offset As Byte
                            offset = TmpByte(StartHere + 419)
                            ' The offset byte is read as signed, so 250 means −6 hours. It is
                            ' added to the epoch time below.
                            EGPS.UTCOffset = IIf(offset < 128, offset, offset - 256)

                            Dim EpochTime As New DateTime(1970, 1, 1, 0, 0, 0)
                            EpochTime = EpochTime.AddSeconds(LSeconds)
                            EpochTime = EpochTime.AddHours(EGPS.UTCOffset)
                            EGPS.EpochTrigger = EpochTime
                            EGPS.Fractional = LFractional.PadLeft(6, "0")
                        Catch
                            EGPS.EpochTrigger = New DateTime(1970, 1, 1, 0, 0, 0)
                            EGPS.UTCOffset = 0
                            EGPS.Fractional = 0
                        End Try

                        ' A zero in either degree field is treated as no position, so no link is
                        ' built.
                        If EGPS.LatDeg = 0 Or EGPS.LongDeg = 0 Then
                            EGPS.GPSLink = ""
                            EGPS.GPSPrint = ""
                        Else
                            Dim NegativeLat As Single
                            Dim NegativeLon As Single
                            Dim LatStr As String
                            Dim LonStr As String
                            ' 0x4E and 0x57 are the ASCII letters N and W. Any other byte is taken
                            ' as S or E.
                            If EGPS.NS = &H4E Then  'N
                                NegativeLat = 1.0
                                LatStr = "N"
                            Else
                                NegativeLat = -1.0
                                LatStr = "S"
                            End If

                            If EGPS.EW = &H57 Then  'W
                                NegativeLon = -1.0
                                LonStr = "W"
                            Else
                                NegativeLon = 1.0
                                LonStr = "E"
                            End If

                            ' The search text uses the hemisphere letters with unsigned decimal
                            ' degrees, for example "N40.5 W80.25".
                            EGPS.GPSLink = "https://www.google.com/search?q=" & LatStr & Latitude & " " & LonStr & Longitude
                        End If
                    Else
                        ' Firmware below 2.3 has no GPS block, so every GPS field is zeroed so
                        ' that values from an earlier event do not remain.
                        EGPS.GPSLink = ""
                        EGPS.GPSPrint = ""
                        EGPS.LatDeg = 0
                        EGPS.LatMin = 0
                        EGPS.LatSec = 0
                        EGPS.LongDeg = 0
                        EGPS.LongMin = 0
                        EGPS.LongSec = 0
                        EGPS.NS = 0
                        EGPS.EW = 0
                        EGPS.UTCHour = 0
                        EGPS.UTCMin = 0
                        EGPS.UTCSec = 0
                        EGPS.ValidLoc = 0
                        EGPS.LocMon = 0
                        EGPS.Fix = 0
                        EGPS.Altitude = 0
                        EGPS.UTCYear = 0
                        EGPS.UTCMonth = 0
                        EGPS.UTCDay = 0
                    End If
                End If
            End If
            ' end of GPS information, changes need to be done in the multi position in
            ' getpda and getevent in file map

            NSMode = Hex(FromNSB(StartHere + 690)).PadLeft(2, "0")

            ' For NS8 mode "0C" the sub-mode at +691 picks the combo range: "0B" reads +464..+467
            ' and "0A" reads +468..+471, and only when the count at +438 is above zero. The swap
            ' then puts the sub-mode into NSMode, so "0C" with "0A" continues as wave mode "0A"
            ' with NSSubMode "0C".
            If NSType = "NS8" Then
                If NSMode = "0C" Then
                    NSSubMode = Hex(FromNSB(StartHere + 691)).PadLeft(2, "0")
                    If NSSubMode = "0B" Then
                        ComboWaveEvents = TmpByte(StartHere + 438) * CInt((256 ^ 1)) + TmpByte(StartHere + 439)
                        If ComboWaveEvents > 0 Then
                            Form1.btnCombo.Visible = True
                            ComboStart = TmpByte(StartHere + 464) * CInt((256 ^ 1)) + TmpByte(StartHere + 465)
                            ComboEnd = TmpByte(StartHere + 466) * CInt((256 ^ 1)) + TmpByte(StartHere + 467)
                        End If
                    End If
                    If NSSubMode = "0A" Then
                        ComboWaveEvents = TmpByte(StartHere + 438) * CInt((256 ^ 1)) + TmpByte(StartHere + 439)
                        If ComboWaveEvents > 0 Then
                            Form1.btnCombo.Visible = True
                            ComboStart = TmpByte(StartHere + 468) * CInt((256 ^ 1)) + TmpByte(StartHere + 469)
                            ComboEnd = TmpByte(StartHere + 470) * CInt((256 ^ 1)) + TmpByte(StartHere + 471)
                        End If
                    End If
                    Dim SwapS As String
                    SwapS = NSMode
                    NSMode = NSSubMode
                    NSSubMode = SwapS
                Else
                    NSSubMode = "00"
                End If
            Else
                NSSubMode = "00"
            End If

            ' In mode "0D" the vector sum is the root-sum-square of the three peaks, so 3, 4 and 0
            ' give 5.00. Otherwise it is the square root of the value stored at +544..+547, scaled
            ' like the peaks.
            If NSMode = "0D" Then
                PKVS = Format(Sqrt((ELPPV ^ 2) + (ETPPV ^ 2) + (EVPPV ^ 2)), "0.0#")
            Else
                PKVS = Format(((Sqrt(CvtToDec2(StartHere + 544, StartHere + 547)) / ((2 ^ GraphBits) / 2)) * ((ESST / SAMP) / 100) * IIf(DisplayG = "", 1, DUConv)), "0.0#")
            End If

            ' calculate probable highest vector sum
            If ELPPV >= ETPPV And ELPPV >= EVPPV Then
                EPPV = ELPPV
            End If
            If ETPPV >= ELPPV And ETPPV >= EVPPV Then
                EPPV = ETPPV
            End If
            If EVPPV >= ELPPV And EVPPV >= ETPPV Then
                EPPV = EVPPV
            End If

            Dim LoHi As Integer
            ' In mode "0D" the peak is halved before choosing the graph scale.
            If NSMode = "0D" Then
                LoHi = 2
            Else
                LoHi = 1
            End If

            Dim PixGraphs As Single
            Dim PoundsPerGraphMark As Single
            Dim WholePeakSmall As Single
            Dim RawGraphs As Single
            Dim RawWayt As Single

            PixGraphs = (10.24 * DUConv)
            ' Scale search: start at one graph mark and keep doubling until it reaches EPPV /
            ' LoHi. With (ESST/SAMP)/100 = 256 and DUConv 1, one mark is 0.08 / (10.24 / 256) = 2.
            ' A peak of 5 goes 2, 4, 8, so RawGraphs = 8 × 2048 / 256 = 64 and SH = 2048 / 64 =
            ' 32.
            PoundsPerGraphMark = (0.08 / (10.24 / ((ESST / SAMP) / 100))) * DUConv 'change up change dn guys

            WholePeakSmall = PoundsPerGraphMark
            Do While (EPPV / LoHi) > WholePeakSmall
                WholePeakSmall = WholePeakSmall * 2
            Loop
            RawGraphs = WholePeakSmall * ((2 ^ GraphBits) / 2) / ((ESST / SAMP) / 100) / DUConv
            RawWayt = ((2 ^ GraphBits) / 2)
            SH = RawWayt / RawGraphs

            Dim Bottom As Integer
            Dim Top As Integer
            Dim TDBInc As Single
            Dim ASHWayt As Single
            Dim ASHGraphs As Single
            Dim DBMark As Single
            Dim TWayt As Single
            Dim TGraphs As Single
            Dim SHTop As Single

            ' Air scale: levels step from 110 to 161 in six steps of 8.5, and DBMark climbs to the
            ' first step at or above EdB. EdB 120 stops at 127, giving about 0.4477 in pressure,
            ' 179 counts with EAST 5.12 and 12 bits, and ASH ≈ 2048 / 179 ≈ 11.4.
            Bottom = 110
            Top = 161
            TDBInc = (Top - Bottom) / 6
            DBMark = Bottom
            ASH = 1
            Do While EdB > DBMark
                DBMark = DBMark + TDBInc
            Loop
            ASHWayt = Format(10 ^ (Val(DBMark) / 20) * 0.0000002, "#.0###")
            ASHGraphs = ASHWayt / (EAST / ((2 ^ GraphBits) / 2))
            TWayt = EAmb / (EAST / ((2 ^ GraphBits) / 2))
            SHTop = ((2 ^ GraphBits) / 2)
            ASH = SHTop / ASHGraphs

            ' display the other frequencies at closure if they exist
            EAHz = Format((Convert.ToUInt16(FromNSB(StartHere + 486)) * 256 + Convert.ToUInt16(FromNSB(StartHere + 487))) / 10, "0.0#")
            ' In the wave path each frequency is a two-byte value in tenths, so 125 gives 12.5.
            ' The bar path later replaces these values.
            ELHz = Format((Convert.ToUInt16(FromNSB(StartHere + 498)) * 256 + Convert.ToUInt16(FromNSB(StartHere + 499))) / 10, "0.0#")
            ETHz = Format((Convert.ToUInt16(FromNSB(StartHere + 522)) * 256 + Convert.ToUInt16(FromNSB(StartHere + 523))) / 10, "0.0#")
            EVHz = Format((Convert.ToUInt16(FromNSB(StartHere + 510)) * 256 + Convert.ToUInt16(FromNSB(StartHere + 511))) / 10, "0.0#")

            ' A three-byte value at +433..+435 in hundredths.
            EBL = ((Convert.ToUInt16(FromNSB(StartHere + 433)) * 65536) + _
                    (Convert.ToUInt16(FromNSB(StartHere + 434)) * CInt((256 ^ 1))) + _
                    Convert.ToUInt16(FromNSB(StartHere + 435))) / 100

            ' Bar mode "0B" skips the record-length and trigger decoding and jumps straight to the
            ' bar fields.
            If NSMode = "0B" Then GoTo Get7100Data_Error_16

            NumPBSamp = Convert.ToUInt16(FromNSB(StartHere + 174)) * CInt((256 ^ 1)) + Convert.ToUInt16(FromNSB(StartHere + 175))
            ' EDD is whole seconds from +169..+171 plus the pre-trigger samples turned into
            ' seconds. NumSAMP removes those samples again, so 3 s, ESR 1024 and 256 pre-trigger
            ' samples give EDD 3.25 and NumSAMP 3072.
            EDD = ((Convert.ToUInt16(FromNSB(StartHere + 169)) * CInt((2 ^ 16))) + _
                    (Convert.ToUInt16(FromNSB(StartHere + 170)) * CInt((256 ^ 1))) + _
                    (Convert.ToUInt16(FromNSB(StartHere + 171)))) + (NumPBSamp / ESR)

            NumSAMP = EDD * ESR - NumPBSamp
            NumCDSamp = Convert.ToUInt16(FromNSB(StartHere + 176)) * CInt((256 ^ 1)) + Convert.ToUInt16(FromNSB(StartHere + 177))

            ' sound trigger level
            If CvtToDec2(StartHere + 160, StartHere + 163) < 61707 Then
                EST = CDec(EST)
                EST = CvtToDec2(StartHere + 160, StartHere + 163)
            Else
                EST = CStr(EST)
                EST = CStr(CvtToDec2(StartHere + 160, StartHere + 163))
            End If
            EAT = CvtToDec2(StartHere + 164, StartHere + 167)
            If NSType = "NS7" Then
                ' For NS7 these three raw values mean the trigger is off, and any other value is
                ' scaled like a peak.
                If EST = 61439 Or EST = 8191 Or EST = 0 Then
                    EST = 0
                Else
                    EST = Format((EST / ((2 ^ GraphBits) / 2)) * ((ESST / SAMP) / 100) * IIf(DisplayG = "", 1, DUConv), "0.0###")  '10.24 counts per graph mark around .1 IPS
                End If
                ' The air trigger shows "N" when off. With NSAST 0 or 1 the raw value is left
                ' unchanged, otherwise it is divided by 10000 and turned into a level.
                If EAT = 61439 Or EAT = 8191 Or EAT = 0 Then
                    EAT = "N"
                Else
                    If NSAST = 0 Then
                        'unknown at this time and firmware revision, not tested with NS7100
                    ElseIf NSAST = 1 Then
                        'unknown at this time and firmware revision, not tested with NS7100
                    Else
                        EAT = EAT / 10000
                        EAT = Format(Log10(EAT / 0.0000002) * 20, "###.0")
                    End If
                End If
            End If
            ' For NS8 the sound trigger shows "N" when the raw value is 61439 or 0, or when the
            ' detector byte at +437 is 1.
            If NSType = "NS8" Then
                Dim SndLevelDetector As Integer
                SndLevelDetector = Convert.ToInt32(FromNSB(StartHere + 437))
                If EST = 61439 Or EST = 0 Or SndLevelDetector = 1 Then
                    EST = "N"
                Else
                    ' Named codes from 61697 upward become labels. Values below are scaled like a
                    ' peak.
                    If EST >= "61697" Then
                        If EST = "61697" Then EST = "Drywall"
                        If EST = "61698" Then EST = "Plaster"
                        If EST = "61699" Then EST = "OSM"
                        If EST = "61706" Then EST = "Step Thres."
                        If EST = "61707" Then EST = "Step Limit"
                    Else
                        EST = Format((EST / ((2 ^ GraphBits) / 2)) * ((ESST / SAMP) / 100) * IIf(DisplayG = "", 1, DUConv), "0.0###")  '10.24 counts per graph mark around .1 IPS
                    End If

                End If

                ' For NS8 the air trigger is turned from counts to pressure with EAST, then into a
                ' level by the same formula as EdB.
                If EAT = 61439 Or EAT = 8191 Or EAT = 0 Then
                    EAT = "N"
                Else
                    EAT = EAT * (EAST / ((2 ^ GraphBits) / 2))
                    EAT = Format(Log10(EAT / 0.0000002) * 20, "###.0")
                End If
            End If

            ' Modes "0D" and all other non-bar modes skip the bar block. Both labels lead to the
            ' final sample-data load.
            If NSMode = "0D" Then GoTo Get7100Data_Error_17
            GoTo Get7100Data_Error_18

Get7100Data_Error_16:

            ' Bar end date at +452..+459. There is no local catch here, so an impossible date goes
            ' to the outer handler and the call returns False.
            ttyear = "20" & Convert.ToUInt16(FromNSB(StartHere + 452)).ToString.PadLeft(2, "0")
            ttmonth = Convert.ToUInt16(FromNSB(StartHere + 453))
            ttday = Convert.ToUInt16(FromNSB(StartHere + 454))
            tthr = Convert.ToUInt16(FromNSB(StartHere + 457))
            ttmin = Convert.ToUInt16(FromNSB(StartHere + 458))
            ttsec = Convert.ToUInt16(FromNSB(StartHere + 459))
            ENDate = DateTime.ParseExact(ttyear & ttmonth.ToString.PadLeft(2, "0") & ttday.ToString.PadLeft(2, "0") & " " & tthr.ToString.PadLeft(2, "0") & ":" & ttmin.ToString.PadLeft(2, "0") & ":" & ttsec.ToString.PadLeft(2, "0"), "yyyyMMdd HH:mm:ss", Nothing)
            EBarDL = CvtToDec2(StartHere + 24, StartHere + 27) * 2

            If NSType = "NS8" Then
                ' On NS8 a zero bar interval rejects the event with a message and returns False,
                ' so it is left out of the event listing.
                EBarIC = CvtToDec2(StartHere + 624, StartHere + 627)     'accts for rounding errors on internal values
                If EBarIC = 0 Then
                    MsgBox("Event # " & EventNumber & " @ " & EDate & vbCrLf & vbCrLf & "(" & FileToUse & ")" & vbCrLf & vbCrLf & " is invalid due to ZERO VALUE FOR BAR INTERVAL" & vbCrLf & vbCrLf & "THIS EVENT WILL NOT APPEAR IN THE EVENT LISTING!", vbOKOnly, langRM.GetString("EN1270"))
                    GoTo Get7100Data_Error_1 'FF - will NOT exist in event list

                End If

            End If

            EBarSC = Convert.ToUInt16(FromNSB(StartHere + 628)) * CInt((256 ^ 1)) + Convert.ToUInt16(FromNSB(StartHere + 629))
            EBarBI = Convert.ToUInt16(FromNSB(StartHere + 178)) * CInt((256 ^ 1)) + Convert.ToUInt16(FromNSB(StartHere + 179)) 'bar intervals , logging rate
            EBarSI = ((Convert.ToUInt16(FromNSB(StartHere + 180)) * CInt((256 ^ 1)) + Convert.ToUInt16(FromNSB(StartHere + 181))) / 60)      'bar sample intervals in seconds both added 11/92010

            EBarDataLength = Convert.ToUInt16(FromNSB(StartHere + 418)) ' bytes per reading, added 01/27/2010

            ' display the other frequencies at closure if they exist
            EAHz = Format(ESR / ((Convert.ToUInt16(FromNSB(StartHere + 486)) * 256 + Convert.ToUInt16(FromNSB(StartHere + 487))) * 2 - 1), "0.0#")
            ELHz = Format(ESR / ((Convert.ToUInt16(FromNSB(StartHere + 498)) * 256 + Convert.ToUInt16(FromNSB(StartHere + 499))) * 2 - 1), "0.0#")
            ETHz = Format(ESR / ((Convert.ToUInt16(FromNSB(StartHere + 522)) * 256 + Convert.ToUInt16(FromNSB(StartHere + 523))) * 2 - 1), "0.0#")
            EVHz = Format(ESR / ((Convert.ToUInt16(FromNSB(StartHere + 510)) * 256 + Convert.ToUInt16(FromNSB(StartHere + 511))) * 2 - 1), "0.0#")

            ' Peak times are built from hour, minute and second bytes. A value CDate cannot parse
            ' raises an error that the outer handler catches.
            EAPKTime = CDate(Format(Convert.ToUInt16(FromNSB(StartHere + 553)), "00") & ":" & Format(Convert.ToUInt16(FromNSB(StartHere + 554)), "00") & ":" & Format(Convert.ToUInt16(FromNSB(StartHere + 555)), "00"))
            ELPKTime = CDate(Format(Convert.ToUInt16(FromNSB(StartHere + 565)), "00") & ":" & Format(Convert.ToUInt16(FromNSB(StartHere + 566)), "00") & ":" & Format(Convert.ToUInt16(FromNSB(StartHere + 567)), "00"))
            ETPKTime = CDate(Format(Convert.ToUInt16(FromNSB(StartHere + 589)), "00") & ":" & Format(Convert.ToUInt16(FromNSB(StartHere + 590)), "00") & ":" & Format(Convert.ToUInt16(FromNSB(StartHere + 591)), "00"))
            EVPKTime = CDate(Format(Convert.ToUInt16(FromNSB(StartHere + 577)), "00") & ":" & Format(Convert.ToUInt16(FromNSB(StartHere + 578)), "00") & ":" & Format(Convert.ToUInt16(FromNSB(StartHere + 579)), "00"))

Get7100Data_Error_17:
Get7100Data_Error_18:

            ' Every path that reaches here, including SumOnly calls, starts with OK2GO True.
            OK2GO = True
            If Not SumOnly Then
                If NSType = "NS7" Then
                    ' Sample data begins 696 bytes after StartHere.
                    If NSMode = "0A" Or NSMode = "0D" Then Set_7100_Wave_Data(StartHere + 696)
                    If NSMode = "0B" Then Set_7100_Bar_Data(StartHere + 696)
                End If

                If NSType = "NS8" Then
                    ' Files read directly shift the sample start back 4 bytes, so StartHere 76
                    ' gives data at 72 + 696 = 768. Only the NS8 bar loader's result changes
                    ' OK2GO.
                    If NSType = "NS8" And Got8100USB = True Then StartHere = StartHere - 4
                    If NSMode = "0A" Or NSMode = "0D" Then Set_7100_Wave_Data(StartHere + 696)
                    If NSMode = "0B" Then OK2GO = Set_7100_Bar_Data(StartHere + 696)

                End If

            End If

        Catch ex As Exception
            ' Any exception while decoding, such as an index past the end of FromNSB or an invalid
            ' date, shows the file name and message and makes the result False.
            MsgBox(langRM.GetString("EN1313") & vbCrLf & vbCrLf & FileToUse & vbCrLf & vbCrLf & ex.Message, vbExclamation + vbOKOnly, langRM.GetString("EN1260"))
            OK2GO = False
        End Try

        ' The result is OK2GO, which is set above on every path that reaches here, including
        ' SumOnly calls and caught exceptions.
        Get7100Data = OK2GO
        Exit Function

' Target for early rejections. It returns False without changing OK2GO.
Get7100Data_Error_1:

        Get7100Data = False

    End Function

End Module
