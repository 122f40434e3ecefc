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
    ''' <summary>What the window showed when it first came up: model, maximum range, data length, tab pages.</summary>
    Public AtStart As (String, String, String, Integer)
    ''' <summary>
    ''' What a click of ClickLater threw. Windows shows such an exception in a dialog and goes on;
    ''' Mono would end the process, so the fixture keeps it for the test.
    ''' </summary>
    Public ClickFailure As Exception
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
                                 AddHandler Form.Shown, Sub()
                                                            AtStart = (Form.cmbModel.Text, Form.lblRangeMax.Text, Form.cmbDataLengthRaw.Text, Form.tab1.TabPages.Count)
                                                            shown.Set()
                                                        End Sub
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

    ''' <summary>
    ''' Whether the window's display tick is running: it calls DoEvents between reading a frame of
    ''' Comm's list and removing it, so a connect done in there would swap Comm under it. What the
    ''' tests ask waits for the tick to end.
    ''' </summary>
    Private Shared Function InDisplayTick() As Boolean
        Return New StackTrace().GetFrames().Any(Function(f) f.GetMethod() IsNot Nothing AndAlso f.GetMethod().Name = "timDispUpdate_Tick")
    End Function

    Private Sub RunPending(ByVal sender As Object, ByVal e As EventArgs)
        Do
            Dim a As Action
            SyncLock Pending
                If Pending.Count = 0 OrElse InDisplayTick() Then Exit Do
                a = Pending.Dequeue()
            End SyncLock
            a()
        Loop
    End Sub

    Public Shared Function WaitUntil(ByVal Condition As Func(Of Boolean), Optional ByVal TimeOutmsec As Integer = 10000) As Boolean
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

    ''' <summary>
    ''' Clicks a button from a timer of its own and returns at once, so that the test can act while
    ''' the click's handler runs its loop or a modal dialog.
    ''' </summary>
    Public Sub ClickLater(ByVal Button As Button)
        Ui(Sub()
               Dim once As New Windows.Forms.Timer With {.Interval = 1}
               AddHandler once.Tick, Sub()
                                         If InDisplayTick() Then Exit Sub
                                         once.Stop()
                                         Try
                                             Button.PerformClick()
                                         Catch ex As Exception
                                             ClickFailure = ex
                                         End Try
                                     End Sub
               once.Start()
           End Sub)
    End Sub

    ''' <summary>Waits for a modal window of that type, a file dialog or a message box, to show.</summary>
    Public Function WaitModal(ByVal TypeName As String) As Form
        Dim found As Form = Nothing
        Assert.True(WaitUntil(Function()
                                  found = Ui(Function() Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.GetType().Name = TypeName))
                                  Return found IsNot Nothing
                              End Function, 10000), TypeName & " did not show")
        Return found
    End Function

    Public Function ClickToModal(ByVal Button As Button, ByVal TypeName As String) As Form
        ClickLater(Button)
        Return WaitModal(TypeName)
    End Function

    ''' <summary>Answers a file dialog with a path, as a user types it and presses Save or Open.</summary>
    Public Sub AnswerFileDialog(ByVal Dialog As Form, ByVal PathName As String)
        Dim ok As Button = Ui(Function()
                                  Dialog.Controls.OfType(Of ComboBox).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = PathName
                                  Return Dialog.Controls.OfType(Of Button).First(Function(b) b.Text = "Save" OrElse b.Text = "Open")
                              End Function)
        ClickLater(ok)
        Assert.True(WaitUntil(Function() Not Ui(Function() Application.OpenForms.Cast(Of Form).Contains(Dialog))),
                    "the file dialog stayed: " & String.Join(", ", Ui(Function() Application.OpenForms.Cast(Of Form).Select(Function(f) f.GetType().Name & " " & f.Text).ToArray())))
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
