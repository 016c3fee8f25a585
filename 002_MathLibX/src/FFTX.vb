Imports System.Runtime.InteropServices
Partial Public Class FFTX

    ''' <summary>
    ''' All transforms in this class go through realft. It receives the first array element by
    ''' reference, the count of doubles and a sign: 2 for a forward transform, -2 for an inverse
    ''' one. Its Long return value is passed straight back to the caller.
    ''' </summary>
    <DllImport("mathdll.dll", EntryPoint:="realft", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> Public Shared Function realft(ByRef Data As Double, ByVal n As Long, ByVal isign As Long) As Long
    End Function
    ''' <summary>
    ''' setisign is always called right before realft with the same sign. The value it returns is
    ''' overwritten on the next line.
    ''' </summary>
    <DllImport("mathdll.dll", EntryPoint:="setisign", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> Public Shared Function setisign(ByVal isign As Long) As Long
    End Function
    Public Sub New()
        MyBase.New()

        'Cet appel est requis par le Concepteur de composants.
        InitializeComponent()

    End Sub

    Public M_RegKey As Long
    ''' <summary>
    ''' Each assignment is written to the application settings with SaveSetting, so the value
    ''' persists between runs. The getter reads only the field, not the stored setting.
    ''' </summary>
    Public Property RegKey() As Long
        Get
            RegKey = M_RegKey
        End Get
        Set(ByVal Value As Long)
            M_RegKey = Value
            SaveSetting("NCS3", "Ran2", "Number", CStr(M_RegKey))
        End Set
    End Property
    ''' <summary>
    ''' This flag is set when the control loads and is refreshed at the start of FFT and CFFT.
    ''' </summary>
    Private registerok As Boolean
    Private Sub FFTX_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim tmp As Long
        registerok = registercheck(MyBase.DesignMode, tmp)
    End Sub

    ''' <summary>
    ''' FFT2 does the same work as FFT but without the registration check or the error trap. Data
    ''' holds number_of_data interleaved pairs, real at even indices and imaginary at odd ones, so
    ''' it needs at least 2 * number_of_data elements.
    ''' </summary>
    Private Function FFT2(ByRef Data() As Double, ByVal number_of_data As Long) As Long
        Dim j As Long
        Dim isign As Long
        Dim result As Long

        If Window_Welch = True Then
            For j = 0 To number_of_data - 1
                ' This is the Welch weight 1 - ((j - c) / c)^2 with c = (N - 1) / 2. For N = 5, c
                ' = 2, so j = 0, 1, 2, 3, 4 give weights 0, 0.75, 1, 0.75, 0.
                Data(j * 2) = Data(j * 2) * (1 - ((j - 0.5 * (number_of_data - 1)) / (0.5 * (number_of_data - 1))) ^ 2)
                Data(j * 2 + 1) = Data(j * 2 + 1) * (1 - ((j - 0.5 * (number_of_data - 1)) / (0.5 * (number_of_data - 1))) ^ 2)
            Next
        End If

        isign = setisign(2)
        isign = 2
        ' The length passed is a count of doubles, not of pairs: 4 pairs give 8.
        result = realft(Data(0), number_of_data * 2, isign)
        FFT2 = result

    End Function
    Public Function FFT(ByRef Data() As Double, ByVal number_of_data As Long) As Long
        Dim tmp As Long
        ' Any runtime error jumps to label 15, so the caller gets -1 instead of an exception.
        On Error GoTo 15
        registerok = registercheck(MyBase.DesignMode, tmp)
        ' The warning is shown only when the check fails and tmp is not 1.
        If registerok = False And tmp <> 1 Then popupwarning(iseed)

        Dim j As Long
        Dim isign As Long
        Dim result As Long

        isign = -1
        If Window_Welch = True Then
            ' The window is applied in place to the caller's array, so the input samples stay
            ' altered after the call returns.
            For j = 0 To number_of_data - 1
                Data(j * 2) = Data(j * 2) * (1 - ((j - 0.5 * (number_of_data - 1)) / (0.5 * (number_of_data - 1))) ^ 2)
                Data(j * 2 + 1) = Data(j * 2 + 1) * (1 - ((j - 0.5 * (number_of_data - 1)) / (0.5 * (number_of_data - 1))) ^ 2)
            Next
        End If

        isign = setisign(2)
        isign = 2
        result = realft(Data(0), number_of_data * 2, isign)
        Return result
15:
        Return -1
    End Function
    ''' <summary>
    ''' IFFT applies no window and does not divide by number_of_data, unlike ICFFT. Its output
    ''' therefore stays scaled by the count.
    ''' </summary>
    Public Function IFFT(ByRef Data() As Double, ByVal number_of_data As Long) As Long
        Dim j As Long
        Dim isign As Long
        Dim result As Long

        isign = setisign(-2)
        isign = -2
        result = realft(Data(0), number_of_data * 2, isign)
        IFFT = result
    End Function
    ''' <summary>
    ''' This is a private copy of IFFT. Data is passed ByVal, but realft still writes into the
    ''' caller's array elements.
    ''' </summary>
    Private Function IFFT2(ByVal Data() As Double, ByVal number_of_data As Long) As Long
        Dim j As Long
        Dim isign As Long
        Dim result As Long

        isign = setisign(-2)
        isign = -2
        result = realft(Data(0), number_of_data * 2, isign)
        IFFT2 = result
    End Function
    Public m_Window_Welch As Boolean
    ''' <summary>
    ''' The setter stores CBool(Value), so any nonzero value turns windowing on. The getter converts
    ''' True back to -1, and -1 compares equal to True in the checks above. For example, setting 5
    ''' reads back as -1.
    ''' </summary>
    Public Property Window_Welch() As Long
        Get
            Window_Welch = m_Window_Welch
        End Get
        Set(ByVal Value As Long)
            m_Window_Welch = CBool(Value)
        End Set
    End Property
    ''' <summary>
    ''' Datareal and Dataimaginary are passed ByVal, but they are array references, so the copy-back
    ''' loop still changes the caller's elements.
    ''' </summary>
    Private Function CFFT2(ByVal Datareal() As Double, ByVal Dataimaginary() As Double, ByVal number_of_data As Long) As Long
        Const TINY = 1.0E-20
        Dim j As Long, k As Long
        Dim n As Long
        Dim tempr As Double, tempi As Double
        Dim theta As Double
        Dim isign As Long
        Dim wr As Double, wi As Double, wpr As Double, wpi As Double, wtemp As Double
        ' This is a scratch buffer of 2 * number_of_data + 1 doubles. It receives the two arrays
        ' interleaved in the layout realft expects.
        Dim data(2 * number_of_data) As Double
        Dim i As Long
        Dim result As Long
        ReDim data(2 * number_of_data)
        For i = 0 To number_of_data - 1
            data(i * 2) = Datareal(i)
            data(i * 2 + 1) = Dataimaginary(i)
            If Window_Welch = True Then
                data(i * 2) = data(i * 2) * (1 - ((i - 0.5 * (number_of_data - 1)) / (0.5 * (number_of_data - 1))) ^ 2)
                data(i * 2 + 1) = data(i * 2 + 1) * (1 - ((i - 0.5 * (number_of_data - 1)) / (0.5 * (number_of_data - 1))) ^ 2)
            End If
        Next

        isign = setisign(2)
        isign = 2
        result = realft(data(0), number_of_data * 2, isign)
        ' This loop splits the transformed pairs back into the separate real and imaginary arrays.
        For j = 0 To number_of_data - 1
            Datareal(j) = data(j * 2)
            Dataimaginary(j) = data(j * 2 + 1)

        Next
        CFFT2 = result

        Exit Function

    End Function
    ''' <summary>
    ''' CFFT is the public complex forward transform. It runs the registration check, interleaves,
    ''' windows and transforms the data, then writes it back into both arrays. Any runtime error
    ''' returns -1.
    ''' </summary>
    Public Function CFFT(ByRef Datareal() As Double, ByRef Dataimaginary() As Double, ByVal number_of_data As Long) As Long
        Const TINY = 1.0E-20
        Dim j As Long, k As Long
        Dim n As Long
        Dim tempr As Double, tempi As Double
        Dim theta As Double
        Dim isign As Long
        Dim wr As Double, wi As Double, wpr As Double, wpi As Double, wtemp As Double
        ' The upper bound is 2 * number_of_data + 10, so the buffer has spare slots beyond the 2 *
        ' number_of_data doubles that are used.
        Dim data(2 * number_of_data + 10) As Double
        ReDim data(2 * number_of_data + 10)
        Dim tmp As Long
        Dim px As Long
        Dim result, i As Long
        On Error GoTo 15
        registerok = registercheck(MyBase.DesignMode, tmp)
        If registerok = False And tmp <> 1 Then popupwarning(iseed)

        isign = -1
        For i = 0 To number_of_data - 1
            px = i
            data(i * 2) = Datareal(px)
            data(i * 2 + 1) = Dataimaginary(px)
            If Window_Welch = True Then
                data(i * 2) = data(i * 2) * (1 - ((i - 0.5 * (number_of_data - 1)) / (0.5 * (number_of_data - 1))) ^ 2)
                data(i * 2 + 1) = data(i * 2 + 1) * (1 - ((i - 0.5 * (number_of_data - 1)) / (0.5 * (number_of_data - 1))) ^ 2)
            End If
        Next

        isign = setisign(2)
        isign = 2
        result = realft(data(0), number_of_data * 2, isign)
        For i = 0 To number_of_data - 1
            px = i
            Datareal(px) = data(i * 2)
            Dataimaginary(px) = data(i * 2 + 1)
        Next
        CFFT = result
        Exit Function
15:
        Return -1
    End Function
    ''' <summary>
    ''' ICFFT is the inverse of CFFT. It has no window, no registration check and no error trap. It
    ''' divides each output by number_of_data, so for N = 4 a raw value of 8 becomes 2.
    ''' </summary>
    Public Function ICFFT(ByRef Datareal() As Double, ByRef Dataimaginary() As Double, ByVal number_of_data As Long) As Long
        Dim j As Long, k As Long
        Dim n As Long
        Dim tempr As Double, tempi As Double
        Dim theta As Double
        Dim isign As Long
        Dim wr As Double, wi As Double, wpr As Double, wpi As Double, wtemp As Double
        Dim data(2 * number_of_data + 10) As Double
        ReDim data(2 * number_of_data + 10)
        Dim i As Long
        Dim result As Long


        For i = 0 To number_of_data - 1
            n = i
            data(i * 2) = Datareal(n)
            data(i * 2 + 1) = Dataimaginary(n)
        Next
        isign = setisign(-2)
        isign = -2
        result = realft(data(0), number_of_data * 2, isign)
        For i = 0 To number_of_data - 1
            n = i
            ' Dividing by the count is what makes CFFT followed by ICFFT return the original
            ' samples, as long as no window was applied.
            Datareal(n) = data(i * 2) / number_of_data
            Dataimaginary(n) = data(i * 2 + 1) / number_of_data
        Next

        ICFFT = result
    End Function

    ''' <summary>
    ''' This is a private copy of ICFFT with a buffer one slot past 2 * number_of_data instead of
    ''' ten.
    ''' </summary>
    Private Function ICFFT2(ByRef Datareal() As Double, ByRef Dataimaginary() As Double, ByVal number_of_data As Long) As Long
        Dim j As Long, k As Long
        Dim n As Long
        Dim tempr As Double, tempi As Double
        Dim theta As Double
        Dim isign As Long
        Dim wr As Double, wi As Double, wpr As Double, wpi As Double, wtemp As Double
        Dim data(2 * number_of_data) As Double
        Dim i As Long
        Dim result As Long
        ReDim data(2 * number_of_data)
        For i = 0 To number_of_data - 1
            data(i * 2) = Datareal(i)
            data(i * 2 + 1) = Dataimaginary(i)
        Next
        isign = setisign(-2)
        isign = -2
        result = realft(data(0), number_of_data * 2, isign)
        For i = 0 To number_of_data - 1
            Datareal(i) = data(i * 2) / number_of_data
            Dataimaginary(i) = data(i * 2 + 1) / number_of_data
        Next
        ICFFT2 = result
        Exit Function

    End Function

End Class
