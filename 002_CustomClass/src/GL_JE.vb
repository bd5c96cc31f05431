''' <summary>
''' General ledger journal entry: the header (entry no, date, reference, memo) and lines of
''' account, description, debit, credit and class, whose debits must equal their credits. A journal
''' made here (source GL-JE) is saved Open, changed or deleted while Open, and posted with
''' DORVOLIO_PRO_POST_GL_JE_1. A journal written by the posting of a document is shown, not edited.
''' The documents open theirs with ARR_INDEX(31) = INDEX_NUM("dorvolio_gl_je", int_jid) and B_N.
''' </summary>
Public Class GL_JE

    Private WithEvents BTN_GRID As Button
    ''' <summary>Decimals and code of the home currency, in which the amounts are kept.</summary>
    Dim P_DEC_AMT As Integer = 2
    Dim HomeCur As String = ""
    Dim TableName As String = "dorvolio_gl_je T1"
    Dim Field As String = "T1.var_id, T1.int_jid, T1.dat_date, COALESCE(T1.var_ref, ''), COALESCE(T1.var_desc, ''), T1.var_status, " _
                        & "T1.var_modid, COALESCE(T1.var_docid, ''), COALESCE(T1.var_cur, '')"
    Dim OrderBy As String = "T1.var_id"
    ''' <summary>One control per Field column, in the same order.</summary>
    Dim Ctr() As Control

    Public Sub New()
        InitializeComponent()
        BTN_GRID = DGV.att_Button
        Ctr = {T_ID, L_JID, D_DATE, T_REF, T_DESC, L_STATUS, L_MOD, L_DOC, L_CUR}
        Try
            Dim DS As DataSet = GetProcedure("DORVOLIO_PRO_LOAD_CUR_RATE_DEC", "P1", "DEC_FUN", "P2", "")
            If DS.Tables(0).Rows.Count > 0 Then P_DEC_AMT = ToInt(DS.Tables(0).Rows(0)("int_amt"))
            If DS.Tables.Count > 1 AndAlso DS.Tables(1).Rows.Count > 0 Then HomeCur = NullOK(DS.Tables(1).Rows(0)(0))
        Catch ex As Exception
            Loading_Message(MSG_TYPE.ERR, MSG_KEY.SYSTEM, ex.Message)
        End Try
        DGV.IsNumberDoubleFormatIndex = {"N" & P_DEC_AMT, "N" & P_DEC_AMT}
    End Sub

    Private Sub Form_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        MyIcon(Me)
        Top = 0
        ' Nothing is shown yet: New starts a journal, the navigation shows one.
        Enable(False)
    End Sub

    ''' <summary>Lines and menu editable or not; the navigation always works.</summary>
    Public Sub Enable(Enable As Boolean)
        EnableCtrl(Enable, D_DATE, T_REF, T_DESC, M_SAVE, M_DELETE, M_PRINT, M_ACTION)
        DGV.ReadOnly = Not Enable
        DGV.AllowUserToAddRows = Enable
        DGV.ShowButton = Enable
        C_ACC_NAME.ReadOnly = True
    End Sub

    Public Sub Clear()
        ClearCtrl({L_JID, D_DATE, T_REF, T_DESC, L_STATUS, L_MOD, L_DOC, DGV, T_DEBIT, T_CREDIT}, True)
    End Sub

    ''' <summary>
    ''' An Open journal of this window can be saved, deleted, printed and posted; a posted one, or
    ''' one of a document, only printed; a deleted one nothing.
    ''' </summary>
    Public Sub MyStatus()
        Dim Own As Boolean = L_MOD.Text.Trim = "GL-JE"
        Select Case L_STATUS.Text.Trim.ToUpper
            Case "OPEN"
                Enable(Own)
                EnableCtrl(True, M_PRINT)
            Case "POSTED"
                Enable(False)
                EnableCtrl(True, M_PRINT)
            Case Else
                Enable(False)
        End Select
    End Sub

    ''' <summary>Lines of the grid, without the new-row placeholder.</summary>
    Private Function Lines() As List(Of DataGridViewRow)
        Return DGV.Rows.Cast(Of DataGridViewRow).Where(Function(R) Not R.IsNewRow).ToList
    End Function

    Public Sub Calculate_Total()
        T_DEBIT.Text = ToDoubleFormat(Lines.Sum(Function(R) ToDouble(R.Cells("Debit").Value, P_DEC_AMT)), P_DEC_AMT)
        T_CREDIT.Text = ToDoubleFormat(Lines.Sum(Function(R) ToDouble(R.Cells("Credit").Value, P_DEC_AMT)), P_DEC_AMT)
    End Sub

    ''' <summary>Loads the lines of the journal the navigation has put in the header.</summary>
    Public Sub Pagination()
        If Not Exist("dorvolio_gl_je", "var_id", {"var_id", "=", T_ID.Text.Trim}, New String() {}, False) Then Exit Sub
        M_SAVE.Tag = "SAVE"
        DGV.Rows.Clear()
        For Each R As DataRow In GetTable("dorvolio_gl_je_det T1 LEFT JOIN dorvolio_mt_acc T2 ON T1.var_accid = T2.var_id",
                                          "T1.var_accid, COALESCE(T2.var_name, ''), COALESCE(T1.var_desc, ''), T1.dou_debit, T1.dou_credit, COALESCE(T1.var_claid, '')",
                                          "T1.int_line", {"T1.int_jid", "=", ToInt(L_JID.Text)}, Nothing, Nothing).Rows
            DGV.Rows.Add(R.ItemArray)
        Next
        Calculate_Total()
        MyStatus()
    End Sub

    Public Sub Pagination_Click(sender As Object, e As EventArgs) Handles B_F.Click, B_P.Click, B_N.Click, B_L.Click
        Try
            If sender Is B_F Then
                MOVE_F(TableName, Field, OrderBy, 31, Ctr, Nothing, 0)
            ElseIf sender Is B_P Then
                MOVE_P(TableName, Field, OrderBy, 31, Ctr, Nothing, 0)
            ElseIf sender Is B_N AndAlso ARR_INDEX(31) < -1 Then
                ' INDEX_NUM of a journal that is not there (a document without one passes 0): none is shown.
                ARR_INDEX(31) = -1 : Clear() : T_ID.Text = "" : L_CUR.Text = "" : Enable(False)
            ElseIf sender Is B_N Then
                MOVE_N(TableName, Field, OrderBy, 31, Ctr, Nothing, 0)
            Else
                MOVE_L(TableName, Field, OrderBy, 31, Ctr, Nothing, 0)
            End If
            Pagination()
        Catch ex As Exception
            Loading_Message(MSG_TYPE.ERR, MSG_KEY.SYSTEM, ex.Message)
        End Try
    End Sub

