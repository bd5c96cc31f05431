Imports CustomClass
Imports CustomClass.CustomModule

Partial Public Class AP_RET
    Inherits System.Windows.Forms.Form

    ''' <summary>A line of the source invoice (DORVOLIO_PRO_LOAD_ORDER table 1), in the grid's column order.</summary>
    Sub AddRowDGV(ByVal Table As DataTable, ByVal Grid As DataGridView, ByVal R As DataRow)
        Grid.Rows.Add(R.ItemArray)
    End Sub

    Sub Add_Detail(ByVal R As DataRow)
        AddRowDGV(R.Table, DGV, R)
    End Sub

    Sub Add_Invoice_Line(ByVal R As DataRow)
        AddRowDGV(R.Table, DGV, R)
    End Sub

    ''' <summary>Takes out a line that came from an invoice, before that invoice's lines are loaded again.</summary>
    Sub Calculate_Clear(ByVal R As DataGridViewRow)
        If Not R.IsNewRow Then DGV.Rows.Remove(R)
    End Sub

#Region "EVENTS"
    Private Sub AP_RET_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        MyIcon(Me)
    End Sub

    Sub D_DATE_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles D_DATE.Leave
        ' The due date follows the term, and the rate the date.
        D_DUE.Value = SysDueDate(T_TERM.Text.Trim, D_DATE.Value.Date)
        MyCurrency(2)
        Calculate_Master()
    End Sub

    Sub DGV_CellEnter(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles DGV.CellEnter
        If e.RowIndex = -1 OrElse C_TYPE.Text.Trim <> "Purchase Inventory" Then Exit Sub
        Dim R As DataGridViewRow = DGV.Rows(e.RowIndex)
        MyLoadQOH(NullOK(R.Cells("Location Id").Value), NullOK(R.Cells("Item Id").Value), NullOK(R.Cells("Uom Id").Value), T_LOC, T_LOC_ALL, T_QOH, T_QOH_ALL)
    End Sub

    ''' <summary>
    ''' The header discount, VAT and WHT rates (SYS_DISC), the exchange rate (MT_EXC_RAT) and the
    ''' payments applied to the return (AP_PY_HIS_2).
    ''' </summary>
    Sub B_DISC_Click(ByVal sender As Object, ByVal e As EventArgs) Handles B_DISC.Click, B_VAT.Click, B_WHT.Click, B_RATE.Click, B_PAID.Click
        DGV.EndEdit()
        If sender Is B_RATE Then
            If MyPermission(FrmRep.Other, Permission.Insert, "MT_EXC_RAT") Then Exit Sub
            With New MT.MT_EXC_RAT
                .D_DATE.Value = D_DATE.Value
                .C_LIST.SetItemChecked(1, True)
                .Param.Add(T_CUR.Text.Trim)
                If .ShowDialog = Windows.Forms.DialogResult.OK Then
                    MyCurrency(2)
                    Calculate_Master()
                End If
            End With
            Exit Sub
        ElseIf sender Is B_PAID Then
            With New AP_PY_HIS_2
                .Params.Add("AP-RET") : .Params.Add(T_ID.Text.Trim) : .Params.Add(P_DEC_AMT_FOR)
                .L_1.Text = T_ID.Text.Trim
                .L_2.Text = T_REF.Text.Trim
                .L_3.Text = D_DATE.Value.ToString("dd-MMM-yyyy")
                .L_4.Text = T_VEN.Text.Trim & If(T_VEN_NAME.Text.Trim <> "", " - " & T_VEN_NAME.Text.Trim, "")
                .L_5.Text = T_CLA.Text.Trim & If(T_CLA_NAME.Text.Trim <> "", " - " & T_CLA_NAME.Text.Trim, "")
                .L_6.Text = ToDoubleFormat(CObj(T_TOTAL.T_1.Text.Trim), CInt(P_DEC_AMT_FOR))
                .L_CUR1.Text = T_CUR.Text.Trim : .L_CUR2.Text = T_CUR.Text.Trim : .L_CUR3.Text = T_CUR.Text.Trim
                .ShowDialog()
            End With
            Exit Sub
        End If
        ' Base of the rate: the lines' gross amount (for VAT and WHT net of the line discounts when
        ' tax comes after discount).
        Dim G As Integer = If(C_TYPE.Text.Trim = "Apply to GL Account", 4, 8)
        Dim Base As Double = DGV.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).Sum(Function(r) ToDouble(r.Cells(G).Value, P_DEC_AMT_FOR) - If(sender Is B_DISC OrElse Tax_Bf_Disc, 0, ToDouble(r.Cells(G + 2).Value, P_DEC_AMT_FOR)))
        Dim I As Integer = If(sender Is B_DISC, 0, If(sender Is B_VAT, 1, 2))
        Dim Box As CustomTextBox = If(sender Is B_DISC, T_DISC, If(sender Is B_VAT, T_VAT, T_WHT))
        With New SYS_DISC
            .Text = If(sender Is B_DISC, "Discount", If(sender Is B_VAT, "Value Add Tax", "Withholding Tax"))
            .Param.Add(DGV) : .Param.Add(Base) : .Param.Add(P_DEC_AMT_FOR) : .Param.Add(P_DEC_PER)
            .T_PER.Text = If(ToDouble(TXT_HIDE(I).Text.Trim, P_DEC_PER) = 0, "", ToDouble(TXT_HIDE(I).Text.Trim, P_DEC_PER))
            .T_DOL.Text = If(ToDouble(Box.T_1.Text.Trim, P_DEC_AMT_FOR) = 0, "", ToDouble(Box.T_1.Text.Trim, P_DEC_AMT_FOR))
            If .ShowDialog <> Windows.Forms.DialogResult.OK Then Exit Sub
            Dim Amount As Double = ToDouble(.T_DOL.Text.Trim, P_DEC_AMT_FOR)
            ' The rate is the one the amount gives on the base, or the one typed when there is no amount.
            Dim Per As Double = If(Base <> 0 AndAlso Amount <> 0, ToDouble(Amount * 100 / Base, P_DEC_PER_SYS), ToDouble(.T_PER.Text.Trim, P_DEC_PER))
            TXT_HIDE(I).Text = Per
            CType(If(sender Is B_DISC, L_DISC, If(sender Is B_VAT, L_VAT, L_WHT)), Label).Text = If(sender Is B_DISC, "Disc.", If(sender Is B_VAT, "VAT", "WHT")) & " (" & ToDouble(Per, P_DEC_PER) & "%)"
            If sender Is B_DISC Then Calculate_Detail_Again_Disc("DIS_PER", Per)
            Calculate_Tax()
        End With
    End Sub
#End Region

End Class
