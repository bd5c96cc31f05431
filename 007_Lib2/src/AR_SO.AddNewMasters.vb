' Lets the AR_SO form create a master record (customer, class, payment term, location, item or
' account) without leaving the document, then copy the saved record into the header or into a grid
' row. Each Add routine checks MyPermission and opens the matching MT dialog after clicking its
' M_NEW. Only when the dialog closes with DialogResult.Yes does it re-read the saved id from the
' database, limited to active rows, and write it to this form. The customer path then runs
' MyShipAddress, MyCurrency and Calculate_Master, while the item and account paths copy class and
' location from the previous grid row. MyCurrency loads rates and decimal places into shared
' P_DEC_* settings and currency labels, and Enable and Clear switch or reset the header and menu
' controls.
Imports MySql.Data.MySqlClient
Imports CustomClass.CustomModule
Imports SYSMAIN._Main
Imports SYSMAIN._Main.CLS
Imports SYSMAIN._REPORT
Partial Public Class AR_SO
    Inherits System.Windows.Forms.Form
#Region "ADD"
    Sub MyAddNewCustomer()
        ' A True result from MyPermission ends the routine before any dialog is created; the same
        ' guard starts every Add routine here.
        If MyPermission(FrmRep.MT_CUS_LOOK_UP, Permission.AllowAddNew, "MT_CUS") Then Exit Sub
        ' Using disposes the dialog when the routine leaves, whatever the dialog result was.
        Using F As New MT.MT_CUS
        With F
            .StartPosition = FormStartPosition.CenterScreen
            .ShowInTaskbar = False
            ' M_NEW is clicked before ShowDialog, so the dialog is already in its new-record state
            ' when it appears.
            .M_NEW.PerformClick()

            ' The TAB keystroke is queued before ShowDialog and is handled once the modal dialog's
            ' message loop runs, which moves focus one control forward.
            SendKeys.Send("{TAB}")
            If .ShowDialog() = Windows.Forms.DialogResult.Yes Then
                ' The id is taken from the dialog's T_ID box and queried again, so only a row that
                ' exists and has tin_inactive 0 is copied (COALESCE counts a null flag as 0). A
                ' null name, term, price code or currency comes back as an empty string.
                Dim DA As DataTable = GetTable("dorvolio_mt_cus", "var_id, COALESCE(var_name, '') AS `var_name`, COALESCE(var_term, '') AS `var_term`, COALESCE(var_pricecode, '') AS `var_pricecode`, COALESCE(var_cur, '') AS `var_cur`", , {"var_id", "=", .T_ID.Text.Trim, "AND", "COALESCE(tin_inactive, 0)", "=", 0})
                If DA.Rows.Count > 0 Then
                    Me.T_CUS.Text = DA(0)("var_id")
                    Me.T_CUS_NAME.Text = DA(0)("var_name")
                    Me.T_TERM.Text = DA(0)("var_term")
                    ' The due date depends on the term, so SysDueDate recomputes it from T_TERM
                    ' and the document date as soon as the term is set.
                    D_DUE.Value = SysDueDate(T_TERM.Text.Trim, D_DATE.Value.Date)
                    Me.T_PRI_COD.Text = DA(0)("var_pricecode")
                    ' MyShipAddress filters on T_CUS, so it must run after T_CUS is assigned
                    ' above.
                    Call MyShipAddress()
                    Me.T_CUR.Text = DA(0)("var_cur")
                    ' T_CUR must hold the customer's currency before MyCurrency(2) runs, because
                    ' the procedure is queried with that code. Calculate_Master comes last so the
                    ' totals use the newly loaded rate and decimals.
                    Call MyCurrency(2)
                    Call Calculate_Master()
                End If
            End If
        End With
        End Using
    End Sub
    Sub MyAddNewClass(ByVal rr As DataGridViewRow)
        If MyPermission(FrmRep.MT_CLA_LOOK_UP, Permission.AllowAddNew, "MT_CLA") Then Exit Sub
        Using F As New MT.MT_CLA
        With F
            .StartPosition = FormStartPosition.CenterScreen
            .ShowInTaskbar = False
            .M_NEW.PerformClick()

            If .ShowDialog() = Windows.Forms.DialogResult.Yes Then
                ' Unlike the customer routine, the new id is read from the first cell of the
                ' dialog's current DGV row.
                Dim r As DataGridViewRow = .DGV.Rows(.DGV.CurrentCell.RowIndex)
                Dim DA As DataTable = GetTable("dorvolio_mt_cla", "var_id, COALESCE(var_name, '')", , {"var_id", "=", r.Cells(0).Value, "AND", "COALESCE(tin_inactive, 0)", "=", 0})
                If DA.Rows.Count > 0 Then
                    ' A Nothing row means the call came from the header, so the id and name fill
                    ' T_CLA and T_CLA_NAME. Otherwise only the grid row's Class Id is set.
                    If IsNothing(rr) Then
                        Me.T_CLA.Text = DA(0)(0)
                        Me.T_CLA_NAME.Text = DA(0)(1)
                    Else
                        rr.Cells("Class Id").Value = DA(0)(0)
                    End If

                End If
            End If
        End With
        End Using
    End Sub
    Sub MyAddNewTerm()
        If MyPermission(FrmRep.MT_PMT_TERM_LOOK_UP, Permission.AllowAddNew, "MT_PMT_TERM") Then Exit Sub
        Using F As New MT.MT_PMT_TERM
        With F
            .StartPosition = FormStartPosition.CenterScreen
            .ShowInTaskbar = False
            .M_NEW.PerformClick()

            If .ShowDialog() = Windows.Forms.DialogResult.Yes Then
                Dim r As DataGridViewRow = .DGV.Rows(.DGV.CurrentCell.RowIndex)
                Dim DA As DataTable = GetTable("dorvolio_mt_pmt_term", "var_id", , {"var_id", "=", r.Cells(0).Value, "AND", "COALESCE(tin_inactive, 0)", "=", 0})
                If DA.Rows.Count > 0 Then
                    Me.T_TERM.Text = DA(0)(0)
                    D_DUE.Value = SysDueDate(T_TERM.Text.Trim, D_DATE.Value.Date)
                End If
            End If
        End With
        End Using
    End Sub
    Sub MyAddNewLocation(ByVal rr As DataGridViewRow)
        If MyPermission(FrmRep.MT_LOC_LOOK_UP, Permission.AllowAddNew, "MT_LOC") Then Exit Sub
        Using F As New MT.MT_LOC
        With F
            .StartPosition = FormStartPosition.CenterScreen
            .ShowInTaskbar = False
            .M_NEW.PerformClick()

            If .ShowDialog() = Windows.Forms.DialogResult.Yes Then
                Dim r As DataGridViewRow = .DGV.Rows(.DGV.CurrentCell.RowIndex)
                Dim DA As DataTable = GetTable("dorvolio_mt_loc", "var_id", , {"var_id", "=", r.Cells(0).Value, "AND", "COALESCE(tin_inactive, 0)", "=", 0})
                If DA.Rows.Count > 0 Then
                    ' rr is used without a Nothing check, so callers must pass a grid row.
                    rr.Cells("Location Id").Value = DA(0)(0)
                End If
            End If
        End With
        End Using
    End Sub
    Sub MyAddNewItem(ByVal P1 As Boolean, ByVal rr As DataGridViewRow) '----P1 IS INDICATE THAT TO ADDNEW ITEM OVER THAT DGV, P1 = 1 LOOKUP TEXT INSERT 
        Dim RU As DataRow, RUL As List(Of Object)
        If MyPermission(FrmRep.MT_ITE_LOOK_UP, Permission.AllowAddNew, "MT_ITE") Then Exit Sub
        Using F As New MT.MT_ITE
        With F
            .StartPosition = FormStartPosition.CenterScreen
            .ShowInTaskbar = False
            .M_NEW.PerformClick()
            ' With P1 False the dialog opens on an existing item instead of a new one. The row's
            ' Item Id must exist and be active; if not, a NotFound warning is shown and the
            ' routine exits before ShowDialog, and Using still disposes the dialog.
            If P1 = False Then
                If Not Exist("dorvolio_mt_ite T1", "T1.var_id", {"T1.var_id", "=", NullOK(rr.Cells("Item Id").Value), "AND", "COALESCE(T1.tin_inactive, 0)", "=", 0}, {"item"}, False) Then Loading_Message(MSG_TYPE.Warning, MSG_KEY.NotFound, {"Item"}) : Exit Sub
                .TC.SelectedTab = .TP2
                ' The INDEX_NUM result is stored in ARR_INDEX(3) after TP2 is selected and before
                ' ShowDialog, so it is in place when the dialog opens.
                ARR_INDEX(3) = INDEX_NUM("dorvolio_mt_ite", NullOK(rr.Cells("Item Id").Value), "") 'GET ARRAY INDEX OF ID, show current record 
            End If
            If .ShowDialog() = Windows.Forms.DialogResult.Yes Then
                ' P1 True copies the new item's id and name into rr. P1 False copies the first
                ' cell of the dialog's current DGV1 row into Uom Id.
                If P1 Then
                    Dim DA As DataTable = GetTable("dorvolio_mt_ite T1", "T1.var_id, COALESCE(T1.var_name, '') AS `var_name`", , {"T1.var_id", "=", .T_ID.Text.Trim, "AND", "COALESCE(T1.tin_inactive, 0)", "=", 0})
                    If DA.Rows.Count > 0 Then
                        rr.Cells("Item Id").Value = DA(0)(0)
                        rr.Cells("Item Name").Value = DA(0)(1)
                        ' Defaults are filled only for the General Item Sale type.
                        ' MyDefUomAndPrice returns a list whose first element is a DataRow of
                        ' defaults and whose second element is written to column 7.
                        If C_TYPE.Text.Trim = "General Item Sale" Then
                            RUL = MyDefUomAndPrice(DA(0)(0), "")
                            RU = TryCast(RUL(0), DataRow)
                            rr.Cells("Description").Value = RU("DEF_DESC")
                            rr.Cells("Uom Id").Value = RU("DEF_UOM")
                            rr.Cells("VAT").Value = RU("DEF_VAT")
                            rr.Cells("WHT").Value = RU("DEF_SCT")
                            rr.Cells("Comparative Price").Value = RU("DEF_COM_PRICE")
                            ' Column 7 is addressed by index, and Calculate_Detail receives the
                            ' same 7 so that the row is recalculated from that cell.
                            rr.Cells(7).Value = RUL(1)
                            Calculate_Detail(7, rr.Index)
                        End If
                        'GET LAST LOCATION AND CLASS IN NEW RECORD  BY LAST ROW
                        If rr.Index = 0 Then
                            rr.Cells("Class Id").Value = T_CLA.Text.Trim
                        Else
                            ' The row above is found through DGV.CurrentCell.RowIndex, so the
                            ' current cell is expected to be on rr's row. On row 0 only the class
                            ' comes from the header, and the location is left as it was.
                            Dim row As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex - 1)
                            rr.Cells("Class Id").Value = row.Cells("Class Id").Value
                            rr.Cells("Location Id").Value = row.Cells("Location Id").Value
                        End If
                    End If
                Else
                    ' If DGV1 has no current cell when the dialog closes, rr is not changed.
                    If IsNothing(.DGV1.CurrentCell) = False Then
                        Dim r As DataGridViewRow = .DGV1.Rows(.DGV1.CurrentCell.RowIndex)
                        rr.Cells("Uom Id").Value = r.Cells(0).Value
                        If C_TYPE.Text.Trim = "General Item Sale" Then
                            ' This lookup passes the chosen Uom Id, whereas the P1 path passes an
                            ' empty string.
                            Dim RUL1 As List(Of Object) = MyDefUomAndPrice(rr.Cells("Item Id").Value, rr.Cells("Uom Id").Value)
                            Dim RU1 As DataRow = TryCast(RUL1(0), DataRow)
                            rr.Cells("Comparative Price").Value = RU1("DEF_COM_PRICE")
                            rr.Cells(7).Value = RUL1(1)
                            Calculate_Detail(7, rr.Index)
                        End If
                    End If
                End If
            End If
        End With
        End Using
    End Sub
    Sub MyAddNewAccount(ByVal rr As DataGridViewRow)
        If MyPermission(FrmRep.MT_ACC_LOOK_UP, Permission.AllowAddNew, "MT_ACC") Then Exit Sub
        Using F As New MT.MT_ACC
        With F
            .StartPosition = FormStartPosition.CenterScreen
            .ShowInTaskbar = False
            .M_NEW.PerformClick()

            If .ShowDialog() = Windows.Forms.DialogResult.Yes Then
                Dim r As DataGridViewRow = .DGV.Rows(.DGV.CurrentCell.RowIndex)
                ' rr is used without a Nothing check here, so this routine also needs a grid row.
                Dim DA As DataTable = GetTable("dorvolio_mt_acc", "var_id, COALESCE(var_name, '')", , {"var_id", "=", r.Cells(0).Value, "AND", "COALESCE(tin_inactive, 0)", "=", 0})
                If DA.Rows.Count > 0 Then
                    rr.Cells("Account Id").Value = DA(0)(0)
                    rr.Cells("Account Name").Value = DA(0)(1)
                    ' As with items, the first row takes the header class and later rows copy the
                    ' class of the row above. Accounts do not copy a location.
                    If rr.Index = 0 Then
                        rr.Cells("Class Id").Value = T_CLA.Text.Trim
                    Else
                        Dim row As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex - 1)
                        rr.Cells("Class Id").Value = row.Cells("Class Id").Value
                    End If
                End If
            End If
        End With
        End Using
    End Sub
