' Handles cash advance clearance on this form: it fills the grid with an employee's open advances,
' checks the ticked lines before a save, writes them as detail rows, and reloads saved
' transactions. MyGenerateFromSales and Load_Press fill DGV from a stored procedure with every
' tick cleared. Permission_Save returns True to block a save, and Insert_Detail replaces the
' transaction's rows in dorvolio_cb_cac_det. Pagination reloads a saved transaction with its saved
' ticks, then MyStatus sets the menu items from status and type, and Click_View opens the posted
' journal entry. The grid columns COL_INDICATOR, COL_NUMA, COL_AMOUNT and COL_BAL are shared by
' the methods, and most of them act only when C_TYPE is "Apply to Cash Advance".
Imports MySql.Data.MySqlClient
Imports CustomClass
Imports CustomClass.CustomModule

Partial Public Class CB_CAC
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Declared WithEvents so its events can be bound with Handles clauses; Pagination hides it
    ''' once a saved record is shown.
    ''' </summary>
    Private WithEvents BTN_GRID As System.Windows.Forms.Button

#Region "Click_View"

    ''' <summary>
    ''' Opens the journal entry of this transaction only when its status is Posted; otherwise the
    ''' query returns no row and nothing happens. The method also exits when MyPermission returns
    ''' True for GL_JE.
    ''' </summary>
    Sub Click_View()
        With Me
            If MyPermission(FrmRep.None, Permission.Read_Only, "GL_JE") = True Then Exit Sub

            ' COALESCE turns a missing journal id into 0, so DT(0)(0) is never DBNull when it is
            ' passed to INDEX_NUM.
            Dim DT As DataTable = GetTable(
               "dorvolio_cb_cac T",
               "COALESCE(T.int_jid, 0)",
               Nothing,
               "T.var_id", "=", .T_ID.Text.Trim,
               "AND",
               "T.var_status", "=", "Posted")
            If DT.Rows.Count > 0 Then
                Dim frm As Form = CustomClass.CustomModule.GetChild("GL_JE", "GL_JE")
                Dim Journal As GL_JE = Nothing
                ' A GL_JE child returned by GetChild is reused instead of a second window being
                ' created.
                If IsNothing(frm) Then Journal = New GL_JE Else Journal = CType(frm, GL_JE)

                With Journal
                    .BringToFront()
                    .MdiParent = CustomClass.CustomModule.F
                    .Show()
                    ' ARR_INDEX(FrmRep.GL_JE) is set before B_N is clicked, so the click works from the
                    ' journal entry found above.
                    ARR_INDEX(FrmRep.GL_JE) = INDEX_NUM("dorvolio_gl_je", DT(0)(0))
                    .B_N.PerformClick()
                End With
            End If
        End With
    End Sub

#End Region

#Region "Generate From Sales"

    ''' <summary>
    ''' P1 is a cash advance id in dorvolio_cb_car. The header is filled from it, that employee's open
    ''' advances are loaded, and the row for P1 is ticked.
    ''' </summary>
    Sub MyGenerateFromSales(ByVal P1 As String)
        Try
            ' The grid is cleared first, so if the advance id is not found, no lines from the
            ' previous document remain.
            DGV.Rows.Clear()
            ' Each column is wrapped in COALESCE to '', so the text boxes below get strings rather
            ' than DBNull when a join finds no match or a field is empty.
            Dim dt As DataTable = GetTable("dorvolio_cb_car T1 LEFT JOIN dorvolio_mt_emp T2 ON T1.var_empid = T2.var_id " _
                                           & "LEFT JOIN dorvolio_mt_cla T4 ON T1.var_claid = T4.var_id",
                                           "COALESCE(T1.var_cur, '') AS P_CUR, " _
                                           & "COALESCE(T1.var_empid, '') AS P_CUS, COALESCE(T2.var_name, '') AS P_CUS_NAME, " _
                                           & "COALESCE(T1.var_claid, '') AS P_CLA, COALESCE(T4.var_name, '') AS P_CLA_NAME",
                                           Nothing,
                                           "T1.var_id", "=", P1)
            If dt.Rows.Count > 0 Then
                T_EMP.Text = dt(0)("P_CUS")
                T_EMP_NAME.Text = dt(0)("P_CUS_NAME")
                T_CLA.Text = dt(0)("P_CLA")
                T_CLA_NAME.Text = dt(0)("P_CLA_NAME")
                T_CUR.Text = dt(0)("P_CUR")
                MyCurrency(2)
                ' Load_Press fills the grid only for the "Apply to Cash Advance" type. For any
                ' other type, Indicator below stays Nothing and nothing is ticked.
                Load_Press(T_EMP.Text.Trim, "***NEW***")
                ' When several rows have COL_TRANS_NO equal to P1, only the first is made current
                ' and ticked.
                Dim Indicator As DataGridViewCell = DGV.Rows.Cast(Of DataGridViewRow)().Where(Function(row) row.Cells("COL_TRANS_NO").Value = P1).Select(Function(row) row.Cells("COL_INDICATOR")).FirstOrDefault
                If Not IsNothing(Indicator) Then
                    DGV.CurrentCell = Indicator
                    Indicator.Value = True
                End If
                ' Runs after the tick, so the totals include the ticked row.
                Calculate_Master()
            End If
        Catch ex As Exception
            ' A failure shows a generic error without the exception text, and the header may be
            ' left partly filled.
            Loading_Message(MSG_TYPE.Error_, MSG_KEY.Error_Unknown)
        End Try
    End Sub

#End Region

#Region "Permissions"

    ''' <summary>
    ''' Returns True to block the save and False to allow it. The first failing check shows its
    ''' message and stops the rest, and only the "Apply to Cash Advance" type adds the line checks.
    ''' </summary>
    Function Permission_Save(ByVal Type As String) As Boolean
        If InvalidComboBox(C_TYPE, "Transaction Type") = True Then Return True
        If InvalidTextBoxDatabase(T_EMP, "Customer", "dorvolio_mt_emp", "var_id", "var_id", "=", T_EMP.Text.Trim, "AND", "tin_inactive", "=", 0) Then Return True
        If T_METH.Text.Trim <> "" Then
            If InvalidTextBoxDatabase(T_METH, "Payment Method", "dorvolio_mt_pmt_meth", "var_id", "var_id", "=", T_METH.Text.Trim, "AND", "tin_inactive", "=", 0) Then Return True
        End If
        ' The account is checked twice: once to confirm it is active, and once to confirm its
        ' currency matches T_CUR.
        If InvalidTextBoxDatabase(T_ACC, "Account", "dorvolio_mt_acc", "var_id", "var_id", "=", T_ACC.Text.Trim, "AND", "tin_inactive", "=", 0) Then Return True
        If InvalidTextBoxDatabase(T_ACC, "Account", "dorvolio_mt_acc", "var_id", "var_id", "=", T_ACC.Text.Trim, "AND", "var_cur", "=", T_CUR.Text.Trim) Then Return True
        If SysClass(T_CLA.Text.Trim) = True Then
            If InvalidTextBoxDatabase(T_CLA, "Class", "dorvolio_mt_cla", "var_id", "var_id", "=", T_CLA.Text.Trim, "AND", "tin_inactive", "=", 0) Then Return True
        End If

        ' EndEdit commits a value that is still being typed in a cell, so the checks below read
        ' the new value and not the old one.
        DGV.EndEdit()
        DGV.Select()

        Select Case Type
            Case "Apply to Cash Advance"
                With Me
                    If InvalidLineNumber(DGV, MyOperator.None) Then Return True
                    Dim list_cust As Object() = (From p In DGV.Rows.Cast(Of DataGridViewRow)()
                                                 Where p.Cells("COL_INDICATOR").Value
                                                 Select p.Cells("COL_NUMA").Value).ToArray

                    Dim dtAdvance As DataTable = GetTable("dorvolio_cb_car T1", "T1.var_id, T1.var_empid",
                                                     Nothing,
                                                     "T1.var_id", "IN", list_cust)
                    ' The two-column key lets Rows.Contains test an advance id and its employee
                    ' together.
                    dtAdvance.PrimaryKey = {dtAdvance.Columns(0), dtAdvance.Columns(1)}

                    ' A ticked row fails when its advance is missing or belongs to another
                    ' employee, for example an advance owned by employee A ticked on a row showing
                    ' employee B.
                    Dim BadCell As DataGridViewCell = DGV.Rows.Cast(Of DataGridViewRow)().Where(Function(row_val) ToBoolean(row_val.Cells("COL_INDICATOR").Value) AndAlso Not dtAdvance.Rows.Contains({row_val.Cells("COL_NUMA").Value, row_val.Cells("COL_EMP").Value})).Select(Function(row_val) row_val.Cells("COL_NUMA")).FirstOrDefault
                    If Not IsNothing(BadCell) Then

                        MsgBox("The employee you chosen is not exist cash advance: '" & BadCell.Value & "'. Operation not allowed!", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, AppMsg)

                        DGV.CurrentCell = BadCell
                        Return True
                    End If

                    ' The employee's open advances are loaded again for this transaction id. Every
                    ' grid row, ticked or not, must still appear among them.
                    Dim dtOpen As DataTable = GetProcedure("DORVOLIO_PRO_LOAD_PY_PRESS", "P1", T_EMP.Text.Trim, "P2", T_ID.Text.Trim, "P3", "CB-CAC", "P4", P_DEC_AMT_FOR).Tables(0)
                    dtOpen.PrimaryKey = {dtOpen.Columns(0)}

                    Dim MissingCell As DataGridViewCell = DGV.Rows.Cast(Of DataGridViewRow)().Where(Function(row_val) Not dtOpen.Rows.Contains({row_val.Cells("COL_NUMA").Value})).Select(Function(row_val) row_val.Cells("COL_NUMA")).FirstOrDefault
                    If Not IsNothing(MissingCell) Then
                        Loading_Message(MSG_TYPE.Warning_, MSG_KEY.Error_Transaction_Not_Exist)

                        DGV.CurrentCell = MissingCell
                        Return True
                    End If

                    ' Every row is compared, ticked or not: a balance of 50 with an amount of 80
                    ' blocks the save at that row.
                    BadCell = DGV.Rows.Cast(Of DataGridViewRow)().Where(Function(row_val) CDbl(row_val.Cells("COL_BAL").Value) < CDbl(row_val.Cells("COL_AMOUNT").Value)).Select(Function(row_val) row_val.Cells("COL_NUMA")).FirstOrDefault
                    If Not IsNothing(BadCell) Then
                        Loading_Message(MSG_TYPE.Warning_, MSG_KEY.Warning_Greater, "cash advance clearance", "cash advance")

                        DGV.CurrentCell = BadCell
                        Return True
                    End If
                    Dim list_ca As Object() = (From p In DGV.Rows.Cast(Of DataGridViewRow)()
                                               Where p.Cells("COL_INDICATOR").Value
                                               Select CType(p.Cells("COL_NUMA").Value, String)).ToArray

                    Dim dtAccount As DataTable = GetTable("dorvolio_cb_car T1", "COALESCE(T1.var_accid, '') AS `var_accid`",
                                                     Nothing,
                                                     "T1.var_id", "IN", list_ca)
                    Dim list_acc As Object() = (From p As DataRow In dtAccount.Rows
                                                Select p(0)).ToArray

                    ' The accounts of the ticked advances are joined into a quoted list such as
                    ' 'A1','A2'. The save is blocked when MyDisallowMultiCurrency returns True.
                    If MyDisallowMultiCurrency(Enum_People.ACC, .T_CUR.Text.Trim, "'" & String.Join("','", list_acc) & "'") = True Then Return True

                    ' Only ticked amounts count. Ticked rows of 100 and 0 sum to 100 and pass,
                    ' while ticked rows that are all 0 block the save.
                    If (Aggregate row_val In DGV.Rows.Cast(Of DataGridViewRow)()
                        Where row_val.Cells("COL_INDICATOR").Value
                        Into Sum(CDbl(row_val.Cells("COL_AMOUNT").Value))) = 0 Then
                        Loading_Message(MSG_TYPE.Warning_, MSG_KEY.Warning_No_Record_Selected)
                        Return True
                    End If
                End With
        End Select

        Return False
    End Function

#End Region

#Region "Insert Detail"

    Sub Insert_Detail(ByVal Num As String)
        With Me
            ' Clearing the table first keeps rows from an earlier call from being inserted again.
            Ds.Tables(0).Rows.Clear()
            Dim dFromRate As Double = If(ToDoubleNoRound(T_RATE1.Text.Trim) <= 0, 1, ToDoubleNoRound(T_RATE1.Text.Trim))

            FUN_AR_NET = 0

            If C_TYPE.Text.Trim = "Apply to Cash Advance" Then
                Dim list_rows As List(Of DataGridViewRow) = (From row As DataGridViewRow In DGV.Rows
                                                             Where row.Cells("COL_INDICATOR").Value).ToList
                Dim list_id As Object() = (From p In list_rows
                                           Select p.Cells("COL_NUMA").Value).ToArray

                Dim dtRate As DataTable = GetTable("dorvolio_cb_car T1", "T1.var_id, T1.dou_rate",
                                                   "T1.var_id",
                                                   "T1.var_id", "IN", list_id)
                dtRate.PrimaryKey = {dtRate.Columns(0)}

                list_rows.ForEach(Sub(row)
                                      Dim numA As String = row.Cells("COL_NUMA").Value
                                      Ds.Tables(0).Rows.Add(Num, row.Index + 1, numA, ToDouble(row.Cells("COL_AMOUNT").Value, P_DEC_AMT_FOR))
                                  End Sub)
            End If
            ' The saved details are deleted before the update so the new rows replace them. This
            ' runs for every type, so any other type leaves the transaction with no details.
            DeleteTable("dorvolio_cb_cac_det", "var_id", "=", Num)

            ' The command builder attached to Da(0) lets Update generate the INSERTs for the rows
            ' added above.
            Dim objAdapt As MySqlCommandBuilder = New MySqlCommandBuilder(Da(0))
            Da(0).Update(Ds.Tables(0))
        End With
    End Sub

#End Region

#Region "Permission Edit"

    ''' <summary>
    ''' All action menu items are disabled first, and only those that fit the status and type are
    ''' enabled again. Any other status leaves them all disabled, and M_ACTION_1 keeps its old text
    ''' and tag.
    ''' </summary>
    Sub MyStatus()
        EnableCtrl(False, M_SAVE, M_DELETE, M_PRINT, M_AP, M_ACTION, M_ACTION_1, M_ACTION_2, M_VIEW, M_ATTACH)

        ' The status is compared in upper case, but C_TYPE must match exactly.
        Select Case L_STATUS.Text.ToUpper
            Case "OPEN"
                Select Case C_TYPE.Text.Trim
                    Case "Apply to Cash Advance"
                        EnableCtrl(True, M_SAVE, M_DELETE, M_ACTION, M_ACTION_1, M_PRINT, M_AP, M_ATTACH)
                End Select
                M_ACTION_1.Text = "Post"
                M_ACTION_1.Tag = "POST"
            Case "POSTED"
                Select Case C_TYPE.Text.Trim
                    Case "Apply to Cash Advance"
                        EnableCtrl(True, M_ACTION, M_ACTION_1, M_ACTION_2, M_PRINT, M_AP, M_VIEW, M_ATTACH)
                End Select
                M_ACTION_1.Text = "Repost"
                M_ACTION_1.Tag = "RE-POST"
        End Select
    End Sub

