' Backs up and restores the program's configuration between a folder at the root of the current
' drive and the same folder on a drive picked in cmbAvailableDrives, using regedit to export or
' import registry keys and plain copies for the text files. It also manages named standards kept
' in the VB settings registry area, where each "BOMn" value holds "Name]Title" and each
' "Name-Linen" value holds that line's point data. Form-level fields LineToEdit and
' NewStandardName pass the chosen line or standard from the chart's right-click handler and the
' add handlers to the edit and remove handlers. Distance and email test buttons are included.
Imports System.IO.Ports
Imports System.IO.Path
Imports Microsoft.Win32
Imports Microsoft.VisualBasic
Imports System.Text
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Drawing.Text
Imports System.Math
Imports System.IO
Imports System.Data.SqlClient
Imports System.Globalization
Imports System.Data.DataRow
Imports System.Net.Mail
Imports System.Security.Cryptography
Imports Spire.Pdf
Imports Spire.Pdf.Install
Imports Spire.Pdf.Graphics
Imports Spire.Pdf.General
Imports System.Windows.Forms

Partial Public Class Form3
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Items(0) is read as the current standard's name by Delete_Standard and AddLine_Click; the
    ''' text "Standards" there means no standard is selected.
    ''' </summary>
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox

    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button9.Click

        ' GetPathRoot of the working directory gives a root like "C:\", so the drive text must use
        ' the same form to be caught here; the paths below also rely on that trailing backslash.
        If cmbAvailableDrives.Text = IO.Path.GetPathRoot(IO.Directory.GetCurrentDirectory) Then
            MsgBox("Cannot backup to the same drive!", MsgBoxStyle.OkOnly, langRM.GetString("EN1212"))
            Exit Sub
        End If

        Dim SaveYN = MsgBox(langRM.GetString("EN1472"), MsgBoxStyle.YesNo, langRM.GetString("EN1435"))
        If SaveYN = MsgBoxResult.Yes Then
            'Save current UI settings and Titles and
            '...then compile the registry with all the settings
            Dim FirstTime As Boolean = False
            ' Settings are written to the registry first so the export below captures the current
            ' UI state rather than the last saved one.
            Save_ConfigControls()
            ' Passing True selects regedit's export branch in RegistryKeys; it blocks until
            ' regedit exits, so the .reg file exists before the copy loop runs.
            RegistryKeys("HKEY_CURRENT_USER\SOFTWARE\VB and VBA Program Settings\SuperGraphics2020\Startup", IO.Path.GetPathRoot(IO.Directory.GetCurrentDirectory) & "SUPERGRAPHICS2020\SGx2_Startup.reg", True)
            RegistryKeys("HKEY_CURRENT_USER\SOFTWARE\VB and VBA Program Settings\SuperGraphics2020\BOMStandards", IO.Path.GetPathRoot(IO.Directory.GetCurrentDirectory) & "SUPERGRAPHICS2020\SGx2_FreqPlot.reg", True)
            '...then save the file in the registry to the thumb drive
            Try
                If IO.Directory.Exists(cmbAvailableDrives.Text & "SUPERGRAPHICS2020") = False Then
                    IO.Directory.CreateDirectory(cmbAvailableDrives.Text & "SUPERGRAPHICS2020")
                End If
                Dim InpFile As String = ""
                Dim OutFile As String = ""
                ' Each pass pairs one source file with its destination; destination names get a
                ' "Config" suffix, which is exactly what Button10_Click looks for when restoring.
                For x As Integer = 1 To 4
                    Select Case x
                        Case 1 : InpFile = IO.Path.GetPathRoot(IO.Directory.GetCurrentDirectory) & "SUPERGRAPHICS2020\SGx2_Startup.reg" : OutFile = cmbAvailableDrives.Text & "SUPERGRAPHICS2020\SGx2_StartupConfig.reg"
                        Case 2 : InpFile = IO.Path.GetPathRoot(IO.Directory.GetCurrentDirectory) & "SUPERGRAPHICS2020\SGx2_FreqPlot.reg" : OutFile = cmbAvailableDrives.Text & "SUPERGRAPHICS2020\SGx2_FreqPlotConfig.reg"
                        Case 3 : InpFile = IO.Path.GetPathRoot(IO.Directory.GetCurrentDirectory) & "SUPERGRAPHICS2020\SGx2_AddBk.txt" : OutFile = cmbAvailableDrives.Text & "SUPERGRAPHICS2020\SGx2_AddBkConfig.txt"
                        Case 4 : InpFile = IO.Path.GetPathRoot(IO.Directory.GetCurrentDirectory) & "SUPERGRAPHICS2020\SGx2_Headers.txt" : OutFile = cmbAvailableDrives.Text & "SUPERGRAPHICS2020\SGx2_HeadersConfig.txt"
                    End Select '...the respective input and output files were loaded
                    ' A failed copy is reported on its own and the loop moves on, so one missing
                    ' file does not stop the other three.
                    Try
                        System.IO.File.Copy(InpFile, OutFile, True)
                    Catch ex As Exception
                        MsgBox("Input filename: " & InpFile & vbCrLf & "Output filename: " & OutFile & vbCrLf & vbCrLf & ex.Message)
                    End Try
                Next x
            Catch ex As Exception
                ' This outer handler only sees failures outside the per-file handler, such as
                ' being unable to create the target folder.
                MsgBox("Problem with folder: " & cmbAvailableDrives.Text & "SUPERGRAPHICS2020" & vbCrLf & vbCrLf & ex.Message)
            End Try
            ' The completion message is shown even when some copies failed above.
            MsgBox(langRM.GetString("EN1245"), MsgBoxStyle.OkOnly, langRM.GetString("EN1232"))
        End If

    End Sub

    ''' <summary>
    ''' Restore is the reverse of Button9_Click: the two .reg files are imported from the chosen
    ''' drive, then the two text files are copied back to the working drive's folder without the
    ''' "Config" suffix, then the form reloads its state.
    ''' </summary>
    Private Sub Button10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button10.Click
        'Load the user-configured settings to the control UI configurations and restart the display
        Dim ResYN = MsgBox(langRM.GetString("EN1436"), MsgBoxStyle.YesNo, langRM.GetString("EN1334"))
        If ResYN = MsgBoxResult.Yes Then
            Dim FirstTime As Boolean = False
            Dim InpFile As String = ""
            Dim OutFile As String = ""
            ' False selects regedit's import branch, which ignores the key argument; the keys
            ' written come from inside the .reg file itself.
            RegistryKeys("HKEY_CURRENT_USER\SOFTWARE\VB and VBA Program Settings\SuperGraphics2020\BOMStandards", cmbAvailableDrives.Text & "SUPERGRAPHICS2020\SGx2_StartupConfig.reg", False)
            RegistryKeys("HKEY_CURRENT_USER\SOFTWARE\VB and VBA Program Settings\SuperGraphics2020\BOMStandards", cmbAvailableDrives.Text & "SUPERGRAPHICS2020\SGx2_FreqPlotConfig.reg", False)
            For x As Integer = 1 To 2
                Select Case x
                    Case 1 : InpFile = cmbAvailableDrives.Text & "SUPERGRAPHICS2020\SGx2_AddBkConfig.txt" : OutFile = IO.Path.GetPathRoot(IO.Directory.GetCurrentDirectory) & "SUPERGRAPHICS2020\SGx2_AddBk.txt"
                    Case 2 : InpFile = cmbAvailableDrives.Text & "SUPERGRAPHICS2020\SGx2_HeadersConfig.txt" : OutFile = IO.Path.GetPathRoot(IO.Directory.GetCurrentDirectory) & "SUPERGRAPHICS2020\SGx2_Headers.txt"
                End Select '...the respective input and output files were loaded
                Try
                    System.IO.File.Copy(InpFile, OutFile, True)
                Catch ex As Exception
                    MsgBox("Input filename: " & InpFile & vbCrLf & "Output filename: " & OutFile & vbCrLf & vbCrLf & ex.Message)
                End Try
            Next x
            'reg files read first then the text files
            Set_Globals_FromReg()
            ' These reload calls start only after both imports have finished, because RegistryKeys
            ' waits for each regedit process to exit.
            Set_ConfigControls()
            Get_COM_Defaults()
            Get_Addy_Defaults()
            Get_Header_Defaults()
            Get_Email_Defaults()
            MsgBox(langRM.GetString("EN1208"), MsgBoxStyle.OkOnly, langRM.GetString("EN1232"))
        End If

    End Sub
    Private Function BR_Display(ByVal BorR As Object)

    End Function
    Private Function BR_FreqPlot(ByVal BorR As Object)

    End Function
    ''' <summary>
    ''' Both paths are wrapped in double quotes so that spaces in the file path or key survive the
    ''' regedit command line.
    ''' </summary>
    Public Sub RegistryKeys(ByVal RegKey As String, ByVal SavePath As String, ByVal BorR As Boolean)
        'Save all the registry keys from one run to the next into an external file
        Const NO_CHANGE = True
        Dim FQFN1 As String
        Dim FQFN3 As String
        FQFN1 = Convert.ToString("""") + SavePath + """"
        FQFN3 = Convert.ToString("""") + RegKey + """"

        Dim childShell As New Process()


        childShell.StartInfo.FileName = "regedit.exe"
        childShell.StartInfo.UseShellExecute = False


        Try
            Select Case BorR
                Case False
                    ' Import form: regedit "file" merges the .reg file into the registry.
                    childShell = Diagnostics.Process.Start("regedit.exe", Convert.ToString(FQFN1 + " "c) & "")
                Case NO_CHANGE
                    ' Export form: regedit /e "file" "key" writes that key and its subkeys to the
                    ' file, for example the Startup key to SGx2_Startup.reg.
                    childShell = Diagnostics.Process.Start("regedit.exe", Convert.ToString(Convert.ToString("/e ") + FQFN1 + " "c) + FQFN3 & "")
            End Select

            If childShell IsNot Nothing Then
                ' Waiting makes the call synchronous, so callers can copy or read the file
                ' straight after it returns.
                childShell.WaitForExit()
            End If
        Finally
            If childShell IsNot Nothing Then
                childShell.Dispose()
            End If
        End Try


    End Sub
    Private Function BR_Email(ByVal BorR As Object)

    End Function

    ''' <summary>
    ''' Empties the entry grid, returns both chart axes to linear scale and removes the points of
    ''' the first series, ready for fresh line data.
    ''' </summary>
    Private Sub ClearLine_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ClearLine.Click
        'Clear the "ADD or EDIT" line data

        DataGridView1.Rows.Clear()
        Chart1.ChartAreas(0).AxisX.IsLogarithmic = False
        Chart1.ChartAreas(0).AxisY.IsLogarithmic = False
        Chart1.Series(0).Points.Clear()
        'Set cursor to the first cell
        DataGridView1.Focus()
        ' Rows(0) after Clear relies on the grid's new-row placeholder, which DataGridView keeps
        ' only when users are allowed to add rows.
        DataGridView1.CurrentCell = DataGridView1.Rows(0).Cells(0)

    End Sub

    ''' <summary>
    ''' Hides and empties the entry grid, then redraws the stored standards so any unsaved line is
    ''' dropped.
    ''' </summary>
    Private Sub AbortLine_Click(ByVal sender As Object, ByVal e As EventArgs) Handles AbortLine.Click
        'Clear the chart and reload the default standards

        Chart1.Titles.Clear()
        DataGridView1.Visible = False
        DataGridView1.Rows.Clear()
        'Clear the data grid before reloading the default standards
        Display_FP_DefaultStandards()

    End Sub

    Private Sub Rename_Standard(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem3.Click

    End Sub

    Private Sub AddNewStandard_RightClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem6.Click

        AddNewStandard()

    End Sub

    Private Sub Add_Standard_PlusSign(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddStandard.Click

        AddNewStandard()

    End Sub

    ''' <summary>
    ''' Prompts for a title, derives a short registry name from it, refuses reserved or duplicate
    ''' names, handles line data left from a name with no BOM entry, and finally opens the grid for
    ''' the first line.
    ''' </summary>
    Private Function AddNewStandard()

        NewStandardTitle = InputBox("New Title?", "Key in the title for reports", "", -1, -1)
        ' Spaces are removed so the name can be used in registry value names, e.g. "Low Band Std"
        ' becomes "LowBandStd".
        NewStandardName = Replace(NewStandardTitle, " ", "", 1, -1, CompareMethod.Binary)
        ' A cancelled prompt or a title of only spaces leaves nothing to store, so the method
        ' stops.
        If NewStandardName = Nothing Then
            Exit Function
        End If
        ' "Standards" is reserved because ListBox1 uses it to mean no standard is selected.
        If NewStandardName = "Standards" Then
            MsgBox(langRM.GetString("EN1099") & " = " & langRM.GetString("EN1212"), MsgBoxStyle.OkOnly, langRM.GetString("EN1211"))
            Exit Function
        End If
        ' Names longer than ten characters are cut to ten, e.g. "LowBandStandard" becomes
        ' "LowBandSta".
        NewStandardName = NewStandardName.Substring(0, IIf(Len(NewStandardName) < 10, Len(NewStandardName), 10))
        'Exit loop if at the end of list
        Dim NumStandard = 0
        Dim NameExist As Boolean = False
        Dim ReturnVal As Object
        ' Walks BOM1, BOM2 and so on until the first missing number, comparing the part before "]"
        ' of each entry with the new name.
        Do
            NumStandard = NumStandard + 1
            ReturnVal = GetSetting("SuperGraphics2020", "BOMSTANDARDS", "BOM" & NumStandard, "N/A")
            If ReturnVal <> "N/A" Then
                If ReturnVal.Substring(0, InStr(1, ReturnVal, "]") - 1) = NewStandardName Then
                    NameExist = True
                End If
            End If
        Loop Until ReturnVal = "N/A"
        If NameExist Then
            MsgBox("The " & NewStandardName & " standard exists already, please delete it first.", MsgBoxStyle.OkOnly, langRM.GetString("EN1214"))
            Exit Function
        End If
        NumStandard = 0
        ' Stops at the first missing line number, so NumStandard - 1 lines exist; with Line1 and
        ' Line2 stored it ends at 3 and the message says 2 lines.
        Do
            NumStandard = NumStandard + 1
        Loop Until GetSetting("SuperGraphics2020", "BOMSTANDARDS", NewStandardName & "-Line" & NumStandard, "N/A") = "N/A"
        If NumStandard > 1 Then 'Was this just a quick re-entry?
            Dim RenewYN = MsgBox("There " & IIf(NumStandard - 1 = 1, "is ", "are ") & CType(NumStandard - 1, String) & " " & IIf(NumStandard - 1 = 1, "line ", "lines ") & _
                                "still in the registry for this title." & vbCrLf & vbCrLf & "Recover " & _
                                IIf(NumStandard - 1 = 1, "it ", "them ") & _
                                "('No' will delete " & IIf(NumStandard - 1 = 1, "it)? ", "them)?"), MsgBoxStyle.YesNo, langRM.GetString("EN1224"))
            If RenewYN = MsgBoxResult.Yes Then
                'Quick reload of MSgBox can load lines before writing anything to the standard name and set
                '...by tracking the standard name's lines and not standard name itself
                NumStandard = 0
                ' Finds the first free BOMn slot and stores "Name]Title" there, e.g. BOM3 =
                ' "LowBandSta]Low Band Std", which links the leftover lines back to a listed
                ' standard.
                Do
                    NumStandard = NumStandard + 1
                Loop Until GetSetting("SuperGraphics2020", "BOMSTANDARDS", "BOM" & NumStandard, "N/A") = "N/A"
                Dim NewSaveStandardName As String = NewStandardName & "]" & NewStandardTitle
                SaveSetting("SuperGraphics2020", "BOMSTANDARDS", "BOM" & NumStandard, NewSaveStandardName)
                Display_FP_DefaultStandards()
                MsgBox(langRM.GetString("EN1246"), MsgBoxStyle.OkOnly)
                Exit Function
            ElseIf RenewYN = MsgBoxResult.No Then
                'Delete the lines identified by the standard name
                NumStandard = 0
                ' Deletes Line1 upward and stops when the next number is missing, so lines after a
                ' gap in the numbering stay.
                Do
                    NumStandard = NumStandard + 1
                    DeleteSetting("SuperGraphics2020", "BOMStandards", NewStandardName & "-Line" & NumStandard)
                Loop Until GetSetting("SuperGraphics2020", "BOMSTANDARDS", NewStandardName & "-Line" & NumStandard + 1, "N/A") = "N/A"
                MsgBox(langRM.GetString("EN1336"), MsgBoxStyle.OkOnly)
            End If
        End If
        Try
            Chart1.Titles.Clear()
            ' The chart title marks the grid as holding a new, unsaved line.
            Chart1.Titles.Add("NewLineData")
            DataGridView1.Visible = True
            DataGridView1.Focus()
            DataGridView1.CurrentCell = DataGridView1.Rows(0).Cells(0)
        Catch ex As Exception
            MsgBox("Numbers only, please" & vbCrLf & vbCrLf & "Error: " & ex.Message, MsgBoxStyle.OkOnly, langRM.GetString("EN1263"))
        End Try

    End Function

    Private Sub Delete_Standard(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem4.Click

        ' Only the BOMn entry is removed here; its Name-Linen values stay, and AddNewStandard
        ' later offers to recover or delete them if the same name is entered again.
        If ListBox1.Items(0) <> "Standards" Then
            Dim DeleteYN = MsgBox(langRM.GetString("EN1097") & ":" & vbCrLf & vbCrLf & ListBox1.Items(0) & vbCrLf & vbCrLf & langRM.GetString("EN1334"), MsgBoxStyle.YesNo, langRM.GetString("EN1224"))
            If DeleteYN = MsgBoxResult.Yes Then
                Dim NumStandard = 0
                Do
                    NumStandard = NumStandard + 1
                    ' The loop condition re-reads this same BOMn number, so it ends either after
                    ' the matching entry is deleted or at the first gap in the numbering.
                    Dim ReturnVal = GetSetting("SuperGraphics2020", "BOMSTANDARDS", "BOM" & NumStandard, "N/A")
                    If ReturnVal <> "N/A" Then
                        ' IndexOf is zero-based, so its result is already the length of the name
                        ' before "]".
                        If ListBox1.Items(0) = ReturnVal.Substring(0, ReturnVal.IndexOf("]")) Then
                            DeleteSetting("SuperGraphics2020", "BOMStandards", "BOM" & NumStandard)
                            Display_FP_DefaultStandards()
                            MsgBox(langRM.GetString("EN1336"), MsgBoxStyle.OkOnly, ListBox1.Items(0) & " " & langRM.GetString("EN1345"))
                        End If
                    End If
                Loop Until GetSetting("SuperGraphics2020", "BOMSTANDARDS", "BOM" & NumStandard, "N/A") = "N/A"
            End If
        Else
            MsgBox(langRM.GetString("EN1099") & " = " & langRM.GetString("EN1212"), MsgBoxStyle.OkOnly, langRM.GetString("EN1211"))
        End If

    End Sub

    Private Sub Chart1_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Chart1.MouseUp
        'Right click on the PTP line to Edit or Remove (left click eh bueller?).....
        If e.Button = Windows.Forms.MouseButtons.Right And IsNothing(Chart1.HitTest(e.X, e.Y).Object) = False Then
            ' The hit object's name is the series name; only names containing "-Line" are stored
            ' lines, so only those open the Edit or Remove menu. Any other click clears
            ' LineToEdit, which makes Edit_Line and Remove_Line do nothing.
            LineToEdit = Chart1.HitTest(e.X, e.Y).Object.name
            If InStr(LineToEdit, "-Line", CompareMethod.Binary) <> 0 Then 'Only setsave names
                ToolStripMenuItem2.Text = (langRM.GetString("EN1105") & " " & LineToEdit)
                ToolStripMenuItem5.Text = (langRM.GetString("EN1097") & " " & LineToEdit)
                ContextMenuStrip4.Show(Chart1, New System.Drawing.Point(e.X, e.Y))
            End If
        Else
            LineToEdit = ""
        End If

    End Sub

    Private Sub Edit_Line(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem2.Click
        'Edit the line from the POP-UP menu
        If LineToEdit <> "" And (InStr(LineToEdit, "-Line", CompareMethod.Binary) <> 0) Then
            ' Takes the standard's part of the line name, e.g. "LowBandSta-Line2" gives InStr 11
            ' and Substring(0, 10) = "LowBandSta".
            NewStandardName = LineToEdit.Substring(0, InStr(LineToEdit, "-Line", CompareMethod.Binary) - 1)
            DataGridView1.Rows.Clear()
            ' The default value doubles as a not-found marker, since a stored line is compared
            ' against it right after.
            Dim ReturnVal As String = GetSetting("SuperGraphics2020", "BOMStandards", LineToEdit, "~0,0/0,0/0,0]")
            If ReturnVal <> "~0,0/0,0/0,0]" Then 'This might be a deeper issue
                Chart1.Titles.Add(LineToEdit)
                Dim indx1 As Integer = ReturnVal.IndexOf("~") 'Find the start
                Dim Line As Object()
                ' Each point is the text between "~" or a "/" and the next "/", split on a comma;
                ' "~10,2/20,4/" gives rows (10, 2) and (20, 4), and anything after the last "/" is
                ' ignored.
                Do Until (ReturnVal.IndexOf("/", indx1 + 1) = -1)
                    Line = Split(ReturnVal.Substring(indx1 + 1, ReturnVal.IndexOf("/", indx1 + 1) - (indx1 + 1)), ",")
                    ' Stored numbers use the invariant culture, with a dot as decimal mark, and
                    ' are reshown in the display culture langcultNUM.
                    Dim NewLIne As String = Double.Parse(Line(0), Globalization.CultureInfo.InvariantCulture).ToString(langcultNUM)
                    Line(0) = NewLIne
                    NewLIne = Double.Parse(Line(1), Globalization.CultureInfo.InvariantCulture).ToString(langcultNUM)
                    ' The second value is multiplied by DUConv and shown with at most four
                    ' decimals, e.g. 2.5 with a factor of 2 shows as 5.
                    Line(1) = Format(CType(NewLIne, Double) * DUConv, "0.####")
                    DataGridView1.Rows.Add(Line)
                    indx1 = ReturnVal.IndexOf("/", indx1 + 1)
                Loop
                DataGridView1.Visible = True
            Else
                MsgBox("Did not find any line data for " & LineToEdit & ". Please delete this line and re-enter the data.")
            End If
        End If

    End Sub

    ''' <summary>
    ''' Deletes only the one Name-Linen value without renumbering the rest, so AddLine_Click's scan
    ''' stops at the gap and reuses that number.
    ''' </summary>
    Private Sub Remove_Line(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem5.Click
        '"Remove Line" from the POP-UP menu
        If LineToEdit <> "" And (InStr(LineToEdit, "-Line", CompareMethod.Binary) <> 0) Then
            Dim DeleteYN = MsgBox(langRM.GetString("EN1334"), MsgBoxStyle.YesNo, langRM.GetString("EN1224"))
            If DeleteYN = MsgBoxResult.Yes Then
                DeleteSetting("SuperGraphics2020", "BOMStandards", LineToEdit)
                Display_FP_DefaultStandards()
                MsgBox(langRM.GetString("EN1336"), MsgBoxStyle.OkOnly, langRM.GetString("EN1232"))
            End If
        End If

    End Sub

    Private Sub lblVersion_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblVersion.Click
    End Sub

    Private Sub PictureBox8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox8.Click
    End Sub

    ''' <summary>
    ''' Any blank, cancelled or non-numeric answer ends the method before the calculation.
    ''' </summary>
    Private Sub Button11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button11.Click

        'Calculate the distance between two locations using lat, long
        Dim OriginLat, OriginLong, DestLat, DestLong As Single
        If Not Single.TryParse(InputBox("DD ORIGIN Lat"), OriginLat) Then Exit Sub
        If Not Single.TryParse(InputBox("DD ORIGIN Long"), OriginLong) Then Exit Sub
        If Not Single.TryParse(InputBox("DD DESTINATION Lat"), DestLat) Then Exit Sub
        If Not Single.TryParse(InputBox("DD DESTINATION Long"), DestLong) Then Exit Sub
        ' The result is treated as miles; the feet figure multiplies by 5280, so 1.5 miles shows
        ' as 7,920 feet.
        Dim GPSDistance As Single = GPS_Distance(OriginLat, OriginLong, DestLat, DestLong)
        MsgBox(Format(GPSDistance, "##,###.#####") & " miles" & vbCrLf & vbCrLf & Format(GPSDistance * 5280, "#,###,###") & " feet")

    End Sub

    ''' <summary>
    ''' Picks the first unused line number for the standard in ListBox1.Items(0), e.g. with Line1
    ''' and Line2 stored LineToEdit becomes "Name-Line3", then opens an empty grid for that line.
    ''' </summary>
    Private Sub AddLine_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem7.Click
        'Add a line to the previously added or existing standard
        Dim NumStandard = 0
        Dim ThisStandardName As String = ListBox1.Items(0)
        Do
            NumStandard = NumStandard + 1
        Loop Until GetSetting("SuperGraphics2020", "BOMSTANDARDS", ThisStandardName & "-Line" & NumStandard, "N/A") = "N/A"
        LineToEdit = ThisStandardName & "-Line" & NumStandard
        MsgBox(CType(NumStandard, String) & vbCrLf & LineToEdit)
        ' Gives the same value as ThisStandardName, derived the same way Edit_Line does it.
        NewStandardName = LineToEdit.Substring(0, InStr(LineToEdit, "-Line", CompareMethod.Binary) - 1)
        Chart1.Titles.Add(LineToEdit)
        DataGridView1.Rows.Clear()
        DataGridView1.Visible = True

    End Sub

    Private Sub btnEmailTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEmailTest.Click
        'Email (self) test report and text
        btnEmailTest.Enabled = False
        picEmail.BackColor = Color.Yellow
        ' Refresh paints the yellow busy colour before the blocking connection test starts.
        picEmail.Refresh()

        ' Server, account and password go into the form-level fields SMTPServer, UName and UPass
        ' before the test, which is passed only the connection type and port.
        SMTPServer = txtEmailServer.Text
        UName = txtEmailAccount.Text
        UPass = txtEmailPassword.Text
        Me.Cursor = Cursors.WaitCursor

        Dim EmailSent As Boolean = DataConversion.Test_Email_Connection(cmbEmailCNX.Text, cmbEmailPort.Text)
        Me.Cursor = Cursors.Arrow
        If EmailSent Then
            picEmail.BackColor = Color.Lime
            MsgBox("Email sent." & vbCrLf & vbCrLf & "Please check the Inbox of the Mail User.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Confirmation")
        Else
            ' On failure the indicator turns red and the button is enabled again for a retry; on
            ' success it stays disabled.
            picEmail.BackColor = Color.Red
            btnEmailTest.Enabled = True

        End If

    End Sub

End Class
