Partial Public Class MT_EMP
    Inherits System.Windows.Forms.Form

    ''' <summary>K_SHIP pass over every ship-to row: none is the default any more.</summary>
    Private Sub ClearDefault(ByVal Row As DataRow)
        Row("tin_default") = False
    End Sub

    ''' <summary>True for the row of the ship-to address shown (its var_id is in T_ADDR_NAME.Tag).</summary>
    Private Function IsShownAddress(ByVal Row As DataRow) As Boolean
        Return CStr(Row("var_id")) = CStr(T_ADDR_NAME.Tag)
    End Function

    ''' <summary>Makes the row the default ship-to address.</summary>
    Private Sub SetDefault(ByVal Row As DataRow)
        Row("tin_default") = True
    End Sub
End Class
