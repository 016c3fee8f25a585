' Shows a bar-graph preview of a comma-separated recording on the PBPreview picture box, and lets
' the user pick another recording by date or rescale the graph. On load, Get_Live_ByDate fills
' ComboBox3 with the Bar_Live_* files in the current file's folder that were created on the
' picker's date. Picking one of those entries, or changing a scale box, runs Draw_Bar_Live on the
' current file. Draw_Bar_Live reads the file line by line and keeps per-channel arrays; for each
' BLM line it repaints a fresh bitmap obtained from GGO. The cbo*_Ignore flags must be set while
' code writes a combo's text, so that the change handlers don't start a nested redraw.
Imports Microsoft.VisualBasic.FileIO
Imports System.IO
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing

Public Class Form4
    ''' <summary>
    ''' Raw text of each BLM line, stored at slot Live_ReadCounter - 1. Slots for non-BLM lines stay
    ''' Nothing.
    ''' </summary>
    Private Live_Read_ForDump() As String
    ''' <summary>
    ''' Path of the file being graphed. Its folder is also where Get_Live_ByDate looks for other
    ''' recordings, so it must be set before Load runs.
    ''' </summary>
    Private _Dump_ReportFile As String
    ''' <summary>
    ''' Lines read in the current pass, less those dropped for errors. It sets the progress bar and
    ''' the "Total bars printed" figure.
    ''' </summary>
    Private Live_ReadCounter As Integer
    ''' <summary>
    ''' True in live mode: PictureBox1 is hidden on load, and picking a file also rebuilds the file
    ''' list.
    ''' </summary>
    Private _Bar_is_Live As Boolean

    Private WithEvents Live_Data_SetsList As ListView
    ''' <summary>
    ''' One-based slot count for the channel arrays, so index 0 is never filled. It advances for
    ''' every line read and steps back by one when a line fails.
    ''' </summary>
    Private BL_ArrayCounter As Single
    ''' <summary>
    ''' Channel value that exactly fills one graph row for R, T and V, read from ComboBox1. Example:
    ''' a value of 5.12 with scale 10.24 gives a half-row bar.
    ''' </summary>
    Private LiveBarScale As Single
    ''' <summary>
    ''' Same as LiveBarScale, but for the A channel and read from ComboBox2.
    ''' </summary>
    Private LiveAirScale As Single
    ''' <summary>
    ''' Scratch size and text used to measure labels before placing them.
    ''' </summary>
    Private MS As SizeF
    Private MSGout As String
    ''' <summary>
    ''' Set while code writes the matching combo's text, so that combo's SelectedIndexChanged
    ''' handler does nothing.
    ''' </summary>
    Private cbo1_Ignore As Boolean
    Private cbo2_Ignore As Boolean
    Private cbo3_Ignore As Boolean
    ''' <summary>
    ''' The parameters are untyped and are converted here. The form keeps the path and the live flag
    ''' for Load and for later redraws.
    ''' </summary>
    Public Sub New(ByVal Dump_ReportFile, ByVal Bar_Is_Live)

        ' This call is required by the designer.

        InitializeComponent()
        _Dump_ReportFile = CType(Dump_ReportFile, String)
        _Bar_is_Live = CType(Bar_Is_Live, Boolean)
        ' Add any initialization after the InitializeComponent() call.

    End Sub


    Private Sub Form4_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load


        ' PictureBox1 overlays the preview only outside live mode. ComboBox3_SelectedIndexChanged
        ' removes it once a file is chosen.
        If _Bar_is_Live = True Then
            PictureBox1.Visible = False
        Else
            PictureBox1.Visible = True
        End If

        ' Reparenting onto PBPreview keeps these controls on top of the full-size preview image
        ' rather than behind it. Draw_Bar_Live later positions them inside it.
        ComboBox1.Parent = PBPreview
        ComboBox2.Parent = PBPreview
        ComboBox3.Parent = PBPreview
        DateTimePicker1.Parent = PBPreview
        PictureBox1.Parent = PBPreview
        Get_Live_ByDate()

    End Sub

    ''' <summary>
    ''' Reads _Dump_ReportFile twice: first to count lines for the progress bar, then to parse and
    ''' draw. Each BLM line throws away the previous bitmap and redraws every bar gathered so far,
    ''' plus three text rows of current, summary-peak and event-peak values. The final picture
    ''' therefore reflects the last good BLM line. The preview stays hidden behind the progress bar
    ''' until the pass ends.
    ''' </summary>
    Public Sub Draw_Bar_Live()
        ProgressBar1.Parent = Me
        ProgressBar1.Visible = True
        PBPreview.Visible = False
        Me.Text = _Dump_ReportFile

        Dim TestReading As String
        Dim MyParser As New FileIO.TextFieldParser(_Dump_ReportFile)
        ' Graphics on a blank bitmap. It is replaced for each BLM line, and is still used for the
        ' footer text if the file has no BLM line.
        Dim graph As Graphics = GGO()
        Dim fnt As New Font("Segoe UI Semibold", 10)

        Dim sbrush_R As SolidBrush 'Blue
        Dim sbrush_T As SolidBrush  'Red
        Dim sbrush_V As SolidBrush  'ForestGreen
        Dim sbrush_A As SolidBrush 'Purple
        Dim sbrush_VS As SolidBrush 'Crimson
        Dim Black_brush As SolidBrush 'Black

        Dim Dump_Pen_R As New Pen(Color.Blue)
        Dim Dump_Pen_T As New Pen(Color.Red)
        Dim Dump_Pen_V As New Pen(Color.ForestGreen)
        Dim Dump_Pen_A As New Pen(Color.Purple)
        Dim Black_Pen As New Pen(Color.Black)

        sbrush_R = New SolidBrush(Color.Blue)
        sbrush_T = New SolidBrush(Color.Red)
        sbrush_V = New SolidBrush(Color.ForestGreen)
        sbrush_A = New SolidBrush(Color.Purple)
        sbrush_VS = New SolidBrush(Color.Crimson)
        Black_brush = New SolidBrush(Color.Black)

        Dim R_array() As Single
        Dim T_array() As Single
        Dim V_array() As Single
        Dim A_array() As Single
        Dim VS_array() As Single
        Dim Rep_array() As Single
        Dim TempR, TempT, TempV, TempA, TempVS As Single
        Dim Temptime_R As Date
        Dim Temptime_T As Date
        Dim Temptime_V As Date
        Dim Temptime_A As Date
        Dim Temptime_VS As Date
        Dim EventTime_R As Date
        Dim EventTime_T As Date
        Dim EventTime_V As Date
        Dim EventTime_A As Date
        Dim EventTime_VS As Date
        Dim Temptime_Start As Date
        Dim Temptime_End As Date
        Dim TempTime_Now As Date
        Dim TempPeakR, TempPeakT, TempPeakV, TempPeakA, TempPeakVS As Single
        Dim TempRead_Event As Integer
        Dim TempRep_Event As Integer
        Dim Old_TempRep_Event As Integer
        Dim yStart As Single
        Dim yStart_Display As Single
        Dim Display_Start_Ht As Single
        Dim Display_Graph_Height As Integer
        Dim Display_Report_Start As Integer
        Dim z As Integer
        Dim Read_X As Integer
        Dim Old_Read_X As Integer
        Dim X_Factor As Single
        Dim Bar_Width As Integer
        Dim Drop_Read As Integer
        Dim TempDisplayMath As Integer
        Dim TempSeisMag As Single
        Dim TempAirMagDisplay As Single
        Dim TempPeakA_Disp2 As Single
        Dim AlarmReading As Integer
        Dim AlarmDisplay As Boolean
        Dim BarEvent As Integer
        Dim SummaryEvent As Integer
        Dim AverageCount As Integer
        Dim AlarmBaselineSet As Boolean
        AlarmDisplay = False

        ' Layout comes from the preview height H: rows start at 0.18H, and each row is yStart =
        ' 0.144H high. For H = 500, the separators fall at 90, 162, 234, 306 and 378. The reading
        ' text sits at y 72 and the event-peak row at 475.
        Display_Start_Ht = PBPreview.Height * 0.9 / 5
        Display_Report_Start = CInt(Display_Start_Ht * 0.8)
        Display_Graph_Height = CInt(PBPreview.Height * 0.95)
        yStart_Display = PBPreview.Height * 0.9 / 5
        yStart = (yStart_Display * 5 - yStart_Display) / 5
        ' The bar area is 99% of the preview width, and slots are spread evenly across it.
        Dim Display_Scale As Single = PBPreview.Width * 0.99

        ' ***** Preset Combo Scale Boxes
        cbo1_Ignore = True
        ' Empty scale boxes default to 10.24 and 5.12. Val takes any leading number, and the value
        ' is written back in invariant format so that it reparses the same way.
        ComboBox1.Text = CDbl(IIf(ComboBox1.Text = "", 10.24, Val(ComboBox1.Text))).ToString(System.Globalization.CultureInfo.InvariantCulture)
        cbo1_Ignore = False
        cbo2_Ignore = True
        ComboBox2.Text = CDbl(IIf(ComboBox2.Text = "", 5.12, Val(ComboBox2.Text))).ToString(System.Globalization.CultureInfo.InvariantCulture)
        cbo2_Ignore = False
        cbo3_Ignore = True
        ' ComboBox3 shows the file path until the user picks an entry.
        ComboBox3.Text = IIf(ComboBox3.Text = "", _Dump_ReportFile, ComboBox3.Text)
        cbo3_Ignore = False
        LiveBarScale = CSng(Val(ComboBox1.Text))
        LiveAirScale = CSng(Val(ComboBox2.Text))

        ' Preset LiveBar and ListBox with counted for potential Progress bar.
        Live_ReadCounter = 0
        ' The first pass only counts lines. Do...Loop While runs the body before testing, so an
        ' empty file still counts as 1.
        Do
            TestReading = MyParser.ReadLine
            Live_ReadCounter += 1
        Loop While MyParser.EndOfData <> True
        MyParser.Close()
        ' The second pass reads the same lines, so the progress value stays within this maximum.
        ProgressBar1.Maximum = Live_ReadCounter
        BL_ArrayCounter = 0
        Live_ReadCounter = 0

        ' Preset LiveBar and ListBox with data.                
        MyParser = New FileIO.TextFieldParser(_Dump_ReportFile)

        Do
            ' DoEvents repaints the window and progress bar, but it also lets user actions such as
            ' a scale change run their handlers in the middle of the pass.
            Application.DoEvents()

            TestReading = MyParser.ReadLine
            ' Both counters advance before parsing. The Catch below undoes this for a failed line,
            ' so the next line reuses its slot.
            BL_ArrayCounter += 1
            Live_ReadCounter += 1

            ' Progress bar errors are ignored so that they never drop a reading.
            Try
                ProgressBar1.Value = Live_ReadCounter
                ProgressBar1.Refresh()
            Catch
            End Try

            Dim CommaParse As String() = Split(TestReading, ",")

            Try
                ' Only BLM lines are graphed, but other lines still use up a slot. If a BLM line
                ' follows, that slot stays zero and is drawn as a minimum-height bar.
                If CommaParse(0) = "BLM" Then ' Test if bar or audible line
                    ' Disposing the previous Graphics and calling GGO installs a blank bitmap, so
                    ' every BLM line repaints the whole graph from scratch.
                    graph.Dispose()
                    graph = GGO() ' Using "clean" Sub + Conditioner
                    ' Field 19 is the reading time. A value that can't convert throws, and the
                    ' Catch drops the line.
                    TempTime_Now = CType(CommaParse(19), Date)

                    ' The start time is taken from the first BLM line.
                    If Temptime_Start = Nothing Then ' Test if first time reading.
                        Temptime_Start = TempTime_Now
                    End If

                    'Rebuild Array ( Should be able to be sized at init. See above code)
                    ReDim Preserve Live_Read_ForDump(Live_ReadCounter)
                    ' This array grows by one per line read. Using index Live_ReadCounter - 1
                    ' keeps it zero-based, while the channel arrays are one-based.
                    Live_Read_ForDump(Live_ReadCounter - 1) = TestReading

                    ' Check and if neede, Reset Peak Summary values to 0.
                    If TempRead_Event <> CType(CommaParse(1), Double) Then ' Test if new summary interval, Should come fishst. 
                        ' A change in field 1 starts a new summary interval, so the summary peaks
                        ' restart from 0. TempRead_Event starts at 0, so a first line whose field
                        ' 1 is 0 causes no reset; every peak is 0 at that point anyway.
                        TempPeakR = 0
                        TempPeakV = 0
                        TempPeakT = 0
                        TempPeakA = 0
                        TempPeakVS = 0
                    End If

                    TempRead_Event = CType(CommaParse(1), Integer)

                    ' Check and if needed, reset Peak bar values to 0.
                    If TempRep_Event <> CType(CommaParse(3), Double) Then ' Test if new Bar interval, Should come second.
                        ' A change in field 3 starts a new bar event, so both the event peaks
                        ' (TempR and its siblings) and the summary peaks restart. Because this
                        ' check runs after the summary check, either change clears the summary
                        ' peaks.
                        TempR = 0
                        TempPeakR = 0
                        TempV = 0
                        TempPeakT = 0
                        TempT = 0
                        TempPeakV = 0
                        TempA = 0
                        TempPeakA = 0
                        TempVS = 0
                        TempPeakVS = 0

                    End If
                    TempRep_Event = CType(CommaParse(3), Integer)

                    ' redimed variable to equal count in array.                    
                    ReDim Preserve A_array(CType(BL_ArrayCounter, Integer))
                    ReDim Preserve R_array(CType(BL_ArrayCounter, Integer))
                    ReDim Preserve T_array(CType(BL_ArrayCounter, Integer))
                    ReDim Preserve V_array(CType(BL_ArrayCounter, Integer))
                    ReDim Preserve VS_array(CType(BL_ArrayCounter, Integer))
                    ReDim Preserve Rep_array(CType(BL_ArrayCounter, Integer))

                    ' insert current reading value into (MaxCount +1) array count

                    R_array(CType(BL_ArrayCounter, Integer)) = CType(CommaParse(9), Single)
                    ' Peaks are tracked on two levels: a reading above TempPeakR becomes the
                    ' summary peak, and a summary peak above TempR becomes the event peak. Each
                    ' carries the current line's time. Example: readings 2, 5, 3 leave both at 5.
                    ' After a summary reset, a reading of 1 raises TempPeakR to 1 but leaves TempR
                    ' at 5.
                    If CType(CommaParse(9), Single) > TempPeakR Then ' Is the vector > the current Peak?
                        TempPeakR = CType(CommaParse(9), Single) ' If so, then make this vetor the new peak vector.
                        Temptime_R = TempTime_Now
                    End If
                    If TempPeakR > TempR Then
                        TempR = TempPeakR
                        EventTime_R = TempTime_Now
                    End If

                    ' T, V, A and VS use the same two-level tracking, reading fields 15, 12, 6 and
                    ' 18.
                    T_array(CType(BL_ArrayCounter, Integer)) = CType(CommaParse(15), Single)   'Temp interval value read.
                    If CType(CommaParse(15), Single) > TempPeakT Then
                        TempPeakT = CType(CommaParse(15), Single)
                        Temptime_T = TempTime_Now
                    End If
                    If TempPeakT > TempT Then
                        TempT = TempPeakT
                        EventTime_T = TempTime_Now
                    End If

                    V_array(CType(BL_ArrayCounter, Integer)) = CType(CommaParse(12), Single)
                    If CType(CommaParse(12), Single) > TempPeakV Then
                        TempPeakV = CType(CommaParse(12), Single)
                        Temptime_V = TempTime_Now
                    End If
                    If TempPeakV > TempV Then
                        TempV = TempPeakV
                        EventTime_V = TempTime_Now
                    End If

                    ' A is stored raw; it is converted to a decibel figure only for display.
                    A_array(CType(BL_ArrayCounter, Integer)) = CType(CommaParse(6), Single) 'dbg value

                    If CType(CommaParse(6), Single) > TempPeakA Then
                        TempPeakA = CType(CommaParse(6), Single)
                        Temptime_A = TempTime_Now
                    End If
                    If TempPeakA > TempA Then
                        TempA = TempPeakA
                        EventTime_A = TempTime_Now
                    End If

                    VS_array(CType(BL_ArrayCounter, Integer)) = CType(CommaParse(18), Single)

                    If CType(CommaParse(18), Single) > TempPeakVS Then
                        TempPeakVS = CType(CommaParse(18), Single)
                        Temptime_VS = TempTime_Now
                    End If
                    If TempPeakVS > TempVS Then
                        TempVS = TempPeakVS
                        EventTime_VS = TempTime_Now
                    End If

                    ' The bar and summary event numbers of the last BLM line remain for the footer
                    ' text.
                    BarEvent = CType(CommaParse(3), Integer)
                    SummaryEvent = CType(CommaParse(4), Integer)

                    ' The first BLM line's summary event number is the baseline for spotting new
                    ' triggers.
                    If Not AlarmBaselineSet Then
                        AlarmReading = SummaryEvent
                        AlarmBaselineSet = True
                    End If

                    ' A summary event number above the last one seen marks a trigger. The slot
                    ' stores that number so the drawing loop puts a marker on it, and AlarmDisplay
                    ' enables the footer line. Example: a baseline of 4 followed by readings 4, 4,
                    ' 5 marks only the third slot.
                    If SummaryEvent > AlarmReading Then
                        AlarmDisplay = True
                        AlarmReading = SummaryEvent
                        Rep_array(CType(BL_ArrayCounter, Integer)) = AlarmReading
                    Else
                        Rep_array(CType(BL_ArrayCounter, Integer)) = 0
                    End If

                    ' Draw Series of Horizantal lines

                    For Line_Num As Integer = 1 To 5
                        ' Five separators at Display_Start_Ht + yStart*(n-1) bound the four bar
                        ' rows.
                        graph.DrawLine(Black_Pen, New Point(0, CInt(Display_Start_Ht + (yStart * (Line_Num - 1)))), New Point(CInt(Display_Scale), CInt(Display_Start_Ht + (yStart * (Line_Num - 1)))))
                    Next

                    ' ****************************************************dbg conversions ****************************************
                    TempSeisMag = CType(Format(Math.Log10(CType(CommaParse(6), Single) / 0.0000002) * 20, "##0.0"), Single)
                    TempAirMagDisplay = CType(Format(Math.Log10(CType(TempPeakA, Single) / 0.0000002) * 20, "##0.0"), Single)
                    TempPeakA_Disp2 = CType(Format(Math.Log10(CType(TempA, Single) / 0.0000002) * 20, "##0.0"), Single)
                    '****************************************************************************************

                    ' draw background strings.

                    graph.DrawString("Reading / Bar Interval: " & CommaParse(2), fnt, Black_brush, New RectangleF(10, Display_Report_Start, 195, 18), New StringFormat)
                    ' The middle text row shows the current line's values. Fields 10, 16, 13 and 7
                    ' are shown as the Hz figures. Columns are fixed at 200-pixel steps starting
                    ' at x 200.
                    graph.DrawString("R: " & CommaParse(9) & DisplayT & DisplayG & " @ " & CommaParse(10) & " Hz", fnt, sbrush_R, New RectangleF(200, Display_Report_Start, 195, 18), New StringFormat)
                    graph.DrawString("T: " & CommaParse(15) & DisplayT & DisplayG & " @ " & CommaParse(16) & " Hz", fnt, sbrush_T, New RectangleF(400, Display_Report_Start, 195, 18), New StringFormat)
                    graph.DrawString("V: " & CommaParse(12) & DisplayT & DisplayG & " @ " & CommaParse(13) & " Hz", fnt, sbrush_V, New RectangleF(600, Display_Report_Start, 195, 18), New StringFormat)
                    graph.DrawString("A: " & CStr(TempSeisMag) & "dBL " & "@ " & CommaParse(7) & " Hz", fnt, sbrush_A, New RectangleF(800, Display_Report_Start, 195, 18), New StringFormat)
                    graph.DrawString("VS: " & CommaParse(18) & DisplayT & DisplayG, fnt, sbrush_VS, New RectangleF(1000, Display_Report_Start, 200, 18), New StringFormat)

                    ' The top row shows the summary-interval peaks, each with the time it was
                    ' reached.
                    graph.DrawString("Peak / Summary Interval: " & CStr(TempRead_Event), fnt, Black_brush, New RectangleF(10, 10, 195, 18), New StringFormat)
                    graph.DrawString("R: " & CStr(TempPeakR) & DisplayT & DisplayG & " @ " & CStr(Temptime_R), fnt, sbrush_R, New RectangleF(200, 10, 195, 18), New StringFormat)
                    graph.DrawString("T: " & CStr(TempPeakT) & DisplayT & DisplayG & " @ " & CStr(Temptime_T), fnt, sbrush_T, New RectangleF(400, 10, 195, 18), New StringFormat)
                    graph.DrawString("V: " & CStr(TempPeakV) & DisplayT & DisplayG & " @ " & CStr(Temptime_V), fnt, sbrush_V, New RectangleF(600, 10, 195, 18), New StringFormat)
                    graph.DrawString("A: " & CStr(TempAirMagDisplay) & "dBL " & "@ " & CStr(Temptime_A), fnt, sbrush_A, New RectangleF(800, 10, 195, 18), New StringFormat)
                    graph.DrawString("VS: " & CStr(TempPeakVS) & DisplayT & DisplayG & " @ " & CStr(Temptime_VS), fnt, sbrush_VS, New RectangleF(1000, 10, 200, 18), New StringFormat)

                    ' The bottom row shows the event peaks for the bar event in field 3, with
                    ' their times.
                    graph.DrawString("Peak / Event # " & CommaParse(3), fnt, Black_brush, New RectangleF(10, Display_Graph_Height, 195, 18), New StringFormat)
                    graph.DrawString("R: " & CStr(TempR) & DisplayT & DisplayG & " @ " & CStr(EventTime_R), fnt, sbrush_R, New RectangleF(200, Display_Graph_Height, 195, 18), New StringFormat)
                    graph.DrawString("T: " & CStr(TempT) & DisplayT & DisplayG & " @ " & CStr(EventTime_T), fnt, sbrush_T, New RectangleF(400, Display_Graph_Height, 195, 18), New StringFormat)
                    graph.DrawString("V: " & CStr(TempV) & DisplayT & DisplayG & " @ " & CStr(EventTime_V), fnt, sbrush_V, New RectangleF(600, Display_Graph_Height, 195, 18), New StringFormat)
                    graph.DrawString("A: " & CStr(TempPeakA_Disp2) & "dBL " & "@ " & CStr(EventTime_A), fnt, sbrush_A, New RectangleF(800, Display_Graph_Height, 195, 18), New StringFormat)
                    graph.DrawString("VS: " & CStr(TempVS) & DisplayT & DisplayG & " @ " & CStr(EventTime_VS), fnt, sbrush_VS, New RectangleF(1000, Display_Graph_Height, 220, 18), New StringFormat)

                    ' ****************** Graph Draw ****************************************
                    ' This section preems the bargraph on screen. As the number of reading values increase,
                    ' the bar width shortens to keep the bars inline with the bottom of the preveiw screen.

                    For Avg_Deteremine As Single = 1 To BL_ArrayCounter

                        ' The loop redraws slots 1 to BL_ArrayCounter. AverageCount selects the
                        ' row (1 R, 2 T, 3 V, 4 A), whose baseline is yStart_Display +
                        ' yStart*AverageCount.
                        AverageCount = 1 ' Used to display multiple readings within that energy unit.

                        ' Bar width is 75% of the slot spacing from the previous iteration, capped
                        ' at 25. That spacing carries over from the previous redraw, and is 0 on
                        ' the very first slot. Example: a 1000-px area over 40 slots gives 25-px
                        ' spacing and a width of 18.75, stored as 19. Over 20 slots, the width
                        ' caps at 25.
                        X_Factor = (Read_X - Old_Read_X) * 0.75
                        Bar_Width = IIf(X_Factor > 25, 25, X_Factor)


                        ' Slot i spans from W/N*(i-1) to W/N*i, and its bar's left edge sits at
                        ' the right end of that span, Read_X.
                        Read_X = CInt(Display_Scale / BL_ArrayCounter * Avg_Deteremine) ' Keep adding data to bar. 
                        Old_Read_X = CInt(Display_Scale / BL_ArrayCounter * (Avg_Deteremine - 1))
                        ' The trigger marker's x is Read_X - 2 + Bar_Width/2, placing the 5-px
                        ' circle near the bar's middle.
                        TempDisplayMath = CInt(Display_Scale / BL_ArrayCounter * Avg_Deteremine - 2 + Bar_Width / 2)

                        Dim tempy As Integer
                        ' Height is value / scale * row height, so a value equal to LiveBarScale
                        ' fills the row and larger values rise past it. Heights under 2 px,
                        ' including zero and negatives, become 3 px so every slot stays visible.
                        tempy = CInt(R_array(CType(Avg_Deteremine, Integer)) / LiveBarScale * yStart)
                        z = 0

                        If tempy < 2 Then
                            tempy = 3
                        End If


                        ' DrawPie with a 360-degree sweep draws a full 5-px circle at the row
                        ' baseline for slots marked in Rep_array. It is repeated on each of the
                        ' four rows.
                        If Rep_array(CType(Avg_Deteremine, Integer)) > 0 Then
                            graph.DrawPie(Black_Pen, TempDisplayMath, yStart_Display + (yStart * AverageCount) - z, 5, 5, 360, 360)
                        End If

                        ' The nested terms reduce to y = baseline - tempy and height = tempy, so
                        ' bars grow upward from the baseline. Example: with H = 500, row 1's
                        ' baseline is 162, and a 36-px bar spans 126 to 162.
                        graph.FillRectangle(sbrush_R, Read_X, yStart_Display + (yStart * AverageCount) - (yStart_Display + (yStart * AverageCount) - (yStart_Display + (yStart * AverageCount) - tempy)), Bar_Width, yStart_Display + (yStart * AverageCount) - (yStart_Display + (yStart * AverageCount) - tempy))

                        AverageCount = AverageCount + 1

                        tempy = CInt(T_array(CType(Avg_Deteremine, Integer)) / LiveBarScale * yStart)

                        If Rep_array(CType(Avg_Deteremine, Integer)) > 0 Then
                            graph.DrawPie(Black_Pen, TempDisplayMath, yStart_Display + (yStart * AverageCount) - z, 5, 5, 360, 360)
                        End If

                        If tempy < 2 Then
                            tempy = 3
                        End If
                        graph.FillRectangle(sbrush_T, Read_X, yStart_Display + (yStart * AverageCount) - (yStart_Display + (yStart * AverageCount) - (yStart_Display + (yStart * AverageCount) - tempy)), Bar_Width, yStart_Display + (yStart * AverageCount) - (yStart_Display + (yStart * AverageCount) - tempy))
                        AverageCount = AverageCount + 1

                        tempy = CInt(V_array(CType(Avg_Deteremine, Integer)) / LiveBarScale * yStart)

                        If Rep_array(CType(Avg_Deteremine, Integer)) > 0 Then
                            graph.DrawPie(Black_Pen, TempDisplayMath, yStart_Display + (yStart * AverageCount) - z, 5, 5, 360, 360)
                        End If

                        If tempy < 2 Then
                            tempy = 3
                        End If
                        graph.FillRectangle(sbrush_V, Read_X, yStart_Display + (yStart * AverageCount) - (yStart_Display + (yStart * AverageCount) - (yStart_Display + (yStart * AverageCount) - tempy)), Bar_Width, yStart_Display + (yStart * AverageCount) - (yStart_Display + (yStart * AverageCount) - tempy))
                        AverageCount = AverageCount + 1

                        ' A scales by LiveAirScale instead. VS appears only as text and gets no
                        ' bar.
                        tempy = CInt(A_array(CType(Avg_Deteremine, Integer)) / LiveAirScale * yStart)

                        If Rep_array(CType(Avg_Deteremine, Integer)) > 0 Then
                            graph.DrawPie(Black_Pen, TempDisplayMath, yStart_Display + (yStart * AverageCount) - z, 5, 5, 360, 360)
                        End If

                        If tempy < 2 Then
                            tempy = 3
                        End If

                        graph.FillRectangle(sbrush_A, Read_X, yStart_Display + (yStart * AverageCount) - (yStart_Display + (yStart * AverageCount) - (yStart_Display + (yStart * AverageCount) - tempy)), Bar_Width, yStart_Display + (yStart * AverageCount) - (yStart_Display + (yStart * AverageCount) - tempy))
                        AverageCount = AverageCount + 1
                    Next
                    Application.DoEvents()
                End If

            Catch LIVE_error As Exception ' Catches all live bar errors, one line at a time.
                ' Any error in a BLM line, such as too few fields, a bad number or a bad date,
                ' drops that line. The counters step back, and the drop count appears in the
                ' footer.
                Drop_Read = Drop_Read + 1
                BL_ArrayCounter -= 1
                Live_ReadCounter -= 1
            End Try
        Loop While MyParser.EndOfData <> True
        MyParser.Close()

        ' ****************************Around the edge Display ***************************
        ComboBox1.Top = CInt(Display_Graph_Height * 0.87)
        ' The controls sit in a footer band: the scale boxes at 87% and 90% of
        ' Display_Graph_Height, the picker at 97%, and the file list at 100% with its right edge
        ' aligned to the picker's.
        ComboBox2.Top = CInt(Display_Graph_Height * 0.9)
        DateTimePicker1.Top = CInt(Display_Graph_Height * 0.97)
        ComboBox3.Top = Display_Graph_Height
        ComboBox3.Left = DateTimePicker1.Right - ComboBox3.Width

        ' Graph printing of buttons and calendar pickers used. Needed because for full screen mode. Picturebox inhibits the use of userform controls as desired.
        MSGout = "Select Seismic Scale: "
        ' Each label is painted into the bitmap just left of its box, by subtracting the measured
        ' text width from the box's Left.
        MS = graph.MeasureString(MSGout, fnt)
        graph.DrawString(MSGout, fnt, sbrush_V, New RectangleF(ComboBox1.Left - MS.Width, CSng(Display_Graph_Height * 0.87), 200, 18), New StringFormat)

        MSGout = "Select Air Scale: "
        MS = graph.MeasureString(MSGout, fnt)
        graph.DrawString(MSGout, fnt, sbrush_A, New RectangleF(ComboBox2.Left - MS.Width, CSng(Display_Graph_Height * 0.9), 200, 18), New StringFormat)

        MSGout = "Select a date and a data set"
        MS = graph.MeasureString(MSGout, fnt)
        ' This label is centred over ComboBox3 using the measured width.
        graph.DrawString(MSGout, fnt, Black_brush, New RectangleF(CSng((ComboBox3.Left + (ComboBox3.Width / 2)) - (MS.Width / 2)), CSng(Display_Graph_Height * 0.94), 200, 18), New StringFormat)
        ' **************************** Bar Start, Label, End *************************

        ' Used to lable each bar in the preview. 
        If BL_ArrayCounter > 0 Then
            ' Row letters are drawn at each row's top, and only when at least one slot exists.
            graph.DrawString("R", fnt, sbrush_R, 0, Display_Start_Ht + (yStart * 0))
            graph.DrawString("T", fnt, sbrush_T, 0, Display_Start_Ht + (yStart * 1))
            graph.DrawString("V", fnt, sbrush_V, 0, Display_Start_Ht + (yStart * 2))
            graph.DrawString("A", fnt, sbrush_A, 0, Display_Start_Ht + (yStart * 3))

            ' The end time is the time of the last BLM line read.
            Temptime_End = TempTime_Now

            ' Draw Start time line

            graph.DrawString("Time Start: " & Temptime_Start.ToLongTimeString, fnt, sbrush_R, New RectangleF(10, CSng(Display_Graph_Height * 0.87), 200, 18), New StringFormat)
            graph.DrawString("  Time End: " & Temptime_End.ToLongTimeString, fnt, sbrush_T, New RectangleF(10, CSng(Display_Graph_Height * 0.9), 200, 18), New StringFormat)

            MSGout = "Current Bar Event #  " & BarEvent
            MS = (graph.MeasureString(MSGout, fnt))
            graph.DrawString(MSGout, fnt, Black_brush, New RectangleF(CSng((PBPreview.Width / 2) - (MS.Width / 2)), CSng(Display_Graph_Height * 0.87), 200, 18), New StringFormat)

            ' The trigger line appears only if a summary event increase was seen during this pass.
            If SummaryEvent > 0 And AlarmDisplay = True Then


                MSGout = "Triggered Wave Event # " & SummaryEvent
                MS = (graph.MeasureString(MSGout, fnt))
                graph.DrawString(MSGout, fnt, Black_brush, New RectangleF(CSng((PBPreview.Width / 2) - (MS.Width / 2)), CSng(Display_Graph_Height * 0.9), 200, 18), New StringFormat)
            End If

            ' Live_ReadCounter counts every line kept, including non-BLM lines. The dropped count
            ' is drawn to the right of this text, starting at its measured width.
            MSGout = ("Total bars printed = " & Live_ReadCounter)
            MS = (graph.MeasureString(MSGout, fnt))
            graph.DrawString("Total bars printed = " & Live_ReadCounter, fnt, Black_brush, New RectangleF(10, CSng(Display_Graph_Height * 0.93), MS.Width, 18), New StringFormat)
            If Drop_Read > 0 Then
                MS = (graph.MeasureString(MSGout, fnt))
                graph.DrawString(" / Bars Dropped = " & Drop_Read, fnt, sbrush_T, New RectangleF(MS.Width, CSng(Display_Graph_Height * 0.93), 200, 18), New StringFormat)
            End If
        End If
        ' Disposing the Graphics leaves the bitmap as PBPreview.Image until the next GGO call
        ' replaces it.
        graph.Dispose()
        Black_Pen.Dispose()
        ProgressBar1.Visible = False
        PBPreview.Visible = True

    End Sub


    ''' <summary>
    ''' Swaps a blank bitmap of the preview's size into PBPreview and returns a Graphics on it,
    ''' which the caller must dispose. The old image is disposed only after the PictureBox stops
    ''' referencing it, so the box never paints a disposed image.
    ''' </summary>
    Public Function GGO() As System.Drawing.Graphics
        Dim winbitmap As New System.Drawing.Bitmap(PBPreview.Width, PBPreview.Height)
        Dim wingraph As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(winbitmap)
        Dim oldImage As System.Drawing.Image = PBPreview.Image
        PBPreview.Image = winbitmap
        If oldImage IsNot Nothing Then oldImage.Dispose()
        wingraph.Clear(PBPreview.BackColor)
        GGO = wingraph
    End Function


    Private Sub ComboBox3_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles ComboBox3.SelectedIndexChanged
        ' Changes made while code sets the text are ignored.
        If cbo3_Ignore = False Then
            ' Entries read "name - n bars", and the text before the first " - " is taken as the
            ' file name. Example: "Bar_Live_1.csv - 120 bars" yields Bar_Live_1.csv, which is
            ' joined to the current file's folder.
            Dim BLItem As String = CType(ComboBox3.Text.Substring(0, InStr(1, ComboBox3.Text, " - ") - 1), String)
            Dim gow As String = Path.Combine(Path.GetDirectoryName(_Dump_ReportFile), BLItem)
            If Path.GetFileName(gow) = "" Then
                Exit Sub
            End If
            ' Choosing a file outside live mode removes the PictureBox1 overlay and shows the
            ' scale boxes.
            If PictureBox1.Visible = True Then
                ComboBox1.Visible = True
                ComboBox2.Visible = True
                PictureBox1.Visible = False
            End If
            Show_User_BLItem(gow)
        End If
    End Sub

    Private Sub DateTimePicker1_ValueChanged(sender As Object, e As System.EventArgs) Handles DateTimePicker1.ValueChanged
        Get_Live_ByDate()
        ComboBox3.Focus()

    End Sub

    ''' <summary>
    ''' Makes BLItem the current file and redraws it. In live mode the list is then rebuilt, which
    ''' clears ComboBox3's items and selection.
    ''' </summary>
    Private Sub Show_User_BLItem(ByVal BLItem As Object)
        If cbo3_Ignore = False Then
            _Dump_ReportFile = CType(BLItem, String)
            ' The array is reset to the previous line count; Draw_Bar_Live grows it as it reads.
            ReDim Live_Read_ForDump(Live_ReadCounter)
            Draw_Bar_Live()
            If _Bar_is_Live = True Then
                Get_Live_ByDate()
            End If
        End If
        ComboBox3.Focus()
    End Sub

    ''' <summary>
    ''' Rebuilds ComboBox3 from the Bar_Live_* files in the current file's folder whose creation
    ''' date equals the picker's date, listing each with its line count.
    ''' </summary>
    Private Sub Get_Live_ByDate()
        Dim LiveDir As IO.DirectoryInfo = New IO.DirectoryInfo(Path.GetDirectoryName(_Dump_ReportFile))
        Dim LiveInfo() As FileInfo = LiveDir.GetFiles("Bar_Live_*")

        Dim sInfo As FileInfo
        ' Midnight of the picked day is built as text and converted under the current culture's
        ' date rules. Only the date part of each creation time is compared against it.
        Dim Dtime As Date = CType(CType(DateTimePicker1.Value.Year, String) & "/" & CType(DateTimePicker1.Value.Month, String) & "/" & CType(DateTimePicker1.Value.Day, String) & " 00:00:00", Date)
        Dim ReadCount As Integer
        Dim Read_Line As String
        Dim theTime As Integer

        theTime = ComboBox3.SelectedIndex
        ComboBox3.Items.Clear() ' Clear the list so it can be updated with new info.

        For Each sInfo In LiveInfo ' Check each "User Saved" file.
            If Date.Compare(sInfo.CreationTime.Date, Dtime) = 0 Then ' Add to display list if the date matches.
                Dim MyParser As New FileIO.TextFieldParser(sInfo.FullName)
                ReadCount = 0
                ' Do...Loop Until reads at least once, and Nothing results aren't counted, so an
                ' empty file shows 0 bars.
                Do
                    Read_Line = MyParser.ReadLine
                    If Not IsNothing(Read_Line) Then
                        ReadCount = ReadCount + 1
                    End If
                Loop Until MyParser.EndOfData = True
                MyParser.Close()
                ' ComboBox3_SelectedIndexChanged depends on this " - " format to recover the file
                ' name.
                ComboBox3.Items.Add(sInfo.Name & " - " & CType(ReadCount, String) & " bars") ' Add file info to list for user to view.

            End If
        Next
    End Sub

    ''' <summary>
    ''' A new seismic scale redraws the current file, and Draw_Bar_Live reads the box text into
    ''' LiveBarScale again.
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        If cbo1_Ignore = False Then
            If Not IsNothing(_Dump_ReportFile) Then
                LiveBarScale = CType(ComboBox1.Text, Single)
                Draw_Bar_Live()
                ComboBox1.Focus()
            End If
        End If

    End Sub

    ''' <summary>
    ''' A new air scale redraws the current file in the same way, using LiveAirScale.
    ''' </summary>
    Private Sub ComboBox2_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles ComboBox2.SelectedIndexChanged
        If cbo2_Ignore = False Then
            If Not IsNothing(_Dump_ReportFile) Then
                LiveAirScale = CType(ComboBox2.Text, Single)
                Draw_Bar_Live()
                ComboBox2.Focus()
            End If
        End If

    End Sub

    Private Sub Form4_Closed(sender As Object, e As System.EventArgs) Handles MyBase.Closed
        ' Clears ChildOpened on the default Form1 instance when this form closes.
        Form1.ChildOpened = False
    End Sub


End Class
