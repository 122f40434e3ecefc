''' <summary>
''' Opens a serial link to a sensor and decodes its byte stream into CmdList, SigProcList or ADList,
''' depending on OutputMode. DataReceivedHandler normally consumes every incoming byte and splits
''' the stream into frames that start with a header byte (bit 7 set). WaitCmd and CheckMode detach
''' that handler while they poll the port themselves, so the lists do not grow during those calls.
''' OutputMode starts as None, and in that mode every data byte is ignored, so CheckMode is normally
''' called before any data is expected.
''' </summary>
Public Class R4266Comm
    Implements IDisposable

#Region "列挙系"
    Public Enum R4266DetectStat
        None
        Come
        Leave
    End Enum

    Public Enum R4266OutputMode
        Detect
        SigProc
        Raw
        None
    End Enum
#End Region

#Region "データ型、クラス系"
    Public Class R4266Cmd
        Public Cmd() As Byte
        Public T As DateTime

        Public Sub New(ByVal Cmd1 As Byte, ByVal Cmd2 As Byte)
            ReDim Cmd(1)
            Cmd(0) = Cmd1
            Cmd(1) = Cmd2
            T = Now()
        End Sub
    End Class

    Public Class R4266IQData
        Public AD() As Integer

        Public Sub New(ByVal ADI As Integer, ByVal ADQ As Integer)
            ReDim AD(1)
            AD(0) = ADI
            AD(1) = ADQ
        End Sub

        Public Sub New(ByVal ParamArray ReadData() As Byte)
            ReDim AD(1)
            AD(0) = ((ReadData(0) And (Not &HC0)) << 4) + ((ReadData(1) And &H78) >> 3)
            AD(1) = ((ReadData(1) And (Not &HF8)) << 7) + (ReadData(2) And (Not &H80))
        End Sub

    End Class
#End Region

#Region "定数類"
    Private Const SPSAveNum As Integer = 32
    Private Const TimeOutmsec As Integer = 1000
    Private Const WaitCmdRetryNum As Integer = 3
    Public Const SampleRate As Double = 1000.0R
#End Region

#Region "変数類"
    Private Port As IO.Ports.SerialPort
    ''' <summary>
    ''' Until the first header byte (&gt;= 80h) arrives, every byte is dropped, so decoding never
    ''' starts in the middle of a frame.
    ''' </summary>
    Private FlgDetectHead As Boolean
    Private CntRecv As Integer
    ''' <summary>
    ''' Holds the header at index 0 plus up to four data bytes, which is the length of the longest
    ''' (SigProc) frame.
    ''' </summary>
    Private RecvBuf(4) As Byte
    Public OutputMode As R4266OutputMode = R4266OutputMode.None
#End Region

