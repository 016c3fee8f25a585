Imports System.IO
Imports System.Net.Sockets
Imports System.Threading.Tasks
Imports Xunit
Imports SuperGraphics.NET

''' <summary>
''' Downloads from the stand-in unit (stubs/unit, Unit.exe), serial SG7TEST, holding NS7 wave
''' events 1 to 3: over loopback TCP (the address book's TCP entry) and over a pseudo-terminal
''' linked as the COM port of the settings (the run preloads stubs/pty/libptyshim.so for its modem
''' lines). The message boxes the event listing shows are answered by Escape under the Xvfb display.
''' </summary>
Public Class DownloadTests
    Inherits EventFolderTest
    Implements IDisposable

    ''' <summary>
    ''' The unit's process, started by StartUnit at the top of each test and ended by StopUnit when
    ''' xUnit disposes the test class.
    ''' </summary>
    Private Unit As Process
    ''' <summary>
    ''' Address the unit reports on its first output line; it goes into the address book and into
    ''' the IPCall_Graph calls.
    ''' </summary>
    Private UnitAddress As String

    ''' <summary>
    ''' Starts the unit on the line: TCP, entered in the address book, or serial, linked as the COM
    ''' port of the settings.
    ''' </summary>
    Private Sub StartUnit(ByVal Line As String, Optional ByVal Options As String = "")
        ' The unit serves its events from this subfolder of Folder, the working directory it is
        ' started in.
        Directory.CreateDirectory(Path.Combine(Folder, "unit"))
        ' Three wave events, each carrying its own number 1 to 3, so a download can be checked by
        ' EventNumber.
        For N As Integer = 1 To 3
            EventFiles.WriteNS7Wave(Path.Combine(Folder, "unit", "E" & N & ".NSZ"), N)
        Next
        ' Loads the COM settings before the next line reads AllGraphs(0).COMPort for the serial
        ' option.
        Pull_COM_Settings_From_Registry("")
        ' Options are appended after any caller options, so "--code 1234" becomes "--code 1234
        ' --tcp 0", and a COMPort of 3 adds " --serial COM3".
        Options &= If(Line = "TCP", " --tcp 0", " --serial COM" & AllGraphs(0).COMPort)
        Dim Exe As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Unit.exe")
        ' Relative event paths resolve against Folder. Standard output is read for the address,
        ' and closing standard input is how StopUnit ends the unit.
        Unit = Process.Start(New ProcessStartInfo("mono", """" & Exe & """ " & Options & " unit/E1.NSZ unit/E2.NSZ unit/E3.NSZ") With {.UseShellExecute = False, .RedirectStandardInput = True, .RedirectStandardOutput = True, .WorkingDirectory = Folder})
        ' Blocks until the unit writes its first line and keeps the second space-separated word,
        ' so a line "a b" gives "b".
        UnitAddress = Unit.StandardOutput.ReadLine().Split(" "c)(1)
        Directory.CreateDirectory("c:/SUPERGRAPHICS2020")
        ' One address-book entry with fields joined by "[[", of kind TCP, at the unit's address.
        File.WriteAllText("c:/SUPERGRAPHICS2020/SGx2_AddBk.txt", "Test Co[[Quarry[[TCP[[" & UnitAddress & vbCrLf)
    End Sub

    ''' <summary>
    ''' Closes the unit's input, waits up to 5 s for it to exit and kills it otherwise, then lets
    ''' the base class clean up.
    ''' </summary>
    Public Sub StopUnit() Implements IDisposable.Dispose
        Unit.StandardInput.Close()
        If Not Unit.WaitForExit(5000) Then Unit.Kill()
        MyBase.Dispose()
    End Sub

    ''' <summary>
    ''' Clicks Tools / Download of the line in the started program, pressing Escape on each window
    ''' it opens.
    ''' </summary>
    Private Sub Download(ByVal f As Form1, ByVal Line As String)
        ' Windows already visible before the click, so only windows the download opens get Escape.
        Dim Before() As String = Xdotool("search --onlyvisible --name .").Split(CChar(vbLf))
        Dim Clicking As Boolean = True
        ' PerformClick runs on the test thread and is held by any modal box, so this task polls
        ' every 300 ms and presses Escape while a new window is visible.
        Dim Answer = Task.Run(Sub()
                                  While Clicking
                                      If Xdotool("search --onlyvisible --name .").Split(CChar(vbLf)).Except(Before).Any Then Xdotool("key Escape")
                                      Threading.Thread.Sleep(300)
                                  End While
                              End Sub)
        If Line = "TCP" Then f.mnuDownloadTCP.PerformClick() Else f.mnuDownloadSerial.PerformClick()
        ' The click has returned. Clearing the flag ends the polling, and the Wait means no Escape
        ' is sent after Download returns.
        Clicking = False
        Answer.Wait()
    End Sub

    Private Shared Function Count(ByVal Text As String, ByVal Part As String) As Integer
        ' Counts non-overlapping occurrences from the length removed: "ABAB" with "AB" gives (4 -
        ' 0) \ 2 = 2. Part must not be empty, because its length is the divisor.
        Return (Text.Length - Text.Replace(Part, "").Length) \ Part.Length
    End Function

    <Theory>
    <InlineData("TCP")>
    <InlineData("serial")>
    Public Sub DownloadingFetchesTheTwoEventsTheFolderLacks(ByVal Line As String)
        StartUnit(Line)
        ' The folder already holds event 1 under the unit's name, so only events 2 and 3 are new.
        EventFiles.WriteNS7Wave(Path.Combine(Folder, "SG7TEST-1.NSZ"), 1)
        Using f = StartForm1()
            ' Downloads are saved under AppPath, pointed here at the test folder.
            AppPath = Folder & Path.DirectorySeparatorChar
            Download(f, Line)
            Assert.EndsWith(": 2 event(s) downloaded", f.txtLOCAL.Text)
            ' Sorted because the test does not depend on the list's order.
            Dim names = f.EventsList.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).OrderBy(Function(n) n).ToArray
            Assert.Equal({"SG7TEST-1.NSZ", "SG7TEST-2.NSZ", "SG7TEST-3.NSZ"}, names)
            For N As Integer = 2 To 3
                ' Saved as the unit holds it, so it loads as a wave event.
                Assert.Equal(File.ReadAllBytes(Path.Combine(Folder, "unit", "E" & N & ".NSZ")), File.ReadAllBytes(Path.Combine(Folder, "SG7TEST-" & N & ".NSZ")))
                Assert.True(f.Get_Event(False, "SG7TEST-" & N & ".NSZ"))
                Assert.Equal("0A", NSMode)
                Assert.Equal(N, CInt(EventNumber))
                Assert.Equal(1.0, CDbl(ELPPV), 3)
                Assert.Equal(0.5, CDbl(ETPPV), 3)
                Assert.Equal(16.0, CDbl(ELHz), 1)
            Next
        End Using
    End Sub

    ''' <summary>
    ''' Drives SuperAuto directly: call, then unlock, after which NSx reads "NS7".
    ''' </summary>
    <Fact>
    Public Sub ContactAndUnlockOverTCP()
        StartUnit("TCP")
        Using f = StartForm1()
            Dim Unit As New SuperAuto(NSx, New TcpClient)
            Assert.True(Unit.IPCall_Graph(UnitAddress))
            Assert.Equal("TCP: CNXACK", f.txtLOCAL.Text)
            Assert.True(Unit.Unlock_Graph())
            Assert.Equal("NS7", NSx)
            Assert.Equal("Unlocked", f.TextBox10.Text)
            Unit.Kill_Call()
        End Using
    End Sub

    <Fact>
    Public Sub TheEventListOfAUnitHoldingThreeEvents()
        ' All three events are already in the folder, so the listing marks each as in folder and
        ' nothing downloads.
        StartUnit("TCP")
        For N As Integer = 1 To 3
            EventFiles.WriteNS7Wave(Path.Combine(Folder, "SG7TEST-" & N & ".NSZ"), N)
        Next
        Using f = StartForm1()
            Download(f, "TCP")
            For N As Integer = 1 To 3
                Assert.Contains("Event " & N & "  2024-03-15 10:20:30  in folder", f.txtCOMMS.Text)
            Next
            Assert.Equal("TCP: 0 event(s) downloaded", f.txtLOCAL.Text)
        End Using
    End Sub

    <Fact>
    Public Sub AWrongUnlockCodeIsRefused()
        ' The unit expects code 1234. The comms log must show five UNL attempts before the
        ' refusal, and no event is listed.
        StartUnit("TCP", "--code 1234")
        Using f = StartForm1()
            Download(f, "TCP")
            Assert.Equal(5, Count(f.txtCOMMS.Text, "UNL0000B"))
            Assert.Equal("TCP: UNL refused", f.txtLOCAL.Text)
            Assert.Equal(0, f.EventsList.Items.Count)
        End Using
    End Sub

    <Theory>
    <InlineData("TCP")>
    <InlineData("serial")>
    Public Sub AModemSettingsReplyWithABadCRCIsRefused(ByVal Line As String)
        StartUnit(Line, "--bad-crc DMM")
        Using f = StartForm1()
            ' Unit is Object so the same late-bound calls work on SuperAuto and SuperAutoSerial.
            ' The port is created on both lines but only opened for serial.
            Dim Unit As Object, Port As New IO.Ports.SerialPort("COM" & AllGraphs(0).COMPort, AllGraphs(0).Baud)
            If Line = "TCP" Then
                Unit = New SuperAuto(NSx, New TcpClient)
                Assert.True(Unit.IPCall_Graph(UnitAddress) And Unit.Unlock_Graph())
            Else
                Port.Open()
                Unit = New SuperAutoSerial(0, Port)
                Assert.True(Unit.Contact_Graph())
            End If
            Assert.True(Unit.Get_Graph_Configuration())
            ' The configuration reply is good, but the modem settings reply carries a bad CRC and
            ' must fail.
            Assert.False(Unit.Get_Modem_Config())
            Port.Close()
        End Using
    End Sub

    <Fact>
    Public Sub AStartIsConfirmedByTheUnitsReplyAndAHaltReplyWithoutItsPatternIsNot()
        StartUnit("TCP")
        ' A unit that answers every command with a line of its own.
        Dim Other As New TcpListener(System.Net.IPAddress.Loopback, 0)
        Other.Start()
        Task.Run(Sub()
                     Using c = Other.AcceptTcpClient(), s = c.GetStream()
                         Dim Buffer(255) As Byte, Reply() As Byte = Text.Encoding.ASCII.GetBytes(vbCrLf & "BUSY".PadRight(30))
                         While s.Read(Buffer, 0, 256) > 0
                             s.Write(Reply, 0, Reply.Length)
                         End While
                     End Using
                 End Sub)
        Using f = StartForm1()
            Dim Unit As New SuperAuto(NSx, New TcpClient)
            Assert.True(Unit.IPCall_Graph(UnitAddress) And Unit.Unlock_Graph())
            Assert.True(Unit.Start_Stop_Graph("GMNx0" & vbCr, True))
            Unit.Kill_Call()
            Unit = New SuperAuto(NSx, New TcpClient)
            ' The listener was bound to port 0, so its actual port is read back from
            ' LocalEndpoint.
            Assert.True(Unit.IPCall_Graph("127.0.0.1:" & CType(Other.LocalEndpoint, System.Net.IPEndPoint).Port))
            Assert.False(Unit.Start_Stop_Graph("HLTx0" & vbCr, True))
            Unit.Kill_Call()
        End Using
        Other.Stop()
    End Sub

    <Theory>
    <InlineData("TCP")>
    <InlineData("serial")>
    Public Sub AReplyWithABadCRCIsRetriedThenRefused(ByVal Line As String)
        StartUnit(Line, "--bad-crc DCM")
        Using f = StartForm1()
            Download(f, Line)
            ' Three DCM requests in the log show the bad-CRC reply was tried three times before
            ' the refusal.
            Assert.Equal(3, Count(f.txtCOMMS.Text, "DCMx01"))
            Assert.EndsWith(": DCM refused", f.txtLOCAL.Text)
        End Using
    End Sub
End Class
