' Helper routines for a recording-file tool. The largest one copies a binary event file to a new
' file, writing company, operator, location and notes text into fixed-size header fields and
' storing distance and weight values as 4-byte hex fields. Other routines save a buffer under a
' file name that does not collide with existing files, map hour offsets to zone labels, round
' values to a step, compute great-circle distances and look up coordinates for an address. Several
' routines share module-level state defined elsewhere, such as the header strings, DisplayU,
' RemoteSerial, FileToUse and Form1 controls.
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Text.RegularExpressions
Imports System.Math
Imports System.Xml

Partial Module Module1

#Region "General Functions"

    ''' <summary>
    ''' Returns the path of the written "&lt;name&gt;_NSC&lt;ext&gt;" copy. The source is either a
    ''' temporary file made by synenor_ReadSynenorCreateTmp or, when that call returns 1, the event
    ''' file itself. The whole source is read into memory, header fields are overwritten and exactly
    ''' sizeindex bytes are written out.
    ''' </summary>
    Function Write_NSC_NSZ(ByVal Headers, ByVal txtCompany, ByVal txtLocation, ByVal txtOperator, ByVal txtNotes, ByVal txtDistance, ByVal txtWeightPD, ByVal EventCodeName) As String

        Try
            'create output stream '
            Dim PathOnlyEX As String = Path.GetDirectoryName(EventCodeName) & "\" & Path.GetFileName(EventCodeName).Replace(Path.GetExtension(EventCodeName), "")

            PathOnlyEX = PathOnlyEX.Replace("\\", "\")

            Dim pEventName As String = EventCodeName
            Dim pNewTMPName As String = PathOnlyEX & ".TMP"
            Dim pNewName As String = PathOnlyEX & "_NSC" & Path.GetExtension(EventCodeName)
            Dim value As Integer = synenor_ReadSynenorCreateTmp(pEventName, pNewTMPName)

            If value = 1 Then pNewTMPName = pEventName

            Dim sizeindex As Integer = FileLen(pNewTMPName)

            Dim inDatafs As New FileStream(pNewTMPName, FileMode.Open)
            Dim outDatafs As New FileStream(pNewName, FileMode.Create)

            Dim sizeoftarget As Integer = sizeindex

            Dim Address As Boolean = True

            If Address = True Then
                ' When Headers is False, the form values first replace the shared header globals.
                ' Otherwise the values already held in the globals are written unchanged.
                If Not (Headers) Then
                    ECompany = txtCompany
                    ELocation = txtLocation
                    EOperator = txtOperator
                    ENotes = Replace(txtNotes, Constants.vbCrLf, "")
                End If
                Dim bArray(sizeindex) As Byte
                Dim bArraytmp(sizeindex) As Byte
                inDatafs.Read(bArray, 0, sizeoftarget)
                bArraytmp = bArray
                Dim strdatabeg As String = ""
                'check for data - move table directly after diskdata recorded and SN,comp,loc,ope,notes
                Dim pos As Integer
                ' Scans for the byte pair A5 5A. Only its position is used: a match at 0 or 1
                ' selects the shorter header layout here and the distance offset further down. A
                ' file without the pair ends the scan at sizeindex.
                For pos = 0 To sizeindex - 1
                    If Hex(bArray(pos)) & Hex(bArray(pos + 1)) = "A55A" Then Exit For
                Next
                Dim end_header As Integer
                If pos = 0 Or pos = 1 Then end_header = 166 Else end_header = 220
                '& SN,comp,loc,ope,notes

                For i As Integer = 0 To end_header - 1
                    bArraytmp(i) = bArray(i)
                Next

                ' Each text field is zero-padded and longer text is cut off. With end_header =
                ' 166, company fills 166–197, operator 198–229, location 230–261 and notes
                ' 262–363.
                For i As Integer = end_header To end_header + 32 - 1
                    If (i - end_header) >= Len(ECompany) Then
                        bArraytmp(i) = 0
                    Else
                        ' Mid$ is 1-based, so i - (end_header - 1) maps byte offset end_header to
                        ' character 1. Asc stores one byte per character.
                        bArraytmp(i) = Asc(Mid$(ECompany, i - (end_header - 1), 1))
                    End If
                Next

                end_header = end_header + 32

                For i As Integer = end_header To end_header + 32 - 1
                    If (i - end_header) >= Len(EOperator) Then
                        bArraytmp(i) = 0
                    Else
                        bArraytmp(i) = Asc(Mid$(EOperator, i - (end_header - 1), 1))
                    End If
                Next

                end_header = end_header + 32

                For i As Integer = end_header To end_header + 32 - 1
                    If (i - end_header) >= Len(ELocation) Then
                        bArraytmp(i) = 0
                    Else
                        bArraytmp(i) = Asc(Mid$(ELocation, i - (end_header - 1), 1))
                    End If
                Next

                end_header = end_header + 32

                ' The notes field is 102 bytes rather than 32. The CR/LF pairs removed earlier do
                ' not use up any of that space.
                For i As Integer = end_header To end_header + 102 - 1
                    If (i - end_header) >= Len(ENotes) Then
                        bArraytmp(i) = 0
                    Else
                        bArraytmp(i) = Asc(Mid$(ENotes, i - (end_header - 1), 1))
                    End If
                Next
                Dim strOutput As String = "        "


                ' The unit the box carries ("120ft") is stripped, and an empty or letters-only
                ' entry leaves the field as spaces.
                txtDistance = Regex.Replace(txtDistance, "[^\d.]", "")
                ' When DisplayU is False, the entry is treated as metres and converted to feet.
                ' Weight is converted from kilograms to pounds in the same way below.
                If IsNumeric(txtDistance) And Not DisplayU Then txtDistance = txtDistance * 3.2808399
                If IsNumeric(txtDistance) Then
                    ' The value is stored in hundredths as 8 hex digits. For example, 120 becomes
                    ' 12000, which is "2EE0", padded to "00002EE0". This is written as the bytes
                    ' 00 00 2E E0, most significant byte first.
                    strOutput = RSet(Hex(txtDistance * 100), 8)

                    strOutput = Replace(strOutput, Chr(32), "0")
                End If
                Dim pointertolist As Integer

                ' The distance field sits at 92 when the marker was found at offset 1 and at 146
                ' otherwise. The weight field always takes the next 4 bytes.
                If pos = 1 Then pointertolist = 92 Else pointertolist = 146
                For k As Integer = 1 To 8 Step 2
                    bArraytmp(pointertolist + (k \ 2 + 1) - 1) = HEX2DEC(Mid$(strOutput, k, 2))
                Next k
                strOutput = "        " 'now weight
                txtWeightPD = Regex.Replace(txtWeightPD, "[^\d.]", "")
                If IsNumeric(txtWeightPD) And Not DisplayU Then txtWeightPD = txtWeightPD * 2.2046226
                If IsNumeric(txtWeightPD) Then
                    strOutput = RSet(Hex(txtWeightPD * 100), 8)
                    strOutput = Replace(strOutput, Chr(32), "0")
                End If

                For k As Integer = 1 To 8 Step 2
                    bArraytmp(pointertolist + 4 + (k \ 2 + 1) - 1) = HEX2DEC(Mid$(strOutput, k, 2))
                Next k
                ' The buffers are sizeindex + 1 bytes long, but only the original file length is
                ' written. The output therefore has the same size as its source.
                outDatafs.Write(bArraytmp, 0, sizeindex)
                inDatafs.Close()
                outDatafs.Close()

            End If

            Write_NSC_NSZ = pNewName
        Catch ex As Exception
            ' Any exception ends here. Because the function returns String, the result is False
            ' converted to text rather than a path.
            Write_NSC_NSZ = False
        End Try
    End Function

    ''' <summary>
    ''' Maps a whole-hour offset to a label. Both +12 and −12 give "Samoa", and any offset not
    ''' listed, including fractional ones, gives "N/A".
    ''' </summary>
    Function GetZoneName(ByVal Offset) As String
        GetZoneName = Nothing

        Select Case Offset
            Case 0
                GetZoneName = "GMT"
            Case 1
                GetZoneName = "W.Africa"
            Case 2
                GetZoneName = "C.Africa"
            Case 3
                GetZoneName = "Moscow"
            Case 4
                GetZoneName = "Afghanistan"
            Case 9
                GetZoneName = "C.Australia"
            Case 10
                GetZoneName = "E.Australia"
            Case -5
                GetZoneName = "Eastern"
            Case -6
                GetZoneName = "Central"
            Case -7
                GetZoneName = "Mountain"
            Case -8
                GetZoneName = "Pacific"
            Case -9
                GetZoneName = "Alaska"
            Case 12, -12
                GetZoneName = "Samoa"
            Case Else
                GetZoneName = "N/A"
        End Select

    End Function

    ''' <summary>
    ''' Writes a fixed Data/Person document to a fixed path and then shows a confirmation box. No
    ''' value is assigned as the result.
    ''' </summary>
    Function Write_XML_Headers()

        'WRITE *.XML FILE FOR HEADER INFORMATION...

        Dim settings As New XmlWriterSettings()
        settings.Indent = True

        Dim writer As XmlWriter = XmlWriter.Create("c:\sampleuser\MyXML.xml", settings)

        ' Write XML data.
        With writer
            .WriteStartDocument()
            .WriteComment("XML Database.")
            .WriteStartElement("Data")

            .WriteStartElement("Person")
            .WriteStartElement("FirstName")

            .WriteString("Alex")
            .WriteEndElement()

            .WriteStartElement("LastName")
            .WriteString("Example")
            .WriteEndElement()

            .WriteEndElement()
            .WriteEndDocument()
            .Close()
        End With

        MessageBox.Show("XML file saved.")

    End Function

    ''' <summary>
    ''' Saves BufferData, from the offset given by Find_Starting_Point_NS5 to its end, into the
    ''' current directory. The name is "&lt;header&gt;-&lt;FileToUse&gt;.NSB", with the header taken
    ''' from TextBox9 when CheckBox1 is checked and from RemoteSerial otherwise. Returns the name
    ''' used.
    ''' </summary>
    Function Save_NS5File_To_Unique_Name(ByVal BufferData) As String
        Dim Filename As String
        Dim SavePath As String = System.IO.Directory.GetCurrentDirectory
        Dim Extension As String = ".NSB"
        Dim Slash_Str As String
        If SavePath.Substring(Len(SavePath)) <> "\" Then
            Slash_Str = "\"
        Else
            Slash_Str = ""
        End If
        Dim HeaderInfo As String = ""
        If Form1.CheckBox1.Checked Then
            HeaderInfo = Form1.TextBox9.Text
        Else
            HeaderInfo = RemoteSerial
        End If

        Filename = SavePath & Slash_Str & HeaderInfo & "-" & FileToUse & Extension
        ' The first collision inserts "(1)" before the extension. Later collisions read the number
        ' between the last "(" and ")" and add one, so "A-x.NSB" becomes "A-x(1).NSB" and then
        ' "A-x(2).NSB".
        Do While File.Exists(Filename) = True
            If Filename.Contains(").") = False Then
                Filename = Filename.Substring(0, Filename.IndexOf(Extension)) & "(1)" & Filename.Substring(Filename.IndexOf(Extension))
            Else
                Dim pos1 As String = InStrRev(Filename, "(") ' ' Set search start.
                Dim pos2 As String = InStrRev(Filename, ")") ' ' set search end
                Dim length As String = CSng(Mid(Filename, pos1 + 1, pos2 - pos1 - 1)) + 1
                ' Keeps everything up to and including "(", then the new number, then the text
                ' from the character before the extension, which is the ")".
                Filename = Filename.Substring(0, pos1) & length & Filename.Substring(Filename.IndexOf(Extension) - 1)
            End If
        Loop

        Dim strOut(0) As Byte

        Dim startoffset As Integer = Find_Starting_Point_NS5(strOut, 1, BufferData)
        Dim Data_To_write(BufferData.length - startoffset - 1) As Byte

        Array.Copy(BufferData, startoffset, Data_To_write, 0, (BufferData.length - startoffset))
        Dim foutput As New FileStream(Filename, FileMode.OpenOrCreate, FileAccess.Write)
        foutput.Write(Data_To_write, 0, Data_To_write.Length)
        foutput.Close()
        Save_NS5File_To_Unique_Name = Filename
    End Function

    Function GetUserName() As String

        If TypeOf (My.User.CurrentPrincipal) Is System.Security.Principal.WindowsPrincipal Then
            Dim parts() As String = Split(My.User.Name, "\")
            Dim username As String = parts(1)
            Return username
        Else
            Return My.User.Name
        End If

    End Function

    Sub Build_BOM_LINES()
        Dim read = MsgBox("Frequency Plot Standards need to be imported to your registry" + vbCrLf + vbCrLf + "Click OK to proceed", vbSystemModal, "Registry Import required!")
        If read = vbCancel Then
            Exit Sub
        End If

        ' The standards file is looked for in the SuperGraphics 2 folder first and then in its
        ' parent folder.
        Dim regcheck As String = "C:\SYNENOR SEISMOGRAPHS\SuperGraphics 2\BOMStandards.reg"
        If File.Exists(regcheck) = False Then
            regcheck = "C:\SYNENOR SEISMOGRAPHS\BOMStandards.reg"
        End If
        If File.Exists(regcheck) Then
            ' The "/s" switch makes regedit import the file without prompting. The path is quoted
            ' because it contains spaces.
            Process.Start("regedit", "/s " & ControlChars.Quote & regcheck.ToString & ControlChars.Quote)
        Else
            MsgBox("Unable to find the standards file. Please contact Synenor support at SUPPORT@SYNENOR.EXAMPLE or call the main number, thank you.", vbSystemModal, "Standards missing!")
        End If

    End Sub

#End Region


    Public Enum RoundType
        Nearest
        Up
        Down
    End Enum

    ''' <summary>
    ''' Scales the value so that one step equals 1, rounds to a whole number and scales back. For
    ''' example, 7.3 with step 0.25 becomes 29.2, which gives 7.25 for Nearest and Down and 7.5 for
    ''' Up. A zero step makes the Decimal division throw.
    ''' </summary>
    Public Function RoundAmount(value As Decimal, stepAmount As Decimal, Optional type As RoundType = RoundType.Nearest) As Decimal
        Dim inversedStep As Decimal = 1 / stepAmount

        Dim inversedValue As Decimal = value * inversedStep

        Select Case type
            Case RoundType.Nearest
                ' Math.Round on a Decimal rounds midpoints to the even neighbour, so 29.5 rounds
                ' to 30 and 28.5 rounds to 28.
                inversedValue = System.Math.Round(inversedValue)
                Exit Select
            Case RoundType.Up
                inversedValue = System.Math.Ceiling(inversedValue)
                Exit Select
            Case RoundType.Down
                inversedValue = System.Math.Floor(inversedValue)
                Exit Select
            Case Else
                Throw New ArgumentException(String.Format("Unknown type: {0}", type), "type")
        End Select


        Return inversedValue / inversedStep
    End Function

#Region "GPS Distance Calculation Routines"


    ''' <summary>
    ''' Haversine distance on a 6371 km sphere, computed in Single precision and returned in miles.
    ''' Two points one degree of latitude apart on the same meridian give about 111.2 km, or about
    ''' 69.1 miles.
    ''' </summary>
    Function GPS_Distance(ByVal lat1, ByVal lon1, ByVal lat2, ByVal lon2)

        Dim earthRadiusKm As Integer = 6371

        Dim dLat As Single = degreesToRadians(lat2 - lat1)
        Dim dLon As Single = degreesToRadians(lon2 - lon1)

        lat1 = degreesToRadians(lat1)
        lat2 = degreesToRadians(lat2)

        ' The variable a is the squared half-chord between the points. Because lat1 and lat2 were
        ' converted to radians just above, Cos receives radians.
        Dim a As Single = Sin(dLat / 2) * Sin(dLat / 2) + Sin(dLon / 2) * Sin(dLon / 2) * Cos(lat1) * Cos(lat2)
        Dim c As Single = 2 * Atan2(Sqrt(a), Sqrt(1 - a))

        Dim distKM As Single = earthRadiusKm * c

        Dim distMILES As Single = distKM * 0.62137119 'kilometers to miles

        Return distMILES 'distance in Miles

    End Function

    Function degreesToRadians(ByVal degrees) 'helper to convert from degrees to radians
        Return degrees * PI / 180
    End Function

    ''' <summary>
    ''' Sends a blocking GET through the MSXML ServerXMLHTTP COM object, using late binding. The
    ''' result is "lat,lon" taken from the first two comma-separated fields of the response text, or
    ''' "none" if the response is empty, reports an error or has no comma.
    ''' </summary>
    Function fgGetLatAndLongUsingAddress(sAddress As String) As String
        Dim sResponse As String
        Dim sGPS_Loc As String = "none"
        Dim sURL As String
        Dim objHTTP
        ' Spaces in the address become "+" so that it can form a query string. No other characters
        ' are encoded.
        sURL = "http://geocoding.geo.census.gov?address=" & Replace(sAddress, " ", "+")
        objHTTP = CreateObject("Msxml2.ServerXMLHTTP")
        objHTTP.Open("GET", sURL, False)
        objHTTP.send()
        sResponse = objHTTP.ResponseText
        objHTTP = Nothing

        If Len(sResponse) > 0 Then
            If InStr(sResponse, "Bad Request") > 0 Then
            ElseIf InStr(sResponse, "couldn't find this address") > 0 Then
            Else
                If InStr(sResponse, vbCrLf) > 0 Then
                End If
                If InStr(sResponse, ",") > 0 Then
                    Dim parts() As String = Split(sResponse, ",")
                    Dim Latitude As String = parts(0)
                    Dim Longitude As String = parts(1)
                    sGPS_Loc = Latitude & "," & Longitude
                End If
            End If

        End If

        Return sGPS_Loc
    End Function

#End Region

End Module
