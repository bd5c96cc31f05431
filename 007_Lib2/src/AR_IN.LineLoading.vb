Imports CustomClass.CustomModule
Imports MySql.Data.MySqlClient

Partial Public Class AR_IN
    Inherits System.Windows.Forms.Form

    ''' <summary>The message key of the handlers' own error text (free text).</summary>
    Private Const ERROR_FREE As MSG_KEY = MSG_KEY.CANNOT_LOAD

    ''' <summary>
    ''' A line of the quotation (DORVOLIO_PRO_LOAD_ORDER "AR-IN-QUO") into the grid. The procedure
    ''' returns the lines in the grid's column order, so the row goes in by position (the keys
    ''' after the grid's columns stay out).
    ''' </summary>
    Sub AddQuotationLine(ByVal R As DataRow)
        AddLoaded(R.ItemArray.Take(DGV.ColumnCount).ToArray)
    End Sub

    ''' <summary>A line of the sales order ("AR-IN-SO") into the grid, by position as AddQuotationLine.</summary>
    Sub AddOrderLine(ByVal R As DataRow)
        AddLoaded(R.ItemArray.Take(DGV.ColumnCount).ToArray)
    End Sub

    ''' <summary>
    ''' A stored or copied line into the grid as it is. Mono sets the cells of an added row one by
    ''' one and raises CellValueChanged for each, which would reprice the line (DGV_CellValueChanged).
    ''' </summary>
    Sub AddLoaded(ByVal Values As Object())
        RemoveHandler DGV.CellValueChanged, AddressOf DGV_CellValueChanged
        DGV.Rows.Add(Values)
        AddHandler DGV.CellValueChanged, AddressOf DGV_CellValueChanged
    End Sub

    ''' <summary>
    ''' Adds the stock-check row of grid line Row to Data.Tables(Index) (dorvolio_sys_tem_ar_in,
    ''' read by DORVOLIO_PRO_SYS_NEGATIVE): the document, item, location, quantity, free quantity
    ''' and lot (0 unless lots are kept, Lots). The caller writes the table through Adapter
    ''' afterwards; Context and ModuleID ("AR-IN") name where the row belongs.
    ''' </summary>
    Sub Update_DTVSD2(ByVal Adapter As MySqlDataAdapter, ByVal Data As DataSet, ByVal Index As Integer, ByVal Context As BindingContext,
                      ByVal Row As DataGridViewRow, ByVal ModuleID As String, ByVal Lots As Boolean)
        Dim T As DataTable = Data.Tables(Index)
        Dim R As DataRow = T.NewRow
        R("var_id") = T_ID.Text.Trim
        R("var_itemid") = NullOK(Row.Cells("Item Id").Value)
        R("var_locid") = NullOK(Row.Cells("Location Id").Value)
        R("dou_qty") = ToDouble(Row.Cells(6).Value, P_DEC_QTY_FOR)
        R("dou_foc") = ToDouble(Row.Cells(12).Value, P_DEC_QTY_FOR)
        R("int_lotid") = If(Lots, ToInt(Row.Cells("Lot").Value), 0)
        T.Rows.Add(R)
    End Sub

End Class

''' <summary>Grid-cell tests the sales invoice checks use.</summary>
Module GridCellExtensions

    ''' <summary>True when the cell holds no value (Nothing or DBNull).</summary>
    <System.Runtime.CompilerServices.Extension>
    Function IsDBNull(ByVal Cell As DataGridViewCell) As Boolean
        Return Cell.Value Is Nothing OrElse TypeOf Cell.Value Is DBNull
    End Function

End Module
