Imports Xunit

''' <summary>
''' encrypt works on its second argument in place: True enciphers it with the password, False
''' deciphers it, and the Boolean result reports success, False when the password does not match.
''' </summary>
Public Class EncriptXTests
    <Fact>
    Public Sub EncryptThenDecryptGivesTheTextBackAndAWrongPasswordIsRefused()
        Dim enc As New MathLibX.EncriptX()
        Dim data As String = "Peak 12.5 mm/s"
        Assert.True(enc.encrypt("secret", data, True))
        Assert.NotEqual("Peak 12.5 mm/s", data)
        ' The failed decrypt gets its own copy, so data still holds the ciphertext for the
        ' right-password decrypt that follows.
        Dim wrong As String = data
        Assert.False(enc.encrypt("other", wrong, False))
        Assert.True(enc.encrypt("secret", data, False))
        Assert.Equal("Peak 12.5 mm/s", data)
        ' The highest code comes back as itself.
        data = "Peak" & Chr(255) & Chr(0)
        Assert.True(enc.encrypt("secret", data, True))
        Assert.True(enc.encrypt("secret", data, False))
        Assert.Equal("Peak" & Chr(255) & Chr(0), data)
    End Sub
End Class

Public Class RootXTests
    Private Shared Function Cubic(ByVal x As Double) As Double
        Return x * x * x - 2
    End Function

    <Fact>
    Public Sub RootfindFindsTheRootOfAFunctionWithOneSignChange()
        Dim root As New MathLibX.RootX()
        Dim x, y As Double
        ' Between 0 and 3 the cubic goes from -2 to 25, one sign change, so rootfind returns 0 and
        ' leaves x at the cube root of 2, about 1.26.
        Assert.Equal(0L, root.rootfind(0, 3, 0.000001, x, y, AddressOf Cubic))
        Assert.Equal(2 ^ (1 / 3), x, 5)
        ' On [2, 3] the cubic is 6 and 25, both positive, so no root is bracketed and the result
        ' is -1.
        Assert.Equal(-1L, root.rootfind(2, 3, 0.000001, x, y, AddressOf Cubic))
    End Sub

    Private Shared Function Parabola(ByVal x As Double) As Double
        Return (x - 1.5) ^ 2 + 2
    End Function

    <Fact>
    Public Sub MinmaxfindFindsTheMinimumOfAParabola()
        Dim root As New MathLibX.RootX()
        Dim x, y As Double
        ' The minimum lies inside [0, 4], at x = 1.5 with value 2; x and y receive its place and
        ' value.
        Assert.Equal(0L, root.minmaxfind(0, 4, 0.000001, x, y, AddressOf Parabola))
        Assert.Equal(1.5, x, 5)
        Assert.Equal(2.0, y, 9)
    End Sub
End Class

Public Class FFTXTests
    <Fact>
    Public Sub FFTOfACosinePeaksAtItsBin()
        Dim fft As New MathLibX.FFTX()
        ' Complex samples are interleaved: data(2j) is the real part and data(2j+1) the imaginary
        ' part, so 64 points take 128 doubles.
        Dim data(127) As Double
        For j As Integer = 0 To 63
            ' Five cycles per 64 samples put all the energy in bins 5 and 59, and the imaginary
            ' parts stay 0.
            data(2 * j) = Math.Cos(2 * Math.PI * 5 * j / 64)
        Next
        Assert.Equal(0L, fft.FFT(data, 64))
        Dim peak As Integer = 0
        For k As Integer = 1 To 32
            ' Bins 1 to 32 are compared by |re| + |im| against the current peak; bin 0 starts as
            ' the peak and holds about 0 for this cosine.
            If Math.Abs(data(2 * k)) + Math.Abs(data(2 * k + 1)) > Math.Abs(data(2 * peak)) + Math.Abs(data(2 * peak + 1)) Then peak = k
        Next
        Assert.Equal(5, peak)
        ' The transform is not scaled: a unit cosine gives N/2 = 64/2 = 32 at data(10), the real
        ' part of bin 5.
        Assert.Equal(32.0, data(10), 9)
        Assert.Equal(0.0, data(11), 9)
    End Sub

    <Fact>
    Public Sub IFFTAfterFFTGivesTheInputTimesN()
        Dim fft As New MathLibX.FFTX()
        Dim data() As Double = {1, 0, 2, -1, 0, 3, -2, 1, 4, 0, 1, 1, 0, -3, 2, 2}
        Dim orig() As Double = CType(data.Clone(), Double())
        fft.FFT(data, 8)
        ' IFFT does not divide by N either, so each of the 16 values comes back times 8.
        Assert.Equal(0L, fft.IFFT(data, 8))
        For i As Integer = 0 To 15
            Assert.Equal(orig(i) * 8, data(i), 9)
        Next
    End Sub

    <Fact>
    Public Sub CFFTThenICFFTGivesTheInputBack()
        Dim fft As New MathLibX.FFTX()
        Dim re() As Double = {1, 2, 3, 4, 0, -1, -2, 5}
        Dim im() As Double = {0, 1, 0, -1, 2, 0, 3, 1}
        Dim re0() As Double = CType(re.Clone(), Double()), im0() As Double = CType(im.Clone(), Double())
        fft.CFFT(re, im, 8)
        ' Bin 0 is the plain sum: the real parts add to 12 and the imaginary parts to 6.
        Assert.Equal(12.0, re(0), 9)
        Assert.Equal(6.0, im(0), 9)
        ' The round trip is checked against the input unscaled, so ICFFT applies the 1/N itself.
        fft.ICFFT(re, im, 8)
        For i As Integer = 0 To 7
            Assert.Equal(re0(i), re(i), 9)
            Assert.Equal(im0(i), im(i), 9)
        Next
    End Sub
