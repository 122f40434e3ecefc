''' <summary>
''' Runs a synchronous CountDownWindow.Start with 1.5 and checks that it blocks about that many
''' seconds. Meanwhile a background thread samples tRemain_msec every 50 ms, to show the remaining
''' time fell from above 1000 to below 500 and ended at 0.
''' </summary>
<Collection("Device")>
Public Class CountDownWindowTests

    <Fact>
    Public Sub SyncStartRunsToTheEndWhileTheRemainingTimeCountsDown()
        Dim seen As New List(Of Integer)
        Dim watching As Boolean = True
        Dim watcher As New Thread(Sub()
                                      Do While watching
                                          seen.Add(CountDownWindow.tRemain_msec)
                                          Thread.Sleep(50)
                                      Loop
                                  End Sub)
        Dim t0 As DateTime = DateTime.Now
        watcher.Start()
        CountDownWindow.Start(1.5, True, True, True)
        ' Clearing watching ends the sampling loop, and Join ensures no sample is added while seen
        ' is being checked.
        watching = False
        watcher.Join()
        Assert.InRange((DateTime.Now - t0).TotalSeconds, 1.4, 4)
        Assert.Equal(0, CountDownWindow.tRemain_msec)
        Assert.Contains(seen, Function(r) r > 1000)
        Assert.Contains(seen, Function(r) r > 0 AndAlso r < 500)
    End Sub
End Class
