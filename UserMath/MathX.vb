''' <summary>
''' Numeric helpers, several of them building on one another. IP2D linearly interpolates a sampled
''' function, and AutoCorrelation evaluates the sampled function through IP2D at shifted times. LSQ
''' returns polynomial coefficients in ascending powers, the same order Poly evaluates them in. The
''' remaining functions (extremes, peak-to-peak, mean, population standard deviation,
''' significant-digit rounding and Gaussian noise) stand alone.
''' </summary>
Public Module MathX
#Region "補間関数"

 ''' <param name="X">補間値を返したい値</param>
 ''' <param name="Xa">Y=F(X)に於いて、Xの値の配列</param>
 ''' <param name="Ya">Y=F(X)に於いて、yの値の配列</param>
 ''' <returns>補間値</returns>
 ''' <remarks>Xa()の範囲外の値が与えられた場合、補間値は0(零)とする。</remarks>
 Public Function IP2D(ByVal X As Double, ByVal Xa() As Double, ByVal Ya() As Double) As Double
  If Xa.Length <> Ya.Length Then
   Throw New ApplicationException("MathX.IP2D(X As Double, Xa() As Double, Ya() As Double : XaとYaの要素数は同じでなくてはいけません")
  End If
  ' Xa is expected to be ascending. Outside its span the result is 0. Inside it, the first
  ' interval that brackets X is used: Xa={0,10}, Ya={0,100}, X=2.5 gives 25.
  If X < Xa(0) Or Xa(UBound(Xa)) < X Then
   Return 0.0#
  Else
   For I As Integer = 0 To UBound(Xa) - 1
    If Xa(I) <= X And X <= Xa(I + 1) Then
     '※一致する点があった場合、y範囲の中央を返す。
     If Xa(I + 1) = Xa(I) Then
      Return (Ya(I) + Ya(I + 1)) / 2
     Else
      Return Ya(I) + ((Ya(I + 1) - Ya(I)) * (X - Xa(I))) / (Xa(I + 1) - Xa(I))
     End If
    End If
   Next I
  End If
  ' Reached only when no interval brackets X, for example when Xa is not ascending or X is NaN.
  Throw New ApplicationException("MathX.IP2D(X As Double, Xa() As Double, Ya() As Double) : 想定外の例外①、デバッグしてください")
 End Function

