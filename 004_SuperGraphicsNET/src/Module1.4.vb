Partial Module Module1

    ' Various Global variables used throughout the program

    ' Extra Graph-specific Peak vector and ZC freqs

    ' Event Information (NSB) Version 2.0 and just about every other NS5400,6000 or 7000

    ' Some easy-to-use variables for manipulating event data

    ' Options for Full PDF Reports for M4's and Event Logs

    ' Options for Customer Name / Phone Number on dynamic reports

    ' This routine reads a bunch of settings from the registry and populates a set of global variables with the values from the Registry
    Public Function Set_Globals_FromReg()
        Dim xx

        ' Now, set the Unit (US or SI)
        ' ****************************
        xx = GetSetting("SuperGraphics2020", "Startup", "Units", True)        ' read the value from the Registry Key
        DisplayU = CBool(xx)

        If DisplayU = True Then
            DUConv = 1          ' this is the linear conversion trapper)
            DWConv = 1          ' this is the weight conversion trapper)
            DDConv = 1          ' this is the depth conversion trapper)
            DSConv = 1          ' this is the sound level conversion trapper)
            DisplayT = "in"
            DisplayS = "psi"
            DisplayD = "ft"
            DisplayW = "lb"
        End If

        If DisplayU = False Then                ' Mode is METRIC or SI
            ' 25.4 mm per inch. The other factors convert lb to kg, ft to m and psi to kPa (1 psi
            ' is about 6.89 kPa).
            DUConv = 25.4                       ' .25 in * 25.4 = 6.35 mm (Depth of Metric Geo)
            DWConv = .4536                      ' 1 lb * .4536 = .4536 kg
            DDConv = .3048                      ' 1 ft * .3048 = .3048 meters
            DSConv = 6.89                       ' When actualy displaying PSI, we multiply 6.89 only if in USBM unit mode
            DisplayT = "mm"
            DisplayS = "kPA"
            DisplayD = "m"
            DisplayW = "kg"
        End If

        ' If we are in SI(Metric) and if NSBCComp has Displayed in mb in NSW, convert
        xx = GetSetting("SuperGraphics2020", "Startup", "psimb", False)        ' read the value from the Registry Key
        If CBool(xx) = True Then DisplayS = "mb"

        xx = GetSetting("SuperGraphics2020", "Startup", "FreqPlot", "[USBM[OSM]")        ' How do we plot VibPurtels in the full report?
        DisplayFP = xx

        xx = GetSetting("SuperGraphics2020", "Startup", "Graphs", "SSN")         ' What Graphs do we display?
        Grafs = xx

        ' Read a bunch of settings from the registry and assign them to the appropriate values
        '*************************************************************************************
        xx = GetSetting("SuperGraphics2020", "Startup", "TDelay", 30)          ' Timeout
        TDelay = CInt(xx)

        xx = GetSetting("SuperGraphics2020", "Startup", "CDelay", 10)
        CDelay = CInt(xx)

        xx = GetSetting("SuperGraphics2020", "Startup", "Customer Name", "Synenor Seismographs")        ' read the value from the Registry Key
        CustomerName = xx

        xx = GetSetting("SuperGraphics2020", "Startup", "Customer Phone", "555-555-0100")        ' read the value from the Registry Key
        CustomerPhone = xx

        xx = GetSetting("SuperGraphics2020", "Startup", "PrintMode", True)      ' Printer Mode (locking)
        PrintMode = CBool(xx)

        xx = GetSetting("SuperGraphics2020", "Startup", "Color", True)          ' Color Print
        ColorPrint = CBool(xx)

        xx = GetSetting("SuperGraphics2020", "Startup", "Print_VS", True)      ' Print_VS
        PrintVS = CBool(xx)

        xx = GetSetting("SuperGraphics2020", "Startup", "RedialNum", 2)          ' Number of times to Redial if Modem Duplicate function fails to get the event
        RedialTimes = CInt(xx)

        xx = GetSetting("SuperGraphics2020", "Startup", "RedialMin", 2)          ' Number of minutes between each Redial
        RedialMinutes = CInt(xx)

        xx = GetSetting("SuperGraphics2020", "Startup", "FilePath", "YN")           ' Do we display the File Path of the NSM/NSZ/NSB file when we are displaying the file in Modem w/Trends or NSA ?
        ShowFile_Path = xx

        xx = GetSetting("SuperGraphics2020", "Startup", "DisplayGraphTime", False)          ' Should be display the Graph Time in the Report
        DisplayGraphTime = CBool(xx)

        ' Set Language

        ' Check the Language setting in the Registry, see if it matches the language that the PC is set to.  i
        ' f it doesn't, ask the user if they want to adopt the PC language setting or keep using the current language setting.
        LangPC = Globalization.CultureInfo.CurrentCulture.Name
        LangREG = GetSetting("SuperGraphics2020", "Startup", "Language", LangPC)

        Call Select_Language(LangREG, LangPC)     ' load up the resource files (language files) and populate the form with the appropriate language

    End Function

    ' Converts a range of bytes in FromNSB (each byte holding two hex digits) into a decimal number
    Public Function CvtToDec2(ByVal NSBinS As Object, ByVal NSBinE As Object) As Double
        Dim Power, HiNibble, LoNibble, NumBytes, ByteVal As Long
        Dim Total As Double

        Try
            ' If NSBinE is less than NSBinS, the loop never runs and the result is 0. Every index
            ' in the range must exist in FromNSB.
            NumBytes = NSBinE - NSBinS + 1

            For i As Object = NSBinS To NSBinE
                ByteVal = FromNSB(i)
                HiNibble = ByteVal \ 16
                LoNibble = ByteVal Mod 16
                ' Power is the exponent of the high nibble. Bytes are read most significant first,
                ' with each byte as two hex digits. Example: the two bytes &H12, &H34 give 1*16^3
                ' + 2*16^2 + 3*16 + 4 = 4660.
                Power = (NumBytes - (i - NSBinS)) * 2 - 1
                Total = Total + HiNibble * Math.Pow(16, Power) + LoNibble * Math.Pow(16, Power - 1)
            Next

            CvtToDec2 = Total
        Catch ex As Exception
            ' On any error the user gets a message and the function returns 0, so callers cannot
            ' tell a failure from a real zero.
            MsgBox(langRM.GetString("EN1329") + vbCrLf + vbCrLf + ex.Message, MsgBoxStyle.Exclamation, langRM.GetString("EN1263"))
        End Try
    End Function

    ' Reads the COM settings for the given protocol from the registry and stores them in the local graph entry
    Public Function Pull_COM_Settings_From_Registry(ByVal Prot As Object) As String
        ' An empty protocol falls back to the protocol stored as the default, and that protocol is
        ' the one returned.
        If Prot = "" Then Prot = GetSetting("SuperGraphics2020", "Startup", "COMDefault", "COMDIRECT")

        ' The stored value must have at least six comma-separated fields: port, baud, timeout,
        ' command delay, dial retries and retry interval. Any field left empty falls back to its
        ' own default below.
        Dim Settings() As String = GetSetting("SuperGraphics2020", "Startup", Prot, "1,38400,30,10,2,1").Split(","c)

        ' Only entry 0, the local connection, is written, so AllGraphs must already be
        ' dimensioned.
        AllGraphs(0).GraphSerial = "LOCAL"
        RemoteSerial = "LOCAL"
        AllGraphs(0).ConnectString = "AT"
        AllGraphs(0).COMPort = If(Settings(0) = "", 1, Convert.ToInt32(Settings(0)))
        AllGraphs(0).Baud = If(Settings(1) = "", 38400, Convert.ToInt32(Settings(1)))
        AllGraphs(0).TDelay = If(Settings(2) = "", 30, Convert.ToInt32(Settings(2)))
        ' The command delay is raised to at least 1 second before it is converted.
        If Settings(3) <> "" AndAlso CDbl(Settings(3)) < 1 Then Settings(3) = CStr(1)
        AllGraphs(0).CDelay = If(Settings(3) = "", 10, Convert.ToInt32(Settings(3)))
        AllGraphs(0).DialRetry = If(Settings(4) = "", 2, Convert.ToInt32(Settings(4)))
        AllGraphs(0).RetryInterval = If(Settings(5) = "", 1, Convert.ToInt32(Settings(5)))
        AllGraphs(0).UnlockCode = "0000"

        Return CStr(Prot)
    End Function

    ''' <summary>
    ''' Builds a text summary in Form1.txtMiscReports for each file in NSNames, using the layout
    ''' given by the matching entry in NSModes. Both lists must be the same length.
    ''' </summary>
    Public Function ExportSummaryReport(ByVal NSModes As Object, ByVal NSNames As Object)

        Dim zTemp() As Object
        Dim xReturn As Object
        Dim Diff As Single
        Dim BA As String
        Dim s As String
        Dim temp As String
        Dim tempNSType As String

        ' This assignment replaces any earlier report text instead of appending to it.
        Form1.txtMiscReports.Text = "** " + langRM.GetString("EN1229") + " **" + vbCrLf + vbCrLf

        If ECompany <> "" Then Form1.txtMiscReports.Text = Form1.txtMiscReports.Text + langRM.GetString("EN1136") + ": " + ECompany + vbCrLf
        If ELocation <> "" Then Form1.txtMiscReports.Text = Form1.txtMiscReports.Text + langRM.GetString("EN1137") + ": " + ELocation + vbCrLf
        If ENotes <> "" Then Form1.txtMiscReports.Text = Form1.txtMiscReports.Text + langRM.GetString("EN1139") + ": " + ENotes + vbCrLf

        Form1.txtMiscReports.Text = Form1.txtMiscReports.Text + "-----------------------------------------------------------------------------------" + vbCrLf

        ' The loop loads each listed file into the shared event globals, so the current file name
        ' and type are saved here and restored after the loop.
        temp = FileToUse
        tempNSType = NSType

        For i As Object = 0 To NSModes.count - 1 Step 1

            ' Only the first ";" field of each mode entry is used, to pick the W, P or B layout.
            ' Any other letter still loads the file but adds no lines.
            zTemp = Split(NSModes(i), ";")

            FileToUse = NSNames(i)

            ' These extension checks ignore case. An extension that matches none of them
            ' leaves NSType as it was for the previous file.
            If UCase(System.IO.Path.GetExtension(FileToUse)) = ".NSZ" Then NSType = "NS7"
            If UCase(System.IO.Path.GetExtension(FileToUse)) = ".NS8" Then NSType = "NS8"
            If UCase(System.IO.Path.GetExtension(FileToUse)) = ".NSB" Then NSType = "NS5"

            ' Check to see if we have to fool this by the Graph Type Coming in is NS5400 or NS7000
            If NSType = "NS5" Then
                NS5400.Get5400Data(True)
            Else
                Get7100Data(True)
            End If

            If zTemp(0) = "W" Then
                ' Waveform Mode
                ' **************
                Form1.txtMiscReports.Text = Form1.txtMiscReports.Text + langRM.GetString("EN1042") + CStr(EventNumber) + " / " + CStr(EDate) + " " + langRM.GetString("EN1070") + ": " + EGraph + vbCrLf

                ' Only a numeric value gets the unit suffix. Other text is printed as it is.
                If IsNumeric(EST) = True Then
                    s = EST & DisplayT & DisplayG & vbCrLf
                Else
                    s = EST & vbCrLf
                End If
                Form1.txtMiscReports.Text = Form1.txtMiscReports.Text + langRM.GetString("EN1051") + "  " + s

                ' An air trigger of "N" means no trigger, and it is reported as "N" with no
                ' pressure conversion.
                Diff = IIf(EAT = "N", 0, EAT)
                If Diff = "0" Then
                    BA = "N"
                Else
                    ' The two constants multiply to about 2.9e-9, which is the 20 micropascal dB
                    ' reference pressure expressed in psi. Example: 120 dBL gives 10^6 * 2.9e-9,
                    ' about 0.0029 psi, before the DSConv scaling.
                    xReturn = NEWdBpsi2MB(False, Math.Pow(10, (Val(EAT) / 20)) * 0.0000002 * 0.014507772020725387 * DSConv)   ' Air Overpressure
                    BA = xReturn(1) & xReturn(2)   ' Combine both contents of the array together as a string
                End If

                Form1.txtMiscReports.Text = Form1.txtMiscReports.Text + "Air Trigger :      " + BA + " / " + EAT + "dBL" + vbCrLf
                Form1.txtMiscReports.Text = Form1.txtMiscReports.Text + "Battery Level :    " + CStr(EBL) + vbCrLf + vbCrLf

                Form1.txtMiscReports.Text = Form1.txtMiscReports.Text + "         " + langRM.GetString("EN1203") + "            " + langRM.GetString("EN1199") + vbCrLf
                Form1.txtMiscReports.Text = Form1.txtMiscReports.Text + "R :       " + CStr(ELPPV) + DisplayT + DisplayG + "               " + CStr(ELHz) + vbCrLf
                Form1.txtMiscReports.Text = Form1.txtMiscReports.Text + "T :      " + CStr(ETPPV) + DisplayT + DisplayG + "               " + CStr(ETHz) + vbCrLf
                Form1.txtMiscReports.Text = Form1.txtMiscReports.Text + "V :      " + CStr(EVPPV) + DisplayT + DisplayG + "               " + CStr(EVHz) + vbCrLf

                If PrintVS = True Then
                    Form1.txtMiscReports.Text = Form1.txtMiscReports.Text + "VS :     " + CStr(PKVS) + DisplayT + DisplayG + "               " + vbCrLf
                End If

                xReturn = NEWdBpsi2MB(False, EAPPV)   ' ACPV
                ' A zero value from the conversion is printed as "N". The unit text in xReturn(2)
                ' is still appended.
                If Val(xReturn(1)) = 0 Then
                    BA = "N "
                Else
                    BA = xReturn(1) & " "
                End If
                Form1.txtMiscReports.Text = Form1.txtMiscReports.Text + langRM.GetString("EN1086") + ": " + BA & xReturn(2) & " / " & EdB & " dBL @ " & EAHz & " Hz" & vbCrLf & vbCrLf
            End If

            If zTemp(0) = "P" Then

                ' Combo Mode
                ' **********
                Form1.txtMiscReports.Text = Form1.txtMiscReports.Text + langRM.GetString("EN1197") + " # " + CStr(EventNumber) + " / " + CStr(EDate) _
                    + langRM.GetString("EN1216") + " " + langRM.GetString("EN1070") + ": " + EGraph + vbCrLf
                Form1.txtMiscReports.Text = Form1.txtMiscReports.Text + "         " + langRM.GetString("EN1203") + "            " + langRM.GetString("EN1199") + vbCrLf
                Form1.txtMiscReports.Text = Form1.txtMiscReports.Text + "R :      " + CStr(ELPPV) + DisplayT + DisplayG + "               " + CStr(ELHz) + vbCrLf
                Form1.txtMiscReports.Text = Form1.txtMiscReports.Text + "T :      " + CStr(ETPPV) + DisplayT + DisplayG + "               " + CStr(ETHz) + vbCrLf
                Form1.txtMiscReports.Text = Form1.txtMiscReports.Text + "V :      " + CStr(EVPPV) + DisplayT + DisplayG + "               " + CStr(EVHz) + vbCrLf

                If PrintVS = True Then
                    Form1.txtMiscReports.Text = Form1.txtMiscReports.Text + "VS :     " + CStr(PKVS) + DisplayT + DisplayG + "               " + vbCrLf
                End If

                xReturn = NEWdBpsi2MB(False, EAPPV)     ' ACPV
                If Val(xReturn(1)) = 0 Then
                    BA = "N "
                Else
                    BA = xReturn(1) & " "
                End If
                Form1.txtMiscReports.Text = Form1.txtMiscReports.Text + langRM.GetString("EN1086") + ": " + BA & xReturn(2) & " / " & EdB & " dBL @ " & EAHz & " Hz" & vbCrLf & vbCrLf
            End If

            If zTemp(0) = "B" Then
                ' Combo Mode
                ' **********
                Form1.txtMiscReports.Text = Form1.txtMiscReports.Text + langRM.GetString("EN1441") + CStr(EventNumber) + " / " + CStr(EDate) _
                    + langRM.GetString("EN1216") + " " + langRM.GetString("EN1070") + ": " + EGraph + vbCrLf
                Form1.txtMiscReports.Text = Form1.txtMiscReports.Text + "         " + langRM.GetString("EN1203") + "            " + langRM.GetString("EN1199") + _
                    "                  " + langRM.GetString("EN1044") + vbCrLf
                Form1.txtMiscReports.Text = Form1.txtMiscReports.Text + "R :      " + CStr(ELPPV) + DisplayT + DisplayG + "               " + CStr(ELHz) + Space(24 - Len(ELHz)) + CStr(ELPKTime) + vbCrLf
                Form1.txtMiscReports.Text = Form1.txtMiscReports.Text + "T :      " + CStr(ETPPV) + DisplayT + DisplayG + "               " + CStr(ETHz) + Space(24 - Len(ETHz)) + CStr(ETPKTime) + vbCrLf
                Form1.txtMiscReports.Text = Form1.txtMiscReports.Text + "V :      " + CStr(EVPPV) + DisplayT + DisplayG + "               " + CStr(EVHz) + Space(24 - Len(EVHz)) + CStr(EVPKTime) + vbCrLf

                If PrintVS = True Then
                    Form1.txtMiscReports.Text = Form1.txtMiscReports.Text + "VS :     " + CStr(PKVS) + DisplayT + DisplayG + "               " + vbCrLf
                End If

                xReturn = NEWdBpsi2MB(False, EAPPV)     ' ACPV
                If Val(xReturn(1)) = 0 Then
                    BA = "N "
                Else
                    BA = xReturn(1) & " "
                End If
                Form1.txtMiscReports.Text = Form1.txtMiscReports.Text + langRM.GetString("EN1086") + ": " + BA & xReturn(2) & " / " & EdB & " dBL @ " & Format(CDec(EAHz), "#0.00") & " Hz" & "            " & EAPKTime & vbCrLf & vbCrLf

            End If

        Next

        Form1.txtMiscReports.Text = Form1.txtMiscReports.Text + "** " + langRM.GetString("EN1230") + " **"

        ' The current file is reloaded so that the event globals again hold its data after the
        ' report.
        FileToUse = temp
        NSType = tempNSType
        If NSType = "NS5" Then
            NS5400.Get5400Data(False)
        Else
            Get7100Data(False)
        End If

    End Function

End Module
