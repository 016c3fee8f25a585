Imports System.Data.SqlClient
Imports System.Data
Imports System.Text
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Net
Imports System.Net.Mail
Imports System.Net.Sockets
Imports System.Security.Cryptography
Imports System.Threading
Imports EASendMail


''' <summary>
''' Runs one graph session over the port passed to New: unlock, configuration reads, event list and
''' event downloads. The steps pass state through shared fields (SP, StartPoint, OK2GO, CRCOK,
''' FromNSB, RIB, CRCProcess), so overlapping calls would overwrite each other's state.
''' </summary>
Public Class SuperAutoSerial

#Region "Structures"
    ''' <summary>
    ''' AllEvents is filled from index 1; index 0 is swap space for the sort in Pull_NEW_Events.
    ''' </summary>
    Structure EventInfo                                 'Structure to hold events in aray.
        Dim EventType As String                         '01=Routine Event,03=Enter num pad,04=Change lists,05=Clinic changes,08=Settings Changes
        Dim EventNumber As String
        Dim EventDateTime As Date
        Dim EventCRC As String
    End Structure
#End Region

#Region "Declarations"
    ''' <summary>
    ''' 1 unlock, 2 GAD, 3 DQM, 4 building the DEM request CRC, 5 DEM reply, 6 record markers, 8
    ''' fixed 20-byte reply. Values 6 and 7 skip the CRC in Find_Start_Check_CRC.
    ''' </summary>
    Private CRCProcess As Integer                       '1=CRC GRAPH CONFIGURATION
    Private Encoding2 As New System.Text.UTF8Encoding
    Private OK2GO As Boolean                            'True if the CRC checks out to be OK.
    Private CRCOK As Boolean
    Private Unlocked As Boolean                         'Graph unlocked.
    Private NewClient As New TcpClient                  '(Winsock for Ethernet driver)
    ''' <summary>
    ''' -1 when the marker is not found.
    ''' </summary>
    Private SP As Integer                               'Start point of actual commands in received data.
    Private _GraphIndex As Integer
    Private NSEvents As Integer                         'Number of events stored in graph.
    Private RCounter As Integer                         'Command retry counter.
    Private ReDialCount As Integer                      'Number of times graph has been dialed
    Private StartPoint As Integer                       'Start point of the command response in RIB.
    Private Event2GetSA As Integer
    Private NewRStream As NetworkStream
    Private WithEvents _COMPort As Object               'COM port controller
    Private _CallType As String                         'Call GAD or DQM
#End Region
#Region "SA Declarations"
    Private SA_cnxDateTime As Date                      'Datetime connection was started with SA key.
    Private SA_Guid As Guid                             'Connection identifier unique for every session in SuperAuto.
    Private SQL_OLE_reader As SqlDataReader
    Private SQL_OLE_cmd As SqlCommand
    Private SQL_OLE_reader2 As SqlDataReader
    Private SQL_OLE_cmd2 As SqlCommand
    Private fs As FileStream
    Private NewStream As NetworkStream                  '(Stream for Ethernet connection)
    Private SW As StreamWriter
    Private RemoteSerial As String
    Private LTitle As String
    Private FirmMaj As String
    Private AllEvents(1500) As EventInfo                'Array holding array of events to be downloaded.
    Private SQLEvents As EventInfo
#End Region


#Region "SuperAuto"
    ''' <summary>
    ''' GraphIndex selects the AllGraphs entry used throughout. COMPort is late bound, so IsOpen,
    ''' CDHolding, Write, Read and the other members are resolved only when called.
    ''' </summary>
    Sub New(ByVal GraphIndex, ByVal COMPort)
        _GraphIndex = GraphIndex
        _COMPort = COMPort
    End Sub
#End Region
#Region "Contact Graph"
    ''' <summary>
    ''' Dials or opens the line and unlocks the graph. JJ runs from 0 to DialRetry, giving DialRetry
    ''' + 1 tries; a non-numeric DialRetry counts as 0, which means one try. NSType is set to NS7 or
    ''' NS8 depending on which reply marker answered.
    ''' </summary>
    Function Contact_Graph() As Boolean
        Dim Attempts As Integer
        Attempts = 16  'Just a mask as it should go into UNLOCK First Try Code (cutting loop). Coded to 16th attempt as failsafe.
        Dim JJ As Integer
        JJ = 0
        Unlocked = False
        'GRAPHISUNLOCKED - This NSX table should never be able to leave the program unless its unlocked!
        NSEvents = -1 'Reset the # of events stored on graph count to -1 (count only lists from 0 to last record #).
        RemoteSerial = AllGraphs(_GraphIndex).GraphSerial 'Sets serial to find graph with.
        SA_Guid = Guid.NewGuid 'Create globally unique identifier for each instance of SA connecting to the SQL database. Used to check for paralell connections.
        While Not Unlocked And JJ <= Val(AllGraphs(_GraphIndex).DialRetry) 'Try to connect for however many times user wants.
            ' With the port closed, the attempt is used up without doing anything.
            If _COMPort.IsOpen Then
                ' DTR and RTS are raised and a bare CR is sent, then a half second pause comes
                ' before the init and dial strings.
                _COMPort.DtrEnable = True
                _COMPort.RtsEnable = True
                _COMPort.Write(vbCr)
                Thread.Sleep(500)
                Dim Modcom As String = AllGraphs(_GraphIndex).ConnectString 'Connection string (blank if for direct connection?)
                Dim Char4Sub() As Char = AllGraphs(_GraphIndex).ConnectString.ToCharArray
                ' A connect string starting with a digit is treated as a number and gets the ATDT
                ' tone dial prefix. Any other text is sent as written, and an empty string sends
                ' no dial command.
                If UBound(Char4Sub) > -1 Then
                    If IsNumeric(Char4Sub(0)) Then
                        Modcom = "ATDT" & Modcom
                    End If
                End If
                ' Init and dialing only happen while CTS is high; without CTS the carrier check
                ' follows straight away.
                If _COMPort.CtsHolding Then
                    SA_cnxDateTime = Date.Now
                    If AllGraphs(_GraphIndex).ModemInit <> "" Then
                        _COMPort.Write(AllGraphs(_GraphIndex).ModemInit)   'On a regular com port send modem init string (set up external modem if used) to the modem.
                        Application.DoEvents()
                        Thread.Sleep(500)
                        Application.DoEvents()
                    End If
                    If Modcom <> "" Then
                        _COMPort.Write(Modcom & vbCrLf)     'On regular com port send dial command to the modem.
                    End If
                    ' Waits up to 60 s for carrier detect, polling every 200 ms with DoEvents so
                    ' the form stays responsive.
                    Dim TimeCheck = Now ' Only wait for 1 minute for the modem to handshake.
                    Do
                        Application.DoEvents()
                        Thread.Sleep(200)
                        Application.DoEvents()
                    Loop Until _COMPort.CDHolding Or Date.Now > TimeCheck.AddSeconds(60)
                End If
                If Modcom <> "" Then Thread.Sleep(500)
                If _COMPort.CDHolding Then
                    OK2GO = False
                    ' Unlock command: UNL, the unlock code, then B. Process 1 reads 14 bytes and
                    ' only looks for the marker, without a CRC check.
                    NSCommandB = ("UNL" & AllGraphs(_GraphIndex).UnlockCode & "B" & (Chr(13))).ToCharArray
                    ' GetBytes yields the ASCII codes of these hex digit characters as written,
                    ' and the reply is searched for that text.
                    NSCommandBR = Encoding2.GetBytes("554E4C78303130")
                    CRCProcess = 1
                    NSCommMain()
                    'Keep trying the NS7 first dial code if we do not receive the right acknowledgement from graph. (DCy instead of DC8)
                    If Not OK2GO Then
                        ' The same command is sent again with only the expected marker changed; a
                        ' match here marks the graph as NS8.
                        NSCommandBR = Encoding2.GetBytes("554E4C78383130")
                        CRCProcess = 1
                        NSCommMain()
                        If OK2GO Then NSType = "NS8"
                    Else
                        NSType = "NS7" 'Connected via wait for CTS and DTR version of first contact code.
                    End If
                    If OK2GO Then
                        Unlocked = True
                        AllGraphs(_GraphIndex).LastSuccess = DateTime.Now
                        Exit While                      'keep trying for a connection for number of times defined in settings
                    Else
                        Form1.TextBox10.BackColor = Color.Red
                        Form1.TextBox10.Text = "UNL" & AllGraphs(_GraphIndex).UnlockCode & "B Failed"
                        Form1.TextBox10.Refresh()
                    End If
                Else
                    Form1.TextBox10.BackColor = Color.Red
                    Form1.TextBox10.Text = "Please connect graph."
                    Form1.TextBox10.Refresh()
                End If
            End If
            JJ = JJ + 1                               'If we failed to unlock graph, try, try again.
        End While
        Return Unlocked                                 'Return value to main form.
    End Function


