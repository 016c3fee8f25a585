' Trims the shared peak table BOMPeaks to its strongest entries and draws headers for landscape
' PDF sheets. Get60Peaks replaces BOMPeaks and writes the reduced count back through its ByRef
' argument, so callers must use both afterwards. The three sheet functions share one layout and
' differ only in the title resource string.
Imports System.Text
Imports System.Drawing.Printing
Imports System.Math
Imports SuperGraphics.NET.Module1
Imports System.Windows.Forms.DataVisualization.Charting

Partial Public Class PrintFunctions

#Region "Get60Peaks"
        ''' <summary>
        ''' Selection-sorts by intensity: each pass keeps the largest entry not already chosen.
        ''' Chosen entries are matched on both intensity and position, so equal peaks at different
        ''' positions are kept.
        ''' </summary>
        Public Function Get60Peaks(ByRef BOMCount As Object)
            Dim PeakIntensity As Integer
            Dim PeakIntensityIndex As Integer
            Dim PeakPosition As Integer
            Dim MatchFound As Boolean
            Dim PeakFound As Boolean
            ' Caps the result at 60; for example, BOMCount 75 gives 60 slots, while 12 keeps 12.
            If BOMCount > 60 Then
                PeakIntensity = 60
            Else
                PeakIntensity = BOMCount
            End If

            ' Row 0 holds intensity and row 1 position, as in BOMPeaks; index 0 is unused because
            ' every loop starts at 1.
            Dim TempPeaks(1, PeakIntensity) As Object
            For i = 1 To PeakIntensity
                ' Starting at zero means entries with intensity zero or below are never picked.
                PeakIntensityIndex = 0
                For J = 1 To BOMCount
                    If BOMPeaks(0, J) > PeakIntensityIndex Then
                        For t = 1 To i
                            MatchFound = False
                            If (TempPeaks(0, t) = BOMPeaks(0, J) And TempPeaks(1, t) = BOMPeaks(1, J)) Then
                                MatchFound = True
                                Exit For
                            End If
                        Next
                        If MatchFound = False Then
                            PeakIntensityIndex = BOMPeaks(0, J)
                            PeakPosition = BOMPeaks(1, J)
                            PeakFound = False
                        End If
                    End If
                Next
                TempPeaks(0, i) = PeakIntensityIndex
                TempPeaks(1, i) = PeakPosition
            Next
            ' Later readers of BOMPeaks see only the sorted top peaks.
            BOMPeaks = TempPeaks
            BOMCount = PeakIntensity
        End Function
#End Region

#Region "Save to PDF"
        ' The following sub routines create the PDF sheets

        ' Landscape FFT sheet
        Private Function LandFFT(ByVal g, ByVal PW, ByVal PH)
            ' Frames the area from 60% to 97% of the width and 55% to 95% of the height; with PW
            ' 1000 the box starts at x 600 and is 370 wide.
            g.Graphics.Drawrectangle(System.Drawing.Pens.Black, PW * 0.6, PH * 0.55, PW * 0.97 - PW * 0.6, PH * 0.95 - PH * 0.55)
            MS = g.Graphics.MeasureString(LangRM.GetString("EN1019") & " / " & LangRM.GetString("EN1215"), MedBoldFont)
            ' The measured width centres the title horizontally at mid-height.
            g.Graphics.DrawString(LangRM.GetString("EN1019") & " / " & LangRM.GetString("EN1215"), MedBoldFont, BrM, PW * 0.5 - MS.Width * 0.5, PH * 0.5)
        End Function
        ' Landscape Disp sheet
        Private Function LandDisp(ByVal g, ByVal PW, ByVal PH)
            g.Graphics.Drawrectangle(System.Drawing.Pens.Black, PW * 0.6, PH * 0.55, PW * 0.97 - PW * 0.6, PH * 0.95 - PH * 0.55)
            MS = g.Graphics.MeasureString(LangRM.GetString("EN1019") & " / " & LangRM.GetString("EN1459"), MedBoldFont)
            g.Graphics.DrawString(LangRM.GetString("EN1019") & " / " & LangRM.GetString("EN1459"), MedBoldFont, BrM, PW * 0.5 - MS.Width * 0.5, PH * 0.5)
        End Function
        ' Landscape acceleration sheet
        Private Function LandAccel(ByVal g, ByVal PW, ByVal PH)
            g.Graphics.Drawrectangle(System.Drawing.Pens.Black, PW * 0.6, PH * 0.55, PW * 0.97 - PW * 0.6, PH * 0.95 - PH * 0.55)
            MS = g.Graphics.MeasureString(LangRM.GetString("EN1019") & " / " & LangRM.GetString("EN1481"), MedBoldFont)
            g.Graphics.DrawString(LangRM.GetString("EN1019") & " / " & LangRM.GetString("EN1481"), MedBoldFont, BrM, PW * 0.5 - MS.Width * 0.5, PH * 0.5)
        End Function

#End Region

    End Class
