' Holds the program-wide state that forms and routines share through module scope: event readings,
' peak values and times, display and print flags, raw and filtered wave buffers, FFT results, and
' serial, language and mail settings. Most members are plain public fields with no logic, so any
' code can read or overwrite them, and their values last for the life of the process.
' Custom_MSGBOX shows a standard message box and swaps in button captions from the langRM
' resources, using a thread-level CBT hook that DialogHookProc services. The native NS7100.dll
' entry points are declared at the end for callers elsewhere.
Imports System.Drawing.Printing
Imports System.Runtime.InteropServices
Imports System.IO.Ports
Imports System.Resources
Imports System.Globalization
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports Spire.Pdf
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Net.Mail

Module Module1

    ''' <summary>
    ''' Declared WithEvents so module procedures can subscribe to its events through Handles
    ''' clauses; it stays Nothing until assigned.
    ''' </summary>
    Private WithEvents FFTX1 As MathLibX.FFTX

    Public AppPath As String
    Public FileToUse As String
    Public RemoteSerial As String
    Private OK2GO As Boolean

    Public EAST As Single
    Public EDistBL As Single
    Public EMC As Single
    Public DDConv As Single
    Public DSConv As Single
    Public DUConv As Single
    Public DWConv As Single
    Public GraphBits As Single

    Public EPPV As Decimal
    Public EAPPV As Decimal
    Public EAmb As Decimal
    Public ELPPV As Decimal
    Public ETPPV As Decimal
    Public EVPPV As Decimal
    Public EAHz As Decimal
    Public ELHz As Decimal
    Public ETHz As Decimal
    Public EVHz As Decimal
    Public EBL As Decimal
    Public EDD As Decimal
    Public SAMP As Decimal
    Public PKVS As Decimal
    Public EdB As Decimal

    Public EST As Object

    Public ESR As Integer
    Public EAWayt As Integer
    Public ESST As Integer
    Public EBarBI As Integer
    Public EBarDL As Integer
    Public EBarSI As Integer
    Public EBarSC As Integer
    Public EBarIC As Integer
    Public EventNumber As Integer
    Public NumSAMP As Integer
    Public NumPBSamp As Integer
    Public NumCDSamp As Integer

    Public GlobalZoomX1 As Integer
    Public GlobalZoomX2 As Integer
    Public ComboWaveEvents As Integer
    Public ComboStart As Integer
    Public ComboEnd As Integer
    Public EBarDataLength As Integer

    Public EDate As Date
    Public ELC As Date
    Public ENDate As Date
    Public EAPKTime As Date
    Public ELPKTime As Date
    Public ETPKTime As Date
    Public EVPKTime As Date

    Public DisplayG As String
    Public DisplayT As String
    Public DisplayS As String
    Public DisplayW As String
    Public DisplayD As String
    Public EGraph As String
    Public CalDatH As String
    Public DLDatH As String
    Public EventDatH As String
    Public NSMode As String
    Public NSType As String
    Public SerialNo As String
    Public SRateH As String
    Public EAT As String
    Public NSSubMode As String
    Public Grafs As String
    Public CustomerName As String
    Public CustomerPhone As String
    Public FirmEvent As String
    Public SMTPServer As String
    Public UName As String
    Public UPass As String
    Public MName As String
    Public MReply As String

    Public DisplayU As Boolean
    Public ColorPrint As Boolean
    Public DisplayGraphTime As Boolean
    Public ColorFlag As Boolean
    Public Zooming As Boolean

    Public EGPS As GPSRecord

    Public RIB() As Byte
    Public NSCommandB() As Char

    Public FromNSB() As Byte
    Public From_S() As Byte
    Public From_IP() As Byte

    Public NSCommandBR() As Byte

    Public CommSpeed As String

