' Runs one predict-and-correct cycle of a discrete linear Kalman filter on caller-supplied
' matrices, inside a Windows Forms user control. Kalman reshapes the state and measurement vectors
' into columns and calls, in order, covariance propagation, state propagation, gain derivation,
' covariance update and state update. It updates P in place and copies the new state back into x.
' The steps build their products in temporary arrays through the shared add, subtract and multiply
' helpers, and the one inverse goes through the native matrix_invert routine.
Imports System.Math
Imports System.Runtime.InteropServices

Public Class KalmanFtX

    Inherits System.Windows.Forms.UserControl
    Private registerok As Boolean
    Public M_RegKey As Long

    ''' <summary>
    ''' Z is M by n; a set flag makes that operand be read as x(j, i) or y(j, i), so that operand
    ''' must be stored n by M.
    ''' </summary>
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
    ''' Replaces P with Phi·P·Phiᵀ + Q. MATRIX first holds P·Phiᵀ, and Phi times that is written
    ''' straight into P because P is not an input of that product. MATRIX is then reused for the sum
    ''' and copied back.
    ''' </summary>
    Private Function Propagate_Covariance(ByRef P(,) As Double, ByRef Q(,) As Double, ByRef Phi(,) As Double, ByRef Np As Long)


        Dim MATRIX(Np, Np) As Double

        Dim i, j As Long

        i = Multiply_Matrix(P, Phi, MATRIX, Np, Np, Np, False, True)
        i = Multiply_Matrix(Phi, MATRIX, P, Np, Np, Np, False, False)

        i = Add_Matrix(P, Q, MATRIX, Np, Np, False, False)

        For i = 0 To Np - 1
            For j = 0 To Np - 1
                P(i, j) = MATRIX(i, j)
            Next j
        Next i

    End Function
    ''' <summary>
    ''' A set flag reads that operand transposed, e.g. x(k, i). Each Z(i, j) is zeroed and then
    ''' accumulated while x and y are still being read, so Z must be a different array from both
    ''' inputs; callers use temporaries and copy back for that reason.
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
    ''' Writes the gain P·Hᵀ·(H·P·Hᵀ + r)⁻¹ into k, with H of size Nz by Np. MATRIX is P·Hᵀ and
    ''' MATRIX1 is H·P·Hᵀ; MATRIX2 adds r and is inverted in place before the final product.
    ''' </summary>
    Private Function Derive_Gain(ByRef P(,) As Double, ByRef H(,) As Double, ByRef r(,) As Double, ByVal Np As Long, ByVal Nz As Long, ByRef k(,) As Double)

        Dim MATRIX(Np, Nz), MATRIX1(Nz, Nz), MATRIX2(Nz, Nz) As Double
        Dim i As Long


        i = Multiply_Matrix(P, H, MATRIX, Np, Np, Nz, False, True)

        i = Multiply_Matrix(H, MATRIX, MATRIX1, Nz, Np, Nz, False, False)

        i = Add_Matrix(MATRIX1, r, MATRIX2, Nz, Nz, False, False)

        i = Invert_Matrix(MATRIX2, Nz)

        i = Multiply_Matrix(MATRIX, MATRIX2, k, Np, Nz, Nz, False, False)


    End Function
    <DllImport("mathdll.dll", EntryPoint:="matrix_invert", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> Public Shared Function matrix_invert(ByRef covar As Double, ByVal mfit As Long) As Long
    End Function

    ''' <summary>
    ''' Inverts the leading M by M block of A in place through a 20 by 20 buffer handed to the
    ''' native routine, so M may be at most 20; the routine's return value is not used.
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

    Private Function Propagate_State(ByRef x(,) As Double, ByRef Phi(,) As Double, ByVal Np As Long)

        Dim MATRIX1(Np, 0) As Double
        Dim i As Long

        i = Multiply_Matrix(Phi, x, MATRIX1, Np, Np, 1, False, False)

        For i = 0 To Np - 1
            x(i, 0) = MATRIX1(i, 0)
        Next i
    End Function
    ''' <summary>
    ''' Sets x to x + K·(z − H·x), where HX is the predicted measurement and VEC the innovation.
    ''' With one state, H = 1, x = 2, z = 4 and K = 0.25, the result is 2 + 0.25·2 = 2.5.
    ''' </summary>
    Private Function Update_States(ByRef x(,) As Double, ByRef H(,) As Double, ByRef k(,) As Double, ByRef Z(,) As Double, ByVal Np As Long, ByVal Nz As Long)

        Dim HX(Nz, 1), VEC(Nz, 1) As Double
        Dim Kv(Np, 1), Z_EST(Np, 1) As Double

        Dim i As Long
        i = Multiply_Matrix(H, x, HX, Nz, Np, 1, False, False)
        i = Subtract_Matrix(Z, HX, VEC, Nz, 1, False, False)

        i = Multiply_Matrix(k, VEC, Kv, Np, Nz, 1, False, False)

        i = Add_Matrix(x, Kv, Z_EST, Np, 1, False, False)
        For i = 0 To Np - 1
            x(i, 0) = Z_EST(i, 0)
        Next i

    End Function


    ''' <summary>
    ''' Replaces P with (I − K·H)·P. New arrays start at zero, so only the diagonal of Mident needs
    ''' setting, and Mat3 is copied back because P is an input of its product.
    ''' </summary>
    Private Function Update_Covariance(ByRef P(,) As Double, ByRef H(,) As Double, ByRef k(,) As Double, ByVal Np As Long, ByVal Nz As Long)

        Dim Mat1(Np, Np), Mat2(Np, Np), Mat3(Np, Np), Mident(Np, Np) As Double
        Dim i, j As Long

        For i = 0 To Np - 1
            Mident(i, i) = 1
        Next i

        i = Multiply_Matrix(k, H, Mat1, Np, Nz, Np, False, False)
        i = Subtract_Matrix(Mident, Mat1, Mat2, Np, Np, False, False)
        i = Multiply_Matrix(Mat2, P, Mat3, Np, Np, Np, False, False)
        For i = 0 To Np - 1
            For j = 0 To Np - 1
                P(i, j) = Mat3(i, j)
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
    ''' P must carry the covariance from the previous call, since it is updated in place. H is
    ''' Num_measurements by Num_states, r is Num_measurements square, and Q and Phi are Num_states
    ''' square; both sizes must be at most 20. Returns 1 after a full cycle.
    ''' </summary>
    Public Function Kalman(ByRef Z() As Double, ByRef r(,) As Double, ByRef x() As Double, ByRef P(,) As Double, ByRef H(,) As Double, ByRef Q(,) As Double, ByRef Phi(,) As Double, ByVal Num_states As Long, ByVal Num_measurements As Long) As Long

        Dim e As Long
        Dim MATRIX2(Num_states, Num_measurements), Xmat(Num_states, 0), YMAT(Num_measurements, 0) As Double


        ' The registration check runs only when P(1,0) is zero; a warning is shown unless
        ' registercheck returns True or sets e to 3.
        If (P(1, 0) = 0) Then


            registerok = registercheck(DesignMode, e)
            If (registerok = False And e <> 3) Then
                Call popupwarning(iseed)
            End If

        End If


        Dim i, j As Long ' propagate current state and determine gain multiplier K()
        For i = 0 To Num_states - 1
            Xmat(i, 0) = x(i)
        Next i
        For i = 0 To Num_measurements - 1
            YMAT(i, 0) = Z(i)
        Next i
        j = 0

        ' The gain is derived from the predicted P, so both propagations must come first; the two
        ' updates then share the gain left in MATRIX2.
        Propagate_Covariance(P, Q, Phi, Num_states)

        Propagate_State(Xmat, Phi, Num_states)
        ' received data determine gain K() generate  new values for vector Z
        Derive_Gain(P, H, r, Num_states, Num_measurements, MATRIX2)

        Update_Covariance(P, H, MATRIX2, Num_states, Num_measurements)

        Update_States(Xmat, H, MATRIX2, YMAT, Num_states, Num_measurements)

        For i = 0 To Num_states - 1
            x(i) = Xmat(i, 0)
        Next i
        Kalman = 1
        Exit Function


    End Function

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
            ' Each assignment is also persisted through SaveSetting; the getter only reads the
            ' field.
            SaveSetting("NCS3", "Ran2", "Number", CStr(M_RegKey))
        End Set
    End Property

    ''' <summary>
    ''' Runs registercheck at load and keeps its result; the code returned in k is not used.
    ''' </summary>
    Private Sub KalmanFtX_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load


        Dim k As Long


        registerok = registercheck(DesignMode, k)

    End Sub
End Class