#Region "制御用共通バッファ"
    Public CmdList As New List(Of R4266Cmd)
    Public SigProcList As New List(Of Integer)
    Public ADList As New List(Of R4266IQData)
    ''' <summary>
    ''' Gates only the SigProcList and ADList appends; Detect frames go into CmdList regardless.
    ''' </summary>
    Public FlgStoreData As Boolean = False
#End Region


    Public Sub New(ByVal PortName As String, ByVal BaudRate As Integer)
        Init(PortName, BaudRate)
    End Sub

    Private Sub Init(ByVal PortName As String, ByVal BaudRate As Integer)

        Port = New IO.Ports.SerialPort(PortName, BaudRate, IO.Ports.Parity.Odd, 8, IO.Ports.StopBits.One)
        With Port
            .DiscardNull = False
            .DtrEnable = False
            .Handshake = IO.Ports.Handshake.None
            ' A byte with a parity error becomes 63 ('?'), which is below 80h, so it is read as a
            ' data byte rather than as a header.
            .ParityReplace = 63
            .ReadBufferSize = 65536
            .ReadTimeout = 1
            .ReceivedBytesThreshold = 1
            .RtsEnable = False
            .WriteBufferSize = 2048
            .WriteTimeout = IO.Ports.SerialPort.InfiniteTimeout
            .Open()
        End With
        FlgDetectHead = False
        AddHandler Port.DataReceived, AddressOf DataReceivedHandler

    End Sub

    Public Sub SendCmd(ByVal Data1 As Byte, ByVal Data2 As Byte)
        Dim Data(1) As Byte
        Data(0) = Data1
        Data(1) = Data2
        Port.Write(Data, 0, 2)
    End Sub

    ''' <summary>
    ''' TimeOutmsec here is the parameter, not the class constant. The command is sent up to
    ''' WaitCmdRetryNum (3) times in total, each followed by a full wait, so a silent link blocks
    ''' for about three timeouts before False is returned.
    ''' </summary>
    Public Function SendCmdWithWaitCmd(ByVal SendCmd1 As Byte, ByVal SendCmd2 As Byte, ByVal RecvCmd1 As Byte, ByVal RecvCmd2 As Byte, ByVal TimeOutmsec As Integer) As Boolean
        Dim FlgReceived As Boolean = False

        Dim CntErrRetry As Integer = 0
        Do
            SendCmd(SendCmd1, SendCmd2)
            If WaitCmd(RecvCmd1, RecvCmd2, TimeOutmsec) Then
                FlgReceived = True
                Exit Do
            Else
                CntErrRetry += 1
            End If
        Loop While CntErrRetry < WaitCmdRetryNum
        Return FlgReceived
    End Function

    ''' <summary>
    ''' Sends F1h followed by 0, 1 or 2 for Detect, SigProc or Raw. The value returned is the
    ''' OutputMode field, which this method leaves unchanged; CheckMode is where that field is
    ''' assigned.
    ''' </summary>
    Public Function ChangeOutputMode(ByVal OutputMode As R4266OutputMode) As R4266OutputMode
        If OutputMode = R4266OutputMode.None Then Throw New ApplicationException("ChangeOutputMode(R4266OutputMode.None) : Noneモードへの変更はエラーです。")
        Select Case OutputMode
            Case R4266OutputMode.Detect
                SendCmd(&HF1, &H0)
            Case R4266OutputMode.SigProc
                SendCmd(&HF1, &H1)
            Case R4266OutputMode.Raw
                SendCmd(&HF1, &H2)
        End Select
        Return Me.OutputMode
    End Function

    ''' <summary>
    ''' Looks for Cmd1 immediately followed by Cmd2, reading the port directly while the frame
    ''' decoder is detached. A repeated Cmd1 keeps the match armed, and any other byte disarms it.
    ''' The loop spins without sleeping until a match is found or TimeOutmsec has passed since
    ''' entry. Bytes read here are consumed and never decoded.
    ''' </summary>
    Private Function WaitCmd(ByVal Cmd1 As Byte, ByVal Cmd2 As Byte, ByVal TimeOutmsec As Integer) As Boolean
        RemoveHandler Port.DataReceived, AddressOf DataReceivedHandler
        Dim FlgDetectCmd1 As Boolean
        Dim FlgDetectCmd2 As Boolean = False
        Dim ReadData As Byte

        Dim LastChkTime As DateTime = Now()
        Do
            If Port.BytesToRead > 0 Then
                ReadData = CByte(Port.ReadByte)
                If ReadData = Cmd1 Then
                    FlgDetectCmd1 = True
                Else
                    If FlgDetectCmd1 AndAlso ReadData = Cmd2 Then
                        FlgDetectCmd2 = True
                    End If
                    FlgDetectCmd1 = False
                End If
            End If
            If FlgDetectCmd2 Then Exit Do
        Loop While (Now() - LastChkTime).TotalMilliseconds <= TimeOutmsec
        AddHandler Port.DataReceived, AddressOf DataReceivedHandler
        Return FlgDetectCmd2
    End Function

    ''' <summary>
    ''' Runs on the thread on which SerialPort raises DataReceived, not the UI thread, and reads
    ''' every byte queued so far. A byte &gt;= 80h always restarts the frame at RecvBuf(0). Frame
    ''' length depends on the mode: 2 bytes for Detect, 5 for SigProc, 3 for Raw. Data bytes beyond
    ''' that length are ignored until the next header, and a frame cut short by a new header is
    ''' dropped.
    ''' </summary>
    Private Sub DataReceivedHandler(ByVal sender As Object, ByVal e As System.IO.Ports.SerialDataReceivedEventArgs)
        Dim sp As IO.Ports.SerialPort = sender
        Dim ReadRawBuf() As Byte
        Dim Cnt As Integer = sp.BytesToRead
        If Cnt < 1 Then Exit Sub
        ReDim ReadRawBuf(Cnt - 1)
        Dim ReadCnt As Integer = sp.Read(ReadRawBuf, 0, Cnt)
        For i As Integer = 0 To ReadCnt - 1
            If FlgDetectHead = False Then
                If ReadRawBuf(i) >= &H80 Then
                    FlgDetectHead = True
                    CntRecv = 0
                    RecvBuf(CntRecv) = ReadRawBuf(i)
                End If
            Else
                If ReadRawBuf(i) >= &H80 Then
                    CntRecv = 0
                    RecvBuf(CntRecv) = ReadRawBuf(i)
                Else
                    CntRecv += 1
                    Select Case Me.OutputMode
                        Case R4266OutputMode.Detect
                            If CntRecv = 1 Then
                                RecvBuf(CntRecv) = ReadRawBuf(i)
                                CmdList.Add(New R4266Cmd(RecvBuf(0), RecvBuf(1)))
                            End If
                        Case R4266OutputMode.SigProc
                            If CntRecv <= 4 Then
                                RecvBuf(CntRecv) = ReadRawBuf(i)
                                If FlgStoreData AndAlso CntRecv = 4 Then
                                    SigProcList.Add(DecodeSigProc())
                                End If
                            End If
                        Case R4266OutputMode.Raw
                            If CntRecv <= 2 Then
                                RecvBuf(CntRecv) = ReadRawBuf(i)
                                If FlgStoreData AndAlso CntRecv = 2 Then
                                    ADList.Add(New R4266IQData(RecvBuf(0), RecvBuf(1), RecvBuf(2)))
                                End If
                            End If
                        Case Else

                    End Select
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Packs a five-byte SigProc frame into 32 bits: six bits each from bytes 0–2 at shifts 26, 20
    ''' and 14, then seven bits each from bytes 3 and 4 at shifts 7 and 0. Bit 5 of the header byte
    ''' lands in bit 31, so such frames decode as negative numbers.
    ''' </summary>
    Private Function DecodeSigProc() As Integer
        Return ((RecvBuf(0) And (Not &HC0)) << 26) Or _
                  ((RecvBuf(1) And (Not &HC0)) << 20) Or _
                  ((RecvBuf(2) And (Not &HC0)) << 14) Or _
                  ((RecvBuf(3) And (Not &H80)) << 7) Or _
                  (RecvBuf(4) And (Not &H80))
    End Function

    ''' <summary>
    ''' Infers the output mode from traffic volume: with the handler detached, the input buffer is
    ''' cleared and the bytes arriving over the next 100 ms are counted. If Raw frames arrive at
    ''' SampleRate, that is 1000 × 0.1 × 3 = 300 bytes, inside 240–360. A count of 12–19 is about
    ''' three SigProc frames. Any other count, including silence, is taken as Detect.
    ''' </summary>
    Public Function CheckMode() As R4266OutputMode
        RemoveHandler Port.DataReceived, AddressOf DataReceivedHandler
        Dim RawCheckRangeMin As Integer = 240
        Dim RawCheckRangeMax As Integer = 360
        Dim SigProcCheckRangeMin As Integer = 12
        Dim SigProcCheckRangeMax As Integer = 19

        Dim BytesInQue As Integer
        Port.DiscardInBuffer()
        Threading.Thread.Sleep(100)

        BytesInQue = Port.BytesToRead
        If RawCheckRangeMin <= BytesInQue And BytesInQue <= RawCheckRangeMax Then
            OutputMode = R4266OutputMode.Raw
        ElseIf SigProcCheckRangeMin <= BytesInQue And BytesInQue <= SigProcCheckRangeMax Then
            OutputMode = R4266OutputMode.SigProc
        Else
            OutputMode = R4266OutputMode.Detect
        End If
        AddHandler Port.DataReceived, AddressOf DataReceivedHandler
        Return OutputMode
    End Function

    Public Sub DiscardInBuffer()
        Port.DiscardInBuffer()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Port.Close()
        Port.Dispose()
    End Sub
End Class
