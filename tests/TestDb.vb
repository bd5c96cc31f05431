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
End Module
