' Runs a vendor maintenance form: the constructor sets up lookups, amount precision, the
' shipping-address adapter and the query pieces (TableName, Field, OrderBy), with the Ctr control
' list in the same order as the Field columns. MyPagination runs once a vendor's fields are filled
' in. It reads T_ID, T_CREDIT, T_MSG and T_PIC from the controls and loads balances, the default
' shipping address and the picture. MyShipAddress writes the in-memory DT_SHIP list back for a
' vendor id. Permission_Save returns True to stop a save, and the copy and preview handlers reuse
' the same controls.
Imports CustomClass
Imports Reports

Partial Public Class MT_VEN
    Inherits Form
    Public WithEvents M_KEY As ToolStripMenuItem
    ''' <summary>
    ''' T_MSG, T_PIC and Addr are never placed on the form; they only hold Field columns that have
    ''' no visible control. P_DEC_AMT is the number of decimals for amounts and stays 2 if the rate
    ''' procedure returns no row.
    ''' </summary>
    Dim T_MSG As New TextBox, T_PIC As New TextBox, P_DEC_AMT As Double = 2, Addr() As TextBox = {New TextBox, New TextBox, New TextBox, New TextBox, New TextBox, New TextBox, New TextBox}
    Public Sub New()
        InitializeComponent()
        Try
            ' The three arrays are parallel: the nth button gets the nth text and nth icon, so the
            ' delete button alone shows the Error icon.
            LoadToolTip({B_BILL, B_SHIP_LIST, B_SHIP_ADD, B_SHIP_EDIT, B_SHIP_DEL}, {"Edit address information", "List shipping address information", "Add shipping address information", "Edit shipping address information", "Delete shipping address information"}, {ToolTipIcon.Info, ToolTipIcon.Info, ToolTipIcon.Info, ToolTipIcon.Info, ToolTipIcon.Error})
            ' Editing starts disabled; MyPagination or a copy action enables it once there is a
            ' record.
            MyEnable(False)
            LoadSysType("MT_VEN", {C_STATUS, C_RANGE}, {"POST_ST", "DATE_RANGE"})
            ' C_RANGE index 1 needs at least two loaded entries; if there are fewer, the exception
            ' is caught below.
            C_STATUS.SelectedIndex = 0 : C_RANGE.SelectedIndex = 1
            Dim Ds_DEC As DataSet = GetProcedure("DORVOLIO_PRO_LOAD_CUR_RATE_DEC", New Object() {"P1", "DEC_FUN", "P2", ""})
            ' Only the first row's int_amt is used as the decimal count.
            If Ds_DEC.Tables(0).Rows.Count > 0 Then P_DEC_AMT = Ds_DEC.Tables(0)(0).Item("int_amt")
            '---------------------------------------------------------------------------
            Da = MySqlDataAdapter({"dorvolio_mt_ship_addr"}, "MT_SHIP_ADDR", New String() {"var_num = @var_num AND var_type = @var_type"}, Ds)
            'Table Name 
            TableName = "dorvolio_mt_ven T1 LEFT JOIN dorvolio_mt_msg T2 ON T1.int_msg = T2.int_id LEFT JOIN dorvolio_mt_acc T3 ON T1.var_accid = T3.var_id"
            'Field Order By
            OrderBy = "T1.var_id"
            'Fld Select
            Field = "T1.var_id, COALESCE(T1.var_name, ''), COALESCE(T1.var_name_other, ''), COALESCE(T1.var_name_con, ''), COALESCE(T1.var_tel1, ''), " & _
                    "COALESCE(T1.var_tel2, ''), COALESCE(T1.var_addr, ''), COALESCE(T1.var_groupid, ''), COALESCE(T1.var_accid, ''), COALESCE(T3.var_name, ''), " & _
                    "COALESCE(T1.var_fax, ''), COALESCE(T1.var_email, ''), COALESCE(T1.var_web, ''), COALESCE(T1.var_desc, ''), COALESCE(T1.var_tax, ''), " & _
                    "COALESCE(T1.dou_limit, 0), COALESCE(T1.tin_inactive, 0), COALESCE(T1.tin_po, 0), COALESCE(T1.tin_pi, 0), COALESCE(T1.tin_block, 0), " & _
                    "COALESCE(T1.tin_alertmsg, 0), COALESCE(T1.int_msg, 0), COALESCE(T2.var_desc, ''), COALESCE(T1.var_addr1, ''), COALESCE(T1.var_addr2, ''), " & _
                    "COALESCE(T1.var_addr3, ''), COALESCE(T1.var_addr4, ''), COALESCE(T1.var_addr5, ''), COALESCE(T1.var_addr6, ''), COALESCE(T1.var_addr7, ''), " & _
                    "COALESCE(T1.var_term, ''), COALESCE(T1.var_pmttype, ''), COALESCE(T1.var_cur, ''), COALESCE(T1.var_img, '')"

            'Dim Ctr() specific control in form for Add,Edit,Delete,Cancel
            Ctr = {T_ID, T_NAME_EN, T_NAME_KH, T_NAME_CON, T_TEL1, T_TEL2, T_ADDR, T_CUS_GRO, T_ACC, T_ACC_NAME, T_FAX, T_EMAIL, T_WEB, T_DESC, T_TAX, T_CREDIT, K_INC, K_SO, K_SI, _
                   K_BLO, K_ALE, T_MSG, T_MSG_DESC, Addr(0), Addr(1), Addr(2), Addr(3), Addr(4), Addr(5), Addr(6), T_TERM, T_METH, T_CUR, T_PIC}

            Cond = Nothing
            LoadOptionField(TP2, FIELD_FORM.VEN)
            ' TP5 is taken off the tab control, so it never shows on this form.
            TabPage_Remove(TC, {TP5})
        Catch ex As Exception
            ' A setup failure is shown as a message and not thrown, so the form can still open
            ' partly set up.
            Loading_Message(MSG_TYPE.Error, MSG_KEY.Custom, {ex.Message})
        End Try
    End Sub
    ''' <summary>
    ''' One flag switches all editing controls and the menu items together, including the grid and
    ''' the lookup buttons.
    ''' </summary>
    Public Sub MyEnable(ByVal B As Boolean)
        EnableCtrl(B, {T_NAME_EN, T_NAME_KH, T_NAME_CON, T_TEL1, T_TEL2, T_ADDR, T_SHIP, T_CUS_GRO, T_ACC, T_FAX, T_EMAIL, T_WEB, T_DESC, T_TAX,
               T_CREDIT, K_INC, K_SO, K_SI, K_CREDIT, K_DUEDATE, L_LINKCREDIT, L_LINKDUEDATE, K_SHIP, K_BLO, K_ALE, B_BILL, B_SHIP_LIST, B_SHIP_ADD, B_SHIP_EDIT, B_SHIP_DEL,
               B_CUS_GRO, B_ACC, B_SEARCH, T_TERM, C_LIST, C_STATUS, C_RANGE, DGV, T_CUR, B_CUR, T_METH, B_MSG, B_MSG_ADD, B_MSG_EDIT, B_MSG_DEL, P_PIC, B_TERM, B_METH, B_B4})

        EnableCtrl(B, {M_SAVE, M_DELETE, M_ATTACH, M_COPY, M_COPY_1, M_COPY_2, M_PRINT, M_KEY})

    End Sub
    ''' <summary>
    ''' Loads the dependent data for the vendor in T_ID. The procedure's result sets are read by
    ''' position: 0 tells whether the vendor exists, 1 is the balance, 2 the shipping addresses, 3
    ''' and 4 amounts, and 5 a currency lock flag.
    ''' </summary>
    Public Sub MyPagination()
        ' A bound DataGridView cannot have Rows.Clear called on it, so a bound grid is unbound and
        ' an unbound one is cleared.
        If IsNothing(DGV.DataSource) Then
            DGV.Rows.Clear()
        Else
            DGV.DataSource = Nothing
        End If
        '---------------------------------------
        Dim Ds_ADDR As DataSet = GetProcedure("DORVOLIO_PRO_LOAD_MT_PEOPLE", New Object() {"P1", "MT-VEN", "P2", T_ID.Text.Trim})

        ' With no vendor row, the controls keep their current state; only the attachment refresh
        ' below still runs.
        If Ds_ADDR.Tables(0).Rows.Count > 0 Then
            MyEnable(True)
            ' The credit typed or loaded is re-formatted to P_DEC_AMT decimals before the totals
            ' below reuse it.
            T_CREDIT.Text = ToDoubleFormat(T_CREDIT.Text.Trim, P_DEC_AMT)
            T_BAL.Text = ToDoubleFormat(Ds_ADDR.Tables(1)(0).Item(0), P_DEC_AMT)
            M_SAVE.Tag = "SAVE"
            ' DT_SHIP keeps the vendor's shipping addresses in memory, and MyShipAddress later
            ' saves them.
            DT_SHIP = Ds_ADDR.Tables(2)
            ' The shipping address flagged tin_default is the default one shown on the main tab.
            ' Deleted rows are skipped.
            Dim Rw As DataRow = DT_SHIP.Rows.Cast(Of DataRow).Where(Function(X) X.RowState <> DataRowState.Deleted AndAlso CBool(X.Item("tin_default"))).FirstOrDefault
            ' These defaults apply when no default address exists: blank name and address,
            ' shipping controls disabled, K_SHIP unchecked.
            Dim A As Boolean = False, C_ID As String = "", C_ADDRS As String = "", C_NAME As String = ""
            If Not IsNothing(Rw) Then
                A = True : C_ID = Rw.Item("var_id") : C_NAME = Rw.Item("var_name") : C_ADDRS = Rw.Item("var_addr")
            End If
            EnableCtrl(A, {T_SHIP, B_SHIP_EDIT, B_SHIP_DEL, K_SHIP})
            T_ADDR_NAME.Tag = C_ID : T_ADDR_NAME.Text = C_NAME : T_SHIP.Text = C_ADDRS : K_SHIP.Checked = A
            ' T3 = T1 + T2 and T5 = T3 - T4. For example, credit 1000 and T2 200 give T3 1200;
            ' with T4 300, T5 is 900. Each total is parsed back from formatted text with CDbl, so
            ' the format must stay parseable.
            T_T1.Text = T_CREDIT.Text : T_T2.Text = ToDoubleFormat(Ds_ADDR.Tables(3)(0).Item(0), P_DEC_AMT)
            T_T3.Text = ToDoubleFormat(CDbl(T_T1.Text.Trim) + CDbl(T_T2.Text.Trim), P_DEC_AMT)
            T_T4.Text = ToDoubleFormat(Ds_ADDR.Tables(4)(0).Item(0), P_DEC_AMT)
            T_T5.Text = ToDoubleFormat(CDbl(T_T3.Text.Trim) - CDbl(T_T4.Text.Trim), P_DEC_AMT)
            ' When result set 5 returns 1, the currency can no longer be changed.
            If Ds_ADDR.Tables(5)(0).Item(0) = 1 Then
                EnableCtrl(False, {T_CUR, B_CUR})
            End If

            ' T_MSG holds int_msg, which COALESCE makes 0 when there is no message, so edit and
            ' delete are turned off.
            If ToDouble(T_MSG.Text.Trim) = 0 Then
                EnableCtrl(False, {B_MSG_DEL, B_MSG_EDIT})
            End If

            ' An empty picture name clears the image box, and UploadFile records whether a picture
            ' is shown.
            If T_PIC.Text.Trim = "" Then
                P_PIC.ImageLocation = Nothing : P_PIC.Image = Nothing : UploadFile = False
            Else
                ' The image root folder is the var_name of the IMG_PATH config row, and vendor
                ' images sit in its MT_VEN subfolder.
                Dim Path_Source As String = GetTable("dorvolio_sys_config", "COALESCE(var_name,'')", Nothing, {"var_id", "=", "IMG_PATH"}, Nothing, Nothing)(0)(0)
                Path_Source &= "\MT_VEN\" & T_PIC.Text.Trim
                If FileExists(Path_Source) Then
                    Dim Path_Target As String = Application.StartupPath & "\File\IMG\MT_VEN"
                    ' The local folder is wiped first, so only the current vendor's image is left
                    ' in it.
                    If DirectoryExists(Path_Target) Then My.Computer.FileSystem.DeleteDirectory(Path_Target, FileIO.DeleteDirectoryOption.DeleteAllContents)
                    My.Computer.FileSystem.CreateDirectory(Path_Target)
                    ' The copy is always named 1 with the source extension; for example, a.png
                    ' becomes ...\File\IMG\MT_VEN\1.png. The True on the next line overwrites any
                    ' existing file.
                    Path_Target &= "\1" & IO.Path.GetExtension(Path_Source)
                    My.Computer.FileSystem.CopyFile(Path_Source, Path_Target, True)
                    P_PIC.ImageLocation = Path_Target : UploadFile = True
                Else
                    P_PIC.ImageLocation = Nothing : P_PIC.Image = Nothing : UploadFile = False
                End If
            End If
        End If
        ' The attachment list is keyed by MT_VEN\ plus the vendor id and refreshes even when the
        ' vendor was not found.
        MyAttachFile("MT_VEN\" & T_ID.Text.Trim, "", M_ATTACH)
    End Sub
    ''' <summary>
    ''' Saves the shipping addresses for vendor P1 by deleting every stored MT-VEN row for it and
    ''' inserting the rows still in DT_SHIP. Rows marked Deleted in DT_SHIP are left out.
    ''' </summary>
    Public Sub MyShipAddress(ByVal P1 As String)
        DeleteTable("dorvolio_mt_ship_addr", {"var_num", "=", P1, "AND", "var_type", "=", "MT-VEN"})
        Ds.Tables(0).Rows.Clear()
        ' Each kept row becomes a new row in Ds.Tables(0); var_desc takes the address name, and
        ' var_num and var_type link the row to this vendor.
        DT_SHIP.Rows.Cast(Of DataRow).Where(Function(R) R.RowState <> DataRowState.Deleted).ToList.ForEach(Sub(X)
                                                         Ds.Tables(0).Rows.Add()
                                                         Ds.Tables(0)(Ds.Tables(0).Rows.Count - 1).Item("int_num") = X.Item("int_num")
                                                         Ds.Tables(0)(Ds.Tables(0).Rows.Count - 1).Item("tin_default") = X.Item("tin_default")
                                                         Ds.Tables(0)(Ds.Tables(0).Rows.Count - 1).Item("var_num") = P1
                                                         Ds.Tables(0)(Ds.Tables(0).Rows.Count - 1).Item("var_desc") = X.Item("var_name")
                                                         Ds.Tables(0)(Ds.Tables(0).Rows.Count - 1).Item("var_id") = X.Item("var_id")
                                                         Ds.Tables(0)(Ds.Tables(0).Rows.Count - 1).Item("var_name") = X.Item("var_name")
                                                         Ds.Tables(0)(Ds.Tables(0).Rows.Count - 1).Item("var_addr") = X.Item("var_addr")
                                                         ' Copies var_addr1 to var_addr7 by building each
                                                         ' column name.
                                                         For I As Integer = 1 To 7 : Ds.Tables(0)(Ds.Tables(0).Rows.Count - 1).Item("var_addr" & I) = X.Item("var_addr" & I) : Next
                                                         Ds.Tables(0)(Ds.Tables(0).Rows.Count - 1).Item("var_tel1") = X.Item("var_tel1")
                                                         Ds.Tables(0)(Ds.Tables(0).Rows.Count - 1).Item("var_tel2") = X.Item("var_tel2")
                                                         Ds.Tables(0)(Ds.Tables(0).Rows.Count - 1).Item("var_person") = X.Item("var_person")
                                                         Ds.Tables(0)(Ds.Tables(0).Rows.Count - 1).Item("var_type") = "MT-VEN"
                                                     End Sub)
        ' AcceptChanges makes every row Unchanged, and SetAdded then marks each one Added, so
        ' Update sends an INSERT for every row.
        Ds.Tables(0).AcceptChanges()
        Ds.Tables(0).Rows.Cast(Of DataRow).ToList.ForEach(Sub(X)
                                                              X.SetAdded()
                                                          End Sub)
        ' The command builder creates Da(0)'s insert command from its select; it has to exist
        ' before Update runs.
        Dim Cmb As New MySql.Data.MySqlClient.MySqlCommandBuilder(Da(0))
        Da(0).Update(Ds.Tables(0))
    End Sub
    ''' <summary>
    ''' Returns True to block the save, after a warning or focus move; False means every check
    ''' passed. The checks run in order and stop at the first failure.
    ''' </summary>
    Public Function Permission_Save() As Boolean
        If T_NAME_EN.Text.Trim = "" Then
            Loading_Message(MSG_TYPE.Warning, MSG_KEY.Make_Invalid, {})
            T_NAME_EN.Focus() : Return True
        End If
        If CheckRequireOptionField(TP2, FIELD_FORM.VEN) Then Return True
        ' The name check skips the vendor's own id. A duplicate only asks for confirmation, with
        ' No as the default button.
        If Exist("dorvolio_mt_ven", "var_id", {"var_name", "=", T_NAME_EN.Text.Trim, "AND", "var_id", "<>", T_ID.Text.Trim}, {"vendor name", T_NAME_EN.Text.Trim}, False) Then
            If MsgBox("The vendor name: '" & T_NAME_EN.Text.Trim & "' is already exist." & vbNewLine & _
                      "Do you want to continue to save this name?", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, AppMsg) = MsgBoxResult.No Then
                T_NAME_EN.Focus() : Return True
            End If
        End If
        ' Currency is checked without a blank test, unlike group, account, term and method, which
        ' are checked only when filled in.
        If CBool(InvalidTextBoxDatabase(T_CUR, {"Currency"}, "dorvolio_mt_cur", "var_id", {"var_id", "=", T_CUR.Text.Trim, "AND", "COALESCE(tin_inactive, 0)", "=", 0})) Then Return True
        If T_CUS_GRO.Text.Trim <> "" Then
            If CBool(InvalidTextBoxDatabase(T_CUS_GRO, {"Vendor Group"}, "dorvolio_mt_ven_gro", "var_id", {"var_id", "=", T_CUS_GRO.Text.Trim, "AND", "COALESCE(tin_inactive, 0)", "=", 0})) Then
                TC.SelectedTab = TP1 : T_CUS_GRO.Focus() : Return True
            End If
        End If
        If T_ACC.Text.Trim <> "" Then
            ' The payable account must also be in the vendor's currency, so changing T_CUR can
            ' make a saved account fail here.
            If CBool(InvalidTextBoxDatabase(T_ACC, {"Payable Account"}, "dorvolio_mt_acc", "var_id", {"var_id", "=", T_ACC.Text.Trim, "AND", "COALESCE(tin_inactive, 0)", "=", 0, "AND", "var_cur", "=", T_CUR.Text.Trim})) Then
                TC.SelectedTab = TP6 : Return True
            End If
        End If
        If T_TERM.Text.Trim <> "" Then
            If CBool(InvalidTextBoxDatabase(T_TERM, {"Payment Term"}, "dorvolio_mt_pmt_term", "var_id", {"var_id", "=", T_TERM.Text.Trim, "AND", "COALESCE(tin_inactive, 0)", "=", 0})) Then
                TC.SelectedTab = TP3 : T_TERM.Focus() : Return True
            End If
        End If
        If T_METH.Text.Trim <> "" Then
            If CBool(InvalidTextBoxDatabase(T_METH, {"Payment Method"}, "dorvolio_mt_pmt_meth", "var_id", {"var_id", "=", T_METH.Text.Trim, "AND", "COALESCE(tin_inactive, 0)", "=", 0})) Then
                TC.SelectedTab = TP3 : T_METH.Focus() : Return True
            End If
        End If
        Return False
    End Function
    ''' <summary>
    ''' Opens a vendor picker and loads the chosen vendor through the navigation button using
    ''' ARR_INDEX(1). It then restores the original id if that vendor exists, or marks the record
    ''' new, so the copied values are saved under that id.
    ''' </summary>
    Public Sub Click_Copy_From()
        Try
            Dim ReturnID As String = T_ID.Text.Trim, RowSelect As DataGridViewRow
            Dim DIA As New DIALOG
            With DIA
                .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_VEN"
                .Pro_Param.Add("")
                .Pro_Param.Add("FALSE")
                If .ShowDialog = Windows.Forms.DialogResult.OK Then
                    ' Cell 0 of the selected row holds the chosen vendor's id.
                    RowSelect = .dgv.SelectedRows(0)
                    ARR_INDEX(1) = INDEX_NUM("dorvolio_mt_ven", CStr(RowSelect.Cells(0).Value), "")
                    B_N.PerformClick()
                    If Exist("dorvolio_mt_ven", "var_id", {"var_id", "=", ReturnID}, {"vendor", ReturnID}, False) Then
                        M_SAVE.Tag = "Save" : T_ID.Text = ReturnID
                    Else
                        T_ID.Text = "***NEW***" : M_SAVE.Tag = ""
                    End If
                    ' ARR_INDEX(1) is reset so later navigation does not jump back to the copied
                    ' vendor.
                    ARR_INDEX(1) = -1
                    ' Delete, attach, copy, print and key stay disabled until the copy is saved.
                    MyEnable(True) : EnableCtrl(False, {M_DELETE, M_ATTACH, M_COPY_1, M_PRINT, M_KEY})
                End If
            End With
        Catch ex As Exception
            Loading_Message(MSG_TYPE.Error, MSG_KEY.Custom, {ex.Message})
        End Try
    End Sub
    ''' <summary>
    ''' Keeps the current field values but turns them into a new, unsaved vendor. The shipping
    ''' controls are disabled because no default address belongs to the new record yet.
    ''' </summary>
    Public Sub Click_Copy_To()
        T_ID.Text = "***NEW***"
        M_SAVE.Tag = ""
        ARR_INDEX(1) = -1
        MyEnable(True) : EnableCtrl(False, {M_DELETE, M_ATTACH, M_COPY_1, M_PRINT, M_KEY})
        EnableCtrl(False, {T_SHIP, B_SHIP_EDIT, B_SHIP_DEL, K_SHIP})
    End Sub
    ''' <summary>
    ''' The first check stops the preview when it returns True. P1 = 1 opens the statement and any
    ''' other value opens the aging report, each with id, currency and code in that order.
    ''' </summary>
    Public Sub Click_Preview(ByVal P1 As Byte)
        If MyPermission(FrmRep.RPT, Permission.Print, UCase(Name)) Then Exit Sub
        If P1 = 1 Then
            'Vendor Statement
            Dim R As New RPT_CS With {.Text = "Vendor Statement"}
            With R
                .Param.Add(T_ID.Text.Trim)
                .Param.Add(T_CUR.Text.Trim)
                .Param.Add("AP-VS") : .ShowDialog()
            End With
        Else
            'Aging (Outstanding Invoice)
            Dim R As New RPT_CS With {.Text = "Aging (Outstanding Invoice)"}
            With R
                .Param.Add(T_ID.Text.Trim)
                .Param.Add(T_CUR.Text.Trim)
                .Param.Add("AP-VS") : .ShowDialog()
            End With
        End If
    End Sub


End Class
