' Saves the AP account row for a group id, handles events for the F_SHIP_LIST listing, and moves
' between records with four buttons sharing one handler. Each move passes the form's shared
' TableName, Field, OrderBy, Ctr and Cond values, then refreshes paging and the TP2 option fields
' for the id in T_ID.
Imports CustomClass
Partial Public Class MT_VEN
    Inherits System.Windows.Forms.Form

#Region "AP"
    Sub Insert_Detail(ByVal Num As String)
        ' Deleting first makes a save replace the group's AP row instead of adding another; a
        ' blank T_ACC leaves no row.
        DeleteTable("dorvolio_mt_acc_set", "var_groupid", "=", Num, "AND", "var_type", "=", "AP")
        If T_ACC.Text.Trim <> "" Then
            InsertTable("dorvolio_mt_acc_set", _
            "var_type", "AP", _
            "var_groupid", Num, _
            "var_subgroupid", "NA", _
            "var_accid", T_ACC.Text.Trim)
        End If
    End Sub


#End Region
#Region "Listing"
    Sub MyLoadForm(ByVal sender As Object, ByVal e As System.EventArgs)
        TryCast(sender, Form).Top = 0
    End Sub
    Sub MyGridCellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        ' RowIndex -1 is the header row, so double-clicking a header does not confirm.
        If e.RowIndex <> -1 Then
            F_SHIP_LIST.DialogResult = Windows.Forms.DialogResult.OK
        End If
    End Sub
    Sub MyGridKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If e.KeyCode = Keys.Escape Then
            F_SHIP_LIST.Close()
        End If
    End Sub
    Private Sub Pagination_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles B_F.Click, B_P.Click, B_N.Click, B_L.Click
        Try
            ' Select Case True runs the first Case whose test holds; B_L falls to Case Else.
            Select Case True
                Case sender Is B_F
                    MOVE_F(TableName, Field, OrderBy, OFFSET.Pagination, Ctr, Cond, 0)
                Case sender Is B_P
                    MOVE_P(TableName, Field, OrderBy, OFFSET.Pagination, Ctr, Cond, 0)
                Case sender Is B_N
                    MOVE_N(TableName, Field, OrderBy, OFFSET.Pagination, Ctr, Cond, 0)
                Case Else
                    MOVE_L(TableName, Field, OrderBy, OFFSET.Pagination, Ctr, Cond, 0)
            End Select
            ' Refresh runs only after a move succeeds; an exception skips it and is shown as a
            ' message.
            MyPagination()
            LoadOptionFieldValue(TP2, FIELD_FORM.F3, T_ID.Text.Trim)
        Catch ex As Exception
            Loading_Message(MSG_TYPE.ERROR_MESSAGE, MSG_KEY.SPECIAL_MESSAGE, ex.Message)
        End Try
    End Sub
#End Region
End Class
