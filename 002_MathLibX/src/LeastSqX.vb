' Fits model coefficients to data points by repeated linearised least squares, inside a Windows
' Forms user control. polyfit supplies unit weights, zero starting coefficients and the built-in
' polynomial model to FitData, which accepts any function matching userfundel. Each FitData
' iteration builds a finite-difference Jacobian, solves the normal equations with the native
' matrix_invert and adds the step to co. After the loop it reports chi-square, a residual standard
' deviation and the inverted normal matrix.
Imports System.Math
Imports System.Runtime.InteropServices

Public Class LeastSqX
    Inherits System.Windows.Forms.UserControl

    Private registerok As Boolean
    Public M_RegKey As Long


    Public Delegate Function userfundel(ByVal x1 As Double, ByVal co() As Double, ByVal numco As Long) As Double

    ''' <summary>
    ''' Returns co(0) + co(1)·x1 + … + co(numco − 1)·x1^(numco − 1). For example, co = {1, 2, 3} at
    ''' x1 = 2 gives 1 + 4 + 12 = 17, and at x1 = 0 the result is co(0) since 0 ^ 0 is 1.
    ''' </summary>
    Private Function polynomial(ByVal x1 As Double, ByVal co() As Double, ByVal numco As Long) As Double
        Dim k As Long
        polynomial = 0

        For k = 0 To numco - 1
            polynomial = polynomial + co(k) * x1 ^ k
        Next k

    End Function
    <DllImport("mathdll.dll", EntryPoint:="matrix_invert", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> Public Shared Function matrix_invert(ByRef covar As Double, ByVal mfit As Long) As Long
    End Function

    ''' <summary>
    ''' Returns FitData's iteration count or −1 on error; the chi-square (passed as the literal 0)
    ''' and the covariance in the local P are discarded.
    ''' </summary>
    Public Function polyfit(ByVal numpoints As Long, ByVal numco As Long, ByRef xd() As Double, ByRef yd() As Double, ByRef co() As Double, ByRef stdev As Double) As Long
        Dim P(numco, numco) As Double
        Dim sigd(numpoints) As Double
        Dim k As Long

        On Error GoTo lablerror
        For k = 0 To numpoints - 1
            sigd(k) = 1
        Next k

        For k = 0 To numco - 1
            co(k) = 0
        Next k

        polyfit = FitData(numpoints, numco, xd, yd, sigd, AddressOf polynomial, co, P, 0, stdev)
        Exit Function

lablerror:
        polyfit = -1

        Exit Function
    End Function

    ''' <summary>
    ''' co holds the starting guess and receives the fit, sigd gives each point's standard
    ''' deviation, and P receives the inverted normal matrix. Returns the value of j when the loop
    ''' ended (101 if all 100 iterations ran) or −1 if an error was raised; numco must be at most
    ''' 20.
    ''' </summary>
    Public Function FitData(ByVal numpoints As Long, ByVal numco As Long, ByRef xd() As Double, ByRef yd() As Double, ByRef sigd() As Double, ByVal userfunc As userfundel, ByRef co() As Double, ByRef P(,) As Double, ByRef ChiSq As Double, ByRef stdev As Double) As Long
        ReDim P(numco, numco)
        Dim ia As Long
        Dim dataset As Boolean
        Dim marquardt As Double
        Dim tryit, tryit2 As Double
        Dim lastchisq As Double
        Dim i, j, k As Long
        Dim newco(numco), oldco(numco) As Double
        Dim deltaco As Double

        Dim J1(numpoints, numco), Z(numpoints, 0), JT(numco, numpoints), JTJ(numco, numco), JTY(numco, 0), DA(numco, 0) As Double
        Dim Yt, SIG(numpoints), LargeAlpha, alpha(numco, numco), beta(numco, 0) As Double
        Dim temp(numco, numco), Itemp(numco, numco) As Double
        Dim dltest1, dltest2 As Double

        Dim Xt(numpoints, 0), eigen(numco) As Double
        Dim T1(numco) As Double
        Dim lastonesmall As Boolean

        On Error GoTo lablerror

        registerok = registercheck(DesignMode, ia)
        If registerok = False And ia <> 2 Then
            Call popupwarning(iseed)
        End If

        lastonesmall = True
        lastchisq = 0
        For i = 0 To numco - 1
            DA(i, 0) = co(i)
            P(i, i) = 10

        Next i


        ' Non-positive weights are replaced by 1 in the caller's own sigd array.
        For i = 0 To numpoints - 1
            If sigd(i) <= 0 Then


                sigd(i) = 1
            End If
            Z(i, 0) = yd(i)
        Next i


        ' Damping factor 10 / j with a floor of 1: 10 on the first pass, 5 on the second, 2 on the
        ' fifth and 1 from the tenth on.
        For j = 1 To 100

            marquardt = 10 / j
            If marquardt < 1 Then marquardt = 1

            For i = 0 To numpoints - 1

                For k = 0 To numco - 1
                    oldco(k) = co(k)
                    newco(k) = co(k)
                Next k

                Z(i, 0) = (yd(i) - userfunc(xd(i), co, numco)) / sigd(i)

                For k = 0 To numco - 1

                    ' Central-difference step of 1% of the coefficient, at least 1e-5. A
                    ' coefficient of 3 is tried at 2.97 and 3.03, and a zero one at ±1e-5.
                    deltaco = Abs(0.01 * co(k))
                    If deltaco < 0.00001 Then deltaco = 0.00001
                    newco(k) = co(k) + deltaco
                    oldco(k) = co(k) - deltaco

                    tryit = userfunc(xd(i), newco, numco)
                    tryit2 = userfunc(xd(i), oldco, numco)

                    If lastonesmall = True Then
                        Yt = userfunc(xd(i), co, numco)


                        ' Second difference of the model. Beyond ±1e-9 the model is treated as
                        ' nonlinear, and the flag is never set back to True.
                        dltest1 = tryit - Yt - (Yt - tryit2)
                        If Abs(dltest1) > 0.000000001 Then lastonesmall = False

                    End If

                    ' Weighted derivative of the model with respect to co(k), times marquardt;
                    ' resetting newco and oldco keeps each perturbation to one coefficient.
                    J1(i, k) = marquardt * (tryit - tryit2) / (sigd(i) * 2 * deltaco)
                    newco(k) = co(k)
                    oldco(k) = co(k)

                Next k
            Next i

            ' While the model looks linear the damping is divided back out, giving a full
            ' Gauss-Newton step. Otherwise J1 keeps the factor m, so JTJ gains m² and Xt gains m,
            ' leaving DA = (1/m)·(JᵀJ)⁻¹·Jᵀ·Z. With m = 10 on the first pass, only a tenth of the
            ' full step is taken.
            If lastonesmall = True Then


                For i = 0 To numpoints - 1
                    For k = 0 To numco - 1
                        J1(i, k) = J1(i, k) / marquardt
                    Next k
                Next i
                marquardt = 1
            End If

            ' JTJ = J1ᵀ·J1 is inverted in place and still holds that inverse after the loop; Xt =
            ' J1ᵀ·Z, and DA is the coefficient step.
            ia = Multiply_Matrix(J1, J1, JTJ, numco, numpoints, numco, True, False)

            ia = Invert_Matrix(JTJ, numco)

            ia = Multiply_Matrix(J1, Z, Xt, numco, numpoints, 1, True, False)
            ia = Multiply_Matrix(JTJ, Xt, DA, numco, numco, 1, False, False)

            ' LargeAlpha is the sum of absolute step sizes; lastchisq keeps the previous
            ' iteration's value of it.
            LargeAlpha = 0
            For i = 0 To numco - 1
                co(i) = co(i) + DA(i, 0)
                LargeAlpha = LargeAlpha + Math.Abs(DA(i, 0))
            Next i


            ' The loop stops once the step grows against the previous one, tested from the third
            ' iteration for a linear-looking model and from the fifth otherwise, or when the step
            ' falls below 1e-10.
            If j > 2 And lastonesmall = True Then
                If lastchisq < LargeAlpha Then Exit For
            End If

            If j > 4 And lastonesmall = False Then
                If lastchisq < LargeAlpha Then Exit For
            End If

            lastchisq = LargeAlpha
            If (LargeAlpha < 0.0000000001) Then Exit For
        Next j

        ' ChiSq sums squared weighted residuals, while stdev first sums the unweighted ones.
        stdev = 0
        ChiSq = 0
        For i = 0 To numpoints - 1

            ChiSq = ChiSq + ((yd(i) - userfunc(xd(i), co, numco)) / sigd(i)) ^ 2

            stdev = stdev + (yd(i) - userfunc(xd(i), co, numco)) ^ 2
        Next i

        ' While marquardt is above 1, J1 still carries that factor, so this matrix is multiplied
        ' by marquardt squared to undo it.
        For i = 0 To numco - 1
            For k = 0 To numco - 1
                P(i, k) = JTJ(i, k) * marquardt * marquardt
            Next k
        Next i

        ' Divides by the degrees of freedom: 10 points, 3 coefficients and a sum of 14 give √(14 /
        ' 7) ≈ 1.41. With no spare points, stdev is 0.
        If numco < numpoints Then
            stdev = Math.Sqrt(stdev / (numpoints - numco))

        Else
            stdev = 0
        End If

        FitData = j

        Exit Function

' Any runtime error lands here; co and P may already hold partial results.
lablerror:
        FitData = -1

        Exit Function
    End Function


    Private Function Add_Matrix(ByRef x(,) As Double, ByRef y(,) As Double, ByRef Z(,) As Double, ByVal M As Long, ByVal n As Long, ByVal transposex As Boolean, ByVal transposey As Boolean) As Long ' X(M,N) Y(N,M) Z(M,N)
        Dim i, j As Long

        For i = 0 To M - 1
            For j = 0 To n - 1
                If transposex = True And transposey = True Then
                    Z(i, j) = x(j, i) + y(j, i)
                ElseIf transposex = False And transposey = True Then
                    Z(i, j) = x(i, j) + y(j, i)
                ElseIf transposex = True And transposey = False Then
                    Z(i, j) = x(j, i) + y(i, j)
                ElseIf transposex = False And transposey = False Then
                    Z(i, j) = x(i, j) + y(i, j)
                End If

            Next j

        Next i

    End Function

    ''' <summary>
    ''' Z is zeroed and accumulated while x and y are still being read, so it must be a different
    ''' array from both inputs.
    ''' </summary>
    Private Function Multiply_Matrix(ByRef x(,) As Double, ByRef y(,) As Double, ByRef Z(,) As Double, ByVal M As Long, ByVal n As Long, ByVal O As Long, ByVal transposex As Boolean, ByVal transposey As Boolean) As Long

        ' x(m,n) y(n,o) z(m,o)

        Dim i, j, k As Long

        For i = 0 To M - 1 ' rows
            For j = 0 To O - 1 'cols
                Z(i, j) = 0
                For k = 0 To n - 1 'rows /cols
                    If transposex = True And transposey = True Then
                        Z(i, j) = Z(i, j) + x(k, i) * y(j, k)
                    ElseIf transposex = False And transposey = True Then
                        Z(i, j) = Z(i, j) + x(i, k) * y(j, k)
                    ElseIf transposex = True And transposey = False Then
                        Z(i, j) = Z(i, j) + x(k, i) * y(k, j)
                    ElseIf transposex = False And transposey = False Then
                        Z(i, j) = Z(i, j) + x(i, k) * y(k, j)
                    End If

                Next k
            Next j
        Next i

    End Function

    ''' <summary>
    ''' Goes through a 20 by 20 buffer, so M may be at most 20.
    ''' </summary>
    Private Function Invert_Matrix(ByRef A(,) As Double, ByVal M As Long) As Long
        Dim importantmatrix(19, 19) As Double
        Dim i, j As Long

        For i = 0 To M - 1
            For j = 0 To M - 1
                importantmatrix(i, j) = A(i, j)
            Next j
        Next i
        j = matrix_invert(importantmatrix(0, 0), M)
        For i = 0 To M - 1

            For j = 0 To M - 1
                A(i, j) = importantmatrix(i, j)

            Next j
        Next i

    End Function

    Private Function Subtract_Matrix(ByRef x(,) As Double, ByRef y(,) As Double, ByRef Z(,) As Double, ByVal M As Long, ByVal n As Long, ByVal transposex As Boolean, ByVal transposey As Boolean) As Long 'X(M,N) Y(M,N) Z(M,N)

        Dim i, j As Long

        For i = 0 To M - 1
            For j = 0 To n - 1
                If transposex = True And transposey = True Then
                    Z(i, j) = x(j, i) - y(j, i)
                ElseIf transposex = False And transposey = True Then
                    Z(i, j) = x(i, j) - y(j, i)
                ElseIf transposex = True And transposey = False Then
                    Z(i, j) = x(j, i) - y(i, j)
                ElseIf transposex = False And transposey = False Then
                    Z(i, j) = x(i, j) - y(i, j)
                End If

            Next j

        Next i


    End Function

    ''' <summary>
    ''' Runs registercheck at load; the code returned in k is not used.
    ''' </summary>
    Private Sub LeastSqX_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim k As Long


        registerok = registercheck(DesignMode, k)
    End Sub


    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Public Property RegKey() As Long
        Get
            RegKey = M_RegKey
        End Get
        Set(ByVal Value As Long)
            M_RegKey = Value
            ' Persists each assigned value through SaveSetting.
            SaveSetting("NCS3", "Ran2", "Number", CStr(M_RegKey))
        End Set
    End Property

End Class
