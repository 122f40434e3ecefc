' Reads and writes two-port Touchstone (.s2p) files. Frequencies are kept in Hz, and each point
' holds a 2×2 Complex matrix. ReadS2P first collects every data row while noting the unit and
' format from the '#' option line. Only after the file is closed does it convert all rows with
' that unit and format. WriteS2P takes its own unit and format, so a file can be read in one form
' and written in another.
Imports System.IO

Public Class SParam

 ''' <summary>内部では規格化周波数を使っていないよ！</summary>
 Public Freq() As Double, S()(,) As Complex
 Public FreqUnit As enFreqUnit
 Public Enum enFreqUnit : Hz : kHz : MHz : GHz : End Enum
 Public S2PFormat As enS2PFormat
 Public Enum enS2PFormat : MA : RI : DB : End Enum

 Public Sub New(ByVal NumOfPoints As Integer)
  ' A new array is allocated per point so no two points share one matrix.
  ReDim Freq(0 To NumOfPoints - 1), S(0 To NumOfPoints - 1)
  For I As Integer = 0 To UBound(S)
   Dim Work(0 To 1, 0 To 1) As Complex
   S(I) = Work
  Next I
 End Sub

 Public Sub New(ByVal PathS2P As String)
  ReadS2P(PathS2P)
 End Sub

 Public Sub ReadS2P(ByVal PathS2P As String)
  Dim RawLine As String, Line As String, I As Integer
  Dim Lis As New List(Of Double())
  Dim S2Pval() As Double, Spt() As String, Spt2 As List(Of String)
  Dim SR As New StreamReader(PathS2P, System.Text.Encoding.GetEncoding("shift-jis"))
  Try
   Do
    RawLine = SR.ReadLine
    If IsNothing(RawLine) Then Exit Do
    Line = RawLine.Trim
    ' Blank lines and lines starting with '!' are skipped.
    If Line <> "" AndAlso Not Line.Substring(0, 1) = "!" Then
     ' Consecutive spaces or tabs produce empty fields, which are dropped into Spt2.
     Spt = Line.Split(" "c, ControlChars.Tab)
     Spt2 = New List(Of String)
     For I = 0 To UBound(Spt)
      If Not Spt(I) = "" Then Spt2.Add(Spt(I))
     Next I
     If Line.Substring(0, 1) = "#" Then
      ' The option line's unit and format are told by their values wherever they stand, GHz and MA
      ' where the line leaves them out. The R value is not read.
      Dim U As String = "GHZ", F As String = "MA"
      For Each T As String In Spt2
       Select Case T.ToUpper
        Case "HZ", "KHZ", "MHZ", "GHZ" : U = T.ToUpper
        Case "MA", "DB", "RI" : F = T.ToUpper
       End Select
      Next
      If U = "HZ" Then
       ' The unit stays GHz unless one of the four unit tokens appears on the option line.
       FreqUnit = enFreqUnit.Hz : FreqCoef = 1.0#
      ElseIf U = "KHZ" Then
       FreqUnit = enFreqUnit.kHz : FreqCoef = 1000.0#
      ElseIf U = "MHZ" Then
       FreqUnit = enFreqUnit.MHz : FreqCoef = 1000000.0#
      ElseIf U = "GHZ" Then
       FreqUnit = enFreqUnit.GHz : FreqCoef = 1000000000.0#
      End If
      If F = "MA" Then
       S2PFormat = enS2PFormat.MA
      ElseIf F = "DB" Then
       S2PFormat = enS2PFormat.DB
      ElseIf F = "RI" Then
       S2PFormat = enS2PFormat.RI
      End If
     ElseIf Spt2.Count = 9 Then
      ReDim S2Pval(0 To 8)
      For I = 0 To 8
       ' Each String is converted to Double implicitly, so a non-numeric field throws and the
       ' Finally block still closes the file.
       S2Pval(I) = Spt2(I)
      Next I
      Lis.Add(S2Pval)
     End If
    End If
   Loop
  Finally
   SR.Close()
  End Try
  ' The arrays are rebuilt only after the whole file has been read. The unit and format of the
  ' last '#' line therefore apply to every row, including rows that come before it.
  ReDim Freq(0 To Lis.Count - 1), S(0 To Lis.Count - 1)
  For I = 0 To Lis.Count - 1
   ' Converts to Hz: 1.5 with a GHz option line gives 1.5e9. FreqCoef is set only by a '#' line;
   ' otherwise it keeps its earlier value, which is 0 on a new instance.
   Freq(I) = Lis(I)(0) * FreqCoef
   Dim Work(0 To 1, 0 To 1) As Complex
   S(I) = Work
   Select Case S2PFormat
    Case enS2PFormat.MA
     ' The file lists pairs in the order S11, S21, S12, S22, and this block maps them to (0,0),
     ' (1,0), (0,1) and (1,1).
     S(I)(0, 0) = FromMA(Lis(I)(1), Lis(I)(2))
     S(I)(1, 0) = FromMA(Lis(I)(3), Lis(I)(4))
     S(I)(0, 1) = FromMA(Lis(I)(5), Lis(I)(6))
     S(I)(1, 1) = FromMA(Lis(I)(7), Lis(I)(8))
    Case enS2PFormat.RI
     S(I)(0, 0) = FromRI(Lis(I)(1), Lis(I)(2))
     S(I)(1, 0) = FromRI(Lis(I)(3), Lis(I)(4))
     S(I)(0, 1) = FromRI(Lis(I)(5), Lis(I)(6))
     S(I)(1, 1) = FromRI(Lis(I)(7), Lis(I)(8))
    Case enS2PFormat.DB
     S(I)(0, 0) = FromDB(Lis(I)(1), Lis(I)(2))
     S(I)(1, 0) = FromDB(Lis(I)(3), Lis(I)(4))
     S(I)(0, 1) = FromDB(Lis(I)(5), Lis(I)(6))
     S(I)(1, 1) = FromDB(Lis(I)(7), Lis(I)(8))
   End Select
  Next I
 End Sub
 ''' <summary>
 ''' Written by ReadS2P from the option line. WriteS2P uses its own local of the same name instead.
 ''' </summary>
 Private FreqCoef As Double

 Public Sub WriteS2P(ByVal PathDst As String, ByVal FreqUnit As enFreqUnit, ByVal S2PFormat As enS2PFormat)
  Dim I As Integer, SW As New StreamWriter(PathDst, False, System.Text.Encoding.GetEncoding("shift-jis"))
  Dim FreqCoef As Double, U As String
  Select Case FreqUnit
   Case enFreqUnit.Hz
    FreqCoef = 1 : U = "Hz"
   Case enFreqUnit.kHz
    FreqCoef = 1000 : U = "kHz"
   Case enFreqUnit.MHz
    FreqCoef = 1000000 : U = "MHz"
   Case enFreqUnit.GHz
    FreqCoef = 1000000000 : U = "GHz"
   Case Else
    FreqCoef = 1 : U = "Hz"
  End Select
  Select Case S2PFormat
   Case enS2PFormat.MA
    ' The reference impedance is written as 50 whatever the data were read with.
    SW.WriteLine("# " & U & " S MA R 50")
   Case enS2PFormat.RI
    SW.WriteLine("# " & U & " S RI R 50")
   Case enS2PFormat.DB
    SW.WriteLine("# " & U & " S dB R 50")
  End Select
  For I = 0 To UBound(Freq)
   Select Case S2PFormat
    Case enS2PFormat.MA
     ' Frequencies are divided back into the chosen unit, and the pairs are written in the same
     ' S11, S21, S12, S22 order that ReadS2P expects.
     SW.WriteLine("{0} {1} {2} {3} {4}", Freq(I) / FreqCoef,
                  ToMAStr(S(I)(0, 0)), ToMAStr(S(I)(1, 0)), ToMAStr(S(I)(0, 1)), ToMAStr(S(I)(1, 1)))
    Case enS2PFormat.RI
     SW.WriteLine("{0} {1} {2} {3} {4}", Freq(I) / FreqCoef,
                  ToRIStr(S(I)(0, 0)), ToRIStr(S(I)(1, 0)), ToRIStr(S(I)(0, 1)), ToRIStr(S(I)(1, 1)))
    Case enS2PFormat.DB
     SW.WriteLine("{0} {1} {2} {3} {4}", Freq(I) / FreqCoef,
                  TodBStr(S(I)(0, 0)), TodBStr(S(I)(1, 0)), TodBStr(S(I)(0, 1)), TodBStr(S(I)(1, 1)))
   End Select
  Next I
  SW.Close()
 End Sub

 Private Function FromMA(ByVal m As Double, ByVal a As Double) As Complex
  Dim rr As Double, ii As Double
  ' The angle is given in degrees: m=1 with a=90 gives roughly 0 + 1i.
  rr = m * Math.Cos(a / 180.0# * Math.PI)
  ii = m * Math.Sin(a / 180.0# * Math.PI)
  Return New Complex(rr, ii)
 End Function

 Private Function FromRI(ByVal r As Double, ByVal i As Double) As Complex
  Return New Complex(r, i)
 End Function

 Private Function FromDB(ByVal dB As Double, ByVal a As Double) As Complex
  Dim m As Double, rr As Double, ii As Double
  ' The dB value is converted to a linear magnitude: -20 dB gives 0.1.
  m = Math.Pow(10.0#, dB / 20.0#)
  rr = m * Math.Cos(a / 180.0# * Math.PI)
  ii = m * Math.Sin(a / 180.0# * Math.PI)
  Return New Complex(rr, ii)
 End Function

 Private Function ToMAStr(ByVal S1 As Complex) As String
  ' The two numbers are separated by a space so ReadS2P's split can read them back.
  Return S1.Abs().ToString & " " & S1.ArgDeg().ToString
 End Function

 Private Function ToRIStr(ByVal S1 As Complex) As String
  Return S1.Real().ToString & " " & S1.Imag().ToString
 End Function

 Private Function TodBStr(ByVal S1 As Complex) As String
  Return S1.dB().ToString & " " & S1.ArgDeg().ToString
 End Function

End Class
