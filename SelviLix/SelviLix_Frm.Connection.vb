' Runs the form's serial-port side: it lists the PC's COM ports, opens and closes an R4266Comm
' link, and shows the device's replies. The load handler restores saved settings through Ini and
' then shows or hides controls according to the restored flags. A timer refreshes the port list on
' every tick, disconnects when no ports remain, and, while connected, passes queued two-byte
' device messages to UpdateDispDetect. FlgConnect, Comm and SerialPortNames are shared state that
' the connect, disconnect, timer and port-list routines all read and change.
Option Strict On
Option Explicit On
Option Infer Off

Imports Ini
Imports CountDownWindow
Imports System.Windows.Forms.DataVisualization.Charting
Imports UserMath


Partial Public Class SelviLix_Frm
    Inherits System.Windows.Forms.Form

#Region "定数"


#End Region

#Region "変数"


#End Region

    '-----------------------------------------------------------------------
    'フォームロード
    '-----------------------------------------------------------------------
    Private Sub SelviLix_Frm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'UIのカルチャを英語にする
        Threading.Thread.CurrentThread.CurrentUICulture = Globalization.CultureInfo.GetCultureInfo("en-US")

        'タブを表示しない
        tab1.Visible = False

        'PCが持っているシリアルポート番号一覧をコンボボックスにセット
        Call SetSerialPortList()

        '表示の更新を行うタイマを開始
        timDispUpdate.Enabled = True

        'INIファイルの生成及び読み込み
        Ini = New Ini("DirDst", DirDst, "DirDump", DirDump, "BaudRate", cmbBaudRate, "Model", cmbModel, _
                      "AmpThreshPSet", txtAmpThreshPSet, "AmpThreshMSet", txtAmpThreshMSet, _
                      "TimeThreshPSet", txtTimeThreshPSet, "TimeThreshMSet", txtTimeThreshMSet, _
                      "VddSet", txtVddSet, "DetectBeep", cbDetectBeep, _
                      "VddRaw", txtVddRaw, "XScaleDetect", cmbXScaleDetect, "DataLengthRaw", cmbDataLengthRaw, _
                      "DataSaveLengthRaw", txtDataSaveLengthRaw, "SelfTimerRawFlg", cbSelfTimerRaw, "SelfTimerRawLen", txtSelfTimerRaw, _
                      "TickBeepRaw", cbTickBeepRaw, "ToneAscend", cbToneAscend, "YScaleVtRaw", cmbYScaleVtRaw, _
                      "AutoScaleVtRaw", cbAutoScaleVtRaw, "YScaleFFTRaw", cmbYScaleFFTRaw, "AutoScaleFFTRaw", cbAutoScaleFFTRaw, _
                      "MaxFreqRaw", cmbMaxFreqRaw, _
              "Extend", FlgExtend, "HiddenCmd", FlgHiddenCmd, "PulseRate", cmbPulseRate)
        ' ReadIni fills the controls and flags registered above, so FlgExtend and FlgHiddenCmd
        ' only hold their saved values after this call, which is why the visibility checks come
        ' after it.
        Me.Ini.ReadIni()

        'タブコントロール拡張を表示するかどうか
        tabExtend.Visible = FlgExtend.Value

        '隠しコマンドを表示しない場合
        If FlgHiddenCmd.Value = False Then

            'RAWの出力時間分解能モード調整タブを削除する
            tab1.TabPages.RemoveAt(1)
            'Under RAWタブコントロールを左コントロールパネルから削除する
            tlpOutput.Visible = False
            cmdOutputDetectLeft.Visible = False
            cmdOutputRawLeft.Visible = False
            lblOutputModeBig.Visible = False

            'ボーレートのコンボボックスを非表示にする
            cmbBaudRate.Visible = False
            ' The list is rebuilt with two rates and index 0 is chosen, so with hidden commands
            ' off, Connect always uses 115200 whatever baud rate ReadIni restored.
            cmbBaudRate.Items.Clear()
            cmbBaudRate.Items.Add("115200")
            cmbBaudRate.Items.Add("460800")
            cmbBaudRate.SelectedIndex = 0

        Else
            'Under RAWタブコントロールの追加
            tlpOutput.Visible = True
            cmdOutputDetectLeft.Visible = True
            cmdOutputRawLeft.Visible = True
            lblOutputModeBig.Visible = True

            'ボーレートのコンボボックスを表示する
            cmbBaudRate.Visible = True
        End If

    End Sub

    ''' <summary>
    ''' Works out how many text lines fit in the send box and resizes the send and receive line
    ''' buffers to match, keeping existing entries.
    ''' </summary>
    Private Sub txtSend_SizeChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSend.SizeChanged
        '送受信テキストボックスの行数をセット
        txtLineNum = CInt(Int(txtSend.Height / txtSend.Font.Height - 0.5))
        '行数が0以下の場合は無視
        If 0 < txtLineNum Then
            ' Example: a height of 100 with a font height of 13 gives 100/13 - 0.5 = 7.19, so Int
            ' gives 7 and both arrays get indices 0 to 6.
            ReDim Preserve txtSendLines(txtLineNum - 1)
            ReDim Preserve txtReceiveLines(txtLineNum - 1)
        End If
    End Sub

    '-----------------------------------------------------------------------
    '接続ボタン
    '-----------------------------------------------------------------------
    Private Sub cmdConnect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdConnect.Click

        '接続中の場合は切断
        If FlgConnect = True Then
            ' FlgConnect alone decides which way the button toggles, so every path that ends a
            ' link has to clear it.
            Call DisConnect()
        Else
            Call Connect()
        End If

    End Sub

    '-----------------------------------------------------------------------
    '接続する
    '-----------------------------------------------------------------------
    Private Sub Connect()

        '通信
        Comm = New R4266Comm(cmbSerialPort.Text, CInt(cmbBaudRate.Text))

        '接続中にする
        FlgConnect = True
        '接続ボタンの表示切り換え
        cmdConnect.Text = "Disconnect"
        cmdConnect.ForeColor = Color.Red
        'タブの表示
        tab1.Visible = True
        tlpLeftUnder.Visible = True

        '現在の動作モードによってタブを決定
        Select Case Comm.CheckMode()
            ' The reported mode sets the mode labels and the tab that is shown; in SigProc mode no
            ' tab is selected and the labels keep their old text.
            Case R4266Comm.R4266OutputMode.Detect
                If Isja() Then
                    lblOutput.Text = "接近離反"
                    lblOutputModeBig.Text = "接近離反"
                Else
                    lblOutput.Text = "Detection"
                    lblOutputModeBig.Text = "Detection"
                End If

                ' The detection graph is set up before its tab is shown, so that UpdateDispDetect
                ' has a prepared chart to add points to.
                Call InitDetectGraph()
                tab1.SelectTab(tpDetect)
            Case R4266Comm.R4266OutputMode.Raw
                If Isja() Then
                    lblOutput.Text = "AD生"
                    lblOutputModeBig.Text = "AD生"
                Else
                    lblOutput.Text = "AD Raw Data"
                    lblOutputModeBig.Text = "AD Raw Data"
                End If
                tab1.SelectTab(tpRaw)
            Case R4266Comm.R4266OutputMode.SigProc

        End Select

    End Sub

    '-----------------------------------------------------------------------
    '切断する
    '-----------------------------------------------------------------------
    Private Sub DisConnect()

        '未接続にする
        FlgConnect = False
        '接続ボタンの表示切り換え
        cmdConnect.Text = "Connect"
        cmdConnect.ForeColor = Color.Black


        '現在の動作モードのラベルに見えないように文字列設定
        lblOutputModeBig.Text = ""

        'タブの非表示
        tab1.Visible = False
        tlpLeftUnder.Visible = False

        '通信
        Comm.Dispose()

        ' Both mode labels are cleared after Comm is disposed, so no stale mode stays on screen
        ' after disconnecting.
        lblOutput.Text = ""
        lblOutputModeBig.Text = ""


    End Sub

    '-----------------------------------------------------------------------
    '表示などの更新を行うタイマ
    '-----------------------------------------------------------------------
    Private Sub timDispUpdate_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timDispUpdate.Tick

        'PCに接続されているシリアルポートを再設定
        Call SetSerialPortList()
        ' SetSerialPortList empties the combo box when no ports exist, so a count of zero means
        ' the device can no longer be reached.
        If cmbSerialPort.Items.Count > 0 Then
            cmdConnect.Enabled = True
        Else
            'シリアルポートが0なら切断
            tab1.Visible = False
            cmdOutputDetectLeft.Visible = False
            cmdOutputSigProcLeft.Visible = False
            ' The Raw button stays visible only when hidden commands are enabled, as in the load
            ' handler.
            cmdOutputRawLeft.Visible = FlgHiddenCmd.Value

            cmdConnect.Text = "Connect"
            cmdConnect.Enabled = False
            cmdConnect.ForeColor = Color.Black
            ' Comm is disposed only when FlgConnect shows an open link; this state is reset here
            ' directly, without calling DisConnect.
            If FlgConnect Then Comm.Dispose()
            FlgConnect = False
        End If

        ' Incoming data is handled on the same tick only while the link is still open after the
        ' port check above.
        If FlgConnect = True Then
            Call UpdateDisp()
        End If
    End Sub

    '-----------------------------------------------------------------------
    'シリアルポート列挙
    '-----------------------------------------------------------------------
    Private Function GetSerialPortNames() As String()
        ' Get a list of serial port names.
        Dim Ports() As String = System.IO.Ports.SerialPort.GetPortNames()
        ' 使用できるポートがあればバブルソート
        If Not Ports.Length = 0 Then
            ' ソート用の数値配列
            Dim SortKey(UBound(Ports)) As Integer
            ' Returns the system's port names sorted by their number, or Nothing when there are
            ' none, so that COM10 does not come before COM2 as plain string order would put it.
            Dim i As Integer        '汎用カウンタ
            Dim Complete As Boolean      'ソート完了/未完了フラグ

            ' COMが後につく数値部分を取り出し、数値配列に格納
            For i = 0 To UBound(Ports)
                ' The number after "COM" is the sort key, so COM10 sorts after COM2. A name that
                ' is not "COM" followed by digits, such as a device path, gets the key 0.
                SortKey(i) = CInt(Val(Ports(i).Substring(3)))
            Next

            ' 文字列配列の並べ替え（数値配列と同期）
            Do
                ' Bubble sort: passes repeat until one pass makes no swap. Example: keys 10, 2, 3
                ' become 2, 10, 3 and then 2, 3, 10 on the first pass; the second pass swaps
                ' nothing and ends the loop.
                Complete = True
                For i = 0 To UBound(Ports) - 1
                    If SortKey(i) > SortKey(i + 1) Then
                        ' Names and keys are swapped together so that each key stays paired with
                        ' its own port name.
                        Swap(Ports(i), Ports(i + 1))
                        Swap(SortKey(i), SortKey(i + 1))
                        Complete = False
                    End If
                Next
            Loop Until Complete
        Else
            ' Nothing instead of an empty array; SetSerialPortList checks for both.
            GetSerialPortNames = Nothing
            Exit Function
        End If

        Return Ports
    End Function

    '-----------------------------------------------------------------------
    'シリアルポート設定
    '-----------------------------------------------------------------------
    Private Sub SetSerialPortList()
        Dim Ports() As String
        Dim i As Integer        '汎用カウンタ
        Dim ArraySame As Boolean     '配列が一致しているかどうか
        Ports = GetSerialPortNames()

        ' With no ports, the cache is cleared too, so the list is treated as changed and rebuilt
        ' once ports come back.
        If IsNothing(Ports) Then
            SerialPortNames = Nothing
            cmbSerialPort.Items.Clear()
            Exit Sub
        Else
            If Ports.Length = 0 Then
                SerialPortNames = Nothing
                cmbSerialPort.Items.Clear()
                Exit Sub
            End If
        End If

        ' Compares the new sorted list with the cached one, item by item, so the combo box is only
        ' rebuilt when ports appear or disappear; rebuilding on every timer tick would reset the
        ' user's selection.
        If IsNothing(SerialPortNames) Then
            ArraySame = False
        ElseIf Ports.Length <> SerialPortNames.Length Then
            ArraySame = False
        Else
            ArraySame = True
            For i = 0 To UBound(Ports)
                If Ports(i) <> SerialPortNames(i) Then
                    ArraySame = False
                    Exit For
                End If
            Next
        End If


        If ArraySame = False Then
            cmbSerialPort.Items.Clear()
            For i = 0 To UBound(Ports)
                cmbSerialPort.Items.Add(Ports(i))
            Next

            ' After a change the last item, the port with the highest number, is selected; this is
            ' often the device that was just plugged in.
            cmbSerialPort.SelectedIndex = UBound(Ports)

            ' The array is cached so that the next tick can compare against it.
            SerialPortNames = Ports
        End If
    End Sub

    '-----------------------------------------------------------------------
    '文字列の値の入れ替え
    '-----------------------------------------------------------------------
    Private Sub Swap(ByRef A As String, ByRef B As String)
        ' Overloads taking ByRef arguments let the port sort exchange array elements in place.
        Dim C As String
        C = A
        A = B
        B = C
    End Sub
    Private Sub Swap(ByRef A As Integer, ByRef B As Integer)
        Dim C As Integer
        C = A
        A = B
        B = C
    End Sub

    '-----------------------------------------------------------------------
    'ディスプレイの更新
    '-----------------------------------------------------------------------
    Private Sub UpdateDisp()

        '現在の状態を取得
        Select Case Comm.OutputMode
            ' Only Detect mode processes the received queue; in Raw and SigProc modes the queued
            ' messages stay unread.
            Case R4266Comm.R4266OutputMode.Detect
                Call UpdateDispDetect()
            Case R4266Comm.R4266OutputMode.Raw
            Case R4266Comm.R4266OutputMode.SigProc
        End Select

    End Sub

    '-----------------------------------------------------------------------
    'ディスプレイの更新
    '-----------------------------------------------------------------------
    Private Sub UpdateDispDetect()

        ' Empties Comm.CmdList in arrival order. Each entry is a two-byte message: byte 0 picks
        ' the item and byte 1 carries its value. After the loop the detection graph is redrawn
        ' once.
        Dim Data() As Byte

        ' Each entry is removed only after it has been handled, so index 0 is always the next
        ' unprocessed message.
        While (Comm.CmdList.Count > 0)

            '一番上のを陥没
            Data = Comm.CmdList(0).Cmd

            '---テキスト
            Call UpdatetxtSendReceive("", Convert.ToString(Data(0), 16) & " " & Convert.ToString(Data(1), 16))

            '判別
            Select Case Data(0)

                ' Approach state: 0 = none, 1 = approaching, 2 = leaving. It is charted as 0, 1 or
                ' -1 so that the graph plots the direction. Any other value is flagged as an
                ' error.
                Case &H80
                    '状態
                    Select Case Data(1)
                        Case &H0
                            lblDetect.Text = If(Isja(), "なし", "None")
                            lblDetectBig.Text = If(Isja(), "非検知", "None")
                            lblDetectBig.BackColor = Color.White
                            DetectData.Add(New DetectChartPoint(0))
                        Case &H1
                            lblDetect.Text = If(Isja(), "接近", "Approaching")
                            lblDetectBig.Text = If(Isja(), "接近", "Approaching")
                            lblDetectBig.BackColor = Color.Lime
                            DetectData.Add(New DetectChartPoint(1))

                            'ビープ
                            If cbDetectBeep.Checked = True Then
                                '音階ドの２オクターブ上(1046.5Hz)　５０ミリ秒鳴らす
                                Console.Beep(1047, 50)
                            End If
                        Case &H2
                            lblDetect.Text = If(Isja(), "離反", "Leaving")
                            lblDetectBig.Text = If(Isja(), "離反", "Leaving")
                            lblDetectBig.BackColor = Color.Salmon
                            DetectData.Add(New DetectChartPoint(-1))

                            'ビープ
                            If cbDetectBeep.Checked = True Then
                                '音階ドの１オクターブ上(523.3Hz)　５０ミリ秒鳴らす
                                Console.Beep(523, 50)
                            End If
                        Case Else
                            'エラー処理
                            Call UARTErrorPC(True)
                    End Select
                ' Code 0x81 reports three separate settings: 0 or 1 is detect or sleep, 2 or 3 is
                ' CW or intermittent, 4 or 5 is auto or manual pulse rate.
                Case &H81
                    '検知・ｽﾘｰﾌﾟ
                    Select Case Data(1)
                        Case &H0
                            lblDetectSleep.Text = If(Isja(), "検知", "Detection")
                        Case &H1
                            lblDetectSleep.Text = If(Isja(), "ｽﾘｰﾌﾟ", "Sleep")
                        Case &H2
                            lblCWPulse.Text = "CW"
                        Case &H3
                            lblCWPulse.Text = If(Isja(), "間欠", "Intermittent")
                        Case &H4
                            lblPulseRateAutoIndep.Text = If(Isja(), "連動", "Auto")
                        Case &H5
                            lblPulseRateAutoIndep.Text = If(Isja(), "独立", "Manual")
                        Case Else
                            'エラー処理
                            Call UARTErrorPC(True)
                    End Select
                ' The threshold is shown raw and as a share of RangeMax. Example: a value of 50
                ' gives 50 * RangeMax / 100 cm, which is half of RangeMax.
                Case &H83
                    lblAmpThreshPQuery.Text = CStr(Data(1))
                    lblAmpThreshPQueryRange.Text = CStr(CInt(Data(1) * RangeMax / 100)) & "cm"
                Case &H85
                    lblAmpThreshMQuery.Text = CStr(Data(1))
                    lblAmpThreshMQueryRange.Text = CStr(CInt(Data(1) * RangeMax / 100)) & "cm"
                ' Time thresholds are counts of SPSAveTimeLen_msec periods, so the time shown is
                ' the value times that length.
                Case &H87
                    lblTimeThreshPQuery.Text = CStr(Data(1))
                    lblTimeThreshPQueryTime.Text = CStr(Data(1) * SPSAveTimeLen_msec) & "ms"
                Case &H89
                    lblTimeThreshMQuery.Text = CStr(Data(1))
                    lblTimeThreshMQueryTime.Text = CStr(Data(1) * SPSAveTimeLen_msec) & "ms"
                ' The supply reading is in steps of 1/20 V. Example: 66 / 20 gives 3.30V.
                Case &H8B
                    lblVddQuery.Text = CStr(Data(1))
                    lblVddQueryVolt.Text = (Data(1) / 20).ToString("0.00") & "V"
                Case &H8D
                    lblPulseRateQuery.Text = CStr(Data(1))
                    lblPulseRateQuerykHz.Text = CStr(Data(1)) & "kHz"
                ' Codes 0xF2 to 0xF6 build a 32-bit SPSValue from five pieces, high part first:
                ' bits 26-31, 20-25 and 14-19 take 6 bits each, and bits 7-13 and 0-6 take 7 bits
                ' each. Each piece first clears its own bit range, so the other bits keep their
                ' values.
                Case &HF2
                    SPSValue = (SPSValue And (Not &HFC000000)) Or ((CInt(Data(1)) And &H3F) << 26)
                Case &HF3
                    SPSValue = (SPSValue And (Not &H3F00000)) Or ((CInt(Data(1)) And &H3F) << 20)
                Case &HF4
                    SPSValue = (SPSValue And (Not &HFC000)) Or ((CInt(Data(1)) And &H3F) << 14)
                Case &HF5
                    SPSValue = (SPSValue And (Not &H3F80)) Or ((CInt(Data(1)) And &H7F) << 7)
                Case &HF6
                    SPSValue = (SPSValue And (Not &H7F)) Or (CInt(Data(1)) And &H7F)
                    ' A chart point is added only when 0xF6 arrives, so the upper pieces must be
                    ' received before it or the point mixes in older bits.
                    SPSData.Add(New SPSChartPoint(SPSValue))
                ' UART error flags from the device: bit 3 is syntax, bit 2 framing, bit 1 parity
                ' and bit 0 overrun. Each is passed on as set or clear.
                Case &HFF
                    Call UARTErrorSyntax((Data(1) And 8) > 0)
                    Call UARTErrorFraming((Data(1) And 4) > 0)
                    Call UARTErrorParity((Data(1) And 2) > 0)
                    Call UARTErrorOverrun((Data(1) And 1) > 0)
                Case &HF0
                    ' Shown as two uppercase hex digits, so 0x0A reads "0A", unlike the unpadded
                    ' hex in the log text above.
                    lblSoftVer.Text = Data(1).ToString("X2")
                Case Else
                    'エラー処理
                    Call UARTErrorPC(True)

            End Select


            '陥没した物を削除
            Comm.CmdList.RemoveAt(0)
        End While

        'グラフ更新
        Call UpdateDetectGraph()
    End Sub


#Region "defineenum"
#End Region


End Class
