' Handles an item pick on a take-away order in the sale form. It resolves the unit and price,
' works out the per-line taxes and service charge, and then does one of three things: raises the
' quantity of a matching line, replaces the selected line, or appends a new one. Each new or
' replaced detail row goes into the selected order's detail table, Tables(1), is written to
' pos_bill_det by a delete followed by a one-row insert, and is mirrored into the grid DGV.
' CalculateTotal then re-sums the detail rows into the bill header in Tables(0), writes that
' header to pos_bill the same way, copies the order's state onto its tile and updates the totals
' display. ITE_CLICK routes each pick by SALE_STATUS, so dine-in picks go to ADD_ITE_OTL instead.
Imports MySql.Data.MySqlClient
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.Drawing.Printing
Imports CustomClass

Partial Public Class POS_SALE_RES
    Inherits System.Windows.Forms.Form

#Region "Function"

    ''' <summary>
    ''' Adds the picked item to the current take-away bill. IsChangeItem and BOOL_SPL_ITE decide the
    ''' outcome: a matching line may get its quantity raised, the selected line may be replaced, or
    ''' a new line numbered from NEW_LINE is appended with quantity 1.
    ''' </summary>
    Private Sub ADD_ITE_TAKE_AWAY(ByVal sender As CustomClass.MyItem)

        Dim _ItemId As String = sender.Name
        Dim _ItemName As String = sender.Text
        Dim _UOM As String = ""
        Dim _Price As Double = 0
        ' With more than one price row, the cashier picks a unit in POS_CHANGE_UOM, which is shown
        ' over a POS_BLUR form. Otherwise the first price row supplies the price and unit
        ' directly.
        If sender.DT_PRICE.Rows.Count > 1 Then
            Dim BLUR As New POS_BLUR
            BLUR.Show()
            Try
                Dim UomForm As New POS_CHANGE_UOM
                UomForm.ItemID = _ItemId
                UomForm.ItemName = _ItemName
                ' The dialog gets a copy of the price table, so changes it makes do not reach
                ' sender.DT_PRICE.
                UomForm.DT_Price = sender.DT_PRICE.Copy
                If UomForm.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    _UOM = UomForm.UOM
                    _Price = UomForm.Price
                Else
                    ' Cancelling leaves without touching the bill, and the Finally block still
                    ' closes the POS_BLUR form.
                    Exit Sub
                End If
            Catch ex As Exception
            Finally
                BLUR.Close()
            End Try
        Else
            _Price = ToDouble(sender.DT_PRICE.Rows(0).Item("dou_price"), POS_DEC_PRICE)
            _UOM = NullOK(sender.DT_PRICE.Rows(0).Item("var_uomid"))
        End If
        ' Only the first row of pos_tax is read. Each rate applies only when the item's matching
        ' flag is set; otherwise the rate and amount stay 0.
        Dim DT_TAX As DataTable = GetTable("pos_tax T1", "T1.dou_vat,T1.dou_stax,T1.dou_svc")
        Dim _Vat As Double = 0, _SCT As Double = 0, _SVC As Double = 0, _VatAmt As Double = 0, _SVCAmt As Double = 0, _Disper As Double = 0, _DisAmt As Double = 0, _SCTAmt As Double = 0
        If sender.Is_SCT = True Then
            _SCT = ToDouble(DT_TAX(0).Item("dou_stax"), POS_DEC_PER)
            _SCTAmt = ToDouble(_Price * _SCT / 100, POS_DEC_AMT)
        End If
        If sender.Is_VAT = True Then
            _Vat = ToDouble(DT_TAX(0).Item("dou_vat"), POS_DEC_PER)
            ' VAT is charged on price plus SCT, while SCT and SVC are charged on price alone.
            ' Example: price 10 with SCT 5, VAT 10 and SVC 10 gives SCT 0.5, VAT (10 + 0.5) * 10 /
            ' 100 = 1.05 and SVC 1, for a net of 12.55 below.
            _VatAmt = ToDouble((_Price + _SCTAmt) * _Vat / 100, POS_DEC_AMT)
        End If
        If sender.Is_SVC = True Then
            _SVC = ToDouble(DT_TAX(0).Item("dou_svc"), POS_DEC_PER)
            _SVCAmt = ToDouble(_Price * _SVC / 100, POS_DEC_AMT)
        End If
        If IsChangeItem = False And BOOL_SPL_ITE = True Then
            ' Lines added below store tin_addon as 0, not null. So this finds the first existing
            ' line of the same item and unit, and the pick then raises that line's quantity instead
            ' of adding a new one.
            Dim ROW_BILL_DET_CON As DataRow = TAKE_AWAY.OTL_SELECTED.DS.Tables(1).Rows.Cast(Of DataRow).Where(Function(n) Not IsDBNull(n("tin_addon")) AndAlso n("var_itemid").ToString = _ItemId AndAlso n("var_uomid").ToString = _UOM).FirstOrDefault
            If IsNothing(ROW_BILL_DET_CON) = False Then
                ' The grid row is matched on int_line, so the bill line must already be shown. If
                ' it is not, the code falls through and adds a new line.
                Dim _ROW As DataGridViewRow = DGV.Rows.Cast(Of DataGridViewRow).Where(Function(n) n.Cells("int_line").Value = ROW_BILL_DET_CON("int_line")).FirstOrDefault
                If IsNothing(_ROW) = False Then
                    DGV.CurrentCell = _ROW.Cells("int_line_dgv")
                    IS_ENTER = False
                    ' A click on that row's QTY_PLUS column is simulated, so quantity handling
                    ' stays in DGV_CellClick, and the method exits without adding a row.
                    DGV_CellClick(DGV, New DataGridViewCellEventArgs(DGV.Columns("QTY_PLUS").Index, DGV.Rows.IndexOf(_ROW)))
                    Exit Sub
                End If
            End If
        End If
        ' Discount starts at 0, so dou_afterdis equals the price and dou_sub equals the price
        ' times quantity 1.
        Dim DR_BILL_DET As DataRow = TAKE_AWAY.OTL_SELECTED.DS.Tables(1).NewRow
        DR_BILL_DET("var_otlid") = TAKE_AWAY.OTL_SELECTED.Name
        DR_BILL_DET("int_billid") = TAKE_AWAY.OTL_SELECTED.BILL_SELECTED
        If IsChangeItem = True Then
            ' A changed item keeps the selected row's int_line_main as both its line and its main
            ' line, so it takes the replaced line's slot.
            DR_BILL_DET("int_line") = DGV.SelectedRows(0).Cells("int_line_main").Value
            DR_BILL_DET("int_line_main") = DGV.SelectedRows(0).Cells("int_line_main").Value
            ' Every bill line whose int_line equals the selected row's int_line_main is removed
            ' from the table. The replacement then takes over that line number.
            Dim _SELECTED_ROW As List(Of DataRow) = TAKE_AWAY.OTL_SELECTED.DS.Tables(1).Rows.Cast(Of DataRow).Where(Function(n) n("int_line") = DGV.SelectedRows(0).Cells("int_line_main").Value).ToList
            _SELECTED_ROW.ForEach(Sub(x) TAKE_AWAY.OTL_SELECTED.DS.Tables(1).Rows.Remove(x))
        Else
            ' A fresh line takes the next number from NEW_LINE and is its own main line.
            DR_BILL_DET("int_line") = TAKE_AWAY.OTL_SELECTED.NEW_LINE
            DR_BILL_DET("int_line_main") = DR_BILL_DET("int_line")
        End If
        DR_BILL_DET("var_itemid") = _ItemId
        DR_BILL_DET("var_itemname") = _ItemName
        DR_BILL_DET("var_uomid") = _UOM
        DR_BILL_DET("dou_price") = _Price
        DR_BILL_DET("dou_qty") = 1
        DR_BILL_DET("dou_sub") = _Price
        DR_BILL_DET("dou_disdol") = _DisAmt
        DR_BILL_DET("dou_disper") = _Disper
        DR_BILL_DET("dou_afterdis") = _Price
        DR_BILL_DET("dou_taxper") = _Vat
        DR_BILL_DET("dou_taxper1") = _SCT
        DR_BILL_DET("dou_taxdol") = _VatAmt
        DR_BILL_DET("dou_taxdol1") = _SCTAmt
        DR_BILL_DET("dou_svcper") = _SVC
        DR_BILL_DET("dou_svcdol") = _SVCAmt
        DR_BILL_DET("dou_net") = ToDouble(_Price + _VatAmt + _SCTAmt + _SVCAmt, POS_DEC_AMT)
        DR_BILL_DET("dou_print") = 0
        ' tin_addon is written as 0 rather than null, which lets the merge search above match this
        ' line on a later pick.
        DR_BILL_DET("tin_addon") = 0
        DR_BILL_DET("tin_no_disc") = sender.No_Disc
        DR_BILL_DET("tin_vat") = sender.Is_VAT
        DR_BILL_DET("tin_sct") = sender.Is_SCT
        DR_BILL_DET("tin_svc") = sender.Is_SVC
        TAKE_AWAY.OTL_SELECTED.DS.Tables(1).Rows.Add(DR_BILL_DET)

        ' Deletes every stored pos_bill_det row with this order, bill and int_line_main before
        ' inserting the new row. In change mode this also drops the replaced line's stored rows.
        DeleteTable("pos_bill_det", "var_otlid", "=", TAKE_AWAY.OTL_SELECTED.Name, "AND", "int_billid", "=", TAKE_AWAY.OTL_SELECTED.BILL_SELECTED, "AND", "int_line_main", "=", DR_BILL_DET("int_line_main"))
        DS_BILL.Tables(1).Rows.Clear()
        ' DS_BILL.Tables(1) serves as a one-row staging table. AcceptChanges marks the imported
        ' row Unchanged and SetAdded then marks it Added, so Update issues only an INSERT for it
        ' through the command builder's generated commands.
        DS_BILL.Tables(1).ImportRow(DR_BILL_DET)
        DS_BILL.Tables(1).AcceptChanges()
        DS_BILL.Tables(1).Rows(0).SetAdded()
        Using builder As New MySqlCommandBuilder(DA_BILL(1))
            DA_BILL(1).Update(DS_BILL.Tables(1))
        End Using
        ' Totals are recomputed after the insert so that the header includes the row just added.
        CalculateTotal()
        If IsChangeItem = True Then
            ' In change mode, the existing grid row with the same int_line is overwritten in place
            ' instead of a new row being added.
            Dim _NewRowDGV As DataGridViewRow = DGV.Rows.Cast(Of DataGridViewRow).Where(Function(x) x.Cells("int_line").Value = DR_BILL_DET("int_line")).FirstOrDefault
            If IsNothing(_NewRowDGV) = False Then
                _NewRowDGV.Cells("int_line").Value = DR_BILL_DET("int_line")
                _NewRowDGV.Cells("int_line_main").Value = DR_BILL_DET("int_line_main")
                _NewRowDGV.Cells("var_itemid").Value = DR_BILL_DET("var_itemid")
                _NewRowDGV.Cells("var_itemname").Value = DR_BILL_DET("var_itemname")
                _NewRowDGV.Cells("var_uomid").Value = DR_BILL_DET("var_uomid")
                _NewRowDGV.Cells("dou_qty").Value = DR_BILL_DET("dou_qty")
                _NewRowDGV.Cells("dou_price").Value = DR_BILL_DET("dou_price")
                _NewRowDGV.Cells("dou_disdol").Value = DR_BILL_DET("dou_disdol")
                _NewRowDGV.Cells("dou_afterdis").Value = DR_BILL_DET("dou_afterdis")
                Dim _SELECTED_ROW As List(Of DataGridViewRow) = DGV.Rows.Cast(Of DataGridViewRow).Where(Function(x) Not x.Equals(_NewRowDGV) And x.Cells("int_line").Value = _NewRowDGV.Cells("int_line").Value).ToList
                ' Other grid rows sharing the changed line show the lines deleted above, so they go.
                _SELECTED_ROW.ForEach(Sub(x) DGV.Rows.Remove(x))
                ' Focus moves to the changed row, and the change button is then clicked through
                ' code.
                DGV.CurrentCell = _NewRowDGV.Cells("int_line_dgv")
                IS_ENTER = False
            End If
            B_CHA_ITE.Performclick()
        Else
            ' The display number is the count of grid rows whose int_line differs from the new
            ' one, plus 1. With 3 rows already shown, the new row is numbered 4.
            Dim _NumberRow As Integer = DGV.Rows.Cast(Of DataGridViewRow).Where(Function(x) Not x.Cells("int_line").Value = DR_BILL_DET("int_line")).Count
            ' Values are passed by position and must follow the grid's column order: line, main
            ' line, number, item, name, unit, quantity 1, price, discount 0, after-discount price
            ' and two zero columns.
            DGV.Rows.Add(DR_BILL_DET("int_line"), DR_BILL_DET("int_line"), _NumberRow + 1, _ItemId, _ItemName, _UOM, 1, _Price, 0, _Price, 0, 0)
            DGV.CurrentCell = DGV.Rows(DGV.RowCount - 1).Cells("int_line_dgv")
            IS_ENTER = False
        End If
    End Sub

    ''' <summary>
    ''' Every item tile click lands here. Only SALE_STATUS "Dine In" takes the dine-in path; any
    ''' other status takes the take-away path.
    ''' </summary>
    Private Sub ITE_CLICK(ByVal sender As CustomClass.MyItem, ByVal e As System.EventArgs)
        If SALE_STATUS = "Dine In" Then
            ADD_ITE_OTL(sender)
        Else
            ADD_ITE_TAKE_AWAY(sender)
        End If
    End Sub
    ''' <summary>
    ''' The bill header is rebuilt before the tile is refreshed, so the tile receives the updated
    ''' header rows. The totals display is updated last for both sale types.
    ''' </summary>
    Private Sub CalculateTotal()
        If SALE_STATUS = "Dine In" Then
            UpdateDT_BILL_OTL()
            UPDATE_OTL()
        Else
            UpdateDT_BILL_TAKE_AWAY()
            UPDATE_TAKE_AWAY()
        End If
        SetTotalToTextbox()
    End Sub
    ''' <summary>
    ''' Copies the selected dine-in order's state onto its tile in OTL.TBL, matched by Name, and
    ''' repaints it. If no tile matches, nothing happens.
    ''' </summary>
    Private Sub UPDATE_OTL()
        Dim TXT_OTL As CustomClass.MyOtl = OTL.TBL.Controls.Cast(Of CustomClass.MyOtl).Where(Function(x) x.Name = OTL.OTL_SELECTED.Name).FirstOrDefault
        If IsNothing(TXT_OTL) = False Then
            TXT_OTL.CUS_COUNT = OTL.OTL_SELECTED.CUS_COUNT
            TXT_OTL.DAT_START = OTL.OTL_SELECTED.DAT_START
            TXT_OTL.BILL_SELECTED = OTL.OTL_SELECTED.BILL_SELECTED
            TXT_OTL.DS = OTL.OTL_SELECTED.DS
            TXT_OTL.DAT_START = OTL.OTL_SELECTED.DAT_START
            TXT_OTL.Refresh()
        End If
    End Sub
    ''' <summary>
    ''' Take-away counterpart of UPDATE_OTL: the tile receives the customer details, start time,
    ''' selected bill and the order's tables, then repaints.
    ''' </summary>
    Private Sub UPDATE_TAKE_AWAY()
        ' This finds the tile of the current order. If no tile matches, nothing is refreshed.
        Dim TXT_Take_Away As CustomClass.MyTakeAway = TAKE_AWAY.TBL.Controls.Cast(Of CustomClass.MyTakeAway).Where(Function(x) x.Name = TAKE_AWAY.OTL_SELECTED.Name).FirstOrDefault
        If IsNothing(TXT_Take_Away) = False Then
            TXT_Take_Away.CUS_ID = TAKE_AWAY.OTL_SELECTED.CUS_ID
            TXT_Take_Away.CUS_NAME = TAKE_AWAY.OTL_SELECTED.CUS_NAME
            TXT_Take_Away.CUS_TEL = TAKE_AWAY.OTL_SELECTED.CUS_TEL
            TXT_Take_Away.CUS_ADDR = TAKE_AWAY.OTL_SELECTED.CUS_ADDR
            TXT_Take_Away.DAT_START = TAKE_AWAY.OTL_SELECTED.DAT_START
            TXT_Take_Away.BILL_SELECTED = TAKE_AWAY.OTL_SELECTED.BILL_SELECTED
            TXT_Take_Away.DS = TAKE_AWAY.OTL_SELECTED.DS
            TXT_Take_Away.DAT_START = TAKE_AWAY.OTL_SELECTED.DAT_START
            TXT_Take_Away.Refresh()
        End If
    End Sub
    ''' <summary>
    ''' Sums the detail rows of the selected order into its bill header in Tables(0), creating the
    ''' header when the selected bill has none, then rewrites it in pos_bill.
    ''' </summary>
    Private Sub UpdateDT_BILL_TAKE_AWAY()
        Dim _SUBTOTAL, _DISAMT, _VATAMT, _SCTAMT, _SVCAMT, _NET As Double
        _SUBTOTAL = 0
        _DISAMT = 0
        _VATAMT = 0
        _SCTAMT = 0
        _SVCAMT = 0
        _NET = 0
        ' Rows with a null var_itemid are left out of every sum.
        Dim BILL_DETAIL As List(Of DataRow) = TAKE_AWAY.OTL_SELECTED.DS.Tables(1).Rows.Cast(Of DataRow).Where(Function(n) n("var_itemid") IsNot DBNull.Value).ToList
        BILL_DETAIL.ForEach(Sub(x)
                                _SUBTOTAL += ToDouble(x("dou_sub"), POS_DEC_AMT)
                                _DISAMT += ToDouble(x("dou_disdol"), POS_DEC_AMT)
                                _VATAMT += ToDouble(x("dou_taxdol"), POS_DEC_AMT)
                                _SCTAMT += ToDouble(x("dou_taxdol1"), POS_DEC_AMT)
                                _SVCAMT += ToDouble(x("dou_svcdol"), POS_DEC_AMT)
                                _NET += ToDouble(x("dou_net"), POS_DEC_AMT)
                            End Sub)
        Dim DR_BILL As DataRow = TAKE_AWAY.OTL_SELECTED.DS.Tables(0).Rows.Cast(Of DataRow).Where(Function(x) x("int_billid") = TAKE_AWAY.OTL_SELECTED.BILL_SELECTED).FirstOrDefault
        If IsNothing(DR_BILL) = True Then
            DR_BILL = TAKE_AWAY.OTL_SELECTED.DS.Tables(0).NewRow
            DR_BILL("var_type") = SALE_STATUS
            DR_BILL("var_otlid") = TAKE_AWAY.OTL_SELECTED.Name
            DR_BILL("int_billid") = TAKE_AWAY.OTL_SELECTED.BILL_SELECTED
            ' Empty TEMP_ values fall back to the POS_DEF_ defaults.
            DR_BILL("var_cusid") = If(TEMP_CUS_ID = "", POS_DEF_CUS_ID, TEMP_CUS_ID)
            DR_BILL("var_cusname") = If(TEMP_CUS_NAME = "", POS_DEF_CUS_NAME, TEMP_CUS_NAME)
            DR_BILL("var_pricecode") = If(TEMP_PRICE_CODE = "", POS_DEF_PRICECODE, TEMP_PRICE_CODE)
            DR_BILL("var_cur") = If(TEMP_CUR = "", POS_DEF_CUR, TEMP_CUR)
            DR_BILL("var_cardid") = POS_DEF_CARD_ID
            DR_BILL("dou_sub") = ToDouble(_SUBTOTAL, POS_DEC_AMT)
            ' Percentages are derived back from the summed amounts. A zero base gives 0 instead of
            ' a division by zero.
            DR_BILL("dou_disper") = If(_SUBTOTAL = 0, ToDouble(0, POS_DEC_PER), ToDouble(_DISAMT / _SUBTOTAL * 100, POS_DEC_PER))
            DR_BILL("dou_disdol") = ToDouble(_DISAMT, POS_DEC_AMT)
            DR_BILL("dou_afterdis") = ToDouble(_SUBTOTAL - _DISAMT, POS_DEC_AMT)
            ' The VAT rate is measured against the after-discount amount plus SCT, the same base
            ' used for line VAT. Example: subtotal 10, discount 0, SCT 0.5 and VAT 1.05 give 1.05
            ' / 10.5 * 100 = 10.
            DR_BILL("dou_taxper") = If((_SUBTOTAL - _DISAMT + _SCTAMT) = 0, ToDouble(0, POS_DEC_PER), ToDouble((_VATAMT / (_SUBTOTAL - _DISAMT + _SCTAMT)) * 100, POS_DEC_PER))
            DR_BILL("dou_taxdol") = ToDouble(_VATAMT, POS_DEC_AMT)
            DR_BILL("dou_taxper1") = If((_SUBTOTAL - _DISAMT) = 0, ToDouble(0, POS_DEC_PER), ToDouble((_SCTAMT / (_SUBTOTAL - _DISAMT)) * 100, POS_DEC_PER))
            DR_BILL("dou_taxdol1") = ToDouble(_SCTAMT, POS_DEC_AMT)
            DR_BILL("dou_svcper") = If((_SUBTOTAL - _DISAMT) = 0, ToDouble(0, POS_DEC_PER), ToDouble((_SVCAMT / (_SUBTOTAL - _DISAMT)) * 100, POS_DEC_PER))
            DR_BILL("dou_svcdol") = ToDouble(_SVCAMT, POS_DEC_AMT)
            DR_BILL("dou_net") = ToDouble(_NET, POS_DEC_AMT)
            DR_BILL("dou_tip") = ToDouble(0, POS_DEC_AMT)
            DR_BILL("var_uid") = UID
            ' The customer count from T_COUNT is set only when the header is created.
            DR_BILL("int_cus_count") = ToDouble(T_COUNT.Text.Trim, 0)
            ' A later bill reuses the date of the order's first header row, so all bills of the
            ' order share one start date. The first bill takes the current time.
            If TAKE_AWAY.OTL_SELECTED.DS.Tables(0).Rows.Count > 0 Then
                DR_BILL("dat_date") = TAKE_AWAY.OTL_SELECTED.DS.Tables(0)(0)("dat_date")
            Else
                DR_BILL("dat_date") = Now
            End If
            TAKE_AWAY.OTL_SELECTED.DAT_START = DR_BILL("dat_date")
            TAKE_AWAY.OTL_SELECTED.DS.Tables(0).Rows.Add(DR_BILL)
        Else
            DR_BILL("var_otlid") = TAKE_AWAY.OTL_SELECTED.Name
            DR_BILL("int_billid") = TAKE_AWAY.OTL_SELECTED.BILL_SELECTED
            DR_BILL("var_cusid") = If(TEMP_CUS_ID = "", POS_DEF_CUS_ID, TEMP_CUS_ID)
            DR_BILL("var_cusname") = If(TEMP_CUS_NAME = "", POS_DEF_CUS_NAME, TEMP_CUS_NAME)
            DR_BILL("var_pricecode") = If(TEMP_PRICE_CODE = "", POS_DEF_PRICECODE, TEMP_PRICE_CODE)
            DR_BILL("var_cur") = If(TEMP_CUR = "", POS_DEF_CUR, TEMP_CUR)
            DR_BILL("var_cardid") = POS_DEF_CARD_ID
            DR_BILL("dou_sub") = ToDouble(_SUBTOTAL, POS_DEC_AMT)
            DR_BILL("dou_disper") = If(_SUBTOTAL = 0, ToDouble(0, POS_DEC_PER), ToDouble(_DISAMT / _SUBTOTAL * 100, POS_DEC_PER))
            DR_BILL("dou_disdol") = ToDouble(_DISAMT, POS_DEC_AMT)
            DR_BILL("dou_afterdis") = ToDouble(_SUBTOTAL - _DISAMT, POS_DEC_AMT)
            DR_BILL("dou_taxper") = If((_SUBTOTAL - _DISAMT + _SCTAMT) = 0, ToDouble(0, POS_DEC_PER), ToDouble((_VATAMT / (_SUBTOTAL - _DISAMT + _SCTAMT)) * 100, POS_DEC_PER))
            DR_BILL("dou_taxdol") = ToDouble(_VATAMT, POS_DEC_AMT)
            DR_BILL("dou_taxper1") = If((_SUBTOTAL - _DISAMT) = 0, ToDouble(0, POS_DEC_PER), ToDouble((_SCTAMT / (_SUBTOTAL - _DISAMT)) * 100, POS_DEC_PER))
            DR_BILL("dou_taxdol1") = ToDouble(_SCTAMT, POS_DEC_AMT)
            DR_BILL("dou_svcper") = If((_SUBTOTAL - _DISAMT) = 0, ToDouble(0, POS_DEC_PER), ToDouble((_SVCAMT / (_SUBTOTAL - _DISAMT)) * 100, POS_DEC_PER))
            DR_BILL("dou_svcdol") = ToDouble(_SVCAMT, POS_DEC_AMT)
            DR_BILL("dou_net") = ToDouble(_NET, POS_DEC_AMT)
            DR_BILL("dou_tip") = ToDouble(0, POS_DEC_AMT)
            DR_BILL("var_uid") = UID
        End If
        ' Written the same way as the detail lines: the stored header for this order and bill is
        ' deleted, then the one staged row is inserted as Added.
        DeleteTable("pos_bill", "var_otlid", "=", TAKE_AWAY.OTL_SELECTED.Name, "AND", "int_billid", "=", TAKE_AWAY.OTL_SELECTED.BILL_SELECTED)
        DS_BILL.Tables(0).Rows.Clear()
        DS_BILL.Tables(0).ImportRow(DR_BILL)
        DS_BILL.Tables(0).AcceptChanges()
        DS_BILL.Tables(0).Rows(0).SetAdded()
        Using builder As New MySqlCommandBuilder(DA_BILL(0))
            DA_BILL(0).Update(DS_BILL.Tables(0))
        End Using
    End Sub
#End Region

End Class
