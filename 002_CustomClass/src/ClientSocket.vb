''' <summary>
''' TCP client of the licence server. The wire format is one line of UTF-8 text each way: Send
''' writes the request's status ("Add"), and the server answers with its MAC address on one line.
''' Events come on the thread that created the socket (the form's), after the constructor has
''' returned, so WithEvents handlers are attached by then.
''' </summary>
Public Class ClientSocket
    Public Event RecieveData(ByVal sender As Object, ByVal e As EventArgs)
    ''' <summary>
    ''' Raised RETRY_DELAY ms after a failed connect or a dropped connection, because callers
    ''' reconnect from the handler.
    ''' </summary>
    Public Event ConnectionFail(ByVal sender As Object, ByVal e As EventArgs)
    Public Const RETRY_DELAY As Integer = 3000
    Private Client As New Net.Sockets.TcpClient
    Private Stream As Net.Sockets.NetworkStream
    Private Context As Threading.SynchronizationContext
    Private Stopped As Boolean = False

    Public Sub New(ByVal IP As String, ByVal Port As Integer)
        Context = If(Threading.SynchronizationContext.Current, New Threading.SynchronizationContext)
        Try
            If Not Client.ConnectAsync(IP, Port).Wait(RETRY_DELAY) Then Throw New TimeoutException
            Stream = Client.GetStream
            _Connected = True
            Task.Run(AddressOf READ_REPLY)
        Catch ex As Exception
            FAIL()
        End Try
    End Sub

    ''' <summary>
    ''' True from a successful connect until StopSocket or a failure.
    ''' </summary>
    Public ReadOnly Property Connected As Boolean

    Public Sub Send(ByVal Data As SocketData)
        Dim B = System.Text.Encoding.UTF8.GetBytes(Data.status & vbLf)
        Stream.Write(B, 0, B.Length)
    End Sub

    Public Sub StopSocket()
        Stopped = True
        _Connected = False
        Client.Close()
    End Sub

    Private Sub READ_REPLY()
        Try
            Dim LINE As String = New IO.StreamReader(Stream, System.Text.Encoding.UTF8).ReadLine
            If LINE Is Nothing Then Throw New IO.EndOfStreamException
            Context.Post(Sub(s) RaiseEvent RecieveData(New SocketResult With {.mac = LINE}, EventArgs.Empty), Nothing)
        Catch ex As Exception
            If Not Stopped Then FAIL()
        End Try
    End Sub

    Private Sub FAIL()
        _Connected = False
        Client.Close()
        Task.Delay(RETRY_DELAY).ContinueWith(Sub(t) Context.Post(Sub(s) RaiseEvent ConnectionFail(Me, EventArgs.Empty), Nothing))
    End Sub
End Class

''' <summary>
''' A request to the licence server.
''' </summary>
Public Class SocketData
    Public status As String
End Class

''' <summary>
''' The licence server's reply, passed as the sender of RecieveData.
''' </summary>
Public Class SocketResult
    Public mac As String
End Class
