' Prints a portrait report onto a canvas. It takes the canvas client size as the drawing scale,
' starts a new page, and then draws the sections chosen by the third character of _PrintSpec, all
' at that same scale.
Imports EASendMail
Imports System.Math
Imports System.Windows.Forms.DataVisualization.Charting
Imports Spire

Partial Public Class PrintFunctions2023

    Private u As Double

    Private Function Print_Portrait_Reports(g)
        Dim ScaleX, ScaleY As Single
        ScaleY = g.Canvas.ClientSize.height
        ScaleX = g.Canvas.ClientSize.width
        LandNewPage(g, ScaleX, ScaleY) 'Report landscape'
        ' Index 2 is the spec's third character, so _PrintSpec needs at least three characters or
        ' Substring throws. A letter with no matching case leaves only the blank new page.
        Select Case _PrintSpec.Substring(2, 1)
            Case "P", "Q"
                PortWave(g, ScaleX, ScaleY)
                ' DoEvents lets pending window messages run between drawing sections.
                Application.DoEvents()
                PortBOM(g, ScaleX, ScaleY)
                Application.DoEvents()
            Case "F"
                PortWave(g, ScaleX, ScaleY)
                Application.DoEvents()
                PortBOM(g, ScaleX, ScaleY)
                Application.DoEvents()
                PortFFT(ScaleX, ScaleY)
            Case "D"
                PortWave(g, ScaleX, ScaleY)
                PortBOM(g, ScaleX, ScaleY)
                PortDispAccel(g, ScaleX, ScaleY, True)
            Case "A"
                PortWave(g, ScaleX, ScaleY)
                PortDispAccel(g, ScaleX, ScaleY, False)
                LandStats(g, ScaleX, ScaleY)

            Case "W"
                PortWave(g, ScaleX, ScaleY)
            Case "B"
                PortBar(g, ScaleX, ScaleY)
                PortBOM(g, ScaleX, ScaleY)

            Case "L"
                ' "L" draws only the summary list, with no waveform section.
                SumListTemp(g, ScaleX, ScaleY)
            Case "T"
                PortWave(g, ScaleX, ScaleY)
                PortBOM(g, ScaleX, ScaleY)
                PortFilter(ScaleX, ScaleY)
        End Select

    End Function

End Class
