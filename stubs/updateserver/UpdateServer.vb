' Stand-in for the maker's update server, which SuperGraphics.NET's About / Upgrade asks for new
' builds: it listens on loopback port 8006 and serves the files of the folder given.
' Each string is length-prefixed (BinaryWriter.Write). The client greets with SGx2-<site> and gets
' CAck-<session>. UPG- gets the list file GetSGx2.TXT, one build a line: <file>><ddMMMyyyy>.
' UPGRADE-<file> gets that file. A file is sent as ULOAD-<size>; after the client's AckCMD come
' the bytes (ULOAD-0 when the file is missing). BYE gets CDisc and ends the connection.
' Start: mono updateserver.exe <folder>; the name updates.example must lead to 127.0.0.1.
Imports System.IO
Imports System.Net
Imports System.Net.Sockets

Public Module UpdateServer
    Sub Main(ByVal args() As String)
        Dim l As New TcpListener(IPAddress.Loopback, 8006)
        l.Start()
        Console.WriteLine("Serving " & Path.GetFullPath(args(0)) & " on 127.0.0.1:8006")
        Serve(l, args(0))
    End Sub

    ''' <summary>
    ''' Answers one connection after another until the listener is stopped.
    ''' </summary>
    Public Sub Serve(ByVal l As TcpListener, ByVal folder As String)
        Dim session As Integer = 0
        Do
            Using c As TcpClient = l.AcceptTcpClient()
                Dim s As NetworkStream = c.GetStream()
                Dim r As New BinaryReader(s)
                Dim w As New BinaryWriter(s)
                Try
                    Do
                        Dim cmd As String = r.ReadString()
                        Console.WriteLine(cmd)
                        If cmd.StartsWith("SGx2-") Then
                            session += 1
                            w.Write("CAck-" & session)
                        ElseIf cmd = "UPG-" Then
                            SendFile(r, w, Path.Combine(folder, "GetSGx2.TXT"))
                        ElseIf cmd.StartsWith("UPGRADE-") Then
                            SendFile(r, w, Path.Combine(folder, Path.GetFileName(cmd.Substring(8))))
                        ElseIf cmd = "BYE" Then
                            w.Write("CDisc")
                            Exit Do
                        End If
                    Loop
                Catch ex As IOException
                    Console.WriteLine("Connection dropped: " & ex.Message)
                End Try
            End Using
        Loop
    End Sub

    Private Sub SendFile(ByVal r As BinaryReader, ByVal w As BinaryWriter, ByVal file As String)
        Dim bytes() As Byte = If(IO.File.Exists(file), IO.File.ReadAllBytes(file), New Byte() {})
        w.Write("ULOAD-" & bytes.Length)
        If bytes.Length > 0 AndAlso r.ReadString() = "AckCMD" Then w.Write(bytes)
    End Sub
End Module
