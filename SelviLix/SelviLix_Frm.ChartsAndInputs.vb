' Controls the axis scaling of the raw time chart and the FFT chart, and the threshold inputs of
' the main form. Axis limits are parsed from combo box and text box text by the read-only
' properties and CalcInterval. Each control's change event simply reruns the matching Update
' method. Threshold boxes accept whole numbers from 1 to 127 and echo them converted to cm, msec
' or volts, turning the label orange otherwise. Choosing a model sets RangeMax and refreshes the
' distance labels.
Option Explicit On


Partial Public Class SelviLix_Frm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Length of one averaging block in ms: 32 × 1000 / 250 = 128.
    ''' </summary>
    Private Const SPSAveTimeLen_msec As Double = 32 * 1000 / 250

#Region "汎用関数、型、クラス、定数"
    ''' <summary>
    ''' Holds a detection state stamped with the local time at construction; SPSChartPoint does the
    ''' same for a processed value.
    ''' </summary>
    Private Class DetectChartPoint
        Public T As DateTime
        Public Detect As Integer
        Public Sub New(ByVal DetectStat As Integer)
            Detect = DetectStat
            T = Now()
        End Sub
    End Class

    Private Class SPSChartPoint
        Public T As DateTime
        Public SPS As Integer
        Public Sub New(ByVal SPS As Integer)
            Me.SPS = SPS
            T = Now()
        End Sub
    End Class

    Private Enum XScaleVt
        Disp
        Save
        SaveMulti
    End Enum

    ''' <summary>
    ''' Replaces all series with one line per name. Data(0) holds the shared X values and Data(i +
    ''' 1) the Y values of series i, so Data needs exactly one more array than SeriesNames, and
    ''' Data(0) needs at least as many points as each Y array. Only two colours are defined, so at
    ''' most two names can be passed. DoEvents lets the chart repaint before returning.
    ''' </summary>
    Private Sub ChartPlotRaw(ByVal Chart As DataVisualization.Charting.Chart, ByVal Data As Double()(), ByVal ParamArray SeriesNames() As String)
        Dim i, j As Integer
        Dim SeriesColors() As Color = {Color.Red, Color.Blue}
        If (UBound(Data) <> UBound(SeriesNames) + 1) Then Throw New ApplicationException("Error : MainForm.ChartAddSeries Data.Length<>SeriesNames.Length")

        Chart.Series.Clear()

        For i = 0 To UBound(SeriesNames) Step 1
            Chart.Series.Add(SeriesNames(i))
            Chart.Series(i).ChartType = DataVisualization.Charting.SeriesChartType.Line
            Chart.Series(i).Color = SeriesColors(i)
            Chart.Series(i).Points.Clear()
            For j = 0 To UBound(Data(i + 1)) Step 1
                Chart.Series(i).Points.AddXY(Data(0)(j), Data(i + 1)(j))
            Next
        Next
        Application.DoEvents()
    End Sub
#End Region

#Region "画面制御系"
#Region "グラフ表示系"
    Private Sub cmbYScaleVtRaw_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbYScaleVtRaw.SelectedIndexChanged
        UpdateYScaleVtRaw()
    End Sub

    Private Sub cbAutoScaleVtRaw_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbAutoScaleVtRaw.CheckedChanged
        UpdateYScaleVtRaw()
    End Sub

    ''' <summary>
    ''' NaN hands Minimum, Maximum and Interval back to automatic scaling. Otherwise the axis is
    ''' symmetric, e.g. a scale of 500 gives −500 to 500 with gridlines every 250.
    ''' </summary>
    Private Sub UpdateYScaleVtRaw()
        If cbAutoScaleVtRaw.Checked Then
            chartVtRaw.ChartAreas(0).AxisY.Minimum = Double.NaN
            chartVtRaw.ChartAreas(0).AxisY.Maximum = Double.NaN
            chartVtRaw.ChartAreas(0).AxisY.Interval = Double.NaN
        Else
            chartVtRaw.ChartAreas(0).AxisY.Minimum = -YScaleVtRaw
            chartVtRaw.ChartAreas(0).AxisY.Maximum = YScaleVtRaw
            chartVtRaw.ChartAreas(0).AxisY.Interval = YScaleVtRaw / 2
        End If
    End Sub

    Private Sub UpdateXScaleVtRaw()
        chartVtRaw.ChartAreas(0).AxisX.Minimum = 0
        ' The visible span in seconds is sample count divided by SampleRate, e.g. 2048 / 1000 =
        ' 2.048 s. CDbl throws if the combo text is not a number.
        chartVtRaw.ChartAreas(0).AxisX.Maximum = CDbl(cmbDataLengthRaw.Text) / R4266Comm.SampleRate
        chartVtRaw.ChartAreas(0).AxisX.Interval = CalcInterval(chartVtRaw.ChartAreas(0).AxisX.Maximum - chartVtRaw.ChartAreas(0).AxisX.Minimum)
    End Sub

    Private Sub UpdateXScaleVtDataSaveRaw()
        chartVtRaw.ChartAreas(0).AxisX.Minimum = 0
        chartVtRaw.ChartAreas(0).AxisX.Maximum = CDbl(txtDataSaveLengthRaw.Text)
        chartVtRaw.ChartAreas(0).AxisX.Interval = CalcInterval(chartVtRaw.ChartAreas(0).AxisX.Maximum - chartVtRaw.ChartAreas(0).AxisX.Minimum)
    End Sub

    Private Sub UpdateXScaleVtDataSaveRawMulti()
        chartVtRaw.ChartAreas(0).AxisX.Minimum = 0
        chartVtRaw.ChartAreas(0).AxisX.Maximum = MultiSaveTimeLen
        chartVtRaw.ChartAreas(0).AxisX.Interval = CalcInterval(chartVtRaw.ChartAreas(0).AxisX.Maximum - chartVtRaw.ChartAreas(0).AxisX.Minimum)
    End Sub

    Private Sub cmbDataLengthRaw_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbDataLengthRaw.SelectedIndexChanged
        UpdateXScaleVtRaw()
    End Sub

    Private Sub UpdateYScaleFFTRaw()
        If cbAutoScaleFFTRaw.Checked Then
            chartFFTRaw.ChartAreas(0).AxisY.Minimum = Double.NaN
            chartFFTRaw.ChartAreas(0).AxisY.Maximum = Double.NaN
            chartFFTRaw.ChartAreas(0).AxisY.Interval = Double.NaN
        Else
            ' A manual scale runs from 0 with four divisions, e.g. 100 gives gridlines every 25.
            chartFFTRaw.ChartAreas(0).AxisY.Minimum = 0
            chartFFTRaw.ChartAreas(0).AxisY.Maximum = YScaleFFTRaw
            chartFFTRaw.ChartAreas(0).AxisY.Interval = YScaleFFTRaw / 4
        End If
    End Sub

    Private Sub UpdateXScaleFFTRaw()
        chartFFTRaw.ChartAreas(0).AxisX.Minimum = 0
        chartFFTRaw.ChartAreas(0).AxisX.Maximum = MaxFreqValueRaw
        chartFFTRaw.ChartAreas(0).AxisX.Interval = CalcInterval(chartFFTRaw.ChartAreas(0).AxisX.Maximum - chartFFTRaw.ChartAreas(0).AxisX.Minimum)
    End Sub

    Private Sub cmbYScaleFFTRaw_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbYScaleFFTRaw.SelectedIndexChanged
        UpdateYScaleFFTRaw()
    End Sub

    Private Sub cbAutoScaleFFTRaw_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbAutoScaleFFTRaw.CheckedChanged
        UpdateYScaleFFTRaw()
    End Sub

    Private Sub cmbMaxFreqRaw_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbMaxFreqRaw.SelectedIndexChanged
        UpdateXScaleFFTRaw()
    End Sub

    Private ReadOnly Property YScaleVtRaw() As Double
        Get
            ' Drops the first and last character of the combo text and converts the rest
            ' implicitly to Double, so the text must be a number with exactly one extra character
            ' on each side.
            Return cmbYScaleVtRaw.Text.Substring(1, cmbYScaleVtRaw.Text.Length - 2)
        End Get
    End Property

    Private ReadOnly Property YScaleFFTRaw() As Double
        Get
            Return cmbYScaleFFTRaw.Text.Substring(0, cmbYScaleFFTRaw.Text.Length - 1)
        End Get
    End Property

    Private ReadOnly Property MaxFreqValueRaw() As Double
        Get
            ' kHz is tested first because "kHz" also ends with "Hz": "2kHz" gives 2000, "500Hz"
            ' gives 500, and any other text gives 0.
            If cmbMaxFreqRaw.Text.EndsWith("kHz") Then
                Return cmbMaxFreqRaw.Text.Substring(0, cmbMaxFreqRaw.Text.Length - 3) * 1000
            ElseIf cmbMaxFreqRaw.Text.EndsWith("Hz") Then
                Return cmbMaxFreqRaw.Text.Substring(0, cmbMaxFreqRaw.Text.Length - 2)
            Else
                Return 0
            End If
        End Get
    End Property

    ''' <summary>
    ''' Returns a 1, 2 or 5 × power-of-ten step that gives about four divisions of Range. For Range
    ''' 2.048: Range/4 = 0.512, Int(log10) = −1 because Int floors, so Base = 0.1 and w = 5.12,
    ''' giving 0.5. For Range 1000: 250, Base 100, w = 2.5, giving 200. Range must be positive for
    ''' Log10 to give a usable value.
    ''' </summary>
    Private Function CalcInterval(ByVal Range As Double) As Double
        Dim Base As Double
        Dim w As Double

        Base = 10 ^ Int(Math.Log10(Range / 4))
        w = (Range / 4) / Base
        If w < 2 Then
            Return 1 * Base
        ElseIf w < 5 Then
            Return 2 * Base
        Else
            Return 5 * Base
        End If
    End Function
#End Region

#Region "検知角度、検知距離設定"
    Private Sub txtAmpThreshPSet_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtAmpThreshPSet.TextChanged
        ChangeAmpThresh(txtAmpThreshPSet.Text, lblAmpThreshPSetRange)
    End Sub

    Private Sub txtAmpThreshMSet_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtAmpThreshMSet.TextChanged
        ChangeAmpThresh(txtAmpThreshMSet.Text, lblAmpThreshMSetRange)
    End Sub

    ''' <summary>
    ''' Treats a whole number from 1 to 127 as a percentage of RangeMax shown in cm, e.g. RangeMax
    ''' 700 and 50 gives 350cm. Anything else clears the label and turns it orange. IsNumeric also
    ''' passes decimals, which CInt rounds to even, so "2.5" counts as 2.
    ''' </summary>
    Private Sub ChangeAmpThresh(ByVal txt As String, ByVal lbl As Label)
        Dim d As Integer
        If IsNumeric(txt) Then
            d = CInt(txt)
            If 0 < d AndAlso d < 128 Then
                lbl.Text = CInt(d * RangeMax / 100) & "cm"
                lbl.BackColor = SystemColors.Control
            Else
                lbl.Text = ""
                lbl.BackColor = Color.Orange
            End If
        Else
            lbl.Text = ""
            lbl.BackColor = Color.Orange
        End If
    End Sub

    Private Sub txtTimeThreshPSet_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTimeThreshPSet.TextChanged
        ChangeTimeThresh(txtTimeThreshPSet.Text, lblTimeThreshPSetTime)
    End Sub

    Private Sub txtTimeThreshMSet_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTimeThreshMSet.TextChanged
        ChangeTimeThresh(txtTimeThreshMSet.Text, lblTimeThreshMSetTime)
    End Sub

    Private Sub ChangeTimeThresh(ByVal txt As String, ByVal lbl As Label)
        Dim d As Integer
        If IsNumeric(txt) Then
            d = CInt(txt)
            If 0 < d AndAlso d < 128 Then
                ' Each unit is one 128 ms block, so 5 shows 640msec.
                lbl.Text = d * SPSAveTimeLen_msec & "msec"
                lbl.BackColor = SystemColors.Control
            Else
                lbl.Text = ""
                lbl.BackColor = Color.Orange
            End If
        Else
            lbl.Text = ""
            lbl.BackColor = Color.Orange
        End If
    End Sub

    Private Sub txtVddSet_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtVddSet.TextChanged
        Dim d As Integer
        If IsNumeric(txtVddSet.Text) Then
            d = CInt(txtVddSet.Text)
            If 0 < d AndAlso d < 128 Then
                ' Each unit is 1/20 V, so 66 shows 3.300V.
                lblVddSetVolt.Text = (d / 20).ToString("0.000") & "V"
                lblVddSetVolt.BackColor = SystemColors.Control
            Else
                lblVddSetVolt.Text = ""
                lblVddSetVolt.BackColor = Color.Orange
            End If
        Else
            lblVddSetVolt.Text = ""
            lblVddSetVolt.BackColor = Color.Orange
        End If
    End Sub

    Private Sub cmbModel_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbModel.SelectedIndexChanged
        ' Only indexes 0–3 change RangeMax; with no selection (−1) it keeps its previous value.
        Select Case cmbModel.SelectedIndex
            Case 0
                lblRangeMax.Text = "7m"
                RangeMax = 700
            Case 1
                lblRangeMax.Text = "10m"
                RangeMax = 1000
            Case 2
                lblRangeMax.Text = "14m"
                RangeMax = 1400
            Case 3
                lblRangeMax.Text = "13m"
                RangeMax = 1300
        End Select
        ' Both distance labels are recomputed here because their cm values scale with RangeMax.
        ChangeAmpThresh(txtAmpThreshPSet.Text, lblAmpThreshPSetRange)
        ChangeAmpThresh(txtAmpThreshMSet.Text, lblAmpThreshMSetRange)
    End Sub
#End Region
#End Region

    Public Shared Function Isja() As Boolean
        ' Being Shared, this reads the title of the default form instance through My.Forms rather
        ' than Me, and returns False only when that title ends in "E".
        Return Not My.Forms.SelviLix_Frm.Text.EndsWith("E")
    End Function

End Class
