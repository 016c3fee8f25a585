' Example for the MathLibX library: creates each control and prints what it computes from
' input made here.
Module Program

    Function Cubic(ByVal x As Double) As Double
        Return x * x * x - 2
    End Function

    Sub Main()
        ' FFT of 64 samples of a sine with 8 periods: the spectrum peaks at bin 8.
        Dim fft As New MathLibX.FFTX()
        Dim data(127) As Double
        For j = 0 To 63
            data(2 * j) = Math.Sin(2 * Math.PI * 8 * j / 64)
        Next
        fft.FFT(data, 64)
        Dim peak = 0
        For k = 1 To 32
            If Math.Sqrt(data(2 * k) ^ 2 + data(2 * k + 1) ^ 2) > Math.Sqrt(data(2 * peak) ^ 2 + data(2 * peak + 1) ^ 2) Then peak = k
        Next
        Console.WriteLine("FFTX.FFT: sine of 8 periods in 64 samples peaks at bin {0}, magnitude {1:F3}", peak, Math.Sqrt(data(2 * peak) ^ 2 + data(2 * peak + 1) ^ 2))

        ' Fit of y = 1 + 0.5x - 0.25x^2 sampled at x = 0..7.
        Dim fit As New MathLibX.LeastSqX()
        Dim xd(7), yd(7), co(2), stdev As Double
        For i = 0 To 7
            xd(i) = i
            yd(i) = 1 + 0.5 * i - 0.25 * i * i
        Next
        fit.polyfit(8, 3, xd, yd, co, stdev)
        Console.WriteLine("LeastSqX.polyfit: y = {0:F4} {1:+0.0000;-0.0000}x {2:+0.0000;-0.0000}x^2, stdev {3:G3}", co(0), co(1), co(2), stdev)

        ' Root of x^3 - 2 between 0 and 3.
        Dim root As New MathLibX.RootX()
        Dim xr, yr As Double
        root.rootfind(0, 3, 0.000001, xr, yr, AddressOf Cubic)
        Console.WriteLine("RootX.rootfind: x^3 - 2 = 0 at x = {0:F6}", xr)

        ' One Kalman step of one state: x = 1, P = 2, Phi = 0.5, Q = 1, H = 2, r = 3, measurement 4.
        Dim kf As New MathLibX.KalmanFtX()
        Dim P(1, 1), r(0, 0), H(0, 0), Q(0, 0), Phi(0, 0) As Double
        Dim Z() As Double = {4}, x() As Double = {1}
        P(0, 0) = 2 : r(0, 0) = 3 : H(0, 0) = 2 : Q(0, 0) = 1 : Phi(0, 0) = 0.5
        kf.Kalman(Z, r, x, P, H, Q, Phi, 1, 1)
        Console.WriteLine("KalmanFtX.Kalman: x = {0:F4}, P = {1:F4}", x(0), P(0, 0))

        ' Encrypt then decrypt with the same password.
        Dim enc As New MathLibX.EncriptX()
        Dim text As String = "MathLibX example"
        enc.encrypt("key", text, True)
        Dim coded As String = text
        enc.encrypt("key", text, False)
        Console.WriteLine("EncriptX.encrypt: ""MathLibX example"" -> {0} chars -> ""{1}""", Len(coded), text)
    End Sub

End Module