#End Region
#Region "自己相関関数の計算"
 ''' <summary>自己相関関数の計算</summary>
 ''' <remarks>Xa=0～T、Ya=0～Tはf(x)</remarks>
 Public Function AutoCorrelation(ByVal Xa() As Double, ByVal Ya() As Double) As Double()
  Dim I As Integer, Result(0 To UBound(Xa)) As Double
  If Xa.Length <> Ya.Length Then
   Throw New ApplicationException("MathX.AutoCorrelation(Xa() As Double, Ya() As Double) As Double() : XaとYaの要素数は同じでなくてはいけません")
  End If
  For I = 0 To UBound(Xa)
   ' Each sample's own X value is used as the lag, so the output has one value per input point.
   Result(I) = AutoCorrelation(Xa(I), Xa, Ya)
  Next I
  Return Result
 End Function

 ''' <param name="x">自己相関関数を求めたい、時間差</param>
 ''' <param name="Xa">f(x)のx値が入った配列</param>
 ''' <param name="Ya">f(x)のy値が入った配列</param>
 Public Function AutoCorrelation(ByVal x As Double, ByVal Xa() As Double, ByVal Ya() As Double) As Double
  Dim I As Integer, Result As Double = 0.0#
  For I = 0 To UBound(Xa) - 1
   ' Rectangle-rule sum of f(t)·f(t−x)·Δt. Wherever t−x falls left of Xa(0), IP2D returns 0, so
   ' that term drops out. At least two points are needed.
   Result = Result + IP2D(Xa(I), Xa, Ya) * IP2D(Xa(I) - x, Xa, Ya) * (Xa(I + 1) - Xa(I))
  Next I
  ' The last point has no following interval, so it is weighted with the width of the preceding
  ' one. For Xa={0,1,2}, Ya={1,1,1} and x=0 the total is 3.
  Result = Result + IP2D(Xa(UBound(Xa)), Xa, Ya) * IP2D(Xa(UBound(Xa)) - x, Xa, Ya) * (Xa(UBound(Xa)) - Xa(UBound(Xa) - 1))
  Return Result
 End Function
#End Region
#Region "統計関数"

 ''' <summary>配列の最大値を求める</summary>
 Public Function Max(ByVal ParamArray Data() As Double) As Double
  ' An empty call returns NegativeInfinity. NaN entries never win, because any comparison with NaN
  ' is False.
  Dim Result As Double = Double.NegativeInfinity
  For I As Integer = 0 To UBound(Data)
   If Result < Data(I) Then
    Result = Data(I)
   End If
  Next I
  Return Result
 End Function

 ''' <summary>配列の最大値を求める</summary>
 Public Function Max(ByVal ParamArray Data() As Integer) As Integer
  ' An empty call returns Integer.MinValue.
  Dim Result As Integer = Integer.MinValue
  For I As Integer = 0 To UBound(Data)
   If Result < Data(I) Then
    Result = Data(I)
   End If
  Next I
  Return Result
 End Function

 ''' <summary>配列の最小値を求める</summary>
 Public Function Min(ByVal ParamArray Data() As Double) As Double
  ' An empty call returns PositiveInfinity.
  Dim Result As Double = Double.PositiveInfinity
  For I As Integer = 0 To UBound(Data)
   If Result > Data(I) Then
    Result = Data(I)
   End If
  Next I
  Return Result
 End Function

 ''' <summary>配列の最小値を求める</summary>
 Public Function Min(ByVal ParamArray Data() As Integer) As Integer
  Dim Result As Integer = Integer.MaxValue
  For I As Integer = 0 To UBound(Data)
   If Result > Data(I) Then
    Result = Data(I)
   End If
  Next I
  Return Result
 End Function

 ''' <summary>Pick Pic</summary>
 Public Function PP(ByVal ParamArray Data() As Double) As Double
  ' Tracks the largest and smallest value in one pass and returns their difference, the
  ' peak-to-peak spread: {3, -1, 7} gives 8.
  Dim Max As Double = Double.NegativeInfinity, Min As Double = Double.PositiveInfinity
  For I As Integer = 0 To UBound(Data)
   If Max < Data(I) Then
    Max = Data(I)
   End If
   If Min > Data(I) Then
    Min = Data(I)
   End If
  Next I
  Return Max - Min
 End Function

 ''' <summary>Pick Pic</summary>
 Public Function PP(ByVal ParamArray Data() As Integer) As Integer
  Dim Max As Integer = Integer.MinValue, Min As Integer = Integer.MaxValue
  For I As Integer = 0 To UBound(Data)
   If Max < Data(I) Then
    Max = Data(I)
   End If
   If Min > Data(I) Then
    Min = Data(I)
   End If
  Next I
  Return Max - Min
 End Function

 ''' <summary>配列の最大値を求める</summary>
 Public Function Max(ByVal Data(,) As Double) As Double
  Dim Result As Double = Double.NegativeInfinity
  For I As Integer = 0 To UBound(Data, 1)
   For II As Integer = 0 To UBound(Data, 2)
    If Result < Data(I, II) Then
     Result = Data(I, II)
    End If
   Next II
  Next I
  Return Result
 End Function

 ''' <summary>配列の最小値を求める</summary>
 Public Function Min(ByVal Data(,) As Double) As Double
  Dim Result As Double = Double.PositiveInfinity
  For I As Integer = 0 To UBound(Data, 1)
   For II As Integer = 0 To UBound(Data, 2)
    If Result > Data(I, II) Then
     Result = Data(I, II)
    End If
   Next II
  Next I
  Return Result
 End Function

 ''' <summary>Pick Pic</summary>
 Public Function PP(ByVal Data(,) As Double) As Double
  Dim Max As Double = Double.NegativeInfinity, Min As Double = Double.PositiveInfinity
  For I As Integer = 0 To UBound(Data, 1)
   For II As Integer = 0 To UBound(Data, 2)
    If Max < Data(I, II) Then
     Max = Data(I, II)
    End If
    If Min > Data(I, II) Then
     Min = Data(I, II)
    End If
   Next II
  Next I
  Return Max - Min
 End Function

 ''' <summary>平均値</summary>
 Public Function Ave(ByVal Data() As Double) As Double
  Dim Result As Double
  For I As Integer = 0 To UBound(Data)
   Result = Result + Data(I)
  Next I
  ' An empty array gives 0/0, which is NaN.
  Return Result / Data.Length
 End Function

#End Region
#Region "最小二乗法"
 ''' <summary>多項式フィッティング（最小二乗線に対する係数を返す。）</summary>
 ''' <param name="Dimension">近似する最小二乗曲線の次元。</param>
 ''' <param name="X">x成分</param>
 ''' <param name="Y">y成分</param>
 ''' <returns>多項式に対する係数の配列</returns>
 Public Function LSQ(ByVal Dimension As Integer, ByVal X() As Double, ByVal Y() As Double) As Double()
  If X.Length <> Y.Length Then Throw New ApplicationException("public double[] Mathx.LSQ(int dim,double[] x,double[] y)" & vbCr & "x[]とy[]の要素数が違います。")
  If X.Length < Dimension + 1 Then Throw New ApplicationException("public double[] Mathx.LSQ(int dim,double[] x,double[] y)" & vbCr & "データ点数は次元数+1より多い必要があります。")

  ' SigmaX(k) will hold the sum of x^k for k up to twice the degree, and SigmaXY(k) the sum of
  ' y·x^k. These are the entries of the normal equations.
  Dim SigmaX(0 To Dimension * 2) As Double, SigmaXY(0 To Dimension) As Double
  Dim tmp As Double
  Dim A(,) As Double, B() As Double
  ' An augmented matrix: the last column carries the right-hand side SigmaXY.
  ReDim A(0 To Dimension, 0 To Dimension + 1)
  ReDim B(0 To Dimension)

  For I As Integer = 0 To Dimension * 2
   SigmaX(I) = 0
  Next I
  For I As Integer = 0 To Dimension
   SigmaXY(I) = 0
  Next I

  For I As Integer = 0 To UBound(X)
   tmp = 1.0#
   For J As Integer = 0 To Dimension * 2
    SigmaX(J) = SigmaX(J) + tmp
    tmp = tmp * X(I)
   Next J
   tmp = 1.0#
   For J As Integer = 0 To Dimension
    SigmaXY(J) = SigmaXY(J) + Y(I) * tmp
    tmp = tmp * X(I)
   Next J
  Next I

  For I As Integer = 0 To Dimension
   For J As Integer = 0 To Dimension
    A(I, J) = SigmaX(I + J)
   Next J
   A(I, Dimension + 1) = SigmaXY(I)
  Next I
  Dim p2, a2 As Double
  ' Gauss-Jordan elimination without row swaps. Each row is divided by its diagonal and that
  ' column is cleared from every other row. A zero diagonal, such as when all X are equal, yields
  ' Infinity or NaN coefficients.
  For I As Integer = 0 To Dimension
   p2 = A(I, I)
   For J As Integer = I To Dimension + 1
    A(I, J) = A(I, J) / p2
   Next J
   For J As Integer = 0 To Dimension
    If I <> J Then
     a2 = A(J, I)
     For jj As Integer = I To Dimension + 1
      A(J, jj) = A(J, jj) - a2 * A(I, jj)
     Next jj
    End If
   Next J
  Next I
  For J As Integer = 0 To Dimension
   B(J) = A(J, Dimension + 1)
  Next J
  ' B(k) multiplies X^k. For X={0,1,2}, Y={1,3,5} and Dimension 1 the result is {1,2}, meaning y =
  ' 1 + 2x.
  Return B
 End Function
