Imports CustomClass.CustomModule

''' <summary>
''' Deleting a bill line from the sale window POS (POS_SALE_RES.DGV_CellClick, IMG cell): the line
''' LINE_SELECT, or its whole main line LINE_SELECT_MAIN with the add-ons. The DELETE_LINE_* subs
''' take the line out of the selected table's or take-away's bill in memory.
''' </summary>
Public Class CLS_LINE_DELETE
    Public POS As POS_SALE_RES
    Public LINE_SELECT As Integer
    Public LINE_SELECT_MAIN As Integer

    Public Sub DELETE_LINE_DINEIN(ByVal R As DataRow)
        ' Line numbers are kept per bill, so only the selected bill's line goes.
        If ToInteger(R("int_billid")) = POS.OTL.OTL_SELECTED.BILL_SELECTED Then R.Table.Rows.Remove(R)
    End Sub

    Public Sub DELETE_LINE_TAKEAWAY(ByVal R As DataRow)
        If ToInteger(R("int_billid")) = POS.TAKE_AWAY.OTL_SELECTED.BILL_SELECTED Then R.Table.Rows.Remove(R)
    End Sub

    Public Sub DELETE_LINE_TAKEAWAY_MAIN(ByVal R As DataRow)
        DELETE_LINE_TAKEAWAY(R)
    End Sub

    ''' <summary>
    ''' The grid after a main line is deleted: Update1 takes off the rows of its add-ons (deleted
    ''' with it), Update2 numbers the main rows it is given from line on.
    ''' </summary>
    Public Class UPDATE_GROUP
        Public OBJ As CLS_LINE_DELETE
        Public line As Integer = 1

        Public ReadOnly Property LINE_SELECT_MAIN As Integer
            Get
                Return OBJ.LINE_SELECT_MAIN
            End Get
        End Property

        Public Sub Update1(ByVal R As DataGridViewRow)
            OBJ.POS.DGV.Rows.Remove(R)
        End Sub

        Public Sub Update2(ByVal R As DataGridViewRow)
            If ToBoolean(R.Cells("tin_addon").Value) Then Exit Sub
            R.Cells("int_line_dgv").Value = line
            line += 1
        End Sub
    End Class
End Class
