' Shows the About dialog, with its title and labels taken from the assembly's application info.
' The manual button blinks red and blue on a timer until the stored PDFSeen setting records that
' the manual was opened. The manual button stops that timer, saves the flag and tries to open the
' user guide PDF from AppPath, letting the user pick another file after each failure. Other
' buttons call Get_SGX2_Versions, launch an external downgrade, or close the form.
Imports System.IO
Partial Public NotInheritable Class AboutBox1
    ''' <summary>
    ''' Makes btnManual blink. Load starts it only while PDFSeen is 0, and both the manual button
    ''' and FormClosed stop it so it cannot tick after the form is gone.
    ''' </summary>
    Private WithEvents TimerRed As Timer = New Timer()

    Private Sub AboutBox1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.TopMost = True
        ' Set the title of the form.
        Dim ApplicationTitle As String
        ' When no title is set, the assembly name without its extension is used instead, so the
        ' caption never reads just "About ".
        If My.Application.Info.Title <> "" Then
            ApplicationTitle = My.Application.Info.Title
        Else
            ApplicationTitle = Path.GetFileNameWithoutExtension(My.Application.Info.AssemblyName)
        End If
        Me.Text = String.Format("About {0}", ApplicationTitle)
        ' Initialize all of the text displayed on the About Box.
        Me.LabelProductName.Text = My.Application.Info.Title
        Me.LabelVersion.Text = String.Format("Version {0}", My.Application.Info.Version.ToString) & " (" & My.Application.Info.ProductName.ToString & ")"
        Me.LabelCopyright.Text = My.Application.Info.Copyright
        Me.LabelCompanyName.Text = My.Application.Info.CompanyName
        Me.TextBoxDescription.Text = My.Application.Info.Description
        ' PDFSeen defaults to 0 when it was never saved, so the button blinks on every open until
        ' the manual button writes 1.
        If GetSetting("SuperGraphics2020", "Startup", "PDFSeen", "0") = 0 Then
            TimerRed.Interval = 1200
            TimerRed.Start()
        End If
    End Sub

    Private Sub UPGButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UPGButton.Click
        ' OKButton_Click also handles UPGButton.Click, so the form closes after this call.
        CNX_SynenorServe.Get_SGX2_Versions(False)
    End Sub

    Private Sub btnManual_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnManual.Click
        Dim FPath As String = ""
        Dim fPath2 As String = ""
        Dim openManual As OpenFileDialog
        Dim err1 As Boolean = False
        Try
            ' The timer is stopped and PDFSeen saved before any open attempt, so the blinking ends
            ' even if the PDF is never found.
            TimerRed.Stop()
            SaveSetting("SuperGraphics2020", "Startup", "PDFSeen", 1)
            fPath2 = AppPath
            FPath = fPath2 & "Supergraphics_II_User Guide.pdf"
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        ' Each pass tries to open FPath with its associated program. err1 ends up True only when
        ' the start failed and the user then chose a file, so the loop retries with that file. It
        ' exits on success or when the dialog is cancelled.
        Do
            Try
                Dim oProcess As New Process
                oProcess = Process.Start(FPath, vbNullString)
                err1 = False
            Catch ex As Exception
                MsgBox("Location of manual expected @ " & vbNewLine & vbNewLine _
                  & FPath & vbNewLine & vbNewLine _
                  & "Error text:" & vbNewLine & vbNewLine & ex.Message _
                  & vbNewLine & vbNewLine _
                  & "Please locate manual and try again." _
                  , MsgBoxStyle.Critical, "Error finding manual")
                openManual = New OpenFileDialog
                Dim dlgGet As String = ""
                FPath = ""
                openManual.InitialDirectory = fPath2
                openManual.Filter = "SuperGraphics PDFs (SuperGraphics*.pdf)|SuperGraphics*.pdf|All PDFs (*.pdf)|*.pdf"
                openManual.Title = "Locating SuperGraphics 2 Manual"
                dlgGet = openManual.ShowDialog
                err1 = False
                If dlgGet = System.Windows.Forms.DialogResult.OK Then
                    FPath = openManual.FileName
                    err1 = True
                End If
            End Try
        Loop While err1
        Me.Close()

    End Sub

    Private Sub TimerRed_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles TimerRed.Tick
        ' Any colour other than blue, such as the button's initial one, turns blue on the first
        ' tick, and the colour then alternates every 1200 ms.
        If btnManual.ForeColor = Color.Blue Then
            btnManual.ForeColor = Color.Red
        Else
            btnManual.ForeColor = Color.Blue
        End If
    End Sub

    Private Sub AboutBox1_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles MyBase.FormClosed
        TimerRed.Stop()
    End Sub

    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKButton.Click, UPGButton.Click
        Me.Close()
    End Sub

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button1.Click
        ' getting previous version
        If File.Exists(AppPath & "JICSuperGraphics.NET.exe") Then
            Dim agree As String = MsgBox("Previous version is: " & FileVersionInfo.GetVersionInfo(AppPath & "JICSuperGraphics.NET.exe").ProductName & vbNewLine & vbNewLine _
            & "Donwgrade to it?", vbOKCancel + vbAbortRetryIgnore + vbMsgBoxSetForeground, langRM.GetString("EN1224"))
            If agree = vbYes Then
                Try
                    ' The downgrade itself is left to Upgrade_SGx2.exe, which gets the path of
                    ' DOWN.DOWN in AppPath as its argument.
                    Dim ops As New ProcessStartInfo(AppPath & "Upgrade_SGx2.exe")
                    ops.Arguments = AppPath & "DOWN.DOWN"
                    Process.Start(ops)
                Catch ex As Exception
                    MsgBox(ex.Message, , langRM.GetString("EN1263"))
                End Try
            End If
        Else
            MsgBox("This seems to be a non-upgraded version of SuperGraphics." & vbNewLine & vbNewLine _
        & "Downgrade unavailable.", MsgBoxStyle.Exclamation, langRM.GetString("EN1209"))
        End If

    End Sub
End Class
