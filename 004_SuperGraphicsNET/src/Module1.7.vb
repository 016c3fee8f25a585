' Writes the CSV exports for a recorded event and works out the files they go to. GetBetterFolder
' settles on a writable path, first by test-opening the name on file number 1 and then, if needed,
' by asking the user for a folder. It returns a success flag and a path, which ExportDispAccel
' uses to write a header of event values followed by one row per sample. DispAccel_Waves must run
' before ExportDispAccel, because the export reads the WaveLFFT, WaveTFFT and WaveVFFT arrays that
' it fills. Wave_Freqs writes per-sample pressure, velocity and half-cycle frequency rows to file
' number 1, which the caller must already have open. ddBpsi2MB turns a dB or pressure reading into
' a display value and unit label, depending on a saved setting.
Partial Module Module1

    ''' <summary>
    ''' Returns a two-item list: element 0 is True once the path could be opened for output, and
    ''' element 1 is the final path. On an I/O error the name is replaced with what Pick_Unique_Name
    ''' gives and tried again. If the user cancels the folder dialog, the result is False with an
    ''' empty path. Exceptions other than the two caught ones leave this function.
    ''' </summary>
    Private Function GetBetterFolder(ByVal CSVFolderFileName) As ArrayList
        Dim GoodFolder As Boolean = False
        Dim BailOut As Boolean = False

        Dim fi As System.IO.FileInfo

        While GoodFolder = False And BailOut = False
            Try

                fi = My.Computer.FileSystem.GetFileInfo(CSVFolderFileName)
                CSVFolderFileName = fi.FullName
                ' Opening for Output creates or truncates the file, so a successful probe leaves
                ' an empty file at the chosen path, and the caller later overwrites it.
                FileSystem.FileOpen(1, CSVFolderFileName, OpenMode.Output)
                GoodFolder = True

                FileSystem.FileClose(1)
            Catch ioEx As System.IO.IOException
                'An I/O error occurs.
                CSVFolderFileName = Pick_Unique_Name(CSVFolderFileName)
            Catch uaEx As UnauthorizedAccessException
                'The user does not have the proper permissions to write into this file.
                Dim dialog As New FolderBrowserDialog
                Dim strFolderName As String = ""

                ' The access error text becomes the dialog prompt, so the user sees why a new
                ' folder is being asked for.
                dialog.Description = uaEx.Message
                dialog.RootFolder = Environment.SpecialFolder.MyComputer 'RootFolder to MyComputer
                Dim dlgRes As DialogResult = dialog.ShowDialog()

                If dlgRes = DialogResult.OK Then
                    fi = My.Computer.FileSystem.GetFileInfo(CSVFolderFileName)
                    ' Only the file name from the old path is kept and joined to the picked
                    ' folder, and that new path is then run through Pick_Unique_Name before the
                    ' next try.
                    Dim csvFILEname As String = dialog.SelectedPath & "\" & fi.Name
                    fi = My.Computer.FileSystem.GetFileInfo(csvFILEname)
                    CSVFolderFileName = Pick_Unique_Name(fi.FullName)

                Else
                    BailOut = True
                    CSVFolderFileName = ""
                End If

            End Try
        End While
        Dim a As New ArrayList
        a.Add(GoodFolder)
        a.Add(CSVFolderFileName)
        Return a
    End Function

    ''' <summary>
    ''' Writes one row per sample to file number 1, which must already be open. Each row holds the
    ''' time from 0, then the air dB, air, L, T and V values, then four frequency strings. A
    ''' frequency appears only on the sample where a half-cycle's peak was found. The function sets
    ''' no return value.
    ''' </summary>
    Public Function Wave_Freqs(ByVal AirUnits)
        Dim lastH(EDD * ESR) As Object
        Dim lastL(EDD * ESR) As Object
        Dim lastV(EDD * ESR) As Object
        Dim lastA(EDD * ESR) As Object
        Dim WaveA(EDD * ESR), WaveL(EDD * ESR), WaveT(EDD * ESR), WaveV(EDD * ESR) As Double

        Dim iZeroesH, iMaxCrossX, MaxCross, StartJ, iRow As Integer
        Dim FoundDPeak As Boolean

        ' ************** Find Zero-Crossing Points in Wave *********************************************
        If FilteredWave Then
            WaveL = WaveLF
            WaveT = WaveTF
            WaveV = WaveVF
            WaveA = WaveAF
        Else
            WaveL = Module1.WaveL
            WaveT = Module1.WaveT
            WaveV = Module1.WaveV
            WaveA = Module1.WaveA
        End If

        Dim i As Integer = 1
        ' Each pass of this outer loop handles one half-cycle and picks up at the crossing where
        ' the last pass stopped. The same scan is repeated below for WaveL, WaveT and WaveV.
        While i < (EDD * ESR) - 1
            iZeroesH = 0
            iMaxCrossX = 0
            MaxCross = 0
            StartJ = i
            FoundDPeak = False

            ' And binds tighter than Or here. The loop therefore stops at a sign change only after
            ' a peak of at least 4 counts has been seen, or at the end of the samples, so small
            ' wiggles do not end a half-cycle.
            While Not ((Math.Sign(WaveA(i)) <> Math.Sign(WaveA(i + 1))) And MaxCross <> 0 Or i >= (EDD * ESR - 1))
                If Math.Abs(WaveA(i + 1)) >= 4 And Math.Abs(WaveA(i + 1)) > MaxCross Then
                    MaxCross = CInt(Math.Abs(WaveA(i + 1)))
                    iMaxCrossX = i + 1

                    If Math.Abs(WaveA(StartJ)) < MaxCross Then
                        StartJ = i + 1
                    End If

                End If
                i = i + 1
            End While

            ' Walks back from the crossing, counting samples. Above StartJ every sample counts. At
            ' or below StartJ, counting stops at a sample under 2 counts in size, at an earlier
            ' sign change, or at sample 1. The count is the half-cycle length in samples.
            For k = i To 1 Step -1
                If Math.Abs(WaveA(k)) < 2 And k <= StartJ Or ((Math.Sign(WaveA(k)) <> Math.Sign(WaveA(k + 1))) And k <= StartJ) Or k = 1 Then
                    Exit For
                Else
                    iZeroesH = iZeroesH + 1
                End If

            Next
            ' The count is stored at the peak's index, so later rows carry a frequency only at
            ' peaks.
            If iMaxCrossX <> 0 Then lastH(iMaxCrossX) = iZeroesH
        End While

        i = 1
        While i < (EDD * ESR) - 1
            iZeroesH = 0
            iMaxCrossX = 0
            MaxCross = 0
            StartJ = i
            FoundDPeak = False

            While Not ((Math.Sign(WaveL(i)) <> Math.Sign(WaveL(i + 1))) And MaxCross <> 0 Or i >= (EDD * ESR - 1))
                If Math.Abs(WaveL(i + 1)) >= 4 And Math.Abs(WaveL(i + 1)) > MaxCross Then
                    MaxCross = CInt(Math.Abs(WaveL(i + 1)))
                    iMaxCrossX = i + 1

                    If Math.Abs(WaveL(StartJ)) < MaxCross Then
                        StartJ = i + 1
                    End If

                End If
                i = i + 1
            End While

            For k = i To 1 Step -1
                If Math.Abs(WaveL(k)) < 2 And k <= StartJ Or ((Math.Sign(WaveL(k)) <> Math.Sign(WaveL(k + 1))) And k <= StartJ) Or k = 1 Then
                    Exit For
                Else
                    iZeroesH = iZeroesH + 1
                End If

            Next
            If iMaxCrossX <> 0 Then lastL(iMaxCrossX) = iZeroesH
        End While


        i = 1
        While i < (EDD * ESR) - 1
            iZeroesH = 0
            iMaxCrossX = 0
            MaxCross = 0
            StartJ = i
            FoundDPeak = False

            While Not ((Math.Sign(WaveT(i)) <> Math.Sign(WaveT(i + 1))) And MaxCross <> 0 Or i >= (EDD * ESR - 1))
                If Math.Abs(WaveT(i + 1)) >= 4 And Math.Abs(WaveT(i + 1)) > MaxCross Then
                    MaxCross = CInt(Math.Abs(WaveT(i + 1)))
                    iMaxCrossX = i + 1

                    If Math.Abs(WaveT(StartJ)) < MaxCross Then
                        StartJ = i + 1
                    End If

                End If
                i = i + 1
            End While

            For k = i To 1 Step -1
                If Math.Abs(WaveT(k)) < 2 And k <= StartJ Or ((Math.Sign(WaveT(k)) <> Math.Sign(WaveT(k + 1))) And k <= StartJ) Or k = 1 Then
                    Exit For
                Else
                    iZeroesH = iZeroesH + 1
                End If

            Next
            If iMaxCrossX <> 0 Then lastV(iMaxCrossX) = iZeroesH
        End While

        i = 1
        While i < (EDD * ESR) - 1
            iZeroesH = 0
            iMaxCrossX = 0
            MaxCross = 0
            StartJ = i
            FoundDPeak = False

            While Not ((Math.Sign(WaveV(i)) <> Math.Sign(WaveV(i + 1))) And MaxCross <> 0 Or i >= (EDD * ESR - 1))
                If Math.Abs(WaveV(i + 1)) >= 4 And Math.Abs(WaveV(i + 1)) > MaxCross Then
                    MaxCross = CInt(Math.Abs(WaveV(i + 1)))
                    iMaxCrossX = i + 1

                    If Math.Abs(WaveV(StartJ)) < MaxCross Then
                        StartJ = i + 1
                    End If

                End If
                i = i + 1
            End While

            For k = i To 1 Step -1
                ' This pass stops on a small sample only below iMaxCrossX, and on a sign change
                ' only strictly below StartJ, unlike the three passes above.
                If Math.Abs(WaveV(k)) < 2 And k < iMaxCrossX Or ((Math.Sign(WaveV(k)) <> Math.Sign(WaveV(k + 1))) And k < StartJ) Or k = 1 Then
                    Exit For
                Else
                    iZeroesH = iZeroesH + 1
                End If
            Next
            If iMaxCrossX <> 0 Then lastA(iMaxCrossX) = iZeroesH
        End While

        iRow = -1

        For j = 1 To (EDD * ESR)
            iRow = iRow + 1
            ' iRow starts at -1, so sample j is stamped (j - 1) / ESR seconds and the first row
            ' reads 0.
            Dim ti As Single = iRow / ESR
            Dim ti1 As Single = WaveA(j) * -1 * EAST / ((2 ^ GraphBits) / 2)
            Dim ti1b As Single


            If ti1 = 0 Then
                ti1b = 0
            Else
                ' The dB figure is taken before the AirUnits scaling below, so the dB column is
                ' the same whatever AirUnits holds.
                ti1b = Format(Math.Log10(Math.Abs(ti1) / 0.0000002F) * 20, "###")
                If AirUnits <> "millibars" Then ti1 = ti1 * 0.0145
            End If

            ' Counts become velocity through ESST / SAMP / 100 over half the GraphBits range,
            ' times DUConv only when DisplayG is not empty. The sign is flipped, as it is for the
            ' air channel.
            Dim ti2 As Single = (WaveL(j) * -1) / ((2 ^ GraphBits) / 2) * (ESST / SAMP / 100) * IIf(DisplayG = "", 1, DUConv)
            Dim ti3 As Single = (WaveV(j) * -1) / ((2 ^ GraphBits) / 2) * (ESST / SAMP / 100) * IIf(DisplayG = "", 1, DUConv)
            Dim ti4 As Single = (WaveT(j) * -1) / ((2 ^ GraphBits) / 2) * (ESST / SAMP / 100) * IIf(DisplayG = "", 1, DUConv)
            Dim ti1a As String
            Dim ti2a As String
            Dim ti3a As String
            Dim ti4a As String
            If lastH(j) <> 0 Then
                ' A half-cycle of n samples gives 1 / ((n / ESR) * 2) Hz. For example, n = 64 at
                ' ESR 1024 gives 1 / 0.125 = 8, shown as "8.0 (64)".
                ti1a = Format(1 / (((lastH(j)) / ESR) * 2), "##.0#") & " (" & lastH(j) & ")".ToString()
            Else
                ti1a = ""
            End If
            If lastL(j) <> 0 Then
                ti2a = Format(1 / (((lastL(j)) / ESR) * 2), "##.0#") & " (" & lastL(j) & ")".ToString()
            Else
                ti2a = ""
            End If
            If lastV(j) <> 0 Then
                ti3a = Format(1 / (((lastV(j)) / ESR) * 2), "##.0#") & " (" & lastV(j) & ")".ToString()
            Else
                ti3a = ""
            End If
            If lastA(j) <> 0 Then
                ti4a = Format(1 / (((lastA(j)) / ESR) * 2), "##.0#") & " (" & lastA(j) & ")".ToString()
            Else
                ti4a = ""
            End If

            ' The columns come in the order air, L, WaveT, WaveV, then the frequency strings built
            ' from lastH, lastL, lastV and lastA.
            WriteLine(1, ti, ti1b, ti1, ti2, ti4, ti3, ti1a, ti2a, ti3a, ti4a)
        Next j

    End Function


    ''' <summary>
    ''' Fills WaveLFFT, WaveTFFT and WaveVFFT, samples 1 to EDD * ESR, with the displacement (Disp
    ''' True, in or mm) or the acceleration (g) of R, T and V, which ExportDispAccel writes and the
    ''' report pages draw. Velocity is the sample times ESST / SAMP / 100 * DUConv over half of
    ''' 2^GraphBits (in or mm per s), from the filtered waves when FilteredWave is set.
    ''' Displacement sums it over time and is then centred between its highest and lowest values,
    ''' so a sine of v at f Hz swings v / (2 pi f) either way, over whole cycles or part cycles;
    ''' acceleration is its change per sample over 386.4 in/s² per g.
    ''' </summary>
    Public Sub DispAccel_Waves(ByVal Disp As Boolean)
        Dim N As Integer = EDD * ESR
        Dim VelPerCount As Double = ESST / SAMP / 100 * DUConv / (2 ^ GraphBits / 2)
        ' The array literal holds references to the module wave arrays, so reading Waves(c) reads
        ' those arrays directly.
        Dim Waves()() As Double = If(FilteredWave, {WaveLF, WaveTF, WaveVF}, {WaveL, WaveT, WaveV})
        Dim Result(2)() As Double
        For c As Integer = 0 To 2
            ' Vals(N) has N + 1 slots. Slot 0 is never written and stays 0, matching the 1-based
            ' sample numbering.
            Dim Vals(N) As Double
            Dim Acc As Double = 0
            For x As Integer = 1 To N
                If Disp Then
                    ' Velocity times one sample period, 1 / ESR seconds, is added to a running
                    ' total, giving displacement before centring.
                    Acc += Waves(c)(x) * VelPerCount / ESR
                    Vals(x) = Acc
                ElseIf x > 1 Then
                    Vals(x) = (Waves(c)(x) - Waves(c)(x - 1)) * VelPerCount * ESR / (386.4 * DUConv)
                End If
            Next
            If Disp Then
                ' Skip(1) leaves out the unused slot 0 so its zero cannot sway the centre. For
                ' example, a trace running from -0.1 to 0.3 has middle 0.1 and ends up spanning
                ' -0.2 to 0.2.
                Dim Middle As Double = (Vals.Skip(1).Max + Vals.Skip(1).Min) / 2
                For x As Integer = 1 To N
                    Vals(x) -= Middle
                Next
            End If
            Result(c) = Vals
        Next
        WaveLFFT = Result(0)
        WaveTFFT = Result(1)
        WaveVFFT = Result(2)
    End Sub

    ''' <summary>
    ''' Writes the displacement or acceleration CSV and returns the path actually used. That path
    ''' may differ from CSVExportName, or be empty when the user cancels. ExportType only labels the
    ''' three data columns. It does not choose which values are written.
    ''' </summary>
    Function ExportDispAccel(ByVal CSVExportName, ByVal ExportType) As String
        Dim GoodFolder As Boolean = False


        Dim NEWdBpsid As Object
        Dim DString, SFString As String

        If DisplayU Then
            DString = " (in/s)"
            SFString = " in"
        Else
            DString = " (mm/s)"
            SFString = " mm"
        End If
        ' An ESST of 51200 overrides both unit labels with mg, whatever DisplayU says.
        If ESST = 51200 Then
            SFString = " mg"
            DString = " mg"
        End If
        Dim Pia As Single = 3.1415925

        Dim ELD_G, ETD_G, EVD_G As Single
        Dim TPPVD, VPPVD As Single

        If ELHz = 0 Then
            ELD_G = 0
        Else
            ' Peak displacement is v / (2 pi f). For example, 0.5 in/s at 10 Hz gives 0.5 / 62.83
            ' = 0.0080 in. A frequency of 0 is sent to the branch above to avoid dividing by zero.
            ELD_G = Format((ELPPV * DUConv) / (2 * Pia * ELHz), "0.0000")
        End If

        If ETHz = 0 Then
            ETD_G = 0
        Else
            ETD_G = Format((ETPPV * DUConv) / (2 * Pia * ETHz), "0.0000")
        End If

        If EVHz = 0 Then
            EVD_G = 0
        Else
            EVD_G = Format((EVPPV * DUConv) / (2 * Pia * EVHz), "0.0000")
        End If

        Dim TomainSF As Single


        ' freq * 2pi = R/s
        ' in/sec * 386.4 / rad/s = accel

        TomainSF = Format(ELPPV * DUConv * ELHz * 2 * Pia / (386.4 * (DUConv)), "0.000")

        TPPVD = Format(ETPPV * DUConv * ETHz * 2 * Pia / (386.4 * (DUConv)), "0.000")

        VPPVD = Format(EVPPV * DUConv * EVHz * 2 * Pia / (386.4 * (DUConv)), "0.000")

        Dim a As ArrayList

        ' The export name may be replaced here, and only the returned name is opened and reported
        ' back.
        a = GetBetterFolder(CSVExportName)
        GoodFolder = a(0)
        CSVExportName = a(1)

        If GoodFolder Then


            ' File number 1 is reopened and truncated, replacing the empty file the folder probe
            ' left behind.
            FileSystem.FileOpen(1, CSVExportName, OpenMode.Output)
            FileSystem.WriteLine(1, ECompany)
            FileSystem.WriteLine(1, ELocation)
            FileSystem.WriteLine(1, EOperator)
            FileSystem.WriteLine(1, ENotes)
            FileSystem.WriteLine(1, "Graph " & EGraph)
            FileSystem.WriteLine(1, langRM.GetString("EN1042") & " " & CStr(EventNumber))
            FileSystem.WriteLine(1, langRM.GetString("EN1043") & ": " & EDate.ToString())
            Dim tFS As Single
            tFS = CSng(EdB)
            NEWdBpsid = NEWdBpsi2MB(True, tFS)
            Dim FS As String
            Dim SType As String
            ' A zero value from NEWdBpsi2MB is shown as "N" with no unit label.
            If Val(NEWdBpsid(1)) = 0 Then
                FS = "N "
                SType = ""
            Else
                FS = NEWdBpsid(1) & " "
                SType = NEWdBpsid(2)
            End If
            FileSystem.WriteLine(1, langRM.GetString("EN1086") & ": " & FS & SType & " @ " & EAHz & " Hz")
            FileSystem.WriteLine(1, langRM.GetString("EN1192") & ": " & Format(ELPPV * DUConv, "0.000") & DString & " @ " & ELHz & " Hz (Disp. " & ELD_G & SFString & ") (Accel. " & TomainSF & " g's)")
            FileSystem.WriteLine(1, langRM.GetString("EN1193") & ": " & Format(ETPPV * DUConv, "0.000") & DString & " @ " & ETHz & " Hz (Disp. " & ETD_G & SFString & ") (Accel. " & TPPVD & " g's)")
            FileSystem.WriteLine(1, langRM.GetString("EN1194") & ": " & Format(EVPPV * DUConv, "0.000") & DString & " @ " & EVHz & " Hz (Disp. " & EVD_G & SFString & ") (Accel. " & VPPVD & " g's)")
            FileSystem.WriteLine(1, langRM.GetString("EN1061") & ": " & Format(PKVS * DUConv, "##0.0#") & DString)
            FileSystem.WriteLine(1, langRM.GetString("EN1050") & ": " & ESR & "/sec")
            FileSystem.WriteLine(1, langRM.GetString("EN1059") & ": " & EDD & " " & langRM.GetString("EN1223"))
            ' An EAT of "N" is passed on as 0, which then prints as "N" through the check below.
            tFS = IIf(EAT = "N", 0, EAT)
            NEWdBpsid = NEWdBpsi2MB(True, tFS)
            If Val(NEWdBpsid(1)) = 0 Then
                FS = "N "
                SType = ""
            Else
                FS = NEWdBpsid(1) & " "
                SType = NEWdBpsid(2)
            End If
            FileSystem.WriteLine(1, langRM.GetString("EN1052") & ": " & FS & SType)
            Dim ESTString As String
            If IsNumeric(EST) Then
                ESTString = Format(CSng(EST), "0.000") & DString
            Else
                ESTString = EST
            End If
            ' The line for EST is left out of the header entirely when NSMode is "0D".
            If NSMode <> "0D" Then FileSystem.WriteLine(1, langRM.GetString("EN1051") & ": " & ESTString)
            FileSystem.WriteLine(1, langRM.GetString("EN1221") & ": " & EBL)
            FileSystem.WriteLine(1, " ")
            FileSystem.WriteLine(1, " ")
            FileSystem.WriteLine(1, " ")
            ' These two rows form the column headings: the channel names, then ExportType repeated
            ' over each channel.
            FileSystem.WriteLine(1, langRM.GetString("EN1439"), langRM.GetString("EN1192"), langRM.GetString("EN1193"), langRM.GetString("EN1194"))
            FileSystem.WriteLine(1, langRM.GetString("EN1044"), ExportType, ExportType, ExportType)
            FileSystem.WriteLine(1, " ")

            Dim lastj As Integer = 0
            Dim magWaveLFFT, magWaveTFFT, magWaveVFFT As Single
            magWaveLFFT = 0
            magWaveTFFT = 0
            magWaveVFFT = 0

            Form1.ProgressBar1.Maximum = EDD * ESR
            For j = 1 To (EDD * ESR)

                ' The progress bar is only moved every 1000 samples, which keeps UI updates down
                ' on long records.
                If j Mod 1000 = 0 Then
                    Form1.ProgressBar1.Value = j
                End If

                lastj = lastj + 1
                ' Unlike Wave_Freqs, time here starts at 1 / ESR for the first sample, not at 0.
                Dim ti As Single = lastj / ESR

                If Math.Abs(WaveLFFT(j)) > magWaveLFFT Then
                    magWaveLFFT = Math.Abs(WaveLFFT(j))
                End If
                If Math.Abs(WaveTFFT(j)) > magWaveTFFT Then
                    magWaveTFFT = Math.Abs(WaveTFFT(j))
                End If
                If Math.Abs(WaveVFFT(j)) > magWaveVFFT Then
                    magWaveVFFT = Math.Abs(WaveVFFT(j))
                End If

                ' "0.00########" keeps at least two and at most ten decimals, so small
                ' displacements are not rounded to zero.
                WriteLine(1, ti, Format(WaveLFFT(j), "0.00########"), Format(WaveTFFT(j), "0.00########"), Format(WaveVFFT(j), "0.00########"))

            Next j
            FileSystem.FileClose(1)

        End If
        Return CSVExportName
    End Function

    ''' <summary>
    ''' Returns a three-item array: True, the formatted value, and its unit label. When the saved
    ''' psimb setting is on, the result is in mb. A dB input goes through 10^(dB/20) * 0.0000002 and
    ''' is then multiplied and divided by the same factor, so 120 dB comes out as 0.2 mb. Otherwise
    ''' dB is shown as dBL, and pressure is shown as psi or, multiplied by 6.89, as kPa.
    ''' </summary>
    Function ddBpsi2MB(ByVal dBorpsi, ByVal DPPV, ByVal TPPV)
        ' GetSetting reads the saved psimb flag and falls back to False when it has never been
        ' stored.
        If GetSetting("SuperGraphics2020", "Startup", "psimb", False) Then
            If dBorpsi Then
                DPPV = Format(Math.Pow(10, (Val(DPPV) / 20)) * 0.0000002, "0.0000000")
                ' Zero or negative pressures skip the multiply, and the line below divides them by
                ' the same factor either way.
                If DPPV > 0 Then
                    DPPV = DPPV * 0.014507772020725387
                End If
            End If
            DPPV = Format(Val(DPPV) / 0.014507772020725387, "#.00##")
            TPPV = "mb"
        Else
            If dBorpsi Then
                DPPV = Format(DPPV, "###.0")
                TPPV = "dBL"
            Else
                If DisplayU Then
                    TPPV = "psi"
                    DPPV = Format(Val(DPPV), "#.00000##")
                Else
                    TPPV = "kPa"
                    DPPV = Format(Format(DPPV) * 6.89, "#.00##")
                End If
            End If
        End If
        Return {True, DPPV, TPPV}
    End Function


End Module
