' Routes each pagination button click to its record move, which uses the form's shared table,
' field, order and condition settings, then refreshes pagination and option fields.
Imports CustomClass.CustomModule

Partial Public Class MT_EMP
    Inherits System.Windows.Forms.Form

    Sub Pagination_Click(sender As Object, e As System.EventArgs) Handles B_F.Click, B_P.Click, B_N.Click, B_L.Click
        Try
            If sender Is B_F Then
                Call MOVE_F(TableName, Field, OrderBy, OFFSET.NONE, Ctr, Cond, 0)
            ElseIf sender Is B_P Then
                Call MOVE_P(TableName, Field, OrderBy, OFFSET.NONE, Ctr, Cond, 0)
            ElseIf sender Is B_N Then
                Call MOVE_N(TableName, Field, OrderBy, OFFSET.NONE, Ctr, Cond, 0)
            Else
                ' Any sender not matched above falls through here, which with this Handles list is
                ' only B_L.
                Call MOVE_L(TableName, Field, OrderBy, OFFSET.NONE, Ctr, Cond, 0)
            End If
            MyPagination()

            ' Runs after the move, so it reads whatever ID T_ID holds once that move is done.
            Call LoadOptionFieldValue(TP2, FIELD_FORM.EMP, T_ID.Text.Trim)
        Catch ex As Exception
            ' Any failure in moving or loading is shown through Loading_Message and not rethrown.
            Call Loading_Message(MSG_TYPE.ERROR_MESSAGE, MSG_KEY.ERROR_CONVERT, ex.Message)
        End Try
    End Sub

End Class
