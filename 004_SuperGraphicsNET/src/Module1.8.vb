' These helpers serve the graphing program: they format pressure readings with a unit, pick a free
' output file name, parse hex text, load language resources and map a ListView click to a column.
' They also find waveform peaks and keep the largest of them. Select_Language must run before
' Get_Language_String, because it sets the shared langRM and langcultNUM. GetAllPeaksTogether
' reads the shared wave arrays and zoom globals and builds a 2-row peak table, which
' Get60PeaksTogether then ranks by amplitude.
Imports Spire
Imports Spire.Pdf
Imports Spire.Pdf.Tables
Imports EASendMail
Imports System.Globalization

Partial Module Module1
	'********** VARIABLE DECLARATIONS **********

	'********** CONTROL VARIABLES **********


	'********** LANGUAGE VARIABLES **********

	'********** DATA VARIABLES **********

	'********** FUNCTIONS **********
    Public Function NEWdBpsi2MB(ByVal dBorpsi, ByVal DPPV)
        ' Returns {True, formatted value, unit}. A non-dB reading is divided by DSConv before any
        ' unit is chosen.
        If Not dBorpsi Then DPPV /= DSConv
        ' GetSetting returns text, which If converts to Boolean. With nothing stored, the default
        ' "False" sends every reading to the dBL, psi or kPa branches.
        If GetSetting("SuperGraphics2020", "Startup", "psimb", CStr(False)) Then 'changed from = "True"...
            If dBorpsi Then
                ' Turns the dB level into a linear value and rounds it to four decimals. For
                ' example, 120 dB gives 10^6 * 2e-7 = 0.2.
                DPPV = Format(((10 ^ (Val(DPPV) / 20)) * 2 * 10 ^ -7), "#.0###")
                ' Can only convert a positive real number to mb, dBs are too small and negative
                If DPPV > 0 Then DPPV *= 0.014507772020725387
            End If
            ' For dB input, the multiply above and this divide cancel, so 120 dB shows as ".2" mb.
            ' Levels whose rounding gave zero stay 0. For linear input, 1 unit becomes about 68.93
            ' mb.
            DPPV = Format(Val(DPPV) / 0.014507772020725387, "#.0###")
            Return New Object() {True, DPPV, "mb"}
        Else
            If dBorpsi Then
                ' dB levels are shown with one decimal, so 94.21 becomes "94.2".
                DPPV = Format(DPPV, "##0.0")
                Return New Object() {True, DPPV, "dBL"}
            Else
                If DisplayU Then
                    DPPV = Format(Val(DPPV), "#.0000##")
                    Return New Object() {True, DPPV, "psi"}
                Else
                    ' Converts with a factor of 6.89, so 2 becomes "13.7800" kPa.
                    DPPV = Format(DPPV * 6.89, "#.0000##")
                    Return New Object() {True, DPPV, "kPa"}
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' This is the same unit choice without the DSConv division and with other formats. TPPV is
    ''' passed ByVal, so the caller's variable never changes, and the unit reaches the caller only
    ''' through the returned array.
    ''' </summary>
    Public Function dBpsi2MB_OLD(ByVal dBorpsi, ByVal DPPV, ByVal TPPV) 'changed July 2010
        If GetSetting("SuperGraphics2020", "Startup", "psimb", CStr(False)) Then 'changed from = "True"...
            If dBorpsi Then
                DPPV = Format(((10 ^ (Val(DPPV) / 20)) * 2 * 10 ^ -7), "0.0000000")
                ' Can only convert a positive real number to mb, dBs are too small and negative
                If DPPV > 0 Then DPPV *= 0.014507772020725387
            End If
            DPPV = Format(Val(DPPV) / 0.014507772020725387, "#.00##")
            TPPV = "mb"
        Else
            If dBorpsi Then
                DPPV = Format(DPPV, "###.0")
                TPPV = "dBL"
            Else
                If DisplayU Then
                    TPPV = "psi"
                    DPPV = Format((Val(DPPV)), "#.00000##")
                Else
                    TPPV = "kPa"
                    DPPV = Format((CDbl(Format(DPPV, "")) * 6.89), "#.00##")
                End If

            End If
        End If
        Return New Object() {True, DPPV, TPPV}
    End Function

    ''' <summary>
    ''' Appends "(n)" before the extension, raising n until no file with that name exists, and
    ''' returns the name unchanged if it is already free.
    ''' </summary>
    Public Function Pick_Unique_Name(ByVal Name_To_Pick) As String 'function to check if a file exists and pick a unique name for it if required
        Dim strPath As String
        Dim strFilename As String
        Dim NameExt As String
        Dim ToReturn As String = Name_To_Pick
        Try
            strFilename = System.IO.Path.GetFileName(Name_To_Pick)  'filename is name+extension
            strPath = Replace(System.IO.Path.GetFullPath(Name_To_Pick), strFilename, "") 'strip off filename to get path
            ' Takes up to 4 characters from the first dot. With no dot, InStr returns 0 and Mid
            ' throws, which sends control to the Catch.
            NameExt = Mid(strFilename, InStr(strFilename, "."), 4) '.pdf or .png etc
            While System.IO.File.Exists(ToReturn)
                If ToReturn.Contains(").") = False Then
                    ' The first collision is always built from the original name, so "report.pdf"
                    ' becomes "report(1).pdf".
                    ToReturn = Name_To_Pick.Substring(0, Name_To_Pick.IndexOf(NameExt)) & "(1)" & Name_To_Pick.Substring(Name_To_Pick.IndexOf(NameExt))
                Else 'just increment number in brackets
                    Dim intstart As Integer
                    Dim intend As Integer
                    Dim ReplaceNumber As Integer
                    ' InStrRev is 1-based, so Substring(0, intstart) keeps the "(" itself.
                    intstart = InStrRev(ToReturn, "(")
                    intend = InStrRev(ToReturn, ")")
                    ' The number between the last "(" and ")" is raised by one. For
                    ' "report(1).pdf", "(" is at 7 and ")" at 9, so Mid reads "1". Substring(0,7)
                    ' gives "report(", and the tail from the character before ".pdf" is ").pdf",
                    ' which yields "report(2).pdf".
                    ReplaceNumber = CType(Mid(ToReturn, intstart + 1, intend - intstart - 1), Single) + 1
                    ToReturn = ToReturn.Substring(0, intstart) & ReplaceNumber & ToReturn.Substring(ToReturn.IndexOf(NameExt) - 1)
                End If
            End While
        Catch ex As Exception
            ' On any exception an existing file's name is prefixed with a ddMMMyyyyHHmmss_ stamp
            ' instead of numbered.
            If System.IO.File.Exists(ToReturn) Then
                ToReturn = System.IO.Path.Combine(System.IO.Path.GetDirectoryName(ToReturn), Date.Now.ToString("ddMMMyyyyHHmmss_") & System.IO.Path.GetFileName(ToReturn)) 'add date & time if anything funny happens (try exception...)
            End If
        End Try
        Return ToReturn
    End Function

    ''' <summary>
    ''' Adds up the hex digit values as a Long. Characters that are not hex add nothing but still
    ''' take a digit position, and empty input gives 0.
    ''' </summary>
    Public Function HEX2DEC(ByVal InputData) As Long 'vb basic function
        On Error GoTo end_p
        Dim i As Integer
        Dim ii As Integer
        Dim temp As Double
        Dim place As Double

        HEX2DEC = 0
        InputData = UCase(InputData)
        temp = 0

        ii = Len(InputData)
        place = 0
        ' Works from the rightmost character, multiplying the place value by 16 at each step. For
        ' "1A", 'A' adds 10*1 and '1' adds 1*16, giving 26.
        For i = ii To 1 Step -1
            place = place * 16
            ' On the first pass place is still 0, so this starts the units digit at 1.
            If place = 0 Then place = 1
            If Mid(InputData, i, 1) = "0" Then
                temp = temp + (0 * place)
            Else
                If Mid(InputData, i, 1) = "1" Then
                    temp = temp + (1 * place)
                Else
                    If Mid(InputData, i, 1) = "2" Then
                        temp = temp + (2 * place)
                    Else
                        If Mid(InputData, i, 1) = "3" Then
                            temp = temp + (3 * place)
                        Else
                            If Mid(InputData, i, 1) = "4" Then
                                temp = temp + (4 * place)
                            Else
                                If Mid(InputData, i, 1) = "5" Then
                                    temp = temp + (5 * place)
                                Else
                                    If Mid(InputData, i, 1) = "6" Then
                                        temp = temp + (6 * place)
                                    Else
                                        If Mid(InputData, i, 1) = "7" Then
                                            temp = temp + (7 * place)
                                        Else
                                            If Mid(InputData, i, 1) = "8" Then
                                                temp = temp + (8 * place)
                                            Else
                                                If Mid(InputData, i, 1) = "9" Then
                                                    temp = temp + (9 * place)
                                                Else
                                                    If Mid(InputData, i, 1) = "A" Then
                                                        temp = temp + (10 * place)
                                                    Else
                                                        If Mid(InputData, i, 1) = "B" Then
                                                            temp = temp + (11 * place)
                                                        Else
                                                            If Mid(InputData, i, 1) = "C" Then
                                                                temp = temp + (12 * place)
                                                            Else
                                                                If Mid(InputData, i, 1) = "D" Then
                                                                    temp = temp + (13 * place)
                                                                Else
                                                                    If Mid(InputData, i, 1) = "E" Then
                                                                        temp = temp + (14 * place)
                                                                    Else
                                                                        If Mid(InputData, i, 1) = "F" Then
                                                                            temp = temp + (15 * place)
                                                                        End If
                                                                    End If
                                                                End If
                                                            End If
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If

                                End If
                            End If
                        End If
                    End If
                End If
            End If
        Next i
' Any runtime error jumps here, so the total gathered so far is returned.
end_p:
        HEX2DEC = CType(temp, Long)

    End Function

    ''' <summary>
    ''' Needs langRM from Select_Language. On an exception it shows the message and reaches End
    ''' Function, so it returns Nothing.
    ''' </summary>
    Public Function Get_Language_String(ByVal LangStringToGet) As String
        Try
            Return langRM.[GetString](LangStringToGet) 'try to get langauge string
        Catch ex As Exception
            MsgBox("Retrieving language string error: " + vbCrLf + vbCrLf + ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Any unrecognised resource name falls back to English. The function always returns Nothing.
    ''' </summary>
    Public Function Select_Language(ByVal LanguageToSet As String, ByVal LanguageForNumbers As String)
        Select Case LanguageToSet
            Case "SuperGraphics.NET.English"
                langRM = My.Resources.English.ResourceManager
            Case "SuperGraphics.NET.Spanish"
                langRM = My.Resources.Spanish.ResourceManager
            Case "SuperGraphics.NET.French"
                langRM = My.Resources.French.ResourceManager
            Case "SuperGraphics.NET.German"
                langRM = My.Resources.German.ResourceManager
            Case Else
                langRM = My.Resources.English.ResourceManager
        End Select
        ' The CultureInfo constructor throws for an unknown culture name, and nothing here catches
        ' that.
        langcultNUM = New CultureInfo(LanguageForNumbers)

        Return Nothing
    End Function

    ''' <summary>
    ''' Returns the zero-based index of the first column whose cumulative right edge is at or beyond
    ''' MouseX.
    ''' </summary>
    Public Function GetColumnIndex(ByVal lvw As Windows.Forms.ListView, ByVal MouseX As Integer) As Integer
        Dim ii As Integer = 0
        Dim ColumnWidths As New List(Of Integer)
        Dim columnright As Integer = 0
        For Each col As Windows.Forms.ColumnHeader In lvw.Columns
            ColumnWidths.Add(col.Width)
            Dim columnleft As Integer = 0
            For jjj As Integer = 0 To ColumnWidths.Count - 1
                columnleft = columnleft + ColumnWidths(jjj)
            Next
            ' The widths so far are summed again for each column. With widths 100 and 50, MouseX
            ' 120 passes edge 100 but fits under edge 150, so the result is 1.
            If MouseX <= columnleft Then
                ii = columnright
                Exit For
            End If
            columnright = columnright + 1
        Next
        ' A click to the right of every column leaves ii at 0.
        Return ii
    End Function

	''' <summary>
	''' Copies one channel's samples, splits them into half-cycles, and records each half-cycle's
	''' peak and width in BOMArray. Row 0 holds the peak magnitude, row 1 the width, and column 0
	''' stays empty.
	''' </summary>
	Public Function GetAllPeaksTogether(ByVal l, ByVal t, ByVal V, ByVal a) As Array 'a parallels that in calcs 1st package, used to run peak find sequence onall strain channels and record peaks in one array
		'zooming out may have truncated part of array loaded in calculation.
		Dim x1, x2 As Integer
		' Without zoom the whole recording is used; otherwise only the zoomed sample range is
		' used.
		If Not Zooming Then
			x1 = 1
			x2 = Convert.ToInt32(EDD * ESR)
		Else
			x1 = GlobalZoomX1
			x2 = GlobalZoomX2
		End If

		' With N = x2 - x1 + 1 samples, entries 1..N are filled. The extra slot N+1 lets
		' Maximums(j+1) be read at the end.
		Dim Maximums(x2 - (x1 - 1) + 1) As Object

		Dim BOMArray(1, 1) As Object

		Dim i As Integer = 1
		If FilteredWave Then
			' When more than one flag is set, the later assignment wins, so a overrides V, V
			' overrides t, and t overrides l.
			For w As Integer = x1 To x2
				If l Then Maximums(i) = WaveLF(w)
				If t Then Maximums(i) = WaveTF(w)
				If V Then Maximums(i) = WaveVF(w)
				If a Then Maximums(i) = WaveAF(w)
				i += 1
			Next
		Else
			For w As Integer = x1 To x2
				If l Then Maximums(i) = WaveL(w)
				If t Then Maximums(i) = WaveT(w)
				If V Then Maximums(i) = WaveV(w)
				If a Then Maximums(i) = WaveA(w)
				i += 1
			Next
		End If

		Dim j As Integer = 1
		Dim pointct As Integer = 0
		Dim BOMMarker As Integer = 0
		Dim RedDiffs As Integer
		Dim MaxBOMMarker As Integer = 1
		Dim MaxMaximum As Integer
		Dim MaxSet As Boolean = False
		Dim k As Integer


		Do While j < x2 - (x1 - 1) - 1

			' The first NumPBSamp samples are skipped without forming any peak.
			If j > NumPBSamp Then
				RedDiffs = 0
				BOMMarker = 0
				MaxMaximum = 0
				MaxBOMMarker = j
				MaxSet = False

				' Moves j forward until the sign changes after a sample of magnitude 4 or more has
				' been seen. Samples 1, 5, 7, 3, -2 at 10..14 stop at j = 13 with RedDiffs 7 and
				' MaxBOMMarker 12.
				Do Until (Math.Sign(Maximums(j)) <> Math.Sign(Maximums(j + 1)) And RedDiffs <> 0) Or j >= x2 - (x1 - 1)
					If Math.Abs(Maximums(j)) >= 4 And Math.Abs(Maximums(j)) > RedDiffs Then
						MaxSet = True
						RedDiffs = Math.Abs(Maximums(j))
						MaxMaximum = j
						If Math.Abs(Maximums(MaxBOMMarker)) < RedDiffs Then MaxBOMMarker = j
					End If
					j += 1
				Loop

				k = j
				' Counts back from j to the last sample before the peak that is below 2 or at a
				' sign change. In the example above, k goes 13, 12, 11 and stops at 10, where |1|
				' < 2, so BOMMarker is 3.
				Do Until (Math.Abs(Maximums(k)) < 2 And k < MaxBOMMarker) Or (Math.Sign(Maximums(k)) <> Math.Sign(Maximums(k + 1)) And k < MaxBOMMarker) Or k = 1
					BOMMarker += 1
					k -= 1
				Loop

				' A half-cycle with no sample of magnitude 4 or more adds nothing. ReDim Preserve
				' can only grow the last dimension, which is why entries are added by column.
				If MaxSet Then
					pointct += 1
					ReDim Preserve BOMArray(1, pointct)
					BOMArray(0, pointct) = RedDiffs
					BOMArray(1, pointct) = BOMMarker
					j += 1
				End If

			Else
				j += 1
			End If
		Loop
		Return BOMArray
	End Function

	''' <summary>
	''' Picks up to 60 entries from the table, ordered by falling peak magnitude, and returns them
	''' in the same 2-row layout starting at column 1.
	''' </summary>
	Public Function Get60PeaksTogether(ByRef BOMArray As Array) As Object
		Dim pointct As Integer = BOMArray.GetUpperBound(1)

		Dim max60 As Integer
		If pointct > 60 Then
			max60 = 60
		Else
			max60 = pointct
		End If

		Dim SixtyPeaks(1, max60) As Object
		Dim PeakMatch, BOMValue As Integer
		Dim Found As Boolean
		' Each pass picks the largest magnitude not yet taken. Because the test is strictly
		' greater, the first entry wins a tie.
		For j As Integer = 1 To max60
			PeakMatch = 0
			For i As Integer = 1 To pointct 'finding the small extra areas.....
				If BOMArray(0, i) > PeakMatch Then
					For pki As Integer = 1 To j
						Found = False
						' An entry counts as already taken only when both its magnitude and its
						' width match a chosen slot.
						If SixtyPeaks(0, pki) = BOMArray(0, i) And SixtyPeaks(1, pki) = BOMArray(1, i) Then
							Found = True
							Exit For
						End If
					Next
					If Not Found Then
						PeakMatch = CType(BOMArray(0, i), Integer)
						BOMValue = CType(BOMArray(1, i), Integer)
					End If
				End If
			Next
			' Magnitudes 7, 9, 7 with widths 3, 2, 5 give (9,2), then (7,3), then (7,5).
			SixtyPeaks(0, j) = PeakMatch
			SixtyPeaks(1, j) = BOMValue
		Next
		Return SixtyPeaks
	End Function

End Module
