Imports System.Drawing
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports Xunit
Imports SuperGraphics.NET

''' <summary>
''' The program's email settings (as Form3's email tab stores them) point at an SMTP listener on
''' 127.0.0.1 that the test runs; the boxes the program shows are answered as a user would, with
''' xdotool. The settings are put back afterwards.
''' </summary>
Public Class EmailTests
    Inherits EventFolderTest
    Implements IDisposable

    ''' <summary>
    ''' Settings that UseServer changes. Their values are read when the instance is created and
    ''' written back or deleted in RestoreSettings.
    ''' </summary>
    Private Shared ReadOnly Keys As String() = {"XConfig", "Mail Name", "Mail Reply", "MailPROT", "MailccMyself"}
    ' vbNullChar marks a key that was not there.
    Private ReadOnly Saved As String() = Keys.Select(Function(k) GetSetting("SuperGraphics2020", "Startup", k, vbNullChar)).ToArray
    ''' <summary>
    ''' Set in RestoreSettings so that Answer tasks still polling stop without pressing anything.
    ''' </summary>
    Private Finished As Boolean

    Public Sub New()
        ' The program's own folder, as start.sh makes it (Form3 keeps its text files there).
        Directory.CreateDirectory(Path.Combine(Folder, "c:", "SUPERGRAPHICS2020"))
    End Sub

    Private Sub UseServer(ByVal port As Integer)
        CryptIt("127.0.0.1", "sg", "pw")
        SaveSetting("SuperGraphics2020", "Startup", "Mail Name", "Site Office")
        SaveSetting("SuperGraphics2020", "Startup", "Mail Reply", "office@site.example")
        ' Port stored after "Basic[", so port 2525 gives "Basic[2525".
        SaveSetting("SuperGraphics2020", "Startup", "MailPROT", "Basic[" & port)
        ' Copy-to-self off, so the sink expects exactly one recipient.
        SaveSetting("SuperGraphics2020", "Startup", "MailccMyself", 0)
    End Sub

    Public Sub RestoreSettings() Implements IDisposable.Dispose
        ' Set first so any Answer task still looking exits before the settings change back.
        Finished = True
        For i As Integer = 0 To Keys.Length - 1
            If Saved(i) = vbNullChar Then
                ' DeleteSetting errors are ignored, since the key may not exist.
                Try : DeleteSetting("SuperGraphics2020", "Startup", Keys(i)) : Catch : End Try
            Else
                SaveSetting("SuperGraphics2020", "Startup", Keys(i), Saved(i))
            End If
        Next
        MyBase.Dispose()
    End Sub

    <Fact>
    Public Sub SendingTwoTickedEventsDeliversOneMessageToSupport()
        EventFiles.WriteNS8Wave(Path.Combine(Folder, "A.NS8"))
        EventFiles.WriteNS7Wave(Path.Combine(Folder, "B.NSZ"))
        EventFiles.WriteNS8Wave(Path.Combine(Folder, "C.NS8"))
        Using sink As New SmtpSink, f = StartForm1()
            UseServer(sink.Port)
            For Each Item As ListViewItem In f.EventsList.Items
                ' A and B ticked, C left unticked and so absent from the message.
                Item.Checked = Item.Text <> "C.NS8"
            Next
            ' Both watchers start before the click, because PerformClick blocks while the boxes
            ' are up. The first box gets the typed note.
            Dim boxes = {Answer("Send to support", "Wave looks clipped"), Answer("Confirmation")}
            f.mnuSendSupport.PerformClick()
            Assert.True(Task.WaitAll(boxes, 30000))
            Assert.True(sink.Received.Wait(5000))
            Assert.Equal({"support@helpdesk.example"}, sink.Recipients)
            Assert.Contains("Wave looks clipped", sink.Data)
            Assert.Contains("name=A.NS8", sink.Data)
            Assert.Contains("name=B.NSZ", sink.Data)
            Assert.DoesNotContain("C.NS8", sink.Data)
        End Using
    End Sub

    <Fact>
    Public Sub EmailTestDeliversToTheReplyAddress()
        Using sink As New SmtpSink, f = StartForm1(), f3 As New Form3(False)
            UseServer(sink.Port)
            f3.Show()
            f3.TabControl1.SelectedTab = f3.TabPage1
            Dim boxes = Answer("Confirmation")
            f3.btnEmailTest.PerformClick()
            Assert.True(boxes.Wait(30000))
            Assert.True(sink.Received.Wait(5000))
            Assert.Equal({"office@site.example"}, sink.Recipients)
            Assert.Contains("TEST EMAIL from SuperGraphics 2", sink.Data)
            Assert.Equal(Color.Lime, f3.picEmail.BackColor)
        End Using
    End Sub

    <Fact>
    Public Sub ARefusedConnectionIsReportedAsAFailure()
        ' A port taken from a listener that is then stopped, so the connection is refused.
        Dim closed As New TcpListener(IPAddress.Loopback, 0)
        closed.Start()
        Dim port As Integer = CType(closed.LocalEndpoint, IPEndPoint).Port
        closed.Stop()
        Using f = StartForm1(), f3 As New Form3(False)
            UseServer(port)
            f3.Show()
            f3.TabControl1.SelectedTab = f3.TabPage1
            Dim boxes = Answer("SuperGraphics.NET")
            f3.btnEmailTest.PerformClick()
            Assert.True(boxes.Wait(30000))
            Assert.Equal(Color.Red, f3.picEmail.BackColor)
            Assert.True(f3.btnEmailTest.Enabled)
        End Using
    End Sub

    ''' <summary>
    ''' Answers the next window titled as given (one not shown yet) as a user would: types the text
    ''' given, if any, then presses Return. Stops looking when the test is over.
    ''' </summary>
    Private Function Answer(ByVal title As String, Optional ByVal typed As String = "") As Task
        ' ^ and $ make xdotool match the title exactly.
        Dim search As String = "search --onlyvisible --name ""^" & title & "$"""
        ' Windows with this title that were already showing are excluded, so only a new one is
        ' answered.
        Dim shown As String() = Xdotool(search).Split(ControlChars.Lf)
        Return Task.Run(
            Sub()
                Dim id As String = Nothing
                Do While id Is Nothing And Not Finished
                    id = Xdotool(search).Split(ControlChars.Lf).Except(shown).FirstOrDefault
                    If id Is Nothing Then Threading.Thread.Sleep(200)
                Loop
                If Finished Then Exit Sub
                ' Types with a 30 ms delay per key into the focused box, then Return confirms it.
                If typed <> "" Then Xdotool("windowfocus --sync " & id & " type --delay 30 """ & typed & """")
                Xdotool("windowfocus --sync " & id & " key Return")
            End Sub)
    End Function

    ''' <summary>
    ''' An SMTP server on 127.0.0.1 that accepts one message and keeps its recipients and data.
    ''' </summary>
    Private Class SmtpSink
        Implements IDisposable
        Private ReadOnly Listener As New TcpListener(IPAddress.Loopback, 0)
        Public ReadOnly Port As Integer
        Public ReadOnly Recipients As New List(Of String)
        Public Data As String
        ''' <summary>
        ''' Completes when Serve returns, after QUIT or when the client closes.
        ''' </summary>
        Public ReadOnly Received As Task

        Public Sub New()
            Listener.Start()
            Port = CType(Listener.LocalEndpoint, IPEndPoint).Port
            Received = Task.Run(AddressOf Serve)
        End Sub

        Private Sub Serve()
            ' Serves a single client, then stops.
            Using c As TcpClient = Listener.AcceptTcpClient(), s As NetworkStream = c.GetStream(), r As New StreamReader(s), w As New StreamWriter(s)
                ' SMTP lines end in CRLF, and AutoFlush sends each reply at once.
                w.NewLine = vbCrLf : w.AutoFlush = True
                w.WriteLine("220 sink")
                Dim line As String = r.ReadLine()
                Do Until line Is Nothing OrElse line.ToUpper.StartsWith("QUIT")
                    ' Keeps the text after the 8-character "RCPT TO:", so "RCPT TO:<a@b>" gives
                    ' "a@b".
                    If line.ToUpper.StartsWith("RCPT TO:") Then Recipients.Add(line.Substring(8).Trim("<"c, ">"c, " "c))
                    If line.ToUpper = "DATA" Then
                        w.WriteLine("354 end with .")
                        Dim body As New StringBuilder
                        line = r.ReadLine()
                        ' The body ends at a line holding only ".". Lines are kept as sent.
                        Do Until line = "."
                            body.AppendLine(line)
                            line = r.ReadLine()
                        Loop
                        Data = body.ToString
                    End If
                    ' Every command, including the end of DATA, is answered 250.
                    w.WriteLine("250 ok")
                    line = r.ReadLine()
                Loop
                w.WriteLine("221 bye")
            End Using
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            ' Stopping the listener also ends a wait for a client that never connected.
            Listener.Stop()
        End Sub
    End Class
End Class
