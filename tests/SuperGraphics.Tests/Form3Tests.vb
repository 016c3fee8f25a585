Imports System.Drawing
Imports System.IO
Imports System.Reflection
Imports System.Runtime.ExceptionServices
Imports Xunit
Imports SuperGraphics.NET

''' <summary>
''' The configuration window (Form3) as the main window's Tools / Configuration opens it.
''' </summary>
Public Class Form3Tests
    Inherits EventFolderTest
    Implements IDisposable

    ''' <summary>
    ''' The settings sections these tests change, as they were, to put back afterwards.
    ''' </summary>
    Private ReadOnly Saved As Dictionary(Of String, String(,)) = {"Startup", "BOMStandards"}.ToDictionary(Function(s) s, Function(s) GetAllSettings("SuperGraphics2020", s))

    ''' <summary>
    ''' The base constructor has already created and entered Folder, so this folder named c: is
    ''' created inside it; the address book and header files are later read from there.
    ''' </summary>
    Public Sub New()
        Directory.CreateDirectory(Path.Combine(Folder, "c:", "SUPERGRAPHICS2020"))
        ' The field initializer captured the section before this runs, so deleting it here starts
        ' each test with no standards; it is guarded because DeleteSetting raises an error for a
        ' section that does not exist.
        If Saved("BOMStandards") IsNot Nothing Then DeleteSetting("SuperGraphics2020", "BOMStandards")
    End Sub

    ''' <summary>
    ''' Because this class lists Implements IDisposable again, the interface call lands here instead
    ''' of on the base method; this method must therefore call MyBase.Dispose, or the working folder
    ''' would be left changed and undeleted.
    ''' </summary>
    Public Shadows Sub Dispose() Implements IDisposable.Dispose
        For Each s In Saved
            ' The section as the test left it is deleted first, so keys the test added do not
            ' survive the restore.
            If GetAllSettings("SuperGraphics2020", s.Key) IsNot Nothing Then DeleteSetting("SuperGraphics2020", s.Key)
            ' GetAllSettings gives Nothing for an absent section; the upper bound -1 then skips
            ' the loop. Each row holds a key in column 0 and its value in column 1.
            For i = 0 To If(s.Value Is Nothing, -1, s.Value.GetUpperBound(0))
                SaveSetting("SuperGraphics2020", s.Key, s.Value(i, 0), s.Value(i, 1))
            Next
        Next
        MyBase.Dispose()
    End Sub

    ''' <summary>
    ''' Opens the configuration window from the main window's menu, runs act in it, and returns
    ''' once the window is gone (act's OK or Cancel, or closed here).
    ''' </summary>
    Private Sub Configure(ByVal f As Form1, ByVal act As Action(Of Form3))
        ' An exception from act, such as a failed assertion, is captured here and rethrown after
        ' the window closes, so it fails the test on its own call with its original stack trace.
        Dim failure As ExceptionDispatchInfo = Nothing
        ' PerformClick does not return until the window is gone, so this timer is what runs act.
        ' It fires on this thread's message loop while the window is open.
        Using t As New System.Windows.Forms.Timer With {.Interval = 200}
            AddHandler t.Tick, Sub()
                                   Dim c = Application.OpenForms.OfType(Of Form3).FirstOrDefault
                                   ' Ticks that come before the window exists or is shown do
                                   ' nothing.
                                   If c Is Nothing OrElse Not c.Visible Then Return
                                   ' The timer is stopped before act runs, so a tick during act's
                                   ' own message pumping cannot start act a second time.
                                   t.Stop()
                                   Try
                                       act(c)
                                   Catch ex As Exception
                                       failure = ExceptionDispatchInfo.Capture(ex)
                                   End Try
                                   ' If act left the window open, closing it lets PerformClick
                                   ' return, so the test cannot hang.
                                   If Not c.IsDisposed AndAlso c.Visible Then c.Close()
                               End Sub
            t.Start()
            ' The timer must be started before the click, because the click blocks until the
            ' window closes.
            f.mnuConfig.PerformClick()
        End Using
        ' Rethrowing through the dispatch info keeps the stack trace from where act failed.
        If failure IsNot Nothing Then failure.Throw()
    End Sub

    ''' <summary>
    ''' Answers, until disposed, each dialog the program opens, as a user would: types the next of
    ''' the texts (while any are left) into its text box and clicks its Yes or OK button.
    ''' </summary>
    Private Class Dialogs
        Implements IDisposable
        ''' <summary>
        ''' Dispose stops this timer, so dialogs opened after that are left to the test.
        ''' </summary>
        Private ReadOnly Ticker As New System.Windows.Forms.Timer With {.Interval = 200}

        Sub New(ByVal ParamArray texts() As String)
            Dim queue As New Queue(Of String)(texts)
            AddHandler Ticker.Tick, Sub()
                                        ' The last visible form that is neither the main window
                                        ' nor Form3 is taken as the newest dialog.
                                        Dim d = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(x) x.Visible AndAlso Not TypeOf x Is Form1 AndAlso Not TypeOf x Is Form3)
                                        If d Is Nothing Then Return
                                        ' The dialog's first text box in depth-first order
                                        ' receives the text.
                                        Dim box = All(d).OfType(Of TextBox).FirstOrDefault
                                        ' Once the queue is empty, later dialogs are only
                                        ' confirmed; for example, Dialogs("Test Std") types the
                                        ' title into the first dialog and only clicks Yes or OK on
                                        ' each one after.
                                        If box IsNot Nothing And queue.Count > 0 Then box.Text = queue.Dequeue
                                        ' Ampersands are removed so a button captioned "&Yes"
                                        ' still matches.
                                        All(d).OfType(Of Button).First(Function(b) {"Yes", "OK"}.Contains(b.Text.Replace("&", ""))).PerformClick()
                                    End Sub
            Ticker.Start()
        End Sub

        ''' <summary>
        ''' Controls are flattened recursively, each one before its children, so controls nested in
        ''' panels or group boxes are found.
        ''' </summary>
        Private Shared Function All(ByVal c As Control) As IEnumerable(Of Control)
            Return c.Controls.Cast(Of Control).SelectMany(Function(x) {x}.Concat(All(x)))
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            Ticker.Dispose()
        End Sub
    End Class

    ''' <summary>
    ''' Raises a mouse event (OnMouseDown, OnMouseUp, OnClick) on a control, as a click at the point
    ''' does.
    ''' </summary>
    Private Shared Sub Mouse(ByVal c As Control, ByVal raise As String, ByVal button As MouseButtons, ByVal at As Point)
        ' The protected On method is called through reflection, so handlers attached to that event
        ' run with a one-click MouseEventArgs at the point given; no real hit test or focus change
        ' happens.
        GetType(Control).GetMethod(raise, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {New MouseEventArgs(button, 1, at.X, at.Y, 0)})
    End Sub

    ''' <summary>
    ''' Shows a tab of the window as a click on it does.
    ''' </summary>
    Private Shared Sub Tab(ByVal c As Form3, ByVal index As Integer)
        ' The index is set first, so the handler raised by the mouse-up finds the chosen tab
        ' already selected.
        c.TabControl1.SelectedIndex = index
        Mouse(c.TabControl1, "OnMouseUp", MouseButtons.Left, Point.Empty)
    End Sub

    <Fact>
    Public Sub ChangedUnitsAreStoredByOKAndReadBackBySet_Globals_FromReg()
        Using f = StartForm1()
            Configure(f, Sub(c)
                             c.RadioButton5.Checked = True
                             c.Button6.PerformClick()
                         End Sub)
            ' The choice is stored as the text "False" in place of the "True" the base constructor
            ' wrote.
            Assert.Equal("False", GetSetting("SuperGraphics2020", "Startup", "Units"))
            Set_Globals_FromReg()
            Assert.False(DisplayU)
            ' With units False, the read-back gives 25.4 as the display conversion and "mm" as the
            ' display unit text.
            Assert.Equal(25.4, CDbl(DUConv), 3)
            Assert.Equal("mm", DisplayT)
        End Using
    End Sub

    <Fact>
    Public Sub CancelStoresNothing()
        Using f = StartForm1()
            Configure(f, Sub(c)
                             c.RadioButton5.Checked = True
                             c.Button5.PerformClick()
                         End Sub)
            ' The value the base constructor wrote must be unchanged.
            Assert.Equal("True", GetSetting("SuperGraphics2020", "Startup", "Units"))
        End Using
    End Sub

    <Fact>
    Public Sub ALanguageChosenWithNoEventShownIsStoredByOK()
        ' With FileToUse cleared there is no event shown when the language is chosen.
        FileToUse = Nothing
        Using f = StartForm1()
            Configure(f, Sub(c)
                             Mouse(c.PictureBox3, "OnClick", MouseButtons.Left, Point.Empty)
                             Assert.Equal("Correo electrónico", c.TabPage1.Text)
                             c.Button6.PerformClick()
                         End Sub)
            Assert.Equal("SuperGraphics.NET.Spanish", GetSetting("SuperGraphics2020", "Startup", "Language"))
        End Using
        ' English is selected again so tests that run later in the same process read English
        ' strings.
        Select_Language("SuperGraphics.NET.English", langcultNUM.ToString)
    End Sub

    <Fact>
    Public Sub AnAddedAddressAndHeaderAreWrittenAndReadBackOnTheNextOpen()
        Using f = StartForm1()
            Configure(f, Sub(c)
                             c.AddBk.Rows.Add("Quarry", "North pit", "TCP", "10.0.0.5:8000")
                             c.HeaderBk.Rows.Add("Acme", "Site 4", "J. Doe", "Blast 12", "350", "120")
                             c.Button6.PerformClick()
                         End Sub)
            Dim dir = Path.Combine(Folder, "c:", "SUPERGRAPHICS2020")
            ' Each grid row is written as one line with its cells joined by "[[".
            Assert.Equal({"Quarry[[North pit[[TCP[[10.0.0.5:8000"}, File.ReadAllLines(Path.Combine(dir, "SGx2_AddBk.txt")))
            Assert.Equal({"Acme[[Site 4[[J. Doe[[Blast 12[[350[[120"}, File.ReadAllLines(Path.Combine(dir, "SGx2_Headers.txt")))
            ' The second opening checks that the files are read back into the grids; Item takes
            ' the column index first, then the row.
            Configure(f, Sub(c)
                             Assert.Equal("10.0.0.5:8000", c.AddBk.Item(3, 0).Value)
                             Assert.Equal("J. Doe", c.HeaderBk.Item(2, 0).Value)
                         End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub ANewStandardWithTwoLinesIsStoredAndPlotted()
        Using f = StartForm1()
            Configure(f, Sub(c)
                             Tab(c, 3)
                             ' The title typed when asked; every question after it answered Yes / OK.
                             Using New Dialogs("Test Std")
                                 c.AddStandard.PerformClick()
                                 ' Each row is an x,y point of the line being defined.
                                 c.DataGridView1.Rows.Add("10", "0.5")
                                 c.DataGridView1.Rows.Add("40", "2")
                                 c.SaveLine.PerformClick()
                                 ' Right click on the new standard, then its menu's "Add line".
                                 Mouse(c.ListBox1, "OnMouseDown", MouseButtons.Right, c.ListBox1.GetItemRectangle(1).Location + New Size(5, 5))
                                 c.ToolStripMenuItem7.PerformClick()
                                 c.DataGridView1.Rows.Add("4", "0.2")
                                 c.DataGridView1.Rows.Add("100", "1")
                                 c.SaveLine.PerformClick()
                                 ' A line with a blank value is not saved.
                                 Mouse(c.ListBox1, "OnMouseDown", MouseButtons.Right, c.ListBox1.GetItemRectangle(1).Location + New Size(5, 5))
                                 c.ToolStripMenuItem7.PerformClick()
                                 c.DataGridView1.Rows.Add("5", "0.3")
                                 c.DataGridView1.Rows.Add("50", "")
                                 c.SaveLine.PerformClick()
                             End Using
                             ' A right click below the last item copies nothing into row 0.
                             Dim Caption As Object = c.ListBox1.Items(0)
                             ' The point is 5 pixels below the last item's bottom, so no item is
                             ' under it.
                             Mouse(c.ListBox1, "OnMouseDown", MouseButtons.Right, New Point(5, c.ListBox1.GetItemRectangle(c.ListBox1.Items.Count - 1).Bottom + 5))
                             Assert.Equal(Caption, c.ListBox1.Items(0))
                             ' Item 1 is selected, then the mouse-up plots it; the chart must hold
                             ' only the two saved lines.
                             c.ListBox1.SetSelected(1, True)
                             Mouse(c.ListBox1, "OnMouseUp", MouseButtons.Left, c.ListBox1.GetItemRectangle(1).Location + New Size(5, 5))
                             Assert.Equal({"TestStd-Line1", "TestStd-Line2"}, c.Chart1.Series.Select(Function(s) s.Name))
                             Assert.Equal({4.0, 100.0}, c.Chart1.Series(1).Points.Select(Function(p) p.XValue))
                             Assert.True(c.Chart1.Visible)
                         End Sub)
            ' The title "Test Std" becomes the key TestStd without its space; BOM1 stores
            ' key]title, and each line is stored as "~x,y/" pairs, so the rows (10, 0.5) and (40,
            ' 2) give "~10,0.5/40,2/".
            Assert.Equal("TestStd]Test Std", GetSetting("SuperGraphics2020", "BOMStandards", "BOM1"))
            Assert.Equal("~10,0.5/40,2/", GetSetting("SuperGraphics2020", "BOMStandards", "TestStd-Line1"))
            Assert.Equal("~4,0.2/100,1/", GetSetting("SuperGraphics2020", "BOMStandards", "TestStd-Line2"))
            ' GetSetting gives an empty string for a missing key, which shows the third line was
            ' not saved.
            Assert.Equal("", GetSetting("SuperGraphics2020", "BOMStandards", "TestStd-Line3"))
        End Using
    End Sub

    <Fact>
    Public Sub TheDefaultStandardIsShownChosenAndStaysDefaultThroughOK()
        SaveSetting("SuperGraphics2020", "BOMStandards", "BOM1", "USBM]USBM RI 8507")
        SaveSetting("SuperGraphics2020", "BOMStandards", "USBM-Line1", "~1,0.75/10,2/100,2/")
        ' The asserts below expect this ~Default~ suffix to make OSM the selected standard with
        ' only its line plotted.
        SaveSetting("SuperGraphics2020", "BOMStandards", "BOM2", "OSM]OSM Rule~Default~")
        SaveSetting("SuperGraphics2020", "BOMStandards", "OSM-Line1", "~1,0.5/100,1.5/")
        Using f = StartForm1()
            Configure(f, Sub(c)
                             Tab(c, 3)
                             Assert.Equal({"OSM"}, c.ListBox1.SelectedItems.Cast(Of String))
                             Assert.Equal({"OSM-Line1"}, c.Chart1.Series.Select(Function(s) s.Name))
                             c.Button6.PerformClick()
                         End Sub)
            ' OK must write both standards back unchanged, the ~Default~ suffix included.
            Assert.Equal("USBM]USBM RI 8507", GetSetting("SuperGraphics2020", "BOMStandards", "BOM1"))
            Assert.Equal("OSM]OSM Rule~Default~", GetSetting("SuperGraphics2020", "BOMStandards", "BOM2"))
        End Using
    End Sub

    <Fact>
    Public Sub BackupThenRestoreBringsAChangedSettingBack()
        ' The registry editor's stand-in, as start.sh puts it on the PATH.
        Dim searchPath = Environment.GetEnvironmentVariable("PATH")
        ' The stubs folder, five levels above the test's build folder, is put first on PATH with
        ' the ":" separator, so its regedit is the one found.
        Environment.SetEnvironmentVariable("PATH", Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../../stubs/regedit")) & ":" & searchPath)
        Directory.CreateDirectory("/SUPERGRAPHICS2020")
        ' Only the .reg files that did not exist before the test are listed, so the cleanup
        ' deletes those alone.
        Dim made = {"SGx2_Startup.reg", "SGx2_FreqPlot.reg"}.Select(Function(n) "/SUPERGRAPHICS2020/" & n).Where(Function(p) Not File.Exists(p)).ToList
        Using f = StartForm1()
            Configure(f, Sub(c)
                             Tab(c, 5)
                             ' A folder typed in as the backup drive.
                             c.cmbAvailableDrives.Text = Path.Combine(Folder, "usb") & "/"
                             Using New Dialogs()
                                 ' Dialogs is given no texts here, so each question is only
                                 ' answered Yes or OK.
                                 c.Button9.PerformClick()
                             End Using
                             c.RadioButton5.Checked = True
                             ' The changed units must be stored at once, before the restore runs.
                             c.Button4.PerformClick()
                             Assert.Equal("False", GetSetting("SuperGraphics2020", "Startup", "Units"))
                             Using New Dialogs()
                                 c.Button10.PerformClick()
                             End Using
                             ' The restore must bring back both the stored setting and the radio
                             ' button's state on the open window.
                             Assert.Equal("True", GetSetting("SuperGraphics2020", "Startup", "Units"))
                             Assert.True(c.RadioButton4.Checked)
                         End Sub)
        End Using
        ' Only the files this test created are deleted, and PATH is put back afterwards.
        made.ForEach(AddressOf File.Delete)
        Environment.SetEnvironmentVariable("PATH", searchPath)
    End Sub

    <Fact>
    Public Sub GPSDistanceOfTwoKnownPoints()
        ' London to Paris: 343.6 km on the 6371 km sphere, 213.5 miles.
        Assert.Equal(213.5, CDbl(GPS_Distance(51.5074, -0.1278, 48.8566, 2.3522)), 1)
    End Sub
End Class
