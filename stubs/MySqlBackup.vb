' Stand-in for MySqlBackup.NET built on MySql.Data (class MySqlBackup in namespace
' MySql.Data.MySqlClient), which no registry serves in that build. It hands the work to the
' served MySqlBackup.NET.MySqlConnector package: it opens a MySqlConnector connection with the
' server, user and password of the given MySql.Data command's connection, and relays progress
' and the last error. ImportFromFile runs a dump file into ImportInfo.TargetDatabase (made when
' missing) or the connection's database; ExportToFile dumps the connection's database to a file.

Namespace MySql.Data.MySqlClient

    Public Class ImportInformations
        Public Property IntervalForProgressReport As Integer = 100
        ''' <summary>The database the dump goes into, made when missing; empty: the connection's own.</summary>
        Public Property TargetDatabase As String = ""
        ''' <summary>The character set TargetDatabase is made with; empty: the server's default.</summary>
        Public Property DatabaseDefaultCharSet As String = ""
        Public Property IgnoreSqlError As Boolean
    End Class

    Public Class ExportInformations
        Public Property IntervalForProgressReport As Integer = 100
    End Class

    Public Class ImportProgressArgs
        Inherits EventArgs
        Public ReadOnly Property CurrentBytes As Long
        Public ReadOnly Property TotalBytes As Long
        Public Sub New(ByVal currentBytes As Long, ByVal totalBytes As Long)
            _CurrentBytes = currentBytes
            _TotalBytes = totalBytes
        End Sub
    End Class

    Public Class ExportProgressArgs
        Inherits EventArgs
        Public ReadOnly Property CurrentTableName As String
        Public ReadOnly Property CurrentRowIndexInAllTables As Long
        Public ReadOnly Property TotalRowsInAllTables As Long
        Public Sub New(ByVal currentTableName As String, ByVal currentRowIndexInAllTables As Long, ByVal totalRowsInAllTables As Long)
            _CurrentTableName = currentTableName
            _CurrentRowIndexInAllTables = currentRowIndexInAllTables
            _TotalRowsInAllTables = totalRowsInAllTables
        End Sub
    End Class

    Public Delegate Sub importProgressChange(ByVal sender As Object, ByVal e As ImportProgressArgs)
    Public Delegate Sub exportProgressChange(ByVal sender As Object, ByVal e As ExportProgressArgs)

    Public Class MySqlBackup
        ''' <summary>A command whose connection is open; the dump goes through a connection of the same login.</summary>
        Public Property Command As MySqlCommand
        Public ReadOnly Property ImportInfo As New ImportInformations
        Public ReadOnly Property ExportInfo As New ExportInformations
        ''' <summary>The error of the last import or export; Nothing when it went through.</summary>
        Public ReadOnly Property LastError As Exception

        Public Event ImportProgressChanged As importProgressChange
        Public Event ExportProgressChanged As exportProgressChange

        Public Sub ImportFromFile(ByVal filePath As String)
            _LastError = Nothing
            Try
                Dim database As String = If(ImportInfo.TargetDatabase = "", CurrentDatabase(), ImportInfo.TargetDatabase)
                If ImportInfo.TargetDatabase <> "" Then
                    Command.CommandText = "CREATE DATABASE IF NOT EXISTS " & Quote(database) &
                        If(ImportInfo.DatabaseDefaultCharSet = "", "", " DEFAULT CHARACTER SET " & Quote(ImportInfo.DatabaseDefaultCharSet))
                    Command.ExecuteNonQuery()
                End If
                Using con As Global.MySqlConnector.MySqlConnection = Connect(database), mb As New Global.MySqlConnector.MySqlBackup(con.CreateCommand())
                    mb.ImportInfo.IntervalForProgressReport = ImportInfo.IntervalForProgressReport
                    mb.ImportInfo.IgnoreSqlError = ImportInfo.IgnoreSqlError
                    AddHandler mb.ImportProgressChanged, Sub(s, e) RaiseEvent ImportProgressChanged(Me, New ImportProgressArgs(e.CurrentBytes, e.TotalBytes))
                    mb.ImportFromFile(filePath)
                    _LastError = mb.LastError
                End Using
            Catch ex As Exception
                _LastError = ex
                Throw
            End Try
        End Sub

        Public Sub ExportToFile(ByVal filePath As String)
            _LastError = Nothing
            Try
                Using con As Global.MySqlConnector.MySqlConnection = Connect(CurrentDatabase()), mb As New Global.MySqlConnector.MySqlBackup(con.CreateCommand())
                    mb.ExportInfo.IntervalForProgressReport = ExportInfo.IntervalForProgressReport
                    AddHandler mb.ExportProgressChanged, Sub(s, e) RaiseEvent ExportProgressChanged(Me, New ExportProgressArgs(e.CurrentTableName, e.CurrentRowIndexInAllTables, e.TotalRowsInAllTables))
                    mb.ExportToFile(filePath)
                    _LastError = mb.LastError
                End Using
            Catch ex As Exception
                _LastError = ex
                Throw
            End Try
        End Sub

        ''' <summary>The database Command's connection is in (also after a USE).</summary>
        Private Function CurrentDatabase() As String
            Command.CommandText = "SELECT DATABASE()"
            Return Convert.ToString(Command.ExecuteScalar())
        End Function

        Private Shared Function Quote(ByVal name As String) As String
            Return "`" & name.Replace("`", "``") & "`"
        End Function

        ''' <summary>A MySqlConnector connection to database with the login of Command's connection.
        ''' MySql.Data leaves the password out of an opened connection's ConnectionString unless it
        ''' persists security info; it is then read from the connection's own settings.</summary>
        Private Function Connect(ByVal database As String) As Global.MySqlConnector.MySqlConnection
            Dim source As MySqlConnectionStringBuilder = New MySqlConnectionStringBuilder(Command.Connection.ConnectionString)
            Dim password As String = source.Password
            If password = "" Then
                Dim settings As MySqlConnectionStringBuilder = GetType(MySqlConnection).GetProperty("Settings",
                    Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(Command.Connection)
                password = settings.Password
            End If
            Dim target As New Global.MySqlConnector.MySqlConnectionStringBuilder With {
                .Server = source.Server, .Port = source.Port, .UserID = source.UserID, .Password = password,
                .Database = database, .AllowUserVariables = True, .ConvertZeroDateTime = source.ConvertZeroDateTime,
                .SslMode = If(source.SslMode = MySqlSslMode.Disabled, Global.MySqlConnector.MySqlSslMode.None, Global.MySqlConnector.MySqlSslMode.Preferred)}
            If source.CharacterSet <> "" Then target.CharacterSet = source.CharacterSet
            Dim con As New Global.MySqlConnector.MySqlConnection(target.ConnectionString)
            con.Open()
            Return con
        End Function
    End Class

End Namespace
