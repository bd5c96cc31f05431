' Loads and saves customer master records on this form. The constructor sets up tooltips, lookup
' combos, the amount decimal places, a shipping-address adapter and the query field list that
' pairs with the Ctr controls. MyPagination reloads one customer by T_ID through a stored
' procedure. It fills the balance totals, the default shipping address and a local copy of the
' customer picture, and enables editing only when that customer exists. MyShipAddress writes the
' in-memory DT_SHIP back to the database by deleting the customer's rows and inserting them again.
Imports CustomClass.CustomModule
Partial Public Class MT_CUS
    Inherits System.Windows.Forms.Form

    Public WithEvents M_KEY As ToolStripMenuItem

#Region "Variable"
    Dim P_DEC_AMT As Double = 2
    ''' <summary>
    ''' Seven hidden text boxes created only in code. They receive var_addr1 to var_addr7 through
    ''' Ctr.
    ''' </summary>
    Dim Addr() As TextBox = {New TextBox, New TextBox, New TextBox, New TextBox, New TextBox, New TextBox, New TextBox}
    ''' <summary>
    ''' T_MSG holds int_msg and T_PIC holds var_img. Neither is placed on the form, so they only
    ''' carry values.
    ''' </summary>
    Dim WithEvents T_MSG As New TextBox
    Dim WithEvents T_PIC As New TextBox
#End Region
    Sub New()
        InitializeComponent()
        Try
            LoadToolTip({B_BILL, B_SHIP_LIST, B_SHIP_ADD, B_SHIP_EDIT, B_SHIP_DEL}, _
                       {"Edit address information", _
                        "List shipping address information", _
                        "Add shipping address information", _
                        "Edit shipping address information", _
                        "Delete shipping address information"}, _
                        {ToolTipIcon.Info, ToolTipIcon.Info, _
                         ToolTipIcon.Info, ToolTipIcon.Info, _
                         ToolTipIcon.Error})
            ' Controls start disabled and stay that way until MyPagination finds a customer.
            MyEnable(False)
            LoadSysType("MT_VEN", {C_STATUS, C_RANGE}, {"POST_ST", "DATE_RANGE"})
            C_STATUS.SelectedIndex = 0
            C_RANGE.SelectedIndex = 1
            Dim DT As DataSet = GetProcedure("DORVOLIO_PRO_LOAD_CUR_RATE_DEC", {"P1", "DEC_FUN", "P2", ""})
            If DT.Tables(0).Rows.Count > 0 Then
                P_DEC_AMT = DT.Tables(0)(0)("int_amt")
            End If
            ' The filter takes var_num and var_type. MyShipAddress fills these with the customer
            ' id and "MT-CUS".
            Da = MySqlDataAdapter({"dorvolio_mt_ship_addr"}, "MT_SHIP_ADDR", {"var_num = @var_num AND var_type = @var_type"}, Ds)
            TableName = "dorvolio_mt_cus T1 LEFT JOIN dorvolio_mt_msg T2 ON T1.int_msg = T2.int_id LEFT JOIN dorvolio_mt_acc T3 ON T1.var_accid = T3.var_id"
            OrderBy = "T1.var_id"
            ' The 36 columns here pair by position with the 36 controls in Ctr. For example,
            ' column 17 (dou_limit) goes to T_CREDIT and column 23 (int_msg) goes to T_MSG. A
            ' column added here needs a control at the same position there. COALESCE turns NULLs
            ' into '' or 0.
            Field = "T1.var_id, COALESCE(T1.var_name, ''), COALESCE(T1.var_name_other, ''), COALESCE(T1.var_name_con, ''), COALESCE(T1.var_tel1, ''), COALESCE(T1.var_tel2, ''), COALESCE(T1.var_addr, ''), COALESCE(T1.var_pricecode, '')" & _
                    ", COALESCE(T1.var_groupid, ''), COALESCE(T1.var_accid, ''), COALESCE(T3.var_name, ''), COALESCE(T1.var_fax, ''), COALESCE(T1.var_email, ''), COALESCE(T1.var_web, ''), COALESCE(T1.var_desc, ''), COALESCE(T1.var_tax, '')" & _
                    ", COALESCE(T1.dou_limit, 0), COALESCE(T1.tin_inactive, 0), COALESCE(T1.tin_so, 0), COALESCE(T1.tin_si, 0), COALESCE(T1.tin_block, 0), COALESCE(T1.tin_alertmsg, 0), COALESCE(T1.int_msg, 0)" & _
                    ", COALESCE(T2.var_desc, ''), COALESCE(T1.var_addr1, ''), COALESCE(T1.var_addr2, ''), COALESCE(T1.var_addr3, ''), COALESCE(T1.var_addr4, ''), COALESCE(T1.var_addr5, ''), COALESCE(T1.var_addr6, ''), COALESCE(T1.var_addr7, ''), COALESCE(T1.var_term, ''), COALESCE(T1.var_pmttype, ''), COALESCE(T1.var_cur, ''), COALESCE(T1.var_img, ''), COALESCE(T1.var_cus_zone, '')"
            Ctr = {T_ID, T_NAME_EN, T_NAME_KH, T_NAME_CON, T_TEL1, T_TEL2, T_ADDR, T_PRICECODE, T_CUS_GRO, T_ACC, _
                   T_ACC_NAME, T_FAX, T_EMAIL, T_WEB, T_DESC, T_TAX, T_CREDIT, K_INC, K_SO, K_SI, K_BLO, K_ALE, T_MSG, T_MSG_DESC, Addr(0), Addr(1), Addr(2), Addr(3), Addr(4), Addr(5), Addr(6), T_TERM, T_METH, T_CUR, T_PIC, _
                   T_CUS_ZONE}
            Cond = Nothing
            LoadOptionField(TP2, FIELD_FORM.MT_FORM)
        Catch ex As Exception
            ' Any setup failure, including a database error, only shows a warning. The form stays
            ' open with controls disabled.
            Loading_Message(MSG_TYPE.warning, MSG_KEY.connect_2, {ex.Message})
        End Try
    End Sub
