' Lets this form create master records on the spot and bring each new record back into the current
' document. Each MyAddNew routine checks MyPermission and opens the matching master form already
' in new-record mode. Only when that dialog closes with DialogResult.Yes does it re-read the saved
' id from the database, limited to active rows, and write the result into header controls or into
' the grid row passed in. Choosing a customer then runs MyShipAddress, MyCurrency and
' Calculate_Master in turn, and these share the header controls and the P_DEC_* decimal fields.
' Enable and Clear switch on or reset the same header controls.
Imports CustomClass.CustomModule
Imports System.Data.SqlClient
Imports MySql.Data.MySqlClient

Partial Public Class AR_QUO
    Inherits Form

    Public Sub MyAddNewCustomer()
        ' A True result from MyPermission ends the routine before any form is created. The same
        ' guard opens every MyAddNew routine.
        If MyPermission(FrmRep.NULL_, Permission.ADD, "MT_CUS") = True Then Exit Sub
        Using F As New MT.MT_CUS
        With F
            .StartPosition = FormStartPosition.CenterScreen
            .ShowInTaskbar = False
            .M_NEW.PerformClick()
            ' SendKeys only queues the Tab keystroke. It is processed once ShowDialog starts
            ' pumping messages, so it acts on the dialog and not on this form.
            SendKeys.Send("{TAB}")
            If .ShowDialog = DialogResult.Yes Then
                ' The id is read from the dialog's T_ID while F is still undisposed inside the
                ' Using block. COALESCE turns NULL columns into empty strings, so the Text
                ' assignments below never receive DBNull.
                Dim DT As DataTable = GetTable("dorvolio_mt_cus", "var_id, COALESCE(var_name, '') AS `var_name`, COALESCE(var_term, '') AS `var_term`, COALESCE(var_pricecode, '') AS `var_pricecode`, COALESCE(var_cur, '') AS `var_cur`", Nothing, {"var_id", "=", .T_ID.Text.Trim, "AND", "COALESCE(tin_inactive, 0)", "=", 0}, Nothing, Nothing)
                If DT.Rows.Count > 0 Then
                    T_CUS.Text = DT(0).Item("var_id")
                    T_CUS_NAME.Text = DT(0).Item("var_name")
                    T_TERM.Text = DT(0).Item("var_term")
                    ' The due date is recalculated from the new term and the document date. The
                    ' term is set first because SysDueDate reads it from T_TERM.
                    D_DUE.Value = SysDueDate(T_TERM.Text.Trim, D_DATE.Value.Date)
                    T_PRI_COD.Text = DT(0).Item("var_pricecode")
                    Call MyShipAddress()
                    T_CUR.Text = DT(0).Item("var_cur")
                    ' Action 2 loads the rate for the customer's currency before the totals are
                    ' recomputed.
                    Call MyCurrency(2)
                    Call Calculate_Master()
                End If
            End If
        End With
        End Using
    End Sub
    Public Sub MyAddNewClass(ByVal rr As DataGridViewRow)
        If MyPermission(FrmRep.NULL_, Permission.ADD, "MT_CLA") = True Then Exit Sub
        Using F As New MT.MT_CLA
        With F
            .StartPosition = FormStartPosition.CenterScreen
            .ShowInTaskbar = False
            .M_NEW.PerformClick()
            If .ShowDialog = DialogResult.Yes Then
                ' The newly saved record is taken to be the row under the dialog grid's current
                ' cell.
                Dim R1 As DataGridViewRow = .DGV.Rows(.DGV.CurrentCell.RowIndex)
                Dim DT As DataTable = GetTable("dorvolio_mt_cla", "var_id, COALESCE(var_name, '')", Nothing, {"var_id", "=", R1.Cells(0).Value, "AND", "COALESCE(tin_inactive, 0)", "=", 0}, Nothing, Nothing)
                If DT.Rows.Count > 0 Then
                    ' With no row passed, the class goes into the header fields. With a row
                    ' passed, only that row's Class Id cell is set.
                    If IsNothing(rr) = True Then
                        T_CLA.Text = DT(0).Item(0)
                        T_CLA_NAME.Text = DT(0).Item(1)
                    Else
                        rr.Cells("Class Id").Value = DT(0).Item(0)
                    End If
                End If
            End If
        End With
        End Using
    End Sub
    Public Sub MyAddNewTerm()
        If MyPermission(FrmRep.NULL_, Permission.ADD, "MT_PMT_TERM") = True Then Exit Sub
        Using F As New MT.MT_PMT_TERM
        With F
            .StartPosition = FormStartPosition.CenterScreen
            .ShowInTaskbar = False
            .M_NEW.PerformClick()
            If .ShowDialog = DialogResult.Yes Then
                Dim R1 As DataGridViewRow = .DGV.Rows(.DGV.CurrentCell.RowIndex)
                Dim DT As DataTable = GetTable("dorvolio_mt_pmt_term", "var_id", Nothing, {"var_id", "=", R1.Cells(0).Value, "AND", "COALESCE(tin_inactive, 0)", "=", 0}, Nothing, Nothing)
                If DT.Rows.Count > 0 Then
                    T_TERM.Text = DT(0).Item(0)
                    ' The due date is refreshed here exactly as in MyAddNewCustomer, because the
                    ' term has changed.
                    D_DUE.Value = SysDueDate(T_TERM.Text.Trim, D_DATE.Value.Date)
                End If
            End If
        End With
        End Using
    End Sub
    Public Sub MyAddNewLocation(ByVal rr As DataGridViewRow)
        If MyPermission(FrmRep.NULL_, Permission.ADD, "MT_LOC") = True Then Exit Sub
        Using F As New MT.MT_LOC
        With F
            .StartPosition = FormStartPosition.CenterScreen
            .ShowInTaskbar = False
            .M_NEW.PerformClick()
            If .ShowDialog = DialogResult.Yes Then
                Dim R1 As DataGridViewRow = .DGV.Rows(.DGV.CurrentCell.RowIndex)
                Dim DT As DataTable = GetTable("dorvolio_mt_loc", "var_id", Nothing, {"var_id", "=", R1.Cells(0).Value, "AND", "COALESCE(tin_inactive, 0)", "=", 0}, Nothing, Nothing)
                ' rr is used without a Nothing check, so callers must pass a grid row.
                If DT.Rows.Count > 0 Then rr.Cells("Location Id").Value = DT(0).Item(0)
            End If
        End With
        End Using
    End Sub
    Public Sub MyAddNewItem(ByVal P1 As Boolean, ByVal rr As DataGridViewRow)
        If MyPermission(FrmRep.NULL_, Permission.ADD, "MT_ITE") = True Then Exit Sub
        Using F As New MT.MT_ITE
        With F
            .StartPosition = FormStartPosition.CenterScreen
            .ShowInTaskbar = False
            .M_NEW.PerformClick()
            ' P1 False means the dialog opens on the existing item in rr rather than a new one.
            ' The item must still exist and be active, otherwise the access message is shown and
            ' Exit Sub leaves the Using block, which disposes F.
            If P1 = False Then
                If Not Exist("dorvolio_mt_ite T1", "T1.var_id", {"T1.var_id", "=", CustomClass.CustomModule.NullOK(rr.Cells("Item Id").Value), "AND", "COALESCE(T1.tin_inactive, 0)", "=", 0}, {"item"}, False) Then Loading_Message(MSG_TYPE.AccessDenied, MSG_KEY.Permission, "Item") : Exit Sub
                ' The dialog is switched to its TP2 tab before it is shown.
                .TC.SelectedTab = .TP2
                ARR_INDEX(3) = INDEX_NUM("dorvolio_mt_ite", CustomClass.CustomModule.NullOK(rr.Cells("Item Id").Value), "")
            End If
            If .ShowDialog = DialogResult.Yes Then
                If P1 = True Then
                    Dim DT As DataTable = GetTable("dorvolio_mt_ite T1", "T1.var_id, COALESCE(T1.var_name, '') AS `var_name`", Nothing, {"T1.var_id", "=", .T_ID.Text.Trim, "AND", "COALESCE(T1.tin_inactive, 0)", "=", 0}, Nothing, Nothing)
                    If DT.Rows.Count > 0 Then
                        rr.Cells("Item Id").Value = DT(0).Item(0)
                        rr.Cells("Item Name").Value = DT(0).Item(1)
                        If C_TYPE.Text.Trim = "General Item Sale" Then
                            ' AR(0) is read as a DataRow of DEF_* defaults and AR(1) is written to
                            ' column 7. TryCast yields Nothing if AR(0) is not a DataRow.
                            Dim AR As List(Of Object) = MyDefUomAndPrice(DT(0).Item(0), "")
                            Dim R1 As DataRow = TryCast(AR(0), DataRow)
                            rr.Cells("Description").Value = R1.Item("DEF_DESC")
                            rr.Cells("Uom Id").Value = R1.Item("DEF_UOM")
                            rr.Cells("VAT").Value = R1.Item("DEF_VAT")
                            rr.Cells("WHT").Value = R1.Item("DEF_SCT")
                            rr.Cells("Comparative Price").Value = R1.Item("DEF_COM_PRICE")
                            rr.Cells(7).Value = AR(1)
                            ' Calculate_Detail receives the column index just changed and the row
                            ' index, so the row's amounts follow the new price.
                            Call Calculate_Detail(7, rr.Index)
                        End If
                        ' The first row takes its class from the header T_CLA. Any later row
                        ' copies Class Id and Location Id from the row above the grid's current
                        ' cell, not the row above rr, so rr is expected to be the current row.
                        If rr.Index = 0 Then : rr.Cells("Class Id").Value = T_CLA.Text.Trim : Else : Dim R2 As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex - 1) : rr.Cells("Class Id").Value = R2.Cells("Class Id").Value : rr.Cells("Location Id").Value = R2.Cells("Location Id").Value : End If
                    End If
                Else
                    ' In the existing-item case only a unit chosen in DGV1 is applied. Without a
                    ' current cell in DGV1 the row stays unchanged.
                    If IsNothing(.DGV1.CurrentCell) = False Then
                        Dim R2 As DataGridViewRow = .DGV1.Rows(.DGV1.CurrentCell.RowIndex)
                        rr.Cells("Uom Id").Value = R2.Cells(0).Value
                        If C_TYPE.Text.Trim = "General Item Sale" Then
                            ' Defaults are looked up for the chosen unit this time, so only the
                            ' comparative price and column 7 are refreshed.
                            Dim AR As List(Of Object) = MyDefUomAndPrice(rr.Cells("Item Id").Value, rr.Cells("Uom Id").Value)
                            Dim R1 As DataRow = TryCast(AR(0), DataRow)
                            rr.Cells("Comparative Price").Value = R1.Item("DEF_COM_PRICE")
                            rr.Cells(7).Value = AR(1)
                            Call Calculate_Detail(7, rr.Index)
                        End If
                    End If
                End If
            End If
        End With
        End Using
    End Sub
    Public Sub MyAddNewAccount(ByVal rr As DataGridViewRow)
        If MyPermission(FrmRep.NULL_, Permission.ADD, "MT_ACC") = True Then Exit Sub
        Using F As New MT.MT_ACC
        With F
            .StartPosition = FormStartPosition.CenterScreen
            .ShowInTaskbar = False
            .M_NEW.PerformClick()
            If .ShowDialog = DialogResult.Yes Then
                Dim R1 As DataGridViewRow = .DGV.Rows(.DGV.CurrentCell.RowIndex)
                Dim DT As DataTable = GetTable("dorvolio_mt_acc", "var_id, COALESCE(var_name, '')", Nothing, {"var_id", "=", R1.Cells(0).Value, "AND", "COALESCE(tin_inactive, 0)", "=", 0}, Nothing, Nothing)
                If DT.Rows.Count > 0 Then
                    rr.Cells("Account Id").Value = DT(0).Item(0)
                    rr.Cells("Account Name").Value = DT(0).Item(1)
                    If rr.Index = 0 Then : rr.Cells("Class Id").Value = T_CLA.Text.Trim : Else : Dim R2 As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex - 1) : rr.Cells("Class Id").Value = R2.Cells("Class Id").Value : End If
                End If
            End If
        End With
        End Using
    End Sub
    Public Sub MyShipAddress()
        ' Only the customer's default address for type MT-CUS is read, with each column coalesced
        ' to an empty string.
        Dim DT As DataTable = GetTable("dorvolio_mt_ship_addr", "COALESCE(var_id, ''), COALESCE(var_name, ''), COALESCE(var_addr, '')", Nothing, {"var_type", "=", "MT-CUS", "AND", "var_num", "=", T_CUS.Text.Trim, "AND", "tin_default", "=", 1}, Nothing, Nothing)
        ' When no default address exists, the hidden id and both address fields are cleared, so a
        ' previous customer's address never remains.
        If DT.Rows.Count > 0 Then : TXT_HIDE(3).Text = DT(0).Item(0) : T_SA.Text = DT(0).Item(1) : T_SA_NAME.Text = DT(0).Item(2) : Else : ClearCtrl({TXT_HIDE(3), T_SA, T_SA_NAME}, True) : End If
    End Sub
    Public Sub MyCurrency(ByVal P_ACTION As Integer)
        ' The stored procedure receives the currency, the fixed code AR and the document date
        ' formatted as yyyy-MM-dd. An empty first table leaves every control and decimal field
        ' untouched.
        Dim DT As DataSet = GetProcedure("DORVOLIO_PRO_LOAD_CUR_RATE_DEC_NEW", "P1", T_CUR.Text.Trim, "P2", "AR", "P3", D_DATE.Value.Date.ToString("yyyy-MM-dd"))
        If DT.Tables(0).Rows.Count > 0 Then
            Dim R As DataRow = DT.Tables(0).Rows(0)
            Select Case P_ACTION
                ' Action 1 treats the currency as the home currency. Foreign decimals copy the
                ' functional ones and both rates become 1, for example "Exchange Rate : 1 X = 1
                ' X".
                Case 1
                    P_DEC_QTY_FUN = R.Item("C_DEC_QTY")
                    P_DEC_COST_FUN = R.Item("C_DEC_UP")
                    P_DEC_AMT_FUN = R.Item("C_DEC_AMT")
                    P_DEC_PER = R.Item("C_DEC_PER")
                    P_DEC_QTY_FOR = P_DEC_QTY_FUN
                    P_DEC_COST_FOR = P_DEC_COST_FUN
                    P_DEC_AMT_FOR = P_DEC_AMT_FUN
                    T_CUR.Text = R.Item("C_CUR")
                    T_RATE1.Text = 1
                    T_RATE2.Text = 1
                    L_RATE.Text = "Exchange Rate : 1 " & R.Item("C_CUR") & " = 1 " & R.Item("C_CUR")
                    T_TOTAL_FUN.T_2.Text = R.Item("C_CUR")
                Case Else
                    ' Only action 2 loads the rate values. Any other action, such as 3, keeps the
                    ' rate text already shown but still refreshes the decimals, the label and the
                    ' currency captions.
                    If P_ACTION = 2 Then T_RATE1.Text = R.Item("C_RATE") : T_RATE2.Text = R.Item("C_VALUE")
                    P_DEC_QTY_FOR = R.Item("C_DEC_QTY")
                    P_DEC_COST_FOR = R.Item("C_DEC_UP")
                    P_DEC_AMT_FOR = R.Item("C_DEC_AMT")
                    P_DEC_RATE_FOR = R.Item("C_DEC_RATE")
                    ' For Home To Foreign the label reads 1 home = T_RATE2 foreign. Otherwise it
                    ' reads 1 foreign = T_RATE2 home.
                    If R.Item("C_TYPE") = "Home To Foreign" Then
                        L_RATE.Text = "Exchange Rate : 1 " & T_TOTAL_FUN.T_2.Text.Trim & " = " & T_RATE2.Text.Trim & " " & T_CUR.Text.Trim
                    Else
                        L_RATE.Text = "Exchange Rate : 1 " & T_CUR.Text.Trim & " = " & T_RATE2.Text.Trim & " " & T_TOTAL_FUN.T_2.Text.Trim
                    End If
                    T_SUB.T_2.Text = T_CUR.Text.Trim
                    T_DISC.T_2.Text = T_CUR.Text.Trim
                    T_VAT.T_2.Text = T_CUR.Text.Trim
                    T_WHT.T_2.Text = T_CUR.Text.Trim
                    T_TOTAL.T_2.Text = T_CUR.Text.Trim
                    T_PAID.T_2.Text = T_CUR.Text.Trim
                    T_BAL.T_2.Text = T_CUR.Text.Trim
            End Select
            ' The rate button is disabled whenever the procedure marks the result as the default
            ' (C_DEF).
            B_RATE.Enabled = Not R.Item("C_DEF")
        End If
    End Sub
    Public Sub Enable(ByVal Enable As Boolean)
        ' Header entry controls and menu commands are switched together by one flag.
        EnableCtrl(Enable, B_DISC, B_WHT, B_VAT, B_CLA, B_CUS, B_PRI_COD, B_TERM, C_TYPE, T_TERM, D_DATE, D_DUE, T_REF, T_CLA, T_REM, T_CUS, B_SA, T_SA, T_SA_NAME, T_CUR, T_EMP, B_EMP, T_PRI_COD, D_DF, D_DT)
        EnableCtrl(Enable, M_SAVE, M_DELETE, M_PRINT, M_COPY, M_COPY_1, M_COPY_2, M_MARK, M_ATTACH, M_TST)
    End Sub
    Public Sub Clear()
        ClearCtrl({D_DATE, D_DUE, T_TERM, L_STATUS, L_STATUS_PMT, T_PRI_COD, T_TERM, T_CLA, TXT_HIDE(3), T_SA, T_SA_NAME, T_CLA_NAME, T_CUS, T_CUS_NAME, T_REF, T_REM, T_SUB.T_1, T_DISC.T_1, T_VAT.T_1, T_WHT.T_1, T_TOTAL.T_1, T_PAID.T_1, T_BAL.T_1, T_SUB.T_2, T_DISC.T_2, T_VAT.T_2, T_WHT.T_2, T_TOTAL.T_2, T_PAID.T_2, T_BAL.T_2, T_RATE1, T_RATE2, T_TOTAL_FUN.T_1, L_VAT, TXT_HIDE(0), TXT_HIDE(1), TXT_HIDE(2), DGV, T_CUR, T_EMP, T_EMP_NAME, T_PRI_COD, D_DF, D_DT}, True)
        ' After ClearCtrl empties the controls, the location captions and on-hand quantities are
        ' reset to their display defaults rather than left blank.
        T_LOC.Text = "Location"
        T_LOC_ALL.Text = "All Locations"
        T_QOH.Text = 0
        T_QOH_ALL.Text = 0
    End Sub

End Class
