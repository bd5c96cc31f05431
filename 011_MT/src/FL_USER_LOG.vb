' Shows a searchable, paged log of user actions in a grid and lets the user jump from a log row to
' the form that owns the logged entry. The constructor sets up the grid columns and the date-range
' combo, then calls Loading, which fills the shared procedure name and parameters (search text,
' from date, to date) and hands the grid to Pagination_GridView. The search button, the Enter key
' and the four page buttons all go back through that same helper. MyOpen reads the module and
' entry columns of the current row, checks permission, reuses or creates the matching MDI child,
' stores INDEX_NUM's result in that module's ARR_INDEX slot and clicks the child's B_N. The export
' menu runs a separate stored procedure with the same filters and gives a copy of its first table
' to a modal export dialog.
Imports System.Data.OleDb
Imports MySql.Data.MySqlClient
Imports CustomClass
Imports Lib1
Imports Lib2
Imports Lib3

Public Class FL_USER_LOG
#Region "DECLARATION"
    Dim Da() As MySqlDataAdapter, Ds As DataSet
#End Region

#Region "CONSTRUCTION"
    ''' <summary>
    ''' The order in here matters: the grid is set up first, then the range combo, then the first
    ''' load, because Loading reads C_RANGE and the date pickers that the combo's change handler
    ''' fills.
    ''' </summary>
    Sub New()
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        GridHeader(DGV, {"Log Date", "User ID", "Action Type", "Module ID", "Entry No"}, {15, 8, 8, 12, 15})
        ' The fill mode overrides the fixed width given above, so the entry column takes whatever
        ' horizontal space the other four leave.
        DGV.Columns(4).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        ' Uses a 12-hour clock with an AM/PM designator and spaces around the colons; this affects
        ' only how the cell is shown, not the stored value.
        DGV.Columns(0).DefaultCellStyle.Format = "dd-MMM-yyyy hh : mm : ss tt"

        ' Loads the DATE_RANGE entries into C_RANGE. The first argument is passed as MT_VEN, the
        ' same value the export and load paths never read back here.
        LoadSysType("MT_VEN", {C_RANGE}, {"DATE_RANGE"})
        ' When this changes the index, SelectedIndexChanged runs right away and sets D_DF and D_DT
        ' from the chosen range, so Loading on the next line already sees those dates.
        C_RANGE.SelectedIndex = 1
        Loading()
    End Sub

#End Region

#Region "FUNCTION"

    ''' <summary>
    ''' Rebuilds the query state from the current filters and asks Pagination_GridView to fill DGV,
    ''' T_Page and L_Page. The search button, the Enter key and the constructor all call this.
    ''' </summary>
    Sub Loading()
        Param = New List(Of Object)
        ' The range combo's text, such as "All", is sent as the column name. The export path sends
        ' the same value under var_column.
        Pro_ColumnName = C_RANGE.Text.Trim
        Pro_ProcedureName = "DORVOLIO_PRO_LOAD_FL_USER_LOG"
        Pro_Param.Add(T_SEARCH.Text.Trim)
        ' .Date drops the time part, so only the calendar day of each picker is sent as the from
        ' and to bounds.
        Pro_Param.Add(D_DF.Value.Date)
        Pro_Param.Add(D_DT.Value.Date)
        ' Mode 2 with page 0 is the initial load. The page buttons call the same helper with modes
        ' 3 and 4.
        Pagination_GridView(DGV, T_Page, L_Page, 2, 0)
    End Sub

    ''' <summary>
    ''' Opens the form for the module named on the selected log row and points it at the logged
    ''' entry. If there is no current cell, such as on an empty grid, nothing happens.
    ''' </summary>
    Sub MyOpen()
        If Not IsNothing(DGV.CurrentCell) Then
            Dim ROW As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
            ' Column 4 holds the entry number that each branch below looks up with INDEX_NUM.
            Dim ENTRY_ID As String = NullOK(ROW.Cells(4).Value)
            ' Column 3 holds the module code that chooses the branch; a code with no matching Case
            ' opens nothing.
            Dim TYPE As String = NullOK(ROW.Cells(3).Value)
            Select Case TYPE
                Case "MT_PRI_COD"
                    ' A True result from MyPermission means the user may not open the module, so
                    ' the method returns before any form is created.
                    If MyPermission(FrmRep.REP_M1, Permission.R_Open, "MT_PRI_COD") Then Exit Sub
                    ' GetChild looks for an already open child of this module; reusing it keeps
                    ' one instance per module instead of stacking copies.
                    Dim CHILD As Form = GetChild("MT_PRI_COD", "MT_PRI_COD")
                    Dim OBJ As MT_PRI_COD = Nothing
                    ' When a child is found it is cast to the concrete form type, so the With
                    ' block can reach that form's own B_N button in the branches that navigate.
                    If IsNothing(CHILD) Then OBJ = New MT_PRI_COD Else OBJ = CHILD
                    With OBJ
                        .BringToFront()
                        ' Setting MdiParent to F places the form inside the main MDI window before
                        ' Show displays it.
                        .MdiParent = F
                        .Show()
                    End With
                ' The MT_PRI_COD, MT_CLA, MT_LOC, MT_UOM and MT_ACC branches only open or raise
                ' the form; they set no ARR_INDEX slot and click no button, so the logged entry is
                ' not selected.
                Case "MT_CLA"
                    If MyPermission(FrmRep.REP_M1, Permission.R_Open, "MT_CLA") Then Exit Sub
                    Dim CHILD As Form = GetChild("MT_CLA", "MT_CLA")
                    Dim OBJ As MT_CLA = Nothing
                    If IsNothing(CHILD) Then OBJ = New MT_CLA Else OBJ = CHILD
                    With OBJ
                        .BringToFront()
                        .MdiParent = F
                        .Show()
                    End With
                Case "MT_LOC"
                    If MyPermission(FrmRep.REP_M1, Permission.R_Open, "MT_LOC") Then Exit Sub
                    Dim CHILD As Form = GetChild("MT_LOC", "MT_LOC")
                    Dim OBJ As MT_LOC = Nothing
                    If IsNothing(CHILD) Then OBJ = New MT_LOC Else OBJ = CHILD
                    With OBJ
                        .BringToFront()
                        .MdiParent = F
                        .Show()
                    End With
                Case "MT_UOM"
                    If MyPermission(FrmRep.REP_M1, Permission.R_Open, "MT_UOM") Then Exit Sub
                    Dim CHILD As Form = GetChild("MT_UOM", "MT_UOM")
                    Dim OBJ As MT_UOM = Nothing
                    If IsNothing(CHILD) Then OBJ = New MT_UOM Else OBJ = CHILD
                    With OBJ
                        .BringToFront()
                        .MdiParent = F
                        .Show()
                    End With
                Case "MT_ITE_GRO"
                    If MyPermission(FrmRep.REP_M1, Permission.R_Open, "MT_ITE_GRO") Then Exit Sub
                    Dim CHILD As Form = GetChild("MT_ITE_GRO", "MT_ITE_GRO")
                    Dim OBJ As MT_ITE_GRO = Nothing
                    If IsNothing(CHILD) Then OBJ = New MT_ITE_GRO Else OBJ = CHILD
                    With OBJ
                        .BringToFront()
                        .MdiParent = F
                        .Show()
                        ' Each navigating branch writes INDEX_NUM's result for the entry into that
                        ' module's own ARR_INDEX slot, here 34, and clicks the child's B_N only
                        ' afterwards, so the click runs with the new value in place.
                        ARR_INDEX(34) = INDEX_NUM("dorvolio_mt_ite_gro", ENTRY_ID, "")
                        .B_N.PerformClick()
                    End With
                Case "MT_VEN_GRO"
                    If MyPermission(FrmRep.REP_M1, Permission.R_Open, "MT_VEN_GRO") Then Exit Sub
                    Dim CHILD As Form = GetChild("MT_VEN_GRO", "MT_VEN_GRO")
                    Dim OBJ As MT_VEN_GRO = Nothing
                    If IsNothing(CHILD) Then OBJ = New MT_VEN_GRO Else OBJ = CHILD
                    With OBJ
                        .BringToFront()
                        .MdiParent = F
                        .Show()
                        ' This module uses slot 36, while MT_CUS_GRO below uses 35. Slot numbers
                        ' are fixed per module and do not follow the order of the Case list.
                        ARR_INDEX(36) = INDEX_NUM("dorvolio_mt_ven_gro", ENTRY_ID, "")
                        .B_N.PerformClick()
                    End With
                Case "MT_CUS_GRO"
                    If MyPermission(FrmRep.REP_M1, Permission.R_Open, "MT_CUS_GRO") Then Exit Sub
                    Dim CHILD As Form = GetChild("MT_CUS_GRO", "MT_CUS_GRO")
                    Dim OBJ As MT_CUS_GRO = Nothing
                    If IsNothing(CHILD) Then OBJ = New MT_CUS_GRO Else OBJ = CHILD
                    With OBJ
                        .BringToFront()
                        .MdiParent = F
                        .Show()
                        ARR_INDEX(35) = INDEX_NUM("dorvolio_mt_cus_gro", ENTRY_ID, "")
                        .B_N.PerformClick()
                    End With
                Case "MT_ACC"
                    If MyPermission(FrmRep.REP_M1, Permission.R_Open, "MT_ACC") Then Exit Sub
                    Dim CHILD As Form = GetChild("MT_ACC", "MT_ACC")
                    Dim OBJ As MT_ACC = Nothing
                    If IsNothing(CHILD) Then OBJ = New MT_ACC Else OBJ = CHILD
                    With OBJ
                        .BringToFront()
                        .MdiParent = F
                        .Show()
                    End With
                Case "MT_ITE"
                    If MyPermission(FrmRep.REP_M1, Permission.R_Open, "MT_ITE") Then Exit Sub
                    Dim CHILD As Form = GetChild("MT_ITE", "MT_ITE")
                    Dim OBJ As MT_ITE = Nothing
                    If IsNothing(CHILD) Then OBJ = New MT_ITE Else OBJ = CHILD
                    With OBJ
                        .BringToFront()
                        .MdiParent = F
                        .Show()
                        ' The item, vendor, customer and employee masters use slots 3, 1, 2 and 0.
                        ARR_INDEX(3) = INDEX_NUM("dorvolio_mt_ite", ENTRY_ID, "")
                        .B_N.PerformClick()
                    End With
                Case "MT_VEN"
                    If MyPermission(FrmRep.REP_M1, Permission.R_Open, "MT_VEN") Then Exit Sub
                    Dim CHILD As Form = GetChild("MT_VEN", "MT_VEN")
                    Dim OBJ As MT_VEN = Nothing
                    If IsNothing(CHILD) Then OBJ = New MT_VEN Else OBJ = CHILD
                    With OBJ
                        .BringToFront()
                        .MdiParent = F
                        .Show()
                        ARR_INDEX(1) = INDEX_NUM("dorvolio_mt_ven", ENTRY_ID, "")
                        ' B_N here is the child form's button, not the page button of this form
                        ' with the same name.
                        .B_N.PerformClick()
                    End With
                Case "MT_CUS"
                    If MyPermission(FrmRep.REP_M1, Permission.R_Open, "MT_CUS") Then Exit Sub
                    Dim CHILD As Form = GetChild("MT_CUS", "MT_CUS")
                    Dim OBJ As MT_CUS = Nothing
                    If IsNothing(CHILD) Then OBJ = New MT_CUS Else OBJ = CHILD
                    With OBJ
                        .BringToFront()
                        .MdiParent = F
                        .Show()
                        ARR_INDEX(2) = INDEX_NUM("dorvolio_mt_cus", ENTRY_ID, "")
                        .B_N.PerformClick()
                    End With
                Case "MT_EMP"
                    If MyPermission(FrmRep.REP_M1, Permission.R_Open, "MT_EMP") Then Exit Sub
                    Dim CHILD As Form = GetChild("MT_EMP", "MT_EMP")
                    Dim OBJ As MT_EMP = Nothing
                    If IsNothing(CHILD) Then OBJ = New MT_EMP Else OBJ = CHILD
                    With OBJ
                        .BringToFront()
                        .MdiParent = F
                        .Show()
                        ARR_INDEX(0) = INDEX_NUM("dorvolio_mt_emp", ENTRY_ID, "")
                        .B_N.PerformClick()
                    End With
                ' The purchase-side documents AP_PO through AP_RF use slots 6 to 11 in order.
                Case "AP_PO"
                    If MyPermission(FrmRep.REP_M1, Permission.R_Open, "AP_PO") Then Exit Sub
                    Dim CHILD As Form = GetChild("AP_PO", "AP_PO")
                    Dim OBJ As AP_PO = Nothing
                    If IsNothing(CHILD) Then OBJ = New AP_PO Else OBJ = CHILD
                    With OBJ
                        .BringToFront()
                        .MdiParent = F
                        .Show()
                        ARR_INDEX(6) = INDEX_NUM("dorvolio_ap_po", ENTRY_ID, "")
                        .B_N.PerformClick()
                    End With
                Case "AP_IN"
                    If MyPermission(FrmRep.REP_M1, Permission.R_Open, "AP_IN") Then Exit Sub
                    Dim CHILD As Form = GetChild("AP_IN", "AP_IN")
                    Dim OBJ As AP_IN = Nothing
                    If IsNothing(CHILD) Then OBJ = New AP_IN Else OBJ = CHILD
                    With OBJ
                        .BringToFront()
                        .MdiParent = F
                        .Show()
                        ARR_INDEX(7) = INDEX_NUM("dorvolio_ap_in", ENTRY_ID, "")
                        .B_N.PerformClick()
                    End With
                Case "AP_RET"
                    If MyPermission(FrmRep.REP_M1, Permission.R_Open, "AP_RET") Then Exit Sub
                    Dim CHILD As Form = GetChild("AP_RET", "AP_RET")
                    Dim OBJ As AP_RET = Nothing
                    If IsNothing(CHILD) Then OBJ = New AP_RET Else OBJ = CHILD
                    With OBJ
                        .BringToFront()
                        .MdiParent = F
                        .Show()
                        ARR_INDEX(8) = INDEX_NUM("dorvolio_ap_ret", ENTRY_ID, "")
                        .B_N.PerformClick()
                    End With
                Case "AP_DN"
                    If MyPermission(FrmRep.REP_M1, Permission.R_Open, "AP_DN") Then Exit Sub
                    Dim CHILD As Form = GetChild("AP_DN", "AP_DN")
                    Dim OBJ As AP_DN = Nothing
                    If IsNothing(CHILD) Then OBJ = New AP_DN Else OBJ = CHILD
                    With OBJ
                        .BringToFront()
                        .MdiParent = F
                        .Show()
                        ARR_INDEX(9) = INDEX_NUM("dorvolio_ap_dn", ENTRY_ID, "")
                        .B_N.PerformClick()
                    End With
                Case "AP_PY"
                    If MyPermission(FrmRep.REP_M1, Permission.R_Open, "AP_PY") Then Exit Sub
                    Dim CHILD As Form = GetChild("AP_PY", "AP_PY")
                    Dim OBJ As AP_PY = Nothing
                    If IsNothing(CHILD) Then OBJ = New AP_PY Else OBJ = CHILD
                    With OBJ
                        .BringToFront()
                        .MdiParent = F
                        .Show()
                        ARR_INDEX(10) = INDEX_NUM("dorvolio_ap_py", ENTRY_ID, "")
                        .B_N.PerformClick()
                    End With
                Case "AP_RF"
                    If MyPermission(FrmRep.REP_M1, Permission.R_Open, "AP_RF") Then Exit Sub
                    Dim CHILD As Form = GetChild("AP_RF", "AP_RF")
                    Dim OBJ As AP_RF = Nothing
                    If IsNothing(CHILD) Then OBJ = New AP_RF Else OBJ = CHILD
                    With OBJ
                        ' A manual start position is set for AP_RF, AR_RF and the IC forms before
                        ' they are shown; the other branches keep each form's own start position.
                        .StartPosition = FormStartPosition.Manual
                        .BringToFront()
                        .MdiParent = F
                        .Show()
                        ' The "dorvolio_refund" table serves both AP_RF and AR_RF. The third argument,
                        ' 0 here and 1 in AR_RF, keeps the two apart; the other modules pass an
                        ' empty string.
                        ARR_INDEX(11) = INDEX_NUM("dorvolio_refund", ENTRY_ID, 0)
                        .B_N.PerformClick()
                    End With
                Case "AR_QUO"
                    If MyPermission(FrmRep.REP_M1, Permission.R_Open, "AR_QUO") Then Exit Sub
                    Dim CHILD As Form = GetChild("AR_QUO", "AR_QUO")
                    Dim OBJ As AR_QUO = Nothing
                    If IsNothing(CHILD) Then OBJ = New AR_QUO Else OBJ = CHILD
                    With OBJ
                        .BringToFront()
                        .MdiParent = F
                        .Show()
                        ARR_INDEX(12) = INDEX_NUM("dorvolio_ar_quo", ENTRY_ID, "")
                        .B_N.PerformClick()
                    End With
                Case "AR_SO"
                    If MyPermission(FrmRep.REP_M1, Permission.R_Open, "AR_SO") Then Exit Sub
                    Dim CHILD As Form = GetChild("AR_SO", "AR_SO")
                    Dim OBJ As AR_SO = Nothing
                    If IsNothing(CHILD) Then OBJ = New AR_SO Else OBJ = CHILD
                    With OBJ
                        .BringToFront()
                        .MdiParent = F
                        .Show()
                        ARR_INDEX(13) = INDEX_NUM("dorvolio_ar_so", ENTRY_ID, "")
                        .B_N.PerformClick()
                    End With
                ' Log rows tagged AR_PY_SD open the AR_IN form. The permission check and the
                ' INDEX_NUM lookup both use the AR_IN names, so the entry number is looked up in
                ' the AR_IN table.
                Case "AR_IN", "AR_PY_SD"
                    If MyPermission(FrmRep.REP_M1, Permission.R_Open, "AR_IN") Then Exit Sub
                    Dim CHILD As Form = GetChild("AR_IN", "AR_IN")
                    Dim OBJ As AR_IN = Nothing
                    If IsNothing(CHILD) Then OBJ = New AR_IN Else OBJ = CHILD
                    With OBJ
                        .BringToFront()
                        .MdiParent = F
                        .Show()
                        ARR_INDEX(14) = INDEX_NUM("dorvolio_ar_in", ENTRY_ID, "")
                        .B_N.PerformClick()
                    End With
                Case "AR_RET"
                    If MyPermission(FrmRep.REP_M1, Permission.R_Open, "AR_RET") Then Exit Sub
                    Dim CHILD As Form = GetChild("AR_RET", "AR_RET")
                    Dim OBJ As AR_RET = Nothing
                    If IsNothing(CHILD) Then OBJ = New AR_RET Else OBJ = CHILD
                    With OBJ
                        .BringToFront()
                        .MdiParent = F
                        .Show()
                        ' AR_RET uses slot 17 and AR_CN uses 18, so slots 15, 16 and 19 are not
                        ' written anywhere in this method.
                        ARR_INDEX(17) = INDEX_NUM("dorvolio_ar_ret", ENTRY_ID, "")
                        .B_N.PerformClick()
                    End With
                Case "AR_CN"
                    If MyPermission(FrmRep.REP_M1, Permission.R_Open, "AR_CN") Then Exit Sub
                    Dim CHILD As Form = GetChild("AR_CN", "AR_CN")
                    Dim OBJ As AR_CN = Nothing
                    If IsNothing(CHILD) Then OBJ = New AR_CN Else OBJ = CHILD
                    With OBJ
                        .BringToFront()
                        .MdiParent = F
                        .Show()
                        ARR_INDEX(18) = INDEX_NUM("dorvolio_ar_cn", ENTRY_ID, "")
                        .B_N.PerformClick()
                    End With

                Case "AR_SM"
                    If MyPermission(FrmRep.REP_M1, Permission.R_Open, "AR_SM") Then Exit Sub
                    Dim CHILD As Form = GetChild("AR_SM", "AR_SM")
                    Dim OBJ As AR_SM = Nothing
                    If IsNothing(CHILD) Then OBJ = New AR_SM Else OBJ = CHILD
                    With OBJ
                        .BringToFront()
                        .MdiParent = F
                        .Show()
                        ARR_INDEX(20) = INDEX_NUM("dorvolio_ar_sm", ENTRY_ID, "")
                        .B_N.PerformClick()
                    End With
                Case "AR_PY"
                    If MyPermission(FrmRep.REP_M1, Permission.R_Open, "AR_PY") Then Exit Sub
                    Dim CHILD As Form = GetChild("AR_PY", "AR_PY")
                    Dim OBJ As AR_PY = Nothing
                    If IsNothing(CHILD) Then OBJ = New AR_PY Else OBJ = CHILD
                    With OBJ
                        .BringToFront()
                        .MdiParent = F
                        .Show()
                        ARR_INDEX(21) = INDEX_NUM("dorvolio_ar_py", ENTRY_ID, "")
                        .B_N.PerformClick()
                    End With
                Case "AR_RF"
                    If MyPermission(FrmRep.REP_M1, Permission.R_Open, "AR_RF") Then Exit Sub
                    Dim CHILD As Form = GetChild("AR_RF", "AR_RF")
                    Dim OBJ As AR_RF = Nothing
                    If IsNothing(CHILD) Then OBJ = New AR_RF Else OBJ = CHILD
                    With OBJ
                        .StartPosition = FormStartPosition.Manual
                        .BringToFront()
                        .MdiParent = F
                        .Show()
                        ' AR_RF writes slot 22, not AP_RF's slot 11, even though both look up the
                        ' same table.
                        ARR_INDEX(22) = INDEX_NUM("dorvolio_refund", ENTRY_ID, 1)
                        .B_N.PerformClick()
                    End With
                ' The IC branches write slots 24, 25, 27, 26 and 23, in the order shown here;
                ' IC_IP's slot 26 comes before IC_IA's 27 even though IC_IA is listed first.
                Case "IC_IU"
                    If MyPermission(FrmRep.REP_M1, Permission.R_Open, "IC_IU") Then Exit Sub
                    Dim CHILD As Form = GetChild("IC_IU", "IC_IU")
                    Dim OBJ As IC_IU = Nothing
                    If IsNothing(CHILD) Then OBJ = New IC_IU Else OBJ = CHILD
                    With OBJ
                        .StartPosition = FormStartPosition.Manual
                        .BringToFront()
                        .MdiParent = F
                        .Show()
                        ARR_INDEX(24) = INDEX_NUM("dorvolio_ic_iu", ENTRY_ID, "")
                        .B_N.PerformClick()
                    End With
                Case "IC_ICUOM"
                    If MyPermission(FrmRep.REP_M1, Permission.R_Open, "IC_ICUOM") Then Exit Sub
                    Dim CHILD As Form = GetChild("IC_ICUOM", "IC_ICUOM")
                    Dim OBJ As IC_ICUOM = Nothing
                    If IsNothing(CHILD) Then OBJ = New IC_ICUOM Else OBJ = CHILD
                    With OBJ
                        .StartPosition = FormStartPosition.Manual
                        .BringToFront()
                        .MdiParent = F
                        .Show()
                        ARR_INDEX(25) = INDEX_NUM("dorvolio_ic_icuom", ENTRY_ID, "")
                        .B_N.PerformClick()
                    End With
                Case "IC_IA"
                    If MyPermission(FrmRep.REP_M1, Permission.R_Open, "IC_IA") Then Exit Sub
                    Dim CHILD As Form = GetChild("IC_IA", "IC_IA")
                    Dim OBJ As IC_IA = Nothing
                    If IsNothing(CHILD) Then OBJ = New IC_IA Else OBJ = CHILD
                    With OBJ
                        .StartPosition = FormStartPosition.Manual
                        .BringToFront()
                        .MdiParent = F
                        .Show()
                        ARR_INDEX(27) = INDEX_NUM("dorvolio_ic_ia", ENTRY_ID, "")
                        .B_N.PerformClick()
                    End With
                Case "IC_IP"
                    If MyPermission(FrmRep.REP_M1, Permission.R_Open, "IC_IP") Then Exit Sub
                    Dim CHILD As Form = GetChild("IC_IP", "IC_IP")
                    Dim OBJ As IC_IP = Nothing
                    If IsNothing(CHILD) Then OBJ = New IC_IP Else OBJ = CHILD
                    With OBJ
                        .StartPosition = FormStartPosition.Manual
                        .BringToFront()
                        .MdiParent = F
                        .Show()
                        ARR_INDEX(26) = INDEX_NUM("dorvolio_ic_ip", ENTRY_ID, "")
                        .B_N.PerformClick()
                    End With
                Case "IC_TF"
                    If MyPermission(FrmRep.REP_M1, Permission.R_Open, "IC_TF") Then Exit Sub
                    Dim CHILD As Form = GetChild("IC_TF", "IC_TF")
                    Dim OBJ As IC_TF = Nothing
                    If IsNothing(CHILD) Then OBJ = New IC_TF Else OBJ = CHILD
                    With OBJ
                        .StartPosition = FormStartPosition.Manual
                        .BringToFront()
                        .MdiParent = F
                        .Show()
                        ARR_INDEX(23) = INDEX_NUM("dorvolio_ic_tf", ENTRY_ID, "")
                        .B_N.PerformClick()
                    End With
            End Select
        End If
    End Sub

#End Region

#Region "EVENT"

#Region "BUTTON"

    ''' <summary>
    ''' One handler serves four controls and picks the action by comparing sender against each one.
    ''' Any sender that is not the search button, M_OPEN or M_EXP reaches the last branch and closes
    ''' the form.
    ''' </summary>
    Sub B_SEARCH_Click(sender As Object, e As EventArgs) Handles B_SEARCH.Click, M_OPEN.Click, M_CLOSE.Click, M_EXP.Click
        If sender Is B_SEARCH Then
            Loading()
        ElseIf sender Is M_OPEN Then
            MyOpen()
        ElseIf sender Is M_EXP Then
            ' Creates the export dialog in export mode for this form, titled for the transaction
            ' log.
            Dim FRM As New IE.SYS_IE(IE.SYS_IE.IMP_EXP.EXP, IE.SYS_IE.FORM_NAME.FL_USER_LOG, "transaction log")
            FRM.Text = "Transaction Log"
            With FRM
                Dim WHERE() As Object = Nothing
                If C_RANGE.Text = "All" Then
                    WHERE = {"T1.var_id", "LIKE", "'%" & T_SEARCH.Text.Trim & "%'", "OR",
                             "T1.var_modid", "=", T_SEARCH.Text.Trim, "OR",
                             "T1.var_modid", "=", T_SEARCH.Text.Trim}
                Else

                End If
                ' Export uses its own stored procedure instead of the paged one, so it returns
                ' every row that matches the filters, not only the page in view.
                Dim PRO_NAME As String = "DORVOLIO_PRO_IMP_EXP_3"
                ' The array alternates parameter name and value: var_column gets the range text,
                ' and P1 to P3 get the search text and the from and to dates, the same values
                ' Loading sends.
                Dim PRO_TYPE() As Object = {"var_column", C_RANGE.Text.Trim, "P1", T_SEARCH.Text.Trim, "P2", D_DF.Value.Date, "P3", D_DT.Value.Date}
                ' Only the first result table is used. Copy gives the dialog its own DataTable,
                ' separate from the procedure's DataSet.
                .PRO_DATA_TABLE = GetProcedure(PRO_NAME, PRO_TYPE).Tables(0).Copy
                ' ShowDialog blocks until the user closes the export window, and only then does
                ' Dispose free it.
                .ShowDialog()
                .Dispose()
            End With
        Else
            Me.Close()
        End If
    End Sub

