''' <summary>
''' The helpers every form shares: the connection to the selected company database, the WHERE-array
''' queries, stored procedures and functions, record navigation, messages, permissions, the user log,
''' conversions and the settings held for the session. Values always travel as MySqlParameters; the
''' table, column and procedure names and the SQL text the callers give are used as they are.
''' </summary>
Partial Public Module CustomModule

#Region "Session"
    Private _ConString As String = ""
    ''' <summary>
    ''' Server connection string (MT_CONFIG builds it, without a database). It reads back in the
    ''' form this MySql.Data takes (options of older connectors left out) and, when it names no
    ''' database, with the selected company's, so New MySqlConnection(ConString) reaches the company.
    ''' </summary>
    Public Property ConString As String
        Get
            If _ConString = "" Then Return ""
            Dim B As MySql.Data.MySqlClient.MySqlConnectionStringBuilder = Builder(_ConString)
            If B.Database = "" AndAlso Not String.IsNullOrEmpty(Custom_Database) Then B.Database = Custom_Database
            B.PersistSecurityInfo = True
            Return B.ConnectionString
        End Get
        Set(value As String)
            _ConString = If(value, "")
        End Set
    End Property
    ''' <summary>The selected company database; the main database "dorvolio" when none is selected.</summary>
    Public Custom_Database As String = ""
    ''' <summary>Customer-specific edition code; "" is the standard edition.</summary>
    Public Custom_Client As String = ""
    ''' <summary>The logged-in user.</summary>
    Public UID As String = ""
    ''' <summary>The MDI main window.</summary>
    Public F As Object
    ''' <summary>Title of every message box.</summary>
    Public AppMsg As String = "DORVOLIO"
    ''' <summary>Cloud-hosted mode (Boolean or "True"/"False").</summary>
    Public Cloud As Object = False
    ''' <summary>Encoded user limit of the cloud mode.</summary>
    Public LimitUser As String = ""
    ''' <summary>Encoded MAC address sent by the licence server; empty until it answers.</summary>
    Public ServerMac As String = ""
    ''' <summary>Display name of the inventory-usage document in messages.</summary>
    Public Const IC_IU As String = "inventory usage"

    ''' <summary>Current record position per document form (see INDEX_NUM and MOVE_F).</summary>
    Public ARR_INDEX(59) As Integer

    ''' <summary>System precision of percentages.</summary>
    Public P_DEC_PER_SYS As Integer = 2
    ''' <summary>Default VAT percent and lot-number switch of the general settings.</summary>
    Public System_DefaultVAT As Double = 0
    Public System_EnableLotNumber As Boolean = False

    ' POS settings: decimals, defaults for a new bill, colours and font of the tiles.
    Public POS_DEC_AMT As Integer = 2
    Public POS_DEC_PER As Integer = 2
    Public POS_DEC_PRICE As Integer = 2
    Public POS_DEC_QTY As Integer = 0
    Public POS_CUR_SYM As String = "$"
    Public POS_DEF_CUS_ID As String = ""
    Public POS_DEF_CUS_NAME As String = ""
    Public POS_DEF_PRICECODE As String = ""
    Public POS_DEF_CUR As String = ""
    Public POS_DEF_CARD_ID As Object = DBNull.Value
    Public POS_COLOR1 As Color = Color.FromArgb(0, 122, 204)
    Public POS_COLOR2 As Color = Color.FromArgb(64, 64, 64)
    Public POS_COLOR3 As Color = Color.Silver
    Public POS_COLOR4 As Color = Color.FromArgb(240, 240, 240)
    Public POS_FONT As Font = New Font("Segoe UI", 10.0!)

    ' Short names one form uses for the warning and error message kinds and keys.
    Public Const mtMessageWarnning As MSG_TYPE = MSG_TYPE.WARN
    Public Const mtMessageError As MSG_TYPE = MSG_TYPE.ERR
    Public Const mkNoData As MSG_KEY = MSG_KEY.No_Data
    Public Const mkError As MSG_KEY = MSG_KEY.ERR

    ' The master list paged by Pagination_GridView: the procedure, its positional values and,
    ' for the user log, the date-range text sent as var_column.
    Public Pro_ProcedureName As String = ""
    Public Pro_ColumnName As String = ""
    Private _Param As New List(Of Object)
    ''' <summary>Positional values of Pro_ProcedureName. A new list also forgets Pro_ColumnName.</summary>
    Public Property Param As List(Of Object)
        Get
            Return _Param
        End Get
        Set(value As List(Of Object))
            _Param = value
            Pro_ColumnName = ""
        End Set
    End Property
    ''' <summary>The same list as Param.</summary>
    Public ReadOnly Property Pro_Param As List(Of Object)
        Get
            Return _Param
        End Get
    End Property
#End Region

#Region "Connection"
    ''' <summary>
    ''' The settings of a connection string that this MySql.Data knows; options of older connectors
    ''' (UseProcedureBodies) are left out. SSL is off unless the string asks for it.
    ''' </summary>
    Private Function Builder(ConStr As String) As MySql.Data.MySqlClient.MySqlConnectionStringBuilder
        Dim Given As New System.Data.Common.DbConnectionStringBuilder With {.ConnectionString = ConStr}
        Dim B As New MySql.Data.MySqlClient.MySqlConnectionStringBuilder
        If Not Given.ContainsKey("sslmode") Then B.SslMode = MySql.Data.MySqlClient.MySqlSslMode.None
        For Each Key As String In Given.Keys
            Try
                B(Key) = Given(Key)
            Catch ex As ArgumentException
            End Try
        Next
        Return B
    End Function

    ''' <summary>Connection string of the selected company database.</summary>
    Public Function CompanyConString() As String
        Dim B As MySql.Data.MySqlClient.MySqlConnectionStringBuilder = Builder(ConString)
        If B.Database = "" Then B.Database = If(String.IsNullOrEmpty(Custom_Database), "dorvolio", Custom_Database)
        B.PersistSecurityInfo = True
        Return B.ConnectionString
    End Function

    Private Function OpenConnection() As MySql.Data.MySqlClient.MySqlConnection
        Dim Con As New MySql.Data.MySqlClient.MySqlConnection(CompanyConString())
        Con.Open()
        Return Con
    End Function

    ''' <summary>True when a connection with this string opens.</summary>
    Public Function CheckConnection(ConStr As String) As Boolean
        Try
            Using Con As New MySql.Data.MySqlClient.MySqlConnection(Builder(ConStr).ConnectionString)
                Con.Open()
                Return True
            End Using
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>Runs Sql with its parameters and returns a DataSet of every result set.</summary>
    Private Function Query(Sql As String, Pars As List(Of MySql.Data.MySqlClient.MySqlParameter)) As DataSet
        Dim Ds As New DataSet
        Using Con = OpenConnection(), Cmd As New MySql.Data.MySqlClient.MySqlCommand(Sql, Con)
            If Pars IsNot Nothing Then Cmd.Parameters.AddRange(Pars.ToArray)
            Using Da As New MySql.Data.MySqlClient.MySqlDataAdapter(Cmd)
                Da.Fill(Ds)
            End Using
        End Using
        Return Ds
    End Function

    Private Function Execute(Sql As String, Pars As List(Of MySql.Data.MySqlClient.MySqlParameter)) As Integer
        Using Con = OpenConnection(), Cmd As New MySql.Data.MySqlClient.MySqlCommand(Sql, Con)
            If Pars IsNot Nothing Then Cmd.Parameters.AddRange(Pars.ToArray)
            Return Cmd.ExecuteNonQuery()
        End Using
    End Function
#End Region

#Region "WHERE arrays"
    ''' <summary>A single Object() argument given to a ParamArray is the list itself.</summary>
    Private Function Unwrap(Args() As Object) As Object()
        If Args Is Nothing Then Return New Object() {}
        If Args.Length = 1 AndAlso TypeOf Args(0) Is Array Then Return CType(Args(0), Array).Cast(Of Object).ToArray
        If Args.Length = 1 AndAlso Args(0) Is Nothing Then Return New Object() {}
        Return Args
    End Function

    Private Function AddPar(Pars As List(Of MySql.Data.MySqlClient.MySqlParameter), Value As Object) As String
        Dim Name As String = "@p" & Pars.Count
        Pars.Add(New MySql.Data.MySqlClient.MySqlParameter(Name, If(Value Is Nothing, DBNull.Value, Value)))
        Return Name
    End Function

    ''' <summary>
    ''' Turns {col, op, value, "AND"|"OR", col, op, value, ...} into " WHERE ..." with the values as
    ''' parameters. The operators are =, &lt;&gt;, &lt;, &gt;, &lt;=, &gt;=, LIKE, NOT LIKE, IN and NOT IN (an array value).
    ''' </summary>
    Private Function WhereSql(Where() As Object, Pars As List(Of MySql.Data.MySqlClient.MySqlParameter)) As String
        Dim W() As Object = Unwrap(Where)
        If W.Length = 0 Then Return ""
        Dim S As New System.Text.StringBuilder(" WHERE ")
        Dim i As Integer = 0
        While i + 2 < W.Length
            Dim Col As String = CStr(W(i))
            Dim Op As String = CStr(W(i + 1)).Trim.ToUpper
            Dim Val As Object = W(i + 2)
            Select Case Op
                Case "=", "<>", "!=", "<", ">", "<=", ">="
                    S.Append(Col & " " & Op & " " & AddPar(Pars, Val))
                Case "LIKE", "NOT LIKE"
                    ' A pattern given as SQL text ('%x%') is the pattern inside the quotes.
                    Dim P As String = CStr(Val)
                    If P.Length >= 2 AndAlso P.StartsWith("'") AndAlso P.EndsWith("'") Then P = P.Substring(1, P.Length - 2)
                    S.Append(Col & " " & Op & " " & AddPar(Pars, P))
                Case "IN", "NOT IN"
                    Dim Items As New List(Of String)
                    If TypeOf Val Is IEnumerable AndAlso Not TypeOf Val Is String Then
                        For Each V As Object In CType(Val, IEnumerable)
                            Items.Add(AddPar(Pars, V))
                        Next
                    Else
                        Items.Add(AddPar(Pars, Val))
                    End If
                    If Items.Count = 0 Then Items.Add("NULL")
                    S.Append(Col & " " & Op & " (" & String.Join(", ", Items) & ")")
                Case Else
                    Throw New ArgumentException("Unknown operator '" & Op & "' in WHERE of " & Col)
            End Select
            i += 3
            If i < W.Length Then
                Dim Joint As String = CStr(W(i)).Trim.ToUpper
                If Joint <> "AND" AndAlso Joint <> "OR" Then Throw New ArgumentException("Expected AND or OR after " & Col)
                S.Append(" " & Joint & " ")
                i += 1
            End If
        End While
        Return S.ToString
    End Function
