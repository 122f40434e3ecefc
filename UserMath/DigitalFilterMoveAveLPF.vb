''' <summary>
''' Low-pass filter built on the base class's moving average. Filter pushes each sample into the
''' shared buffer and returns the window's mean times Gain.
''' </summary>
Public Class DigitalFilterMoveAveLPF
 Inherits DigitalFilterMoveAveBase

 ''' <summary>移動平均フローティング・ロー・パス・フィルタ</summary>
 ''' <param name="SampleRate">サンプリングレート(Hz)</param>
 ''' <param name="CutOff">カットオフ周波数(Hz)</param>
 ''' <param name="Gain">ゲイン(返値を掛ける値) 通常は１</param>
 Public Sub New(ByVal SampleRate As Double, ByVal CutOff As Double, Optional ByVal Gain As Double = 1.0#)
  ' The base stores 1.0 as Gain, and the next line replaces it with the caller's value, so Filter
  ' scales by that value.
  MyBase.New(SampleRate, CutOff, 1.0#)
  MyBase.Gain = Gain
 End Sub

#Region "SubClassでCutOffとGainを設定し、Filter関数をコールするときれいに動画につかえる"
 ''' <summary>フィルタ関数</summary>
 ''' <param name="NewValue">フィルタをかけたい新しいデータ</param>
 Public Function Filter(ByVal NewValue As Double) As Double
  Dim LPF As Double = MoveAve(NewValue)
  Return LPF * Gain
 End Function
#End Region
End Class
