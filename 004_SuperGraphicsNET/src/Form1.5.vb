Imports System.IO

Partial Class Form1

    ''' <summary>
    ''' The ticked events, as the export and report routines read them: NSNames gets each file's
    ''' full name and the list returned its "mode;row" entry, the mode being W (wave or calibration),
    ''' B (bar) or P (combo) as loading the event's summary tells. Rows whose file does not load are
    ''' left out. Returns Nothing, after telling the user, when no row is ticked.
    ''' </summary>
    Private Function Ticked_Events(ByRef NSNames As ArrayList) As ArrayList
        If EventsList.CheckedItems.Count = 0 Then
            MsgBox("Please tick the events to export.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Export")
            Return Nothing
        End If
        Dim NSModes As New ArrayList
        NSNames = New ArrayList
        For Each Item As ListViewItem In EventsList.CheckedItems
            If Get_Event(True, Item.Text) Then
                ' A combo event loads with its part's mode in NSMode and "0C" in NSSubMode.
                NSModes.Add(IIf(NSType = "NS8" And NSSubMode = "0C", "P", IIf(NSMode = "0B", "B", "W")) & ";" & Item.Index)
                NSNames.Add(Path.Combine(Directory.GetCurrentDirectory, Item.Text))
            End If
        Next
        Return NSModes
    End Function

    ''' <summary>
    ''' Export / CSV summary: one row of peaks per ticked event in SPGSummary.CSV, in the working
    ''' folder.
    ''' </summary>
    Private Sub mnuExportSummaryCSV_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuExportSummaryCSV.Click
        Dim NSNames As ArrayList = Nothing
        Dim NSModes As ArrayList = Ticked_Events(NSNames)
        If NSModes Is Nothing Then Exit Sub
        ExportEventsExcel(NSModes, NSNames, False, True)
    End Sub

    ''' <summary>
    ''' Export / CSV of each event: each ticked wave event's samples, and each bar event's intervals
    ''' in the summary or detail layout the user picks, in the event's name with .CSV; the rows
    ''' exported are unticked.
    ''' </summary>
    Private Sub mnuExportCSV_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuExportCSV.Click
        Dim NSNames As ArrayList = Nothing
        Dim NSModes As ArrayList = Ticked_Events(NSNames)
        If NSModes Is Nothing Then Exit Sub
        ProgressBar1.Value = 0
        ProgressBar1.Maximum = NSModes.Count
        ExportEventsExcel(NSModes, NSNames, True, False)
    End Sub

    ''' <summary>
    ''' Export / Summary report: the ticked events' peaks and triggers in txtMiscReports.
    ''' </summary>
    Private Sub mnuSummaryReport_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuSummaryReport.Click
        Dim NSNames As ArrayList = Nothing
        Dim NSModes As ArrayList = Ticked_Events(NSNames)
        If NSModes Is Nothing Then Exit Sub
        ExportSummaryReport(NSModes, NSNames)
    End Sub

    ''' <summary>
    ''' Export / Displacement or Acceleration CSV: for each ticked wave event, the displacement (in
    ''' or mm) or acceleration (g) of R, T and V at each sample, in the event's name with _DISP.CSV
    ''' or _ACCEL.CSV.
    ''' </summary>
    Private Sub mnuExportDispAccel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuExportDisp.Click, mnuExportAccel.Click
        Dim Disp As Boolean = sender Is mnuExportDisp
        Dim NSNames As ArrayList = Nothing
        Dim NSModes As ArrayList = Ticked_Events(NSNames)
        If NSModes Is Nothing Then Exit Sub
        For i As Integer = 0 To NSModes.Count - 1
            If Not NSModes(i).StartsWith("B") Then
                Get_Event(False, Path.GetFileName(NSNames(i)))
                DispAccel_Waves(Disp)
                ExportDispAccel(Pick_Unique_Name(Path.ChangeExtension(NSNames(i), Nothing) & IIf(Disp, "_DISP.CSV", "_ACCEL.CSV")), IIf(Disp, DisplayT, "g"))
            End If
        Next
    End Sub

    ''' <summary>
    ''' Export / PDF report: the report the item's Tag letter picks (Q waveform and BOM, W waveform,
    ''' F FFT, D displacement, A acceleration, each a page or two per ticked wave event; B a page per
    ''' ticked bar event; L one table of all the ticked events), landscape or, with Portrait pages
    ''' ticked, portrait, saved to the PDF file the user names.
    ''' </summary>
    Private Sub mnuPDF_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuPDFQ.Click, mnuPDFW.Click, mnuPDFF.Click, mnuPDFD.Click, mnuPDFA.Click, mnuPDFB.Click, mnuPDFL.Click
        Dim Kind As String = sender.Tag
        Dim NSNames As ArrayList = Nothing
        Dim NSModes As ArrayList = Ticked_Events(NSNames)
        If NSModes Is Nothing Then Exit Sub
        Dim SaveAs As New SaveFileDialog With {.Title = "Save PDF report", .Filter = "PDF files (*.pdf)|*.pdf", .InitialDirectory = Directory.GetCurrentDirectory, .FileName = "Report.pdf"}
        If SaveAs.ShowDialog(Me) <> DialogResult.OK Then Exit Sub

        Dim Doc As New Spire.Pdf.PdfDocument
        Dim Report As New PrintFunctions2023("S" & IIf(mnuPDFPortrait.Checked, "P", "L") & Kind, NSModes, NSNames, Doc)
        If Kind = "L" Then
            Report.NewStart_Print_Report()
        Else
            For i As Integer = 0 To NSModes.Count - 1
                ' The bar report takes the bar events, the others the wave events.
                If NSModes(i).StartsWith("B") = (Kind = "B") Then
                    Get_Event(False, Path.GetFileName(NSNames(i)))
                    If Kind = "F" Then
                        For Ch As Integer = 1 To 4
                            FFTRoutine(False, Ch)
                        Next
                    End If
                    Report.NewStart_Print_Report()
                End If
            Next
        End If
        If Doc.Pages.Count = 0 Then
            MsgBox("None of the ticked events has this kind of report.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "PDF report")
        Else
            Doc.SaveToFile(SaveAs.FileName)
        End If
        Doc.Close()
    End Sub

End Class
