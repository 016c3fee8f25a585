' Writes recorded events out as CSV text, either as a single summary table with one row per file
' or as one file per event. ExportEventsExcel is the entry point: it either hands the whole
' selection to ExportSummaryExcel or, for each event, loads the file's data into shared module
' state with Get7100Data or Get5400Data and then calls ExportWaveDetail or ExportBarEvents. The
' loaders fill module-level fields such as ELPPV, EAT and NSMode, and every writer reads those
' fields. So a writer must only run after the loader for the same file. All output goes through VB
' file number 1, which the caller opens before the writers run and closes afterwards.
Imports System.IO
Imports EASendMail
Imports System.Drawing.Printing
Imports System.Net.Mail
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Resources
Imports System.Runtime.InteropServices


Partial Module Module1

    ''' <summary>
    ''' Returns the two-item list from GetBetterFolder: item 0 is the success flag and item 1 is the
    ''' chosen path. A caller that asks for a summary gets this list instead of a list of exported
    ''' file names.
    ''' </summary>
    Private Function ExportSummaryExcel(ByVal NSModes, ByVal NSNames)
        Dim ExportGood As Boolean = False
        Dim CSVExportName As String

        CSVExportName = Directory.GetCurrentDirectory + "\SPGSummary.CSV"
        Dim BSReturn As ArrayList
        BSReturn = GetBetterFolder(CSVExportName)
        ExportGood = BSReturn.Item(0)
        CSVExportName = BSReturn.Item(1)

        If ExportGood Then
            FileOpen(1, CSVExportName, OpenMode.Output)
            Dim VPV As String = langRM.GetString("EN1086") + " (mb)"
            Dim VLevel As String = langRM.GetString("EN1086") + "(dBL)"
            Dim ATPPV As String = langRM.GetString("EN1052") + " (mb)"
            Dim ATL As String = langRM.GetString("EN1052") + " (dBL)"
            ' Header of 23 columns. Only rows for mode "0B" fill all of them. Mode "0A" rows stop
            ' after the Graph Serial column, and "0D" rows fill only the first four columns plus a
            ' marker.
            WriteLine(1, "File Name", "Event #", "Date", "Time", _
                      "Radial " + DisplayT + DisplayG, "Radial (Hz)", _
                      "Transverse " + DisplayT + DisplayG, _
                      "Transverse (Hz)", _
                      "Vertical " + DisplayT + DisplayG, "Vertical (Hz)", "Vector Sum " + DisplayT + DisplayG, VPV, VLevel, langRM.GetString("EN1086") + " (Hz)", langRM.GetString("EN1086") + " (" & IIf(DisplayU, "psi", "kPA") & ")", "Seismic Trigger " + DisplayT + DisplayG, ATPPV, ATL, _
                      "Battery", "Cal Date", "Graph Serial", "End Date", "End Time")
            ' The loop runs NSModes.count times but reads names from NSNames, so the two
            ' collections must line up index by index.
            For j As Object = 0 To NSModes.count - 1
                FileToUse = NSNames(j)
                ' The comparison ignores case. An extension matching none of these leaves
                ' NSType as the previous file set it.
                If UCase(Path.GetExtension(FileToUse)) = ".NSZ" Then NSType = "NS7"
                If UCase(Path.GetExtension(FileToUse)) = ".NS8" Then NSType = "NS8"
                If UCase(Path.GetExtension(FileToUse)) = ".NSB" Then NSType = "NS5"
                ' The True argument is passed to the loaders in summary mode, and False is passed
                ' for per-event export. SumFile must come after the load because it reads the
                ' fields the loader sets.
                If NSType <> "NS5" Then Get7100Data(True) Else Get5400Data(True)
                SumFile()
            Next
            WriteLine(1)
            WriteLine(1, langRM.GetString("EN1438"))
            FileClose(1)
        End If
        Return BSReturn
    End Function

    ''' <summary>
    ''' Writes one CSV row to file number 1. The caller must already have opened that file. The
    ''' row's layout depends on NSMode, and modes other than "0A", "0B" and "0D" write nothing.
    ''' </summary>
    Public Function SumFile()
        Dim ATLevel, AVPV As String
        ' A zero reading becomes "N". Otherwise the decibel value is turned into a linear value by
        ' 10^(EAT/20) × 0.0000002. For example, EAT = 120 gives 10^6 × 0.0000002 = 0.2, written as
        ' "0.2000000".
        If Val(EAT) = "0" Then
            ATLevel = "N"
        Else
            ATLevel = Format((10 ^ (Val(EAT) / 20)) * 0.0000002, "0.0000000")
        End If
        ' The value is "N" if either the peak or the decibel reading is zero. Otherwise EAPPV is
        ' divided by DSConv and then by the fixed factor.
        If Val(EAPPV) = "0" Or Val(EdB) = "0" Then
            AVPV = "N"
        Else
            AVPV = Format(Val(EAPPV / DSConv) / 0.014507772020725387, "#.00##")
        End If
        If NSMode = "0A" Or NSType = "NS5400" Then
            Dim CheckST As String
            ' CheckST is assigned only when EST is numeric. In that case the display units are
            ' appended to the trigger value.
            If IsNumeric(EST) = True Then CheckST = EST & DisplayT & DisplayG
            WriteLine(1, FileToUse, EventNumber, EDate.Date, EDate.ToShortTimeString, ELPPV, ELHz, ETPPV, ETHz, EVPPV, EVHz, Format(PKVS, "###.#0"), AVPV, EdB, EAHz, EAPPV, CheckST, ATLevel, EAT, EBL, ELC, EGraph)
        End If
        If NSMode = "0B" Then
            WriteLine(1, FileToUse, EventNumber, EDate.Date, EDate.ToShortTimeString, ELPPV, ELHz, ETPPV, ETHz, EVPPV, EVHz, PKVS, AVPV, EdB, EAHz, EAPPV, EST, ATLevel, EAT, EBL, ELC, EGraph, ENDate.Date, ENDate.ToShortTimeString)
        End If
        If NSMode = "0D" Then
            WriteLine(1, FileToUse, EventNumber, EDate.Date, EDate.ToShortTimeString, "Cal Pulse")
        End If
    End Function

    ''' <summary>
    ''' Returns the output paths of the per-event exports. When SummaryOnly is set, it instead
    ''' returns the flag/path pair from ExportSummaryExcel.
    ''' </summary>
    Public Function ExportEventsExcel(ByVal NSModes, ByVal NSNames, ByVal BarSum, ByVal SummaryOnly) As ArrayList
        If SummaryOnly Then
            Dim BSReturn As ArrayList
            BSReturn = ExportSummaryExcel(NSModes, NSNames)
            Return BSReturn
        End If


        Dim CSVExportName As String = ""
        Dim SbA() As Object
        Dim SumTaken As Boolean = False
        Dim WaveReturn As String = ""
        Dim SumDetail As Integer
        Dim OutList As New ArrayList
        Dim NSFileInfo As System.IO.FileInfo
        For i As Integer = 0 To NSModes.count - 1
            NSFileInfo = My.Computer.FileSystem.GetFileInfo(NSNames(i))
            Dim NSExt As String = UCase(NSFileInfo.Extension)
            FileToUse = UCase(NSFileInfo.Name)
            ' The name is upper-cased before Replace, so for example "site.nsz" becomes
            ' "SITE.CSV". Pick_Unique_Name then adjusts it.
            CSVExportName = FileToUse.Replace(NSExt, ".CSV")
            CSVExportName = Pick_Unique_Name(CSVExportName)
            ' Each NSModes entry is "type;index". The type is W, B or P, and the index points into
            ' Form1.EventsList.
            SbA = Split(NSModes(i), ";")

            If Path.GetExtension(FileToUse) = ".NSZ" Then NSType = "NS7"
            If Path.GetExtension(FileToUse) = ".NS8" Then NSType = "NS8"
            If Path.GetExtension(FileToUse) = ".NSB" Then NSType = "NS5"
            If NSType <> "NS5" Then Get7100Data(False) Else Get5400Data(False)

            If OK2GO Then
                WaveReturn = ""
                ' Waveform (W) and P entries share the detail writer. Bar-graph (B) entries are
                ' exported only when BarSum is set.
                Select Case SbA(0)
                    Case "W"
                        WaveReturn = ExportWaveDetail(CSVExportName)
                    Case "B"
                        If BarSum Then
                            ' The summary-or-detail prompt is shown once per call, and the answer
                            ' is reused for every later bar-graph entry. Only answers 6 and 7
                            ' produce output.
                            If SumTaken = False Then
                                SumDetail = Custom_MSGBOX(langRM.GetString("EN1084") + "/" + langRM.GetString("EN1187") + "/" + langRM.GetString("EN1122"), "Choose your BARGRAPH export TYPE.", "SummaryDetail")
                                SumTaken = True
                            End If
                            If SumDetail = 6 Then WaveReturn = ExportBarEvents(CSVExportName, "Summary")
                            If SumDetail = 7 Then WaveReturn = ExportBarEvents(CSVExportName, "Detail")
                        End If
                    Case "P"
                        WaveReturn = ExportWaveDetail(CSVExportName)

                End Select



                If WaveReturn <> "" Then OutList.Add(WaveReturn)
                ' The event is unchecked only when OK2GO was set after loading it.
                Form1.EventsList.Items.Item(CInt(SbA(1))).Checked = False
            End If
            With Form1.ProgressBar1
                ' The progress bar advances once per entry even when the entry was skipped.
                ' DoEvents lets the form repaint during long exports.
                .Value += 1
                Form1.ProgressBar1.Refresh()
                Application.DoEvents()
            End With
        Next
        Return OutList
    End Function

    ''' <summary>
    ''' Writes one event's header block and column titles to a CSV file and returns the path that
    ''' GetBetterFolder picked. That path is returned even if the flag said not to write.
    ''' </summary>
    Private Function ExportWaveDetail(ByVal CSVExportName)
        Dim Sunits, Runits As String

        If DisplayU = True Then
            Sunits = " (in/s)"
            Runits = " in"
        Else
            Sunits = " (mm/s)"
            Runits = " mm"
        End If

        Dim ExportGood As Boolean = False
        ' A sample-rate field of 51200 switches both unit labels to "mg", overriding the inch or
        ' millimetre choice above.
        If ESST = 51200 Then
            Runits = " mg"
            Sunits = " mg"
        End If
        Dim PI As Single = 3.1415925

        Dim ELD, EVD, ETD As Single
        ' Displacement is PPV / (2πf), and a zero frequency gives 0 to avoid dividing by zero. For
        ' example, 1.0 at 10 Hz gives 1 / 62.83 = 0.0159.
        If ELHz = 0 Then
            ELD = 0
        Else
            ELD = Format(Convert.ToSingle(ELPPV) / (2 * PI * Convert.ToSingle(ELHz)), "0.0000")
        End If

        If ETHz = 0 Then ETD = 0 Else _
          ETD = Format(Convert.ToSingle(ETPPV) / (2 * PI * Convert.ToSingle(ETHz)), "0.0000")
        If EVHz = 0 Then EVD = 0 Else _
          EVD = Format(Convert.ToSingle(EVPPV) / (2 * PI * Convert.ToSingle(EVHz)), "0.0000")

        Dim ELA, ETA, EVA As Single
        ' Acceleration in g is PPV × f × 2π / (386.4 × DUConv), where 386.4 is gravity in in/s².
        ' For example, 1.0 in/s at 10 Hz with DUConv = 1 gives 62.83 / 386.4 = 0.163 g.
        ELA = Format(Convert.ToSingle(ELPPV * ELHz * 2) * PI / (386.4 * DUConv), "0.000")
        ETA = Format(Convert.ToSingle(ETPPV * ETHz * 2) * PI / (386.4 * DUConv), "0.000")
        EVA = Format(Convert.ToSingle(EVPPV * EVHz * 2) * PI / (386.4 * DUConv), "0.000")


        Dim ExportResults As ArrayList
        ExportResults = GetBetterFolder(CSVExportName)
        ExportGood = ExportResults.Item(0)
        CSVExportName = ExportResults.Item(1)


        If ExportGood Then
            FileOpen(1, CSVExportName, OpenMode.Output)

            WriteLine(1, ECompany)
            WriteLine(1, ELocation)
            WriteLine(1, EOperator)
            WriteLine(1, ENotes)

            WriteLine(1, "Graph: " + EGraph)
            WriteLine(1, langRM.GetString("EN1042") + ": " + CStr(EventNumber))
            WriteLine(1, langRM.GetString("EN1043") + ": " + EDate.ToString)

            Dim VLevel, VF As String
            Dim DPart As Single
            Dim dBParts As Object
            DPart = Convert.ToSingle(EdB)

            ' NEWdBpsi2MB returns a list in which item 1 is the level and item 2 its unit label. A
            ' zero level is shown as "N" with no unit.
            dBParts = NEWdBpsi2MB(True, DPart)

            If Val(dBParts(1)) = 0 Then
                VLevel = "N "
                VF = ""
            Else
                VLevel = dBParts(1) & " "
                VF = dBParts(2)
            End If

            WriteLine(1, langRM.GetString("EN1086") + ": " + VLevel + VF + " @ " + CStr(EAHz) + " Hz")
            WriteLine(1, langRM.GetString("EN1192") + ": " + Format(ELPPV, "0.000") + Sunits + " @ " + CStr(ELHz) + " Hz " + "(Disp. " + CStr(ELD) + Runits + ") " + "(Accel. " + CStr(ELA) + " g's)")
            WriteLine(1, langRM.GetString("EN1193") + ": " + Format(ETPPV, "0.000") + Sunits + " @ " + CStr(ETHz) + " Hz " + "(Disp. " + CStr(ETD) + Runits + ") " + "(Accel. " + CStr(ETA) + " g's)")
            WriteLine(1, langRM.GetString("EN1194") + ": " + Format(EVPPV, "0.000") + Sunits + " @ " + CStr(EVHz) + " Hz " + "(Disp. " + CStr(EVD) + Runits + ") " + "(Accel. " + CStr(EVA) + " g's)")
            WriteLine(1, langRM.GetString("EN1061") + ": " + Format(PKVS, "##0.0#") + Sunits)
            WriteLine(1, langRM.GetString("EN1050") + ": " + CStr(ESR) + "/sec")
            WriteLine(1, langRM.GetString("EN1059") + ": " + CStr(EDD) + " " + langRM.GetString("EN1223"))

            Dim ATLevel, ATF As String
            Dim APPV As Single
            ' A stored "N" is treated as 0, so the air trigger also ends up shown as "N".
            APPV = IIf(EAT = "N", 0, EAT)

            dBParts = NEWdBpsi2MB(True, APPV)


            If Val(dBParts(1)) = 0 Then
                ATLevel = "N "
                ATF = ""
            Else
                ATLevel = dBParts(1) & " "
                ATF = dBParts(2)
            End If

            WriteLine(1, langRM.GetString("EN1052") + ": " + ATLevel + ATF)

            Dim Harm As String
            If IsNumeric(EST) Then Harm = Format(CSng(EST), "0.0##") & Sunits _
            Else Harm = EST
            ' The seismic trigger line is left out for mode "0D" events.
            If NSMode <> "0D" Then WriteLine(1, langRM.GetString("EN1051") + ": " + Harm)

            WriteLine(1, langRM.GetString("EN1221") + ": " + CStr(EBL))
            WriteLine(1, " ")
            WriteLine(1, " ")
            WriteLine(1, " ")

            Dim DsplyS As String = ""
            ' Pressure columns are labelled "millibars" when DisplayS is "mb". Otherwise they use
            ' psi or kPa, following DisplayU.
            If DisplayS <> "mb" Then
                If DisplayU Then DsplyS = "psi" Else DsplyS = "kPa"
            Else
                DsplyS = "millibars"
            End If
            WriteLine(1, langRM.GetString("EN1439"), langRM.GetString("EN1086"), langRM.GetString("EN1086"), langRM.GetString("EN1192"), langRM.GetString("EN1193"), _
            langRM.GetString("EN1194"), langRM.GetString("EN1086"), langRM.GetString("EN1192"), langRM.GetString("EN1193"), langRM.GetString("EN1194"))

            WriteLine(1, langRM.GetString("EN1044"), "dBL", DsplyS, Sunits, Sunits, Sunits, " Hz", " Hz", " Hz", " Hz")
            WriteLine(1, " ")

            ' Wave_Freqs runs while file number 1 is still open and receives the pressure unit
            ' label. FileClose must stay after it.
            Wave_Freqs(DsplyS)
            FileClose(1)

        End If
        Return CSVExportName
    End Function

End Module
