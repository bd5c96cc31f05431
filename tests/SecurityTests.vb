''' <summary>
''' The stored-text coding (DORVOLIOSecurity) and the licence server client (ClientSocket).
''' </summary>
Public Class SecurityTests
    Private ReadOnly Sec As New DORVOLIOSecurity

    <Fact>
    Public Sub MyDec_Inverts_MyEnc_And_Refuses_Other_Text()
        For Each S As String In {"", "A", "[ADMIN]p@ss; wörd 123", "00:1A:2B:3C:4D:5E"}
            Assert.Equal(S, Sec.MyDec(Sec.MyEnc(S)))
        Next
        Assert.Throws(Of FormatException)(Function() Sec.MyDec("UNLIMITED"))
    End Sub

    <Fact>
    Public Sub Stored_Password_Is_Checked_As_FL_CHA_PWD_Does()
        Dim UID As String = "ADMIN"
        Dim Stored As String = Sec.MyEnc("[" & UID & "]" & "secret")
        Assert.DoesNotContain("secret", Stored)
        Assert.Equal("secret", Sec.MyDec(Stored).Replace("[" & UID & "]", ""))
    End Sub

    <Fact>
    Public Sub Card_Pin_Export_Decodes_Each_Token_With_GetRecord()
        ' As ImportExportForm.29 does: each ";" token without its last character.
        Dim Pin As String = String.Concat(Sec.MyEnc("4711").Split(";"c).Select(Function(t) Chr(Sec.GetRecord(Mid(t, 1, t.Length - 1)))))
        Assert.Equal("4711", Pin)
    End Sub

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
