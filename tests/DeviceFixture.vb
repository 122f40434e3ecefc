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

    ''' <summary>Where Ini.PathIni() points, without the backslash that MONO_IOMAP maps.</summary>
    Public Shared ReadOnly IniPath As String = Path.ChangeExtension(Application.ExecutablePath, ".ini")

    Public Sub New()
        Device.Start()
        File.WriteAllLines(IniPath, {"HiddenCmd,True", "Extend,True", "Model,14m type", "VddRaw,3.3", "DataLengthRaw,1024"})
        Dim shown As New ManualResetEvent(False)
        Dim ui As New Thread(Sub()
                                 Form = SelviLix.My.MyProject.Forms.SelviLix_Frm
                                 AddHandler Form.Shown, Sub() shown.Set()
                                 Application.Run(Form)
                             End Sub) With {.IsBackground = True}
        ui.SetApartmentState(ApartmentState.STA)
        ui.Start()
        shown.WaitOne()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Device.Stop()
    End Sub

    ''' <summary>Runs f on the window's thread.</summary>
    Public Function Ui(Of T)(ByVal f As Func(Of T)) As T
        Return CType(Form.Invoke(f), T)
    End Function

    Public Sub Ui(ByVal a As Action)
        Form.Invoke(a)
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
        Form.BeginInvoke(New Action(Sub() Button.PerformClick()))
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
               Dialog.Controls.OfType(Of ComboBox).Where(Function(c) c.GetType() Is GetType(ComboBox)).ElementAt(1).Text = PathName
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
