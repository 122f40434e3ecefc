''' <summary>複素数の構造体</summary>
Public Structure Complex
    ''' <summary>複素数の実数部</summary>
    Public Re As Double
    ''' <summary>複素数の虚数部</summary>
    Public Im As Double
    ''' <summary>複素数の虚数単位i</summary>
    Public Shared ReadOnly I As Complex = New Complex(0, 1)
    ''' <summary>ReVal+(ImVal)i</summary>
    Public Sub New(ByVal ReVal As Double, ByVal ImVal As Double)
        ' Member-wise assignment; the other two constructors follow the same pattern, with Im set
        ' to 0 for a real value.
        Re = ReVal
        Im = ImVal
    End Sub
    ''' <summary>複素数Valの複製</summary>
    Public Sub New(ByVal Val As Complex)
        Re = Val.Re
        Im = Val.Im
    End Sub
    ''' <summary>実数Valから複素数を作成</summary>
    Public Sub New(ByVal Val As Double)
        Re = Val
        Im = 0
    End Sub
    ''' <summary>実数から複素数への変換</summary>
    Public Shared Widening Operator CType(ByVal a As Integer) As Complex
        ' These widening conversions let Integer and Double values be passed or assigned wherever
        ' a Complex is expected without calling a constructor, giving a zero imaginary part.
        Return New Complex(a, 0)
    End Operator
    ''' <summary>実数から複素数への変換</summary>
    Public Shared Widening Operator CType(ByVal a As Double) As Complex
        Return New Complex(a, 0)
    End Operator
    ''' <summary>a+b</summary>
    Public Shared Operator +(ByVal a As Complex, ByVal b As Complex) As Complex
        Return New Complex(a.Re + b.Re, a.Im + b.Im)
    End Operator
    ''' <summary>a+b</summary>
    Public Shared Operator +(ByVal a As Complex, ByVal b As Double) As Complex
        Return New Complex(a.Re + b, a.Im)
    End Operator
    ''' <summary>a+b</summary>
    Public Shared Operator +(ByVal a As Double, ByVal b As Complex) As Complex
        Return New Complex(a + b.Re, b.Im)
    End Operator
    ''' <summary>+a</summary>
    Public Shared Operator +(ByVal a As Complex) As Complex
        Return New Complex(a.Re, a.Im)
    End Operator
    ''' <summary>a-b</summary>
    Public Shared Operator -(ByVal a As Complex, ByVal b As Complex) As Complex
        Return New Complex(a.Re - b.Re, a.Im - b.Im)
    End Operator
    ''' <summary>a-b</summary>
    Public Shared Operator -(ByVal a As Complex, ByVal b As Double) As Complex
        Return New Complex(a.Re - b, a.Im)
    End Operator
    ''' <summary>a-b</summary>
    Public Shared Operator -(ByVal a As Double, ByVal b As Complex) As Complex
        Return New Complex(a - b.Re, -b.Im)
    End Operator
    ''' <summary>-a</summary>
    Public Shared Operator -(ByVal a As Complex) As Complex
        Return New Complex(-a.Re, -a.Im)
    End Operator
    ''' <summary>a*b</summary>
    Public Shared Operator *(ByVal a As Complex, ByVal b As Complex) As Complex
        ' Uses (a+bi)(c+di) = (ac−bd) + (ad+bc)i; for example (1+2i)(3+4i) = (3−8) + (4+6)i =
        ' −5+10i.
        Return New Complex(a.Re * b.Re - a.Im * b.Im, a.Re * b.Im + a.Im * b.Re)
    End Operator
    ''' <summary>a*b</summary>
    Public Shared Operator *(ByVal a As Complex, ByVal b As Double) As Complex
        Return New Complex(a.Re * b, a.Im * b)
    End Operator
    ''' <summary>a*b</summary>
    Public Shared Operator *(ByVal a As Double, ByVal b As Complex) As Complex
        Return New Complex(a * b.Re, a * b.Im)
    End Operator
    ''' <summary>a/b</summary>
    Public Shared Operator /(ByVal a As Complex, ByVal b As Complex) As Complex
        ' Multiplies by the conjugate of b, then divides by |b|² through the Complex-by-Double
        ' overload. Example: (1+2i)/(3+4i) = (1+2i)(3−4i)/25 = (11+2i)/25 = 0.44+0.08i. A zero b
        ' gives Norm 0, so the Double division yields infinities or NaN rather than an exception.
        Return a * b.Conj / b.Norm
    End Operator
    ''' <summary>a/b</summary>
    Public Shared Operator /(ByVal a As Complex, ByVal b As Double) As Complex
        Return New Complex(a.Re / b, a.Im / b)
    End Operator
    ''' <summary>a/b</summary>
    Public Shared Operator /(ByVal a As Double, ByVal b As Complex) As Complex
        ' The real a is first promoted through the Double-by-Complex product, then scaled by
        ' 1/|b|² exactly as in the Complex/Complex case.
        Return a * b.Conj / b.Norm
    End Operator
    ''' <summary>自身の実数部を返します。</summary>
    Public Function Real() As Double
        Return Re
    End Function
    ''' <summary>valの実数部を返します。</summary>
    Public Shared Function Real(ByVal val As Complex) As Double
        Return val.Re
    End Function
    ''' <summary>valの実数部を返します。</summary>
    Public Shared Function Real(ByVal val() As Complex) As Double()
        ' The result is sized from UBound, so it has the same length as val; an empty input gives
        ' UBound −1, an empty result, and no loop passes. The other array overloads below follow
        ' this same pattern.
        Dim ret(UBound(val)) As Double
        Dim n As Integer
        For n = 0 To UBound(val)
            ret(n) = val(n).Re
        Next
        Return ret
    End Function
    ''' <summary>自身の虚数部を返します。</summary>
    Public Function Imag() As Double
        Return Im
    End Function
    ''' <summary>valの虚数部を返します。</summary>
    Public Shared Function Imag(ByVal val As Complex) As Double
        Return val.Im
    End Function
    ''' <summary>valの虚数部を返します。</summary>
    Public Shared Function Imag(ByVal val() As Complex) As Double()
        Dim ret(UBound(val)) As Double
        Dim n As Integer
        For n = 0 To UBound(val)
            ret(n) = val(n).Im
        Next
        Return ret
    End Function
    ''' <summary>自身の共役複素数を返します。</summary>
    Public Function Conj() As Complex
        Return New Complex(Re, -Im)
    End Function
    ''' <summary>valの共役複素数を返します。</summary>
    Public Shared Function Conj(ByVal val As Complex) As Complex
        Return val.Conj
    End Function
    ''' <summary>valの共役複素数を返します。</summary>
    Public Shared Function Conj(ByVal val() As Complex) As Complex()
        Dim ret(UBound(val)) As Complex
        Dim n As Integer
        For n = 0 To UBound(val)
            ret(n) = val(n).Conj
        Next
        Return ret
    End Function
    ''' <summary>自身の絶対値の2乗を返します。</summary>
    Public Function Norm() As Double
        ' The squared magnitude avoids a square root, which is why division and dB use it instead
        ' of Abs.
        Return Re * Re + Im * Im
    End Function
    ''' <summary>Valの絶対値の2乗を返します。</summary>
    Public Shared Function Norm(ByVal Val As Complex) As Double
        Return Val.Norm
    End Function
    ''' <summary>Valの絶対値の2乗を返します。</summary>
    Public Shared Function Norm(ByVal val() As Complex) As Double()
        Dim ret(UBound(val)) As Double
        Dim n As Integer
        For n = 0 To UBound(val)
            ret(n) = val(n).Norm
        Next
        Return ret
    End Function
    ''' <summary>自身の絶対値を返します。</summary>
    Public Function Abs() As Double
        ' Magnitude is the square root of Norm; 3+4i gives √25 = 5.
        Return Math.Sqrt(Norm)
    End Function
    ''' <summary>Valの絶対値を返します。</summary>
    Public Shared Function Abs(ByVal Val As Complex) As Double
        Return Val.Abs
    End Function
    ''' <summary>Valの絶対値を返します。</summary>
    Public Shared Function Abs(ByVal val() As Complex) As Double()
        Dim ret(UBound(val)) As Double
        Dim n As Integer
        For n = 0 To UBound(val)
            ret(n) = val(n).Abs
        Next
        Return ret
    End Function
    ''' <summary>自身の偏角を返します。単位はラジアンで、範囲は-π~πです。</summary>
    Public Function Arg() As Double
        ' Atan2 takes the quadrant from the signs of both parts, so −1+0i gives π and 0−1i gives
        ' −π/2; 0+0i gives 0.
        Return Math.Atan2(Im, Re)
    End Function
    ''' <summary>Valの偏角を返します。単位はラジアンで、範囲は-π~πです。</summary>
    Public Shared Function Arg(ByVal Val As Complex) As Double
        Return Val.Arg
    End Function
    ''' <summary>Valの偏角を返します。単位はラジアンで、範囲は-π~πです。</summary>
    Public Shared Function Arg(ByVal val() As Complex) As Double()
        Dim ret(UBound(val)) As Double
        Dim n As Integer
        For n = 0 To UBound(val)
            ret(n) = val(n).Arg
        Next
        Return ret
    End Function
    ''' <summary>自身の偏角を返します。単位は度で、範囲は-180~180です。</summary>
    Public Function ArgDeg() As Double
        ' Converts the Atan2 radians to degrees; −1−1i gives −3π/4, which is −135.
        Return Math.Atan2(Im, Re) / Math.PI * 180
    End Function
    ''' <summary>Valの偏角を返します。単位は度で、範囲は-180~180です。</summary>
    Public Shared Function ArgDeg(ByVal Val As Complex) As Double
        Return Val.ArgDeg
    End Function
    ''' <summary>Valの偏角を返します。単位は度で、範囲は-180~180です。</summary>
    Public Shared Function ArgDeg(ByVal val() As Complex) As Double()
        Dim ret(UBound(val)) As Double
        Dim n As Integer
        For n = 0 To UBound(val)
            ret(n) = val(n).ArgDeg
        Next
        Return ret
    End Function
    ''' <summary>自身を単位dBに変換した値を返します。</summary>
    Public Function dB() As Double
        ' 10·log10 of the squared magnitude equals 20·log10 of the magnitude: magnitude 10 gives
        ' Norm 100 and 20 dB. Zero gives negative infinity.
        Return 10 * Math.Log10(Norm)
    End Function
    ''' <summary>Valを単位dBに変換した値を返します。</summary>
    Public Shared Function dB(ByVal Val As Complex) As Double
        Return Val.dB
    End Function
    ''' <summary>Valを単位dBに変換した値を返します。</summary>
    Public Shared Function dB(ByVal val() As Complex) As Double()
        Dim ret(UBound(val)) As Double
        Dim n As Integer
        For n = 0 To UBound(val)
            ret(n) = val(n).dB
        Next
        Return ret
    End Function
    ''' <summary>極形式からの複素数に変換する。Absが絶対値、Argが偏角。</summary>
    Public Shared Function Polar(ByVal Abs As Double, ByVal Arg As Double) As Complex
        ' Scales the unit vector at angle Arg by Abs; Polar(2, π/2) is approximately 0+2i.
        Return Abs * New Complex(Math.Cos(Arg), Math.Sin(Arg))
    End Function
    ''' <summary>eのVal乗を返します。</summary>
    Public Shared Function Exp(ByVal Val As Complex) As Complex
        ' Uses e^(x+iy) = e^x·(cos y + i·sin y), so the real part sets the magnitude and the
        ' imaginary part the angle.
        Return Math.Exp(Val.Re) * New Complex(Math.Cos(Val.Im), Math.Sin(Val.Im))
    End Function
    ''' <summary>Valの平方根を返します。</summary>
    Public Shared Function Sqrt(ByVal Val As Complex) As Complex
        ' Takes the root of the magnitude and halves the argument. Because Arg lies in −π..π, the
        ' result has a non-negative real part; −4+0i has Arg π, giving approximately 0+2i.
        Return Polar(Math.Sqrt(Val.Abs), Val.Arg / 2)
    End Function
    ''' <summary>Valのハイパボリック・サインを返します。</summary>
    Public Shared Function Sinh(ByVal Val As Complex) As Complex
        Dim eVal As Complex = Exp(Val)
        ' e^−z is obtained as 1/e^z so Exp is evaluated only once; the same reuse appears in Cosh
        ' and Tanh.
        Return (eVal - 1 / eVal) / 2
    End Function
    ''' <summary>Valのハイパボリック・コサインを返します。</summary>
    Public Shared Function Cosh(ByVal Val As Complex) As Complex
        Dim eVal As Complex = Exp(Val)
        Return (eVal + 1 / eVal) / 2
    End Function
    ''' <summary>Valのハイパボリック・タンジェントを返します。</summary>
    Public Shared Function Tanh(ByVal Val As Complex) As Complex
        Dim eVal As Complex = Exp(Val)
        Dim reVal As Complex = 1 / eVal
        ' The factors of ½ in sinh and cosh cancel, so tanh is (e^z − e^−z)/(e^z + e^−z) directly.
        Return (eVal - reVal) / (eVal + reVal)
    End Function
    ''' <summary>自身を文字列化します。</summary>
    Public Overrides Function ToString() As String
        ' A negative Im is already formatted with its own minus sign, so the "+" is added only for
        ' non-negative values: 1+2i prints "1+2i" and 1−2i prints "1-2i". Numbers use the current
        ' culture's format.
        If Im >= 0 Then
            Return String.Format("{0}+{1}i", Re, Im)
        Else
            Return String.Format("{0}{1}i", Re, Im)
        End If
    End Function
