Imports System.IO
Imports System.Text.RegularExpressions
Imports Xunit
Imports SuperGraphics.NET

''' <summary>
''' The Export menu of the main window, run on ticked events of the test's folder; the boxes the
''' program shows are answered as a user would, with xdotool.
''' </summary>
Public Class ReportTests
    Inherits EventFolderTest

    Private Sub Tick(ByVal f As Form1, ParamArray names() As String)
        For Each Item As ListViewItem In f.EventsList.Items
            Item.Checked = names.Contains(Item.Text)
        Next
    End Sub

    ''' <summary>
    ''' The fields of each CSV line that starts with the text given.
    ''' </summary>
    Private Function Rows(ByVal file As String, ByVal start As String) As String()()
        Return System.IO.File.ReadAllLines(Path.Combine(Folder, file)).Select(Function(l) l.Replace("""", "")).Where(Function(l) l.StartsWith(start)).Select(Function(l) l.Split(","c)).ToArray
    End Function

    <Fact>
    Public Sub SummaryCsvHoldsTheTickedEventsPeaks()
        EventFiles.WriteNS8Wave(Path.Combine(Folder, "A.NS8"), 3)
        EventFiles.WriteNS7Wave(Path.Combine(Folder, "B.NSZ"), 4)
        EventFiles.WriteNS8Wave(Path.Combine(Folder, "C.NS8"), 5)
        Using f = StartForm1()
            Tick(f, "A.NS8", "B.NSZ")
            f.mnuExportSummaryCSV.PerformClick()
            Dim Events = Rows("SPGSummary.CSV", Folder).ToDictionary(Function(r) Path.GetFileName(r(0)))
            Assert.Equal({"A.NS8", "B.NSZ"}, Events.Keys.OrderBy(Function(n) n).ToArray)
            Assert.Equal({"3", "4"}, {Events("A.NS8")(1), Events("B.NSZ")(1)})
            For Each r In Events.Values
                ' One line an event; R, T and V peaks and frequencies, then the vector sum.
                Assert.Equal(21, r.Length)
                Assert.Equal({1.0, 16.0, 0.5, 32.0, 0.25, 8.0, 1.02}, r.Skip(4).Take(7).Select(Function(v) CDbl(Val(v))).ToArray)
            Next
        End Using
    End Sub

    <Theory>
    <InlineData(False)>
    <InlineData(True)>
    Public Sub CsvOfEachEventHoldsTheWaveSamplesAndTheBarIntervals(ByVal Summary As Boolean)
        EventFiles.WriteNS8Wave(Path.Combine(Folder, "W.NS8"))
        EventFiles.WriteNS8Bar(Path.Combine(Folder, "B.NS8"))
        Directory.CreateDirectory("C:/SUPERGRAPHICS2020") ' the program's own folder as the bar export names it; start.sh links it
        Using f = StartForm1()
            Tick(f, "W.NS8", "B.NS8")
            ' The bar export asks for its layout: Yes is Summary, No is Detail.
            Dim box = Answer(langRM.GetString("EN1084") & "/" & langRM.GetString("EN1187") & "/" & langRM.GetString("EN1122"), If(Summary, "", "Tab"))
            f.mnuExportCSV.PerformClick()
            Assert.True(box.Wait(30000))
            ' Time, dB, air, then R, T and V in in/s, the samples' sign inverted.
            Dim Samples = Rows("W.CSV", "")
            Dim At16 = Samples.First(Function(r) r(0) = "0.015625")
            Assert.Equal({-1.0, 0.0, -0.177}, At16.Skip(3).Take(3).Select(Function(v) Math.Round(CDbl(Val(v)), 3)).ToArray)
            Assert.Equal(1280, Samples.Count(Function(r) r.Length = 10 AndAlso IsNumeric(r(0))))
            If Summary Then
                ' One row for the event's one block: number, time, air dB, then R, T and V peaks
                ' (each with its frequency and time) and the vector sum, in in/s.
                Dim Block = Rows("B.CSV", "").Where(Function(r) r.Length = 16 AndAlso IsNumeric(r(0))).Single
                Assert.Equal({"1", "10:20:30", "94"}, Block.Take(3).ToArray)
                Assert.Equal({1.0, 0.5, 0.25, 1.146}, {Block(6), Block(9), Block(12), Block(15)}.Select(Function(v) CDbl(Val(v))).ToArray)
            Else
                ' Interval number, time, air dB and pressure, then R, T, V and vector sum peaks in in/s.
                Dim Bars = Rows("B.CSV", "").Where(Function(r) r.Length = 8 AndAlso IsNumeric(r(0))).ToArray
                Assert.Equal({"1", "2", "3", "4"}, Bars.Select(Function(r) r(0)).ToArray)
                Assert.Equal({1.0, 0.5, 0.25}, Bars(3).Skip(4).Take(3).Select(Function(v) CDbl(Val(v))).ToArray)
            End If
            Assert.Equal(0, f.EventsList.CheckedItems.Count)
        End Using
    End Sub

    <Fact>
    Public Sub ABarSummaryWhoseCopyCannotBeWrittenKeepsItsHeadingsAlone()
        EventFiles.WriteNS8Bar(Path.Combine(Folder, "B.NS8"))
        ' A folder where the copy that the summary rows are read from would go.
        Directory.CreateDirectory("C:/SUPERGRAPHICS2020/SUPERFILE.TMP")
        Using f = StartForm1()
            Tick(f, "B.NS8")
            Dim box = Answer(langRM.GetString("EN1084") & "/" & langRM.GetString("EN1187") & "/" & langRM.GetString("EN1122"), "")
            f.mnuExportCSV.PerformClick()
            Assert.True(box.Wait(30000))
            Dim Lines = Rows("B.CSV", "")
            Assert.Contains(Lines, Function(r) r(0).StartsWith(langRM.GetString("EN1131")))
            Assert.DoesNotContain(Lines, Function(r) r.Length = 16 AndAlso IsNumeric(r(0)))
            Assert.Equal(0, f.EventsList.CheckedItems.Count)
        End Using
    End Sub

    <Fact>
    Public Sub SummaryReportNamesEachTickedEvent()
        EventFiles.WriteNS8Wave(Path.Combine(Folder, "A.NS8"), 3, "UNITA")
        EventFiles.WriteNS8Bar(Path.Combine(Folder, "B.NS8"), 4, "UNITB")
        EventFiles.WriteNS8Wave(Path.Combine(Folder, "C.NS8"), 5, "UNITC")
        Using f = StartForm1()
            Tick(f, "A.NS8", "B.NS8")
            f.mnuSummaryReport.PerformClick()
            Dim Report As String = f.txtMiscReports.Text
            ' In the language chosen: "Event #3 / <date> Graph: UNITA", "Bargraph #4 / <date> on Graph: UNITB".
            Assert.Matches(Regex.Escape(langRM.GetString("EN1042")) & "3 / .* " & Regex.Escape(langRM.GetString("EN1070")) & ": UNITA", Report)
            Assert.Matches(Regex.Escape(langRM.GetString("EN1441")) & "4 / .* " & Regex.Escape(langRM.GetString("EN1070")) & ": UNITB", Report)
            Assert.DoesNotContain("UNITC", Report)
        End Using
    End Sub

    ''' <summary>
    ''' R is 1 in/s at Hz: 12.5 cycles of 10 Hz in the record's 1.25 s, 20 of 16 Hz. Its
    ''' displacement swings 1 / (2π Hz) in, its acceleration 2π Hz / 386.4 g.
    ''' </summary>
    <Theory>
    <InlineData(True, 10)>
    <InlineData(False, 16)>
    Public Sub DisplacementOrAccelerationOfASineHasItsAmplitude(ByVal Disp As Boolean, ByVal Hz As Integer)
        Dim Peak As Double = If(Disp, 1 / (2 * Math.PI * Hz), 2 * Math.PI * Hz / 386.4)
        EventFiles.WriteNS8Wave(Path.Combine(Folder, "W.NS8"), rHz:=Hz)
        Using f = StartForm1()
            Tick(f, "W.NS8")
            If Disp Then f.mnuExportDisp.PerformClick() Else f.mnuExportAccel.PerformClick()
            ' Time, then R, T and V.
            Dim Samples = Rows(IIf(Disp, "W_DISP.CSV", "W_ACCEL.CSV"), "").Where(Function(r) r.Length = 4 AndAlso IsNumeric(r(0))).ToArray
            Assert.Equal(1280, Samples.Length)
            Assert.InRange(Samples.Max(Function(r) Math.Abs(CDbl(Val(r(1))))), Peak * 0.99, Peak * 1.01)
        End Using
    End Sub

    <Fact>
    Public Sub FftOfTheWavesPeaksAtTheirFrequencies()
        EventFiles.WriteNS8Wave(Path.Combine(Folder, "W.NS8"))
        Using f = StartForm1()
            Assert.True(f.Get_Event(False, "W.NS8"))
            For Ch As Integer = 1 To 3
                FFTRoutine(False, Ch)
            Next
            ' R, T and V are sines of 16, 32 and 8 Hz; point M of a spectrum is bin M + its first.
            Dim Spectra()() As Double = {WaveLFFT, WaveTFFT, WaveVFFT}
            Dim Tops() As Single = {TOPArrayL, TOPArrayT, TOPArrayV}
            Dim Firsts() As Single = {UnderFREQL, UnderFREQT, UnderFREQV}
            Dim Found = Enumerable.Range(0, 3).Select(Function(c) (Array.IndexOf(Spectra(c), Spectra(c).Take(Tops(c) + 1).Max) + Firsts(c)) * ESR / nw).ToArray
            Assert.Equal({16.0, 32.0, 8.0}, Found)
        End Using
    End Sub

    ''' <summary>
    ''' A report of each kind on one event (a bar event for B, a wave event for the others), saved
    ''' to the file named in the program's save box: a whole PDF of the event's pages.
    ''' </summary>
    <Theory>
    <InlineData("Q", False, 1)>
    <InlineData("W", False, 1)>
    <InlineData("F", False, 1)>
    <InlineData("D", False, 1)>
    <InlineData("A", False, 1)>
    <InlineData("B", False, 1)>
    <InlineData("L", False, 1)>
    <InlineData("Q", True, 1)>
    <InlineData("W", True, 1)>
    <InlineData("F", True, 2)>
    <InlineData("D", True, 2)>
    <InlineData("A", True, 2)>
    <InlineData("B", True, 1)>
    <InlineData("L", True, 1)>
    Public Sub PdfReportHoldsTheEventsPages(ByVal Kind As String, ByVal Portrait As Boolean, ByVal Pages As Integer)
        If Kind = "B" Then EventFiles.WriteNS8Bar(Path.Combine(Folder, "E.NS8")) Else EventFiles.WriteNS8Wave(Path.Combine(Folder, "E.NS8"))
        ' The table of events also lists an NS7 event ticked after it.
        If Kind = "L" Then EventFiles.WriteNS7Wave(Path.Combine(Folder, "F.NSZ"), 2)
        Dim Saved As String = Path.Combine(Folder, "out.pdf")
        Using f = StartForm1()
            ' Listed by name, as the name heading sorts them, so the NS7 event is loaded last.
            f.EventsList.Sorting = SortOrder.Ascending
            Tick(f, "E.NS8", "F.NSZ")
            f.mnuPDFPortrait.Checked = Portrait
            Dim box = Answer("Save PDF report", "ctrl+a BackSpace", Saved)
            f.mnuPDF.DropDownItems.Cast(Of ToolStripItem).First(Function(i) Kind.Equals(i.Tag)).PerformClick()
            Assert.True(box.Wait(30000))
            Dim Pdf As String = Text.Encoding.ASCII.GetString(File.ReadAllBytes(Saved))
            Assert.StartsWith("%PDF-", Pdf)
            Assert.EndsWith("%%EOF", Pdf.TrimEnd())
            Assert.Equal(Pages, Regex.Matches(Pdf, "/Type\s*/Page\b").Count)
            If Kind = "L" Then
                ' A row an event, read by pdftotext: number, kind, unit, file, R, T, V, air, vector
                ' sum; each holds its own R peak and vector sum, whatever the other's kind.
                Dim Events = PdfText(Saved).Split(ControlChars.Lf).Where(Function(l) l.Contains(" (W) ")).Select(Function(l) l.Split({" "c}, StringSplitOptions.RemoveEmptyEntries)).ToArray
                Assert.Equal({"E.NS8", "F.NSZ"}, Events.Select(Function(r) r(3)).OrderBy(Function(n) n).ToArray)
                Assert.All(Events, Sub(r) Assert.Equal({"1.0", "1.02"}, {r(4), r(8)}))
            End If
            If Kind = "F" And Portrait Then
                ' The spectra are labelled up their Y axis, from 0 at the foot.
                Assert.Matches("Radial\s+([\d.]+\s+){5}0\s", PdfText(Saved).Split({"FAST FOURIER"}, StringSplitOptions.None)(1))
            End If
        End Using
    End Sub

    ''' <summary>The text of a PDF file, laid out as on its pages, as pdftotext reads it.</summary>
    Private Shared Function PdfText(ByVal file As String) As String
        Using x = Process.Start(New ProcessStartInfo("pdftotext", "-layout """ & file & """ -") With {.UseShellExecute = False, .RedirectStandardOutput = True})
            Return x.StandardOutput.ReadToEnd()
        End Using
    End Function

    ''' <summary>
    ''' Answers the next window titled as given as a user would: presses the keys given, if any,
    ''' types the text given, if any, then presses Return.
    ''' </summary>
    Private Shared Function Answer(ByVal title As String, ByVal keys As String, Optional ByVal typed As String = "") As Task
        Return Task.Run(
            Sub()
                Dim id As String = ""
                Do While id = ""
                    id = Xdotool("search --onlyvisible --name ""^" & title & "$""").Split(ControlChars.Lf)(0).Trim
                    If id = "" Then Threading.Thread.Sleep(200)
                Loop
                If keys <> "" Then Xdotool("windowfocus --sync " & id & " key --delay 100 " & keys)
                If typed <> "" Then Xdotool("windowfocus --sync " & id & " type --delay 30 """ & typed & """")
                Xdotool("windowfocus --sync " & id & " key Return")
            End Sub)
    End Function
End Class
