''' <summary>LOGIN (003_DORVOLIO): the user and password check against dorvolio_user.</summary>
Public Class LoginTests
    <Fact>
    Public Sub CheckUser_Takes_The_Stored_Password_Only()
        TestDb.Connect()
        DeleteTable("dorvolio_user", "var_id", "=", "T_LOGIN")
        InsertTable("dorvolio_user", "var_id", "T_LOGIN", "var_pwd", New DORVOLIOSecurity().MyEnc("[T_LOGIN]secret"), "tin_inactive", 0)
        Try
            Using L As New DORVOLIO.LOGIN
                Assert.Equal(1, TestDb.CloseMessages(Sub() Assert.False(L.CheckUser("T_LOGIN", "wrong"))))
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
