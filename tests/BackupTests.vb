''' <summary>File > Backup and Restore (Backup.FL_BACKUP) against a scratch company database.</summary>
Public Class BackupTests
    Private Const Db As String = "scratch_fl_backup"

    <Fact>
    Public Sub Backup_Then_Restore_Brings_Back_A_Deleted_Row()
        Dim Dump As String = IO.Path.GetTempFileName()
        TestDb.Connect()
        Run("DROP DATABASE IF EXISTS " & Db & "; CREATE DATABASE " & Db & "; CREATE TABLE " & Db & ".t (var_id VARCHAR(10) PRIMARY KEY)")
        Try
            CustomModule.Custom_Database = Db
            CustomModule.InsertTable("t", "var_id", "KEPT")
            Using Form As New Backup.FL_BACKUP
                Form.MyBackup(Dump)
                CustomModule.DeleteTable("t", "var_id", "=", "KEPT")
                Form.MyRestore(Dump)
            End Using
            Assert.True(CustomModule.Exist("t", "var_id", {"var_id", "=", "KEPT"}, Nothing, False))
        Finally
            TestDb.Connect()
            Run("DROP DATABASE IF EXISTS " & Db)
            IO.File.Delete(Dump)
        End Try
    End Sub

    <Fact>
    Public Sub New_Company_OK_Pressed_Again_While_The_Template_Imports_Creates_It_Once()
        ' MT_COM_LIST > New (main database): OK is pressed a second time before the import ends.
        TestDb.Connect()
        CustomModule.Custom_Database = ""
        Dim NewDb As String = Nothing
        Dim Template As String = IO.Path.Combine(Application.StartupPath, "lab_dorvolio.sql")
        IO.File.Copy(IO.Path.Combine(IO.Path.GetDirectoryName(GetType(BackupTests).Assembly.Location), "lab_dorvolio.sql"), Template, True)
        Try
            Using F As New Backup.MT_COM_ADD With {.Text = "New Company", .Action = Backup.MT_COM_ADD.Mode.ADD}
                Dim Texts As List(Of String) = Answer(Sub() F.ShowDialog(),
                                                      Function(W)
                                                          If W IsNot F Then Return False
                                                          W.Controls.Find("T_NAME", True)(0).Text = "T_TWICE"
                                                          Dim OK As Button = W.Controls.Find("B_OK", True)(0)
                                                          OK.PerformClick()
                                                          OK.PerformClick()
                                                          Return True
                                                      End Function)
                NewDb = F.NewDatabase
                Assert.Equal({"New Company", "The new company was successfully created."}, Texts)
            End Using
            Assert.Equal(1, CustomModule.GetTable("dorvolio_sys_com", "var_id", Nothing, {"var_name", "=", "T_TWICE"}, Nothing, Nothing).Rows.Count)
        Finally
            CustomModule.Custom_Database = ""
            If NewDb IsNot Nothing Then
                CustomModule.DeleteTable("dorvolio_sys_com", {"var_id", "=", NewDb})
                Run("DROP DATABASE IF EXISTS `" & NewDb & "`")
            End If
            IO.File.Delete(Template)
            TestDb.Connect()
        End Try
    End Sub

    Private Sub Run(Sql As String)
        Using Con As New MySql.Data.MySqlClient.MySqlConnection(CustomModule.CompanyConString()), Cmd As New MySql.Data.MySqlClient.MySqlCommand(Sql, Con)
            Con.Open()
            Cmd.ExecuteNonQuery()
        End Using
    End Sub
End Class