#End Region

#Region "Pagination"

    ''' <summary>
    ''' Nothing is loaded when Num is not in dorvolio_cb_cac, and the grid stays cleared.
    ''' </summary>
    Sub Pagination(ByVal Num As String, ByVal Type As String)
        DGV.Rows.Clear()
        If Exist("dorvolio_cb_cac", "var_id", {"var_id", "=", Num}, Nothing, False) = True Then
            ' Type is passed to the procedure unchanged as P2, and the saved tick comes from
            ' tin_clear.
            Dim DS As DataSet = GetProcedure("DORVOLIO_PRO_LOAD_PY", "P1", Num, "P2", Type, "P3", "CB-CAC")

            DS.Tables(0).Rows.Cast(Of DataRow).ToList.ForEach(
                Sub(r)
                    ' Values follow the grid column order: the request, its employee, date, reference
                    ' and description, the balance, the cash returned, the request, the amount spent and the tick.
                    DGV.Rows.Add(r("var_doc"), r("var_tag"), r("dat_post"), r("var_note"), r("var_decs"), r("int_num"), r("dou_amount"), r("var_id"), r("dou_spent"), ToBoolean(r("tin_clear")))
                End Sub)

            DGV.Columns(2).DefaultCellStyle.Format = "dd-MMM-yyyy"
            M_SAVE.Tag = "SAVE"

            BTN_GRID.Visible = False
            Enable(True)
            MyCurrency(-1)
            MyStatus()

            ' A deleted record still goes through the load and MyStatus, but its lines are removed
            ' before Calculate_Master, so its totals come from an empty grid.
            If L_STATUS.Text = "Deleted" Then
                DGV.Rows.Clear()
            End If
            Calculate_Master()

            ' The attachment key is "CB_CAC\" followed by the trimmed T_ID, passed along with the
            ' status.
            MyAttachFile("CB_CAC\" & T_ID.Text.Trim, L_STATUS.Text.Trim, M_ATTACH)
        End If
    End Sub

#End Region

#Region "Load Press"


    ''' <summary>
    ''' Loads employee P1's open advances for transaction P2 ("***NEW***" when generating), with
    ''' every tick cleared. The grid is cleared only after the procedure returns, so a failing call
    ''' leaves the old lines in place.
    ''' </summary>
    Sub Load_Press(ByVal P1 As String, ByVal P2 As String)
        Try
            If C_TYPE.Text.Trim = "Apply to Cash Advance" Then
                Dim dt As DataSet = GetProcedure("DORVOLIO_PRO_LOAD_PY_PRESS", "P1", P1, "P2", P2, "P3", "CB-CAC", "P4", P_DEC_AMT_FOR)

                DGV.Rows.Clear()
                dt.Tables(0).Rows.Cast(Of DataRow).ToList.ForEach(
                    Sub(r)
                        DGV.Rows.Add(r("var_doc"), r("var_tag"), r("dat_post"), r("var_note"), r("var_decs"), r("int_num"), r("dou_amount"), r("var_id"), r("dou_spent"), False)
                    End Sub)

                DGV.Columns(2).DefaultCellStyle.Format = "dd-MMM-yyyy"
                ' Makes the first row's tick cell current so ticking can start at once.
                If DGV.RowCount > 0 Then DGV.CurrentCell = DGV.Rows(0).Cells("COL_INDICATOR")
            End If

            ' Runs for every type. A child control whose client area matches the grid's is removed
            ' and disposed, and ToList copies the matches first because removing from DGV.Controls
            ' while enumerating it would throw.
            DGV.Controls.Cast(Of Control).Where(Function(control) control.ClientRectangle = DGV.ClientRectangle).ToList.ForEach(
                Sub(c)
                    DGV.Controls.Remove(c)
                    c.Dispose()
                End Sub)
        Catch ex As Exception
            Loading_Message(MSG_TYPE.Error_, MSG_KEY.Error_Unknown, ex.Message)
        End Try
    End Sub

