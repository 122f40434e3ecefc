''' <summary>
''' Checks the numeric helpers against values that can be worked out by hand: the FFT module's
''' transforms and interpolation, complex arithmetic, 2-D interpolation, correlation, statistics,
''' least-squares fitting, rounding, Gaussian noise, S-parameter files, moving-average filters and
''' HSV colour conversion. Most inputs are built so that the answer is exact, such as sines with
''' whole cycles per record, and results are compared to six, nine or twelve places. Each test
''' stands alone, and only the S-parameter test touches the disk, through a temporary file it
''' deletes.
''' </summary>
Public Class UserMathTests

    ''' <summary>
    ''' Whole Cycles per N samples put all of the sine's energy on one bin, so the tests below can
    ''' expect zero on the neighbouring bins.
    ''' </summary>
    Private Shared Function Sine(ByVal N As Integer, ByVal Cycles As Double, ByVal Amplitude As Double, Optional ByVal Offset As Double = 0) As Double()
        Return Enumerable.Range(0, N).Select(Function(i) Offset + Amplitude * Math.Sin(2 * Math.PI * Cycles * i / N)).ToArray()
    End Function

    <Fact>
    Public Sub RawFFTOfASineFindsItsBinAndAmplitude()
        Const N As Integer = 64
        Dim z As Complex() = FFT.RawFFT(Sine(N, 5, 2, 1.5))
        ' Bin 0 equals the 1.5 offset, so RawFFT divides the sum by N: 64 × 1.5 / 64.
        Assert.Equal(1.5, z(0).Re, 9)
        ' A sine of amplitude A splits into A/2 at bin k and at bin N - k.
        Assert.Equal(1.0, z(5).Abs, 9)
        Assert.Equal(1.0, z(N - 5).Abs, 9)
        ' Bin 6 stays empty because five whole cycles leave no leakage.
        Assert.Equal(0.0, z(6).Abs, 9)
    End Sub

    <Fact>
    Public Sub RawIFFTUndoesRawFFT()
        Dim v() As Double = {3, -1, 4, 1, -5, 9, 2, -6}
        ' im is passed empty and RawIFFT fills it with the imaginary parts, which must come back
        ' zero for real input.
        Dim im() As Double = Nothing
        Dim back() As Double = FFT.RawIFFT(FFT.RawFFT(v), im)
        For i As Integer = 0 To 7
            Assert.Equal(v(i), back(i), 9)
            Assert.Equal(0.0, im(i), 9)
        Next
    End Sub

    <Fact>
    Public Sub FFTBaseGivesTheKnownTransformOfAShiftedImpulse()
        Dim re() As Double = {0, 1, 0, 0}, im() As Double = {0, 0, 0, 0}
        ' FFTBase works in place on re and im over the given length without scaling, so the unit
        ' impulse yields values of magnitude 1, not 1/4.
        FFT.FFTBase(re, im, 4)
        ' x[n] = δ[n-1] gives X[k] = e^(-2πik/4): 1, -i, -1, i.
        Assert.Equal({1.0, 0, -1, 0}, re.Select(Function(x) Math.Round(x, 9)))
        Assert.Equal({0.0, -1, 0, 1}, im.Select(Function(x) Math.Round(x, 9)))
    End Sub

    <Fact>
    Public Sub FFTWindowsAndScalesToTheSineAmplitude()
        ' Hann window with its amplitude correction: a sine of amplitude 3 on bin 4 reads 3.
        Assert.Equal(3.0, FFT.FFT(Sine(64, 4, 3))(4).Abs, 6)
        ' Without a window the bin reads the amplitude too, and a constant c reads 2c at bin 0.
        Assert.Equal(3.0, FFT.FFT(Sine(64, 4, 3), 0)(4).Abs, 6)
        ' The same doubling that puts 3 rather than 1.5 on the sine's bin applies at bin 0:
        ' sixteen samples of 2.5 read 5.
        Assert.Equal(5.0, FFT.FFT(Enumerable.Repeat(2.5, 16).ToArray(), 0)(0).Re, 9)
        ' A window argument of 2 is refused with ApplicationException.
        Assert.Throws(Of ApplicationException)(Function() FFT.FFT(Sine(16, 1, 1), 2))
    End Sub

    <Fact>
    Public Sub FFTResamplesToAPowerOfTwoAndCutsDcAndTrend()
        ' 10 samples are resampled to 8 and 3 samples to 2, the largest power of two not above the
        ' length.
        Assert.Equal(8, FFT.FFT(New Double(9) {}).Length)
        Assert.Equal(2, FFT.FFT(New Double(2) {}).Length)
        Dim trend() As Double = Enumerable.Range(0, 32).Select(Function(i) 4 + 0.5 * i).ToArray()
        ' With True as the third argument, both the mean 11.75 and the slope of 0.5 per sample are
        ' removed from 4 + 0.5i, leaving zero at every bin.
        Dim z As Complex() = FFT.FFT(trend, 0, True)
        Assert.All(z, Sub(c) Assert.Equal(0.0, c.Abs, 9))
    End Sub

    <Fact>
    Public Sub FFTOfXYSortsAndGivesTheFrequencyColumn()
        Dim x() As Double = Enumerable.Range(0, 16).Select(Function(i) i * 0.125).ToArray()
        Dim y() As Double = x.Select(Function(t) Math.Cos(2 * Math.PI * t)).ToArray()
        ' Given x and y, FFT returns a two-column table: column 0 holds the frequencies and column
        ' 1 the spectrum.
        Dim sorted As Complex(,) = FFT.FFT(x, y, 0)
        Dim shuffled() As Integer = {3, 0, 15, 7, 1, 12, 4, 9, 2, 14, 5, 11, 6, 10, 8, 13}
        ' FFT1 gets the same points out of order; with True as its last argument it must sort them
        ' by x and match the sorted result bin for bin.
        Dim fromShuffled As Complex() = FFT.FFT1(shuffled.Select(Function(i) x(i)).ToArray(), shuffled.Select(Function(i) y(i)).ToArray(), 0, False, True)
        ' Span 1.875 s and 16 points: frequency step 1 / 1.875 * 15 / 16 = 0.5 Hz.
        Assert.Equal(1.5, sorted(3, 0).Re, 9)
        For i As Integer = 0 To 15
            Assert.Equal(sorted(i, 1).Re, fromShuffled(i).Re, 9)
            Assert.Equal(sorted(i, 1).Im, fromShuffled(i).Im, 9)
        Next
        ' Three y values against sixteen x values must throw.
        Assert.ThrowsAny(Of Exception)(Function() FFT.FFT(x, y.Take(3).ToArray()))
    End Sub

    <Fact>
    Public Sub IPAInterpolatesAndHoldsTheEnds()
        Dim xa() As Double = {0, 1, 3}, ya() As Double = {0, 10, 30}
        ' x = 2 lies halfway between (1, 10) and (3, 30), so the result is 20.
        Assert.Equal(20.0, FFT.IPA(2, xa, ya), 9)
        ' Outside the table the end values are held: -1 gives 0 and 9 gives 30.
        Assert.Equal(0.0, FFT.IPA(-1, xa, ya))
        Assert.Equal(30.0, FFT.IPA(9, xa, ya))
        ' Arrays of different lengths throw.
        Assert.Throws(Of ApplicationException)(Function() FFT.IPA(1, xa, {1.0}))
    End Sub

    <Fact>
    Public Sub ComplexArithmeticAndFunctions()
        Dim i As Complex = Complex.I
        ' ToString writes the real part, a signed imaginary part and i, so -1 shows as "-1+0i".
        Assert.Equal("-1+0i", (i * i).ToString())
        ' (1 + 2i)(1 - i) / 2 = (3 + i) / 2 = 1.5 + 0.5i.
        Dim q As Complex = New Complex(1, 2) / New Complex(1, 1)
        Assert.Equal((1.5, 0.5), (q.Re, q.Im))
        ' A Double divided by a Complex: 2(1 - i) / 2 = 1 - i.
        Dim r As Complex = 2 / New Complex(1, 1)
        Assert.Equal((1.0, -1.0), (r.Re, r.Im))
        Assert.Equal("1-2i", New Complex(1, -2).ToString())
        Dim e As Complex = Complex.Exp(New Complex(0, Math.PI))
        Assert.Equal(-1.0, e.Re, 12)
        Assert.Equal(2.0, Complex.Sqrt(-4).Im, 12)
        ' dB takes 20 log10 of the magnitude, so 10 gives 20.
        Assert.Equal(20.0, New Complex(10, 0).dB(), 12)
        Assert.Equal(90.0, Complex.ArgDeg(i), 12)
        Assert.Equal(5.0, Complex.Abs({New Complex(3, 4)})(0), 12)
        Dim z As New Complex(0.3, 0.7)
        ' cosh² − sinh² = 1 holds for complex z as well, which checks both functions at once.
        Dim one As Complex = Complex.Cosh(z) * Complex.Cosh(z) - Complex.Sinh(z) * Complex.Sinh(z)
        Assert.Equal(1.0, one.Re, 12)
        Assert.Equal(0.0, one.Im, 12)
        Dim t As Complex = Complex.Tanh(z) - Complex.Sinh(z) / Complex.Cosh(z)
        Assert.Equal(0.0, t.Abs, 12)
        ' Polar takes a magnitude and an angle in radians: 2 at π/2 is 2i.
        Dim p As Complex = Complex.Polar(2, Math.PI / 2)
        Assert.Equal(2.0, p.Im, 12)
        Assert.Equal(Math.PI / 2, p.Arg, 12)
    End Sub

    <Fact>
    Public Sub IP2DInterpolatesInsideAndGivesZeroOutside()
        Dim xa() As Double = {0, 2, 2, 4}, ya() As Double = {0, 10, 20, 0}
        ' Between (0, 0) and (2, 10), x = 0.5 gives 2.5; the repeated x = 2 makes a step, so x = 3
        ' uses (2, 20) and (4, 0) and gives 10.
        Assert.Equal(2.5, MathX.IP2D(0.5, xa, ya))
        Assert.Equal(10.0, MathX.IP2D(3, xa, ya))
        ' Outside 0..4 the result is 0 rather than a held end value, unlike IPA.
        Assert.Equal(0.0, MathX.IP2D(5, xa, ya))
        Assert.Equal(0.0, MathX.IP2D(-0.1, xa, ya))
        Assert.Throws(Of ApplicationException)(Function() MathX.IP2D(1, xa, {1.0}))
    End Sub

    <Fact>
    Public Sub AutoCorrelationOfAPulse()
        ' f = 1 on 0..1: the correlation falls from 1 at lag 0 to 0 once the lag passes the pulse.
        Dim xa() As Double = Enumerable.Range(0, 101).Select(Function(k) k / 100.0).ToArray()
        Dim ya() As Double = xa.Select(Function(x) 1.0).ToArray()
        Dim r() As Double = MathX.AutoCorrelation(xa, ya)
        ' r(0) = 101 samples × 1 × 0.01 = 1.01 and r(50) = 51 overlapping samples × 0.01 = 0.51,
        ' so the sum counts sample points, not the interval length.
        Assert.Equal(1.01, r(0), 9)
        Assert.Equal(0.51, r(50), 9)
        ' A lag of 1.5 is past the pulse's end at 1, so nothing overlaps.
        Assert.Equal(0.0, MathX.AutoCorrelation(1.5, xa, ya))
    End Sub

    <Fact>
    Public Sub StatisticsOfArrays()
        Assert.Equal(7.0, MathX.Max(1.0, 7, -2))
        Assert.Equal(-2, MathX.Min(1, 7, -2))
        ' PP is the maximum minus the minimum: 7 − (−2) = 9; for the matrix, 5 − (−3) = 8.
        Assert.Equal(9, MathX.PP(1, 7, -2))
        Dim m(,) As Double = {{1, 5}, {-3, 2}}
        Assert.Equal((5.0, -3.0, 8.0), (MathX.Max(m), MathX.Min(m), MathX.PP(m)))
        Assert.Equal(2.0, MathX.Ave({1, 3}))
        ' StdEv divides by the count: deviations of ±1 from the mean 2 give 1, where dividing by n
        ' − 1 would give √2.
        Assert.Equal(1.0, MathX.StdEv({1, 3}))
    End Sub

    <Fact>
    Public Sub LSQFitsAPolynomialThatPolyEvaluates()
        Dim x() As Double = {-2, -1, 0, 1, 2, 3}
        ' Six exact points of 1 − 2x + 0.5x²; LSQ returns the coefficients from the constant term
        ' upwards.
        Dim c() As Double = MathX.LSQ(2, x, x.Select(Function(v) 1 - 2 * v + 0.5 * v * v).ToArray())
        Assert.Equal({1.0, -2, 0.5}, c.Select(Function(v) Math.Round(v, 9)))
        ' Poly at 5: 1 − 10 + 12.5 = 3.5.
        Assert.Equal(3.5, MathX.Poly(c, 5), 9)
        ' A degree-2 fit needs at least three points, so two points throw, as do x and y of
        ' different lengths.
        Assert.Throws(Of ApplicationException)(Function() MathX.LSQ(2, {1.0, 2}, {1.0, 2}))
        Assert.Throws(Of ApplicationException)(Function() MathX.LSQ(1, {1.0, 2}, {1.0}))
    End Sub

    <Fact>
    Public Sub RoundEffectiveDigitsKeepsSignificantDigits()
        ' 12345 to three significant digits is 12300, and -0.0012345 to two is -0.0012.
        Assert.Equal(12300.0, MathX.RoundEffectiveDigits(12345, 3))
        Assert.Equal(-0.0012, MathX.RoundEffectiveDigits(-0.0012345, 2), 15)
        ' Zero has no leading digit and stays 0.
        Assert.Equal(0.0, MathX.RoundEffectiveDigits(0, 3))
    End Sub

    <Fact>
    Public Sub GaussNoiseHasItsMeanAndSpread()
        Dim n() As Double = Enumerable.Range(0, 20000).Select(Function(k) MathX.GaussNoise(5, 2)).ToArray()
        ' For 20000 draws the mean's standard error is 2 / √20000 ≈ 0.014, so ±0.05 allows about
        ' 3.5 of them.
        Assert.InRange(MathX.Ave(n), 4.95, 5.05)
        Assert.InRange(MathX.StdEv(n), 1.95, 2.05)
    End Sub

    <Fact>
    Public Sub SParamIsWrittenAndReadBackInEachFormat()
        Dim sp As New SParam(2)
        sp.Freq = {1000000000.0, 2500000000.0}
        For k As Integer = 0 To 1
            sp.S(k)(0, 0) = New Complex(0.1, -0.2 * (k + 1))
            sp.S(k)(1, 0) = New Complex(-0.7, 0.3)
            sp.S(k)(0, 1) = New Complex(0.05, 0.01)
            sp.S(k)(1, 1) = New Complex(-0.4, -0.4)
        Next
        ' The local file hides System.IO.File because VB names ignore case, hence the full name in
        ' the Delete at the end.
        Dim file As String = Path.GetTempFileName()
        ' Each pair of frequency unit and number format is written, then read into a new SParam
        ' that must report the same unit, format and frequencies, and the same S values to nine
        ' places.
        For Each c In {(SParam.enFreqUnit.GHz, SParam.enS2PFormat.MA), (SParam.enFreqUnit.MHz, SParam.enS2PFormat.RI), (SParam.enFreqUnit.kHz, SParam.enS2PFormat.DB)}
            sp.WriteS2P(file, c.Item1, c.Item2)
            Dim back As New SParam(file)
            Assert.Equal((c.Item1, c.Item2), (back.FreqUnit, back.S2PFormat))
            Assert.Equal(sp.Freq, back.Freq)
            For k As Integer = 0 To 1
                For Each ij In {(0, 0), (1, 0), (0, 1), (1, 1)}
                    Assert.Equal(sp.S(k)(ij.Item1, ij.Item2).Re, back.S(k)(ij.Item1, ij.Item2).Re, 9)
                    Assert.Equal(sp.S(k)(ij.Item1, ij.Item2).Im, back.S(k)(ij.Item1, ij.Item2).Im, 9)
                Next
            Next
        Next
        System.IO.File.Delete(file)
    End Sub

    <Fact>
    Public Sub MovingAverageFiltersApplyTheirGain()
        ' 0.443 * 1000 / 44.3 gives a ten-sample average.
        Dim lpf As New DigitalFilterMoveAveLPF(1000, 44.3, 2)
        ' The HPF gives gain × (input − running average): for the first sample, 3 × (2 − 2/10).
        Dim hpf As New DigitalFilterMoveAveHPF(1000, 44.3, 3)
        Assert.Equal(10, lpf.AveNum)
        ' The buffer starts at zero: one sample of 2 averaged over 10, times the gain of 2, gives
        ' 0.4.
        Assert.Equal(0.4, lpf.Filter(2), 12)
        Assert.Equal(3 * (2 - 0.2), hpf.Filter(2), 12)
        For k As Integer = 1 To 9
            lpf.Filter(2)
            hpf.Filter(2)
        Next
        ' After ten samples of 2 the buffer is full, so the LPF gives 2 × 2 = 4 and the HPF gives
        ' 3 × (2 − 2) = 0.
        Assert.Equal(4.0, lpf.Filter(2), 12)
        Assert.Equal(0.0, hpf.Filter(2), 12)
    End Sub

    <Fact>
    Public Sub HsvConvertsToRgbColoursAndPens()
        Dim rgb As RGB = RGB.FromHSV(120, 1, 1)
        ' Hue 120 at full saturation and value is pure green.
        Assert.Equal((0.0, 255.0, 0.0), (rgb.R, rgb.G, rgb.B))
        Assert.Equal(Color.FromArgb(255, 255, 0), ColorConverter.HSV2Color(60, 1, 1))
        ' Hue 330 gives a blue of 255 × 30 / 60 = 127.5, which rounds to 128.
        Assert.Equal(Color.FromArgb(255, 0, 128), ColorConverter.HSV2Pen(330, 1, 1).Color)
        Assert.Equal(Color.FromArgb(0, 0, 255), ColorConverter.ToPen(New HSV(240, 1, 1)).Color)
        ' Grey: S = 0, every component 255 V rounded.
        Dim grey As RGB = ColorConverter.ToRgb(New HSV(0, 0, 0.2))
        Assert.Equal((51.0, 51.0, 51.0), (grey.R, grey.G, grey.B))
        ' Components in 0..1 are scaled by 255 and rounded, so 0.5 becomes 128.
        Assert.Equal(Color.FromArgb(128, 0, 255), New RGB(0.5, 0, 1, 1).GetPen().Color)
    End Sub

End Class
