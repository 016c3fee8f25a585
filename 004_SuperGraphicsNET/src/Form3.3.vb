' Edits the lines of a user standard in a grid and stores them as settings under the
' "SuperGraphics2020" application and "BOMSTANDARDS" section, either live as the USERKEY line on
' each cell commit or on Save under a numbered line key. It also imports an address book into the
' AddBk grid and header records into a text file, both read from a Jet database the user picks.
' Each stored standard line is "~" followed by one "first,second/" pair per grid row, and any row
' with a zero or non-numeric cell blocks the write. Right-clicking a row selects it so the
' context-menu delete acts on that row, and deletions only change the grid. Clicking a header row
' copies it into EHeader, double-clicking hides the form, and the four language pictures switch
' the culture.
Imports System.IO

Partial Public Class Form3
    Inherits System.Windows.Forms.Form

    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
    Friend WithEvents AddBk As System.Windows.Forms.DataGridView
    Friend WithEvents Chart1 As System.Windows.Forms.DataVisualization.Charting.Chart

    ''' <summary>
    ''' Empty when a new line is being added; otherwise holds a key of the form name-LineN, whose
    ''' trailing number SaveLines_Click reuses as the line number.
    ''' </summary>
    Dim LineToEdit As String
    ''' <summary>
    ''' Prefix of every line key written for the standard being edited, as in name-Line1,
    ''' name-Line2.
    ''' </summary>
    Dim NewStandardName As String
    ''' <summary>
    ''' Stored with the name, joined by "]", in the BOMn index entry made for a new standard's first
    ''' line.
    ''' </summary>
    Dim NewStandardTitle As String
    ''' <summary>
    ''' Filled by HeaderBk_CellMouseUp from the clicked row; it is public so callers can read it
    ''' once a double-click has hidden the form.
    ''' </summary>
    Public EHeader As HeaderRecord
    ''' <summary>
    ''' Captured in LanguageChange_Click before the new language is selected, so it holds the
    ''' culture in force before the click.
    ''' </summary>
    Private Prev_Lang As System.Globalization.CultureInfo
    Dim Lang_Change As Boolean

    ''' <summary>
    ''' Acts only while the chart has a title and the committed value is a positive number. It then
    ''' rebuilds the whole line from every row's edited values rather than just the changed cell.
    ''' </summary>
    Private Sub DataGridView1_CellValidating(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles DataGridView1.CellValidating
        If Chart1.Titles.Count > 0 Then
            If Not IsNothing(e.FormattedValue) Then
                If IsNumeric(e.FormattedValue) Then
                    If e.FormattedValue > 0 Then
                        Dim NewLine As String = "~"
                        ' The loop stops one short of the last grid row, so that row is never
                        ' written.
                        For I = 0 To DataGridView1.Rows.Count - 2
                            ' Val returns 0 for empty or non-numeric text, so such a cell in
                            ' either column abandons the update and leaves the stored USERKEY line
                            ' unchanged.
                            If Val(DataGridView1.Item(0, I).EditedFormattedValue) = 0 Or Val(DataGridView1.Item(1, I).EditedFormattedValue) = 0 Then
                                Exit Sub
                            Else
                                ' The second column is divided by DUConv before storing: rows (10,
                                ' 5) and (20, 8) with DUConv = 2 give "~10,2.5/20,4/".
                                NewLine = NewLine & DataGridView1.Item(0, I).EditedFormattedValue & "," & Val(DataGridView1.Item(1, I).EditedFormattedValue) / DUConv & "/"
                            End If
                        Next
                        ' The live edit always goes to USERKEY-Line1, whatever standard is being
                        ' shown, and is replotted at once as the USERKEY standard.
                        SaveSetting("SuperGraphics2020", "BOMSTANDARDS", "USERKEY-Line1", NewLine)
                        Plot_Standards_Setup(New Object() {Nothing, "USERKEY"})
                    End If
                End If
            End If
        End If

    End Sub

    Private Sub SaveLines_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveLine.Click

        Dim SaveOK As Boolean = True

        Dim Mssge As Integer
        Dim I As Integer
        Dim X As Integer
        Dim NewLine As String = "~"

        ' For a new line, probe name-Line1, name-Line2 and so on until a key returns the "N/A"
        ' default; if Line1 and Line2 exist, X ends at 3.
        If LineToEdit = "" Then
            X = 0
            Do
                X = X + 1
            Loop Until GetSetting("SuperGraphics2020", "BOMSTANDARDS", NewStandardName & "-Line" & X, "N/A") = "N/A"
            I = X
        Else
            ' InStr is 1-based, so its result plus 4 is the 0-based index just after "-Line":
            ' "ABC-Line12" gives 4 + 4 = 8 and Substring(8) = "12", which becomes I = 12.
            I = LineToEdit.Substring(InStr(LineToEdit, "-Line") + 4)
        End If
        If LineToEdit = "" Then
            Mssge = MsgBox("Save new standard: " & NewStandardTitle & " Line # " & I & "?", MsgBoxStyle.YesNo)
        Else
            Mssge = MsgBox("Save line " & LineToEdit & " for standard: " & NewStandardName & "?", MsgBoxStyle.YesNo)
        End If

        ' 6 is the Yes result of a YesNo message box.
        If Mssge = 6 Then
            ' Same row rule as the live edit: the first row with a zero or non-numeric cell
            ' cancels the whole save, and nothing is written.
            For X = 0 To DataGridView1.Rows.Count - 2
                If Val(DataGridView1.Item(0, X).EditedFormattedValue) = 0 Or Val(DataGridView1.Item(1, X).EditedFormattedValue) = 0 Then
                    SaveOK = False
                    Exit For
                Else
                    NewLine = NewLine & DataGridView1.Item(0, X).EditedFormattedValue & "," & Val(DataGridView1.Item(1, X).EditedFormattedValue) / DUConv & "/"
                End If
            Next
            If Not SaveOK Then
                MsgBox(langRM.GetString("EN1214"))
                Exit Sub
            End If
            If LineToEdit = "" Then
                X = 0
                Do
                    X = X + 1
                Loop Until GetSetting("SuperGraphics2020", "BOMSTANDARDS", "BOM" & X, "N/A") = "N/A"
            End If
            ' The index entry is written only for the first line of a new standard, so adding
            ' Line2 later does not create a second BOM entry.
            If I = 1 And LineToEdit = "" Then
                Dim BOMLine As String = NewStandardName & "]" & NewStandardTitle
                SaveSetting("SuperGraphics2020", "BOMSTANDARDS", "BOM" & X, BOMLine)
            End If

            SaveSetting("SuperGraphics2020", "BOMSTANDARDS", NewStandardName & "-Line" & I, NewLine)
            ' Clearing the chart title also stops the cell-validating handler from writing the
            ' USERKEY line until a standard is shown again.
            Chart1.Titles.Clear()
            DataGridView1.Visible = False
            DataGridView1.Rows.Clear()
            Display_FP_DefaultStandards()
            MsgBox(langRM.GetString("EN1245"))
        Else
            MsgBox(langRM.GetString("EN1214"))
        End If

    End Sub

    ''' <summary>
    ''' Replaces the AddBk grid with the Company, Location and PhoneNumber columns of the chosen
    ''' database's address-book table.
    ''' </summary>
    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        Dim DatabaseFile As New OpenFileDialog()

        DatabaseFile.Title = "Please Select a File"
        DatabaseFile.Filter = "SGx1 Configuration Databases (ntoconfig.mdb)|ntoconfig.mdb"
        DatabaseFile.InitialDirectory = Application.StartupPath
        DatabaseFile.ShowDialog()

        ' A cancelled dialog leaves FileName empty, and that case is reported as cancelled.
        If DatabaseFile.FileName.ToString() <> "" Then
            ' Connect to NTO Configuration (2003 and up, non-PW) Database
            Dim con As OleDb.OleDbConnection : Dim cmd As OleDb.OleDbCommand : Dim reader As OleDb.OleDbDataReader
            Dim OleCon As String

            OleCon = "provider=microsoft.jet.oledb.4.0;data source=" & DatabaseFile.FileName.ToString & ";"

            con = New OleDb.OleDbConnection()
            con = New OleDb.OleDbConnection(OleCon)

            Try
                con.Open()
            Catch
                MsgBox("That file did not open.", , "File unusable")
            End Try

            cmd = New OleDb.OleDbCommand("SELECT Company, Location, PhoneNumber FROM [NTO Addressbook]", con)

            Dim Line(3) As Object

            Try
                ' CloseConnection makes closing the reader close the connection as well.
                reader = cmd.ExecuteReader(CommandBehavior.CloseConnection)
                Dim msge As Integer = MsgBox("Import and REPLACE your Addressbook?", MsgBoxStyle.YesNo, "File Acceptable")
                If msge = 6 Then
                    ' Existing rows are cleared only after the user confirms the replacement.
                    AddBk.Rows.Clear()
                    While (reader.Read())
                        ' The third grid column is always filled with "TCP".
                        Line(0) = reader.Item("Company") : Line(1) = reader.Item("Location") : Line(2) = "TCP"
                        'Remove any "cell phone" designations from numbers
                        If IsDBNull(reader.Item("PhoneNumber")) = False Then Line(3) = reader.Item("PhoneNumber") Else Line(3) = ""
                        ' A bracketed part of a number becomes a colon suffix: "A[B]" becomes
                        ' "A:B".
                        If Line(3) <> "" Then Line(3) = Line(3).replace("[", ":").replace("]", "")
                        AddBk.Rows.Add(Line)
                    End While
                    con.Close()
                    AddBk.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCells)
                    MsgBox("Done.")
                Else
                    reader.Close()
                    MsgBox("Cancelled.")
                End If
            Catch ex As Exception
                MsgBox("Had a problem reading the Addressbook Table.", , "File unusable")
            End Try
        Else
            MsgBox("Cancelled.")
        End If

    End Sub

    ''' <summary>
    ''' Writes every row of the chosen database's Headers table to a fixed text file, one record per
    ''' line.
    ''' </summary>
    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click

        Dim DatabaseFile As New OpenFileDialog()

        DatabaseFile.Title = "Please Select a File"
        DatabaseFile.Filter = "SGx1 Configuration Databases (ntoconfig.mdb)|ntoconfig.mdb"
        DatabaseFile.InitialDirectory = Application.StartupPath
        DatabaseFile.ShowDialog()

        If DatabaseFile.FileName.ToString() <> "" Then
            ' Connect to NTO Configuration (2003 and up, non-PW) Database
            Dim con As OleDb.OleDbConnection : Dim cmd As OleDb.OleDbCommand : Dim reader As OleDb.OleDbDataReader
            Dim OleCon As String

            OleCon = "provider=microsoft.jet.oledb.4.0;data source=" & DatabaseFile.FileName.ToString & ";"

            con = New OleDb.OleDbConnection()
            con = New OleDb.OleDbConnection(OleCon)

            Try
                con.Open()
            Catch
                MsgBox("That file did not open.", , "File unusable")
            End Try

            cmd = New OleDb.OleDbCommand("SELECT HCode, HCompany, HLocation, HOperator, HNotes, HDistBL, HMCharge FROM [Headers]", con)

            Dim Line(6) As Object

            Try
                reader = cmd.ExecuteReader(CommandBehavior.CloseConnection)
                Dim msge As Integer = MsgBox("Import and REPLACE your Headers?", MsgBoxStyle.YesNo, "File Acceptable")
                If msge = 6 Then
                    ' FileMode.Create overwrites any existing file, but only after the user has
                    ' answered Yes.
                    Dim newFileStream As New FileStream("c:\SUPERGRAPHICS2020\SGx2_Headers.txt", FileMode.Create, FileAccess.Write)
                    Dim sw As New StreamWriter(newFileStream)
                    Dim Newline As String = ""
                    While (reader.Read())
                        ' HCode is read into the last slot, so it is written as the seventh field
                        ' even though it is the first selected column.
                        Line(0) = reader.Item("HCompany") : Line(1) = reader.Item("HLocation") : Line(2) = reader.Item("HOperator") : Line(3) = reader.Item("HNotes") : Line(4) = reader.Item("HDistBL") : Line(5) = reader.Item("HMCharge") : Line(6) = reader.Item("HCode")
                        ' A null field is replaced by its own position (0 to 4), or by "0" for the
                        ' last two, so every record keeps seven fields; company "X" with a null
                        ' location starts "X[[1[[".
                        Newline = IIf(IsDBNull(Line(0)), 0, Line(0))
                        Newline = Newline & "[[" & IIf(IsDBNull(Line(1)), 1, Line(1))
                        Newline = Newline & "[[" & IIf(IsDBNull(Line(2)), 2, Line(2))
                        Newline = Newline & "[[" & IIf(IsDBNull(Line(3)), 3, Line(3))
                        Newline = Newline & "[[" & IIf(IsDBNull(Line(4)), 4, Line(4))
                        Newline = Newline & "[[" & IIf(IsDBNull(Line(5)), "0", Line(5))
                        Newline = Newline & "[[" & IIf(IsDBNull(Line(6)), "0", Line(6))
                        sw.Write(Newline & vbCrLf)
                        Newline = ""
                    End While
                    sw.Close()
                    MsgBox("Done.")
                Else
                    MsgBox("Cancelled.")
                End If
                ' Closing the reader here covers both the Yes and No answers and also closes the
                ' connection.
                reader.Close()
            Catch ex As Exception
                MsgBox("Had a problem reading the Addressbook Table.", , "File unusable")
            End Try
        Else
            MsgBox("Cancelled.")
        End If

    End Sub

    ''' <summary>
    ''' Selecting the row under a right-click lets the context-menu delete, which reads the selected
    ''' and current cell, act on that row.
    ''' </summary>
    Private Sub AddBk_CellMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles AddBk.CellMouseDown
        ' Select the Row (and Only that row--no other rows are active now, if marked before) based on RighMouseButtonClick

        If e.Button = System.Windows.Forms.MouseButtons.Right Then
            ' Header cells report a negative row or column index and are ignored.
            If e.RowIndex < 0 Or e.ColumnIndex < 0 Then Exit Sub
            AddBk.CurrentCell = AddBk(e.ColumnIndex, e.RowIndex)
            AddBk.Rows(e.RowIndex).Selected = True
        End If

    End Sub

    Private Sub HeaderBk_CellMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles HeaderBk.CellMouseDown
        ' Select the Row (and Only that row--no other rows are active now, if marked before) based on RighMouseButtonClick

        If e.Button = System.Windows.Forms.MouseButtons.Right Then
            If e.RowIndex < 0 Or e.ColumnIndex < 0 Then Exit Sub
            HeaderBk.CurrentCell = HeaderBk(e.ColumnIndex, e.RowIndex)
            HeaderBk.Rows(e.RowIndex).Selected = True
        End If

    End Sub

    ''' <summary>
    ''' Copies the current header row into EHeader on every mouse-up in the grid.
    ''' </summary>
    Private Sub HeaderBk_CellMouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles HeaderBk.CellMouseUp

        Dim I As Integer
        I = HeaderBk.CurrentRow.Index
        EHeader.HCompany = HeaderBk.Item(0, I).Value
        EHeader.HLocation = HeaderBk.Item(1, I).Value
        EHeader.HOperator = HeaderBk.Item(2, I).Value
        EHeader.HNotes = HeaderBk.Item(3, I).Value
        ' Every non-digit character is stripped from the fourth and fifth columns before they are
        ' stored: "$40" becomes "40".
        If HeaderBk.Item(4, I).Value = Nothing Then EHeader.HDistBL = 0 Else EHeader.HDistBL = System.Text.RegularExpressions.Regex.Replace(HeaderBk.Item(4, I).Value, "\D", "")
        If HeaderBk.Item(5, I).Value = Nothing Then EHeader.HMCharge = 0 Else EHeader.HMCharge = System.Text.RegularExpressions.Regex.Replace(HeaderBk.Item(5, I).Value, "\D", "")

    End Sub

    ''' <summary>
    ''' Hiding rather than closing keeps the form, and the EHeader just filled, available to its
    ''' caller.
    ''' </summary>
    Private Sub HeaderBk_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles HeaderBk.DoubleClick
        Hide()
    End Sub

    ''' <summary>
    ''' Removes the selected row from the grid on whichever tab is open, after showing that row's
    ''' fields for confirmation.
    ''' </summary>
    Private Sub ToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem1.Click

        Select Case TabControl1.SelectedTab.Name
            Case "TabPage5"
                Try
                    ' Deletion is refused on the grid's last row and on any row after it.
                    If AddBk.Rows.Count - 1 > AddBk.SelectedCells(0).RowIndex Then
                        Dim String1 As String = AddBk.Item(0, AddBk.CurrentCell.RowIndex).Value
                        Dim String2 As String = AddBk.Item(1, AddBk.CurrentCell.RowIndex).Value
                        Dim String3 As String = AddBk.Item(3, AddBk.CurrentCell.RowIndex).Value

                        ' Empty fields are shown as NoName, NoLocation or NoDial in the
                        ' confirmation; the fourth column is the number.
                        Dim CMsgbox As Integer = MsgBox(IIf(String1 = "", "NoName", String1) & " @ " & IIf(String2 = "", "NoLocation", String2) & " {" & IIf(String3 = "", "NoDial", String3) & "}" & vbCrLf & vbCrLf & "Delete?", MsgBoxStyle.YesNo, "Remove Entry from Grid")
                        If CMsgbox = 6 Then
                            AddBk.Rows.Remove(AddBk.Rows(AddBk.SelectedCells(0).RowIndex))
                            MsgBox("Use 'Apply' to make this permanent", , "Gone from Grid.")
                        End If
                    Else
                        MsgBox("Cannot delete that row.", , "Sorry")
                    End If
                Catch ex As Exception
                    MsgBox("Error with the datagrid" & vbCrLf & vbCrLf & ex.Message, , "Error!")
                End Try
            Case "TabPage4"
                Try
                    ' Same rule as the address-book tab: the grid's last row cannot be deleted.
                    If HeaderBk.Rows.Count - 1 > HeaderBk.SelectedCells(0).RowIndex Then
                        Dim String1 As String = HeaderBk.Item(0, HeaderBk.CurrentCell.RowIndex).Value
                        Dim String2 As String = HeaderBk.Item(1, HeaderBk.CurrentCell.RowIndex).Value

                        Dim CMsgbox As Integer = MsgBox(IIf(String1 = "", "NoName", String1) & " @ " & IIf(String2 = "", "NoLocation", String2) & vbCrLf & vbCrLf & "Delete?", MsgBoxStyle.YesNo, "Remove Entry from Grid")
                        If CMsgbox = 6 Then
                            HeaderBk.Rows.Remove(HeaderBk.Rows(HeaderBk.SelectedCells(0).RowIndex))
                            MsgBox("Use 'Apply' to make this permanent", , "Gone from Grid.")
                        End If
                    Else
                        MsgBox("Cannot delete that row.", , "Sorry")
                    End If
                Catch ex As Exception
                    MsgBox("Error with the datagrid" & vbCrLf & vbCrLf & ex.Message, , "Error!")
                End Try
            Case Else

        End Select

    End Sub

    ''' <summary>
    ''' sender is used late-bound, so this compiles only with Option Strict Off. It gives the four
    ''' language pictures a raised border on hover. The border is set only when it differs, and
    ''' MouseLeave keeps it while the pointer is still over the picture: under Mono a border change
    ''' gives the picture a new window and a MouseLeave, and a change at every move made new windows
    ''' without end, so clicks on the pictures were lost.
    ''' </summary>
    Private Sub LanguageChange_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox5.MouseMove, PictureBox4.MouseMove, PictureBox3.MouseMove, PictureBox2.MouseMove
        With sender
            If .borderstyle <> BorderStyle.Fixed3D Then .borderstyle = BorderStyle.Fixed3D
            .refresh()
        End With
    End Sub

    Private Sub LanguageChange_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox5.MouseLeave, PictureBox4.MouseLeave, PictureBox3.MouseLeave, PictureBox2.MouseLeave

        With sender
            ' The cursor's screen position is converted into the picture's own coordinates, so the
            ' border is reset only when the pointer is really outside it.
            If Not .ClientRectangle.Contains(.PointToClient(Cursor.Position)) Then .BorderStyle = BorderStyle.FixedSingle
            .refresh()
        End With

    End Sub

    ''' <summary>
    ''' The clicked picture's Tag selects the language; Prev_Lang and Lang_Change are set before
    ''' Select_Language and Set_Controls_Language run.
    ''' </summary>
    Private Sub LanguageChange_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox5.Click, PictureBox4.Click, PictureBox3.Click, PictureBox2.Click

        Prev_Lang = System.Threading.Thread.CurrentThread.CurrentCulture
        Lang_Change = True
        Select_Language(sender.tag, langcultNUM.ToString())
        Set_Controls_Language()

    End Sub

End Class
