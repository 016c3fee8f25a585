Imports System.IO

Partial Class Form1

    ''' <summary>
    ''' Tools / Send to support: emails the ticked events with the user's message, through the
    ''' email settings that Form3's email tab stores. Send_Events_ToSupport shows why a send failed.
    ''' </summary>
    Private Sub mnuSendSupport_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuSendSupport.Click
        If EventsList.CheckedItems.Count = 0 Then
            MsgBox("Please tick the events to send.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Send to support")
            Exit Sub
        End If
        ' InputBox gives "" for Cancel.
        Dim UserMsg As String = InputBox("Please describe the problem for support:", "Send to support")
        If UserMsg = "" Then Exit Sub

        Dim FileNames As New ArrayList
        For Each Item As ListViewItem In EventsList.CheckedItems
            FileNames.Add(Path.Combine(Directory.GetCurrentDirectory, Item.Text))
        Next

        Get_User_EmailLogon()
        ' Stored by Form3 as "<connection>[<port>".
        Dim BuildEmailPort = GetSetting("SuperGraphics2020", "Startup", "MailPROT", "Basic[25")
        Me.Cursor = Cursors.WaitCursor
        Dim EmailSent As Boolean = DataConversion.Send_Events_ToSupport(FileNames, FileNames.Count, BuildEmailPort.Substring(0, InStr(1, BuildEmailPort, "[") - 1), BuildEmailPort.Substring(InStr(1, BuildEmailPort, "[")), UserMsg)
        Me.Cursor = Cursors.Arrow
        If EmailSent Then MsgBox("Events sent to support.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Confirmation")
    End Sub

End Class
