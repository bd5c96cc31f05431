' Maintains temporary overdue-date entries in dorvolio_mt_tem_odd, each tied to a vendor, customer
' or employee id picked through the type combo box. First/previous/next/last buttons call the
' shared MOVE_* helpers with the table, field list and control array set up in the constructor,
' and every move ends in Pagination, which refreshes edit state for the id now shown. Saving
' inserts when M_SAVE.Tag is empty and updates otherwise, while deleting only sets var_status to
' "Deleted". Lookups open either as a modal DIALOG or as a SHOW list embedded under a text box on
' Enter, whose grid choice is routed back through the CTRL field.
Imports System.Windows.Forms
Imports CustomClass.CustomModule
Imports CustomClass.CustomDatabaseAccess
Imports CustomClass.ColumnException

Imports MySql.Data.MySqlClient

Public Class MT_TEM_ODD
    ''' <summary>
    ''' Records which text box opened the embedded SHOW list, so the shared grid and closing
    ''' handlers know where the chosen value and focus belong.
    ''' </summary>
    Enum CTRL_KEYPRESS
        T_ID
        T_PER_ID
    End Enum

#Region "Events"

#Region "Variable and Method"

    'Dialog Result for this form
    Private DR As DialogResult = Windows.Forms.DialogResult.Cancel

    Public Property Param() As List(Of Object)

    ''' <summary>
    ''' Set in TextBox_KeyPress before the list is shown, then read by DoubleClick_KeyPress and
    ''' Temp_Form_Closing.
    ''' </summary>
    Private CTRL As CTRL_KEYPRESS
    Private TableName As String
    Private Field As String
    Private OrderBy As String
    ''' <summary>
    ''' Left as Nothing in the constructor and passed unchanged to every MOVE_* call.
    ''' </summary>
    Private Cond() As Object
    Private Ctr() As Control

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        Try
            Param = New List(Of Object)
            ' The LEFT JOIN keeps entries whose var_cusid has no row in dorvolio_mt_cus. COALESCE then
            ' shows empty text for the type and name instead of NULL.
            TableName = "dorvolio_mt_tem_odd T1 LEFT JOIN dorvolio_mt_cus T2 ON T1.var_cusid = T2.var_id"
            OrderBy = "T1.var_id"
            ' The nine selected columns fill the nine controls in Ctr by position, so a column
            ' added or moved here needs a control at the same index in Ctr.
            Field = "T1.var_id, COALESCE(T1.var_type, ''), T1.var_cusid, COALESCE(T2.var_name, ''), T1.var_status, T1.var_desc, T1.dat_date, T1.dat_from, T1.dat_to"
            Ctr = {T_ID, C_TYPE, T_CUS, T_CUS_NAME, L_STATUS, T_DESC, D_DATE, D_DATE_F, D_DATE_T}
            Cond = Nothing
        Catch ex As Exception
            Loading_Message(MSG_TYPE.Critical, MSG_KEY.Exception, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Turns save, delete and attach off first, then back on only for a Requested or Approved
    ''' status. The comparison is in upper case, so the "Requested" label set by Click_Save matches.
    ''' Deleted or any other status leaves them off, and because Pagination calls this after Enable,
    ''' it overrides Enable for those three.
    ''' </summary>
    Public Sub MyStatus()
        EnableCtrl(False, M_SAVE, M_DELETE, M_ATTACH)
        Select Case L_STATUS.Text.ToUpper
            Case "REQUESTED", "APPROVED"
                EnableCtrl(True, M_SAVE, M_DELETE, M_ATTACH)
        End Select
    End Sub

#End Region

#Region "Form"

    Public Sub Form_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        MyIcon(Me)
        MyOverFlowMenuStrip(MAIN)
        Me.Top = 0
        ' When shown modeless, inputs stay disabled until a record is paged to or New is clicked.
        If Me.Modal = False Then
            Enable(False)
        End If
    End Sub

    Public Sub Form_FormClosing(sender As System.Object, e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' DR starts as Cancel and becomes OK only after a successful save or delete. Every close,
        ' including M_CLOSE, which sets Cancel first, ends here, so the caller learns whether data
        ' changed.
        Me.DialogResult = DR
    End Sub

#End Region

#Region "Pagination"

    ''' <summary>
    ''' All four buttons share this handler. Each MOVE_* works from the ARR_INDEX slot for
    ''' OFFSET.temp_overdue_date and fills the Ctr controls, so T_ID already holds the loaded id
    ''' when Pagination runs.
    ''' </summary>
    Public Sub Pagination_Click(sender As System.Object, e As System.EventArgs) Handles B_L.Click, B_F.Click, B_P.Click, B_N.Click
        Try
            If sender Is B_F Then
                MOVE_F(TableName, Field, OrderBy, OFFSET.temp_overdue_date, Ctr, Cond, 0)
            ElseIf sender Is B_P Then
                MOVE_P(TableName, Field, OrderBy, OFFSET.temp_overdue_date, Ctr, Cond, 0)
            ElseIf sender Is B_N Then
                MOVE_N(TableName, Field, OrderBy, OFFSET.temp_overdue_date, Ctr, Cond, 0)
            Else
                MOVE_L(TableName, Field, OrderBy, OFFSET.temp_overdue_date, Ctr, Cond, 0)
            End If
            Pagination(T_ID.Text.Trim)
        Catch ex As Exception
            Loading_Message(MSG_TYPE.Critical, MSG_KEY.Exception, ex.Message)
        End Try
    End Sub

