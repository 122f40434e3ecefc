' Declares the state of a Windows Forms window: designer-generated buttons, labels, text boxes,
' tab pages, a check box pair and a baud rate combo box, plus serial port names, send and receive
' history arrays, a communication object, an Ini object, a detection-history start time and a
' writer for dumping UART data.
Imports System.IO
Imports System.Threading
Imports System.Windows.Forms.DataVisualization.Charting


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class SelviLix_Frm
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Declared WithEvents so any method with a Handles clause naming one of these controls runs
    ''' when that control raises the event; assigning a new control to the field rebinds those
    ''' handlers.
    ''' </summary>
    Friend WithEvents cmdDetectSleep As Button
    Friend WithEvents TableLayoutPanel7 As TableLayoutPanel
    Friend WithEvents cmdPulseRateAuto As Button
    Friend WithEvents cmdPulseRateIndep As Button
    Friend WithEvents cmdModeCW As Button
    Friend WithEvents cmdModePulse As Button
    Friend WithEvents cmdModeSleep As Button
    Friend WithEvents cmdModeDetect As Button
    Friend WithEvents Label5 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents TableLayoutPanel6 As TableLayoutPanel
    Friend WithEvents lblDetect As Label
    Friend WithEvents cmdDetectQuery As Button
    Friend WithEvents TableLayoutPanel9 As TableLayoutPanel
    Friend WithEvents TableLayoutPanel14 As TableLayoutPanel
    Friend WithEvents lblAmpThreshMSetRange As Label
    Friend WithEvents txtAmpThreshMSet As TextBox
    Friend WithEvents cmdAmpThreshMSet As Button
    Friend WithEvents cmdAmpThreshPSet As Button
    Friend WithEvents Label8 As Label
    Friend WithEvents Label7 As Label
    Friend WithEvents TableLayoutPanel13 As TableLayoutPanel
    Friend WithEvents lblAmpThreshPSetRange As Label
    Friend WithEvents txtAmpThreshPSet As TextBox
    Friend WithEvents tabExtend As TabControl
    Friend WithEvents tpTiming1 As TabPage
    Friend WithEvents cmdDumpUART As Button
    Friend WithEvents txtVtppQ As TextBox
    Friend WithEvents txtVtppI As TextBox
    Friend WithEvents Label31 As Label
    Friend WithEvents cbDetectBeep As CheckBox
    Friend WithEvents cmdDataSaveRawMulti As Button
    Friend WithEvents cbToneAscend As CheckBox
    Friend WithEvents cmbBaudRate As ComboBox

    ''' <summary>
    ''' Nothing until assigned, so code must check it before reading its length or indexing it.
    ''' </summary>
    Public SerialPortNames() As String

    Private txtLineNum As Integer           '履歴ボタン運用をするときに現在何行目か(初期値0)
    ''' <summary>
    ''' Nothing until it is sized with ReDim or assigned, so it must be sized before a line is
    ''' stored.
    ''' </summary>
    Private txtSendLines() As String        '送信した文字を記録
    Private txtReceiveLines() As String     '受信した文字を記録

    'Panel用(かわいい)の定数(いじらなくてOK)
    Private RangeMax As Double
    ''' <summary>
    ''' The length of one multi save capture in seconds, where the Vt chart's X axis ends.
    ''' </summary>
    Private Const MultiSaveTimeLen As Double = 60

    '部品を定義(ジグワンド)
    Private Comm As R4266Comm

    'ファイル操作部品を定義(Ini)
    Private Ini As Ini


    '検出履歴グラフ用
    Private T0DetectG As Date

    'SPS用

    'UARTのダンプ
    Private PathDump As String
    ''' <summary>
    ''' StreamWriter buffers output, so dumped data reaches the file only after Flush, Close or
    ''' Dispose; Nothing until opened.
    ''' </summary>
    Private Dump As StreamWriter

End Class
