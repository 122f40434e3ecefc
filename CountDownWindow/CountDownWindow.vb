' Shows a countdown window with the whole seconds left and beeps as time runs out, timed from a
' start instant kept in shared fields. Start records the start time, end time and options, then
' runs CountDown on the caller's thread or a new one. CountDown clears FlgOnCountDown when it
' finishes.
Imports System.Threading

Public Class CountDownWindow
    Private Shared FlgOnCountDown As Boolean
    Private Shared TLen As Double, FlgTick As Boolean, FlgAscend As Boolean
    Private Shared T0 As DateTime, TEnd As DateTime

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Shared Sub Start(ByVal TimerLength As Double, Optional ByVal FlgTick As Boolean = False, _
                            Optional ByVal FlgSync As Boolean = False, Optional ByVal FlgAscend As Boolean = False)
        FlgOnCountDown = True
        T0 = DateTime.Now
        TEnd = T0 + TimeSpan.FromSeconds(TimerLength)
        TLen = TimerLength
        CountDownWindow.FlgTick = FlgTick
        CountDownWindow.FlgAscend = FlgAscend

        If FlgSync Then
            CountDown()
        Else
            Dim th As New Thread(New ThreadStart(AddressOf CountDown))
            th.Start()
        End If

    End Sub

    Private Shared Sub CountDown()
        Dim i As Integer
        Dim win As CountDownWindow = New CountDownWindow()

        Dim tlen_int As Integer = Int(TLen)
        ' Ascending ticks multiply 440 Hz by this ratio for each second elapsed, e.g. TLen 10
        ' gives about 1.149, so the tick at i = 9 is about 505 Hz.
        Dim freq_ratio As Double = 4 ^ (1 / tlen_int)

        Dim tcntstart As Integer = tlen_int

        win.lblCountDown.Text = tcntstart
        win.Show()
        Application.DoEvents()
        ' Sleeps off the fractional part of TLen first, e.g. 0.3 s for TLen 5.3.
        Wait((T0 - DateTime.Now).TotalSeconds + TLen - tcntstart)

        For i = tcntstart To 0 Step -1
            win.lblCountDown.Text = i
            Application.DoEvents()
            If i > 3 Then
                If FlgTick AndAlso i < tcntstart Then
                    If FlgAscend Then
                        Console.Beep(Int(440 * freq_ratio ^ (tlen_int - i)), 200)
                    Else
                        Console.Beep(880, 200)
                    End If
                End If

                ' Targets the instant i - 1 seconds remain, measured from T0, so beep time does
                ' not add drift.
                Wait((T0 - DateTime.Now).TotalSeconds + TLen - (i - 1))
            ElseIf i > 0 Then
                Console.Beep(440, 500)

                Wait((T0 - DateTime.Now).TotalSeconds + TLen - (i - 1))
            Else
                Console.Beep(880, 500)
            End If
        Next
        win.Hide()
        win.Dispose()
        FlgOnCountDown = False
    End Sub

    Private Shared Sub Wait(ByVal t_sec As Double)
        Dim t_msec As Integer = CInt(t_sec * 1000)
        ' Late steps give negative waits, which return at once.
        If t_msec > 0 Then
            Thread.Sleep(t_msec)
        End If
    End Sub

    Public Shared ReadOnly Property tRemain_msec() As Integer
        Get
            Return CInt(Math.Max(Int((TEnd - DateTime.Now).TotalMilliseconds), 0))
        End Get
    End Property
End Class
