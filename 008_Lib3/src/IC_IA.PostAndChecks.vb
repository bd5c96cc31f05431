' Handles posting, reposting and deleting the posting of an inventory adjustment, and opening its
' linked journal entry. Click_Post uses the tag of M_ACTION_1 to choose a path. A "POST" tag runs
' DORVOLIO_PRO_POST_IC_IA_1 on an Open document. Any other tag validates the grid through
' Permission_Save, writes the lines and header, and runs DORVOLIO_PRO_POST_IC_IA_2 with P3 = 1.
' Click_Post_Delete runs the same procedure with P3 = 0. After each successful action the code
' writes a log entry, stores the document's index in ARR_INDEX and clicks B_N so the form reloads
' at that record.
Imports MySql.Data.MySqlClient
Imports CustomClass.CustomModule

Partial Public Class IC_IA
    Inherits System.Windows.Forms.Form

#Region " Variable "
#End Region

#Region " Process "

#Region " Click "
    ''' <summary>
    ''' Each guard that returns True stops the action before any database change, in this order:
    ''' permission, status, lock period, negative-stock check, then confirmation.
    ''' </summary>
    Public Sub Click_Post()
        Try
            If M_ACTION_1.Tag = "POST" Then
                If MyPermission(FrmRep.NONE, Permission.LPPOST, UCase(Me.Name)) = True Then Exit Sub
                ' Only a document whose status is Open can be posted. If no such row exists, the
                ' method ends without a message.
                If Exist("dorvolio_ic_ia", "var_status", {"var_status", "=", "Open", "AND", "var_id", "=", T_ID.Text.Trim}, New String() {}, False) = True Then
                    If SysLockPeriod("inventory adjustment", T_ID.Text.Trim, D_DATE.Value.Date) = True Then Exit Sub
                    If SysNegativeMsg("IC-IA", T_ID.Text.Trim, "POST") = True Then Exit Sub
                    If Loading_Message(MSG_TYPE.QUERY, MSG_KEY.POST_DATA, "inventory adjustment", T_ID.Text.Trim) = True Then
                        ' The document id and user id are passed as P1 and P2, with P3 to P6 set
                        ' to -1.
                        ExecuteProcedue("DORVOLIO_PRO_POST_IC_IA_1", "P1", T_ID.Text.Trim, "P2", UID, "P3", -1, "P4", -1, "P5", -1, "P6", -1)
                        MyLog(ModuleType.IC, ActionType.POST, T_ID.Text.Trim)
                        Loading_Message(MSG_TYPE.INFO, MSG_KEY.SUCCESS_ACTION, "Post")
                        ' The index is recomputed before B_N is clicked, so the reload shows this
                        ' same document.
                        ARR_INDEX(OFFSET.IC_IA) = INDEX_NUM("dorvolio_ic_ia", T_ID.Text.Trim, "")
                        B_N.PerformClick()
                    End If
                End If
            Else
                If MyPermission(FrmRep.NONE, Permission.LPREPOST, UCase(Me.Name)) = True Then Exit Sub
                ' Repost applies only to documents already in Posted status.
                If Exist("dorvolio_ic_ia", "var_status", {"var_status", "=", "Posted", "AND", "var_id", "=", T_ID.Text.Trim}, New String() {}, False) = True Then
                    If SysLockPeriod("inventory adjustment", T_ID.Text.Trim, D_DATE.Value.Date) = True Then Exit Sub
                    ' Permission_Save receives "REPOST" so that it also rebuilds the exceed detail
                    ' and runs SysNegativeMsg itself, which is why this branch does not call
                    ' SysNegativeMsg directly.
                    If Permission_Save(C_TYPE.Text.Trim, "REPOST") = True Then Exit Sub
                    If Loading_Message(MSG_TYPE.QUERY, MSG_KEY.REPOST_DATA, "inventory adjustment", T_ID.Text.Trim) = True Then
                        ' The lines and then the header are written from the form before
                        ' DORVOLIO_PRO_POST_IC_IA_2 runs.
                        Insert_Detail(T_ID.Text.Trim)
                        ' dat_date keeps the picked day but takes the time of day from Now. For
                        ' example, a picked day combined with a current time of 14:05 is stored as
                        ' that day at 14:05.
                        UpdateTable("dorvolio_ic_ia", {"var_id", "=", T_ID.Text.Trim}, {"var_type", C_TYPE.Text.Trim, "var_ref", T_REF.Text.Trim, "var_desc", T_REM.Text.Trim, "var_claid", T_CLA.Text.Trim, "var_cur", T_CUR.Text.Trim, "var_modify", UID, "dat_modify", Now, "dat_date", D_DATE.Value.Date.Add(Now.TimeOfDay)})
                        ExecuteProcedue("DORVOLIO_PRO_POST_IC_IA_2", "P1", T_ID.Text.Trim, "P2", UID, "P3", 1)
                        MyLog(ModuleType.IC, ActionType.REPOST, T_ID.Text.Trim)
                        Loading_Message(MSG_TYPE.INFO, MSG_KEY.SUCCESS_ACTION, "Repost")
                        ARR_INDEX(OFFSET.IC_IA) = INDEX_NUM("dorvolio_ic_ia", T_ID.Text.Trim, "")
                        B_N.PerformClick()
                    End If
                End If
            End If
        Catch ex As Exception
            ' An exception in any step above is shown as an unknown-error message, and B_N is not
            ' clicked, so the form does not reload.
            Loading_Message(MSG_TYPE.ERROR, MSG_KEY.UNKNOWN_ERROR, ex.Message)
        End Try

    End Sub
    ''' <summary>
    ''' Follows the same guard order as posting, but only a Posted document qualifies, and the
    ''' delete-post permission and the "DELETEPOST" negative check are used.
    ''' </summary>
    Public Sub Click_Post_Delete()
        Try
            If MyPermission(FrmRep.NONE, Permission.LPDHISTORY, UCase(Me.Name)) = True Then Exit Sub
            If Exist("dorvolio_ic_ia", "var_status", {"var_status", "=", "Posted", "AND", "var_id", "=", T_ID.Text.Trim}, New String() {}, False) = True Then
                If SysLockPeriod("inventory adjustment", T_ID.Text.Trim, D_DATE.Value.Date) = True Then Exit Sub
                If SysNegativeMsg("IC-IA", T_ID.Text.Trim, "DELETEPOST") = True Then Exit Sub
                If Loading_Message(MSG_TYPE.QUERY, MSG_KEY.DELETEPOST_DATA, "inventory adjustment", T_ID.Text.Trim) = True Then
                    ' This is the repost procedure called with P3 = 0 instead of 1.
                    ExecuteProcedue("DORVOLIO_PRO_POST_IC_IA_2", "P1", T_ID.Text.Trim, "P2", UID, "P3", 0)
                    MyLog(ModuleType.IC, ActionType.DELETEPOST, T_ID.Text.Trim)
                    Loading_Message(MSG_TYPE.INFO, MSG_KEY.SUCCESS_ACTION, "Delete Posted Transaction")
                    ARR_INDEX(OFFSET.IC_IA) = INDEX_NUM("dorvolio_ic_ia", T_ID.Text.Trim, "")
                    B_N.PerformClick()
                End If
            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.ERROR, MSG_KEY.UNKNOWN_ERROR, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Opens the journal entry linked to a posted document. It has no Try block, so errors are not
    ''' caught here.
    ''' </summary>
    Public Sub Click_View()
        If MyPermission(FrmRep.NONE, Permission.SHOWGLTRANS, "GL_JE") = True Then Exit Sub
        ' The query returns no rows unless the document is Posted. COALESCE turns a missing
        ' journal id into 0.
        Dim T As DataTable = GetTable("dorvolio_ic_ia T", "COALESCE(T.int_jid, 0)", Nothing, {"T.var_id", "=", T_ID.Text.Trim, "AND", "T.var_status", "=", "Posted"}, Nothing, Nothing)
        If T.Rows.Count > 0 Then
            Dim FRM = GetChild("GL_JE", "GL_JE")
            Dim Journal As CustomClass.GL_JE = Nothing
            ' Reuses an already open GL_JE child window if there is one; otherwise a new one is
            ' created.
            If IsNothing(FRM) = True Then Journal = New CustomClass.GL_JE Else Journal = FRM
            With Journal
                .BringToFront()
                .MdiParent = CustomClass.CustomModule.F
                .Show()
                ' The journal is located by the int_jid read above, and B_N then loads it into the
                ' shown form.
                ARR_INDEX(FrmRep.GL_JE) = INDEX_NUM("dorvolio_gl_je", T.AsEnumerable(0)(0), "")
                .B_N.PerformClick()
            End With
        End If
    End Sub
