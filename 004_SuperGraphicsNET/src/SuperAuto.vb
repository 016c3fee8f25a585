' Drives a TCP session with a remote device, called a graph here. It connects to a host:port
' address, unlocks the device, then sends short ASCII commands and collects each reply into the
' shared RIB buffer. Each request method runs the same cycle, with a few retries:
' Send_Graph_Command, then Receive_From_Graph, then Find_Starting_Point to locate the reply
' header, then Compare_CRC to verify the four trailing check bytes. Results pass through
' class-wide fields rather than return values. StartPoint marks the header, OK2GO and CRCOK carry
' success, and FirmMaj, set by Get_Graph_Configuration, decides whether later configuration reads
' are CRC-checked. Event downloads are also run through external DLL routines via temporary files
' and matched against the requested event number.
Imports System
Imports System.Net.Sockets
Imports System.Text
Imports System.IO
Imports Microsoft.VisualBasic
Imports System.Threading
Imports System.Net
Imports System.Drawing

''' <summary>
''' An instance owns one TcpClient, and every request reuses the fields below, so requests must run
''' one at a time on the same instance.
''' </summary>
Public Class SuperAuto

    Private Encoding2 As New System.Text.UTF8Encoding
    ''' <summary>
    ''' Replaced by the client passed to New; all sends and reads go through this one connection.
    ''' </summary>
    Private _NewClient As New TcpClient
    Private IBRemote As System.Net.Sockets.TcpClient

    ''' <summary>
    ''' Assigned on every Send_Graph_Command and read by Receive_From_Graph and Kill_Call, so a
    ''' command must be sent before either of those is used.
    ''' </summary>
    Private NewRStream As NetworkStream
    Private ri As String
    Private NSCommand As String
    Private LTitle As String
    ''' <summary>
    ''' Progress prefix copied from _UserText so Receive_From_Graph can append the running byte
    ''' count to it in txtTCP1.
    ''' </summary>
    Private txt8Hold As String
    ''' <summary>
    ''' Stored as text and compared against 0 by Get_Modem_Config and Get_Flash_Config.
    ''' </summary>
    Private FirmMaj As String
    Private fs As FileStream
    Private s As StreamWriter
    Private NewStream As NetworkStream
    Private LClientID As Long
    Private Email, EmailAlt As String
    Private InBuff As Integer
    ''' <summary>
    ''' StartPoint is the index in RIB of the last header found; Find_Starting_Point searches from
    ''' it and Compare_CRC checksums from it. Event2GetSA is the event number that
    ''' Check_DEM_Received must find in the decoded download.
    ''' </summary>
    Private Y, Z, RCounter, ReDialCount, StartPoint, Event2GetSA, NSEvents As Integer
    ''' <summary>
    ''' CRCOK means the last reply passed its check; OK2GO is the broader go-ahead flag, and
    ''' Find_Starting_Point also overwrites it on every search.
    ''' </summary>
    Private CRCOK, OK2GO As Boolean
    Private _CallAddress, _GraphSerial, _NSx1 As String
    Private _UserText As Control
    Private _CallType As String
    Private x As Integer
    Private SA_cnxDateTime As DateTime
    Private SA_Guid As System.Guid
    Private SQL_OLE_reader As System.Data.SqlClient.SqlDataReader
    Private SQL_OLE_cmd As System.Data.SqlClient.SqlCommand
    Private SQL_OLE_reader2 As System.Data.SqlClient.SqlDataReader
    Private SQL_OLE_cmd2 As System.Data.SqlClient.SqlCommand

    ''' <summary>
    ''' External converter that reads the raw download file and writes a processed file;
    ''' Check_DEM_Received treats a return of 0 as success.
    ''' </summary>
    Private Declare Function synenor_ProcessDownloads Lib "NS7100Multi.dll" _
    (ByVal inFileName As String, _
    ByVal outFileName As String) As Byte

    ''' <summary>
    ''' One decoded event record, filled by Build_EventArray.
    ''' </summary>
    Public Structure EventInfo
        Dim EventType As String
        Dim EventNumber As String
        Dim EventDateTime As DateTime
        Dim EventCRC As String
    End Structure
    ''' <summary>
    ''' Build_EventArray indexes this from 1, so slot 0 stays unused and at most 1500 events fit.
    ''' </summary>
    Dim AllEvents(1500) As EventInfo
    ''' <summary>
    ''' NSx1 is not used. Progress text for downloads and listings is written to Form1.txtLOCAL
    ''' through _UserText.
    ''' </summary>
    Public Sub New(ByVal NSx1 As Object, ByVal NewClient As Object)
        _NewClient = NewClient
        _UserText = Form1.txtLOCAL
    End Sub

    ''' <summary>
    ''' Expects ComLine as host:port and splits it at the first colon, so "gate:4001" gives host
    ''' "gate" and port "4001". A host that is not a literal IP is resolved by DNS and its first
    ''' address is used. Returns OK2GO, which is True only when Connect succeeds; each outcome is
    ''' also reported through Form1.COMStatus.
    ''' </summary>
    Public Function IPCall_Graph(ByVal ComLine As Object) As Boolean
        _CallAddress = ComLine
        SA_Guid = System.Guid.NewGuid
        Dim ret2 As Boolean = False

        OK2GO = False

        ReDialCount = 0
        ' NSEvents stays -1 until Build_EventArray counts events from 0.
        NSEvents = -1
        If _CallAddress <> "" And InStr(1, _CallAddress, ":", CompareMethod.Binary) > 0 Then  'Call graph at IP address
            Dim ipaddress As String = _CallAddress.Substring(0, InStr(1, _CallAddress, ":", CompareMethod.Binary) - 1)
            Dim ipport As String = _CallAddress.Substring(InStr(1, _CallAddress, ":", CompareMethod.Binary))
            SA_cnxDateTime = DateTime.Now
            Dim addresstgt As System.Net.IPAddress
            If Not System.Net.IPAddress.TryParse(ipaddress, addresstgt) Then
                'not an IP address, try to resolve as DNS name
                Try
                    Dim resolvedAddress As System.Net.IPHostEntry = System.Net.Dns.GetHostEntry(ipaddress)
                    ipaddress = resolvedAddress.AddressList(0).ToString
                Catch
                    ' When lookup fails the host text stays unparsed, so IPAddress.Parse in the
                    ' next block throws and the call ends in the catch with CNXNACK.
                    Form1.COMStatus("TCP", "PortNACK")
                    OK2GO = False
                End Try
            End If
            Try
                _NewClient.Connect(System.Net.IPAddress.Parse(ipaddress), CInt(ipport))
                Form1.COMStatus("TCP", "CNXACK")
                OK2GO = True
            Catch excsock As Exception
                ' A closed TcpClient cannot be reconnected, so after this a new client has to be
                ' supplied through New.
                _NewClient.Close()
                Form1.COMStatus("TCP", "CNXNACK")
                OK2GO = False
                ret2 = False
            End Try
        Else
            MsgBox("Port # not found in Call Address: " & _CallAddress, , "Call Failed")
            Form1.COMStatus("TCP", "PortNACK")
            OK2GO = False
        End If
        IPCall_Graph = OK2GO
    End Function
    ''' <summary>
    ''' Requires that a command was sent first, since NewRStream is only assigned in
    ''' Send_Graph_Command.
    ''' </summary>
    Public Function Kill_Call()
        NewRStream.Close()
    End Function
    ''' <summary>
    ''' Acts only when IPCall_Graph succeeded. It sends the unlock command with a fixed code until
    ''' the 14-byte reply contains one of two known hex strings, and the string that matched sets
    ''' the shared NSx to "NS7" or "NS8". Returns True and turns TextBox10 green only if a match was
    ''' found and the socket is still open; otherwise OK2GO is cleared.
    ''' </summary>
    Public Function Unlock_Graph()
        Unlock_Graph = False
        Dim Auth As String = "0000"
        If OK2GO Then
            If _NewClient.Connected Then
                RCounter = 1
                ri = ""
                CRCOK = True
                ' RCounter starts at 1 and the test is < 6, which allows at most five sends.
                While InStr(1, ri, "554E4C78303130", CompareMethod.Text) = 0 And InStr(1, ri, "554E4C78383130", CompareMethod.Text) = 0 And RCounter < 6 And _NewClient.Connected

                    Send_Graph_Command("UNL" & Auth & "B" & vbCrLf)
                    ' Passing "535352" makes Receive_From_Graph stop after 14 bytes instead of
                    ' reading a length field.
                    Receive_From_Graph("535352".ToCharArray)
                    If RIB Is Nothing Then
                        ri = ""
                    Else
                        ri = System.Text.Encoding.ASCII.GetString(RIB)
                    End If
                    RCounter = RCounter + 1
                End While

                ' Cleared first so a failed unlock leaves NSx empty.
                NSx = ""
                If InStr(1, ri, "554E4C78303130", CompareMethod.Text) > 0 Then NSx = "NS7"
                If InStr(1, ri, "554E4C78383130", CompareMethod.Text) > 0 Then NSx = "NS8"
                If NSx <> "" And _NewClient.Connected Then
                    If _NewClient.Connected Then
                        Unlock_Graph = True
                        Form1.TextBox10.BackColor = System.Drawing.Color.Lime
                        Form1.TextBox10.Text = "Unlocked"
                        Form1.TextBox10.Refresh()
                    Else
                        OK2GO = False
                    End If
                Else
                    OK2GO = False
                End If
            Else
                OK2GO = False
            End If
        End If
    End Function

    ''' <summary>
    ''' Fetches the stream on each call, UTF-8 encodes the command and writes it in one call; when
    ''' the comms tab is visible the text is echoed to txtCOMMS. Errors only raise a message box, so
    ''' callers learn of a failed send from the reply that never comes.
    ''' </summary>
    Private Function Send_Graph_Command(ByVal SCommand As Object)
        Try
            NewRStream = _NewClient.GetStream
            Dim SendBytes() As [Byte] = Encoding2.GetBytes(SCommand)
            NewRStream.Write(SendBytes, 0, SendBytes.Length)
            If Form1.TabControl1.Visible = True Then
                Form1.txtCOMMS.Text &= CType(SCommand, Char()) & vbCrLf
            End If

        Catch excep1 As Exception
            MsgBox("COMMS - Sending")
        End Try
    End Function

    ''' <summary>
    ''' Collects bytes into RIBIn, polling once a second, until one of four things happens: the
    ''' expected length is reached, no data arrives for CDelay seconds, CRCOK is set, or the socket
    ''' drops. For most replies the length is read from the header. The unlock reply and the start,
    ''' halt and reset replies use fixed lengths. DEMx01 replies end on a CR LF that triggers
    ''' Check_DEM_Received. On exit RIB is replaced by the collected bytes, or by Nothing if none
    ''' arrived.
    ''' </summary>
    Public Function Receive_From_Graph(ByVal NSResponse As Object) 'NSResponse is what we expect to be returned
        Dim SearchChar As String = ""
        Dim ExpectedBytes As Integer = 99999999
        Dim Solved As Boolean = False
        Dim RIBIn() As Byte
        Dim TrueEnd2 As Integer = 0
        CRCOK = False   'if CRCOK is still false after the calling routine runs then we do not change the structure of the calling arrays
        Dim InBuff As Integer = 0
        ' Marking DEMx01 as solved keeps the length parse below from running, so its reply ends
        ' only through CRCOK, timeout or disconnect.
        If CStr(NSResponse) = "DEMx01" Then Solved = True
        If CStr(NSResponse) = "535352" Then
            Solved = True
            ExpectedBytes = 14
        End If
        Dim ExtraBytes As Integer = 0
        ' Start, halt and reset replies are taken as 32 bytes.
        If InStr(1, NSResponse, "GMNx0", CompareMethod.Binary) > 0 Or InStr(1, NSResponse, "HLTx0", CompareMethod.Binary) > 0 Or InStr(1, NSResponse, "RSTx0", CompareMethod.Binary) > 0 Then
            If InStr(1, NSResponse, "GMNx0", CompareMethod.Binary) > 0 Then ExtraBytes = 30
            Solved = True
            ExpectedBytes = 32
        End If
        Dim StartTime As DateTime = Now
        Do
            Wait_Seconds(1)
            Try
                Dim numbytes As Integer = _NewClient.Available
                If (numbytes > 0) Then

                    ' Sized to Available, which is read once, so each Read takes at most what was
                    ' already waiting.
                    Dim InBuffB(numbytes) As [Byte]
                    InBuff = NewRStream.Read(InBuffB, 0, numbytes)
                    If InBuff > 0 Then

                        If Form1.TabControl1.Visible = True Then
                            Form1.txtCOMMS.Text &= Encoding.UTF8.GetChars(InBuffB, 0, InBuff) & vbCrLf
                        End If
                        ' Resetting the start time on every arrival makes CDelay an idle timeout,
                        ' not a limit on the whole transfer.
                        StartTime = Now
                        ' The upper bound becomes the new byte count, so UBound(RIB) later equals
                        ' the number of bytes received, which Get_Gad relies on when writing RIB
                        ' out.
                        ReDim Preserve RIBIn(TrueEnd2 + InBuff)
                        Buffer.BlockCopy(InBuffB, 0, RIBIn, TrueEnd2, InBuff)
                        TrueEnd2 += InBuff


                        If Solved = False Then
                            ReDim RIB(TrueEnd2)   'What is needed at the end of every change to the RIB array in a function
                            RIB = RIBIn
                            ' The header search restarts from 0 on each pass because newly arrived
                            ' bytes may complete a header that was cut off earlier.
                            StartPoint = 0
                            Find_Starting_Point(NSResponse, 6, False)
                            If TrueEnd2 >= 15 And StartPoint > 0 And OK2GO Then
                                ' The reply length is eight ASCII digits just after the
                                ' 6-character header. For example, "DCMx01" followed by "00000120"
                                ' gives ExpectedBytes = StartPoint + 120. TrueEnd2 >= 15 makes sure
                                ' those digits have arrived.
                                For x = StartPoint + 6 To StartPoint + 13
                                    SearchChar &= Convert.ToChar(RIB(x))
                                Next
                                ExpectedBytes = StartPoint + Convert.ToUInt32(SearchChar)
                                Solved = True
                            End If
                        End If
                        ' Clamps the index so the CR LF test never reads before the start of the
                        ' array.
                        Dim CRLFEnd As Integer = Math.Max(TrueEnd2, 2)
                        ' A DEMx01 reply is checked each time the received data ends in CR LF;
                        ' Check_DEM_Received sets CRCOK, which ends the loop.
                        If CStr(NSResponse) = "DEMx01" And RIBIn(CRLFEnd - 2) = 13 And RIBIn(CRLFEnd - 1) = 10 Then   'Sub checks for DEMx01 return
                            ReDim RIB(TrueEnd2)   'What is needed at the end of every change to the RIB array in a function
                            RIB = RIBIn
                            StartPoint = 0
                            Find_Starting_Point(NSResponse, 6, False)
                            If OK2GO And StartPoint > 0 Then
                                Check_DEM_Received(TrueEnd2)
                            End If
                        End If
                    End If
                End If
            Catch e8 As Exception
                MsgBox("COMMS - receiving")
                CRCOK = False
                ' Pushing TrueEnd2 past ExpectedBytes forces the loop to end after a read error.
                TrueEnd2 = ExpectedBytes + 1
            End Try
            ' Shows the running byte count after the progress prefix the caller stored in
            ' txt8Hold.
            Form1.txtTCP1.Text = txt8Hold & "Bytes in = " & TrueEnd2
            Form1.txtTCP1.Refresh()
        Loop Until TrueEnd2 >= ExpectedBytes Or Now > StartTime.AddSeconds(CDelay) Or CRCOK = True Or _NewClient.Connected = False
        If CStr(NSResponse) <> "DEMx01" Then   'pointless calling RIB on each instance, when the second calling function on graph side holds off
            ReDim RIB(TrueEnd2)   'What is needed at the end of every change to the RIB array in a function
            RIB = RIBIn
        End If
    End Function
    ''' <summary>
    ''' Writes the DEMx01 reply, from the header at StartPoint up to EndPoint, plus one CR byte into
    ''' SUPERIN.TMP. It converts that with synenor_ProcessDownloads into SUPEROUT.TMP, then into
    ''' SUPERFILE.TMP, and reads the first 734 bytes. The bytes become a hex string of two uppercase
    ''' digits each; a fixed marker is searched for, and the four hex digits 1376 characters past it
    ''' are compared with Event2GetSA. CRCOK is True only when that number matches, and I/O errors
    ''' clear OK2GO as well.
    ''' </summary>
    Function Check_DEM_Received(ByVal EndPoint) As Boolean
        Dim NewEvent() As Byte = {&HD}
        CRCOK = False
        Dim TMPFIL As String = AppPath & "SUPEROUT.TMP"
        Dim TMPFIL2 As String = AppPath & "SUPERIN.TMP"
        Dim TMPFIL3 As String = AppPath & "SUPERFILE.TMP"

        Try
            Dim FileOutBin As FileStream = New FileStream(TMPFIL2, FileMode.Create, FileAccess.Write)

            FileOutBin.Write(RIB, StartPoint, EndPoint - StartPoint)
            FileOutBin.Write(NewEvent, 0, 1)
            FileOutBin.Close()
            ' Deleting the old output first means a leftover file cannot pass the Exists test
            ' below after a failed conversion.
            If System.IO.File.Exists(TMPFIL) Then
                System.IO.File.Delete(TMPFIL)
            End If
            If Not System.IO.File.Exists(TMPFIL2) Then
                MsgBox("Check_DEM failed")
                OK2GO = False
                Exit Function
            End If
            synenor_ClearStructures()
            Dim checkresult As Integer = synenor_ProcessDownloads(TMPFIL2, TMPFIL)
            synenor_ClearStructures()
            If System.IO.File.Exists(TMPFIL) And checkresult = 0 Then
                Dim theFileBin(734) As [Byte]
                Dim reader As Integer = synenor_ReadSynenorCreateTmp(TMPFIL, TMPFIL3)
                synenor_ClearStructures()
                Dim DFFB As String = ""
                If System.IO.File.Exists(TMPFIL3) And reader = 0 Then

                    Dim FileInBin As FileStream = New FileStream(TMPFIL3, FileMode.Open, FileAccess.Read)
                    Dim reable As Integer = 734
                    FileInBin.Read(theFileBin, 0, reable)
                    FileInBin.Close()
                    For x = 0 To 733
                        ' Hex gives one digit for values below 16; RSet pads it to two with a
                        ' space, which the next line turns into 0, so 0x0A becomes "0A".
                        Dim ZB As String = RSet(Hex(theFileBin(x)), 2)
                        DFFB &= Replace(ZB, " ", "0", , , CompareMethod.Binary)
                    Next
                    Dim greg As Integer = InStr(1, DFFB, "AABBBBAA", CompareMethod.Binary)
                    If greg > 0 Then
                        ' Mid counts from 1 at the marker's first digit. With the marker at
                        ' position 1, the number comes from characters 1377 to 1380, which are
                        ' bytes 688 and 689 of the file read big-endian. "0025" gives 37 and
                        ' matches a request for event 37.
                        If Event2GetSA = Convert.ToInt32(Mid(DFFB, greg + 1376, 4), 16) Then
                            CRCOK = True
                        Else
                            CRCOK = False
                        End If
                    Else
                        CRCOK = False
                    End If
                Else
                    CRCOK = False
                End If
            Else
                CRCOK = False
            End If
        Catch excep2 As Exception
            MsgBox("Check_DEM" & vbCrLf & vbCrLf & excep2.Message)
            OK2GO = False
        End Try
    End Function

    ''' <summary>
    ''' Scans RIB from StartPoint for Num2Check elements matching SearchArray. With HexOrNot False
    ''' each character is compared by its ASCII code; with HexOrNot True the array's bytes are
    ''' compared directly. A match at index 0, or within the last seven bytes, also yields
    ''' StartPoint 0.
    ''' </summary>
    Private Function Find_Starting_Point(ByVal SearchArray As Object, ByVal Num2Check As Object, ByVal HexOrNot As Object)
        Try
            Dim Solved As Boolean
            x = StartPoint
            OK2GO = False
            Solved = False
            ' On a hit, OK2GO becomes True. OK2GO is the class-wide flag, so every search
            ' overwrites the caller's state. A miss leaves OK2GO False and sets StartPoint to 0,
            ' which callers testing StartPoint > 0 take as not found.
            While OK2GO = False And x < UBound(RIB) - 6
                For Y = x To x + Num2Check - 1
                    If Not HexOrNot Then
                        If RIB(Y) = Asc(SearchArray(Y - x)) Then
                            Solved = True 'start point found
                        Else
                            Solved = False
                            Exit For
                        End If
                    End If
                    If HexOrNot Then
                        If RIB(Y) = SearchArray(Y - x) Then
                            Solved = True 'start point found
                        Else
                            Solved = False
                            Exit For
                        End If
                    End If
                Next
                If Solved Then
                    OK2GO = True
                Else
                    x += 1
                End If
            End While
            If x + 7 >= UBound(RIB) Then
                StartPoint = 0
            Else
                StartPoint = x
            End If

        Catch excep4 As Exception
            MsgBox("find starting point" & vbCrLf & excep4.Message)
            OK2GO = False
        End Try
    End Function
    ''' <summary>
    ''' Same scan as Find_Starting_Point, but over FromNSB and always comparing values directly,
    ''' while the scan limit is still taken from UBound(RIB); a miss sets StartPoint to 2.
    ''' </summary>
    Private Function Find_Starting_PointB(ByVal SearchArray As Object, ByVal Num2Check As Object)
        Try
            Dim Solved As Boolean
            x = StartPoint
            OK2GO = False
            Solved = False
            While OK2GO = False And x < UBound(RIB) - 6
                For Y = x To x + Num2Check - 1
                    If FromNSB(Y) = SearchArray(Y - x) Then
                        Solved = True 'start point found
                    Else
                        Solved = False
                        Exit For
                    End If
                Next
                If Solved Then
                    OK2GO = True
                Else
                    x += 1
                End If
            End While
            If x + 7 >= UBound(RIB) Then
                StartPoint = 2
            Else
                StartPoint = x
            End If

        Catch excep3 As Exception
            MsgBox("find starting pointb" & vbCrLf & excep3.Message)
        End Try
    End Function
    ''' <summary>
    ''' Reads the remote serial text in up to four attempts. Each attempt sends GADx00 when IO is
    ''' "O" and two empty commands otherwise, then locates the GADx01 header and checks its CRC. The
    ''' serial is the ASCII run in FromNSB from 16 to 36 bytes past the header, ending at the first
    ''' zero byte, and is stored in RemoteSerial.
    ''' </summary>
    Public Function Get_Gad(ByVal IO)
        Dim GADX As String
        CRCOK = False
        RCounter = 0
        While CRCOK = False And RCounter < 4
            RCounter += 1
            Wait_Seconds(2)
            If IO = "O" Then
                Send_Graph_Command("GADx00" & vbCr)
            Else
                Send_Graph_Command("")
                Wait_Seconds(2)
                Send_Graph_Command("")
            End If
            Receive_From_Graph("GADx01".ToCharArray)
            If _NewClient.Connected Then
                StartPoint = 0
                Find_Starting_Point("GADx01".ToCharArray, 6, False)
                If StartPoint > 0 And OK2GO = True Then
                    Compare_CRC("GAD")
                End If

                If CRCOK Then
                    RemoteSerial = ""
                    For x = StartPoint + 16 To StartPoint + 36
                        If FromNSB(x) = 0 Then Exit For
                        RemoteSerial += Chr(FromNSB(x))
                    Next
                    GADX = ""
                    ' A serial that contains % or is longer than 10 characters is treated as
                    ' corrupt: the raw reply is saved to GADBROKE.txt on the root of the startup
                    ' drive, and RemoteSerial becomes "N/A:" plus the current time.
                    If InStr(1, RemoteSerial, "%", CompareMethod.Binary) > 0 Or Len(RemoteSerial) > 10 Then

                        Try

                            Dim FileOutBin2 As FileStream = New FileStream(Path.GetPathRoot(Application.StartupPath) & "SUPERGRAPHICS2020\GADBROKE.txt", FileMode.Create, FileAccess.Write)
                            ' UBound(RIB) equals the received byte count, so this writes exactly
                            ' the reply.
                            FileOutBin2.Write(RIB, 0, UBound(RIB))
                            FileOutBin2.Close()
                            GADX = " (GADBROKE.TXT) !! Startpoint(x) = " & StartPoint & "(" & x & ")"
                            RemoteSerial = "N/A:" & Date.Now

                        Catch excepiso As Exception
                            MsgBox("Cannot create c:\SUPERGRAPHICS2020\GADBROKE.txt")
                        End Try
                    End If

                    If IO = "O" Then
                    End If
                Else
                    CRCOK = False
                End If
            Else
                CRCOK = False
            End If
        End While

    End Function
    Public Function Report_Graph_LogHOLD(ByVal GraphID As Object, ByVal Left2DL As Object, ByVal LastDL As Object, ByVal LastStored As Object) 'Called from Service Log #1 and Graph Monitor

    End Function
    ''' <summary>
    ''' Asks the device for one event by number, retrying up to five times while connected. It
    ''' returns True only when Check_DEM_Received confirmed the decoded event number during the
    ''' receive. The request is built in RIB first so that Compare_CRC can compute its check value.
    ''' </summary>
    Public Function Download_7100_Event(ByVal Event2Get As Object) As Boolean 'Called from 2 places:  Service Log #2 and Graph Monitor
        Dim Tries As Integer = 1
        Dim DFF As String


        CRCOK = False
        While Tries < 6 And CRCOK = False And _NewClient.Connected
            _UserText.Text = "Downloading Event # " & Event2Get & " / Try " & Tries & " of " & 3 & " / "
            txt8Hold = _UserText.Text
            'Send 7100 Download command::
            txt8Hold = _UserText.Text
            StartPoint = 0
            ' A 38-character template: a 14-character prefix, eight placeholder digits at 14 to
            ' 21, and a 16-character field at 22 to 37.
            NSCommand = "DEMx000000004800000000SN123456132233XX"
            RIB = Encoding2.GetBytes(NSCommand)
            ' Extends RIB to 43 bytes so indices 38 to 42 can hold the five event bytes.
            ReDim Preserve RIB(Len(NSCommand) + 4)
            ' Event 37 gives "0000379999", which the loop packs as the hex bytes 00 00 37 99 99
            ' into RIB 38 to 42.
            DFF = Format(Event2Get, "00000#") & "9999"
            For x = 1 To Len(DFF) Step 2
                RIB(Len(NSCommand) + (x \ 2)) = Convert.ToUInt16(DFF.Substring(x - 1, 2), 16)
            Next
            ' With StartPoint 0 and the DEM case, Compare_CRC runs over RIB 0 to 42 and appends
            ' eight hex CRC digits to NSCommand, making it 46 characters. Its CRCOK result does
            ' not matter here because Receive_From_Graph clears CRCOK.
            Compare_CRC("DEM")
            ' Rebuilds the request in order: the prefix, then the CRC digits from 38 to 45 in
            ' place of the placeholder zeros, then the 16-character field and the event digits.
            NSCommand = NSCommand.Substring(0, 14) & NSCommand.Substring(38, 8) & NSCommand.Substring(22, 16) & DFF
            Send_Graph_Command(NSCommand & Chr(&HD))
            ' Stored before receiving because Check_DEM_Received, which runs inside
            ' Receive_From_Graph, compares against it.
            Event2GetSA = Event2Get
            Receive_From_Graph("DEMx01".ToCharArray)
            If _NewClient.Connected Then 'Might have lost connection inside receive_from_graph
                If CRCOK Then
                Else
                    Tries += 1
                End If

            End If
        End While
        If _NewClient.Connected = False Then CRCOK = False
        Download_7100_Event = CRCOK
    End Function
    ''' <summary>
    ''' Requests the event listing up to three times, locates the DQSx01 header in the reply and
    ''' checks its CRC. On success the whole reply in RIB is handed to From_IP and True is returned.
    ''' </summary>
    Public Function Get_DQM()

        Try
            Dim Pt As Integer
            CRCOK = False
            RCounter = 1
            While CRCOK = False And RCounter < 4 And _NewClient.Connected
                MsgBox("doing it = " & RCounter)
                _UserText.Text = "Graph Unlocked, retrieving event listing / Try " & RCounter & " of " & 3 & " / "
                txt8Hold = _UserText.Text
                txt8Hold = _UserText.Text
                RCounter += 1
                Pt = 1808
                Wait_Seconds(2)
                '                                         DQMx 00000000 16  FF 
                MsgBox("send")
                Send_Graph_Command("DQMx0000000016FF" & Chr(13))
                MsgBox("receive")
                Receive_From_Graph("DQSx01".ToCharArray)

                MsgBox("received")
                If _NewClient.Connected And Not RIB Is Nothing Then
                    If RIB.GetUpperBound(0) > 0 Then
                        MsgBox("f-s_p")
                        StartPoint = 0
                        Find_Starting_Point("DQSx01".ToCharArray, 6, False)
                        MsgBox(StartPoint & vbCrLf & "compare_crc")
                        If StartPoint > 0 Then
                            Compare_CRC("DQM")
                        End If
                        MsgBox("done crc")
                        If CRCOK Then
                            OK2GO = True
                            From_IP = RIB
                        End If
                    Else
                        CRCOK = False
                    End If
                Else
                    CRCOK = False
                End If
            End While
        Catch ex As Exception
            OK2GO = False
            MsgBox("get_dqm" & vbCrLf & ex.Message)
        End Try
        Get_DQM = CRCOK
    End Function
    ''' <summary>
    ''' Requests the configuration block up to three times. Once the DCMx01 header is found, the
    ''' next "FF" after it is located, and the byte 36 past that becomes GraphOversampler2, which is
    ''' also kept in FirmMaj. A value of 0 accepts the reply without a CRC check; otherwise
    ''' Compare_CRC decides.
    ''' </summary>
    Public Function Get_Graph_Configuration() As Boolean   'Used in service menu #8, configure graph #2, configure graph #3, add customer, update customer info, configure Go3e, commissioning the graph
        Dim GraphOversampler2 As Integer
        CRCOK = False
        OK2GO = False
        RCounter = 1
        While CRCOK = False And RCounter < 4 And _NewClient.Connected
            Wait_Seconds(2)
            Send_Graph_Command("DCMx0000000042FF" & Chr(13))
            Receive_From_Graph("DCMx01".ToCharArray)
            RCounter += 1
            If _NewClient.Connected And Not RIB Is Nothing Then
                If RIB.GetUpperBound(0) > 0 Then
                    StartPoint = 0
                    Find_Starting_Point("DCMx01".ToCharArray, 6, False)
                    If StartPoint > 0 Then
                        Dim GetEnd As Integer = StartPoint
                        ' This search moves StartPoint, so the header position is saved in GetEnd
                        ' and restored before Compare_CRC, which checksums from StartPoint.
                        Find_Starting_Point(Encoding.ASCII.GetBytes("FF"), 2, True)
                        GraphOversampler2 = RIB(StartPoint + 36)
                        StartPoint = GetEnd
                    Else
                        ' With no header found the CRC path is still taken, and Compare_CRC then
                        ' fails because StartPoint is 0.
                        GraphOversampler2 = 1
                    End If
                    ' Get_Modem_Config and Get_Flash_Config check their CRC by this byte too.
                    FirmMaj = GraphOversampler2
                    If GraphOversampler2 <> 0 Then
                        Compare_CRC("DCM")
                    Else
                        CRCOK = True
                    End If
                    If CRCOK Then
                        OK2GO = True
                    End If
                Else
                    CRCOK = False
                End If
            Else
                OK2GO = False
            End If
        End While
        Get_Graph_Configuration = CRCOK

    End Function
    ''' <summary>
    ''' Same request pattern for the DMMx01 block. Whether its CRC is checked depends on FirmMaj, so
    ''' Get_Graph_Configuration has to run first on this instance.
    ''' </summary>
    Public Function Get_Modem_Config() As Boolean   'Called from 3 times from Peripheral Settings to update modem firmware and modem config code
        CRCOK = False
        OK2GO = False
        RCounter = 1
        While CRCOK = False And RCounter < 4 And _NewClient.Connected
            Wait_Seconds(2)
            Send_Graph_Command("DMMx0000000042FF" & Chr(13))
            Receive_From_Graph("DMMx01".ToCharArray)
            RCounter += 1
            If _NewClient.Connected And Not RIB Is Nothing Then
                If RIB.GetUpperBound(0) > 0 Then
                    StartPoint = 0
                    Find_Starting_Point("DMMx01".ToCharArray, 6, False)

                    If FirmMaj <> 0 Then
                        Compare_CRC("DMM")
                    Else
                        CRCOK = True
                    End If
                    If CRCOK Then
                        OK2GO = True
                    End If
                Else
                    CRCOK = False
                End If
            Else
                OK2GO = False
            End If
        End While
        Get_Modem_Config = CRCOK
    End Function
    ''' <summary>
    ''' Requests the log up to three times, with a command ending in two null characters and CR LF.
    ''' The reply is accepted when the ten ASCII bytes VMLx050000 are found and Compare_CRC passes.
    ''' The result is returned as an Object array holding the success flag and the RIB buffer.
    ''' </summary>
    Public Function Get_Graph_Log()   'Called from 2 times from Peripheral Settings to update modem firmware and modem config code
        CRCOK = False
        OK2GO = False
        RCounter = 1

        While CRCOK = False And RCounter < 4 And _NewClient.Connected
            Wait_Seconds(2)
            Send_Graph_Command("VMLx0000000012FF" & vbNullChar & vbNullChar & vbCrLf)
            Receive_From_Graph("VMLx01".ToCharArray)
            RCounter += 1
            If _NewClient.Connected And Not RIB Is Nothing Then
                If RIB.GetUpperBound(0) > 0 Then
                    Dim LSend(9) As Byte
                    LSend(0) = Asc("V")
                    LSend(1) = Asc("M")
                    LSend(2) = Asc("L")
                    LSend(3) = Asc("x")
                    LSend(4) = Asc("0")
                    LSend(5) = Asc("5")
                    LSend(6) = Asc("0")
                    LSend(7) = Asc("0")
                    LSend(8) = Asc("0")
                    LSend(9) = Asc("0")
                    ' The search begins at the current StartPoint.
                    Find_Starting_Point(LSend, 10, True)
                    If StartPoint > 0 Then
                        Compare_CRC("VML")
                    End If
                End If
            Else
                CRCOK = False
            End If
        End While
        OK2GO = CRCOK
        Return New Object() {OK2GO, RIB}
    End Function
    ''' <summary>
    ''' Same pattern as Get_Modem_Config for the GFSx01 block, and likewise skips the CRC check when
    ''' FirmMaj is 0.
    ''' </summary>
    Public Function Get_Flash_Config() As Boolean   'Called from 3 times from Peripheral Settings to update modem firmware and modem config code
        CRCOK = False
        OK2GO = False
        RCounter = 1
        While CRCOK = False And RCounter < 4 And _NewClient.Connected
            Wait_Seconds(2)
            Send_Graph_Command("GFSx0000000042FF" & Chr(13))
            Receive_From_Graph("GFSx01".ToCharArray)
            RCounter += 1
            If _NewClient.Connected And Not RIB Is Nothing Then
                If RIB.GetUpperBound(0) > 0 Then
                    StartPoint = 0
                    Find_Starting_Point("GFSx01".ToCharArray, 6, False)

                    If FirmMaj <> 0 Then
                        Compare_CRC("GFS")
                    Else
                        CRCOK = True
                    End If
                    If CRCOK Then
                        OK2GO = True
                    End If
                Else
                    CRCOK = False
                End If
            Else
                OK2GO = False
            End If
        End While
        Get_Flash_Config = CRCOK
    End Function
    ''' <summary>
    ''' Sends the given start, halt or reset command up to three times and waits for a reply keyed
    ''' on its first ten characters. Success means the fixed pattern for that command type appears
    ''' in RIB after index 0.
    ''' </summary>
    Public Function Start_Stop_Graph(ByVal StartCommand As Object, ByVal StartOrStop As Object) As Boolean
        OK2GO = False
        RCounter = 1
        While OK2GO = False And RCounter < 4 And _NewClient.Connected
            Wait_Seconds(2)
            Send_Graph_Command(StartCommand)
            Receive_From_Graph(Left(StartCommand, 10).ToCharArray)
            RCounter += 1
            If _NewClient.Connected And Not RIB Is Nothing Then
                Dim lsgstart(9), lsghalt(9), lsgreset(9) As Byte
                lsgstart(0) = &H34
                lsgstart(1) = &H37
                lsgstart(2) = &H34
                lsgstart(3) = &H44
                lsgstart(4) = &H34
                lsgstart(5) = &H45
                lsgstart(6) = &H37
                lsgstart(7) = &H38
                lsgstart(8) = &H33
                lsgstart(9) = &H30
                lsghalt(0) = &H34
                lsghalt(1) = &H38
                lsghalt(2) = &H34
                lsghalt(3) = &H43
                lsghalt(4) = &H35
                lsghalt(5) = &H34
                lsghalt(6) = &H37
                lsghalt(7) = &H38
                lsghalt(8) = &H33
                lsghalt(9) = &H30
                lsgreset(0) = &H4E
                lsgreset(1) = &H53
                lsgreset(2) = &H38
                lsgreset(3) = &H31
                lsgreset(4) = &H30
                lsgreset(5) = &H20
                lsgreset(6) = &H46
                lsgreset(7) = &H72
                lsgreset(8) = &H65
                lsgreset(9) = &H73
                Dim FindSGS(9) As Byte
                ' The command text chooses which fixed 10-byte pattern counts as success, its
                ' bytes compared as they are. The reply is not CRC-checked.
                If InStr(1, StartCommand, "GMNx0", CompareMethod.Binary) > 0 Then
                    Buffer.BlockCopy(lsgstart, 0, FindSGS, 0, 10)
                End If
                If InStr(1, StartCommand, "HLTx0", CompareMethod.Binary) > 0 Then
                    Buffer.BlockCopy(lsghalt, 0, FindSGS, 0, 10)
                End If
                If InStr(1, StartCommand, "RSTx0", CompareMethod.Binary) > 0 Then
                    Buffer.BlockCopy(lsgreset, 0, FindSGS, 0, 10)
                End If
                Find_Starting_Point(FindSGS, 10, True)
                If RIB.GetUpperBound(0) > 0 And StartPoint > 0 Then
                    OK2GO = True
                End If
            Else
                OK2GO = False
            End If
        End While
        Start_Stop_Graph = OK2GO
    End Function

    ''' <summary>
    ''' Splits the listing in FromNSB into 40-byte records. The first 0xCC byte marks where the
    ''' records begin, and the first run of five 0xCC bytes after it marks where they end. Each
    ''' record has a type byte at +1, a big-endian event number at +2 and +3, and date and time
    ''' bytes at +24 to +26 and +29 to +31. A year byte of 255 stops the scan.
    ''' </summary>
    Private Function Build_EventArray()
        Try
            Dim StartCRC As Integer
            Dim EndCRC As Integer
            Dim FindSGS(4) As Byte
            FindSGS(0) = &HCC
            FindSGS(1) = &HCC
            FindSGS(2) = &HCC
            FindSGS(3) = &HCC
            FindSGS(4) = &HCC

            ' The second search starts from the first hit because StartPoint is left there.
            Find_Starting_PointB(FindSGS, 1)
            StartCRC = StartPoint
            Find_Starting_PointB(FindSGS, 5)
            EndCRC = StartPoint
            NSEvents = 0
            StartPoint = StartCRC
            Z = StartCRC
            While Z < EndCRC
                NSEvents += 1
                Dim IncomingEventDate, IncomingEventMonth, IncomingEventDay, IncomingEventHour, IncomingEventMinut, IncomingEventSecon As String
                IncomingEventDate = "20" & Convert.ToUInt16(FromNSB(Z + 24)).ToString.PadLeft(2, "0"c)
                IncomingEventMonth = Convert.ToUInt16(FromNSB(Z + 25))
                IncomingEventDay = Convert.ToUInt16(FromNSB(Z + 26))
                IncomingEventHour = Convert.ToUInt16(FromNSB(Z + 29))
                IncomingEventMinut = Convert.ToUInt16(FromNSB(Z + 30))
                IncomingEventSecon = Convert.ToUInt16(FromNSB(Z + 31))
                If IncomingEventDate <> "20255" Then
                    Try
                        AllEvents(NSEvents).EventDateTime = DateTime.ParseExact(IncomingEventDate & IncomingEventMonth.ToString.PadLeft(2, "0"c) _
                                                                                & IncomingEventDay.ToString.PadLeft(2, "0"c) & " " _
                                                                                & IncomingEventHour.ToString.PadLeft(2, "0"c) & ":" _
                                                                                & IncomingEventMinut.ToString.PadLeft(2, "0"c) & ":" _
                                                                                & IncomingEventSecon.ToString.PadLeft(2, "0"c), "yyyyMMdd HH:mm:ss", Nothing)
                    Catch excep5 As Exception
                        ' Date bytes that do not parse get a fixed placeholder date so the record
                        ' is still kept.
                        AllEvents(NSEvents).EventDateTime = #12/25/2000 12:12:12 PM#
                    End Try
                    AllEvents(NSEvents).EventType = FromNSB(Z + 1)
                    ' The bytes 0x01 and 0x2C give 1*256+44 = 300.
                    AllEvents(NSEvents).EventNumber = Format(Convert.ToUInt16(FromNSB(Z + 2)) * 256 + Convert.ToUInt16(FromNSB(Z + 3)), "###0")
                    StartPoint = Z + 1
                    Z += 40
                Else
                    ' The terminating record is not counted, and moving Z past EndCRC ends the
                    ' loop.
                    NSEvents -= 1
                    Z = EndCRC + 1
                End If

            End While

        Catch excep8 As Exception
            MsgBox("build event array" & vbCrLf & excep8.Message)
        End Try
    End Function
    Public Function Pull_GAD_Events()

    End Function
    Private Function Pull_DQM_Events()

    End Function

    ''' <summary>
    ''' Checks the reply at StartPoint. The eight ASCII digits after the 6-character header give the
    ''' total length, and the last four bytes of that length are the stored check value. Everything
    ''' from the header up to those bytes is run through a table-driven CRC whose four-byte register
    ''' starts at FF FF FF FF. For example, a header at 10 with length 120 gives check bytes 126 to
    ''' 129 over data 10 to 125. CRCOK is True only when the register equals the stored bytes and
    ''' StartPoint is not 0.
    ''' </summary>
    Private Function Compare_CRC(ByVal CRCProcess As Object)
        Try
            Dim Check2, Check3, Check4, CalRes As Integer
            Dim CRCStr, Check1 As String
            Dim FF As Integer
            Dim DCRC(3) As Byte
            Check1 = ""
            For x = StartPoint + 6 To StartPoint + 13
                Check1 &= Convert.ToChar(RIB(x))
            Next
            Check4 = Convert.ToUInt32(Check1)
            CRCStr = ""
            DCRC(0) = &HFF
            DCRC(1) = &HFF
            DCRC(2) = &HFF
            DCRC(3) = &HFF
            Select Case CRCProcess
                Case "GAD", "DQM", "DEM"
                    FF = 1
                Case "DCM", "DMM", "GFS", "VML"
                    FF = 1
            End Select
            Dim StopCRC As Integer = StartPoint + (Check4 * FF) - 4
            ' For DEM the input is the outgoing request built at RIB 0: the comparison bytes are
            ' read from 0, and the CRC runs over the 43 bytes 0 to 42.
            If CRCProcess = "DEM" Then StopCRC = 0
            Dim FCheck(3) As Byte
            FCheck(0) = RIB(StopCRC)
            FCheck(1) = RIB(StopCRC + 1)
            FCheck(2) = RIB(StopCRC + 2)
            FCheck(3) = RIB(StopCRC + 3)

            If CRCProcess = "DEM" Then StopCRC = 43
            ' For each byte: XOR it with the low register byte DCRC(3), shift the register one
            ' byte toward index 3, then XOR the shifted value with the CRCData entry for that
            ' index. The register is kept as 8 hex digits, so each pair maps back to one byte,
            ' with the high byte in DCRC(0).
            For x = StartPoint To StopCRC - 1
                Check2 = RIB(x).ToString
                Check3 = DCRC(3).ToString
                CalRes = Check2 Xor Check3
                CRCStr = CStr(0)
                For Y = 3 To 1 Step -1
                    DCRC(Y) = DCRC(Y - 1)
                    ' The string starts as "0", and + with a number adds numerically, so CRCStr
                    ' ends as the decimal value of the shifted register.
                    CRCStr += DCRC(Y).ToString * 256 ^ (3 - Y)
                Next
                DCRC(0) = 0
                Dim DFF As String = RSet(Hex(Convert.ToUInt32(CRCStr) Xor CRCData(CalRes)), 8)
                CRCStr = Replace(DFF, " ", "0", , , CompareMethod.Binary)
                For Y = 1 To 7 Step 2
                    DCRC(Y \ 2) = Convert.ToInt32("00" & Mid(CRCStr, Y, 2), 16)
                Next
            Next
            ' Only the DEM request needs the CRC text, as eight uppercase hex digits in the
            ' outgoing command.
            If CRCProcess = "DEM" Then NSCommand &= CRCStr
            If (System.BitConverter.ToString(DCRC) = System.BitConverter.ToString(FCheck)) And StartPoint <> 0 Then CRCOK = True Else CRCOK = False
        Catch
            CRCOK = False
        End Try
    End Function


    ''' <summary>
    ''' Runs SSC.ExecuteReader up to five times. After each failure it pauses three seconds and
    ''' writes the error and the command text to SW.LOG on the startup drive's root, replacing the
    ''' file each time. Y = 100 marks success; after five failures the collected errors are shown
    ''' once. Returns the reader, or the SSR passed in if every attempt failed; with
    ''' CloseConnection, closing the reader also closes its connection.
    ''' </summary>
    Private Function AccessDB_Command(ByVal SSC, ByVal SSR)
        Dim Y As Integer = 1
        Dim ConnError As String = ""
        While Y < 6
            Try
                SSR = SSC.ExecuteReader(CommandBehavior.CloseConnection)
                Y = 100 'Exit if succesful!
            Catch ex As Exception
                Dim LOG_STR As New StreamWriter(Path.GetPathRoot(Application.StartupPath) & "SUPERGRAPHICS2020\SW.LOG")
                LOG_STR.Write(ex.Message & " / " & SSC.commandtext)
                LOG_STR.Close()
                ConnError &= ex.Message & vbCrLf
                Y += 1
                Wait_Seconds(3)
            End Try
        End While
        If Y >= 6 And Y < 100 Then MsgBox("SuperAuto AccessDB -> " & ConnError & SSC.commandtext & vbCrLf & "(See SW.LOG)")
        Return SSR
    End Function
    ''' <summary>
    ''' Sleeps in 50 ms steps while pumping window messages so the form stays responsive; 2 seconds
    ''' gives 40 steps. The step count is a Short, so delays over 1638 seconds overflow it.
    ''' </summary>
    Private Function Wait_Seconds(ByVal loopdelay As Integer)
        Dim t As Short
        Dim n As Short
        n = (loopdelay * 1000) / 50
        For t = 1 To n Step 1
            System.Threading.Thread.Sleep(50)
            System.Windows.Forms.Application.DoEvents()
        Next t
    End Function

    ''' <summary>
    ''' Only when connected, writes the text to the socket stream as UTF-8 and the same text to the
    ''' writer s. Any exception is swallowed, so a failure leaves no trace.
    ''' </summary>
    Private Function Send_NewEmail_Command(ByVal ESCommand)
        If _NewClient.Connected Then

            Try
                Dim SendBytes() As [Byte] = New [Byte](Len(ESCommand)) {}
                Dim Encoding2 As New System.Text.UTF8Encoding
                SendBytes = Encoding2.GetBytes(ESCommand)
                NewStream = _NewClient.GetStream
                Dim br As New BinaryReader(NewStream)
                NewStream.Write(SendBytes, 0, SendBytes.Length)
                s.Write(ESCommand)
            Catch ex As Exception
            End Try
        End If


    End Function
    ''' <summary>
    ''' Busy-waits until the clock passes secs seconds from now, calling DoEvents on every pass;
    ''' unlike Wait_Seconds it never sleeps, so it keeps a CPU core busy.
    ''' </summary>
    Function WaitDelay(ByVal secs)       'Wait function utilizing the days time

        Dim waituntil As Date
        waituntil = DateAdd(DateInterval.Second, secs, Now)

        While Date.Compare(Now, waituntil) <= 0
            Application.DoEvents()
        End While

    End Function
End Class
