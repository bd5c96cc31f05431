' Keeps temporary credit records that tie a vendor, customer or employee to a date range and an
' amount in that party's currency, converted to the functional currency through an exchange rate.
' The constructor loads the functional currency and its decimals and sets up the table, column
' list and control list that the navigation buttons pass to MOVE_F, MOVE_P, MOVE_N and MOVE_L.
' Each navigation ends in Pagination, which reapplies currency decimals and status-based menu
' state. M_SAVE.Tag is shared state: empty means a new record and "SAVE" an existing one, which
' steers both the permission check and the choice between insert and update. Pressing Enter in the
' ID or party box opens an embedded lookup grid whose handlers read CTRL to know which box started
' it.
Imports System.Windows.Forms
Imports CustomClass

Public Class MT_TEM_TC
    ''' <summary>
    ''' Holds the record's currency code; it is created in code rather than placed on the form, so
    ''' it exists before InitializeComponent has finished wiring the other controls.
    ''' </summary>
    Public T_CUR As TextBox = New TextBox
    ''' <summary>
    ''' Result reported to the caller when the form closes; it stays Cancel unless a save or delete
    ''' succeeds.
    ''' </summary>
    Private DR As DialogResult = Windows.Forms.DialogResult.Cancel
    Public Property Param As List(Of Object)
    ''' <summary>
    ''' Remembers which text box opened the embedded lookup, so the shared grid and closing handlers
    ''' know which fields to fill and where to return focus.
    ''' </summary>
    Private CTRL As CTRL_KEYPRESS
    ''' <summary>
    ''' Only T_ID and T_PER_ID are ever assigned in this class; the other members reach empty Case
    ''' branches.
    ''' </summary>
    Enum CTRL_KEYPRESS
        T_ID
        T_PER_ID
        T_METH
        T_DOC
        T_ACC
        T_ACC_PRE
        T_CLA
    End Enum
    ''' <summary>
    ''' Decimal places for the foreign amount, the functional amount and the foreign rate; they keep
    ''' these defaults until a stored procedure supplies other values.
    ''' </summary>
    Private P_DEC_AMT_FOR As Int32 = 2
    Private P_DEC_AMT_FUN As Integer = 2
    Private P_DEC_RATE_FOR As Double = 6


    Private TableName As String
    Private Field As String
    Private OrderBy As String
    Private Cond As Object()
    Private Ctr As Control()
    Public Sub New()
        ' This call is required by the designer.
        Me.InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        Try
            Dim ds As DataSet
            Param = New List(Of Object)

            ' The first result table carries the functional amount decimals and the second the
            ' functional currency code, which becomes the default currency with a fixed rate of 1.
            ds = GetProcedure("DORVOLIO_PRO_LOAD_CUR_RATE_DEC", "P1", "DEC_FUN", "P2", T_CUR.Text.Trim)
            If ds.Tables(0).Rows.Count > 0 Then P_DEC_AMT_FUN = ds.Tables(0)(0)("int_amt")
            If ds.Tables(1).Rows.Count > 0 Then
                ' T_RATE.T_2 keeps the functional currency for the life of the form, and
                ' MyCurrency and Click_New compare against it or copy from it.
                T_CUR.Text = ds.Tables(1)(0)("var_id") : T_RATE.T_1.Text = 1
                T_RATE.T_2.Text = T_CUR.Text.Trim
                T_RF_FUN.T_2.Text = T_CUR.Text.Trim
                L_RATE.Text = "Exchange Rate 1 " & T_CUR.Text.Trim & " ="
            End If

            ' The left join keeps temporary credits whose party is missing from the customer
            ' table, and COALESCE then yields an empty name instead of a null.
            TableName = "dorvolio_mt_tem_tc T1 LEFT JOIN dorvolio_mt_cus T2 ON T1.var_cusid = T2.var_id"
            OrderBy = "T1.var_id"
            Field = "T1.var_id, COALESCE(T1.var_type, ''), T1.var_cusid, COALESCE(T2.var_name, ''), T1.var_status, T1.var_desc, T1.dat_date, T1.dat_from, T1.dat_to, COALESCE(T1.dou_amt, 0), COALESCE(T1.var_cur, ''), COALESCE(T1.dou_rate, 1), COALESCE(T1.dou_funamt, 0)"
            ' The controls are listed in the same order as the 13 columns in Field, from var_id
            ' through dou_funamt.
            Ctr = {T_ID, C_TYPE, T_CUS, T_CUS_NAME, L_STATUS, T_DESC, D_DATE, D_DATE_F, D_DATE_T, T_RF.T_1, T_CUR, T_RATE.T_1, _
                   T_RF_FUN.T_1}
            Cond = Nothing
        Catch ex As Exception
            Loading_Message(MSG_TYPE.Err, MSG_KEY.Custom, New String() {ex.Message})
        End Try
    End Sub
    ''' <summary>
    ''' Sets the rate box and decimal counts for the currency in T_CUR. With Pagination True, a
    ''' stored record is being shown, so its saved rate is kept and only the decimals are refreshed;
    ''' otherwise the latest rate from the first result table replaces it, or 1 if none exists.
    ''' </summary>
    Sub MyCurrency(Optional Pagination As Boolean = False)
        ' A record in the functional currency always converts at 1, so the rate is locked and the
        ' foreign decimals follow the functional ones.
        If T_CUR.Text.Trim.ToUpper = T_RATE.T_2.Text.Trim.ToUpper Then
            T_RATE.T_1.ReadOnly = True : P_DEC_AMT_FOR = P_DEC_AMT_FUN
            T_RATE.T_1.Text = 1
        Else
            T_RATE.T_1.ReadOnly = False
            Dim ds As DataSet = GetProcedure("DORVOLIO_PRO_LOAD_CUR_RATE_DEC", "P1", "DEC_FOR", "P2", T_CUR.Text.Trim)

            ' Both assignments sit inside the single-line If, so the rate decimals change only
            ' when the second result table has a row.
            If ds.Tables(1).Rows.Count > 0 Then P_DEC_AMT_FOR = ds.Tables(1)(0)("int_amt") : P_DEC_RATE_FOR = ds.Tables(1)(0)("int_rate")
            If Pagination = False Then
                If ds.Tables(0).Rows.Count > 0 Then T_RATE.T_1.Text = ToDouble(ds.Tables(0)(0)(0), P_DEC_RATE_FOR) Else T_RATE.T_1.Text = 1
            End If
        End If
        L_RATE.Text = "Exchange Rate 1 " & T_CUR.Text.Trim & " ="
        T_RF.T_2.Text = T_CUR.Text.Trim
    End Sub
    ''' <summary>
    ''' Turns off saving, deleting and attaching first, then turns them back on only for the
    ''' statuses REQUESTED and APPROVED, compared without regard to case; a Deleted record therefore
    ''' stays read-only.
    ''' </summary>
    Sub MyStatus()
        Dim StatusON As Boolean = False
        EnableCtrl(StatusON, M_SAVE, M_DELETE, M_ATTACH) : Dim Status As String = L_STATUS.Text.ToUpper
        If Status = "REQUESTED" Or Status = "APPROVED" Then
            StatusON = True
            EnableCtrl(StatusON, M_SAVE, M_DELETE, M_ATTACH)
        End If
    End Sub
    Sub Form_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        MyIcon(Me) : MyOverFlowMenuStrip(MAIN) : Me.Top = 0
        ' A form shown without ShowDialog starts with its editing controls disabled until a record
        ' is loaded or New is pressed.
        If Modal = False Then Enable(False)
    End Sub
    Sub Form_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' Replaces any result set elsewhere, including the Cancel set by M_CLOSE, so the caller
        ' sees OK only after a save or delete.
        DialogResult = DR
    End Sub
    Sub Pagination_Click(sender As Object, e As EventArgs) Handles B_F.Click, B_P.Click, B_N.Click, B_L.Click

        Try
            If sender Is B_F Then
                MOVE_F(TableName, Field, OrderBy, OFFSET.Fifteen, Ctr, Cond, 0)
            ElseIf sender Is B_P Then
                MOVE_P(TableName, Field, OrderBy, OFFSET.Fifteen, Ctr, Cond, 0)
            ElseIf sender Is B_N Then
                MOVE_N(TableName, Field, OrderBy, OFFSET.Fifteen, Ctr, Cond, 0)
            Else
                MOVE_L(TableName, Field, OrderBy, OFFSET.Fifteen, Ctr, Cond, 0)
            End If
            ' Every navigation step ends here so the newly loaded ID gets its edit mode, currency
            ' formatting and menu state.
            Pagination(T_ID.Text.Trim)
        Catch ex As Exception
            Loading_Message(MSG_TYPE.Err, MSG_KEY.Custom, New String() {ex.Message})
        End Try
    End Sub
    Sub Enable(ByVal Enable As Boolean)
        T_RF.T_1.ReadOnly = Not Enable
        EnableCtrl(Enable, C_TYPE, B_CUS, D_DATE, T_DESC, T_CUS, D_DATE_F, D_DATE_T)
        EnableCtrl(Enable, M_SAVE, M_DELETE, M_ATTACH)
    End Sub
    Sub Clear()
        ' Currency and rate boxes are not cleared here; Click_New resets them separately to the
        ' functional currency.
        ClearCtrl(New Control() {C_TYPE, T_CUS, D_DATE, D_DATE_F, D_DATE_T, L_STATUS, T_CUS_NAME, T_DESC, T_RF.T_1, T_RF_FUN.T_1, T_RF.T_1}, True)
    End Sub
    ''' <summary>
    ''' Loads display state for the record ID in Num. The status and attachment refresh run even
    ''' when the ID is not in the table, so the menus still follow whatever status label is present.
    ''' </summary>
    Sub Pagination(ByVal Num As String)
        If Exist("dorvolio_mt_tem_tc", "var_id", New Object() {"var_id", "=", Num}, {}, False) = True Then
            ' The "SAVE" tag marks the loaded record as existing, so a later save updates it
            ' instead of inserting a new one.
            M_SAVE.Tag = "SAVE" : Enable(True)
            MyCurrency(Pagination:=True)
            ' Reformats the stored amounts with the decimal counts that MyCurrency has just loaded
            ' for this record's currency.
            T_RF.T_1.Text = ToDoubleFormat(T_RF.T_1.Text.Trim, P_DEC_AMT_FOR)
            T_RF_FUN.T_1.Text = ToDoubleFormat(T_RF_FUN.T_1.Text.Trim, P_DEC_AMT_FUN)

        End If
        MyStatus() : MyAttachFile("AR_IN_TC\" & T_ID.Text.Trim, "", M_ATTACH)
    End Sub
    ''' <summary>
    ''' Returns True when something is invalid, and callers then stop, so True means "do not save".
    ''' </summary>
    Function Permission_Save() As Boolean
        If InvalidComboBox(C_TYPE, "Type") = True Then Return True
        ' Index 0 checks the vendor table, 1 the customer table and any other index the employee
        ' table, and each requires tin_inactive = 0, so inactive parties are refused.
        If C_TYPE.SelectedIndex = 0 Then
            If InvalidTextBoxDatabase(T_CUS, {"Vendor"}, "dorvolio_mt_ven", "var_id", {"var_id", "=", T_CUS.Text.Trim, "AND", "tin_inactive", "=", 0}) = True Then Return True
        ElseIf C_TYPE.SelectedIndex = 1 Then
            If InvalidTextBoxDatabase(T_CUS, {"Customer"}, "dorvolio_mt_cus", "var_id", {"var_id", "=", T_CUS.Text.Trim, "AND", "tin_inactive", "=", 0}) = True Then Return True
        Else
            If InvalidTextBoxDatabase(T_CUS, {"Employee"}, "dorvolio_mt_emp", "var_id", {"var_id", "=", T_CUS.Text.Trim, "AND", "tin_inactive", "=", 0}) = True Then Return True
        End If

        ' Compares dates only; for example, From on the 5th and To on the 3rd shows the message
        ' and focuses the To date.
        If D_DATE_F.Value.Date > D_DATE_T.Value.Date Then MsgBox("Invalid Date Range!", MsgBoxStyle.Exclamation, AppMsg) : D_DATE_T.Focus() : Return True

        ' A zero, negative or unparsable amount is refused before any rate is applied.
        If ToDouble(T_RF.T_1.Text.Trim, P_DEC_AMT_FOR) <= 0 Then Loading_Message(MSG_TYPE.Inf, MSG_KEY.Invalid) : T_RF.T_1.Focus() : T_RF.T_1.SelectAll() : Return True
        Return False
    End Function
    Sub Click_New()
        Enable(True) : EnableCtrl(False, M_DELETE, M_ATTACH) : Clear()
        ' The placeholder ID and the empty tag together mark a new record until Click_Save assigns
        ' the real ID.
        T_ID.Text = "***NEW***" : M_SAVE.Tag = "" : M_ATTACH.Image = Nothing
        ' Resets the same ARR_INDEX slot that the ID lookups set before pressing B_N.
        ARR_INDEX(15) = -1
        ' A new record starts in the functional currency, so the rate is fixed at 1 and read-only
        ' until a party with another currency is chosen.
        T_CUR.Text = T_RATE.T_2.Text.Trim : T_RF.T_2.Text = T_CUR.Text.Trim
        L_RATE.Text = "Exchange Rate 1 " & T_RATE.T_2.Text.Trim & " =" : T_RATE.T_1.Text = 1 : T_RATE.T_1.ReadOnly = True
    End Sub
    Sub Click_Save()
        ' The permission check and the choice between insert and update both key on M_SAVE.Tag.
        If M_SAVE.Tag = "" Then
            If MyPermission(0, Permission.Add, UCase(Me.Name)) = True Then Exit Sub

        Else
            If MyPermission(0, Permission.Edit, UCase(Me.Name)) = True Then Exit Sub
        End If

        If Permission_Save() = True Then Exit Sub

        Dim ID As String
        If M_SAVE.Tag = "" Then

            ' The prefix function is called first with 0 and the result is checked against the
            ' table before it is called again with 1 to get the ID that is stored.
            ID = GetFunction("DORVOLIO_FUN_PREFIX", "P1", "AR-IN-TC", "P2", 0)
            If Exist("dorvolio_mt_tem_tc", "var_id", {"var_id", "=", ID}, {"temporary credit", ID}, True) = True Then Exit Sub
            ID = GetFunction("DORVOLIO_FUN_PREFIX", "P1", "AR-IN-TC", "P2", 1)
        Else
            ID = T_ID.Text.Trim
        End If

        Dim _RATE As Double = If(ToDouble(T_RATE.T_1.Text.Trim, P_DEC_RATE_FOR) <= 0, 1, ToDouble(T_RATE.T_1.Text.Trim, P_DEC_RATE_FOR))
        Dim amttem As Double = ToDouble(T_RF.T_1.Text.Trim, P_DEC_AMT_FOR)
        Dim funamt As Double = ToDouble(amttem * _RATE, P_DEC_AMT_FUN)

        ' The insert row includes var_id and creation fields, while the update row below leaves
        ' out the key and records modification fields instead.
        Dim ArrVal As Object() = {"var_id", ID, "var_type", C_TYPE.Text.Trim, "var_cusid", T_CUS.Text.Trim, "var_desc", T_DESC.Text.Trim, _
                                  "var_create", UID, "dat_create", Now, "dat_date", D_DATE.Value.Date.Add(Now.TimeOfDay), _
                                  "dat_from", D_DATE_F.Value.Date.Add(Now.TimeOfDay), "dat_to", D_DATE_T.Value.Date.Add(Now.TimeOfDay), "dou_amt", amttem, "var_cur", T_CUR.Text.Trim, _
                                  "dou_rate", _RATE, "dou_funamt", funamt}

        Dim ArrVal1 As Object() = {"var_type", C_TYPE.Text.Trim, "var_cusid", T_CUS.Text.Trim, "var_desc", T_DESC.Text.Trim, _
                                   "var_modify", UID, "dat_modify", Now, "dat_date", D_DATE.Value.Date.Add(Now.TimeOfDay), _
                                   "dat_from", D_DATE_F.Value.Date.Add(Now.TimeOfDay), "dat_to", D_DATE_T.Value.Date.Add(Now.TimeOfDay), "dou_amt", amttem, "var_cur", T_CUR.Text.Trim, _
                                   "dou_rate", _RATE, "dou_funamt", funamt}

        If M_SAVE.Tag = "" Then
            InsertTable("dorvolio_mt_tem_tc", ArrVal)
            ' After the first save the form switches to edit mode with the new ID, so saving again
            ' updates this record.
            T_ID.Text = ID : M_SAVE.Tag = "SAVE" : L_STATUS.Text = "Requested"
            Loading_Message(MSG_TYPE.Suc, MSG_KEY.Add, New String() {"temporary credit", ID})
        Else
            UpdateTable("dorvolio_mt_tem_tc", {"var_id", "=", ID}, ArrVal1)
            Loading_Message(MSG_TYPE.Suc, MSG_KEY.Edit, New String() {"temporary credit", ID})
        End If
        ' Runs after either insert or update, passing the currency and the rate just saved.
        ExecuteProcedue("DORVOLIO_PRO_UPDATE_CUR_RATE", "P1", T_CUR.Text.Trim, "P2", _RATE)

        ' The Requested label set on insert keeps the menus enabled, and DR = OK tells the caller
        ' that data changed.
        MyStatus() : DR = DialogResult.OK
    End Sub
    Sub Click_Delete()
        Try
            If MyPermission(0, Permission.Delete, UCase(Me.Name)) = True Then Exit Sub

            If Loading_Message(MSG_TYPE.QUESTION, MSG_KEY.Confirm_Delete, New String() {"temporary credit", T_ID.Text.Trim}) = True Then
                ' Deletion only sets var_status to Deleted; the row stays in the table.
                UpdateTable("dorvolio_mt_tem_tc", {"var_id", "=", T_ID.Text.Trim}, "var_status", "Deleted")
                Loading_Message(MSG_TYPE.Suc, MSG_KEY.Delete, New String() {"temporary credit", T_ID.Text.Trim})
                ' Deleted is neither REQUESTED nor APPROVED, so MyStatus disables saving, deleting
                ' and attaching.
                L_STATUS.Text = "Deleted" : MyStatus() : DR = DialogResult.OK
            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.Err, MSG_KEY.Custom, New String() {ex.Message})
        End Try
    End Sub
    Sub C_TYPE_SelectedIndexChanged(sender As Object, e As EventArgs) Handles C_TYPE.SelectedIndexChanged
        ' The index order 0 vendor, 1 customer, other employee matches Permission_Save and both
        ' lookup paths.
        If C_TYPE.SelectedIndex = 0 Then
            L_CUS.Text = "Vendor Id"
        ElseIf C_TYPE.SelectedIndex = 1 Then
            L_CUS.Text = "Customer Id"
        Else
            L_CUS.Text = "Employee Id"
        End If
    End Sub
    Sub Menu_Click(sender As Object, e As EventArgs) Handles M_NEW.Click, M_SAVE.Click, M_DELETE.Click, M_ATTACH.Click, M_CLOSE.Click
        Try

            If sender Is M_NEW Then
                Click_New()
            ElseIf sender Is M_SAVE Then
                Click_Save()
            ElseIf sender Is M_DELETE Then
                Click_Delete()
            ElseIf sender Is M_ATTACH Then
                Using F_UPLOAD As New MT_UPLOAD
                    With F_UPLOAD
                        .Param.Add("AR_IN_TC")
                        .Param.Add(T_ID.Text.Trim)
                        .ShowDialog()
                        ' Refreshes the attachment menu after the upload dialog closes, using the
                        ' same folder key and ID as Pagination.
                        MyAttachFile("AR_IN_TC\" & T_ID.Text.Trim, "", M_ATTACH)
                    End With
                End Using
            Else
                DialogResult = Windows.Forms.DialogResult.Cancel : Me.Close()
            End If

        Catch ex As Exception
            Loading_Message(MSG_TYPE.Err, MSG_KEY.Custom, New String() {ex.Message})
        End Try
    End Sub
    Sub Button_Click(sender As Object, e As EventArgs) Handles B_ID.Click, B_CUS.Click
        If sender Is B_ID Then
            Using F_DIALOG As New DIALOG()
            With F_DIALOG
                .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_TEM_TC"
                .Pro_Param.Add(T_ID.Text.Trim)
                If .ShowDialog = Windows.Forms.DialogResult.OK Then
                    Dim Row As DataGridViewRow = .dgv.SelectedRows(0)
                    ' Loads the chosen record through the B_N navigation path, so Pagination runs
                    ' just as it does for button navigation.
                    ARR_INDEX(15) = INDEX_NUM("dorvolio_mt_tem_tc", Row.Cells(0).Value, "")
                    B_N.PerformClick()
                End If
            End With
            End Using

        ElseIf sender Is B_CUS Then
            Using F_DIALOG As New DIALOG()
            With F_DIALOG
                If C_TYPE.SelectedIndex = 0 Then
                    .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_VEN"
                ElseIf C_TYPE.SelectedIndex = 1 Then
                    .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CUS"
                Else
                    .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_EMP"
                End If
                .Pro_Param.Add(T_CUS.Text.Trim)
                .Pro_Param.Add("TRUE")

                If .ShowDialog = Windows.Forms.DialogResult.OK Then
                    Dim Row As DataGridViewRow = .dgv.SelectedRows(0)
                    ' The party's Currency column sets the record's currency, then MyCurrency
                    ' without pagination fetches the current rate for it.
                    T_CUS.Text = Row.Cells(0).Value : T_CUS_NAME.Text = Row.Cells(1).Value : T_CUR.Text = Row.Cells("Currency").Value
                    MyCurrency()
                    Dim _RATE As Double = If(ToDouble(T_RATE.T_1.Text.Trim, P_DEC_RATE_FOR) <= 0, 1, ToDouble(T_RATE.T_1.Text.Trim, P_DEC_RATE_FOR))

                    ' Recomputes the functional amount with the new rate and decimals; for
                    ' example, 200 at rate 0.5 gives 100.
                    T_RF_FUN.T_1.Text = ToDoubleFormat(ToDouble(T_RF.T_1.Text.Trim, P_DEC_AMT_FOR) * _RATE, P_DEC_AMT_FUN)

                End If
            End With
            End Using
        End If
    End Sub
    Sub TextBox_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles T_ID.KeyPress, T_CUS.KeyPress

        Try
            ' Chr(13) is Enter; any other key is ignored.
            If e.KeyChar = Chr(13) Then
                ' The lookup is a non-top-level form hosted inside this form, placed just under
                ' the sender box and stretched to the right edge of T_DESC.
                Dim Temp_Form As SHOW = New SHOW With {.TopLevel = False, .Pro_TextBox = sender, _
                    .Anchor = AnchorStyles.Left + AnchorStyles.Right + AnchorStyles.Bottom + AnchorStyles.Top, _
                    .Location = New Point(sender.Left, sender.Bottom - 1), .Width = T_DESC.Right - sender.Left}
                With Temp_Form
                    Dim DGV As CustomDataGridView = TryCast(.Controls("dgv"), CustomDataGridView) ' My custom Datagridview
                    ' The handlers are attached to each new lookup form, and all of them share
                    ' CTRL to tell which box started the search.
                    AddHandler .FormClosing, New FormClosingEventHandler(AddressOf Temp_Form_Closing)       ' Handles the formclosing
                    AddHandler DGV.CellDoubleClick, New DataGridViewCellEventHandler(AddressOf Temp_GridView_CellDoubleClick)
                    AddHandler DGV.KeyDown, New KeyEventHandler(AddressOf Temp_GridView_KeyDown)

                    If sender Is T_ID Then
                        CTRL = CTRL_KEYPRESS.T_ID
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_TEM_TC"
                        .Pro_Param.Add(T_ID.Text.Trim)
                    ElseIf sender Is T_CUS Then
                        CTRL = CTRL_KEYPRESS.T_PER_ID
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

                    Me.Controls.Add(Temp_Form) : .BringToFront() : .Show() : .DGV.Focus()

                    ' With no rows the lookup closes and an information message is shown; with
                    ' exactly one row that row is chosen at once without waiting for the user.
                    Select Case .DGV.RowCount
                        Case 0
                            .Close()
                            Loading_Message(MSG_TYPE.Inf, MSG_KEY.Search)
                        Case 1
                            DoubleClick_KeyPress(DGV)
                    End Select
                End With
            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.Err, MSG_KEY.Custom, New String() {ex.Message})
        End Try

    End Sub
    ''' <summary>
    ''' Runs on key up in either the rate or the amount box, so the functional amount follows each
    ''' keystroke, using a rate of 1 when the rate is not positive.
    ''' </summary>
    Sub T_RATE_MyKeyUp(sender As Object, e As KeyEventArgs) Handles T_RATE.MyKeyUp, T_RF.MyKeyUp
        Dim _RATE As Double = If(ToDouble(T_RATE.T_1.Text.Trim, P_DEC_RATE_FOR) <= 0, 1, ToDouble(T_RATE.T_1.Text.Trim, P_DEC_RATE_FOR))
        T_RF_FUN.T_1.Text = ToDoubleFormat(ToDouble(T_RF.T_1.Text.Trim, P_DEC_AMT_FOR) * _RATE, P_DEC_AMT_FUN)
    End Sub
    Sub Temp_GridView_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs)

        ' A row or column index of -1 means a header was double-clicked, which selects nothing.
        If Not e.RowIndex = -1 And Not e.ColumnIndex = -1 Then
            DoubleClick_KeyPress(sender)
        End If
    End Sub
    Sub Temp_GridView_KeyDown(sender As Object, e As KeyEventArgs)
        Select Case e.KeyCode
            Case Keys.Enter
                DoubleClick_KeyPress(sender)
        End Select
    End Sub
    ''' <summary>
    ''' Sends focus back to the box that opened the lookup; the other CTRL values do nothing.
    ''' </summary>
    Sub Temp_Form_Closing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs)
        Select Case CTRL
            Case CTRL_KEYPRESS.T_ID
                T_ID.Focus()
            Case CTRL_KEYPRESS.T_PER_ID
                T_CUS.Focus()
            Case CTRL_KEYPRESS.T_METH

            Case CTRL_KEYPRESS.T_DOC

            Case CTRL_KEYPRESS.T_ACC

            Case CTRL_KEYPRESS.T_ACC_PRE

            Case CTRL_KEYPRESS.T_CLA

        End Select
    End Sub
    Sub DoubleClick_KeyPress(sender As Object)
        ' Finds the embedded lookup form by the name SHOW among this form's controls so it can be
        ' closed after a choice.
        Dim Temp_Form As Form = TryCast(Me.Controls("SHOW"), Form)
        Dim DGV As CustomDataGridView = TryCast(sender, CustomDataGridView) ' My custom Datagridview
        ' Does nothing when no row is selected, and the lookup then stays open.
        If DGV.SelectedRows.Count > 0 Then
            Dim Row As DataGridViewRow = DGV.SelectedRows(0) : Dim _RATE As Double
            Select Case CTRL
                Case CTRL_KEYPRESS.T_ID
                    ' For an ID lookup, the chosen record loads through B_N and the lookup closes
                    ' afterwards.
                    ARR_INDEX(15) = INDEX_NUM("dorvolio_mt_tem_tc", Row.Cells(0).Value, "") : B_N.PerformClick() : Temp_Form.Close()
                Case CTRL_KEYPRESS.T_PER_ID
                    T_CUS.Text = Row.Cells(0).Value : T_CUS_NAME.Text = Row.Cells(1).Value : T_CUR.Text = Row.Cells("Currency").Value
                    MyCurrency()
                    _RATE = If(ToDouble(T_RATE.T_1.Text.Trim, P_DEC_RATE_FOR) <= 0, 1, ToDouble(T_RATE.T_1.Text.Trim, P_DEC_RATE_FOR))

                    T_RF_FUN.T_1.Text = ToDoubleFormat(ToDouble(T_RF.T_1.Text.Trim, P_DEC_AMT_FOR) * _RATE, P_DEC_AMT_FUN)

                    Temp_Form.Close()
                Case CTRL_KEYPRESS.T_METH

                Case CTRL_KEYPRESS.T_DOC

                Case CTRL_KEYPRESS.T_ACC

                Case CTRL_KEYPRESS.T_ACC_PRE

                Case CTRL_KEYPRESS.T_CLA

            End Select
        End If
    End Sub
End Class
