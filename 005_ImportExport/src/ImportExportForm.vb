' Runs one dialog for importing, exporting or exporting a report, chosen by the mode passed to the
' constructor. The constructor stores the mode, form name and progress value. Form_Load uses the
' mode to pick which group boxes show and, for imports, uses the form name to bind _dataAdapters
' to its tables and key conditions. The OK button sends the mode to Import, Export or
' Export_Report. OnFormClosing blocks or confirms closing while the IsUpdateDatabase or IsProcess
' flags are set, pausing Worker while its message box is open.
Imports CustomClass.CustomModule
Partial Public Class SYS_IE
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' RangeFrom and RangeTo start as "All", the same text that Form_Load puts into FromTextBox and
    ''' ToTextBox for exports.
    ''' </summary>
    Private RangeFrom As String = "All"
    Private RangeTo As String = "All"
    Private P_ADD_NAME As String = ""

    ''' <summary>
    ''' InitializeComponent must run first so the controls exist. The mode and form name are stored
    ''' before Load fires because Form_Load branches on both.
    ''' </summary>
    Sub New(ByVal IE As IMP_EXP, ByVal FN As FORM_NAME, ByVal ProgressValue As String)
        InitializeComponent()
        Me._importExport = IE
        Me.FormName = FN
        Me.ProgressValue = ProgressValue
    End Sub

    ''' <summary>
    ''' Vetoes a close while a database write is running, and asks the user first while a process is
    ''' running.
    ''' </summary>
    Protected Overrides Sub OnFormClosing(ByVal e As System.Windows.Forms.FormClosingEventArgs)
        Try
            ' A running insert or update always refuses the close. Worker is suspended only while
            ' the message box is shown and resumed afterwards. Exit Sub skips the MyBase call, so
            ' no FormClosing event is raised for this attempt.
            If IsUpdateDatabase = True Then
                Worker.Suspend()
                e.Cancel = True
                MsgBox("The system is being insert or update data to database. Operation not allowed!", MsgBoxStyle.Exclamation + MsgBoxStyle.ApplicationModal, AppMsg)
                Worker.Resume()
                Exit Sub
            Else
                ' Cancel is reset to False here, so a cancel set earlier in the chain is cleared
                ' before the processing check.
                e.Cancel = False
            End If
            ' DefaultButton2 makes No the default, so pressing Enter keeps the process running. No
            ' resumes Worker and cancels the close. Yes leaves Cancel False and lets the form
            ' close with no Resume call in this method.
            If IsProcess = True Then
                Worker.Suspend()
                Dim Msg As DialogResult = MsgBox("The system is being process. Do you want to end this processing?", MsgBoxStyle.ApplicationModal + MsgBoxStyle.Critical + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2 + MsgBoxStyle.Question, AppMsg)
                If Msg = DialogResult.No Then
                    Worker.Resume()
                    e.Cancel = True
                End If
            End If
        Catch ex As Exception
            ' An exception is reported through Loading_Message and does not stop the close.
            ' Closing then continues with whatever e.Cancel already holds.
            Loading_Message(MSG_TYPE.SYS, MSG_KEY.Error_Inner, ex.Message)
        End Try
        ' Raises the FormClosing event for any attached handlers, with the Cancel value decided
        ' above.
        MyBase.OnFormClosing(e)
    End Sub

    Public Sub Form_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        MyIcon(Me)
        ' Pins the form to the top of the screen and makes it 80 pixels shorter than its designed
        ' height.
        Me.Top = 0 : Me.Height = Me.Height - 80
        ' The first file type is selected before any case appends "Text file (*.txt)". The
        ' appended option therefore never becomes the default.
        C_TYPE.SelectedIndex = 0
        Select Case Me._importExport
            Case IMP_EXP.Import
                ' Import mode hides the filter box and moves ExistingItemGroup into its place.
                FilterGroupBox.Visible = False
                ExistingItemGroup.Visible = True
                ExistingItemGroup.Location = FilterGroupBox.Location
                ' Each import form binds _dataAdapters to its own tables. The i-th key condition
                ' is the match clause for the i-th table name. A form name with no case leaves
                ' _dataAdapters as it was.
                Select Case Me.FormName
                    Case FORM_NAME.MT_HOL_IMP
                        ' Holidays are the only single-table master here that matches on int_id
                        ' instead of var_id.
                        _dataAdapters = MySqlDataAdapter(New String() {"dorvolio_mt_hol"}, Me.FormName.ToString, New String() {"int_id = @int_id"}, _dataSet)
                    Case FORM_NAME.MT_CUR_IMP
                        _dataAdapters = MySqlDataAdapter(New String() {"dorvolio_mt_cur"}, Me.FormName.ToString, New String() {"var_id = @var_id"}, _dataSet)
                    Case FORM_NAME.MT_CLA_IMP
                        _dataAdapters = MySqlDataAdapter(New String() {"dorvolio_mt_cla"}, Me.FormName.ToString, New String() {"var_id = @var_id"}, _dataSet)
                    Case FORM_NAME.MT_LOC_IMP
                        _dataAdapters = MySqlDataAdapter(New String() {"dorvolio_mt_loc"}, Me.FormName.ToString, New String() {"var_id = @var_id"}, _dataSet)
                    Case FORM_NAME.MT_PRI_COD_IMP
                        _dataAdapters = MySqlDataAdapter(New String() {"dorvolio_mt_pri_cod"}, Me.FormName.ToString, New String() {"var_id = @var_id"}, _dataSet)
                    Case FORM_NAME.MT_UOM_IMP
                        _dataAdapters = MySqlDataAdapter(New String() {"dorvolio_mt_uom"}, Me.FormName.ToString, New String() {"var_id = @var_id"}, _dataSet)
                    Case FORM_NAME.MT_VEN_GRO_IMP
                        ' Group masters also load dorvolio_mt_acc_set, keyed by type, group and
                        ' subgroup together.
                        _dataAdapters = MySqlDataAdapter(New String() {"dorvolio_mt_ven_gro", "dorvolio_mt_acc_set"}, Me.FormName.ToString, New String() {"var_id = @var_id", "var_type = @var_type AND var_groupid = @var_groupid AND var_subgroupid = @var_subgroupid"}, _dataSet)
                    ' Customer groups use the same two-table layout as vendor and item groups.
                    Case FORM_NAME.MT_CUS_GRO_IMP
                        _dataAdapters = MySqlDataAdapter(New String() {"dorvolio_mt_cus_gro", "dorvolio_mt_acc_set"}, Me.FormName.ToString, New String() {"var_id = @var_id", "var_type = @var_type AND var_groupid = @var_groupid AND var_subgroupid = @var_subgroupid"}, _dataSet)
                    Case FORM_NAME.MT_CUS_ZONE_IMP
                        _dataAdapters = MySqlDataAdapter(New String() {"dorvolio_mt_cus_zone"}, Me.FormName.ToString, New String() {"var_id = @var_id"}, _dataSet)
                    Case FORM_NAME.MT_ITE_GRO_IMP
                        _dataAdapters = MySqlDataAdapter(New String() {"dorvolio_mt_ite_gro", "dorvolio_mt_acc_set"}, Me.FormName.ToString, New String() {"var_id = @var_id", "var_type = @var_type AND var_groupid = @var_groupid AND var_subgroupid = @var_subgroupid"}, _dataSet)
                    Case FORM_NAME.MT_POS_IMP
                        _dataAdapters = MySqlDataAdapter(New String() {"dorvolio_mt_pos"}, Me.FormName.ToString, New String() {"var_id = @var_id"}, _dataSet)
                    Case FORM_NAME.MT_EMP_GRO_IMP
                        _dataAdapters = MySqlDataAdapter(New String() {"dorvolio_mt_emp_gro"}, Me.FormName.ToString, New String() {"var_id = @var_id"}, _dataSet)
                    Case FORM_NAME.SYS_PMT_TERM_IMP
                        _dataAdapters = MySqlDataAdapter(New String() {"dorvolio_mt_pmt_term"}, Me.FormName.ToString, New String() {"var_id = @var_id"}, _dataSet)
                    Case FORM_NAME.SYS_PMT_METH_IMP
                        _dataAdapters = MySqlDataAdapter(New String() {"dorvolio_mt_pmt_meth"}, Me.FormName.ToString, New String() {"var_id = @var_id"}, _dataSet)
                    Case FORM_NAME.GL_ACC_IMP
                        _dataAdapters = MySqlDataAdapter(New String() {"dorvolio_mt_acc"}, Me.FormName.ToString, New String() {"var_id = @var_id"}, _dataSet)
                    Case FORM_NAME.MT_VEN_IMP
                        ' Vendor, customer and employee imports also carry dorvolio_mt_of_value rows,
                        ' keyed by int_id, var_modid and var_num.
                        _dataAdapters = MySqlDataAdapter(New String() {"dorvolio_mt_ven", "dorvolio_mt_acc_set", "dorvolio_mt_of_value"}, Me.FormName.ToString, New String() {"var_id = @var_id", "var_type = @var_type AND var_groupid = @var_groupid AND var_subgroupid = @var_subgroupid", "int_id = @int_id AND var_modid = @var_modid AND var_num = @var_num"}, _dataSet)
                    Case FORM_NAME.MT_CUS_IMP
                        ' Only the customer, stock transfer and POS sales invoice imports add a
                        ' text file option to C_TYPE.
                        C_TYPE.Items.Add("Text file (*.txt)")
                        _dataAdapters = MySqlDataAdapter(New String() {"dorvolio_mt_cus", "dorvolio_mt_acc_set", "dorvolio_mt_of_value"}, Me.FormName.ToString, New String() {"var_id = @var_id", "var_type = @var_type AND var_groupid = @var_groupid AND var_subgroupid = @var_subgroupid", "int_id = @int_id AND var_modid = @var_modid AND var_num = @var_num"}, _dataSet)
                    ' Employees get the attribute-value table but not dorvolio_mt_acc_set.
                    Case FORM_NAME.MT_EMP_IMP
                        _dataAdapters = MySqlDataAdapter(New String() {"dorvolio_mt_emp", "dorvolio_mt_of_value"}, Me.FormName.ToString, New String() {"var_id = @var_id", "int_id = @int_id AND var_modid = @var_modid AND var_num = @var_num"}, _dataSet)
                    Case FORM_NAME.AP_PR_IMP
                        ' Header and detail tables both match on var_id, so every detail row is
                        ' keyed by its document id. The AP, AR and IC_TF cases below use the same
                        ' pair.
                        _dataAdapters = MySqlDataAdapter(New String() {"dorvolio_ap_pr", "dorvolio_ap_pr_det"}, Me.FormName.ToString, New String() {"var_id = @var_id", "var_id = @var_id"}, _dataSet)
                    Case FORM_NAME.AP_PO_IMP
                        _dataAdapters = MySqlDataAdapter(New String() {"dorvolio_ap_po", "dorvolio_ap_po_det"}, Me.FormName.ToString, New String() {"var_id = @var_id", "var_id = @var_id"}, _dataSet)
                    Case FORM_NAME.AP_IN_IMP
                        ' Purchase invoices add dorvolio_sys_lot rows, matched on int_lotid
                        ' instead of the document id.
                        _dataAdapters = MySqlDataAdapter(New String() {"dorvolio_ap_in", "dorvolio_ap_in_det", "dorvolio_sys_lot"}, Me.FormName.ToString, New String() {"var_id = @var_id", "var_id = @var_id", "int_lotid = @int_lotid"}, _dataSet)
                    Case FORM_NAME.AP_DN_IMP
                        _dataAdapters = MySqlDataAdapter(New String() {"dorvolio_ap_dn", "dorvolio_ap_dn_det"}, Me.FormName.ToString, New String() {"var_id = @var_id", "var_id = @var_id"}, _dataSet)
                    Case FORM_NAME.AR_QUO_IMP
                        _dataAdapters = MySqlDataAdapter(New String() {"dorvolio_ar_quo", "dorvolio_ar_quo_det"}, Me.FormName.ToString, New String() {"var_id = @var_id", "var_id = @var_id"}, _dataSet)
                    Case FORM_NAME.AR_SO_IMP
                        _dataAdapters = MySqlDataAdapter(New String() {"dorvolio_ar_so", "dorvolio_ar_so_det"}, Me.FormName.ToString, New String() {"var_id = @var_id", "var_id = @var_id"}, _dataSet)
                    Case FORM_NAME.AR_IN_IMP
                        ' Sales invoices add a dorvolio_sys_tem_ar_in table keyed by int_line.
                        _dataAdapters = MySqlDataAdapter(New String() {"dorvolio_ar_in", "dorvolio_ar_in_det", "dorvolio_sys_tem_ar_in"}, Me.FormName.ToString, New String() {"var_id = @var_id", "var_id = @var_id", "int_line = @int_line"}, _dataSet)
                    Case FORM_NAME.AR_CN_IMP
                        _dataAdapters = MySqlDataAdapter(New String() {"dorvolio_ar_cn", "dorvolio_ar_cn_det"}, Me.FormName.ToString, New String() {"var_id = @var_id", "var_id = @var_id"}, _dataSet)
                    Case FORM_NAME.IC_TF_IMP
                        C_TYPE.Items.Add("Text file (*.txt)")
                        ' Stock transfers add a dorvolio_sys_tem_ic table matched by int_line.
                        _dataAdapters = MySqlDataAdapter(New String() {"dorvolio_ic_tf", "dorvolio_ic_tf_det", "dorvolio_sys_tem_ic"}, Me.FormName.ToString, New String() {"var_id = @var_id", "var_id = @var_id", "int_line = @int_line"}, _dataSet)
                    Case FORM_NAME.GL_JE_IMP
                        ' Journal entries key both header and detail on int_jid instead of var_id.
                        _dataAdapters = MySqlDataAdapter(New String() {"dorvolio_gl_je", "dorvolio_gl_je_det"}, Me.FormName.ToString, New String() {"int_jid = @int_jid", "int_jid = @int_jid"}, _dataSet)
                    Case FORM_NAME.POS_ARIN_IMP
                        C_TYPE.Items.Add("Text file (*.txt)")
                        ' The POS and SCH cases pass a fixed name instead of FormName.ToString.
                        ' For example, POS_ARIN_IMP passes "AR_IN_POS" and SCH_SESS_IMP passes
                        ' "SCH_SESSION". Payment method rows match on var_salid.
                        _dataAdapters = MySqlDataAdapter(New String() {"pos_ar_in", "pos_ar_in_det", "pos_ar_in_pay_met", "pos_sys_tem_ar_in"}, "AR_IN_POS", New String() {"var_id = @var_id", "var_id = @var_id", "var_salid = @var_salid", "int_line = @int_line"}, _dataSet)
                    Case FORM_NAME.POS_OTL_GRO_IMP
                        _dataAdapters = MySqlDataAdapter(New String() {"pos_otl_gro"}, "POS_OTL_GRO", New String() {"var_id = @var_id"}, _dataSet)
                    Case FORM_NAME.POS_OTL_IMP
                        _dataAdapters = MySqlDataAdapter(New String() {"pos_otl"}, "POS_OTL", New String() {"var_id = @var_id"}, _dataSet)
                    Case FORM_NAME.POS_ITE_OTL_IMP
                        _dataAdapters = MySqlDataAdapter(New String() {"pos_ite_otl"}, "POS_ITE_OTL", New String() {"var_id = @var_id"}, _dataSet)
                    Case FORM_NAME.POS_CARD_TYPE_IMP
                        ' Card types span six tables. The discount, payment and price-point tables
                        ' need type, item and unit together. Point conversion needs type and
                        ' currency.
                        _dataAdapters = MySqlDataAdapter(New String() {"pos_card_type", "dorvolio_mt_acc_set", "pos_card_ite_dis", "pos_card_ite_pmt", "pos_card_point_conv", "pos_card_ite_pri_point"}, "POS_CARD_TYPE", New String() {"var_id = @var_id", "var_type = @var_type AND var_groupid = @var_groupid AND var_subgroupid = @var_subgroupid", "var_typeid = @var_typeid AND var_itemid = @var_itemid AND var_uomid = @var_uomid", "var_typeid = @var_typeid AND var_itemid = @var_itemid AND var_uomid = @var_uomid", "var_typeid = @var_typeid AND var_curid = @var_curid", "var_typeid = @var_typeid AND var_itemid = @var_itemid AND var_uomid = @var_uomid"}, _dataSet)
                    Case FORM_NAME.POS_CARD_IMP
                        _dataAdapters = MySqlDataAdapter(New String() {"pos_card"}, "POS_CARD", New String() {"var_id = @var_id"}, _dataSet)
                    Case FORM_NAME.SCH_TERM_TYPE_IMP
                        _dataAdapters = MySqlDataAdapter(New String() {"sch_term_type"}, "SCH_TERM_TYPE", New String() {"var_id = @var_id"}, _dataSet)
                    Case FORM_NAME.SCH_TERM_IMP
                        _dataAdapters = MySqlDataAdapter(New String() {"sch_term"}, "SCH_TERM", New String() {"var_id = @var_id"}, _dataSet)
                    Case FORM_NAME.SCH_SESS_IMP
                        _dataAdapters = MySqlDataAdapter(New String() {"sch_sess"}, "SCH_SESSION", New String() {"var_id = @var_id"}, _dataSet)
                    Case FORM_NAME.SCH_GRADE_IMP
                        _dataAdapters = MySqlDataAdapter(New String() {"sch_grade"}, "SCH_GRADE", New String() {"var_id = @var_id"}, _dataSet)
                    Case FORM_NAME.SCH_CLASS_IMP
                        _dataAdapters = MySqlDataAdapter(New String() {"sch_class"}, "SCH_CLASS", New String() {"var_id = @var_id"}, _dataSet)
                    Case FORM_NAME.SCH_PROG_TYPE_IMP
                        _dataAdapters = MySqlDataAdapter(New String() {"sch_prog_type"}, "SCH_PROG_TYPE", New String() {"var_id = @var_id"}, _dataSet)
                    Case FORM_NAME.MT_OPT_IMP
                        ' Option lists match their list table on int_id together with int_line, so
                        ' one option id can own many lines.
                        _dataAdapters = MySqlDataAdapter(New String() {"dorvolio_mt_of", "dorvolio_mt_of_list"}, "MT_OPT", New String() {"int_id = @int_id", "int_id = @int_id AND int_line = @int_line"}, _dataSet)
                        'Web
                    Case FORM_NAME.MT_ITE_MAIN
                        ' The main item import spans eight tables. Detail and attribute rows match
                        ' on the web id together with var_dorvolio_id. Price rows need item, price
                        ' code, unit and currency together.
                        _dataAdapters = MySqlDataAdapter(New String() {"sm_ite", "sm_ite_det", "sm_ite_attr", "sm_ite_spec", "sm_ite_thumb", "dorvolio_mt_ite", "dorvolio_mt_ite_uom", "dorvolio_mt_ite_pri"}, Me.FormName.ToString, New String() {"var_id = @var_id", "var_web_id = @var_web_id AND var_dorvolio_id = @var_dorvolio_id", "var_web_id = @var_web_id AND var_dorvolio_id = @var_dorvolio_id", "var_id = @var_id", "var_web_id = @var_web_id", "var_id = @var_id", "var_id = @var_id AND var_uomid = @var_uomid", "var_id = @var_id AND var_pricecode = @var_pricecode AND var_uomid = @var_uomid AND var_cur = @var_cur"}, _dataSet)
                    Case FORM_NAME.MT_LOC_ITE_IMP
                        ' Item import also writes dorvolio_mt_ite_fa rows keyed by var_id. Its unit
                        ' table is matched on var_id with tin_def.
                        _dataAdapters = MySqlDataAdapter(New String() {"dorvolio_mt_ite", "dorvolio_mt_ite_uom", "dorvolio_mt_acc_set", "dorvolio_mt_ite_fa", "dorvolio_mt_of_value"}, Me.FormName.ToString, New String() {"var_id = @var_id", "var_id = @var_id AND tin_def = @tin_def", "var_type = @var_type AND var_groupid = @var_groupid AND var_subgroupid = @var_subgroupid", "var_id = @var_id", "int_id = @int_id AND var_modid = @var_modid AND var_num = @var_num"}, _dataSet)
                    Case FORM_NAME.POS_LOC_ITE_IMP
                        ' Outlet items match on location and item together, with no single id
                        ' column.
                        _dataAdapters = MySqlDataAdapter(New String() {"pos_loc_ite"}, "POS_LOC_ITE", New String() {"var_locid = @var_locid AND var_itemid = @var_itemid"}, _dataSet)
                End Select
            ' Export mode hides the existing-item options and keeps the filter box with its range
            ' set to All.
            Case IMP_EXP.Export
                ExistingItemGroup.Visible = False
                FromTextBox.Text = "All" : ToTextBox.Text = "All"
                Select Case FormName
                    ' Only ItemImport shows the C_NAME picker, offering "Item List" and "Inventory
                    ' Balance". Other forms keep it in its designed state.
                    Case FORM_NAME.ItemImport
                        Me.C_NAME.DataSource = New String() {"Item List", "Inventory Balance"}
                        VisibleCtrl(True, Me.L_NAME, Me.C_NAME)
                End Select
            ' Report export hides both group boxes, so no range or existing-item options are
            ' shown.
            Case IMP_EXP.Export_Report
                FilterGroupBox.Visible = False
                ExistingItemGroup.Visible = False
        End Select
    End Sub

    ''' <summary>
    ''' Handles both buttons and tells them apart by sender. OK dispatches on the mode stored by the
    ''' constructor. A mode with no case does nothing.
    ''' </summary>
    Public Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click, btnOK.Click
        If sender Is btnOK Then
            Select Case Me._importExport
                Case IMP_EXP.Import
                    Import()
                Case IMP_EXP.Export
                    Export()
                Case IMP_EXP.Export_Report
                    Export_Report()
            End Select
        Else
            ' Cancel goes through Close, so OnFormClosing can still refuse or ask for confirmation
            ' while a database write or process is running.
            Me.Close()
        End If
    End Sub
End Class
