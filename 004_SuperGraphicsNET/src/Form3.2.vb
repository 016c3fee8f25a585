' Serves as a settings dialog with several jobs. It loads COM, email, address-book and header
' settings from registry values and text files, and Apply or OK writes the two grids back to
' "[["-delimited files. It also lists the drive roots for a drive picker and draws frequency plot
' standards read from the registry on a log-log chart. Showing the standards tab runs
' Display_FP_DefaultStandards, which passes the default names to Plot_Standards_Setup. That method
' parses every stored line of each name and hands its point pairs to Plot_Standard_Line_Setup, one
' series per line. ListBox1's mouse handlers expand and collapse the list and replot whatever is
' selected.
Imports System.IO
Imports System.Net.Mail
Imports System.Windows.Forms.DataVisualization.Charting

Partial Public Class Form3
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Set to True when the standards tab has been filled by Display_FP_DefaultStandards.
    ''' </summary>
    Dim FPTab As Boolean
    ''' <summary>
    ''' Index of the drive selected before the latest change, restored when the newly chosen drive
    ''' is not ready.
    ''' </summary>
    Dim PrevDrive As Integer
    ''' <summary>
    ''' Height of ListBox1 with every standard listed, recorded after it is filled; hovering
    ''' restores it and leaving collapses the list to two rows.
    ''' </summary>
    Dim LB1Hold As Integer
    ''' <summary>
    ''' Series most recently built by Plot_Standard_Line_Setup, replaced on every call.
    ''' </summary>
    Dim s As Series

    ''' <summary>
    ''' Saves the config controls, reloads the globals from the registry, then rewrites the
    ''' address-book and header files from the grids. AOK True (OK) closes the form afterwards, and
    ''' False (Apply) leaves it open.
    ''' </summary>
    Private Function ApplyOK(ByVal AOK, ByVal FromREG)
        Save_ConfigControls()
        Set_Globals_FromReg()
        ' The grid's last row is the new-row placeholder, so a grid with only that row leaves the
        ' existing file untouched. The loop stops at Rows.Count - 2 to skip it.
        If AddBk.RowCount > 1 Then
            ' FileMode.Create truncates any earlier file, so the file holds exactly the current
            ' rows.
            Dim fsX As New FileStream("c:\SUPERGRAPHICS2020\SGx2_AddBk.txt", FileMode.Create, FileAccess.Write)
            Dim srX As New StreamWriter(fsX)
            For CNT = 0 To AddBk.Rows.Count - 2
                Dim Dummy As String = ""

                ' Column 0 is written as is, and each DBNull cell in columns 1 to 3 gets a
                ' placeholder. For example, a row "A" with the rest empty is written
                ' "A[[N/A[[LOCAL[[N/A". Get_Addy_Defaults splits on the same "[[" delimiter.
                Dummy = AddBk.Item(0, CNT).Value
                Dummy += "[[" & IIf(IsDBNull(AddBk.Item(1, CNT).Value) = True, "N/A", AddBk.Item(1, CNT).Value)
                Dummy += "[[" & IIf(IsDBNull(AddBk.Item(2, CNT).Value) = True, "LOCAL", AddBk.Item(2, CNT).Value)
                Dummy += "[[" & IIf(IsDBNull(AddBk.Item(3, CNT).Value) = True, "N/A", AddBk.Item(3, CNT).Value)

                srX.Write(Dummy & vbNewLine)
            Next
            srX.Close()
        End If
        If HeaderBk.RowCount > 1 Then
            Dim fsX As New FileStream("c:\SUPERGRAPHICS2020\SGx2_Headers.txt", FileMode.Create, FileAccess.Write)
            Dim srX As New StreamWriter(fsX)
            For CNT = 0 To HeaderBk.Rows.Count - 2
                Dim Dummy As String = ""

                ' Header rows carry six fields, and each empty column gets its own placeholder,
                ' from "NoCompany" to "NoMCharge".
                Dummy = IIf(IsDBNull(HeaderBk.Item(0, CNT).Value) = True, "NoCompany", HeaderBk.Item(0, CNT).Value)
                Dummy += "[[" & IIf(IsDBNull(HeaderBk.Item(1, CNT).Value) = True, "NoLocation", HeaderBk.Item(1, CNT).Value)
                Dummy += "[[" & IIf(IsDBNull(HeaderBk.Item(2, CNT).Value) = True, "NoOperator", HeaderBk.Item(2, CNT).Value)
                Dummy += "[[" & IIf(IsDBNull(HeaderBk.Item(3, CNT).Value) = True, "NoNotes", HeaderBk.Item(3, CNT).Value)
                Dummy += "[[" & IIf(IsDBNull(HeaderBk.Item(4, CNT).Value) = True, "NoDist", HeaderBk.Item(4, CNT).Value)
                Dummy += "[[" & IIf(IsDBNull(HeaderBk.Item(5, CNT).Value) = True, "NoMCharge", HeaderBk.Item(5, CNT).Value)


                srX.Write(Dummy & vbNewLine)
            Next
            srX.Close()
        End If

        ' The event shown (if one is) is shown again in the new language.
        If Lang_Change And FileToUse <> "" Then Form1.Get_Event(False, Path.GetFileName(FileToUse))
        If AOK Then Me.Close()
    End Function
    ''' <summary>
    ''' CheckBox11 is usable only while CheckBox6 is checked, and unchecking CheckBox6 also clears
    ''' CheckBox11.
    ''' </summary>
    Private Sub CheckBox6_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox6.CheckedChanged
        If Not CheckBox6.Checked Then
            CheckBox11.Checked = False
            CheckBox11.Enabled = False
        Else
            CheckBox11.Enabled = True
        End If
    End Sub

    Private Sub CheckBox11_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox11.CheckedChanged

    End Sub

    ''' <summary>
    ''' Acts on mouse-up over the tab strip. Tab 3 fills the standards list and chart, tab 5
    ''' rebuilds the drive list and hides Label14, and the other tabs do nothing.
    ''' </summary>
    Private Sub TabControl1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TabControl1.MouseUp
        Select Case TabControl1.SelectedIndex
            Case 0
            Case 1
            Case 2
            Case 3
                Dim ok = Display_FP_DefaultStandards()
            Case 4
            Case 5
                Label14.Visible = False
                Dim Aok = AvailableDrives()
        End Select
    End Sub
    ''' <summary>
    ''' Reads registry keys BOM1, BOM2 and so on until one is missing and yields "N/A". It lists
    ''' each distinct standard name once under the "Standards" caption row and selects the rows of
    ''' values marked "~Default~". Vals starts with one empty slot because Plot_Standards_Setup
    ''' reads names from index 1.
    ''' </summary>
    Private Function Display_FP_DefaultStandards()
        FPTab = True
        Dim NumOfPP1 As Integer = 0
        Dim DummySTD As String
        Dim PPS As String
        Dim Vals As Object() = New Object(NumOfPP1) {}
        ListBox1.Items.Clear()
        ListBox1.Items.Add("Standards")
        ' Two rows high: the caption plus one visible entry; the list grows by one row for each
        ' new name.
        ListBox1.Height = ListBox1.ItemHeight * 2
        Chart1.Visible = True

        Do
            NumOfPP1 += 1
            DummySTD = GetSetting("SuperGraphics2020", "BOMStandards", "BOM" & NumOfPP1, "N/A")
            PPS = ""
            If DummySTD <> "N/A" Then
                ' The name is the text before the first "]", e.g. "Std]..." gives "Std".
                PPS = DummySTD.Substring(0, DummySTD.IndexOf("]"))
                Dim YN = False
                For CHK = 0 To ListBox1.Items.Count - 1
                    If ListBox1.Items.Item(CHK).ToString = PPS Then YN = True
                Next
                If YN = False Then
                    ListBox1.Height += ListBox1.ItemHeight
                    ListBox1.Items.Add(PPS)
                End If
            End If
            If InStr(1, DummySTD, "~Default~") > 0 Then

                ' Grows Vals by one slot and stores the default standard's name at the new end.
                ReDim Preserve Vals(Vals.Count)
                Vals(Vals.Count - 1) = PPS
                ' Selects the list row whose index equals the BOM key number; row 0 is the
                ' caption.
                ListBox1.SetSelected(NumOfPP1, True)
            End If
        Loop Until DummySTD = "N/A"
        ' Records the full height for the hover handler before collapsing the list again.
        LB1Hold = ListBox1.Height
        ListBox1.Height = ListBox1.ItemHeight * 2
        If ListBox1.SelectedItems.Count > 0 Then
            Chart1.Visible = True
            Plot_Standards_Setup(Vals)

        Else
            Chart1.Visible = False

        End If
    End Function

    ''' <summary>
    ''' Fills cmbAvailableDrives with the drive roots, upper-cased, and shows the first one.
    ''' </summary>
    Private Function AvailableDrives()
        Dim drives() As DriveInfo = DriveInfo.GetDrives()
        Dim drivelist As New List(Of String)
        For Each drive In drives
            Dim dName As String = drive.RootDirectory.FullName
            ' Only roots of the form "X:\" (three characters) are listed, or on Linux the mount
            ' points, ending in "/" like a drive root.
            If dName.Length = 3 Then
                drivelist.Add(dName.ToUpper)
            ElseIf dName.StartsWith("/") Then
                drivelist.Add(dName.TrimEnd("/") & "/")
            End If
        Next
        cmbAvailableDrives.Items.Clear()
        For Each dPath In drivelist
            cmbAvailableDrives.Items.Add(dPath)
        Next
        cmbAvailableDrives.Text = cmbAvailableDrives.Items(0)
    End Function
    ''' <summary>
    ''' Rebuilds the drive list and compares it, position by position, with the list before the
    ''' rebuild. It selects the first entry that differs or is new. For example, C:\,D:\ becoming
    ''' C:\,D:\,E:\ selects E:\ at Cnt 2. If nothing changed, the first drive stays shown as set by
    ''' AvailableDrives.
    ''' </summary>
    Private Sub Button27_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button27.Click
        Dim CurList As New List(Of String)
        PrevDrive = cmbAvailableDrives.SelectedIndex
        For Each item As String In cmbAvailableDrives.Items
            CurList.Add(item)
        Next
        Dim Aok = AvailableDrives()
        Dim Cnt = 0
        For Each item As String In cmbAvailableDrives.Items
            If Cnt >= CurList.Count OrElse item <> CurList.Item(Cnt) Then
                cmbAvailableDrives.Text = cmbAvailableDrives.Items.Item(Cnt)
                Exit For
            Else
                Cnt += 1
            End If
        Next

    End Sub
    Private Function Check_Drive_Valid(ByVal DriveCheck) As Boolean
        Dim RetVal As Boolean
        Return RetVal
    End Function
    ''' <summary>
    ''' Captures the selection before the dropdown changes it, so SelectedIndexChanged can revert.
    ''' </summary>
    Private Sub cmbAvailableDrives_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmbAvailableDrives.MouseDown
        PrevDrive = cmbAvailableDrives.SelectedIndex
    End Sub
    Private Sub cmbAvailableDrives_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbAvailableDrives.SelectedIndexChanged
        ' A drive that is not ready is refused: the previous index is restored, which raises this
        ' event again for that drive, and Label14 is shown.
        Dim DriveConn As New DriveInfo(cmbAvailableDrives.Text)
        If Not DriveConn.IsReady Then
            cmbAvailableDrives.SelectedIndex = PrevDrive
            Label14.Visible = True
        Else
            Label14.Visible = False
        End If
    End Sub
    ''' <summary>
    ''' SNames(0) is skipped, so callers leave slot 0 empty. For each name it reads keys
    ''' "Name-Line1", "Name-Line2" and so on until the default sentinel comes back. Each value is
    ''' parsed from its "~" as "x,y" segments, and only segments closed by a "/" are read. For
    ''' example, "~1,5/10,2/100,1]" yields the pairs 1,5 and 10,2.
    ''' </summary>
    Private Sub Plot_Standards_Setup(ByVal SNames() As Object)
        Try
            Dim TestLine As String
            Dim TestName As String
            Dim LineCNT As Integer
            Dim PArray As ArrayList = New ArrayList()
            Dim AddPPs()
            Dim LineYN As Boolean
            ' Row 0 is the caption, so selecting it clears the whole selection.
            If ListBox1.SelectedIndex = 0 Then ListBox1.ClearSelected()
            ' Log-log axes from 1 to 100 on X. Y runs from 0.01 to 10 when DisplayU is set,
            ' otherwise from 0.254 to 254, each limit 25.4 times larger.
            Chart1.ChartAreas(0).AxisX.IsLogarithmic = True
            Chart1.ChartAreas(0).AxisY.IsLogarithmic = True
            Chart1.ChartAreas(0).AxisX.IsStartedFromZero = False
            Chart1.ChartAreas(0).AxisY.IsStartedFromZero = False
            Chart1.ChartAreas(0).AxisY.LabelStyle.Format = "N1"
            Chart1.ChartAreas(0).AxisY.Maximum = IIf(DisplayU = True, 10, 254)
            Chart1.ChartAreas(0).AxisY.Minimum = IIf(DisplayU = True, 0.01, 0.254)
            Chart1.ChartAreas(0).AxisX.Maximum = 100.0
            Chart1.ChartAreas(0).AxisX.Minimum = 1.0
            Chart1.ChartAreas(0).AxisX.Title = "Frequency"
            Chart1.ChartAreas(0).AxisY.Title = "PPV" & DisplayT & DisplayG
            Chart1.ChartAreas(0).AxisX.LabelStyle.Font = New Font("Arial Rounded MT", 9, FontStyle.Bold)
            Chart1.ChartAreas(0).AxisY.LabelStyle.Font = New Font("Arial Rounded MT", 9, FontStyle.Bold)
            ' Clears the previous series so only the current selection is drawn.
            Chart1.Series.Clear()

            For SI = 1 To SNames.Count - 1
                LineCNT = 0
                LineYN = False
                Do
                    LineCNT += 1
                    TestName = SNames(SI) & "-Line" & LineCNT
                    TestLine = GetSetting("SuperGraphics2020", "BOMStandards", TestName, "~0,0/0,0/0,0]")
                    If TestLine <> "~0,0/0,0/0,0]" Then
                        Dim ParseStart = TestLine.IndexOf("~")
                        While TestLine.IndexOf("/", ParseStart + 1) <> -1
                            AddPPs = Split(TestLine.Substring(ParseStart + 1, TestLine.IndexOf("/", ParseStart + 1) - (ParseStart + 1)), ",")
                            PArray.AddRange(AddPPs)
                            ParseStart = TestLine.IndexOf("/", ParseStart + 1)
                        End While
                        ' LineYN is reset for each name, so it reports only whether some line of
                        ' the current name held points.
                        If PArray.Count > 0 Then LineYN = True
                        ' Each stored line becomes its own series named after its registry key;
                        ' PArray is then emptied for the next line.
                        Plot_Standard_Line_Setup(TestName, PArray)
                        PArray.Clear()
                    End If
                Loop Until TestLine = "~0,0/0,0/0,0]"
            Next
            ' When the last name tried gives no points, a single pair at 1 Hz on the foot of the
            ' logarithmic Y axis (0.01, times DUConv) is plotted under that key name and the
            ' message is shown.
            If LineYN = False Then
                PArray.AddRange(New String() {"1", "0.01"})
                Plot_Standard_Line_Setup(TestName, PArray)
                MsgBox("Your frequency plot standard is corrupted = " & TestName & vbNewLine & vbNewLine _
                       & "Options to restore:" & vbNewLine & vbNewLine _
                       & "1) Delete and re-enter the entire line." & vbNewLine & vbNewLine _
                       & "2) Call on Synenor (remote) Support." & vbNewLine & vbNewLine _
                       & "3) Perhaps you performed an earlier backup? Use RESTORE in the BACKUP tab.")
            End If
        Catch ex As Exception
            ' Any failure while reading or plotting, such as a value without "~", only shows the
            ' exception message; series added before it stay on the chart.
            MsgBox(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Takes PlotPoints in pairs as X,Y and multiplies Y by DUConv; Val turns non-numeric text into
    ''' 0. By the nested IIf, the first series gets Triangle markers, the fourth Circle, and every
    ''' other series Square.
    ''' </summary>
    Private Sub Plot_Standard_Line_Setup(ByVal FPName, ByVal PlotPoints)
        s = New Series
        s.Name = FPName
        s.ChartType = DataVisualization.Charting.SeriesChartType.Line
        For X = 0 To PlotPoints.count - 1 Step 2
            s.Points.AddXY(Val(PlotPoints(X)), Val(PlotPoints(X + 1)) * DUConv)
        Next
        Chart1.Series.Add(s)
        Chart1.Series.Item(Chart1.Series.Count - 1).MarkerStyle = IIf(Chart1.Series.Count = 1, _
                                                                      IIf(Chart1.Series.Count = 2, _
                                                                      IIf(Chart1.Series.Count = 3, DataVisualization.Charting.MarkerStyle.Diamond, DataVisualization.Charting.MarkerStyle.Star10), _
                                                                      DataVisualization.Charting.MarkerStyle.Triangle), _
                                                                      IIf(Chart1.Series.Count = 4, DataVisualization.Charting.MarkerStyle.Circle, DataVisualization.Charting.MarkerStyle.Square))

    End Sub
    ''' <summary>
    ''' Handles OK, Cancel and Apply in one handler by button name. Cancel sets Form2.CancelHeader
    ''' and hides the form instead of closing it.
    ''' </summary>
    Private Sub Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click, Button5.Click, Button6.Click
        Select Case sender.name
            Case "Button6"      'OK
                ApplyOK(True, False)

            Case "Button5"      'CANCEL

                Form2.CancelHeader = True
                Me.Hide()

            Case "Button4"      'APPLY
                ApplyOK(False, False)

        End Select
    End Sub
    ''' <summary>
    ''' Any button other than the right one restores the caption text in row 0.
    ''' </summary>
    Private Sub ListBox1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListBox1.MouseDown
        If e.Button = MouseButtons.Right Then
            Dim HLItem As Integer = ListBox1.IndexFromPoint(New Point(e.X, e.Y))
            ' A right click copies the item under the pointer into row 0, the "Standards" caption
            ' row. A click below the last item is on no item and copies nothing.
            If HLItem <> ListBox.NoMatches Then ListBox1.Items.Item(0) = ListBox1.Items.Item(HLItem)
        Else
            ListBox1.Items.Item(0) = "Standards"
        End If
    End Sub
    ''' <summary>
    ''' A left click collapses the list to a single row and restores the caption.
    ''' </summary>
    Private Sub ListBox1_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListBox1.MouseClick
        If e.Button = MouseButtons.Left Then
            ListBox1.Height = ListBox1.ItemHeight
            ListBox1.Refresh()
            ListBox1.Items.Item(0) = "Standards"
        End If
    End Sub
    ''' <summary>
    ''' Expands to the height recorded by Display_FP_DefaultStandards; LB1Hold is 0 until the
    ''' standards tab has been shown.
    ''' </summary>
    Private Sub ListBox1_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListBox1.MouseHover
        ListBox1.Height = LB1Hold
        ListBox1.Refresh()
    End Sub
    Private Sub ListBox1_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListBox1.MouseLeave
        ListBox1.Height = ListBox1.ItemHeight * 2
        ListBox1.Refresh()
    End Sub
    ''' <summary>
    ''' Copies the selected names into secs from index 1, leaving slot 0 empty as
    ''' Plot_Standards_Setup expects, and replots. SelectedItem is the first selected row, so a
    ''' selection that includes the caption only deselects the caption and does not replot. An empty
    ''' selection hides the chart.
    ''' </summary>
    Private Sub ListBox1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListBox1.MouseUp
        If ListBox1.SelectedItems.Count > 0 And ListBox1.SelectedItem <> "Standards" Then
            Dim secs() As Object
            Chart1.Visible = True

            secs = New Object(0) {}
            Dim Cnt As Integer
            For Each item As String In ListBox1.SelectedItems
                Cnt += 1
                ReDim Preserve secs(Cnt)
                secs(Cnt) = item
            Next

            Plot_Standards_Setup(secs)
        Else
            If ListBox1.SelectedItems.Count = 0 Then Chart1.Visible = False
            If ListBox1.SelectedItem = "Standards" Then ListBox1.SetSelected(0, False)
        End If
    End Sub
