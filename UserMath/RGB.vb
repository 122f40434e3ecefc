' Red, green and blue channels stored as Doubles on a 0–255 scale. They can be set directly,
' rescaled from another range, or converted from HSV through ColorConverter.ToRgb, and then turned
' into a Drawing Pen.
Imports System.Drawing

Public Structure RGB
 Public R, G, B As Double
 Public Const RMax As Double = 255.0#, GMax As Double = 255.0#, BMax As Double = 255.0#
 Public Sub New(ByVal R As Double, ByVal G As Double, ByVal B As Double)
  Me.R = R : Me.G = G : Me.B = B
 End Sub
 Public Sub New(ByVal R As Double, ByVal G As Double, ByVal B As Double, ByVal Scale As Double)
  ' Maps 0..Scale onto 0..255: R=50 with Scale 100 gives 127.5.
  Me.R = RMax * R / Scale : Me.G = GMax * G / Scale : Me.B = BMax * B / Scale
 End Sub
 Public Shared Function FromHSV(ByVal H As Double, ByVal S As Double, ByVal V As Double) As RGB
  Return FromHSV(New HSV(H, S, V))
 End Function
 Public Shared Function FromHSV(ByVal HSV As HSV) As RGB
  Return ColorConverter.ToRgb(HSV)
 End Function
 Public Function GetPen() As Pen
  ' CInt rounds each channel, and Color.FromArgb rejects results outside 0 to 255.
  Return New Pen(Color.FromArgb(CInt(R), CInt(G), CInt(B)))
 End Function
End Structure
