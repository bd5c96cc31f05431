' Handles grid cell entry and clicks and the summary buttons of the AR_CN form. On "General Item
' Sale" lines, entering a cell shows stock on hand for the row and locks the discount cells of
' items marked in dorvolio_mt_ite as taking no discount. The discount, VAT and specific tax
' buttons share one pattern: seed a SYS_DISC dialog from a hidden percent box and a shown amount,
' write back the amount, derive the percent from the same base, then recalculate tax. Other
' buttons show payment history or the exchange rate form, and leaving the date refreshes the due
' date, currency and totals.
Imports CustomClass

Partial Public Class AR_CN
    Inherits System.Windows.Forms.Form


    Sub DGV_CellEnter(sender As Object, e As DataGridViewCellEventArgs) Handles DGV.CellEnter
        ' Header cells report -1 as their index, so only real cells on item-sale lines are
        ' handled.
        If (e.ColumnIndex <> -1 And e.RowIndex <> -1 And C_TYPE.Text.Trim = "General Item Sale") Then
            With DGV.Rows(e.RowIndex)
                Dim Loc_Id As String = NullOK(.Cells("Location Id").Value)
                Dim Item_Id As String = NullOK(.Cells("Item Id").Value)
                Dim uom_Id As String = NullOK(.Cells("Uom Id").Value)
                ' These four labels receive the location and on-hand quantities that MyLoadQOH
                ' loads for this row's location, item and unit.
                Dim Labels() As Label = {T_LOC, T_LOC_ALL, T_QOH, T_QOH_ALL}
                Call MyLoadQOH(Loc_Id, Item_Id, uom_Id, Labels)
            End With
            Dim Hd As String = DGV.Columns(e.ColumnIndex).Name
            If (Hd = "Disc %" OrElse Hd = "Disc") Then
                ' Any row matching this line's first-cell id with tin_no_disc = 1 means the item
                ' takes no discount. The else branch is needed because ReadOnly set on an earlier
                ' entry would otherwise stay.
                Dim Dt As DataTable = GetTable("dorvolio_mt_ite", "var_id", Nothing, New Object() {"var_id", "=", DGV.Rows(e.RowIndex).Cells(0).Value, "AND", "tin_no_disc", "=", 1}, Nothing, Nothing)
                If (Dt.Rows.Count > 0) Then
                    DGV.CurrentCell.ReadOnly = True
                Else
                    DGV.CurrentCell.ReadOnly = False
                End If
            End If
        End If
    End Sub

    Sub DGV_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DGV.CellContentDoubleClick, DGV.CellContentClick
        Dim Ok As Boolean
        Select Case C_TYPE.Text.Trim
            Case "General Item Sale"
                ' The columns are fixed positions per type. Ending the edit commits the clicked
                ' cell's value at once rather than when the cell is left.
                If ({13, 14}).Contains(e.ColumnIndex) Then Ok = True
            Case "Apply to GL Account"
                If ({8, 9}).Contains(e.ColumnIndex) Then Ok = True
        End Select
        If (Ok = True) Then
            DGV.EndEdit()
        End If
    End Sub

    Sub B_DISC_Click(sender As System.Object, e As System.EventArgs) Handles B_DISC.Click, B_WHT.Click, B_VAT.Click, B_PAID.Click, B_RATE.Click
        ' Commits any pending cell edit first, so the sums and ids below read current values.
        DGV.EndEdit()
        If (sender Is B_DISC) Then
            Dim Rows As Object() = (From Row As DataGridViewRow In DGV.Rows Where Row.IsNewRow = False Select Row.Cells(0).Value).ToArray
            ' One query over all line ids finds every no-discount item. The primary key on the
            ' first column lets Rows.Find test each line below.
            Dim Dt As DataTable = GetTable("dorvolio_mt_ite", "var_id", Nothing, New Object() {"tin_no_disc", "=", 1, "AND", "var_id", "IN", Rows}, Nothing, Nothing)
            Dt.PrimaryKey = New DataColumn() {Dt.Columns(0)}
            ' Lines with an empty third cell are left out of the discount base.
            Dim Row_Sale As List(Of DataGridViewRow) = (From Row As DataGridViewRow In DGV.Rows Where Row.IsNewRow = False AndAlso Row.Cells(2).Value IsNot Nothing).ToList

            ' The discount is spread over the amounts of the lines whose item takes a discount.
            Dim Base As Double = ToDouble(Row_Sale.Where(Function(r) Dt.Rows.Find(r.Cells(0).Value) Is Nothing).Sum(Function(r) ToDouble(r.Cells("Amount").Value, P_DEC_AMT_FOR)), P_DEC_AMT_FOR)

            Dim F2 As New SYS_DISC
            With F2
                .Param.Add(DGV)
                .Param.Add(Base)
                .Param.Add(P_DEC_AMT_FOR)
                .Param.Add(P_DEC_PER)
                Dim Dis_Per As Double = ToDouble(TXT_HIDE(0).Text.Trim, P_DEC_PER)
                Dim Dis_Dol As Double = ToDoubleFormat(T_DISC.T_1.Text.Trim, P_DEC_AMT_FOR)
                .T_PER.Text = If(Dis_Per = 0, "", Dis_Per)
                .T_DOL.Text = If(Dis_Dol = 0, "", Dis_Dol)
                If .ShowDialog = DialogResult.OK Then
                    T_DISC.T_1.Text = ToDoubleFormat(.T_DOL.Text.Trim, P_DEC_AMT_FOR)
                    ' The percent is derived from the confirmed amount. For example, a base of
                    ' 1,000 and a discount of 50 give 50 * 100 / 1000 = 5%. With a zero base or
                    ' zero amount, the dialog's own percent is used instead.
                    Dim Disc_Per As Double = If(Base = 0, 0, ToDouble(ToDouble(T_DISC.T_1.Text, P_DEC_AMT_FOR) * 100 / Base, P_DEC_PER_SYS))
                    If (Disc_Per = 0) Then Disc_Per = ToDouble(.T_PER.Text.Trim, P_DEC_PER)
                    L_DISC.Text = "Disc. (" & ToDouble(Disc_Per, P_DEC_PER) & "%)"
                    ' The hidden box keeps the percent at P_DEC_PER_SYS precision. The label shows
                    ' it rounded to P_DEC_PER.
                    TXT_HIDE(0).Text = Disc_Per
                    ' Dt is passed so that spreading the discount can skip the no-discount items.
                    Call Calculate_Detail_Again_Disc(C_TYPE.Text.Trim, TXT_HIDE(0).Text, T_DISC.T_1.Text.Trim, Dt)
                    Call Calculate_Tax()
                End If
            End With
            F2.Dispose()
        End If

        If (sender Is B_VAT) Then
            Dim VatBase As Double
            ' The VAT base is what the VAT lines are taxed on plus the specific tax.
            VatBase = ToDouble(TaxBase("VAT") + ToDouble(T_WHT.T_1.Text.Trim, P_DEC_AMT_FOR), P_DEC_AMT_FOR)
            Dim F2 As New SYS_DISC
            With F2
                .Text = "Value Add Tax"
                .Param.Add(DGV)
                .Param.Add(VatBase)
                .Param.Add(P_DEC_AMT_FOR)
                .Param.Add(P_DEC_PER)
                Dim Vat_Per As Double = ToDouble(TXT_HIDE(1).Text.Trim, P_DEC_PER)
                Dim Vat_Dol As Double = ToDoubleFormat(T_VAT.T_1.Text.Trim, P_DEC_AMT_FOR)
                .T_PER.Text = If(Vat_Per = 0, "", Vat_Per)
                .T_DOL.Text = If(Vat_Dol = 0, "", Vat_Dol)
                .L_PER.Text = "VAT %"
                .L_DOL.Text = "VAT"
                ' When tax is not figured before discount, the dialog's subtotal caption says so.
                If (Tax_Bf_Disc = False) Then .L_SUB.Text = "Total after Disc."
                If .ShowDialog = DialogResult.OK Then
                    T_VAT.T_1.Text = ToDoubleFormat(.T_DOL.Text.Trim, P_DEC_AMT_FOR)
                    ' The same derivation as the discount applies. A VAT base of 2,000 with VAT of
                    ' 140 gives 7%.
                    Dim New_Vat_Per As Double = If(VatBase = 0, 0, ToDouble(ToDouble(T_VAT.T_1.Text, P_DEC_AMT_FOR) * 100 / VatBase, P_DEC_PER_SYS))
                    If (New_Vat_Per = 0) Then New_Vat_Per = ToDouble(.T_PER.Text.Trim, P_DEC_PER)
                    L_VAT.Text = "VAT (" & ToDouble(New_Vat_Per, P_DEC_PER) & "%)"
                    TXT_HIDE(1).Text = New_Vat_Per
                    Call Calculate_Tax()
                End If
            End With
            F2.Dispose()
        End If

        If (sender Is B_WHT) Then
            ' The specific tax base is the WHT lines alone, without VAT.
            Dim Base As Double = TaxBase("WHT")
            Dim F2 As New SYS_DISC
            With F2
                .Text = "Specific Tax"
                .Param.Add(DGV)
                .Param.Add(Base)
                .Param.Add(P_DEC_AMT_FOR)
                .Param.Add(P_DEC_PER)
                Dim Wht_Per As Double = ToDouble(TXT_HIDE(2).Text.Trim, P_DEC_PER)
                Dim Wht_Dol As Double = ToDoubleFormat(T_WHT.T_1.Text.Trim, P_DEC_AMT_FOR)
                .T_PER.Text = If(Wht_Per = 0, "", Wht_Per)
                .T_DOL.Text = If(Wht_Dol = 0, "", Wht_Dol)
                .L_PER.Text = "ST %"
                .L_DOL.Text = "ST"
                If (Tax_Bf_Disc = False) Then .L_SUB.Text = "Total after Disc."
                If .ShowDialog = DialogResult.OK Then
                    T_WHT.T_1.Text = ToDoubleFormat(.T_DOL.Text.Trim, P_DEC_AMT_FOR)
                    Dim New_Wht_Per As Double = If(Base = 0, 0, ToDouble(ToDouble(T_WHT.T_1.Text, P_DEC_AMT_FOR) * 100 / Base, P_DEC_PER_SYS))
                    If (New_Wht_Per = 0) Then New_Wht_Per = ToDouble(.T_PER.Text.Trim, P_DEC_PER)
                    L_WHT.Text = "ST (" & ToDouble(New_Wht_Per, P_DEC_PER) & "%)"
                    TXT_HIDE(2).Text = New_Wht_Per
                    Call Calculate_Tax()
                End If
            End With
            F2.Dispose()
        End If

        If (sender Is B_PAID) Then
            ' The history form gets the "AR-CN" tag, the document id and the amount decimals, plus
            ' captions copied from the header fields.
            With New AR_PY_HIS_2
                .Params.Add("AR-CN")
                .Params.Add(T_ID.Text.Trim)
                .Params.Add(P_DEC_AMT_FOR)
                .L_1.Text = T_ID.Text.Trim
                .L_2.Text = T_REF.Text.Trim
                .L_3.Text = D_DATE.Value.ToString("dd-MMM-yyyy")
                .L_4.Text = T_CUS.Text.Trim & If(T_CUS_NAME.Text.Trim = "", "", " - " & T_CUS_NAME.Text.Trim)
                .L_5.Text = T_CLA.Text.Trim & If(T_CLA_NAME.Text.Trim = "", "", " - " & T_CLA_NAME.Text.Trim)
                .L_6.Text = ToDoubleFormat(T_TOTAL.T_1.Text.Trim, P_DEC_AMT_FOR)
                .L_CUR1.Text = T_CUR.Text.Trim
                .L_CUR2.Text = T_CUR.Text.Trim
                .L_CUR3.Text = T_CUR.Text.Trim
                .ShowDialog()
                .Dispose()
            End With
        End If

        If (sender Is B_RATE) Then
            ' The rate form is not opened when MyPermission returns True for view rights on
            ' MT_EXC_RAT.
            If (MyPermission(FrmRep.Mt, Permission.AllowView, "MT_EXC_RAT") = True) Then Exit Sub

            With New MT.MT_EXC_RAT
                .D_DATE.Value = Me.D_DATE.Value
                ' The third list entry is checked. The two TAB keystrokes are queued before
                ' ShowDialog, so they reach whichever control has focus once the dialog is up.
                .C_LIST.SetItemChecked(2, True)
                SendKeys.Send("{TAB}")
                SendKeys.Send("{TAB}")
                .Param.Add(T_CUR.Text.Trim)
                If (.ShowDialog = Windows.Forms.DialogResult.OK) Then
                    ' After a rate is confirmed, currency data is reloaded and the master totals
                    ' are recalculated.
                    Call MyCurrency(2)
                    Call Calculate_Master()
                End If
                .Dispose()
            End With
        End If
    End Sub

    Sub D_DATE_Leave(sender As System.Object, e As System.EventArgs) Handles D_DATE.Leave
        ' The due date follows from the payment term and the date. Currency and totals are then
        ' refreshed, since they are recalculated after a date change.
        D_DUE.Value = SysDueDate(T_TERM.Text.Trim, D_DATE.Value.Date)
        Call MyCurrency(2)
        Call Calculate_Master()
    End Sub

    Sub AR_CN_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        ' Sets the form icon on load.
        Call MyIcon(Me)
    End Sub
End Class
