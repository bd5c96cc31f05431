Imports CustomClass
Imports CustomClass.CustomModule

Partial Public Class AP_PO
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shared state of the line postings of Insert_Detail: order id, VAT and WHT not yet given to
    ''' a line, the lines that take what is left of them, the rate, the home discount, VAT and WHT
    ''' not yet given to a line, and the form.
    ''' </summary>
    Partial Friend Class DetailState
        Public Num As String
        Public VatLeft, WhtLeft As Double
        Public LastVatRow, LastWhtRow As DataGridViewRow
        Public Rate, DiscFunLeft, VatFunLeft, WhtFunLeft As Double
        Public Owner As AP_PO
    End Class

    ''' <summary>Slot of the purchase order in ARR_INDEX (the record the navigation shows).</summary>
    Enum IndexForm
        AP_PO = 6
    End Enum

    ''' <summary>Values of the I_EXCL column of a line: 1 taxed, 0 not.</summary>
    Enum CHECKED
        NO = 0
        YES = 1
    End Enum

    ''' <summary>A stored line of the order, in the grid's column order.</summary>
    Sub Load_Detail_Row(ByVal R As DataRow)
        DGV.Rows.Add(R.ItemArray)
    End Sub

    ''' <summary>An open line of the source quotation, in the grid's column order.</summary>
    Sub Load_Order_Row(ByVal R As DataRow)
        DGV.Rows.Add(R.ItemArray)
    End Sub

    ''' <summary>Takes the row picked in the lookup list (SHOW) into the box or line that opened it.</summary>
    Sub DoubleClick_KeyPress(ByVal sender As Object)
        Dim TEMP As Form = Me.Controls("SHOW")
        Dim GRID As DataGridView = sender
        If GRID.SelectedRows.Count = 0 Then Exit Sub
        Dim ROW As DataGridViewRow = GRID.SelectedRows(0)
        Dim LINE As DataGridViewRow = If(IsNothing(DGV.CurrentCell), Nothing, DGV.Rows(DGV.CurrentCell.RowIndex))
        Select Case CTRL
            Case CTRL_KEYPRESS.T_ID
                ARR_INDEX(IndexForm.AP_PO) = INDEX_NUM("dorvolio_ap_po", ROW.Cells(0).Value, "")
                B_N.PerformClick()
            Case CTRL_KEYPRESS.T_VEN
                T_VEN.Text = ROW.Cells(0).Value : T_VEN_NAME.Text = ROW.Cells(1).Value
                T_TERM.Text = ROW.Cells("Payment Term").Value
                D_DUE.Value = SysDueDate(T_TERM.Text.Trim, D_DATE.Value.Date)
                T_CUR.Text = ROW.Cells("Currency").Value : MyCurrency(2)
                MyShipAddress()
                Calculate_Master()
            Case CTRL_KEYPRESS.T_TERM
                T_TERM.Text = ROW.Cells(0).Value
                D_DUE.Value = SysDueDate(T_TERM.Text.Trim, D_DATE.Value.Date)
            Case CTRL_KEYPRESS.T_CLA
                T_CLA.Text = ROW.Cells(0).Value : T_CLA_NAME.Text = ROW.Cells(1).Value
            Case CTRL_KEYPRESS.T_SA
                T_SA.Text = ROW.Cells(0).Value : T_SA_NAME.Text = ROW.Cells(1).Value
            Case CTRL_KEYPRESS.T_ITE
                LINE.Cells("Item Id").Value = ROW.Cells(0).Value
                LINE.Cells("Item Name").Value = ROW.Cells(1).Value
                If C_TYPE.Text.Trim = "Purchase Inventory" Then
                    ' The item's defaults and its cost, then the line as if its cost was typed.
                    Dim DEF As List(Of Object) = MyDefUomAndPrice(LINE.Cells("Item Id").Value, "")
                    Dim R As DataRow = DEF(0)
                    If Not IsNothing(R) Then
                        LINE.Cells("Description").Value = R("DEF_DESC") : LINE.Cells("Uom Id").Value = R("DEF_UOM")
                        LINE.Cells("VAT").Value = R("DEF_VAT") : LINE.Cells("WHT").Value = R("DEF_WHT")
                    End If
                    LINE.Cells(7).Value = DEF(1)
                    Calculate_Detail(7, LINE.Index)
                End If
                ' The first line takes the class of the order, the others the class and location of the line above.
                If LINE.Index = 0 Then
                    LINE.Cells("Class Id").Value = T_CLA.Text.Trim
                Else
                    LINE.Cells("Class Id").Value = DGV.Rows(LINE.Index - 1).Cells("Class Id").Value
                    LINE.Cells("Location Id").Value = DGV.Rows(LINE.Index - 1).Cells("Location Id").Value
                End If
            Case CTRL_KEYPRESS.T_ACC_DET
                LINE.Cells("Account Id").Value = ROW.Cells(0).Value
                LINE.Cells("Account Name").Value = ROW.Cells(1).Value
                LINE.Cells("Class Id").Value = If(LINE.Index = 0, T_CLA.Text.Trim, DGV.Rows(LINE.Index - 1).Cells("Class Id").Value)
            Case CTRL_KEYPRESS.T_LOC
                LINE.Cells("Location Id").Value = ROW.Cells(0).Value
            Case CTRL_KEYPRESS.T_CLA_DET
                LINE.Cells("Class Id").Value = ROW.Cells(0).Value
            Case CTRL_KEYPRESS.T_ITE_UOM
                LINE.Cells("Uom Id").Value = ROW.Cells(0).Value
                If C_TYPE.Text.Trim = "Purchase Inventory" Then
                    LINE.Cells(7).Value = MyDefUomAndPrice(LINE.Cells("Item Id").Value, LINE.Cells("Uom Id").Value)(1)
                    Calculate_Detail(7, LINE.Index)
                End If
            Case CTRL_KEYPRESS.T_AC
                LINE.Cells("AC Id").Value = ROW.Cells(0).Value
                LINE.Cells("AC Name").Value = ROW.Cells(1).Value
        End Select
        If Not IsNothing(TEMP) Then TEMP.Close()
    End Sub

