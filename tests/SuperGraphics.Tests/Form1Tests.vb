Imports System.IO
Imports Xunit
Imports SuperGraphics.NET

''' <summary>
''' Each test runs in a new event folder of its own, as the program's working folder.
''' </summary>
Public MustInherit Class EventFolderTest
    Implements IDisposable
    ''' <summary>
    ''' A new GUID in "N" form (32 hex digits, no hyphens) gives each test its own folder, so
    ''' leftover or parallel runs cannot share files.
    ''' </summary>
    Protected ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "sgtest" & Guid.NewGuid.ToString("N"))
    ''' <summary>
    ''' Field initializers run before the constructor body, so this captures the working folder
    ''' before the constructor moves into Folder; Dispose puts it back.
    ''' </summary>
    Private ReadOnly Previous As String = Directory.GetCurrentDirectory

    ''' <summary>
    ''' The two settings are written before any form starts, so each test sees units True and
    ''' English strings whatever an earlier run stored; SaveSetting stores True as the text "True",
    ''' which the configuration tests compare against.
    ''' </summary>
    Protected Sub New()
        Directory.CreateDirectory(Folder)
        Directory.SetCurrentDirectory(Folder)
        SaveSetting("SuperGraphics2020", "Startup", "Units", True)
        SaveSetting("SuperGraphics2020", "Startup", "Language", "SuperGraphics.NET.English")
    End Sub

    ''' <summary>
    ''' The main window as the program starts it (its default instance, which the modules write to):
    ''' loaded, listing the folder.
    ''' </summary>
    Protected Function StartForm1() As Form1
        ' The form comes from My.Forms, the same object the modules write to, not a New Form1;
        ' once a test's Using disposes it, the next access creates a fresh one.
        Dim f As Form1 = Global.SuperGraphics.NET.My.MyProject.Forms.Form1
        ' Show raises Load, so the list reflects only files written before this call.
        f.Show()
        Return f
    End Function

    ''' <summary>Runs xdotool on the test's display; gives what it printed, trimmed.</summary>
    Protected Shared Function Xdotool(ByVal args As String) As String
        ' Redirecting output needs UseShellExecute False; reading to the end before WaitForExit
        ' keeps a full output pipe from blocking both processes.
        Using x = Process.Start(New ProcessStartInfo("xdotool", args) With {.UseShellExecute = False, .RedirectStandardOutput = True})
            Dim s As String = x.StandardOutput.ReadToEnd()
            x.WaitForExit()
            Return s.Trim()
        End Using
    End Function

    ''' <summary>
    ''' The working folder is restored first, so the process is no longer inside Folder when the
    ''' folder and everything written under it are deleted.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.SetCurrentDirectory(Previous)
        Directory.Delete(Folder, True)
    End Sub
End Class

Public Class Form1Tests
    Inherits EventFolderTest

    <Fact>
    Public Sub StartingListsTheEventFilesOfTheFolder()
        EventFiles.WriteNS8Wave(Path.Combine(Folder, "W8.NS8"))
        EventFiles.WriteNS7Wave(Path.Combine(Folder, "W7.NSZ"))
        ' A file without an event extension must be left out of the list.
        File.WriteAllText(Path.Combine(Folder, "notes.txt"), "not an event")
        Using f = StartForm1()
            ' Names are sorted because only membership is checked, not display order.
            Dim names = f.EventsList.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).OrderBy(Function(n) n).ToArray
            Assert.Equal({"W7.NSZ", "W8.NS8"}, names)
        End Using
    End Sub

    <Theory>
    <InlineData("W8.NS8")>
    <InlineData("W7.NSZ")>
    Public Sub GetEventLoadsTheWavePeaksAndShowsTheSummary(ByVal name As String)
        ' Both formats are written with event number 7 and must load to the same mode, peaks and
        ' frequencies.
        If name.EndsWith("NS8") Then EventFiles.WriteNS8Wave(Path.Combine(Folder, name), 7) Else EventFiles.WriteNS7Wave(Path.Combine(Folder, name), 7)
        Using f = StartForm1()
            Assert.True(f.Get_Event(False, name))
            ' Results are read from the module globals that Get_Event fills, not from the form.
            Assert.Equal("0A", NSMode)
            Assert.Equal(7, CInt(EventNumber))
            Assert.Equal(1.0, CDbl(ELPPV), 3)
            Assert.Equal(0.5, CDbl(ETPPV), 3)
            Assert.Equal(0.25, CDbl(EVPPV), 3)
            Assert.Equal(16.0, CDbl(ELHz), 1)
            Assert.Equal(32.0, CDbl(ETHz), 1)
            Assert.Equal(8.0, CDbl(EVHz), 1)
            Assert.Contains(CStr(EGraph), f.txtMiscReports.Text)
            Assert.Contains("Event #7", f.txtMiscReports.Text)
            Assert.Contains("94.0 dBL @ 4.0 Hz", f.txtMiscReports.Text)
        End Using
    End Sub

    <Fact>
    Public Sub AnEventWithNoAirReadingLoadsItsOwnModeAndPeaks()
        ' B.NS8 is loaded first, so the values it leaves in the globals must not carry over into
        ' Q.NS8.
        EventFiles.WriteNS8Bar(Path.Combine(Folder, "B.NS8"))
        EventFiles.WriteNS8Wave(Path.Combine(Folder, "Q.NS8"))
        Dim b() As Byte = File.ReadAllBytes(Path.Combine(Folder, "Q.NS8"))
        ' Zeroing these two bytes leaves Q with no air reading, so EdB must come out 0 while its
        ' mode and R peak still load from its own file.
        b(38 + 484) = 0 : b(38 + 485) = 0 ' the air peak, 38 bytes past the file's start
        File.WriteAllBytes(Path.Combine(Folder, "Q.NS8"), b)
        Using f = StartForm1()
            Assert.True(f.Get_Event(False, "B.NS8"))
            Assert.True(f.Get_Event(False, "Q.NS8"))
            Assert.Equal("0A", NSMode)
            Assert.Equal(1.0, CDbl(ELPPV), 3)
            Assert.Equal(0.0, CDbl(EdB))
        End Using
    End Sub

    <Fact>
    Public Sub AFileThatIsNotAnEventIsRefused()
        ' A file with an event extension but no event content must make Get_Event return False and
        ' leave the report box empty.
        File.WriteAllText(Path.Combine(Folder, "BAD.NSZ"), New String("x"c, 2000))
        Using f = StartForm1()
            Assert.False(f.Get_Event(False, "BAD.NSZ"))
            Assert.Equal("", f.txtMiscReports.Text)
        End Using
    End Sub
End Class
