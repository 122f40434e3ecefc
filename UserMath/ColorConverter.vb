Imports System.Drawing

Public Class ColorConverter
 Public Shared Function ToRgb(ByVal HSV As HSV) As RGB
  Dim Result As New RGB
  ' Gray case: all components are equal and rounded with CInt. The other branch keeps fractions
  ' until a pen or colour is built.
  If HSV.S = 0.0# Then
   'RとGとBは等しく
   '最大輝度Vの時255だから換算して代入
   Result.R = CInt(255.0# * HSV.V)
   Result.G = CInt(255.0# * HSV.V)
   Result.B = CInt(255.0# * HSV.V)
  Else
   Dim H2 As Double, H6 As Double, b As Double, c As Double, d As Double, i As Double
   ' Multiplying by 6 makes each 60° sector span 360 units: i is the sector and H2 the position
   ' within it. H = 90 gives i = 1, H2 = 180.
   H6 = HSV.H * (6 / 1)
   'H=360°だけど0°と等しいんで0°にしちゃいます
   H2 = H6 Mod (360 / 1)

   ' b is the smallest component. Across a sector c falls from V to b and d rises from b to V.
   b = HSV.V * (1 - HSV.S) / 1
   c = HSV.V * (1 - HSV.S * (H2) / 360) / 1
   d = HSV.V * (1 - HSV.S * (360 - (H2)) / 360) / 1
   i = Int(H6 / (360 / 1)) Mod 6

   Select Case i
    Case 0
     Result.R = 255.0# * HSV.V  'R
     Result.G = 255.0# * d      'G
     Result.B = 255.0# * b      'B
    Case 1
     Result.R = 255.0# * c
     Result.G = 255.0# * HSV.V
     Result.B = 255.0# * b
    Case 2
     Result.R = 255.0# * b
     Result.G = 255.0# * HSV.V
     Result.B = 255.0# * d
    Case 3
     Result.R = 255.0# * b
     Result.G = 255.0# * c
     Result.B = 255.0# * HSV.V
    Case 4
     Result.R = 255.0# * d
     Result.G = 255.0# * b
     Result.B = 255.0# * HSV.V
    Case Else
     Result.R = 255.0# * HSV.V
     Result.G = 255.0# * b
     Result.B = 255.0# * c
   End Select
  End If
  Return Result
 End Function
 Public Shared Function ToPen(ByVal HSV As HSV) As Pen
  Dim RGB As RGB = ToRgb(HSV)
  Return New Pen(Color.FromArgb(CInt(RGB.R), CInt(RGB.G), CInt(RGB.B)))
 End Function
 Public Shared Function HSV2Pen(ByVal H As Double, ByVal S As Double, ByVal V As Double) As Pen
  Dim Work As New HSV(H, S, V)
  Return ToPen(Work)
 End Function
 Public Shared Function HSV2Color(ByVal H As Double, ByVal S As Double, ByVal V As Double) As Color
  Dim Work As New HSV(H, S, V)
  Dim RGB As RGB = ToRgb(Work)
  Return Color.FromArgb(CInt(RGB.R), CInt(RGB.G), CInt(RGB.B))
 End Function
End Class
