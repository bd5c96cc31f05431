' Runs the delete, preview, copy and cancel-toggle actions of the purchase order form. Each action
' reads the order number from T_ID and works on the dorvolio_ap_po table. Delete and mark write
' the status column directly. The copy actions turn the shown order into an unsaved one by
' resetting T_ID, the M_SAVE tag and ARR_INDEX to -1, then reopening the form for editing. Delete
' and copy-from reposition the form by setting ARR_INDEX and then clicking B_N.
Imports CustomClass

Partial Public Class AP_PO
    Inherits System.Windows.Forms.Form

    Sub Click_Delete()
        Try
            ' A True result from either permission check ends the action before any data is read
            ' or written.
            If MyPermission(FrmRep.AP, Permission.Delete, UCase(Name)) = True Then Exit Sub
            If MyPermissionHideCost() = True Then Exit Sub
            'CHECK STATUS
            Dim P_STR_SEARCH(3) As String
            ' Only orders in one of these four states can be deleted. Any other status, such as
            ' one already Deleted, makes the Exist check fail and nothing happens.
            P_STR_SEARCH(0) = "Open" : P_STR_SEARCH(1) = "Cancelled" : P_STR_SEARCH(2) = "Partially Received" : P_STR_SEARCH(3) = "Fully Received"
            If Exist _
          ("dorvolio_ap_po", "var_status" _
          , New Object() {"var_id", "=", T_ID.Text.Trim _
                  , "AND", "var_status", "IN", P_STR_SEARCH}, New String() {}, False) = True Then
                If Loading_Message(MSG_TYPE.CONFIRM, MSG_KEY.DELETE, New String() {"purchase order", T_ID.Text.Trim}) = True Then
                    ' The row is kept and only its status becomes Deleted. The stored procedure is
                    ' then run with the order number and currency.
                    UpdateTable("dorvolio_ap_po" _
                    , New Object() {"var_id", "=", T_ID.Text.Trim} _
                    , New Object() {"var_status", "Deleted"})
                    ExecuteProcedue("DORVOLIO_PRO_UPDATE_PMT_STATUS", "P1", "AP-PO", "P2", T_ID.Text.Trim, "P3", T_CUR.Text.Trim)
                    MyLog(ModuleType.AP_PO, ActionType.Deleted, T_ID.Text.Trim)
                    Loading_Message(MSG_TYPE.INFORMATION, MSG_KEY.DELETE_SUCCESS, New String() {"purchase order", T_ID.Text.Trim})
                    ' ARR_INDEX is recomputed from the order number before B_N is clicked, so the
                    ' form redisplays from that position.
                    ARR_INDEX(IndexForm.AP_PO) = INDEX_NUM("dorvolio_ap_po", T_ID.Text.Trim, "")
                    B_N.PerformClick()
                End If
            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.ERR, MSG_KEY.EXCEPTION, New String() {ex.Message})
        End Try
    End Sub
    Sub Click_Preview()
        If MyPermission(FrmRep.AP, Permission.Preview, UCase(Name)) = True Then Exit Sub
        If MyPermissionHideCost() = True Then Exit Sub
        Dim rpt As New Rep1.RPT_IN
        With rpt
            .Text = "Purchase Order"
            .Param.Add(T_ID.Text.Trim) ' ID
            .Param.Add(C_TYPE.Text.Trim) ' TYPE
            .Param.Add(T_VEN.Text.Trim) ' VENDOR
            .Param.Add("AP-PO")
            .Param.Add(T_CUR.Text.Trim) ' CURRENCY
            .ShowDialog()
        End With
    End Sub
    Sub Click_Copy_From()
        ' The current number is captured first because loading the chosen order through B_N
        ' overwrites T_ID.
        Dim NEW_ID As String = T_ID.Text.Trim
        Dim dia As New DIALOG
        With dia
            .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_AP_PO"
            .Pro_Param.Add("")
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                Dim dr As DataGridViewRow = .dgv.SelectedRows(0)
                ARR_INDEX(IndexForm.AP_PO) = INDEX_NUM("dorvolio_ap_po", dr.Cells(0).Value, "")
                B_N.PerformClick()
                ' If the number shown before copying already exists, the copy keeps that number
                ' with the Save tag. Otherwise the copy becomes ***NEW*** with an empty tag.
                If Exist("dorvolio_ap_po" _
                , "var_id" _
                , New Object() {"var_id", "=", NEW_ID} _
                , New String() {"purchase order", NEW_ID}, False) = True Then
                    M_SAVE.Tag = "Save"
                    T_ID.Text = NEW_ID
                Else
                    T_ID.Text = "***NEW***"
                    M_SAVE.Tag = ""
                End If
                ' The status labels are cleared, paid is set to zero and balance to the total, so
                ' the copy shows as fully unpaid.
                ClearCtrl(New Control() {L_STATUS, L_STATUS_PMT}, True)
                ARR_INDEX(IndexForm.AP_PO) = -1
                Enable(True)
                EnableCtrl(False, M_DELETE, M_PRINT, M_COPY_1, M_MARK, M_ATTACH)
                T_PAID.T_1.Text = ToDoubleFormat(0, P_DEC_AMT_FOR)
                T_BAL.T_1.Text = T_TOTAL.T_1.Text.Trim
            End If
        End With
    End Sub
    Sub Click_Copy_To()
        ' This is the same reset as at the end of Click_Copy_From, but it keeps the data already
        ' on screen and always starts a new number.
        T_ID.Text = "***NEW***"
        M_SAVE.Tag = ""
        ClearCtrl(New Control() {L_STATUS, L_STATUS_PMT}, True)
        ARR_INDEX(IndexForm.AP_PO) = -1
        Enable(True)
        EnableCtrl(False, M_DELETE, M_PRINT, M_COPY_1, M_MARK, M_ATTACH)
        T_PAID.T_1.Text = ToDoubleFormat(0, P_DEC_AMT_FOR)
        T_BAL.T_1.Text = T_TOTAL.T_1.Text.Trim
    End Sub
    Sub Click_Mark()
        ' Fully Received orders are filtered out, so an empty table leaves them unchanged.
        Dim dt As DataTable = GetTable("dorvolio_ap_po", "var_status" _
                                       , Nothing, New Object() {"var_id", "=", T_ID.Text.Trim _
                                                        , "AND", "var_status", "<>", "Fully Received"}, Nothing, Nothing)
        If dt.Rows.Count > 0 Then
            ' The status toggles: Cancelled becomes Open, and any other returned status, for
            ' example Partially Received, becomes Cancelled.
            If dt(0)(0) = "Cancelled" Then
                UpdateTable("dorvolio_ap_po", New Object() {"var_id", "=", T_ID.Text.Trim} _
                            , New Object() {"var_status", "Open"})
                L_STATUS.Text = "Open"
            Else
                UpdateTable("dorvolio_ap_po", New Object() {"var_id", "=", T_ID.Text.Trim} _
                            , New Object() {"var_status", "Cancelled"})
                L_STATUS.Text = "Cancelled"
            End If
            ' MyStatus is called only when a status was actually written.
            MyStatus()
        End If
    End Sub
End Class
