' Converts hue, saturation and value into red, green and blue on a 0–255 scale, then wraps the
' result as a Drawing Pen or Color. ToRgb does all the arithmetic. ToPen, HSV2Pen and HSV2Color
' only build an HSV, call ToRgb and round each channel with CInt for Color.FromArgb, which rejects
' values outside 0 to 255.
Imports System.Drawing

Public Class ColorConverter
 Public Shared Function ToRgb(ByVal HSV As HSV) As RGB
  Dim Result As New RGB
  ' With no saturation the colour is a grey, so each channel is simply V scaled to 255.
  If HSV.S = 0.0# Then
   'RとGとBは等しく
   '最大輝度Vの時255だから換算して代入
   Result.R = CInt(RGB.RMax * HSV.V)
   Result.G = CInt(RGB.GMax * HSV.V)
   Result.B = CInt(RGB.BMax * HSV.V)
  Else
   Dim H2 As Double, H6 As Double, b As Double, c As Double, d As Double, i As Double
   ' Multiplying by 6 stretches each 60° sector to a 0–360 span. H2 is the position inside that
   ' sector and i picks the sector. For H=90: H6=540, H2=180, i=1, so with S=V=1 red is 127.5,
   ' green 255 and blue 0.
   H6 = HSV.H * 6
   'H=360°だけど0°と等しいんで0°にしちゃいます
   H2 = H6 Mod 360

   b = HSV.V * (1 - HSV.S)
   c = HSV.V * (1 - HSV.S * H2 / 360)
   d = HSV.V * (1 - HSV.S * (360 - H2) / 360)
   i = Int(H6 / 360) Mod 6

   Select Case i
    Case 0
     Result.R = RGB.RMax * HSV.V  'R
     Result.G = RGB.GMax * d      'G
     Result.B = RGB.BMax * b      'B
    Case 1
     Result.R = RGB.RMax * c
     Result.G = RGB.GMax * HSV.V
     Result.B = RGB.BMax * b
    Case 2
     Result.R = RGB.RMax * b
     Result.G = RGB.GMax * HSV.V
     Result.B = RGB.BMax * d
    Case 3
     Result.R = RGB.RMax * b
     Result.G = RGB.GMax * c
     Result.B = RGB.BMax * HSV.V
    Case 4
     Result.R = RGB.RMax * d
     Result.G = RGB.GMax * b
     Result.B = RGB.BMax * HSV.V
    Case Else
     Result.R = RGB.RMax * HSV.V
     Result.G = RGB.GMax * b
     Result.B = RGB.BMax * c
   End Select
  End If
  Return Result
 End Function
 Public Shared Function ToPen(ByVal HSV As HSV) As Pen
  Dim RGB As RGB = ToRgb(HSV)
  Return New Pen(Color.FromArgb(CInt(RGB.R), CInt(RGB.G), CInt(RGB.B)))
 End Function
 Public Shared Function HSV2Pen(ByVal H As Double, ByVal S As Double, ByVal V As Double) As Pen
  Return ToPen(New HSV(H, S, V))
 End Function
 Public Shared Function HSV2Color(ByVal H As Double, ByVal S As Double, ByVal V As Double) As Color
  Dim RGB As RGB = ToRgb(New HSV(H, S, V))
  Return Color.FromArgb(CInt(RGB.R), CInt(RGB.G), CInt(RGB.B))
 End Function
End Class
