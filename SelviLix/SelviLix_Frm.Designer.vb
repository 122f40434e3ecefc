Partial Class SelviLix_Frm
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SelviLix_Frm))
        Dim ChartArea1 As System.Windows.Forms.DataVisualization.Charting.ChartArea = New System.Windows.Forms.DataVisualization.Charting.ChartArea()
        Dim CustomLabel1 As System.Windows.Forms.DataVisualization.Charting.CustomLabel = New System.Windows.Forms.DataVisualization.Charting.CustomLabel()
        Dim CustomLabel2 As System.Windows.Forms.DataVisualization.Charting.CustomLabel = New System.Windows.Forms.DataVisualization.Charting.CustomLabel()
        Dim CustomLabel3 As System.Windows.Forms.DataVisualization.Charting.CustomLabel = New System.Windows.Forms.DataVisualization.Charting.CustomLabel()
        Dim Series1 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Dim ChartArea2 As System.Windows.Forms.DataVisualization.Charting.ChartArea = New System.Windows.Forms.DataVisualization.Charting.ChartArea()
        Dim Legend1 As System.Windows.Forms.DataVisualization.Charting.Legend = New System.Windows.Forms.DataVisualization.Charting.Legend()
        Dim Series2 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Dim DataPoint1 As System.Windows.Forms.DataVisualization.Charting.DataPoint = New System.Windows.Forms.DataVisualization.Charting.DataPoint(0.0R, 0.0R)
        Dim ChartArea3 As System.Windows.Forms.DataVisualization.Charting.ChartArea = New System.Windows.Forms.DataVisualization.Charting.ChartArea()
        Dim Legend2 As System.Windows.Forms.DataVisualization.Charting.Legend = New System.Windows.Forms.DataVisualization.Charting.Legend()
        Dim Series3 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Dim DataPoint2 As System.Windows.Forms.DataVisualization.Charting.DataPoint = New System.Windows.Forms.DataVisualization.Charting.DataPoint(0.0R, 0.0R)
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.cmdConnect = New System.Windows.Forms.Button()
        Me.cmbSerialPort = New System.Windows.Forms.ComboBox()
        Me.tlpLeftUnder = New System.Windows.Forms.TableLayoutPanel()
        Me.cmbBaudRate = New System.Windows.Forms.ComboBox()
        Me.lblRangeMax = New System.Windows.Forms.Label()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.cmbModel = New System.Windows.Forms.ComboBox()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.cmdOutputRawLeft = New System.Windows.Forms.Button()
        Me.cmdOutputSigProcLeft = New System.Windows.Forms.Button()
        Me.cmdOutputDetectLeft = New System.Windows.Forms.Button()
        Me.lblOutputModeBig = New System.Windows.Forms.Label()
        Me.tab1 = New System.Windows.Forms.TabControl()
        Me.tpDetect = New System.Windows.Forms.TabPage()
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel36 = New System.Windows.Forms.TableLayoutPanel()
        Me.txtReceive = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.TableLayoutPanel5 = New System.Windows.Forms.TableLayoutPanel()
        Me.chartDetect = New System.Windows.Forms.DataVisualization.Charting.Chart()
        Me.TableLayoutPanel37 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.cmbXScaleDetect = New System.Windows.Forms.ComboBox()
        Me.TableLayoutPanel58 = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel59 = New System.Windows.Forms.TableLayoutPanel()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.lblDetectBig = New System.Windows.Forms.Label()
        Me.TableLayoutPanel24 = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel4 = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel62 = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel63 = New System.Windows.Forms.TableLayoutPanel()
        Me.lblPulseRateQuery = New System.Windows.Forms.Label()
        Me.lblPulseRateQuerykHz = New System.Windows.Forms.Label()
        Me.cmdPulseRateQuery = New System.Windows.Forms.Button()
        Me.TableLayoutPanel60 = New System.Windows.Forms.TableLayoutPanel()
        Me.cmbPulseRate = New System.Windows.Forms.ComboBox()
        Me.cmdPulseRateSet = New System.Windows.Forms.Button()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.TableLayoutPanel22 = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel25 = New System.Windows.Forms.TableLayoutPanel()
        Me.lblVddQuery = New System.Windows.Forms.Label()
        Me.lblVddQueryVolt = New System.Windows.Forms.Label()
        Me.cmdVddQuery = New System.Windows.Forms.Button()
        Me.TableLayoutPanel21 = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel23 = New System.Windows.Forms.TableLayoutPanel()
        Me.lblVddSetVolt = New System.Windows.Forms.Label()
        Me.txtVddSet = New System.Windows.Forms.TextBox()
        Me.cmdVddSet = New System.Windows.Forms.Button()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.TableLayoutPanel12 = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel20 = New System.Windows.Forms.TableLayoutPanel()
        Me.lblTimeThreshMQuery = New System.Windows.Forms.Label()
        Me.lblTimeThreshMQueryTime = New System.Windows.Forms.Label()
        Me.TableLayoutPanel19 = New System.Windows.Forms.TableLayoutPanel()
        Me.lblTimeThreshPQuery = New System.Windows.Forms.Label()
        Me.lblTimeThreshPQueryTime = New System.Windows.Forms.Label()
        Me.cmdTimeThreshMQuery = New System.Windows.Forms.Button()
        Me.cmdTimeThreshPQuery = New System.Windows.Forms.Button()
        Me.TableLayoutPanel11 = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel16 = New System.Windows.Forms.TableLayoutPanel()
        Me.lblTimeThreshMSetTime = New System.Windows.Forms.Label()
        Me.txtTimeThreshMSet = New System.Windows.Forms.TextBox()
        Me.TableLayoutPanel15 = New System.Windows.Forms.TableLayoutPanel()
        Me.lblTimeThreshPSetTime = New System.Windows.Forms.Label()
        Me.txtTimeThreshPSet = New System.Windows.Forms.TextBox()
        Me.cmdTimeThreshMSet = New System.Windows.Forms.Button()
        Me.cmdTimeThreshPSet = New System.Windows.Forms.Button()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.TableLayoutPanel10 = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel18 = New System.Windows.Forms.TableLayoutPanel()
        Me.lblAmpThreshMQuery = New System.Windows.Forms.Label()
        Me.lblAmpThreshMQueryRange = New System.Windows.Forms.Label()
        Me.TableLayoutPanel17 = New System.Windows.Forms.TableLayoutPanel()
        Me.lblAmpThreshPQuery = New System.Windows.Forms.Label()
        Me.lblAmpThreshPQueryRange = New System.Windows.Forms.Label()
        Me.cmdAmpThreshMQuery = New System.Windows.Forms.Button()
        Me.cmdAmpThreshPQuery = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TableLayoutPanel8 = New System.Windows.Forms.TableLayoutPanel()
        Me.lblPulseRateAutoIndep = New System.Windows.Forms.Label()
        Me.cmdPulseRateAutoIndep = New System.Windows.Forms.Button()
        Me.lblCWPulse = New System.Windows.Forms.Label()
        Me.lblDetectSleep = New System.Windows.Forms.Label()
        Me.cmdCWPulse = New System.Windows.Forms.Button()
        Me.cmdDetectSleep = New System.Windows.Forms.Button()
        Me.TableLayoutPanel7 = New System.Windows.Forms.TableLayoutPanel()
        Me.cmdPulseRateAuto = New System.Windows.Forms.Button()
        Me.cmdPulseRateIndep = New System.Windows.Forms.Button()
        Me.cmdModeCW = New System.Windows.Forms.Button()
        Me.cmdModePulse = New System.Windows.Forms.Button()
        Me.cmdModeSleep = New System.Windows.Forms.Button()
        Me.cmdModeDetect = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TableLayoutPanel6 = New System.Windows.Forms.TableLayoutPanel()
        Me.lblDetect = New System.Windows.Forms.Label()
        Me.cmdDetectQuery = New System.Windows.Forms.Button()
        Me.TableLayoutPanel9 = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel14 = New System.Windows.Forms.TableLayoutPanel()
        Me.lblAmpThreshMSetRange = New System.Windows.Forms.Label()
        Me.txtAmpThreshMSet = New System.Windows.Forms.TextBox()
        Me.cmdAmpThreshMSet = New System.Windows.Forms.Button()
        Me.cmdAmpThreshPSet = New System.Windows.Forms.Button()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.TableLayoutPanel13 = New System.Windows.Forms.TableLayoutPanel()
        Me.lblAmpThreshPSetRange = New System.Windows.Forms.Label()
        Me.txtAmpThreshPSet = New System.Windows.Forms.TextBox()
        Me.TableLayoutPanel26 = New System.Windows.Forms.TableLayoutPanel()
        Me.tlpOutput = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel34 = New System.Windows.Forms.TableLayoutPanel()
        Me.lblOutput = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.TableLayoutPanel32 = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel33 = New System.Windows.Forms.TableLayoutPanel()
        Me.cmdOutputRaw = New System.Windows.Forms.Button()
        Me.cmdOutputSigProc = New System.Windows.Forms.Button()
        Me.cmdOutputDetect = New System.Windows.Forms.Button()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.cmdDumpUART = New System.Windows.Forms.Button()
        Me.TableLayoutPanel27 = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel30 = New System.Windows.Forms.TableLayoutPanel()
        Me.lblSoftVer = New System.Windows.Forms.Label()
        Me.cmdSoftVer = New System.Windows.Forms.Button()
        Me.cmdReset = New System.Windows.Forms.Button()
        Me.TableLayoutPanel28 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.TableLayoutPanel29 = New System.Windows.Forms.TableLayoutPanel()
        Me.cmdUARTErrorClear = New System.Windows.Forms.Button()
        Me.lblUARTErrorPC = New System.Windows.Forms.Label()
        Me.lblUARTErrorParity = New System.Windows.Forms.Label()
        Me.lblUARTErrorOverrun = New System.Windows.Forms.Label()
        Me.lblUARTErrorSyntax = New System.Windows.Forms.Label()
        Me.lblUARTErrorFraming = New System.Windows.Forms.Label()
        Me.tabExtend = New System.Windows.Forms.TabControl()
        Me.tpTiming1 = New System.Windows.Forms.TabPage()
        Me.cbDetectBeep = New System.Windows.Forms.CheckBox()
        Me.TableLayoutPanel35 = New System.Windows.Forms.TableLayoutPanel()
        Me.txtSend = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.tpRaw = New System.Windows.Forms.TabPage()
        Me.tlpGraph = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel38 = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel39 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.txtPathDst = New System.Windows.Forms.TextBox()
        Me.TableLayoutPanel40 = New System.Windows.Forms.TableLayoutPanel()
        Me.cmbMaxFreqRaw = New System.Windows.Forms.ComboBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.cmbYScaleFFTRaw = New System.Windows.Forms.ComboBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.cbAutoScaleFFTRaw = New System.Windows.Forms.CheckBox()
        Me.chartFFTRaw = New System.Windows.Forms.DataVisualization.Charting.Chart()
        Me.chartVtRaw = New System.Windows.Forms.DataVisualization.Charting.Chart()
        Me.TableLayoutPanel41 = New System.Windows.Forms.TableLayoutPanel()
        Me.txtVtppQ = New System.Windows.Forms.TextBox()
        Me.txtVtppI = New System.Windows.Forms.TextBox()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.txt8VtRMSQ = New System.Windows.Forms.TextBox()
        Me.txt8VtRMSI = New System.Windows.Forms.TextBox()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.txtVtRMSI = New System.Windows.Forms.TextBox()
        Me.txtVtRMSQ = New System.Windows.Forms.TextBox()
        Me.txtDataRate = New System.Windows.Forms.TextBox()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.cmbYScaleVtRaw = New System.Windows.Forms.ComboBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.cbAutoScaleVtRaw = New System.Windows.Forms.CheckBox()
        Me.prgbMeas = New System.Windows.Forms.ProgressBar()
        Me.TableLayoutPanel42 = New System.Windows.Forms.TableLayoutPanel()
        Me.cbToneAscend = New System.Windows.Forms.CheckBox()
        Me.cmdDataSaveRawMulti = New System.Windows.Forms.Button()
        Me.TableLayoutPanel46 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.txtVddRaw = New System.Windows.Forms.TextBox()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.cbTickBeepRaw = New System.Windows.Forms.CheckBox()
        Me.TableLayoutPanel43 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.txtSelfTimerRaw = New System.Windows.Forms.TextBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.cbSelfTimerRaw = New System.Windows.Forms.CheckBox()
        Me.cmdStartStopRaw = New System.Windows.Forms.Button()
        Me.TableLayoutPanel44 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.txtDataSaveLengthRaw = New System.Windows.Forms.TextBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.cmdDataSaveRaw = New System.Windows.Forms.Button()
        Me.TableLayoutPanel45 = New System.Windows.Forms.TableLayoutPanel()
        Me.cmbDataLengthRaw = New System.Windows.Forms.ComboBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.timDispUpdate = New System.Windows.Forms.Timer(Me.components)
        Me.TableLayoutPanel1.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.tlpLeftUnder.SuspendLayout()
        Me.tab1.SuspendLayout()
        Me.tpDetect.SuspendLayout()
        Me.TableLayoutPanel3.SuspendLayout()
        Me.TableLayoutPanel36.SuspendLayout()
        Me.TableLayoutPanel5.SuspendLayout()
        CType(Me.chartDetect, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel37.SuspendLayout()
        Me.TableLayoutPanel58.SuspendLayout()
        Me.TableLayoutPanel59.SuspendLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel24.SuspendLayout()
        Me.TableLayoutPanel4.SuspendLayout()
        Me.TableLayoutPanel62.SuspendLayout()
        Me.TableLayoutPanel63.SuspendLayout()
        Me.TableLayoutPanel60.SuspendLayout()
        Me.TableLayoutPanel22.SuspendLayout()
        Me.TableLayoutPanel25.SuspendLayout()
        Me.TableLayoutPanel21.SuspendLayout()
        Me.TableLayoutPanel23.SuspendLayout()
        Me.TableLayoutPanel12.SuspendLayout()
        Me.TableLayoutPanel20.SuspendLayout()
        Me.TableLayoutPanel19.SuspendLayout()
        Me.TableLayoutPanel11.SuspendLayout()
        Me.TableLayoutPanel16.SuspendLayout()
        Me.TableLayoutPanel15.SuspendLayout()
        Me.TableLayoutPanel10.SuspendLayout()
        Me.TableLayoutPanel18.SuspendLayout()
        Me.TableLayoutPanel17.SuspendLayout()
        Me.TableLayoutPanel8.SuspendLayout()
        Me.TableLayoutPanel7.SuspendLayout()
        Me.TableLayoutPanel6.SuspendLayout()
        Me.TableLayoutPanel9.SuspendLayout()
        Me.TableLayoutPanel14.SuspendLayout()
        Me.TableLayoutPanel13.SuspendLayout()
        Me.TableLayoutPanel26.SuspendLayout()
        Me.tlpOutput.SuspendLayout()
        Me.TableLayoutPanel34.SuspendLayout()
        Me.TableLayoutPanel32.SuspendLayout()
        Me.TableLayoutPanel33.SuspendLayout()
        Me.TableLayoutPanel27.SuspendLayout()
        Me.TableLayoutPanel30.SuspendLayout()
        Me.TableLayoutPanel28.SuspendLayout()
        Me.TableLayoutPanel29.SuspendLayout()
        Me.tabExtend.SuspendLayout()
        Me.TableLayoutPanel35.SuspendLayout()
        Me.tpRaw.SuspendLayout()
        Me.tlpGraph.SuspendLayout()
        Me.TableLayoutPanel38.SuspendLayout()
        Me.TableLayoutPanel39.SuspendLayout()
        Me.TableLayoutPanel40.SuspendLayout()
        CType(Me.chartFFTRaw, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chartVtRaw, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel41.SuspendLayout()
        Me.TableLayoutPanel42.SuspendLayout()
        Me.TableLayoutPanel46.SuspendLayout()
        Me.TableLayoutPanel43.SuspendLayout()
        Me.TableLayoutPanel44.SuspendLayout()
        Me.TableLayoutPanel45.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        resources.ApplyResources(Me.TableLayoutPanel1, "TableLayoutPanel1")
        Me.TableLayoutPanel1.Controls.Add(Me.TableLayoutPanel2, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.tab1, 1, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        '
        'TableLayoutPanel2
        '
        resources.ApplyResources(Me.TableLayoutPanel2, "TableLayoutPanel2")
        Me.TableLayoutPanel2.Controls.Add(Me.cmdConnect, 0, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.cmbSerialPort, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.tlpLeftUnder, 0, 2)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        '
        'cmdConnect
        '
        resources.ApplyResources(Me.cmdConnect, "cmdConnect")
        Me.cmdConnect.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdConnect.Name = "cmdConnect"
        Me.cmdConnect.UseVisualStyleBackColor = True
        '
        'cmbSerialPort
        '
        resources.ApplyResources(Me.cmbSerialPort, "cmbSerialPort")
        Me.cmbSerialPort.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSerialPort.FormattingEnabled = True
        Me.cmbSerialPort.Name = "cmbSerialPort"
        '
        'tlpLeftUnder
        '
        resources.ApplyResources(Me.tlpLeftUnder, "tlpLeftUnder")
        Me.tlpLeftUnder.Controls.Add(Me.cmbBaudRate, 0, 8)
        Me.tlpLeftUnder.Controls.Add(Me.lblRangeMax, 0, 3)
        Me.tlpLeftUnder.Controls.Add(Me.Label41, 0, 2)
        Me.tlpLeftUnder.Controls.Add(Me.cmbModel, 0, 1)
        Me.tlpLeftUnder.Controls.Add(Me.Label40, 0, 0)
        Me.tlpLeftUnder.Controls.Add(Me.cmdOutputRawLeft, 0, 7)
        Me.tlpLeftUnder.Controls.Add(Me.cmdOutputSigProcLeft, 0, 6)
        Me.tlpLeftUnder.Controls.Add(Me.cmdOutputDetectLeft, 0, 5)
        Me.tlpLeftUnder.Controls.Add(Me.lblOutputModeBig, 0, 4)
        Me.tlpLeftUnder.Name = "tlpLeftUnder"
        '
        'cmbBaudRate
        '
        resources.ApplyResources(Me.cmbBaudRate, "cmbBaudRate")
        Me.cmbBaudRate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbBaudRate.FormattingEnabled = True
        Me.cmbBaudRate.Items.AddRange(New Object() {resources.GetString("cmbBaudRate.Items"), resources.GetString("cmbBaudRate.Items1"), resources.GetString("cmbBaudRate.Items2"), resources.GetString("cmbBaudRate.Items3"), resources.GetString("cmbBaudRate.Items4"), resources.GetString("cmbBaudRate.Items5"), resources.GetString("cmbBaudRate.Items6"), resources.GetString("cmbBaudRate.Items7")})
        Me.cmbBaudRate.Name = "cmbBaudRate"
        '
        'lblRangeMax
        '
        resources.ApplyResources(Me.lblRangeMax, "lblRangeMax")
        Me.lblRangeMax.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblRangeMax.Name = "lblRangeMax"
        '
        'Label41
        '
        resources.ApplyResources(Me.Label41, "Label41")
        Me.Label41.Name = "Label41"
        '
        'cmbModel
        '
        resources.ApplyResources(Me.cmbModel, "cmbModel")
        Me.cmbModel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbModel.FormattingEnabled = True
        Me.cmbModel.Items.AddRange(New Object() {resources.GetString("cmbModel.Items"), resources.GetString("cmbModel.Items1"), resources.GetString("cmbModel.Items2"), resources.GetString("cmbModel.Items3")})
        Me.cmbModel.Name = "cmbModel"
        '
        'Label40
        '
        resources.ApplyResources(Me.Label40, "Label40")
        Me.Label40.Name = "Label40"
        '
        'cmdOutputRawLeft
        '
        resources.ApplyResources(Me.cmdOutputRawLeft, "cmdOutputRawLeft")
        Me.cmdOutputRawLeft.Name = "cmdOutputRawLeft"
        Me.cmdOutputRawLeft.UseVisualStyleBackColor = True
        '
        'cmdOutputSigProcLeft
        '
        resources.ApplyResources(Me.cmdOutputSigProcLeft, "cmdOutputSigProcLeft")
        Me.cmdOutputSigProcLeft.Name = "cmdOutputSigProcLeft"
        Me.cmdOutputSigProcLeft.UseVisualStyleBackColor = True
        '
        'cmdOutputDetectLeft
        '
        resources.ApplyResources(Me.cmdOutputDetectLeft, "cmdOutputDetectLeft")
        Me.cmdOutputDetectLeft.Name = "cmdOutputDetectLeft"
        Me.cmdOutputDetectLeft.UseVisualStyleBackColor = True
        '
        'lblOutputModeBig
        '
        resources.ApplyResources(Me.lblOutputModeBig, "lblOutputModeBig")
        Me.lblOutputModeBig.Name = "lblOutputModeBig"
        '
        'tab1
        '
        resources.ApplyResources(Me.tab1, "tab1")
        Me.tab1.Controls.Add(Me.tpDetect)
        Me.tab1.Controls.Add(Me.tpRaw)
        Me.tab1.Name = "tab1"
        Me.tab1.SelectedIndex = 0
        '
        'tpDetect
        '
        resources.ApplyResources(Me.tpDetect, "tpDetect")
        Me.tpDetect.Controls.Add(Me.TableLayoutPanel3)
        Me.tpDetect.Name = "tpDetect"
        Me.tpDetect.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel3
        '
        resources.ApplyResources(Me.TableLayoutPanel3, "TableLayoutPanel3")
        Me.TableLayoutPanel3.Controls.Add(Me.TableLayoutPanel36, 2, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.TableLayoutPanel5, 3, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.TableLayoutPanel24, 0, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.TableLayoutPanel35, 1, 0)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        '
        'TableLayoutPanel36
        '
        resources.ApplyResources(Me.TableLayoutPanel36, "TableLayoutPanel36")
        Me.TableLayoutPanel36.Controls.Add(Me.txtReceive, 0, 1)
        Me.TableLayoutPanel36.Controls.Add(Me.Label16, 0, 0)
        Me.TableLayoutPanel36.Name = "TableLayoutPanel36"
        '
        'txtReceive
        '
        resources.ApplyResources(Me.txtReceive, "txtReceive")
        Me.txtReceive.Name = "txtReceive"
        Me.txtReceive.ReadOnly = True
        '
        'Label16
        '
        resources.ApplyResources(Me.Label16, "Label16")
        Me.Label16.Name = "Label16"
        '
        'TableLayoutPanel5
        '
        resources.ApplyResources(Me.TableLayoutPanel5, "TableLayoutPanel5")
        Me.TableLayoutPanel5.Controls.Add(Me.chartDetect, 0, 1)
        Me.TableLayoutPanel5.Controls.Add(Me.TableLayoutPanel37, 0, 2)
        Me.TableLayoutPanel5.Controls.Add(Me.TableLayoutPanel58, 0, 0)
        Me.TableLayoutPanel5.Name = "TableLayoutPanel5"
        '
        'chartDetect
        '
        resources.ApplyResources(Me.chartDetect, "chartDetect")
        Me.chartDetect.BorderlineColor = System.Drawing.Color.Black
        Me.chartDetect.BorderlineDashStyle = System.Windows.Forms.DataVisualization.Charting.ChartDashStyle.Solid
        ChartArea1.AxisX.Enabled = System.Windows.Forms.DataVisualization.Charting.AxisEnabled.[True]
        ChartArea1.AxisX.Maximum = 10.0R
        ChartArea1.AxisX.Minimum = 0.0R
        CustomLabel1.FromPosition = 0.5R
        CustomLabel1.Text = "Approaching"
        CustomLabel1.ToPosition = 1.5R
        CustomLabel2.FromPosition = -0.5R
        CustomLabel2.Text = "None"
        CustomLabel2.ToPosition = 0.5R
        CustomLabel3.FromPosition = -1.5R
        CustomLabel3.Text = "Leaving"
        CustomLabel3.ToPosition = -0.5R
        ChartArea1.AxisY.CustomLabels.Add(CustomLabel1)
        ChartArea1.AxisY.CustomLabels.Add(CustomLabel2)
        ChartArea1.AxisY.CustomLabels.Add(CustomLabel3)
        ChartArea1.AxisY.Enabled = System.Windows.Forms.DataVisualization.Charting.AxisEnabled.[True]
        ChartArea1.AxisY.LabelStyle.Interval = 0.5R
        ChartArea1.AxisY.MajorGrid.Enabled = False
        ChartArea1.AxisY.MajorGrid.Interval = 0.5R
        ChartArea1.AxisY.MajorTickMark.Interval = 1.0R
        ChartArea1.AxisY.MajorTickMark.IntervalOffset = 0.5R
        ChartArea1.AxisY.MajorTickMark.IntervalOffsetType = System.Windows.Forms.DataVisualization.Charting.DateTimeIntervalType.Auto
        ChartArea1.AxisY.MajorTickMark.IntervalType = System.Windows.Forms.DataVisualization.Charting.DateTimeIntervalType.Auto
        ChartArea1.AxisY.Maximum = 1.5R
        ChartArea1.AxisY.Minimum = -1.5R
        ChartArea1.BorderDashStyle = System.Windows.Forms.DataVisualization.Charting.ChartDashStyle.Solid
        ChartArea1.Name = "ChartArea1"
        Me.chartDetect.ChartAreas.Add(ChartArea1)
        Me.chartDetect.Name = "chartDetect"
        Series1.BorderColor = System.Drawing.Color.DarkBlue
        Series1.BorderWidth = 2
        Series1.ChartArea = "ChartArea1"
        Series1.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.StepLine
        Series1.Color = System.Drawing.Color.DarkBlue
        Series1.Name = "Series1"
        Me.chartDetect.Series.Add(Series1)
        '
        'TableLayoutPanel37
        '
        resources.ApplyResources(Me.TableLayoutPanel37, "TableLayoutPanel37")
        Me.TableLayoutPanel37.Controls.Add(Me.Label17, 0, 0)
        Me.TableLayoutPanel37.Controls.Add(Me.cmbXScaleDetect, 1, 0)
        Me.TableLayoutPanel37.Name = "TableLayoutPanel37"
        '
        'Label17
        '
        resources.ApplyResources(Me.Label17, "Label17")
        Me.Label17.Name = "Label17"
        '
        'cmbXScaleDetect
        '
        resources.ApplyResources(Me.cmbXScaleDetect, "cmbXScaleDetect")
        Me.cmbXScaleDetect.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbXScaleDetect.FormattingEnabled = True
        Me.cmbXScaleDetect.Items.AddRange(New Object() {resources.GetString("cmbXScaleDetect.Items"), resources.GetString("cmbXScaleDetect.Items1"), resources.GetString("cmbXScaleDetect.Items2"), resources.GetString("cmbXScaleDetect.Items3"), resources.GetString("cmbXScaleDetect.Items4"), resources.GetString("cmbXScaleDetect.Items5"), resources.GetString("cmbXScaleDetect.Items6"), resources.GetString("cmbXScaleDetect.Items7"), resources.GetString("cmbXScaleDetect.Items8"), resources.GetString("cmbXScaleDetect.Items9")})
        Me.cmbXScaleDetect.Name = "cmbXScaleDetect"
        '
        'TableLayoutPanel58
        '
        resources.ApplyResources(Me.TableLayoutPanel58, "TableLayoutPanel58")
        Me.TableLayoutPanel58.Controls.Add(Me.TableLayoutPanel59, 1, 0)
        Me.TableLayoutPanel58.Controls.Add(Me.lblDetectBig, 0, 0)
        Me.TableLayoutPanel58.Name = "TableLayoutPanel58"
        '
        'TableLayoutPanel59
        '
        resources.ApplyResources(Me.TableLayoutPanel59, "TableLayoutPanel59")
        Me.TableLayoutPanel59.Controls.Add(Me.PictureBox3, 0, 1)
        Me.TableLayoutPanel59.Controls.Add(Me.PictureBox1, 0, 0)
        Me.TableLayoutPanel59.Name = "TableLayoutPanel59"
        '
        'PictureBox3
        '
        resources.ApplyResources(Me.PictureBox3, "PictureBox3")
        Me.PictureBox3.BackColor = System.Drawing.Color.White
        Me.PictureBox3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.TabStop = False
        '
        'PictureBox1
        '
        resources.ApplyResources(Me.PictureBox1, "PictureBox1")
        Me.PictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.TabStop = False
        '
        'lblDetectBig
        '
        resources.ApplyResources(Me.lblDetectBig, "lblDetectBig")
        Me.lblDetectBig.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblDetectBig.Name = "lblDetectBig"
        '
        'TableLayoutPanel24
        '
        resources.ApplyResources(Me.TableLayoutPanel24, "TableLayoutPanel24")
        Me.TableLayoutPanel24.Controls.Add(Me.TableLayoutPanel4, 0, 0)
        Me.TableLayoutPanel24.Controls.Add(Me.TableLayoutPanel26, 0, 1)
        Me.TableLayoutPanel24.Name = "TableLayoutPanel24"
        '
        'TableLayoutPanel4
        '
        resources.ApplyResources(Me.TableLayoutPanel4, "TableLayoutPanel4")
        Me.TableLayoutPanel4.Controls.Add(Me.TableLayoutPanel62, 2, 6)
        Me.TableLayoutPanel4.Controls.Add(Me.TableLayoutPanel60, 1, 6)
        Me.TableLayoutPanel4.Controls.Add(Me.Label42, 0, 6)
        Me.TableLayoutPanel4.Controls.Add(Me.TableLayoutPanel22, 2, 4)
        Me.TableLayoutPanel4.Controls.Add(Me.TableLayoutPanel21, 1, 4)
        Me.TableLayoutPanel4.Controls.Add(Me.Label12, 0, 4)
        Me.TableLayoutPanel4.Controls.Add(Me.TableLayoutPanel12, 2, 3)
        Me.TableLayoutPanel4.Controls.Add(Me.TableLayoutPanel11, 1, 3)
        Me.TableLayoutPanel4.Controls.Add(Me.Label9, 0, 3)
        Me.TableLayoutPanel4.Controls.Add(Me.TableLayoutPanel10, 2, 2)
        Me.TableLayoutPanel4.Controls.Add(Me.Label6, 0, 2)
        Me.TableLayoutPanel4.Controls.Add(Me.TableLayoutPanel8, 2, 5)
        Me.TableLayoutPanel4.Controls.Add(Me.TableLayoutPanel7, 1, 5)
        Me.TableLayoutPanel4.Controls.Add(Me.Label5, 0, 5)
        Me.TableLayoutPanel4.Controls.Add(Me.Label1, 0, 1)
        Me.TableLayoutPanel4.Controls.Add(Me.Label2, 1, 0)
        Me.TableLayoutPanel4.Controls.Add(Me.Label3, 2, 0)
        Me.TableLayoutPanel4.Controls.Add(Me.TableLayoutPanel6, 2, 1)
        Me.TableLayoutPanel4.Controls.Add(Me.TableLayoutPanel9, 1, 2)
        Me.TableLayoutPanel4.Name = "TableLayoutPanel4"
        '
        'TableLayoutPanel62
        '
        resources.ApplyResources(Me.TableLayoutPanel62, "TableLayoutPanel62")
        Me.TableLayoutPanel62.Controls.Add(Me.TableLayoutPanel63, 1, 0)
        Me.TableLayoutPanel62.Controls.Add(Me.cmdPulseRateQuery, 0, 0)
        Me.TableLayoutPanel62.Name = "TableLayoutPanel62"
        '
        'TableLayoutPanel63
        '
        resources.ApplyResources(Me.TableLayoutPanel63, "TableLayoutPanel63")
        Me.TableLayoutPanel63.Controls.Add(Me.lblPulseRateQuery, 0, 0)
        Me.TableLayoutPanel63.Controls.Add(Me.lblPulseRateQuerykHz, 0, 1)
        Me.TableLayoutPanel63.Name = "TableLayoutPanel63"
        '
        'lblPulseRateQuery
        '
        resources.ApplyResources(Me.lblPulseRateQuery, "lblPulseRateQuery")
        Me.lblPulseRateQuery.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblPulseRateQuery.Name = "lblPulseRateQuery"
        '
        'lblPulseRateQuerykHz
        '
        resources.ApplyResources(Me.lblPulseRateQuerykHz, "lblPulseRateQuerykHz")
        Me.lblPulseRateQuerykHz.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblPulseRateQuerykHz.Name = "lblPulseRateQuerykHz"
        '
        'cmdPulseRateQuery
        '
        resources.ApplyResources(Me.cmdPulseRateQuery, "cmdPulseRateQuery")
        Me.cmdPulseRateQuery.Name = "cmdPulseRateQuery"
        Me.cmdPulseRateQuery.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel60
        '
        resources.ApplyResources(Me.TableLayoutPanel60, "TableLayoutPanel60")
        Me.TableLayoutPanel60.Controls.Add(Me.cmbPulseRate, 0, 0)
        Me.TableLayoutPanel60.Controls.Add(Me.cmdPulseRateSet, 1, 0)
        Me.TableLayoutPanel60.Name = "TableLayoutPanel60"
        '
        'cmbPulseRate
        '
        resources.ApplyResources(Me.cmbPulseRate, "cmbPulseRate")
        Me.cmbPulseRate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPulseRate.FormattingEnabled = True
        Me.cmbPulseRate.Items.AddRange(New Object() {resources.GetString("cmbPulseRate.Items"), resources.GetString("cmbPulseRate.Items1"), resources.GetString("cmbPulseRate.Items2"), resources.GetString("cmbPulseRate.Items3"), resources.GetString("cmbPulseRate.Items4"), resources.GetString("cmbPulseRate.Items5"), resources.GetString("cmbPulseRate.Items6"), resources.GetString("cmbPulseRate.Items7")})
        Me.cmbPulseRate.Name = "cmbPulseRate"
        '
        'cmdPulseRateSet
        '
        resources.ApplyResources(Me.cmdPulseRateSet, "cmdPulseRateSet")
        Me.cmdPulseRateSet.Name = "cmdPulseRateSet"
        Me.cmdPulseRateSet.UseVisualStyleBackColor = True
        '
        'Label42
        '
        resources.ApplyResources(Me.Label42, "Label42")
        Me.Label42.Name = "Label42"
        '
        'TableLayoutPanel22
        '
        resources.ApplyResources(Me.TableLayoutPanel22, "TableLayoutPanel22")
        Me.TableLayoutPanel22.Controls.Add(Me.TableLayoutPanel25, 1, 0)
        Me.TableLayoutPanel22.Controls.Add(Me.cmdVddQuery, 0, 0)
        Me.TableLayoutPanel22.Name = "TableLayoutPanel22"
        '
        'TableLayoutPanel25
        '
        resources.ApplyResources(Me.TableLayoutPanel25, "TableLayoutPanel25")
        Me.TableLayoutPanel25.Controls.Add(Me.lblVddQuery, 0, 0)
        Me.TableLayoutPanel25.Controls.Add(Me.lblVddQueryVolt, 0, 1)
        Me.TableLayoutPanel25.Name = "TableLayoutPanel25"
        '
        'lblVddQuery
        '
        resources.ApplyResources(Me.lblVddQuery, "lblVddQuery")
        Me.lblVddQuery.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblVddQuery.Name = "lblVddQuery"
        '
        'lblVddQueryVolt
        '
        resources.ApplyResources(Me.lblVddQueryVolt, "lblVddQueryVolt")
        Me.lblVddQueryVolt.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblVddQueryVolt.Name = "lblVddQueryVolt"
        '
        'cmdVddQuery
        '
        resources.ApplyResources(Me.cmdVddQuery, "cmdVddQuery")
        Me.cmdVddQuery.Name = "cmdVddQuery"
        Me.cmdVddQuery.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel21
        '
        resources.ApplyResources(Me.TableLayoutPanel21, "TableLayoutPanel21")
        Me.TableLayoutPanel21.Controls.Add(Me.TableLayoutPanel23, 0, 0)
        Me.TableLayoutPanel21.Controls.Add(Me.cmdVddSet, 1, 0)
        Me.TableLayoutPanel21.Name = "TableLayoutPanel21"
        '
        'TableLayoutPanel23
        '
        resources.ApplyResources(Me.TableLayoutPanel23, "TableLayoutPanel23")
        Me.TableLayoutPanel23.Controls.Add(Me.lblVddSetVolt, 0, 1)
        Me.TableLayoutPanel23.Controls.Add(Me.txtVddSet, 0, 0)
        Me.TableLayoutPanel23.Name = "TableLayoutPanel23"
        '
        'lblVddSetVolt
        '
        resources.ApplyResources(Me.lblVddSetVolt, "lblVddSetVolt")
        Me.lblVddSetVolt.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblVddSetVolt.Name = "lblVddSetVolt"
        '
        'txtVddSet
        '
        resources.ApplyResources(Me.txtVddSet, "txtVddSet")
        Me.txtVddSet.Name = "txtVddSet"
        '
        'cmdVddSet
        '
        resources.ApplyResources(Me.cmdVddSet, "cmdVddSet")
        Me.cmdVddSet.Name = "cmdVddSet"
        Me.cmdVddSet.UseVisualStyleBackColor = True
        '
        'Label12
        '
        resources.ApplyResources(Me.Label12, "Label12")
        Me.Label12.Name = "Label12"
        '
        'TableLayoutPanel12
        '
        resources.ApplyResources(Me.TableLayoutPanel12, "TableLayoutPanel12")
        Me.TableLayoutPanel12.Controls.Add(Me.TableLayoutPanel20, 1, 1)
        Me.TableLayoutPanel12.Controls.Add(Me.TableLayoutPanel19, 1, 0)
        Me.TableLayoutPanel12.Controls.Add(Me.cmdTimeThreshMQuery, 0, 1)
        Me.TableLayoutPanel12.Controls.Add(Me.cmdTimeThreshPQuery, 0, 0)
        Me.TableLayoutPanel12.Name = "TableLayoutPanel12"
        '
        'TableLayoutPanel20
        '
        resources.ApplyResources(Me.TableLayoutPanel20, "TableLayoutPanel20")
        Me.TableLayoutPanel20.Controls.Add(Me.lblTimeThreshMQuery, 0, 0)
        Me.TableLayoutPanel20.Controls.Add(Me.lblTimeThreshMQueryTime, 0, 1)
        Me.TableLayoutPanel20.Name = "TableLayoutPanel20"
        '
        'lblTimeThreshMQuery
        '
        resources.ApplyResources(Me.lblTimeThreshMQuery, "lblTimeThreshMQuery")
        Me.lblTimeThreshMQuery.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTimeThreshMQuery.Name = "lblTimeThreshMQuery"
        '
        'lblTimeThreshMQueryTime
        '
        resources.ApplyResources(Me.lblTimeThreshMQueryTime, "lblTimeThreshMQueryTime")
        Me.lblTimeThreshMQueryTime.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTimeThreshMQueryTime.Name = "lblTimeThreshMQueryTime"
        '
        'TableLayoutPanel19
        '
        resources.ApplyResources(Me.TableLayoutPanel19, "TableLayoutPanel19")
        Me.TableLayoutPanel19.Controls.Add(Me.lblTimeThreshPQuery, 0, 0)
        Me.TableLayoutPanel19.Controls.Add(Me.lblTimeThreshPQueryTime, 0, 1)
        Me.TableLayoutPanel19.Name = "TableLayoutPanel19"
        '
        'lblTimeThreshPQuery
        '
        resources.ApplyResources(Me.lblTimeThreshPQuery, "lblTimeThreshPQuery")
        Me.lblTimeThreshPQuery.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTimeThreshPQuery.Name = "lblTimeThreshPQuery"
        '
        'lblTimeThreshPQueryTime
        '
        resources.ApplyResources(Me.lblTimeThreshPQueryTime, "lblTimeThreshPQueryTime")
        Me.lblTimeThreshPQueryTime.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTimeThreshPQueryTime.Name = "lblTimeThreshPQueryTime"
        '
        'cmdTimeThreshMQuery
        '
        resources.ApplyResources(Me.cmdTimeThreshMQuery, "cmdTimeThreshMQuery")
        Me.cmdTimeThreshMQuery.Name = "cmdTimeThreshMQuery"
        Me.cmdTimeThreshMQuery.UseVisualStyleBackColor = True
        '
        'cmdTimeThreshPQuery
        '
        resources.ApplyResources(Me.cmdTimeThreshPQuery, "cmdTimeThreshPQuery")
        Me.cmdTimeThreshPQuery.Name = "cmdTimeThreshPQuery"
        Me.cmdTimeThreshPQuery.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel11
        '
        resources.ApplyResources(Me.TableLayoutPanel11, "TableLayoutPanel11")
        Me.TableLayoutPanel11.Controls.Add(Me.TableLayoutPanel16, 1, 1)
        Me.TableLayoutPanel11.Controls.Add(Me.TableLayoutPanel15, 1, 0)
        Me.TableLayoutPanel11.Controls.Add(Me.cmdTimeThreshMSet, 2, 1)
        Me.TableLayoutPanel11.Controls.Add(Me.cmdTimeThreshPSet, 2, 0)
        Me.TableLayoutPanel11.Controls.Add(Me.Label10, 0, 1)
        Me.TableLayoutPanel11.Controls.Add(Me.Label11, 0, 0)
        Me.TableLayoutPanel11.Name = "TableLayoutPanel11"
        '
        'TableLayoutPanel16
        '
        resources.ApplyResources(Me.TableLayoutPanel16, "TableLayoutPanel16")
        Me.TableLayoutPanel16.Controls.Add(Me.lblTimeThreshMSetTime, 0, 1)
        Me.TableLayoutPanel16.Controls.Add(Me.txtTimeThreshMSet, 0, 0)
        Me.TableLayoutPanel16.Name = "TableLayoutPanel16"
        '
        'lblTimeThreshMSetTime
        '
        resources.ApplyResources(Me.lblTimeThreshMSetTime, "lblTimeThreshMSetTime")
        Me.lblTimeThreshMSetTime.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTimeThreshMSetTime.Name = "lblTimeThreshMSetTime"
        '
        'txtTimeThreshMSet
        '
        resources.ApplyResources(Me.txtTimeThreshMSet, "txtTimeThreshMSet")
        Me.txtTimeThreshMSet.Name = "txtTimeThreshMSet"
        '
        'TableLayoutPanel15
        '
        resources.ApplyResources(Me.TableLayoutPanel15, "TableLayoutPanel15")
        Me.TableLayoutPanel15.Controls.Add(Me.lblTimeThreshPSetTime, 0, 1)
        Me.TableLayoutPanel15.Controls.Add(Me.txtTimeThreshPSet, 0, 0)
        Me.TableLayoutPanel15.Name = "TableLayoutPanel15"
        '
        'lblTimeThreshPSetTime
        '
        resources.ApplyResources(Me.lblTimeThreshPSetTime, "lblTimeThreshPSetTime")
        Me.lblTimeThreshPSetTime.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTimeThreshPSetTime.Name = "lblTimeThreshPSetTime"
        '
        'txtTimeThreshPSet
        '
        resources.ApplyResources(Me.txtTimeThreshPSet, "txtTimeThreshPSet")
        Me.txtTimeThreshPSet.Name = "txtTimeThreshPSet"
        '
        'cmdTimeThreshMSet
        '
        resources.ApplyResources(Me.cmdTimeThreshMSet, "cmdTimeThreshMSet")
        Me.cmdTimeThreshMSet.Name = "cmdTimeThreshMSet"
        Me.cmdTimeThreshMSet.UseVisualStyleBackColor = True
        '
        'cmdTimeThreshPSet
        '
        resources.ApplyResources(Me.cmdTimeThreshPSet, "cmdTimeThreshPSet")
        Me.cmdTimeThreshPSet.Name = "cmdTimeThreshPSet"
        Me.cmdTimeThreshPSet.UseVisualStyleBackColor = True
        '
        'Label10
        '
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.Name = "Label10"
        '
        'Label11
        '
        resources.ApplyResources(Me.Label11, "Label11")
        Me.Label11.Name = "Label11"
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.Name = "Label9"
        '
        'TableLayoutPanel10
        '
        resources.ApplyResources(Me.TableLayoutPanel10, "TableLayoutPanel10")
        Me.TableLayoutPanel10.Controls.Add(Me.TableLayoutPanel18, 1, 1)
        Me.TableLayoutPanel10.Controls.Add(Me.TableLayoutPanel17, 1, 0)
        Me.TableLayoutPanel10.Controls.Add(Me.cmdAmpThreshMQuery, 0, 1)
        Me.TableLayoutPanel10.Controls.Add(Me.cmdAmpThreshPQuery, 0, 0)
        Me.TableLayoutPanel10.Name = "TableLayoutPanel10"
        '
        'TableLayoutPanel18
        '
        resources.ApplyResources(Me.TableLayoutPanel18, "TableLayoutPanel18")
        Me.TableLayoutPanel18.Controls.Add(Me.lblAmpThreshMQuery, 0, 0)
        Me.TableLayoutPanel18.Controls.Add(Me.lblAmpThreshMQueryRange, 0, 1)
        Me.TableLayoutPanel18.Name = "TableLayoutPanel18"
        '
        'lblAmpThreshMQuery
        '
        resources.ApplyResources(Me.lblAmpThreshMQuery, "lblAmpThreshMQuery")
        Me.lblAmpThreshMQuery.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblAmpThreshMQuery.Name = "lblAmpThreshMQuery"
        '
        'lblAmpThreshMQueryRange
        '
        resources.ApplyResources(Me.lblAmpThreshMQueryRange, "lblAmpThreshMQueryRange")
        Me.lblAmpThreshMQueryRange.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblAmpThreshMQueryRange.Name = "lblAmpThreshMQueryRange"
        '
        'TableLayoutPanel17
        '
        resources.ApplyResources(Me.TableLayoutPanel17, "TableLayoutPanel17")
        Me.TableLayoutPanel17.Controls.Add(Me.lblAmpThreshPQuery, 0, 0)
        Me.TableLayoutPanel17.Controls.Add(Me.lblAmpThreshPQueryRange, 0, 1)
        Me.TableLayoutPanel17.Name = "TableLayoutPanel17"
        '
        'lblAmpThreshPQuery
        '
        resources.ApplyResources(Me.lblAmpThreshPQuery, "lblAmpThreshPQuery")
        Me.lblAmpThreshPQuery.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblAmpThreshPQuery.Name = "lblAmpThreshPQuery"
        '
        'lblAmpThreshPQueryRange
        '
        resources.ApplyResources(Me.lblAmpThreshPQueryRange, "lblAmpThreshPQueryRange")
        Me.lblAmpThreshPQueryRange.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblAmpThreshPQueryRange.Name = "lblAmpThreshPQueryRange"
        '
        'cmdAmpThreshMQuery
        '
        resources.ApplyResources(Me.cmdAmpThreshMQuery, "cmdAmpThreshMQuery")
        Me.cmdAmpThreshMQuery.Name = "cmdAmpThreshMQuery"
        Me.cmdAmpThreshMQuery.UseVisualStyleBackColor = True
        '
        'cmdAmpThreshPQuery
        '
        resources.ApplyResources(Me.cmdAmpThreshPQuery, "cmdAmpThreshPQuery")
        Me.cmdAmpThreshPQuery.Name = "cmdAmpThreshPQuery"
        Me.cmdAmpThreshPQuery.UseVisualStyleBackColor = True
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'TableLayoutPanel8
        '
        resources.ApplyResources(Me.TableLayoutPanel8, "TableLayoutPanel8")
        Me.TableLayoutPanel8.Controls.Add(Me.lblPulseRateAutoIndep, 1, 1)
        Me.TableLayoutPanel8.Controls.Add(Me.cmdPulseRateAutoIndep, 0, 1)
        Me.TableLayoutPanel8.Controls.Add(Me.lblCWPulse, 1, 2)
        Me.TableLayoutPanel8.Controls.Add(Me.lblDetectSleep, 1, 0)
        Me.TableLayoutPanel8.Controls.Add(Me.cmdCWPulse, 0, 2)
        Me.TableLayoutPanel8.Controls.Add(Me.cmdDetectSleep, 0, 0)
        Me.TableLayoutPanel8.Name = "TableLayoutPanel8"
        '
        'lblPulseRateAutoIndep
        '
        resources.ApplyResources(Me.lblPulseRateAutoIndep, "lblPulseRateAutoIndep")
        Me.lblPulseRateAutoIndep.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblPulseRateAutoIndep.Name = "lblPulseRateAutoIndep"
        '
        'cmdPulseRateAutoIndep
        '
        resources.ApplyResources(Me.cmdPulseRateAutoIndep, "cmdPulseRateAutoIndep")
        Me.cmdPulseRateAutoIndep.Name = "cmdPulseRateAutoIndep"
        Me.cmdPulseRateAutoIndep.UseVisualStyleBackColor = True
        '
        'lblCWPulse
        '
        resources.ApplyResources(Me.lblCWPulse, "lblCWPulse")
        Me.lblCWPulse.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblCWPulse.Name = "lblCWPulse"
        '
        'lblDetectSleep
        '
        resources.ApplyResources(Me.lblDetectSleep, "lblDetectSleep")
        Me.lblDetectSleep.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblDetectSleep.Name = "lblDetectSleep"
        '
        'cmdCWPulse
        '
        resources.ApplyResources(Me.cmdCWPulse, "cmdCWPulse")
        Me.cmdCWPulse.Name = "cmdCWPulse"
        Me.cmdCWPulse.UseVisualStyleBackColor = True
        '
        'cmdDetectSleep
        '
        resources.ApplyResources(Me.cmdDetectSleep, "cmdDetectSleep")
        Me.cmdDetectSleep.Name = "cmdDetectSleep"
        Me.cmdDetectSleep.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel7
        '
        resources.ApplyResources(Me.TableLayoutPanel7, "TableLayoutPanel7")
        Me.TableLayoutPanel7.Controls.Add(Me.cmdPulseRateAuto, 0, 1)
        Me.TableLayoutPanel7.Controls.Add(Me.cmdPulseRateIndep, 1, 1)
        Me.TableLayoutPanel7.Controls.Add(Me.cmdModeCW, 0, 2)
        Me.TableLayoutPanel7.Controls.Add(Me.cmdModePulse, 1, 2)
        Me.TableLayoutPanel7.Controls.Add(Me.cmdModeSleep, 1, 0)
        Me.TableLayoutPanel7.Controls.Add(Me.cmdModeDetect, 0, 0)
        Me.TableLayoutPanel7.Name = "TableLayoutPanel7"
        '
        'cmdPulseRateAuto
        '
        resources.ApplyResources(Me.cmdPulseRateAuto, "cmdPulseRateAuto")
        Me.cmdPulseRateAuto.Name = "cmdPulseRateAuto"
        Me.cmdPulseRateAuto.UseVisualStyleBackColor = True
        '
        'cmdPulseRateIndep
        '
        resources.ApplyResources(Me.cmdPulseRateIndep, "cmdPulseRateIndep")
        Me.cmdPulseRateIndep.Name = "cmdPulseRateIndep"
        Me.cmdPulseRateIndep.UseVisualStyleBackColor = True
        '
        'cmdModeCW
        '
        resources.ApplyResources(Me.cmdModeCW, "cmdModeCW")
        Me.cmdModeCW.Name = "cmdModeCW"
        Me.cmdModeCW.UseVisualStyleBackColor = True
        '
        'cmdModePulse
        '
        resources.ApplyResources(Me.cmdModePulse, "cmdModePulse")
        Me.cmdModePulse.Name = "cmdModePulse"
        Me.cmdModePulse.UseVisualStyleBackColor = True
        '
        'cmdModeSleep
        '
        resources.ApplyResources(Me.cmdModeSleep, "cmdModeSleep")
        Me.cmdModeSleep.Name = "cmdModeSleep"
        Me.cmdModeSleep.UseVisualStyleBackColor = True
        '
        'cmdModeDetect
        '
        resources.ApplyResources(Me.cmdModeDetect, "cmdModeDetect")
        Me.cmdModeDetect.Name = "cmdModeDetect"
        Me.cmdModeDetect.UseVisualStyleBackColor = True
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'TableLayoutPanel6
        '
        resources.ApplyResources(Me.TableLayoutPanel6, "TableLayoutPanel6")
        Me.TableLayoutPanel6.Controls.Add(Me.lblDetect, 1, 0)
        Me.TableLayoutPanel6.Controls.Add(Me.cmdDetectQuery, 0, 0)
        Me.TableLayoutPanel6.Name = "TableLayoutPanel6"
        '
        'lblDetect
        '
        resources.ApplyResources(Me.lblDetect, "lblDetect")
        Me.lblDetect.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblDetect.Name = "lblDetect"
        '
        'cmdDetectQuery
        '
        resources.ApplyResources(Me.cmdDetectQuery, "cmdDetectQuery")
        Me.cmdDetectQuery.Name = "cmdDetectQuery"
        Me.cmdDetectQuery.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel9
        '
        resources.ApplyResources(Me.TableLayoutPanel9, "TableLayoutPanel9")
        Me.TableLayoutPanel9.Controls.Add(Me.TableLayoutPanel14, 1, 1)
        Me.TableLayoutPanel9.Controls.Add(Me.cmdAmpThreshMSet, 2, 1)
        Me.TableLayoutPanel9.Controls.Add(Me.cmdAmpThreshPSet, 2, 0)
        Me.TableLayoutPanel9.Controls.Add(Me.Label8, 0, 1)
        Me.TableLayoutPanel9.Controls.Add(Me.Label7, 0, 0)
        Me.TableLayoutPanel9.Controls.Add(Me.TableLayoutPanel13, 1, 0)
        Me.TableLayoutPanel9.Name = "TableLayoutPanel9"
        '
        'TableLayoutPanel14
        '
        resources.ApplyResources(Me.TableLayoutPanel14, "TableLayoutPanel14")
        Me.TableLayoutPanel14.Controls.Add(Me.lblAmpThreshMSetRange, 0, 1)
        Me.TableLayoutPanel14.Controls.Add(Me.txtAmpThreshMSet, 0, 0)
        Me.TableLayoutPanel14.Name = "TableLayoutPanel14"
        '
        'lblAmpThreshMSetRange
        '
        resources.ApplyResources(Me.lblAmpThreshMSetRange, "lblAmpThreshMSetRange")
        Me.lblAmpThreshMSetRange.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblAmpThreshMSetRange.Name = "lblAmpThreshMSetRange"
        '
        'txtAmpThreshMSet
        '
        resources.ApplyResources(Me.txtAmpThreshMSet, "txtAmpThreshMSet")
        Me.txtAmpThreshMSet.Name = "txtAmpThreshMSet"
        '
        'cmdAmpThreshMSet
        '
        resources.ApplyResources(Me.cmdAmpThreshMSet, "cmdAmpThreshMSet")
        Me.cmdAmpThreshMSet.Name = "cmdAmpThreshMSet"
        Me.cmdAmpThreshMSet.UseVisualStyleBackColor = True
        '
        'cmdAmpThreshPSet
        '
        resources.ApplyResources(Me.cmdAmpThreshPSet, "cmdAmpThreshPSet")
        Me.cmdAmpThreshPSet.Name = "cmdAmpThreshPSet"
        Me.cmdAmpThreshPSet.UseVisualStyleBackColor = True
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.Name = "Label8"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'TableLayoutPanel13
        '
        resources.ApplyResources(Me.TableLayoutPanel13, "TableLayoutPanel13")
        Me.TableLayoutPanel13.Controls.Add(Me.lblAmpThreshPSetRange, 0, 1)
        Me.TableLayoutPanel13.Controls.Add(Me.txtAmpThreshPSet, 0, 0)
        Me.TableLayoutPanel13.Name = "TableLayoutPanel13"
        '
        'lblAmpThreshPSetRange
        '
        resources.ApplyResources(Me.lblAmpThreshPSetRange, "lblAmpThreshPSetRange")
        Me.lblAmpThreshPSetRange.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblAmpThreshPSetRange.Name = "lblAmpThreshPSetRange"
        '
        'txtAmpThreshPSet
        '
        resources.ApplyResources(Me.txtAmpThreshPSet, "txtAmpThreshPSet")
        Me.txtAmpThreshPSet.Name = "txtAmpThreshPSet"
        '
        'TableLayoutPanel26
        '
        resources.ApplyResources(Me.TableLayoutPanel26, "TableLayoutPanel26")
        Me.TableLayoutPanel26.Controls.Add(Me.tlpOutput, 0, 2)
        Me.TableLayoutPanel26.Controls.Add(Me.TableLayoutPanel27, 0, 0)
        Me.TableLayoutPanel26.Controls.Add(Me.tabExtend, 0, 3)
        Me.TableLayoutPanel26.Controls.Add(Me.cbDetectBeep, 0, 1)
        Me.TableLayoutPanel26.Name = "TableLayoutPanel26"
        '
        'tlpOutput
        '
        resources.ApplyResources(Me.tlpOutput, "tlpOutput")
        Me.tlpOutput.Controls.Add(Me.TableLayoutPanel34, 1, 0)
        Me.tlpOutput.Controls.Add(Me.TableLayoutPanel32, 0, 0)
        Me.tlpOutput.Controls.Add(Me.cmdDumpUART, 2, 0)
        Me.tlpOutput.Name = "tlpOutput"
        '
        'TableLayoutPanel34
        '
        resources.ApplyResources(Me.TableLayoutPanel34, "TableLayoutPanel34")
        Me.TableLayoutPanel34.Controls.Add(Me.lblOutput, 0, 1)
        Me.TableLayoutPanel34.Controls.Add(Me.Label15, 0, 0)
        Me.TableLayoutPanel34.Name = "TableLayoutPanel34"
        '
        'lblOutput
        '
        resources.ApplyResources(Me.lblOutput, "lblOutput")
        Me.lblOutput.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblOutput.Name = "lblOutput"
        '
        'Label15
        '
        resources.ApplyResources(Me.Label15, "Label15")
        Me.Label15.Name = "Label15"
        '
        'TableLayoutPanel32
        '
        resources.ApplyResources(Me.TableLayoutPanel32, "TableLayoutPanel32")
        Me.TableLayoutPanel32.Controls.Add(Me.TableLayoutPanel33, 0, 1)
        Me.TableLayoutPanel32.Controls.Add(Me.Label14, 0, 0)
        Me.TableLayoutPanel32.Name = "TableLayoutPanel32"
        '
        'TableLayoutPanel33
        '
        resources.ApplyResources(Me.TableLayoutPanel33, "TableLayoutPanel33")
        Me.TableLayoutPanel33.Controls.Add(Me.cmdOutputRaw, 2, 0)
        Me.TableLayoutPanel33.Controls.Add(Me.cmdOutputSigProc, 1, 0)
        Me.TableLayoutPanel33.Controls.Add(Me.cmdOutputDetect, 0, 0)
        Me.TableLayoutPanel33.Name = "TableLayoutPanel33"
        '
        'cmdOutputRaw
        '
        resources.ApplyResources(Me.cmdOutputRaw, "cmdOutputRaw")
        Me.cmdOutputRaw.Name = "cmdOutputRaw"
        Me.cmdOutputRaw.UseVisualStyleBackColor = True
        '
        'cmdOutputSigProc
        '
        resources.ApplyResources(Me.cmdOutputSigProc, "cmdOutputSigProc")
        Me.cmdOutputSigProc.Name = "cmdOutputSigProc"
        Me.cmdOutputSigProc.UseVisualStyleBackColor = True
        '
        'cmdOutputDetect
        '
        resources.ApplyResources(Me.cmdOutputDetect, "cmdOutputDetect")
        Me.cmdOutputDetect.Name = "cmdOutputDetect"
        Me.cmdOutputDetect.UseVisualStyleBackColor = True
        '
        'Label14
        '
        resources.ApplyResources(Me.Label14, "Label14")
        Me.Label14.Name = "Label14"
        '
        'cmdDumpUART
        '
        resources.ApplyResources(Me.cmdDumpUART, "cmdDumpUART")
        Me.cmdDumpUART.ForeColor = System.Drawing.Color.Red
        Me.cmdDumpUART.Name = "cmdDumpUART"
        Me.cmdDumpUART.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel27
        '
        resources.ApplyResources(Me.TableLayoutPanel27, "TableLayoutPanel27")
        Me.TableLayoutPanel27.Controls.Add(Me.TableLayoutPanel30, 2, 0)
        Me.TableLayoutPanel27.Controls.Add(Me.cmdReset, 0, 0)
        Me.TableLayoutPanel27.Controls.Add(Me.TableLayoutPanel28, 1, 0)
        Me.TableLayoutPanel27.Name = "TableLayoutPanel27"
        '
        'TableLayoutPanel30
        '
        resources.ApplyResources(Me.TableLayoutPanel30, "TableLayoutPanel30")
        Me.TableLayoutPanel30.Controls.Add(Me.lblSoftVer, 0, 1)
        Me.TableLayoutPanel30.Controls.Add(Me.cmdSoftVer, 0, 0)
        Me.TableLayoutPanel30.Name = "TableLayoutPanel30"
        '
        'lblSoftVer
        '
        resources.ApplyResources(Me.lblSoftVer, "lblSoftVer")
        Me.lblSoftVer.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblSoftVer.Name = "lblSoftVer"
        '
        'cmdSoftVer
        '
        resources.ApplyResources(Me.cmdSoftVer, "cmdSoftVer")
        Me.cmdSoftVer.Name = "cmdSoftVer"
        Me.cmdSoftVer.UseVisualStyleBackColor = True
        '
        'cmdReset
        '
        resources.ApplyResources(Me.cmdReset, "cmdReset")
        Me.cmdReset.Name = "cmdReset"
        Me.cmdReset.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel28
        '
        resources.ApplyResources(Me.TableLayoutPanel28, "TableLayoutPanel28")
        Me.TableLayoutPanel28.Controls.Add(Me.Label13, 0, 0)
        Me.TableLayoutPanel28.Controls.Add(Me.TableLayoutPanel29, 0, 1)
        Me.TableLayoutPanel28.Name = "TableLayoutPanel28"
        '
        'Label13
        '
        resources.ApplyResources(Me.Label13, "Label13")
        Me.Label13.Name = "Label13"
        '
        'TableLayoutPanel29
        '
        resources.ApplyResources(Me.TableLayoutPanel29, "TableLayoutPanel29")
        Me.TableLayoutPanel29.Controls.Add(Me.cmdUARTErrorClear, 5, 0)
        Me.TableLayoutPanel29.Controls.Add(Me.lblUARTErrorPC, 4, 0)
        Me.TableLayoutPanel29.Controls.Add(Me.lblUARTErrorParity, 2, 0)
        Me.TableLayoutPanel29.Controls.Add(Me.lblUARTErrorOverrun, 3, 0)
        Me.TableLayoutPanel29.Controls.Add(Me.lblUARTErrorSyntax, 0, 0)
        Me.TableLayoutPanel29.Controls.Add(Me.lblUARTErrorFraming, 1, 0)
        Me.TableLayoutPanel29.Name = "TableLayoutPanel29"
        '
        'cmdUARTErrorClear
        '
        resources.ApplyResources(Me.cmdUARTErrorClear, "cmdUARTErrorClear")
        Me.cmdUARTErrorClear.Name = "cmdUARTErrorClear"
        Me.cmdUARTErrorClear.UseVisualStyleBackColor = True
        '
        'lblUARTErrorPC
        '
        resources.ApplyResources(Me.lblUARTErrorPC, "lblUARTErrorPC")
        Me.lblUARTErrorPC.Name = "lblUARTErrorPC"
        '
        'lblUARTErrorParity
        '
        resources.ApplyResources(Me.lblUARTErrorParity, "lblUARTErrorParity")
        Me.lblUARTErrorParity.Name = "lblUARTErrorParity"
        '
        'lblUARTErrorOverrun
        '
        resources.ApplyResources(Me.lblUARTErrorOverrun, "lblUARTErrorOverrun")
        Me.lblUARTErrorOverrun.Name = "lblUARTErrorOverrun"
        '
        'lblUARTErrorSyntax
        '
        resources.ApplyResources(Me.lblUARTErrorSyntax, "lblUARTErrorSyntax")
        Me.lblUARTErrorSyntax.Name = "lblUARTErrorSyntax"
        '
        'lblUARTErrorFraming
        '
        resources.ApplyResources(Me.lblUARTErrorFraming, "lblUARTErrorFraming")
        Me.lblUARTErrorFraming.Name = "lblUARTErrorFraming"
        '
        'tabExtend
        '
        resources.ApplyResources(Me.tabExtend, "tabExtend")
        Me.tabExtend.Controls.Add(Me.tpTiming1)
        Me.tabExtend.Name = "tabExtend"
        Me.tabExtend.SelectedIndex = 0
        '
        'tpTiming1
        '
        resources.ApplyResources(Me.tpTiming1, "tpTiming1")
        Me.tpTiming1.Name = "tpTiming1"
        Me.tpTiming1.UseVisualStyleBackColor = True
        '
        'cbDetectBeep
        '
        resources.ApplyResources(Me.cbDetectBeep, "cbDetectBeep")
        Me.cbDetectBeep.Name = "cbDetectBeep"
        Me.cbDetectBeep.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel35
        '
        resources.ApplyResources(Me.TableLayoutPanel35, "TableLayoutPanel35")
        Me.TableLayoutPanel35.Controls.Add(Me.txtSend, 0, 1)
        Me.TableLayoutPanel35.Controls.Add(Me.Label4, 0, 0)
        Me.TableLayoutPanel35.Name = "TableLayoutPanel35"
        '
        'txtSend
        '
        resources.ApplyResources(Me.txtSend, "txtSend")
        Me.txtSend.Name = "txtSend"
        Me.txtSend.ReadOnly = True
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'tpRaw
        '
        resources.ApplyResources(Me.tpRaw, "tpRaw")
        Me.tpRaw.Controls.Add(Me.tlpGraph)
        Me.tpRaw.Name = "tpRaw"
        Me.tpRaw.UseVisualStyleBackColor = True
        '
        'tlpGraph
        '
        resources.ApplyResources(Me.tlpGraph, "tlpGraph")
        Me.tlpGraph.Controls.Add(Me.TableLayoutPanel38, 1, 0)
        Me.tlpGraph.Controls.Add(Me.TableLayoutPanel42, 0, 0)
        Me.tlpGraph.Name = "tlpGraph"
        '
        'TableLayoutPanel38
        '
        resources.ApplyResources(Me.TableLayoutPanel38, "TableLayoutPanel38")
        Me.TableLayoutPanel38.Controls.Add(Me.TableLayoutPanel39, 0, 0)
        Me.TableLayoutPanel38.Controls.Add(Me.TableLayoutPanel40, 0, 5)
        Me.TableLayoutPanel38.Controls.Add(Me.chartFFTRaw, 0, 4)
        Me.TableLayoutPanel38.Controls.Add(Me.chartVtRaw, 0, 2)
        Me.TableLayoutPanel38.Controls.Add(Me.TableLayoutPanel41, 0, 3)
        Me.TableLayoutPanel38.Controls.Add(Me.prgbMeas, 0, 1)
        Me.TableLayoutPanel38.Name = "TableLayoutPanel38"
        '
        'TableLayoutPanel39
        '
        resources.ApplyResources(Me.TableLayoutPanel39, "TableLayoutPanel39")
        Me.TableLayoutPanel39.Controls.Add(Me.Label19, 0, 0)
        Me.TableLayoutPanel39.Controls.Add(Me.txtPathDst, 1, 0)
        Me.TableLayoutPanel39.Name = "TableLayoutPanel39"
        '
        'Label19
        '
        resources.ApplyResources(Me.Label19, "Label19")
        Me.Label19.Name = "Label19"
        '
        'txtPathDst
        '
        resources.ApplyResources(Me.txtPathDst, "txtPathDst")
        Me.txtPathDst.Name = "txtPathDst"
        Me.txtPathDst.ReadOnly = True
        '
        'TableLayoutPanel40
        '
        resources.ApplyResources(Me.TableLayoutPanel40, "TableLayoutPanel40")
        Me.TableLayoutPanel40.Controls.Add(Me.cmbMaxFreqRaw, 4, 0)
        Me.TableLayoutPanel40.Controls.Add(Me.Label18, 3, 0)
        Me.TableLayoutPanel40.Controls.Add(Me.cmbYScaleFFTRaw, 1, 0)
        Me.TableLayoutPanel40.Controls.Add(Me.Label20, 0, 0)
        Me.TableLayoutPanel40.Controls.Add(Me.cbAutoScaleFFTRaw, 2, 0)
        Me.TableLayoutPanel40.Name = "TableLayoutPanel40"
        '
        'cmbMaxFreqRaw
        '
        resources.ApplyResources(Me.cmbMaxFreqRaw, "cmbMaxFreqRaw")
        Me.cmbMaxFreqRaw.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbMaxFreqRaw.FormattingEnabled = True
        Me.cmbMaxFreqRaw.Items.AddRange(New Object() {resources.GetString("cmbMaxFreqRaw.Items"), resources.GetString("cmbMaxFreqRaw.Items1"), resources.GetString("cmbMaxFreqRaw.Items2"), resources.GetString("cmbMaxFreqRaw.Items3"), resources.GetString("cmbMaxFreqRaw.Items4"), resources.GetString("cmbMaxFreqRaw.Items5"), resources.GetString("cmbMaxFreqRaw.Items6")})
        Me.cmbMaxFreqRaw.Name = "cmbMaxFreqRaw"
        '
        'Label18
        '
        resources.ApplyResources(Me.Label18, "Label18")
        Me.Label18.Name = "Label18"
        '
        'cmbYScaleFFTRaw
        '
        resources.ApplyResources(Me.cmbYScaleFFTRaw, "cmbYScaleFFTRaw")
        Me.cmbYScaleFFTRaw.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbYScaleFFTRaw.FormattingEnabled = True
        Me.cmbYScaleFFTRaw.Items.AddRange(New Object() {resources.GetString("cmbYScaleFFTRaw.Items"), resources.GetString("cmbYScaleFFTRaw.Items1"), resources.GetString("cmbYScaleFFTRaw.Items2"), resources.GetString("cmbYScaleFFTRaw.Items3"), resources.GetString("cmbYScaleFFTRaw.Items4"), resources.GetString("cmbYScaleFFTRaw.Items5"), resources.GetString("cmbYScaleFFTRaw.Items6"), resources.GetString("cmbYScaleFFTRaw.Items7"), resources.GetString("cmbYScaleFFTRaw.Items8")})
        Me.cmbYScaleFFTRaw.Name = "cmbYScaleFFTRaw"
        '
        'Label20
        '
        resources.ApplyResources(Me.Label20, "Label20")
        Me.Label20.Name = "Label20"
        '
        'cbAutoScaleFFTRaw
        '
        resources.ApplyResources(Me.cbAutoScaleFFTRaw, "cbAutoScaleFFTRaw")
        Me.cbAutoScaleFFTRaw.Name = "cbAutoScaleFFTRaw"
        Me.cbAutoScaleFFTRaw.UseVisualStyleBackColor = True
        '
        'chartFFTRaw
        '
        resources.ApplyResources(Me.chartFFTRaw, "chartFFTRaw")
        ChartArea2.AxisX.Interval = 0.5R
        ChartArea2.AxisY.Maximum = 2.0R
        ChartArea2.AxisY.Minimum = 0.0R
        ChartArea2.Name = "ChartArea1"
        Me.chartFFTRaw.ChartAreas.Add(ChartArea2)
        Legend1.Name = "Legend1"
        Me.chartFFTRaw.Legends.Add(Legend1)
        Me.chartFFTRaw.Name = "chartFFTRaw"
        Me.chartFFTRaw.Palette = System.Windows.Forms.DataVisualization.Charting.ChartColorPalette.Bright
        Series2.ChartArea = "ChartArea1"
        Series2.Legend = "Legend1"
        Series2.Name = "Series1"
        Series2.Points.Add(DataPoint1)
        Me.chartFFTRaw.Series.Add(Series2)
        '
        'chartVtRaw
        '
        resources.ApplyResources(Me.chartVtRaw, "chartVtRaw")
        ChartArea3.AxisX.Interval = 0.2R
        ChartArea3.AxisX.Maximum = 1.0R
        ChartArea3.AxisX.Minimum = 0.0R
        ChartArea3.AxisY.Interval = 1.0R
        ChartArea3.AxisY.Maximum = 2.0R
        ChartArea3.AxisY.Minimum = -2.0R
        ChartArea3.Name = "ChartArea1"
        Me.chartVtRaw.ChartAreas.Add(ChartArea3)
        Legend2.Name = "Legend1"
        Me.chartVtRaw.Legends.Add(Legend2)
        Me.chartVtRaw.Name = "chartVtRaw"
        Me.chartVtRaw.Palette = System.Windows.Forms.DataVisualization.Charting.ChartColorPalette.Bright
        Series3.ChartArea = "ChartArea1"
        Series3.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.Line
        Series3.Color = System.Drawing.Color.Red
        Series3.Legend = "Legend1"
        Series3.Name = "Series1"
        Series3.Points.Add(DataPoint2)
        Me.chartVtRaw.Series.Add(Series3)
        '
        'TableLayoutPanel41
        '
        resources.ApplyResources(Me.TableLayoutPanel41, "TableLayoutPanel41")
        Me.TableLayoutPanel41.Controls.Add(Me.txtVtppQ, 6, 0)
        Me.TableLayoutPanel41.Controls.Add(Me.txtVtppI, 5, 0)
        Me.TableLayoutPanel41.Controls.Add(Me.Label31, 4, 0)
        Me.TableLayoutPanel41.Controls.Add(Me.txt8VtRMSQ, 12, 0)
        Me.TableLayoutPanel41.Controls.Add(Me.txt8VtRMSI, 11, 0)
        Me.TableLayoutPanel41.Controls.Add(Me.Label39, 7, 0)
        Me.TableLayoutPanel41.Controls.Add(Me.Label38, 10, 0)
        Me.TableLayoutPanel41.Controls.Add(Me.txtVtRMSI, 8, 0)
        Me.TableLayoutPanel41.Controls.Add(Me.txtVtRMSQ, 9, 0)
        Me.TableLayoutPanel41.Controls.Add(Me.txtDataRate, 14, 0)
        Me.TableLayoutPanel41.Controls.Add(Me.Label30, 13, 0)
        Me.TableLayoutPanel41.Controls.Add(Me.cmbYScaleVtRaw, 1, 0)
        Me.TableLayoutPanel41.Controls.Add(Me.Label21, 0, 0)
        Me.TableLayoutPanel41.Controls.Add(Me.cbAutoScaleVtRaw, 2, 0)
        Me.TableLayoutPanel41.Name = "TableLayoutPanel41"
        '
        'txtVtppQ
        '
        resources.ApplyResources(Me.txtVtppQ, "txtVtppQ")
        Me.txtVtppQ.Name = "txtVtppQ"
        Me.txtVtppQ.ReadOnly = True
        '
        'txtVtppI
        '
        resources.ApplyResources(Me.txtVtppI, "txtVtppI")
        Me.txtVtppI.Name = "txtVtppI"
        Me.txtVtppI.ReadOnly = True
        '
        'Label31
        '
        resources.ApplyResources(Me.Label31, "Label31")
        Me.Label31.Name = "Label31"
        '
        'txt8VtRMSQ
        '
        resources.ApplyResources(Me.txt8VtRMSQ, "txt8VtRMSQ")
        Me.txt8VtRMSQ.Name = "txt8VtRMSQ"
        Me.txt8VtRMSQ.ReadOnly = True
        '
        'txt8VtRMSI
        '
        resources.ApplyResources(Me.txt8VtRMSI, "txt8VtRMSI")
        Me.txt8VtRMSI.Name = "txt8VtRMSI"
        Me.txt8VtRMSI.ReadOnly = True
        '
        'Label39
        '
        resources.ApplyResources(Me.Label39, "Label39")
        Me.Label39.Name = "Label39"
        '
        'Label38
        '
        resources.ApplyResources(Me.Label38, "Label38")
        Me.Label38.Name = "Label38"
        '
        'txtVtRMSI
        '
        resources.ApplyResources(Me.txtVtRMSI, "txtVtRMSI")
        Me.txtVtRMSI.Name = "txtVtRMSI"
        Me.txtVtRMSI.ReadOnly = True
        '
        'txtVtRMSQ
        '
        resources.ApplyResources(Me.txtVtRMSQ, "txtVtRMSQ")
        Me.txtVtRMSQ.Name = "txtVtRMSQ"
        Me.txtVtRMSQ.ReadOnly = True
        '
        'txtDataRate
        '
        resources.ApplyResources(Me.txtDataRate, "txtDataRate")
        Me.txtDataRate.Name = "txtDataRate"
        Me.txtDataRate.ReadOnly = True
        '
        'Label30
        '
        resources.ApplyResources(Me.Label30, "Label30")
        Me.Label30.Name = "Label30"
        '
        'cmbYScaleVtRaw
        '
        resources.ApplyResources(Me.cmbYScaleVtRaw, "cmbYScaleVtRaw")
        Me.cmbYScaleVtRaw.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbYScaleVtRaw.FormattingEnabled = True
        Me.cmbYScaleVtRaw.Items.AddRange(New Object() {resources.GetString("cmbYScaleVtRaw.Items"), resources.GetString("cmbYScaleVtRaw.Items1"), resources.GetString("cmbYScaleVtRaw.Items2"), resources.GetString("cmbYScaleVtRaw.Items3"), resources.GetString("cmbYScaleVtRaw.Items4"), resources.GetString("cmbYScaleVtRaw.Items5"), resources.GetString("cmbYScaleVtRaw.Items6"), resources.GetString("cmbYScaleVtRaw.Items7")})
        Me.cmbYScaleVtRaw.Name = "cmbYScaleVtRaw"
        '
        'Label21
        '
        resources.ApplyResources(Me.Label21, "Label21")
        Me.Label21.Name = "Label21"
        '
        'cbAutoScaleVtRaw
        '
        resources.ApplyResources(Me.cbAutoScaleVtRaw, "cbAutoScaleVtRaw")
        Me.cbAutoScaleVtRaw.Name = "cbAutoScaleVtRaw"
        Me.cbAutoScaleVtRaw.UseVisualStyleBackColor = True
        '
        'prgbMeas
        '
        resources.ApplyResources(Me.prgbMeas, "prgbMeas")
        Me.prgbMeas.Name = "prgbMeas"
        '
        'TableLayoutPanel42
        '
        resources.ApplyResources(Me.TableLayoutPanel42, "TableLayoutPanel42")
        Me.TableLayoutPanel42.Controls.Add(Me.cbToneAscend, 0, 11)
        Me.TableLayoutPanel42.Controls.Add(Me.cmdDataSaveRawMulti, 0, 13)
        Me.TableLayoutPanel42.Controls.Add(Me.TableLayoutPanel46, 0, 2)
        Me.TableLayoutPanel42.Controls.Add(Me.Label28, 0, 1)
        Me.TableLayoutPanel42.Controls.Add(Me.cbTickBeepRaw, 0, 10)
        Me.TableLayoutPanel42.Controls.Add(Me.TableLayoutPanel43, 0, 9)
        Me.TableLayoutPanel42.Controls.Add(Me.Label23, 0, 8)
        Me.TableLayoutPanel42.Controls.Add(Me.cbSelfTimerRaw, 0, 7)
        Me.TableLayoutPanel42.Controls.Add(Me.cmdStartStopRaw, 0, 0)
        Me.TableLayoutPanel42.Controls.Add(Me.TableLayoutPanel44, 0, 6)
        Me.TableLayoutPanel42.Controls.Add(Me.Label25, 0, 5)
        Me.TableLayoutPanel42.Controls.Add(Me.Label26, 0, 3)
        Me.TableLayoutPanel42.Controls.Add(Me.cmdDataSaveRaw, 0, 12)
        Me.TableLayoutPanel42.Controls.Add(Me.TableLayoutPanel45, 0, 4)
        Me.TableLayoutPanel42.Name = "TableLayoutPanel42"
        '
        'cbToneAscend
        '
        resources.ApplyResources(Me.cbToneAscend, "cbToneAscend")
        Me.cbToneAscend.Name = "cbToneAscend"
        Me.cbToneAscend.UseVisualStyleBackColor = True
        '
        'cmdDataSaveRawMulti
        '
        resources.ApplyResources(Me.cmdDataSaveRawMulti, "cmdDataSaveRawMulti")
        Me.cmdDataSaveRawMulti.Name = "cmdDataSaveRawMulti"
        Me.cmdDataSaveRawMulti.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel46
        '
        resources.ApplyResources(Me.TableLayoutPanel46, "TableLayoutPanel46")
        Me.TableLayoutPanel46.Controls.Add(Me.Label29, 1, 0)
        Me.TableLayoutPanel46.Controls.Add(Me.txtVddRaw, 0, 0)
        Me.TableLayoutPanel46.Name = "TableLayoutPanel46"
        '
        'Label29
        '
        resources.ApplyResources(Me.Label29, "Label29")
        Me.Label29.Name = "Label29"
        '
        'txtVddRaw
        '
        resources.ApplyResources(Me.txtVddRaw, "txtVddRaw")
        Me.txtVddRaw.Name = "txtVddRaw"
        '
        'Label28
        '
        resources.ApplyResources(Me.Label28, "Label28")
        Me.Label28.Name = "Label28"
        '
        'cbTickBeepRaw
        '
        resources.ApplyResources(Me.cbTickBeepRaw, "cbTickBeepRaw")
        Me.cbTickBeepRaw.Name = "cbTickBeepRaw"
        Me.cbTickBeepRaw.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel43
        '
        resources.ApplyResources(Me.TableLayoutPanel43, "TableLayoutPanel43")
        Me.TableLayoutPanel43.Controls.Add(Me.Label22, 1, 0)
        Me.TableLayoutPanel43.Controls.Add(Me.txtSelfTimerRaw, 0, 0)
        Me.TableLayoutPanel43.Name = "TableLayoutPanel43"
        '
        'Label22
        '
        resources.ApplyResources(Me.Label22, "Label22")
        Me.Label22.Name = "Label22"
        '
        'txtSelfTimerRaw
        '
        resources.ApplyResources(Me.txtSelfTimerRaw, "txtSelfTimerRaw")
        Me.txtSelfTimerRaw.Name = "txtSelfTimerRaw"
        '
        'Label23
        '
        resources.ApplyResources(Me.Label23, "Label23")
        Me.Label23.Name = "Label23"
        '
        'cbSelfTimerRaw
        '
        resources.ApplyResources(Me.cbSelfTimerRaw, "cbSelfTimerRaw")
        Me.cbSelfTimerRaw.Name = "cbSelfTimerRaw"
        Me.cbSelfTimerRaw.UseVisualStyleBackColor = True
        '
        'cmdStartStopRaw
        '
        resources.ApplyResources(Me.cmdStartStopRaw, "cmdStartStopRaw")
        Me.cmdStartStopRaw.Name = "cmdStartStopRaw"
        Me.cmdStartStopRaw.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel44
        '
        resources.ApplyResources(Me.TableLayoutPanel44, "TableLayoutPanel44")
        Me.TableLayoutPanel44.Controls.Add(Me.Label24, 1, 0)
        Me.TableLayoutPanel44.Controls.Add(Me.txtDataSaveLengthRaw, 0, 0)
        Me.TableLayoutPanel44.Name = "TableLayoutPanel44"
        '
        'Label24
        '
        resources.ApplyResources(Me.Label24, "Label24")
        Me.Label24.Name = "Label24"
        '
        'txtDataSaveLengthRaw
        '
        resources.ApplyResources(Me.txtDataSaveLengthRaw, "txtDataSaveLengthRaw")
        Me.txtDataSaveLengthRaw.Name = "txtDataSaveLengthRaw"
        '
        'Label25
        '
        resources.ApplyResources(Me.Label25, "Label25")
        Me.Label25.Name = "Label25"
        '
        'Label26
        '
        resources.ApplyResources(Me.Label26, "Label26")
        Me.Label26.Name = "Label26"
        '
        'cmdDataSaveRaw
        '
        resources.ApplyResources(Me.cmdDataSaveRaw, "cmdDataSaveRaw")
        Me.cmdDataSaveRaw.Name = "cmdDataSaveRaw"
        Me.cmdDataSaveRaw.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel45
        '
        resources.ApplyResources(Me.TableLayoutPanel45, "TableLayoutPanel45")
        Me.TableLayoutPanel45.Controls.Add(Me.cmbDataLengthRaw, 0, 0)
        Me.TableLayoutPanel45.Controls.Add(Me.Label27, 1, 0)
        Me.TableLayoutPanel45.Name = "TableLayoutPanel45"
        '
        'cmbDataLengthRaw
        '
        resources.ApplyResources(Me.cmbDataLengthRaw, "cmbDataLengthRaw")
        Me.cmbDataLengthRaw.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDataLengthRaw.FormattingEnabled = True
        Me.cmbDataLengthRaw.Items.AddRange(New Object() {resources.GetString("cmbDataLengthRaw.Items"), resources.GetString("cmbDataLengthRaw.Items1"), resources.GetString("cmbDataLengthRaw.Items2"), resources.GetString("cmbDataLengthRaw.Items3"), resources.GetString("cmbDataLengthRaw.Items4"), resources.GetString("cmbDataLengthRaw.Items5"), resources.GetString("cmbDataLengthRaw.Items6"), resources.GetString("cmbDataLengthRaw.Items7"), resources.GetString("cmbDataLengthRaw.Items8"), resources.GetString("cmbDataLengthRaw.Items9")})
        Me.cmbDataLengthRaw.Name = "cmbDataLengthRaw"
        '
        'Label27
        '
        resources.ApplyResources(Me.Label27, "Label27")
        Me.Label27.Name = "Label27"
        '
        'SelviLix_Frm
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Name = "SelviLix_Frm"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.tlpLeftUnder.ResumeLayout(False)
        Me.tlpLeftUnder.PerformLayout()
        Me.tab1.ResumeLayout(False)
        Me.tpDetect.ResumeLayout(False)
        Me.TableLayoutPanel3.ResumeLayout(False)
        Me.TableLayoutPanel36.ResumeLayout(False)
        Me.TableLayoutPanel36.PerformLayout()
        Me.TableLayoutPanel5.ResumeLayout(False)
        CType(Me.chartDetect, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel37.ResumeLayout(False)
        Me.TableLayoutPanel37.PerformLayout()
        Me.TableLayoutPanel58.ResumeLayout(False)
        Me.TableLayoutPanel58.PerformLayout()
        Me.TableLayoutPanel59.ResumeLayout(False)
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel24.ResumeLayout(False)
        Me.TableLayoutPanel4.ResumeLayout(False)
        Me.TableLayoutPanel4.PerformLayout()
        Me.TableLayoutPanel62.ResumeLayout(False)
        Me.TableLayoutPanel63.ResumeLayout(False)
        Me.TableLayoutPanel63.PerformLayout()
        Me.TableLayoutPanel60.ResumeLayout(False)
        Me.TableLayoutPanel22.ResumeLayout(False)
        Me.TableLayoutPanel25.ResumeLayout(False)
        Me.TableLayoutPanel25.PerformLayout()
        Me.TableLayoutPanel21.ResumeLayout(False)
        Me.TableLayoutPanel23.ResumeLayout(False)
        Me.TableLayoutPanel23.PerformLayout()
        Me.TableLayoutPanel12.ResumeLayout(False)
        Me.TableLayoutPanel20.ResumeLayout(False)
        Me.TableLayoutPanel20.PerformLayout()
        Me.TableLayoutPanel19.ResumeLayout(False)
        Me.TableLayoutPanel19.PerformLayout()
        Me.TableLayoutPanel11.ResumeLayout(False)
        Me.TableLayoutPanel11.PerformLayout()
        Me.TableLayoutPanel16.ResumeLayout(False)
        Me.TableLayoutPanel16.PerformLayout()
        Me.TableLayoutPanel15.ResumeLayout(False)
        Me.TableLayoutPanel15.PerformLayout()
        Me.TableLayoutPanel10.ResumeLayout(False)
        Me.TableLayoutPanel18.ResumeLayout(False)
        Me.TableLayoutPanel18.PerformLayout()
        Me.TableLayoutPanel17.ResumeLayout(False)
        Me.TableLayoutPanel17.PerformLayout()
        Me.TableLayoutPanel8.ResumeLayout(False)
        Me.TableLayoutPanel8.PerformLayout()
        Me.TableLayoutPanel7.ResumeLayout(False)
        Me.TableLayoutPanel6.ResumeLayout(False)
        Me.TableLayoutPanel6.PerformLayout()
        Me.TableLayoutPanel9.ResumeLayout(False)
        Me.TableLayoutPanel9.PerformLayout()
        Me.TableLayoutPanel14.ResumeLayout(False)
        Me.TableLayoutPanel14.PerformLayout()
        Me.TableLayoutPanel13.ResumeLayout(False)
        Me.TableLayoutPanel13.PerformLayout()
        Me.TableLayoutPanel26.ResumeLayout(False)
        Me.TableLayoutPanel26.PerformLayout()
        Me.tlpOutput.ResumeLayout(False)
        Me.TableLayoutPanel34.ResumeLayout(False)
        Me.TableLayoutPanel34.PerformLayout()
        Me.TableLayoutPanel32.ResumeLayout(False)
        Me.TableLayoutPanel32.PerformLayout()
        Me.TableLayoutPanel33.ResumeLayout(False)
        Me.TableLayoutPanel27.ResumeLayout(False)
        Me.TableLayoutPanel30.ResumeLayout(False)
        Me.TableLayoutPanel30.PerformLayout()
        Me.TableLayoutPanel28.ResumeLayout(False)
        Me.TableLayoutPanel28.PerformLayout()
        Me.TableLayoutPanel29.ResumeLayout(False)
        Me.TableLayoutPanel29.PerformLayout()
        Me.tabExtend.ResumeLayout(False)
        Me.TableLayoutPanel35.ResumeLayout(False)
        Me.TableLayoutPanel35.PerformLayout()
        Me.tpRaw.ResumeLayout(False)
        Me.tlpGraph.ResumeLayout(False)
        Me.TableLayoutPanel38.ResumeLayout(False)
        Me.TableLayoutPanel39.ResumeLayout(False)
        Me.TableLayoutPanel39.PerformLayout()
        Me.TableLayoutPanel40.ResumeLayout(False)
        Me.TableLayoutPanel40.PerformLayout()
        CType(Me.chartFFTRaw, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chartVtRaw, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel41.ResumeLayout(False)
        Me.TableLayoutPanel41.PerformLayout()
        Me.TableLayoutPanel42.ResumeLayout(False)
        Me.TableLayoutPanel42.PerformLayout()
        Me.TableLayoutPanel46.ResumeLayout(False)
        Me.TableLayoutPanel46.PerformLayout()
        Me.TableLayoutPanel43.ResumeLayout(False)
        Me.TableLayoutPanel43.PerformLayout()
        Me.TableLayoutPanel44.ResumeLayout(False)
        Me.TableLayoutPanel44.PerformLayout()
        Me.TableLayoutPanel45.ResumeLayout(False)
        Me.TableLayoutPanel45.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
