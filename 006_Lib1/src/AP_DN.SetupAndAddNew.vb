' Sets up an accounts-payable form's record query at construction, then offers helpers that open a
' master-data dialog (vendor, class, term, location, item, account) already in new-record mode.
' When the dialog closes with Yes, the new record is copied back into the header controls or into
' the given detail grid row. Copying may then recompute the due date, currency or line totals.
' Each helper is independent and needs a dialog whose grid has a current cell when it returns Yes.
Imports System.ComponentModel
Imports CustomClass
Partial Public Class AP_DN
    Inherits System.Windows.Forms.Form

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        Try
            BTN_GRID = DGV.att_Button
            Enable(False)

            LoadSysType("AP_IN", {C_TYPE}, {"AP_IN_TT"})
            MyCurrency(1)
            ' Field and Ctr each list 23 entries in matching order. The literal 0 pairs with
            ' T_PAID.T_1, and the discount and two tax percentages pair with TXT_HIDE(0..2).
            ' Adding a column means adding its control at the same position. COALESCE keeps NULLs
            ' out of the controls, and both rates fall back to 1.
            TableName = "dorvolio_ap_dn T1 LEFT JOIN dorvolio_mt_ven T2 ON T1.var_venid = T2.var_id LEFT JOIN dorvolio_mt_cla T3 ON T1.var_claid = T3.var_id"
            OrderBy = "T1.var_id"
            Field = "T1.var_id, COALESCE(T1.var_type, ''), COALESCE(T1.var_venid, ''), COALESCE(T2.var_name, ''), COALESCE(T1.var_claid, ''), COALESCE(T3.var_name, ''), COALESCE(T1.var_status, ''), COALESCE(T1.var_pmtstatus, ''), COALESCE(T1.var_term, ''), COALESCE(T1.var_ref, ''), COALESCE(T1.var_desc, ''), T1.dat_date, T1.dat_due, 0, COALESCE(T1.dou_disper, 0), COALESCE(T1.dou_taxper, 0), COALESCE(T1.dou_taxper1, 0), COALESCE(T1.var_cur, ''), COALESCE(T1.dou_rate, 1), COALESCE(T1.dou_rate1, 1), COALESCE(T1.dou_taxdol, 0), COALESCE(T1.dou_taxdol1, 0), COALESCE(T1.var_po, '')"
            Ctr = {T_ID, C_TYPE, T_VEN, T_VEN_NAME, T_CLA, T_CLA_NAME, L_STATUS, L_PMT, T_TERM, T_REF, T_REM, D_DATE, D_DUE, T_PAID.T_1, TXT_HIDE(0), TXT_HIDE(1), TXT_HIDE(2), T_CUR, T_RATE1, T_RATE2, T_VAT.T_1, T_WHT.T_1, T_PO} 'Include All Control That It Affect Detail Table
            Cond = Nothing
            ModuleID = CType(F.Tag, String)
        Catch ex As Exception
            ' Setup errors are shown as a load message instead of being thrown, so the form still
            ' constructs with whatever settings were assigned before the failure.
            Loading_Message(MSG_TYPE.ERROR_, MSG_KEY.Load_Form, ex.Message)
        End Try

    End Sub
    ''' <summary>
    ''' Created in code rather than by the designer; they serve as Ctr targets for currency and the
    ''' two rates.
    ''' </summary>
    Public T_CUR As New TextBox, T_RATE1 As New TextBox, T_RATE2 As New TextBox
    ''' <summary>
    ''' Three hidden holders for the discount percentage and the two tax percentages read by the
    ''' query.
    ''' </summary>
    Public TXT_HIDE() As TextBox = {New TextBox, New TextBox, New TextBox}
    Public Property ModuleID As String
    Public Sub MyAddNewVendor()
        Dim F As New MT.MT_VEN
        With F : .StartPosition = FormStartPosition.CenterScreen : .ShowInTaskbar = False
            ' New is clicked before showing so the dialog opens on a blank record, and the TAB
            ' moves focus off the first control.
            .M_NEW.PerformClick() : SendKeys.Send("{TAB}")
            If .ShowDialog() = Windows.Forms.DialogResult.Yes Then
                ' The vendor is re-read by the id typed in the dialog. If no row comes back, the
                ' header is left unchanged.
                Dim Dt As DataTable = GetTable("dorvolio_mt_ven", "var_id, COALESCE(var_name, '') AS `var_name`, COALESCE(var_term, '') AS `var_term`, COALESCE(var_cur, '') AS `var_cur`", Nothing, {"var_id", "=", .T_ID.Text.Trim}, Nothing, Nothing)
                If Dt.Rows.Count > 0 Then
                    ' The due date is rebuilt from the new term and the document date before the
                    ' currency is applied and the master totals are recalculated.
                    T_VEN.Text = Dt(0)("var_id") : T_VEN_NAME.Text = Dt(0)("var_name") : T_TERM.Text = Dt(0)("var_term") : D_DUE.Value = SysDueDate(T_TERM.Text.Trim, D_DATE.Value.Date) : T_CUR.Text = Dt(0)("var_cur") : MyCurrency(2) : Calculate_Master()
                End If
            End If
        End With
    End Sub

    Public Sub MyAddNewClass(rr As DataGridViewRow)
        Dim F As New MT.MT_CLA
        With F : .StartPosition = FormStartPosition.CenterScreen : .ShowInTaskbar = False : .M_NEW.PerformClick()
            If .ShowDialog() = Windows.Forms.DialogResult.Yes Then
                ' The dialog's current grid row is taken as the saved record, so a Yes with no
                ' current cell would fail here.
                Dim r As DataGridViewRow = .DGV.Rows(.DGV.CurrentCell.RowIndex)
                ' A Nothing row means the header is the target; otherwise only the row's class
                ' cell is set.
                If IsNothing(rr) Then
                    T_CLA.Text = r.Cells(0).Value : T_CLA_NAME.Text = NullOK(r.Cells(1).Value)
                Else
                    rr.Cells("Class Id").Value = r.Cells(0).Value
                End If
            End If
        End With
    End Sub
    Public Sub MyAddNewTerm()
        Dim F As New MT.MT_PMT_TERM
        With F : .StartPosition = FormStartPosition.CenterScreen : .ShowInTaskbar = False : .M_NEW.PerformClick()
            If .ShowDialog() = Windows.Forms.DialogResult.Yes Then
                Dim r As DataGridViewRow = .DGV.Rows(.DGV.CurrentCell.RowIndex)
                T_TERM.Text = r.Cells(0).Value : D_DUE.Value = SysDueDate(T_TERM.Text.Trim, D_DATE.Value.Date)
            End If
        End With
    End Sub
    Public Sub MyAddNewLocation(rr As DataGridViewRow)
        Dim F As New MT.MT_LOC
        With F : .StartPosition = FormStartPosition.CenterScreen : .ShowInTaskbar = False : .M_NEW.PerformClick()
            If .ShowDialog() = Windows.Forms.DialogResult.Yes Then
                Dim r As DataGridViewRow = .DGV.Rows(.DGV.CurrentCell.RowIndex)
                ' Unlike the class helper, rr must not be Nothing.
                rr.Cells("Location Id").Value = r.Cells(0).Value
            End If
        End With
    End Sub

    Public Sub MyAddNewItem(P1 As Boolean, rr As DataGridViewRow)
        Dim F As New MT.MT_ITE
        With F : .StartPosition = FormStartPosition.CenterScreen : .ShowInTaskbar = False : .M_NEW.PerformClick()
            ' P1 False means an existing line is being given a unit. The item must exist and be
            ' active (tin_inactive = 0), and the dialog opens on its second tab.
            If P1 = False Then
                If Not Exist("dorvolio_mt_ite T1", "T1.var_id", {"T1.var_id", "=", NullOK(rr.Cells("Item Id").Value), "AND", "T1.tin_inactive", "=", 0}, {"item"}, False) Then
                    Loading_Message(MSG_TYPE.Warning_, MSG_KEY.ObjectNotExist, "Item") : Exit Sub
                Else
                    .TC.SelectedTab = .TP2 : ARR_INDEX(3) = INDEX_NUM("dorvolio_mt_ite", NullOK(rr.Cells("Item Id").Value), "")
                End If
            End If
            If .ShowDialog() = Windows.Forms.DialogResult.Yes Then
                If P1 = True Then
                    Dim Dt As DataTable = GetTable("dorvolio_mt_ite T1", "T1.var_id, COALESCE(T1.var_name, '') AS `var_name`", Nothing, {"T1.var_id", "=", .T_ID.Text.Trim}, Nothing, Nothing)
                    If Dt.Rows.Count > 0 Then
                        rr.Cells("Item Id").Value = Dt(0)(0) : rr.Cells("Item Name").Value = Dt(0)(1) : Dim defaults As List(Of Object)
                        ' For Purchase Inventory, the defaults fill description, unit, VAT and
                        ' WHT, and the price goes into column 7.
                        If C_TYPE.Text.Trim = "Purchase Inventory" Then
                            Dim defaultRow As DataRow
                            defaults = MyDefUomAndPrice(rr.Cells("Item Id").Value, "")
                            ' defaults(0) holds the item's default description, UOM, VAT and WHT, and
                            ' defaults(1) holds the price. Calculate_Detail(7, ...) recomputes the line
                            ' after the price lands in column 7.
                            defaultRow = TryCast(defaults(0), DataRow) : rr.Cells("Description").Value = defaultRow("DEF_DESC") : rr.Cells("Uom Id").Value = defaultRow("DEF_UOM") : rr.Cells("VAT").Value = defaultRow("DEF_VAT") : rr.Cells("WHT").Value = defaultRow("DEF_WHT") : rr.Cells(7).Value = defaults(1) : Calculate_Detail(7, rr.Index)
                        End If

                        ' Row 0 takes the header class. Later rows copy from the row above the
                        ' grid's current cell, which assumes rr is the current row.
                        If rr.Index = 0 Then
                            rr.Cells("Class Id").Value = T_CLA.Text.Trim
                        Else
                            Dim prevRow As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex - 1) : rr.Cells("Class Id").Value = prevRow.Cells("Class Id").Value
                            ' In this single-line If, both AC cells are copied under Then and only
                            ' the location is copied under Else.
                            If C_TYPE.Text.Trim = "Additional Costing" Then rr.Cells("AC Id").Value = prevRow.Cells("AC Id").Value : rr.Cells("AC Name").Value = prevRow.Cells("AC Name").Value Else rr.Cells("Location Id").Value = prevRow.Cells("Location Id").Value
                        End If
                        ' Every statement after Then on this line is conditional, so batch and
                        ' location come from BatchLoc only for Additional Costing.
                        If C_TYPE.Text.Trim = "Additional Costing" Then Dim batchLocation() As String = BatchLoc(Dt(0)(0)) : rr.Cells("Batch No").Value = batchLocation(0) : rr.Cells("Location Id").Value = batchLocation(1)
                    End If
                Else
                    ' With no unit row selected, the line is left untouched.
                    If Not IsNothing(.DGV1.CurrentCell) Then
                        Dim r As DataGridViewRow = .DGV1.Rows(.DGV1.CurrentCell.RowIndex)
                        rr.Cells("Uom Id").Value = r.Cells(0).Value
                        ' Re-pricing with the chosen unit replaces column 7 and recomputes the
                        ' line, for Purchase Inventory only.
                        If C_TYPE.Text.Trim = "Purchase Inventory" Then Dim defaults As List(Of Object) = MyDefUomAndPrice(rr.Cells("Item Id").Value, rr.Cells("Uom Id").Value) : rr.Cells(7).Value = defaults(1) : Calculate_Detail(7, rr.Index)
                    End If
                End If
            End If
        End With
    End Sub

    Public Sub MyAddNewAccount(rr As DataGridViewRow)
        Dim F As New MT.MT_ACC
        With F : .StartPosition = FormStartPosition.CenterScreen : .ShowInTaskbar = False : .M_NEW.PerformClick()
            If .ShowDialog() = Windows.Forms.DialogResult.Yes Then
                Dim r As DataGridViewRow = .DGV.Rows(.DGV.CurrentCell.RowIndex)
                If IsNothing(rr) Then
                    T_CLA.Text = r.Cells(0).Value : T_CLA_NAME.Text = NullOK(r.Cells(1).Value)
                Else
                    ' A grid row gets the account id and name, then a class by the same
                    ' row-0/previous-row rule used for items.
                    rr.Cells("Account Id").Value = r.Cells(0).Value : rr.Cells("Account Name").Value = r.Cells(1).Value
                    If rr.Index = 0 Then rr.Cells("Class Id").Value = T_CLA.Text.Trim Else Dim prevRow As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex - 1) : rr.Cells("Class Id").Value = prevRow.Cells("Class Id").Value
                End If
            End If
        End With
    End Sub

End Class
