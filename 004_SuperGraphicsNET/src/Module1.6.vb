' Writes a bar-event CSV report in a "Summary" or a "Detail" layout and returns the output path it
' used. GetBetterFolder decides that path and whether anything is written at all. When it is, the
' file gets a header block of event values held outside this function, then a two-row column
' heading, then one row per bar. Summary rows are parsed from a hex text built from the file named
' by FileToUse, which synenor_ReadSynenorCreateTmp may redirect to a temporary copy; Detail rows
' come from the WaveA, WaveL, WaveT, WaveV and WaveVS arrays and their frequency arrays, indexed
' by bar. All output goes through file number 1, which is closed at the shared Over exit, or in
' the Catch before an error is rethrown.
Partial Module Module1

    Private Function ExportBarEvents(ByVal CSVExportName As String, ByVal ReportType As String) As String

        ' bARS1 and spPrintline hold the velocity and displacement unit suffixes chosen from
        ' DisplayU; they are appended to header values and to column headings below.
        Dim bARS1, spPrintline As String
        Dim writeheader As Boolean = False
        Dim savefile As Boolean = False
        ' csvSumOutput and aWeighting keep the settings read for the Summary headings, so the row
        ' loop later writes the same column set. aWeighting is read only when csvSumOutput is not
        ' 1, and stays 0 otherwise.
        Dim csvSumOutput As Integer
        Dim aWeighting As Integer

        If DisplayU = True Then
            bARS1 = " (in/s)"
            spPrintline = " in"
        Else
            bARS1 = " (mm/s)"
            spPrintline = " mm"
        End If

        ' GetBetterFolder returns a two-item list: item 0 says whether to write the file and item
        ' 1 is the path to use. That path replaces the argument and is what the function returns.
        Dim infoarray As ArrayList = GetBetterFolder(CSVExportName)
        writeheader = infoarray(0)
        CSVExportName = infoarray(1)

        If writeheader = True Then
            ' OpenMode.Output creates or overwrites the file. WriteLine on a file number writes
            ' its arguments comma-separated, with strings in quotes, and ends the line, so each
            ' multi-argument call is one CSV row and each single-string call is a one-field row.
            FileOpen(1, CSVExportName, OpenMode.Output)
            Try
                WriteLine(1, ECompany)
                WriteLine(1, ELocation)
                WriteLine(1, EOperator)
                WriteLine(1, " ")
                WriteLine(1, langRM.GetString("EN1070") & ":  " & EGraph)
                WriteLine(1, langRM.GetString("EN1441") & " " & EventNumber)
                ' A Date that holds only midnight converts to text as the date alone, so
                ' EDate.Date gives the day and the ToString call adds the time; the date text
                ' follows the current culture.
                WriteLine(1, langRM.GetString("EN1106") & ": " & EDate.Date & " @ " & EDate.ToString("HH:mm:ss"))
                WriteLine(1, langRM.GetString("EN1222") & ": " & ENDate.Date & " @ " & ENDate.ToString("HH:mm:ss"))
                ' Only "Summary" and "Detail" add lines here; any other ReportType writes the
                ' common header block and no table.
                If ReportType = "Summary" Then WriteLine(1, langRM.GetString("EN1131") & ": " & EBarSC)
                If ReportType = "Detail" Then
                    WriteLine(1, langRM.GetString("EN1130") & ": " & EBarBI)
                    WriteLine(1, "Count: " & EBarIC)
                End If
                Dim UnitsVariable As Object
                ' The converted value is indexed as items 1 and 2. When item 1 reads as zero, the
                ' level is written with an "N " prefix and no unit instead of a number.
                UnitsVariable = NEWdBpsi2MB(True, Convert.ToSingle(EdB))
                Dim UnitsLPrefix, UnitsLUnits As String
                If Val(UnitsVariable(1)) = 0 Then
                    UnitsLPrefix = "N "
                    UnitsLUnits = ""
                Else
                    UnitsLPrefix = UnitsVariable(1) & " "
                    UnitsLUnits = UnitsVariable(2)
                End If
                WriteLine(1, langRM.GetString("EN1086") & ": " & UnitsLPrefix & UnitsLUnits & " @ " & EAHz & " Hz")
                WriteLine(1, langRM.GetString("EN1192") & ": " & ELPPV & bARS1 & " @ " & ELHz & " Hz @ " & ELPKTime.ToString("HH:mm:ss"))
                WriteLine(1, langRM.GetString("EN1193") & ": " & ETPPV & bARS1 & " @ " & ETHz & " Hz @ " & ETPKTime.ToString("HH:mm:ss"))
                WriteLine(1, langRM.GetString("EN1194") & ": " & EVPPV & bARS1 & " @ " & EVHz & " Hz @ " & EVPKTime.ToString("HH:mm:ss"))
                ' "####.#0" forces two decimals but no leading zero: 1.5 gives "1.50" and 0.25
                ' gives ".25".
                WriteLine(1, langRM.GetString("EN1061") & ": " & Format(PKVS, "####.#0") & bARS1)
                WriteLine(1, langRM.GetString("EN1050") & ": " & ESR & "/sec")
                ' Record span in hours. DateDiff counts whole seconds, so 5400 seconds between
                ' EDate and ENDate gives 1.5, written as "01.50".
                WriteLine(1, langRM.GetString("EN1059") & ": " & Format(DateDiff("s", EDate, ENDate) / 3600, "00.00") & " hr")
                WriteLine(1, langRM.GetString("EN1221") & ": " & EBL)

                WriteLine(1, " ")
                WriteLine(1, " ")

                If ReportType = "Summary" Then
                    ' GetSetting reads the application's saved settings with 0 as the default.
                    ' ReportDA = 1 picks 18 columns with Disp. and Accel.; otherwise aWeighting =
                    ' 1 picks 17 columns with an Air (dBA) column; otherwise 16 columns. Each
                    ' heading pair must match the row written at the end of the Summary loop.
                    csvSumOutput = GetSetting("SuperGraphics", "Startup", "ReportDA", 0)
                    If csvSumOutput = 1 Then
                        WriteLine(1, langRM.GetString("EN1442"), langRM.GetString("EN1106"), langRM.GetString("EN1086"), langRM.GetString("EN1086"), langRM.GetString("EN1086"), langRM.GetString("EN1086"), "R", "R", "R", "T", "T", "T", "V", "V", "V", "Disp.", "Accel.", "Vector Sum")
                        WriteLine(1, langRM.GetString("EN1443"), langRM.GetString("EN1044"), "dBL", "mb", "Hz", langRM.GetString("EN1044"), bARS1, "Hz", langRM.GetString("EN1044"), bARS1, "Hz", langRM.GetString("EN1044"), bARS1, "Hz", langRM.GetString("EN1044"), spPrintline, "(g's)", bARS1)
                    Else
                        aWeighting = GetSetting("SuperGraphics", "Startup", "aWeighting", 0)
                        If aWeighting = 1 Then
                            WriteLine(1, langRM.GetString("EN1442"), langRM.GetString("EN1106"), langRM.GetString("EN1086"), langRM.GetString("EN1086"), langRM.GetString("EN1086"), langRM.GetString("EN1086"), "R", "R", "R", "T", "T", "T", "V", "V", "V", "Vector Sum", "Air")
                            WriteLine(1, langRM.GetString("EN1443"), langRM.GetString("EN1044"), "dBL", "mb", "Hz", langRM.GetString("EN1044"), bARS1, "Hz", langRM.GetString("EN1044"), bARS1, "Hz", langRM.GetString("EN1044"), bARS1, "Hz", langRM.GetString("EN1044"), bARS1, "(dBA)")
                        Else
                            WriteLine(1, langRM.GetString("EN1442"), langRM.GetString("EN1106"), langRM.GetString("EN1086"), langRM.GetString("EN1086"), langRM.GetString("EN1086"), langRM.GetString("EN1086"), "R", "R", "R", "T", "T", "T", "V", "V", "V", "Vector Sum")
                            WriteLine(1, langRM.GetString("EN1443"), langRM.GetString("EN1044"), "dBL", "mb", "Hz", langRM.GetString("EN1044"), bARS1, "Hz", langRM.GetString("EN1044"), bARS1, "Hz", langRM.GetString("EN1044"), bARS1, "Hz", langRM.GetString("EN1044"), bARS1)
                        End If
                    End If
                    WriteLine(1, " ")
                End If

                If ReportType = "Detail" Then
                    ' EBarDataLength 8, 12 or 20 gives 6, 8 or 12 columns. The same tests choose
                    ' the row layout in the Detail loop, so any other value writes neither
                    ' headings nor rows.
                    If EBarDataLength = 8 Then
                        WriteLine(1, "Bar", "Bar", langRM.GetString("EN1086"), langRM.GetString("EN1086"), langRM.GetString("EN1085"), langRM.GetString("EN1049"))
                        WriteLine(1, langRM.GetString("EN1443"), langRM.GetString("EN1044"), "dBL", "mb", langRM.GetString("EN1306") & bARS1, bARS1)
                        WriteLine(1, " ")
                    End If

                    If EBarDataLength = 12 Then
                        WriteLine(1, "Bar", "Bar", langRM.GetString("EN1086"), langRM.GetString("EN1086"), langRM.GetString("EN1192"), langRM.GetString("EN1193"), langRM.GetString("EN1194"), langRM.GetString("EN1049"))
                        WriteLine(1, langRM.GetString("EN1443"), langRM.GetString("EN1044"), "dBL", "mb", langRM.GetString("EN1306") & bARS1, langRM.GetString("EN1306") & bARS1, langRM.GetString("EN1306") & bARS1, bARS1)
                        WriteLine(1, " ")
                    End If

                    If EBarDataLength = 20 Then
                        WriteLine(1, "Bar", "Bar", langRM.GetString("EN1086"), langRM.GetString("EN1086"), langRM.GetString("EN1086"), langRM.GetString("EN1192"), langRM.GetString("EN1192"), langRM.GetString("EN1193"), langRM.GetString("EN1193"), langRM.GetString("EN1194"), langRM.GetString("EN1194"), langRM.GetString("EN1049"))
                        WriteLine(1, langRM.GetString("EN1443"), langRM.GetString("EN1044"), "dBL", "mb", "Hz", langRM.GetString("EN1306") & bARS1, "Hz", langRM.GetString("EN1306") & bARS1, "Hz", langRM.GetString("EN1306") & bARS1, "Hz", bARS1)
                        WriteLine(1, " ")
                    End If
                End If

                If ReportType = "Summary" Then
                    Dim SummaryFile As System.IO.FileStream
                    Dim synenorChk As Integer
                    ' A result of 0 means the temporary copy is read from then on. FileToUse is not
                    ' declared here, so the new path stays set after this call returns. Any result
                    ' but 0 or 1 leaves nothing to read, and the file keeps only its headings.
                    synenorChk = synenor_ReadSynenorCreateTmp(FileToUse, "C:\supergraphics2020\SUPERFILE.TMP")
                    ' Runs whatever synenorChk came back, before the result is tested.
                    synenor_ClearStructures()
                    If synenorChk = 0 Then FileToUse = "C:\SUPERGRAPHICS2020\SUPERFILE.TMP"
                    If synenorChk = 0 Or synenorChk = 1 Then SummaryFile = New System.IO.FileStream(FileToUse, IO.FileMode.Open, IO.FileAccess.Read) Else GoTo Over 'We open it again, to re-read the file.
                    Dim fileContent As String = ""
                    ' The open file's length: under Mono, FileLen takes no backslash path.
                    Dim fileLength As Integer = SummaryFile.Length
                    ' The array bound is fileLength, giving fileLength + 1 slots, so the loop's
                    ' last index is valid; Read never fills that extra slot, and it adds "00" at
                    ' the end of the text.
                    Dim b(fileLength) As Byte
                    SummaryFile.Read(b, 0, fileLength)
                    SummaryFile.Close()
                    Dim displayHex As String = "  "
                    ' Builds uppercase hex text, two characters per byte: Hex of 10 is "A", RSet
                    ' pads it to " A" and the space becomes "0", giving "0A". Byte k (counting
                    ' from 0) sits at characters 2k+1 and 2k+2, so every Mid offset below counts
                    ' in characters, two per byte.
                    For i As Integer = 0 To fileLength
                        displayHex = RSet(Hex(b(i)), 2)
                        fileContent = fileContent & Replace(displayHex, " ", "0")
                    Next
                    Dim Counter As Integer = 0
                    Dim RepNum As Single = 1
                    Dim RepTime As String
                    Dim RepDateTime As Date = EDate
                    Dim ReportStart As Integer
                    ' ReportStart is 0 here, so the search starts at character 5. InStr gives a
                    ' 1-based position, or 0 when the marker text is absent, and 0 skips the loop.
                    ReportStart = Microsoft.VisualBasic.InStr(ReportStart + 5, fileContent, "EECCCCEE")

                    ' Each pass first moves to the next marker, so the match found above only
                    ' seeds the search and rows are built from later matches. Each row's fields
                    ' lie before its marker and are read at fixed negative offsets.
                    Do While ReportStart - 1469 < EBarDL And ReportStart <> 0
                        ReportStart = Microsoft.VisualBasic.InStr(ReportStart + 5, fileContent, "EECCCCEE")
                        If ReportStart = 0 Then GoTo Over
                        Dim RepdB, RepPk, RepR, RepT, RepV, RepVM, RepX, RepH, PkTTime, PkVTime As Single
                        Dim REPRTime, RepTTime, RepLTime, RepVTime As String
                        ' Four hex characters are two bytes read high byte first, so "0102" gives
                        ' 258. The count is scaled by EAST over half of 2^GraphBits (32768 for 16
                        ' bits), multiplied by 5,000,000 and turned into decibels. A scaled value
                        ' of 0.00002 gives log10(100) * 20 = 40, and "###" rounds to whole
                        ' decibels.
                        RepdB = Format(Math.Log10(Convert.ToInt32(Mid(fileContent, ReportStart - 400, 4), 16) * (EAST / ((2 ^ GraphBits) / 2)) * 5000000.0) * 20, "###")
                        ' Inverts the previous step from the rounded decibels: 40 gives 10^2 *
                        ' 2E-07 = 0.00002, so this column carries the rounding of the dB column.
                        RepPk = Format((10 ^ (Val(RepdB) / 20)) * 2.0E-07, "0.0000000")
                        ' Frequency from a count n is ESR / (2n - 1): with ESR 1024 and n 8 that
                        ' is 1024 / 15, written as 68.267. A zero count would give a negative
                        ' result, so it is set to 0 instead.
                        If Convert.ToInt32(Mid(fileContent, ReportStart - 396, 4), 16) <> 0 Then
                            RepR = Format(ESR / ((CInt(Convert.ToInt32(Mid(fileContent, ReportStart - 396, 4), 16)) * 2) - 1), "##0.0##")
                        Else
                            RepR = 0
                        End If
                        ' This is the amplitude scaling shared by the peaks below: count over half
                        ' of 2^GraphBits, times ESST / SAMP / 100, times DUConv.
                        RepX = (Convert.ToInt32(Mid(fileContent, ReportStart - 376, 4), 16) / ((2 ^ GraphBits) / 2)) * ((ESST / SAMP) / 100) * DUConv
                        If Convert.ToInt32(Mid(fileContent, ReportStart - 372, 4), 16) <> 0 Then
                            RepH = Format(ESR / ((CInt(Convert.ToInt32(Mid(fileContent, ReportStart - 372, 4), 16)) * 2) - 1), "##0.0##")
                        Else
                            RepH = 0
                        End If
                        RepT = (Convert.ToInt32(Mid(fileContent, ReportStart - 328, 4), 16) / ((2 ^ GraphBits) / 2)) * ((ESST / SAMP) / 100) * DUConv
                        If Convert.ToInt32(Mid(fileContent, ReportStart - 324, 4), 16) <> 0 Then
                            PkTTime = Format(ESR / ((CInt(Convert.ToInt32(Mid(fileContent, ReportStart - 324, 4), 16)) * 2) - 1), "##0.0##")
                        Else
                            PkTTime = 0
                        End If
                        RepVM = (Convert.ToInt32(Mid(fileContent, ReportStart - 352, 4), 16) / ((2 ^ GraphBits) / 2)) * ((ESST / SAMP) / 100) * DUConv
                        If Convert.ToInt32(Mid(fileContent, ReportStart - 348, 4), 16) <> 0 Then
                            PkVTime = Format(ESR / ((CInt(Convert.ToInt32(Mid(fileContent, ReportStart - 348, 4), 16)) * 2) - 1), "##0.0##")
                        Else
                            PkVTime = 0
                        End If
                        ' The four-byte value is square-rooted before the usual scaling, so it is
                        ' read as a squared magnitude.
                        RepV = Format(((Math.Sqrt(Convert.ToInt32(Mid(fileContent, ReportStart - 280, 8), 16)) / ((2 ^ GraphBits) / 2)) * ((ESST / SAMP) / 100) * DUConv), "##0.0##")
                        If Convert.ToInt32(Mid(fileContent, ReportStart - 324, 4), 16) <> 0 Then
                            PkTTime = Format(ESR / ((CInt(Convert.ToInt32(Mid(fileContent, ReportStart - 324, 4), 16)) * 2) - 1), "##0.0##")
                        Else
                            PkTTime = 0
                        End If
                        ' Each time is three single bytes for hours, minutes and seconds, each
                        ' padded to two digits: bytes 0E, 05, 09 give "14:05:09". In this order,
                        ' the four times fill the time column of the first EN1086 group and then
                        ' those of the R, T and V groups.
                        REPRTime = Format(Convert.ToInt32(Mid(fileContent, ReportStart - 262, 2), 16), "00") & ":" & Format(Convert.ToInt32(Mid(fileContent, ReportStart - 260, 2), 16), "00") & ":" & Format(Convert.ToInt32(Mid(fileContent, ReportStart - 258, 2), 16), "00")
                        RepTTime = Format(Convert.ToInt32(Mid(fileContent, ReportStart - 238, 2), 16), "00") & ":" & Format(Convert.ToInt32(Mid(fileContent, ReportStart - 236, 2), 16), "00") & ":" & Format(Convert.ToInt32(Mid(fileContent, ReportStart - 234, 2), 16), "00")
                        RepVTime = Format(Convert.ToInt32(Mid(fileContent, ReportStart - 214, 2), 16), "00") & ":" & Format(Convert.ToInt32(Mid(fileContent, ReportStart - 212, 2), 16), "00") & ":" & Format(Convert.ToInt32(Mid(fileContent, ReportStart - 210, 2), 16), "00")
                        RepLTime = Format(Convert.ToInt32(Mid(fileContent, ReportStart - 190, 2), 16), "00") & ":" & Format(Convert.ToInt32(Mid(fileContent, ReportStart - 188, 2), 16), "00") & ":" & Format(Convert.ToInt32(Mid(fileContent, ReportStart - 186, 2), 16), "00")
                        ' RepDateTime starts at EDate and moves EBarSI minutes per row, so with
                        ' 08:00:00 and 15 the rows read 08:00:00, 08:15:00 and so on.
                        RepTime = RepDateTime.ToString("HH:mm:ss")
                        If csvSumOutput = 1 Then
                            Dim Px, Ax, Vx As Single
                            Px = Math.PI
                            ' Three four-byte values are divided by 1,000,000 and scaled, and the
                            ' largest goes to the Disp. column; on a tie the later test assigns
                            ' the same value.
                            Vx = (((Convert.ToInt32(Mid(fileContent, ReportStart - 368, 8), 16) / 1000000)) / ((2 ^ GraphBits) / 2)) * ((ESST / SAMP) / 100) * DUConv
                            Ax = (((Convert.ToInt32(Mid(fileContent, ReportStart - 320, 8), 16) / 1000000)) / ((2 ^ GraphBits) / 2)) * ((ESST / SAMP) / 100) * DUConv
                            Px = (((Convert.ToInt32(Mid(fileContent, ReportStart - 344, 8), 16) / 1000000)) / ((2 ^ GraphBits) / 2)) * ((ESST / SAMP) / 100) * DUConv
                            Dim VigVal As Single
                            If Vx >= Ax And Vx >= Px Then VigVal = Vx
                            If Ax >= Vx And Ax >= Px Then VigVal = Ax
                            If Px >= Vx And Px >= Ax Then VigVal = Px

                            Dim DigVal As Single
                            ' Format rounds to four decimals and the text converts back into a
                            ' Single, so trailing zeros are not kept in the output.
                            DigVal = Format(VigVal, "0.0000")

                            ' Three more values are divided by 1,000 instead. The largest, divided
                            ' by 386.4 times DUConv, fills the column headed "(g's)".
                            Vx = (((Convert.ToInt32(Mid(fileContent, ReportStart - 360, 8), 16) / 1000)) / ((2 ^ GraphBits) / 2)) * ((ESST / SAMP) / 100) * DUConv
                            Ax = (((Convert.ToInt32(Mid(fileContent, ReportStart - 312, 8), 16) / 1000)) / ((2 ^ GraphBits) / 2)) * ((ESST / SAMP) / 100) * DUConv
                            Px = (((Convert.ToInt32(Mid(fileContent, ReportStart - 336, 8), 16) / 1000)) / ((2 ^ GraphBits) / 2)) * ((ESST / SAMP) / 100) * DUConv
                            If Vx >= Ax And Vx >= Px Then VigVal = Vx
                            If Ax >= Vx And Ax >= Px Then VigVal = Ax
                            If Px >= Vx And Px >= Ax Then VigVal = Px
                            Dim VVigVal As Single
                            VVigVal = Format(VigVal / (386.4 * DUConv), "0.0000")
                            ' Writes 18 values in the order of the 18-column headings; RepV, last,
                            ' fills Vector Sum.
                            WriteLine(1, RepNum, RepTime, RepdB, RepPk, RepR, REPRTime, RepX, RepH, RepTTime, RepT, PkTTime, RepLTime, RepVM, PkVTime, RepVTime, DigVal, VVigVal, RepV)
                        Else
                            If aWeighting = 1 Then
                                Dim audY, audR As Single
                                ' The Air (dBA) column repeats the dB value already in the third
                                ' column.
                                audY = RepdB
                                audR = RepR
                                WriteLine(1, RepNum, RepTime, RepdB, RepPk, RepR, REPRTime, RepX, RepH, RepTTime, RepT, PkTTime, RepLTime, RepVM, PkVTime, RepVTime, RepV, audY)
                            Else
                                WriteLine(1, RepNum, RepTime, RepdB, RepPk, RepR, REPRTime, RepX, RepH, RepTTime, RepT, PkTTime, RepLTime, RepVM, PkVTime, RepVTime, RepV)
                            End If
                        End If
                        RepNum = RepNum + 1
                        displayHex = "  "
                        displayHex = RSet(Microsoft.VisualBasic.Left(RepDateTime, Math.Max(InStr(CStr(RepDateTime), ":") - 1, 0)), 2)
                        displayHex = Replace(displayHex, " ", "0")
                        ' Summary rows step in minutes ("n"), while Detail rows step in seconds.
                        RepDateTime = DateAdd("n", EBarSI, RepDateTime)
                    Loop
                End If

                If ReportType = "Detail" Then
                    ' Detail loops EBarIC times, not at all when it is 0 or less. Row times start
                    ' at EDate and move EBarBI seconds per row, whereas Summary counts markers in
                    ' the file.
                    Dim CountNumber As Integer = -1
                    Dim RepNum As Single
                    Dim RepTime As String
                    Dim EventStart As Date = EDate
                    For Counter As Integer = 0 To EBarIC - 1
                        CountNumber = CountNumber + 1
                        RepNum = Counter + 1
                        RepTime = EventStart.ToString("HH:mm:ss")
                        If EBarDataLength = 8 Then
                            Dim weightR, unweightR, PeakL, PeakV As Single
                            ' Same decibel conversion as Summary, since dividing by 2E-07 equals
                            ' multiplying by 5,000,000. Here, though, the second column holds the
                            ' unrounded scaled value instead of one rebuilt from decibels.
                            weightR = Format(Math.Log10(CSng(WaveA(Counter) * EAST / ((2 ^ GraphBits) / 2)) / 2.0E-07F) * 20, "###")
                            unweightR = Format(CSng(WaveA(Counter) * EAST / ((2 ^ GraphBits) / 2)), ".0####")
                            ' Each Format result converts back to Single and is written with CStr,
                            ' so only the rounding survives: 3 formatted as "#0.0#" is "3.0" but
                            ' is written as 3.
                            PeakL = Format(WaveL(Counter) / ((2 ^ GraphBits) / 2) * ((ESST / SAMP) / 100) * DUConv, "#0.0####")
                            PeakV = Format(WaveV(Counter) / ((2 ^ GraphBits) / 2) * ((ESST / SAMP) / 100) * DUConv, "#0.0####")
                            WriteLine(1, RepNum, RepTime, CStr(weightR), CStr(unweightR), CStr(PeakL), CStr(PeakV))
                        End If
                        If EBarDataLength = 12 Then
                            Dim weightR, unweightR, PeakT, PeakL, PeakV, PeakVS As Single
                            weightR = Format(Math.Log10(CSng(WaveA(Counter) * EAST / ((2 ^ GraphBits) / 2)) / 2.0E-07F) * 20, "###")
                            unweightR = Format(CSng(WaveA(Counter) * EAST / ((2 ^ GraphBits) / 2)), ".0####")
                            PeakL = Format(WaveL(Counter) / ((2 ^ GraphBits) / 2) * ((ESST / SAMP) / 100) * DUConv, "#0.0####")
                            PeakT = Format(WaveT(Counter) / ((2 ^ GraphBits) / 2) * ((ESST / SAMP) / 100) * DUConv, "#0.0####")
                            PeakV = Format(WaveV(Counter) / ((2 ^ GraphBits) / 2) * ((ESST / SAMP) / 100) * DUConv, "#0.0####")
                            PeakVS = Format(WaveVS(Counter) / ((2 ^ GraphBits) / 2) * ((ESST / SAMP) / 100) * DUConv, "#0.0####")
                            WriteLine(1, RepNum, RepTime, CStr(weightR), CStr(unweightR), CStr(PeakL), CStr(PeakT), CStr(PeakV), CStr(PeakVS))
                        End If
                        If EBarDataLength = 20 Then
                            Dim weightR, unweightR, PeakL, PeakT, PeakV, PeakVS, AdjustedFA, AdjustedFL, AdjustedFT, AdjustedFV As Single
                            weightR = Format(Math.Log10(CSng(WaveA(Counter) * EAST / ((2 ^ GraphBits) / 2)) / 2.0E-07F) * 20, "###")
                            unweightR = Format(CSng(WaveA(Counter) * EAST / ((2 ^ GraphBits) / 2)), ".0####")
                            ' The 20 layout puts a frequency from WaveAF, WaveLF, WaveTF or WaveVF
                            ' after each amplitude, matching the Hz columns in its heading row.
                            AdjustedFA = Format(WaveAF(Counter), "#0.0#")
                            PeakL = Format(WaveL(Counter) / ((2 ^ GraphBits) / 2) * ((ESST / SAMP) / 100) * DUConv, "#0.0####")
                            AdjustedFL = Format(WaveLF(Counter), "#0.0#")
                            PeakT = Format(WaveT(Counter) / ((2 ^ GraphBits) / 2) * ((ESST / SAMP) / 100) * DUConv, "#0.0####")
                            AdjustedFT = Format(WaveTF(Counter), "#0.0#")
                            PeakV = Format(WaveV(Counter) / ((2 ^ GraphBits) / 2) * ((ESST / SAMP) / 100) * DUConv, "#0.0####")
                            AdjustedFV = Format(WaveVF(Counter), "#0.0#")
                            PeakVS = Format(WaveVS(Counter) / ((2 ^ GraphBits) / 2) * ((ESST / SAMP) / 100) * DUConv, "#0.0####")
                            WriteLine(1, RepNum, RepTime, CStr(weightR), CStr(unweightR), CStr(AdjustedFA), CStr(PeakL), CStr(AdjustedFL), CStr(PeakT), CStr(AdjustedFT), CStr(PeakV), CStr(AdjustedFV), CStr(PeakVS))
                        End If
                        EventStart = DateAdd("s", EBarBI, EventStart)
                    Next
                End If
            Catch
                ' The file is closed before the error is rethrown, keeping the rows already
                ' written; the Over exit is not reached on this path.
                FileClose(1)
                Throw
            End Try

        End If
' Shared exit for the normal path and for jumps out of Summary, taken when the synenor result is
' not 0 or 1 or no further marker is found. It closes file number 1 even when writeheader was
' False.
Over:
        FileClose(1)

        ' Returns the path from GetBetterFolder, which may differ from the one passed in.
        ExportBarEvents = CSVExportName
    End Function

End Module
