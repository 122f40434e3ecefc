' Stand-in for the radar sensor module, for running and testing the program without the hardware.
' It makes a pseudo-terminal, links it under /dev with a ttyUSB name so that the port list shows it,
' and answers the module's serial protocol from its own state: set commands change what the queries
' return, F1 switches the output mode, and a simulated target that moves to and fro drives the
' detection events (Detect output), the SigProc frames and the Raw I/Q samples (1000 per second).
Imports System.Runtime.InteropServices
Imports System.Threading

Public Class R4266Device
    Public Const Version As Byte = &H12
    Private Const SampleRate As Double = 1000.0R
    ''' <summary>The target moves to and fro over this period, in seconds.</summary>
    Public Const TargetPeriod As Double = 6.0R

    Public ReadOnly LinkPath As String
    ''' <summary>Every two-byte command received, in order, as "hh hh".</summary>
    Public ReadOnly Received As New List(Of String)
    Public OutputMode As Integer
    Private DetectSleep, CWPulse, PulseAuto As Byte
    Private AmpP, AmpM, TimeP, TimeM, Vdd, PulseRate As Byte
    Private State As Byte
    Private Master, Slave As Integer
    Private Worker As Thread
    Private Running As Boolean
    Private ReadOnly Rnd As New Random()
    Private ReadOnly Injected As New List(Of Byte)

    Public Sub New(ByVal LinkPath As String)
        Me.LinkPath = LinkPath
        Reset()
    End Sub

    Private Sub Reset()
        OutputMode = 0
        DetectSleep = 0 : CWPulse = 2 : PulseAuto = 4
        AmpP = 50 : AmpM = 50 : TimeP = 4 : TimeM = 4 : Vdd = 66 : PulseRate = 1
    End Sub

    Public Shared Sub Main(ByVal Args() As String)
        Dim dev As New R4266Device(If(Args.Length > 0, Args(0), "/dev/ttyUSB0"))
        dev.Start()
        Console.WriteLine("Module stand-in on {0}; press Enter to stop.", dev.LinkPath)
        Console.ReadLine()
        dev.Stop()
    End Sub

    Public Sub Start()
        Master = posix_openpt(O_RDWR Or O_NOCTTY Or O_NONBLOCK)
        If Master < 0 OrElse grantpt(Master) <> 0 OrElse unlockpt(Master) <> 0 Then
            Throw New InvalidOperationException("no pseudo-terminal")
        End If
        Dim pts As String = Marshal.PtrToStringAnsi(ptsname(Master))
        ' Held open so that the terminal keeps its settings between the program's connections.
        Slave = open(pts, O_RDWR Or O_NOCTTY)
        Using stty As Process = Process.Start(New ProcessStartInfo("stty", "-F " & pts & " raw -echo") With {.UseShellExecute = False})
            stty.WaitForExit()
        End Using
        unlink(LinkPath)
        If symlink(pts, LinkPath) <> 0 Then Throw New InvalidOperationException("cannot link " & LinkPath)
        Running = True
        Worker = New Thread(AddressOf Run) With {.IsBackground = True}
        Worker.Start()
    End Sub

    Public Sub [Stop]()
        Running = False
        Worker.Join()
        unlink(LinkPath)
        close(Slave)
        close(Master)
    End Sub

    ''' <summary>Sends these bytes as they are, among the module's own frames: for tests of what the program does with them.</summary>
    Public Sub Inject(ByVal ParamArray Data() As Byte)
        SyncLock Injected
            Injected.AddRange(Data)
        End SyncLock
    End Sub

    ''' <summary>Distance of the target in cm at time t in seconds.</summary>
    Private Shared Function Distance(ByVal t As Double) As Double
        Return 300 + 20 * Math.Sin(2 * Math.PI * t / TargetPeriod)
    End Function

    ''' <summary>0 none, 1 approaching, 2 leaving: the target's motion, none near its turning points.</summary>
    Public Shared Function DetectState(ByVal t As Double) As Byte
        Dim v As Double = Math.Cos(2 * Math.PI * t / TargetPeriod)
        If Math.Abs(v) < 0.5 Then Return 0
        Return If(v < 0, CByte(1), CByte(2))
    End Function

    ''' <summary>One I/Q sample of 10 bits each: the target's echo, a sine pair whose phase follows its distance, plus noise.</summary>
    Private Function Sample(ByVal t As Double) As Integer()
        Dim phase As Double = 4 * Math.PI * Distance(t) / 1.25
        Dim amp As Double = If(DetectSleep = 1, 0, 120)
        Return {Clamp(512 + amp * Math.Cos(phase) + Noise()), Clamp(512 + amp * Math.Sin(phase) + Noise())}
    End Function

    ''' <summary>
    ''' Gaussian noise of 4 counts from the stand-in's own generator: MathX.GaussNoise shares one
    ''' Random among all its callers, and the tests call it from other threads while this runs.
    ''' </summary>
    Private Function Noise() As Double
        Return 4 * Math.Sqrt(-2 * Math.Log(1 - Rnd.NextDouble())) * Math.Cos(2 * Math.PI * Rnd.NextDouble())
    End Function

    Private Shared Function Clamp(ByVal x As Double) As Integer
        Return CInt(Math.Max(0, Math.Min(1023, x)))
    End Function

    Private Sub Run()
        Dim t0 As DateTime = DateTime.Now
        Dim sent As Long = 0, power As Long = 0
        State = DetectState(0)
        Dim buf(255) As Byte, head As Integer = -1
        Do While Running
            Dim n As Integer = CInt(read(Master, buf, New IntPtr(buf.Length)))
            For i As Integer = 0 To n - 1
                If buf(i) >= &H80 Then
                    head = buf(i)
                ElseIf head >= 0 Then
                    Command(CByte(head), buf(i))
                    head = -1
                End If
            Next
            Dim t As Double = (DateTime.Now - t0).TotalSeconds
            Dim due As Long = CLng(Math.Floor(t * SampleRate))
            ' After a stall the stream goes on from now rather than sending a burst.
            If due - sent > 100 Then sent = due - 1
            Dim frames As New List(Of Byte)
            Do While sent < due
                sent += 1
                Dim iq() As Integer = Sample(sent / SampleRate)
                power += CLng(iq(0) - 512) ^ 2 + CLng(iq(1) - 512) ^ 2
                If OutputMode = 2 Then
                    frames.AddRange({CByte(&H80 Or (iq(0) >> 4)), CByte(((iq(0) And &HF) << 3) Or (iq(1) >> 7)), CByte(iq(1) And &H7F)})
                End If
                If sent Mod 32 = 0 Then
                    If OutputMode = 1 Then
                        Dim v As Integer = CInt(power \ 32)
                        frames.AddRange({CByte(&H80 Or ((v >> 26) And &H3F)), CByte((v >> 20) And &H3F), CByte((v >> 14) And &H3F), CByte((v >> 7) And &H7F), CByte(v And &H7F)})
                    End If
                    power = 0
                End If
            Loop
            Dim now As Byte = If(DetectSleep = 1, CByte(0), DetectState(t))
            If now <> State Then
                State = now
                If OutputMode = 0 Then frames.AddRange({&H80, State})
            End If
            SyncLock Injected
                frames.AddRange(Injected)
                Injected.Clear()
            End SyncLock
            Send(frames.ToArray())
            Thread.Sleep(5)
        Loop
    End Sub

    Private Sub Command(ByVal c As Byte, ByVal v As Byte)
        SyncLock Received
            Received.Add(c.ToString("X2") & " " & v.ToString("X2"))
        End SyncLock
        Dim reply As Byte = 0, known As Boolean = True
        Select Case c
            Case &H80 : reply = State
            Case &H81
                Select Case v
                    Case 0, 1 : DetectSleep = v
                    Case 2, 3 : CWPulse = v
                    Case 4, 5 : PulseAuto = v
                    Case &H10 : reply = DetectSleep
                    Case &H11 : reply = CWPulse
                    Case &H12 : reply = PulseAuto
                    Case Else : known = False
                End Select
                If v < &H10 Then c = 0
            Case &H82 : AmpP = v : c = 0
            Case &H84 : AmpM = v : c = 0
            Case &H86 : TimeP = v : c = 0
            Case &H88 : TimeM = v : c = 0
            Case &H8A : Vdd = v : c = 0
            Case &H8C : PulseRate = v : c = 0
            Case &H83 : reply = AmpP
            Case &H85 : reply = AmpM
            Case &H87 : reply = TimeP
            Case &H89 : reply = TimeM
            Case &H8B : reply = Vdd
            Case &H8D : reply = PulseRate
            Case &HF0 : reply = Version
            Case &HF1
                If v <= 2 Then OutputMode = v Else known = False
                c = 0
            Case &HFF
                Reset()
                c = 0
            Case Else : known = False
        End Select
        If Not known Then
            Send({&HFF, 8})
        ElseIf c <> 0 Then
            Send({c, reply})
        End If
    End Sub

    ''' <summary>Writes to the terminal; what finds no room, while the program is not connected, is dropped.</summary>
    Private Sub Send(ByVal data() As Byte)
        If data.Length > 0 Then write(Master, data, New IntPtr(data.Length))
    End Sub

    Private Const O_RDWR As Integer = 2, O_NOCTTY As Integer = &H100, O_NONBLOCK As Integer = &H800
    <DllImport("libc")> Private Shared Function posix_openpt(ByVal flags As Integer) As Integer
    End Function
    <DllImport("libc")> Private Shared Function grantpt(ByVal fd As Integer) As Integer
    End Function
    <DllImport("libc")> Private Shared Function unlockpt(ByVal fd As Integer) As Integer
    End Function
    <DllImport("libc")> Private Shared Function ptsname(ByVal fd As Integer) As IntPtr
    End Function
    <DllImport("libc")> Private Shared Function open(ByVal path As String, ByVal flags As Integer) As Integer
    End Function
    <DllImport("libc")> Private Shared Function close(ByVal fd As Integer) As Integer
    End Function
    <DllImport("libc")> Private Shared Function read(ByVal fd As Integer, ByVal buf() As Byte, ByVal count As IntPtr) As IntPtr
    End Function
    <DllImport("libc")> Private Shared Function write(ByVal fd As Integer, ByVal buf() As Byte, ByVal count As IntPtr) As IntPtr
    End Function
    <DllImport("libc")> Private Shared Function symlink(ByVal target As String, ByVal link As String) As Integer
    End Function
    <DllImport("libc")> Private Shared Function unlink(ByVal path As String) As Integer
    End Function
End Class