#End Region
#Region "Synenor SuperAuto"
    ''' <summary>
    ''' Sends DQM and checks the CRC of the reply (process 3). Afterwards FromNSB and RIB refer to
    ''' the same array. Nothing is sent when the port is closed or carrier is down.
    ''' </summary>
    Function Get_Event_Summary() As Boolean
        '554E4C78305030C2D8554E4C78623C6F7837–UNLx0P0Â.ØUNLxb3o`x=.
        'CRC Ø UNLxb3o`x67.7d - 554E4C78623360783637B5B837 = UNLxb3o`x67·}
        '{Escape Character (1 byte)}
        '"D","Q","M","x","0","0", two bytes * ASCII BYTES total length of command- 
        '(starting with "D" at position one ending with "F" (the last text char). "0000002B"
        '00 00 00 00 - potential four-byte event # to request.(PSET Case Study) Not used in this command.
        '00,01,43,3b,dd,7f - six-byte graph serial #. Read (from RAM behind face plate) by graph upon request.
        'a4 bytes Ascii Hex CRC Checksum -- "CRB8D8"
        'Here Escape character would be ASCII HEX-ESC / 33 (of course)
        'ASCII representation of string "UNL"

        'UNLxb3o`x67·}
        'UNLxb360x67·}

        If _COMPort.IsOpen Then
            If _COMPort.CDHolding Then
                NSCommandB = ("DQMx0000000016FF" & vbCr).ToCharArray
                NSCommandBR = Encoding2.GetBytes("DQSx01")
                Form1.txtLOCAL.Text = "Retrieving Event Listing ....."  'Display to user to let them wait.
                Form1.txtLOCAL.Refresh()                                'Refresh text in display to enable viewing.
                CRCProcess = 3
                NSCommMain()
                RIB = FromNSB
                'UNLx0P0 - carriage return then ACK: UNLx30.   UNLx30 & Chr(10) NAK: ""
            End If
        End If
        Return OK2GO
    End Function
    ''' <summary>
    ''' Works on the DQM reply in FromNSB. It checks the serial, builds and sorts the event list,
    ''' then downloads each event whose EventCRC is not in the SBSessionID column of SQL_OLE_reader.
    ''' That reader must be open before the call.
    ''' </summary>
    Private Function Pull_NEW_Events()
        '554E4C70615D31544D4D5820202020202020202020202020313038304C644E2020202020202020202020324E583830202020202031370D0A537280302020204243C984204E4D2020410D49420D834F0520522020205320302031720B3224313039303935363531373638543030303030304702 
        RemoteSerial = ""                               'Start with blank graph serial.
        Dim CircCount As Integer = 0
        ' Reads 23 bytes from SP+24 to SP+46. Byte 204 is the &HCC fill that Build_EventArray uses
        ' as its record marker; 22 or more of them mean the graph holds no events.
        For JJ = SP + 24 To SP + 46                   'Retrieve graph serial from command string back from graph.
            If FromNSB(JJ) = 204 Then CircCount = CircCount + 1
            RemoteSerial = RemoteSerial & Chr(FromNSB(JJ))
        Next
        If CircCount < 22 Then
            Dim JJ As Integer                           'Loop conter
            Dim EventText As String = ""
            If InStr(1, RemoteSerial, "%") > 0 Then
                RemoteSerial = AllGraphs(_GraphIndex).GraphSerial 'Sets serial to find graph with.
                Try
                    Dim w0 As New FileStream("c:\SUPERGRAPHICS2020\GADBROKE.txt", FileMode.Create, FileAccess.Write)
                    ' Writes UBound(FromNSB) bytes, one fewer than the array length, which leaves
                    ' out the spare byte the receive buffer carries.
                    w0.Write(FromNSB, 0, UBound(FromNSB))
                    w0.Close()
                    OLE_SALOG_Write(" (GADBROKE.TXT) !! Startpoint(x) = " & CStr(SP) & "(" & CStr(JJ) & ")", 0)
                Catch
                    MsgBox("SAS --> Cannot create c:\SUPERGRAPHICS2020\GADBROKE.txt")
                    Exit Function
                End Try
            End If
            If RemoteSerial <> "" And RemoteSerial <> AllGraphs(_GraphIndex).GraphSerial Then
                OLE_SALOG_Write("Graph Serial # mis-match found: " & RemoteSerial, 0) 'Display to user to let them wait.
            End If
            Build_EventArray()
            For JJ = 1 To NSEvents
                Dim EventRecord = Trim(AllEvents(JJ).EventDateTime)
                Dim EDT As Date = CDate(EventRecord)
                Dim EventStr As String = EDT.Month.ToString.PadLeft(2, "0") & EDT.Day.ToString.PadLeft(2, "0") & EDT.Year & EDT.Hour.ToString.PadLeft(2, "0") & EDT.Minute.ToString.PadLeft(2, "0") & EDT.Second.ToString.PadLeft(2, "0")
            Next
            'SAS SORT EVENT DATE CHRONOLOGICALLY!
            For JJ = 1 To NSEvents - 1
                ' Exchange sort, newest first. AllEvents(0) serves as the swap slot, so whatever
                ' it held is lost.
                For KK = JJ + 1 To NSEvents
                    If AllEvents(KK).EventDateTime > AllEvents(JJ).EventDateTime Then
                        AllEvents(0) = AllEvents(KK)
                        AllEvents(KK) = AllEvents(JJ)
                        AllEvents(JJ) = AllEvents(0)
                    End If
                Next
            Next
            Dim EventList() As String
            ReDim EventList(0)
            JJ = 0
            ' EventList(0) stays empty; ids start at index 1.
            While SQL_OLE_reader.Read
                JJ = JJ + 1
                ReDim Preserve EventList(JJ)
                EventList(JJ) = SQL_OLE_reader.Item("SBSessionID")
            End While
            ' The For bounds are fixed on entry, so lowering NSEvents inside the loop does not
            ' shorten it. NSEvents ends as the count of events not found in the database.
            For JJ = 1 To NSEvents
                Dim eventfound As Boolean = False
                For KK = 1 To UBound(EventList)
                    If AllEvents(JJ).EventCRC = EventList(KK) Then
                        eventfound = True
                        Exit For
                    End If
                Next
                If Not eventfound Then
                    Download_7100_Event(AllEvents(JJ).EventNumber)  'Download Event
                Else
                    NSEvents = NSEvents - 1
                End If

            Next
        Else
            OLE_SALOG_Write("No events stored on graph - serial number not found.", 0)
        End If
        AllGraphs(_GraphIndex).LeftDL = NSEvents
    End Function


    ''' <summary>
    ''' Works on a GAD reply already in FromNSB at SP. Every event after the last downloaded one, up
    ''' to the last stored one, is fetched in rising order.
    ''' </summary>
    Public Function Pull_GAD_Events()
        'SYNENOR ONLY (554E4C610000303030303030303030304F6B0D0A537200040000BED9854603348630488000010400A152003939001232343636000001A0360359 - DC21E3Ø1
        '554E4C61646000000000000000004F. OS (operating system) is 1=DCy CPU card 3=DC8 CPU instead.
        'UNLa`>Ok&r<b6FSN123456039000213FQDHBIGDHIGHSPEED-TST   <<--- Note! String to be read is "GMNx01" (554E4C610D0A537250303240)
        'International 7100 User Manual, Gadbroke
        'Back from graph #418 (124 0001 - 6900 7374 00) to compare with string being using to unlock graph.
        'DCMx0000000042FF
        'DCMx01
        '<Datafield Length><"x00"><OS><Memory><Serial #><S/W Version>
        '0010 - Datafield Length                  —10 00000902 - datafield length of 10 hex
        'x00    - String marker                   —03 00 00 - three x00 bytes (Datafield, x00-string marker, OS)
        'OS     - OS of Graph                     —01 - Denotes DC8
        'Memory - Memory Size                    —03
        'SSN    - Serial Number                   —90 00 01 23 - 9000123
        'SSV    - Software version (ASC II)      —65 00 00 (five spaces)
        'GAD received - no events.
        '             010203040506070809COSTOCOCAXIARA12400200017
        '             1 - -------------Graph serial # 010203040506070809.
        '                LAST CHARACTER HERE USED TO IDENTIFY OFFICE FORMAT.
        '2 - --------------Office name
        '3 - ----------------------Last event stored (124 = $007C)
        'Graph responds:
        'GAD received - events - First 16 bytes identical for both outputs:
        'Up to 22 bytes of nonsense data. "%" for GAD received - nothing to download.
        'XXXXXXXXXXXXXXXXXXXXXX
        '010203040506070809COSTOCOCAXIARA124

        'If we have no events to dial (any more) - Left(RIB,0)
        '554E4C6145635260210020107381290097462 8640A0408071D09C1205000479F243B0000011504CE207F19800000000000000000409262559FF00000000D474
        '554E4C61574747473373007EA003005233002C2C003064

        '554E4C61     000010   007E     A0 03 00 FF01 01825200A0002C2C0030646
        '554E 4C 61 00000000 7E A003005 233002C2C 00306 4
        'UNLa<GADxÙü
        'UNLaÂÅX@2CÀ02d
        '(554E4C61 00000300 0000     0002F1 81670042758CFF FFFFFFFF 0000000000000A154506A10003012F3234 344400FFFFFFFFFFFFFF014539F4
        '                                                                                                             0A154A06031507DF03DF00200A0009585045314530414561FC00E5
        'Construction of GAD Received Return Data (First one is from LTS30W)
        '01 8756 0034BED5 CD039809000002F1 81D8F4 8775FE FFFFFFFF 00000000 0E 10 980B0F3742FF00 2032333545 585045314530374524500304070E098303E000FFFF12
        '01 3434 0131813A 0039660D0D00010E20 F67000 37493B 00EEFFFF 00000000 0E 00 100B0F444100 252050414950484f54080706 0B1091C5F57C 00442812050014D40000110F

        'NAK
        'x706?cx0006D70853773A
        '000000006070107080900000000000043
        'UNLax16?ldx0000000050
        '                  ---->  00000000 60701070809000500
        '                         00000000 60701070809000500
        RemoteSerial = ""                               'Start with blank graph serial.
        Dim JJ As Integer                               'Loop counter
        ' Up to 22 bytes from SP+16, cut at the first zero byte.
        For JJ = SP + 16 To SP + 37                   'Retrieve graph serial from command string back from graph.
            If FromNSB(JJ) = 0 Then Exit For
            RemoteSerial = RemoteSerial & Chr(FromNSB(JJ))
        Next
        Dim ErrMess As String = ""
        If InStr(1, RemoteSerial, "%") > 0 Then
            RemoteSerial = AllGraphs(_GraphIndex).GraphSerial 'Sets serial to find graph with.
            Try
                Dim w0 As New FileStream("c:\SUPERGRAPHICS2020\GADBROKE.txt", FileMode.Create, FileAccess.Write)
                w0.Write(FromNSB, 0, UBound(FromNSB))
                w0.Close()
                ErrMess = " (GADBROKE.TXT) !! Startpoint(x) = " & CStr(SP) & "(" & CStr(JJ) & ")"
            Catch
                MsgBox("SAS --> Cannot create c:\SUPERGRAPHICS2020\GADBROKE.txt")
            End Try
        End If
        'GAD received (what graph was unable to do is store events) GAD & EOT / GAD & EOT 
        'If we have no events to dial (any more)
        If RemoteSerial <> "" And RemoteSerial <> AllGraphs(_GraphIndex).GraphSerial Then
            OLE_SALOG_Write("Graph Serial # mis-match found: " & RemoteSerial & ErrMess, 0) 'Display to user to let them wait.
        End If
        ' The last stored and last downloaded event numbers come from the byte pairs at SP+36 and
        ' SP+38.
        AllGraphs(_GraphIndex).LastStored = Convert.ToUInt16(Hex(FromNSB(SP + 36)).PadLeft(2, "0"c) & Hex(FromNSB(SP + 37)).PadLeft(2, "0"c), 16)
        AllGraphs(_GraphIndex).LastDL = Convert.ToUInt16(Hex(FromNSB(SP + 38)).PadLeft(2, "0"c) & Hex(FromNSB(SP + 39)).PadLeft(2, "0"c), 16)
        ' NSEvents is computed once here and reported as LeftDL; the downloads below do not lower
        ' it.
        NSEvents = AllGraphs(_GraphIndex).LastStored - AllGraphs(_GraphIndex).LastDL
        Dim EventsGAD = "GAD received, nothing to download."
        If AllGraphs(_GraphIndex).LastDL < AllGraphs(_GraphIndex).LastStored Then
            EventsGAD = "Downloading events " & (AllGraphs(_GraphIndex).LastDL + 1) & " to " & AllGraphs(_GraphIndex).LastStored
        End If
        For JJ = AllGraphs(_GraphIndex).LastDL + 1 To AllGraphs(_GraphIndex).LastStored
            If _COMPort.CDHolding Then
                ' NumDailyEventsDL = -1 turns downloading off, but the loop still runs and still
                ' checks carrier.
                If AllGraphs(_GraphIndex).NumDailyEventsDL <> -1 Then
                    Download_7100_Event(JJ)
                    If OK2GO Then
                        ' Progress is kept per event, so LastDL names the last event fetched in
                        ' order. A failure resets it to 0.
                        AllGraphs(_GraphIndex).LastDL = JJ 'Record which event we had download last. If error occurs we resend sometime later on DQM.
                    Else
                        AllGraphs(_GraphIndex).LastDL = 0
                    End If
                End If
            Else
                OLE_SALOG_Write("RCVF - CARRIER LOST / DL EVENT / " & JJ, 0)
                Exit For
            End If
        Next
        AllGraphs(_GraphIndex).LeftDL = NSEvents
    End Function
#End Region
#Region "Event Downloads"
    ''' <summary>
    ''' Requests one event by number and waits until the reply passes Check_DEM_Received. OK2GO ends
    ''' True only when the converted event carries the requested number and carrier is still up.
    ''' </summary>
    Function Download_7100_Event(ByVal Event2Get)
        If _COMPort.IsOpen Then
            Dim JJ As Integer
            JJ = 1
            OK2GO = False
            ' At most five tries, stopping early on success or when carrier is lost.
            While JJ < 6 And Not OK2GO And _COMPort.CDHolding
                SP = 0

                ' Template for the event request. Characters 14 to 21 are zero placeholders that
                ' get replaced by the CRC in hex. The datafield 00000048 equals the length of the
                ' finished command before CR LF: 14 + 8 CRC digits + 16 + 10 event digits = 48.
                Dim CBitLength As String = "DEMx000000004800000000SN123456132233XX" 'CBitLength - Total NS command bit length
                FromNSB = Encoding2.GetBytes(CBitLength)
                ' Bytes 0 to 37 hold the template text and bytes 38 to 42 hold the five event
                ' bytes added below, 43 bytes in all for the CRC.
                ReDim Preserve FromNSB(Len(CBitLength) + 4)               'FromNSB - Graph to Auto return string.
                ' Ten decimal digits: the event number padded to six, then 9999. Event 123 gives
                ' "0001239999".
                Dim E2G As String = Format(Val(Event2Get), "00000#") & "9999" 'Event # to dl as six digit hex plus carriage return to ensure no receive error.
                ' Each digit pair is read as hex into one byte, so "0001239999" becomes 00 01 23
                ' 99 99 at positions 38 to 42. A pair of decimal digits is at most 99 hex, so it
                ' always fits a byte.
                For II = 1 To Len(E2G) Step 2      'Break each "digit" into a two digit hex number.
                    FromNSB(Len(CBitLength) + (II \ 2)) = Convert.ToUInt16(E2G.Substring(II - 1, 2), 16)
                Next
                CRCProcess = 4              'Calculate the check sum value to add on to the NSCommand string.
                Calc_CRC()
                Dim CSH As String = ""
                ' RSet pads each byte's hex to two characters and Replace turns the pad space into
                ' 0, so 0A gives "0A" rather than "A".
                For KK = 0 To 3
                    Dim HCB As String = RSet(Hex(NSCommandBR(KK)), 2)
                    CSH = CSH & Replace(HCB, " ", "0")
                Next
                ' The CRC was computed with zeros in the placeholder and with the event number as
                ' raw bytes. The command actually sent carries both the CRC and the event number
                ' as ASCII digits.
                CBitLength = CBitLength.Substring(0, 14) & CSH & CBitLength.Substring(22, 16) & E2G
                NSCommandB = (CBitLength & vbCrLf).ToCharArray
                NSCommandBR = Encoding2.GetBytes("DEMx01")
                ' Check_DEM_Received compares the event number found in the converted file against
                ' this value, and the progress text shows it.
                Event2GetSA = Event2Get
                CRCProcess = 5
                NSCommMain()
                If _COMPort.CDHolding And OK2GO Then
                    'Event received, the loop ends here.
                Else
                    JJ = JJ + 1
                End If
            End While
            If Not _COMPort.CDHolding Then
                OK2GO = False
                OLE_SALOG_Write("DL7100 - CARRIER LOST / RCV EVENT # " & Event2Get, UBound(FromNSB))
            End If
        Else
            MsgBox("COM port problem!")
            OK2GO = False
        End If
        Return OK2GO
    End Function

    ''' <summary>
    ''' Sends NSCommandB and collects the reply into FromNSB, with up to five sends; the result is
    ''' left in OK2GO and SP. CRCProcess decides how the end of a reply is found. Process 1 stops at
    ''' 14 bytes and process 8 at 20. Process 5 stops when a CR LF ends the data. All other
    ''' processes stop at the length given in the reply's own datafield.
    ''' </summary>
    Private Function NSCommMain()                       'Send command to and receive back response from graph. Substite main for DRX so everything goes though a chunk at a time.
        Dim BytesSent = NSCommandBR.Length
        Dim CO As Date = Now                            'Used for time-out counter.
        RCounter = 0
        Dim DF As String                                'Where E,CB,M,OS and SSN will be stored after we split them up.
        Dim OB As Integer                               'Output Bitlength
        Dim CheckCRC As Boolean                         'Packet is in complete - CheckCRC to see if we have an OK packet in FromNSB and if so what is the SP?
        Dim FromNSBTmp() As Byte                        'Temporary buffer to receive split up data until it is compressed into FromNSB (full length).
        Do
            OK2GO = False
            ' Input is discarded before each send so the marker search only sees the answer to
            ' this command.
            _COMPort.DiscardInBuffer()
            _COMPort.DiscardOutBuffer()                 'Clear the buffers before we lay on the command.
            _COMPort.Write(NSCommandB)
            DF = ""
            OB = 99999999
            CheckCRC = False
            Dim BytesReceivedTotal As Integer = 0       '(Grand total of all buffer data read so far.)
            Dim BytesReceivedCount As Integer = 0       'Bytes received count (for each read of the buffer).
            OK2GO = False
            If CRCProcess = 5 Then CheckCRC = True
            If CRCProcess = 1 Then
                CheckCRC = True
                OB = 14
            End If
            If CRCProcess = 8 Then
                CheckCRC = True
                OB = 20
            End If
            ' Each pass waits 100 ms. The timeout is CDelay seconds counted from the last byte
            ' received, so a slow but steady reply is not cut off.
            Do                                          '(While we wait for graph reply until timeout occurs.)
                Application.DoEvents()                  'Let Windows do house keeping duties while this loops.
                Thread.Sleep(100)
                Dim BytesToRead As Integer = _COMPort.BytesToRead
                If BytesToRead > 0 Then
                    ' ByteBuffer and FromNSBTmp are declared by upper index, so each array is one
                    ' element longer than the data and ends in a spare zero byte.
                    Dim ByteBuffer(BytesToRead) As Byte
                    BytesReceivedCount = _COMPort.Read(ByteBuffer, 0, BytesToRead) 'Return # of bytes actually read.
                    If BytesReceivedCount > 0 Then
                        CO = Now                        'Reset time-out counter every time we receive something (inc. junk).
                        ReDim Preserve FromNSBTmp(BytesReceivedTotal + BytesReceivedCount)
                        Buffer.BlockCopy(ByteBuffer, 0, FromNSBTmp, BytesReceivedTotal, BytesReceivedCount)
                        BytesReceivedTotal = BytesReceivedTotal + BytesReceivedCount
                        If Not CheckCRC Then            'Try to find the start pont in case the first packet sent has valid data and CRC to allow true comm speed to be determined.
                            ' FromNSB becomes the same array as FromNSBTmp, not a copy. ReDim
                            ' Preserve later makes a new FromNSBTmp, so FromNSB is set again
                            ' before every search.
                            FromNSB = New Byte(BytesReceivedTotal) {}
                            FromNSB = FromNSBTmp
                            SP = -1
                            Find_Start_Check_CRC()
                            If BytesReceivedTotal >= 15 And SP <> -1 Then 'Only fill this out if you have at least the Event size bytes.
                                For KK = SP + 6 To SP + 13 'To find out the output bytelength.
                                    DF = DF & Convert.ToChar(FromNSB(KK))
                                Next
                                ' The eight ASCII digits at SP+6 to SP+13 give the reply length; OB
                                ' adds SP to count from the buffer's start, so 00000042 gives SP + 42.
                                ' Non-digits there throw out of NSCommMain.
                                OB = SP + Convert.ToUInt32(DF)
                                CheckCRC = True
                            End If
                        End If
                        ' Keeps the two indexes of the CR LF test below from going negative when
                        ' only one byte has arrived.
                        Dim CRLFEnd As Integer = Math.Max(BytesReceivedTotal, 2)
                        'CrLf only returned on events processed and only when no events found in the database.
                        If CRCProcess = 5 And FromNSBTmp(CRLFEnd - 2) = 13 And FromNSBTmp(CRLFEnd - 1) = 10 Then
                            FromNSB = New Byte(BytesReceivedTotal) {}
                            FromNSB = FromNSBTmp
                            SP = -1
                            Find_Start_Check_CRC()          'Make sure proper data was sent from ethernet rather than Ethernet startup info.
                            If OK2GO Then
                                Check_DEM_Received(BytesReceivedTotal)
                            Else
                                ' A second marker is tried when the event marker is absent. A
                                ' match leaves OK2GO True, which ends this call and
                                ' Download_7100_Event's retries without the file conversion. SP >
                                ' 0 also forces the read loop to end.
                                Dim NSCommandBRTmp As Byte() = {&H44, &H45, &H4D, &H78, &H0, &H34, &H33, &H0}
                                Dim NSCommandBRTmp2 As Byte() = NSCommandBR
                                ' NSCommandBR is swapped only for this one search and then
                                ' restored, because callers still expect the event marker there.
                                NSCommandBR = NSCommandBRTmp
                                Find_Start_Check_CRC()          'Make sure proper data was sent from ethernet rather than Ethernet startup info.
                                NSCommandBR = NSCommandBRTmp2
                                If SP > 0 Then BytesReceivedTotal = 99999999
                            End If
                        End If
                    End If
                End If
                If CRCProcess = 1 Or CRCProcess = 3 Or CRCProcess = 8 Then
                    Form1.txtLOCAL.Text = Form1.txtLOCAL.Text & "."
                    Form1.txtLOCAL.Refresh()                                'Refresh text in display to enable viewing.
                End If
                If CRCProcess = 5 Then
                    Form1.txtLOCAL.Text = "Receiving event..... # " & Event2GetSA & " / " & BytesReceivedCount & "  ++  " & BytesReceivedTotal
                    Form1.txtLOCAL.Refresh()                                'Refresh text in display to enable viewing.
                End If
            Loop Until _
                    BytesReceivedTotal >= OB _
                    Or (Now > CO.AddSeconds(AllGraphs(_GraphIndex).CDelay)) _
                    Or OK2GO _
                Or Not _COMPort.CDHolding
            ' The whole buffer is searched again. For processes 2 and 3 this is where the CRC gets
            ' checked.
            If CRCProcess <> 5 Then
                FromNSB = New Byte(BytesReceivedTotal) {}
                FromNSB = FromNSBTmp
                SP = -1
                Find_Start_Check_CRC()
            Else
            End If
            ' Unlock replies carry no checked CRC, so finding the marker is enough.
            If CRCProcess = 1 And SP >= 0 Then OK2GO = True
            RCounter += 1
        Loop Until _
            RCounter > 4 Or OK2GO Or Not _COMPort.CDHolding
        Return OK2GO
    End Function
    ''' <summary>
    ''' Finds the first occurrence of NSCommandBR in FromNSB and sets SP, or -1 when it is absent,
    ''' and OK2GO. For processes other than 1, 5, 6, 7 and 8, OK2GO is then replaced by the CRC
    ''' result. An exception, such as FromNSB being Nothing, leaves OK2GO False.
    ''' </summary>
    Private Function Find_Start_Check_CRC()             'Find start point (SP) and do CRC check if CRC command applicable.
        SP = -1
        OK2GO = False
        Dim SD As Boolean = False
        Dim CP As Integer = 0
        Try
            ' The last start position tried still leaves room for the whole marker, so the inner
            ' compare stays in range.
            For CP = 0 To UBound(FromNSB) - UBound(NSCommandBR)
                For KK = 0 To UBound(NSCommandBR)
                    If FromNSB(CP + KK) = NSCommandBR(KK) Then
                        OK2GO = True
                    Else
                        OK2GO = False
                        Exit For
                    End If
                Next
                If OK2GO Then
                    SP = CP
                    Exit For
                End If
            Next
        Catch ex As Exception
            OK2GO = False
        End Try
        If CRCProcess = 6 Or CRCProcess = 7 Then Exit Function 'We have already done the did which calculcates the start point of the text.
        If SP >= 0 And CRCProcess <> 1 And CRCProcess <> 5 And CRCProcess <> 8 Then Calc_CRC() 'DEM command does not come in with CRC.
    End Function
    ''' <summary>
    ''' Table-driven CRC over the reply from SP up to its four CRC bytes. XYZ holds the register
    ''' most significant byte first and starts as FF FF FF FF. For each byte the table index is data
    ''' Xor XYZ(3); the register moves down one byte and is then Xor'd with CRCData at that index.
    ''' There is no final Xor, so the register is compared as it stands with the four received
    ''' bytes.
    ''' </summary>
    Private Function Calc_CRC()                         'SUPERSET byte. 3 bytes (660-262) 6-40644 / 7-16276
        OK2GO = False                                   'Calculated CRC does not yet match what the graph spit back.
        Dim DF As String = ""                           'Datafiled. 13 is more than sufficent (7-12 digits).
        For KK = SP + 6 To SP + 13                      'Isolate 8 char datafield from return string.
            DF = DF & Convert.ToChar(FromNSB(KK))
        Next
        Dim DFV As Integer = Convert.ToUInt32(DF)       'Convert datafiled from chr to integer.
        Dim XYZ As Byte() = {&HFF, &HFF, &HFF, &HFF}    'CRC version as 4 byte array.
        Dim CRCValue As UInteger                        'Shifted CRC value as 32 bit number.
        Dim CRCTableValue As UInteger                   'CRC table value for the current data byte.
        Dim A, O4B, B As Byte                           'Data byte, last CRC byte, table index.
        Dim CRCBytes() As Byte                          'CRC table value as bytes.
        Dim NSP As Integer                              'Start point of compare CRC version with graph CRC version
        Dim NSCommandBRR() As Byte                      'CRC characters received from graph.
        ' The datafield counts the whole reply from SP, CRC included, so the CRC is in its last
        ' four bytes. Example: SP = 10 and datafield 00000042 give NSP = 48; bytes 10 to 47 are
        ' hashed and bytes 48 to 51 are compared.
        NSP = SP + DFV - 4
        ' When the CRC position lies past the received data, no check is made and OK2GO stays
        ' False. Process 4 is the exception, because it hashes a request built here.
        If NSP > UBound(FromNSB) - 4 And CRCProcess <> 4 Then
            'DCD does not have CRC. Only do CRC check if the CRC is within the received data.
        Else
            If CRCProcess = 4 Then NSP = 0                  'DEM request CRC characters are all ff instead
            NSCommandBRR = {FromNSB(NSP), FromNSB(NSP + 1), FromNSB(NSP + 2), FromNSB(NSP + 3)} 'Take a snapshot of the CRC characters before we get started (from graph - inc. offset).
            ' For process 4 the CRC covers bytes 0 to 42, the 43 bytes Download_7100_Event lays
            ' out.
            If CRCProcess = 4 Then NSP = 43                 'DEM request CRC characters are all ff instead
            For JJ = SP To (NSP - 1)
                A = FromNSB(JJ)                             'Read actual data throughout entire loop.
                O4B = XYZ(3)                                'Read iterated CRC throughout entire loop.
                B = A Xor O4B
                For ABC As Integer = 3 To 1 Step -1
                    XYZ(ABC) = XYZ(ABC - 1)                 'Shift CRC values to the right down one byte and start over.
                Next
                XYZ(0) = &H0
                ' The two Array.Reverse calls convert between this big-endian register and
                ' BitConverter's little-endian order on this platform, so XYZ(0) stays the top
                ' byte.
                Array.Reverse(XYZ)
                CRCValue = BitConverter.ToUInt32(XYZ, 0)
                CRCBytes = BitConverter.GetBytes(CRCData(B))
                CRCTableValue = BitConverter.ToUInt32(CRCBytes, 0)
                CRCValue = CRCValue Xor CRCTableValue
                XYZ = BitConverter.GetBytes(CRCValue)
                Array.Reverse(XYZ)
            Next
            ' Process 4 hands the computed register back to Download_7100_Event through
            ' NSCommandBR.
            If CRCProcess = 4 Then NSCommandBR = XYZ
            ' SP must be non-zero for a match, so with process 4 (SP = 0) OK2GO always ends False
            ' here.
            If BitConverter.ToString(XYZ) = BitConverter.ToString(NSCommandBRR) And SP <> 0 Then 'If match is made then set OK2GO flag to true. 100% data integrity check.
                OK2GO = True
            Else
                OK2GO = False
            End If
        End If
    End Function
    Private Sub OLE_SALOG_Write(ByVal LogType, ByVal numBytes)
        Dim CBSD As String = Format(Now, "dd-MMM-yyyy HH:mm:ss")
        ' The format "#00" gives at least two digits: 5 gives "05" and 123 gives "123".
        Dim CBIOT As String = CBSD & "." & Format(Now.Millisecond, "#00")                   'CB I/O field text to be used for CB I/O datafield.
        Dim CBIOV As String                           'CB successful or unsucessful data transfer value (1=sucessful).
        If OK2GO Then
            CBIOV = 1
        Else
            CBIOV = 0
        End If
    End Sub
    ''' <summary>
    ''' Runs SSC as a reader up to five times, 3 s apart. The returned reader closes its connection
    ''' when it is closed (CloseConnection). SSR is ByVal, so the reader only comes back through the
    ''' return value; after five failures the value passed in is returned. Each failure overwrites
    ''' SW.LOG with the latest error.
    ''' </summary>
    Private Function AccessDB_Command(ByVal SSC, ByVal SSR)
        Dim Attempts As Integer = 1                     'Record whether we have an error happen or if all goes well.
        Dim ErrMess As String = ""                      'Error message.
        While Attempts < 6                              'Try a few times if there was a database error.
            Try
                SSR = SSC.ExecuteReader(CommandBehavior.CloseConnection)  'Execute the SQL command.
                Attempts = 100                          'Set attempts to upper bound of while to stop error retry looping.
            Catch Exception As Exception
                Dim LogWriter As New StreamWriter("c:\SUPERGRAPHICS2020\SW.LOG")
                LogWriter.Write(Exception.Message & " / " & SSC.commandtext)
                LogWriter.Close()
                ErrMess = ErrMess & Exception.Message & vbCrLf
                Attempts = Attempts + 1
                Call Wait_Seconds(3)
            End Try
        End While
        ' Attempts is 100 after success and 6 after five failures; only the second case shows the
        ' message.
        If Attempts >= 6 And Attempts < 100 Then
            MsgBox("SuperAuto-SERIAL AccessDB -> " & ErrMess & SSC.commandtext & vbCrLf & "(See SW.LOG)")
        End If
        Return SSR
    End Function
    ''' <summary>
    ''' Waits loopdelay seconds in 50 ms steps with DoEvents between them, so 2 s gives 40 steps. J
    ''' is Int16, so up to 1638 seconds fit.
    ''' </summary>
    Private Function Wait_Seconds(ByVal loopdelay As Integer)
        ' loops = Sent in as number of seconds.
        Dim I As Int16                           'Set up the alias to represnt each of the 20 count as numbers.
        Dim J As Int16                           'Set up the alias to represnt each of the 20 count as numbers.
        J = loopdelay * 1000 / 50                'J = 20 t, J = 100 I = 50
        For I = 1 To J Step 1
            Thread.Sleep(50)                     'Sleep 50ms. COMPORT read buffer delay 100ms should work but allow for buffer latency.
            Application.DoEvents()                  'Let Windows do house keeping duties while this loops.
        Next
    End Function
#End Region
#Region "Send Graph Events to SQL"
    ''' <summary>
    ''' Splits the event list in FromNSB into 40-byte records. The list runs from the first &amp;HCC
    ''' byte to the first run of ten &amp;HCC bytes. Records go into AllEvents from index 1, and
    ''' AllEvents has room for records 1 to 1500. NSEvents ends as the record count and SP as one
    ''' past the start of the last record.
    ''' </summary>
    Private Function Build_EventArray()
        CRCProcess = 6
        NSCommandBR = {&HCC}                            'Get SP.
        Find_Start_Check_CRC()
        ' Both searches start at byte 0, and process 6 skips the CRC check.
        Dim SC As Integer = SP
        ReDim NSCommandBR(9)                            'Get EP.
        For KK = 0 To 9
            NSCommandBR(KK) = &HCC
        Next
        Find_Start_Check_CRC()
        Dim EV As Integer = SP
        NSEvents = 0
        SP = SC
        ' When no run of ten &HCC is found, EV is -1 and no records are read.
        For KK = SC To EV - 1 Step 40
            NSEvents += 1
            ' The year byte is read as two digits after 2000, so 5 gives "2005". A year byte of
            ' 255 ("20255") marks the end of the list: that record is dropped and KK is pushed
            ' past EV to leave the loop.
            Dim EYY As String = "20" & Convert.ToUInt16(FromNSB(KK + 24)).ToString.PadLeft(2, "0")
            Dim EMM As String = Convert.ToUInt16(FromNSB(KK + 25))
            Dim EDD As String = Convert.ToUInt16(FromNSB(KK + 26))
            Dim EHH As String = Convert.ToUInt16(FromNSB(KK + 29))
            Dim ENN As String = Convert.ToUInt16(FromNSB(KK + 30))
            Dim ESS As String = Convert.ToUInt16(FromNSB(KK + 31))
            If EYY = "20255" Then
                NSEvents -= 1
                KK = EV + 1
            Else
                Try
                    ' Bytes +24 to +26 hold year, month and day and bytes +29 to +31 hold hour,
                    ' minute and second, each as a binary value.
                    AllEvents(NSEvents).EventDateTime = DateTime.ParseExact(EYY & EMM.ToString.PadLeft(2, "0") & EDD.ToString.PadLeft(2, "0") & " " & EHH.ToString.PadLeft(2, "0") & ":" & ENN.ToString.PadLeft(2, "0") & ":" & ESS.ToString.PadLeft(2, "0"), "yyyyMMdd HH:mm:ss", Nothing)
                Catch ex As Exception
                    OLE_SALOG_Write("Build_Event_Array datetime error = " & EYY & "/" & EMM & "/" & EDD & "/" & EHH & "/" & ENN & "/" & ESS & "/", 0)
                    ' An unparseable date is logged and replaced by a fixed date so sorting and
                    ' matching still work.
                    AllEvents(NSEvents).EventDateTime = CDate("2000-01-01 12:12:12")
                End Try
                AllEvents(NSEvents).EventType = FromNSB(KK + 1) '01=Routine,03=EnterNumPad,04=ChangeLists,05=ClinicChanges,08=SettingsChanges
                ' The event number is big-endian in bytes +2 and +3, so 00 7B gives "123". The
                ' format adds no leading zeros, and this text is joined into file names in
                ' Pull_DQM_Events.
                AllEvents(NSEvents).EventNumber = Format(Convert.ToUInt16(FromNSB(KK + 2)) * 256 + Convert.ToUInt16(FromNSB(KK + 3)), "###0") 'LSB + MSB event # (123) for building command string to pick up Origin
                SP = KK + 1
            End If
        Next
    End Function
#End Region
#Region "Synenor GAD/DQM"
    ''' <summary>
    ''' Sends GAD (process 2, CRC checked) and reads the serial. It then downloads each event in
    ''' AllEvents 1 to NSEvents that has no .NSH, .NSC or .NSZ file named serial-eventnumber in the
    ''' event folder. AllEvents and NSEvents must already hold a list from Build_EventArray.
    ''' </summary>
    Private Function Pull_DQM_Events()
        '554E4C6461003C003030303030303030303130304180001A8364635626061100FF031E8252020DFFFFFF1F25032073313239343538343537383632343437586066FB63D19D0A
        NSCommandB = ("GADx00" & (Chr(13))).ToCharArray
        NSCommandBR = Encoding2.GetBytes("GADx01")
        CRCProcess = 2
        NSCommMain()                                  'Main command execution rotuine called here.
        Dim MessAgain As Boolean                      'Set when an event failed to download.
        Dim DQMAgain As Boolean                       'Call DQM again.
        If OK2GO Then
            RemoteSerial = ""                          'Start with blank graph serial.
            ' Takes 22 bytes from SP+16 whole, including any zero bytes.
            For JJ = SP + 16 To SP + 37                  'Retrieve graph serial from command string back from graph.
                RemoteSerial = RemoteSerial & Chr(FromNSB(JJ))
            Next
            If RemoteSerial <> "" And RemoteSerial <> AllGraphs(_GraphIndex).GraphSerial Then
                OLE_SALOG_Write("Graph Serial # mis-match found: " & RemoteSerial, 0) 'Display to user to let them wait.
            End If
            If RemoteSerial = "" Or Not OK2GO Then RemoteSerial = AllGraphs(_GraphIndex).GraphSerial
            'Will only happen if OS version MUST be <> "1" CPU. Mostly likely in the case of a WAY to OLD Synenor 7100 graph, big problems with the upload.
            'mm/dd/yy  hh:mm:ss
            Dim EventFiles(1) As String
            Dim EFN(1) As String                  'Used to correct for possible sort errors in file selection for download.
            Dim iCnt As Integer = 0
            For JJ = 1 To 3
                Dim eStr As String = "*.NSZ"
                If JJ = 1 Then eStr = "*.NSH"
                If JJ = 2 Then eStr = "*.NSC"
                Dim diD As New DirectoryInfo(AllGraphs(_GraphIndex).EventFolder)
                Dim aryeventsdmm() As FileInfo = diD.GetFiles(eStr)
                Dim jamdmm As FileInfo
                For Each jamdmm In aryeventsdmm
                    iCnt = iCnt + 1
                    ' More than 65,530 matching files ends the whole program through End.
                    If iCnt > 65530 Then
                        MsgBox("You have maxed out at 65,530 files in folder: <" & AllGraphs(_GraphIndex).EventFolder & ">", vbCritical, "PROGRAM TERMINATING!")
                        End
                    End If
                    ReDim Preserve EventFiles(iCnt)
                    ReDim Preserve EFN(iCnt)
                    EventFiles(iCnt) = UCase(jamdmm.Name)
                Next
            Next
            AllGraphs(_GraphIndex).LeftDL = NSEvents        'Hold off on left down display until after all file information has been processed.
            'CASE WHERE WE HAVE ALL EVENTS NSZ, NOW WE CHANGE TO HAVING SOME / ALL EVENTS BEING NSCs VS NSZ.
            Dim KK As Integer = 1
            For JJ = 1 To iCnt
                ' Keeps each file name up to its first dot for comparison with serial-eventnumber.
                EFN(KK) = Left(EventFiles(JJ), InStr(1, EventFiles(JJ), ".") - 1)
                KK = KK + 1
            Next
            Dim GraphEventID As String                  'Temp string to hold currently looked at elt (serial and office code from graph)
            ' The For bounds are fixed on entry, so lowering NSEvents inside the loop does not
            ' shorten it.
            For JJ = 1 To NSEvents
                Dim EventFound As Boolean = False
                If Not _COMPort.CDHolding Then Exit For 'Keep searching events to keep up with events flowing into the folder till downloading is complete.
                For KK = 1 To iCnt
                    GraphEventID = RemoteSerial & "-" & AllEvents(JJ).EventNumber
                    If GraphEventID = EFN(KK) Then  'If we find a downloaded event in the array
                        EventFound = True               'set flag on and...
                        NSEvents = NSEvents - 1         'don't display as event needing to be downloaded.
                        Exit For
                    End If
                Next
                If Not EventFound And _COMPort.CDHolding Then
                    Dim FF2Flag As Integer = 1                                      'Also an error counter for errors on this event specific to FF events.
                    DQMAgain = False
                    OK2GO = False
                    If _COMPort.CDHolding Then
                        If AllGraphs(_GraphIndex).NumDailyEventsDL <> -1 Then Download_7100_Event(AllEvents(JJ).EventNumber) 'Download this event.
                    Else
                        Call OLE_SALOG_Write("PullDQM - CARRIER LOST / DL EVENT / " & AllEvents(JJ).EventNumber, 0)
                        Exit For
                    End If
                    If Not OK2GO Then
                        FF2Flag += 1                                                'Errors to be added on to SuperBounds for correcting for down time due to errors.
                        MessAgain = True
                        AllGraphs(_GraphIndex).LastDL = 0
                    Else
                        ' On success this event's number becomes LastDL; on failure LastDL is
                        ' reset to 0.
                        AllGraphs(_GraphIndex).LastDL = Val(AllEvents(JJ).EventNumber)
                        AllGraphs(_GraphIndex).LastSuccess = DateTime.Now 'Note when we successfully downloaded an event. Do not start counting till after downloading starts to go.
                    End If

                Else
                    If Not _COMPort.CDHolding Then
                        OLE_SALOG_Write("PullDQM - CARRIER LOST / DL EVENT <DQM NEXT>", UBound(FromNSB))
                        Exit For
                    End If
                End If
            Next
            AllGraphs(_GraphIndex).LeftDL = NSEvents  'Calculate how many events are left after donwloading all that can be by this call.
            If MessAgain Then DQMAgain = True
            'UNLx00P0 plus CRC
            'Redial mordem (number yet to dial is n).
        Else
            DQMAgain = True
        End If
    End Function