#End Region
    Sub MyShipAddress()
        ' Only the customer's default ship address (var_type MT-CUS, tin_default 1) is read. If
        ' several rows match, the first one returned is used.
        Dim DaP As DataTable = GetTable("dorvolio_mt_ship_addr", "COALESCE(var_id, ''), COALESCE(var_name, ''), COALESCE(var_addr, '')", , {"var_type", "=", "MT-CUS", "AND", "var_num", "=", T_CUS.Text.Trim, "AND", "tin_default", "=", 1})
        If DaP.Rows.Count > 0 Then
            ' var_id goes to the hidden TXT_HIDE(3), var_name goes to T_SA and var_addr goes to
            ' T_SA_NAME.
            TXT_HIDE(3).Text = DaP(0)(0)
            Me.T_SA.Text = DaP(0)(1)
            Me.T_SA_NAME.Text = DaP(0)(2)
        Else
            ' When there is no default address, the three controls are cleared so the previous
            ' customer's address does not stay on the form.
            ClearCtrl({TXT_HIDE(3), T_SA, T_SA_NAME}, True)
        End If
    End Sub
    Sub MyCurrency(ByVal P_ACTION As Integer)
        ' The procedure receives the currency code, the module AR and the document date as
        ' yyyy-MM-dd. If it returns no rows, nothing on the form changes, including B_RATE.
        Dim DsP As DataSet = GetProcedure("DORVOLIO_PRO_LOAD_CUR_RATE_DEC_NEW", {"P1", Me.T_CUR.Text.Trim, "P2", "AR", "P3", Me.D_DATE.Value.Date.ToString("yyyy-MM-dd")})
        If DsP.Tables(0).Rows.Count > 0 Then
            Dim R As DataRow = DsP.Tables(0).Rows(0)
            Select Case P_ACTION
                ' Action 1 treats the returned currency as the functional one. The foreign
                ' decimals copy the functional ones, both rates become 1, and the label reads, for
                ' example, "Exchange Rate : 1 USD = 1 USD".
                Case 1
                    P_DEC_QTY_FUN = R("C_DEC_QTY")
                    P_DEC_COST_FUN = R("C_DEC_UP")
                    P_DEC_AMT_FUN = R("C_DEC_AMT")
                    P_DEC_PER = R("C_DEC_PER")

                    P_DEC_QTY_FOR = P_DEC_QTY_FUN
                    P_DEC_COST_FOR = P_DEC_COST_FUN
                    P_DEC_AMT_FOR = P_DEC_AMT_FUN

                    Me.T_CUR.Text = R("C_CUR")
                    Me.T_RATE1.Text = 1
                    Me.T_RATE2.Text = 1

                    Me.L_RATE.Text = "Exchange Rate : 1 " & R("C_CUR") & " = 1 " & R("C_CUR")

                    Me.T_TOTAL_FUN.T_2.Text = R("C_CUR")
                Case Else
                    ' Only action 2 overwrites the rate boxes. Any action other than 1 or 2 keeps
                    ' the rates already on the form but still reloads the foreign decimals and
                    ' refreshes the labels.
                    If P_ACTION = 2 Then
                        Me.T_RATE1.Text = R("C_RATE")
                        Me.T_RATE2.Text = R("C_VALUE")
                    End If

                    P_DEC_QTY_FOR = R("C_DEC_QTY")
                    P_DEC_COST_FOR = R("C_DEC_UP")
                    P_DEC_AMT_FOR = R("C_DEC_AMT")
                    P_DEC_RATE_FOR = R("C_DEC_RATE")

                    ' Example: with T_TOTAL_FUN.T_2 = USD, T_RATE2 = 4100 and T_CUR = KHR, Home To
                    ' Foreign gives "Exchange Rate : 1 USD = 4100 KHR". Any other C_TYPE swaps the
                    ' two codes, giving "1 KHR = 4100 USD".
                    If R("C_TYPE") = "Home To Foreign" Then
                        Me.L_RATE.Text = "Exchange Rate : 1 " & Me.T_TOTAL_FUN.T_2.Text.Trim & " = " & Me.T_RATE2.Text.Trim & " " & Me.T_CUR.Text.Trim
                    Else
                        Me.L_RATE.Text = "Exchange Rate : 1 " & Me.T_CUR.Text.Trim & " = " & Me.T_RATE2.Text.Trim & " " & Me.T_TOTAL_FUN.T_2.Text.Trim
                    End If

                    ' Every document-currency total shows T_CUR, while T_TOTAL_FUN keeps the code
                    ' that action 1 set.
                    Me.T_SUB.T_2.Text = Me.T_CUR.Text.Trim
                    Me.T_DISC.T_2.Text = Me.T_CUR.Text.Trim
                    Me.T_VAT.T_2.Text = Me.T_CUR.Text.Trim
                    Me.T_WHT.T_2.Text = Me.T_CUR.Text.Trim
                    Me.T_TOTAL.T_2.Text = Me.T_CUR.Text.Trim
                    Me.T_PAID.T_2.Text = Me.T_CUR.Text.Trim
                    Me.T_BAL.T_2.Text = Me.T_CUR.Text.Trim
            End Select
            ' B_RATE is disabled whenever C_DEF is true, for every action.
            Me.B_RATE.Enabled = Not R("C_DEF")
        End If
    End Sub
    Sub Enable(ByVal Enable As Boolean)
        ' The first call covers the header inputs and lookup buttons, and the second covers the
        ' menu commands.
        EnableCtrl(Enable, B_DISC, B_WHT, B_VAT, B_CLA, B_CUS, B_PRI_COD, B_TERM, C_TYPE, T_TERM, D_DATE, D_DUE, T_REF, T_CLA, T_REM, T_CUS, B_SA, T_SA, T_SA_NAME, T_CUR, T_EMP, B_EMP, T_PRI_COD, T_PO, T_SO)
        EnableCtrl(Enable, M_SAVE, M_DELETE, M_PRINT, M_COPY, M_COPY_1, M_COPY_2, M_MARK, M_ATTACH, M_GEN, M_TST)
    End Sub
    Sub Clear()
        ' Header fields, totals, rates, hidden fields and the DGV grid are reset together.
        ' T_TOTAL_FUN.T_2 is not in the list, so its currency code remains.
        ClearCtrl({D_DATE, D_DUE, T_TERM, L_STATUS, L_STATUS_PMT, T_PRI_COD, T_TERM, T_CLA, TXT_HIDE(3), T_SA, T_SA_NAME, T_CLA_NAME, T_CUS, T_CUS_NAME, T_REF, T_REM, T_SUB.T_1, T_DISC.T_1, T_VAT.T_1, T_WHT.T_1, T_TOTAL.T_1, T_PAID.T_1, T_BAL.T_1, T_SUB.T_2, T_DISC.T_2, T_VAT.T_2, T_WHT.T_2, T_TOTAL.T_2, T_PAID.T_2, T_BAL.T_2, T_RATE1, T_RATE2, T_TOTAL_FUN.T_1, L_VAT, TXT_HIDE(0), TXT_HIDE(1), TXT_HIDE(2), DGV, T_CUR, T_EMP, T_EMP_NAME, T_PRI_COD, T_PO, T_SO}, True)
        ' The location and T_QOH boxes get fixed default text and 0 instead of being emptied.
        Me.T_LOC.Text = "Location" : Me.T_LOC_ALL.Text = "All Locations"
        Me.T_QOH.Text = 0 : Me.T_QOH_ALL.Text = 0
    End Sub
End Class
