Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Drawing.Printing
Imports System.Drawing
Imports System.IO 'for streamwriter
Imports EASendMail
Imports System.Drawing.Imaging
Imports System.Windows.Forms.DataVisualization.Charting.Chart

Partial Public Class PrintFunctions

    Private Function LandNewPage2(ByVal abc, ByVal PW, ByVal PH)
        Dim sf, sf1 As Drawing.StringFormat
        'declare these regardless of mtd
        Dim rectF14 As Rectangle
        sf = New System.Drawing.StringFormat(System.Drawing.StringFormatFlags.NoClip)
        sf1 = New Drawing.StringFormat(sf)
        sf.LineAlignment = Drawing.StringAlignment.Center
        sf.Alignment = Drawing.StringAlignment.Near

        Dim sf2 As New System.Drawing.StringFormat
        sf2.Alignment = Drawing.StringAlignment.Center
        sf2.LineAlignment = Drawing.StringAlignment.Center

        'vert lines to left of BOM standards part
        abc.addline(CInt(PH * 0.12), (PW + Lmargin), CInt(PH * 0.12), 4)
        abc.addline(CInt(PH * 0.15), (PW + Lmargin), CInt(PH * 0.15), 4)
        abc.addline(CInt(PH * 0.22), (PW + Lmargin), CInt(PH * 0.22), 4)
    End Function

    'the standards are stored as one-off variables in tables with an ANALYSIS_NAME (ParamName) similar to: [33,168/99,211/69,57]
    'I usually limit the number of x,y,x2,y2 lines to 9, starting with line 0, unlimited pairs of XY,X2Y2 can define a single line in my experience, though they all connect to the previous.
    'the standard for 33,168/99,211/69,57 in 'translate pixels to amps and db' format would be 19.00kHz,19.50db/21.00kHz,19.50db/13.80kHz,1.50db
    Private Function BOM_DrawStandard_Print(ByVal g, ByVal PW, ByVal PH, ByVal LandOrPort) 'standards should be [440,177/442,254/325,76]
        'if no standards have been defined, then do nothing?  bad otherwise
        'instr(l,"N/A" will only be found as BOM# N/A or BOM# Naplet
        'instr(l, "~Default~" will be present in all standards in the ANALYSIS_NAME field, both default ones and custom imported ones.

        'sequence always starts with 1, even when there is just one, and will continue until it finds a BOM#X that is "N/A"
        'create a list of imported standard #1's linename like 2010Apr15-BOM1-Line1
        'if their name # is not the first '-BOM'#1 in the sequence, then just import them like the rest of them - just renumbering them within their own 2010Apr15-BOM1-Line# series.
        Dim count As Integer
        Dim L, L1, standardname, linename As String
        Dim linena As New ArrayList 'add the standards that should be plotted...
        Dim x1, x2, y1, y2 As Single 'as defined in bom lines
        Dim get_it_array() As Object
        Dim xushift As Single
        ' On one line, ": count = 0" belongs to the Else branch; count starts at 0 anyway as a
        ' new local. xushift scales each y value before its logarithm.
        If DisplayU = True Then xushift = 1 Else xushift = 0.254 : count = 0
        Dim BOMSETCOUNT As Integer
        BOMSETCOUNT = 0
