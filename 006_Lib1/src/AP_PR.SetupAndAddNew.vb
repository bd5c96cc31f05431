' Sets up a data-entry form over the dorvolio_ap_pr table, joined to employee and class names. The
' constructor locks the inputs, loads the type list and the default currency, and pairs each
' selected column with the control that shows it. The MyAddNew routines open a master-data form in
' new mode and copy the saved record into header fields or a grid row. MyCurrency loads decimal
' precision and exchange rates for the currency in T_CUR on the date in D_DATE. Vendor entry sets
' T_CUR, then calls MyCurrency(2), then Calculate_Master, so totals use the new rate.
Option Explicit On

Imports CustomClass.CustomModule

Partial Public Class AP_PR
#Region "GENERAL"
    Inherits System.Windows.Forms.Form

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        Try
            BTN_GRID = DGV.att_Button
            ' The header inputs and the save, delete and print menu items start disabled.
            ' Enable(True) unlocks them.
            Enable(False)
            Call LoadSysType("AP_IN", New ComboBox() {C_TYPE}, New String() {"AP_IN_TT"})
            ' Case 1 writes the returned currency into T_CUR and T_TOTAL_FUN.T_2 and sets both
            ' rates to 1. It has to run before any foreign-currency call, because the later branch
            ' builds L_RATE from T_TOTAL_FUN.T_2.
            MyCurrency(1)
            '----------------------------------------------------------
            TableName = "dorvolio_ap_pr T1 LEFT JOIN dorvolio_mt_emp T2 ON T1.var_empid = T2.var_id LEFT JOIN dorvolio_mt_cla T3 ON T1.var_claid = T3.var_id"
            OrderBy = "T1.var_id"
            ' The 20 expressions match the 20 entries of Ctr by position. For example, the literal
            ' 0 (12th) lands in T_PAID.T_1, and discount, tax and second tax percent (13th to
            ' 15th) land in TXT_HIDE(0) to (2). The rates default to 1 rather than 0 when null.
            Field = "T1.var_id, " & _
                    "COALESCE(T1.var_type, ''), " & _
                    "COALESCE(T1.var_empid, ''), " & _
                    "COALESCE(T2.var_name, ''), " & _
                    "COALESCE(T1.var_claid, ''), " & _
                    "COALESCE(T3.var_name, ''), " & _
                    "COALESCE(T1.var_status, ''), " & _
                    "COALESCE(T1.var_pmtstatus, ''), " & _
                    "COALESCE(T1.var_ref, ''), " & _
                    "COALESCE(T1.var_desc, ''), " & _
                    "T1.dat_date, " & _
                    "0, " & _
                    "COALESCE(T1.dou_disper, 0), " & _
                    "COALESCE(T1.dou_taxper, 0), " & _
                    "COALESCE(T1.dou_taxper1, 0), " & _
                    "COALESCE(T1.var_cur, ''), " & _
                    "COALESCE(T1.dou_rate, 1), " & _
                    "COALESCE(T1.dou_rate1, 1), " & _
                    "COALESCE(T1.dou_taxdol, 0), " & _
                    "COALESCE(T1.dou_taxdol1, 0)"
            '----------------------------------------------------------
            Ctr = New Control() {T_ID, C_TYPE, T_EMP, T_EMP_NAME, T_CLA, T_CLA_NAME, L_STATUS, L_STATUS_PMT, T_REF, T_REM, D_DATE, T_PAID.T_1, TXT_HIDE(0), TXT_HIDE(1), TXT_HIDE(2), T_CUR, T_RATE1, T_RATE2, T_VAT.T_1, T_WHT.T_1}
            Cond = Nothing
            '----------------------------------------------------------
        Catch ex As Exception
            ' Any failure during setup is reported as a critical message instead of being
            ' rethrown, so the form is still constructed.
            Loading_Message(MSG_TYPE.Critical, MSG_KEY.ProLoadCatch, New String() {ex.Message})
        End Try
    End Sub
    ''' <summary>
    ''' These text boxes are created in code rather than placed by the designer. They hold the
    ''' percent values and the currency and two rates that the Field columns load, and MyCurrency
    ''' reads from them.
    ''' </summary>
    Public TXT_HIDE() As TextBox = {New TextBox, New TextBox, New TextBox}
    Public T_CUR As New TextBox
    Public T_RATE1 As New TextBox
    Public T_RATE2 As New TextBox
    ''' <summary>
    ''' Opens the employee form already in new-record mode. On a Yes result it re-reads the saved
    ''' employee by the dialog's T_ID and fills T_EMP and T_EMP_NAME. If no row comes back, both
    ''' fields are left as they were.
    ''' </summary>
    Public Sub MyAddNewEmployee()
        Using frm As New MT.MT_EMP
        Dim record As DataTable
        With frm
            .StartPosition = FormStartPosition.CenterScreen
            .ShowInTaskbar = False
            .M_NEW.PerformClick()
            ' The Tab keystroke is queued before ShowDialog, so it is processed once the modal
            ' dialog is active.
            SendKeys.Send("{TAB}")
            If .ShowDialog = Windows.Forms.DialogResult.Yes Then
                record = GetTable("dorvolio_mt_emp", "var_id, COALESCE(var_name, '') AS `var_name`", Nothing, New Object() {"var_id", "=", .T_ID.Text.Trim}, Nothing, Nothing)
                If record.Rows.Count > 0 Then
                    T_EMP.Text = CStr(record(0)("var_id"))
                    T_EMP_NAME.Text = CStr(record(0)("var_name"))
                End If
            End If
        End With
        End Using
    End Sub
    ''' <summary>
    ''' When rr is Nothing the new class goes into the header fields. Otherwise only its id is
    ''' written to that grid row's "Class Id" cell. The id and name come from columns 0 and 1 of the
    ''' dialog grid's current row.
    ''' </summary>
    Public Sub MyAddNewClass(ByVal rr As DataGridViewRow)
        Using frm As New MT.MT_CLA
        With frm
            .StartPosition = FormStartPosition.CenterScreen
            .ShowInTaskbar = False
            .M_NEW.PerformClick()
            If .ShowDialog = Windows.Forms.DialogResult.Yes Then
                Dim picked As DataGridViewRow = .DGV.Rows(.DGV.CurrentCell.RowIndex)
                If IsNothing(rr) Then
                    T_CLA.Text = CStr(picked.Cells(0).Value)
                    T_CLA_NAME.Text = NullOK(picked.Cells(1).Value)
                Else
                    rr.Cells("Class Id").Value = picked.Cells(0).Value
                End If
            End If
        End With
        End Using
    End Sub
    ''' <summary>
    ''' Unlike MyAddNewClass, this always writes to rr, so callers must pass a row.
    ''' </summary>
    Public Sub MyAddNewLocation(ByVal rr As DataGridViewRow)
        Using frm As New MT.MT_LOC
        With frm
            .StartPosition = FormStartPosition.CenterScreen
            .ShowInTaskbar = False
            .M_NEW.PerformClick()
            If .ShowDialog = Windows.Forms.DialogResult.Yes Then
                Dim picked As DataGridViewRow = .DGV.Rows(.DGV.CurrentCell.RowIndex)
                rr.Cells("Location Id").Value = picked.Cells(0).Value
            End If
        End With
        End Using
    End Sub
    ''' <summary>
    ''' The vendor id and name go into the grid row. The vendor's currency then replaces T_CUR
    ''' before MyCurrency(2) runs, because that call reads T_CUR for its rates. Calculate_Master
    ''' then recomputes the totals with the new rate.
    ''' </summary>
    Public Sub MyAddNewVendor(ByVal rr As DataGridViewRow)
        Using frm As New MT.MT_VEN
        Dim record As DataTable
        With frm
            .StartPosition = FormStartPosition.CenterScreen
            .ShowInTaskbar = False
            .M_NEW.PerformClick()
            SendKeys.Send("{TAB}")
            If .ShowDialog = Windows.Forms.DialogResult.Yes Then
                record = GetTable("dorvolio_mt_ven", "var_id, COALESCE(var_name, '') AS `var_name`, COALESCE(var_cur, '') AS `var_cur`", Nothing, New Object() {"var_id", "=", .T_ID.Text.Trim}, Nothing, Nothing)
                If record.Rows.Count > 0 Then
                    rr.Cells("Vendor Id").Value = record(0)("var_id")
                    rr.Cells("Vendor Name").Value = record(0)("var_name")

                    T_CUR.Text = CStr(record(0)("var_cur"))
                    MyCurrency(2)
                    Call Calculate_Master()
                End If
            End If
        End With
        End Using
    End Sub
    ''' <summary>
    ''' When P1 is True, a new item is created and copied into rr. When it is False, the existing
    ''' item in rr is opened on its TP2 tab so a unit of measure can be picked from DGV1.
    ''' </summary>
    Public Sub MyAddNewItem(ByVal P1 As Boolean, ByVal rr As DataGridViewRow)
        Using frm As New MT.MT_ITE
        Dim record As DataTable
        With frm
            .StartPosition = FormStartPosition.CenterScreen
            .ShowInTaskbar = False
            .M_NEW.PerformClick()
            If Not P1 Then
                ' The item must exist with tin_inactive = 0. Otherwise a warning is shown and the
                ' routine exits before the dialog opens; leaving the Using block still disposes
                ' frm.
                If Exist("dorvolio_mt_ite T1", "T1.var_id", New Object() {"T1.var_id", "=", NullOK(rr.Cells("Item Id").Value), "AND", "T1.tin_inactive", "=", 0}, New String() {"item"}, False) = False Then
                    Loading_Message(MSG_TYPE.Warning, MSG_KEY.Invalid, New String() {"Item"})
                    Exit Sub
                End If

                .TC.SelectedTab = .TP2
                ARR_INDEX(3) = INDEX_NUM("dorvolio_mt_ite", NullOK(rr.Cells("Item Id").Value), "")
            End If
            If .ShowDialog = Windows.Forms.DialogResult.Yes Then
                If P1 Then
                    record = GetTable("dorvolio_mt_ite T1", "T1.var_id, COALESCE(T1.var_name, '') AS `var_name`", Nothing, New Object() {"T1.var_id", "=", .T_ID.Text.Trim}, Nothing, Nothing)
                    If record.Rows.Count > 0 Then
                        rr.Cells("Item Id").Value = record(0).Item(0)
                        rr.Cells("Item Name").Value = record(0).Item(1)
                        ' For "Purchase Inventory", defaults(0) is a row of default description,
                        ' UOM, VAT and WHT, and defaults(1) is a price. The price goes into column
                        ' 7, and Calculate_Detail(7, row) recomputes the line as if that cell were
                        ' edited.
                        If C_TYPE.Text.Trim = "Purchase Inventory" Then
                            Dim defaults As List(Of Object) = MyDefUomAndPrice(CStr(rr.Cells("Item Id").Value), "")
                            Dim DR As DataRow = TryCast(defaults(0), DataRow)
                            rr.Cells("Description").Value = DR("DEF_DESC")
                            rr.Cells("Uom Id").Value = DR("DEF_UOM")
                            rr.Cells("VAT").Value = DR("DEF_VAT")
                            rr.Cells("WHT").Value = DR("DEF_WHT")
                            rr.Cells(7).Value = defaults(1)
                            Calculate_Detail(7, rr.Index)
                        End If
                        ' The first row takes the header class. Later rows copy class, and either
                        ' AC fields or location, from the row above the grid's current cell, so rr
                        ' is expected to be the current row.
                        If rr.Index = 0 Then
                            rr.Cells("Class Id").Value = T_CLA.Text.Trim
                        Else
                            Dim prevRow As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex - 1)
                            rr.Cells("Class Id").Value = prevRow.Cells("Class Id").Value
                            If C_TYPE.Text.Trim = "Additional Costing" Then
                                rr.Cells("AC Id").Value = prevRow.Cells("AC Id").Value
                                rr.Cells("AC Name").Value = prevRow.Cells("AC Name").Value
                            Else
                                rr.Cells("Location Id").Value = prevRow.Cells("Location Id").Value
                            End If
                        End If
                        ' For "Additional Costing", location is not copied from the row above.
                        ' BatchLoc supplies both batch number and location for the item instead.
                        If C_TYPE.Text.Trim = "Additional Costing" Then
                            Dim batchLocation() As String = BatchLoc(CStr(record(0)(0)))
                            rr.Cells("Batch No").Value = batchLocation(0)
                            rr.Cells("Location Id").Value = batchLocation(1)
                        End If
                    End If
                Else
                    ' With no current cell in DGV1, the row is left unchanged. For "Purchase
                    ' Inventory", the price is reloaded for the new item and UOM pair and the line
                    ' is recomputed.
                    If Not IsNothing(.DGV1.CurrentCell) Then
                        Dim r As DataGridViewRow = .DGV1.Rows(.DGV1.CurrentCell.RowIndex)
                        rr.Cells("Uom Id").Value = r.Cells(0).Value
                        If C_TYPE.Text.Trim = "Purchase Inventory" Then
                            Dim defaults As List(Of Object) = MyDefUomAndPrice(CStr(rr.Cells("Item Id").Value), CStr(rr.Cells("Uom Id").Value))
                            rr.Cells(7).Value = defaults(1)
                            Calculate_Detail(7, rr.Index)
                        End If
                    End If
                End If
            End If
        End With
        End Using
    End Sub
    Public Sub MyCurrency(ByVal P_ACTION As Integer)
        Dim ds As DataSet
        Dim dr As DataRow
        ' The procedure takes the currency, the fixed module code "AP" and the document date as
        ' yyyy-MM-dd. If it returns no rows, nothing on the form changes.
        ds = GetProcedure("DORVOLIO_PRO_LOAD_CUR_RATE_DEC_NEW", New Object() {"P1", T_CUR.Text.Trim, "P2", "AP", "P3", D_DATE.Value.Date.ToString("yyyy-MM-dd")})
        If ds.Tables(0).Rows.Count > 0 Then
            dr = ds.Tables(0).Rows(0)
            Select Case P_ACTION
                Case 1
                    P_DEC_QTY_FUN = CInt(dr("C_DEC_QTY"))
                    P_DEC_COST_FUN = CInt(dr("C_DEC_UC"))
                    P_DEC_AMT_FUN = CDbl(dr("C_DEC_AMT"))
                    P_DEC_PER = CInt(dr("C_DEC_PER"))
                    ' In case 1 the foreign precisions equal the functional ones, since the
                    ' document is in home currency.
                    P_DEC_COST_FOR = P_DEC_COST_FUN
                    P_DEC_AMT_FOR = P_DEC_AMT_FUN
                    T_CUR.Text = CStr(dr("C_CUR"))
                    T_RATE1.Text = 1
                    T_RATE2.Text = 1
                    L_RATE.Text = "Exchange Rate : 1 " & dr("C_CUR") & " = 1 " & dr("C_CUR")
                    T_TOTAL_FUN.T_2.Text = CStr(dr("C_CUR"))
                ' Only action 2 reloads the rates from C_RATE and C_VALUE. Other actions keep the
                ' rates already in T_RATE1 and T_RATE2 but refresh precision, labels and currency
                ' suffixes.
                Case Else
                    If P_ACTION = 2 Then
                        T_RATE1.Text = CStr(dr("C_RATE"))
                        T_RATE2.Text = CStr(dr("C_VALUE"))
                    End If
                    P_DEC_COST_FOR = CInt(dr("C_DEC_UC"))
                    P_DEC_AMT_FOR = CDbl(dr("C_DEC_AMT"))
                    P_DEC_RATE_FOR = CInt(dr("C_DEC_RATE"))
                    ' C_TYPE decides the direction of the label. With "Home To Foreign" and
                    ' T_RATE2 = 50 it reads "1 <home> = 50 <T_CUR>"; otherwise the two currencies
                    ' swap sides.
                    If dr("C_TYPE") = "Home To Foreign" Then
                        L_RATE.Text = "Exchange Rate : 1 " & T_TOTAL_FUN.T_2.Text.Trim & " = " & T_RATE2.Text.Trim & " " & T_CUR.Text.Trim
                    Else
                        L_RATE.Text = "Exchange Rate : 1 " & T_CUR.Text.Trim & " = " & T_RATE2.Text.Trim & " " & T_TOTAL_FUN.T_2.Text.Trim
                    End If
                    T_SUB.T_2.Text = T_CUR.Text.Trim
                    T_DISC.T_2.Text = T_CUR.Text.Trim
                    T_VAT.T_2.Text = T_CUR.Text.Trim
                    T_WHT.T_2.Text = T_CUR.Text.Trim
                    T_TOTAL.T_2.Text = T_CUR.Text.Trim
                    T_PAID.T_2.Text = T_CUR.Text.Trim
                    T_BAL.T_2.Text = T_CUR.Text.Trim
            End Select
            ' The rate button is enabled only when the row's C_DEF flag is false.
            B_RATE.Enabled = Not dr("C_DEF")
        End If
    End Sub
    ''' <summary>
    ''' Returns columns 0 and 1 of the procedure's first row, used as batch number and location. The
    ''' procedure must return at least one row.
    ''' </summary>
    Public Function BatchLoc(ByVal P1 As String) As String()
        Dim dt As DataTable
        dt = GetProcedure("DORVOLIO_PRO_LOAD_BATCH", New Object() {"P1", P1}).Tables(0)
        Return New String() {CStr(dt(0)(0)), CStr(dt(0)(1))}
    End Function
    Public Sub Enable(ByVal Enable As Boolean)
        EnableCtrl(Enable, New Control() {B_DISC, B_WHT, B_VAT, B_CLA, B_EMP, C_TYPE, D_DATE, T_REF, T_CLA, T_REM, T_EMP})
        EnableCtrl(Enable, New ToolStripMenuItem() {M_SAVE, M_DELETE, M_PRINT, M_COPY, M_COPY_1, M_COPY_2, M_MARK, M_ATTACH, M_TST})
    End Sub
    ''' <summary>
    ''' After the listed controls, DGV and T_CUR are cleared, the location captions and
    ''' quantity-on-hand figures are reset to their defaults.
    ''' </summary>
    Public Sub Clear()
        ClearCtrl(New Control() {D_DATE, L_STATUS, L_STATUS_PMT, T_CLA, T_CLA_NAME, T_EMP, T_EMP_NAME, T_REF, T_REM, _
                                 T_SUB.T_1, T_DISC.T_1, T_VAT.T_1, T_WHT.T_1, T_TOTAL.T_1, T_PAID.T_1, T_BAL.T_1, _
                                 T_SUB.T_2, T_DISC.T_2, T_VAT.T_2, T_WHT.T_2, T_TOTAL.T_2, T_PAID.T_2, T_BAL.T_2, _
                                 T_RATE1, T_RATE2, T_TOTAL_FUN.T_1, L_VAT, TXT_HIDE(0), TXT_HIDE(1), TXT_HIDE(2), DGV, T_CUR}, True)
        T_LOC.Text = "Location"
        T_LOC_ALL.Text = "All Locations"
        T_QOH.Text = 0
        T_QOH_ALL.Text = 0
    End Sub
#End Region

End Class
