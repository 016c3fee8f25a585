Imports System.Drawing
Imports System.IO
Imports System.Math
Imports System.Reflection
Imports System.Runtime.ExceptionServices
Imports Xunit
Imports SuperGraphics.NET

''' <summary>
''' The analyse window (Form2) and the bar-live viewer (Form4) as the main window's Event menu
''' opens them.
''' </summary>
Public Class AnalyseTests
    Inherits EventFolderTest

    ''' <summary>
    ''' Runs body and, on the first visible window that which picks, act as a user working in it;
    ''' a modal window act leaves open is closed.
    ''' </summary>
    Private Shared Sub Answer(ByVal which As Func(Of Form, Boolean), ByVal act As Action(Of Form), ByVal body As Action)
        Dim failure As ExceptionDispatchInfo = Nothing
        Using t As New System.Windows.Forms.Timer With {.Interval = 200}
            AddHandler t.Tick, Sub()
                                   Dim w = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(x) x.Visible AndAlso which(x))
                                   If w Is Nothing Then Return
                                   t.Stop()
                                   Try
                                       act(w)
                                   Catch ex As Exception
                                       failure = ExceptionDispatchInfo.Capture(ex)
                                   End Try
                                   If Not w.IsDisposed AndAlso w.Visible AndAlso w.Modal Then w.Close()
                               End Sub
            t.Start()
            body()
        End Using
        If failure IsNot Nothing Then failure.Throw()
    End Sub

    ''' <summary>
    ''' Picks the event in the main window's list and opens the analyse window by the menu item.
    ''' </summary>
    Private Shared Sub Analyse(ByVal f As Form1, ByVal name As String, ByVal item As ToolStripMenuItem, ByVal act As Action(Of Form2))
        f.EventsList.Items.Cast(Of ListViewItem).Single(Function(i) i.Text = name).Selected = True
        Answer(Function(w) TypeOf w Is Form2, Sub(w) act(w), AddressOf item.PerformClick)
    End Sub

    Private Shared Sub Click(ByVal w As Form, ByVal text As String)
        All(w).OfType(Of Button).First(Function(b) b.Text.Replace("&", "") = text).PerformClick()
    End Sub

    Private Shared Function All(ByVal c As Control) As IEnumerable(Of Control)
        Return c.Controls.Cast(Of Control).SelectMany(Function(x) {x}.Concat(All(x)))
    End Function

    ''' <summary>
    ''' Raises a mouse event of a control at (x, 0), as the left button there does.
    ''' </summary>
    Private Shared Sub Mouse(ByVal c As Control, ByVal raise As String, ByVal x As Integer)
        GetType(Control).GetMethod(raise, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {New MouseEventArgs(MouseButtons.Left, 1, x, 0, 0)})
    End Sub

    ''' <summary>
    ''' True when the dark pixels of the text drawn at (2, y) in Arial 8, as Form2 writes its
    ''' stats, are those of the picture there.
    ''' </summary>
    Private Shared Function Shows(ByVal pb As PictureBox, ByVal text As String, ByVal y As Integer) As Boolean
        Dim shown As Bitmap = pb.Image
        Dim dark = Function(c As Color) c.R < 128 And c.G < 128 And c.B < 128
        Using alone As New Bitmap(shown.Width, shown.Height), g = Graphics.FromImage(alone), fnt As New Font("Arial", 8)
            g.Clear(pb.BackColor)
            g.DrawString(text, fnt, Brushes.Black, 2, y)
            For x As Integer = 0 To CInt(g.MeasureString(text, fnt).Width)
                ' The rows the letters fill, clear of the lines above and below.
                For yy As Integer = y + 2 To y + 9
                    If dark(alone.GetPixel(x, yy)) <> dark(shown.GetPixel(x, yy)) Then Return False
                Next
            Next
        End Using
        Return True
    End Function

    <Fact>
    Public Sub AnalyseShowsTheEventsPeaks()
        EventFiles.WriteNS8Wave(Path.Combine(Folder, "W8.NS8"))
        Using f = StartForm1()
            Analyse(f, "W8.NS8", f.mnuAnalyse, Sub(a)
                                                   Assert.Equal("ANZ", a.Name)
                                                   ' A line per channel at the top of the graph, from its peak.
                                                   Assert.True(Shows(a.PBAnalyze, a.CheckBox1.Text & ": 1.0 in/s", 2))
                                                   Assert.True(Shows(a.PBAnalyze, a.CheckBox2.Text & ": 0.5 in/s", 14))
                                                   Assert.True(Shows(a.PBAnalyze, a.CheckBox3.Text & ": 0.25 in/s", 26))
                                               End Sub)
            ' Event > FFT: moving the high-frequency bar to 50 draws the spectra again up to 50 Hz.
            Analyse(f, "W8.NS8", f.mnuFFT, Sub(a)
                                               a.TrackBar2.Value = 50
                                               GetType(TrackBar).GetMethod("OnScroll", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(a.TrackBar2, {EventArgs.Empty})
                                               Assert.Equal(50.0, (TOPArrayL + UnderFREQL) * ESR / nw)
                                           End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub ALowPassFilterRemovesTheHighComponentOfAMix()
        ' The radial channel made 8 Hz plus 128 Hz, 3200 counts (0.5 in/s) each; records hold
        ' half-scale minus the sample, big-endian, R second of the four (EventFiles).
        Dim p = Path.Combine(Folder, "MIX.NS8"), b() As Byte
        EventFiles.WriteNS8Wave(p)
        b = File.ReadAllBytes(p)
        For i = 0 To 1279
            Dim v = 32768 - CInt(3200 * (Sin(2 * PI * 8 * i / 1024) + Sin(2 * PI * 128 * i / 1024)))
            b(38 + 696 + i * 8 + 2) = v >> 8
            b(38 + 696 + i * 8 + 3) = v And 255
        Next
        File.WriteAllBytes(p, b)
        ' As last used: low pass at 20 Hz.
        Dim saved = GetSetting("SuperGraphics2020", "Startup", "Filtering", "")
        SaveSetting("SuperGraphics2020", "Startup", "Filtering", "L/-1/20/")
        Try
            Using f = StartForm1()
                Analyse(f, "MIX.NS8", f.mnuFilter, Sub(a) a.btnFiltOK.PerformClick())
            End Using
        Finally
            If saved = "" Then DeleteSetting("SuperGraphics2020", "Startup", "Filtering") Else SaveSetting("SuperGraphics2020", "Startup", "Filtering", saved)
        End Try
        For i = 300 To 1000
            Assert.InRange(WaveLF(i) - 3200 * Sin(2 * PI * 8 * (i - 1) / 1024), -100, 100)
        Next
        Assert.Equal(0.5, CDbl(ELFPPV), 1)
    End Sub

    <Fact>
    Public Sub AZoomSelectionNarrowsTheShownSamples()
        EventFiles.WriteNS8Wave(Path.Combine(Folder, "W8.NS8"))
        Using f = StartForm1()
            Analyse(f, "W8.NS8", f.mnuAnalyse, Sub(a)
                                                   ' Dragged leftwards over the second quarter of the graph.
                                                   Dim GSW = a.PBAnalyze.Width * 0.9
                                                   Mouse(a.PBAnalyze, "OnMouseDown", CInt(GSW / 2))
                                                   Mouse(a.PBAnalyze, "OnMouseUp", CInt(GSW / 4))
                                                   Assert.Equal("Zoom 1 of 1", a.ZoomBox.Text)
                                                   Assert.InRange(GlobalZoomX1, 318, 322)
                                                   Assert.InRange(GlobalZoomX2, 638, 642)
                                               End Sub)
        End Using
        Assert.False(Zooming)
    End Sub

    <Fact>
    Public Sub ASelectionPastTheFourthZoomIsIgnored()
        EventFiles.WriteNS8Wave(Path.Combine(Folder, "W8.NS8"))
        Using f = StartForm1()
            Analyse(f, "W8.NS8", f.mnuAnalyse, Sub(a)
                                                   For z = 1 To 5
                                                       Mouse(a.PBAnalyze, "OnMouseDown", 10)
                                                       Mouse(a.PBAnalyze, "OnMouseUp", 300)
                                                   Next
                                                   Assert.Equal("Zoom 4 of 4", a.ZoomBox.Text)
                                                   Assert.True(GlobalZoomX2 > GlobalZoomX1)
                                               End Sub)
        End Using
    End Sub

    <Theory>
    <InlineData(True)>
    <InlineData(False)>
    Public Sub SavingAHeaderWritesItIntoACopyOfTheEventThatTheListShows(ByVal WithA55A As Boolean)
        EventFiles.WriteNS8Wave(Path.Combine(Folder, "W8.NS8"))
        If Not WithA55A Then
            ' The event without its A5 5A pair (bytes 54 and 55).
            Dim b() As Byte = File.ReadAllBytes(Path.Combine(Folder, "W8.NS8"))
            b(54) = 0 : b(55) = 0
            File.WriteAllBytes(Path.Combine(Folder, "W8.NS8"), b)
        End If
        Using f = StartForm1()
            Analyse(f, "W8.NS8", f.mnuHeader, Sub(a)
                                                  a.txtCompany.Text = "Acme Quarry"
                                                  a.txtMCharge.Text = "50.0lb"
                                                  Answer(Function(w) Not TypeOf w Is Form1 And Not TypeOf w Is Form2, Sub(m) Click(m, "OK"), AddressOf a.btnSaveHeaderEvent.PerformClick)
                                              End Sub)
            Assert.Contains("W8_NSC.NS8", f.EventsList.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
            Assert.True(f.Get_Event(False, "W8_NSC.NS8"))
            Assert.Equal("Acme Quarry", ECompany)
            Assert.Equal(50.0, CDbl(EMC))
        End Using
    End Sub

    <Fact>
    Public Sub TheBarLiveViewerListsTheDaysFileAndDrawsItsBars()
        ' Ten readings, R rising 0.5 in/s a reading.
        File.WriteAllLines(Path.Combine(Folder, "Bar_Live_T1.csv"), Enumerable.Range(1, 10).Select(Function(j) String.Format("BLM,1,1,{0},0,0,0.001,4.0,0,{1},16.0,0,0.25,8.0,0,0.5,32.0,0,1.0,2024-03-15 10:{2:00}:00", j, j * 0.5, 19 + j)))
        Using f = StartForm1()
            ' The file dialog: the name typed, then Open.
            Answer(Function(w) Not TypeOf w Is Form1, Sub(d)
                                                          All(d).OfType(Of ComboBox).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = "Bar_Live_T1.csv"
                                                          Click(d, "Open")
                                                      End Sub, AddressOf f.mnuBarLive.PerformClick)
            Dim v = Application.OpenForms.OfType(Of Form4).Single
            Assert.True(f.ChildOpened)
            Assert.Equal({"Bar_Live_T1.csv - 10 bars"}, v.ComboBox3.Items.Cast(Of String))
            v.ComboBox3.SelectedIndex = 0
            ' The R bars stand on the second line of the graph: a run of blue across a row above it.
            Dim shown As Bitmap = v.PBPreview.Image, y = CInt(v.PBPreview.Height * 0.9 / 5 * 1.8) - 2, bars = 0
            For x = 1 To shown.Width - 1
                If shown.GetPixel(x, y).ToArgb = Color.Blue.ToArgb And shown.GetPixel(x - 1, y).ToArgb <> Color.Blue.ToArgb Then bars += 1
            Next
            Assert.Equal(10, bars)
            v.Close()
            Assert.False(f.ChildOpened)
        End Using
    End Sub
End Class
