''' <summary>LOGIN (003_DORVOLIO): the user and password check against dorvolio_user.</summary>
Public Class LoginTests
    <Fact>
    Public Sub CheckUser_Takes_The_Stored_Password_Only()
        TestDb.Connect()
        DeleteTable("dorvolio_user", "var_id", "=", "T_LOGIN")
        InsertTable("dorvolio_user", "var_id", "T_LOGIN", "var_pwd", New DORVOLIOSecurity().MyEnc("[T_LOGIN]secret"), "tin_inactive", 0)
        Try
            Using L As New DORVOLIO.LOGIN
                ' The refusal's box drops an I typed at it (WM_CHAR through the message filters): Mono's box fails on it.
                Dim Dropped As New List(Of Boolean)
                Assert.Equal(1, TestDb.Answer(Sub() Assert.False(L.CheckUser("T_LOGIN", "wrong")), Function(Box)
                                                                                                  Dropped.Add(Application.FilterMessage(Message.Create(Box.Handle, &H102, New IntPtr(AscW("I")), IntPtr.Zero)))
                                                                                                  Return False
                                                                                              End Function, CloseAll:=True).Count)
                Assert.Equal({True}, Dropped)
                Assert.Equal("ADMIN", CustomModule.UID)
                Assert.True(L.CheckUser("T_LOGIN", "secret"))
                Assert.Equal("T_LOGIN", CustomModule.UID)
            End Using
        Finally
            DeleteTable("dorvolio_user", "var_id", "=", "T_LOGIN")
            TestDb.Connect()
        End Try
    End Sub
End Class
