' UserMath used as a library: makes one second of a noisy sine on a rising line from its
' arguments (frequency in Hz, amplitude, noise sigma) and prints what UserMath finds in it.
Module Program
    Sub Main(ByVal Args() As String)
        Dim freq As Double = If(Args.Length > 0, CDbl(Args(0)), 50)
        Dim amp As Double = If(Args.Length > 1, CDbl(Args(1)), 1)
        Dim sigma As Double = If(Args.Length > 2, CDbl(Args(2)), 0.1)
        Const N As Integer = 1024
        Dim t(N - 1), y(N - 1) As Double
        For i As Integer = 0 To N - 1
            t(i) = i / N
            y(i) = amp * Math.Sin(2 * Math.PI * freq * t(i)) + 0.5 * t(i) + MathX.GaussNoise(0, sigma)
        Next

        Dim trend() As Double = MathX.LSQ(1, t, y)
        Console.WriteLine("trend: {0} + {1} t", MathX.RoundEffectiveDigits(trend(0), 3), MathX.RoundEffectiveDigits(trend(1), 3))
        Console.WriteLine("mean {0}, standard deviation {1}, peak to peak {2}",
                          MathX.RoundEffectiveDigits(MathX.Ave(y), 3), MathX.RoundEffectiveDigits(MathX.StdEv(y), 3), MathX.RoundEffectiveDigits(MathX.PP(y), 3))

        ' Hann window, trend cut: the strongest bin is the sine, read as its frequency and amplitude.
        Dim spectrum As Complex(,) = FFT.FFT(t, y, 1, True)
        Dim peak As Integer = Enumerable.Range(1, N \ 2 - 1).OrderByDescending(Function(k) spectrum(k, 1).Abs).First()
        Console.WriteLine("peak: {0} Hz, amplitude {1}", MathX.RoundEffectiveDigits(spectrum(peak, 0).Re, 3), MathX.RoundEffectiveDigits(spectrum(peak, 1).Abs, 3))
    End Sub
End Module
