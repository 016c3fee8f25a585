Imports System.IO
Imports System.IO.Ports
Imports System.Net.Sockets

Partial Class Form1

    ''' <summary>
    ''' Tools / Download (TCP): calls the unit of the first TCP entry of the address book (Dial is
    ''' host:port), with the COMTCP settings.
    ''' </summary>
    Private Sub mnuDownloadTCP_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuDownloadTCP.Click
        Pull_COM_Settings_From_Registry("COMTCP")
        Dim CallAddress As String = "", Entries() As String = {}
        Try
            Entries = File.ReadAllLines("c:\SUPERGRAPHICS2020\SGx2_AddBk.txt")
        Catch ex As IOException
        End Try
        For Each Entry As String In Entries
            Dim Fields() As String = Split(Entry, "[[")
            If CallAddress = "" And UBound(Fields) = 3 AndAlso Fields(2) = "TCP" Then CallAddress = Fields(3)
        Next
        Start_Download()
        Dim Unit As New SuperAuto(NSx, New TcpClient)
        If Unit.IPCall_Graph(CallAddress) Then
            If Unit.Unlock_Graph() Then Download_New_Events(Unit, "TCP") Else COMStatus("TCP", "UNL refused")
            Unit.Kill_Call()
        End If
        LoadEvents()
    End Sub

    ''' <summary>
    ''' Tools / Download (serial): calls the unit on the port of the default COM settings (port n is
    ''' COMn; under Mono the name is opened as a path, so COMn in the working folder may link to the
    ''' device).
    ''' </summary>
    Private Sub mnuDownloadSerial_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuDownloadSerial.Click
        Pull_COM_Settings_From_Registry("")
        Start_Download()
        Dim Port As New SerialPort("COM" & AllGraphs(0).COMPort, AllGraphs(0).Baud)
        Try
            Port.Open()
        Catch ex As Exception
            COMStatus(Port.PortName, "PortNACK")
            txtCOMMS.Text = ex.Message
            Exit Sub
        End Try
        Dim Unit As New SuperAutoSerial(0, Port)
        If Unit.Contact_Graph() Then Download_New_Events(Unit, Port.PortName)
        Port.Close()
        LoadEvents()
    End Sub

    Private Sub Start_Download()
        AllGraphs(0).EventFolder = Directory.GetCurrentDirectory
        TabControl1.SelectedTab = TabPage2
        txtCOMMS.Text = ""
        txtTCP1.Text = ""
        TextBox10.Text = ""
        TextBox10.BackColor = SystemColors.Window
    End Sub

    ''' <summary>
    ''' Reads the unit's configuration and event list, lists the events in txtCOMMS and downloads
    ''' those that the event folder has no serial-eventnumber .NSZ, .NSH or .NSC file for, saving
    ''' each as serial-eventnumber.NSZ. The list is the DQS reply: the serial from byte 16 after its
    ''' header, then 40-byte records from the first CC byte (as Build_EventArray reads them) up to
    ''' the run of CC bytes or a year of 255.
    ''' </summary>
    Private Sub Download_New_Events(ByVal Unit As Object, ByVal CNXType As String)
        Dim Reply() As Byte = Nothing
        If Not Unit.Get_Graph_Configuration() Then
            COMStatus(CNXType, "DCM refused")
            Exit Sub
        End If
        If TypeOf Unit Is SuperAuto Then
            If Unit.Get_DQM() Then Reply = From_IP
        ElseIf Unit.Get_Event_Summary() Then
            Reply = FromNSB
        End If
        If Reply Is Nothing Then
            COMStatus(CNXType, "DQM refused")
            Exit Sub
        End If
        Dim R As String = System.Text.Encoding.GetEncoding(28591).GetString(Reply)
        Dim SP As Integer = InStr(R, "DQSx01") - 1
        Dim Serial As String = Split(R.Substring(SP + 16, 20), Chr(0))(0)
        Dim Got As Integer = 0
        txtCOMMS.AppendText(vbCrLf & "Unit " & Serial & " holds:" & vbCrLf)
        Dim Z As Integer = R.IndexOf(ChrW(&HCC), SP)
        While Z > 0 AndAlso Z + 40 < R.Length AndAlso AscW(R(Z + 1)) <> &HCC AndAlso AscW(R(Z + 24)) <> 255
            Dim EventNum As Integer = AscW(R(Z + 2)) * 256 + AscW(R(Z + 3))
            Dim EventName As String = Path.Combine(AllGraphs(0).EventFolder, Serial & "-" & EventNum)
            Dim Have As Boolean = File.Exists(EventName & ".NSZ") Or File.Exists(EventName & ".NSH") Or File.Exists(EventName & ".NSC")
            txtCOMMS.AppendText(String.Format("Event {0}  20{1:00}-{2:00}-{3:00} {4:00}:{5:00}:{6:00}", EventNum, AscW(R(Z + 24)), AscW(R(Z + 25)), AscW(R(Z + 26)), AscW(R(Z + 29)), AscW(R(Z + 30)), AscW(R(Z + 31))) & IIf(Have, "  in folder", "") & vbCrLf)
            If Not Have Then
                If Unit.Download_7100_Event(EventNum) Then
                    File.Copy(AppPath & "SUPEROUT.TMP", EventName & ".NSZ", True)
                    Got += 1
                End If
            End If
            Z += 40
        End While
        COMStatus(CNXType, Got & " event(s) downloaded")
    End Sub
End Class
