' Drives an employee master-data form. The constructor defines the employee query (TableName,
' Field, OrderBy) and the matching control list Ctr, and builds the adapter Da over the
' shipping-address table. MyPagination then refreshes the grids, totals, main shipping address and
' images for the employee in T_ID. MyShipAddress writes DT_SHIP back to the database, and
' Permission_Save checks the input before a save. The copy handlers reuse MyEnable and reset the
' form to a new record, and the last three handlers serve the F_SHIP_LIST pick form.
Imports CustomClass.CustomModule
Imports MySql.Data.MySqlClient
Partial Public Class MT_EMP
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Created in code rather than on the designer surface; together with T_PIC1, T_PIC2 and Addr
    ''' they appear only as slots in Ctr, which hold the message id, image file names and the seven
    ''' address lines.
    ''' </summary>
    Dim T_MSG As New TextBox
    Dim T_PIC1 As New TextBox
    Dim T_PIC2 As New TextBox
    Dim P_DEC_AMT As Double = 2
    ''' <summary>
    ''' Seven boxes for the var_addr1 to var_addr7 columns, at Ctr positions 22 to 28. A local
    ''' string named Addr in MyPagination hides this field inside that method.
    ''' </summary>
    Dim Addr() As TextBox = {New TextBox, New TextBox, New TextBox, New TextBox, New TextBox, New TextBox, New TextBox}

    Sub New()
        InitializeComponent()
        Try
            ' Buttons, tooltip texts and icons are paired by position, so all three arrays must
            ' stay the same length and order.
            LoadToolTip({B_BILL, B_SHIP_LIST, B_SHIP_ADD, B_SHIP_EDIT, B_SHIP_DEL}, {"Edit address information", "List shipping address information", _
                                                                                     "Add shipping address information", "Edit shipping address information", _
                                                                                     "Delete shipping address information"}, _
                                                                               {ToolTipIcon.Info, ToolTipIcon.Info, ToolTipIcon.Info, ToolTipIcon.Info, ToolTipIcon.Error})
            ' Editing stays disabled until MyPagination finds a record and calls MyEnable(True).
            MyEnable(False)
            LoadSysType("MT_VEN", {C_STATUS, C_RANGE}, {"POST_ST", "DATE_RANGE"})
            C_STATUS.SelectedIndex = 0
            C_RANGE.SelectedIndex = 1
            TabPage_Remove(TC, {TP3, TP5})

            ' If the procedure returns no rows, P_DEC_AMT keeps its default of 2.
            Dim DtGeneral As DataSet = GetProcedure("DORVOLIO_PRO_LOAD_CUR_RATE_DEC", "P1", "DEC_FUN", "P2", "")
            If DtGeneral.Tables(0).Rows.Count > 0 Then
                P_DEC_AMT = DtGeneral.Tables(0)(0)("int_amt")
            End If

            ' Da(0) is built with a where clause on var_num and var_type, and MyShipAddress later
            ' calls its Update on Ds.Tables(0).
            Da = CustomClass.CustomModule.MySqlDataAdapter({"dorvolio_mt_ship_addr"}, "MT_SHIP_ADDR", {"var_num = @var_num AND var_type = @var_type"}, Ds)

            TableName = "dorvolio_mt_emp T1 LEFT JOIN dorvolio_mt_msg T2 ON T1.int_msg = T2.int_id"
            OrderBy = "T1.var_id"
            ' Field has 32 columns in the same order as the 32 entries of Ctr. The COALESCE calls
            ' turn NULLs into '' or 0, so each control gets a non-null value, and adding a column
            ' means adding a control at the same position.
            Field = "T1.var_id, COALESCE(T1.var_name, ''), COALESCE(T1.var_name_other, ''), COALESCE(T1.var_name_con, ''), COALESCE(T1.var_tel1, ''), COALESCE(T1.var_tel2, ''), COALESCE(T1.var_addr, ''), COALESCE(T1.var_posid, ''), COALESCE(T1.var_groupid, ''), COALESCE(T1.var_fax, ''), COALESCE(T1.var_email, ''), COALESCE(T1.var_web, ''), COALESCE(T1.var_desc, ''), COALESCE(T1.var_cardid, ''), COALESCE(T1.dou_limit, 0), COALESCE(T1.tin_inactive, 0), COALESCE(T1.tin_rep, 0), COALESCE(T1.tin_block, 0), COALESCE(T1.tin_alertmsg, 0), COALESCE(T1.int_msg, 0), COALESCE(T2.var_desc, ''), COALESCE(T1.var_addr1, ''), COALESCE(T1.var_addr2, ''), COALESCE(T1.var_addr3, ''), COALESCE(T1.var_addr4, ''), COALESCE(T1.var_addr5, ''), COALESCE(T1.var_addr6, ''), COALESCE(T1.var_addr7, ''), COALESCE(T1.var_term, ''), COALESCE(T1.var_pmttype, ''), COALESCE(T1.var_img, ''), COALESCE(T1.var_img1, '')"

            Ctr = {T_ID, _
                   T_NAME_EN, _
                   T_NAME_KH, _
                   T_NAME_CON, _
                   T_TEL1, _
                   T_TEL2, _
                   T_ADDR, _
                   T_POS, _
                   T_CUS_GRO, _
                   T_FAX, _
                   T_EMAIL, _
                   T_WEB, _
                   T_DESC, _
                   T_TAX, _
                   T_CREDIT, _
                   K_INC, _
                   K_SO, _
                   K_BLO, _
                   K_ALE, _
                   T_MSG, _
                   T_MSG_DESC, _
                   Addr(0), _
                   Addr(1), _
                   Addr(2), _
                   Addr(3), _
                   Addr(4), _
                   Addr(5), _
                   Addr(6), _
                   T_TERM, _
                   T_METH, _
                   T_PIC1, _
                   T_PIC2}

            ' The catch only reports the error, so a failure part-way leaves the form open with
            ' whatever setup had completed.
            Cond = Nothing

            LoadOptionField(TP2, FIELD_FORM.EMP)

        Catch ex As Exception
            Loading_Message(MSG_TYPE.SQL, MSG_KEY.LOAD_FORM, {ex.Message})
        End Try
    End Sub
    ''' <summary>
    ''' Switches the data-entry controls and then the menu items together. A loaded record calls it
    ''' with True, and the constructor calls it with False.
    ''' </summary>
    Sub MyEnable(ByVal B As Boolean)
        EnableCtrl(B, {T_NAME_EN, _
                       T_NAME_KH, _
                       T_NAME_CON, _
                       T_TEL1, _
                       T_TEL2, _
                       T_ADDR, _
                       T_SHIP, _
                       T_CUS_GRO, _
                       T_POS, _
                       T_FAX, _
                       T_EMAIL, _
                       T_WEB, _
                       T_DESC, _
                       T_TAX, _
                       T_CREDIT, _
                       K_INC, _
                       K_SO, _
                       K_CREDIT, _
                       K_DUEDATE, _
                       L_LINKCREDIT, _
                       L_LINKDUEDATE, _
                       K_SHIP, _
                       K_BLO, _
                       K_ALE, _
                       B_POS, _
                       B_BILL, _
                       B_SHIP_LIST, _
                       B_SHIP_ADD, _
                       B_SHIP_EDIT, _
                       B_SHIP_DEL, _
                       B_CUS_GRO, _
                       B_SEARCH, _
                       T_TERM, _
                       C_LIST, _
                       C_STATUS, _
                       C_RANGE, _
                       DGV1, _
                       T_METH, _
                       B_MSG, _
                       B_MSG_ADD, _
                       B_MSG_EDIT, _
                       B_MSG_DEL, _
                       P_PIC1, _
                       B_TERM, _
                       B_METH, _
                       B_B4, _
                       B_ASSIGN, _
                       B_SHOW})

        EnableCtrl(B, {M_SAVE, _
                       M_DELETE, _
                       M_ATTACH, _
                       M_COPY, _
                       M_COPY_1, _
                       M_COPY_2, _
                       M_KEY})
    End Sub
    ''' <summary>
    ''' Reloads everything for the employee id in T_ID. If the procedure's first table is empty, the
    ''' grids are cleared and only the attachment call at the end runs.
    ''' </summary>
    Sub MyPagination()
        ' A bound grid cannot have Rows.Clear called on it, so bound grids are unbound and unbound
        ' grids are cleared.
        If IsNothing(DGV1.DataSource) = True Then
            DGV1.Rows.Clear()
        Else
            DGV1.DataSource = Nothing
        End If
        If IsNothing(DGV2.DataSource) = True Then
            DGV2.Rows.Clear()
        Else
            DGV2.DataSource = Nothing
        End If
        If IsNothing(DGV3.DataSource) = True Then
            DGV3.Rows.Clear()
        Else
            DGV3.DataSource = Nothing
        End If
        Dim Dt As DataSet = GetProcedure("DORVOLIO_PRO_LOAD_MT_PEOPLE", "P1", "MT-EMP", "P2", T_ID.Text.Trim)

        If Dt.Tables(0).Rows.Count > 0 Then
            MyEnable(True)
            ' Reformats the credit text already in T_CREDIT. Table 1 supplies the balance, table 2
            ' the shipping addresses, tables 3 and 4 the amounts for T_T2 and T_T4, and table 6
            ' the DGV2 rows.
            T_CREDIT.Text = ToDoubleFormat(T_CREDIT.Text.Trim, P_DEC_AMT)
            T_BAL.Text = ToDoubleFormat(Dt.Tables(1)(0)(0), P_DEC_AMT)

            M_SAVE.Tag = "SAVE"

            DT_SHIP = Dt.Tables(2)
            ' Picks the first address flagged int_main. With no such row, K stays False and the
            ' shipping fields are disabled and blanked.
            Dim Row As DataRow = DT_SHIP.Rows.Cast(Of DataRow).Where(Function(Ro As DataRow) Ro("int_main")).FirstOrDefault
            Dim K As Boolean = False
            Dim Addr As String = ""
            Dim Name As String = ""
            Dim ID As String = ""
            If IsNothing(Row) = False Then
                K = True
                ID = Row("var_id")
                Name = Row("var_name")
                Addr = Row("var_addr")
            End If
            ' Runs after MyEnable(True), so it overrides that call for these four controls.
            EnableCtrl(K, {T_SHIP, B_SHIP_EDIT, B_SHIP_DEL, K_SHIP})
            T_ADDR_NAME.Tag = ID
            T_ADDR_NAME.Text = Name
            T_SHIP.Text = Addr
            K_SHIP.Checked = K

            T_T1.Text = T_CREDIT.Text
            T_T2.Text = ToDoubleFormat(Dt.Tables(3)(0)(0), P_DEC_AMT)
            ' Running totals: T3 = T1 + T2 and T5 = T3 - T4. For example, credit 100 and T_T2 50
            ' give 150, and a T_T4 of 30 leaves 120.
            T_T3.Text = ToDoubleFormat(CDbl(T_T1.Text.Trim) + CDbl(T_T2.Text.Trim), P_DEC_AMT)
            T_T4.Text = ToDoubleFormat(Dt.Tables(4)(0)(0), P_DEC_AMT)
            T_T5.Text = ToDoubleFormat(CDbl(T_T3.Text.Trim) - CDbl(T_T4.Text.Trim), P_DEC_AMT)

            ' MyEnable(True) enabled these buttons. A message id of 0 means nothing is linked, so
            ' edit and delete are switched off again.
            If ToDouble(T_MSG.Text.Trim, 0) = 0 Then
                EnableCtrl(False, {B_MSG_DEL, B_MSG_EDIT})
            End If

            DGV2.DataSource = Dt.Tables(6)

            ' Reads the image root from the IMG_PATH config row; employee images sit in its MT_EMP
            ' subfolder.
            Dim P As String = GetTable("dorvolio_sys_config", "COALESCE(var_name,'')", Nothing, {"var_id", "=", "IMG_PATH"}, Nothing, Nothing)(0)(0)

            If T_PIC1.Text.Trim = "" Then
                P_PIC1.ImageLocation = Nothing : P_PIC1.Image = Nothing
            Else
                ' The file is copied into a local folder under the application directory,
                ' overwriting any earlier copy, and the picture box loads from that copy. A
                ' missing source file clears the picture instead.
                If FileExists(P & "\MT_EMP\" & T_PIC1.Text.Trim) Then
                    Dim IPath As String = Application.StartupPath & "\File\IMG\MT_EMP\"
                    If DirectoryExists(IPath) = False Then
                        My.Computer.FileSystem.CreateDirectory(IPath)
                    End If
                    ' GetFileName drops any folder part of the stored name, so a stored "x\a.jpg"
                    ' lands as MT_EMP\a.jpg locally.
                    IPath = IPath & System.IO.Path.GetFileName(P & "\MT_EMP\" & T_PIC1.Text.Trim)
                    My.Computer.FileSystem.CopyFile(P & "\MT_EMP\" & T_PIC1.Text.Trim, IPath, True)
                    P_PIC1.ImageLocation = IPath
                Else
                    P_PIC1.ImageLocation = Nothing : P_PIC1.Image = Nothing
                End If
            End If
            ' Same steps as for the first image, applied to the second stored file name.
            If T_PIC2.Text.Trim = "" Then
                P_PIC2.ImageLocation = Nothing : P_PIC2.Image = Nothing
            Else
                If FileExists(P & "\MT_EMP\" & T_PIC2.Text.Trim) Then
                    Dim IPath As String = Application.StartupPath & "\File\IMG\MT_EMP\"
                    If DirectoryExists(IPath) = False Then
                        My.Computer.FileSystem.CreateDirectory(IPath)
                    End If
                    IPath = IPath & System.IO.Path.GetFileName(P & "\MT_EMP\" & T_PIC2.Text.Trim)
                    My.Computer.FileSystem.CopyFile(P & "\MT_EMP\" & T_PIC2.Text.Trim, IPath, True)
                    P_PIC2.ImageLocation = IPath
                Else
                    P_PIC2.ImageLocation = Nothing : P_PIC2.Image = Nothing
                End If
            End If
        End If
        ' Runs whether or not a record was found, keyed by the trimmed id text.
        MyAttachFile("MT_EMP\" & T_ID.Text.Trim, "", M_ATTACH)
    End Sub
    ''' <summary>
    ''' Replaces all shipping addresses of owner P1 with the contents of DT_SHIP: it deletes the
    ''' stored rows, rebuilds Ds.Tables(0), then inserts every row.
    ''' </summary>
    Sub MyShipAddress(ByVal P1 As String)
        DeleteTable("dorvolio_mt_ship_addr", {"var_num", "=", P1, "AND", "var_type", "=", "MT-EMP"})
        Ds.Tables(0).Rows.Clear()
        DT_SHIP.Rows.Cast(Of DataRow).ToList.ForEach(Sub(DtRow)
                                                         Dim R As DataRow = Ds.Tables(0).NewRow
                                                         R("var_type") = "MT-EMP"
                                                         R("var_num") = P1
                                                         ' Both var_main and tin_default take the source
                                                         ' row's tin_default value.
                                                         R("var_main") = DtRow("tin_default") : R("tin_default") = DtRow("tin_default")
                                                         R("var_id") = DtRow("var_id")
                                                         R("var_name") = DtRow("var_name")
                                                         R("var_addr") = DtRow("var_addr")
                                                         ' Copies var_addr1 to var_addr7 by building each
                                                         ' column name from the loop counter.
                                                         For I As Integer = 1 To 7 : R("var_addr" & I) = DtRow("var_addr" & I) : Next
                                                         Ds.Tables(0).Rows.Add(R)
                                                     End Sub)
        ' SetAdded works only on Unchanged rows, so AcceptChanges comes first. Marking every row
        ' Added then makes Update issue an insert for each one, matching the delete above.
        Ds.Tables(0).AcceptChanges()
        Ds.Tables(0).Rows.Cast(Of DataRow).ToList.ForEach(Sub(dtRow)
                                                              dtRow.SetAdded()
                                                          End Sub)
        ' The command builder generates the insert command for Da(0) from its select command
        ' before Update runs.
        Dim CmdBuilder = New MySqlCommandBuilder(Da(0))
        Da(0).Update(Ds.Tables(0))
    End Sub
    ''' <summary>
    ''' Returns True to block the save and False to allow it. Checks run in order and stop at the
    ''' first failure, which also focuses the field in question.
    ''' </summary>
    Function Permission_Save() As Boolean
        If T_NAME_EN.Text.Trim = "" Then
            Loading_Message(MSG_TYPE.WARN, MSG_KEY.NOTHING_SAVE, New String() {})
            T_NAME_EN.Focus()
            Return True
        End If
        If CheckRequireOptionField(TP2, FIELD_FORM.EMP) = True Then
            Return True
        End If

        ' The id is excluded so the record does not match itself. The question defaults to No, so
        ' a duplicate name is saved only on an explicit Yes.
        If Exist("dorvolio_mt_emp", "var_id", {"var_name", "=", T_NAME_EN.Text.Trim, "AND", "var_id", "<>", T_ID.Text.Trim}, {"employee name", T_NAME_EN.Text.Trim}, False) = True Then
            If MsgBox("The employee name: '" & T_NAME_EN.Text.Trim & "' is already exist." & vbNewLine & "Do you want to continue to save this name?", MsgBoxStyle.DefaultButton2 Or MsgBoxStyle.YesNo Or MsgBoxStyle.Question, AppMsg) = vbNo Then
                T_NAME_EN.Focus()
                Return True
            End If
        End If

        ' Each lookup code is checked only when filled in, and it must exist with tin_inactive =
        ' 0. Unlike the checks below, a failed position check changes neither the tab nor the
        ' focus here.
        If T_POS.Text.Trim <> "" Then
            If InvalidTextBoxDatabase(T_POS, {"Position"}, "dorvolio_mt_pos", "var_id", {"var_id", "=", T_POS.Text.Trim, "AND", "tin_inactive", "=", 0}) = True Then
                Return True
            End If
        End If

        If T_CUS_GRO.Text.Trim <> "" Then
            If InvalidTextBoxDatabase(T_CUS_GRO, {"Employee Group"}, "dorvolio_mt_emp_gro", "var_id", {"var_id", "=", T_CUS_GRO.Text.Trim, "AND", "tin_inactive", "=", 0}) = True Then
                TC.SelectedTab = TP1
                T_CUS_GRO.Focus()
                Return True
            End If
        End If

        If T_TERM.Text.Trim <> "" Then
            If InvalidTextBoxDatabase(T_TERM, {"Payment Term"}, "dorvolio_mt_pmt_term", "var_id", {"var_id", "=", T_TERM.Text.Trim, "AND", "tin_inactive", "=", 0}) = True Then
                TC.SelectedTab = TP3
                T_TERM.Focus()
                Return True
            End If
        End If

        If T_METH.Text.Trim <> "" Then
            If InvalidTextBoxDatabase(T_METH, {"Payment Method"}, "dorvolio_mt_pmt_meth", "var_id", {"var_id", "=", T_METH.Text.Trim, "AND", "tin_inactive", "=", 0}) = True Then
                TC.SelectedTab = TP3
                T_METH.Focus()
                Return True
            End If
        End If
        Return False
    End Function
    ''' <summary>
    ''' Loads a chosen employee through B_N, then puts back the original id if that id exists, or
    ''' marks the form as a new record. Either way the copied values stay in the fields.
    ''' </summary>
    Sub Click_Copy_From()
        Try
            Dim ID As String = T_ID.Text.Trim
            Dim DIA As New CustomClass.DIALOG With {.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_EMP"}
            DIA.Pro_Param.Add("")
            DIA.Pro_Param.Add("FALSE")
            If DIA.ShowDialog() = DialogResult.OK Then
                ' Assumes the dialog returns OK only with at least one row selected.
                Dim Row As DataGridViewRow = DIA.dgv.SelectedRows(0)
                ' B_N's click handler runs with ARR_INDEX(0) pointing at the chosen record. The
                ' index is reset to -1 afterwards.
                ARR_INDEX(0) = INDEX_NUM("dorvolio_mt_emp", Row.Cells(0).Value, "")
                B_N.PerformClick()
                If Exist("dorvolio_mt_emp", "var_id", {"var_id", "=", ID}, {"employee", ID}, False) = True Then
                    M_SAVE.Tag = "Save"
                    T_ID.Text = ID
                Else
                    T_ID.Text = "***NEW***"
                    M_SAVE.Tag = ""
                End If
                ARR_INDEX(0) = -1
                MyEnable(True)
                ' Delete, attach, copy-from and key stay off until the copy is saved.
                EnableCtrl(False, {M_DELETE, M_ATTACH, M_COPY_1, M_KEY})
            End If
            DIA = Nothing
        Catch ex As Exception
            Loading_Message(MSG_TYPE.SQL, MSG_KEY.LOAD_FORM, {ex.Message})
        End Try
    End Sub
    ''' <summary>
    ''' Keeps the loaded values but marks the form as a new record. Shipping controls are disabled
    ''' because the addresses belong to the source employee.
    ''' </summary>
    Sub Click_Copy_To()
        T_ID.Text = "***NEW***"
        M_SAVE.Tag = ""
        ARR_INDEX(0) = -1
        MyEnable(True)
        EnableCtrl(False, {M_DELETE, M_ATTACH, M_COPY_1, M_KEY})
        EnableCtrl(False, {T_SHIP, B_SHIP_EDIT, B_SHIP_DEL, K_SHIP})
    End Sub
    Sub MyLoadForm(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' The sender must be a Form; otherwise TryCast yields Nothing and setting Top throws.
        TryCast(sender, Form).Top = 0
    End Sub
    Sub MyGridCellDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        ' A RowIndex of -1 is the header row, so header double-clicks are ignored. Setting
        ' DialogResult on the shown form closes it with OK.
        If e.RowIndex <> -1 Then
            F_SHIP_LIST.DialogResult = Windows.Forms.DialogResult.OK
        End If
    End Sub
    Sub MyGridKeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If e.KeyCode = Keys.Escape Then
            F_SHIP_LIST.Close()
        End If
    End Sub
End Class
