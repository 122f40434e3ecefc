Imports SelviLix
Imports Charting = System.Windows.Forms.DataVisualization.Charting

''' <summary>The hidden mode's Raw capture, charts and saves, through SelviLix_Frm, with the device stand-in in Raw output.</summary>
<Collection("Device")>
Public Class RawTests
    Private ReadOnly Fx As DeviceFixture
    Private ReadOnly F As SelviLix_Frm

    ''' <summary>
    ''' xUnit builds a new instance for each Fact, so every test starts connected, with Vdd at 3.3
    ''' and with the self-timer and tick beep off; tests that need them turn them on again, and each
    ''' test ends by calling Disconnect.
    ''' </summary>
    Public Sub New(ByVal Fx As DeviceFixture)
        Me.Fx = Fx
        F = Fx.Form
        Fx.Connect(2)
        Fx.Ui(Sub()
                  F.txtVddRaw.Text = "3.3"
                  F.cbSelfTimerRaw.Checked = False
                  F.cbTickBeepRaw.Checked = False
              End Sub)
    End Sub

    ''' <summary>
    ''' Parses the box's text with CDbl, which follows the current culture, so the fields below are
    ''' compared as numbers rather than as strings.
    ''' </summary>
    Private Function Number(ByVal Box As TextBox) As Double
        Return Fx.Ui(Function() CDbl(Box.Text))
    End Function

    <Fact>
    Public Sub StartMeasuresUntilStoppedOrNoDataComes()
        ' A 1024-point record; the Vt chart below must hold exactly this many points in each of
        ' its two series.
        Fx.Ui(Sub() F.cmbDataLengthRaw.Text = "1024")
        Fx.ClickLater(F.cmdStartStopRaw)
        ' Two FFT series and a filled RMS field mark the first finished pass; before that the
        ' charts may still be empty.
        Assert.True(DeviceFixture.WaitUntil(Function() Fx.Ui(Function() F.chartFFTRaw.Series.Count = 2 AndAlso F.txtVtRMSI.Text <> "")))
        Assert.Equal({1024, 1024}, Fx.Ui(Function() F.chartVtRaw.Series.Select(Function(s) s.Points.Count).ToArray()))
        ' The echo swings 120 counts of 3.3 V / 1024: RMS about 273 mV, peak to peak about 773 mV and the noise.
        Assert.InRange(Number(F.txtVtRMSQ), 240, 300)
        ' The ×8 field must equal eight times the RMS field within ±0.01, e.g. 273 gives 2184,
        ' which leaves room only for rounding of the shown texts.
        Assert.InRange(Number(F.txt8VtRMSI) - 8 * Number(F.txtVtRMSI), -0.01, 0.01)
        Assert.InRange(Number(F.txtVtppI), 650, 950)
        Assert.InRange(Number(F.txtDataRate), 800, 1200)
        ' A second click while running ends the loop, and the caption goes back to Start.
        Fx.Ui(Sub() F.cmdStartStopRaw.PerformClick())
        Assert.True(DeviceFixture.WaitUntil(Function() Fx.Ui(Function() F.cmdStartStopRaw.Text = "Start")))

        Fx.ClickLater(F.cmdStartStopRaw)
        Assert.True(DeviceFixture.WaitUntil(Function() Fx.Ui(Function() F.cmdStartStopRaw.Text = "Stop")))
        ' With output mode 0 the running loop ends in a Timeout message box, and answering it
        ' returns the button to Start.
        Fx.Device.OutputMode = 0
        Assert.Equal("Timeout", Fx.AnswerMessageBox(Fx.WaitModal("MessageBoxForm")))
        Assert.True(DeviceFixture.WaitUntil(Function() Fx.Ui(Function() F.cmdStartStopRaw.Text = "Start")))

        ' With the module unplugged every pass fails at once, and Stop still ends the loop.
        Fx.Device.Stop()
        ' Finally restarts the device even when an assertion fails, so later tests of the
        ' collection find it running.
        Try
            Fx.ClickLater(F.cmdStartStopRaw)
            Assert.True(DeviceFixture.WaitUntil(Function() Fx.Ui(Function() F.cmdStartStopRaw.Text = "Stop")))
            Fx.Ui(Sub() F.cmdStartStopRaw.PerformClick())
            Assert.True(DeviceFixture.WaitUntil(Function() Fx.Ui(Function() F.cmdStartStopRaw.Text = "Start")))
        Finally
            Fx.Device.Start()
        End Try
        ' The port list must offer the link again before Disconnect, since the device was stopped
        ' and restarted.
        Assert.True(DeviceFixture.WaitUntil(Function() Fx.Ui(Function() F.cmbSerialPort.Items.Contains(DeviceFixture.Link))))
        Fx.Disconnect()
    End Sub

    <Fact>
    Public Sub SaveWritesOneCaptureToCsv()
        ' A fixed temp path, deleted first so that File.Exists below proves this run wrote it.
        Dim csv As String = Path.Combine(Path.GetTempPath(), "selvilix-save.csv")
        File.Delete(csv)
        Fx.Ui(Sub() F.txtDataSaveLengthRaw.Text = "2")
        ' The file dialog is answered with the CSV path; the write can finish after the dialog
        ' closes, hence the wait of up to 10 s below.
        Fx.AnswerFileDialog(Fx.ClickToModal(F.cmdDataSaveRaw, "DialogForm"), csv)
        ' The button is enabled again once the file is written.
        Assert.True(DeviceFixture.WaitUntil(Function() Fx.Ui(Function() F.cmdDataSaveRaw.Enabled) AndAlso File.Exists(csv), 10000))
        ' Length 2 in the box becomes 2000 samples: nine header lines, the ninth being the column
        ' header, then one row per sample.
        Dim lines() As String = File.ReadAllLines(csv)
        Assert.Contains("DataLength,2000", lines)
        Assert.Equal(",Ich,Qch", lines(8))
        Assert.Equal(2000, lines.Length - 9)
        Dim rows = lines.Skip(9).Select(Function(l) l.Split(","c).Select(Function(v) CDbl(v)).ToArray()).ToArray()
        ' The last time value 1.999 fits 2000 rows spaced 0.001 apart, starting from 0.
        Assert.Equal(1.999, rows.Last()(0), 6)
        Assert.All(rows, Sub(r) Assert.InRange(r(1), 1.0, 2.3))
        ' The saved path is shown in the destination box afterwards.
        Assert.Equal(csv, Fx.Ui(Function() F.txtPathDst.Text))
        Fx.Disconnect()
    End Sub

    <Fact>
    Public Sub SaveRefusesALengthThatIsNotANumberOrZero()
        ' "x" does not parse and "0" parses to zero; both must bring the message instead of the
        ' file dialog.
        For Each entry In {"x", "0"}
            Fx.Ui(Sub() F.txtDataSaveLengthRaw.Text = entry)
            Assert.Equal("Invalid ""Data Save Length"" value", Fx.AnswerMessageBox(Fx.ClickToModal(F.cmdDataSaveRaw, "MessageBoxForm")))
            ' No DialogForm may be open after the message, so no save was started.
            Assert.False(Fx.Ui(Function() Application.OpenForms.Cast(Of Form).Any(Function(f) f.GetType().Name = "DialogForm")))
        Next
        Fx.Disconnect()
    End Sub

    <Fact>
    Public Sub SaveWithSelfTimerCountsDownFirstAndTicksDuringTheCapture()
        Dim csv As String = Path.Combine(Path.GetTempPath(), "selvilix-timer.csv")
        File.Delete(csv)
        ' A self-timer of 2 and a save length of 2 give at least 4 s from the click to the end, as
        ' checked below.
        Fx.Ui(Sub()
                  F.txtDataSaveLengthRaw.Text = "2"
                  F.cbSelfTimerRaw.Checked = True
                  F.txtSelfTimerRaw.Text = "2"
                  F.cbTickBeepRaw.Checked = True
              End Sub)
        Dim dialog As Form = Fx.ClickToModal(F.cmdDataSaveRaw, "DialogForm")
        Dim clicked As DateTime = DateTime.Now
        ' The self-timer's countdown runs down, then the tick countdown of the capture starts anew.
        ' The window's thread sleeps through the self-timer, so the countdown is read from a thread
        ' of the test's own.
        Dim remain As New List(Of Integer)
        ' Samples the countdown every 20 ms for 6 s, longer than the 2 s self-timer plus the 2 s
        ' capture.
        Dim sampler As New Thread(Sub()
                                      Do While (DateTime.Now - clicked).TotalSeconds < 6
                                          remain.Add(CountDownWindow.tRemain_msec)
                                          Thread.Sleep(20)
                                      Loop
                                  End Sub)
        ' Started before the dialog is answered, so the samples cover the whole countdown from its
        ' beginning.
        sampler.Start()
        Fx.AnswerFileDialog(dialog, csv)
        ' Join ends the list's only writer before the list is read here.
        sampler.Join()
        Assert.True(DeviceFixture.WaitUntil(Function() Fx.Ui(Function() F.cmdDataSaveRaw.Enabled) AndAlso File.Exists(csv), 10000))
        ' low is the first sample in the self-timer's last half second; low > 0 means earlier,
        ' higher samples were seen, and a later value above 1000 shows the capture's tick
        ' countdown starting anew.
        Dim low As Integer = remain.FindIndex(Function(r) r > 0 AndAlso r < 500)
        Assert.True(low > 0 AndAlso remain.Skip(low).Any(Function(r) r > 1000), String.Join(" ", remain))
        Assert.True((DateTime.Now - clicked).TotalSeconds >= 4)
        ' 2009 lines: the nine header lines plus 2000 samples, as in the plain save.
        Assert.Equal(2009, File.ReadAllLines(csv).Length)
        Fx.Disconnect()
    End Sub

    <Fact>
    Public Sub MultiSaveWritesMinuteCapturesAndASummary()
        Dim summary As String = Path.Combine(Path.GetTempPath(), "selvilix-multi.csv")
        ' ChangeExtension with Nothing strips ".csv", so the captures go to a folder named like
        ' the summary without its extension.
        Dim folder As String = Path.ChangeExtension(summary, Nothing)
        File.Delete(summary)
        ' Both are cleared first so that the Single check below counts only this run's capture.
        If Directory.Exists(folder) Then Directory.Delete(folder, True)
        Fx.AnswerFileDialog(Fx.ClickToModal(F.cmdDataSaveRawMulti, "DialogForm"), summary)
        Assert.True(DeviceFixture.WaitUntil(Function() Fx.Ui(Function() F.cmdDataSaveRawMulti.ForeColor = Color.Red)))
        ' The button turns red before the loop starts; its first capture makes the folder.
        Assert.True(DeviceFixture.WaitUntil(Function() Directory.Exists(folder)))
        ' A second click ends the series once the running 60 s capture is written.
        Fx.Ui(Sub() F.cmdDataSaveRawMulti.PerformClick())
        ' Up to 90 s, because the running 60 s capture must finish and be written before the
        ' button turns black.
        Assert.True(DeviceFixture.WaitUntil(Function() Fx.Ui(Function() F.cmdDataSaveRawMulti.ForeColor = Color.Black), 90000))
        Dim captures() As String = Directory.GetFiles(folder)
        Assert.Single(captures)
        ' Capture files are named with 14 digits and .csv.
        Assert.Matches("^\d{14}\.csv$", Path.GetFileName(captures(0)))
        Assert.Contains("DataLength,60000", File.ReadAllLines(captures(0)))
        Dim lines() As String = File.ReadAllLines(summary)
        ' The summary holds one header line and one row per capture; each value after the first
        ' column must lie between 0.6 and 0.9.
        Assert.Equal(2, lines.Length)
        Assert.Equal(",VppI,VppQ", lines(0))
        Assert.All(lines(1).Split(","c).Skip(1), Sub(v) Assert.InRange(CDbl(v), 0.6, 0.9))

        ' A file in the way of the capture folder fails the series at once: its summary is closed
        ' and the buttons are back.
        Dim blocked As String = Path.Combine(Path.GetTempPath(), "selvilix-blocked.csv")
        File.Delete(blocked)
        ' An empty file at the folder's path makes creating the capture folder impossible.
        File.WriteAllText(Path.ChangeExtension(blocked, Nothing), "")
        Fx.AnswerFileDialog(Fx.ClickToModal(F.cmdDataSaveRawMulti, "DialogForm"), blocked)
        ' The failure is read from ClickFailure and must be an IOException.
        Assert.True(DeviceFixture.WaitUntil(Function() Fx.ClickFailure IsNot Nothing))
        Assert.IsAssignableFrom(Of IOException)(Fx.ClickFailure)
        Assert.True(Fx.Ui(Function() F.cmdDataSaveRawMulti.ForeColor = Color.Black AndAlso F.cmdDataSaveRaw.Enabled AndAlso F.cmdConnect.Enabled))
        ' Only the header line reached the summary before the failure.
        Assert.Equal({",VppI,VppQ"}, File.ReadAllLines(blocked))
        ' Cleared so that this expected failure is not seen by later tests sharing the
        ' collection's fixture.
        Fx.ClickFailure = Nothing
        Fx.Disconnect()
    End Sub

    <Fact>
    Public Sub ScaleListsSetTheChartAxes()
        ' Reads the first chart area's X maximum and interval, then its Y minimum, maximum and
        ' interval, in that order.
        Dim axes = Function(c As Charting.Chart) Fx.Ui(Function() {c.ChartAreas(0).AxisX.Maximum, c.ChartAreas(0).AxisX.Interval, c.ChartAreas(0).AxisY.Minimum, c.ChartAreas(0).AxisY.Maximum, c.ChartAreas(0).AxisY.Interval})
        Fx.Ui(Sub()
                  F.cbAutoScaleVtRaw.Checked = False
                  F.cbAutoScaleFFTRaw.Checked = False
                  F.cmbYScaleVtRaw.Text = "±0.5V"
                  F.cmbDataLengthRaw.Text = "2048"
                  F.cmbYScaleFFTRaw.Text = "0.1V"
                  F.cmbMaxFreqRaw.Text = "1kHz"
              End Sub)
        ' 2048 samples give an X maximum of 2.048; ±0.5V sets Y from -0.5 to 0.5 in steps of 0.25.
        Assert.Equal({2.048, 0.5, -0.5, 0.5, 0.25}, axes(F.chartVtRaw))
        ' 1kHz gives X up to 1000 in steps of 200; 0.1V gives Y from 0 to 0.1 in steps of 0.025.
        Assert.Equal({1000, 200, 0, 0.1, 0.025}, axes(F.chartFFTRaw))
        Fx.Ui(Sub()
                  F.cmbMaxFreqRaw.Text = "50Hz"
                  F.cbAutoScaleVtRaw.Checked = True
                  F.cbAutoScaleFFTRaw.Checked = True
              End Sub)
        ' 50Hz gives X steps of 10; with auto scale on, the Y limits and interval become NaN, the
        ' chart's automatic value, and xUnit counts NaN as equal to NaN.
        Assert.Equal({50, 10, Double.NaN, Double.NaN, Double.NaN}, axes(F.chartFFTRaw))
        ' The Vt chart's Y maximum is back on automatic too.
        Assert.True(Double.IsNaN(axes(F.chartVtRaw)(3)))
        Fx.Disconnect()
    End Sub
End Class
