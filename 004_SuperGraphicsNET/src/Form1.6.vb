Imports System.IO

Partial Class Form1

    ''' <summary>
    ''' Event / Analyse, BOM, FFT, Filter, Header: the analyse window on the selected event, named by
    ''' the item's Tag as Form2's Load reads the mode (ANZ the wave view and its zoom, BOM, FFT, FILT
    ''' the filter panel); Header opens the wave view with the cursor in the header boxes.
    ''' </summary>
    Private Sub mnuAnalyse_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuAnalyse.Click, mnuBOM.Click, mnuFFT.Click, mnuFilter.Click, mnuHeader.Click
        If EventsList.SelectedItems.Count <> 1 Then
            MsgBox("Please select an event.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Analyse")
            Exit Sub
        End If
        ' Exports and reports load other events into the same globals, so the event is loaded again.
        If Not Get_Event(False, EventsList.SelectedItems(0).Text) Then Exit Sub
        ' BOM, FFT and the filters work on wave samples, which a bar event does not hold.
        If NSMode = "0B" And sender.Tag <> "ANZ" And sender.Tag <> "HDR" Then
            MsgBox("A bar event opens in Analyse or Header only.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Analyse")
            Exit Sub
        End If
        Dim Analyse As New Form2
        Analyse.Name = sender.Tag
        If sender Is mnuHeader Then Analyse.ActiveControl = Analyse.txtCompany
        Analyse.ShowDialog(Me)
        Analyse.Dispose()
    End Sub

    ''' <summary>
    ''' Event / Bar-live viewer: the bar-live viewer on a Bar_Live_* file the user picks, its date
    ''' picker on the day the file was made, so that its list holds the file.
    ''' </summary>
    Private Sub mnuBarLive_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuBarLive.Click
        Dim Pick As New OpenFileDialog With {.Title = "Bar-live file", .Filter = "Bar-live files (Bar_Live_*)|Bar_Live_*", .InitialDirectory = Directory.GetCurrentDirectory}
        If Pick.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
        Dim Viewer As New Form4(Pick.FileName, False)
        Viewer.DateTimePicker1.Value = File.GetCreationTime(Pick.FileName)
        ChildOpened = True
        Viewer.Show()
    End Sub
End Class
