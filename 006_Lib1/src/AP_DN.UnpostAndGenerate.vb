' Handles debit-note actions: reversing a posted note, opening its journal entry, passing the note
' to a refund form, and filling the note from a purchase record. Each action calls permission or
' lock helpers first and stops when one returns True. To show a record, the code writes an
' ARR_INDEX slot and then clicks the target form's B_N button, so the slot is always set before
' the click. Filling from a purchase loads header fields first, then grid lines, then runs the tax
' and master calculations.
Imports CustomClass
Imports CustomClass.CustomModule

Partial Public Class AP_DN
    Inherits System.Windows.Forms.Form

    '-BUTTON-------------------------------------------------------

    Public Sub Click_Post_Delete()
        Try
            ' Both permission helpers return True to block, so Exit Sub stops before any database
            ' read or change.
            If MyPermission(FrmRep.Form, Permission.Posted, UCase(Me.Name)) Then Exit Sub
            If MyPermissionHideCost() Then Exit Sub

            ' Work goes on only when the note with this ID has status Posted; for any other note
            ' the method ends without a message.
            If Exist("dorvolio_ap_dn", "var_status", New Object() {"var_status", "=", "Posted", "AND", "var_id", "=", T_ID.Text.Trim}, New String() {}, False) Then
                ' The lock check uses the note's own date, so a note dated in a locked period
                ' cannot be reversed.
                If SysLockPeriod("debit note", T_ID.Text.Trim, D_DATE.Value.Date) Then Exit Sub
                If MyEditVendor(Action.Delete) Then Exit Sub

                If Loading_Message(MSG_TYPE.Ques, MSG_KEY.DeletePosted, New String() {"debit note",
                   T_ID.Text.Trim}) = True Then
                    ' The procedure gets the note ID, the current user ID and 0. The log entry and
                    ' success message come only after it returns.
                    ExecuteProcedue("DORVOLIO_PRO_POST_AP_DN_2", "P1", T_ID.Text.Trim, "P2", UID, "P3", 0)
                    MyLog(ModuleType.AP, ActionType.Edit, T_ID.Text.Trim)
                    Loading_Message(MSG_TYPE.Info, MSG_KEY.Success, New String() {"Delete Posted Transaction"})
                    '-----------------------------------------------
                    ARR_INDEX(9) = INDEX_NUM("dorvolio_ap_dn", T_ID.Text.Trim, "")
                    ' ARR_INDEX(9) is written from INDEX_NUM for this note just before B_N is
                    ' clicked on this form.
                    B_N.PerformClick()
                End If


            End If
        Catch ex As Exception
            ' Any exception in the chain is shown with its message. Nothing here undoes a
            ' procedure call that already ran before a later step failed.
            Loading_Message(MSG_TYPE.Err, MSG_KEY.ErrorMessage, New String() {ex.Message})

        End Try
    End Sub

    Public Sub Click_View()
        If MyPermission(FrmRep.Form, Permission.Open, "GL_JE") Then Exit Sub
        Dim T As DataTable
        ' Only a posted note returns a row. A null journal ID comes back as 0, so GL_JE is then
        ' opened with "0".
        T = GetTable("dorvolio_ap_dn T", "COALESCE(T.int_jid, 0)", Nothing, New Object() {"T.var_id", "=", T_ID.Text.Trim, "AND", "T.var_status", "=", "Posted"}, Nothing, Nothing)
        If T.Rows.Count > 0 Then
            ' An open GL_JE child is reused; otherwise a new one is made. Either way it is
            ' attached to F and shown.
            Dim myFrm = GetChild("GL_JE", "GL_JE")
            Dim myTrans As GL_JE = Nothing
            If IsNothing(myFrm) Then
                myTrans = New GL_JE
            Else
                myTrans = DirectCast(myFrm, GL_JE)
            End If
            With myTrans
                .BringToFront()
                .MdiParent = F
                .Show()
                ' Set before B_N is clicked so that GL_JE uses slot 31 for the journal ID read
                ' above.
                ARR_INDEX(31) = INDEX_NUM("dorvolio_gl_je", CStr(T(0)(0)), "")
                .B_N.PerformClick()
            End With
        End If
    End Sub

    ''' <summary>
    ''' Only the M_T1 item is handled; any other menu item does nothing.
    ''' </summary>
    Public Sub Click_Transaction(ByVal sender As System.Windows.Forms.ToolStripMenuItem)
        If sender Is M_T1 Then
            If MyPermission(FrmRep.Form, Permission.Open, "AP_RF") Then Exit Sub
            Dim myFrm = GetChild("AP_RF", "AP_RF")
            Dim myTrans As AP_RF = Nothing
            If IsNothing(myFrm) Then
                myTrans = New AP_RF
            Else
                myTrans = DirectCast(myFrm, AP_RF)
            End If
            With myTrans
                .BringToFront()
                .MdiParent = F
                .Show()
                .WindowState = FormWindowState.Normal
                ' M_NEW is clicked first so the refund form starts a new record before this note's
                ' ID and table name are passed to it.
                .M_NEW.PerformClick()
                .MyGenerateFromDocument(Me.T_ID.Text.Trim, "dorvolio_ap_dn")
            End With
        End If
    End Sub

    Public Sub MyGenerateFromSales(ByVal P1 As String)
        Try
            ' The grid is cleared first, even when no purchase is found, so old lines never mix
            ' with the loaded ones.
            DGV.Rows.Clear()

            ' The left joins keep the purchase row when its vendor or class is missing; the names
            ' then become empty strings.
            Dim DT As DataTable = GetTable("dorvolio_ap_in T1 LEFT JOIN dorvolio_mt_ven T2 ON T1.var_venid = T2.var_id LEFT JOIN dorvolio_mt_cla T4 ON T1.var_claid = T4.var_id",
                                           "COALESCE(T1.var_type, '') AS P_TYPE, T1.dat_date AS P_DATE, T1.dat_due AS P_DUE, COALESCE(T1.var_ref, '') AS P_REF, " &
                                           "COALESCE(T1.var_desc, '') AS P_DESC, COALESCE(T1.var_cur, '') AS P_CUR, COALESCE(T1.var_term, '') AS P_TERM, " &
                                           "COALESCE(T1.dou_disper, 0) AS P_DISC_PER, COALESCE(T1.dou_disdol, 0) AS P_DISC_DOL, COALESCE(T1.dou_taxper, 0) AS P_TAX_PER, " &
                                           "COALESCE(T1.dou_taxdol, 0) AS P_TAX_DOL, COALESCE(T1.dou_taxper1, 0) AS P_TAX_PER_1, COALESCE(T1.dou_taxdol1, 0) AS P_TAX_DOL_1, " &
                                           "COALESCE(T1.var_venid, '') AS P_CUS, COALESCE(T2.var_name, '') AS P_CUS_NAME, COALESCE(T1.var_claid, '') AS P_CLA, " &
                                           "COALESCE(T4.var_name, '') AS P_CLA_NAME, T1.var_id AS P_PO",
                                           Nothing, New Object() {"T1.var_id", "=", P1}, Nothing, Nothing)
            If DT.Rows.Count > 0 Then

                C_TYPE.SelectedItem = DT(0)("P_TYPE")
                T_VEN.Text = CStr(DT(0)("P_CUS"))
                T_VEN_NAME.Text = CStr(DT(0)("P_CUS_NAME"))
                T_CLA.Text = CStr(DT(0)("P_CLA"))
                T_CLA_NAME.Text = CStr(DT(0)("P_CLA_NAME"))
                D_DATE.Value = CDate(DT(0)("P_DATE"))
                D_DUE.Value = CDate(DT(0)("P_DUE"))
                T_REF.Text = CStr(DT(0)("P_REF"))
                T_REM.Text = CStr(DT(0)("P_DESC"))
                T_CUR.Text = CStr(DT(0)("P_CUR"))
                T_TERM.Text = CStr(DT(0)("P_TERM"))
                T_PO.Text = CStr(DT(0)("P_PO"))
                MyCurrency(2)
                '-----------------------------------------
                TXT_HIDE(0).Text = CStr(DT(0)("P_DISC_PER"))
                T_DISC.T_1.Text = ToDoubleFormat(DT(0)("P_DISC_DOL"), P_DEC_AMT_FOR)
                TXT_HIDE(1).Text = CStr(DT(0)("P_TAX_PER"))
                T_VAT.T_1.Text = ToDoubleFormat(DT(0)("P_TAX_DOL"), P_DEC_AMT_FOR)
                TXT_HIDE(2).Text = CStr(DT(0)("P_TAX_PER_1"))
                T_WHT.T_1.Text = ToDoubleFormat(DT(0)("P_TAX_DOL_1"), P_DEC_AMT_FOR)

                L_DISC.Text = "Disc. (" & TXT_HIDE(0).Text.Trim & "%)"
                L_VAT.Text = "VAT (" & TXT_HIDE(1).Text.Trim & "%)"
                L_WHT.Text = "SCT (" & TXT_HIDE(2).Text.Trim & "%)"
                Dim DS As DataSet
                Dim P As String = "AP-DN-GS"
                ' UCase makes the match case-insensitive: "Apply to GL account" picks AP-DN-GL,
                ' and every other type keeps AP-DN-GS.
                If UCase(DT(0)("P_TYPE")) = "APPLY TO GL ACCOUNT" Then P = "AP-DN-GL"

                ' The purchase ID is passed wrapped in single quotes.
                DS = GetProcedure("DORVOLIO_PRO_LOAD_ORDER", "P1", P, "P2", "'" & P1 & "'", "P3", UID, "P4", T_CUR.Text.Trim)
                ' The purchase's lines come in the grid's column order.
                DS.Tables(0).Rows.Cast(Of DataRow)().ToList().ForEach(Sub(iRow As DataRow) DGV.Rows.Add(iRow.ItemArray))

                ' Both calculations run only after every line is in the grid, with tax first.
                Calculate_Tax()
                Calculate_Master()
            End If
        Catch ex As Exception
            ' This error message is shown with an empty argument list, so the exception text is
            ' not passed.
            Loading_Message(MSG_TYPE.Err, MSG_KEY.ErrorMessage, New String() {})
        End Try
    End Sub

End Class
