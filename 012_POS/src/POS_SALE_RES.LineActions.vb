' Handles the sale form's buttons that reshape bill lines: splitting a table's bills, transferring
' one bill between tables, breaking a multi-unit line into single units, and toggling change-item
' mode. SALE_STATUS decides whose data is used: Dine In works on OTL.OTL_SELECTED and Take Away on
' TAKE_AWAY.OTL_SELECTED. Each save follows one sequence: DeleteTable removes the affected
' pos_bill or pos_bill_det rows, the wanted rows are copied into DS_BILL table 0 (headers) or
' table 1 (lines), marked Added, and inserted through the matching DA_BILL adapter. Afterward the
' outlet's DataSet is reloaded with POS_PRO_LOAD_MENU_OTL_DET_NEW and the display is rebuilt.
Imports CustomClass
Imports MySql.Data.MySqlClient

Partial Public Class POS_SALE_RES
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The dialog edits a Clone of the selected outlet, so the live outlet stays as it was unless
    ''' the user confirms with OK. On OK, every header and line of the table is replaced by the
    ''' dialog's result.
    ''' </summary>
    Private Sub B_SPL_BILL_Click(sender As Object, e As EventArgs) Handles B_SPL_BILL.Click
        If SALE_STATUS <> "Dine In" Then
            MsgBox("Split bill feature can be used only in Dine In Mode!", vbExclamation + vbOKOnly, "WARNING") : Exit Sub
        End If

        If IsNothing(OTL.OTL_SELECTED) Then
            MsgBox("Invalid Outlet!", vbExclamation + vbOKOnly, "WARNING") : Exit Sub
        End If

        ' The overlay is shown before the Try, so Finally closes it on every path, including the
        ' Exit Sub taken when the dialog is cancelled.
        Dim blur As New POS_BLUR : blur.Show()
        Try
            Dim form As New POS_SPL_BILL With {.OTL = OTL.OTL_SELECTED.Clone}
            If form.ShowDialog <> Windows.Forms.DialogResult.OK Then Exit Sub

            'temporary save pos_bill_det
            DeleteTable("pos_bill", {"var_otlid", "=", OTL.OTL_SELECTED.Name})
            ' All headers of this outlet were deleted just before, so table 0 is refilled with
            ' every header row of the dialog's DataSet, not only the selected bill.
            DS_BILL.Tables(0).Rows.Clear()
            form.OTL.DS.Tables(0).Rows.Cast(Of DataRow).ToList.ForEach(AddressOf DS_BILL.Tables(0).ImportRow)

            DS_BILL.Tables(0).AcceptChanges()
            ' AcceptChanges marks every copied row Unchanged, and SetAdded then marks it Added, so
            ' Update inserts each row again after the delete above.
            DS_BILL.Tables(0).Rows.Cast(Of DataRow).ToList.ForEach(Sub(r) r.SetAdded())


            ' The builder attaches to the adapter and supplies the INSERT command that Update runs
            ' for the Added rows. The variable is not read again, but creating it is what lets
            ' Update succeed.
            Dim BillBuilder As New MySqlCommandBuilder(DA_BILL(0))
            DA_BILL(0).Update(DS_BILL.Tables(0))

            ' Lines follow headers through the same delete, copy, mark and insert sequence, again
            ' for the whole outlet.
            DeleteTable("pos_bill_det", {"var_otlid", "=", OTL.OTL_SELECTED.Name})
            DS_BILL.Tables(1).Rows.Clear()
            form.OTL.DS.Tables(1).Rows.Cast(Of DataRow).ToList.ForEach(AddressOf DS_BILL.Tables(1).ImportRow)

            DS_BILL.Tables(1).AcceptChanges()
            DS_BILL.Tables(1).Rows.Cast(Of DataRow).ToList.ForEach(Sub(r) r.SetAdded())

            Dim LineBuilder As New MySqlCommandBuilder(DA_BILL(1))
            DA_BILL(1).Update(DS_BILL.Tables(1))

            ' The live outlet was untouched by the dialog's clone, so it is reloaded from the
            ' database to reflect the saved split before GenerateBill redraws the bill.
            OTL.OTL_SELECTED.DS = GetProcedure("POS_PRO_LOAD_MENU_OTL_DET_NEW", {"P1", OTL.OTL_SELECTED.Name})

            GenerateBill()

        Catch ex As Exception
            MsgBox(ex.Message, vbCritical + vbOKOnly, "ERROR")
        Finally
            blur.Close()
        End Try
    End Sub

    ''' <summary>
    ''' A transfer rewrites two bills: the source bill (form.OTL.BILL_SELECTED on the cloned current
    ''' outlet) and the target bill chosen in form.CTR_OTL1. Each bill is deleted by outlet name and
    ''' bill id, then reinserted from the dialog's in-memory rows.
    ''' </summary>
    Private Sub B_TSF_ITE_Click(sender As Object, e As EventArgs) Handles B_TSF_ITE.Click
        If SALE_STATUS <> "Dine In" Then
            MsgBox("Transfer item feature can be used only in Dine In Mode!", vbExclamation + vbOKOnly, "WARNING") : Exit Sub
        End If

        If IsNothing(OTL.OTL_SELECTED) Then
            MsgBox("Invalid Outlet!", vbExclamation + vbOKOnly, "WARNING") : Exit Sub
        End If

        Dim blur As New POS_BLUR : blur.Show()
        Try
            Dim form As New POS_TRF_ITE With {.OTL = OTL.OTL_SELECTED.Clone}
            If form.ShowDialog <> Windows.Forms.DialogResult.OK Then Exit Sub

            'delete data from ds on bill  
            DeleteTable("pos_bill", {"var_otlid", "=", form.OTL.Name, "AND", "int_billid", "=", form.OTL.BILL_SELECTED})
            ' The source bill's lines are removed with its header, so the inserts below cannot
            ' duplicate them.
            DeleteTable("pos_bill_det", {"var_otlid", "=", form.OTL.Name, "AND", "int_billid", "=", form.OTL.BILL_SELECTED})

            'temporary save pos_bill_det
            DS_BILL.Tables(0).Rows.Clear()
            ' Only the transferred bill is written; the table's other bills stay as saved.
            form.OTL.DS.Tables(0).Rows.Cast(Of DataRow).Where(Function(p) p.Item("int_billid") = form.OTL.BILL_SELECTED).ToList.ForEach(AddressOf DS_BILL.Tables(0).ImportRow)

            DS_BILL.Tables(0).AcceptChanges()
            DS_BILL.Tables(0).Rows.Cast(Of DataRow).ToList.ForEach(Sub(r) r.SetAdded())

            Dim BillBuilder As New MySqlCommandBuilder(DA_BILL(0))
            DA_BILL(0).Update(DS_BILL.Tables(0))

            DS_BILL.Tables(1).Rows.Clear()
            form.OTL.DS.Tables(1).Rows.Cast(Of DataRow).Where(Function(p) p.Item("int_billid") = form.OTL.BILL_SELECTED).ToList.ForEach(AddressOf DS_BILL.Tables(1).ImportRow)

            DS_BILL.Tables(1).AcceptChanges()
            DS_BILL.Tables(1).Rows.Cast(Of DataRow).ToList.ForEach(Sub(r) r.SetAdded())

            Dim LineBuilder As New MySqlCommandBuilder(DA_BILL(1))
            DA_BILL(1).Update(DS_BILL.Tables(1))

            'delete data from ds on bill  
            DeleteTable("pos_bill", {"var_otlid", "=", form.CTR_OTL1.OTL_SELECTED.Name, "AND", "int_billid", "=", form.CTR_OTL1.OTL_SELECTED.BILL_SELECTED})
            ' The target side repeats the sequence, keyed by the outlet and bill picked in
            ' CTR_OTL1 and using that outlet's own DataSet as the dialog left it.
            DeleteTable("pos_bill_det", {"var_otlid", "=", form.CTR_OTL1.OTL_SELECTED.Name, "AND", "int_billid", "=", form.CTR_OTL1.OTL_SELECTED.BILL_SELECTED})

            'temporary save pos_bill_det
            DS_BILL.Tables(0).Rows.Clear()
            form.CTR_OTL1.OTL_SELECTED.DS.Tables(0).Rows.Cast(Of DataRow).Where(Function(p) p.Item("int_billid") = form.CTR_OTL1.OTL_SELECTED.BILL_SELECTED).ToList.ForEach(AddressOf DS_BILL.Tables(0).ImportRow)

            DS_BILL.Tables(0).AcceptChanges()
            DS_BILL.Tables(0).Rows.Cast(Of DataRow).ToList.ForEach(Sub(r) r.SetAdded())

            Dim TargetBillBuilder As New MySqlCommandBuilder(DA_BILL(0))
            DA_BILL(0).Update(DS_BILL.Tables(0))

            DS_BILL.Tables(1).Rows.Clear()
            form.CTR_OTL1.OTL_SELECTED.DS.Tables(1).Rows.Cast(Of DataRow).Where(Function(p) p.Item("int_billid") = form.CTR_OTL1.OTL_SELECTED.BILL_SELECTED).ToList.ForEach(AddressOf DS_BILL.Tables(1).ImportRow)

            DS_BILL.Tables(1).AcceptChanges()
            DS_BILL.Tables(1).Rows.Cast(Of DataRow).ToList.ForEach(Sub(r) r.SetAdded())

            Dim TargetLineBuilder As New MySqlCommandBuilder(DA_BILL(1))
            DA_BILL(1).Update(DS_BILL.Tables(1))

            ' The target's tile on the floor layout is found by OTL_INFO.CODE. Every control in
            ' OTL.TBL must be a MyOtl, or Cast throws. If no tile matches, the tile is left
            ' unchanged; otherwise it is reloaded, and DAT_START is taken from the first header's
            ' dat_date, so a table that was empty now shows a start time.
            Dim OtlTile As MyOtl = OTL.TBL.Controls.Cast(Of MyOtl).Where(Function(p) p.OTL_INFO.CODE = form.CTR_OTL1.OTL_SELECTED.OTL_INFO.CODE).FirstOrDefault
            If Not IsNothing(OtlTile) Then
                OtlTile.DS = GetProcedure("POS_PRO_LOAD_MENU_OTL_DET_NEW", {"P1", OtlTile.Name})
                If OtlTile.DS.Tables(0).Rows.Count > 0 Then
                    OtlTile.DAT_START = OtlTile.DS.Tables(0).AsEnumerable(0).Item("dat_date")
                End If
            End If


            ' The source outlet is reloaded after the transfer. When no header rows remain, its
            ' start time is cleared.
            OTL.OTL_SELECTED.DS = GetProcedure("POS_PRO_LOAD_MENU_OTL_DET_NEW", {"P1", OTL.OTL_SELECTED.Name})

            If OTL.OTL_SELECTED.DS.Tables(0).Rows.Count <= 0 Then
                OTL.OTL_SELECTED.DAT_START = Nothing
            End If

            GenerateBill()

            ' If the source has no lines left, its tile in the layout also loses its start time.
            ' OtlTile is reused here for the source outlet.
            If OTL.OTL_SELECTED.DS.Tables(1).Rows.Count <= 0 Then
                OtlTile = OTL.TBL.Controls.Cast(Of MyOtl).Where(Function(p) p.OTL_INFO.CODE = OTL.OTL_SELECTED.OTL_INFO.CODE).FirstOrDefault
                If Not IsNothing(OtlTile) Then
                    OtlTile.DAT_START = Nothing
                End If
            End If

        Catch ex As Exception
            MsgBox(ex.Message, vbCritical + vbOKOnly, "ERROR")
        Finally
            blur.Close()
        End Try
    End Sub

    ''' <summary>
    ''' With no selected row the mode cannot flip. The selection colours show the mode: POS_COLOR1
    ''' on white when on, POS_COLOR4 with POS_COLOR2 when off.
    ''' </summary>
    Private Sub B_CHA_ITE_Click(sender As Object, e As EventArgs) Handles B_CHA_ITE.Click
        If DGV.SelectedRows.Count <= 0 Then Exit Sub
        IsChangeItem = Not IsChangeItem

        If IsChangeItem = True Then
            DGV.RowsDefaultCellStyle.SelectionBackColor = POS_COLOR1
            DGV.RowsDefaultCellStyle.SelectionForeColor = Color.White
        Else
            DGV.RowsDefaultCellStyle.SelectionBackColor = POS_COLOR4
            DGV.RowsDefaultCellStyle.SelectionForeColor = POS_COLOR2
        End If

        DGV.RowsDefaultCellStyle.SelectionBackColor = If(IsChangeItem = True, POS_COLOR1, POS_COLOR4)
        DGV.RowsDefaultCellStyle.SelectionForeColor = If(IsChangeItem = True, Color.White, POS_COLOR2)

        ' DGV_RowEnter is called by hand for the selected row, so the row-enter logic runs again
        ' under the new mode.
        Dim r As DataGridViewRow = DGV.SelectedRows.Item(0)
        DGV_RowEnter(DGV, New DataGridViewCellEventArgs(DGV.Columns("int_line_dgv").Index, r.Index))

    End Sub

    ''' <summary>
    ''' Splits one line with a whole quantity above 1 into that many lines of quantity 1. Each new
    ''' line gets its own line number and amounts recomputed for one unit, and the printed count is
    ''' spread across the copies.
    ''' </summary>
    Private Sub B_BREAK_ITE_Click(sender As Object, e As EventArgs) Handles B_BREAK_ITE.Click
        If DGV.SelectedRows.Count <= 0 Then Exit Sub

        ' Only the first selected grid row is broken.
        Dim ROW As DataGridViewRow = DGV.Rows.Cast(Of DataGridViewRow).Where(Function(p) p.Selected = True).FirstOrDefault
        Dim ROW_LIST As List(Of DataGridViewRow) = DGV.Rows.Cast(Of DataGridViewRow).Where(Function(p) p.Selected = True).ToList
        Dim QTY As Double = ToDouble(ROW.Cells("dou_qty").Value, POS_DEC_QTY)
        Dim PRINT As Double = ToDouble(ROW.Cells("dou_print").Value, POS_DEC_QTY)

        ' Quantities of 1 or less leave nothing to split. For example, 3 has remainder 0 and
        ' passes, while 2.5 has remainder 0.5 and is refused, because the loop only makes whole
        ' units.
        If QTY <= 1 Then Exit Sub
        If QTY - Math.Floor(QTY) > 0 Then
            MsgBox("Can't break item with decimal quantity.", vbExclamation + vbOKOnly, "WARNING") : Exit Sub
        End If


        Dim LINE_ROW As DataRow = Nothing
        If SALE_STATUS = "Dine In" Then
            ' The backing DataRow is matched by the current bill and the grid row's int_line_main.
            ' A match is required: if LINE_ROW stays Nothing, including for any other SALE_STATUS,
            ' the reads below throw.
            LINE_ROW = OTL.OTL_SELECTED.DS.Tables(1).Rows.Cast(Of DataRow).Where(Function(p) p.Item("int_billid") = OTL.OTL_SELECTED.BILL_SELECTED AndAlso p.Item("int_line_main") = ToInteger(ROW.Cells("int_line_main").Value)).FirstOrDefault
        ElseIf SALE_STATUS = "Take Away" Then
            LINE_ROW = TAKE_AWAY.OTL_SELECTED.DS.Tables(1).Rows.Cast(Of DataRow).Where(Function(p) p.Item("int_billid") = TAKE_AWAY.OTL_SELECTED.BILL_SELECTED AndAlso p.Item("int_line_main") = ToInteger(ROW.Cells("int_line_main").Value)).FirstOrDefault
        End If


        ' Rates and price are read once, because the loop below overwrites LINE_ROW for each copy.
        Dim PRICE As Double = ToDouble(LINE_ROW.Item("dou_price"), POS_DEC_PRICE)
        Dim DIS_PER As Double = ToDouble(LINE_ROW.Item("dou_disper"), POS_DEC_PER)
        Dim TAX_PER As Double = ToDouble(LINE_ROW.Item("dou_taxper1"), POS_DEC_PER)
        Dim COM_PER As Double = ToDouble(LINE_ROW.Item("dou_taxper"), POS_DEC_PER)
        Dim SVC_PER As Double = ToDouble(LINE_ROW.Item("dou_svcper"), POS_DEC_PER)

        ' The row is reset to one unit, so the sub total equals the price.
        LINE_ROW.Item("dou_qty") = 1
        LINE_ROW.Item("dou_price") = PRICE
        LINE_ROW.Item("dou_sub") = PRICE

        LINE_ROW.Item("dou_disper") = DIS_PER
        LINE_ROW.Item("dou_disdol") = ToDouble(PRICE * DIS_PER / 100, POS_DEC_AMT)
        LINE_ROW.Item("dou_afterdis") = ToDouble(PRICE - LINE_ROW.Item("dou_disdol"), POS_DEC_AMT)

        LINE_ROW.Item("dou_taxper1") = TAX_PER
        LINE_ROW.Item("dou_taxdol1") = ToDouble(LINE_ROW.Item("dou_afterdis") * TAX_PER / 100, POS_DEC_AMT)

        LINE_ROW.Item("dou_taxper") = COM_PER
        ' This tax is charged on the discounted amount plus dou_taxdol1, a tax on a tax. The
        ' service charge below uses the discounted amount alone.
        LINE_ROW.Item("dou_taxdol") = ToDouble((LINE_ROW.Item("dou_afterdis") + LINE_ROW.Item("dou_taxdol1")) * COM_PER / 100, POS_DEC_AMT)

        LINE_ROW.Item("dou_svcper") = SVC_PER
        LINE_ROW.Item("dou_svcdol") = ToDouble(LINE_ROW.Item("dou_afterdis") * SVC_PER / 100, POS_DEC_AMT)

        ' For price 10.00 with discount 10%, tax1 10%, tax 10% and service 10%: discount 1.00,
        ' after discount 9.00, tax1 0.90, tax (9.00 + 0.90) × 10% = 0.99, service 0.90, net 11.69.
        LINE_ROW.Item("dou_net") = ToDouble(LINE_ROW.Item("dou_afterdis") + LINE_ROW.Item("dou_taxdol1") + LINE_ROW.Item("dou_taxdol") + LINE_ROW.Item("dou_svcdol"), POS_DEC_AMT)

        Dim LINE_LIST As New List(Of Integer)
        ' Each pass takes a fresh number from NEW_LINE and makes the copy its own main line, so no
        ' copy is tied to the original line.
        For i = 1 To CInt(QTY)
            If SALE_STATUS = "Dine In" Then
                LINE_ROW.Item("int_line") = OTL.OTL_SELECTED.NEW_LINE()
            ElseIf SALE_STATUS = "Take Away" Then
                LINE_ROW.Item("int_line") = TAKE_AWAY.OTL_SELECTED.NEW_LINE()
            End If

            LINE_ROW.Item("int_line_main") = LINE_ROW.Item("int_line")
            LINE_LIST.Add(LINE_ROW.Item("int_line"))

            ' PRINT counts units already sent. The first PRINT copies get dou_print 1 and the rest
            ' get 0; for example, quantity 3 with PRINT 2 gives 1, 1, 0.
            If PRINT > 0 Then
                LINE_ROW.Item("dou_print") = 1
                PRINT = PRINT - 1
            Else
                LINE_ROW.Item("dou_print") = 0
            End If

            If SALE_STATUS = "Dine In" Then
                ' ImportRow copies LINE_ROW as it stands, so each pass adds a row with its own new
                ' int_line and dou_print while LINE_ROW serves as the template; LINE_ROW itself is removed
                ' after the loop.
                OTL.OTL_SELECTED.DS.Tables(1).ImportRow(LINE_ROW)
            ElseIf SALE_STATUS = "Take Away" Then
                TAKE_AWAY.OTL_SELECTED.DS.Tables(1).ImportRow(LINE_ROW)
            End If
        Next

        If SALE_STATUS = "Dine In" Then
            ' The template row is removed, leaving only the single-unit copies in the outlet's
            ' lines.
            OTL.OTL_SELECTED.DS.Tables(1).Rows.Remove(LINE_ROW)
        ElseIf SALE_STATUS = "Take Away" Then
            TAKE_AWAY.OTL_SELECTED.DS.Tables(1).Rows.Remove(LINE_ROW)
        End If

        Dim int_qty_print As Double = 0 ' TOTAL END POINT
        Dim int_qty_void As Double = 0 ' TOTAL VOID
        Dim int_qty_change As Double = 0 ' TOTAL CHANGE

        Dim tmpROW As List(Of DataRow) = Nothing
        If SALE_STATUS = "Dine In" Then
            ' The new rows are found by their line numbers and their void, printed and change-item
            ' quantities are summed into the three totals. The rows are also copied into DS_BILL
            ' table 1, which is cleared right after.
            tmpROW = OTL.OTL_SELECTED.DS.Tables(1).Rows.Cast(Of DataRow).Where(Function(p) LINE_LIST.Contains(p.Item("int_line_main"))).ToList
        ElseIf SALE_STATUS = "Take Away" Then
            tmpROW = TAKE_AWAY.OTL_SELECTED.DS.Tables(1).Rows.Cast(Of DataRow).Where(Function(p) LINE_LIST.Contains(p.Item("int_line_main"))).ToList
        End If

        tmpROW.ForEach(
            Sub(t)
                DS_BILL.Tables(1).ImportRow(t)

                If ToBoolean(t.Item("bit_void")) Then
                    int_qty_void += ToDouble(t.Item("int_qty"))
                End If

                If ToDouble(t.Item("int_qty_print")) > 0 Then
                    int_qty_print += ToDouble(t.Item("int_qty_print"))
                End If

                If ToBoolean(t.Item("bit_change_item")) Then
                    int_qty_change += ToDouble(t.Item("int_qty"))
                End If

            End Sub)


        ' Table 1 is emptied so it holds only the rows rewritten below.
        DS_BILL.Tables(1).Rows.Clear()
        If SALE_STATUS = "Dine In" Then
            ' Every detail line of the bill is deleted from the database and rewritten from the
            ' bill's rows of the in-memory table, including the new single-unit lines.
            DeleteTable("pos_bill_det", {"var_otlid", "=", OTL.OTL_SELECTED.Name, "AND", "int_billid", "=", OTL.OTL_SELECTED.BILL_SELECTED})
            ' This keeps every line of the current bill except those whose int_line_main is -1. A
            ' value of 0 already differs from -1, so the second term adds no rows.
            OTL.OTL_SELECTED.DS.Tables(1).Rows.Cast(Of DataRow).Where(Function(p) p.Item("int_billid") = OTL.OTL_SELECTED.BILL_SELECTED).Where(Function(p) p.Item("int_line_main") <> -1 Or p.Item("int_line_main") = 0).ToList.ForEach(
                Sub(r)
                    DS_BILL.Tables(1).ImportRow(r)
                End Sub)
        ElseIf SALE_STATUS = "Take Away" Then
            ' Take Away follows the same delete and rebuild, keyed by its own selected outlet and
            ' bill.
            DeleteTable("pos_bill_det", {"var_otlid", "=", TAKE_AWAY.OTL_SELECTED.Name, "AND", "int_billid", "=", TAKE_AWAY.OTL_SELECTED.BILL_SELECTED})
            TAKE_AWAY.OTL_SELECTED.DS.Tables(1).Rows.Cast(Of DataRow).Where(Function(p) p.Item("int_billid") = TAKE_AWAY.OTL_SELECTED.BILL_SELECTED).Where(Function(p) p.Item("int_line_main") <> -1 Or p.Item("int_line_main") = 0).ToList.ForEach(
                Sub(r)
                    DS_BILL.Tables(1).ImportRow(r)
                End Sub)
        End If

        ' As in the other actions, AcceptChanges then SetAdded makes Update insert every row.
        DS_BILL.Tables(1).AcceptChanges()
        DS_BILL.Tables(1).Rows.Cast(Of DataRow).ToList.ForEach(Sub(r) r.SetAdded())

        Dim LineBuilder As New MySqlCommandBuilder(DA_BILL(1))
        DA_BILL(1).Update(DS_BILL.Tables(1))

        ' After totals are recalculated, the outlet's DataSet is replaced by a reload, so LINE_ROW
        ' and tmpROW now belong to the discarded DataSet. The grid is then refilled from the new
        ' data.
        CalculateTotal()

        If SALE_STATUS = "Dine In" Then
            OTL.OTL_SELECTED.DS = GetProcedure("POS_PRO_LOAD_MENU_OTL_DET_NEW", {"P1", OTL.OTL_SELECTED.Name})
        ElseIf SALE_STATUS = "Take Away" Then
            TAKE_AWAY.OTL_SELECTED.DS = GetProcedure("POS_PRO_LOAD_MENU_OTL_DET_NEW", {"P1", TAKE_AWAY.OTL_SELECTED.Name})
        End If

        LOAD_DATA_TO_DGV()

    End Sub

End Class
