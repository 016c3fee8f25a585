' Builds the header block at the top of a printed event report as a Spire.Pdf grid and draws it
' onto the page graphics object g. LandNewPage starts a landscape page by passing g, PW and PH to
' Print_Top. AddTopHeaderGrid fills label/value cell pairs from event fields shared across the
' partial class, such as EDate, ECompany, EGPS and EMC, and swaps several labels and values when
' NSMode is "0B". It then sizes the columns from the orientation letter in _PrintSpec, sets row
' heights from MS, fonts and borders, and draws the grid with a rule under it. Cell text must be
' set before styling and drawing, because Draw renders whatever the grid holds at that moment.
Imports System.Drawing.Printing
Imports Spire.Pdf
Imports Spire.Pdf.Exporting.XPS.Schema
Imports Spire.Pdf.Widget
Imports Spire.Pdf.Graphics
Imports Spire.Pdf.Grid

Partial Public Class PrintFunctions2023


#Region "Variables"
    Dim v As Double


#End Region


    ''' <summary>
    ''' The format and size locals are not passed to Print_Top; only g, PW and PH reach the header
    ''' drawing.
    ''' </summary>
    Private Function LandNewPage(ByVal g, ByVal PW, ByVal PH)
        Dim rectF1 As Rectangle
        Dim format1 As New PdfStringFormat(PdfTextAlignment.Left, PdfVerticalAlignment.Middle)
        Dim format2 As New PdfStringFormat(PdfTextAlignment.Center, PdfVerticalAlignment.Middle)
        Dim rendL As Single = CSng(PW)      ' letter landscape is 1100x850, letter portrait is 850x1100
        Dim rendW As Single = CSng(PH)

        ' ##### Print Header ######
        Print_Top(g, PW, PH)
    End Function
    ''' <summary>
    ''' In each row, cells 0, 2 and 4 hold labels and cells 1, 3 and 5 hold values, which is why the
    ''' styling loop below bolds the even columns.
    ''' </summary>
    Private Sub AddTopHeaderGrid(ByVal g, ByVal PW, ByVal PH)
        Dim grid20 As New PdfGrid()
        grid20.Style.Font = Bold2023_7
        grid20.Columns.Add(7) ' this will have company, location, etc.
        ' results must have date time operator gps trigger time r0 extf etc ex text
        ' header row first
        grid20.Rows.Add()
        Dim row2023 As PdfGridRow = grid20.Rows(0)
        row2023.Cells(0).Value = " "
        row2023.Cells(1).Value = " "
        row2023.Cells(2).Value = " "
        row2023.Cells(3).Value = " "
        row2023.Cells(4).Value = " "

        row2023.Cells(5).Value = " "
        ' first row
        grid20.Rows.Add()
        ' Row 0 is written again here, so its blank placeholders are replaced. Each later block
        ' fills the row one index below the row it has just added.
        row2023 = grid20.Rows(0)
        row2023.Cells(0).Value = "Event Date And Time:"
        Dim TS As TimeSpan = ENDate - EDate
        If NSMode <> "0B" Then
            ' For example, EDD 10, NumPBSamp 256 and ESR 1024 give 10 - 256/1024 = 9.75, shown as
            ' "(9.75 seconds)". Only exactly 1 uses the singular.
            Dim NumSecs As Single = CDbl(EDD) - (NumPBSamp / ESR)


            row2023.Cells(1).Value = EDate.ToString("dd-MMM-yyyy hh:mm:ss tt") & " (" & NumSecs & IIf(NumSecs = 1, " second)", " seconds)")
        Else
            ' Whole days are counted into the hours, so a 26-hour span prints as "26hr".
            row2023.Cells(1).Value = EDate.ToString("dd-MMM-yyyy HH:mm:ss") & " (" & Int(TS.TotalHours) & "hr " & TS.Minutes & "min)"
        End If

        row2023.Cells(2).Value = "Model Number:"
        ' Only NSType "NS7" gets the first model label; every other type gets the "II" label. The
        ' firmware text is appended in both cases.
        row2023.Cells(3).Value = IIf(NSType = "NS7", "MiniSuperGraph v.", "MiniSuperGraph II v.") & FirmEvent


        row2023.Cells(4).Value = "Weight Per Delay:"

        ' Cell 4 was just set and is overwritten here, so "Weight Per Delay:" never shows in this
        ' row. The branch decides the label.
        If NSMode <> "0B" Then
            ' Distance to Source:
            row2023.Cells(4).Value = "Distance to Source:"
        Else
            ' Bars Shown:
            row2023.Cells(4).Value = "Bars Shown:"
        End If

        If NSMode <> "0B" Then
            row2023.Cells(5).Value = IIf(EDistBL > 0, EDistBL & " " & DisplayD, "N")
        Else
            Dim BarY2 As Integer = CInt(DataConversion.Global_Calculations("BarCutRange", EBarIC, 0))
            ' The cut range from Global_Calculations divides the bar count. For example, EBarIC
            ' 120 with BarY2 40 prints "3".
            row2023.Cells(5).Value = CStr(EBarIC / BarY2)     ' number of cuts displayed, showing on graph
        End If

        ' 2nd row
        grid20.Rows.Add()
        row2023 = grid20.Rows(1)
        row2023.Cells(0).Value = "Company:"

        row2023.Cells(1).Value = ECompany
        row2023.Cells(2).Value = "Serial Number:"
        row2023.Cells(3).Value = EGraph
        If NSMode <> "0B" Then
            row2023.Cells(4).Value = "Weight Per Delay:"
        Else
            row2023.Cells(4).Value = "Bars Taken:"
        End If

        If NSMode <> "0B" Then
            row2023.Cells(5).Value = IIf(EMC > 0, EMC & " " & DisplayW, "N")
        Else
            row2023.Cells(5).Value = CStr(EBarIC)
        End If

        ' 3rd row
        grid20.Rows.Add()
        row2023 = grid20.Rows(2)
        row2023.Cells(0).Value = "Location:"
        row2023.Cells(1).Value = ELocation

        row2023.Cells(2).Value = "Calibration Date:"
        row2023.Cells(3).Value = ELC.ToString("dd-MMM-yyyy")


        ' This label is overwritten by both branches below, so only the scaled-distance or
        ' distance label appears.
        row2023.Cells(4).Value = "Samples Per Second:"

        If NSMode <> "0B" Then
            row2023.Cells(4).Value = "Calculated Scale Distance:"
        Else
            row2023.Cells(4).Value = "Distance to Source:"
        End If


        If NSMode <> "0B" Then
            ' IIf evaluates both branches, so the ScaledDist calculation runs even when EMC or
            ' EDistBL is zero and "N" is printed.
            row2023.Cells(5).Value = IIf((EMC = 0) Or (EDistBL = 0), "N", DataConversion.Global_Calculations("ScaledDist", EDistBL, EMC))
        Else
            row2023.Cells(5).Value = IIf(EDistBL > 0, EDistBL & " " & DisplayD, "N")
        End If

        ' 4th row
        grid20.Rows.Add()
        row2023 = grid20.Rows(3)
        row2023.Cells(0).Value = "Operator:"

        row2023.Cells(1).Value = EOperator
        row2023.Cells(2).Value = "GPS Coordinates:"
        Dim GPSValue As String = ""
        Dim Check4 As Single = 2.3
        ' Real coordinates appear only for NS8 units whose Val(FirmEvent) is at least 2.3 and
        ' whose GPSLink is not empty. For example, firmware "2.25" prints "No GPS Data".
        If NSType <> "NS8" Then
            GPSValue = "No GPS Data"
        ElseIf NSType = "NS8" And Val(FirmEvent) >= Check4 Then
            If EGPS.GPSLink = "" Then
                GPSValue = "No GPS Data"
            Else
                GPSValue = GPSText_Build(GPSValue)
            End If
        Else
            GPSValue = "No GPS Data"
        End If
        row2023.Cells(3).Value = GPSValue
        If NSMode <> "0B" Then
            row2023.Cells(4).Value = "Seismic Trigger Level:"
            ' The rate unit is appended only when EST is numeric, so a text setting prints as it
            ' stands.
            row2023.Cells(5).Value = EST & IIf(Not IsNumeric(EST), "", " " & DisplayT & "/s")
        Else
            row2023.Cells(4).Value = langRM.GetString("EN1130") & ": "
            row2023.Cells(5).Value = CStr(EBarBI)
        End If
        ' 5th row
        grid20.Rows.Add()
        row2023 = grid20.Rows(4)
        ' Like compares the date's string form, so a trigger time in 1970 blanks both cells
        ' instead of showing an epoch-origin time.
        If EGPS.EpochTrigger Like "*1970*" Then
            row2023.Cells(0).Value = ""
            row2023.Cells(1).Value = ""
        Else
            row2023.Cells(0).Value = "GPS Trigger Time:"
            row2023.Cells(1).Value = EGPS.EpochTrigger.ToString("dd-MMM-yyyy HH:mm:ss.") & EGPS.Fractional & " (" & GetZoneName(EGPS.UTCOffset) & ")"
        End If

        row2023.Cells(2).Value = "Samples Per Second:"
        row2023.Cells(3).Value = ESR.ToString


        If NSMode <> "0B" Then
            row2023.Cells(4).Value = "Air Overpressure Trigger Level:"
            Dim AirOverpressure = NEWdBpsi2MB(True, EAT)
            ' "N" is printed when element 1 parses to 0. Otherwise elements 1 and 2 are joined
            ' with no space between them.
            row2023.Cells(5).Value = IIf(Val(AirOverpressure(1)) = 0, "N", AirOverpressure(1) & AirOverpressure(2))
        Else
            row2023.Cells(4).Value = langRM.GetString("EN1131") & " (min): "
            row2023.Cells(5).Value = CStr(EBarSI)
        End If
        ' 6th row
        grid20.Rows.Add()
        row2023 = grid20.Rows(5)
        row2023.Cells(0).Value = langRM.GetString("EN1139") & " : "
        row2023.Cells(1).Value = ENotes
        grid20.Rows.Add()
        Dim GI As Integer = 0
        Dim Orientation As String
        ' Only columns 0 to 5 are sized; column 6 keeps its default width. Landscape widths sum to
        ' 0.715 of PW (786.5 when PW is 1100), and portrait widths sum to 0.975 (828.75 when PW is
        ' 850). Any letter other than L or P leaves every width at its default.
        Do Until GI > 5
            Orientation = _PrintSpec.Substring(1, 1)
            Select Case Orientation
                Case "L"
                    Select Case GI
                        Case 0
                            grid20.Columns(GI).Width = PW * 0.095
                        Case 1
                            grid20.Columns(GI).Width = PW * 0.17
                        Case 2
                            grid20.Columns(GI).Width = PW * 0.1
                        Case 3
                            grid20.Columns(GI).Width = PW * 0.13
                        Case 4
                            grid20.Columns(GI).Width = PW * 0.12
                        Case 5
                            grid20.Columns(GI).Width = PW * 0.1
                        Case Else
                    End Select

                Case "P"
                    Select Case GI
                        Case 0
                            grid20.Columns(GI).Width = PW * 0.15
                        Case 1
                            grid20.Columns(GI).Width = PW * 0.25
                        Case 2
                            grid20.Columns(GI).Width = PW * 0.15
                        Case 3
                            grid20.Columns(GI).Width = PW * 0.2
                        Case 4
                            grid20.Columns(GI).Width = PW * 0.15
                        Case 5
                            grid20.Columns(GI).Width = PW * 0.075
                        Case Else
                    End Select
            End Select
            GI += 1
        Loop

        ' A span of 5 makes notes cell 1 cover columns 1 through 5, so the notes text can run
        ' across the rest of the row.
        grid20.Rows(5).Cells(1).ColumnSpan = 5   ' enable span 6 columns for notes
        MS = Bold2023_7.MeasureString("H")
        ' formating the cells' font , etc. here
        For i As Integer = 0 To grid20.Rows.Count - 1
            row2023 = grid20.Rows.Item(i)
            ' Rows are one unit taller than the measured "H" height of the bold font, so each row
            ' fits a single line of text.
            row2023.Height = (MS.Height) + 1

            For b As Integer = 0 To grid20.Columns.Count - 1
                row2023.Cells(b).Style.Borders.All = New PdfPen(Color.Transparent)
                ' Even columns hold labels and get the bold font; odd columns hold values and get
                ' the light font. Borders are transparent, so only the rule drawn below separates
                ' the header from the page.
                If b Mod 2 = 0 Then
                    row2023.Cells(b).Style.Font = Bold2023_7
                Else
                    row2023.Cells(b).Style.Font = Lite2023_7
                End If
            Next
        Next
        ' draw header grid
        If _PrintSpec.Substring(1, 1) = "L" Then
            ' The rule's right end matches the grid's right edge in both layouts: 0.015 + 0.715 =
            ' 0.73 in landscape and 0.015 + 0.975 = 0.99 in portrait. With PH 850 in landscape,
            ' the grid starts at y 68 and the rule sits at CInt(165.75) = 166.
            grid20.Draw(g, New PointF(PW * 0.015, PH * 0.08))
            g.canvas.DrawLine(Pen2023Synenor, PW * 0.01, CInt(PH * 0.195), PW * 0.73, CInt(PH * 0.195))
        Else
            grid20.Draw(g, New PointF(PW * 0.015, PH * 0.05))
            g.canvas.DrawLine(Pen2023Synenor, PW * 0.01, CInt(PH * 0.137), PW * 0.99, CInt(PH * 0.137))
        End If
    End Sub

End Class