GetNextBOMName:
        count += 1
        ' Keys BOM1, BOM2 ... are read in order; the first missing key returns "N/A" and ends
        ' the scan, so a gap hides later entries.
        L = GetSetting("SuperGraphics2020", "BOMStandards", "BOM" & count, "N/A")
        standardname = "" 'reset
        If L <> "N/A" And InStr(1, L, "~Default~") > 0 Then
            BOMSETCOUNT += 1
            ' standardname is the text before the first "]"; L1 below is the text between that
            ' "]" and "~Default~". An entry without "]" throws here, outside the Try.
            standardname = L.Substring(0, L.IndexOf("]"))

            L1 = L.Substring(L.IndexOf("]") + 1)
            L1 = L1.Remove(L1.IndexOf("~Default~"), L1.Length - L1.IndexOf("~Default~"))
            ' BOMNameOut is a field and is only appended to here, with names joined by "\".
            BOMNameOut = IIf(BOMSETCOUNT > 1, BOMNameOut & "\" & L1, BOMNameOut & L1)
            linena.Add(standardname) 'save for drawing a little farther below
        End If
        If L = "N/A" Then GoTo drawbom
        GoTo GetNextBOMName '<<loop 

drawbom:
        If linena.Count > 0 Then
            Try 'a case when one bomname is found at least
                Dim allBOMLineCoords As New ArrayList
                For Each standardname In linena
                    count = 0
NextPairSeries:
                    ' Line keys standardname-Line1, -Line2 ... are read until one is missing
                    ' and returns the default.
                    count += 1 : linename = standardname & "-Line" & count : L = GetSetting("SuperGraphics2020", "BOMStandards", linename, "[0,0/0,0/0,0]")
                    If L <> "[0,0/0,0/0,0]" Then
                        If allBOMLineCoords.Count > 0 Then allBOMLineCoords.Add(Nothing) : allBOMLineCoords.Add(Nothing)
                        Dim NextchunkStart As Integer = L.IndexOf("[")
                        Do While L.IndexOf("/", NextchunkStart + 1) <> -1
                            ' Each pass takes the text after the last "[" or "/" up to the
                            ' next "/" and adds its comma-split strings, which become Single
                            ' when assigned below.
                            get_it_array = Split(L.Substring(NextchunkStart + 1, L.IndexOf("/", NextchunkStart + 1) - (NextchunkStart + 1)), ",")
                            allBOMLineCoords.AddRange(get_it_array)
                            NextchunkStart = L.IndexOf("/", NextchunkStart + 1) 'new start
                        Loop
                    End If
                    If L <> "[0,0/0,0/0,0]" Then GoTo NextPairSeries
                Next
                'everything in allBOMLineCoords is a string - like "14.5"  "33.0"
                'sequence is x1,y1,x2,y2
                count = 0
again2:
                ' count moves by 2, so each segment joins point count to point count+1 and
                ' consecutive points form one polyline; a pair of Nothing entries between lines
                ' keeps lines and standards apart. With 6 entries, count 0 and 2 are drawn and
                ' count 4 stops.
                If count <= allBOMLineCoords.Count - 3 AndAlso allBOMLineCoords(count) IsNot Nothing AndAlso allBOMLineCoords(count + 2) IsNot Nothing Then 'allows final potential maximum count to coincide with the end of a set of 4 numbers in data
                    x1 = allBOMLineCoords(count) : y1 = allBOMLineCoords(count + 1) : x2 = allBOMLineCoords(count + 2) : y2 = allBOMLineCoords(count + 3)
                    If LandOrPort Then
                        ' Segments whose x decreases are not drawn.
                        If x1 <= x2 Then
                            ' Landscape: each x decade spans 0.185*PW with x=1 at 0.6*PW;
                            ' y*xushift covers three decades, from 0.01 at 0.95*PH up to 10 at
                            ' 0.55*PH.
                            g.Graphics.DrawLine(B1, CSng(PW * 0.6 + PW * 0.185 * Math.Log10(x1)), CSng(PH * 0.55 + (PH * 0.4 - PH * 0.4 / 3 * (Math.Log10(y1 * xushift) + 2))), CSng(PW * 0.6 + PW * 0.185 * Math.Log10(x2)), CSng(PH * 0.55 + (PH * 0.4 - PH * 0.4 / 3 * (Math.Log10(y2 * xushift) + 2))))
                        End If
                    End If
                    If Not LandOrPort Then
                        If x1 <= x2 Then
                            ' Portrait draws the same segment in three panels whose x=1 sits
                            ' at 0.1, 0.4 and 0.7 of PW, one decade per 0.1*PW; y covers 0.01
                            ' to 10 between 0.96*PH and 0.78*PH.
                            g.graphics.DrawLine(B1, CSng(PW * 0.1 + PW * 0.1 * Math.Log10(x1)), CSng(PH * 0.78 + (PH * 0.18 - PH * 0.18 / 3 * (Math.Log10(y1 * xushift) + 2))), CSng(PW * 0.1 + PW * 0.1 * Math.Log10(x2)), CSng(PH * 0.78 + (PH * 0.18 - PH * 0.18 / 3 * (Math.Log10(y2 * xushift) + 2))))

                            g.graphics.DrawLine(B1, CSng(PW * 0.4 + PW * 0.1 * Math.Log10(x1)), CSng(PH * 0.78 + (PH * 0.18 - PH * 0.18 / 3 * (Math.Log10(y1 * xushift) + 2))), CSng(PW * 0.4 + PW * 0.1 * Math.Log10(x2)), CSng(PH * 0.78 + (PH * 0.18 - PH * 0.18 / 3 * (Math.Log10(y2 * xushift) + 2))))

                            g.graphics.DrawLine(B1, CSng(PW * 0.7 + PW * 0.1 * Math.Log10(x1)), CSng(PH * 0.78 + (PH * 0.18 - PH * 0.18 / 3 * (Math.Log10(y1 * xushift) + 2))), CSng(PW * 0.7 + PW * 0.1 * Math.Log10(x2)), CSng(PH * 0.78 + (PH * 0.18 - PH * 0.18 / 3 * (Math.Log10(y2 * xushift) + 2))))
                        End If
                    End If
                End If
                If count <= allBOMLineCoords.Count - 3 Then
                    count += 2 : GoTo again2
                End If
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End If
    End Function

    Public Function GetAllPeaks(ByVal l As Boolean, ByVal t As Boolean, ByVal V As Boolean, ByVal a As Boolean, ByRef acount As Integer)
        ' Index 0 is unused; samples fill 1 to EDD*ESR.
        Dim data(EDD * ESR + 1) As Object
        Dim i, j, k, m, n, s As Integer
        Dim alarm As Boolean
        For ix As Decimal = 1 To (EDD * ESR)
            ' When several flags are set, the later assignment wins: A over V over T over L.
            If l = True Then data(ix) = WaveL(ix)
            If t = True Then data(ix) = WaveT(ix)
            If V = True Then data(ix) = WaveV(ix)
            If a = True Then data(ix) = WaveA(ix)
        Next

        i = 1 'i is the x coordinate that i'm increasing
        acount = 0
        Do While i < (EDD * ESR) - 1
            'identify the actual lowest point in the y like valley between 2 ranged peaks
            j = 0 : k = 0 : m = 0 : n = 1
            alarm = False ' indicates we found a worthwhihle zig
            ' k is 0 on entry, so this loop always advances i at least once, which keeps the
            ' outer loop moving. It stops at the first sign change after a qualifying peak.
            Do Until (Math.Sign(data(i)) <> Math.Sign(data(i + 1)) And k <> 0) Or i >= EDD * ESR
                ' Only samples with magnitude 4 or more count; k keeps the largest magnitude
                ' in the current half-wave and m its index.
                If Math.Abs(data(i + 1)) >= 4 And Math.Abs(data(i + 1)) > k Then
                    alarm = True : k = Math.Abs(data(i + 1)) : m = i + 1
                    If Math.Abs(data(n)) < k Then n = i + 1
                End If
                i += 1
            Loop
            'now continue to zag in a direction aways from previous preceding positive peak - either until it the data is of the same sign as the first one we broke at
            'or until we find another <3 peak, in which case this zag effort is a failure and we retry for a first peak going up again
            'of course we are not on the first zag item down (so sign(data(i+1) isn't the same as sign(data(i)))
            s = i
            ' Walks back from where the forward scan stopped; j counts the steps taken and is
            ' stored as the peak's second value.
            Do Until (Math.Abs(data(s)) < 2 And s < n) Or (Math.Sign(data(s)) <> Math.Sign(data(s + 1)) And s < n) Or s = 1 'either we have a perfect valley, or we can't even look back far enough yet
                j += 1
                s -= 1
            Loop
            '//////////////////////////// NORMAL UP TRIAD
            'increment a count and place this peak into the array for later superimposing on a duplicate sonogram physically showing detected peaks and stored in X,Y format...
            If alarm Then
                acount += 1 'BOMPeaks serves as a list of all possibly valid peaks as found by this game of cat and mouse algorithm
                ' ReDim Preserve can only grow the last dimension, so peaks are indexed by the
                ' second subscript, starting at 1.
                ReDim Preserve BOMPeaks(1, acount)
                BOMPeaks(0, acount) = k
                BOMPeaks(1, acount) = j
            End If
        Loop
    End Function

End Class
