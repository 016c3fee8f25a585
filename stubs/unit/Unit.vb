' Stand-in for the seismograph unit that SuperGraphics.NET downloads events from (SuperAuto.vb over
' TCP, SuperAutoSerial.vb over a serial line). It holds the events of the event files it is given
' and answers the program's commands on a loopback TCP port and on a pseudo-terminal.
'
'   mono Unit.exe [--tcp PORT] [--serial LINK] [--serial-no SN] [--code UNLOCK] [--bad-crc CMD] EVENTFILE...
'
' --tcp 0 takes a free port; --serial makes a pseudo-terminal and the link LINK to it (for example
' COM1 in the folder the program runs in, the name it opens for port 1). It prints "TCP
' 127.0.0.1:PORT" and "SERIAL /dev/pts/N" and serves until its input ends (Enter).
'
' Commands end in CR. Replies start on a new line (CR LF) and are framed: a 6-character header,
' the reply length from the header to the end as 8 digits, the data, and the CRC-32 register of
' header and data (start FF FF FF FF, no final XOR) as 4 bytes, high byte first. --bad-crc spoils
' that CRC in the replies to one command (DCM, DQM, ...).
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Runtime.InteropServices
Imports System.Text
Imports System.Threading

Module Unit

    Private ReadOnly Latin As Encoding = Encoding.GetEncoding(28591)
    Private ReadOnly Table(255) As UInteger
    Private ReadOnly Events As New SortedDictionary(Of Integer, String)
    Private SerialNo As String = "SG7TEST"
    Private Code As String = "0000"
    Private BadCrc As String = ""
    Private NS8 As Boolean
    Private LastDL As Integer

    Private Const O_RDWR As Integer = 2, O_NOCTTY As Integer = &H100
    Private Declare Function posix_openpt Lib "libc" (ByVal flags As Integer) As Integer
    Private Declare Function grantpt Lib "libc" (ByVal fd As Integer) As Integer
    Private Declare Function unlockpt Lib "libc" (ByVal fd As Integer) As Integer
    Private Declare Function ptsname Lib "libc" (ByVal fd As Integer) As IntPtr
    Private Declare Ansi Function open Lib "libc" (ByVal path As String, ByVal flags As Integer) As Integer
    Private Declare Function tcgetattr Lib "libc" (ByVal fd As Integer, <Out()> ByVal termios() As Byte) As Integer
    Private Declare Sub cfmakeraw Lib "libc" (<[In](), Out()> ByVal termios() As Byte)
    Private Declare Function tcsetattr Lib "libc" (ByVal fd As Integer, ByVal action As Integer, ByVal termios() As Byte) As Integer
    Private Declare Ansi Function symlink Lib "libc" (ByVal target As String, ByVal link As String) As Integer
    Private Declare Function PtyRead Lib "libc" Alias "read" (ByVal fd As Integer, <Out()> ByVal buf() As Byte, ByVal count As IntPtr) As IntPtr
    Private Declare Function PtyWrite Lib "libc" Alias "write" (ByVal fd As Integer, ByVal buf() As Byte, ByVal count As IntPtr) As IntPtr

    Sub Main(ByVal args() As String)
        For n As Integer = 0 To 255
            Dim c As UInteger = CUInt(n)
            For k As Integer = 1 To 8
                c = If((c And 1UI) = 1UI, &HEDB88320UI Xor (c >> 1), c >> 1)
            Next
            Table(n) = c
        Next
        Dim TcpPort As Integer = -1, Link As String = Nothing
        For i As Integer = 0 To args.Length - 1
            Select Case args(i)
                Case "--tcp" : i += 1 : TcpPort = CInt(args(i))
                Case "--serial" : i += 1 : Link = args(i)
                Case "--serial-no" : i += 1 : SerialNo = args(i)
                Case "--code" : i += 1 : Code = args(i)
                Case "--bad-crc" : i += 1 : BadCrc = args(i)
                Case Else : Load(args(i))
            End Select
        Next
        If TcpPort >= 0 Then
            Dim Listener As New TcpListener(IPAddress.Loopback, TcpPort)
            Listener.Start()
            Console.WriteLine("TCP 127.0.0.1:" & CType(Listener.LocalEndpoint, IPEndPoint).Port)
            Run(Sub()
                    Do
                        Dim S As NetworkStream = Listener.AcceptTcpClient().GetStream()
                        Run(Sub() Serve(Function(b) S.Read(b, 0, b.Length), Sub(b) S.Write(b, 0, b.Length)))
                    Loop
                End Sub)
        End If
        If Link IsNot Nothing Then
            Dim Master As Integer = posix_openpt(O_RDWR Or O_NOCTTY)
            grantpt(Master)
            unlockpt(Master)
            Dim Name As String = Marshal.PtrToStringAnsi(ptsname(Master))
            ' The unit keeps the line open itself, raw, so it stays up between the program's calls.
            Dim Slave As Integer = open(Name, O_RDWR Or O_NOCTTY), Term(255) As Byte
            tcgetattr(Slave, Term)
            cfmakeraw(Term)
            tcsetattr(Slave, 0, Term)
            If symlink(Name, Link) <> 0 Then Throw New IOException("cannot make the link " & Link)
            Console.WriteLine("SERIAL " & Name)
            Run(Sub() Serve(Function(b) CInt(PtyRead(Master, b, New IntPtr(b.Length))),
                            Sub(b)
                                Dim Done As Integer = 0
                                While Done < b.Length
                                    Dim Part() As Byte = b.Skip(Done).ToArray
                                    Dim n As Integer = CInt(PtyWrite(Master, Part, New IntPtr(Part.Length)))
                                    If n <= 0 Then Throw New IOException("line lost")
                                    Done += n
                                End While
                            End Sub))
        End If
        Console.Out.Flush()
        Console.In.ReadLine()
        If Link IsNot Nothing Then File.Delete(Link)
    End Sub

    Private Sub Run(ByVal Work As ThreadStart)
        Dim T As New Thread(Work)
        T.IsBackground = True
        T.Start()
    End Sub

    ''' <summary>
    ''' Keeps the event of an event file (mark AA BB BB AA; number big-endian at mark + 688) laid
    ''' out as the unit sends it: 38 bytes before the mark.
    ''' </summary>
    Private Sub Load(ByVal Name As String)
        Dim B As String = Latin.GetString(File.ReadAllBytes(Name))
        Dim M As Integer = B.IndexOf(ChrW(&HAA) & ChrW(&HBB) & ChrW(&HBB) & ChrW(&HAA), StringComparison.Ordinal)
        If M < 0 Then Throw New InvalidDataException(Name & " holds no event")
        B = New String(ChrW(0), Math.Max(0, 38 - M)) & B.Substring(Math.Max(0, M - 38))
        Events(AscW(B(38 + 688)) * 256 + AscW(B(38 + 689))) = B
        NS8 = NS8 Or Name.ToUpperInvariant.EndsWith(".NS8")
    End Sub

    ''' <summary>
    ''' Answers each command line of one connection until it closes.
    ''' </summary>
    Private Sub Serve(ByVal Receive As Func(Of Byte(), Integer), ByVal Send As Action(Of Byte()))
        Dim Unlocked As Boolean, Line As New StringBuilder, Buf(4095) As Byte
        Try
            Do
                Dim N As Integer = Receive(Buf)
                If N <= 0 Then Exit Do
                For k As Integer = 0 To N - 1
                    If Buf(k) = 13 Then
                        Dim Reply() As Byte = Latin.GetBytes(Answer(Line.ToString, Unlocked))
                        If Reply.Length > 0 Then Send(Reply)
                        Line.Clear()
                    ElseIf Buf(k) <> 10 Then
                        Line.Append(ChrW(Buf(k)))
                    End If
                Next
            Loop
        Catch ex As IOException
        End Try
    End Sub

    Private Function Answer(ByVal Cmd As String, ByRef Unlocked As Boolean) As String
        ' The unlock reply is 14 characters, the hex text of UNLx010 (NS7) or UNLx810 (NS8); a wrong
        ' code gets that of UNLxNAK.
        If Cmd.StartsWith("UNL") Then
            Unlocked = (Cmd = "UNL" & Code & "B")
            Return If(Unlocked, If(NS8, "554E4C78383130", "554E4C78303130"), "554E4C784E414B")
        End If
        If Not Unlocked Or Cmd.Length < 3 Then Return ""
        Dim R As String = ""
        Select Case Cmd.Substring(0, 3)
            ' Configuration: FF, serial, firmware 2.2 (its major byte 36 bytes after FF).
            Case "DCM" : R = Frame("DCMx01", "FF" & SerialNo.PadRight(34, ChrW(0)) & ChrW(2) & ChrW(2))
            Case "DMM" : R = Frame("DMMx01", "DIRECT")
            Case "GFS" : R = Frame("GFSx01", Word(Events.Count) & Word(1500))
            Case "VML" : R = Frame("VMLx01", "UNIT " & SerialNo & " HOLDS " & Events.Count & " EVENTS")
            Case "GAD" : R = Frame("GADx01", Summary())
            Case "DQM" : R = Frame("DQSx01", Summary() & Listing() & New String(ChrW(&HCC), 10))
            Case "DEM" : R = Download(Cmd)
            Case "GMN" : R = (vbCrLf & "474D4E7830 MONITORING").PadRight(32)
            Case "HLT" : R = (vbCrLf & "484C547830 HALTED").PadRight(32)
            Case "RST" : R = (vbCrLf & "NS810 Fresh start").PadRight(32)
        End Select
        If BadCrc <> "" And Cmd.StartsWith(BadCrc) And R <> "" Then R = R.Substring(0, R.Length - 1) & ChrW(AscW(R(R.Length - 1)) Xor 1)
        Return R
    End Function

    Private Function Frame(ByVal Head As String, ByVal Data As String) As String
        Dim Body As String = Head & (Head.Length + 8 + Data.Length + 4).ToString("00000000") & Data
        Dim C As UInteger = CRC(Body)
        Return vbCrLf & Body & ChrW(CInt(C >> 24)) & ChrW(CInt((C >> 16) And 255UI)) & ChrW(CInt((C >> 8) And 255UI)) & ChrW(CInt(C And 255UI))
    End Function

    Private Function CRC(ByVal Data As String) As UInteger
        Dim C As UInteger = &HFFFFFFFFUI
        For Each Ch As Char In Data
            C = Table(CInt((C Xor CUInt(AscW(Ch))) And 255UI)) Xor (C >> 8)
        Next
        Return C
    End Function

    Private Function Word(ByVal N As Integer) As String
        Return ChrW(N >> 8) & ChrW(N And 255)
    End Function

    ''' <summary>
    ''' Two bytes, the serial (zero-filled to 20 bytes), the last event stored and the last one
    ''' downloaded.
    ''' </summary>
    Private Function Summary() As String
        Dim Last As Integer = If(Events.Count = 0, 0, Events.Keys.Max)
        Return ChrW(0) & ChrW(0) & SerialNo.PadRight(20, ChrW(0)) & Word(Last) & Word(LastDL)
    End Function

    ''' <summary>
    ''' One 40-byte record per event: CC, type 01, number, the date (year - 2000, month, day) at +24
    ''' and the time at +29, from the event's header.
    ''' </summary>
    Private Function Listing() As String
        Dim L As New StringBuilder
        For Each E In Events
            Dim H As String = E.Value.Substring(38 + 440, 8)
            L.Append(ChrW(&HCC) & ChrW(1) & Word(E.Key) & New String(ChrW(0), 20) & H.Substring(0, 3) & ChrW(0) & ChrW(0) & H.Substring(5, 3) & New String(ChrW(0), 8))
        Next
        Return L.ToString
    End Function

    ''' <summary>
    ''' DEM request: DEMx0000000048, the CRC as 8 hex digits, 16 characters, the event number as 6
    ''' digits and 9999. The CRC covers the request with 00000000 in its place and the last 10
    ''' digits as 5 bytes. The event is sent after DEMx01 and ends with CR LF (the framing that
    ''' stubs/NS7100Multi takes off); a request that does not check out, or names no event held,
    ''' gets DEMx 00 "43" 00.
    ''' </summary>
    Private Function Download(ByVal Cmd As String) As String
        Dim Refused As String = vbCrLf & "DEMx" & ChrW(0) & "43" & ChrW(0) & vbCrLf
        Dim N As Integer
        If Cmd.Length <> 48 OrElse Not Integer.TryParse(Cmd.Substring(38, 6), N) OrElse Not Events.ContainsKey(N) Then Return Refused
        Dim Req As String = Cmd.Substring(0, 14) & "00000000" & Cmd.Substring(22, 16)
        For k As Integer = 38 To 46 Step 2
            Req &= ChrW(Convert.ToInt32(Cmd.Substring(k, 2), 16))
        Next
        If CRC(Req).ToString("X8") <> Cmd.Substring(14, 8) Then Return Refused
        LastDL = Math.Max(LastDL, N)
        Return vbCrLf & "DEMx01" & Events(N) & vbCrLf
    End Function

End Module
