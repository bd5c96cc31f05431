' The parts are compiled inside their own namespace (MT), where "My" does not reach the
' program's My namespace: this gives MT's code the program's My.Computer.
Namespace My
    Friend Module MyComputerAccess
        Friend ReadOnly Property Computer As Global.DORVOLIO.My.MyComputer
            Get
                Return Global.DORVOLIO.My.MyProject.Computer
            End Get
        End Property
    End Module
End Namespace