#Region "Function"
    Public Sub MyEnable(ByVal B As Boolean)
        EnableCtrl(B, _
                   {T_NAME_EN, T_NAME_KH, T_NAME_CON, T_TEL1, T_TEL2, T_ADDR, T_SHIP, T_CUS_GRO, T_ACC, T_PRICECODE, T_FAX, T_EMAIL, T_WEB, T_DESC, T_TAX, T_CREDIT, _
                    K_INC, K_SO, K_SI, K_CREDIT, K_DUEDATE, L_LINKCREDIT, L_LINKDUEDATE, K_SHIP, K_BLO, K_ALE, B_PRICECODE, B_BILL, B_SHIP_LIST, B_SHIP_ADD, B_SHIP_EDIT, B_SHIP_DEL, B_CUS_GRO, _
                    B_ACC, B_SEARCH, T_TERM, C_LIST, C_STATUS, C_RANGE, DGV, T_CUR, B_CUR, T_METH, B_MSG, B_MSG_ADD, B_MSG_EDIT, B_MSG_DEL, P_PIC, B_TERM, B_METH, B_B4, T_CUS_ZONE, B_CUS_ZONE})
        EnableCtrl(B, {M_SAVE, M_DELETE, M_ATTACH, M_COPY, M_COPY_1, M_COPY_2, M_PRINT, M_KEY})
    End Sub
    Public Sub MyPagination()
        ' DataGridView.Rows.Clear throws on a bound grid, so a bound grid is unbound and an
        ' unbound grid is cleared.
        If IsNothing(DGV.DataSource) Then
            DGV.Rows.Clear()
        Else
            DGV.DataSource = Nothing
        End If
        ' Result sets used below: 0 is the existence check, 1 is the balance, 2 holds the shipping
        ' addresses, 3 and 4 are the total components, and 5 is the currency lock flag.
        Dim DT As DataSet = GetProcedure("DORVOLIO_PRO_LOAD_MT_PEOPLE", {"P1", "MT-CUS", "P2", T_ID.Text.Trim})
        If DT.Tables(0).Rows.Count > 0 Then
            MyEnable(True)
            T_CREDIT.Text = ToDoubleFormat(T_CREDIT.Text.Trim, P_DEC_AMT)
            T_BAL.Text = ToDoubleFormat(DT.Tables(1)(0)(0), P_DEC_AMT)
            M_SAVE.Tag = "SAVE"
            DT_SHIP = DT.Tables(2)
            ' Takes the first address flagged tin_default. With none, the shipping fields are
            ' cleared and their edit controls disabled.
            Dim Row = DT_SHIP.Rows.Cast(Of DataRow).Where(Function(X) CBool(X("tin_default"))).FirstOrDefault
            Dim Def As Boolean = False
            Dim ID As String = ""
            Dim Detail As String = ""
            Dim Name As String = ""
            If Not IsNothing(Row) Then
                Def = True
                ID = Row("var_id")
                Name = Row("var_name")
                Detail = Row("var_addr")
            End If
            EnableCtrl(Def, {T_SHIP, B_SHIP_EDIT, B_SHIP_DEL, K_SHIP})
            T_ADDR_NAME.Tag = ID
            T_ADDR_NAME.Text = Name
            T_SHIP.Text = Detail
            K_SHIP.Checked = Def
            T_T1.Text = T_CREDIT.Text
            T_T2.Text = ToDoubleFormat(DT.Tables(3)(0)(0), P_DEC_AMT)
            ' T3 = T1 + T2 and T5 = T3 - T4. For example, credit 1000 and T2 250 give T3 1250.
            ' With T4 at 400, T5 is 850.
            T_T3.Text = ToDoubleFormat(CDbl(T_T1.Text.Trim) + CDbl(T_T2.Text.Trim), P_DEC_AMT)
            T_T4.Text = ToDoubleFormat(DT.Tables(4)(0)(0), P_DEC_AMT)
            T_T5.Text = ToDoubleFormat(CDbl(T_T3.Text.Trim) - CDbl(T_T4.Text.Trim), P_DEC_AMT)
            ' A flag of 1 locks the currency after MyEnable(True) has opened it.
            If DT.Tables(5)(0)(0) = 1 Then
                EnableCtrl(False, {T_CUR, B_CUR})
            End If
            ' A message id of 0 means no message is linked, so there is nothing to edit or delete.
            If ToDouble(T_MSG.Text.Trim, 0) = 0 Then
                EnableCtrl(False, {B_MSG_DEL, B_MSG_EDIT})
            End If
            If T_PIC.Text.Trim = "" Then
                P_PIC.ImageLocation = Nothing : P_PIC.Image = Nothing
                UploadFile = False
            Else
                ' The image root comes from the IMG_PATH row of dorvolio_sys_config. Customer pictures
                ' sit in its MT_CUS subfolder.
                Dim IMG_PATH As String = GetTable("dorvolio_sys_config", "COALESCE(var_name,'')", Nothing, {"var_id", "=", "IMG_PATH"}, Nothing, Nothing)(0)(0)
                IMG_PATH = IMG_PATH & "\MT_CUS\" & T_PIC.Text.Trim
                If FileExists(IMG_PATH) Then
                    ' The picture is copied into a local folder that is wiped first, so it holds
                    ' only this customer's file. For example, T_PIC "a.jpg" becomes
                    ' ...\File\IMG\MT_CUS\1.jpg.
                    Dim Path As String = Application.StartupPath & "\File\IMG\MT_CUS"
                    If DirectoryExists(Path) Then
                        My.Computer.FileSystem.DeleteDirectory(Path, FileIO.DeleteDirectoryOption.DeleteAllContents)
                    End If
                    My.Computer.FileSystem.CreateDirectory(Path)
                    Path = Path & "\1" & IO.Path.GetExtension(IMG_PATH)
                    My.Computer.FileSystem.CopyFile(IMG_PATH, Path, True)
                    P_PIC.ImageLocation = Path
                    ' UploadFile records whether a picture is currently shown.
                    UploadFile = True
                Else
                    P_PIC.ImageLocation = Nothing : P_PIC.Image = Nothing
                    UploadFile = False
                End If
            End If
        End If
        ' Runs even when no customer was found, so the attachment state always follows the current
        ' T_ID.
        MyAttachFile("MT_CUS\" & T_ID.Text.Trim, "", M_ATTACH)
    End Sub
    Public Sub MyShipAddress(ByVal P1 As String)
        ' Saving replaces rather than merges. Every stored address for the customer is deleted and
        ' each DT_SHIP row is inserted. An empty DT_SHIP leaves none.
        DeleteTable("dorvolio_mt_ship_addr", {"var_num", "=", P1, "AND", "var_type", "=", "MT-CUS"})
        Ds.Tables(0).Rows.Clear()
        DT_SHIP.Rows.Cast(Of DataRow).ToList.ForEach(Sub(X)
                                                         Dim NewRow As DataRow = Ds.Tables(0).NewRow
                                                         For I As Integer = 1 To Ds.Tables(0).Columns.Count - 1
                                                             NewRow(I) = X(I - 1)
                                                         Next
                                                         NewRow("var_num") = P1 : NewRow("var_type") = "MT-CUS"
                                                         Ds.Tables(0).Rows.Add(NewRow)
                                                     End Sub)
        Ds.Tables(0).AcceptChanges()
        ' Every row ends in the Added state, so Update sends one INSERT per row.
        Ds.Tables(0).Rows.Cast(Of DataRow).ToList.ForEach(Sub(Y) Y.SetAdded())
        ' The command builder generates the INSERT command that Da(0).Update needs.
        Dim MCB As New MySql.Data.MySqlClient.MySqlCommandBuilder(Da(0))
        Da(0).Update(Ds.Tables(0))
    End Sub
#End Region

End Class
