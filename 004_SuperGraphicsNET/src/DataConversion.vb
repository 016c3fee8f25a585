Imports EASendMail
Imports Spire.Pdf
Imports System.Runtime.InteropServices

''' <summary>
''' Turns raw instrument readings into display values, measures the peak and the same-sign run of
''' samples around it in waveform arrays, keeps SMTP login details in a scrambled registry string,
''' sends test and event-report emails, and parses day-month-year strings into dates. The numeric
''' routines read shared module-level values (EAST, ESST, SAMP, ESR, EDD, NSType, NSMode and the
''' WaveL/WaveT/WaveV/WaveA arrays) that must be filled before they are called. CryptIt writes the
''' registry string that Get_User_EmailLogon reads back into SMTPServer, UName and UPass. Both email
''' functions rely on those fields, plus MName and MReply, already being loaded.
''' </summary>
Module DataConversion

    ''' <summary>
    ''' Branches on Func and returns the result as a string, with V1 and V2 meaning something
    ''' different in each case; a Func value with no matching case returns Nothing.
    ''' </summary>
    Function Global_Calculations(ByVal Func As String, ByVal V1 As Single, ByVal V2 As Single) As String

        Select Case Func

            Case "ScaledDist"

                ' Divides V1 by the square root of V2, e.g. V1=100 and V2=25 give 20.
                Global_Calculations = Format(V1 / Math.Sqrt(V2), "0.#0")

            Case "AirScale" 'Calculate peak pressure in PSI

                If NSType = "NS5" Then V1 *= 4 'divide sensor's reported calibration against 5 psi (blast) against 20 psi (peakvac)

                ' With EAST=1000, V1=10, V2=1 and a mode other than "0D", this gives
                ' 1000*0.0145/10 = 1.45; mode "0D" doubles it to 2.9.
                Dim TEMP_AirScale As Single = (EAST * 0.0145 / V1 * IIf(NSMode = "0D", 2, 1)) * V2
                ' Dividing by 0.0145 and by V2 cancels both factors from the line above, leaving
                ' EAST/V1 times the mode factor, e.g. 1.45 becomes 100.
                If DisplayS = "mb" Then TEMP_AirScale = TEMP_AirScale / 0.0145 / V2 'convert to millibars

                Global_Calculations = Format(TEMP_AirScale, "0.0####")

            Case "SeismicScale"

                ' For NS5 the result ignores V1 and V2 and is returned as an unformatted number
                ' converted to a string.
                If NSType = "NS5" Then
                    Global_Calculations = 4 / SH * SAMP
                Else
                    ' E.g. V2=1, ESST=1000, SAMP=10, V1=1 gives 1000/10/100/1 = 1.
                    Global_Calculations = Format(V2 * (ESST / SAMP / 100 / V1), "##0.0###")
                End If

            Case "CalcFreq"

                ' E.g. V1=50 and V2=1000 give 1/(0.05*2) = 10.
                Global_Calculations = Format(1 / (V1 / V2 * 2), "##0.#0")

            Case "BarCutRange" 'calculate indexes for looking at data within the BAR block

                ' Integer division rounds V1 to a whole number first, e.g. 400 gives 400\175 = 2,
                ' plus 1 = 3.
                Global_Calculations = V1 \ 175 + 1

            Case Else
        End Select

    End Function

    ''' <summary>
    ''' Returns a count of samples, not a frequency: the width of the run of same-sign samples
    ''' around the largest absolute sample of the chosen channel. "VS" does the same on the dominant
    ''' channel at the peak of the three-channel vector sum. Unknown channel codes return Nothing.
    ''' </summary>
    Function CalcPPVFreq(ByVal Channel) As Object

        Dim I, P As Single
        Dim PPV As Single
        Dim FILT(1) As Single
        Dim WaveD(1) As Double

        Select Case Channel

            Case "L"

                I = 0
                PPV = 0
                ' Samples run from 1 to ESR*EDD, and the strict > keeps the first of equal maxima;
                ' on an all-zero trace P stays 0 and both counting loops add nothing, so the
                ' result is 0.
                For Q As Decimal = 1 To ESR * EDD
                    If Math.Abs(WaveL(Q)) > PPV Then PPV = Math.Abs(WaveL(Q)) : P = Q
                Next

                'first count the number of "zero crossings" before the PPV
                For Q As Single = P To 1 Step -1
                    ' The peak sample itself is counted here. Going backwards a sample must exceed
                    ' 1 in magnitude, while the forward loop only needs it to be non-zero; each
                    ' loop stops at the first sample that fails.
                    If Math.Abs(WaveL(Q)) > 1 And Math.Sign(WaveL(Q)) = Math.Sign(WaveL(P)) Then I += 1 Else Exit For
                Next

                'next count the number of "zeo crossings" after the PPV
                For Q As Single = P + 1 To ESR * EDD
                    If Math.Abs(WaveL(Q)) > 0 And Math.Sign(WaveL(Q)) = Math.Sign(WaveL(P)) Then I += 1 Else Exit For
                Next

                ' E.g. if samples 3 to 7 are positive with the peak at 5, and samples 2 and 8 are
                ' negative, the backward loop counts 5, 4, 3 and the forward loop counts 6, 7,
                ' giving 5.
                CalcPPVFreq = I

            ' Same procedure as the "L" case, applied to WaveT.
            Case "T"

                I = 0
                PPV = 0
                For Q As Decimal = 1 To ESR * EDD
                    If Math.Abs(WaveT(Q)) > PPV Then PPV = Math.Abs(WaveT(Q)) : P = Q
                Next

                'first count the number of "zero crossings" before the PPV
                For Q As Single = P To 1 Step -1
                    If Math.Abs(WaveT(Q)) > 1 And Math.Sign(WaveT(Q)) = Math.Sign(WaveT(P)) Then I += 1 Else Exit For
                Next

                'next count the number of "zeo crossings" after the PPV
                For Q As Single = P + 1 To ESR * EDD
                    If Math.Abs(WaveT(Q)) > 0 And Math.Sign(WaveT(Q)) = Math.Sign(WaveT(P)) Then I += 1 Else Exit For
                Next

                CalcPPVFreq = I

            ' Same procedure applied to WaveV.
            Case "V"

                I = 0
                PPV = 0
                For Q As Decimal = 1 To ESR * EDD
                    If Math.Abs(WaveV(Q)) > PPV Then PPV = Math.Abs(WaveV(Q)) : P = Q
                Next

                'first count the number of "zero crossings" before the PPV
                For Q As Single = P To 1 Step -1
                    If Math.Abs(WaveV(Q)) > 1 And Math.Sign(WaveV(Q)) = Math.Sign(WaveV(P)) Then I += 1 Else Exit For
                Next

                'next count the number of "zeo crossings" after the PPV
                For Q As Single = P + 1 To ESR * EDD
                    If Math.Abs(WaveV(Q)) > 0 And Math.Sign(WaveV(Q)) = Math.Sign(WaveV(P)) Then I += 1 Else Exit For
                Next

                CalcPPVFreq = I

            ' Same procedure applied to WaveA.
            Case "A"

                I = 0
                PPV = 0
                For Q As Decimal = 1 To ESR * EDD
                    If Math.Abs(WaveA(Q)) > PPV Then PPV = Math.Abs(WaveA(Q)) : P = Q
                Next

                'first count the number of "zero crossings" before the PPV
                For Q As Single = P To 1 Step -1
                    If Math.Abs(WaveA(Q)) > 1 And Math.Sign(WaveA(Q)) = Math.Sign(WaveA(P)) Then I += 1 Else Exit For
                Next

                'next count the number of "zeo crossings" after the PPV
                For Q As Single = P + 1 To ESR * EDD
                    If Math.Abs(WaveA(Q)) > 0 And Math.Sign(WaveA(Q)) = Math.Sign(WaveA(P)) Then I += 1 Else Exit For
                Next

                CalcPPVFreq = I

            Case "VS"

                ' In mode "0B" nothing is computed and the function returns Nothing.
                If NSMode = "0B" Then
                Else
                    P = 0
                    ' FILT is resized so indexes 1 to ESR*EDD are valid for the loops below.
                    ReDim FILT(ESR * EDD)
                    I = 0 : PPV = 0

                    If NSType <> "NS5400" Then
                        For Q As Decimal = 1 To ESR * EDD
                            ' Vector magnitude of the three scaled channels. All three channels
                            ' get the same scale factor, so P lands on the same sample as the peak
                            ' of the unscaled vector sum.
                            FILT(Q) = ((WaveL(Q) / ((2 ^ GraphBits) / 2) * ESST / SAMP / 100) ^ 2 _
                            + (WaveT(Q) / ((2 ^ GraphBits) / 2) * ESST / SAMP / 100) ^ 2 _
                            + (WaveV(Q) / ((2 ^ GraphBits) / 2) * ESST / SAMP / 100) ^ 2) ^ 0.5
                            If Math.Abs(FILT(Q)) > PPV Then PPV = Math.Abs(FILT(Q)) : P = Q
                        Next
                    End If

                    If NSType = "NS5400" Then
                        For Q As Decimal = 1 To ESR * EDD
                            ' NS5400 units use a fixed per-count factor times SAMP instead of the
                            ' bit-depth-based scaling.
                            FILT(Q) = ((WaveL(Q) * 0.0078125 * SAMP) ^ 2 + (WaveT(Q) * 0.0078125 * SAMP) ^ 2 + (WaveV(Q) * 0.0078125 * SAMP) ^ 2) ^ 0.5
                            If Math.Abs(FILT(Q)) > PPV Then PPV = Math.Abs(FILT(Q)) : P = Q
                        Next
                    End If

                    ' Forces a valid index so the channel comparison below can read a sample even
                    ' when every magnitude was zero.
                    If P = 0 Then P = 1

                    ' Picks the channel with the largest absolute value at the vector peak. On
                    ' ties the later lines overwrite earlier ones, so V wins over T and T over L.
                    If Math.Abs(WaveL(P)) >= Math.Abs(WaveT(P)) And Math.Abs(WaveL(P)) >= Math.Abs(WaveV(P)) Then WaveD = WaveL
                    If Math.Abs(WaveT(P)) >= Math.Abs(WaveL(P)) And Math.Abs(WaveT(P)) >= Math.Abs(WaveV(P)) Then WaveD = WaveT
                    If Math.Abs(WaveV(P)) >= Math.Abs(WaveL(P)) And Math.Abs(WaveV(P)) >= Math.Abs(WaveT(P)) Then WaveD = WaveV

                    'first count the number of "zero crossings" before the PPV
                    For Q As Single = P To 1 Step -1
                        ' Unlike the single-channel cases, both directions here accept any
                        ' non-zero sample of the same sign.
                        If Math.Abs(WaveD(Q)) > 0 And Math.Sign(WaveD(Q)) = Math.Sign(WaveD(P)) Then I += 1 Else Exit For
                    Next

                    'next count the number of "zeo crossings" after the PPV
                    For Q As Single = P + 1 To ESR * EDD
                        If Math.Abs(WaveD(Q)) > 0 And Math.Sign(WaveD(Q)) = Math.Sign(WaveD(P)) Then I += 1 Else Exit For
                    Next

                    CalcPPVFreq = I

                End If

        End Select

    End Function

    ''' <summary>
    ''' Returns the number of samples in the same-sign lobe that contains the largest absolute value
    ''' of WaveFilt. It first walks forward to the end of that lobe, then walks backward to its
    ''' start, counting each step.
    ''' </summary>
    Function Wave_Frq(ByVal WaveFilt() As Double) As Integer

        Dim Ppv As Single = 0
        Dim LocPPV As Integer = 0
        Dim I, J As Integer
        Dim firstcycleok As Boolean

        ' Scans indexes 0 to EDD*ESR, so WaveFilt must have at least that many elements.
        For Q As Decimal = 0 To EDD * ESR
            If Math.Abs(WaveFilt(Q)) > Ppv Then
                Ppv = Math.Abs(WaveFilt(Q))
                LocPPV = Q
            End If
        Next

        I = LocPPV
        firstcycleok = False

        Do Until I >= CDec(EDD * ESR) _
            OrElse (Not (Math.Sign(WaveFilt(I)) = Math.Sign(WaveFilt(I + 1))) And Not (Ppv = 0))
            I += 1
        Loop

        firstcycleok = True
        J = I
        Do Until J = 1 _
            OrElse (J < LocPPV AndAlso Not (Math.Sign(WaveFilt(J)) = Math.Sign(WaveFilt(J + 1))))
            J -= 1 : Wave_Frq += 1
        Loop

    End Function

    ''' <summary>
    ''' Same peak search and lobe walk as Wave_Frq, but returns the peak index, peak magnitude and
    ''' sample count together.
    ''' </summary>
    Function Wave_Frq2(ByVal WaveFilt() As Double) As Array

        Dim Ppv As Single = 0
        Dim LocPPV As Integer = 0
        Dim I, J, Cycles As Integer
        Dim firstcycleok As Boolean
        Dim BACK() As Single

        For Q As Decimal = 0 To EDD * ESR
            If Math.Abs(WaveFilt(Q)) > Ppv Then
                Ppv = Math.Abs(WaveFilt(Q))
                LocPPV = Q
            End If
        Next

        I = LocPPV
        firstcycleok = False

        Do Until I >= CDec(EDD * ESR) _
            OrElse (Not (Math.Sign(WaveFilt(I)) = Math.Sign(WaveFilt(I + 1))) And Not (Ppv = 0))
            I += 1
        Loop

        firstcycleok = True
        J = I
        Do Until J = 1 _
            OrElse (J < LocPPV AndAlso Not (Math.Sign(WaveFilt(J)) = Math.Sign(WaveFilt(J + 1))))
            J -= 1 : Cycles += 1
        Loop

        ' Layout: element 0 is the peak index, 1 the peak absolute value and 2 the lobe width in
        ' samples, all stored as Single.
        ReDim BACK(2)

        BACK(0) = LocPPV
        BACK(1) = Ppv
        BACK(2) = Cycles

        Wave_Frq2 = BACK

    End Function

    ''' <summary>
    ''' Loads the SMTP server, user name and password from the XConfig registry value written by
    ''' CryptIt; when the value is absent all three are set empty. It also loads the sender name and
    ''' reply address.
    ''' </summary>
    Sub Get_User_EmailLogon()

        Dim UArr(1024) As Byte
        Dim Y As Integer
        Dim XConfig As String
        XConfig = GetSetting("SuperGraphics2020", "Startup", "XConfig", "")
        If XConfig = "" Then
            SMTPServer = ""
            UName = ""
            UPass = ""
        Else
            Y = 1
            Do
                ' Each pair of hex digits becomes one byte: Y=1 fills UArr(1) and Y=2047 fills
                ' UArr(1024). The string therefore needs 2048 hex digits, as CryptIt writes. The
                ' XOR reverses the one CryptIt applied to the stored characters.
                UArr(Y \ 2 + 1) = CLng("&h" & Mid$(XConfig, Y, 2)) Xor 64
                Y = Y + 2
            Loop Until Y > 2048
            dedecrypt(UArr)
        End If

        ' These two values are stored in plain form and read whether or not XConfig exists.
        MName = GetSetting("SuperGraphics2020", "Startup", "Mail Name", "")
        MReply = GetSetting("SuperGraphics2020", "Startup", "Mail Reply", "")
    End Sub

    ''' <summary>
    ''' Rebuilds SMTPServer, UName and UPass by repeating CryptIt's walk through the 1024-byte
    ''' array: each group starts with a length byte, and each step moves forward by the value of the
    ''' byte just read.
    ''' </summary>
    Private Sub dedecrypt(ByRef crypt() As Byte)

        Dim flag(1024) As Single

        SMTPServer = ""
        UName = ""
        UPass = ""
        ' Must match CryptIt's starting position, where the first length byte was placed.
        Dim point = 132
        For groupp = 1 To 3
            ' The For limit is evaluated once, so the group length is taken from the length byte
            ' before point starts moving.
            For chrr = 1 To crypt(point)
                ' Wraps within 1..1024, e.g. a position of 1100 becomes 76.
                point += crypt(point)
                If point > 1024 Then
                    point -= 1024
                End If
                ' Skips slots already used, mirroring the probing in CryptIt, so each stored
                ' character is read from the slot it was written to.
                Do While flag(point) = 1
                    point += 1
                    If point > 1024 Then
                        point -= 1024
                    End If
                Loop
                Select Case groupp
                    Case 1
                        SMTPServer &= Chr(crypt(point))
                        flag(point) = 1
                    Case 2
                        UName &= Chr(crypt(point))
                        flag(point) = 1
                    Case 3
                        UPass &= Chr(crypt(point))
                        flag(point) = 1
                End Select
            Next
            ' Moves from the last character of the group to the length byte of the next group.
            point += crypt(point)
            If point > 1024 Then
                point -= 1024
            End If
        Next

    End Sub

    'Just a little enkryption
    Sub CryptIt(ByVal ss, ByVal un, ByVal up)

        ' Index 0 is never used; slots 1 to 1024 start as random filler, so unused slots carry no
        ' data.
        Dim crypt(1024) As Byte
        Dim flag(1024) As Single
        Randomize()
        For cnt = 1 To 1024
            crypt(cnt) = Int(256 * Rnd())
        Next
        ' Each field is preceded by one character whose code is its length, which the reader uses
        ' to know how many characters to take.
        Dim temp As String = Chr(Len(ss)) & ss & Chr(Len(un)) & un & Chr(Len(up)) & up
        Dim point = 132
        ' The first length byte goes at 132, the position dedecrypt starts from.
        crypt(point) = Asc(Mid$(temp, 1, 1)) Xor 64
        flag(point) = 1
        For cnt = 1 To Len(temp) - 1
            ' The step is the plain code of the current character, and the next character is
            ' stored XORed at the landing slot. E.g. from 132 a length of 14 moves to 146, unless
            ' 146 is already taken.
            point += Asc(Mid$(temp, cnt, 1))
            If point > 1024 Then
                point -= 1024
            End If
            ' Linear probing to the next free slot, wrapping after 1024, keeps characters from
            ' overwriting each other.
            Do While flag(point) = 1
                point += 1
                If point > 1024 Then
                    point -= 1024
                End If
            Loop
            crypt(point) = Asc(Mid$(temp, cnt + 1, 1)) Xor 64
            flag(point) = 1
        Next
        Dim temps, tempstring As String
        tempstring = ""
        ' Every byte becomes exactly two hex digits (10 becomes "A", then "0A"), giving the
        ' 2048-character string the reader expects.
        For cnt = 1 To 1024
            temps = Hex(crypt(cnt))
            temps = temps.ToString.PadLeft(2, "0")
            tempstring &= temps
        Next

        'Save user-specific access information
        SaveSetting("SuperGraphics2020", "Startup", "XConfig", tempstring)

    End Sub

    ''' <summary>
    ''' Sends a short test message from the configured sender to the reply address itself, and
    ''' returns whether the send succeeded. Any failure is shown in a message box.
    ''' </summary>
    Function Test_Email_Connection(CNXType, CNXPort) As Boolean

        Dim PROOF As String = SMTPServer

        Dim oMail As New SmtpMail("YOUR-EASENDMAIL-LICENSE-CODE")
        Dim oSmtp As New SmtpClient()
        oSmtp.LogFileName = "c:\supergraphics2020\emails_TEST_.LOG"

        Dim retval As String = ""

        oMail.Reset()
        oMail.From = New MailAddress(MName, MReply)
        oMail.To = New AddressCollection(MReply)
        oMail.DeliveryNotification = CType(-1, DeliveryNotificationOptions)
        oMail.Subject = "TEST EMAIL from SuperGraphics 2"
        oMail.TextBody = "SuperGraphics is configured correctly for outbound emails."

        ' The value "NADA" is treated like an empty server name, which selects the local-server
        ' branch below.
        Dim oServer As New SmtpServer(IIf(SMTPServer = "NADA", "", SMTPServer))

        If oServer.Server.Length = 0 Then

            ' when use email localhost as SMTP server
            ' hMail Server (localhost) doesn't require authentication
            ' we need insert Received header as first header to hMail Server,
            ' hMail Server use this header to check if this email is sent from local machine,
            ' message from local machine will not require authentication.
            ' But this header is removed by IIS SMTP service for security concern
            ' Without this header, hMailServer require authentication
            Dim dtFmt As System.Globalization.CultureInfo = New System.Globalization.CultureInfo("en-US")
            Dim sDate As String = DateTime.Now.ToString("ddd, dd MMM yyyy HH:mm:ss zzz", dtFmt)
            ' Removes the colon from the time-zone offset, e.g. "+02:00" becomes "+0200", as the
            ' Received header date format needs.
            sDate = sDate.Remove(sDate.Length - 3, 1)
            Dim sReceived As String = String.Format("from {0} ([127.0.0.1]) by {0} ([127.0.0.1]) with SMTPSVC;" & vbCrLf & vbTab & " {1}", oServer.HeloDomain, sDate)
            oMail.Headers.Insert(0, New HeaderItem("Received", sReceived))
        Else
            oServer.User = UName
            oServer.Password = UPass

            ' Only "SSL" and "TSL" change the connection type; any other value keeps the library's
            ' default.
            If CNXType = "SSL" Then
                oServer.ConnectType = SmtpConnectType.ConnectSSLAuto
            End If

            If CNXType = "TSL" Then
                oServer.ConnectType = SmtpConnectType.ConnectSTARTTLS
            End If

            ' CNXPort is applied only when a server name is configured.
            oServer.Port = CNXPort
        End If

        Try
            ' Set to True before sending; each Catch resets it, so the result reflects only
            ' whether SendMail threw.
            Test_Email_Connection = True
            oSmtp.SendMail(oServer, oMail)
        Catch ep As EASendMail.SmtpTerminatedException
            Test_Email_Connection = False
            retval = ep.Message
        Catch ex As EASendMail.SmtpServerException
            Test_Email_Connection = False
            retval = String.Format("Exception: Server Respond: {0}", ex.ErrorMessage)
        Catch es As System.Net.Sockets.SocketException
            Test_Email_Connection = False
            retval = String.Format("Exception: Networking Error: {0} {1}", es.ErrorCode, es.Message)
        Catch et As System.ComponentModel.Win32Exception
            Test_Email_Connection = False
            retval = String.Format("Exception: System Error: {0} {1}", et.ErrorCode, et.Message)
        Catch eo As System.Exception
            Test_Email_Connection = False
            retval = String.Format("Exception: Common: {0}", eo.Message)
        End Try

        If Test_Email_Connection = False Then MsgBox(retval)

    End Function

    ''' <summary>
    ''' Mails the given event files plus a description of the machine and the user's message to a
    ''' fixed support address. It makes up to two attempts and reports only the last error.
    ''' </summary>
    Function Send_Events_ToSupport(FileNames, AttachCount, CNXType, CNXPort, UserMsg) As Boolean

        Dim PROOF As String = SMTPServer

        Dim oMail As New SmtpMail("YOUR-EASENDMAIL-LICENSE-CODE")
        Dim oSmtp As New SmtpClient()
        oSmtp.LogFileName = "c:\supergraphics2020\emails_TEST_.LOG"

        Dim retval As String = ""

        oMail.Reset()

        ' Asks for a reply address when none is set. The MailAddress constructor serves only as a
        ' format check: any exception stores "<N/A>" in the shared field, so later calls do not
        ' ask again.
        If MReply = "" Then

            Dim GATheEmail As String = InputBox("Please key in your REPLY-TO email address:", "No reply-to email address found")

            Try
                Dim email As System.Net.Mail.MailAddress = New System.Net.Mail.MailAddress(GATheEmail)
                MReply = GATheEmail
                If MName = "" Then MName = GATheEmail
            Catch
                MReply = "<N/A>"
            End Try

        End If

        ' Falls back to a fixed sender name when neither the setting nor the prompt supplied one.
        If MName = "" Then MName = "Synenor PostMaster"
        oMail.From = New MailAddress(MName, MReply)

        oMail.To = New AddressCollection("support@helpdesk.example")

        ' Copies the sender only when the MailccMyself setting equals 1.
        If GetSetting("SuperGraphics2020", "Startup", "MailccMyself", 0) = 1 Then oMail.Cc = New AddressCollection(MReply)

        oMail.Subject = "Sending Events from SuperGraphics 2"

        Dim MachineID As String = Environment.MachineName & " @username " & Environment.UserName & "\" & My.User.Name & "/OS=" & My.Computer.Info.OSFullName & "/OSVer=" & My.Computer.Info.OSVersion & vbCrLf & vbCrLf & "SuperGraphics version: " & String.Format("Version {0}", My.Application.Info.Version.ToString) & " (" & My.Application.Info.ProductName.ToString & ")"

        oMail.TextBody = "Synenor Support: Please review the attached events as reported by: " & MachineID & vbCrLf & vbCrLf & IIf(MReply = "", "", "Return Email: " & MReply) & vbCrLf & vbCrLf & "User adds: " & vbCrLf & vbCrLf & UserMsg

        ' FileNames is indexed from 0 to AttachCount-1; an AttachCount of 0 sends no attachments.
        For I = 0 To AttachCount - 1
            oMail.AddAttachment(CStr(FileNames(I)))
        Next

        ' Two attempts with the same message object; a configured server gets identical settings
        ' both times, while the local-server branch switches to port 587 on the second attempt.
        For I As Integer = 1 To 2

            Dim oServer As New SmtpServer(IIf(SMTPServer = "NADA", "", SMTPServer))

            If oServer.Server.Length = 0 Then

                ' when use email localhost as SMTP server
                ' hMail Server (localhost) doesn't require authentication
                ' we need insert Received header as first header to hMail Server,
                ' hMail Server use this header to check if this email is sent from local machine,
                ' message from local machine will not require authentication.
                ' But this header is removed by IIS SMTP service for security concern
                ' Without this header, hMailServer require authentication
                Dim dtFmt As System.Globalization.CultureInfo = New System.Globalization.CultureInfo("en-US")
                Dim sDate As String = DateTime.Now.ToString("ddd, dd MMM yyyy HH:mm:ss zzz", dtFmt)
                sDate = sDate.Remove(sDate.Length - 3, 1)
                Dim sReceived As String = String.Format("from {0} ([127.0.0.1]) by {0} ([127.0.0.1]) with SMTPSVC;" & vbCrLf & vbTab & " {1}", oServer.HeloDomain, sDate)
                ' Inserted only on the first pass because oMail is reused, so the header is still
                ' present on the retry.
                If I = 1 Then oMail.Headers.Insert(0, New HeaderItem("Received", sReceived))
                If I = 2 Then oServer.Port = 587
            Else
                oServer.User = UName
                oServer.Password = UPass

                If CNXType = "SSL" Then
                    oServer.ConnectType = SmtpConnectType.ConnectSSLAuto
                End If

                If CNXType = "TSL" Then
                    oServer.ConnectType = SmtpConnectType.ConnectSTARTTLS
                End If

                oServer.Port = CNXPort
            End If

            Try
                Send_Events_ToSupport = True
                oSmtp.SendMail(oServer, oMail)
            Catch ep As EASendMail.SmtpTerminatedException
                Send_Events_ToSupport = False
                retval = ep.Message
            Catch ex As EASendMail.SmtpServerException
                Send_Events_ToSupport = False
                retval = String.Format("Exception: Server Respond: {0}", ex.ErrorMessage)
            Catch es As System.Net.Sockets.SocketException
                Send_Events_ToSupport = False
                retval = String.Format("Exception: Networking Error: {0} {1}", es.ErrorCode, es.Message)
            Catch et As System.ComponentModel.Win32Exception
                Send_Events_ToSupport = False
                retval = String.Format("Exception: System Error: {0} {1}", et.ErrorCode, et.Message)
            Catch eo As System.Exception
                Send_Events_ToSupport = False
                retval = String.Format("Exception: Common: {0}", eo.Message)
            End Try

            ' Stops after the first successful send; after a first failure the user is told before
            ' the retry.
            If Send_Events_ToSupport = True Then Exit For
            If I = 1 Then
                MsgBox("Failed to send email on port 25 - click OK to try port 587", MsgBoxStyle.OkOnly, "SMTP Error")
            End If
        Next

        ' Only the error from the final attempt is shown.
        If Send_Events_ToSupport = False Then MsgBox(retval)

    End Function

    ''' <summary>
    ''' Converts a date string laid out as two-digit day, three-letter month name and four-digit
    ''' year into a Date. A month name or day that does not make a valid date gives a fixed fallback
    ''' date.
    ''' </summary>
    Function BuildUniversalDate(ByVal DateIn As String) As Date

        'SYNENOR-sourced Dates are in European format (ddMMMyyyy) so they must be reformatted for US-based apps!

        Dim MonthNumber As Integer

        Dim ValidMonths As String
        Dim ValidCnt As Integer
        Dim ValidDate As String
        Dim DayNumber As Integer
        Dim MonthName As String
        Dim YearNumber As Integer

        ValidMonths = "JANFEBMARAPRMAYJUNJULAUGSEPOCTNOVDEC"

        ValidDate = DateIn
        ' Day, month and year are read from characters 0–1, 2–4 and 5–8. Input shorter than nine
        ' characters, or a non-numeric day or year, throws here, outside the Try below.
        DayNumber = ValidDate.Substring(0, 2)
        MonthName = ValidDate.Substring(2, 3)
        YearNumber = ValidDate.Substring(5, 4)

        ' The month number comes from where the name sits in ValidMonths, ignoring case, e.g.
        ' "mar" matches at offset 6, and 6\3+1 = 3. An unmatched name leaves MonthNumber at 0.
        For ValidCnt = 0 To Len(ValidMonths) - 2 Step 3
            Select Case ValidMonths.Substring(ValidCnt, 3) = UCase(MonthName)
                Case True
                    MonthNumber = (ValidCnt \ 3) + 1
            End Select
        Next

        ' A month of 0 or an impossible day makes the Date constructor throw, which selects the
        ' fallback.
        Try
            BuildUniversalDate = New Date(YearNumber, MonthNumber, DayNumber, 0, 0, 0)
        Catch
            BuildUniversalDate = New Date(2000, 1, 1, 0, 0, 0)
        End Try

    End Function

End Module
