Public Class DigitalFilterMoveAveHPF
 Inherits DigitalFilterMoveAveBase

 ''' <summary>移動平均フローティング・ハイ・パス・フィルタ</summary>
 ''' <param name="SampleRate">サンプリングレート(Hz)</param>
 ''' <param name="CutOff">カットオフ周波数(Hz)</param>
 ''' <param name="Gain">ゲイン(返値に掛ける、通常は１)</param>
 Public Sub New(ByVal SampleRate As Double, ByVal CutOff As Double, Optional ByVal Gain As Double = 1.0#)
  MyBase.New(SampleRate, CutOff, 1.0#)
  MyBase.Gain = Gain
 End Sub

#Region "SubClassでCutOffとGainを設定し、Filter関数をコールするときれいに動画につかえる"
 ''' <summary>フィルタ関数</summary>
 ''' <param name="NewValue">フィルタをかけたい新しいデータ</param>
 Public Function Filter(ByVal NewValue As Double) As Double
  Dim AveData As Double = MoveAve(NewValue)
  ' Input minus its moving average, times Gain. A constant input gives 0 once the buffer is full, e.g. 5 − 5.
  Return (NewValue - AveData) * Gain
 End Function
#End Region
End Class
