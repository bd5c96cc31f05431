''' <summary>
''' Points CustomModule at the test company database of the private server that db/start runs
''' (port DORVOLIO_DB_PORT, 3307 by default), as the user ADMIN.
''' </summary>
Public Module TestDb
    Public Sub Connect()
        Dim Port As String = If(Environment.GetEnvironmentVariable("DORVOLIO_DB_PORT"), "3307")
        CustomModule.ConString = "server=127.0.0.1; port=" & Port & ";uid=dorvolio;pwd='dorvolio';CharacterSet=utf8;CheckParameters=False;UseProcedureBodies=False;convert zero datetime=True;"
        CustomModule.Custom_Database = "lab_dorvolio"
        CustomModule.UID = "ADMIN"
        If CustomModule.F IsNot Nothing AndAlso CType(CustomModule.F, Form).IsDisposed Then CustomModule.F = Nothing
    End Sub

    ''' <summary>Runs Action and closes the message boxes it shows; returns how many it closed.</summary>
    Public Function CloseMessages(Action As Action) As Integer
        Dim Closed As Integer = 0
        Using T As New Timer With {.Interval = 300}
            AddHandler T.Tick, Sub()
                                   For Each Box As Form In Application.OpenForms.Cast(Of Form).Where(Function(W) W.Modal).ToList
                                       Box.Close()
                                       Closed += 1
                                   Next
                               End Sub
            T.Start()
            Action()
        End Using
        Return Closed
    End Function

    ''' <summary>Gives role 1 the rights Values on FormID while Action runs, then puts its seeded row back.</summary>
    Public Sub WithRights(FormID As String, Values As Object(), Action As Action)
        Dim Where As Object() = {"int_id", "=", 1, "AND", "var_modid", "=", FormID}
        Dim Saved As DataTable = CustomModule.GetTable("dorvolio_user_per_frm", "*", Nothing, Where, Nothing, Nothing)
        CustomModule.DeleteTable("dorvolio_user_per_frm", Where)
        CustomModule.InsertTable("dorvolio_user_per_frm", New Object() {"int_id", 1, "var_modid", FormID}.Concat(Values).ToArray)
        Try
            Action()
        Finally
            CustomModule.DeleteTable("dorvolio_user_per_frm", Where)
            For Each R As DataRow In Saved.Rows
                CustomModule.InsertTable("dorvolio_user_per_frm", Saved.Columns.Cast(Of DataColumn).SelectMany(Function(C) {C.ColumnName, R(C)}).ToArray)
            Next
        End Try
    End Sub

    ''' <summary>The first value of the query Sql on the test company database.</summary>
    Public Function Scalar(Sql As String) As Object
        Return CustomModule.GetTable("(" & Sql & ") X", "*", Nothing, Nothing, Nothing, Nothing).Rows(0)(0)
    End Function
End Module
