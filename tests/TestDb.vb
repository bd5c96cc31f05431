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
        Return Answer(Action, CloseAll:=True).Count
    End Function

    ''' <summary>The texts of the windows Answer met, for a failure to tell (whoever reads them clears them).</summary>
    Public ReadOnly Messages As New List(Of String)

    ''' <summary>
    ''' Runs Action while a timer answers the modal windows it shows: OnForm first gets each new one
    ''' and keeps those it returns True for; the others are answered Yes (or OK), else (or CloseAll)
    ''' closed. The windows are disposed afterwards (Mono's finalizer fails on them); returns their texts.
    ''' </summary>
    Public Function Answer(Action As Action, Optional OnForm As Func(Of Form, Boolean) = Nothing, Optional CloseAll As Boolean = False) As List(Of String)
        Dim Texts As New List(Of String), Seen As New List(Of Form), Kept As New List(Of Form)
        Using T As New Timer With {.Interval = 300}
            AddHandler T.Tick, Sub()
                                   For Each Box As Form In Application.OpenForms.Cast(Of Form).Where(Function(W) W.Modal AndAlso Not Kept.Contains(W)).ToList
                                       If Not Seen.Contains(Box) Then
                                           Seen.Add(Box)
                                           Dim Field = Box.GetType.GetField("msgbox_text", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public)
                                           Texts.Add(If(Field IsNot Nothing, CStr(Field.GetValue(Box)), Box.Text))
                                           If OnForm IsNot Nothing AndAlso OnForm(Box) Then Kept.Add(Box) : Continue For
                                       End If
                                       Dim Yes As Button = Box.Controls.OfType(Of Button).FirstOrDefault(Function(B) Not CloseAll AndAlso {"Yes", "OK"}.Contains(B.Text.Replace("&", "")))
                                       If Yes IsNot Nothing Then Yes.PerformClick() Else Box.Close()
                                   Next
                               End Sub
            T.Start()
            Action()
        End Using
        Seen.Where(Function(W) Not W.IsDisposed).ToList.ForEach(Sub(W) W.Dispose())
        Messages.AddRange(Texts)
        Return Texts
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
