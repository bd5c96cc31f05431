' Reacts to clicks on the bill grid by editing the clicked line's unit, quantity, price or
' discount through a modal dialog, or by deleting the line. Each edit first finds the matching
' DataRow in Tables(1) of the selected outlet's dataset, using OTL when SALE_STATUS is "Dine In"
' and TAKE_AWAY when it is "Take Away". It then recomputes the line amounts and writes them into
' that row and into the visible grid row. The stored pos_bill_det record is replaced by a delete
' followed by an insert through DA_BILL(1), using DS_BILL.Tables(1) as a staging table, and
' CalculateTotal refreshes the totals. The IS_ENTER flag is shared with the rest of the form: it
' can suppress one plus, minus or delete click, and it is cleared at the end of a handled click.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports MySql.Data.MySqlClient
Imports CrystalDecisions.Windows.Forms
Imports CustomClass.CustomModule
Partial Public Class POS_SALE_RES
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Handles the single click only, so a double click runs the action once. Header clicks
    ''' (RowIndex -1) are ignored, and so is every click while IsChangeItem is True.
    ''' </summary>
    Private Sub DGV_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DGV.CellClick
        ' And evaluates both operands, but both are cheap reads. Clicks on any column not listed
        ' in the Select Case below do nothing except reset IS_ENTER.
        If e.RowIndex >= 0 And IsChangeItem = False Then
            Dim row As DataGridViewRow = DGV.Rows(e.RowIndex)
            ' Dispatch is by the column's Name, not its header text, so renaming a grid column
            ' silently disables its editor.
            Dim COL_NAME As String = DGV.Columns(e.ColumnIndex).Name
            Select Case COL_NAME
                Case "var_uomid"

                    ' Loads every unit of the clicked item together with its price under the
                    ' default price code and currency. The LEFT JOIN with COALESCE keeps units
                    ' that have no price row and gives them 0. A Nothing price code or currency
                    ' becomes an empty string before escaping, and the last argument restricts
                    ' T1.var_id to the grid row's var_itemid.
                    Dim DT_PRICE As DataTable = GetTable("dorvolio_mt_ite_uom T1 LEFT JOIN dorvolio_mt_ite_pri T2 ON T1.var_id = T2.var_id AND T1.var_uomid = T2.var_uomid AND T2.var_pricecode = '" & MySqlHelper.EscapeString(If(POS_DEF_PRICECODE, "")) & "' AND T2.var_cur = '" & MySqlHelper.EscapeString(If(CustomClass.CustomModule.POS_DEF_CUR, "")) & "'", "T1.var_id,T1.var_uomid,COALESCE(T2.dou_price,0) AS dou_price", "T1.var_id,T1.var_uomid", New Object() {"T1.var_id", "=", row.Cells("var_itemid").Value}, Nothing, Nothing)

                    ' If the item has no units at all, no dialog opens and the line is left
                    ' unchanged.
                    If DT_PRICE.Rows.Count > 0 Then
                        Dim LINE_SELECT As Integer = row.Cells("int_line").Value
                        Dim DR As DataRow = Nothing
                        Select Case SALE_STATUS
                            Case "Dine In"
                                ' The lookup matches on int_line alone, and FirstOrDefault takes
                                ' the first match. If SALE_STATUS is neither "Dine In" nor "Take
                                ' Away", DR stays Nothing and the next line leaves the handler.
                                DR = OTL.OTL_SELECTED.DS.Tables(1).Rows.Cast(Of DataRow).Where(Function(r) r.Field(Of Integer)("int_line") = LINE_SELECT).FirstOrDefault()
                            Case "Take Away"
                                DR = TAKE_AWAY.OTL_SELECTED.DS.Tables(1).Rows.Cast(Of DataRow).Where(Function(r) r.Field(Of Integer)("int_line") = LINE_SELECT).FirstOrDefault()
                        End Select
                        If IsNothing(DR) Then Exit Sub

                        ' The blur form is shown behind the modal dialog and closed in Finally, so
                        ' it disappears on OK, on cancel and on an exception alike.
                        Dim blur As New POS_BLUR
                        blur.Show()
                        Try
                            Dim UOM As New POS_CHANGE_UOM
                            UOM.ItemID = row.Cells("var_itemid").Value
                            UOM.ItemName = row.Cells("var_itemname").Value
                            ' The dialog gets a copy of the price table rather than the query
                            ' result itself.
                            UOM.DT_Price = DT_PRICE.Copy
                            If UOM.ShowDialog() = Windows.Forms.DialogResult.OK Then
                                Dim ITEM_PRICE As Double = CustomClass.CustomModule.ToDouble(UOM.Price, POS_DEC_PRICE)
                                Dim ITEM_QTY As Double = CustomClass.CustomModule.ToDouble(DR("dou_qty"), POS_DEC_QTY)
                                Dim DIS_PER As Double = CustomClass.CustomModule.ToDouble(DR("dou_disper"), POS_DEC_PER)
                                ' Example: price 10, qty 3 and 10% discount give SUB 30, DIS_DOL 3
                                ' and AFTER_NOT_TAX 27. With tax1 at 5%, TAX1 is 1.35. TAX at 10%
                                ' is charged on 27 + 1.35, giving 2.835 before conversion. Service
                                ' at 10% is charged on 27 only, giving 2.7. NET adds all four.
                                Dim [SUB] As Double = CustomClass.CustomModule.ToDouble(ITEM_PRICE * ITEM_QTY, POS_DEC_AMT)
                                Dim DIS_DOL As Double = CustomClass.CustomModule.ToDouble([SUB] * DIS_PER / 100, POS_DEC_AMT)
                                Dim AFTER_NOT_TAX As Double = CustomClass.CustomModule.ToDouble([SUB] - DIS_DOL, POS_DEC_AMT)
                                Dim TAX_PER1 As Double = CustomClass.CustomModule.ToDouble(DR("dou_taxper1"), POS_DEC_PER)
                                Dim TAX_PER As Double = CustomClass.CustomModule.ToDouble(DR("dou_taxper"), POS_DEC_PER)
                                Dim SVC_PER As Double = CustomClass.CustomModule.ToDouble(DR("dou_svcper"), POS_DEC_PER)
                                Dim TAX1 As Double = CustomClass.CustomModule.ToDouble(AFTER_NOT_TAX * TAX_PER1 / 100, POS_DEC_AMT)
                                Dim TAX As Double = CustomClass.CustomModule.ToDouble((AFTER_NOT_TAX + TAX1) * TAX_PER / 100, POS_DEC_AMT)
                                Dim SVC As Double = CustomClass.CustomModule.ToDouble(AFTER_NOT_TAX * SVC_PER / 100, POS_DEC_AMT)
                                Dim NET As Double = CustomClass.CustomModule.ToDouble(AFTER_NOT_TAX + TAX1 + TAX + SVC, POS_DEC_AMT)
                                ' DR is the row inside the outlet's in-memory bill, so writing
                                ' here keeps that dataset in step with what is saved below.
                                DR("var_uomid") = UOM.UOM
                                DR("dou_price") = ITEM_PRICE
                                DR("dou_sub") = [SUB]
                                DR("dou_disdol") = DIS_DOL
                                DR("dou_afterdis") = AFTER_NOT_TAX
                                DR("dou_taxdol1") = TAX1
                                DR("dou_taxdol") = TAX
                                DR("dou_svcdol") = SVC
                                DR("dou_net") = NET

                                ' Only the unit, price, discount amount and after-discount cells
                                ' of the grid row are refreshed here.
                                row.Cells("var_uomid").Value = UOM.UOM
                                row.Cells("dou_price").Value = CustomClass.CustomModule.ToDouble(UOM.Price, POS_DEC_PRICE)
                                row.Cells("dou_disdol").Value = DIS_DOL
                                row.Cells("dou_afterdis").Value = AFTER_NOT_TAX
                                Select Case SALE_STATUS
                                    Case "Dine In"
                                        ' The stored detail for this outlet, bill and line is
                                        ' deleted first. The re-insert below then replaces it, so
                                        ' a failure between the two steps leaves the line missing
                                        ' from the database.
                                        CustomClass.CustomModule.DeleteTable("pos_bill_det", New Object() {"var_otlid", "=", OTL.OTL_SELECTED.Name, "AND", "int_billid", "=", OTL.OTL_SELECTED.BILL_SELECTED, "AND", "int_line", "=", LINE_SELECT})
                                    Case "Take Away"
                                        CustomClass.CustomModule.DeleteTable("pos_bill_det", New Object() {"var_otlid", "=", TAKE_AWAY.OTL_SELECTED.Name, "AND", "int_billid", "=", TAKE_AWAY.OTL_SELECTED.BILL_SELECTED, "AND", "int_line", "=", LINE_SELECT})
                                End Select
                                ' Staging pattern: clear the table, copy DR in, then AcceptChanges
                                ' to reset its row state. SetAdded then marks the copy as new so
                                ' the adapter's Update issues an INSERT. Without SetAdded, Update
                                ' would find no pending changes and write nothing.
                                DS_BILL.Tables(1).Rows.Clear()
                                DS_BILL.Tables(1).ImportRow(DR)
                                DS_BILL.Tables(1).AcceptChanges()
                                DS_BILL.Tables(1).Rows(0).SetAdded()
                                ' The command builder attaches itself to DA_BILL(1) and supplies
                                ' the INSERT command from the adapter's select command; the
                                ' variable itself is not used again.
                                Dim cmd As New MySqlCommandBuilder(DA_BILL(1))
                                DA_BILL(1).Update(DS_BILL.Tables(1))
                                ' Totals are recalculated only after the database write succeeds,
                                ' because an exception jumps straight to the message box.
                                CalculateTotal()
                            End If
                        Catch ex As Exception
                            MsgBox(ex.Message, MsgBoxStyle.Critical, "ERROR")
                        Finally
                            blur.Close()
                        End Try
                    End If
                ' The dou_qty column opens the quantity dialog; QTY_PLUS and QTY_MIN change the
                ' quantity by one without showing it. All three then share the same recalculation
                ' and save path.
                Case "dou_qty", "QTY_MIN", "QTY_PLUS"

                    Dim LINE_SELECT As Integer = row.Cells("int_line").Value
                    Dim LINE_SELECT_MAIN As Integer = row.Cells("int_line_main").Value
                    Dim DR As DataRow = Nothing
                    Select Case SALE_STATUS
                        Case "Dine In"
                            ' Unlike the other editors, this lookup matches on both int_line_main
                            ' and int_line, because int_line_main is later used to update the
                            ' whole group.
                            DR = OTL.OTL_SELECTED.DS.Tables(1).Rows.Cast(Of DataRow).Where(Function(r) r.Field(Of Integer)("int_line_main") = LINE_SELECT_MAIN _
                                                                                        And r.Field(Of Integer)("int_line") = LINE_SELECT).FirstOrDefault()
                        Case "Take Away"
                            DR = TAKE_AWAY.OTL_SELECTED.DS.Tables(1).Rows.Cast(Of DataRow).Where(Function(r) r.Field(Of Integer)("int_line_main") = LINE_SELECT_MAIN _
                                                                                        And r.Field(Of Integer)("int_line") = LINE_SELECT).FirstOrDefault()
                    End Select
                    If IsNothing(DR) Then Exit Sub

                    If COL_NAME = "QTY_MIN" Or COL_NAME = "QTY_PLUS" Then
                        ' When IS_ENTER is set, one plus or minus click is swallowed and the flag
                        ' is cleared. This check comes after the lookup, so a missing DR exits
                        ' before the flag is touched.
                        If IS_ENTER Then
                            IS_ENTER = False
                            Exit Sub
                        End If

                    End If
                    Dim blur As New POS_BLUR
                    ' The blur form appears only when a dialog will actually be shown. Finally
                    ' applies the same test when closing it.
                    If COL_NAME = "dou_qty" Then blur.Show()
                    Try
                        ' OBJ carries this form and the current quantity. It is later handed to
                        ' MODIFIER, whose handlers process the group rows.
                        Dim OBJ As New CLS_QTY With {.POS = Me}
                        Dim QTY As New POS_CHANGE_QTY
                        QTY.T_ID.Text = DR("var_itemid")
                        QTY.T_NAME.Text = DR("var_itemname")
                        OBJ.QTY_SOLD = CustomClass.CustomModule.ToDouble(DR("dou_qty"), POS_DEC_QTY)

                        Dim QTY_PRINT As Double = CustomClass.CustomModule.ToDouble(DR("dou_print"), POS_DEC_QTY)
                        QTY.T_QTY.Text = OBJ.QTY_SOLD
                        ' The dialog receives the dou_print value. The same value decides the
                        ' ISSEND colouring further down.
                        QTY.QTY_PRINT = QTY_PRINT

                        If COL_NAME = "dou_qty" Then
                            QTY.ShowDialog()
                        ElseIf COL_NAME = "QTY_PLUS" Then
                            ' Example: quantity 2 becomes 3. DialogResult is set on a form that is
                            ' never shown, so the OK check below takes the same path as a
                            ' confirmed dialog.
                            QTY.T_QTY.Text = OBJ.QTY_SOLD + 1
                            QTY.DialogResult = Windows.Forms.DialogResult.OK
                        ElseIf COL_NAME = "QTY_MIN" Then
                            ' Minus never takes the quantity below 1. At quantity 1 the handler
                            ' exits, Finally runs (and closes nothing, since no blur was shown),
                            ' and IS_ENTER is not reset.
                            If OBJ.QTY_SOLD - 1 <= 0 Then Exit Sub
                            QTY.T_QTY.Text = OBJ.QTY_SOLD - 1
                            QTY.DialogResult = Windows.Forms.DialogResult.OK
                        End If
                        ' A cancelled quantity dialog leaves both the row and the database
                        ' unchanged.
                        If QTY.DialogResult = Windows.Forms.DialogResult.OK Then
                            Dim MODIFIER As New CLS_QTY.UPDATE_MODIFER
                            MODIFIER.OBJ = OBJ
                            MODIFIER.LINE_SELECT = LINE_SELECT

                            Dim PRICE As Double = CustomClass.CustomModule.ToDouble(DR("dou_price"), POS_DEC_PRICE)
                            ' The new quantity is read back from the text box for all three
                            ' columns, so plus and minus also pass through the same conversion as
                            ' typed input.
                            OBJ.QTY_SOLD = CustomClass.CustomModule.ToDouble(QTY.T_QTY.Text.Trim, POS_DEC_QTY)
                            Dim DIS_PER As Double = CustomClass.CustomModule.ToDouble(DR("dou_disper"), POS_DEC_PER)
                            Dim [SUB] As Double = CustomClass.CustomModule.ToDouble(PRICE * OBJ.QTY_SOLD, POS_DEC_AMT)
                            Dim DIS_DOL As Double = CustomClass.CustomModule.ToDouble([SUB] * DIS_PER / 100, POS_DEC_AMT)
                            Dim AFTER_NOT_TAX As Double = CustomClass.CustomModule.ToDouble([SUB] - DIS_DOL, POS_DEC_AMT)
                            Dim TAX_PER1 As Double = CustomClass.CustomModule.ToDouble(DR("dou_taxper1"), POS_DEC_PER)
                            Dim TAX_PER As Double = CustomClass.CustomModule.ToDouble(DR("dou_taxper"), POS_DEC_PER)
                            Dim SVC_PER As Double = CustomClass.CustomModule.ToDouble(DR("dou_svcper"), POS_DEC_PER)
                            Dim TAX1 As Double = CustomClass.CustomModule.ToDouble(AFTER_NOT_TAX * TAX_PER1 / 100, POS_DEC_AMT)
                            Dim TAX As Double = CustomClass.CustomModule.ToDouble((AFTER_NOT_TAX + TAX1) * TAX_PER / 100, POS_DEC_AMT)
                            Dim SVC As Double = CustomClass.CustomModule.ToDouble(AFTER_NOT_TAX * SVC_PER / 100, POS_DEC_AMT)
                            Dim NET As Double = CustomClass.CustomModule.ToDouble(AFTER_NOT_TAX + TAX1 + TAX + SVC, POS_DEC_AMT)
                            ' Only DR is recalculated here. Every row sharing its int_line_main is
                            ' then handed to MODIFIER, which holds OBJ and LINE_SELECT.
                            DR("dou_qty") = OBJ.QTY_SOLD
                            DR("dou_sub") = [SUB]
                            DR("dou_disdol") = DIS_DOL
                            DR("dou_afterdis") = AFTER_NOT_TAX
                            DR("dou_taxdol1") = TAX1
                            DR("dou_taxdol") = TAX
                            DR("dou_svcdol") = SVC
                            DR("dou_net") = NET
                            Select Case SALE_STATUS
                                Case "Dine In"
                                    OTL.OTL_SELECTED.DS.Tables(1).Rows.Cast(Of DataRow).Where(Function(r) r.Field(Of Integer)("int_line_main") = LINE_SELECT_MAIN).ToList.ForEach(AddressOf MODIFIER.UPDATE_BILL_DINEIN)
                                Case "Take Away"
                                    TAKE_AWAY.OTL_SELECTED.DS.Tables(1).Rows.Cast(Of DataRow).Where(Function(r) r.Field(Of Integer)("int_line_main") = LINE_SELECT_MAIN).ToList.ForEach(AddressOf MODIFIER.UPDATE_BILL_TAKEAWAY)
                            End Select
                            row.Cells("dou_qty").Value = OBJ.QTY_SOLD
                            row.Cells("dou_disdol").Value = DIS_DOL
                            row.Cells("dou_afterdis").Value = AFTER_NOT_TAX
                            ' Example: with dou_print 2, a quantity of 3 colours the ISSEND cell
                            ' with POS_COLOR1. Lowering the quantity back to 2 returns it to white
                            ' with the grid's default selection colour.
                            If CustomClass.CustomModule.ToDouble(row.Cells("dou_qty").Value, POS_DEC_QTY) > CustomClass.CustomModule.ToDouble(row.Cells("dou_print").Value, POS_DEC_QTY) Then
                                row.Cells("ISSEND").Style.BackColor = CustomClass.CustomModule.POS_COLOR1
                                row.Cells("ISSEND").Style.SelectionBackColor = CustomClass.CustomModule.POS_COLOR1
                            Else
                                row.Cells("ISSEND").Style.BackColor = Color.White
                                row.Cells("ISSEND").Style.SelectionBackColor = DGV.RowsDefaultCellStyle.SelectionBackColor
                            End If
                            ' The staging table is cleared before the INSERT_BILL handlers run, so
                            ' the Update below writes only the rows present after this point.
                            DS_BILL.Tables(1).Rows.Clear()
                            Select Case SALE_STATUS
                                Case "Dine In"
                                    'Delete pos_bill_det where int_line_main = LINE_SELECT_MAIN
                                    CustomClass.CustomModule.DeleteTable("pos_bill_det", New Object() {"var_otlid", "=", OTL.OTL_SELECTED.Name, "AND", "int_billid", "=", OTL.OTL_SELECTED.BILL_SELECTED, "AND", "int_line_main", "=", LINE_SELECT_MAIN})
                                    OTL.OTL_SELECTED.DS.Tables(1).Rows.Cast(Of DataRow).Where(Function(r) r.Field(Of Integer)("int_line_main") = LINE_SELECT_MAIN).ToList.ForEach(AddressOf MODIFIER.INSERT_BILL_DINEIN)
                                Case "Take Away"
                                    'Delete pos_bill_det where int_line_main = LINE_SELECT_MAIN
                                    CustomClass.CustomModule.DeleteTable("pos_bill_det", New Object() {"var_otlid", "=", TAKE_AWAY.OTL_SELECTED.Name, "AND", "int_billid", "=", TAKE_AWAY.OTL_SELECTED.BILL_SELECTED, "AND", "int_line_main", "=", LINE_SELECT_MAIN})
                                    TAKE_AWAY.OTL_SELECTED.DS.Tables(1).Rows.Cast(Of DataRow).Where(Function(r) r.Field(Of Integer)("int_line_main") = LINE_SELECT_MAIN).ToList.ForEach(AddressOf MODIFIER.INSERT_BILL_TAKEAWAY)

                            End Select

                            ' Every staged row is reset and then marked Added, so each one is sent
                            ' as an INSERT. This matches the earlier delete of the whole group.
                            DS_BILL.Tables(1).AcceptChanges()
                            DS_BILL.Tables(1).Rows.Cast(Of DataRow).ToList.ForEach(Sub(x) x.SetAdded())

                            Dim cmd As New MySqlCommandBuilder(DA_BILL(1))
                            DA_BILL(1).Update(DS_BILL.Tables(1))
                            CalculateTotal()
                        End If
                    Catch ex As Exception
                        MsgBox(ex.Message, MsgBoxStyle.Critical, "ERROR")
                    Finally
                        ' Closes the blur only if it was shown, which happens only for the dou_qty
                        ' column.
                        If COL_NAME = "dou_qty" Then blur.Close()
                    End Try
                ' The price editor follows the same pattern as the unit editor: it looks up the
                ' row by int_line, recalculates and replaces the single detail record.
                Case "dou_price"
                    Dim LINE_SELECT As Integer = row.Cells("int_line").Value
                    Dim DR As DataRow = Nothing
                    Select Case SALE_STATUS
                        Case "Dine In"
                            DR = OTL.OTL_SELECTED.DS.Tables(1).Rows.Cast(Of DataRow).Where(Function(r) r.Field(Of Integer)("int_line") = LINE_SELECT).FirstOrDefault()
                        Case "Take Away"
                            DR = TAKE_AWAY.OTL_SELECTED.DS.Tables(1).Rows.Cast(Of DataRow).Where(Function(r) r.Field(Of Integer)("int_line") = LINE_SELECT).FirstOrDefault()
                    End Select
                    If IsNothing(DR) Then Exit Sub
                    Dim blur As New POS_BLUR
                    blur.Show()
                    Try
                        Dim PRICE As New POS_CHANGE_PRICE
                        PRICE.T_ID.Text = DR("var_itemid")
                        PRICE.T_NAME.Text = DR("var_itemname")
                        ' The dialog starts with the current price converted at POS_DEC_PRICE. On
                        ' OK the edited text is trimmed and converted again.
                        PRICE.T_PRICE.Text = CustomClass.CustomModule.ToDouble(DR("dou_price"), POS_DEC_PRICE)
                        If PRICE.ShowDialog() = Windows.Forms.DialogResult.OK Then
                            Dim ITEM_PRICE As Double = CustomClass.CustomModule.ToDouble(PRICE.T_PRICE.Text.Trim, POS_DEC_PRICE)
                            Dim ITEM_QTY As Double = CustomClass.CustomModule.ToDouble(DR("dou_qty"), POS_DEC_QTY)
                            Dim DIS_PER As Double = CustomClass.CustomModule.ToDouble(DR("dou_disper"), POS_DEC_PER)
                            Dim [SUB] As Double = CustomClass.CustomModule.ToDouble(ITEM_PRICE * ITEM_QTY, POS_DEC_AMT)
                            Dim DIS_DOL As Double = CustomClass.CustomModule.ToDouble([SUB] * DIS_PER / 100, POS_DEC_AMT)
                            Dim AFTER_NOT_TAX As Double = CustomClass.CustomModule.ToDouble([SUB] - DIS_DOL, POS_DEC_AMT)
                            Dim TAX_PER1 As Double = CustomClass.CustomModule.ToDouble(DR("dou_taxper1"), POS_DEC_PER)
                            Dim TAX_PER As Double = CustomClass.CustomModule.ToDouble(DR("dou_taxper"), POS_DEC_PER)
                            Dim SVC_PER As Double = CustomClass.CustomModule.ToDouble(DR("dou_svcper"), POS_DEC_PER)
                            Dim TAX1 As Double = CustomClass.CustomModule.ToDouble(AFTER_NOT_TAX * TAX_PER1 / 100, POS_DEC_AMT)
                            Dim TAX As Double = CustomClass.CustomModule.ToDouble((AFTER_NOT_TAX + TAX1) * TAX_PER / 100, POS_DEC_AMT)
                            Dim SVC As Double = CustomClass.CustomModule.ToDouble(AFTER_NOT_TAX * SVC_PER / 100, POS_DEC_AMT)
                            Dim NET As Double = CustomClass.CustomModule.ToDouble(AFTER_NOT_TAX + TAX1 + TAX + SVC, POS_DEC_AMT)

                            ' Quantity, discount percent and tax and service percentages stay as
                            ' stored. Only the price and the amounts derived from it change.
                            DR("dou_price") = ITEM_PRICE
                            DR("dou_sub") = [SUB]
                            DR("dou_disdol") = DIS_DOL
                            DR("dou_afterdis") = AFTER_NOT_TAX
                            DR("dou_taxdol1") = TAX1
                            DR("dou_taxdol") = TAX
                            DR("dou_svcdol") = SVC
                            DR("dou_net") = NET

                            row.Cells("dou_price").Value = ITEM_PRICE
                            row.Cells("dou_disdol").Value = DIS_DOL
                            row.Cells("dou_afterdis").Value = AFTER_NOT_TAX
                            Select Case SALE_STATUS
                                Case "Dine In"
                                    CustomClass.CustomModule.DeleteTable("pos_bill_det", New Object() {"var_otlid", "=", OTL.OTL_SELECTED.Name, "AND", "int_billid", "=", OTL.OTL_SELECTED.BILL_SELECTED, "AND", "int_line", "=", LINE_SELECT})
                                Case "Take Away"
                                    CustomClass.CustomModule.DeleteTable("pos_bill_det", New Object() {"var_otlid", "=", TAKE_AWAY.OTL_SELECTED.Name, "AND", "int_billid", "=", TAKE_AWAY.OTL_SELECTED.BILL_SELECTED, "AND", "int_line", "=", LINE_SELECT})
                            End Select
                            ' The same stage, AcceptChanges, SetAdded and Update sequence as in
                            ' the unit editor writes the replacement row.
                            DS_BILL.Tables(1).Rows.Clear()
                            DS_BILL.Tables(1).ImportRow(DR)
                            DS_BILL.Tables(1).AcceptChanges()
                            DS_BILL.Tables(1).Rows(0).SetAdded()
                            Dim cmd As New MySqlCommandBuilder(DA_BILL(1))
                            DA_BILL(1).Update(DS_BILL.Tables(1))
                            CalculateTotal()
                        End If
                    Catch ex As Exception
                        MsgBox(ex.Message, MsgBoxStyle.Critical, "ERROR")
                    Finally
                        blur.Close()
                    End Try

                ' The discount editor uses the stored subtotal and the discount amount from the
                ' dialog, rather than recomputing from price and quantity.
                Case "dou_disdol"
                    Dim LINE_SELECT As Integer = row.Cells("int_line").Value
                    Dim DR As DataRow = Nothing
                    Select Case SALE_STATUS
                        Case "Dine In"
                            DR = OTL.OTL_SELECTED.DS.Tables(1).Rows.Cast(Of DataRow).Where(Function(r) r.Field(Of Integer)("int_line") = LINE_SELECT).FirstOrDefault()
                        Case "Take Away"
                            DR = TAKE_AWAY.OTL_SELECTED.DS.Tables(1).Rows.Cast(Of DataRow).Where(Function(r) r.Field(Of Integer)("int_line") = LINE_SELECT).FirstOrDefault()
                    End Select
                    If IsNothing(DR) Then Exit Sub
                    ' Lines flagged tin_no_disc show a warning and exit before any dialog or blur
                    ' is shown.
                    If CustomClass.CustomModule.ToBoolean(DR("tin_no_disc")) = True Then
                        MsgBox("This item is not allow for discount.", MsgBoxStyle.Exclamation, "WARNING")
                        Exit Sub
                    End If
                    Dim blur As New POS_BLUR
                    blur.Show()
                    Try
                        Dim DIS As New POS_CHANGE_DIS
                        DIS.T_ID.Text = DR("var_itemid")
                        DIS.T_NAME.Text = DR("var_itemname")
                        ' The dialog is filled with the line's quantity, price, subtotal, current
                        ' discount and after-discount amount, each converted at its own precision.
                        DIS.T_QTY.Text = CustomClass.CustomModule.ToDouble(DR("dou_qty"), POS_DEC_QTY)
                        DIS.T_PRICE.Text = CustomClass.CustomModule.ToDouble(DR("dou_price"), POS_DEC_PRICE)
                        DIS.T_SUB.Text = CustomClass.CustomModule.ToDouble(DR("dou_sub"), POS_DEC_AMT)
                        DIS.T_DISPER.Text = CustomClass.CustomModule.ToDouble(DR("dou_disper"), POS_DEC_PER)
                        DIS.T_DISDOL.Text = CustomClass.CustomModule.ToDouble(DR("dou_disdol"), POS_DEC_AMT)
                        DIS.T_NET.Text = CustomClass.CustomModule.ToDouble(DR("dou_afterdis"), POS_DEC_AMT)
                        If DIS.ShowDialog() = Windows.Forms.DialogResult.OK Then
                            ' Both the percent and the amount come from the dialog, but only
                            ' DIS_DOL feeds the arithmetic; DIS_PER is stored as entered. Example:
                            ' subtotal 30 with a discount amount of 5 gives AFTER_NOT_TAX 25, and
                            ' taxes and service follow from 25.
                            Dim DIS_PER As Double = CustomClass.CustomModule.ToDouble(DIS.T_DISPER.Text.Trim, POS_DEC_PER)
                            Dim DIS_DOL As Double = CustomClass.CustomModule.ToDouble(DIS.T_DISDOL.Text.Trim, POS_DEC_AMT)
                            Dim [SUB] As Double = CustomClass.CustomModule.ToDouble(DR("dou_sub"), POS_DEC_AMT)
                            Dim AFTER_NOT_TAX As Double = CustomClass.CustomModule.ToDouble([SUB] - DIS_DOL, POS_DEC_AMT)
                            Dim TAX_PER1 As Double = CustomClass.CustomModule.ToDouble(DR("dou_taxper1"), POS_DEC_PER)
                            Dim TAX_PER As Double = CustomClass.CustomModule.ToDouble(DR("dou_taxper"), POS_DEC_PER)
                            Dim SVC_PER As Double = CustomClass.CustomModule.ToDouble(DR("dou_svcper"), POS_DEC_PER)
                            Dim TAX1 As Double = CustomClass.CustomModule.ToDouble(AFTER_NOT_TAX * TAX_PER1 / 100, POS_DEC_AMT)
                            Dim TAX As Double = CustomClass.CustomModule.ToDouble((AFTER_NOT_TAX + TAX1) * TAX_PER / 100, POS_DEC_AMT)
                            Dim SVC As Double = CustomClass.CustomModule.ToDouble(AFTER_NOT_TAX * SVC_PER / 100, POS_DEC_AMT)
                            Dim NET As Double = CustomClass.CustomModule.ToDouble(AFTER_NOT_TAX + TAX1 + TAX + SVC, POS_DEC_AMT)

                            ' dou_sub and dou_price are not written, because this edit does not
                            ' change them.
                            DR("dou_disper") = DIS_PER
                            DR("dou_disdol") = DIS_DOL
                            DR("dou_afterdis") = AFTER_NOT_TAX
                            DR("dou_taxdol1") = TAX1
                            DR("dou_taxdol") = TAX
                            DR("dou_svcdol") = SVC
                            DR("dou_net") = NET

                            row.Cells("dou_disdol").Value = DIS_DOL
                            row.Cells("dou_afterdis").Value = AFTER_NOT_TAX

                            Select Case SALE_STATUS
                                Case "Dine In"
                                    CustomClass.CustomModule.DeleteTable("pos_bill_det", New Object() {"var_otlid", "=", OTL.OTL_SELECTED.Name, "AND", "int_billid", "=", OTL.OTL_SELECTED.BILL_SELECTED, "AND", "int_line", "=", LINE_SELECT})
                                Case "Take Away"
                                    CustomClass.CustomModule.DeleteTable("pos_bill_det", New Object() {"var_otlid", "=", TAKE_AWAY.OTL_SELECTED.Name, "AND", "int_billid", "=", TAKE_AWAY.OTL_SELECTED.BILL_SELECTED, "AND", "int_line", "=", LINE_SELECT})
                            End Select
                            ' The single updated row is staged and inserted in place of the detail
                            ' record deleted just above.
                            DS_BILL.Tables(1).Rows.Clear()
                            DS_BILL.Tables(1).ImportRow(DR)
                            DS_BILL.Tables(1).AcceptChanges()
                            DS_BILL.Tables(1).Rows(0).SetAdded()
                            Dim cmd As New MySqlCommandBuilder(DA_BILL(1))
                            DA_BILL(1).Update(DS_BILL.Tables(1))
                            CalculateTotal()
                        End If
                    Catch ex As Exception
                        MsgBox(ex.Message, MsgBoxStyle.Critical, "ERROR")
                    Finally
                        blur.Close()
                    End Try
                ' Deletes the clicked line. Add-on lines remove only their own int_line; other
                ' lines remove every row sharing their int_line_main.
                Case "IMG"
                    Dim OBJ As New CLS_LINE_DELETE
                    OBJ.POS = Me

                    ' As with plus and minus, a pending IS_ENTER swallows one delete click and
                    ' clears the flag.
                    If IS_ENTER Then
                        IS_ENTER = False
                        Exit Sub
                    End If
                    OBJ.LINE_SELECT = row.Cells("int_line").Value
                    OBJ.LINE_SELECT_MAIN = row.Cells("int_line_main").Value
                    ' tin_addon decides both the in-memory rows passed to the delete handlers and
                    ' the WHERE used for pos_bill_det, so the two always match on the same key.
                    Dim TIN_ADDON As Boolean = CustomClass.CustomModule.ToBoolean(row.Cells("tin_addon").Value)
                    Dim WHERE As String() = Nothing
                    If TIN_ADDON Then
                        Select Case SALE_STATUS
                            Case "Dine In"
                                WHERE = New String() {"var_otlid", "=", OTL.OTL_SELECTED.Name, "AND", "int_billid", "=", OTL.OTL_SELECTED.BILL_SELECTED, "AND", "int_line", "=", OBJ.LINE_SELECT}
                                ' ToList takes a snapshot before ForEach, so the handlers can
                                ' change the table without disturbing the enumeration.
                                OTL.OTL_SELECTED.DS.Tables(1).Rows.Cast(Of DataRow).Where(Function(r) r.Field(Of Integer)("int_line") = OBJ.LINE_SELECT).ToList.ForEach(AddressOf OBJ.DELETE_LINE_DINEIN)
                            Case "Take Away"
                                WHERE = New String() {"var_otlid", "=", TAKE_AWAY.OTL_SELECTED.Name, "AND", "int_billid", "=", TAKE_AWAY.OTL_SELECTED.BILL_SELECTED, "AND", "int_line", "=", OBJ.LINE_SELECT}
                                TAKE_AWAY.OTL_SELECTED.DS.Tables(1).Rows.Cast(Of DataRow).Where(Function(r) r.Field(Of Integer)("int_line") = OBJ.LINE_SELECT).ToList.ForEach(AddressOf OBJ.DELETE_LINE_TAKEAWAY)
                        End Select
                    Else
                        Select Case SALE_STATUS
                            Case "Dine In"
                                WHERE = New String() {"var_otlid", "=", OTL.OTL_SELECTED.Name, "AND", "int_billid", "=", OTL.OTL_SELECTED.BILL_SELECTED, "AND", "int_line_main", "=", OBJ.LINE_SELECT_MAIN}
                                OTL.OTL_SELECTED.DS.Tables(1).Rows.Cast(Of DataRow).Where(Function(r) r.Field(Of Integer)("int_line_main") = OBJ.LINE_SELECT_MAIN).ToList.ForEach(AddressOf OBJ.DELETE_LINE_DINEIN)
                            Case "Take Away"
                                WHERE = New String() {"var_otlid", "=", TAKE_AWAY.OTL_SELECTED.Name, "AND", "int_billid", "=", TAKE_AWAY.OTL_SELECTED.BILL_SELECTED, "AND", "int_line_main", "=", OBJ.LINE_SELECT_MAIN}
                                TAKE_AWAY.OTL_SELECTED.DS.Tables(1).Rows.Cast(Of DataRow).Where(Function(r) r.Field(Of Integer)("int_line_main") = OBJ.LINE_SELECT_MAIN).ToList.ForEach(AddressOf OBJ.DELETE_LINE_TAKEAWAY_MAIN)
                        End Select
                    End If
                    ' The database delete runs after the in-memory handlers, and CalculateTotal
                    ' follows it before the grid row is removed.
                    CustomClass.CustomModule.DeleteTable("pos_bill_det", WHERE)
                    CalculateTotal()
                    DGV.Rows.Remove(row)
                    If TIN_ADDON = False Then
                        ' When a main line is removed, the remaining grid rows of the same group
                        ' pass through Update1. The line counter is then set to 1 and they pass
                        ' through Update2.
                        Dim GroupUpdate As New CLS_LINE_DELETE.UPDATE_GROUP
                        GroupUpdate.OBJ = OBJ
                        DGV.Rows.Cast(Of DataGridViewRow).Where(Function(r) r.Cells("int_line_main").Value = GroupUpdate.LINE_SELECT_MAIN).ToList.ForEach(AddressOf GroupUpdate.Update1)
                        GroupUpdate.line = 1
                        DGV.Rows.Cast(Of DataGridViewRow).Where(Function(r) r.Cells("int_line_main").Value = GroupUpdate.LINE_SELECT_MAIN).ToList.ForEach(AddressOf GroupUpdate.Update2)
                    End If
                    ' Once the selected bill has no detail rows left, its header rows go to DAT
                    ' and the pos_bill record is deleted. When the outlet has no bills left,
                    ' DAT_START is cleared. Dine In then refreshes the outlet and calls
                    ' GenerateBill; Take Away only refreshes.
                    If SALE_STATUS = "Dine In" Then
                        If OTL.OTL_SELECTED.DS.Tables(1).Rows.Cast(Of DataRow).ToList.Count <= 0 Then
                            OTL.OTL_SELECTED.DS.Tables(0).Rows.Cast(Of DataRow).Where(Function(r) CustomClass.CustomModule.ToInteger(r("int_billid")) = OTL.OTL_SELECTED.BILL_SELECTED).ToList.ForEach(AddressOf OTL.OTL_SELECTED.DAT)
                            CustomClass.CustomModule.DeleteTable("pos_bill", New Object() {"var_otlid", "=", OTL.OTL_SELECTED.Name, "AND", "int_billid", "=", OTL.OTL_SELECTED.BILL_SELECTED})
                            If OTL.OTL_SELECTED.DS.Tables(0).Rows.Count <= 0 Then OTL.OTL_SELECTED.DAT_START = Nothing
                            UPDATE_OTL()
                            GenerateBill()
                        End If
                    ElseIf SALE_STATUS = "Take Away" Then
                        If TAKE_AWAY.OTL_SELECTED.DS.Tables(1).Rows.Cast(Of DataRow).ToList.Count <= 0 Then
                            TAKE_AWAY.OTL_SELECTED.DS.Tables(0).Rows.Cast(Of DataRow).Where(Function(r) CustomClass.CustomModule.ToInteger(r("int_billid")) = TAKE_AWAY.OTL_SELECTED.BILL_SELECTED).ToList.ForEach(AddressOf TAKE_AWAY.OTL_SELECTED.DAT)
                            CustomClass.CustomModule.DeleteTable("pos_bill", New Object() {"var_otlid", "=", TAKE_AWAY.OTL_SELECTED.Name, "AND", "int_billid", "=", TAKE_AWAY.OTL_SELECTED.BILL_SELECTED})
                            If TAKE_AWAY.OTL_SELECTED.DS.Tables(0).Rows.Count <= 0 Then TAKE_AWAY.OTL_SELECTED.DAT_START = Nothing
                            UPDATE_TAKE_AWAY()
                        End If
                    End If

            End Select
            ' Reached only when the chosen branch runs to the end; the early Exit Sub paths skip
            ' this reset.
            IS_ENTER = False
        End If

    End Sub

End Class
