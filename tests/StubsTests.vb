''' <summary>
''' The rules of the stand-ins in stubs/ that jobs rest on: New Company's import of a dump into a
''' new database (MT_COM_ADD), and the POS keypad editing the focused box.
''' </summary>
Public Class StubsTests

    <Fact>
    Public Sub MySqlBackup_Imports_A_Dump_Into_A_New_Database_Through_An_Opened_Command()
        Dim Port As String = If(Environment.GetEnvironmentVariable("DORVOLIO_DB_PORT"), "3307")
        Dim File As String = IO.Path.GetTempFileName()
        IO.File.WriteAllText(File, "CREATE TABLE t (id INT, name VARCHAR(20));" & vbLf & "INSERT INTO t VALUES (1, 'ក');" & vbLf &
                             "DELIMITER $$" & vbLf & "CREATE PROCEDURE p() BEGIN SELECT name FROM t; END$$" & vbLf & "DELIMITER ;" & vbLf)
        Dim Db As String = "stubs_test_" & Now.ToString("HHmmssfff")
        ' Opened before it is handed over, as MT_COM_ADD does, so its ConnectionString has lost the password.
        Using Con As New MySql.Data.MySqlClient.MySqlConnection("server=127.0.0.1;port=" & Port & ";uid=dorvolio;pwd='dorvolio';CharacterSet=utf8"),
              Cmd As New MySql.Data.MySqlClient.MySqlCommand With {.Connection = Con}
            Con.Open()
            Dim Mb As New MySql.Data.MySqlClient.MySqlBackup With {.Command = Cmd}
            Dim Total As Long
            AddHandler Mb.ImportProgressChanged, Sub(s, e) Total = e.TotalBytes
            Mb.ImportInfo.TargetDatabase = Db
            Mb.ImportInfo.DatabaseDefaultCharSet = "utf8"
            Mb.ImportFromFile(File)
            Try
                Assert.Null(Mb.LastError)
                Assert.Equal(New IO.FileInfo(File).Length, Total)
                Cmd.CommandText = "CALL `" & Db & "`.p()"
                Assert.Equal("ក", Cmd.ExecuteScalar())
            Finally
                Cmd.CommandText = "DROP DATABASE `" & Db & "`"
                Cmd.ExecuteNonQuery()
                IO.File.Delete(File)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub TouchKeyboard_Keys_Edit_The_Focused_Box_Of_The_Form_And_Enter_Moves_On()
        Using F As New Form, T1 As New TextBox, T2 As New TextBox With {.Top = 30},
              Tk As New DevComponents.DotNetBar.Keyboard.TouchKeyboard
            F.Controls.AddRange({T1, T2})
            Dim Pad As New DevComponents.DotNetBar.Keyboard.Keyboard
            Pad.Rows.Add({"1", "2", "Back", "Enter"})
            Tk.KeyboardControl.Keyboard = Pad
            F.Show()
            T1.Focus()
            Tk.ShowKeyboard(F, DevComponents.DotNetBar.Keyboard.TouchKeyboardStyle.Floating)
            Dim Key = Function(Caption As String) Tk.KeyboardControl.Controls.Cast(Of Button).First(Function(b) b.Text = Caption)
            Key("1").PerformClick() : Key("2").PerformClick() : Key("1").PerformClick()
            T1.Select(1, 0)
            Key("Back").PerformClick()
            Assert.True(Tk.KeyboardControl.Visible)
            Assert.Equal("21", T1.Text)
            Key("Enter").PerformClick()
            Key("2").PerformClick()
            Assert.Equal("2", T2.Text)
        End Using
    End Sub
End Class