#End Region

#Region "Enable/Clear/Pagination"

    ''' <summary>
    ''' T_ID and B_ID are not touched, so browsing and lookup still work while editing is disabled.
    ''' </summary>
    Public Sub Enable(ByVal Enable As Boolean)
        EnableCtrl(Enable, C_TYPE, B_CUS, D_DATE, T_DESC, T_CUS, D_DATE_F, D_DATE_T)
        EnableCtrl(Enable, M_SAVE, M_DELETE, M_ATTACH)
    End Sub

    ''' <summary>
    ''' T_ID is not cleared here; Click_New sets it separately.
    ''' </summary>
    Public Sub Clear()
        ClearCtrl(New Control() {C_TYPE, T_CUS, D_DATE, D_DATE_F, D_DATE_T, L_STATUS, T_CUS_NAME, T_DESC}, True)
    End Sub

    ''' <summary>
    ''' When the id exists, the tag becomes "SAVE" so the next save updates instead of inserting.
    ''' When it does not exist, the tag and enabled state are left as they were. The attachment
    ''' indicator is always refreshed for the folder AR_IN_ODD\&lt;id&gt;.
    ''' </summary>
    Public Sub Pagination(ByVal Num As String)
        If Exist("dorvolio_mt_tem_odd", "var_id", New Object() {"var_id", "=", Num}, New String() {}, False) Then
            M_SAVE.Tag = "SAVE"
            Enable(True)
        End If
        MyStatus()

        MyAttachFile("AR_IN_ODD\" & T_ID.Text.Trim, "", M_ATTACH)
    End Sub

#End Region

#Region "Save"

    ''' <summary>
    ''' Returns True when input is invalid and saving must stop, False when it may go on. Type index
    ''' 0 checks the vendor table, 1 the customer table, and any other index the employee table,
    ''' each requiring an active row (tin_inactive = 0).
    ''' </summary>
    Public Function Permission_Save() As Boolean
        If InvalidComboBox(C_TYPE, "Type") Then
            Return True
        Else
            If C_TYPE.SelectedIndex = 0 Then
                If InvalidTextBoxDatabase(T_CUS, New String() {"Vendor"}, "dorvolio_mt_ven", "var_id", "var_id", "=", T_CUS.Text.Trim, "AND", "tin_inactive", "=", 0) Then Return True
            ElseIf C_TYPE.SelectedIndex = 1 Then
                If InvalidTextBoxDatabase(T_CUS, New String() {"Customer"}, "dorvolio_mt_cus", "var_id", "var_id", "=", T_CUS.Text.Trim, "AND", "tin_inactive", "=", 0) Then Return True
            Else
                If InvalidTextBoxDatabase(T_CUS, New String() {"Employee"}, "dorvolio_mt_emp", "var_id", "var_id", "=", T_CUS.Text.Trim, "AND", "tin_inactive", "=", 0) Then Return True
            End If
            ' Only dates are compared, so a same-day range passes; from the 10th to the 5th shows
            ' the message and focuses the to-date.
            If D_DATE_F.Value.Date > D_DATE_T.Value.Date Then
                MsgBox("Invalid Date Range!", MsgBoxStyle.Exclamation, AppMsg)
                D_DATE_T.Focus()
                Return True
            End If
        End If

        Return False
    End Function

    ''' <summary>
    ''' Delete and attach stay off because no id exists yet. The empty tag marks the next save as an
    ''' insert, and -1 clears the stored browse position for this form.
    ''' </summary>
    Public Sub Click_New()
        Enable(True)
        EnableCtrl(False, M_DELETE, M_ATTACH)
        Clear()
        T_ID.Text = "***NEW***"
        M_SAVE.Tag = ""
        M_ATTACH.Image = Nothing
        ARR_INDEX(OFFSET.temp_overdue_date) = -1
    End Sub

    Public Sub Click_Save()
        If M_SAVE.Tag = "" Then
            ' MyPermission returns True to abort; new entries need Add rights and existing ones
            ' need Edit rights.
            If MyPermission(FrmRep.Frm, Permission.Add, UCase(Me.Name)) Then Exit Sub
        Else
            If MyPermission(FrmRep.Frm, Permission.Edit, UCase(Me.Name)) Then Exit Sub
        End If
        If Permission_Save() Then Exit Sub

        Dim ID As String
        Dim Arr_Ins() As Object
        Dim Arr_Upd() As Object
        If M_SAVE.Tag = "" Then
            ' The id from the call with 0 is only checked against the table; if it already exists,
            ' Exist reports it and saving stops. The id actually stored comes from the second call
            ' with 1.
            ID = GetFunction("DORVOLIO_FUN_PREFIX", "P1", "AR-IN-ODD", "P2", 0)
            If Exist("dorvolio_mt_tem_odd", "var_id", New Object() {"var_id", "=", ID}, New String() {"temporary over due date", ID}, True) Then Exit Sub
            ID = GetFunction("DORVOLIO_FUN_PREFIX", "P1", "AR-IN-ODD", "P2", 1)
        Else
            ID = T_ID.Text.Trim
        End If
        ' Each date keeps the picked day but takes the current time of day, e.g. a picked 5th
        ' saved at 14:30 is stored as the 5th at 14:30.
        Arr_Ins = {"var_id", ID, _
                   "var_type", C_TYPE.Text.Trim, _
                   "var_cusid", T_CUS.Text.Trim, _
                   "var_desc", T_DESC.Text.Trim, _
                   "var_create", UID, _
                   "dat_create", Now, _
                   "dat_date", D_DATE.Value.Date.Add(Now.TimeOfDay), _
                   "dat_from", D_DATE_F.Value.Date.Add(Now.TimeOfDay), _
                   "dat_to", D_DATE_T.Value.Date.Add(Now.TimeOfDay)}
        ' The update leaves var_id and the create columns alone, so the original creator is kept.
        ' Neither array writes var_status; the "Requested" below only changes the label.
        Arr_Upd = {"var_type", C_TYPE.Text.Trim, _
                   "var_cusid", T_CUS.Text.Trim, _
                   "var_desc", T_DESC.Text.Trim, _
                   "var_modify", UID, _
                   "dat_modify", Now, _
                   "dat_date", D_DATE.Value.Date.Add(Now.TimeOfDay), _
                   "dat_from", D_DATE_F.Value.Date.Add(Now.TimeOfDay), _
                   "dat_to", D_DATE_T.Value.Date.Add(Now.TimeOfDay)}
        If M_SAVE.Tag = "" Then
            InsertTable("dorvolio_mt_tem_odd", Arr_Ins)
            T_ID.Text = ID
            M_SAVE.Tag = "SAVE"
            L_STATUS.Text = "Requested"
            Loading_Message(MSG_TYPE.Info, MSG_KEY.Add, "temporary over due date", ID)
        Else
            UpdateTable("dorvolio_mt_tem_odd", {"var_id", "=", ID}, Arr_Upd)
            Loading_Message(MSG_TYPE.Info, MSG_KEY.Edit, "temporary over due date", ID)
        End If
        ' With status Requested, this re-enables save, delete and attach after a first insert.
        MyStatus()
        DR = Windows.Forms.DialogResult.OK
    End Sub

