' Plots four sample series (LCC, TCC, VCC, ACC) as connected line segments on g.canvas, all in a
' box 19% of PW wide and 8% of PH tall whose right edge sits at 88% of PW. The traces stack down
' from 28% of PH in 12% steps. Each segment starts at the previous sample's clipped height, held
' in one variable per trace. The fourth trace is drawn only when Grafs begins with "S".
Imports System.Drawing.Printing
Imports EASendMail
Imports Spire.Pdf
Imports Spire.Pdf.Graphics

Partial Public Class PrintFunctions2023
    Function PortCal(ByVal g, ByVal PW, ByVal PH)
        Dim DDFact As Integer
        Dim rectX, rectY, starty, EndY, StartX, Amps As Single

        Dim EndX As Single

        Dim SecMin As Integer

        rectX = PW * 0.19
        rectY = PH * 0.08
        Dim PenSet As Single = 0.28

        Dim Amps1, Amps2, Amps3 As Single

        ' SecMin is an Integer, so an odd SAMP has its half rounded to a whole number.
        If NSType = "NS8" Then SecMin = 1 Else SecMin = SAMP / 2

        If ESST = 51200 Then DDFact = 100 Else DDFact = 1

        ' Each trace starts from the box's vertical midline, so its first segment rises or falls
        ' from the centre.
        starty = rectY / 2
        EndY = rectY / 2
        Amps2 = rectY / 2
        Amps3 = rectY / 2

        ' The loop stops at NumCDSamp - 2, so the traces span (NumCDSamp - 2)/NumCDSamp of the box
        ' width.
        For q As Integer = 1 To NumCDSamp - 2

            StartX = ((q - 1) * (rectX / NumCDSamp))
            EndX = (q * (rectX / NumCDSamp))
            For w As Integer = 1 To 4
                Select Case w
                    Case 1
                        ' Three traces share this scale of ESST / DDFact / SecMin over
                        ' 2^GraphBits; the fourth uses the fixed 506 instead.
                        Amps1 = (ESST / DDFact / SecMin) / (2 ^ GraphBits) * (LCC(q) * 0.78125) / 25 * rectY
                    Case 2
                        Amps1 = (ESST / DDFact / SecMin) / (2 ^ GraphBits) * (TCC(q) * 0.78125) / 25 * rectY
                    Case 3
                        Amps1 = (ESST / DDFact / SecMin) / (2 ^ GraphBits) * (VCC(q) * 0.78125) / 25 * rectY
                    Case 4
                        Amps1 = (506 / (2 ^ GraphBits)) * (ACC(q) * 0.78125) / 25 * rectY
                End Select

                ' A zero sample lands on the midline; for example, Amps1 = 3 * rectY gives 2 *
                ' rectY, which is then clamped to rectY.
                Amps = rectY / 2 + Amps1 / 2
                If Amps > rectY Then Amps = rectY
                If Amps < 0 Then Amps = 0
                Select Case w
                    Case 1
                        g.canvas.DrawLine(BL, PW * 0.88 - rectX + StartX, starty + PH * PenSet, PW * 0.88 - rectX + EndX, Amps + PH * PenSet)
                        starty = Amps
                    Case 2
                        g.canvas.DrawLine(BT, PW * 0.88 - rectX + StartX, EndY + PH * PenSet + PH * 0.12, PW * 0.88 - rectX + EndX, Amps + PH * PenSet + PH * 0.12)
                        EndY = Amps
                    Case 3
                        g.canvas.DrawLine(BV, PW * 0.88 - rectX + StartX, Amps2 + PH * PenSet + PH * 0.24, PW * 0.88 - rectX + EndX, Amps + PH * PenSet + PH * 0.24)
                        Amps2 = Amps
                    Case 4
                        If Mid(Grafs, 1, 1) = "S" Then
                            g.canvas.DrawLine(BM, PW * 0.88 - rectX + StartX, Amps3 + PH * PenSet + PH * 0.36, PW * 0.88 - rectX + EndX, Amps + PH * PenSet + PH * 0.36)
                            Amps3 = Amps
                        End If
                End Select
            Next w
        Next q

    End Function
End Class
