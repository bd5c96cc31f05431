''' <summary>
''' The licence server client (ClientSocket) that MT_COM_LIST's company limit waits on.
''' </summary>
Public Class SecurityTests

    <Fact>
    Public Sub ClientSocket_Reports_ConnectionFail_When_Nothing_Listens()
        Dim L As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        L.Start()
        Dim Port As Integer = CType(L.LocalEndpoint, Net.IPEndPoint).Port
        L.Stop()
        Dim Failed As New Threading.ManualResetEventSlim
        ' Made on a pool thread, so the events come on the pool and not through the runner's context.
        Dim C As ClientSocket = Task.Run(Function() New ClientSocket("127.0.0.1", Port)).Result
        AddHandler C.ConnectionFail, Sub(s, e) Failed.Set()
        Assert.False(C.Connected)
        Assert.True(Failed.Wait(10000))
    End Sub
End Class