#Region "Settings Read & Save"

    ''' <summary>
    ''' Each of COMDIRECT, COMMODEM and COMTCP holds six comma-separated fields, default
    ''' "1,38400,1,30,2,1". They go to one NumericUpDown and five combo boxes for that connection
    ''' type, in a fixed order.
    ''' </summary>
    Private Function Get_COM_Defaults()
        Dim Dummy() As String
        Dummy = (GetSetting("SuperGraphics2020", "Startup", "COMDIRECT", "1,38400,1,30,2,1")).Split(",")
        NumericUpDown4.Value = Dummy(0)
        ComboBox20.Text = Dummy(1)
        ComboBox18.Text = Dummy(2)
        ComboBox17.Text = Dummy(3)
        ComboBox16.Text = Dummy(4)
        ComboBox19.Text = Dummy(5)

        Dummy = (GetSetting("SuperGraphics2020", "Startup", "COMMODEM", "1,38400,1,30,2,1")).Split(",")
        NumericUpDown1.Value = Dummy(0)
        ComboBox5.Text = Dummy(1)
        ComboBox3.Text = Dummy(2)
        ComboBox2.Text = Dummy(3)
        ComboBox1.Text = Dummy(4)
        ComboBox4.Text = Dummy(5)

        Dummy = (GetSetting("SuperGraphics2020", "Startup", "COMTCP", "1,38400,1,30,2,1")).Split(",")
        NumericUpDown2.Value = Dummy(0)
        ComboBox10.Text = Dummy(1)
        ComboBox8.Text = Dummy(2)
        ComboBox7.Text = Dummy(3)
        ComboBox6.Text = Dummy(4)
        ComboBox9.Text = Dummy(5)
    End Function
    ''' <summary>
    ''' Rebuilds AddBk from the address file, one row per line split on "[[". Reading stops at end
    ''' of file, where ReadLine gives Nothing and that compares equal to "", or at the first blank
    ''' line. OpenOrCreate makes an empty file when none exists, leaving the grid empty.
    ''' </summary>
    Private Function Get_Addy_Defaults()
        AddBk.Rows.Clear()

        Dim DummyAT As String
        Dim DummyAD()
        Dim fsX As New FileStream("c:\SUPERGRAPHICS2020\SGx2_AddBk.txt", FileMode.OpenOrCreate, FileAccess.Read)
        Dim srX As New StreamReader(fsX)
        Do
            DummyAT = srX.ReadLine
            DummyAD = Split(DummyAT, "[[")
            If DummyAT <> "" Then AddBk.Rows.Add(DummyAD)
        Loop Until DummyAT = ""
        srX.Close()
        AddBk.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCells)
    End Function
    ''' <summary>
    ''' Rebuilds HeaderBk from the header file by the same line and delimiter rules as
    ''' Get_Addy_Defaults.
    ''' </summary>
    Private Function Get_Header_Defaults()
        HeaderBk.Rows.Clear()
        Dim DummyHT As String
        Dim DummyHD()
        Dim fsY As New FileStream("c:\SUPERGRAPHICS2020\SGx2_Headers.txt", FileMode.OpenOrCreate, FileAccess.Read)
        Dim srY As New StreamReader(fsY)
        Do
            DummyHT = srY.ReadLine
            DummyHD = Split(DummyHT, "[[")

            If DummyHT <> "" Then HeaderBk.Rows.Add(DummyHD)
        Loop Until DummyHT = ""
        srY.Close()
        HeaderBk.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCells)
    End Function
    ''' <summary>
    ''' Get_User_EmailLogon must run first because it fills the globals shown here. MailPROT is
    ''' stored as "type[port": with the default "Basic[25", InStr finds "[" at 6, giving "Basic" for
    ''' the connection and "25" for the port.
    ''' </summary>
    Private Function Get_Email_Defaults()
        Get_User_EmailLogon()
        txtEmailName.Text = MName
        txtEmailAddy.Text = MReply
        txtEmailServer.Text = SMTPServer
        txtEmailAccount.Text = UName
        txtEmailPassword.Text = UPass
        Dim BuildEmailPort = GetSetting("SuperGraphics2020", "Startup", "MailPROT", "Basic[25")
        cmbEmailCNX.Text = BuildEmailPort.Substring(0, InStr(1, BuildEmailPort, "[") - 1)
        cmbEmailPort.Text = BuildEmailPort.Substring(InStr(1, BuildEmailPort, "["))
        ' The stored value, default 0 (unchecked), is converted to Boolean for the check box.
        chkEmailccMyself.Checked = GetSetting("SuperGraphics2020", "Startup", "MailccMyself", 0)
    End Function


#End Region

    Private Sub DataGridView1_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellLeave
    End Sub

End Class