#Region "EVENTS"
    Private Sub AP_PO_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        MyIcon(Me)
    End Sub

    Sub D_DATE_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles D_DATE.Leave
        ' The due date follows the term, and the rate the date.
        D_DUE.Value = SysDueDate(T_TERM.Text.Trim, D_DATE.Value.Date)
        MyCurrency(2)
        Calculate_Master()
    End Sub

    Sub DGV_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles DGV.KeyDown
        Select Case e.KeyCode
            Case Keys.F5
                BTN_GRID.PerformClick()
            Case Keys.Delete
                ' A cleared cell recalculates its line.
                If Not IsNothing(DGV.CurrentCell) Then
                    Calculate_Detail(DGV.CurrentCell.ColumnIndex, DGV.CurrentCell.RowIndex)
                    Calculate_Tax()
                End If
        End Select
    End Sub

    ''' <summary>An edit of a quantity, cost, amount, discount or tax column recalculates the line and the tax.</summary>
    Sub DGV_CellEndEdit(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles DGV.CellEndEdit
        If e.ColumnIndex = -1 OrElse e.RowIndex = -1 Then Exit Sub
        Dim Cols As Integer() = If(C_TYPE.Text.Trim = "Apply to GL Account", {4, 5, 6, 8, 9}, {6, 7, 8, 9, 10, 13, 14})
        If Cols.Contains(e.ColumnIndex) Then
            Calculate_Detail(e.ColumnIndex, e.RowIndex)
            Calculate_Tax()
        End If
    End Sub

    ''' <summary>A click on a VAT or WHT tick commits it at once, so the tax follows.</summary>
    Sub DGV_CellContentClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles DGV.CellContentClick, DGV.CellContentDoubleClick
        Dim Cols As Integer() = If(C_TYPE.Text.Trim = "Apply to GL Account", {8, 9}, {13, 14})
        If Cols.Contains(e.ColumnIndex) Then DGV.EndEdit()
    End Sub

    Sub DGV_CellEnter(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles DGV.CellEnter
        If e.RowIndex = -1 OrElse C_TYPE.Text.Trim <> "Purchase Inventory" Then Exit Sub
        Dim R As DataGridViewRow = DGV.Rows(e.RowIndex)
        MyLoadQOH(NullOK(R.Cells("Location Id").Value), NullOK(R.Cells("Item Id").Value), NullOK(R.Cells("Uom Id").Value), T_LOC, T_LOC_ALL, T_QOH, T_QOH_ALL)
    End Sub

    ''' <summary>The header discount, VAT and WHT rates (SYS_DISC) and the exchange rate (MT_EXC_RAT).</summary>
    Sub B_DISC_Click(ByVal sender As Object, ByVal e As EventArgs) Handles B_DISC.Click, B_VAT.Click, B_WHT.Click, B_RATE.Click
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
            If sender Is B_DISC Then Calculate_Detail_Again_Disc(C_TYPE.Text.Trim, Per, Amount)
            Calculate_Tax()
        End With
    End Sub
#End Region

End Class
