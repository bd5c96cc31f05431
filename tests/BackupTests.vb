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

    Private Sub Run(Sql As String)
        Using Con As New MySql.Data.MySqlClient.MySqlConnection(CustomModule.CompanyConString()), Cmd As New MySql.Data.MySqlClient.MySqlCommand(Sql, Con)
            Con.Open()
            Cmd.ExecuteNonQuery()
        End Using
    End Sub
End Class
