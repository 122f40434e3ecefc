Imports System.Reflection
Imports SelviLix
Imports Charting = System.Windows.Forms.DataVisualization.Charting

''' <summary>What the main window does, through SelviLix_Frm as the program builds it, against the device stand-in.</summary>
<Collection("Device")>
Public Class MainWindowTests
    ''' <summary>
    ''' Fx is the collection's one fixture and F its default window, shared by every test here, so
    ''' each test that connects F ends with Disconnect.
    ''' </summary>
    Private ReadOnly Fx As DeviceFixture
    Private ReadOnly F As SelviLix_Frm

    Public Sub New(ByVal Fx As DeviceFixture)
        Me.Fx = Fx
        F = Fx.Form
    End Sub

    <Fact>
    Public Sub StartAppliesTheIniBesideTheExecutable()
        ' The fixture's INI asks for the hidden mode, Extend and a model.
        Assert.True(Fx.Ui(Function() F.Visible AndAlso F.Text.EndsWith("E")))
        ' AtStart was taken when the window first showed, so later tests cannot change it: the 14m
        ' model gives a 14m range, and the hidden mode gives two tab pages.
        Assert.Equal(("14m type", "14m", "1024", 2), Fx.AtStart)
        Fx.Connect(0)
        Assert.True(Fx.Ui(Function() F.tabExtend.Visible AndAlso F.cmdOutputRawLeft.Visible AndAlso F.cmbBaudRate.Visible))
        Fx.Disconnect()
    End Sub

    <Fact>
    Public Sub StartWithoutTheHiddenModeRemovesTheRawTab()
        ' F read its INI when it started, so rewriting the file here affects only windows built
        ' after this line.
        File.WriteAllLines(DeviceFixture.IniPath, {"Model,7m type"})
        Dim shown = Fx.Ui(Function()
                              ' A new window, built and shown on the window's thread, starts from
                              ' this INI; it is hidden rather than closed, because closing would
                              ' end the process.
                              Dim other As New SelviLix_Frm()
                              other.Show()
                              Dim pagesAndSigProc = (other.tab1.TabPages.Count, other.cmdOutputSigProcLeft.Visible)
                              other.Hide()
                              Return pagesAndSigProc
                          End Function)
        ' The normal mode offers no output-mode button.
        Assert.Equal((1, False), shown)
    End Sub

    <Fact>
    Public Sub PortListHoldsThePortsThereAre()
        Dim ports() As String = System.IO.Ports.SerialPort.GetPortNames()
        Assert.Contains(DeviceFixture.Link, ports)
        ' The window may fill its port list later, so WaitUntil polls until the list holds the
        ' same names as the system, compared in sorted order.
        Assert.True(DeviceFixture.WaitUntil(Function() Fx.Ui(Function() F.cmbSerialPort.Items.Cast(Of String).OrderBy(Function(p) p).SequenceEqual(ports.OrderBy(Function(p) p)))))
        Assert.True(Fx.Ui(Function() F.cmdConnect.Enabled))
    End Sub

    <Fact>
    Public Sub ConnectPicksTheTabOfTheModuleModeAndDisconnectHidesThem()
        ' With the device sending raw data (mode 2), connecting must select the Raw tab;
        ' Connect(0) then moves the window to the Detect tab.
        Fx.Connect(2)
        Assert.True(Fx.Ui(Function() F.tab1.Visible AndAlso F.tab1.SelectedTab Is F.tpRaw))
        Assert.Equal("AD Raw Data", Fx.Ui(Function() F.lblOutputModeBig.Text))
        Fx.Connect(0)
        Assert.True(Fx.Ui(Function() F.tab1.SelectedTab Is F.tpDetect))
        Fx.Disconnect()
        Assert.True(Fx.Ui(Function() Not F.tab1.Visible AndAlso F.cmdConnect.Text = "Connect"))

        ' A port that cannot be opened, here a link to a plain file, leaves the window disconnected.
        Dim unopenable As String = "/dev/ttyUSB8", plain As String = Path.GetTempFileName()
        ' A symbolic link named like a USB serial port but pointing at a plain file gives a name
        ' that the port list picks up but that cannot be opened as a port.
        Process.Start("ln", "-sf " & plain & " " & unopenable).WaitForExit()
        Try
            Assert.True(DeviceFixture.WaitUntil(Function() Fx.Ui(Function() F.cmbSerialPort.Items.Contains(unopenable))))
            ' The open failure escapes the click handler, and Ui rethrows it wrapped in
            ' TargetInvocationException.
            Assert.Throws(Of TargetInvocationException)(Sub() Fx.Ui(Sub()
                                                                      F.cmbSerialPort.SelectedItem = unopenable
                                                                      F.cmdConnect.PerformClick()
                                                                  End Sub))
            Assert.True(Fx.Ui(Function() Not F.tab1.Visible AndAlso F.cmdConnect.Text = "Connect"))
        Finally
            File.Delete(unopenable)
            File.Delete(plain)
        End Try
    End Sub

    <Fact>
    Public Sub DetectionShowsTheTargetsMotionAndCharts()
        Fx.Connect(0)
        ' The X scale is set first so that the chart's axis maximum can be checked against 60
        ' below.
        Fx.Ui(Sub() F.cmbXScaleDetect.Text = "60")
        ' The two waits run in turn, so Leaving must show after Approaching was seen; each may
        ' take up to 8 s.
        Assert.True(DeviceFixture.WaitUntil(Function() Fx.Ui(Function() F.lblDetectBig.Text = "Approaching" AndAlso F.lblDetectBig.BackColor = Color.Lime AndAlso F.lblDetect.Text = "Approaching"), 8000))
        Assert.True(DeviceFixture.WaitUntil(Function() Fx.Ui(Function() F.lblDetectBig.Text = "Leaving" AndAlso F.lblDetectBig.BackColor = Color.Salmon), 8000))
        Dim levels() As Double = Fx.Ui(Function() F.chartDetect.Series(0).Points.Select(Function(p) p.YValues(0)).ToArray())
        Assert.Contains(1.0, levels)
        Assert.Contains(-1.0, levels)
        Assert.Equal(60.0, Fx.Ui(Function() F.chartDetect.ChartAreas(0).AxisX.Maximum))
        Fx.Disconnect()
    End Sub

    <Fact>
    Public Sub CommandsAreSentAndTheirRepliesShown()
        Fx.Connect(0)
        Fx.Ui(Sub()
                  ' These entries feed the Set buttons below: 40, 30, 5, 6 and 70 go out as hex
                  ' 28, 1E, 05, 06 and 46, and pulse rate index 2 goes out as 03.
                  F.cmbModel.SelectedIndex = 2
                  F.txtAmpThreshPSet.Text = "40" : F.txtAmpThreshMSet.Text = "30"
                  F.txtTimeThreshPSet.Text = "5" : F.txtTimeThreshMSet.Text = "6"
                  F.txtVddSet.Text = "70" : F.cmbPulseRate.SelectedIndex = 2
              End Sub)
        ' Each step holds the button, the command the device must receive, the reply's label (or
        ' Nothing to skip that check) and its expected text. For example, 560cm is 40 × 14 cm
        ' under model index 2, 640ms is 5 × 128 ms and 3.50V is 70 × 0.05 V. After Reset the last
        ' query reads 50, not the 40 set earlier.
        Dim steps = New(Button, String, Func(Of Label), String)() {
            (F.cmdAmpThreshPSet, "82 28", Nothing, Nothing), (F.cmdAmpThreshPQuery, "83 00", Function() F.lblAmpThreshPQueryRange, "560cm"),
            (F.cmdAmpThreshMSet, "84 1E", Nothing, Nothing), (F.cmdAmpThreshMQuery, "85 00", Function() F.lblAmpThreshMQuery, "30"),
            (F.cmdTimeThreshPSet, "86 05", Nothing, Nothing), (F.cmdTimeThreshPQuery, "87 00", Function() F.lblTimeThreshPQueryTime, "640ms"),
            (F.cmdTimeThreshMSet, "88 06", Nothing, Nothing), (F.cmdTimeThreshMQuery, "89 00", Function() F.lblTimeThreshMQuery, "6"),
            (F.cmdVddSet, "8A 46", Nothing, Nothing), (F.cmdVddQuery, "8B 00", Function() F.lblVddQueryVolt, "3.50V"),
            (F.cmdPulseRateSet, "8C 03", Nothing, Nothing), (F.cmdPulseRateQuery, "8D 00", Function() F.lblPulseRateQuerykHz, "3kHz"),
            (F.cmdModeSleep, "81 01", Nothing, Nothing), (F.cmdDetectSleep, "81 10", Function() F.lblDetectSleep, "Sleep"),
            (F.cmdModeDetect, "81 00", Nothing, Nothing), (F.cmdDetectSleep, "81 10", Function() F.lblDetectSleep, "Detection"),
            (F.cmdModePulse, "81 03", Nothing, Nothing), (F.cmdCWPulse, "81 11", Function() F.lblCWPulse, "Intermittent"),
            (F.cmdPulseRateIndep, "81 05", Nothing, Nothing), (F.cmdPulseRateAutoIndep, "81 12", Function() F.lblPulseRateAutoIndep, "Manual"),
            (F.cmdSoftVer, "F0 00", Function() F.lblSoftVer, "12"),
            (F.cmdReset, "FF 00", Nothing, Nothing), (F.cmdAmpThreshPQuery, "83 00", Function() F.lblAmpThreshPQuery, "50")}
        For Each s In steps
            ' Counting before the click means only commands received after it can match, so a
            ' repeated command such as 83 00 cannot match its earlier sending.
            Dim before As Integer = Fx.Device.Received.Count
            Fx.Ui(Sub() s.Item1.PerformClick())
            Assert.True(DeviceFixture.WaitUntil(Function() Fx.Device.Received.Skip(before).Contains(s.Item2)), s.Item2 & " not received")
            ' The send history shows the command newest last, in unpadded lowercase hex.
            Dim shown As String = String.Join(" ", s.Item2.Split(" "c).Select(Function(h) Convert.ToString(Convert.ToByte(h, 16), 16)))
            Assert.Equal(shown, Fx.Ui(Function() F.txtSend.Lines.Last(Function(l) l <> "")))
            If s.Item3 IsNot Nothing Then
                Assert.True(DeviceFixture.WaitUntil(Function() Fx.Ui(Function() s.Item3().Text) = s.Item4), s.Item2 & " reply not shown: " & Fx.Ui(Function() s.Item3().Text))
            End If
        Next
        Assert.Contains("f0 12", Fx.Ui(Function() F.txtReceive.Text))
        ' Both histories fit their boxes, so the newest line, at the bottom, is in sight.
        For Each box In {F.txtSend, F.txtReceive}
            ' Line count times font height bounds the text's height, so no line of the history
            ' lies below the visible area.
            Assert.True(Fx.Ui(Function() box.Lines.Length * box.Font.Height <= box.ClientSize.Height), box.Name & " runs below its edge")
        Next
        Fx.Disconnect()
    End Sub

    <Fact>
    Public Sub UartErrorFlagsShowAndClear()
        Fx.Connect(0)
        ' flags reads the syntax, framing, parity, overrun and PC labels in that order; a label
        ' counts as set while it is orange.
        Dim flags = Function() Fx.Ui(Function() {F.lblUARTErrorSyntax, F.lblUARTErrorFraming, F.lblUARTErrorParity, F.lblUARTErrorOverrun, F.lblUARTErrorPC}.Select(Function(l) l.BackColor = Color.Orange).ToArray())
        ' The second byte of an FF frame is a bit mask from syntax (8) down to overrun (1). &HA =
        ' 8 + 2 sets syntax and parity, and &H5 = 4 + 1 then sets framing and overrun while
        ' clearing the first two.
        Fx.Device.Inject(&HFF, &HA)
        Assert.True(DeviceFixture.WaitUntil(Function() flags().SequenceEqual({True, False, True, False, False})))
        Fx.Device.Inject(&HFF, &H5)
        Assert.True(DeviceFixture.WaitUntil(Function() flags().SequenceEqual({False, True, False, True, False})))
        ' A frame the program does not know marks the PC flag.
        Fx.Device.Inject(&H9E, &H1)
        Assert.True(DeviceFixture.WaitUntil(Function() flags()(4)))
        Fx.Ui(Sub() F.cmdUARTErrorClear.PerformClick())
        ' The flags are checked without waiting, so the clear must take effect within the click
        ' itself.
        Assert.DoesNotContain(True, flags())
        Fx.Disconnect()
    End Sub

    <Fact>
    Public Sub OutputModeButtonsSwitchTheModule()
        Fx.Connect(0)
        Fx.Ui(Sub() F.cmdOutputRaw.PerformClick())
        ' OutputMode is read right after the click, so the switch must be done before PerformClick
        ' returns.
        Assert.Equal(2, Fx.Device.OutputMode)
        Assert.True(Fx.Ui(Function() F.tab1.SelectedTab Is F.tpRaw AndAlso F.lblOutput.Text = "AD Raw"))
        ' The SigProc button sits under Output mode, on the Detect tab.
        Fx.Ui(Sub()
                  ' Both clicks run in one Ui call, and ending in mode 1 shows that the device
                  ' keeps the SigProc button's switch.
                  F.cmdOutputDetectLeft.PerformClick()
                  F.cmdOutputSigProc.PerformClick()
              End Sub)
        Assert.Equal(1, Fx.Device.OutputMode)
        Fx.Ui(Sub() F.cmdOutputRawLeft.PerformClick())
        Fx.Ui(Sub() F.cmdOutputDetectLeft.PerformClick())
        Assert.Equal(0, Fx.Device.OutputMode)
        Assert.True(Fx.Ui(Function() F.tab1.SelectedTab Is F.tpDetect AndAlso F.lblOutputModeBig.Text = "Detection"))
        Fx.Disconnect()
    End Sub

    <Fact>
    Public Sub DetectionAfterAConnectInRawOutputShowsDetections()
        ' A fresh window has drawn no detect chart yet.
        Fx.Disconnect()
        ' Only HiddenCmd is written, so the new window offers the Raw tab and the left buttons,
        ' and the device already sends raw data when it connects.
        File.WriteAllLines(DeviceFixture.IniPath, {"HiddenCmd,True"})
        Fx.Device.OutputMode = 2
        ' The second window connects on the port that F released, so its first frames are raw and
        ' no detect chart has been drawn yet.
        Dim other As SelviLix_Frm = Fx.Ui(Function()
                                              Dim w As New SelviLix_Frm()
                                              w.Show()
                                              w.cmbSerialPort.SelectedItem = DeviceFixture.Link
                                              w.cmdConnect.PerformClick()
                                              Return w
                                          End Function)
        Assert.True(Fx.Ui(Function() other.tab1.SelectedTab Is other.tpRaw))
        Fx.Ui(Sub() other.cmdOutputDetectLeft.PerformClick())
        Assert.Equal(0, Fx.Device.OutputMode)
        Assert.True(Fx.Ui(Function() other.tab1.SelectedTab Is other.tpDetect))
        ' Any state other than None shows that detection frames reach the display after the switch
        ' away from raw.
        Assert.True(DeviceFixture.WaitUntil(Function() Fx.Ui(Function() other.lblDetectBig.Text <> "None"), 8000))
        Fx.Ui(Sub()
                  ' The click disconnects the second window, freeing the port for later tests; it
                  ' is hidden, not closed, because closing ends the process.
                  other.cmdConnect.PerformClick()
                  other.Hide()
              End Sub)
    End Sub

    <Fact>
    Public Sub UartDumpWritesTheSentCommands()
        Dim dump As String = Path.Combine(Path.GetTempPath(), "selvilix-dump.txt")
        ' Emptying the file first leaves only what this dump writes to be checked below.
        File.WriteAllText(dump, "")
        Fx.Connect(0)
        ' ClickToModal returns while the dump button's handler waits in its file dialog, which
        ' AnswerFileDialog then fills in and confirms.
        Fx.AnswerFileDialog(Fx.ClickToModal(F.cmdDumpUART, "DialogForm"), dump)
        ' The button is red from the start; the dump has begun once its text says End.
        Assert.True(DeviceFixture.WaitUntil(Function() Fx.Ui(Function() F.cmdDumpUART.Text.EndsWith("End"))))
        ' Two commands are sent while dumping and the third click ends the dump, so the file holds
        ' just those two, in upper-case hex, one per line.
        Fx.Ui(Sub()
                  F.cmdSoftVer.PerformClick()
                  F.cmdVddQuery.PerformClick()
                  F.cmdDumpUART.PerformClick()
              End Sub)
        Assert.Equal({"F0 00", "8B 00"}, File.ReadAllLines(dump))
        Fx.Ui(Sub() F.cmdSoftVer.PerformClick())
        Assert.Equal(2, File.ReadAllLines(dump).Length)
        Fx.Disconnect()
    End Sub

    <Fact>
    Public Sub ModelAndInputChecksLabelTheEntries()
        Fx.Ui(Sub() F.cmbModel.SelectedIndex = 3)
        ' Model index 3 gives a 13m range and 13 cm per threshold step, so 50 shows 650cm and 127
        ' shows 1651cm.
        Assert.Equal("13m", Fx.Ui(Function() F.lblRangeMax.Text))
        ' Each case gives the entry, the label text and whether the label turns orange; empty,
        ' non-numeric, 0 and 128 all clear the label and mark it.
        For Each c In {("50", "650cm", False), ("127", "1651cm", False), ("", "", True), ("x", "", True), ("0", "", True), ("128", "", True)}
            Fx.Ui(Sub() F.txtAmpThreshPSet.Text = c.Item1)
            Assert.Equal((c.Item2, c.Item3), Fx.Ui(Function() (F.lblAmpThreshPSetRange.Text, F.lblAmpThreshPSetRange.BackColor = Color.Orange)))
        Next
        Fx.Ui(Sub()
                  F.txtTimeThreshMSet.Text = "10"
                  F.txtVddSet.Text = "66"
              End Sub)
        ' These use the same steps as the replies: 10 × 128 ms is 1280msec and 66 × 0.05 V is
        ' 3.300V.
        Assert.Equal("1280msec", Fx.Ui(Function() F.lblTimeThreshMSetTime.Text))
        Assert.Equal("3.300V", Fx.Ui(Function() F.lblVddSetVolt.Text))
        Fx.Ui(Sub() F.txtVddSet.Text = "0")
        Assert.True(Fx.Ui(Function() F.lblVddSetVolt.BackColor = Color.Orange))
    End Sub

    <Fact>
    Public Sub SettingsAreWrittenAndReadBack()
        ' FormClosed writes the INI and then ends the process, so the test makes the same WriteIni
        ' call that FormClosed makes and starts a second window on the file.
        Fx.Ui(Sub()
                  F.cmbModel.SelectedIndex = 1
                  F.txtAmpThreshPSet.Text = "42"
                  F.cbDetectBeep.Checked = False
                  F.cmbYScaleVtRaw.SelectedIndex = 5
                  ' The Ini field is private, so reflection fetches the window's own Ini to write
                  ' the changes just made.
                  DirectCast(GetType(SelviLix_Frm).GetField("Ini", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(F), Ini).WriteIni()
              End Sub)
        Assert.Contains("AmpThreshPSet,42", File.ReadAllLines(DeviceFixture.IniPath))
        Dim back = Fx.Ui(Function()
                             Dim other As New SelviLix_Frm()
                             other.Show()
                             other.Hide()
                             Return (other.cmbModel.Text, other.txtAmpThreshPSet.Text, other.cmbYScaleVtRaw.Text, other.tab1.TabPages.Count)
                         End Function)
        ' Model index 1 reads back as 10m type and Y scale index 5 as ±0.5V.
        Assert.Equal(("10m type", "42", "±0.5V", 2), back)
    End Sub
End Class
