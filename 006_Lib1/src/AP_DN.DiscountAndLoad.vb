' Event handlers for a debit-note form whose detail grid changes column layout with the type
' chosen in C_TYPE. The discount, VAT and WHT buttons each open the shared SYS_DISC dialog with a
' base total summed from the grid. They write back the entered amount, store a derived percentage
' in TXT_HIDE(0), (1) or (2), and then recalculate. The other handlers open exchange-rate entry or
' payment history, recompute the due date and currency when the date changes, and load stock
' figures for the focused row.
Imports CustomClass
Imports CustomClass.CustomModule

Partial Public Class AP_DN
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Commits the pending cell edit when a single or double click lands on one of two
    ''' type-specific columns (13/14, 12/13 or 8/9), so the value reaches the grid at once. For any
    ''' other column or type MyCheck stays False and editing continues.
    ''' </summary>
    Sub DGV_CellContentClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles DGV.CellContentDoubleClick, DGV.CellContentClick
        Dim MyCheck As Boolean
        Select Case C_TYPE.Text.Trim
            Case "Purchase Inventory"
                If {13, 14}.Contains(e.ColumnIndex) Then
                    MyCheck = True
                End If
            Case "Additional Costing"
                If {12, 13}.Contains(e.ColumnIndex) Then
                    MyCheck = True
                End If
            Case "Apply to GL Account"
                If {8, 9}.Contains(e.ColumnIndex) Then
                    MyCheck = True
                End If
        End Select
        If MyCheck = True Then
            DGV.EndEdit()
        End If
    End Sub
    ''' <summary>
    ''' One handler serves five buttons and branches on the sender's identity. EndEdit runs first so
    ''' the sums below read committed cell values.
    ''' </summary>
    Sub B_DISC_Click(ByVal sender As Object, ByVal e As EventArgs) Handles B_PAID.Click, B_DISC.Click, B_WHT.Click, B_VAT.Click, B_RATE.Click
        DGV.EndEdit()
        If sender Is B_DISC Then
            Dim MyDbl As Double

            Dim MyCol As Object
            MyCol = (From r As DataGridViewRow In DGV.Rows Where r.IsNewRow = False Select r).ToArray
            'Sum Total GRID
            Dim MyVal As Double
            ' Excludes the new-row placeholder. The discount base is column 13 for the two item
            ' types and column 8 for GL lines.
            Dim MyRow As List(Of DataGridViewRow) = (From r As DataGridViewRow In DGV.Rows Where r.IsNewRow = False).ToList

            Select Case C_TYPE.Text.Trim
                Case "Purchase Inventory", "Additional Costing"
                    MyRow.ForEach(Sub(r) MyVal += CDbl(r.Cells(13).Value))
                Case "Apply to GL Account"
                    MyRow.ForEach(Sub(r) MyVal += CDbl(r.Cells(8).Value))
            End Select

            ' Inputs go into Param in this order: grid, base total, amount decimals, percent
            ' decimals. The VAT and WHT branches pass them in the same order.
            Dim F As New SYS_DISC
            With F.Param
                .Add(DGV)
                .Add(MyVal)

                .Add(P_DEC_AMT_FOR)
                .Add(P_DEC_PER)
            End With

            Dim MyPer As Double = ToDouble(TXT_HIDE(0).Text.Trim, P_DEC_PER)
            Dim MyDol As Double = ToDoubleFormat(T_DISC.T_1.Text.Trim, P_DEC_AMT_FOR)

            ' A zero percentage or amount is shown as an empty field rather than "0".
            F.T_PER.Text = If(MyPer = 0, "", MyPer)
            F.T_DOL.Text = If(MyDol = 0, "", MyDol)

            If F.ShowDialog = Windows.Forms.DialogResult.OK Then
                T_DISC.T_1.Text = ToDoubleFormat(F.T_DOL.Text.Trim, P_DEC_AMT_FOR)
                ' The percentage is derived from the saved amount against the base, not taken from
                ' the dialog. For example, an amount of 50 on a base of 1000 gives 50*100/1000 =
                ' 5, rounded to P_DEC_PER_SYS. A zero base skips the division.
                MyDbl = If(MyVal = 0, 0, ToDouble(ToDouble(T_DISC.T_1.Text, P_DEC_AMT_FOR) * 100 / MyVal, P_DEC_PER_SYS))
                ' When the base is zero, or the result rounds to zero, the percentage typed in the
                ' dialog is used instead.
                If MyDbl = 0 Then MyDbl = ToDouble(F.T_PER.Text.Trim, P_DEC_PER)
                L_DISC.Text = "Disc. (" & ToDouble(MyDbl, P_DEC_PER) & "%)"
                ' Read back when the dialog is reopened, to prefill the percent field.
                TXT_HIDE(0).Text = MyDbl

                ' Detail rows are recalculated with the new discount before Calculate_Tax runs.
                Calculate_Detail_Again_Disc(C_TYPE.Text.Trim, TXT_HIDE(0).Text, T_DISC.T_1.Text.Trim)

                Calculate_Tax()
            End If
            F.Dispose()
        ElseIf sender Is B_VAT Then
            Dim MyDbl As Double

            Dim MyRow As List(Of DataGridViewRow) = (From r As DataGridViewRow In DGV.Rows Where r.IsNewRow = False).ToList
            'Sum Total GRID
            Dim MyVal As Double
            ' The tax base depends on Tax_Bf_Disc. When it is True, the gross column is summed (3,
            ' or 8 for GL). Otherwise each row's discount column (14, or 9) is subtracted: a row
            ' with 200 and 20 contributes 180.
            Select Case C_TYPE.Text.Trim
                Case "Purchase Inventory", "Additional Costing"
                    If Tax_Bf_Disc = True Then
                        MyRow.ForEach(Sub(r) MyVal += CDbl(r.Cells(3).Value))
                    Else
                        MyRow.ForEach(Sub(r) MyVal += CDbl(r.Cells(3).Value) - CDbl(r.Cells(14).Value))
                    End If
                Case "Apply to GL Account"
                    If Tax_Bf_Disc = True Then
                        MyRow.ForEach(Sub(r) MyVal += CDbl(r.Cells(8).Value))
                    Else
                        MyRow.ForEach(Sub(r) MyVal += CDbl(r.Cells(8).Value) - CDbl(r.Cells(9).Value))
                    End If
            End Select

            Dim F As New SYS_DISC
            With F
                .Text = "Value Add Tax"
                With .Param
                    .Add(DGV)
                    .Add(MyVal)

                    .Add(P_DEC_AMT_FOR)
                    .Add(P_DEC_PER)
                End With

                Dim MyPer As Double = ToDouble(TXT_HIDE(1).Text.Trim, P_DEC_PER)
                Dim MyDol As Double = ToDoubleFormat(T_VAT.T_1.Text.Trim, P_DEC_AMT_FOR)

                .T_PER.Text = If(MyPer = 0, "", MyPer)
                .T_DOL.Text = If(MyDol = 0, "", MyDol)
                .L_PER.Text = "VAT %"
                .L_DOL.Text = "VAT"
                ' The subtotal label changes only when tax applies after discount.
                If Tax_Bf_Disc = False Then
                    .L_SUB.Text = "Total after Disc."
                End If

                If .ShowDialog = Windows.Forms.DialogResult.OK Then
                    T_VAT.T_1.Text = ToDoubleFormat(.T_DOL.Text.Trim, P_DEC_AMT_FOR)
                    ' Uses the same amount-to-percentage derivation and zero fallback as the
                    ' discount branch.
                    MyDbl = If(MyVal = 0, 0, ToDouble(ToDouble(T_VAT.T_1.Text, P_DEC_AMT_FOR) * 100 / MyVal, P_DEC_PER_SYS))
                    If MyDbl = 0 Then MyDbl = ToDouble(.T_PER.Text.Trim, P_DEC_PER)
                    L_VAT.Text = "VAT (" & ToDouble(MyDbl, P_DEC_PER) & "%)"
                    ' The VAT percentage is kept in slot 1. Unlike the discount branch, detail
                    ' rows are not recalculated, only the tax.
                    TXT_HIDE(1).Text = MyDbl

                    Calculate_Tax()
                End If
                .Dispose()
            End With
        ElseIf sender Is B_WHT Then
            Dim MyDbl As Double

            Dim MyRow As List(Of DataGridViewRow) = (From r As DataGridViewRow In DGV.Rows Where r.IsNewRow = False).ToList

            Dim MyVal As Double


            ' The withholding base is built exactly like the VAT base, including the Tax_Bf_Disc
            ' switch.
            Select Case C_TYPE.Text.Trim
                Case "Purchase Inventory", "Additional Costing"
                    If Tax_Bf_Disc = True Then
                        MyRow.ForEach(Sub(r) MyVal += CDbl(r.Cells(3).Value))
                    Else
                        MyRow.ForEach(Sub(r) MyVal += CDbl(r.Cells(3).Value) - CDbl(r.Cells(14).Value))
                    End If
                Case "Apply to GL Account"
                    If Tax_Bf_Disc = True Then
                        MyRow.ForEach(Sub(r) MyVal += CDbl(r.Cells(8).Value))
                    Else
                        MyRow.ForEach(Sub(r) MyVal += CDbl(r.Cells(8).Value) - CDbl(r.Cells(9).Value))
                    End If
            End Select

            Dim F As New SYS_DISC
            With F
                .Text = "Withholding Tax"
                With .Param
                    .Add(DGV)
                    .Add(MyVal)

                    .Add(P_DEC_AMT_FOR)
                    .Add(P_DEC_PER)
                End With

                Dim MyPer As Double = ToDouble(TXT_HIDE(2).Text.Trim, P_DEC_PER)
                Dim MyDol As Double = ToDoubleFormat(T_WHT.T_1.Text.Trim, P_DEC_AMT_FOR)

                .T_PER.Text = If(MyPer = 0, "", MyPer)
                .T_DOL.Text = If(MyDol = 0, "", MyDol)
                .L_PER.Text = "WHT %"
                .L_DOL.Text = "WHT"
                If Tax_Bf_Disc = False Then
                    .L_SUB.Text = "Total after Disc."
                End If

                If .ShowDialog = Windows.Forms.DialogResult.OK Then
                    T_WHT.T_1.Text = ToDoubleFormat(.T_DOL.Text.Trim, P_DEC_AMT_FOR)

                    MyDbl = If(MyVal = 0, 0, ToDouble(ToDouble(T_WHT.T_1.Text, P_DEC_AMT_FOR) * 100 / MyVal, P_DEC_PER_SYS))
                    If MyDbl = 0 Then MyDbl = ToDouble(.T_PER.Text.Trim, P_DEC_PER)
                    L_WHT.Text = "WHT (" & ToDouble(MyDbl, P_DEC_PER) & "%)"
                    ' The WHT percentage is kept in slot 2 for prefilling the dialog next time.
                    TXT_HIDE(2).Text = MyDbl

                    Calculate_Tax()
                End If
                .Dispose()
            End With
        ElseIf sender Is B_RATE Then
            ' When MyPermission returns True for adding to MT_EXC_RAT, the button does nothing.
            If MyPermission(CustomModule.FrmRep.Form, Permission.Add, "MT_EXC_RAT") = True Then Exit Sub

            With New MT.MT_EXC_RAT
                .D_DATE.Value = D_DATE.Value
                ' Checks the second item of C_LIST, so the list must hold at least two entries.
                .C_LIST.SetItemChecked(1, True)

                ' Two Tab keystrokes are queued before the modal dialog opens. They are processed
                ' once the dialog's message loop runs, moving focus forward two controls.
                SendKeys.Send("{TAB}")
                SendKeys.Send("{TAB}")

                .Param.Add(T_CUR.Text.Trim)
                If .ShowDialog = Windows.Forms.DialogResult.OK Then
                    ' A saved rate is followed by the same refresh pair used when the date
                    ' changes: MyCurrency(2), then Calculate_Master.
                    MyCurrency(2)
                    Calculate_Master()
                End If
                .Dispose()
            End With
        Else
            ' The remaining sender, B_PAID, opens the history view. It passes the document kind
            ' "AP-DN", the document id and the amount decimals in that order.
            With New AP_PY_HIS_2
                With .Params
                    .Add("AP-DN")
                    .Add(T_ID.Text.Trim)
                    .Add(P_DEC_AMT_FOR)
                End With

                .L_1.Text = T_ID.Text.Trim
                .L_2.Text = T_REF.Text.Trim
                ' Header labels are for display only. The month abbreviation in this date format
                ' follows the current culture.
                .L_3.Text = D_DATE.Value.ToString("dd-MMM-yyyy")
                ' The name suffix is appended only when a name is present, avoiding a dangling " -
                ' ".
                .L_4.Text = T_VEN.Text.Trim & If(T_VEN_NAME.Text.Trim <> "", " - " & T_VEN_NAME.Text.Trim, "")
                .L_5.Text = T_CLA.Text.Trim & If(T_CLA_NAME.Text.Trim <> "", " - " & T_CLA_NAME.Text.Trim, "")
                .L_6.Text = ToDoubleFormat(T_TOTAL.T_1.Text.Trim, P_DEC_AMT_FOR)
                .L_CUR1.Text = T_CUR.Text.Trim
                .L_CUR2.Text = T_CUR.Text.Trim
                .L_CUR3.Text = T_CUR.Text.Trim

                .ShowDialog()
                .Dispose()
            End With
        End If
    End Sub
    Sub D_DATE_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles D_DATE.Leave
        ' The due date follows from the payment term and the new document date. Currency and
        ' master totals are then refreshed in the same order as after a rate change.
        D_DUE.Value = SysDueDate(T_TERM.Text.Trim, D_DATE.Value.Date)
        MyCurrency(2)
        Calculate_Master()
    End Sub

    Sub AP_DN_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load

        MyIcon(Me)
    End Sub

    Sub DGV_CellEnter(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles DGV.CellEnter

        ' Header cells (row -1) are ignored, and only the "Purchase Inventory" layout has
        ' location, item and unit columns.
        If e.RowIndex = -1 Then Exit Sub
        If C_TYPE.Text.Trim <> "Purchase Inventory" Then Exit Sub

        Dim DR As DataGridViewRow = DGV.Rows(e.RowIndex)
        Dim MyLoc, MyItem, MyUom As String
        ' Cells are read by column name rather than index, because the index layout differs
        ' between types.
        MyLoc = NullOK(DR.Cells("Location Id").Value)
        MyItem = NullOK(DR.Cells("Item Id").Value)
        MyUom = NullOK(DR.Cells("Uom Id").Value)

        ' Fills the location and quantity-on-hand controls for the focused row's location, item
        ' and unit.
        MyLoadQOH(MyLoc, MyItem, MyUom, T_LOC, T_LOC_ALL, T_QOH, T_QOH_ALL)
    End Sub

End Class