#End Region

#Region " General Function "
    ''' <summary>
    ''' Returns True at the first failed check, after showing a message and moving DGV.CurrentCell
    ''' to the offending cell. Returns False only when every check passes.
    ''' </summary>
    Public Function Permission_Save([Type] As String, Action As String) As Boolean
        ' The header class is checked against active classes only when SysClass returns True for
        ' it.
        If InvalidComboBox(C_TYPE, {"Type"}) = True Then Return True
        If SysClass(T_CLA.Text.Trim) = True Then
            If InvalidTextBoxDatabase(T_CLA, {"Class"}, "dorvolio_mt_cla", "var_id", {"var_id", "=", T_CLA.Text.Trim, "AND", "tin_inactive", "=", 0}) = True Then Return True
        End If
        If InvalidLineNumber(DGV, 0) = True Then Return True
        DGV.EndEdit() : DGV.Select()
        Dim DT As DataTable, E As DataGridViewCell
        ' Item ids come from column 0 of every non-new row that has a value. They limit the item
        ' and batch queries below.
        Dim ItemIds As String() = (From R1 As DataGridViewRow In DGV.Rows Where Not R1.IsNewRow AndAlso Not IsNothing(R1.Cells(0).Value) Select CStr(R1.Cells(0).Value)).ToArray
        DT = GetTable("dorvolio_mt_ite", "var_id, COALESCE(tin_lot, 0) AS `tin_lot`", Nothing, {"tin_inactive", "=", 0, "AND", "var_id", "IN", ItemIds}, Nothing, Nothing)
        DT.PrimaryKey = {DT.Columns(0)}
        ' Finds the first row whose item is not among the active items, which the primary key
        ' makes searchable with Rows.Find.
        E = (From R1 As DataGridViewRow In DGV.Rows Where Not R1.IsNewRow AndAlso DT.Rows.Find(R1.Cells(0).Value) Is Nothing Select R1.Cells(0)).FirstOrDefault
        If IsNothing(E) = False Then Loading_Message(MSG_TYPE.WARNING, MSG_KEY.VALID, "Item") : DGV.CurrentCell = E : Return True
        If System_EnableLotNumber Then
            DT = GetTable("dorvolio_sl_ic_batch", "var_itemid, var_locid, COALESCE(int_lotid, 0) AS `int_lotid`", Nothing, {"COALESCE(int_lotid, 0)", "<>", "0", "AND", "var_itemid", "IN", ItemIds}, Nothing, "var_itemid, var_locid, COALESCE(int_lotid, 0)")
            DT.PrimaryKey = {DT.Columns(0), DT.Columns(1), DT.Columns(2)}
            ' When lot numbers are enabled, the triple of item (column 0), location (column 6) and
            ' lot id (column 10) must exist in the batch table. Focus then goes to column 11.
            E = (From R1 As DataGridViewRow In DGV.Rows Where Not R1.IsNewRow AndAlso DT.Rows.Find({R1.Cells(0).Value, R1.Cells(6).Value, R1.Cells(10).Value}) Is Nothing Select R1.Cells(11)).FirstOrDefault
            If IsNothing(E) = False Then Loading_Message(MSG_TYPE.WARNING, MSG_KEY.VALID, "Lot Number") : DGV.CurrentCell = E : Return True
        End If
        DT = GetTable("dorvolio_mt_cla", "var_id", Nothing, {"tin_inactive", "=", 0}, Nothing, Nothing)
        DT.PrimaryKey = {DT.Columns(0)}
        ' A line's class in column 4 is rejected only when it is not active and SysClass returns
        ' True for it.
        E = (From R1 As DataGridViewRow In DGV.Rows Where Not R1.IsNewRow AndAlso DT.Rows.Find(R1.Cells(4).Value) Is Nothing AndAlso SysClass(NullOK(R1.Cells(4).Value)) Select R1.Cells(4)).FirstOrDefault
        If IsNothing(E) = False Then Loading_Message(MSG_TYPE.WARNING, MSG_KEY.VALID, "Class") : DGV.CurrentCell = E : Return True
        DT = GetTable("dorvolio_mt_ite_uom", "var_id, var_uomid", Nothing, Nothing, Nothing, Nothing)
        DT.PrimaryKey = {DT.Columns(0), DT.Columns(1)}
        ' The pair of item and unit of measure (column 5) must exist in the item-unit table, which
        ' is loaded in full.
        E = (From R1 As DataGridViewRow In DGV.Rows Where Not R1.IsNewRow AndAlso DT.Rows.Find({R1.Cells(0).Value, R1.Cells(5).Value}) Is Nothing Select R1.Cells(5)).FirstOrDefault
        If IsNothing(E) = False Then Loading_Message(MSG_TYPE.WARNING, MSG_KEY.VALID, "Unit of Measure") : DGV.CurrentCell = E : Return True
        ' A line that takes stock out (quantity below zero) and has a cost is rejected.
        E = (From R1 As DataGridViewRow In DGV.Rows Where Not R1.IsNewRow AndAlso ToDouble(R1.Cells(7).Value) < 0 AndAlso ToDouble(R1.Cells(8).Value) <> 0 Select R1.Cells(8)).FirstOrDefault
        If IsNothing(E) = False Then MsgBox("You cannot use difference arithmetic operators between qauntity and cost.", MsgBoxStyle.Exclamation, AppMsg) : DGV.CurrentCell = E : Return True
        ' The location, negative and zero checks apply only to lines with a quantity or a cost.
        Dim DR = (From R1 As DataGridViewRow In DGV.Rows Where Not R1.IsNewRow AndAlso (ToDouble(R1.Cells(7).Value) <> 0 OrElse ToDouble(R1.Cells(8).Value) <> 0)).ToList
        If DR.Count > 0 Then
            DT = GetTable("dorvolio_mt_loc", "var_id", Nothing, {"tin_inactive", "=", 0}, Nothing, Nothing)
            DT.PrimaryKey = {DT.Columns(0)}
            ' Each line in DR must name an active location in column 6.
            E = (From R1 As DataGridViewRow In DR Where DT.Rows.Find(R1.Cells(6).Value) Is Nothing Select R1.Cells(6)).FirstOrDefault
            If IsNothing(E) = False Then Loading_Message(MSG_TYPE.WARNING, MSG_KEY.VALID, "Location") : DGV.CurrentCell = E : Return True
            ' A cost below zero is rejected (stock goes out with a quantity below zero).
            E = (From R1 As DataGridViewRow In DR Where ToDouble(R1.Cells(8).Value) < 0 Select R1.Cells(8)).FirstOrDefault
            If IsNothing(E) = False Then MsgBox("You cannot enter quantity or cost less than zero.", MsgBoxStyle.Exclamation, AppMsg) : DGV.CurrentCell = E : Return True
            ' A cost on a line that is not a Cost adjustment needs a quantity.
            E = (From R1 As DataGridViewRow In DR Where NullOK(R1.Cells(2).Value) <> "Cost" AndAlso ToDouble(R1.Cells(7).Value) = 0 Select R1.Cells(7)).FirstOrDefault
            ' For example, a line of a type other than "Cost" with quantity 0 and cost 5 is
            ' rejected here, and focus moves to its quantity cell.
            If IsNothing(E) = False Then MsgBox("You cannot enter cost when quantity on hand is zero.", MsgBoxStyle.Exclamation, AppMsg) : DGV.CurrentCell = E : Return True
        End If
        ' If SysNegative returns True or the action is a repost, Ds.Tables(1) is emptied. It is
        ' then refilled from lines that remove stock (quantity below zero, type not "Cost") and
        ' saved, before SysNegativeMsg decides whether to stop.
        If SysNegative() Or Action = "REPOST" Then
            Ds.Tables(1).Rows.Clear()
            DGV.Rows.Cast(Of DataGridViewRow).Where(Function(A1) Not A1.IsNewRow AndAlso NullOK(A1.Cells(2).Value) <> "Cost" AndAlso ToDouble(A1.Cells(7).Value) < 0).ToList.ForEach(Sub(R) Insert_Exceed_Detail(R))
            ' The command builder attached to Da(1) supplies the commands that Update needs to
            ' save the rebuilt table.
            Dim CMB As New MySqlCommandBuilder(Da(1)) : Da(1).Update(Ds.Tables(1))
            If SysNegativeMsg("IC-IA", T_ID.Text.Trim, Action) = True Then Return True
        End If
        ' Reaching this line means every check passed.
        Return False
    End Function

#End Region

#End Region

End Class
