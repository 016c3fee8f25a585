' Draws the fixed grid and column captions for a new portrait print page, after Print_Top has
' drawn the top of the page. PortNewPage uses the class's shared state: pens B1 and B2, margins
' Lmargin and Tmargin, the fonts, the resource manager langRM and the reused measurement MS.
' NSMode chooses between two layouts. One is a four-column caption band. When NSMode is "0B", the
' page is instead split into two halves by a narrow gutter, with a title block below.
Imports System
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports System.Windows.Forms
Imports System.Data.OleDb
Imports System.Drawing.Imaging
Imports System.Text

Partial Public Class PrintFunctions

    ''' <summary>
    ''' g is the print-page event argument, and PW and PH are the printable width and height. Every
    ''' position is a fraction of PW or PH, so the grid scales with the paper size.
    ''' </summary>
    Private Function PortNewPage(g, PW, PH)

        ' Print_Top runs first, so the grid drawn here is laid over the page top it prepares.
        Print_Top(g, PW, PH)

        If NSMode <> "0B" Then  'If not BIM, Otherwise they just cut together.

            ' Horizontal rules at 14% and 28% of the height enclose the caption band.
            g.Graphics.DrawLine(B2, Lmargin, CSng(PH * 0.14), PW + Lmargin, CSng(PH * 0.14)) '1
            g.Graphics.DrawLine(B2, Lmargin, CSng(PH * 0.28), PW + Lmargin, CSng(PH * 0.28)) '1

            ' Vertical dividers at 33%, 50% and 80% of the width split the band into four columns.
            g.Graphics.DrawLine(B2, CSng(PW * 0.33), CSng(PH * 0.14), CSng(PW * 0.33), CSng(PH * 0.28)) 'two verticals can share single horiz.
            g.Graphics.DrawLine(B2, CSng(PW * 0.5), CSng(PH * 0.14), CSng(PW * 0.5), CSng(PH * 0.28))
            g.Graphics.DrawLine(B2, CSng(PW * 0.8), CSng(PH * 0.14), CSng(PW * 0.8), CSng(PH * 0.28))

            '********
            MS = g.Graphics.MeasureString(langRM.GetString("EN1190"), ElevBoldFont)
            ' Each caption is centred in its column by taking half the column width minus half the
            ' measured text width. For PW 700, the first column is 231 wide, so the text centre is
            ' at 115.5 plus Lmargin.
            g.Graphics.DrawString(langRM.GetString("EN1190"), ElevBoldFont, Brushes.Black, Lmargin + (((PW * 0.33) / 2) - (MS.Width / 2)), PH * 0.15)

            MS = g.Graphics.MeasureString(langRM.GetString("EN1191"), ElevBoldFont)
            ' This column runs from 33% to 50%. Its centre is 0.5PW minus half of 0.17PW, which is
            ' 0.415PW, or 290.5 when PW is 700.
            g.Graphics.DrawString(langRM.GetString("EN1191"), ElevBoldFont, Brushes.Black, Lmargin + ((PW * 0.5) - ((PW * 0.5) - (PW * 0.33)) / 2 - MS.Width / 2), PH * 0.15)

            MS = g.Graphics.MeasureString(langRM.GetString("EN1195"), ElevBoldFont)
            g.Graphics.DrawString(langRM.GetString("EN1195"), ElevBoldFont, Brushes.Black, Lmargin + ((PW * 0.8) - ((PW * 0.8) - (PW * 0.5)) / 2 - MS.Width / 2), PH * 0.15)

            MS = g.Graphics.MeasureString(langRM.GetString("EN1196"), ElevBoldFont)
            ' The last column runs from 80% to 100%, so its centre is at 0.9PW.
            g.Graphics.DrawString(langRM.GetString("EN1196"), ElevBoldFont, Brushes.Black, Lmargin + (PW - (PW - (PW * 0.8)) / 2 - MS.Width / 2), PH * 0.15)
            '********

        Else

            g.Graphics.DrawLine(B2, Lmargin, CSng(PH * 0.14), PW + Lmargin, CSng(PH * 0.14)) '1
            g.Graphics.DrawLine(B2, Lmargin, CSng(PH * 0.28), PW + Lmargin, CSng(PH * 0.28)) '1
            ' A third rule at 30% closes off a thin strip that holds the second row of captions.
            g.Graphics.DrawLine(B2, Lmargin, CSng(PH * 0.3), PW + Lmargin, CSng(PH * 0.3)) '1

            g.Graphics.DrawLine(B2, CSng(PW * 0.49), CSng(PH * 0.14), CSng(PW * 0.49), CSng(PH * 0.28)) 'two verticals can share single horiz.
            g.Graphics.DrawLine(B2, CSng(PW * 0.51), CSng(PH * 0.14), CSng(PW * 0.51), CSng(PH * 0.28))

            ' These two diagonals cross the 49%–51% gutter inside that strip, forming an X.
            g.Graphics.DrawLine(B2, CSng(PW * 0.49), CSng(PH * 0.28), CSng(PW * 0.51), CSng(PH * 0.3))
            g.Graphics.DrawLine(B2, CSng(PW * 0.51), CSng(PH * 0.28), CSng(PW * 0.49), CSng(PH * 0.3))

            ' Below the strip, the gutter walls run from 32% down to 98% of the height plus
            ' Tmargin.
            g.Graphics.DrawLine(B2, CSng(PW * 0.49), CSng(PH * 0.32), CSng(PW * 0.49), CSng((PH * 0.98) + Tmargin)) 'two verticals can share single horiz.
            g.Graphics.DrawLine(B2, CSng(PW * 0.51), CSng(PH * 0.32), CSng(PW * 0.51), CSng((PH * 0.98) + Tmargin))

            'Verticles for Title Block.
            g.Graphics.DrawLine(B1, CSng(((PW * 0.49) / 2) + Lmargin), CSng(PH * 0.3), CSng(((PW * 0.49) / 2) + Lmargin), CSng(PH + Tmargin))

            ' The right half's divider sits at its centre, PW minus half of 0.51PW, which is about
            ' 0.745PW.
            g.Graphics.DrawLine(B1, CSng(PW - ((PW * 0.51) / 2) + Lmargin), CSng(PH * 0.3), CSng(PW - ((PW * 0.51) / 2) + Lmargin), CSng(PH + Tmargin))

            '********
            MS = g.Graphics.MeasureString(langRM.GetString("EN1190"), ElevBoldFont)
            g.Graphics.DrawString(langRM.GetString("EN1190"), ElevBoldFont, Brushes.Black, Lmargin + (((PW * 0.49) / 2) - (MS.Width / 2)), PH * 0.15)
            '********

            '********
            MS = g.Graphics.MeasureString(langRM.GetString("EN1084"), ElevBoldFont)
            ' This caption is centred between 51% and 99% of the width, at 0.75PW.
            g.Graphics.DrawString(langRM.GetString("EN1084"), ElevBoldFont, Brushes.Black, Lmargin + ((PW * 0.99) - ((PW * 0.99) - (PW * 0.51)) / 2 - (MS.Width / 2)), PH * 0.15)

            MS = g.Graphics.MeasureString(langRM.GetString("EN1085"), TwelBoldFont)
            ' The second-row captions at 28% use the smaller bold font. Each is centred over its
            ' half's title-block divider.
            g.Graphics.DrawString(langRM.GetString("EN1085"), TwelBoldFont, Brushes.Black, Lmargin + (((PW * 0.49) / 2) - (MS.Width / 2)), PH * 0.28)

            MS = g.Graphics.MeasureString(langRM.GetString("EN1086"), TwelBoldFont)
            g.Graphics.DrawString(langRM.GetString("EN1086"), TwelBoldFont, Brushes.Black, Lmargin + (PW - ((PW * 0.51) / 2) - (MS.Width / 2)), PH * 0.28)
            '********

        End If

    End Function

End Class
