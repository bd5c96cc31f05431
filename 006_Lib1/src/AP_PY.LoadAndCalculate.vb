' Runs the vendor payment form: it loads a saved payment into the header and grid, decides which
' menu commands are usable, and recomputes line and header amounts. Pagination loads the record
' and sets the settlement label. It then calls MyStatus, which reads that label, the status and
' the type, and Calculate_Master, which reads the paid amount already placed in T_PAID.
' Calculate_Detail recalculates one invoice line and always ends in Calculate_Master.
' Calculate_AutoPay spreads an amount over the lines before each one is recalculated. C_TYPE's
' text selects the behavior throughout: invoice lines use columns 5, 8, 9, 10 and 11, and other
' types sum column 4.
Imports MT.CLS
Imports CustomClass.CustomModule
Imports Lib1.CLS
Partial Public Class AP_PY
    Inherits Form

    ''' <summary>
    ''' Starts from every listed command disabled, so each branch names only what it turns on.
    ''' Payments settled at purchase, return or debit note get print and attach, plus view when
    ''' posted. "Applied at Prepayment" is not in that list and follows the status rules. Statuses
    ''' other than OPEN and POSTED, compared in upper case, leave every listed command off.
    ''' </summary>
    Sub MyStatus()
        C_PREFIX.Enabled = False
        EnableCtrl(False, M_SAVE, M_DELETE, M_PRINT, M_ACTION, M_ACTION_1, M_ACTION_2, M_VIEW, M_AUTO, M_CREDIT_GLACC, M_ATTACH, M_T)

        Select Case L_PMT.Text.Trim
            Case "Paid at Purchase", "Applied at Return", "Applied at Debit Note"
                If L_STATUS.Text.ToUpper = "POSTED" Then
                    M_VIEW.Enabled = True
                End If
                EnableCtrl(True, M_PRINT, M_ATTACH)
                Exit Sub
        End Select

        Select Case L_STATUS.Text.ToUpper
            Case "OPEN"
                Select Case C_TYPE.Text.Trim
                    Case "Apply to Purchase Invoice"
                        EnableCtrl(True, M_SAVE, M_DELETE, M_ACTION, M_ACTION_1, M_PRINT, M_AUTO, M_CREDIT_GLACC, M_ATTACH)
                    Case "Prepayment"
                        EnableCtrl(True, M_SAVE, M_DELETE, M_ACTION, M_ACTION_1, M_PRINT, M_ATTACH)
                    Case Else
                        EnableCtrl(True, M_SAVE, M_DELETE, M_ACTION, M_ACTION_1, M_PRINT)
                End Select
                ' The same button posts an open payment and reposts a posted one; its Tag records
                ' which action applies.
                M_ACTION_1.Text = "Post"
                M_ACTION_1.Tag = "POST"
            Case "POSTED"
                Select Case C_TYPE.Text.Trim
                    Case "Apply to Purchase Invoice"
                        EnableCtrl(True, M_ACTION, M_ACTION_1, M_ACTION_2, M_PRINT, M_VIEW, M_CREDIT_GLACC, M_ATTACH)
                    Case "Prepayment"
                        EnableCtrl(True, M_ACTION, M_ACTION_1, M_ACTION_2, M_PRINT, M_VIEW, M_ATTACH, M_T)
                    Case Else
                        EnableCtrl(True, M_ACTION, M_ACTION_1, M_ACTION_2, M_PRINT, M_VIEW, M_ATTACH)
                End Select
                M_ACTION_1.Text = "Repost"
                M_ACTION_1.Tag = "RE-POST"
        End Select
    End Sub

    ''' <summary>
    ''' The grid is cleared first, so a number with no stored record leaves an empty grid and the
    ''' header unchanged.
    ''' </summary>
    Sub Pagination(Num As String, Type As String)
        DT_TEMP.Rows.Clear() : DGV.Rows.Clear()
        If Exist("dorvolio_ap_py", "var_id", {"var_id", "=", Num}, New String() {}, False) Then
            Dim ds As DataSet = GetProcedure("DORVOLIO_PRO_LOAD_PY", {"P1", Num, "P2", Type, "P3", "AP-PY"})
            ds.Tables(0).Rows.Cast(Of DataRow).ToList.ForEach(AddressOf Load_Master)
            Select Case C_TYPE.Text.Trim
                Case "Apply to Purchase Invoice"
                    ' The saved lines are shown as stored: adding them must not run Calculate_Detail,
                    ' which would set the payment of a line ticked Pay to all it owes.
                    RemoveHandler DGV.CellValueChanged, AddressOf DGV_Changed
                    ds.Tables(1).Rows.Cast(Of DataRow).ToList.ForEach(AddressOf Load_Detail)
                    AddHandler DGV.CellValueChanged, AddressOf DGV_Changed
                    ' The first cell of the third table sets the settlement label: 1 purchase, 2
                    ' return, 3 debit note, 4 prepayment. Any other value keeps the label's
                    ' current text, and an empty table clears it.
                    If ds.Tables(2).Rows.Count > 0 Then
                        Select Case ds.Tables(2).Rows(0)(0)
                            Case 1
                                L_PMT.Text = "Paid at Purchase"
                            Case 2
                                L_PMT.Text = "Applied at Return"
                            Case 3
                                L_PMT.Text = "Applied at Debit Note"
                            Case 4
                                L_PMT.Text = "Applied at Prepayment"
                        End Select
                    Else
                        L_PMT.Text = ""
                    End If
                ' Payments to a GL account carry no settlement label.
                Case "Apply to GL Account"
                    L_PMT.Text = ""
                Case "Prepayment"
                    ds.Tables(1).Rows.Cast(Of DataRow).ToList.ForEach(AddressOf Load_GLAcc)
            End Select
            DGV.Columns(2).DefaultCellStyle.Format = "dd-MMM-yyyy"
            M_SAVE.Tag = "SAVE"
            BTN_GRID.Visible = False
            Enable(True)
            'Show Paid
            Dim Paid As Double = ToDouble(GetFunction("DORVOLIO_FUN_AP_PY_PAID", {"P1", "AP-PY", "P2", T_ID.Text.Trim, "P3", P_DEC_AMT_FOR}), P_DEC_AMT_FOR)
            T_PAID.T_1.Text = ToDoubleFormat(Paid, P_DEC_AMT_FOR)
            MyCurrency(3)
            ' Runs after L_PMT is set, since that label decides which commands get enabled.
            MyStatus()
            ' A deleted payment shows no lines, so the following Calculate_Master totals cash,
            ' discount and applied as zero.
            If L_STATUS.Text = "Deleted" Then DGV.Rows.Clear()
            Calculate_Master()
            MyAttachFile("AP_PY\" & T_ID.Text.Trim, L_STATUS.Text.Trim, M_ATTACH)
        End If
    End Sub

    ''' <summary>
    ''' Returns True and lists where the payment is used when the server function reports any use;
    ''' otherwise it returns False. DEL = 1 shows the delete message, and any other value shows the
    ''' vendor-change message.
    ''' </summary>
    Function MyEditVendor(Optional DEL As Integer = 0) As Boolean
        MyEditVendor = False : Dim Edit As String
        Edit = GetFunction("DORVOLIO_FUN_EDIT_VEN_CUS", {"P1", "AP-PY", "P2", T_ID.Text.Trim, "P3", T_VEN.Text.Trim, "P4", DEL})
        If Edit <> "" Then
            If DEL = 1 Then
                MsgBox("You cannot delete posted transaction because it used in:" & vbNewLine & Edit, MsgBoxStyle.Exclamation, AppMsg)
            Else
                MsgBox("You cannot change vendor because used in:" & vbNewLine & Edit, MsgBoxStyle.Exclamation, AppMsg)
            End If
            Return True
        End If
    End Function

    Sub Prefix()
        Dim DT As DataTable = GetProcedure("DORVOLIO_PRO_SYS_PREFIX_CUSTOM").Tables(0)
        ' Keeps only AP-PY rows. CopyToDataTable throws when none match, so at least one such
        ' prefix must exist. The user's default prefix is then selected by UID.
        C_PREFIX.DataSource = DT.Rows.Cast(Of DataRow).Where(Function(X) X.Field(Of String)("Module Id") = "AP-PY").CopyToDataTable
        C_PREFIX.DisplayMember = "Format"
        C_PREFIX.ValueMember = "Module Id"
        C_PREFIX.SelectedValue = GetFunction("DORVOLIO_FUN_PREFIX_CUSTOM_DEF", {"P1", UID, "P2", "AP-PY"})
    End Sub

    Sub Prefix_Refresh(Cmb As ComboBox)
        Dim DT As DataTable = GetProcedure("DORVOLIO_PRO_SYS_PREFIX_CUSTOM").Tables(0)
        ' Rebinding the data source replaces the box's text, so the typed format is saved first
        ' and put back afterward.
        Dim Format As String = Cmb.Text.Trim
        Cmb.DataSource = DT.Rows.Cast(Of DataRow).Where(Function(X) X.Field(Of String)("Module Id") = "AP-PY").CopyToDataTable
        Cmb.DisplayMember = "Format"
        Cmb.ValueMember = "Module Id"
        Cmb.Text = Format
        Cmb.SelectAll()
    End Sub

    Sub Load_Press(P1 As String, P2 As String)
        Try
            ' Only purchase-invoice payments load lines here; other types only get the checkbox
            ' setup below.
            If C_TYPE.Text.Trim = "Apply to Purchase Invoice" Then
                Dim ds As DataSet = GetProcedure("DORVOLIO_PRO_LOAD_PY_PRESS", {"P1", P1, "P2", P2, "P3", "AP-PY", "P4", P_DEC_AMT_FOR})
                DT_TEMP.Rows.Clear() : DGV.Rows.Clear()
                ds.Tables(0).Rows.Cast(Of DataRow).ToList.ForEach(AddressOf Load_LOAD_PRESS_MASTER)
                ds.Tables(1).Rows.Cast(Of DataRow).ToList.ForEach(AddressOf Load_LOAD_PRESS_DETAIL)
                DGV.Columns(2).DefaultCellStyle.Format = "dd-MMM-yyyy"
                ' Auto-pay and GL credit are offered only when no settlement label is set.
                If L_PMT.Text.Trim = "" Then EnableCtrl(True, M_AUTO, M_CREDIT_GLACC)
                ' Places the cursor on the first line's cash column (9), ready for entry.
                If DGV.RowCount > 0 Then DGV.CurrentCell = DGV.Rows(0).Cells(9)
            End If
            ' Runs for every type: each CheckBox hosted inside the grid is passed to
            ' Load_Checkbox.
            DirectCast(DGV, Control).Controls.Cast(Of Control).Where(Function(X) TypeOf X Is CheckBox).ToList.ForEach(AddressOf Load_Checkbox)
        Catch ex As Exception
            Loading_Message(MSG_TYPE.MSG_ERROR, MSG_KEY.MSG_EXCEPTION, {ex.Message})
        End Try
    End Sub

    Sub RemoveZero()
        ' ToList takes a snapshot of the matching rows before Remove_Zero runs, so removing rows
        ' does not disturb the enumeration. Other payment types keep all their lines.
        If C_TYPE.Text.Trim = "Apply to Purchase Invoice" Then
            ' Drops the invoice lines the save did not write: no cash, discount or credit applied.
            DGV.Rows.Cast(Of DataGridViewRow).Where(Function(X) ToDouble(X.Cells(9).Value, P_DEC_AMT_FOR) = 0 AndAlso ToDouble(X.Cells(8).Value, P_DEC_AMT_FOR) = 0 AndAlso
                                                         ToDouble(X.Cells(11).Value, P_DEC_AMT_FOR) = 0).ToList.ForEach(AddressOf Remove_Zero)
        End If
    End Sub

    ''' <summary>
    ''' Invoice and GL payments take the CASH-PMT default, and any other type takes CASH-PMT-PRE.
    ''' The first row supplies the account ID and name; with no row, both fields stay as they were.
    ''' </summary>
    Sub MyDefaultAccount()
        Dim Data As DataTable
        If C_TYPE.Text.Trim = "Apply to Purchase Invoice" OrElse C_TYPE.Text.Trim = "Apply to GL Account" Then
            Data = GetProcedure("DORVOLIO_LOAD_DEF_ACC", {"P1", "CASH-PMT"}).Tables(0)
        Else
            Data = GetProcedure("DORVOLIO_LOAD_DEF_ACC", {"P1", "CASH-PMT-PRE"}).Tables(0)
        End If
        If Data.Rows.Count > 0 Then
            T_ACC.Text = Data(0)(0)
            T_ACC_NAME.Text = Data(0)(1)
        End If
    End Sub

    ''' <summary>
    ''' For an invoice line, remaining = due (5) − discount (8) − applied (11) − cash (9). Example:
    ''' due 500, discount 20, applied 30. Ticking Pay sets cash to 450 and remaining to 0; unticking
    ''' sets cash to 0 and remaining to 450.
    ''' </summary>
    Sub Calculate_Detail(ColInd As Integer, RowInd As Integer)
        Select Case C_TYPE.Text.Trim
            Case "Apply to Purchase Invoice"
                With DGV.Rows(RowInd)
                    If Not .IsNewRow Then
                        'Amount Remaining
                        Dim DueAmt As Double = ToDouble(.Cells(5).Value, P_DEC_AMT_FOR)
                        Dim DiscAmt As Double = ToDouble(.Cells(8).Value, P_DEC_AMT_FOR)
                        Dim AppAmt As Double = ToDouble(.Cells(11).Value, P_DEC_AMT_FOR)
                        ' Only a change to the Pay tick (column 10) rewrites cash. Any other
                        ' column, including the 9 that Calculate_AutoPay passes, keeps the cash
                        ' entered and only recomputes remaining.
                        If ColInd = 10 Then
                            If .Cells(10).Value = True Then
                                .Cells(9).Value = ToDouble(DueAmt - DiscAmt - AppAmt, P_DEC_AMT_FOR)
                            Else
                                .Cells(9).Value = 0.0
                            End If
                        End If
                        .Cells(6).Value = ToDouble(DueAmt - DiscAmt - AppAmt - ToDouble(.Cells(9).Value, P_DEC_AMT_FOR), P_DEC_AMT_FOR)
                    End If
                End With
            ' Other types have no per-line work; only the totals are refreshed.
            Case Else

        End Select
        Calculate_Master()
    End Sub

    Sub Calculate_Master()
        ' The totals start at zero and ignore the new-row placeholder.
        Dim Cash As Double, Disc As Double, Appy As Double, Total As Double
        Select Case C_TYPE.Text.Trim
            Case "Apply to Purchase Invoice"
                DGV.Rows.Cast(Of DataGridViewRow).Where(Function(X) X.IsNewRow = False).ToList.ForEach(Sub(Rows As DataGridViewRow)
                                                                                                           Cash = Cash + ToDouble(Rows.Cells(9).Value, P_DEC_AMT_FOR)
                                                                                                           Disc = Disc + ToDouble(Rows.Cells(8).Value, P_DEC_AMT_FOR)
                                                                                                           Appy = Appy + ToDouble(Rows.Cells(11).Value, P_DEC_AMT_FOR)
                                                                                                       End Sub)
            Case Else
                ' Non-invoice lines have only an amount in column 4, counted as cash, so discount
                ' and applied stay zero.
                DGV.Rows.Cast(Of DataGridViewRow).Where(Function(X) X.IsNewRow = False).ToList.ForEach(Sub(Rows As DataGridViewRow)
                                                                                                           Cash = Cash + ToDouble(Rows.Cells(4).Value, P_DEC_AMT_FOR)
                                                                                                       End Sub)
        End Select
        Total = ToDouble(Cash + Disc + Appy, P_DEC_AMT_FOR)
        T_DISC.T_1.Text = ToDoubleFormat(Disc, P_DEC_AMT_FOR)
        T_CASH.T_1.Text = ToDoubleFormat(Cash, P_DEC_AMT_FOR)
        T_APP.T_1.Text = ToDoubleFormat(Appy, P_DEC_AMT_FOR)
        T_TOTAL_FUN.T_1.Text = ToDoubleFormat(Total, P_DEC_AMT_FOR)
        ' Reformats the paid amount in place so the subtraction below reads a consistently rounded
        ' value.
        T_PAID.T_1.Text = ToDoubleFormat(T_PAID.T_1.Text.Trim, P_DEC_AMT_FOR)
        ' Balance = total − paid. Example: cash 450, discount 20, applied 30 gives total 500; with
        ' 200 paid, the balance is 300.
        T_BAL.T_1.Text = ToDoubleFormat(Total - ToDouble(T_PAID.T_1.Text.Trim, P_DEC_AMT_FOR), P_DEC_AMT_FOR)
    End Sub

    ''' <summary>
    ''' Balance is passed as an array, so the amount left in Balance(0) is visible to the caller.
    ''' Every cash cell is zeroed first, so lines after the money runs out end at 0.
    ''' </summary>
    Sub Calculate_AutoPay(Balance() As Double)

        'Calculate Balance
        DGV.Rows.Cast(Of DataGridViewRow).ToList.ForEach(Sub(R) R.Cells(9).Value = 0.0)
        ' The amount is spread in grid order, the oldest purchase first. Each line takes its open
        ' balance until the rest fits. Example: 1000 over lines open 600 and 700 gives 600, then
        ' 400; what no line takes stays in Balance(0).
        For Each Rows As DataGridViewRow In DGV.Rows
            If Rows.IsNewRow OrElse ToDouble(Balance(0), P_DEC_AMT_FOR) <= 0 Then Exit For
            Changed = False
            Dim Balance_Amount As Double = ToDouble(ToDouble(Rows.Cells(5).Value, P_DEC_AMT_FOR) - ToDouble(Rows.Cells(8).Value, P_DEC_AMT_FOR) - ToDouble(Rows.Cells(11).Value, P_DEC_AMT_FOR), P_DEC_AMT_FOR)
            ' A line never takes more than its own open balance or more than the amount left.
            Rows.Cells(9).Value = Math.Min(Balance_Amount, ToDouble(Balance(0), P_DEC_AMT_FOR))
            Balance(0) = ToDouble(Balance(0) - Rows.Cells(9).Value, P_DEC_AMT_FOR)
            ' Passing column 9 rather than 10 keeps the amount just set and only refreshes
            ' remaining and the totals.
            Calculate_Detail(9, Rows.Index)
        Next
    End Sub

    ''' <summary>
    ''' The final branch covers B_L, the only other handled button. After the move, the record whose
    ''' ID is in T_ID is reloaded with the current type.
    ''' </summary>
    Sub Pagination_Click(sender As Object, e As EventArgs) Handles B_L.Click, B_F.Click, B_P.Click, B_N.Click
        Try
            If sender Is B_F Then
                MOVE_F(TableName, Field, OrderBy, 10, Ctr, Cond, 0)
            ElseIf sender Is B_P Then
                MOVE_P(TableName, Field, OrderBy, 10, Ctr, Cond, 0)
            ElseIf sender Is B_N Then
                MOVE_N(TableName, Field, OrderBy, 10, Ctr, Cond, 0)
            Else
                MOVE_L(TableName, Field, OrderBy, 10, Ctr, Cond, 0)
            End If
            Pagination(T_ID.Text.Trim, C_TYPE.Text.Trim)
        Catch ex As Exception
            Loading_Message(MSG_TYPE.MSG_ERROR, MSG_KEY.MSG_EXCEPTION, {ex.Message})
        End Try
    End Sub

    ''' <summary>
    ''' Routes each handled menu item to its action.
    ''' </summary>
    Sub Menu_Click(sender As Object, e As EventArgs) Handles M_NEW.Click, M_DELETE.Click, M_CREDIT_GLACC.Click, M_CLOSE.Click, M_VIEW.Click, M_PRINT.Click, M_AUTO.Click, M_SAVE.Click, M_ACTION_1.Click, M_ACTION_2.Click, M_ATTACH.Click, M_T1.Click
        If sender Is M_NEW Then
            Click_New()
        ElseIf sender Is M_SAVE Then
            Click_Save()
        ElseIf sender Is M_DELETE Then
            Click_Delete()
        ElseIf sender Is M_AUTO Then
            Click_Auto()
        ElseIf sender Is M_CREDIT_GLACC Then
            Click_Credit_GLAcc()
        ElseIf sender Is M_PRINT Then
            Click_Preview()
        ElseIf sender Is M_ACTION_1 Then
            Click_Post()
        ElseIf sender Is M_ACTION_2 Then
            Click_Post_Delete()
        ElseIf sender Is M_VIEW Then
            Click_View()
        ElseIf sender Is M_T1 Then
            Click_Transaction(sender)
        ElseIf sender Is M_ATTACH Then
            ' ShowDialog blocks until the upload form closes, so the attachment state is refreshed
            ' only after uploads finish.
            Dim Frm As New MT.MT_UPLOAD
            With Frm
                .Param.Add("AP_PY")
                .Param.Add(T_ID.Text.Trim)
                .ShowDialog()
                MyAttachFile("AP_PY\" & T_ID.Text.Trim, L_STATUS.Text.Trim, M_ATTACH)
            End With
        ElseIf sender Is M_CLOSE Then
            Me.Close()
        End If
    End Sub

    Sub ComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles C_TYPE.SelectedIndexChanged
        Dim Cmb As ComboBox = TryCast(sender, ComboBox)
        ' The grid layout and the visible fields are rebuilt for the chosen type before the
        ' per-type grid rules below are applied.
        GridProperty("AP-PY", Cmb.Text.Trim, DGV)
        MyVisible(Cmb.Text.Trim)

        L_ACC.Text = "Cash / Bank Acc. ID"
        Select Case Cmb.Text.Trim
            Case "Apply to Purchase Invoice"
                ' Invoice lines come only from loaded purchases, so users cannot add rows or
                ' delete cells, and column 1 stays in view while scrolling.
                DGV.AllowUserToAddRows = False : DGV.Columns(1).Frozen = True
                DGV.IsAllowUserToDeleteCells = False : B_PAID.Enabled = False
            Case "Prepayment"
                L_ACC.Text = "Prepayment Acc. ID"
                DGV.AllowUserToAddRows = True : DGV.IsAllowUserToDeleteCells = True : B_PAID.Enabled = True
            Case Else
                DGV.AllowUserToAddRows = True : DGV.IsAllowUserToDeleteCells = True : B_PAID.Enabled = False
        End Select
        ' The default account is filled only when the user changes the type through the focused
        ' box; setting the type from code keeps the account already in T_ACC.
        If Cmb.Focused Then MyDefaultAccount()
    End Sub

End Class
