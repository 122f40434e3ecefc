''' <summary>
''' Moving-average core shared by the low-pass and high-pass filters. Buf is a ring buffer of AveNum
''' samples, and MoveAve writes each new sample over the oldest one and returns the mean of the
''' whole buffer.
''' </summary>
Public MustInherit Class DigitalFilterMoveAveBase

 Public SampleRate As Double, AveNum As Integer, Gain As Double
 Public Buf() As Double
 Private CntBuf As Integer

 ''' <summary>DigitalFilterMoveAveBase</summary>
 ''' <param name="SampleRate">サンプリングレート</param>
 ''' <param name="CutOff">カットオフ周波数</param>
 ''' <param name="Gain">ゲイン（返値にかける。通常１）</param>
 Public Sub New(ByVal SampleRate As Double, ByVal CutOff As Double, Optional ByVal Gain As Double = 1.0#)
  Me.SampleRate = SampleRate
  ' For SampleRate 1000 and CutOff 44.3 the window is 10 samples. The result must be at least 1,
  ' or Buf is empty and MoveAve cannot store a sample.
  AveNum = CInt(0.443 * SampleRate / CutOff)
  ReDim Buf(0 To AveNum - 1)
  CntBuf = 0
  Me.Gain = Gain
 End Sub

 ''' <param name="NewValue">フィルタをかけたい新しいデータ</param>
 ''' <returns>移動平均がかかった値</returns>
 Public Function MoveAve(ByVal NewValue As Double) As Double
  Buf(CntBuf) = NewValue : CntBuf = CntBuf + 1 : If CntBuf = AveNum Then CntBuf = 0
  Dim MA As Double = 0.0#
  ' Slots not yet filled still hold 0 and are still divided by AveNum, so the output ramps up: a
  ' first sample of 5 with AveNum 10 gives 0.5.
  For I As Integer = 0 To UBound(Buf)
   MA += Buf(I)
  Next I
  Return MA / AveNum
 End Function

End Class