End Class

Public Class LeastSqXTests
    ''' <summary>
    ''' Model handed to FitData: a straight line in co(0) and co(1); numco is not used.
    ''' </summary>
    Private Shared Function Line(ByVal x As Double, ByVal co() As Double, ByVal numco As Long) As Double
        Return co(0) + co(1) * x
    End Function

    <Fact>
    Public Sub PolyfitRecoversTheCoefficientsOfAnExactQuadratic()
        Dim fit As New MathLibX.LeastSqX()
        Dim xd(9), yd(9), co(2), stdev As Double
        For i As Integer = 0 To 9
            xd(i) = i
            yd(i) = 2 - 3 * i + 0.5 * i * i
        Next
        ' 10 points and 3 coefficients, lowest power first; the data lie exactly on the quadratic,
        ' so the standard deviation is 0.
        Assert.True(fit.polyfit(10, 3, xd, yd, co, stdev) > 0)
        Assert.Equal(2.0, co(0), 6)
        Assert.Equal(-3.0, co(1), 6)
        Assert.Equal(0.5, co(2), 6)
        Assert.Equal(0.0, stdev, 6)
    End Sub

    <Fact>
    Public Sub FitDataWithAUserFunctionGivesTheLeastSquaresLine()
        Dim fit As New MathLibX.LeastSqX()
        ' For (0,1), (1,2), (2,2), (3,4): mean x 1.5, mean y 2.25, Sxx 5, Sxy 4.5, so slope 0.9
        ' and intercept 2.25 - 1.35 = 0.9; residuals 0.1, 0.2, -0.7, 0.4 square to 0.7, and with
        ' unit sigmas P(1,1) = 1/Sxx = 0.2.
        Dim xd() As Double = {0, 1, 2, 3}, yd() As Double = {1, 2, 2, 4}, sigd() As Double = {1, 1, 1, 1}
        Dim co(1), P(1, 1), chisq, stdev As Double
        Assert.True(fit.FitData(4, 2, xd, yd, sigd, AddressOf Line, co, P, chisq, stdev) > 0)
        Assert.Equal(0.9, co(0), 6)
        Assert.Equal(0.9, co(1), 6)
        Assert.Equal(0.7, chisq, 6)
        Assert.Equal(0.2, P(1, 1), 6)
    End Sub
End Class

Public Class KalmanFtXTests
    <Fact>
    Public Sub OneStateStepPredictsThenCorrectsXAndP()
        Dim kf As New MathLibX.KalmanFtX()
        ' P needs a second row: Kalman reads P(1, 0).
        Dim P(1, 1), r(0, 0), H(0, 0), Q(0, 0), Phi(0, 0) As Double
        Dim Z() As Double = {4}, x() As Double = {1}
        P(0, 0) = 2 : r(0, 0) = 3 : H(0, 0) = 2 : Q(0, 0) = 1 : Phi(0, 0) = 0.5
        ' P- = 0.5*2*0.5 + 1 = 1.5, K = 1.5*2 / (2*1.5*2 + 3) = 1/3
        Assert.Equal(1L, kf.Kalman(Z, r, x, P, H, Q, Phi, 1, 1))
        ' The prediction Phi*x = 0.5 is corrected by K times the residual 4 - 2*0.5 = 3, giving
        ' 1.5; P becomes (1 - K*H)*P- = 0.5.
        Assert.Equal(0.5 + (4 - 2 * 0.5) / 3, x(0), 9)
        Assert.Equal((1 - 2 / 3) * 1.5, P(0, 0), 9)
    End Sub
End Class
