' Shows general settings as checkboxes, lets the user change them, and saves them back. The
' constructor fills the checkboxes from a stored procedure. The CheckedChanged handlers set Edited
' when the user changes something. B_OK runs MyInsert_Detail, which writes every flag through
' another procedure and refreshes the default VAT and lot-number globals. When multi-currency is
' switched on for the first time, it also marks the chosen home currency as default and closes all
' MDI children of F. Once multi-currency is loaded as on, it is locked.
Imports CustomClass

Public Class FL_SET
#Region "MASTER TABLE - INITIALIZE"
    ''' <summary>
    ''' True only after a change the user made in a focused control, and cleared only after a
    ''' successful save; FormClosing reads it to decide whether to prompt.
    ''' </summary>
    Dim Edited As Boolean
    Public Sub New()
        InitializeComponent()

        Try
            Dim myDs As DataSet = GetProcedure("DORVOLIO_PRO_LOAD_MT_GEN_SET")
            ' Only the third result table is read: each row's var_id, upper-cased, picks a
            ' checkbox and its var_name holds the boolean, while unknown ids are ignored.
            If myDs.Tables(2).Rows.Count > 0 Then
                myDs.Tables(2).Rows.Cast(Of DataRow)().ToList().ForEach(Sub(r)
                                                                            Select Case UCase(r("var_id"))
                                                                                Case Is = "TAX_BF_DISC" : K_TAX.Checked = ToBoolean(r("var_name"))
                                                                                Case Is = "POST_ONE_TIME" : K_POST.Checked = ToBoolean(r("var_name"))
                                                                                Case Is = "STOCK_NEGATIVE" : K_NEG.Checked = ToBoolean(r("var_name"))
                                                                                Case Is = "RECEIVE" : K_REC.Checked = ToBoolean(r("var_name"))
                                                                                Case Is = "ISSUE" : K_ISS.Checked = ToBoolean(r("var_name"))
                                                                                Case Is = "CLASS" : K_CLA.Checked = ToBoolean(r("var_name"))
                                                                                Case Is = "MULTI_CURRENCY" : K_CUR.Checked = ToBoolean(r("var_name"))
                                                                                Case Is = "LOT_NUMBER" : K_LOT.Checked = ToBoolean(r("var_name"))
                                                                                Case Is = "DEFAULT_VAT" : K_VAT.Checked = ToBoolean(r("var_name"))
                                                                            End Select
                                                                        End Sub)

                ' Multi-currency is one-way: once it is stored as on, its checkbox is disabled and
                ' the picker hidden, and the label names the currency flagged tin_default = 1.
                ' Otherwise the picker stays disabled until the user ticks the box.
                If K_CUR.Checked = True Then
                    ' A row with var_name "US Dollar" and var_id "USD" yields "US Dollar (USD)".
                    Dim dt As DataTable = GetTable("dorvolio_mt_cur T1", "CONCAT(T1.var_name, ' (', T1.var_id, ')')", , {"tin_default", "=", 1})
                    If dt.Rows.Count > 0 Then
                        L_CUR.Text = "Your home currency is: " & dt(0)(0)
                    End If
                    K_CUR.Enabled = False
                    VisibleCtrl(False, T_CUR, B_CUR)
                Else
                    EnableCtrl(False, L_CUR, T_CUR, B_CUR)
                End If
            End If


        Catch ex As Exception
            ' A load failure only shows a warning, and the form still opens with whatever
            ' checkboxes were set before the error.
            Loading_Message(MSG_TYPE.WARNING, MSG_KEY.WARNING_LOAD_DATA, ex.Message)
        End Try


    End Sub
    Sub MyInsert_Detail()
        Try

            ' When MyPermission returns True the save is abandoned, and DialogResult None keeps
            ' the form open.
            If MyPermission(FrmRep.FL_EX, Permission.SAVE, UCase(Name)) Then Me.DialogResult = Windows.Forms.DialogResult.None : Exit Sub

            ' The currency code is checked only while the checkbox is still enabled, i.e. on first
            ' enabling; it must match an active row in dorvolio_mt_cur, or the save stops with
            ' focus on T_CUR.
            If K_CUR.Checked And K_CUR.Enabled Then
                If T_CUR.InvalidTextBoxDatabase({"Currency"}, "dorvolio_mt_cur", "var_id", "var_id", "=", T_CUR.Text.Trim, "AND", "tin_inactive", "=", 0) Then Me.DialogResult = Windows.Forms.DialogResult.None : T_CUR.Focus() : Exit Sub
            End If

            ' Each flag is sent as the string "TRUE" or "FALSE" under a fixed parameter name.
            ExecuteProcedue("DORVOLIO_PRO_EXE_CONFIG_ADV", "P2", If(K_TAX.Checked, "TRUE", "FALSE"), _
                                                "P3", If(K_POST.Checked, "TRUE", "FALSE"), _
                                                "P4", If(K_NEG.Checked, "TRUE", "FALSE"), _
                                                "P5", If(K_REC.Checked, "TRUE", "FALSE"), _
                                                "P6", If(K_ISS.Checked, "TRUE", "FALSE"), _
                                                "P7", If(K_CLA.Checked, "TRUE", "FALSE"), _
                                                "P8", If(K_CUR.Checked, "TRUE", "FALSE"), _
                                                "P13", If(K_LOT.Checked, "TRUE", "FALSE"), _
                                                "P14", If(K_VAT.Checked, "TRUE", "FALSE"))


            ' The default VAT global is re-read after saving: it takes var_desc only when the
            ' DEFAULT_VAT row has var_name "TRUE", otherwise it becomes 0.
            Dim dt As DataTable = GetTable("dorvolio_sys_config", "var_desc", , {"var_id", "=", "DEFAULT_VAT", "AND", "var_name", "=", "TRUE"})
            If dt.Rows.Count > 0 Then
                System_DefaultVAT = ToDouble(dt(0)(0), P_DEC_PER_SYS)
            Else
                System_DefaultVAT = 0
            End If

            Loading_Message(MSG_TYPE.INFORMATION, MSG_KEY.ADD_SUCCESSFUL)
            ' The lot flag is also pushed to an open MT_ITE child, if any, so its K_LOT visibility
            ' follows the new setting.
            System_EnableLotNumber = K_LOT.Checked

            Dim Form_MT_ITE As Form = GetChild("MT_ITE", "MT_ITE")
            If Not IsNothing(Form_MT_ITE) Then
                Dim MT_ITEM As MT_ITE = CType(Form_MT_ITE, MT_ITE)
                MT_ITEM.K_LOT.Visible = System_EnableLotNumber
            End If

            ' Reached only without an exception; on failure Edited stays True, so FormClosing's
            ' Yes path cancels the close.
            Edited = False
            If K_CUR.Checked And K_CUR.Enabled Then
                ' The chosen code is made the default currency, and then every MDI child of F is
                ' closed.
                UpdateTable("dorvolio_mt_cur", {"var_id", "=", T_CUR.Text.Trim}, "tin_default", 1)

                For Each MDIChild As Form In F.MdiChildren
                    MDIChild.Close()
                Next
            End If
        Catch ex As Exception
            ' Resetting DialogResult keeps the form open after a failed save.
            Me.DialogResult = Windows.Forms.DialogResult.None
            Loading_Message(MSG_TYPE.WARNING, MSG_KEY.WARNING_LOAD_DATA, ex.Message)
        End Try
    End Sub