#End Region

#Region "Delete"

    ''' <summary>
    ''' Soft delete: the row stays in the table and is still reachable by paging, but MyStatus then
    ''' disables save, delete and attach for it.
    ''' </summary>
    Public Sub Click_Delete()
        Try
            If MyPermission(FrmRep.Frm, Permission.Delete, UCase(Me.Name)) Then Exit Sub
            If Loading_Message(MSG_TYPE.Yes_No, MSG_KEY.Deleting, "temporary over due date", T_ID.Text.Trim) Then
                UpdateTable("dorvolio_mt_tem_odd", {"var_id", "=", T_ID.Text.Trim}, "var_status", "Deleted")
                Loading_Message(MSG_TYPE.Info, MSG_KEY.Deleted, "temporary over due date", T_ID.Text.Trim)
                L_STATUS.Text = "Deleted"
                MyStatus()
                DR = Windows.Forms.DialogResult.OK
            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.Critical, MSG_KEY.Exception, ex.Message)
        End Try
    End Sub

#End Region

#Region "CONTROL"

    ''' <summary>
    ''' Uses the same index mapping as Permission_Save and both lookup paths, so all four places
    ''' must change together.
    ''' </summary>
    Public Sub C_TYPE_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles C_TYPE.SelectedIndexChanged
        If C_TYPE.SelectedIndex = 0 Then
            L_CUS.Text = "Vendor Id"
        ElseIf C_TYPE.SelectedIndex = 1 Then
            L_CUS.Text = "Customer Id"
        Else
            L_CUS.Text = "Employee Id"
        End If
    End Sub

    Public Sub Menu_Click(sender As System.Object, e As System.EventArgs) Handles M_NEW.Click, M_SAVE.Click, M_CLOSE.Click, M_DELETE.Click, M_ATTACH.Click
        Try
            If sender Is M_NEW Then
                Click_New()
            ElseIf sender Is M_SAVE Then
                Click_Save()
            ElseIf sender Is M_DELETE Then
                Click_Delete()
            ElseIf sender Is M_ATTACH Then
                ' MT_UPLOAD gets the folder key and the current id; after it closes, the
                ' attachment indicator is reloaded for the same folder.
                Dim f As New MT_UPLOAD
                With f
                    .Param.Add("AR_IN_ODD")
                    .Param.Add(T_ID.Text.Trim)
                    .ShowDialog()
                    MyAttachFile("AR_IN_ODD\" & T_ID.Text.Trim, "", M_ATTACH)
                End With
            Else
                ' Close raises FormClosing, which replaces this Cancel with DR.
                Me.DialogResult = Windows.Forms.DialogResult.Cancel
                Me.Close()
            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.Critical, MSG_KEY.Exception, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' B_ID turns the chosen id into a stored index and clicks Next, so the record loads and
    ''' Pagination runs through the normal paging path. B_CUS copies the chosen id and name into the
    ''' two fields.
    ''' </summary>
    Public Sub Button_Click(sender As System.Object, e As System.EventArgs) Handles B_ID.Click, B_CUS.Click
        If sender Is B_ID Then
            Dim f As New CustomClass.DIALOG
            With f
                .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_TEM_ODD"
                .Pro_Param.Add(T_ID.Text.Trim)
                If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                    ' Reads the first selected row once the dialog returns OK.
                    Dim row As DataGridViewRow = .dgv.SelectedRows(0)
                    ARR_INDEX(OFFSET.temp_overdue_date) = INDEX_NUM("dorvolio_mt_tem_odd", row.Cells(0).Value, "")
                    B_N.PerformClick()
                End If
            End With
        ElseIf sender Is B_CUS Then
            Dim f As New CustomClass.DIALOG
            With f
                If C_TYPE.SelectedIndex = 0 Then
                    .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_VEN"
                ElseIf C_TYPE.SelectedIndex = 1 Then
                    .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CUS"
                Else
                    .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_EMP"
                End If
                .Pro_Param.Add(T_CUS.Text.Trim)
                .Pro_Param.Add("TRUE")
                If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                    Dim row As DataGridViewRow = .dgv.SelectedRows(0)
                    T_CUS.Text = row.Cells(0).Value
                    T_CUS_NAME.Text = row.Cells(1).Value
                End If
            End With
        End If
    End Sub

    Public Sub TextBox_KeyPress(sender As System.Object, e As System.Windows.Forms.KeyPressEventArgs) Handles T_ID.KeyPress, T_CUS.KeyPress
        Try
            ' Chr(13) is Enter. The SHOW form is embedded as a child control (TopLevel False),
            ' placed just under the sender and stretched to the right edge of T_DESC. Its handlers
            ' are attached before it is shown.
            If e.KeyChar = Chr(13) Then
                Dim frm As New CustomClass.SHOW
                With frm
                    .TopLevel = False
                    .Pro_TextBox = sender
                    .Anchor = AnchorStyles.Bottom + AnchorStyles.Left + AnchorStyles.Right + AnchorStyles.Top
                    .Location = New Point(sender.Left, sender.Bottom - 1)
                    .Width = T_DESC.Right - sender.Left

                    Dim dgv As CustomClass.CustomDataGridView = .Controls.Item("dgv")
                    AddHandler .FormClosing, AddressOf Temp_Form_Closing
                    AddHandler dgv.CellDoubleClick, AddressOf Temp_GridView_CellDoubleClick
                    AddHandler dgv.KeyDown, AddressOf Temp_GridView_KeyDown
                    If sender Is T_ID Then
                        Me.CTRL = CTRL_KEYPRESS.T_ID
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_TEM_ODD"
                        .Pro_Param.Add(T_ID.Text.Trim)
                    ElseIf sender Is T_CUS Then
                        Me.CTRL = CTRL_KEYPRESS.T_PER_ID
                        If C_TYPE.SelectedIndex = 0 Then
                            .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_VEN"
                        ElseIf C_TYPE.SelectedIndex = 1 Then
                            .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CUS"
                        Else
                            .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_EMP"
                        End If
                        .Pro_Param.Add(T_CUS.Text.Trim)
                        .Pro_Param.Add("TRUE")
                    End If

                    Me.Controls.Add(frm)
                    .BringToFront()
                    .Show()
                    .DGV.Focus()
                    ' With no rows the list closes and a warning shows; with exactly one row it is
                    ' taken at once; with more rows the list stays open for the user to choose.
                    Select Case .DGV.RowCount
                        Case 0
                            .Close()
                            Loading_Message(MSG_TYPE.Warning, MSG_KEY.Feature_Not_Existed)
                        Case 1
                            DoubleClick_KeyPress(dgv)
                    End Select
                End With
            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.Critical, MSG_KEY.Exception, ex.Message)
        End Try
    End Sub

    Public Sub Temp_GridView_CellDoubleClick(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs)
        ' Index -1 means a header cell, and clicks there are ignored.
        If e.RowIndex <> -1 And e.ColumnIndex <> -1 Then
            Call DoubleClick_KeyPress(sender)
        End If
    End Sub

    Public Sub Temp_GridView_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs)
        Select Case e.KeyCode
            Case Keys.Enter
                Call DoubleClick_KeyPress(sender)
        End Select
    End Sub

    ''' <summary>
    ''' Puts focus back into the text box that opened the list, however it was closed.
    ''' </summary>
    Public Sub Temp_Form_Closing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs)
        Select Case Me.CTRL
            Case CTRL_KEYPRESS.T_ID
                T_ID.Focus()
            Case CTRL_KEYPRESS.T_PER_ID
                T_CUS.Focus()
        End Select
    End Sub

    ''' <summary>
    ''' Finds the embedded list by its control name "SHOW". If no row is selected, nothing happens
    ''' and the list stays open.
    ''' </summary>
    Public Sub DoubleClick_KeyPress(ByVal sender As Object)
        Dim frm As Form = Controls.Item("SHOW")
        Dim dgv As CustomClass.CustomDataGridView = sender
        If dgv.SelectedRows.Count > 0 Then
            Dim row As DataGridViewRow = dgv.SelectedRows(0)
            Select Case Me.CTRL
                Case CTRL_KEYPRESS.T_ID
                    ' Follows the same route as the B_ID dialog: index from the id, then Next, so
                    ' the record loads through paging.
                    ARR_INDEX(OFFSET.temp_overdue_date) = INDEX_NUM("dorvolio_mt_tem_odd", row.Cells(0).Value, "")
                    B_N.PerformClick()
                    frm.Close()
                Case CTRL_KEYPRESS.T_PER_ID
                    T_CUS.Text = row.Cells(0).Value
                    T_CUS_NAME.Text = row.Cells(1).Value
                    frm.Close()
            End Select
        End If
    End Sub

#End Region

#End Region

End Class
