' Stand-in for the framework's serial port, used only when not building on Windows: Mono's
' SerialPort throws from DiscardNull and ReceivedBytesThreshold, never raises DataReceived and cannot
' open a pseudo-terminal. It declares Namespace IO.Ports, which Visual Basic finds before
' System.IO.Ports for R4266Comm's names. It holds only the members R4266Comm calls: it opens the
' device path, sets the line with stty, reads on a background thread into its own queue and raises
' DataReceived while bytes wait.
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Threading

Namespace IO.Ports

    Public Enum Parity
        None
        Odd
    End Enum

    Public Enum StopBits
        One = 1
    End Enum

    Public Enum Handshake
        None
    End Enum

    Public Class SerialPort
        Implements IDisposable

        Public Const InfiniteTimeout As Integer = -1

        ''' <summary>
        ''' DiscardNull, DtrEnable, Handshake, ParityReplace, both buffer sizes and WriteTimeout are
        ''' only stored; unlike the framework's port, nothing here acts on them.
        ''' </summary>
        Public Property DiscardNull As Boolean
        Public Property DtrEnable As Boolean
        Public Property Handshake As Handshake
        Public Property ParityReplace As Byte
        Public Property ReadBufferSize As Integer
        Public Property ReadTimeout As Integer = InfiniteTimeout
        Public Property ReceivedBytesThreshold As Integer = 1
        Public Property RtsEnable As Boolean
        Public Property WriteBufferSize As Integer
        Public Property WriteTimeout As Integer = InfiniteTimeout

        Private Handlers As Global.System.IO.Ports.SerialDataReceivedEventHandler
        Private ReadOnly Gate As New Object

        ''' <summary>
        ''' Raised on the reading thread while bytes wait. A handler is removed only between two
        ''' calls, so once RemoveHandler returns the handler is not running and the caller is the
        ''' only reader.
        ''' </summary>
        Public Custom Event DataReceived As Global.System.IO.Ports.SerialDataReceivedEventHandler
            AddHandler(ByVal value As Global.System.IO.Ports.SerialDataReceivedEventHandler)
                SyncLock Gate
                    Handlers = CType([Delegate].Combine(Handlers, value), Global.System.IO.Ports.SerialDataReceivedEventHandler)
                End SyncLock
            End AddHandler
            RemoveHandler(ByVal value As Global.System.IO.Ports.SerialDataReceivedEventHandler)
                SyncLock Gate
                    Handlers = CType([Delegate].Remove(Handlers, value), Global.System.IO.Ports.SerialDataReceivedEventHandler)
                End SyncLock
            End RemoveHandler
            RaiseEvent(ByVal sender As Object, ByVal e As Global.System.IO.Ports.SerialDataReceivedEventArgs)
                SyncLock Gate
                    If Handlers IsNot Nothing Then Handlers(sender, e)
                End SyncLock
            End RaiseEvent
        End Event

        Private ReadOnly PortName As String, BaudRate As Integer, PortParity As Parity, DataBits As Integer
        Private Fd As Integer = -1
        Private ReadOnly RecvQueue As New Queue(Of Byte)
        Private Reader As Thread

        ''' <summary>
        ''' The StopBits argument is ignored; Open always sets one stop bit.
        ''' </summary>
        Public Sub New(ByVal PortName As String, ByVal BaudRate As Integer, ByVal Parity As Parity,
                       ByVal DataBits As Integer, ByVal StopBits As StopBits)
            Me.PortName = PortName
            Me.BaudRate = BaudRate
            Me.PortParity = Parity
            Me.DataBits = DataBits
        End Sub

        Public Sub Open()
            ' raw with min 0 time 1: a read returns what has come, or nothing after 0.1 s.
            Dim err As String = Stty(String.Format("{0} raw -echo cs{1} -cstopb -crtscts min 0 time 1", BaudRate, DataBits))
            If err <> "" Then Throw New IOException(PortName & ": " & err)
            ' A pseudo-terminal carries no parity bit and refuses this setting, so its answer is not checked.
            Stty(If(PortParity = Parity.Odd, "parenb parodd", "-parenb"))
            Fd = open(PortName, O_RDWR Or O_NOCTTY)
            If Fd < 0 Then Throw New IOException(PortName & ": open failed, errno " & Marshal.GetLastWin32Error())
            tcflush(Fd, TCIFLUSH)
            Reader = New Thread(AddressOf ReadLoop) With {.IsBackground = True}
            Reader.Start()
        End Sub

        ''' <summary>Sets the line with stty; returns its error text, empty when it succeeded.</summary>
        Private Function Stty(ByVal Settings As String) As String
            Using p As Process = Process.Start(New ProcessStartInfo("stty", "-F " & PortName & " " & Settings) With {.UseShellExecute = False, .RedirectStandardError = True})
                Dim err As String = p.StandardError.ReadToEnd()
                p.WaitForExit()
                Return If(p.ExitCode = 0, "", err.Trim())
            End Using
        End Function

        Private Sub ReadLoop()
            Dim buf(4095) As Byte
            Do While Fd >= 0
                Dim n As Integer = CInt(read(Fd, buf, New IntPtr(buf.Length)))
                If n > 0 Then
                    SyncLock RecvQueue
                        For i As Integer = 0 To n - 1
                            RecvQueue.Enqueue(buf(i))
                        Next
                    End SyncLock
                ElseIf n < 0 Then
                    Thread.Sleep(10)
                End If
                ' The event goes out with Nothing for its arguments, where the framework passes
                ' SerialDataReceivedEventArgs with an EventType. It is raised again on every pass
                ' of this loop while bytes wait, so it fires repeatedly for the same unread bytes.
                If Fd >= 0 AndAlso BytesToRead >= ReceivedBytesThreshold Then RaiseEvent DataReceived(Me, Nothing)
            Loop
        End Sub

        ''' <summary>
        ''' On a closed port the framework throws InvalidOperationException; here the count of
        ''' queued bytes is returned all the same.
        ''' </summary>
        Public ReadOnly Property BytesToRead As Integer
            Get
                SyncLock RecvQueue
                    Return RecvQueue.Count
                End SyncLock
            End Get
        End Property

        Public Function Read(ByVal Buffer() As Byte, ByVal Offset As Integer, ByVal Count As Integer) As Integer
            WaitForData()
            SyncLock RecvQueue
                Dim n As Integer = Math.Min(Count, RecvQueue.Count)
                For i As Integer = 0 To n - 1
                    Buffer(Offset + i) = RecvQueue.Dequeue()
                Next
                Return n
            End SyncLock
        End Function

        Public Function ReadByte() As Integer
            WaitForData()
            SyncLock RecvQueue
                Return RecvQueue.Dequeue()
            End SyncLock
        End Function

        Private Sub WaitForData()
            Dim t0 As DateTime = DateTime.Now
            Do While BytesToRead = 0
                If ReadTimeout <> InfiniteTimeout AndAlso (DateTime.Now - t0).TotalMilliseconds >= ReadTimeout Then
                    Throw New TimeoutException()
                End If
                Thread.Sleep(1)
            Loop
        End Sub

        Public Sub Write(ByVal Buffer() As Byte, ByVal Offset As Integer, ByVal Count As Integer)
            Dim data(Count - 1) As Byte
            Array.Copy(Buffer, Offset, data, 0, Count)
            If CInt(write(Fd, data, New IntPtr(Count))) <> Count Then
                Throw New IOException(PortName & ": write failed, errno " & Marshal.GetLastWin32Error())
            End If
        End Sub

        ''' <summary>
        ''' The framework throws InvalidOperationException when the port is not open; here tcflush
        ''' fails on the closed descriptor, so an IOException is thrown instead.
        ''' </summary>
        Public Sub DiscardInBuffer()
            If tcflush(Fd, TCIFLUSH) <> 0 Then Throw New IOException(PortName & ": flush failed, errno " & Marshal.GetLastWin32Error())
            SyncLock RecvQueue
                RecvQueue.Clear()
            End SyncLock
        End Sub

        Public Sub Close()
            Dim f As Integer = Fd
            Fd = -1
            If Reader IsNot Nothing Then Reader.Join()
            If f >= 0 Then close(f)
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Close()
        End Sub

        Private Const O_RDWR As Integer = 2, O_NOCTTY As Integer = &H100, TCIFLUSH As Integer = 0
        <DllImport("libc", EntryPoint:="open", SetLastError:=True)> Private Shared Function open(ByVal path As String, ByVal flags As Integer) As Integer
        End Function
        <DllImport("libc", EntryPoint:="read", SetLastError:=True)> Private Shared Function read(ByVal fd As Integer, ByVal buf() As Byte, ByVal count As IntPtr) As IntPtr
        End Function
        <DllImport("libc", EntryPoint:="write", SetLastError:=True)> Private Shared Function write(ByVal fd As Integer, ByVal buf() As Byte, ByVal count As IntPtr) As IntPtr
        End Function
        <DllImport("libc", EntryPoint:="close")> Private Shared Function close(ByVal fd As Integer) As Integer
        End Function
        <DllImport("libc", SetLastError:=True)> Private Shared Function tcflush(ByVal fd As Integer, ByVal queue As Integer) As Integer
        End Function
    End Class
End Namespace
