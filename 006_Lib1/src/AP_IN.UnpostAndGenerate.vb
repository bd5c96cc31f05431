' Form-side handlers for a purchase invoice: reversing a posted invoice, opening its journal
' entry, adding extra costs, and filling the invoice from purchase orders or a purchase request.
' Each handler reads the invoice id from T_ID and the type from C_TYPE. The order and request
' loaders share the stored procedure DORVOLIO_PRO_LOAD_ORDER, choosing a GL or PI mode string from
' the type, and add each returned row's ItemArray straight into the grid, so the result columns
' must match the grid's column order. Loaded lines are followed by Calculate_Master, while
' reversing a post reloads the record through ARR_INDEX(7) and the B_N button.
Imports CustomClass
Imports CustomClass.CustomModule

Partial Public Class AP_IN
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reverses the posting of the current invoice. MyPermission and MyPermissionHideCost return
    ''' True to refuse, so each True ends the handler silently. Nothing happens either unless the
    ''' stored row has status Posted.
    ''' </summary>
    Public Sub Click_Post_Delete()
        Try
            If MyPermission(FrmRep.Rep_Yes, Permission.Post_Delete, UCase(Me.Name)) Then
                Exit Sub
            End If
            If MyPermissionHideCost() Then
                Exit Sub
            End If
            If Exist("dorvolio_ap_in", "var_status", {"var_status", "=", "Posted", _
                "AND", "var_id", "=", T_ID.Text.Trim()}, New String() {}, False) Then
                ' A True from the lock-period, vendor or negative-stock check means the reversal
                ' must not go ahead, so each one exits before anything is changed.
                If SysLockPeriod("purchase", T_ID.Text.Trim(), D_DATE.Value.Date) Then
                    Exit Sub
                End If
                If MyEditVendor(1) Then Exit Sub
                If C_TYPE.Text.Trim() = "Purchase Inventory" Then
                    ' The DELETEPOST negative check runs only for Purchase Inventory invoices.
                    If SysNegativeMsg("AP-IN", T_ID.Text.Trim(), "DELETEPOST") Then Exit Sub
                End If

                ' Nothing changes unless the user confirms. The unposting procedure runs first
                ' with P3 set to 0, and only then is payment status recomputed for the same id and
                ' currency.
                If (Loading_Message(MSG_TYPE.QUESTION, MSG_KEY.Delete_Posted_Transaction, "purchase", T_ID.Text.Trim())) Then
                    ExecuteProcedue("DORVOLIO_PRO_POST_AP_IN_2", "P1", T_ID.Text.Trim(), _
                                    "P2", UID, "P3", 0)

                    ' ap_debit / ar_credit payment status
                    ExecuteProcedue("DORVOLIO_PRO_UPDATE_PMT_STATUS", "P1", "AP-IN", _
                                    "P2", T_ID.Text.Trim(), "P3", T_CUR.Text.Trim())

                    MyLog(2, 5, T_ID.Text.Trim())
                    Loading_Message(MSG_TYPE.INFORMATION, MSG_KEY.Complete, "Delete Posted Transaction")

                    ' Storing the record's index in slot 7 and clicking B_N reloads the invoice,
                    ' so the form shows its new status.
                    ARR_INDEX(7) = INDEX_NUM("dorvolio_ap_in", T_ID.Text.Trim())
                    B_N.PerformClick()
                End If
            End If
            Exit Sub
        Catch ex As Exception
            ' Any failure, including one raised by either procedure, is shown as a message instead
            ' of propagating.
            Loading_Message(MSG_TYPE.MSG_ERROR, MSG_KEY.MSG_EXCEPTION, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Opens the journal entry linked to a posted invoice. int_jid is read only for a Posted row,
    ''' and a null id comes back as 0. When no posted row matches, nothing opens.
    ''' </summary>
    Public Sub Click_View()
        If MyPermission(FrmRep.Rep_Yes, Permission.View, "GL_JE") Then Exit Sub
        Dim dtbJE As DataTable = GetTable("dorvolio_ap_in T", "COALESCE(T.int_jid, 0)", _
            Nothing, {"T.var_id", "=", T_ID.Text.Trim(), "AND", "T.var_status", "=", _
            "Posted"})

        If dtbJE.Rows.Count > 0 Then
            ' An already open GL_JE child is reused rather than a second one being created.
            Dim FRM As Form = GetChild("GL_JE", "GL_JE")
            Dim child As GL_JE = Nothing
            If IsNothing(FRM) Then
                child = New GL_JE()
            Else
                child = CType(FRM, GL_JE)
            End If
            With child
                .BringToFront()
                .MdiParent = F
                .Show()
                ' Slot 31 of ARR_INDEX carries the journal's index, and clicking B_N on GL_JE
                ' moves it to that entry.
                ARR_INDEX(31) = INDEX_NUM("dorvolio_gl_je", dtbJE(0)(0))
                .B_N.PerformClick()
            End With
        End If
    End Sub
    Public Sub Click_AddCost()
        Try
            ' The extra-cost dialog opens only for Purchase Inventory invoices, compared
            ' case-insensitively. Any other type gets an invalid-type warning.
            If C_TYPE.Text.Trim().ToLower() = "purchase inventory" Then
                If MyPermissionHideCost() Then Exit Sub
                Dim F As New AP_IN_COST()
                With F
                    ' Param is filled by position: invoice id, P_DEC_QTY_FUN, P_DEC_AMT_FUN, then
                    ' the rate parsed without rounding. The dialog must read them in that order.
                    .Param.Add(T_ID.Text.Trim())
                    .Param.Add(P_DEC_QTY_FUN)
                    .Param.Add(P_DEC_AMT_FUN)
                    .Param.Add(ToDoubleNoRound(T_RATE1.Text.Trim()))

                    .T_VEN.Text = T_VEN.Text.Trim()
                    .T_VEN_NAME.Text = T_VEN_NAME.Text.Trim()
                    If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                    End If
                End With
            Else
                Loading_Message(MSG_TYPE.WarningMessage, MSG_KEY.Invalid, "Type")
            End If

        Catch ex As Exception
            Loading_Message(MSG_TYPE.Error, 9)
        End Try
    End Sub
    ''' <summary>
    ''' Lets the user pick purchase orders and replaces the grid lines with their open lines.
    ''' </summary>
    Public Sub Click_PO()
        Try
            Dim F As New SYS_GEN()
            With F
                .Text = "Finder - Purchase Order"
                .ModuleId = "AP-PO"
                ' Rows are copied into a list before the dialog, so they can be removed later
                ' without changing the collection while it is being walked. The distinct F_CO
                ' values of current lines go into the finder's Param, so a code repeated on three
                ' lines is passed once.
                Dim DGV_ROW = (From row As DataGridViewRow In DGV.Rows Where Not row.IsNewRow Select row).ToList()
                Call (From row In DGV_ROW Select row.Cells(F_CO).Value).Distinct().ToList().ForEach(AddressOf .Param.Add)
                .T_VEN.Text = T_VEN.Text.Trim()
                .T_VEN_NAME.Text = T_VEN_NAME.Text.Trim()
                If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                    T_VEN.Text = .T_VEN.Text.Trim()
                    T_VEN_NAME.Text = .T_VEN_NAME.Text.Trim()
                    '' term & due date
                    Dim dtbTerm As DataTable = GetTable("dorvolio_mt_ven", "COALESCE(var_cur, ''), COALESCE(var_term, '')", _
                        Nothing, {"var_id", "=", T_VEN.Text.Trim()})
                    ' The vendor's currency and term replace the invoice's. For an unknown vendor
                    ' id, these values and the due date stay unchanged. MyCurrency(2) runs after
                    ' T_CUR is set, so it sees the new currency.
                    If dtbTerm.Rows.Count > 0 Then
                        T_TERM.Text = dtbTerm(0)(1)
                        D_DUE.Value = SysDueDate(dtbTerm(0)(1), D_DATE.Value.Date)

                        T_CUR.Text = dtbTerm(0)(0)
                        MyCurrency(2)

                    End If
                    ' A finder row counts as chosen when its tick (column 0) is set.
                    Dim L_PO As List(Of String) = (From D_ROW As DataGridViewRow In .DGV.Rows Where _
                                Not DirectCast(D_ROW, DataGridViewRow).IsNewRow _
                                AndAlso DirectCast(D_ROW, DataGridViewRow).Cells(0).Value Select _
                                CStr(DirectCast(D_ROW, DataGridViewRow).Cells(F_PO).Value)).ToList()

                    ' The chosen PO ids are sent as one quoted SQL list. {"PO1","PO2"} becomes
                    ' "'PO1','PO2'", and an empty selection becomes "''". P3 packs the invoice id
                    ' and user as "id;uid".
                    ' The open lines of the chosen orders, in the grid's columns of the order type.
                    Dim DS As DataSet = GetProcedure("DORVOLIO_PRO_LOAD_ORDER", "P1", If(C_TYPE.Text.Trim = "Apply to GL Account", "AP-IN-PO-GL", "AP-IN-PO-PI"), _
                        "P2", String.Concat("'", String.Join("','", L_PO), "'"), _
                        "P3", String.Concat(T_ID.Text.Trim(), ";", UID), "P4", _
                        T_CUR.Text.Trim())

                    ' When no order is ticked, the grid, T_PO and totals are kept. Otherwise T_PO
                    ' shows the first chosen order, for example PO1 from {PO1,PO2}. The old lines
                    ' are removed before the loaded ones are added, so nothing appears twice.
                    If L_PO.Count > 0 Then
                        T_PO.Text = L_PO(0)
                        DGV_ROW.ForEach(AddressOf DGV.Rows.Remove)

                        DS.Tables(0).Rows.Cast(Of DataRow)().ToList().ForEach(Sub(i As DataRow) DGV.Rows.Add(i.ItemArray))
                        Calculate_Master()
                    End If


                End If
            End With
        Catch ex As Exception
            Loading_Message(MSG_TYPE.Error, 9)
        End Try
    End Sub
    ''' <summary>
    ''' Fills the invoice from purchase request P1, limited to the lines of vendor P2. The grid is
    ''' cleared first, so a request that is not found leaves an empty grid.
    ''' </summary>
    Public Sub MyGenerateFromPurchaseRequest(ByVal P1 As String, Optional P2 As String = "")

        Try
            DGV.Rows.Clear()
            ' The joins repeat the header values once for each detail line of that vendor, and
            ' only the first row is read.
            Dim dtbHead As DataTable = GetTable("dorvolio_ap_pr T1 LEFT JOIN dorvolio_ap_pr_det T2 ON " &
                "T1.var_id = T2.var_id LEFT JOIN dorvolio_mt_ven T3 ON T2.var_venid = T3.var_id " &
                "LEFT JOIN dorvolio_mt_cla T4 ON T1.var_claid = T4.var_id", "COALESCE(T1.var_type, '') " &
                "AS P_TYPE, T1.dat_date AS P_DATE, COALESCE(T1.var_ref, '') AS P_REF, " &
                "COALESCE(T1.var_desc, '') AS P_DESC, COALESCE(T3.var_cur, '') AS P_CUR, COALESCE(T3.var_term, '') AS P_TERM, " &
                "COALESCE(T1.dou_disper, 0) AS P_DISC_PER, COALESCE(T1.dou_disdol, 0) " &
                "AS P_DISC_DOL, COALESCE(T1.dou_taxper, 0) AS P_TAX_PER, COALESCE(T1.dou_taxdol, 0) " &
                "AS P_TAX_DOL, COALESCE(T1.dou_taxper1, 0) AS P_TAX_PER_1, COALESCE(T1.dou_taxdol1, 0) " &
                "AS P_TAX_DOL_1, COALESCE(T2.var_venid, '') AS P_CUS, COALESCE(T3.var_name, '') " &
                "AS P_CUS_NAME, COALESCE(T1.var_claid, '') AS P_CLA, COALESCE(T4.var_name, '') " &
                "AS P_CLA_NAME, COALESCE(T1.var_id, '') AS P_PO", _
            Nothing, {"T1.var_id", "=", P1, "AND", "T2.var_venid", "=", P2})

            ''TYPE,DATE,REF

            If dtbHead.Rows.Count > 0 Then
                C_TYPE.SelectedItem = dtbHead(0)("P_TYPE")
                T_VEN.Text = dtbHead(0)("P_CUS")
                T_VEN_NAME.Text = dtbHead(0)("P_CUS_NAME")
                T_CLA.Text = dtbHead(0)("P_CLA")
                T_CLA_NAME.Text = dtbHead(0)("P_CLA_NAME")
                D_DATE.Value = dtbHead(0)("P_DATE")
                ' The due date is derived after D_DATE is set, so it uses the request's date and
                ' term.
                D_DUE.Value = SysDueDate(dtbHead(0)("P_TERM"), D_DATE.Value.Date)
                T_REF.Text = dtbHead(0)("P_REF")
                T_REM.Text = dtbHead(0)("P_DESC")
                T_CUR.Text = dtbHead(0)("P_CUR")
                T_TERM.Text = dtbHead(0)("P_TERM")

                MyCurrency(2)

                'DISC - VAT - WHT - PER
                TXT_HIDE(0).Text = dtbHead(0)("P_DISC_PER")
                ' The request's percentages go into the hidden boxes in a fixed order: index 0 is
                ' discount, 1 is VAT and 2 is WHT. The labels echo them, so a discount of 5 shows
                ' as "Disc. (5%)".
                TXT_HIDE(1).Text = dtbHead(0)("P_TAX_PER")
                TXT_HIDE(2).Text = dtbHead(0)("P_TAX_PER_1")

                L_DISC.Text = "Disc. (" & TXT_HIDE(0).Text.Trim() & "%)"
                L_VAT.Text = "VAT (" & TXT_HIDE(1).Text.Trim() & "%)"
                L_WHT.Text = "WHT (" & TXT_HIDE(2).Text.Trim() & "%)"

                ' The mode is AP-IN-PR-GL for Apply to GL Account, matched case-insensitively
                ' here, and AP-IN-PR-PI otherwise. P2 quotes the single request id, and P3 packs
                ' "invoice id;vendor", so INV1 and V01 give "INV1;V01".
                Dim PRO_NAME As String = "AP-IN-PR-PI"
                If (UCase(dtbHead(0)("P_TYPE"))) = "APPLY TO GL ACCOUNT" Then
                    PRO_NAME = "AP-IN-PR-GL"
                End If
                Dim DS As DataSet = GetProcedure("DORVOLIO_PRO_LOAD_ORDER", "P1", PRO_NAME, _
                            "P2", "'" & P1 & "'", "P3", T_ID.Text.Trim() & ";" & P2, _
                            "P4", T_CUR.Text.Trim())

                ''DETAIL
                ' The request's open lines come in the grid's column order.
                DS.Tables(0).Rows.Cast(Of DataRow)().ToList().ForEach(Sub(i As DataRow) DGV.Rows.Add(i.ItemArray))
                ' Tax is recalculated first, then the master totals, both over the lines just
                ' added.
                Calculate_Tax()
                Calculate_Master()
            End If
            Exit Sub
        Catch ex As Exception
            ' Errors here are reported as a generic exception message without the exception text.
            Loading_Message(MSG_TYPE.MSG_ERROR, MSG_KEY.MSG_EXCEPTION)
        End Try

    End Sub

End Class
