''' <summary>
''' Scans the first num entries of paired X and Y arrays to find their extremes and the index of the
''' largest Y. It then turns that index, offset by underfreq, into a scaled value using a factor
''' built from number_of_data and tnum. Class-level fields hold the extremes and a call counter
''' shared across calls.
''' </summary>
Public Class FFT

    Dim FxX As System.Double
    Dim FxY As System.Double
    Dim FminX As System.Double
    Dim FmaxX As System.Double
    Dim FminY As System.Double
    Dim FmaxY As System.Double

    Dim tx As System.Double

    Dim temp As System.Int64

    Private Sub PlotFFT(ByVal dataX As Object, ByVal dataY As Object, ByVal num As Object, ByVal FFTChannel As Object, ByVal underfreq As Object, ByVal withline As Object, ByVal lowfrq As Object, ByVal highfrq As Object, ByVal tnum As Object, ByVal number_of_data As Object)
        ' temp counts calls and wraps to 0 once it passes 6, though the same call resets it to 0
        ' further down.
        temp = temp + 1
        If temp > 6 Then temp = 0

        'minimum and maximum values for x and y-axis
        FmaxX = 999999999
        ' The sentinels start inverted, so FmaxX ends holding the smallest X and FminX the
        ' largest; Y works the same way.
        FminX = -999999999
        FmaxY = FmaxX
        FminY = FminX
        Dim For_FGraph As System.Int64
        Dim for_Fgraph_end As System.Int64
        For_FGraph = 0
        for_Fgraph_end = num - 1
        Dim F_temp As Double

        '#########################################################################################################
        'finding Fminx Fmaxx FminY FmaxY
        Dim C_fmax As Double
        Dim C_fmin As Double
        Dim maxY As Double
        Dim minY As Double
        Dim K_of_pointdata As Double
        Dim K_of_time As Double
        While For_FGraph <= for_Fgraph_end
            If FmaxX > dataX(For_FGraph) Then
                FmaxX = dataX(For_FGraph)
            End If
            If FminX < dataX(For_FGraph) Then
                FminX = dataX(For_FGraph)
            End If
            If FmaxY > dataY(For_FGraph) Then
                FmaxY = dataY(For_FGraph)
            End If
            If FminY < dataY(For_FGraph) Then
                FminY = dataY(For_FGraph)
                ' F_temp keeps the index of the largest Y, and ties keep the earlier index.
                F_temp = For_FGraph
            End If
            For_FGraph = For_FGraph + 1
        End While
        K_of_pointdata = number_of_data \ (number_of_data / EDD / ESR * EDD) \ 2
        K_of_time = (K_of_pointdata * 2) / tnum
        ' For example, peak index 10, underfreq 2 and K_of_time 0.5 give maxY = 6.
        maxY = F_temp * K_of_time + underfreq * K_of_time
        ''#########################################################################################################


        Select Case FFTChannel
            Case 1
            Case 2
            Case 3
            Case 4
        End Select
        temp = 0

        C_fmax = FminX - FmaxX
        C_fmin = FminY - FmaxY
        ' Spans of 0.01 or less, including all-equal data, fall back to 100.
        If C_fmin <= 0.01 Then C_fmin = 100
        If C_fmax <= 0.01 Then C_fmax = 100

        For For_FGraph = 1 To num
        Next
    End Sub

End Class
