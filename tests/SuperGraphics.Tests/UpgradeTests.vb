Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading.Tasks
Imports Xunit
Imports SuperGraphics.NET

''' <summary>
''' The About box's Upgrade button asks the stand-in update server (stubs/updateserver, on
''' 127.0.0.1:8006; the test machine's host table leads updates.example there) for the builds it
''' serves. Its message boxes are answered as a user would, by keys under the Xvfb display: BETA or
''' RELEASE in "Choose your upgrade", Escape (OK / Cancel) in every other box.
''' </summary>
Public Class UpgradeTests
    Inherits EventFolderTest

    ' Yes is BETA, No is RELEASE. The box opens on Cancel: y presses Yes; Shift+Tab space presses No.
    Private Const BETA As String = "y", RELEASE As String = "shift+Tab space"

    Private ReadOnly Served As String = Path.Combine(Folder, "served")

    ''' <summary>
    ''' Serves a BETA and a RELEASE build, each with its notes file, and clicks Upgrade.
    ''' </summary>
    Private Sub Upgrade(ByVal choice As String, ByVal beta As String, ByVal release As String, Optional ByVal older As String = "")
        Directory.CreateDirectory(Served)
        File.WriteAllText(Path.Combine(Served, "GetSGx2.TXT"), beta & "><01DEC2026" & vbCrLf & release & "><01NOV2026" & vbCrLf & older)
        For Each name In {beta, release, "BETA.txt", "RLS.txt"}
            File.WriteAllText(Path.Combine(Served, name), "bytes of " & name)
        Next
        Dim server As New TcpListener(IPAddress.Loopback, 8006)
        server.Start()
        Task.Run(Sub() UpdateServer.Serve(server, Served))
        Try
            Click(choice)
        Finally
            server.Stop()
        End Try
    End Sub

    ''' <summary>
    ''' Clicks Upgrade in the About box of the started program; gives the titles of the boxes shown.
    ''' </summary>
    Private Function Click(ByVal choice As String) As List(Of String)
        Dim shown As New List(Of String)
        Directory.CreateDirectory("c:/SUPERGRAPHICS2020") ' the program's own folder, as start.sh makes it
        Using f = StartForm1()
            AppPath = Folder & Path.DirectorySeparatorChar
            Dim about = Global.SuperGraphics.NET.My.MyProject.Forms.AboutBox1
            about.Show()
            Dim forms = {about.Text, "Configuration"}
            Dim seen As New List(Of String)(Windows())
            Dim clicking As Boolean = True
            Dim answer = Task.Run(Sub()
                                      While clicking
                                          For Each w In Windows().Except(seen).ToArray
                                              seen.Add(w)
                                              Dim title = Xdotool("getwindowname " & w)
                                              If forms.Contains(title) Then Continue For
                                              shown.Add(title)
                                              Threading.Thread.Sleep(500)
                                              Xdotool("key " & If(title = "Choose your upgrade", choice, "Escape"))
                                          Next
                                          Threading.Thread.Sleep(300)
                                      End While
                                  End Sub)
            about.UPGButton.PerformClick()
            clicking = False
            answer.Wait()
        End Using
        Return shown
    End Function

    Private Shared Function Windows() As String()
        Return Xdotool("search --maxdepth 1 --onlyvisible --name .").Split({vbLf}, StringSplitOptions.RemoveEmptyEntries)
    End Function

    <Fact>
    Public Sub ChoosingReleaseDownloadsTheServedBuildToAppPath()
        Upgrade(RELEASE, "SGx2_BETA.exe", "SGx2_RLS.exe")
        Assert.Equal("bytes of SGx2_RLS.exe", File.ReadAllText(Path.Combine(Folder, "SGx2_RLS.exe")))
        Assert.Equal("bytes of RLS.txt", File.ReadAllText(Path.Combine(Folder, "RLS.txt")))
        Assert.False(File.Exists(Path.Combine(Folder, "SGx2_BETA.exe")))
    End Sub

    <Fact>
    Public Sub AListOfFourBuildsStillOffersTheFirstTwo()
        Upgrade(RELEASE, "SGx2_BETA.exe", "SGx2_RLS.exe", "SGx2_0901_RLS.exe><01SEP2026" & vbCrLf & "SGx2_0801_RLS.exe><01AUG2026" & vbCrLf)
        Assert.Equal("bytes of SGx2_RLS.exe", File.ReadAllText(Path.Combine(Folder, "SGx2_RLS.exe")))
    End Sub

    <Fact>
    Public Sub ChoosingBetaDownloadsTheBuildTheServedListNamesForBeta()
        Upgrade(BETA, "SGx2_1201_BETA.exe", "SGx2_1101_RLS.exe")
        Assert.Equal(File.ReadAllText(Path.Combine(Served, "GetSGx2.TXT")), File.ReadAllText(Path.Combine(Folder, "GetSGx2.TXT")))
        Assert.Equal("bytes of SGx2_1201_BETA.exe", File.ReadAllText(Path.Combine(Folder, "SGx2_1201_BETA.exe")))
        Assert.Equal("bytes of BETA.txt", File.ReadAllText(Path.Combine(Folder, "BETA.txt")))
        Assert.False(File.Exists(Path.Combine(Folder, "SGx2_1101_RLS.exe")))
    End Sub

    <Fact>
    Public Sub ARefusedConnectionIsReportedAndNothingIsDownloaded()
        Assert.Contains("Denied Request!", Click(RELEASE))
        Assert.False(File.Exists(Path.Combine(Folder, "GetSGx2.TXT")))
    End Sub
End Class
