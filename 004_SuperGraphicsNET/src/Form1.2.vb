Partial Class Form1

    ''' <summary>
    ''' Tools / Configuration: the configuration window, whose OK, Apply and Cancel store or drop
    ''' the changes.
    ''' </summary>
    Private Sub mnuConfig_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuConfig.Click
        Using Configure_SG2 As New Form3(False)
            Configure_SG2.ShowDialog()
        End Using
    End Sub

    ''' <summary>
    ''' Help / About: version, user guide, upgrade and restore of the previous build.
    ''' </summary>
    Private Sub mnuAbout_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuAbout.Click
        AboutBox1.ShowDialog()
    End Sub
End Class