#End Region

#Region "KEY PRESS"

    ''' <summary>
    ''' Pressing Enter in the search box reloads from page one, the same as the search button; other
    ''' keys pass through unchanged.
    ''' </summary>
    Sub T_Id_KeyPress(sender As Object, e As KeyPressEventArgs) Handles T_SEARCH.KeyPress
        If e.KeyChar = Chr(Keys.Enter) Then
            Loading()
        End If
    End Sub

#End Region

#Region "DGV"

    ''' <summary>
    ''' RowIndex is -1 for the column header row, so double-clicking a header never opens a form.
    ''' </summary>
    Sub DGV_CellDoubleClick(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGV.CellDoubleClick
        If Not e.RowIndex = -1 Then MyOpen()
    End Sub

#End Region

#Region "DATE PICKER"

    ''' <summary>
    ''' Handles the first, previous, next and last page buttons. T_Page is read with Val, so text
    ''' that is not a number counts as 0.
    ''' </summary>
    Sub GridView_Pagination_Click(sender As Object, e As EventArgs) Handles B_P.Click, B_N.Click, B_L.Click, B_F.Click
        ' The current search text is written into the first slot of Param before any paging call.
        Param(0) = T_SEARCH.Text.Trim
        If sender Is B_F Then
            ' First page is requested only when not already on page 1. It sets the box to 1 and
            ' calls mode 3 with page 0.
            If Not Val(T_Page.Text) = 1 Then
                T_Page.Text = 1
                Pagination_GridView(DGV, T_Page, L_Page, 3, 0)
            End If
        ElseIf sender Is B_P Then
            ' Previous moves back one page only from page 2 or higher. For example, page 3 becomes
            ' 2, and mode 3 is called with 2.
            If Val(T_Page.Text) > 1 Then
                T_Page.Text = Val(T_Page.Text) - 1
                Pagination_GridView(DGV, T_Page, L_Page, 3, CInt(Val(T_Page.Text)))
            End If
        ElseIf sender Is B_N Then
            ' Next works only when the box holds a number above 0. For example, page 2 becomes 3
            ' and is sent with mode 3; an empty box stays empty.
            If Val(T_Page.Text) > 0 Then
                T_Page.Text = Val(T_Page.Text) + 1
                Pagination_GridView(DGV, T_Page, L_Page, 3, CInt(Val(T_Page.Text)))
            End If
        Else
            ' The remaining sender is B_L, the last-page button, which calls mode 4 and passes the
            ' current box value unchanged.
            Pagination_GridView(DGV, T_Page, L_Page, 4, CInt(Val(T_Page.Text)))
        End If
    End Sub

    ''' <summary>
    ''' Changing the range only resets D_DF and D_DT through LoadSysDateRange; it does not reload
    ''' the grid, so the user still has to press search or Enter.
    ''' </summary>
    Sub SelectedIndexChanged(sender As Object, e As EventArgs) Handles C_RANGE.SelectedIndexChanged
        LoadSysDateRange(C_RANGE, D_DF, D_DT)
        ' Focus returns to the search box so Enter can run the new range straight away.
        T_SEARCH.Focus()
    End Sub

#End Region

#Region "FORM CONTROL"

    ''' <summary>
    ''' MyIcon is applied on Load instead of in the constructor.
    ''' </summary>
    Sub FL_USER_LOG_Load(sender As Object, e As EventArgs) Handles Me.Load
        MyIcon(Me)
    End Sub

#End Region

#End Region

End Class