#End Region
#Region "多項式"
 ''' <summary>Function Poly(ByVal Coef() As Double, ByVal X As Double) As Double</summary>
 ''' <param name="Coef">Dim Coef(0 To n) As Double</param>
 ''' <param name="X"> ex. n=4なら Coef(4)X^4+Coef(3)X^3+Coef(2)X^2+Coef(1)X^1+Coef(0)X^0</param>
 Public Function Poly(ByVal Coef() As Double, ByVal X As Double) As Double
  Dim WorkX As Double = 1.0#, Result As Double = 0.0#
  ' Ascending powers: Coef={1,2} at X=3 gives 1 + 2·3 = 7. An empty array gives 0.
  For I As Integer = 0 To UBound(Coef)
   Result = Result + Coef(I) * WorkX
   WorkX = WorkX * X
  Next I
  Return Result
 End Function
#End Region
#Region "四捨五入(有効桁で指定)"
 ''' <summary>RoundEffectiveDigits関数</summary>
 ''' <param name="Value">RoundEffectiveDigitsしたい数</param>
 ''' <param name="Digits">有効数字</param>
 ''' <returns>RoundEffectiveDigitsされた値</returns>
 Public Function RoundEffectiveDigits(ByVal Value As Double, ByVal Digits As Integer) As Double
  ' Log10(0) would be -Infinity, so zero returns before the order of magnitude is taken.
  If Value = 0.0# Then Return 0.0#
  Dim X As Decimal = New Decimal(Value)
  ' Order is the power of ten of the leading digit. For Value 12345 and Digits 3 it is 4, the
  ' mantissa 1.2345 rounds to 1.23, and the result is 12300. Decimal Math.Round sends exact
  ' midpoints to the even digit, and Digits must be from 1 to 29.
  Dim Order As Integer = CInt(Math.Floor(Math.Log10(Math.Abs(Convert.ToDouble(X)))))
  Dim Workx As Decimal = Math.Round(Decimal.Divide(X, New Decimal(Math.Pow(10, Order))), Digits - 1)
  Return (Convert.ToDouble(Workx) * Math.Pow(10, Order))
 End Function
#End Region
#Region "標準偏差"
 ''' <param name="Data">Dim Data() As Double</param>
 ''' <returns>標準偏差</returns>
 Public Function StdEv(ByVal Data() As Double) As Double
  Dim Work1 As Double = 0.0, I As Integer, Ave As Double, Work2 As Double = 0.0#
  For I = 0 To UBound(Data)
   Work1 = Work1 + Data(I)
  Next I
  Ave = Work1 / Data.Length
  For I = 0 To UBound(Data)
   Work2 = Work2 + ((Data(I) - Ave) * (Data(I) - Ave))
  Next I
  ' Divides by N, not N−1, so this is the population deviation: {1,3} gives a mean of 2 and a
  ' result of 1.
  Return Math.Sqrt(Work2 / Data.Length)
 End Function
#End Region
#Region "Gauss分布"

 ''' <summary>Gauss分布に従うノイズを発生させる</summary>
 ''' <param name="mu">平均値</param>
 ''' <param name="Sigma">標準偏差</param>
 ''' <returns>Gauss分布に従うノイズ</returns>
 Function GaussNoise(ByVal mu As Double, ByVal Sigma As Double) As Double
  ' Static, so one generator persists across calls instead of a new, possibly identically seeded
  ' one each time.
  Static r As New System.Random()

  Dim First, Second, Result As Double
  First = r.NextDouble()
  Second = r.NextDouble()
  ' Box–Muller transform: two uniform draws give a standard normal value, which is then scaled by
  ' Sigma and shifted by mu.
  Result = System.Math.Sqrt(-2 * System.Math.Log(First)) * System.Math.Sin(2 * System.Math.PI * Second)
  Return (mu + Sigma * Result)
 End Function

#End Region
End Module
