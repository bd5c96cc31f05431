' Handles the invoice form's buttons for discount, VAT, specific tax, exchange rate and payment
' history, plus its date-leave, load and grid cell-change events. The discount, VAT and
' specific-tax buttons follow one pattern. Each sums a base from the grid's non-new rows and opens
' a SYS_DISC dialog seeded with the stored percent and amount. On OK it writes the amount back,
' derives the percent from it, relabels and reruns the totals. TXT_HIDE(0), (1) and (2) keep the
' discount, VAT and specific-tax percents between clicks. Date and rate changes call MyCurrency(2)
' before Calculate_Master.
Imports CustomClass
Imports CustomClass.CustomModule
Partial Public Class AR_IN
    Inherits System.Windows.Forms.Form



    ''' <summary>
    ''' One handler serves five buttons and branches on sender; the final Else branch is reached
    ''' only by B_PAID.
    ''' </summary>
    Sub B_DISC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles B_DISC.Click, B_VAT.Click, B_WHT.Click, B_RATE.Click, B_PAID.Click

        If sender Is B_DISC Then
            Dim P_DISC As SYS_DISC
            Dim M_SUB1, M_DISC, M_SUB2 As Double
            ' Collects the item id from column 0 of every real row; the grid's blank new-entry row
            ' is skipped so it adds no empty id.
            Dim _ItemIds() As Object = (From r As DataGridViewRow In DGV.Rows.Cast(Of DataGridViewRow)() Where Not r.IsNewRow Select r.Cells(0).Value).ToArray
            ' Loads only the grid's items flagged tin_no_disc = 1, keyed by var_id.
            Dim T_ITE As DataTable = GetTable("dorvolio_mt_ite", "var_id", Nothing, New Object() {"tin_no_disc", "=", 1, "AND", "var_id", "IN", _ItemIds})

            With T_ITE
                ' Rows.Contains needs a primary key on the table, so the key is set before the row
                ' filter below uses it.
                .PrimaryKey = New DataColumn() {T_ITE.Columns(0)}
                ' Discount base: the lines, minus rows whose item is in T_ITE (items flagged
                ' tin_no_disc = 1).
                Dim _List As List(Of DataGridViewRow) = ((From r As DataGridViewRow In DGV.Rows.Cast(Of DataGridViewRow)() Where (Not r.IsNewRow And (Not .Rows.Contains(NullOK(r.Cells(0).Value))))).ToList)
                ' A C_TYPE value other than these two leaves M_SUB1 at 0. The percent then comes
                ' from the dialog's own percent box.
                Select Case C_TYPE.Text.Trim
                    Case Is = "General Item Sale"
                        _List.ForEach(Sub(r) M_SUB1 += CDec(ToDoubleFormat(r.Cells.Item("Amount").Value, P_DEC_AMT_FOR)))
                    Case Is = "Apply to GL Account"
                        _List.ForEach(Sub(r) M_SUB1 += CDec(ToDoubleFormat(r.Cells.Item("Amount").Value, P_DEC_AMT_FOR)))
                End Select
            End With

            P_DISC = New SYS_DISC
            With P_DISC
                .Param.Add(DGV)
                .Param.Add(M_SUB1)
                .Param.Add(P_DEC_AMT_FOR)
                .Param.Add(P_DEC_PER)
                ' Seeds the dialog from the last saved percent and the current discount amount.
                M_DISC = ToDouble(TXT_HIDE(0).Text.Trim, P_DEC_PER) : M_SUB2 = ToDoubleFormat(T_DISC.T_1.Text.Trim, P_DEC_AMT_FOR)
                ' A zero percent or amount is shown as an empty box rather than "0".
                .T_PER.Text = If(M_DISC = 0, "", M_DISC)
                .T_DOL.Text = If(M_SUB2 = 0, "", M_SUB2)
                If .ShowDialog = Windows.Forms.DialogResult.OK Then
                    T_DISC.T_1.Text = ToDoubleFormat(.T_DOL.Text.Trim, P_DEC_AMT_FOR)
                    ' The percent is derived from the confirmed amount. For example, a 10.00
                    ' discount on a 200.00 base gives 10 * 100 / 200 = 5%, rounded to
                    ' P_DEC_PER_SYS places. A zero base avoids division and yields 0.
                    M_DISC = If(M_SUB1 = 0, 0, ToDouble(ToDouble(T_DISC.T_1.Text, P_DEC_AMT_FOR) * 100 / M_SUB1, P_DEC_PER_SYS))
                    ' A zero result, from a zero base or zero amount, falls back to the percent
                    ' typed in the dialog.
                    If M_DISC = 0 Then M_DISC = ToDouble(.T_PER.Text.Trim, P_DEC_PER)
                    L_DISC.Text = "Disc. (" & ToDouble(M_DISC, P_DEC_PER) & "%)"
                    ' Stored for the next click, which seeds the dialog from this value.
                    TXT_HIDE(0).Text = M_DISC
                    ' The discount is spread over the detail rows before Calculate_Tax. When tax
                    ' is after discount, the tax bases read each row's Disc cell.
                    Calculate_Detail_Again_Disc(C_TYPE.Text.Trim, TXT_HIDE(0).Text, T_DISC.T_1.Text.Trim, T_ITE)
                    Calculate_Tax()
                End If
            End With

        ElseIf sender Is B_VAT Then
            Dim P_VAT As SYS_DISC
            Dim M_VAT, M_SUB1 As Double
            ' Unlike the discount base, the VAT base includes every real row, with no item
            ' exclusions.
            Dim _List As List(Of DataGridViewRow) = (From r As DataGridViewRow In DGV.Rows.Cast(Of DataGridViewRow)() Where Not r.IsNewRow).ToList
            Select Case C_TYPE.Text.Trim
                Case Is = "General Item Sale"
                    ' Tax_Bf_Disc picks the tax base. When True it is each row's full total;
                    ' otherwise the row's Disc is subtracted first.
                    If Tax_Bf_Disc Then
                        _List.ForEach(Sub(r) M_SUB1 += CDec(ToDoubleFormat(r.Cells.Item("Amount").Value, P_DEC_AMT_FOR))) 'Tax Before Discount
                    Else
                        _List.ForEach(Sub(r) M_SUB1 += CDec(ToDoubleFormat(r.Cells.Item("Amount").Value, P_DEC_AMT_FOR) - ToDoubleFormat(r.Cells.Item("Disc").Value, P_DEC_AMT_FOR))) 'Tax After Discount
                    End If
                Case Is = "Apply to GL Account"
                    If Tax_Bf_Disc Then
                        _List.ForEach(Sub(r) M_SUB1 += CDec(ToDoubleFormat(r.Cells.Item("Amount").Value, P_DEC_AMT_FOR))) 'Tax Before Discount
                    Else
                        _List.ForEach(Sub(r) M_SUB1 += CDec(ToDoubleFormat(r.Cells.Item("Amount").Value, P_DEC_AMT_FOR) - ToDoubleFormat(r.Cells.Item("Disc").Value, P_DEC_AMT_FOR))) 'Tax After Discount
                    End If
            End Select

            ' The current specific-tax amount is added to the base, so VAT is figured on the total
            ' including specific tax. For example, rows of 100 with 5 ST give a VAT base of 105.
            M_SUB1 = ToDouble(M_SUB1 + ToDouble(T_WHT.T_1.Text.Trim, P_DEC_AMT_FOR), P_DEC_AMT_FOR)
            P_VAT = New SYS_DISC
            With P_VAT
                .Text = "Value Add Tax"
                .Param.Add(DGV) : .Param.Add(M_SUB1)
                .Param.Add(P_DEC_AMT_FOR)
                .Param.Add(P_DEC_PER)
                M_VAT = ToDouble(TXT_HIDE(1).Text.Trim, P_DEC_PER) : Dim M_SUB2 As Double = ToDoubleFormat(T_VAT.T_1.Text.Trim, P_DEC_AMT_FOR)
                .T_PER.Text = If(M_VAT = 0, "", M_VAT)
                .T_DOL.Text = If(M_SUB2 = 0, "", M_SUB2)
                .L_PER.Text = "VAT %" : .L_DOL.Text = "VAT"
                ' Relabels the dialog's subtotal caption so the user sees the base is net of
                ' discount.
                If Not Tax_Bf_Disc Then .L_SUB.Text = "Total after Disc."

                If .ShowDialog = Windows.Forms.DialogResult.OK Then
                    T_VAT.T_1.Text = ToDoubleFormat(.T_DOL.Text.Trim, P_DEC_AMT_FOR)
                    ' Same derivation as the discount: amount * 100 / base, or 0 when the base is
                    ' 0.
                    M_VAT = If(M_SUB1 = 0, 0, ToDouble(ToDouble(T_VAT.T_1.Text, P_DEC_AMT_FOR) * 100 / M_SUB1, P_DEC_PER_SYS))
                    If M_VAT = 0 Then M_VAT = ToDouble(.T_PER.Text.Trim, P_DEC_PER)
                    L_VAT.Text = "VAT (" & ToDouble(M_VAT, P_DEC_PER) & "%)"
                    TXT_HIDE(1).Text = M_VAT
                    Calculate_Tax()
                End If
            End With

        ElseIf sender Is B_WHT Then
            Dim P_WHT As SYS_DISC
            Dim M_WHT, M_SUB1 As Double
            ' The specific-tax base is built like the VAT base but without adding any other tax
            ' amount.
            Dim _List As List(Of DataGridViewRow) = (From r As DataGridViewRow In DGV.Rows.Cast(Of DataGridViewRow)() Where Not r.IsNewRow).ToList
            Select Case C_TYPE.Text.Trim
                Case Is = "General Item Sale"
                    If Tax_Bf_Disc Then
                        _List.ForEach(Sub(r) M_SUB1 += CDec(ToDoubleFormat(r.Cells.Item("Amount").Value, P_DEC_AMT_FOR))) 'Tax Before Discount
                    Else
                        _List.ForEach(Sub(r) M_SUB1 += CDec(ToDoubleFormat(r.Cells.Item("Amount").Value, P_DEC_AMT_FOR) - ToDoubleFormat(r.Cells.Item("Disc").Value, P_DEC_AMT_FOR))) 'Tax After Discount
                    End If
                Case Is = "Apply to GL Account"
                    If Tax_Bf_Disc Then
                        _List.ForEach(Sub(r) M_SUB1 += CDec(ToDoubleFormat(r.Cells.Item("Amount").Value, P_DEC_AMT_FOR))) 'Tax Before Discount
                    Else
                        _List.ForEach(Sub(r) M_SUB1 += CDec(ToDoubleFormat(r.Cells.Item("Amount").Value, P_DEC_AMT_FOR) - ToDoubleFormat(r.Cells.Item("Disc").Value, P_DEC_AMT_FOR))) 'Tax After Discount
                    End If
            End Select
            P_WHT = New SYS_DISC
            With P_WHT
                .Text = "Specific Tax"
                .Param.Add(DGV) : .Param.Add(M_SUB1)
                .Param.Add(P_DEC_AMT_FOR)
                .Param.Add(P_DEC_PER)
                M_WHT = ToDouble(TXT_HIDE(2).Text.Trim, P_DEC_PER) : Dim M_SUB2 As Double = ToDoubleFormat(T_WHT.T_1.Text.Trim, P_DEC_AMT_FOR)
                .T_PER.Text = If(M_WHT = 0, "", M_WHT)
                .T_DOL.Text = If(M_SUB2 = 0, "", M_SUB2)
                .L_PER.Text = "ST %" : .L_DOL.Text = "ST"
                If Not Tax_Bf_Disc Then .L_SUB.Text = "Total after Disc."

                If .ShowDialog = Windows.Forms.DialogResult.OK Then
                    T_WHT.T_1.Text = ToDoubleFormat(.T_DOL.Text.Trim, P_DEC_AMT_FOR)
                    ' For example, 5.00 specific tax on a 250.00 base gives 2%.
                    M_WHT = If(M_SUB1 = 0, 0, ToDouble(ToDouble(T_WHT.T_1.Text, P_DEC_AMT_FOR) * 100 / M_SUB1, P_DEC_PER_SYS))
                    If M_WHT = 0 Then M_WHT = ToDouble(.T_PER.Text.Trim, P_DEC_PER)
                    L_WHT.Text = "ST (" & ToDouble(M_WHT, P_DEC_PER) & "%)"
                    TXT_HIDE(2).Text = M_WHT
                    Calculate_Tax()
                End If
            End With

        ElseIf sender Is B_RATE Then
            ' When MyPermission returns True the handler leaves without opening the rate form.
            If MyPermission(FrmRep.Other, Permission.Insert, "MT_EXC_RAT") Then Exit Sub
            Dim _FORM_Rate As New MT.MT_EXC_RAT
            _FORM_Rate.D_DATE.Value = D_DATE.Value
            ' Pre-checks the entry at index 2 of the rate form's list.
            _FORM_Rate.C_LIST.SetItemChecked(2, True)
            ' The two TAB keystrokes are queued now and are processed once the modal rate form is
            ' running.
            SendKeys.Send("{TAB}") : SendKeys.Send("{TAB}")
            _FORM_Rate.Param.Add(T_CUR.Text.Trim)
            If _FORM_Rate.ShowDialog = Windows.Forms.DialogResult.OK Then
                ' After a confirmed rate change the currency values are reloaded and the master
                ' totals recomputed.
                MyCurrency(2)
                Calculate_Master()
            End If
        Else
            Dim _Form = New AR_PY_HIS_1
            With _Form
                ' The history form gets the invoice id and the amount precision; the labels below
                ' only display header values.
                .Params.Add(T_ID.Text.Trim) : .Params.Add(P_DEC_AMT_FOR)
                .L_1.Text = T_ID.Text.Trim
                .L_2.Text = T_REF.Text.Trim
                .L_3.Text = D_DATE.Value.ToString("dd-MMM-yyyy")
                .L_4.Text = T_CUS.Text.Trim & If(T_CUS_NAME.Text.Trim <> "", " - " & T_CUS_NAME.Text.Trim, "")
                .L_5.Text = T_CLA.Text.Trim & If(T_CLA_NAME.Text.Trim <> "", " - " & T_CLA_NAME.Text.Trim, "")
                .L_6.Text = ToDoubleFormat(T_TOTAL.T_1.Text.Trim, P_DEC_AMT_FOR)
                ' All six currency captions show the invoice currency.
                .L_CUR1.Text = T_CUR.Text.Trim : .L_CUR2.Text = T_CUR.Text.Trim : .L_CUR3.Text = T_CUR.Text.Trim : .L_CUR4.Text = T_CUR.Text.Trim : .L_CUR5.Text = T_CUR.Text.Trim : .L_CUR6.Text = T_CUR.Text.Trim
                .ShowDialog()
            End With
        End If

    End Sub
    Sub D_DATE_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles D_DATE.Leave
        ' The due date is recomputed from the payment term and the new invoice date. The same
        ' currency refresh and recalculation as the rate button follow.
        D_DUE.Value = SysDueDate(T_TERM.Text.Trim, D_DATE.Value.Date)
        MyCurrency(2)
        Calculate_Master()
    End Sub

#Region "FORM"


    Public Sub AR_IN_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        MyIcon(Me) : MyOverFlowMenuStrip(MAIN)
    End Sub
    Public Sub DGV_CellValueChanged(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGV.CellValueChanged
        Select Case e.ColumnIndex
            Case 26, 27, 28, 29, 36
                ' Row index -1 is the header, which has no cells to read.
                If e.RowIndex = -1 Then Exit Sub
                Dim DRV As DataGridViewRow = DGV.Rows(e.RowIndex)
                ' Looks up a default using the row's item (cell 0) and cell 5. Element 1 of the
                ' result is written to cell 7.
                Dim DRV_DEF = MyDefUomAndPrice(DRV.Cells(0).Value, DRV.Cells(5).Value)
                ' Cell 7 is not in the watched column list, so this write fires CellValueChanged
                ' again without re-entering this branch.
                DRV.Cells(7).Value = DRV_DEF(1)
                ' Recalculates the row as though column 7 had been edited, so dependent cells
                ' follow the new value.
                Calculate_Detail(7, e.RowIndex)
        End Select
    End Sub
#End Region

End Class