#Region "Declarations for GCTSub Dialog Box"

    ''' <summary>
    ''' Upper bound 2 gives three GraphInfo slots, indexes 0 to 2.
    ''' </summary>
    Public AllGraphs(2) As GraphInfo

#End Region

    ''' <summary>
    ''' VB bounds are inclusive, so this holds 256 Object slots, indexes 0 to 255.
    ''' </summary>
    Public CRCData(255) As Object

    ''' <summary>
    ''' Each array holds 150001 Doubles, and dataXp and dataYp are paired by index.
    ''' </summary>
    Friend dataXp(150000) As Double
    Friend dataYp(150000) As Double

    Public ShowFile_Path As String

    Public SH As Single
    Public ASH As Single
    Public ECompany As String
    Public ELocation As String
    Public EOperator As String
    Public ENotes As String

#Region "FFT Variables"

    '********* To be used from Version 09.00
    Public NSx As String

    Public LCC() As Integer ' Linear correction coefficients for Longitudinal, Vertical and Transverse data
    Public TCC() As Integer
    Public VCC() As Integer
    Public ACC() As Integer

    ''' <summary>
    ''' These are declared without bounds, so they stay Nothing until some caller ReDims or assigns
    ''' them.
    ''' </summary>
    Public WaveL() As Double
    Public WaveT() As Double
    Public WaveV() As Double
    Public WaveA() As Double

    ''' <summary>
    ''' Each buffer is preallocated with 920001 Doubles, about 7.4 MB apiece, when the module is
    ''' first touched.
    ''' </summary>
    Public WaveLF(920000) As Double
    Public WaveTF(920000) As Double
    Public WaveVF(920000) As Double
    Public WaveAF(920000) As Double
    Public WaveVS(920000) As Double

    Public ELFPPV As Single
    Public ETFPPV As Single
    Public EVFPPV As Single
    Public EAFPPV As Single

    Public HzLVal As Single 'for Frequency L
    Public HzTVal As Single 'for Frequency T
    Public HzVVal As Single 'for Frequency V
    Public HzAVal As Single 'for Frequency A

    Public FiltValues As String
    Public FilteredWave As Boolean

    Private Got8100USB As Boolean

    'This factor can be changed IF and ONLY IF the new value is equally divisible by the number of samples
    Public nw As Integer 'Number of points in each half FFT
    'General field range coefficients

    ' The analyse window's track bars start at 1 and 256 Hz; the FFT report run before it uses these.
    Public lowfrq As Integer = 1, highfrq As Integer = 256

    'Other coeefficients

    Public WaveLFFT() As Double
    Public WaveTFFT() As Double
    Public WaveVFFT() As Double
    Public WaveAFFT() As Double

    Public number_of_data As Long
    Public Freq As Single
    Public UnderFreq As Single

    Public TopArray As Single

    Public UnderFREQL As Single

    Public UnderFREQT As Single
    Public UnderFREQV As Single
    Public UnderFREQA As Single


    Public TOPArrayL As Single
    Public TOPArrayT As Single
    Public TOPArrayV As Single
    Public TOPArrayA As Single

#End Region

#Region "New Announcements"

    Public BOMZOOM As Boolean
    Public TDelay As Integer
    Public RedialTimes As Integer
    Public RedialMinutes As Integer
    Public PrintMode As Boolean
    Public KillPrint As Boolean
    Public CDelay As Integer
    Public DisplayFP As String
    Public PrintVS As Boolean
    Public SerialPort As String

    ''' <summary>
    ''' Starts as Nothing, and Custom_MSGBOX calls GetString on it, so it must be assigned before
    ''' any custom message box is shown.
    ''' </summary>
    Public langRM As ResourceManager = Nothing

    'NEW RESX Multilanguage object
    Public langcultNUM As CultureInfo

#End Region

#Region "New Dialog Subs"

    ''' <summary>
    ''' 5 is the Win32 WH_CBT hook type and, separately, the HCBT_ACTIVATE code that a CBT hook
    ''' receives just before a window is activated.
    ''' </summary>
    Private Const WH_CBT As Long = 5

    Private Const HCBT_ACTIVATE As Long = 5

    ''' <summary>
    ''' These are the standard dialog control IDs IDOK through IDNO, and they equal the numeric
    ''' DialogResult values, from OK = 1 to No = 7.
    ''' </summary>
    Private Const ID_BUT_OK = 1
    Private Const ID_BUT_CANCEL = 2
    Private Const ID_BUT_ABORT = 3
    Private Const ID_BUT_RETRY = 4
    Private Const ID_BUT_IGNORE = 5
    Private Const ID_BUT_YES = 6
    Private Const ID_BUT_NO = 7

    ''' <summary>
    ''' The delegate handed to SetWindowsHookEx is kept in a module field so it stays reachable; a
    ''' delegate held only by native code could be garbage-collected while the hook is live.
    ''' </summary>
    Private dlgHookProc As HookProc

    <DllImport("kernel32.dll")> Private Function GetCurrentThreadId() As UInt32
    End Function

    <DllImport("user32.dll", CharSet:=CharSet.Auto)> Private Function CallNextHookEx(ByVal idHook As Integer, ByVal nCode As Integer, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As Integer

    End Function

    <DllImport("user32.dll", CharSet:=CharSet.Auto)> Private Function UnhookWindowsHookEx(ByVal idHook As Integer) As Boolean

    End Function

    <DllImport("user32.dll", CharSet:=CharSet.Auto)> Private Function SetWindowsHookEx(ByVal idHook As Integer, ByVal lpfn As HookProc, ByVal hInstance As IntPtr, ByVal threadId As Integer) As Integer
    End Function

    <DllImport("user32.dll")> Private Function SetDlgItemText(ByVal hWnd As IntPtr, ByVal nIDDlgItem As Integer, ByVal lpString As String) As Boolean
    End Function

    ''' <summary>
    ''' Holds the handle returned by SetWindowsHookEx, where zero means no hook was installed.
    ''' </summary>
    Private _hook As Integer = 0

    ''' <summary>
    ''' Runs for CBT events on the calling thread while Custom_MSGBOX has its hook installed. On
    ''' activation, wParam is the handle of the window being activated, the message box, so its
    ''' buttons are relabelled before the user sees them.
    ''' </summary>
    Private Function DialogHookProc(ByVal nCode As Integer, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As Integer

        ' By hook convention, negative codes are passed on without processing.
        If (nCode < 0) Then
            Return CallNextHookEx(_hook, nCode, wParam, lParam)
        End If

        Select Case nCode

            Case HCBT_ACTIVATE
                ' All seven IDs are set whatever buttons the box has, and an ID with no matching
                ' control on the dialog just changes nothing.
                SetDlgItemText(wParam, ID_BUT_OK, BUT_OK)
                SetDlgItemText(wParam, ID_BUT_CANCEL, BUT_CANCEL)
                SetDlgItemText(wParam, ID_BUT_ABORT, BUT_ABORT)
                SetDlgItemText(wParam, ID_BUT_RETRY, BUT_RETRY)
                SetDlgItemText(wParam, ID_BUT_IGNORE, BUT_IGNORE)
                SetDlgItemText(wParam, ID_BUT_YES, BUT_YES)
                SetDlgItemText(wParam, ID_BUT_NO, BUT_NO)
        End Select

        ' Passing the call on lets other hooks run, because a nonzero return from a CBT hook would
        ' block the activation.
        Return CallNextHookEx(_hook, nCode, wParam, lParam)

    End Function

    Private LangPC As String
    Private LangREG As String

    ''' <summary>
    ''' Captions persist between calls, since each case in Custom_MSGBOX sets only the captions its
    ''' own buttons use.
    ''' </summary>
    Private BUT_OK As String
    Private BUT_YES As String
    Private BUT_NO As String
    Private BUT_CANCEL As String
    Private BUT_ABORT As String
    Private BUT_RETRY As String
    Private BUT_IGNORE As String

    ''' <summary>
    ''' Which picks the caption set and the button layout. For example, Which = "SummaryDetail"
    ''' shows Yes/No captioned from EN1442 and EN1023, and clicking the first returns
    ''' DialogResult.Yes, which converts to 6. Any other Which shows no box and returns 0,
    ''' DialogResult.None.
    ''' </summary>
    Public Function Custom_MSGBOX(ByVal Header As Object, ByVal Texter As Object, ByVal Which As Object) As Integer

        ' A new delegate is created on each call and stored in the field, so it stays alive until
        ' UnhookWindowsHookEx.
        dlgHookProc = New HookProc(AddressOf DialogHookProc)

        Dim MSGBOX_RESULT As DialogResult

        Select Case Which

            Case "SummaryDetail"

                BUT_YES = langRM.GetString("EN1442")
                BUT_NO = langRM.GetString("EN1023")

            Case "Notes"

                ' Yes gets the resource text with "/OK" appended and No reads plain OK, so callers
                ' tell them apart by 6 versus 7.
                BUT_YES = langRM.GetString("EN1469") & "/OK"
                BUT_NO = "OK"

            Case "NotesGPS"

                ' These captions go on the AbortRetryIgnore layout, so the result is 3, 4 or 5.
                BUT_ABORT = langRM.GetString("EN1469") & "/OK"
                BUT_RETRY = langRM.GetString("EN1164")
                BUT_IGNORE = langRM.GetString("EN1165")

        End Select

        ' The hook is installed only after the captions are set, because HCBT_ACTIVATE fires
        ' inside MessageBox.Show. A module handle of zero plus the native thread id from
        ' GetCurrentThreadId make it a hook for this thread only.
        _hook = SetWindowsHookEx(WH_CBT, dlgHookProc, CType(0, IntPtr), CInt(GetCurrentThreadId()))

        Select Case Which

            Case "SummaryDetail"

                MSGBOX_RESULT = MessageBox.Show(Texter, Header, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button3)

            Case "Notes"

                MSGBOX_RESULT = MessageBox.Show(Texter, Header, MessageBoxButtons.YesNo, MessageBoxIcon.Information, MessageBoxDefaultButton.Button3)

            Case "NotesGPS"
                MSGBOX_RESULT = MessageBox.Show(Texter, Header, MessageBoxButtons.AbortRetryIgnore, MessageBoxIcon.Question, MessageBoxDefaultButton.Button3)

        End Select

        ' The hook is removed after the box closes, so later windows on this thread keep their own
        ' captions.
        UnhookWindowsHookEx(_hook)

        ' The DialogResult is converted implicitly to its Integer value.
        Return MSGBOX_RESULT

    End Function

#End Region

#Region "Synenor DLL functions decl"


    ''' <summary>
    ''' A Declare with neither Ansi nor Unicode marshals String arguments as ANSI, and each of these
    ''' functions returns a Byte.
    ''' </summary>
    Declare Function synenor_ReadSynenorCreateTmp Lib "NS7100.dll" (ByVal inFileName As String, ByVal outFileName As String) As Byte

    Declare Function synenor_ClearStructures Lib "NS7100.dll" () As Byte

    Declare Function synenor_SaveTmpWriteSynenor Lib "NS7100.dll" (ByVal tmpName As String, ByVal saveAsName As String) As Byte

    Declare Function synenor_getVolatileFields Lib "NS7100.dll" (ByVal ede As String) As Byte

    ''' <summary>
    ''' Unlike the other entry points this is a Sub, so it returns nothing.
    ''' </summary>
    Declare Sub InitSynenorDll Lib "NS7100.dll" (ByVal logfile As String)

    Declare Function synenor_ProcessDownloads Lib "NS7100.dll" (ByVal inFileName As String, ByVal outFileName As String) As Byte

#End Region

End Module
