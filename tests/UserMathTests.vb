Public Class UserMathTests

    <Fact>
    Public Sub RawFFTOfASineFindsItsBinAndAmplitude()
        Const N As Integer = 64
        Dim v(N - 1) As Double
        For i As Integer = 0 To N - 1
            v(i) = 1.5 + 2 * Math.Sin(2 * Math.PI * 5 * i / N)
        Next
        Dim z As Complex() = FFT.RawFFT(v)
        Assert.Equal(1.5, z(0).Re, 9)
        ' A sine of amplitude A splits into A/2 at bin k and at bin N - k.
        Assert.Equal(1.0, z(5).Abs, 9)
        Assert.Equal(1.0, z(N - 5).Abs, 9)
        Assert.Equal(0.0, z(6).Abs, 9)
    End Sub

End Class