#Region "Click"

    Public Sub Click_New()
        Clear()
        T_ID.Text = "***NEW***"
        M_SAVE.Tag = ""
        L_MOD.Text = "GL-JE"
        L_CUR.Text = HomeCur
        ARR_INDEX(31) = -1
        Enable(True)
        EnableCtrl(False, M_DELETE, M_PRINT, M_ACTION)
    End Sub

    ''' <summary>
    ''' True, with a message, when the journal may not be saved: no line, an unknown or inactive
    ''' account or class, a line that is not one debit or one credit above 0, or debits that do not
    ''' equal the credits.
    ''' </summary>
    Public Function Permission_Save() As Boolean
        DGV.EndEdit()
        If InvalidLineNumber(DGV) Then Return True
        Dim Debit As Double = 0, Credit As Double = 0
        For Each R As DataGridViewRow In Lines()
            Dim Acc As String = NullOK(R.Cells("Account Id").Value).Trim
            If GetTable("dorvolio_mt_acc", "var_id", Nothing, {"var_id", "=", Acc, "AND", "tin_inactive", "=", 0}, Nothing, Nothing).Rows.Count = 0 Then
                Loading_Message(MSG_TYPE.WARN, MSG_KEY.Invalid, "Account Id " & Acc)
                DGV.CurrentCell = R.Cells("Account Id")
                Return True
            End If
            Dim Cla As String = NullOK(R.Cells("Class Id").Value).Trim
            If SysClass(Cla) AndAlso GetTable("dorvolio_mt_cla", "var_id", Nothing, {"var_id", "=", Cla, "AND", "tin_inactive", "=", 0}, Nothing, Nothing).Rows.Count = 0 Then
                Loading_Message(MSG_TYPE.WARN, MSG_KEY.Invalid, "Class Id " & Cla)
                DGV.CurrentCell = R.Cells("Class Id")
                Return True
            End If
            Dim Dr As Double = ToDouble(R.Cells("Debit").Value, P_DEC_AMT), Cr As Double = ToDouble(R.Cells("Credit").Value, P_DEC_AMT)
            If Dr < 0 OrElse Cr < 0 OrElse (Dr = 0) = (Cr = 0) Then
                Loading_Message(MSG_TYPE.WARN, MSG_KEY.INVALID_DEBIT_CREDIT, "Debit / Credit")
                DGV.CurrentCell = R.Cells("Debit")
                Return True
            End If
            Debit += Dr : Credit += Cr
        Next
        If ToDouble(Debit, P_DEC_AMT) <> ToDouble(Credit, P_DEC_AMT) Then
            MsgBox("The transaction is not in balance. Please make sure the total amount in the debit column equals the total amount in the credit column.", MsgBoxStyle.Exclamation, AppMsg)
            Return True
        End If
        Return False
    End Function

    Public Sub Click_Save()
        If MyPermission(FrmRep.Frm, If(M_SAVE.Tag = "", Permission.Add, Permission.Edit), "GL_JE") Then Exit Sub
        If Permission_Save() Then Exit Sub
        Dim KEY As String
        Dim JID As Integer
        If M_SAVE.Tag = "" Then
            If UCase(T_ID.Text.Trim) = "***NEW***" Then
                KEY = GetFunction("DORVOLIO_FUN_PREFIX", "P1", "GL-JE", "P2", 0)
                If Exist("dorvolio_gl_je", "var_id", {"var_id", "=", KEY}, {"journal entry", KEY}, True) Then Exit Sub
                KEY = GetFunction("DORVOLIO_FUN_PREFIX", "P1", "GL-JE", "P2", 1)
            Else
                KEY = T_ID.Text.Trim
                If Exist("dorvolio_gl_je", "var_id", {"var_id", "=", KEY}, {"journal entry", KEY}, True) Then Exit Sub
            End If
            InsertTable("dorvolio_gl_je", "var_id", KEY, "var_modid", "GL-JE", "dat_date", D_DATE.Value.Date.Add(Now.TimeOfDay),
                        "var_ref", T_REF.Text.Trim, "var_desc", T_DESC.Text.Trim, "var_cur", L_CUR.Text.Trim, "var_status", "Open",
                        "var_create", UID, "dat_create", Now)
            JID = ToInt(GetTable("dorvolio_gl_je", "int_jid", Nothing, {"var_id", "=", KEY}, Nothing, Nothing).Rows(0)(0))
        Else
            KEY = T_ID.Text.Trim
            ' Only an Open journal of this window changes; a document's journal follows its document.
            If Not Exist("dorvolio_gl_je", "var_id", {"var_id", "=", KEY, "AND", "var_status", "=", "Open", "AND", "var_modid", "=", "GL-JE"}, New String() {}, False) Then
                Loading_Message(MSG_TYPE.WARN, 10, "journal entry", KEY)
                Exit Sub
            End If
            JID = ToInt(L_JID.Text)
            UpdateTable("dorvolio_gl_je", {"var_id", "=", KEY}, "dat_date", D_DATE.Value.Date.Add(Now.TimeOfDay), "var_ref", T_REF.Text.Trim,
                        "var_desc", T_DESC.Text.Trim, "var_modify", UID, "dat_modify", Now)
            DeleteTable("dorvolio_gl_je_det", {"int_jid", "=", JID})
        End If
        Dim Line As Integer = 0
        For Each R As DataGridViewRow In Lines()
            Line += 1
            InsertTable("dorvolio_gl_je_det", "int_jid", JID, "int_line", Line, "var_accid", NullOK(R.Cells("Account Id").Value).Trim,
                        "var_desc", NullOK(R.Cells("Description").Value).Trim, "dou_debit", ToDouble(R.Cells("Debit").Value, P_DEC_AMT),
                        "dou_credit", ToDouble(R.Cells("Credit").Value, P_DEC_AMT), "var_claid", NullOK(R.Cells("Class Id").Value).Trim)
        Next
        Loading_Message(MSG_TYPE.Information, If(M_SAVE.Tag = "", MSG_KEY.Save_Success, MSG_KEY.UpdateSuccess), "journal entry", KEY)
        ARR_INDEX(31) = INDEX_NUM("dorvolio_gl_je", KEY, "")
        B_N.PerformClick()
    End Sub

    Public Sub Click_Delete()
        If MyPermission(FrmRep.Frm, Permission.Delete, "GL_JE") Then Exit Sub
        If Not Exist("dorvolio_gl_je", "var_id", {"var_id", "=", T_ID.Text.Trim, "AND", "var_status", "=", "Open", "AND", "var_modid", "=", "GL-JE"}, New String() {}, False) Then Exit Sub
        If Loading_Message(MSG_TYPE.Question, MSG_KEY.CONFIRM_DELETE, "journal entry", T_ID.Text.Trim) Then
            UpdateTable("dorvolio_gl_je", {"var_id", "=", T_ID.Text.Trim}, "var_status", "Deleted", "var_modify", UID, "dat_modify", Now)
            Loading_Message(MSG_TYPE.Information, MSG_KEY.Deleted_Information, "journal entry", T_ID.Text.Trim)
            L_STATUS.Text = "Deleted"
            MyStatus()
        End If
    End Sub

    ''' <summary>Posts the stored Open journal, which the procedure refuses when it does not balance.</summary>
    Public Sub Click_Post()
        If MyPermission(FrmRep.Frm, Permission.Post, "GL_JE") Then Exit Sub
        If Not Exist("dorvolio_gl_je", "var_id", {"var_id", "=", T_ID.Text.Trim, "AND", "var_status", "=", "Open"}, New String() {}, False) Then Exit Sub
        If SysLockPeriod("journal entry", T_ID.Text.Trim, D_DATE.Value.Date) Then Exit Sub
        If Loading_Message(MSG_TYPE.Question, MSG_KEY.POST, "journal entry", T_ID.Text.Trim) Then
            ExecuteProcedue("DORVOLIO_PRO_POST_GL_JE_1", "P1", T_ID.Text.Trim, "P2", UID, "P3", -1)
            Loading_Message(MSG_TYPE.Information, MSG_KEY.Done_Post, "Post")
            ARR_INDEX(31) = INDEX_NUM("dorvolio_gl_je", T_ID.Text.Trim, "")
            B_N.PerformClick()
        End If
    End Sub

    ''' <summary>Reports' journal print form (CustomClass cannot reference the program): id, module, currency.</summary>
    Public Sub Click_Preview()
        If MyPermission(FrmRep.Frm, Permission.Preview, "GL_JE") Then Exit Sub
        Dim Rep As Object = CreateObject("Reports.RPT_JE")
        Rep.Param.Add(T_ID.Text.Trim)
        Rep.Param.Add("GL-JE")
        Rep.Param.Add(L_CUR.Text.Trim)
        Rep.ShowDialog()
    End Sub

#End Region

    Public Sub Menu_Click(sender As Object, e As EventArgs) Handles M_NEW.Click, M_SAVE.Click, M_DELETE.Click, M_PRINT.Click, M_ACTION_1.Click, M_CLOSE.Click
        Try
            If sender Is M_NEW Then
                Click_New()
            ElseIf sender Is M_SAVE Then
                Click_Save()
            ElseIf sender Is M_DELETE Then
                Click_Delete()
            ElseIf sender Is M_PRINT Then
                Click_Preview()
            ElseIf sender Is M_ACTION_1 Then
                Click_Post()
            Else
                Close()
            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.ERR, MSG_KEY.SYSTEM, ex.Message)
        End Try
    End Sub

    Private Sub B_ID_Click(sender As Object, e As EventArgs) Handles B_ID.Click
        Dim DG As New DIALOG
        With DG
            .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_GL_JE"
            .Pro_Param.Add(If(T_ID.Text.Trim = "***NEW***", "", T_ID.Text.Trim))
            If .ShowDialog() = DialogResult.OK Then
                ARR_INDEX(31) = INDEX_NUM("dorvolio_gl_je", .dgv.SelectedRows(0).Cells(0).Value, "")
                B_N.PerformClick()
            End If
        End With
    End Sub

#Region "Grid"

    ''' <summary>The lookup button of the current cell: accounts in "Account Id", classes in "Class Id".</summary>
    Private Sub BTN_GRID_Click(sender As Object, e As EventArgs) Handles BTN_GRID.Click
        DGV.Auto_NewRow()
        Dim R As DataGridViewRow = DGV.CurrentRow
        Dim Col As String = NullOK(BTN_GRID.Tag)
        Dim DG As New DIALOG
        With DG
            .Pro_ProcedureName = If(Col = "Class Id", "DORVOLIO_PRO_DIALOG_MT_CLA", "DORVOLIO_PRO_DIALOG_MT_ACC")
            .Pro_Param.Add(NullOK(R.Cells(Col).Value))
            .Pro_Param.Add("TRUE")
            If .ShowDialog() = DialogResult.OK Then
                Dim S As DataGridViewRow = .dgv.SelectedRows(0)
                R.Cells(Col).Value = S.Cells(0).Value
                If Col = "Account Id" Then R.Cells("Account Name").Value = S.Cells(1).Value
            End If
        End With
    End Sub

    Private Sub DGV_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles DGV.CellEndEdit
        If DGV.Columns(e.ColumnIndex).Name <> "Account Id" Then Exit Sub
        ' Mono reads the cells of a row still being added as empty here, so the name is looked up
        ' once the edit has ended and the row is in the grid.
        BeginInvoke(New Action(Sub()
                                   Dim R As DataGridViewRow = DGV.Rows(e.RowIndex)
                                   Dim DT As DataTable = GetTable("dorvolio_mt_acc", "COALESCE(var_name, '')", Nothing, {"var_id", "=", NullOK(R.Cells("Account Id").Value).Trim}, Nothing, Nothing)
                                   R.Cells("Account Name").Value = If(DT.Rows.Count = 0, "", DT.Rows(0)(0))
                               End Sub))
    End Sub

    Private Sub DGV_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles DGV.CellValueChanged, DGV.CellEndEdit
        If e.RowIndex >= 0 AndAlso {"Debit", "Credit"}.Contains(DGV.Columns(e.ColumnIndex).Name) Then Calculate_Total()
    End Sub

    Private Sub DGV_RowsRemoved(sender As Object, e As DataGridViewRowsRemovedEventArgs) Handles DGV.RowsRemoved
        Calculate_Total()
    End Sub

#End Region

End Class
