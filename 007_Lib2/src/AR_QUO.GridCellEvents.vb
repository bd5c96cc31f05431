' Handles the form's lookup picks, its detail grid events and its discount, VAT, specific tax and
' exchange rate buttons. A lookup grid hands its selected row to DoubleClick_KeyPress. The CTRL
' value picks which header fields or which cells of DGV's current row receive the values. The
' lookup form kept under "SHOW" is then closed. The grid handlers rerun Calculate_Detail and
' Calculate_Tax only for the columns that matter in the mode named by C_TYPE. The button handler
' opens SYS_DISC dialogs and keeps each accepted percent in TXT_HIDE slots 0 to 2, so the next
' opening starts from it.
Imports CustomClass.CustomModule

Partial Public Class AR_QUO
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Called with the lookup grid as sender. Only its first selected row is used, and nothing
    ''' happens when no row is selected. Each handled case closes the lookup form found under
    ''' "SHOW", so a CTRL value with no case leaves it open.
    ''' </summary>
    Sub DoubleClick_KeyPress(ByVal sender As Object)
        Dim frm As Form = TryCast(Me.Controls.Item("SHOW"), Form)
        Dim Grid = TryCast(sender, CustomClass.CustomDataGridView)
        If Grid.SelectedRows.Count > 0 Then
            Dim row As DataGridViewRow = Grid.SelectedRows(0)
            Select Case [CTRL]
                Case CTRL_KEYPRESS.MT_INFO 'General
                    ' INDEX_NUM turns the picked code into a value for slot 12 of ARR_INDEX. That
                    ' slot is filled before B_N is clicked.
                    ARR_INDEX(12) = INDEX_NUM("dorvolio_ar_quo", row.Cells(0).Value, "")
                    B_N.PerformClick()
                    frm.Close()
                Case CTRL_KEYPRESS.MT_CUS 'Customer
                    ' The steps run in order. The term is set before the due date is worked out
                    ' from it. T_CUR is set before MyCurrency(2) and Calculate_Master run, so both
                    ' run with the new customer's currency and price code already in place.
                    T_CUS.Text = row.Cells(0).Value
                    T_CUS_NAME.Text = row.Cells(1).Value
                    T_TERM.Text = row.Cells("Payment Term").Value
                    D_DUE.Value = SysDueDate(T_TERM.Text.Trim, D_DATE.Value.Date)
                    T_PRI_COD.Text = row.Cells("Price Code").Value
                    MyShipAddress()
                    T_CUR.Text = row.Cells("Currency").Value
                    MyCurrency(2)
                    Calculate_Master()
                    frm.Close()
                Case CTRL_KEYPRESS.MT_EMP 'Employee
                    T_EMP.Text = row.Cells(0).Value
                    T_EMP_NAME.Text = row.Cells(1).Value
                    frm.Close()
                Case CTRL_KEYPRESS.MT_PRI 'Price
                    T_PRI_COD.Text = row.Cells(0).Value
                    frm.Close()
                Case CTRL_KEYPRESS.MT_TRM 'Payment Term
                    T_TERM.Text = row.Cells(0).Value
                    ' The due date is worked out the same way as in the customer case and in
                    ' D_DATE_Leave: the trimmed term and the date part of D_DATE.
                    D_DUE.Value = SysDueDate(T_TERM.Text.Trim, D_DATE.Value.Date)
                    frm.Close()
                Case CTRL_KEYPRESS.MT_CLA
                    T_CLA.Text = row.Cells(0).Value
                    T_CLA_NAME.Text = row.Cells(1).Value
                    frm.Close()
                Case CTRL_KEYPRESS.SHIP_TO
                    ' The first lookup column goes into hidden slot 3 of TXT_HIDE, and the next
                    ' two into T_SA and T_SA_NAME. Each value goes through NullOK, which this case
                    ' does and most others don't.
                    TXT_HIDE(3).Text = NullOK(row.Cells(0).Value)
                    T_SA.Text = NullOK(row.Cells(1).Value)
                    T_SA_NAME.Text = NullOK(row.Cells(2).Value)
                    frm.Close()
                Case CTRL_KEYPRESS.ITE_EDIT 'Item Number 
                    ' The pick goes into DGV's row at the current cell, not into the lookup row.
                    Dim row_Edit = DirectCast(DGV.Rows(DGV.CurrentCell.RowIndex), DataGridViewRow)
                    row_Edit.Cells("Item Id").Value = row.Cells(0).Value
                    row_Edit.Cells("Item Name").Value = row.Cells(1).Value
                    If C_TYPE.Text.Trim = "General Item Sale" Then
                        ' An empty unit is passed here, unlike the unit pick, which passes the
                        ' row's unit. Item 0 of the result must be a DataRow with the DEF_
                        ' columns, and item 1 becomes column 7. Calculate_Detail(7, row) then
                        ' reworks the line as if column 7 had been edited.
                        Dim Def_Uom_Price As List(Of Object) = MyDefUomAndPrice(row_Edit.Cells("Item Id").Value, "")
                        Dim Def As DataRow = TryCast(Def_Uom_Price.Item(0), DataRow)
                        row_Edit.Cells("Description").Value = Def.Item("DEF_DESC")
                        row_Edit.Cells("Uom Id").Value = Def.Item("DEF_UOM")
                        row_Edit.Cells("VAT").Value = Def.Item("DEF_VAT")
                        ' The grid's WHT column holds the specific tax flag, which is why it takes
                        ' DEF_SCT and why the dialogs label it "ST".
                        row_Edit.Cells("WHT").Value = Def.Item("DEF_SCT")
                        row_Edit.Cells("Comparative Price").Value = Def.Item("DEF_COM_PRICE")
                        row_Edit.Cells(7).Value = Def_Uom_Price(1)
                        Calculate_Detail(7, row_Edit.Index)
                    End If
                    ' The first row takes its class from the header T_CLA. A later row copies
                    ' class and location from the row just above. For example, a pick on row 2
                    ' copies row 1's values.
                    If row_Edit.Index = 0 Then
                        row_Edit.Cells("Class Id").Value = T_CLA.Text.Trim
                    Else
                        Dim row_Pre = DirectCast(DGV.Rows(DGV.CurrentCell.RowIndex - 1), DataGridViewRow)
                        row_Edit.Cells("Class Id").Value = row_Pre.Cells("Class Id").Value
                        row_Edit.Cells("Location Id").Value = row_Pre.Cells("Location Id").Value
                    End If
                    frm.Close()
                Case CTRL_KEYPRESS.AR_ACC_ID 'Account Number In Detail
                    Dim row_Account = DirectCast(DGV.Rows(DGV.CurrentCell.RowIndex), DataGridViewRow)
                    row_Account.Cells("Account Id").Value = row.Cells(0).Value
                    row_Account.Cells("Account Name").Value = row.Cells(1).Value
                    ' Account lines copy only the class from the row above, not the location.
                    If row_Account.Index = 0 Then
                        row_Account.Cells("Class Id").Value = T_CLA.Text.Trim
                    Else
                        Dim row_Pre = DirectCast(DGV.Rows(DGV.CurrentCell.RowIndex - 1), DataGridViewRow)
                        row_Account.Cells("Class Id").Value = row_Pre.Cells("Class Id").Value
                    End If
                    frm.Close()
                Case CTRL_KEYPRESS.AR_LOC_ID
                    Dim row_Loc = DirectCast(DGV.Rows(DGV.CurrentCell.RowIndex), DataGridViewRow)
                    row_Loc.Cells("Location Id").Value = row.Cells(0).Value
                    frm.Close()
                Case CTRL_KEYPRESS.AR_CLA_ID
                    Dim row_Cla = DirectCast(DGV.Rows(DGV.CurrentCell.RowIndex), DataGridViewRow)
                    row_Cla.Cells("Class Id").Value = row.Cells(0).Value
                    frm.Close()
                Case CTRL_KEYPRESS.AR_UNIT
                    Dim row_uom = DirectCast(DGV.Rows(DGV.CurrentCell.RowIndex), DataGridViewRow)
                    row_uom.Cells("Uom Id").Value = row.Cells(0).Value
                    ' Only the comparative price and the column 7 price are fetched again for the
                    ' item and new unit. The description, VAT and WHT cells keep their values.
                    If C_TYPE.Text.Trim = "General Item Sale" Then
                        Dim Def_Uom_Price As List(Of Object) = MyDefUomAndPrice(row_uom.Cells("Item Id").Value, row_uom.Cells("Uom Id").Value)
                        Dim Def As DataRow = TryCast(Def_Uom_Price.Item(0), DataRow)
                        row_uom.Cells("Comparative Price").Value = Def.Item("DEF_COM_PRICE")
                        row_uom.Cells(7).Value = Def_Uom_Price(1)
                        Calculate_Detail(7, row_uom.Index)
                    End If
                    frm.Close()
            End Select
        End If
    End Sub

    Sub DGV_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DGV.KeyDown
        ' F5 clicks BTN_GRID. Delete reruns Calculate_Detail for the current cell, and is guarded
        ' for when no cell is current.
        Select Case e.KeyCode
            Case Keys.F5
                BTN_GRID.PerformClick()
            Case Keys.Enter
                Select Case C_TYPE.Text.Trim
                    Case "General Item Sale"
                        ' Enter on any column from 6 to 13 in item mode moves to column 0 of the
                        ' grid's last row. Other columns and the GL mode keep the grid's own Enter
                        ' behaviour.
                        Dim Arr_Column() As Integer = {6, 7, 8, 9, 10, 11, 12, 13}
                        If Arr_Column.Contains(DGV.CurrentCell.ColumnIndex) Then
                            If DGV.RowCount > 0 Then DGV.CurrentCell = DGV.Rows(DGV.RowCount - 1).Cells(0)
                        End If
                End Select
            Case Keys.Delete
                If DGV.CurrentCell IsNot Nothing Then Calculate_Detail(DGV.CurrentCell.ColumnIndex, DGV.CurrentCell.RowIndex)
        End Select
    End Sub

    Sub DGV_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGV.CellEndEdit
        ' Header cells report index -1 and are ignored.
        If e.ColumnIndex = -1 Or e.RowIndex = -1 Then Exit Sub
        Dim IsCalculate As Boolean
        Select Case C_TYPE.Text.Trim
            Case "General Item Sale"
                ' Each mode has its own trigger columns. Editing column 7 in item mode runs
                ' Calculate_Detail(7, row) and then Calculate_Tax. Columns 11 and 12 trigger
                ' nothing, and a mode outside these two never recalculates.
                Dim Arr_Column() As Integer = {6, 7, 8, 9, 10, 13, 14}
                If Arr_Column.Contains(e.ColumnIndex) Then IsCalculate = True
            Case "Apply to GL Account"
                Dim Arr_Column() As Integer = {4, 5, 6, 8, 9}
                If Arr_Column.Contains(e.ColumnIndex) Then IsCalculate = True
        End Select
        If IsCalculate Then
            Calculate_Detail(e.ColumnIndex, e.RowIndex)
            Calculate_Tax()
        End If
    End Sub

    Sub DGV_CellEnter(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles DGV.CellEnter
        ' Only item mode reacts. Quantity on hand for the row's location, item and unit is loaded
        ' into T_LOC, T_LOC_ALL, T_QOH and T_QOH_ALL.
        If e.ColumnIndex = -1 Or e.RowIndex = -1 Then Exit Sub
        If C_TYPE.Text.Trim <> "General Item Sale" Then Exit Sub
        ' The row comes from DGV.CurrentCell rather than from e.RowIndex.
        Dim Row = DGV.Rows(DGV.CurrentCell.RowIndex)
        MyLoadQOH(NullOK(Row.Cells("Location Id").Value), NullOK(Row.Cells("Item Id").Value), NullOK(Row.Cells("Uom Id").Value), T_LOC, T_LOC_ALL, T_QOH, T_QOH_ALL)
        Select Case DGV.Columns(e.ColumnIndex).Name
            Case "Disc %", "Disc" 'Item No Discount
                ' The item id is read from column 0. When the item has tin_no_disc = 1, both
                ' discount cells are made read-only. For any other item they are made editable
                ' again.
                Dim dt As DataTable = GetTable("dorvolio_mt_ite", "var_id", Nothing, {"var_id", "=", DGV.Rows(e.RowIndex).Cells(0).Value, "AND", "tin_no_disc", "=", 1}, Nothing, Nothing)
                If dt.Rows.Count > 0 Then
                    DGV.CurrentCell.ReadOnly = True
                Else
                    DGV.CurrentCell.ReadOnly = False
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Both click and double click land here. On the listed columns the pending edit is committed
    ''' at once, so the value change goes through DGV_CellEndEdit's recalculation without the user
    ''' leaving the cell. Those columns are also on that handler's lists.
    ''' </summary>
    Sub DGV_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGV.CellContentDoubleClick, DGV.CellContentClick
        Dim IsCalculate As Boolean
        Select Case C_TYPE.Text.Trim
            Case "General Item Sale"
                Dim Arr_Column() As Integer = {13, 14}
                If Arr_Column.Contains(e.ColumnIndex) Then IsCalculate = True
            Case "Apply to GL Account"
                Dim Arr_Column() As Integer = {8, 9}
                If Arr_Column.Contains(e.ColumnIndex) Then IsCalculate = True
        End Select
        If IsCalculate Then DGV.EndEdit()
    End Sub

    Sub B_DISC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles B_DISC.Click, B_WHT.Click, B_VAT.Click, B_RATE.Click
        ' One handler serves four buttons and tells them apart by sender. Any open cell edit is
        ' committed first, so the sums and flags read below include it.
        DGV.EndEdit()
        If sender Is B_DISC Then 'ส่วน ลด
            ' Despite its name, the array holds the item ids from column 0 of rows that have one,
            ' not row indexes.
            Dim Row_Index_Arr = (From row As DataGridViewRow In DGV.Rows Where NullOK(row.Cells(0).Value) <> "" Select row.Cells(0).Value).ToArray
            Dim sum As Double = Grand_Detail
            Dim Dt_Disc_Item As DataTable = GetTable("dorvolio_mt_ite", "var_id", Nothing, {"tin_no_disc", "=", 1, "AND", "var_id", "IN", Row_Index_Arr}, Nothing, Nothing) 'Item ซึ่งไม่ลด
            ' With column 0 as primary key, Rows.Find can look an item up by id here and in
            ' Calculate_Detail_Again_Disc.
            Dt_Disc_Item.PrimaryKey = {Dt_Disc_Item.Columns(0)}
            Dim MyDet As List(Of DataGridViewRow) = (From row As DataGridViewRow In DGV.Rows Where Row_Index_Arr.Contains(row.Cells(0).Value)).ToList

            Select Case C_TYPE.Text.Trim
                Case "General Item Sale"
                    ' Before the dialog opens, items flagged tin_no_disc = 1 get 0 in both Disc %
                    ' and Disc; the other lines keep their discount until the dialog is answered OK.
                    MyDet.ForEach(Sub(row)
                                      If Dt_Disc_Item.Rows.Find(row.Cells("Item Id").Value) IsNot Nothing Then
                                          row.Cells("Disc %").Value = 0
                                          row.Cells("Disc").Value = 0
                                      End If
                                  End Sub)
            End Select
            ' All three dialogs get the same Param order: grid, base amount, amount decimals,
            ' percent decimals.
            Dim frm As New CustomClass.SYS_DISC
            With frm
                .Param.Add(DGV)
                .Param.Add(sum)
                .Param.Add(P_DEC_AMT_FOR)
                .Param.Add(P_DEC_PER)
                ' The dialog starts from the last accepted percent and amount, and a zero is shown
                ' as blank.
                Dim Disc_Per As Double = ToDouble(TXT_HIDE(0).Text.Trim, P_DEC_PER)
                Dim Disc_Dol As Double = ToDoubleFormat(T_DISC.T_1.Text.Trim, P_DEC_AMT_FOR)
                .T_PER.Text = If(Disc_Per = 0, "", Disc_Per)
                .T_DOL.Text = If(Disc_Dol = 0, "", Disc_Dol)
                If .ShowDialog = Windows.Forms.DialogResult.OK Then
                    T_DISC.T_1.Text = ToDoubleFormat(.T_DOL.Text.Trim, P_DEC_AMT_FOR)
                    ' The stored percent comes from the accepted amount over the base. For
                    ' example, 150 off a sum of 2000 gives 150*100/2000 = 7.5, rounded to
                    ' P_DEC_PER_SYS. When the base is 0 or the result is 0, the percent typed in
                    ' the dialog is used instead.
                    Dim Disc_Per_After As Double = If(sum = 0, 0.0, ToDouble(ToDouble(T_DISC.T_1.Text, P_DEC_AMT_FOR) * 100 / sum, P_DEC_PER_SYS))
                    If Disc_Per_After = 0 Then
                        Disc_Per_After = ToDouble(.T_PER.Text.Trim, P_DEC_PER)
                    End If
                    L_DISC.Text = "Disc. (" & ToDouble(Disc_Per_After, P_DEC_PER) & "%)"
                    ' The label shows the percent rounded to P_DEC_PER, while the hidden slot
                    ' keeps the finer value for the next opening.
                    TXT_HIDE(0).Text = Disc_Per_After
                    ' The header discount is spread over the lines again, with the no-discount
                    ' items passed along, before the totals and taxes are reworked.
                    Calculate_Detail_Again_Disc(C_TYPE.Text.Trim, TXT_HIDE(0).Text, T_DISC.T_1.Text.Trim, Dt_Disc_Item)
                    Calculate_Tax()
                End If
            End With
        ElseIf sender Is B_VAT Then 'ส่วน VAT
            Dim sum As Double = Grand_Detail
            ' The VAT base is Grand_Discount plus the current specific tax amount. For example,
            ' 900 plus 100 gives 1000, and a VAT of 70 is then stored as 7%.
            Dim AMT_VAT = ToDouble(Grand_Discount + ToDouble(T_WHT.T_1.Text.Trim, P_DEC_AMT_FOR), P_DEC_AMT_FOR)

            Dim frm As New CustomClass.SYS_DISC
            With frm
                .Text = "Value Add Tax"
                .Param.Add(DGV)
                .Param.Add(AMT_VAT)
                .Param.Add(P_DEC_AMT_FOR)
                .Param.Add(P_DEC_PER)
                Dim VAT_Per As Double = ToDouble(TXT_HIDE(1).Text.Trim, P_DEC_PER)
                Dim VAT_Dol As Double = ToDoubleFormat(T_VAT.T_1.Text.Trim, P_DEC_AMT_FOR)
                .T_PER.Text = If(VAT_Per = 0, "", VAT_Per)
                .T_DOL.Text = If(VAT_Dol = 0, "", VAT_Dol)
                .L_PER.Text = "VAT %"
                .L_DOL.Text = "VAT"
                ' When Tax_Bf_Disc is False, the subtitle tells the user the base is the total
                ' after discount.
                If Not Tax_Bf_Disc Then
                    .L_SUB.Text = "Total after Disc." 'ถ้า ลด ก่อน ให้ลด
                End If
                If .ShowDialog = Windows.Forms.DialogResult.OK Then
                    T_VAT.T_1.Text = ToDoubleFormat(.T_DOL.Text.Trim, P_DEC_AMT_FOR)
                    ' This percent is taken over AMT_VAT, so it stays on the same base as the
                    ' dialog.
                    Dim VAT_Per_After As Double = If(AMT_VAT = 0, 0.0, ToDouble(ToDouble(T_VAT.T_1.Text, P_DEC_AMT_FOR) * 100 / AMT_VAT, P_DEC_PER_SYS))
                    If VAT_Per_After = 0 Then
                        VAT_Per_After = ToDouble(.T_PER.Text.Trim, P_DEC_PER)
                    End If
                    L_VAT.Text = "VAT (" & ToDouble(VAT_Per_After, P_DEC_PER) & "%)"
                    TXT_HIDE(1).Text = VAT_Per_After
                    Calculate_Tax()
                End If
            End With
        ElseIf sender Is B_WHT Then 'ส่วน WHT
            ' Unlike the discount branch, this keeps the row objects themselves, for rows that
            ' have an item and a true WHT flag.
            Dim Row_Index_Arr = (From row As DataGridViewRow In DGV.Rows Where NullOK(row.Cells(0).Value) <> "" AndAlso ToBoolean(row.Cells("WHT").Value)).ToList 'Item ซึ่ง WHT 
            ' Each flagged row is handed to one of four methods, chosen by mode and by
            ' Tax_Bf_Disc. CLS.AMT_WHT is then read as the dialog base. In any other mode no row
            ' is handed over.
            Dim CLS As New clsCalculateTax With {.FRM = Me}
            Select Case C_TYPE.Text.Trim
                Case "General Item Sale"
                    If Tax_Bf_Disc Then
                        Row_Index_Arr.ForEach(AddressOf CLS.clsCalculateTaxWHT_GS)
                    Else
                        Row_Index_Arr.ForEach(AddressOf CLS.clsCalculateTaxWHT_GS_1) 'ถ้า ลด ก่อน ให้ลด
                    End If
                Case "Apply to GL Account"
                    If Tax_Bf_Disc Then
                        Row_Index_Arr.ForEach(AddressOf CLS.clsCalculateTaxWHT_GL)
                    Else
                        Row_Index_Arr.ForEach(AddressOf CLS.clsCalculateTaxWHT_GL_1) 'ถ้า ลด ก่อน ให้ลด
                    End If
            End Select
            Dim sum As Double = CLS.AMT_WHT
            Dim frm As New CustomClass.SYS_DISC
            With frm
                .Text = "Specific Tax"
                .Param.Add(DGV)
                .Param.Add(sum)
                .Param.Add(P_DEC_AMT_FOR)
                .Param.Add(P_DEC_PER)
                Dim WHT_Per As Double = ToDouble(TXT_HIDE(2).Text.Trim, P_DEC_PER)
                Dim WHT_Dol As Double = ToDoubleFormat(T_WHT.T_1.Text.Trim, P_DEC_AMT_FOR)
                .T_PER.Text = If(WHT_Per = 0, "", WHT_Per)
                .T_DOL.Text = If(WHT_Dol = 0, "", WHT_Dol)
                .L_PER.Text = "ST %"
                .L_DOL.Text = "ST"
                If Not Tax_Bf_Disc Then
                    .L_SUB.Text = "Total after Disc." 'ถ้า ลด ก่อน ให้ลด
                End If
                If .ShowDialog = Windows.Forms.DialogResult.OK Then
                    T_WHT.T_1.Text = ToDoubleFormat(.T_DOL.Text.Trim, P_DEC_AMT_FOR)
                    ' The specific tax percent is taken over the ST lines' sum. The VAT percent
                    ' uses the base that includes discount and specific tax.
                    Dim WHT_Per_After As Double = If(sum = 0, 0.0, ToDouble(ToDouble(T_WHT.T_1.Text, P_DEC_AMT_FOR) * 100 / sum, P_DEC_PER_SYS))
                    If WHT_Per_After = 0 Then
                        WHT_Per_After = ToDouble(.T_PER.Text.Trim, P_DEC_PER)
                    End If
                    L_WHT.Text = "ST (" & ToDouble(WHT_Per_After, P_DEC_PER) & "%)"
                    ' Slot 2 holds the specific tax percent, next to slot 0 for discount and slot
                    ' 1 for VAT.
                    TXT_HIDE(2).Text = WHT_Per_After
                    Calculate_Tax()
                End If
            End With
        ElseIf sender Is B_RATE Then
            ' Exits when MyPermission returns True for FrmRep.USR with Permission.Incomplete on
            ' "MT_EXC_RAT".
            If MyPermission(FrmRep.USR, Permission.Incomplete, "MT_EXC_RAT") Then Exit Sub
            Dim frm = New MT.MT_EXC_RAT
            frm.D_DATE.Value = D_DATE.Value
            ' The rate form opens on the document date with item 2 of C_LIST checked. The two TAB
            ' keystrokes are queued before ShowDialog.
            frm.C_LIST.SetItemChecked(2, True)
            SendKeys.Send("{TAB}")
            SendKeys.Send("{TAB}")
            frm.Param.Add(T_CUR.Text.Trim)
            If frm.ShowDialog = DialogResult.OK Then
                ' After an accepted rate change, the currency is read again and the totals are
                ' reworked, as when the document date is left.
                MyCurrency(2)
                Calculate_Master()
            End If
        End If
    End Sub

    ''' <summary>
    ''' The due date follows the document date through the term, and the rate is read for the
    ''' new date, so the totals are worked again.
    ''' </summary>
    Sub D_DATE_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles D_DATE.Leave
        D_DUE.Value = SysDueDate(T_TERM.Text.Trim, D_DATE.Value.Date)
        MyCurrency(2)
        Calculate_Master()
    End Sub

    Sub AR_QUO_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        MyIcon(Me)
    End Sub

End Class
