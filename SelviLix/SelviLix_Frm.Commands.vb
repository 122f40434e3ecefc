' Turns button clicks into two-byte commands for the device behind Comm, and shows the results.
' Each command is echoed to a rolling send/receive log and, while dumping is on, to a UART dump
' file. Output-mode changes are retried and confirmed before the UI switches to the detection or
' raw tab. The detection graph keeps a time-windowed DetectData list that InitDetectGraph seeds
' and UpdateDetectGraph trims and redraws, so InitDetectGraph must run before any update. Raw
' capture goes through Meas1Raw, which waits for Comm.ADList to fill while pumping UI events, then
' derives AC-coupled I/Q signals, statistics, optional spectra and an optional CSV file, driven by
' the start/stop, single-save and repeated-save buttons.
Imports System.IO
Imports System.Threading
Imports Ini
Imports System.Windows.Forms.DataVisualization.Charting


Partial Public Class SelviLix_Frm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Resets the window origin and seeds DetectData with a single point built from 0, so
    ''' UpdateDetectGraph always has a last sample to read and to beep on.
    ''' </summary>
    Private Sub InitDetectGraph()
        T0DetectG = DateTime.Now
        DetectData = New List(Of DetectChartPoint)
        DetectData.Add(New DetectChartPoint(0))

        ' The combo text is converted implicitly to a number here and in UpdateDetectGraph, so the
        ' scale combo must hold numeric text.
        chartDetect.ChartAreas(0).AxisX.Maximum = cmbXScaleDetect.Text

        UpdateDetectGraph()

        SPSData = New List(Of SPSChartPoint)
        SPSData.Add(New SPSChartPoint(0))
        ' Writes into existing custom labels 0 to 2, so the chart must already define at least
        ' three Y-axis custom labels.
        chartDetect.ChartAreas(0).AxisY.CustomLabels(0).Text = If(Isja, "接近", "Approaching")
        chartDetect.ChartAreas(0).AxisY.CustomLabels(1).Text = If(Isja, "非検知", "None")
        chartDetect.ChartAreas(0).AxisY.CustomLabels(2).Text = If(Isja, "離反", "Leaving")
        lblDetect.Text = If(Isja, "なし", "None")
        lblDetectBig.Text = If(Isja, "非検知", "None")
        lblDetectBig.BackColor = Color.White
    End Sub

    ''' <summary>
    ''' Shows only the last MaxX seconds: until MaxX seconds have passed since T0DetectG the left
    ''' edge stays at T0DetectG, after that it slides with the clock. Samples older than the edge
    ''' are dropped, except the newest of them, which is kept so the trace starts with the value in
    ''' force at the edge.
    ''' </summary>
    Private Sub UpdateDetectGraph()
        Dim MaxX As Double = cmbXScaleDetect.Text
        chartDetect.ChartAreas(0).AxisX.Maximum = cmbXScaleDetect.Text

        Dim DateTimeNow As Date = DateTime.Now
        Dim DateTimeLeft As Date
        If (DateTimeNow - T0DetectG).TotalSeconds < MaxX Then
            DateTimeLeft = T0DetectG
        Else
            DateTimeLeft = DateTimeNow - TimeSpan.FromSeconds(MaxX)
        End If

        Dim ind, indR As Integer

        indR = DetectData.Count - 1
        ' Example with a 10 s window and samples aged 30, 20, 12 and 5 s: the first sample inside
        ' the window is index 3, so indR is 2, two samples are removed, and the 12 s sample stays
        ' and plots at X = -2. If no sample is inside the window, indR keeps Count-1 and only the
        ' last sample survives. With a single sample nothing is removed.
        For ind = 1 To DetectData.Count - 1
            If DetectData(ind).T >= DateTimeLeft Then
                indR = ind - 1
                Exit For
            End If
        Next
        For ind = 0 To indR - 1
            DetectData.RemoveAt(0)
        Next

        chartDetect.Series(0).Points.Clear()

        For ind = 0 To DetectData.Count - 1
            chartDetect.Series(0).Points.AddXY((DetectData(ind).T - DateTimeLeft).TotalSeconds,
                                               DetectData(ind).Detect)
        Next

        ' Beeps on every refresh while the latest value is -1 or 1, not only on a change; a value
        ' of 0 stays silent.
        If cbDetectBeep.Checked Then
            Select Case DetectData(DetectData.Count - 1).Detect
                Case -1
                    Console.Beep(523, 50)
                Case 1
                    Console.Beep(1047, 50)
            End Select
        End If

        ' Adds a closing point at the current time with the last value, so the trace reaches the
        ' right edge; once the window slides this X equals MaxX.
        chartDetect.Series(0).Points.AddXY((DateTimeNow - DateTimeLeft).TotalSeconds,
                                           DetectData(DetectData.Count - 1).Detect)

        ' AxisX.Minimum is not set here, so the span passed to CalcInterval depends on whatever
        ' minimum the chart already has.
        chartDetect.ChartAreas(0).AxisX.Interval _
            = CalcInterval(chartDetect.ChartAreas(0).AxisX.Maximum - chartDetect.ChartAreas(0).AxisX.Minimum)

        ' Lets pending UI events run, so other handlers may execute before this method returns to
        ' its caller.
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' The five wrappers each bind one status label to UARTError; calling with no argument flags
    ''' it, passing False clears it.
    ''' </summary>
    Private Sub UARTErrorSyntax(Optional ByVal Sw As Boolean = True)
        UARTError(lblUARTErrorSyntax, Sw)
    End Sub

    Private Sub UARTErrorFraming(Optional ByVal Sw As Boolean = True)
        UARTError(lblUARTErrorFraming, Sw)
    End Sub

    Private Sub UARTErrorParity(Optional ByVal Sw As Boolean = True)
        UARTError(lblUARTErrorParity, Sw)
    End Sub

    Private Sub UARTErrorOverrun(Optional ByVal Sw As Boolean = True)
        UARTError(lblUARTErrorOverrun, Sw)
    End Sub

    Private Sub UARTErrorPC(Optional ByVal Sw As Boolean = True)
        UARTError(lblUARTErrorPC, Sw)
    End Sub

    ''' <summary>
    ''' Orange marks a flagged error; SystemColors.Control is the same colour cmdUARTErrorClear uses
    ''' to reset all five labels.
    ''' </summary>
    Private Sub UARTError(ByVal lbl As Label, Optional ByVal Sw As Boolean = True)
        If Sw Then
            lbl.BackColor = Color.Orange
        Else
            lbl.BackColor = SystemColors.Control
        End If
    End Sub

    ''' <summary>
    ''' Each command button sends a fixed first byte; query buttons pass 0 as the second byte.
    ''' </summary>
    Private Sub cmdDetectQuery_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles cmdDetectQuery.Click
        SendCmd(&H80, &H0)
    End Sub

    Private Sub cmdModeDetect_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles cmdModeDetect.Click
        ' The &H81 buttons share one command byte and differ only in the second byte.
        SendCmd(&H81, &H0)
    End Sub

    Private Sub cmdModeSleep_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles cmdModeSleep.Click
        SendCmd(&H81, &H1)
    End Sub

    Private Sub cmdModeCW_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles cmdModeCW.Click
        SendCmd(&H81, &H2)
    End Sub

    Private Sub cmdModePulse_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles cmdModePulse.Click
        SendCmd(&H81, &H3)
    End Sub

    Private Sub cmdPulseRateAuto_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles cmdPulseRateAuto.Click
        SendCmd(&H81, &H4)
    End Sub

    Private Sub cmdPulseRateIndep_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles cmdPulseRateIndep.Click
        SendCmd(&H81, &H5)
    End Sub

    Private Sub cmdDetectSleep_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles cmdDetectSleep.Click
        SendCmd(&H81, &H10)
    End Sub

    Private Sub cmdCWPulse_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles cmdCWPulse.Click
        SendCmd(&H81, &H11)
    End Sub

    Private Sub cmdPulseRateAutoIndep_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles cmdPulseRateAutoIndep.Click
        SendCmd(&H81, &H12)
    End Sub

    Private Sub cmdAmpThreshPSet_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles cmdAmpThreshPSet.Click
        ' The text box is converted implicitly to Byte, so text that is not numeric or lies
        ' outside 0 to 255 throws before anything is sent; a fractional value is rounded.
        SendCmd(&H82, txtAmpThreshPSet.Text)
    End Sub

    Private Sub cmdAmpThreshPQuery_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles cmdAmpThreshPQuery.Click
        SendCmd(&H83, &H0)
    End Sub

    Private Sub cmdAmpThreshMSet_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles cmdAmpThreshMSet.Click
        SendCmd(&H84, txtAmpThreshMSet.Text)
    End Sub

    Private Sub cmdAmpThreshMQuery_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles cmdAmpThreshMQuery.Click
        SendCmd(&H85, &H0)
    End Sub

    Private Sub cmdTimeThreshPSet_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles cmdTimeThreshPSet.Click
        SendCmd(&H86, txtTimeThreshPSet.Text)
    End Sub

    Private Sub cmdTimeThreshPQuery_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles cmdTimeThreshPQuery.Click
        SendCmd(&H87, &H0)
    End Sub

    Private Sub cmdTimeThreshMSet_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles cmdTimeThreshMSet.Click
        SendCmd(&H88, txtTimeThreshMSet.Text)
    End Sub

    Private Sub cmdTimeThreshMQuery_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles cmdTimeThreshMQuery.Click
        SendCmd(&H89, &H0)
    End Sub

    Private Sub cmdVddSet_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles cmdVddSet.Click
        SendCmd(&H8A, txtVddSet.Text)
    End Sub

    Private Sub cmdVddQuery_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles cmdVddQuery.Click
        SendCmd(&H8B, &H0)
    End Sub

    Private Sub cmdPulseRateSet_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles cmdPulseRateSet.Click
        ' The first list entry sends 1; with no selection, SelectedIndex is -1 and 0 is sent.
        SendCmd(&H8C, cmbPulseRate.SelectedIndex + 1)
    End Sub

    Private Sub cmdPulseRateQuery_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles cmdPulseRateQuery.Click
        SendCmd(&H8D, &H0)
    End Sub

    Private Sub cmdReset_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles cmdReset.Click
        SendCmd(&HFF, &H0)
    End Sub

    Private Sub cmdSoftVer_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles cmdSoftVer.Click
        SendCmd(&HF0, &H0)
    End Sub

    ''' <summary>
    ''' Does nothing when Comm already reports the requested mode. Otherwise it asks for the change
    ''' once and then polls CheckMode up to twice, three attempts in all. If the mode is still not
    ''' confirmed, it returns without touching the UI.
    ''' </summary>
    Private Sub ChangeOutputMode(ByVal OutputMode As R4266Comm.R4266OutputMode)
        If Comm.OutputMode = OutputMode Then
            Exit Sub
        End If

        Dim OutputModeTmp As R4266Comm.R4266OutputMode
        Dim ind As Integer = 0
        Do
            If ind = 0 Then
                OutputModeTmp = Comm.ChangeOutputMode(OutputMode)
            Else
                OutputModeTmp = Comm.CheckMode
            End If
            ind += 1
        Loop While (OutputModeTmp <> OutputMode) AndAlso (ind < 3)
        If OutputModeTmp <> OutputMode Then
            Exit Sub
        End If
        ' Only Detect and Raw update the UI; any other confirmed mode, such as SigProc, leaves
        ' labels and tab as they were.
        Select Case OutputMode
            Case R4266Comm.R4266OutputMode.Detect
                ' The graph is reset on every switch into detection, discarding the previous
                ' trace.
                InitDetectGraph()
                ' Logged with an empty receive column, like the entries SendCmd adds.
                UpdatetxtSendReceive("F1 00", "")
                lblOutput.Text = If(Isja, "接近離反", "Detection")
                lblOutputModeBig.Text = If(Isja, "接近離反", "Detection")
                tab1.SelectTab(tpDetect)
            Case R4266Comm.R4266OutputMode.Raw
                UpdatetxtSendReceive("F1 02", "")
                lblOutput.Text = If(Isja, "AD生", "AD Raw")
                lblOutputModeBig.Text = If(Isja, "AD生", "AD Raw")
                tab1.SelectTab(tpRaw)
        End Select
    End Sub

    Private Sub cmdOutputDetect_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles cmdOutputDetect.Click
        ChangeOutputMode(R4266Comm.R4266OutputMode.Detect)
    End Sub

    Private Sub cmdOutputSigProc_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles cmdOutputSigProc.Click
        ChangeOutputMode(R4266Comm.R4266OutputMode.SigProc)
    End Sub

    Private Sub cmdOutputRaw_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles cmdOutputRaw.Click
        ChangeOutputMode(R4266Comm.R4266OutputMode.Raw)
    End Sub

    ''' <summary>
    ''' The "Left" buttons are a second set of controls calling the same mode changes.
    ''' </summary>
    Private Sub cmdOutputDetectLeft_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles cmdOutputDetectLeft.Click
        ChangeOutputMode(R4266Comm.R4266OutputMode.Detect)
    End Sub

    Private Sub cmdOutputSigProcLeft_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles cmdOutputSigProcLeft.Click
        ChangeOutputMode(R4266Comm.R4266OutputMode.SigProc)
    End Sub

    Private Sub cmdOutputRawLeft_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles cmdOutputRawLeft.Click
        ChangeOutputMode(R4266Comm.R4266OutputMode.Raw)
    End Sub

    Private Sub cmdUARTErrorClear_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles cmdUARTErrorClear.Click
        lblUARTErrorSyntax.BackColor = SystemColors.Control
        lblUARTErrorFraming.BackColor = SystemColors.Control
        lblUARTErrorParity.BackColor = SystemColors.Control
        lblUARTErrorOverrun.BackColor = SystemColors.Control
        lblUARTErrorPC.BackColor = SystemColors.Control
    End Sub

    ''' <summary>
    ''' Toggles dumping: the first click picks a text file and opens it, the next click closes it.
    ''' Cancelling the dialog leaves dumping off, and DirDump is not updated from the chosen path.
    ''' </summary>
    Private Sub cmdDumpUART_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles cmdDumpUART.Click
        If FlgDumpUART = False Then
            Dim dlg As New OpenFileDialog
            dlg.InitialDirectory = DirDump.Value
            dlg.Filter = "TXTﾌｧｲﾙ(*.txt)|*.txt"
            If dlg.ShowDialog = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            Else
                PathDump = dlg.FileName

                ' Passing False for append overwrites any existing file content.
                Dump = New StreamWriter(PathDump, False, System.Text.Encoding.GetEncoding("shift-jis"))
                FlgDumpUART = True
                cmdDumpUART.Text = "●UART Dump" & vbNewLine & If(Isja, "終了", "End")
                cmdDumpUART.ForeColor = Color.Red
            End If
        Else
            Dump.Close()
            FlgDumpUART = False
            cmdDumpUART.Text = "■UART Dump" & vbNewLine & If(Isja, "開始", "Start")
            cmdDumpUART.ForeColor = Color.Black
        End If
    End Sub

    ''' <summary>
    ''' Sends first, then logs. The dump uses two-digit uppercase hex while the on-screen log uses
    ''' Convert.ToString base 16, which is lowercase and unpadded; for &amp;H81, &amp;H0 the dump
    ''' gets "81 00" and the log gets "81 0".
    ''' </summary>
    Private Sub SendCmd(ByVal Cmd1 As Byte, ByVal Cmd2 As Byte)
        Comm.SendCmd(Cmd1, Cmd2)
        If FlgDumpUART Then
            Dump.WriteLine("{0:X2} {1:X2}", Cmd1, Cmd2)
        End If
        UpdatetxtSendReceive(Convert.ToString(Cmd1, 16) & " " & Convert.ToString(Cmd2, 16), "")
    End Sub

    ''' <summary>
    ''' Keeps a fixed-size history: every entry moves up one slot, the entry at the last index falls
    ''' off, and the new pair goes into slot 0. txtReceiveLines must be at least as long as
    ''' txtSendLines.
    ''' </summary>
    Private Sub UpdatetxtSendReceive(ByVal SendStr As String, ByVal ReceiveStr As String)
        Dim ind As Integer

        For ind = UBound(txtSendLines) - 1 To 0 Step -1
            txtSendLines(ind + 1) = txtSendLines(ind)
            txtReceiveLines(ind + 1) = txtReceiveLines(ind)
        Next
        txtSendLines(0) = SendStr
        txtReceiveLines(0) = ReceiveStr

        Dim S As String
        Dim R As String

        S = txtSendLines(0)
        R = txtReceiveLines(0)

        ' Builds the text with the oldest entry first and the newest last. With three slots
        ' holding C, B, A (A oldest), the box shows A, B, C on separate lines.
        For ind = 1 To UBound(txtSendLines)
            S = txtSendLines(ind) & vbNewLine & S
            R = txtReceiveLines(ind) & vbNewLine & R
        Next

        txtSend.Text = S
        txtReceive.Text = R
        Application.DoEvents()
    End Sub

#Region "USB I/F Test"
    ''' <summary>
    ''' Saves settings and closes an open dump before End terminates the whole process, so later
    ''' cleanup code does not run.
    ''' </summary>
    Private Sub SelviLix_Frm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Ini.WriteIni()
        If FlgDumpUART Then Dump.Close()
        End
    End Sub

    ''' <summary>
    ''' Start/stop toggle through static flags. The first click runs the capture loop inside this
    ''' handler. A second click arrives through DoEvents while the loop runs, sets FlgMeas and
    ''' returns, and the loop then stops after its current pass.
    ''' </summary>
    Private Sub cmdStartStopRaw_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdStartStopRaw.Click
        Static FlgStartStopRaw As Boolean = False
        Static FlgMeas As Boolean = False

        If FlgStartStopRaw Then
            FlgMeas = True
            Exit Sub
        Else
            FlgMeas = False
            FlgStartStopRaw = True
        End If

        cmdStartStopRaw.Text = "Stop"
        cmdStartStopRaw.ForeColor = Color.Red
        cmdDataSaveRaw.Enabled = False
        cmdConnect.Enabled = False

        Dim ret As Integer
        Do While Not FlgMeas
            Try
                ' CDbl before CInt lets a fractional length such as "1000.6" pass; CInt rounds it.
                ret = Meas1Raw(CInt(CDbl(cmbDataLengthRaw.Text)), True, XScaleVt.Disp, 0, 0)
                Application.DoEvents()
            Catch ex As Exception
                ' A failing pass counts as success, so the loop keeps running and Stop can end it.
                ret = 0
                Application.DoEvents()
            End Try
            Select Case ret
                Case 1
                    MsgBox("AD data read failure")
                    Exit Do
                Case 2
                    MsgBox("Timeout")
                    Exit Do
            End Select
        Loop

        prgbMeas.Value = 0
        cmdStartStopRaw.Text = "Start"
        cmdStartStopRaw.ForeColor = Color.Black
        cmdDataSaveRaw.Enabled = True
        cmdConnect.Enabled = True

        ' Cleared last, so the next click starts a fresh loop instead of being taken as a stop
        ' request.
        FlgStartStopRaw = False
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Takes the save length in seconds and multiplies it by R4266Comm.SampleRate to get the sample
    ''' count. Empty, non-numeric or zero text is rejected before any dialog opens.
    ''' </summary>
    Private Sub cmdDataSaveRaw_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles cmdDataSaveRaw.Click
        Dim PathDst As String
        Dim dlg As SaveFileDialog
        Dim ret As Integer

        If (Not IsNumeric(txtDataSaveLengthRaw.Text)) OrElse txtDataSaveLengthRaw.Text = 0 Then
            MsgBox("Invalid ""Data Save Length"" value")
            Exit Sub
        End If

        dlg = New SaveFileDialog
        dlg.InitialDirectory = DirDst.Value
        dlg.Filter = "CSVﾌｧｲﾙ(*.csv)|*.csv"
        If dlg.ShowDialog = Windows.Forms.DialogResult.Cancel Then
            Exit Sub
        Else
            PathDst = dlg.FileName
            txtPathDst.Text = PathDst

            ' Remembers the chosen folder as the starting folder for the next save dialog.
            DirDst.Value = Path.GetDirectoryName(PathDst)

            ' Disabling the other capture buttons keeps them from starting a second capture while
            ' DoEvents runs during the measurement.
            cmdDataSaveRaw.Enabled = False
            cmdDataSaveRawMulti.Enabled = False
            cmdConnect.Enabled = False
            cmdStartStopRaw.Enabled = False

            UpdateXScaleVtDataSaveRaw()
            Application.DoEvents()

            If cbSelfTimerRaw.Checked Then
                ' Only starts the countdown; Meas1Raw does the actual waiting because a path is
                ' passed.
                CountDownWindow.Start(txtSelfTimerRaw.Text, False, False, False)
            End If

            ret = Meas1Raw(txtDataSaveLengthRaw.Text * R4266Comm.SampleRate, False, XScaleVt.Save, 0, 0, PathDst)
            Select Case ret
                Case 1
                    MsgBox("AD data read failure")
                Case 2
                    MsgBox("Timeout")
            End Select

            cmdDataSaveRaw.Enabled = True
            cmdDataSaveRawMulti.Enabled = True
            cmdConnect.Enabled = True
            cmdStartStopRaw.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Toggle through a static flag: the first click starts the repeated-save loop, and a second
    ''' click clears the flag and returns. The loop sees the cleared flag at its next check, after
    ''' the current capture ends.
    ''' </summary>
    Private Sub cmdDataSaveRawMulti_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles cmdDataSaveRawMulti.Click
        Static FlgSaveMultiRaw As Boolean = False
        If FlgSaveMultiRaw = False Then
            FlgSaveMultiRaw = True
        Else
            FlgSaveMultiRaw = False
            Exit Sub
        End If

        Dim dlg As New SaveFileDialog
        Dim PathDst As String
        Dim ret As Integer
        dlg.InitialDirectory = DirDst.Value
        dlg.Filter = "CSVﾌｧｲﾙ(*.csv)|*.csv"
        If dlg.ShowDialog = Windows.Forms.DialogResult.Cancel Then
            ' Resetting the flag on cancel means the next click starts again instead of acting as
            ' a stop.
            FlgSaveMultiRaw = False
            Exit Sub
        End If
        PathDst = dlg.FileName

        txtPathDst.Text = PathDst

        DirDst.Value = Path.GetDirectoryName(PathDst)

        cmdDataSaveRaw.Enabled = False
        cmdConnect.Enabled = False
        cmdStartStopRaw.Enabled = False

        cmdDataSaveRawMulti.Text = "Save Data" & vbNewLine &
            "(連続保存終了)"
        cmdDataSaveRawMulti.ForeColor = Color.Red

        UpdateXScaleVtDataSaveRaw()
        Application.DoEvents()

        If cbSelfTimerRaw.Checked Then
            CountDownWindow.Start(txtSelfTimerRaw.Text, False, False, False)
        End If

        Dim sw As New StreamWriter(PathDst, False, System.Text.Encoding.GetEncoding("shift-jis"))
        ' A capture that throws still closes the summary and gives the buttons back.
        Try
            ' The summary file gets one header, then one row per capture with the capture time and
            ' both peak-to-peak values.
            sw.WriteLine(",VppI,VppQ")
            Do While FlgSaveMultiRaw
                ' Each capture goes into a folder named after the chosen file without its
                ' extension, beside that file, and is named by its start time to the second.
                Dim DirNameData As String = Path.GetDirectoryName(PathDst) & "\" &
                    Path.GetFileNameWithoutExtension(PathDst)
                If Not Directory.Exists(DirNameData) Then
                    Directory.CreateDirectory(DirNameData)
                End If
                Dim DateTimeNow As Date = DateTime.Now
                Dim PathDstTmp As String = DirNameData & "\" & DateTimeNow.ToString("yyyyMMddHHmmss") & _
                    ".csv"

                Dim VppI, VppQ As Double
                ' On timeout Meas1Raw returns before setting VppI and VppQ. A Dim without
                ' initializer inside a loop keeps its value, so the row then repeats the previous
                ' pass's values, or 0 on the first pass.
                ret = Meas1Raw(60000, False, XScaleVt.SaveMulti, VppI, VppQ, PathDstTmp)
                sw.WriteLine("{0},{1},{2}", DateTimeNow, VppI, VppQ)

                Select Case ret
                    Case 1
                        MsgBox("AD data read failure")
                    Case 2
                        MsgBox("Timeout")
                End Select
            Loop
        Finally
            sw.Close()
            FlgSaveMultiRaw = False

            cmdDataSaveRaw.Enabled = True
            cmdDataSaveRawMulti.Text = "Save Data" & vbNewLine & "(連続保存開始)"
            cmdDataSaveRawMulti.ForeColor = Color.Black
            cmdConnect.Enabled = True
            cmdStartStopRaw.Enabled = True
        End Try
    End Sub

    Private Function Meas1Raw(ByVal dnum As Integer, ByVal FlgFFTGraph As Boolean,
                              ByVal enumXScaleVt As XScaleVt,
                              ByRef VppI As Double, ByRef VppQ As Double,
                              Optional ByVal PathDst As String = "") As Integer
        Dim ind, ind2, N_SumOld As Integer
        Dim dt As Double
        Dim SecElapsed As Integer
        Dim DateTimeStart As Date
        Dim Vdd As Double
        Dim StdI, StdQ As Double
        Const nplt As Integer = 2
        Dim tr(nplt)() As Double
        Dim Vdc_ave As Double()
        Dim ac(nplt)() As Double
        Dim ff(nplt)() As Double
        Dim FreqStep As Double
        Dim Z As Complex()()
        Dim abs As Double()()
        Dim sw As StreamWriter

        dt = 1 / R4266Comm.SampleRate

        For ind = 0 To nplt
            ReDim tr(ind)(dnum - 1)
        Next
        For ind = 1 To nplt
            ReDim ac(ind)(dnum - 1)
            ReDim ff(ind)(dnum - 1)
        Next
        ' Index 0 of ac and ff points to the same time array as tr(0), so all three share one time
        ' column.
        ac(0) = tr(0)
        ff(0) = tr(0)

        ' For file captures only: waits out the rest of the self-timer, then starts a tick
        ' countdown lasting the capture time.
        If PathDst <> "" Then
            If cbSelfTimerRaw.Checked Then
                Thread.Sleep(CountDownWindow.tRemain_msec)
            End If
            If cbTickBeepRaw.Checked Then
                CountDownWindow.Start(dnum / R4266Comm.SampleRate, True, False, cbToneAscend.Checked)
            End If
        End If

        DateTimeStart = DateTime.Now
        prgbMeas.Maximum = dnum
        ' Clears the input buffer before storing is switched on, so ADList collects from this
        ' point.
        Comm.DiscardInBuffer()
        Comm.FlgStoreData = True
        Dim ADDrate As Integer = 0
        N_SumOld = 0
        Dim T1_sec As Integer
        T1_sec = 0
        Do While Comm.ADList.Count < dnum
            prgbMeas.Value = Math.Min(Comm.ADList.Count, dnum)

            ' The rate is checked at each whole-second change of elapsed time. If ADList did not
            ' grow since the previous check, the call gives up with 2.
            SecElapsed = Int((DateTime.Now - DateTimeStart).TotalSeconds)
            If SecElapsed <> T1_sec Then
                T1_sec = SecElapsed
                ADDrate = Comm.ADList.Count - N_SumOld
                N_SumOld = Comm.ADList.Count

                txtDataRate.Text = ADDrate
                If ADDrate = 0 Then
                    Return 2
                End If
            End If

            Application.DoEvents()
        Loop
        ' Shows the average sample rate over the whole capture in place of the last one-second
        ' count.
        txtDataRate.Text = dnum / (DateTime.Now - DateTimeStart).TotalSeconds
        Comm.FlgStoreData = False

        For ind = 0 To dnum - 1
            tr(0)(ind) = ind * dt
            tr(1)(ind) = Comm.ADList(ind).AD(0)
            tr(2)(ind) = Comm.ADList(ind).AD(1)
        Next
        ' Only the consumed samples are removed; anything that arrived beyond dnum stays for the
        ' next call.
        Comm.ADList.RemoveRange(0, dnum)

        ReDim Vdc_ave(1)

        Vdd = txtVddRaw.Text

        For ind = 0 To 1
            Vdc_ave(ind) = 0
            For ind2 = 0 To dnum - 1
                Vdc_ave(ind) += tr(ind + 1)(ind2)
            Next
            Vdc_ave(ind) /= dnum

            For ind2 = 0 To dnum - 1
                ' Example: Vdd 3.3, a count of 612 and a mean of 512 give 3.3 × 100 / 1024 ≈
                ' 0.322.
                ac(ind + 1)(ind2) = (Vdd * (tr(ind + 1)(ind2) - Vdc_ave(ind))) / 1024
                ' Applies a Hann-shaped window scaled by 4: the weight is 0 at both ends and 2 ×
                ' (1 − cos π) = 4 at the middle sample.
                ff(ind + 1)(ind2) = ac(ind + 1)(ind2) * (1 - Math.Cos(2 * Math.PI * ind2 / (dnum - 1))) * 2
            Next
        Next

        StdI = MathX.StdEv(ac(1))
        StdQ = MathX.StdEv(ac(2))

        VppI = MathX.PP(ac(1))
        VppQ = MathX.PP(ac(2))

        txtVtRMSI.Text = (StdI * 1000).ToString("0.000")
        txtVtRMSQ.Text = (StdQ * 1000).ToString("0.000")
        txt8VtRMSI.Text = (StdI * 8000).ToString("0.000")
        txt8VtRMSQ.Text = (StdQ * 8000).ToString("0.000")
        txtVtppI.Text = (VppI * 1000).ToString("0.000")
        txtVtppQ.Text = (VppQ * 1000).ToString("0.000")

        ' The caller picks which X-scale routine refreshes the time chart before plotting.
        Select Case enumXScaleVt
            Case XScaleVt.Disp
                UpdateXScaleVtRaw()
            Case XScaleVt.Save
                UpdateXScaleVtDataSaveRaw()
            Case XScaleVt.SaveMulti
                UpdateXScaleVtDataSaveRawMulti()
        End Select

        ChartPlotRaw(chartVtRaw, ac, {"Ich", "Qch"})

        If FlgFFTGraph Then
            ReDim Z(nplt)
            ReDim abs(nplt)
            ' FreqStep is SampleRate/dnum; with 1000 samples at 1000 samples/s the frequency
            ' column steps by 1 Hz.
            FreqStep = 1 / dt / dnum
            ReDim Z(0)(dnum - 1)
            ReDim abs(0)(dnum - 1)
            For ind = 0 To dnum - 1
                ' The frequency is stored through a Complex and read back through .Re, so abs(0)
                ' holds plain frequencies as the chart's X column.
                Z(0)(ind) = ind * FreqStep
                abs(0)(ind) = Z(0)(ind).Re
            Next
            For ind = 1 To 2
                Z(ind) = FFT.RawFFT(ff(ind))
                ' The magnitude arrays are sized from the FFT result, not from dnum.
                ReDim abs(ind)(UBound(Z(ind)))
                For ind2 = 0 To UBound(abs(ind))
                    abs(ind)(ind2) = Z(ind)(ind2).Abs
                Next
            Next

            ChartPlotRaw(chartFFTRaw, abs, {"Ich", "Qch"})
        Else
            ' Clearing the series keeps an old spectrum from staying on screen when no FFT is
            ' computed.
            chartFFTRaw.Series.Clear()
        End If

        If PathDst <> "" Then

            ' Overwrites any existing file: header lines, two blank lines, then one row per
            ' sample.
            sw = New StreamWriter(PathDst, False, System.Text.Encoding.GetEncoding("shift-jis"))
            sw.WriteLine("MELVILOR Evaluation Software")
            sw.WriteLine("{0},{1}", Path.GetFileNameWithoutExtension(Application.ExecutablePath),
                         File.GetLastWriteTime(Application.ExecutablePath))
            sw.WriteLine("MeasLength,{0}", dnum / R4266Comm.SampleRate)
            sw.WriteLine("Start,{0},End,{1}", DateTimeStart, DateTime.Now)
            sw.WriteLine("Vdd,{0}", Vdd)
            sw.WriteLine("DataLength,{0}", dnum)
            sw.WriteLine()
            sw.WriteLine()
            sw.WriteLine(",Ich,Qch")
            For ind = 0 To dnum - 1
                ' Writes the raw counts scaled to volts, DC included, not the mean-removed ac
                ' values shown on the chart.
                sw.WriteLine("{0},{1},{2}", tr(0)(ind), Vdd * tr(1)(ind) / 1024, Vdd * tr(2)(ind) / 1024)
            Next

            sw.Close()
        End If

        Return 0
    End Function

#End Region

End Class
