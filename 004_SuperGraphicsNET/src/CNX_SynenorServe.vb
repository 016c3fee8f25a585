Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Runtime.InteropServices

''' <summary>
''' Checks a remote update server for newer builds of the application, lets the user pick a beta or
''' release build, downloads it and starts an external upgrader. Get_SGx2_Versions drives the flow:
''' Call_HQ opens a TCP connection and does the handshake, Send_Server_Command and
''' Retrieve_Link_Data exchange length-prefixed strings, and Receive_File_From_Server pulls one file
''' and then disconnects, so each download starts with a new Call_HQ. Every step shares the module
''' fields for the client, stream, last reply and OK2GO, a flag each step sets and later steps test.
''' Custom_MSGBOX relabels a standard message box through a CBT hook on the current thread.
''' </summary>
Module CNX_SynenorServe
    ''' <summary>
    ''' Connection and stream for the current exchange; Call_HQ replaces them on every connect, and
    ''' Receive_File_From_Server and Disconnect_From_Server close them.
    ''' </summary>
    Dim NewClient As TcpClient
    Dim NewStream As NetworkStream
    ''' <summary>
    ''' Success flag shared by every step: set to False by any send, receive or connect failure, and
    ''' tested by callers to decide whether to go on.
    ''' </summary>
    Dim OK2GO As Boolean
    ''' <summary>
    ''' Last string reply read by Retrieve_Link_Data; it is cleared before each read, so a failed
    ''' read leaves it empty.
    ''' </summary>
    Dim ri As String
    Dim SiteCode, SessionID, wow As String
    ''' <summary>
    ''' Progress form created by Get_SGx2_Versions; Receive_File_From_Server writes to its progress
    ''' bar, so the form must exist before any file is received.
    ''' </summary>
    Dim prog3 As Form3
    Private Delegate Function HookProc(ByVal nCode As Integer, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As Integer
    ''' <summary>
    ''' The delegate is kept in a field so it is not garbage collected while the native hook still
    ''' points to it.
    ''' </summary>
    Private dlgHookProc As HookProc
    ''' <summary>
    ''' Hook handle returned by SetWindowsHookEx; DialogHookProc passes it on to CallNextHookEx and
    ''' Custom_MSGBOX uses it to unhook.
    ''' </summary>
    Private _hook As Integer = 0
#Region "WIN32API"
    'Insure Unicode
    <DllImport("user32.dll", CharSet:=CharSet.Auto)> _
    Private Function CallNextHookEx(ByVal idHook As Integer, ByVal nCode As Integer, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As Integer
    End Function

    <DllImport("user32.dll", CharSet:=CharSet.Auto)> _
    Private Function UnhookWindowsHookEx(ByVal idHook As Integer) As Boolean
    End Function

    <DllImport("kernel32.dll")> _
    Private Function GetCurrentThreadId() As UInteger
    End Function

    <DllImport("user32.dll", CharSet:=CharSet.Auto)> _
    Private Function SetWindowsHookEx(ByVal idHook As Integer, ByVal lpfn As HookProc, ByVal hInstance As IntPtr, ByVal threadId As Integer) As Integer
    End Function

    <DllImport("user32.dll")> _
    Private Function SetDlgItemText(ByVal hWnd As IntPtr, ByVal nIDDlgItem As Integer, ByVal lpString As String) As Boolean
    End Function
#End Region
    ''' <summary>
    ''' Win32 values: WH_CBT selects the computer-based-training hook, and HCBT_ACTIVATE is the code
    ''' sent just before a window is activated.
    ''' </summary>
    Private Const WH_CBT As Long = 5
    Private Const HCBT_ACTIVATE As Long = 5

    ''' <summary>
    ''' Win32 dialog control IDs of the standard message box buttons, used to find each button
    ''' inside the dialog.
    ''' </summary>
    Private Const ID_BUT_OK As Integer = 1
    Private Const ID_BUT_CANCEL As Integer = 2
    Private Const ID_BUT_ABORT As Integer = 3
    Private Const ID_BUT_RETRY As Integer = 4
    Private Const ID_BUT_IGNORE As Integer = 5
    Private Const ID_BUT_YES As Integer = 6
    Private Const ID_BUT_NO As Integer = 7

    ''' <summary>
    ''' New captions; with YesNoCancel only IDs 6, 7 and 2 exist, so the box shows BETA, RELEASE and
    ''' CANCEL, and setting the text of a missing ID does nothing.
    ''' </summary>
    Private Const BUT_OK As String = "Save"
    Private Const BUT_CANCEL As String = "CANCEL"
    Private Const BUT_ABORT As String = "Stop"
    Private Const BUT_RETRY As String = "Continue"
    Private Const BUT_IGNORE As String = "Ignore"
    Private Const BUT_YES As String = "BETA"
    Private Const BUT_NO As String = "RELEASE"
    ''' <summary>
    ''' Runs for every CBT event on this thread while the hook is installed; a negative nCode must
    ''' be passed on untouched, as the hook rules require.
    ''' </summary>
    Private Function DialogHookProc(ByVal nCode As Integer, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As Integer
        If nCode < 0 Then
            Return CallNextHookEx(_hook, nCode, wParam, lParam)
        End If
        ' On activation wParam is the handle of the dialog, so the buttons are renamed before the
        ' user sees them.
        If nCode = HCBT_ACTIVATE Then
            SetDlgItemText(wParam, ID_BUT_OK, BUT_OK)
            SetDlgItemText(wParam, ID_BUT_CANCEL, BUT_CANCEL)
            SetDlgItemText(wParam, ID_BUT_ABORT, BUT_ABORT)
            SetDlgItemText(wParam, ID_BUT_RETRY, BUT_RETRY)
            SetDlgItemText(wParam, ID_BUT_IGNORE, BUT_IGNORE)
            SetDlgItemText(wParam, ID_BUT_YES, BUT_YES)
            SetDlgItemText(wParam, ID_BUT_NO, BUT_NO)
        End If
        Return CallNextHookEx(_hook, nCode, wParam, lParam)
    End Function

    ''' <summary>
    ''' Installs the hook only for the current thread, shows a modal box and removes the hook once
    ''' it returns. The DialogResult number matches MsgBoxResult: Yes is 6, No is 7 and Cancel is 2,
    ''' so callers compare the result with MsgBoxResult. Button3 (Cancel) is the default.
    ''' </summary>
    Private Function Custom_MSGBOX(ByVal Header, ByVal Texter) As Integer
        Dim result As DialogResult
        dlgHookProc = New HookProc(AddressOf DialogHookProc)
        _hook = SetWindowsHookEx(WH_CBT, dlgHookProc, IntPtr.Zero, CInt(GetCurrentThreadId()))
        result = MessageBox.Show(Texter, Header, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button3)
        UnhookWindowsHookEx(_hook)
        Return result
    End Function
    ''' <summary>
    ''' Command prefixes sent to the server; those ending in "-" have an argument appended, such as
    ''' "UPGRADE-" plus a file name.
    ''' </summary>
    Public Class ClientMessages
        Public Const RequestSGx2Connect As String = "SGx2-"
        Public Const RequestConnect As String = "CNX-"
        Public Const RequestMaintain As String = "MTC-"
        Public Const RequestUpgrade As String = "UPG-"
        Public Const Ack As String = "OK"
        Public Const AckIB As String = "IBOK"
        Public Const NAck As String = "NACK"
        Public Const Disconnect As String = "BYE"
        Public Const SetupSiteTree As String = "CTREE-"
        Public Const GetTree As String = "GTREE"
        Public Const GetLCTree As String = "GLCTREE-"
        Public Const GetSGx2 As String = "UPGRADE-"
        Public Const SQLCommand2020 As String = "SQL2020-"
        Public Const GetFile As String = "GETFILE-"
        Public Const GetList As String = "GLIST-"
        Public Const SendFile As String = "ULOAD-"
        Public Const RCVFile As String = "DLOAD-"
        Public Const DeleteFile As String = "FDLT-"
        Public Const SQLCommand As String = "SQL-"
        Public Const SQLMachine As String = "SQM-"
    End Class
    ''' <summary>
    ''' Replies expected from the server; SendFile ("ULOAD-") comes before a file size in the header
    ''' that opens a file transfer.
    ''' </summary>
    Public Class ServerMessages
        Public Const ACKConnect As String = "CAck"
        Public Const ACKCommand As String = "AckCMD"
        Public Const NACKCommand As String = "NakCMD"
        Public Const ACKDisconnect As String = "CDisc"
        Public Const ACKChunkOfData As String = "AckChunk"
        Public Const TransferComplete As String = "TComplete"
        Public Const CommandComplete As String = "CComplete"
        Public Const CommandFailed As String = "CFailed"
        Public Const NoSiteExists As String = "NoSite"
        Public Const SendFile As String = "ULOAD-"
    End Class
    ''' <summary>
    ''' Downloads the version list, labels each entry against the running build and asks the user
    ''' which build to fetch. UpGradeAuto is untyped; when it is True, prompts and errors are shown
    ''' only if a newer build was found.
    ''' </summary>
    Function Get_SGX2_Versions(ByVal UpGradeAuto) As String
        Dim UT, FName, UD As String
        Dim UPG As Integer
        Dim UpReady As Boolean
        Dim NewVerAva As Boolean = False
        Dim UpgradeS As Boolean
        AboutBox1.Hide()
        AboutBox1.Close()
        prog3 = New Form3(False)
        prog3.StartPosition = FormStartPosition.CenterScreen
        prog3.TabControl1.SelectTab("TabPage2")
        ' Hides every control on the tab and then shows just the progress bar and version label,
        ' with the buttons disabled during the download.
        For Each cx As Control In prog3.TabPage2.Controls
            cx.Visible = False
        Next
        prog3.ProgressBar1.Visible = True
        prog3.lblVersion.Visible = True
        prog3.Button6.Enabled = False
        prog3.Button5.Enabled = False
        prog3.Button4.Enabled = False
        Try
            Call Call_HQ()
            If OK2GO Then
                ' Keeps the reply text after "CAck" and one separator character; for example
                ' "CAck-42" gives "42".
                SessionID = ri.Substring(Len("CAck") + 1)
                Call Send_Server_Command(ClientMessages.RequestUpgrade)
                ' Receive_File_From_Server closes the connection when it ends, so the version list
                ' is the only data read on this session.
                Receive_File_From_Server(AppPath & "GetSGx2.TXT")
                UT = ""
                UD = ""
                If OK2GO Then

                    Dim tline As String
                    Dim array_of_contents() As Object
                    ' Holds at most three (name, version) pairs from the whole list; only index 0
                    ' (first file name) and index 2 (second file name) are used later.
                    Dim MakeArray(5) As Object
                    Dim icounter As Integer
                    Dim CurrDate As Date
                    Dim CurriHRelease As String
                    Dim ReadVersionList As System.IO.TextReader = _
    New System.IO.StreamReader(AppPath & "GetSGx2.TXT")

                    icounter = 0
                    Dim iFilez As String = "You are running SGx2 v." & Application.ProductVersion & " / " & Application.ProductName & vbNewLine & vbNewLine & "Available SuperGraphics II upgrades:" & vbNewLine & vbNewLine
                    Try

                        ' ProductName is read as a date part, optionally followed by a release tag
                        ' in parentheses; both parts are compared with each listed file.
                        If InStr(1, Application.ProductName, "(") = 0 Then
                            CurrDate = BuildUniversalDate(Application.ProductName)
                            CurriHRelease = ""
                        Else
                            CurrDate = BuildUniversalDate(Application.ProductName.Substring(0, InStr(1, Application.ProductName, "(") - 1))
                            ' InStr is 1-based, so its result used as a 0-based index lands just
                            ' after "(". For "X(ab)": "(" is at 2 and ")" at 5, so Substring(2, 5
                            ' - 2 - 1) gives "ab".
                            CurriHRelease = Application.ProductName.Substring(InStr(1, Application.ProductName, "("), InStr(1, Application.ProductName, ")") - InStr(1, Application.ProductName, "(") - 1)
                        End If
                        Do While ReadVersionList.Peek <> -1
                            tline = ReadVersionList.ReadLine()
                            If tline <> vbNullString Then
                                ' Each non-empty line is split on "><" into alternating file name
                                ' and version fields; element 1 is the version text parsed below.
                                array_of_contents = Split(tline, "><")
                                UpgradeS = False
                                Dim FileDate As Date
                                Dim FileiHRelease As String
                                If InStr(1, array_of_contents(1), "(") = 0 Then
                                    FileDate = BuildUniversalDate(array_of_contents(1))
                                    FileiHRelease = ""
                                Else
                                    FileDate = BuildUniversalDate(array_of_contents(1).substring(0, InStr(1, array_of_contents(1), "(") - 1))
                                    FileiHRelease = array_of_contents(1).Substring(InStr(1, array_of_contents(1), "("), InStr(1, array_of_contents(1), ")") - InStr(1, array_of_contents(1), "(") - 1)
                                End If
                                ' Walks the pairs two at a time; every pair on a line is labelled
                                ' with the date and release tag taken from element 1.
                                For iarray = 0 To array_of_contents.Length - 1 Step 2
                                    Dim UpDaterz As String = ""
                                    ' A later date marks a newer build. On an equal date the
                                    ' release tags are compared as ordinal strings, and an empty
                                    ' tag sorts before any other tag.
                                    If FileDate > CurrDate Then
                                        UpDaterz = " <RECOMMENDED>"
                                        NewVerAva = True
                                    ElseIf FileDate < CurrDate Then
                                        UpDaterz = " <OLDER>"
                                    ElseIf FileDate = CurrDate Then
                                        If FileiHRelease > CurriHRelease Then
                                            UpDaterz = " <RECOMMENDED>"
                                            NewVerAva = True
                                        ElseIf FileiHRelease < CurriHRelease Then
                                            UpDaterz = " <OLDER>"
                                        ElseIf FileiHRelease = CurriHRelease Then
                                            UpDaterz = " <IDENTICAL>"
                                        End If
                                    End If
                                    ' The entry is named BETA EXE if the file name holds "BETA",
                                    ' RELEASED EXE if it holds "RLS", and N/A otherwise; then come
                                    ' the version and the label.
                                    iFilez &= IIf(InStr(1, array_of_contents(iarray), BUT_YES) > 0, "BETA EXE", IIf(InStr(1, array_of_contents(iarray), "RLS") > 0, "RELEASED EXE", "N/A")) & " " & array_of_contents(iarray + 1) & UpDaterz & vbNewLine

                                    ' Copies pairs only while a whole pair fits: icounter 0, 2 and
                                    ' 4 are copied and from 6 on pairs are only counted, not
                                    ' stored.
                                    If icounter + 1 < MakeArray.Length Then
                                        Array.Copy(array_of_contents, iarray, MakeArray, icounter, 2)
                                    End If
                                    icounter = icounter + 2
                                Next
                            End If
                        Loop
                    Finally
                        ReadVersionList.Close()
                    End Try

                    ReadVersionList = Nothing
                    ' And binds tighter than Or, so the dialog is shown when the check is manual,
                    ' or when it is automatic and a newer build was found.
                    If NewVerAva And UpGradeAuto Or Not UpGradeAuto Then
                        prog3.Show()
                        Dim UDateV As String
                        UDateV = "N/A"
                        ' The BETA button (Yes) fetches the first listed file name, RELEASE (No)
                        ' the second, and Cancel marks the check as done without a download.
                        UPG = Custom_MSGBOX("Choose your upgrade", iFilez)
                        If UPG = MsgBoxResult.Yes Then
                            UD = MakeArray(0)
                            UpReady = Get_SGx2_Upgrade(UD, UDateV)
                        End If
                        If UPG = MsgBoxResult.No Then
                            UD = MakeArray(2)
                            UpReady = Get_SGx2_Upgrade(UD, UDateV)
                        End If
                        If UPG = MsgBoxResult.Cancel Then
                            UpReady = True
                        End If
                    End If

                End If
                prog3.Hide()
                prog3.Close()
                ' After the form closes, the upgrader starts only if a download succeeded, a build
                ' was chosen and the user then confirms with OK.
                If NewVerAva And UpGradeAuto Or Not UpGradeAuto Then
                    If UpReady = True Then
                        If UPG = MsgBoxResult.Yes Or UPG = MsgBoxResult.No Then
                            UPG = MsgBox("Ready to upgrade ... " & langRM.GetString("EN1206") & "?", MsgBoxStyle.OkCancel, langRM.GetString("EN1347") & "(RCV)")
                            If UPG <> MsgBoxResult.Cancel Then

                                Dim processStartInfo As New ProcessStartInfo(AppPath & "Upgrade_SGx2.exe")
                                ' The downloaded file's full path is passed as the upgrader's
                                ' argument.
                                processStartInfo.Arguments = AppPath & UD
                                Process.Start(processStartInfo)

                            Else
                                MsgBox(langRM.GetString("EN1214"), MsgBoxStyle.OkOnly, langRM.GetString("EN1078"))
                            End If
                        Else
                            MsgBox(langRM.GetString("EN1214"), MsgBoxStyle.OkOnly, langRM.GetString("EN1078"))
                        End If
                    Else
                        MsgBox(langRM.GetString("EN1214"), MsgBoxStyle.OkOnly, langRM.GetString("EN1211"))
                    End If
                End If
            Else
                ' Reached when the handshake failed; Call_HQ has already shown its own message.
                OK2GO = False
                If NewVerAva And UpGradeAuto Or Not UpGradeAuto Then
                    MsgBox("Server did not answer", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, langRM.GetString("EN1211"))
                End If
            End If
        Catch ex As Exception
            If NewVerAva And UpGradeAuto Or Not UpGradeAuto Then
                MsgBox("GetSGx2Versions --> " & ex.Message)
            End If
        End Try
    End Function
    ''' <summary>
    ''' Downloads the chosen file, then on a second connection either BETA.txt or RLS.txt, picked by
    ''' whether the name contains "_BETA". It returns OK2GO, so a failure at any step returns False.
    ''' </summary>
    Private Function Get_SGx2_Upgrade(ByVal FName, ByVal UpgradeType) As Boolean
        Try
            ' Rejects names that would resolve outside AppPath before any network traffic happens.
            If Not IsWithinAppPath(CStr(FName)) Then
                Throw New IOException("Invalid upgrade file name: " & CStr(FName))
            End If

            Call Call_HQ()
            If OK2GO Then
                SessionID = ri.Substring(Len("CAck") + 1)
                Send_Server_Command(ClientMessages.GetSGx2 & FName)

                Receive_File_From_Server(AppPath & FName)
            End If
            If OK2GO Then
                ' Reconnects because the previous Receive_File_From_Server closed the connection
                ' when it ended.
                Call Call_HQ()
                SessionID = ri.Substring(Len("CAck") + 1)
                FName = IIf(InStr(1, FName, "_BETA") > 0, "BETA.txt", "RLS.txt")
                Call Send_Server_Command(ClientMessages.GetSGx2 & FName)
                Receive_File_From_Server(AppPath & FName)
            End If
            If NewClient.Connected = True Then
                Call Disconnect_From_Server()
            End If

        Catch ex As Exception
            MsgBox("Get_SGx2_Upgrade --> " & FName & vbNewLine & vbNewLine & ex.Message)
            OK2GO = False
        End Try
        Return OK2GO
    End Function
    ''' <summary>
    ''' Resolves both paths with GetFullPath, so names with ".." segments are compared after
    ''' normalization. For example, with AppPath "C:\App\", "..\x.exe" resolves to "C:\x.exe" and is
    ''' rejected. The target must be strictly longer, so a name that resolves to the folder itself
    ''' is rejected too.
    ''' </summary>
    Private Function IsWithinAppPath(ByVal FName As String) As Boolean
        ' Appending "_" gives GetFullPath a file name, so the base keeps its trailing separator;
        ' the "_" is then removed.
        Dim basePrefix As String = Path.GetFullPath(AppPath & "_")
        basePrefix = basePrefix.Substring(0, basePrefix.Length - 1)
        Dim target As String = Path.GetFullPath(AppPath & FName)
        Return target.Length > basePrefix.Length AndAlso target.StartsWith(basePrefix, StringComparison.OrdinalIgnoreCase)
    End Function
    ''' <summary>
    ''' Connects to the fixed update host on port 8006 and sends "SGx2-" plus machine, user and OS
    ''' details. OK2GO becomes True only if the reply contains "CAck", compared without regard to
    ''' case. On failure the client is closed and the user is told.
    ''' </summary>
    Private Function Call_HQ()
        Dim SiteAddress, LocalMachineName, LocalIP As String
        LocalMachineName = Dns.GetHostName
        LocalIP = System.Net.Dns.GetHostByName(LocalMachineName).AddressList(0).ToString
        SiteCode = "\\" & LocalMachineName & "\" & My.User.Name & "/OS=" & My.Computer.Info.OSFullName & "/OSVer=" & My.Computer.Info.OSVersion
        Try

            Dim serverIps As IPHostEntry = Dns.GetHostEntry("updates.example")

            NewClient = New TcpClient(serverIps.AddressList(0).ToString, 8006)

            NewClient.SendTimeout = 5000
            NewClient.ReceiveTimeout = 5000
            NewClient.SendBufferSize = 1024

            If (NewClient.Connected()) Then
                Send_Server_Command(ClientMessages.RequestSGx2Connect & SiteCode)
                NewStream = NewClient.GetStream
                ' Waits up to 5 seconds each for send and receive; a failed read sets OK2GO to
                ' False and leaves ri empty, which also fails the check below.
                Retrieve_Link_Data(5, 5)
                If Not NewClient Is Nothing Then
                    If InStr(1, ri, ServerMessages.ACKConnect, CompareMethod.Text) Then
                        OK2GO = True
                    Else
                        OK2GO = False
                    End If
                End If
            Else
                OK2GO = False
            End If
        Catch ex As Exception
            OK2GO = False

        End Try
        If OK2GO = False Then
            If Not NewClient Is Nothing Then
                NewClient.Close()
            End If
            MsgBox("UPGRADE ---> Server did not answer.", MsgBoxStyle.Critical, "Denied Request!")
        End If
    End Function
    ''' <summary>
    ''' Timeouts are given in seconds and turned into milliseconds (5 gives 5000).
    ''' BinaryReader.ReadString reads a length-prefixed string, matching what BinaryWriter.Write
    ''' sends from Send_Server_Command.
    ''' </summary>
    Private Function Retrieve_Link_Data(ByVal STO As Integer, ByVal RTO As Integer)
        ri = ""
        Try
            NewClient.SendTimeout = STO * 1000
            NewClient.ReceiveTimeout = RTO * 1000
            NewStream = NewClient.GetStream
            Dim RData As New System.IO.BinaryReader(NewStream)
            ri = RData.ReadString
        Catch
            MsgBox("UPGRADE ---> " & "NACK-RECEIVE_STREAM")
            OK2GO = False
        End Try
    End Function
    ''' <summary>
    ''' Writes the command through a BinaryWriter, so a string goes out with its length prefix; any
    ''' failure clears OK2GO.
    ''' </summary>
    Private Function Send_Server_Command(ByVal SCommand)
        Try
            NewStream = NewClient.GetStream
            NewClient.SendTimeout = 5000
            NewClient.ReceiveTimeout = 5000
            Dim RAX = New System.IO.BinaryWriter(NewStream)
            RAX.Write(SCommand)
        Catch
            MsgBox("NACK-SEND_STREAM")
            OK2GO = False
        End Try
    End Function
    ''' <summary>
    ''' Expects a header holding "ULOAD-" and a byte count, acknowledges it, then reads 1 KB chunks
    ''' into FName until the count is reached. The connection is closed at the end whether or not
    ''' the transfer succeeded.
    ''' </summary>
    Private Function Receive_File_From_Server(ByVal FName As String)
        Dim FileSizeStride As Integer
        Dim ServerFileSize, FileSizeCounter As Integer
        Dim ticker As Integer
        Dim iDY As Boolean
        Try
            iDY = False
            Retrieve_Link_Data(5, 5)
            If Not NewClient Is Nothing Then

                If InStr(1, ri, ServerMessages.SendFile) > 0 Then
                    ticker = ri.IndexOf(ServerMessages.SendFile, 0)
                    ' "ULOAD-" is 6 characters, so the size starts just after it; for
                    ' "ULOAD-2048", 2048 bytes are expected.
                    ServerFileSize = CInt(ri.Substring(ticker + 6))
                    prog3.ProgressBar1.Maximum = ServerFileSize
                    If ServerFileSize > 0 Then
                        prog3.ProgressBar1.Visible = True
                        Dim fs As FileStream
                        Try
                            Send_Server_Command(ServerMessages.ACKCommand)
                            fs = New FileStream(FName, FileMode.Create, FileAccess.Write)
                            Dim ChunkGot() As Byte = New Byte(1023) {}
                            FileSizeCounter = 0
                            ' The timeout is raised to 10 seconds per chunk read during the
                            ' transfer.
                            NewClient.ReceiveTimeout = 10000
                            Do
                                FileSizeStride = NewStream.Read(ChunkGot, 0, ChunkGot.Length)
                                ' A read of 0 bytes means the peer closed the stream, so the
                                ' partial file is treated as a failure instead of looping forever.
                                If FileSizeStride = 0 Then
                                    Throw New IOException("Connection closed before the file was complete.")
                                End If
                                FileSizeCounter = FileSizeCounter + FileSizeStride
                                If FileSizeStride > 0 Then
                                    fs.Write(ChunkGot, 0, FileSizeStride)
                                End If
                                prog3.ProgressBar1.Value = FileSizeCounter
                            Loop Until FileSizeCounter >= ServerFileSize
                            fs.Close()
                            OK2GO = True
                        Catch SendFileError As Exception
                            OK2GO = False
                            If NewClient.Connected = True Then
                                Call Disconnect_From_Server()
                            End If
                            Try
                                fs.Close()
                            Catch ex As Exception
                                ' A failed Close, such as when the FileStream was never opened,
                                ' sets iDY, which suppresses the generic denial message below.
                                iDY = True
                            End Try

                            MsgBox("UPGRADE ---> Receive file --->" & SendFileError.Message)
                        End Try
                    Else
                        ' A size of 0 is treated as a refused request.
                        OK2GO = False
                    End If
                Else
                    OK2GO = False
                    MsgBox("UPGRADE ---> (RCV) Incorrect response from server----> " & vbNewLine & vbNewLine & ri & vbNewLine & vbNewLine & "File attempted----> " & FName, MsgBoxStyle.Critical, "Denied Request!")
                End If
            Else
                MsgBox("UPGRADE ---> (RCV) Connection to server dropped." & vbNewLine & vbNewLine & "File attempted----> " & FName, MsgBoxStyle.Critical, "Denied Request!")
            End If
            If OK2GO = False Then
                If iDY = False Then
                    MsgBox("UPGRADE ---> (RCV) Request denied from server ----> " & FName, MsgBoxStyle.Critical, "Denied Request!")
                End If
            End If
            prog3.ProgressBar1.Value = 0
            If NewClient.Connected = True Then
                Call Disconnect_From_Server()
            End If
        Catch ex As Exception
            OK2GO = False
            MsgBox("UPGRADE ---> Receive_File_From_Server --> " & ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' Sends "BYE", reads the reply and then closes the client; the reply's value does not change
    ''' what happens, and any exception is ignored so the client is still closed.
    ''' </summary>
    Private Function Disconnect_From_Server()
        Try
            If Not NewClient Is Nothing Then
                Send_Server_Command(ClientMessages.Disconnect)
                Retrieve_Link_Data(5, 5)
                If Not NewClient Is Nothing Then
                    If ri = ServerMessages.ACKDisconnect Then
                    Else
                    End If
                Else
                End If
            Else
            End If
        Catch ex As Exception
        End Try
        If Not NewClient Is Nothing Then
            NewClient.Close()
        End If
    End Function

End Module