#End Region

#Region "Tables"
    ''' <summary>SELECT FLD FROM TBL [WHERE ...] [GROUP BY GROUP] [ORDER BY ORDER].</summary>
    Public Function GetTable(TBL As String, FLD As String, Optional ORDER As String = Nothing, Optional WHERE As Object() = Nothing, Optional UNUSED As Object = Nothing, Optional GROUP As String = Nothing) As DataTable
        Dim Pars As New List(Of MySql.Data.MySqlClient.MySqlParameter)
        Dim Sql As String = "SELECT " & FLD & " FROM " & TBL & WhereSql(WHERE, Pars)
        If Not String.IsNullOrEmpty(GROUP) Then Sql &= " GROUP BY " & GROUP
        If Not String.IsNullOrEmpty(ORDER) Then Sql &= " ORDER BY " & ORDER
        Return Query(Sql, Pars).Tables(0)
    End Function

    ''' <summary>GetTable with the WHERE triples given flat after ORDER.</summary>
    Public Function GetTable(TBL As String, FLD As String, ORDER As String, ParamArray WHERE() As Object) As DataTable
        Return GetTable(TBL, FLD, ORDER, Unwrap(WHERE), Nothing, Nothing)
    End Function

    ''' <summary>True when SELECT FLD FROM TBL WHERE ... finds a row; then, with MSG and ARRAY (what exists), says it exists already.</summary>
    Public Function Exist(TBL As String, FLD As String, WHERE As Object(), Optional ARRAY As Object() = Nothing, Optional MSG As Boolean = True) As Boolean
        Dim Found As Boolean = GetTable(TBL, FLD, Nothing, WHERE, Nothing, Nothing).Rows.Count > 0
        If Found AndAlso MSG AndAlso ARRAY IsNot Nothing AndAlso ARRAY.Length > 0 Then Loading_Message(MSG_TYPE.WARN, MSG_KEY.Already_Exist, ARRAY)
        Return Found
    End Function

    ''' <summary>True when TABLE has a row whose columns FLD equal VAL one to one.</summary>
    Public Function ExistRecord(TABLE As String, FLD As String(), VAL As Object()) As Boolean
        Dim W As New List(Of Object)
        For i As Integer = 0 To FLD.Length - 1
            If i > 0 Then W.Add("AND")
            W.AddRange({FLD(i), "=", VAL(i)})
        Next
        Return GetTable(TABLE, "1", Nothing, W.ToArray, Nothing, Nothing).Rows.Count > 0
    End Function

    ''' <summary>INSERT INTO TBL from column/value pairs, flat or in one array.</summary>
    Public Sub InsertTable(TBL As String, ARR As Object())
        Dim Pars As New List(Of MySql.Data.MySqlClient.MySqlParameter)
        Dim Cols As New List(Of String), Vals As New List(Of String)
        For i As Integer = 0 To ARR.Length - 2 Step 2
            Cols.Add(CStr(ARR(i)))
            Vals.Add(AddPar(Pars, ARR(i + 1)))
        Next
        Execute("INSERT INTO " & TBL & " (" & String.Join(", ", Cols) & ") VALUES (" & String.Join(", ", Vals) & ")", Pars)
    End Sub

    Public Sub InsertTable(TBL As String, Col As String, ParamArray Rest() As Object)
        InsertTable(TBL, New Object() {Col}.Concat(Rest).ToArray)
    End Sub

    ''' <summary>UPDATE TBL SET col = value, ... [WHERE ...]; pairs flat or in one array.</summary>
    Public Sub UpdateTable(TBL As String, Optional WHERE As Object() = Nothing, Optional ARR As Object() = Nothing)
        Dim Pars As New List(Of MySql.Data.MySqlClient.MySqlParameter)
        Dim Sets As New List(Of String)
        For i As Integer = 0 To ARR.Length - 2 Step 2
            Sets.Add(CStr(ARR(i)) & " = " & AddPar(Pars, ARR(i + 1)))
        Next
        Execute("UPDATE " & TBL & " SET " & String.Join(", ", Sets) & WhereSql(WHERE, Pars), Pars)
    End Sub

    Public Sub UpdateTable(TBL As String, WHERE As Object(), Col As String, ParamArray Rest() As Object)
        UpdateTable(TBL, WHERE, New Object() {Col}.Concat(Rest).ToArray)
    End Sub

    ''' <summary>DELETE FROM TBL [WHERE ...]; no WHERE deletes every row.</summary>
    Public Sub DeleteTable(TBL As String, ParamArray WHERE() As Object)
        Dim Pars As New List(Of MySql.Data.MySqlClient.MySqlParameter)
        Execute("DELETE FROM " & TBL & WhereSql(WHERE, Pars), Pars)
    End Sub

    ''' <summary>
    ''' One adapter per table, selecting the table's rows that match its key template
    ''' ("var_id = @var_id ..."; no template gives the empty shape). Ds gets one table each, named
    ''' after the table, for the caller to fill and write back with a MySqlCommandBuilder. Rows
    ''' updated or deleted are found by the key template (see KeyedCommand).
    ''' </summary>
    Public Function MySqlDataAdapter(Tables As String(), FormName As String, KeyWhere As String(), ByRef Ds As DataSet) As MySql.Data.MySqlClient.MySqlDataAdapter()
        Ds = New DataSet(FormName)
        Dim Result(Tables.Length - 1) As MySql.Data.MySqlClient.MySqlDataAdapter
        For i As Integer = 0 To Tables.Length - 1
            Dim Key As String = If(KeyWhere IsNot Nothing AndAlso i < KeyWhere.Length, KeyWhere(i), "")
            Dim Cmd As New MySql.Data.MySqlClient.MySqlCommand("SELECT * FROM " & Tables(i) & " WHERE " & If(Key = "", "1 = 0", Key), New MySql.Data.MySqlClient.MySqlConnection(CompanyConString()))
            For Each M As System.Text.RegularExpressions.Match In System.Text.RegularExpressions.Regex.Matches(Key, "@\w+")
                If Not Cmd.Parameters.Contains(M.Value) Then Cmd.Parameters.AddWithValue(M.Value, DBNull.Value)
            Next
            Result(i) = New MySql.Data.MySqlClient.MySqlDataAdapter(Cmd)
            If Key <> "" Then AddHandler Result(i).RowUpdating, KeyedCommand(Tables(i), Key)
            Result(i).Fill(Ds, Tables(i))
            ' An empty cell of an unbound grid is Nothing; its column takes NULL.
            AddHandler Ds.Tables(Tables(i)).ColumnChanging, Sub(s, e) If e.ProposedValue Is Nothing Then e.ProposedValue = DBNull.Value
        Next
        Return Result
    End Function

    ''' <summary>
    ''' The UPDATE or DELETE of one row, WHERE the key template holds for the row's original values
    ''' (a MySqlCommandBuilder leaves a command already given alone, so rows the caller re-adds and
    ''' marks modified are written). UPDATE sets the columns up to the last one the row holds a value
    ''' in: Rows.Add fills by position, and the columns after those the caller gave keep their values.
    ''' </summary>
    Private Function KeyedCommand(TBL As String, Key As String) As MySql.Data.MySqlClient.MySqlRowUpdatingEventHandler
        Return Sub(sender As Object, e As MySql.Data.MySqlClient.MySqlRowUpdatingEventArgs)
                   If e.StatementType <> StatementType.Update AndAlso e.StatementType <> StatementType.Delete Then Exit Sub
                   Dim Cols As DataColumnCollection = e.Row.Table.Columns
                   Dim Cmd As New MySql.Data.MySqlClient.MySqlCommand("DELETE FROM " & TBL, CType(sender, MySql.Data.MySqlClient.MySqlDataAdapter).SelectCommand.Connection)
                   If e.StatementType = StatementType.Update Then
                       Dim Last As Integer = Cols.Count - 1
                       While Last > 0 AndAlso IsDBNull(e.Row(Last))
                           Last -= 1
                       End While
                       Cmd.CommandText = "UPDATE " & TBL & " SET " & String.Join(", ", Enumerable.Range(0, Last + 1).Select(Function(c) "`" & Cols(c).ColumnName & "` = @set_" & c))
                       For c As Integer = 0 To Last
                           Cmd.Parameters.AddWithValue("@set_" & c, e.Row(c))
                       Next
                   End If
                   Cmd.CommandText &= " WHERE " & Key
                   For Each P As String In System.Text.RegularExpressions.Regex.Matches(Key, "@(\w+)").Cast(Of System.Text.RegularExpressions.Match).Select(Function(M) M.Groups(1).Value).Distinct
                       Cmd.Parameters.AddWithValue("@" & P, If(Cols.Contains(P), e.Row(P, DataRowVersion.Original), DBNull.Value))
                   Next
                   e.Command = Cmd
               End Sub
    End Function
#End Region

#Region "Procedures"
    Private ParameterCounts As New Dictionary(Of String, Integer)(StringComparer.OrdinalIgnoreCase)

    ''' <summary>How many parameters routine Name of the company database declares; -1 when it is not found.</summary>
    Private Function ParameterCount(Name As String) As Integer
        Dim Db As String = Builder(CompanyConString).Database, Key As String = Db & "." & Name
        If ParameterCounts.ContainsKey(Key) Then Return ParameterCounts(Key)
        If GetTable("information_schema.routines", "1", Nothing, {"routine_schema", "=", Db, "AND", "routine_name", "=", Name}, Nothing, Nothing).Rows.Count = 0 Then Return -1
        ParameterCounts(Key) = CInt(GetTable("information_schema.parameters", "COUNT(*)", Nothing, {"specific_schema", "=", Db, "AND", "specific_name", "=", Name, "AND", "ordinal_position", ">", 0}, Nothing, Nothing).Rows(0)(0))
        Return ParameterCounts(Key)
    End Function

    ''' <summary>
    ''' Name/value pairs, flat or in one array, as parameters in the order given. The server takes
    ''' only the declared count, so extra values are dropped and missing trailing ones sent as NULL.
    ''' </summary>
    Private Function ProcedureCall(Name As String, Args() As Object, Pars As List(Of MySql.Data.MySqlClient.MySqlParameter)) As String
        Dim A() As Object = Unwrap(Args)
        Dim Names As New List(Of String), Count As Integer = ParameterCount(Name)
        For i As Integer = 0 To A.Length - 2 Step 2
            If Names.Count = Count Then Exit For
            Dim P As String = "@" & CStr(A(i)).TrimStart("@"c)
            Pars.Add(New MySql.Data.MySqlClient.MySqlParameter(P, If(A(i + 1) Is Nothing, DBNull.Value, A(i + 1))))
            Names.Add(P)
        Next
        While Names.Count < Count
            Names.Add("NULL")
        End While
        Return Name & "(" & String.Join(", ", Names) & ")"
    End Function

    ''' <summary>Calls stored procedure Name with "P1", v1, "P2", v2, ... and returns every result set.</summary>
    Public Function GetProcedure(Name As String, ParamArray Args() As Object) As DataSet
        Dim Pars As New List(Of MySql.Data.MySqlClient.MySqlParameter)
        Return Query("CALL " & ProcedureCall(Name, Args, Pars), Pars)
    End Function

    ''' <summary>Calls stored procedure Name for its effect only.</summary>
    Public Sub ExecuteProcedue(Name As String, ParamArray Args() As Object)
        Dim Pars As New List(Of MySql.Data.MySqlClient.MySqlParameter)
        Execute("CALL " & ProcedureCall(Name, Args, Pars), Pars)
    End Sub

    ''' <summary>The value of stored function Name for "P1", v1, ...</summary>
    Public Function GetFunction(Name As String, ParamArray Args() As Object) As Object
        Dim Pars As New List(Of MySql.Data.MySqlClient.MySqlParameter)
        Dim Dt As DataTable = Query("SELECT " & ProcedureCall(Name, Args, Pars), Pars).Tables(0)
        Return If(Dt.Rows.Count = 0 OrElse IsDBNull(Dt.Rows(0)(0)), "", Dt.Rows(0)(0))
    End Function
#End Region

#Region "Record navigation"
    ''' <summary>
    ''' Position of record var_id = ID in TBL ordered by var_id, minus one: the value MOVE_N needs
    ''' in ARR_INDEX to show that record next. Extra, when given, is the int_type of tables that keep
    ''' two kinds of document (dorvolio_refund: 0 AP, 1 AR). An ID not in TBL has no position: -2,
    ''' which MOVE_N and MOVE_P still take to the first record.
    ''' </summary>
    Public Function INDEX_NUM(TBL As String, ID As Object, Optional Extra As Object = "") As Integer
        If GetTable(TBL, "1", Nothing, {"var_id", "=", NullOK(ID)}, Nothing, Nothing).Rows.Count = 0 Then Return -2
        Dim W As New List(Of Object) From {"var_id", "<", NullOK(ID)}
        If NullOK(Extra) <> "" AndAlso GetTable("information_schema.columns", "1", Nothing, {"table_schema", "=", Builder(CompanyConString).Database, "AND", "table_name", "=", TBL, "AND", "column_name", "=", "int_type"}, Nothing, Nothing).Rows.Count > 0 Then
            W.AddRange({"AND", "int_type", "=", Extra})
        End If
        Return CInt(GetTable(TBL, "COUNT(*)", Nothing, W.ToArray, Nothing, Nothing).Rows(0)(0)) - 1
    End Function

    Public Sub MOVE_F(TableName As String, Field As String, OrderBy As String, Slot As Integer, Ctr As Control(), Cond As Object(), Optional Extra As Integer = 0)
        MoveTo(TableName, Field, OrderBy, Slot, Ctr, Cond, 0, Extra)
    End Sub

    Public Sub MOVE_P(TableName As String, Field As String, OrderBy As String, Slot As Integer, Ctr As Control(), Cond As Object(), Optional Extra As Integer = 0)
        MoveTo(TableName, Field, OrderBy, Slot, Ctr, Cond, Math.Max(ARR_INDEX(Slot) - 1, 0), Extra)
    End Sub

    Public Sub MOVE_N(TableName As String, Field As String, OrderBy As String, Slot As Integer, Ctr As Control(), Cond As Object(), Optional Extra As Integer = 0)
        MoveTo(TableName, Field, OrderBy, Slot, Ctr, Cond, ARR_INDEX(Slot) + 1, Extra)
    End Sub

    Public Sub MOVE_L(TableName As String, Field As String, OrderBy As String, Slot As Integer, Ctr As Control(), Cond As Object(), Optional Extra As Integer = 0)
        MoveTo(TableName, Field, OrderBy, Slot, Ctr, Cond, Integer.MaxValue, Extra)
    End Sub

    ''' <summary>
    ''' Shows record Index (kept within the first and last, after skipping Extra leading records)
    ''' of SELECT Field FROM TableName [WHERE Cond] ORDER BY OrderBy in the controls Ctr, one column
    ''' each, and keeps the position in ARR_INDEX(Slot). An empty table leaves the controls and sets -1.
    ''' </summary>
    Private Sub MoveTo(TableName As String, Field As String, OrderBy As String, Slot As Integer, Ctr As Control(), Cond As Object(), Index As Integer, Extra As Integer)
        Dim Pars As New List(Of MySql.Data.MySqlClient.MySqlParameter)
        Dim Where As String = WhereSql(Cond, Pars)
        Dim Count As Integer = CInt(Query("SELECT COUNT(*) FROM " & TableName & Where, Pars).Tables(0).Rows(0)(0)) - Extra
        If Count <= 0 Then ARR_INDEX(Slot) = -1 : Exit Sub
        Index = Math.Max(0, Math.Min(Index, Count - 1))
        Dim Sql As String = "SELECT " & Field & " FROM " & TableName & Where & If(String.IsNullOrEmpty(OrderBy), "", " ORDER BY " & OrderBy) & " LIMIT " & (Index + Extra) & ", 1"
        Dim Row As DataRow = Query(Sql, Pars).Tables(0).Rows(0)
        ARR_INDEX(Slot) = Index
        For i As Integer = 0 To Math.Min(Ctr.Length, Row.Table.Columns.Count) - 1
            SetControlValue(Ctr(i), Row(i))
        Next
    End Sub

    Private Sub SetControlValue(C As Control, Value As Object)
        If C Is Nothing Then Exit Sub
        If TypeOf C Is CheckBox Then
            CType(C, CheckBox).Checked = ToBoolean(Value)
        ElseIf TypeOf C Is DateTimePicker Then
            Dim D As DateTimePicker = CType(C, DateTimePicker)
            If IsDate(Value) Then
                D.Value = CDate(Value)
                If D.ShowCheckBox Then D.Checked = True
            ElseIf D.ShowCheckBox Then
                D.Checked = False
            End If
        ElseIf TypeOf C Is NumericUpDown Then
            CType(C, NumericUpDown).Value = CDec(ToDouble(Value))
        ElseIf TypeOf C Is ComboBox AndAlso CType(C, ComboBox).DataSource IsNot Nothing AndAlso CType(C, ComboBox).ValueMember <> "" Then
            ' A list box bound to its items shows the item whose value is stored.
            CType(C, ComboBox).SelectedValue = Value
        Else
            C.Text = NullOK(Value)
        End If
    End Sub
#End Region

End Module