End Structure
''' <summary>
''' The functions here resample input to a power-of-two length where needed, optionally subtract a
''' least-squares fit and apply a window, run FFTBase, and scale the bins.
''' </summary>
Public Module FFT
#Region "FFT"

    ''' <summary>
    ''' YDataを2のN乗点に線形補間してスペクトル及び位相を取得する
    ''' </summary>
    ''' <param name="YData"></param>
    ''' <param name="WindowFunc"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function FFT(ByVal YData() As Double, Optional ByVal WindowFunc As Integer = 1, Optional ByVal FlgDCCut As Boolean = False) As Complex()
        ' The length is reduced to the largest power of two not above the input length, so the
        ' data is resampled down rather than zero-padded; 1000 points become 512.
        Dim n As Integer = Int2n(YData.Length)
        Dim YDataN(n - 1) As Double
        Dim i As Integer

        For i = 0 To UBound(YDataN)
            ' Maps output point i to fractional position i/(n−1)·(L−1) in YData, so the first and
            ' last samples coincide with the input's ends. With L = 1000 and n = 512, i = 1 reads
            ' position 999/511 ≈ 1.955.
            YDataN(i) = IPA(i / UBound(YDataN) * UBound(YData), YData)
        Next

        Return FFT2n(YDataN, WindowFunc, FlgDCCut)

    End Function

    ''' <summary>YDataのスペクトルを取得する YDataの要素数が2のN乗であることを必要とする</summary>
    Public Function FFT2n(ByVal YData() As Double, Optional ByVal WindowFunc As Integer = 1, Optional ByVal FlgDCCut As Boolean = False) As Complex()
        '高速FFTバッファ
        'This FFT function can be calculated only within 2^n space,don't insert other space.
        Dim oRe(UBound(YData)) As Double
        Dim oIm(UBound(YData)) As Double
        Dim Spectrum(UBound(YData)) As Complex
        Dim WindowCorrection As Double

        ' Working on a copy keeps the caller's array unchanged by offset removal and windowing.
        Dim YDataN(UBound(YData)) As Double
        Dim i As Integer

        For i = 0 To UBound(YData)
            YDataN(i) = YData(i)
        Next

        'DCオフセット除去
        If FlgDCCut Then
            Dim xx(UBound(YDataN)) As Double
            Dim rp As Double()

            For i = 0 To UBound(xx)
                ' Positions are normalised to 0..1 so the fit does not depend on the array length.
                xx(i) = i / UBound(xx)
            Next

            ' The coefficients returned by MathX.LSQ are evaluated with MathX.Poly at each
            ' position and subtracted point by point in the loop below.
            rp = MathX.LSQ(1, xx, YDataN)

            'lsq結果を元データから減算
            For i = 0 To UBound(YDataN)
                YDataN(i) -= MathX.Poly(rp, xx(i))
            Next

        End If

        '窓関数による振幅補正係数
        Select Case WindowFunc
            ' Only 0 (no window) and 1 (Hann) are accepted; any other value throws here, before
            ' the data is transformed.
            Case 0
                WindowCorrection = 1

            Case 1
                WindowCorrection = 2

            Case Else
                Throw New ApplicationException("Function FFT2n(ByVal YData() As Double, Optional ByVal WindowFunc As Integer = 1, Optional ByVal FlgDCCut As Boolean = False) As Complex()" & vbCr & "WindowFuncが不正です。")
        End Select

        '窓関数の適用
        If WindowFunc > 0 Then
            ' The Hann weight divides by N rather than N−1, so w(0) = 0 and w(N/2) = 1; for N = 8
            ' and i = 2 the weight is (1 − cos(π/2))/2 = 0.5.
            For i = 0 To UBound(YDataN)
                Select Case WindowFunc
                    Case 1
                        'hann
                        YDataN(i) = YDataN(i) * (1 - Math.Cos(2 * Math.PI * i / YDataN.Length)) / 2
                End Select
            Next
        End If

        'データを高速FFTバッファへコピー
        For i = 0 To UBound(YDataN)
            ' The input is real, so the imaginary buffer starts at zero.
            oRe(i) = YDataN(i)
            oIm(i) = 0
        Next

        '高速FFT実行
        FFTBase(oRe, oIm, YDataN.Length)

        'スペクトラム計算
        For i = 0 To UBound(YDataN)
            ' 2/N turns the two-sided DFT into a single-sided amplitude. A sine of amplitude A on
            ' bin k gives |X[k]| = A·N/2, so the result is A. WindowCorrection = 2 undoes the 0.5
            ' coherent gain of the Hann window. Bin 0 gets the same factor, so an unwindowed
            ' constant c reads 2c.
            Spectrum(i) = New Complex(oRe(i), oIm(i)) * WindowCorrection * 2 / YDataN.Length
        Next

        ' All N bins are returned, including the mirrored upper half above N/2.
        Return Spectrum

    End Function

    ''' <summary>スペクトル及び位相の取得</summary>
    Public Function FFT1(ByVal XData() As Double, ByVal YData() As Double, Optional ByVal WindowFunc As Integer = 1, Optional ByVal FlgDCCut As Boolean = False, Optional ByVal FlgSort As Boolean = False) As Complex()
        ' Keeps only column 1 (the spectrum) of the two-column result and discards the frequency
        ' column.
        Dim ret2 As Complex(,) = FFT(XData, YData, WindowFunc, FlgDCCut, FlgSort)
        Dim ret(UBound(ret2)) As Complex
        Dim n As Integer
        For n = 0 To UBound(ret2)
            ret(n) = ret2(n, 1)
        Next
        Return ret
    End Function

    ''' <summary>スペクトル及び位相の取得 (周波数, スペクトル)の2次元配列を返す</summary>
    Public Function FFT(ByVal XData() As Double, ByVal YData() As Double, Optional ByVal WindowFunc As Integer = 1, Optional ByVal FlgDCCut As Boolean = False, Optional ByVal FlgSort As Boolean = False) As Complex(,)
        ' X and Y must pair up one to one, because both are resampled together.
        If (XData.Length <> YData.Length) Then
            Throw New Exception("FFT.FFT:XDataとYDataの要素数が異なります。")
        End If

        Dim i As Integer
        ' As in the single-argument FFT, the point count is reduced to a power of two; for
        ' example, 1000 samples become 512.
        Dim n As Integer = Int2n(XData.Length)
        Dim step1, step2 As Double
        Dim ret2(n - 1, 1) As Complex
        Dim ret(n - 1) As Complex
        Dim sorted As Boolean = False
        Dim x As Double
        Dim XDataS(UBound(XData)) As Double
        Dim YDataS(UBound(YData)) As Double
        Dim YDataN(n - 1) As Double

        For i = 0 To UBound(XData)
            XDataS(i) = XData(i)
            YDataS(i) = YData(i)
        Next

        'ソート
        If FlgSort Then
            ' Bubble sort on the copies, repeated until a pass makes no swap. Y values move with
            ' their X values so the pairs stay intact, because IPA scans intervals assuming
            ' ascending X.
            While Not sorted
                sorted = True
                For i = 0 To UBound(XData) - 1
                    If XDataS(i) > XDataS(i + 1) Then
                        Swap(XDataS(i), XDataS(i + 1))
                        Swap(YDataS(i), YDataS(i + 1))
                        sorted = False
                    End If
                Next
            End While
        End If

        '等間隔に補間
        ' The span is taken from the sorted copy, whose ends are the smallest and largest X.
        step1 = 1 / (XDataS.Last - XDataS.First) * (n - 1) / n
        step2 = (XDataS.Last - XDataS.First) / n
        x = XDataS.First
        ' x starts at the first X and advances by span/n, so the last sample falls at First +
        ' (n−1)·span/n, one step short of the last X.
        For i = 0 To n - 1
            ret2(i, 0) = i * step1
            ' Points outside the X range are clamped to the end Y values by IPA.
            YDataN(i) = IPA(x, XDataS, YDataS)
            x += step2
        Next

        ret = FFT2n(YDataN, WindowFunc, FlgDCCut)

        '2次元化
        For i = 0 To n - 1
            ret2(i, 1) = ret(i)
        Next
        Return ret2
    End Function

    ''' <summary>
    ''' For Double arguments, this non-generic overload is chosen over Swap(Of T).
    ''' </summary>
    Private Sub Swap(ByRef A As Double, ByRef B As Double)
        Dim lf As Double = A
        A = B
        B = lf
    End Sub

    ''' <summary>
    ''' Converts an integer position Idx out of n into a fractional index; Idx = 3, n = 4, and a
    ''' length of 10 give 7.5.
    ''' </summary>
    Private Function IPA(ByVal Idx As Integer, ByVal n As Integer, ByVal Data As Double()) As Double
        Dim IdxF As Double = (Idx / n) * Data.Length
        Return IPA(IdxF, Data)
    End Function

    Private Function IPA(ByVal IdxF As Double, ByVal Data As Double()) As Double
        ' Clamping below 0 and at or beyond the last index guarantees that IdxFL+1 stays in
        ' bounds. Example: with Data {0, 10, 20}, IdxF = 1.25 gives 10 + 0.25·10 = 12.5.
        If IdxF < 0 Then
            Return Data(0)
        ElseIf IdxF >= UBound(Data) Then
            Return Data(UBound(Data))
        Else
            Dim IdxFL As Integer = CInt(Math.Floor(IdxF))
            Return (Data(IdxFL) + (IdxF - IdxFL) * (Data(IdxFL + 1) - Data(IdxFL)))
        End If
    End Function

    ''' <summary>
    ''' Performs piecewise-linear interpolation of Ya over an ascending Xa, clamping X to the end
    ''' values outside the range. Example: with Xa {0, 2} and Ya {0, 10}, X = 0.5 gives 2.5. At a
    ''' shared breakpoint, the first matching interval is used.
    ''' </summary>
    Public Function IPA(ByVal X As Double, ByVal Xa As Double(), ByVal Ya As Double()) As Double

        If Xa.Length <> Ya.Length Then
            Throw New ApplicationException("MathX.IPA(X as Double,Xa() as Double,Ya() as Double) as Double:XaとYaの要素数が異なります。")
        End If

        If X < Xa(0) Then
            Return Ya(0)
        End If

        If X > Xa(UBound(Xa)) Then
            Return Ya(UBound(Ya))
        End If


        For i As Integer = 0 To UBound(Xa) - 1
            If Xa(i) <= X And X <= Xa(i + 1) Then
                Return Ya(i) + (Ya(i + 1) - Ya(i)) * (X - Xa(i)) / (Xa(i + 1) - Xa(i))
            End If
        Next

        Throw New ApplicationException("MathX.IPA(X as Double,Xa() as Double,Ya() as Double) as Double:バグです。デバッグしてください。")

    End Function

    ''' <summary>スペクトルを取得する</summary>
    Public Function RawFFT(ByVal Vta() As Double) As Complex()
        ' Unlike FFT2n, this function applies no window or offset removal and scales by 1/N, not
        ' 2/N. The input length must be a power of two for FFTBase.
        Dim oRe(UBound(Vta)) As Double
        Dim oIm(UBound(Vta)) As Double
        Dim ret(UBound(Vta)) As Complex

        Dim i As Integer

        For i = 0 To UBound(Vta)
            oRe(i) = Vta(i)
            oIm(i) = 0
        Next

        FFTBase(oRe, oIm, UBound(Vta) + 1)

        For i = 0 To UBound(Vta)
            ' Dividing by N makes a constant input c appear as c in bin 0.
            ret(i) = New Complex(oRe(i), oIm(i)) / Vta.Length
        Next

        Return ret
    End Function

    ''' <summary>スペクトルから時系列信号を取得する</summary>
    Public Function RawIFFT(ByVal Vfa() As Complex) As Double()
        ' Calls the ByRef overload and discards the imaginary output.
        Dim ImPart As Double() = Nothing
        Return RawIFFT(Vfa, ImPart)
    End Function

    ''' <summary>スペクトルから時系列信号を取得する</summary>
    Public Function RawIFFT(ByVal Vfa() As Complex, ByRef ImPart As Double()) As Double()

        '高速FFTバッファ
        'This FFT function can be calculated only within 2^n space,don't insert other space.
        Dim oRe(UBound(Vfa)) As Double
        Dim oIm(UBound(Vfa)) As Double
        Dim RePart(UBound(Vfa)) As Double
        ' ReDim replaces the caller's ByRef array with a new one of matching length.
        ReDim ImPart(UBound(Vfa))

        Dim i As Integer

        'INVERSE

        For i = 0 To UBound(Vfa)
            oRe(i) = Vfa(i).Re
            oIm(i) = Vfa(i).Im
        Next

        FFTBase(oRe, oIm, UBound(Vfa) + 1)

        ' Index 0 maps to itself; every other index i reads from N−i. For N = 8, RePart(3) comes
        ' from oRe(5).
        RePart(0) = oRe(0)
        ImPart(0) = oIm(0)

        For i = 1 To UBound(Vfa)
            RePart(i) = oRe(UBound(oRe) - i + 1)
            ImPart(i) = oIm(UBound(oRe) - i + 1)
        Next

        Return RePart

    End Function

    ''' <summary>高速フーリエ変換</summary>
    Public Sub FFTBase(ByRef rex() As Double, ByRef imx() As Double, ByVal N As Integer)
        ' This is an in-place radix-2 decimation-in-time transform: first a bit-reversal
        ' reordering, then LN butterfly stages. N must be a power of two and match the lengths of
        ' rex and imx.
        Dim i As Integer
        Dim j As Integer
        Dim m As Integer
        Dim mh As Integer
        Dim ip As Integer
        Dim ms As Integer

        Dim lpos As Integer
        Dim LN As Integer
        Dim NLast As Integer

        Dim wr As Double
        Dim wi As Double
        Dim tr As Double
        Dim ti As Double

        Dim ur As Double
        Dim ui As Double

        NLast = N - 1
        mh = CInt(N / 2)
        ' LN is the number of butterfly stages, which is log2 N; N = 8 gives 3.
        LN = CInt(Math.Floor(Math.Log(N) / Math.Log(2)))

        ' ip tracks the bit-reversed value of i, starting at N/2, the reverse of 1. Swapping only
        ' when i < ip exchanges each pair exactly once. Indices 0 and N−1 reverse to themselves,
        ' so the loop skips them.
        ip = mh

        For i = 1 To (NLast - 1)
            If (i < ip) Then
                Swap(rex(i), rex(ip))
                Swap(imx(i), imx(ip))
            End If

            ' Bit-reversed increment: the highest set bits are cleared while they are ones, then
            ' the next bit is set. For N = 8 with ip = 4: 4 is cleared, giving 0, and adding 2
            ' yields 2, the reverse of 2. The next pass adds 4, giving 6, the reverse of 3.
            m = mh
            While (m <= ip)
                ip -= m
                m \= 2
            End While

            ip += m
        Next

        For m = 1 To LN
            ' At stage m, butterflies combine groups of ms = 2^m points whose partners lie mh =
            ' ms/2 apart.
            ms = 1 << m
            mh = ms >> 1

            wr = 1
            wi = 0
            ' ur + i·ui is e^(−iπ/mh), so the forward transform uses negative exponents.
            ' Multiplying w by it after each j produces the twiddle factors 1, W, W², and so on.
            ur = Math.Cos(Math.PI / mh)
            ui = -Math.Sin(Math.PI / mh)

            For j = 1 To mh
                ' Each butterfly forms t = w·x[lpos], then sets x[lpos] = x[i] − t before x[i] +=
                ' t, because the lower update needs the unmodified x[i].
                For i = j - 1 To NLast Step ms
                    lpos = i + mh
                    tr = rex(lpos) * wr - imx(lpos) * wi
                    ti = rex(lpos) * wi + imx(lpos) * wr

                    rex(lpos) = rex(i) - tr
                    imx(lpos) = imx(i) - ti

                    rex(i) += tr
                    imx(i) += ti
                Next

                ' The old wr is saved in tr, because wi must be computed from it after wr has been
                ' overwritten.
                tr = wr
                wr = tr * ur - wi * ui
                wi = tr * ui + wi * ur
            Next
        Next

    End Sub

    ''' <summary>
    ''' This generic overload serves non-Double types; Double arguments resolve to the non-generic
    ''' Swap.
    ''' </summary>
    Private Sub Swap(Of T)(ByRef a As T, ByRef b As T)
        Dim c As T = a
        a = b
        b = c
    End Sub

    ''' <summary>n以下で最大の2のべき乗(最小2)を返す</summary>
    Private Function Int2n(ByVal n As Integer) As Integer
        ' The loop doubles first, so the result is at least 2. It keeps doubling while the next
        ' value would not exceed n: 1000 gives 512, 1024 gives 1024, and 3 or less gives 2.
        Dim ret As Integer = 1
        Do
            ret *= 2
        Loop While 2 * ret <= n
        Return ret
    End Function
#End Region

End Module
