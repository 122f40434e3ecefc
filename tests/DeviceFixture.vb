Imports System.Reflection
Imports SelviLix

''' <summary>
''' The device stand-in, linked as a serial port, and the program's main window, its default
''' instance as the program shows it, run on a thread of its own. The window is never closed: its
''' FormClosed ends the process.
''' </summary>
Public Class DeviceFixture
    Implements IDisposable

    Public Const Link As String = "/dev/ttyUSB9"
    Public ReadOnly Device As New R4266Device(Link)
    Public Form As SelviLix_Frm
    Private ReadOnly Pending As New Queue(Of Action)

    ''' <summary>Where Ini.PathIni() points, without the backslash that MONO_IOMAP maps.</summary>
    Public Shared ReadOnly IniPath As String = Path.ChangeExtension(Application.ExecutablePath, ".ini")

    Public Sub New()
        Device.Start()
        File.WriteAllLines(IniPath, {"HiddenCmd,True", "Extend,True", "Model,14m type", "VddRaw,3.3", "DataLengthRaw,1024"})
        Dim shown As New ManualResetEvent(False)
        Dim ui As New Thread(Sub()
                                 Form = SelviLix.My.MyProject.Forms.SelviLix_Frm
                                 Dim pump As New Windows.Forms.Timer With {.Interval = 10}
                                 AddHandler pump.Tick, AddressOf RunPending
                                 pump.Start()
                                 AddHandler Form.Shown, Sub() shown.Set()
                                 Application.Run(Form)
                             End Sub) With {.IsBackground = True}
        ui.SetApartmentState(ApartmentState.STA)
        ui.Start()
        shown.WaitOne()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Device.Stop()
        File.Delete(IniPath)
    End Sub

    ''' <summary>
    ''' Runs f on the window's thread. A timer there runs what is asked, since its ticks go on in a
    ''' modal dialog's loop too.
    ''' </summary>
    Public Function Ui(Of T)(ByVal f As Func(Of T)) As T
        Dim result As T, failure As Exception = Nothing
        Dim done As New ManualResetEvent(False)
        SyncLock Pending
            Pending.Enqueue(Sub()
                                Try
                                    result = f()
                                Catch ex As Exception
                                    failure = ex
                                End Try
                                done.Set()
                            End Sub)
        End SyncLock
        If Not done.WaitOne(60000) Then Throw New TimeoutException("the window's thread did not answer")
        If failure IsNot Nothing Then Throw New TargetInvocationException(failure)
        Return result
    End Function

    Public Sub Ui(ByVal a As Action)
        Ui(Function()
               a()
               Return True
           End Function)
    End Sub

    Private Sub RunPending(ByVal sender As Object, ByVal e As EventArgs)
        Do
            Dim a As Action
            SyncLock Pending
                If Pending.Count = 0 Then Exit Do
                a = Pending.Dequeue()
            End SyncLock
            a()
        Loop
    End Sub

    Public Shared Function WaitUntil(ByVal Condition As Func(Of Boolean), Optional ByVal TimeOutmsec As Integer = 5000) As Boolean
        Dim t0 As DateTime = DateTime.Now
        Do Until Condition()
            If (DateTime.Now - t0).TotalMilliseconds > TimeOutmsec Then Return False
            Thread.Sleep(20)
        Loop
        Return True
    End Function

    Public Sub Disconnect()
        If Ui(Function() Form.cmdConnect.Text = "Disconnect") Then Ui(Sub() Form.cmdConnect.PerformClick())
    End Sub

    ''' <summary>Connects to the device stand-in in the given output mode, as a user would.</summary>
    Public Sub Connect(ByVal Mode As Integer)
        Disconnect()
        Device.OutputMode = Mode
        Ui(Sub()
               Form.cmbSerialPort.SelectedItem = Link
               Form.cmdConnect.PerformClick()
           End Sub)
    End Sub

    ''' <summary>Clicks a button whose handler opens a modal window, and returns that window once it shows.</summary>
    Public Function ClickToModal(ByVal Button As Button, ByVal TypeName As String) As Form
        ' The click runs from a timer of its own, so that the pump goes on during the dialog.
        Ui(Sub()
               Dim once As New Windows.Forms.Timer With {.Interval = 1}
               AddHandler once.Tick, Sub()
                                         once.Stop()
                                         Button.PerformClick()
                                     End Sub
               once.Start()
           End Sub)
        Dim found As Form = Nothing
        Assert.True(WaitUntil(Function()
                                  found = Ui(Function() Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.GetType().Name = TypeName))
                                  Return found IsNot Nothing
                              End Function, 10000), TypeName & " did not show")
        Return found
    End Function

    ''' <summary>Answers a file dialog with a path, as a user types it and presses Save or Open.</summary>
    Public Sub AnswerFileDialog(ByVal Dialog As Form, ByVal PathName As String)
        Ui(Sub()
               Dialog.Controls.OfType(Of ComboBox).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = PathName
               Dialog.Controls.OfType(Of Button).First(Function(b) b.Text = "Save" OrElse b.Text = "Open").PerformClick()
           End Sub)
    End Sub

    ''' <summary>Reads a message box's text and presses its OK button.</summary>
    Public Function AnswerMessageBox(ByVal Box As Form) As String
        Return Ui(Function()
                      Dim text As String = CStr(Box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Box))
                      Box.Controls.OfType(Of Button).First().PerformClick()
                      Return text
                  End Function)
    End Function
End Class

<CollectionDefinition("Device")>
Public Class DeviceCollection
    Implements ICollectionFixture(Of DeviceFixture)
End Class
