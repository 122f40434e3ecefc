Imports SelviLix
Imports Mode = SelviLix.R4266Comm.R4266OutputMode

''' <summary>R4266Comm as the program uses it, talking to the device stand-in.</summary>
<Collection("Device")>
Public Class R4266CommTests
    Private ReadOnly Fx As DeviceFixture

    ''' <summary>
    ''' Each test first disconnects the window, because the test's own R4266Comm opens the same
    ''' link.
    ''' </summary>
    Public Sub New(ByVal Fx As DeviceFixture)
        Me.Fx = Fx
        Fx.Disconnect()
    End Sub

    ''' <summary>Switches the module and lets CheckMode see it, as the window's ChangeOutputMode does.</summary>
    Private Function Switch(ByVal Comm As R4266Comm, ByVal Target As Mode) As Mode
        ' After the switch, CheckMode is asked up to three times in case the first look still sees
        ' the old stream. The last mode seen is returned even without a match, so the caller's
        ' Assert shows what was found.
        Comm.ChangeOutputMode(Target)
        Dim seen As Mode
        For i As Integer = 1 To 3
            seen = Comm.CheckMode()
            If seen = Target Then Exit For
        Next
        Return seen
    End Function

    <Fact>
    Public Sub DetectRepliesReachCmdList()
        Using comm As New R4266Comm(DeviceFixture.Link, 115200)
            Assert.Equal(Mode.Detect, Switch(comm, Mode.Detect))
            comm.SendCmd(&HF0, 0)
            ' The version reply must arrive in CmdList as F0 followed by R4266Device.Version, and
            ' the list is read while it may still grow.
            Assert.True(DeviceFixture.WaitUntil(Function() comm.CmdList.ToArray().Any(Function(c) c.Cmd(0) = &HF0 AndAlso c.Cmd(1) = R4266Device.Version)))
        End Using
    End Sub

    <Fact>
    Public Sub RawSamplesDecodeOnlyWhileStored()
        Using comm As New R4266Comm(DeviceFixture.Link, 115200)
            Assert.Equal(Mode.Raw, Switch(comm, Mode.Raw))
            Thread.Sleep(300)
            ' Raw frames stream during the 300 ms wait, yet nothing is stored while FlgStoreData
            ' is off.
            Assert.Empty(comm.ADList)
            comm.FlgStoreData = True
            Assert.True(DeviceFixture.WaitUntil(Function() comm.ADList.Count >= 500))
            comm.FlgStoreData = False
            ' The simulated echo swings 120 counts about mid-scale; a wrong bit layout leaves that band.
            For Each iq In comm.ADList.ToArray()
                ' The band is centred on 512 with 152 either side, wider than the 120-count swing,
                ' and 512 + 120 = 632 lets a sample pass 600.
                Assert.InRange(iq.AD(0), 360, 664)
                Assert.InRange(iq.AD(1), 360, 664)
            Next
            Assert.Contains(comm.ADList.ToArray(), Function(iq) iq.AD(0) > 600)
        End Using
    End Sub

    <Fact>
    Public Sub SigProcFramesDecodeOnlyWhileStored()
        Using comm As New R4266Comm(DeviceFixture.Link, 115200)
            Assert.Equal(Mode.SigProc, Switch(comm, Mode.SigProc))
            Thread.Sleep(200)
            ' As with raw data, SigProc frames arrive during the wait, but none are kept until
            ' FlgStoreData is set.
            Assert.Empty(comm.SigProcList)
            comm.FlgStoreData = True
            ' The third payload byte carries bits 14 to 19 only, so this frame is &H70 << 7 = 14336.
            Fx.Device.Inject(&H80, 0, &H40, &H70, 0)
            ' At least five values must arrive along with the injected 14336, which itself lies
            ' within the band checked next.
            Assert.True(DeviceFixture.WaitUntil(Function() comm.SigProcList.Count >= 5 AndAlso comm.SigProcList.ToArray().Contains(14336)))
            ' Mean power of 32 samples of an echo of 120 counts: about 120^2 = 14400.
            Assert.All(comm.SigProcList.ToArray(), Sub(v) Assert.InRange(v, 11000, 18000))
        End Using
    End Sub

    <Fact>
    Public Sub HeaderRestartsACutFrame()
        Using comm As New R4266Comm(DeviceFixture.Link, 115200)
            Assert.Equal(Mode.Detect, Switch(comm, Mode.Detect))
            ' The F0 frame is cut by the 83 header before its payload; 83 21 must still decode,
            ' and no F0 frame may appear.
            Fx.Device.Inject(&HF0, &H83, &H21)
            Assert.True(DeviceFixture.WaitUntil(Function() comm.CmdList.ToArray().Any(Function(c) c.Cmd(0) = &H83 AndAlso c.Cmd(1) = &H21)))
            Assert.DoesNotContain(comm.CmdList.ToArray(), Function(c) c.Cmd(0) = &HF0)
        End Using
    End Sub

    <Fact>
    Public Sub CheckModeTellsTheStreamsApart()
        Using comm As New R4266Comm(DeviceFixture.Link, 115200)
            ' Switching through all three streams in turn also checks that OutputMode records the
            ' mode CheckMode saw.
            For Each m As Mode In {Mode.Raw, Mode.SigProc, Mode.Detect}
                Assert.Equal(m, Switch(comm, m))
                Assert.Equal(m, comm.OutputMode)
            Next
        End Using
    End Sub

    <Fact>
    Public Sub ChangeToNoneThrows()
        Using comm As New R4266Comm(DeviceFixture.Link, 115200)
            Assert.Throws(Of ApplicationException)(Function() comm.ChangeOutputMode(Mode.None))
        End Using
    End Sub

    <Fact>
    Public Sub SendCmdWithWaitCmdWaitsForTheReply()
        Using comm As New R4266Comm(DeviceFixture.Link, 115200)
            ' The reply is awaited for up to 1000 ms; a version one too high never matches, so the
            ' call gives False after 200 ms.
            Assert.True(comm.SendCmdWithWaitCmd(&HF0, 0, &HF0, R4266Device.Version, 1000))
            Assert.False(comm.SendCmdWithWaitCmd(&HF0, 0, &HF0, R4266Device.Version + 1, 200))
        End Using
    End Sub
End Class
