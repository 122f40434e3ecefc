''' <summary>
''' Holds a colour as hue in degrees up to HMax, with saturation and value from 0 to 1, as read by
''' ColorConverter.ToRgb.
''' </summary>
Public Structure HSV
 Public H, S, V As Double
 Public Const HMax As Double = 360.0#, SMax As Double = 1.0#, VMax As Double = 1.0#
 Public Sub New(ByVal H As Double, ByVal S As Double, ByVal V As Double)
  Me.H = H : Me.S = S : Me.V = V
 End Sub
End Structure