#End Region
#Region "Unlock Graph / Get Configuration Info"
    ''' <summary>
    ''' Sends ESCommand as UTF-8 over NewClient's stream and echoes it to SW. Nothing is sent
    ''' without a connection, and errors are dropped.
    ''' </summary>
    Private Function Send_NewEmail_Command(ByVal ESCommand)
        If NewClient.Connected Then
            Try
                Dim BESC() As Byte
                Dim ESE As New UTF8Encoding
                ReDim BESC(Len(ESCommand))                  'Convert ESCommand to binary stream.
                BESC = ESE.GetBytes(ESCommand)
                NewStream = NewClient.GetStream()
                Dim breader As New BinaryReader(NewStream)      'read stream item
                NewStream.Write(BESC, 0, BESC.Length)       'Send command to the socket.
                SW.Write(ESCommand)
            Catch ex As Exception
            End Try
        End If
    End Function
    ''' <summary>
    ''' Sends StartCommand up to three times while carrier holds, using the first ten characters of
    ''' the command as the reply marker. With StartOrStop False it always returns False.
    ''' </summary>
    Function Start_Stop_Graph(ByVal StartCommand, ByVal StartOrStop) As Boolean
        OK2GO = False
        RCounter = 1

        While Not OK2GO And RCounter < 4 And _COMPort.Cdholding
            Wait_Seconds(2)
            Send_Graph_Command(StartCommand)
            Receive_From_Graph(Left(StartCommand, 10).ToCharArray)
            RCounter += 1
            If _COMPort.CDHolding And RIB IsNot Nothing Then 'Field in byte array starts at SP + Len (TXT1.Text) - leave field as is or add field to proceed.
                Dim S7130 As Byte() = {&H34, &H37, &H34, &H44, &H34, &H45, &H37, &H38, &H33, &H30}
                Dim S8130 As Byte() = {&H34, &H38, &H34, &H43, &H35, &H34, &H37, &H38, &H33, &H30}
                'UNL80J<N7130-00027-020-09/25/056 18:03:17 098:00 004:00 030N883130303237303230303032372020202020313833303937363631393930392C31383A3033  )*-/16072428:
                'UNL8ðxH.?ÄN7130-000000000â÷â ü º010.00é.00%0
                'Local / Remote screen 7
                'Remote/local display message.
                'Via this phone line the phone number programmed in Local/Remote=screen 7 is dialed.
                'Start graphic
                'If the hold led is lit, press ENTER to end the call.
                'Text scrolls up. This causes the text being dispalyed by the graph to scroll off the display and dissapear.
                'Begin graph event. Initial text message on screen #1

                'To receive:
                'Reading processing loading: (GMN Global Monitor - ON = USB + 10 bytes shown below xx/xx/xx xx:xx:xx xxx:xx ttt:xx, ttt = 1-80 - (0-25=Text line/Graph paper number, 00=Paper speed (x20 cm h), xx=Tens of seconds part of clock)
                'HLTx0 = Halt graph so you can test graph. Screen still shows Global Monitor, USB=off, screen flashes status update, graph paper stops moving but read speed stays the same.
                'RSTx0 = Reset graph to the Reset mode
                If StartOrStop Then
                    If InStr(1, StartCommand, "GMNx0") > 0 Then
                        Find_Starting_Point(S7130, 10, True)
                        'RSTx01 - Graph bug:              -524E542F30310D0A537200040102B2A600014D007DA013005233002E1E0E0000000000000000000800000000000001520000006A0F47
                        OK2GO = True                    'After GMN command alway return back as couldn't find start of monitor data. This works well though to git rid of bad connection attempts.
                    End If
                    If InStr(1, StartCommand, "HLTx0") > 0 Then
                        Find_Starting_Point(S8130, 10, True)
                        OK2GO = True                    'After HLTx0 command alway return back as couldn't find start of monitor data. This works well though to git rid of bad connection attempts.
                    End If
                    If InStr(1, StartCommand, "RSTx0") > 0 Then
                        OK2GO = True                    'After RSTx0 command 554E5480309201F83432337974366D726D38393938430D0A31 return back. This works well though to git rid of bad connection attempts.
                        Exit While
                    End If
                    ' Find_Starting_Point clears OK2GO, so this check replaces the GMN and HLT
                    ' results set above. Only RST leaves the loop before it.
                    Find_Starting_Point(Chr(210), 1, False)
                    If RIB.GetUpperBound(0) > 0 And StartPoint > 0 Then OK2GO = True
                Else
                    OK2GO = False
                End If
            End If
        End While
        Return OK2GO
    End Function


    ''' <summary>
    ''' Reads the configuration with DCM, retrying up to three times while carrier holds. The CRC is
    ''' checked unless the firmware byte is 0. It sets FirmMaj, which Get_Modem_Config and
    ''' Get_Flash_Config compare, so it has to run before them.
    ''' </summary>
    Function Get_Graph_Configuration() As Boolean
        CRCOK = False
        OK2GO = False
        RCounter = 1
        While Not CRCOK And RCounter < 4 AndAlso _COMPort.Cdholding
            Wait_Seconds(2)
            Send_Graph_Command("DCMx0000000042FF" & Chr(13)) 'Entry for graph configuration is 6 bytes (8000H-0800H) and DCS conf & CR conf are part of the entry.
            Receive_From_Graph("DCMx01".ToCharArray)
            RCounter += 1
            If _COMPort.CDHolding AndAlso RIB IsNot Nothing Then
                If RIB.GetUpperBound(0) > 0 Then
                    ' Find_Starting_Point starts from StartPoint, so StartPoint is cleared first.
                    StartPoint = 0
                    Find_Starting_Point("DCMx01".ToCharArray, 6, False)
                    If StartPoint > 0 Then
                        ' The FF search moves StartPoint, so the DCMx01 position is saved here and
                        ' restored for Compare_CRC.
                        Dim TempSP As Integer = StartPoint  'SP points at ninth byte of count ("x10") Example: 554E4C6344394D3030303030303032303030433B
                        Find_Starting_Point(System.Text.Encoding.ASCII.GetBytes("FF"), 2, True)
                        ' FirmMaj takes the byte 36 places past the FF match, stored as its
                        ' decimal text.
                        FirmMaj = RIB(StartPoint + 36) '<ReleaseNumber><--MajorVersion
                        StartPoint = TempSP
                    Else
                        FirmMaj = 1                         'Simulate code with non 7100 moved down past other code so we always have a cur-rev value.
                    End If
                    ' A firmware byte of 0 skips the CRC check and accepts the reply.
                    If FirmMaj <> 0 Then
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
                CRCOK = False
            End If
        End While
        Return CRCOK
    End Function

    ''' <summary>
    ''' Same steps as Get_Graph_Configuration, using DMM. FirmMaj must already be set.
    ''' </summary>
    Function Get_Modem_Config() As Boolean
        CRCOK = False
        OK2GO = False
        RCounter = 1
        While Not CRCOK And RCounter < 4 AndAlso _COMPort.Cdholding
            Wait_Seconds(2)
            Send_Graph_Command("DMMx0000000042FF" & Chr(13)) 'Entry for modem configuration is 6 bytes (0000H-0800H). Same code as for DCO with name change.
            Receive_From_Graph("DMMx01".ToCharArray)
            RCounter += 1
            If _COMPort.CDHolding AndAlso RIB IsNot Nothing Then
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
                CRCOK = False
            End If
        End While
        Return CRCOK
    End Function

    ''' <summary>
    ''' Same steps as Get_Graph_Configuration, using GFS. FirmMaj must already be set.
    ''' </summary>
    Function Get_Flash_Config() As Boolean
        CRCOK = False
        OK2GO = False
        RCounter = 1
        While Not CRCOK And RCounter < 4 AndAlso _COMPort.Cdholding
            Wait_Seconds(2)
            Send_Graph_Command("GFSx0000000042FF" & Chr(13)) 'Entry for flash sequence. Same code as for DCO with name change.
            Receive_From_Graph("GFSx01".ToCharArray)
            RCounter += 1
            If _COMPort.CDHolding AndAlso RIB IsNot Nothing Then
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
                CRCOK = False
            End If
        End While
        Return CRCOK
    End Function

    ''' <summary>
    ''' Reads the log with VML; the CRC is checked only when the marker is found. Returns an Object
    ''' array holding OK2GO and RIB.
    ''' </summary>
    Public Function Get_Graph_Log()
        CRCOK = False
        OK2GO = False
        RCounter = 1
        While Not CRCOK And RCounter < 4 AndAlso _COMPort.Cdholding
            Wait_Seconds(2)

            Send_Graph_Command("VMLx0000000012FF" & Chr(0) & Chr(0) & Chr(13) & Chr(10))
            Receive_From_Graph("VMLx01".ToCharArray)
            RCounter += 1
            If _COMPort.isopen Then
                If _COMPort.CDHolding AndAlso RIB IsNot Nothing Then
                    If RIB.GetUpperBound(0) > 0 Then
                        StartPoint = 0
                        Find_Starting_Point("VMLx01".ToCharArray, 6, False)
                        If StartPoint > 0 Then
                            Compare_CRC("VML")
                        End If

                    End If
                Else
                    CRCOK = False
                End If
            Else
                CRCOK = False
            End If
        End While
        OK2GO = CRCOK
        Return {OK2GO, RIB}
    End Function
#End Region
#Region "Multi-Purpose Serial & IP"
#Region "Send and Receive Data"
    ''' <summary>
    ''' Both buffers are cleared so the reply search only sees data that follows this command. A
    ''' failure only shows a message box.
    ''' </summary>
    Private Function Send_Graph_Command(ByVal SCommand) 'Send command into this SubRoutine.
        Try
            _COMPort.DiscardInBuffer()              'clear the buffers before we lay on the command.
            _COMPort.DiscardOutBuffer()
            Dim SCBytes() As Byte = Encoding2.GetBytes(SCommand)
            _COMPort.Write(SCommand)
        Catch err As Exception
            MsgBox("COMMS - Sending")
        End Try
    End Function
    ''' <summary>
    ''' Reads a reply into RIB, polling once a second. The read ends at one of four points. Normally
    ''' it is the datafield length once NSResponse is found. GMN, HLT and RST stop at 32 bytes. A
    ''' DEMx01 event reply stops at a CR LF. Otherwise it ends after CDelay seconds of silence, plus
    ''' 30 for GMN. RIB is Nothing when nothing arrived; for non-DEM commands RIB always ends as the
    ''' whole buffer.
    ''' </summary>
    Function Receive_From_Graph(ByVal NSResponse) 'Send command into this SubRoutine.
        Dim DF As String = ""                           'To isolate data from NSCommandB (all junk at this point).
        Dim OB As Integer = 99999999                    'Output Bitlength
        Dim CheckCRC As Boolean = False                 'Packet is in complete - CheckCRC to see if we have an OK packet in RIB and if so what is the SP?
        Dim FromNSBTmp() As Byte                        'Temporary buffer to receive split up data.
        Dim BytesReceivedTotal As Integer = 0           'Total number of bytes received.
        CRCOK = False                                   'Searching for good CRC flag. Set to true when we have a good CRC within Receive_From_Graph routine delimiters.
        Dim BytesReceivedCount As Integer = 0           'Bytes received count (for each read of the buffer).
        If CStr(NSResponse) = "DEMx01" Then CheckCRC = True
        If CStr(NSResponse) = "535352" Then CheckCRC = True 'DEM process, bypass CRCCheck//get out the back door.
        Dim TimeCycle As Integer = 0
        If InStr(1, NSResponse, "GMNx0") > 0 Or InStr(1, NSResponse, "HLTx0") > 0 Or InStr(1, NSResponse, "RSTx0") > 0 Then
            If InStr(1, NSResponse, "GMNx0") > 0 Then TimeCycle = 30
            CheckCRC = True
            OB = 32
        End If
        Dim CO As Date = Now                            'Used for time-out counter.
        Do                                              '(While we wait for graph reply until timeout occurs.)
            Call Wait_Seconds(1)
            Try
                Dim BytesToRead As Integer = _COMPort.bytestoread
                If BytesToRead > 0 Then
                    Dim ByteBuffer(BytesToRead) As Byte
                    BytesReceivedCount = _COMPort.Read(ByteBuffer, 0, BytesToRead) 'Return # of bytes actually read.
                    If BytesReceivedCount > 0 Then
                        If Form1.TabControl1.Visible Then Form1.txtCOMMS.Text = Form1.txtCOMMS.Text & "I: " & System.Text.Encoding.UTF8.GetChars(ByteBuffer, 0, BytesReceivedCount) & vbCrLf
                        CO = Now                        'Reset time-out counter every time we receive something (inc. junk).
                        ReDim Preserve FromNSBTmp(BytesReceivedTotal + BytesReceivedCount)
                        Buffer.BlockCopy(ByteBuffer, 0, FromNSBTmp, BytesReceivedTotal, BytesReceivedCount)
                        BytesReceivedTotal = BytesReceivedTotal + BytesReceivedCount
                        If Not CheckCRC Then            'Try to find the start pont in case the first packet sent has valid data and CRC to allow true comm speed to be determined.
                            ReDim RIB(BytesReceivedTotal)
                            RIB = FromNSBTmp
                            StartPoint = 0
                            Find_Starting_Point(NSResponse, 6, False)     'Make sure CRC of command received matched CRC of CRC for command sent.
                            If BytesReceivedTotal >= 15 And StartPoint > 0 And OK2GO Then 'Only fill this out if you have at least the Event size bytes.
                                For KK = StartPoint + 6 To StartPoint + 13 'To find out the output bytelength.
                                    DF = DF & Convert.ToChar(RIB(KK))
                                Next
                                ' Parsed as UInt16 here, so only lengths up to 65535 are read. The
                                ' length counts from the reply's start.
                                OB = StartPoint + Convert.ToUInt16(DF)
                                CheckCRC = True
                            End If
                        End If
                        Dim CRLFEnd As Integer = Math.Max(BytesReceivedTotal, 2)
                        If CStr(NSResponse) = "DEMx01" And FromNSBTmp(CRLFEnd - 2) = 13 And FromNSBTmp(CRLFEnd - 1) = 10 Then
                            ReDim RIB(BytesReceivedTotal)
                            RIB = FromNSBTmp
                            StartPoint = 0
                            Find_Starting_Point(NSResponse, 6, False) 'Make sure CRC of command received matched CRC of CRC for command sent.
                            If OK2GO And StartPoint > 0 Then Check_DEM_Received(BytesReceivedTotal)
                        End If
                    End If
                End If
            Catch ex As Exception
                ' Any exception ends the loop with CRCOK False, because the byte count is pushed
                ' past OB.
                CRCOK = False                           'If port is closed we have lost control of it but still are in this loop. Lets hope this flags us out if connection is lost.
                BytesReceivedTotal = OB + 1             'If Connection lost during looped send OB = value larger than loop and we will execute from when loop is broke out of.
            End Try
        Loop Until BytesReceivedTotal >= OB Or Now > CO.AddSeconds(CDelay + TimeCycle) Or CRCOK 'Exit routine if graph stops talking. Add X seconds to answerback to accomodate GMN command.
        If CStr(NSResponse) <> "DEMx01" Then            'All other commands store to RIB at end. This allows for configuration display on main panel.
            ReDim RIB(BytesReceivedTotal)
            RIB = FromNSBTmp
        End If

    End Function
    ''' <summary>
    ''' Searches RIB from the current StartPoint for the first Num2Check elements of SearchArray.
    ''' HexOrNot True compares raw values, as for byte arrays; False compares character codes
    ''' through Asc. Callers clear StartPoint first when they want the search to start from the
    ''' beginning.
    ''' </summary>
    Private Function Find_Starting_Point(ByVal SearchArray, ByVal Num2Check, ByVal HexOrNot) 'Find start point (SP) of command response.
        Dim PP As Integer
        Dim XS As Boolean
        Try
            PP = StartPoint
            OK2GO = False
            XS = False
            ' The scan stops six bytes before the end, so a match within the last bytes is not
            ' seen.
            Do Until OK2GO Or PP >= UBound(RIB) - 6    'ASSUMPTION MADE - COMMAND WILL BE IN DATA WITHIN LAST 6 BYTES?
                For II = PP To PP + Num2Check - 1    'Find first three (DC supersets - DC8/DC7/DCy) or two (LP300 -"DEM") or ten (DCD) or 3 (DQM) or 4 (DQS) bytes.
                    If Not HexOrNot Then
                        If RIB(II) = Asc(SearchArray(II - PP)) Then
                            XS = True
                        Else
                            XS = False
                            Exit For
                        End If
                    End If
                    If HexOrNot Then
                        If RIB(II) = SearchArray(II - PP) Then
                            XS = True
                        Else
                            XS = False
                            Exit For
                        End If
                    End If
                Next
                If XS Then
                    OK2GO = True
                Else
                    PP = PP + 1
                End If
            Loop
            ' When nothing is found, PP is at UBound - 6 or beyond, so StartPoint becomes 0, which
            ' callers testing StartPoint > 0 take as not found.
            If PP + 7 >= UBound(RIB) Then StartPoint = 0 Else StartPoint = PP
        Catch EX As Exception
            OK2GO = False
        End Try
    End Function
    ''' <summary>
    ''' Same CRC as Calc_CRC, worked through hex text and applied to RIB at StartPoint; the result
    ''' goes to CRCOK. The String parameter hides the Integer field CRCProcess, which stays
    ''' unchanged. A datafield above 65535 or with non-digits throws and gives CRCOK False.
    ''' </summary>
    Private Function Compare_CRC(ByVal CRCProcess)   'CRCProcess Text
        Dim DF As String                                'Datafiled.
        Dim DFV As Integer                              'CR string Datafiled as integer so we can use it later.
        Dim A As Integer                                'Byte from data.
        Dim B As Integer                                'Current computed CRC CRB8Byte.
        Dim C As Integer                                'Original 4-Byte CRC Value at top of above.
        Dim DCRS As String
        Dim NSP As Integer                              'Start point of comparing CRC version with graph CRC version.
        Dim FBit As Integer                             'Digit for deciding which CRC byte to put next digit to work on (23 of 10+ numbers).
        Try
            DF = ""
            For KK = StartPoint + 6 To StartPoint + 13  'To find out the datafiled value. Does not include graph version # or graph serial # (handled by GetGraphInfo code).
                DF = DF & Convert.ToChar(RIB(KK))
            Next
            DFV = Convert.ToUInt16(DF)

            DCRS = ""
            Dim XYZ() As Byte = {&HFF, &HFF, &HFF, &HFF}       '4 CRC BYTES FOR DC8 VERSION WHILE USED HERE.
            Select Case CRCProcess
                Case "GAD", "DQM", "DEM"
                    FBit = 1
                Case "DCM", "DMM", "GFS", "VML"
                    FBit = 1
            End Select
            ' FBit is 1 for every listed command, so NSP = StartPoint + datafield - 4, the first
            ' CRC byte.
            NSP = StartPoint + (DFV * FBit) - 4                 'Start point for CRC version located in received string.
            If CRCProcess = "DEM" Then NSP = 0
            Dim NSCommandBRR() As Byte = {RIB(NSP), RIB(NSP + 1), RIB(NSP + 2), RIB(NSP + 3)} 'Take a snapshot of the CRC characters before we get started (from graph - inc. offset).
            If CRCProcess = "DEM" Then NSP = 43         'Graph DEM response, NSP used for rotating through FFs in calc CRC to simplify processing.
            For JJ = StartPoint To (NSP - 1)            'Find CRC value to compare against.
                A = CInt(RIB(JJ).ToString)
                C = CInt(XYZ(3).ToString)
                B = A Xor C
                DCRS = 0

                ' DCRS ends as the register shifted down one byte: old XYZ(0) weighted 65536, old
                ' XYZ(1) weighted 256, old XYZ(2) weighted 1.
                For BC = 3 To 1 Step -1                 'After getting B shift all bytes of XYZ to the right by one and start over.
                    XYZ(BC) = XYZ(BC - 1)
                    DCRS = DCRS + (XYZ(BC).ToString * (256 ^ (3 - BC)))
                Next
                XYZ(0) = 0                              'CRC new HEX value above with first byte dropped off (converted properly to new correct value).
                ' The Xor result is padded to eight hex digits and split back into XYZ two digits
                ' at a time, top byte first.
                DCRS = RSet(Hex(Convert.ToUInt32(DCRS) Xor CRCData(B)), 8) 'New value for C- full shifted value of C XORd with new CRC data point.
                For BC = 1 To 7 Step 2
                    XYZ(BC \ 2) = Convert.ToInt32("00" & Mid(Replace(DCRS, " ", "0"), BC, 2), 16)
                Next
            Next
            If BitConverter.ToString(XYZ) = BitConverter.ToString(NSCommandBRR) And StartPoint <> 0 Then
                CRCOK = True
            Else
                CRCOK = False
            End If
        Catch ex As Exception
            CRCOK = False
        End Try
    End Function
#End Region
#Region "BitBang GAD/DQM Graph Event Responses"
    ''' <summary>
    ''' Validates an event reply by passing it through the vendor library. The reply goes to
    ''' SUPERIN.TMP, the library writes SUPEROUT.TMP, and a second stage writes SUPERFILE.TMP. OK2GO
    ''' ends True only when the final file has the marker and the event number at the fixed offset
    ''' equals Event2GetSA.
    ''' </summary>
    Private Function Check_DEM_Received(ByVal EndPoint) As Boolean
        'Graph bug - USB not shutting off with cable & download working good.
        'HOTEL Downloading UNLx30
        Dim DemFile As String = AppPath + "SUPEROUT.TMP"
        Dim In2File As String = AppPath + "SUPERIN.TMP"
        Dim File2In As String = AppPath + "SUPERFILE.TMP"
        Dim CRBytes() As Byte = {13} 'Bottom of DEM data
        OK2GO = False
        Dim synenor_tmp_result As Integer
        Dim AllBytes As String
        Try
            Dim SWO As New FileStream(In2File, FileMode.Create, FileAccess.Write)   'Takes care of any mismatch problems.
            ' The bytes from SP up to EndPoint (the received count) plus one CR are what the
            ' library reads.
            SWO.Write(FromNSB, SP, EndPoint - SP)       '80 27 N 110 06' 19.926 '43013,08/05/05,09:34:06,1,00,P,N-00079W152 44570310 00
            SWO.Write(CRBytes, 0, 1)                    'Inject <CR> into SUPERINUP.
            SWO.Close()
            ' Old output is deleted so a file left from an earlier event cannot pass the
            ' File.Exists test below.
            If File.Exists(DemFile) Then File.Delete(DemFile) 'NO MATTER WHAT WE ARE GOING TO START WITH A BLANK FILE TO BE TESTED!
            If Not File.Exists(In2File) Then
                fs = New System.IO.FileStream("c:\SUPERGRAPHICS2020\wow.fil" & AllGraphs(_GraphIndex).GraphID, IO.FileMode.Append, IO.FileAccess.Write)
                SW = New StreamWriter(fs)
                SW.Write("SAS Check_DEMFI: " & DateTime.Now & " - " & DemFile & " - " & In2File & " - " & File2In & " - " & AllGraphs(_GraphIndex).GraphID & " / " & _GraphIndex & " - File2In not exist")
                SW.Close()
                fs.Close()
                MsgBox("SAS Check_DEMFI: " & DateTime.Now & " - " & DemFile & " - " & In2File & " - " & File2In & " - " & AllGraphs(_GraphIndex).GraphID & " / " & _GraphIndex & " - File2In not exist")
                OK2GO = False
            Else
                synenor_ClearStructures()                     'Just in case.
                synenor_tmp_result = synenor_ProcessDownloads(In2File, DemFile)
                synenor_ClearStructures()
                ' The library counts as successful only when it returns 0 and its output file
                ' exists.
                If File.Exists(DemFile) And synenor_tmp_result = 0 Then
                    Dim LineAry() As Byte
                    ReDim LineAry(734)
                    Dim de_tmp_result As Integer = synenor_ReadSynenorCreateTmp(DemFile, File2In)
                    synenor_ClearStructures()
                    AllBytes = ""
                    If File.Exists(File2In) And de_tmp_result = 0 Then
                        Dim SRT = New System.IO.FileStream(File2In, FileMode.Open, FileAccess.Read)
                        ' Only the first 734 bytes are used; they become 1468 hex characters.
                        Dim SRTI As Integer = 734           'LineAry = 734 bytes above
                        SRT.Read(LineAry, 0, SRTI)
                        SRT.Close()
                        For LC As Integer = 0 To 733
                            ' Inside this loop CRCData is a local string and hides the CRC table
                            ' of the same name.
                            Dim CRCData As String = RSet(Hex(LineAry(LC)), 2)
                            AllBytes = AllBytes & Replace(CRCData, " ", "0")
                        Next
                        Dim EventFoundPoint As Integer = InStr(1, AllBytes, "AABBBBAA")
                        If EventFoundPoint > 0 Then
                            ' InStr is 1-based. With the marker at byte 0 (character 1), the four
                            ' hex digits read are characters 1377 to 1380, which are bytes 688 and
                            ' 689 taken as one big-endian number.
                            If Event2GetSA = Convert.ToInt32(Mid(AllBytes, EventFoundPoint + 1376, 4), 16) Then
                                OK2GO = True
                            Else
                                OK2GO = False
                            End If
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
        Catch ex As Exception
            ' Any exception is appended to a per-graph wow.fil file, shown to the user and counted
            ' as a failed download.
            fs = New System.IO.FileStream("c:\SUPERGRAPHICS2020\wow.fil" & AllGraphs(_GraphIndex).GraphID, IO.FileMode.Append, IO.FileAccess.Write)
            SW = New StreamWriter(fs)
            SW.Write("SAS Check_DEM: " & DateTime.Now & " - " & DemFile & " - " & In2File & " - " & File2In & " - " & AllGraphs(_GraphIndex).GraphID & " / " & _GraphIndex & " - " & ex.Message)
            SW.Close()
            fs.Close()
            MsgBox("SAS Check_DEM: " & DateTime.Now & " - " & DemFile & " - " & In2File & " - " & File2In & " - " & AllGraphs(_GraphIndex).GraphID & " / " & _GraphIndex & " - " & ex.Message)
            OK2GO = False
        End Try
    End Function
#End Region
#End Region
    ''' <summary>
    ''' Ansi marshals both strings as ANSI text. Check_DEM_Received treats a return value of 0 as
    ''' success.
    ''' </summary>
    Private Declare Ansi Function synenor_ProcessDownloads Lib "NS7100Multi.dll" (ByVal inFileName As String, ByVal outFileName As String) As Byte

End Class