#End Region
#Region "FORM EVENTS"
    Public Sub Form_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If Edited = True Then
            ' Yes clicks B_OK to save and cancels the close if Edited is still True afterwards,
            ' meaning the save was aborted or failed. Cancel keeps the form, and No closes without
            ' saving.
            Select Case MsgBox("Do you want to save your changes?", MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, AppMsg)
                Case Is = MsgBoxResult.Yes : B_OK.PerformClick() : If Edited Then e.Cancel = True
                Case Is = MsgBoxResult.Cancel : e.Cancel = True : Exit Sub
            End Select
        End If
    End Sub
    Public Sub K_TAX_CheckedChanged(sender As Object, e As EventArgs) Handles K_TAX.CheckedChanged, K_NEG.CheckedChanged, K_REC.CheckedChanged, K_POST.CheckedChanged, K_ISS.CheckedChanged, K_CUR.CheckedChanged, K_CLA.CheckedChanged, K_LOT.CheckedChanged, K_VAT.CheckedChanged
        ' Programmatic Checked changes, such as those made in the constructor, leave the control
        ' unfocused and so neither mark an edit nor trigger the currency prompt.
        If sender.Focused = False Then Exit Sub
        Edited = True

        If sender Is K_CUR Then
            If sender.Checked = True Then
                ' The warning defaults to No. Yes enables the picker and prefills USD if that row
                ' exists, and No unticks the box.
                If MsgBox("You're about to turn on multiple currencies." & vbNewLine _
                          & vbNewLine & "Important:" & vbNewLine & "1. If you haven’t backed up your database recently, we recommend you click No and create a backup before turning on multiple currencies." & vbNewLine _
                          & vbNewLine & "2. Once you turn on multiple currencies, it can’t be turned off." & vbNewLine _
                          & vbNewLine & "Are you ready to turn on multiple currencies for this database?", MsgBoxStyle.DefaultButton2 + MsgBoxStyle.YesNo + MsgBoxStyle.Exclamation, AppMsg) = MsgBoxResult.Yes Then

                    EnableCtrl(True, L_CUR, T_CUR, B_CUR)
                    Dim dt As DataTable = GetTable("dorvolio_mt_cur T1", "T1.var_id", , {"var_id", "=", "USD"})
                    If dt.Rows.Count > 0 Then T_CUR.Text = dt(0)(0)

                Else
                    K_CUR.Checked = False
                End If
            Else
                ' Unticking clears and disables the picker, so MyInsert_Detail skips the currency
                ' validation and default update.
                T_CUR.Text = ""
                EnableCtrl(False, L_CUR, T_CUR, B_CUR)
            End If
        End If
    End Sub
    Public Sub T_PATH_TextChanged(sender As Object, e As EventArgs)
        ' Uses the same focus rule as the checkboxes, so only typing by the user marks an edit.
        If sender.Focused = False Then Exit Sub
        Edited = True
    End Sub
    Public Sub M_SAVE_Click(sender As Object, e As EventArgs) Handles B_OK.Click
        If sender Is B_OK Then
            ' Save errors inside MyInsert_Detail set DialogResult to None rather than propagating.
            MyInsert_Detail()
        Else
            Close()
        End If
    End Sub

    Public Sub Button_Click(sender As Object, e As EventArgs) Handles B_CUR.Click
        Try
            If sender Is B_CUR Then
                ' The lookup procedure receives the current code and "TRUE"; on OK, the first cell
                ' of the first selected row becomes the currency code, and Using disposes the
                ' dialog either way.
                Using dlg As New DIALOG
                With dlg
                    .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CUR"
                    .Pro_Param.Add(T_CUR.Text.Trim)
                    .Pro_Param.Add("TRUE")
                    If .ShowDialog() = DialogResult.OK Then
                        With .dgv.SelectedRows(0)
                            T_CUR.Text = .Cells(0).Value
                        End With
                    End If
                End With
                End Using
            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.WARNING, MSG_KEY.WARNING_LOAD_DATA, ex.Message)
        End Try
    End Sub

    Public Sub MT_GEN_SET_Load(sender As Object, e As EventArgs) Handles Me.Load
        MyIcon(Me)
    End Sub
#End Region
End Class
