' Holds this form's per-instance state (directory and flag settings, chart point lists for
' detection and SPS data, the UART dump flag and the current SPS value) together with the
' constructor and the Dispose override.
Imports CountDownWindow
Imports System.Windows.Forms.DataVisualization.Charting

Partial Public Class SelviLix_Frm
    Inherits System.Windows.Forms.Form

    'Windows フォーム デザイナーで必要です。

    Dim DirDst As New StringIni
    Dim DirDump As New StringIni

    Dim FlgConnect As Boolean = False
    Dim FlgExtend As New BoolIni
    Dim FlgHiddenCmd As New BoolIni

    '--------------------------------------------------
    '   グラフ用変数
    '--------------------------------------------------
    Dim DetectData As New List(Of DetectChartPoint)
    Dim SPSData As New List(Of SPSChartPoint)

    Dim FlgDumpUART As Boolean = False
    Dim SPSValue As Integer = 0

    ''' <summary>
    ''' InitializeComponent must run here so that the designer-created controls exist before any
    ''' other code touches them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally makes MyBase.Dispose run even if components.Dispose throws.
        Try
            ' When disposing is False the call comes from the finalizer, so managed components are
            ' left alone. The null check covers the case where the designer created no components.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
