Partial Public Class MT_VEN
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' True for a ship-to row that is not listed: one deleted from DT_SHIP, as the other uses of
    ''' DT_SHIP skip it.
    ''' </summary>
    Private Shared Function RowHide(ByVal Row As DataRow) As Boolean
        Return Row.RowState = DataRowState.Deleted
    End Function
End Class