#End Region

#Region "Remove Zero Amount"

    ''' <summary>
    ''' Drops every row whose amount is 0, ticked or not. ToList is needed because removing rows
    ''' while enumerating DGV.Rows would throw.
    ''' </summary>
    Sub RemoveZero()
        With Me
            If .C_TYPE.Text.Trim = "Apply to Cash Advance" Then
                DGV.Rows.Cast(Of DataGridViewRow)().Where(Function(row) CDbl(row.Cells("COL_AMOUNT").Value) = 0).ToList.ForEach(
                    Sub(row)
                        DGV.Rows.Remove(row)
                    End Sub)
            End If
        End With
    End Sub

#End Region

#Region "Default Account"

    ''' <summary>
    ''' Uses the default-account key "CASH-RCP" for "Apply to Cash Advance" and "CASH-RCP-PRE" for
    ''' any other type.
    ''' </summary>
    Sub MyDefaultAccount()
        With Me
            Dim DT As DataTable

            Select Case .C_TYPE.Text.Trim
                Case "Apply to Cash Advance"
                    DT = GetProcedure("DORVOLIO_LOAD_DEF_ACC", "P1", "CASH-RCP").Tables(0)
                Case Else
                    DT = GetProcedure("DORVOLIO_LOAD_DEF_ACC", "P1", "CASH-RCP-PRE").Tables(0)
            End Select

            If DT.Rows.Count > 0 Then
                ' The first column is the account id and the second its name. When no row comes
                ' back, the current account is kept.
                .T_ACC.Text = DT(0)(0)
                .T_ACC_NAME.Text = DT(0)(1)
            End If
        End With
    End Sub

#End Region

End Class
