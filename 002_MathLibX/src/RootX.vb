' A user control that runs two numeric searches over a caller-supplied function of one Double.
' rootfind brackets a root by bisection, and minmaxfind closes in on an extremum by repeated
' parabolic interpolation through maxcalc. Both return 0 on convergence, 1 when 101 iterations run
' out, and, for rootfind, -1 when the interval has no sign change. RegKey also persists its value
' as the key that Module1.registercheck reads.
#Region "Imports"

Imports System
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D
Imports System.Runtime.InteropServices

#End Region

Public Class RootX
    Inherits System.Windows.Forms.UserControl

#Region "Estimation of the Root of a Polynomial"

    Delegate Function roottestdel(ByVal x1 As Double) As Double
    Delegate Function mintestdel(ByVal x1 As Double) As Double

    Public M_RegKey As Long
    Public m_xx As Double
    Public xxx As Double
    Public yyy As Double

    Public m_yy As Double
    Public Declare Function c_rootfind Lib "mathdll.dll" Alias "c_rootfind" (ByVal functionptr As Long, ByVal x1 As Double, ByVal x2 As Double, ByVal xacc As Double, ByRef xxx As Double, ByRef yyy As Double) As Long
    Public Declare Function c_minmaxfind Lib "mathdll.dll" Alias "c_minmaxfind" (ByVal functionptr As Long, ByVal x1 As Double, ByVal x2 As Double, ByVal xacc As Double, ByRef xxx As Double, ByRef yyy As Double) As Long

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub RootX_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' Setting the key saves it under Ran2 at once, so registercheck sees it on its next call.
    ''' </summary>
    Property RegKey() As Long
        Get
            Return M_RegKey
        End Get
        Set(ByVal Value As Long)
            M_RegKey = Value
            SaveSetting("NCS3", "Ran2", "Number", M_RegKey)
        End Set
    End Property

    ''' <summary>
    ''' The getter copies xxx into m_xx first, so direct writes to the public xxx field show
    ''' through.
    ''' </summary>
    Property xx() As Double
        Get
            m_xx = xxx
            Dim s As Double = m_xx
            Return m_xx
        End Get
        Set(ByVal Value As Double)
            xxx = Value
            m_xx = Value
        End Set
    End Property

    Property yy() As Double
        Get
            m_yy = yyy
            Dim s As Double = m_yy
            Return m_yy
        End Get
        Set(ByVal Value As Double)
            yyy = Value
            m_yy = Value
        End Set
    End Property

    ''' <summary>
    ''' Bisection: each pass halves [xorig, yorig] and keeps the half whose ends differ in sign.
    ''' Example with x*x-2 on [0,2]: the midpoint 1 gives -1, the same sign as f(0), so the interval
    ''' becomes [1,2]. Then 1.5 gives 0.25, so it becomes [1,1.5].
    ''' </summary>
    Function rootfind(ByVal initX1 As Double, ByVal initX2 As Double, ByVal xacc As Double, ByRef Xfinal As Double, ByRef Yfinal As Double, ByVal userfunc As roottestdel) As Long
        Dim f, fend, fmid, xmid, x, y, xacctemp, xorig, yorig As Double
        Dim j As Long

        x = initX1
        y = initX2
        xorig = x 'xorig remembers x
        yorig = y
        xacctemp = xacc
        ' A zero or negative tolerance falls back to 1e-5. From width 2 that takes 18 halvings,
        ' because 2^18 is 262144.
        If xacc <= 0 Then xacctemp = 1.0E-05

        f = userfunc(x)
        fend = userfunc(y)
        ' Ends of equal sign, or an exact zero at either end, count as no root.
        If f * fend >= 0 Then
            'no root in range
            rootfind = -1
            Exit Function
        End If

        For j = 0 To 100
            f = userfunc(xorig)
            fend = userfunc(yorig)
            xmid = (xorig + yorig) / 2
            fmid = userfunc(xmid)
            If f * fmid >= 0 Then
                xorig = xmid
            Else
                yorig = xmid
            End If
            If (Math.Abs(xorig - yorig) < xacctemp) Then
                ' The reported point is the last midpoint, which is one end of the shrunken
                ' interval.
                Xfinal = xmid
                Yfinal = fmid
                rootfind = 0
                Exit Function
            End If
        Next j
        Xfinal = xmid
        Yfinal = fmid
        rootfind = 1
    End Function


    ''' <summary>
    ''' Keeps three abscissas in x1 and their function values in x2. Each pass replaces the point
    ''' with the largest value by the parabola vertex through all three.
    ''' </summary>
    Function minmaxfind(ByVal initX1 As Double, ByVal initX2 As Double, ByVal xacc As Double, ByRef Xfinal As Double, ByRef Yfinal As Double, ByVal userfunc As mintestdel) As Long
        Dim xacctemp As Double
        Dim j As Long
        Dim x1(3) As Double, m As Long
        Dim x2(3) As Double
        Dim x3, x4, x5 As Double
        Dim cor, tcor, bcor As Long
        ReDim x1(3), x2(3)
        x3 = initX1
        x4 = initX2
        x5 = xacc
        x1(0) = x3
        x1(2) = x4
        x2(0) = userfunc(x1(0))
        x2(2) = userfunc(x1(2))
        x1(1) = (x1(0) + x1(2)) / 2
        x2(1) = userfunc(x1(1))
        xacctemp = xacc
        If xacctemp <= 0 Then xacctemp = 1.0E-05
        For m = 0 To 100
            Dim min, max As Double
            min = 1.0E+31
            max = -1.0E+31
            ' Strict < for the minimum and >= for the maximum mean ties pick the first index as
            ' bcor and the last as tcor. With three equal values that gives bcor 0, tcor 2 and cor
            ' 1.
            For j = 0 To 2
                If x2(j) < min Then
                    min = x2(j)
                    bcor = j
                End If
                If x2(j) >= max Then
                    max = x2(j)
                    tcor = j
                End If
            Next
            ' cor becomes whichever index of 0, 1 and 2 is neither the lowest nor the highest
            ' point.
            If ((tcor = 0 Or bcor = 0) And (tcor = 2 Or bcor = 2)) Then
                cor = 1
            End If
            If ((tcor = 0 Or bcor = 0) And (tcor = 1 Or bcor = 1)) Then
                cor = 2
            End If
            If ((tcor = 1 Or bcor = 1) And (tcor = 2 Or bcor = 2)) Then
                cor = 0
            End If
            x1(tcor) = maxcalc(x1(cor), x1(bcor), x1(tcor), x2(cor), x2(bcor), x2(tcor))
            x2(tcor) = userfunc(x1(tcor))
            ' Converges when the new vertex lands within tolerance of the remaining middle point.
            If (Math.Abs(x1(cor) - x1(tcor)) < xacctemp) Then
                Xfinal = x1(tcor)
                Yfinal = x2(tcor)
                minmaxfind = 0
                Exit Function
            End If
        Next m
        Xfinal = x1(tcor)
        Yfinal = x2(tcor)
        minmaxfind = 1
    End Function

    ''' <summary>
    ''' Vertex of the parabola through (t1,a1), (t2,a2), (t3,a3), measured from t2. For a=0,1,9 at
    ''' t=0,1,3 (x squared): As1=-1, As2=2, ts=-12, As5=12, so the result is 1-1=0. Collinear points
    ''' give As5=0 and return t2.
    ''' </summary>
    Public Function maxcalc(ByVal t1 As Double, ByVal t2 As Double, ByVal t3 As Double, ByVal a1 As Double, ByVal a2 As Double, ByVal a3 As Double) As Double
        Dim As1, As2, As5, ts As Double
        As1 = t1 - t2
        As2 = t3 - t2
        ts = As2 * As2 * a1 + a2 * As1 * As1 - a2 * As2 * As2 - As1 * As1 * a3
        As5 = 2.0# * (As2 * a1 - a2 * As2 + a2 * As1 - As1 * a3)
        If (As5 <> 0) Then
            ts /= As5
            ts = t2 + ts
        Else
            ts = t2
        End If
        maxcalc = ts
    End Function

#End Region

End Class
