' Lets the user create a customer, class or payment term in a master-data dialog, then reads the
' new record back from the database into this receipt form's fields. It also reloads the default
' ship address and currency settings, and resets the form for a new document. A new customer fills
' the header, then calls MyShipAddress, MyCurrency(2) and Calculate_Master in that order, because
' each reads fields the step before it set. Click_New calls Enable, Clear and then MyCurrency(1),
' which stores the home currency code in T_TOTAL_FUN.T_2. Later MyCurrency calls build the rate
' label from that code.
Imports CustomClass.CustomModule

Partial Public Class AR_RET
    Inherits System.Windows.Forms.Form



    ''-----------------------------------------------------------------------------------------------------------------------------

    Public Sub MyAddNewCustomer()
        ' A True result from MyPermission ends the method before any dialog is created.
        If MyPermission(FrmRep.NONE, Permission.Add, "MT_CUS") = True Then Exit Sub

        ' The Using block disposes the dialog only after its ID text has been read back below.
        Using OBJ As New MT.MT_CUS
        With OBJ
            .StartPosition = FormStartPosition.CenterScreen
            .ShowInTaskbar = False
            ' The dialog is put into new-record mode before it is shown, and the queued TAB key is
            ' processed once its modal message loop starts.
            .M_NEW.PerformClick()
            SendKeys.Send("{TAB}")
            ' Only a Yes result triggers the lookup, which matches the dialog's ID and skips rows
            ' whose tin_inactive is nonzero (null counts as 0). An empty result leaves every field
            ' unchanged.
            If .ShowDialog() = Windows.Forms.DialogResult.Yes Then
                Dim _Tab As DataTable = GetTable("dorvolio_mt_cus", "var_id, COALESCE(var_name, '') AS `var_name`, COALESCE(var_term, '') AS `var_term`, COALESCE(var_pricecode, '') AS `var_pricecode`, COALESCE(var_cur, '') AS `var_cur`", Nothing, New Object() {"var_id", "=", .T_ID.Text.Trim, "AND", "COALESCE(tin_inactive, 0)", "=", 0}, Nothing, Nothing)
                If _Tab.Rows.Count > 0 Then
                    T_CUS.Text = _Tab(0)("var_id")
                    T_CUS_NAME.Text = _Tab(0)("var_name")
                    T_TERM.Text = _Tab(0)("var_term")
                    ' The due date is recomputed from the new customer's term and the document
                    ' date, so it follows the term just loaded.
                    D_DUE.Value = SysDueDate(T_TERM.Text.Trim, D_DATE.Value.Date)
                    T_PRI_COD.Text = _Tab(0)("var_pricecode")
                    ' MyShipAddress filters on T_CUS, so it must run after the customer ID is set
                    ' above.
                    MyShipAddress()

                    ' T_CUR must hold the customer's currency before MyCurrency(2), because the
                    ' procedure looks up rates by this text.
                    T_CUR.Text = _Tab(0)("var_cur")
                    MyCurrency(2)
                    Calculate_Master()
                End If
            End If
        End With
        End Using

    End Sub

    ''' <summary>
    ''' With rr as Nothing, the new class goes to the header fields. Otherwise only its ID is
    ''' written into that grid row's "Class Id" cell.
    ''' </summary>
    Public Sub MyAddNewClass(ByVal rr As DataGridViewRow)
        If MyPermission(FrmRep.NONE, Permission.Add, "MT_CLA") = True Then Exit Sub

        Using OBJ As New MT.MT_CLA
        With OBJ
            .StartPosition = FormStartPosition.CenterScreen
            .ShowInTaskbar = False
            .M_NEW.PerformClick()
            If .ShowDialog() = Windows.Forms.DialogResult.Yes Then
                ' The new record's key is taken from the first cell of the dialog grid's current
                ' row.
                Dim r As DataGridViewRow = .DGV.Rows(.DGV.CurrentCell.RowIndex)
                ' The name column has no alias, so both values are read by position.
                Dim _Tab As DataTable = GetTable("dorvolio_mt_cla", "var_id, COALESCE(var_name, '')", Nothing, New Object() {"var_id", "=", r.Cells(0).Value, "AND", "COALESCE(tin_inactive, 0)", "=", 0}, Nothing, Nothing)
                If _Tab.Rows.Count > 0 Then
                    If IsNothing(rr) = True Then
                        T_CLA.Text = _Tab(0).Item(0)
                        T_CLA_NAME.Text = _Tab(0).Item(1)
                    Else
                        rr.Cells("Class Id").Value = _Tab(0).Item(0)
                    End If
                End If
            End If
        End With
        End Using

    End Sub

    Public Sub MyAddNewTerm()
        If MyPermission(FrmRep.NONE, Permission.Add, "MT_PMT_TERM") = True Then Exit Sub

        Using OBJ As New MT.MT_PMT_TERM
        With OBJ
            .StartPosition = FormStartPosition.CenterScreen
            .ShowInTaskbar = False
            .M_NEW.PerformClick()
            If .ShowDialog() = Windows.Forms.DialogResult.Yes Then
                Dim r As DataGridViewRow = .DGV.Rows(.DGV.CurrentCell.RowIndex)
                Dim _Tab As DataTable = GetTable("dorvolio_mt_pmt_term", "var_id", Nothing, New Object() {"var_id", "=", r.Cells(0).Value, "AND", "COALESCE(tin_inactive, 0)", "=", 0}, Nothing, Nothing)
                If _Tab.Rows.Count > 0 Then
                    T_TERM.Text = _Tab(0).Item(0)
                    ' The due date is recalculated so it matches the newly created term.
                    D_DUE.Value = SysDueDate(T_TERM.Text.Trim, D_DATE.Value.Date)
                End If
            End If
        End With
        End Using
    End Sub

    Public Sub MyShipAddress()
        ' Looks up the customer's default ship address: type MT-CUS, number equal to the customer
        ' ID, and tin_default 1. Only the first row is used.
        Dim _Tab As DataTable = GetTable("dorvolio_mt_ship_addr", "COALESCE(var_id, ''), COALESCE(var_name, ''), COALESCE(var_addr, '')", Nothing, New Object() {"var_type", "=", "MT-CUS", "AND", "var_num", "=", T_CUS.Text.Trim, "AND", "tin_default", "=", 1}, Nothing, Nothing)
        If _Tab.Rows.Count > 0 Then
            TXT_HIDE(3).Text = _Tab(0).Item(0)
            T_SA.Text = _Tab(0).Item(1)
            T_SA_NAME.Text = _Tab(0).Item(2)
        Else
            ' With no default address, all three fields are cleared so no address stays from a
            ' previous customer.
            ClearCtrl(New Control() {TXT_HIDE(3), T_SA, T_SA_NAME}, True)
        End If
    End Sub

    ''' <summary>
    ''' Action 1 resets to the procedure's currency at rate 1:1. Action 2 also loads rates, and any
    ''' other value keeps the current rate text. Nothing changes when the procedure returns no rows.
    ''' </summary>
    Public Sub MyCurrency(ByVal P_ACTION As Integer)
        Dim _TabCUR As DataSet = GetProcedure("DORVOLIO_PRO_LOAD_CUR_RATE_DEC_NEW", "P1", T_CUR.Text.Trim, "P2", "AR", "P3", D_DATE.Value.Date.ToString("yyyy-MM-dd"))
        If _TabCUR.Tables(0).Rows.Count > 0 Then
            With _TabCUR.Tables(0).Rows(0)
                Select Case P_ACTION
                    Case 1
                        P_DEC_QTY_FUN = .Item("C_DEC_QTY")
                        P_DEC_COST_FUN = .Item("C_DEC_UP")
                        P_DEC_AMT_FUN = .Item("C_DEC_AMT")
                        P_DEC_PER = .Item("C_DEC_PER")

                        ' In home currency, the foreign cost and amount decimals copy the
                        ' functional ones.
                        P_DEC_COST_FOR = P_DEC_COST_FUN
                        P_DEC_AMT_FOR = P_DEC_AMT_FUN

                        T_CUR.Text = .Item("C_CUR")
                        T_RATE1.Text = 1
                        T_RATE2.Text = 1
                        ' For example, a returned code C gives "Exchange Rate : 1 C = 1 C".
                        L_RATE.Text = "Exchange Rate : 1 " & .Item("C_CUR") & " = 1 " & .Item("C_CUR")

                        ' This home-currency code is what the other branch reads when it builds
                        ' the rate label.
                        T_TOTAL_FUN.T_2.Text = .Item("C_CUR")
                    Case Else
                        If P_ACTION = 2 Then
                            T_RATE1.Text = .Item("C_RATE")
                            T_RATE2.Text = .Item("C_VALUE")
                        End If
                        P_DEC_COST_FOR = .Item("C_DEC_UP")
                        P_DEC_AMT_FOR = .Item("C_DEC_AMT")
                        P_DEC_RATE_FOR = .Item("C_DEC_RATE")

                        ' With T_RATE2 = 50, home code H and foreign code F, this gives "1 H = 50
                        ' F". The other branch gives "1 F = 50 H".
                        If .Item("C_TYPE") = "Home To Foreign" Then
                            L_RATE.Text = "Exchange Rate : 1 " & T_TOTAL_FUN.T_2.Text.Trim & " = " & T_RATE2.Text.Trim & " " & T_CUR.Text.Trim
                        Else
                            L_RATE.Text = "Exchange Rate : 1 " & T_CUR.Text.Trim & " = " & T_RATE2.Text.Trim & " " & T_TOTAL_FUN.T_2.Text.Trim
                        End If

                        ' Every document total shows the document currency code as its suffix.
                        T_SUB.T_2.Text = T_CUR.Text.Trim
                        T_DISC.T_2.Text = T_CUR.Text.Trim
                        T_VAT.T_2.Text = T_CUR.Text.Trim
                        T_WHT.T_2.Text = T_CUR.Text.Trim
                        T_TOTAL.T_2.Text = T_CUR.Text.Trim
                        T_PAID.T_2.Text = T_CUR.Text.Trim
                        T_BAL.T_2.Text = T_CUR.Text.Trim
                End Select
                ' When C_DEF is true, the rate button is disabled.
                B_RATE.Enabled = Not .Item("C_DEF")
            End With
        End If

    End Sub



    ''-----------------------------------------------------------------------------------------------------------------------------

    Public Sub Enable(ByVal Enable As Boolean)
        EnableCtrl(Enable, B_DISC, B_WHT, B_VAT, B_CLA, B_PAID, B_CUS, B_EMP, B_PRI_COD, B_TERM, B_SA, C_TYPE, T_TERM, D_DATE, D_DUE, T_REF, T_CLA, T_REM, T_CUS, T_EMP, T_SA, T_SA_NAME, T_PRI_COD, T_PO, T_SO)
        EnableCtrl(Enable, M_SAVE, M_DELETE, M_T, M_PRINT, M_ACTION, M_ACTION_1, M_ACTION_2, M_VIEW, M_T, M_PUR, M_ATTACH, M_GEN)
    End Sub

    Public Sub Clear()
        ClearCtrl(New Control() {D_DATE, D_DUE, T_TERM, L_STATUS, L_PMT_1, L_PMT_2, T_PRI_COD, T_TERM, T_CLA, T_CLA_NAME, T_CUS, T_CUS_NAME, T_REF, T_REM, T_SUB.T_1, T_DISC.T_1, T_VAT.T_1, T_WHT.T_1, T_TOTAL.T_1, T_PAID.T_1, T_BAL.T_1, T_RATE1, T_RATE2, T_SUB.T_2, T_DISC.T_2, T_VAT.T_2, T_WHT.T_2, T_TOTAL.T_2, T_PAID.T_2, T_BAL.T_2, L_VAT, TXT_HIDE(0), TXT_HIDE(1), TXT_HIDE(2), DGV, T_CUR, T_EMP, TXT_HIDE(3), T_SA, T_SA_NAME, T_PRI_COD, T_PO, T_SO, T_EMP_NAME}, True)
        T_LOC.Text = "Location"
        T_LOC_ALL.Text = "All Locations"
        T_QOH.Text = 0
        T_QOH_ALL.Text = 0
    End Sub

    Public Sub Click_New()
        Enable(True)
        Clear()
        C_TYPE.SelectedIndex = 0
        T_ID.Text = "***NEW***"
        L_DISC.Text = "Disc."
        L_VAT.Text = "VAT"
        L_WHT.Text = "ST"
        M_SAVE.Tag = ""

        M_ATTACH.Image = Nothing
        BTN_GRID.Visible = False

        ' The form's index entry is reset to -1 for the unsaved document.
        ARR_INDEX(FormType.FormAR_RET) = -1
        ' Enable(True) turned these menus on above, and they are switched back off while the
        ' document is still ***NEW***.
        EnableCtrl(False, M_DELETE, M_PRINT, M_ACTION, M_VIEW, M_T, M_PUR, M_ATTACH)
        ' This runs after Clear, so it refills the currency, the 1:1 rates and the home-currency
        ' code that later MyCurrency calls depend on.
        MyCurrency(1)
        MyLoadEmployee(New TextBox() {T_EMP, T_EMP_NAME})
    End Sub

End Class
