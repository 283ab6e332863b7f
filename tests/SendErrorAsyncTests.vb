' Send an error report without waiting, and cancel it.
Public Class SendErrorAsyncTests

    ''' <summary>
    ''' Hooks SendErrorCompleted before starting the call, so the event cannot be missed, and hands
    ''' its arguments back through a TaskCompletionSource.
    ''' </summary>
    Private Shared Function Completed(oRobot As Robot, sToEmail As String, oState As Object, Optional bCancel As Boolean = False) As SendErrorCompletedEventArgs
        Dim oDone As New TaskCompletionSource(Of SendErrorCompletedEventArgs)()
        AddHandler oRobot.SendErrorCompleted, Sub(sender, e) oDone.SetResult(e)
        oRobot.SendErrorAsync("dev@example.com", "Dev", sToEmail, "Ops", "Crash in report", "<p>stack</p>", oState)
        ' Cancels at once, naming the call by the same state object given to SendErrorAsync.
        If bCancel Then oRobot.CancelAsync(oState)
        ' The 30-second bound makes a missing event fail the test instead of hanging it.
        Assert.True(oDone.Task.Wait(TimeSpan.FromSeconds(30)), "SendErrorCompleted was not raised")
        Return oDone.Task.Result
    End Function

    <Fact>
    Public Sub CompletedCarriesTheResultOrTheFault()
        Dim oState As New Object()
        Dim e = Completed(New Robot(), "ops@example.com", oState)
        Assert.Null(e.Error)
        Assert.True(e.Result)
        Assert.Same(oState, e.UserState)

        e = Completed(New Robot(), "", Nothing)
        Assert.IsAssignableFrom(Of SoapException)(e.Error)
        ' Reading Result after a fault throws, wrapping the very exception that Error holds.
        Assert.Same(e.Error, Assert.Throws(Of TargetInvocationException)(Function() e.Result).InnerException)
    End Sub

    <Fact>
    Public Sub CancelAsyncEndsTheCallAsCancelled()
        ' A listener that takes the connection and never answers keeps the call open until it is cancelled.
        Dim oListener As New TcpListener(IPAddress.Loopback, 0)
        ' Port 0 lets the system pick a free port, readable from LocalEndpoint only after Start.
        oListener.Start()
        Try
            Dim oRobot As New Robot()
            oRobot.Url = "http://localhost:" & CType(oListener.LocalEndpoint, IPEndPoint).Port & "/robot.asmx"
            Dim oState As New Object()
            Dim e = Completed(oRobot, "ops@example.com", oState, bCancel:=True)
            Assert.True(e.Cancelled)
            Assert.Same(oState, e.UserState)
        Finally
            oListener.Stop()
        End Try
    End Sub

End Class
