Imports Xunit

Public Class EncriptXTests
    <Fact>
    Public Sub EncryptThenDecryptGivesTheTextBackAndAWrongPasswordIsRefused()
        Dim enc As New MathLibX.EncriptX()
        Dim data As String = "Peak 12.5 mm/s"
        Assert.True(enc.encrypt("secret", data, True))
        Assert.NotEqual("Peak 12.5 mm/s", data)
        Dim wrong As String = data
        Assert.False(enc.encrypt("other", wrong, False))
        Assert.True(enc.encrypt("secret", data, False))
        Assert.Equal("Peak 12.5 mm/s", data)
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
        Assert.Equal(0L, root.rootfind(0, 3, 0.000001, x, y, AddressOf Cubic))
        Assert.Equal(2 ^ (1 / 3), x, 5)
        Assert.Equal(-1L, root.rootfind(2, 3, 0.000001, x, y, AddressOf Cubic))
    End Sub
End Class
