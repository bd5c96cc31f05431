Imports CustomClass.CustomModule

''' <summary>
''' Shipment: the goods of one sales document (C_TYPE: AR-IN invoice, AR-RET return, AR-CN credit
''' note) that leave or come back, in one or more shipments. The shipment listing (AR_SM_LIS)
''' starts a new one: M_NEW, then the document's type, customer and lines, which
''' DORVOLIO_PRO_LOAD_ORDER ("AR-SM-IN", "AR-SM-RET", "AR-SM-CN") returns in the grid's column
''' order: document, document line, item, description, unit, quantity ordered, quantity shipped
''' before, quantity to ship. Saved in dorvolio_ar_sm and dorvolio_ar_sm_det; a shipment is
''' "In Progress" until every line has gone out in full, then "Completed". ARR_INDEX(20) keeps the
''' position of the shipment shown; RPT_SM prints it.
''' </summary>
Public Class AR_SM

    Private ReadOnly TableName As String = "dorvolio_ar_sm T1 LEFT JOIN dorvolio_mt_cus T2 ON T1.var_cusid = T2.var_id"
    Private ReadOnly Field As String = "T1.var_id, COALESCE(T1.var_type, ''), COALESCE(T1.var_cusid, ''), COALESCE(T2.var_name, ''), T1.dat_date, " &
                                       "COALESCE(T1.var_ref, ''), COALESCE(T1.var_desc, ''), COALESCE(T1.var_status, '')"
    Private ReadOnly OrderBy As String = "T1.var_id"
    Private ReadOnly Ctr() As Control
    Private ReadOnly Cond() As Object = Nothing

    Public Sub New()
        InitializeComponent()
        ' One control per column of Field, in the same order.
        Ctr = {T_ID, C_TYPE, T_CUS, T_CUS_NAME, D_DATE, T_REF, T_REM, L_STATUS}
        Enable(False)
    End Sub

    Public Sub AR_SM_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        MyIcon(Me)
    End Sub

    Sub Enable(ByVal Enable As Boolean)
        EnableCtrl(Enable, D_DATE, T_REF, T_REM, DGV, M_SAVE, M_DELETE, M_PRINT)
    End Sub

    Public Sub Menu_Click(sender As Object, e As EventArgs) Handles M_NEW.Click, M_SAVE.Click, M_DELETE.Click, M_PRINT.Click, M_CLOSE.Click
        If sender Is M_NEW Then
            Click_New()
        ElseIf sender Is M_SAVE Then
            Click_Save()
        ElseIf sender Is M_DELETE Then
            Click_Delete()
        ElseIf sender Is M_PRINT Then
            If MyPermission(FrmRep.Form, Permission.Preview, "AR_SM") Then Exit Sub
            With New Rep1.RPT_SM
                .Text = "Shipment"
                .Param.Add(T_ID.Text.Trim)
                .ShowDialog()
            End With
        Else
            Close()
        End If
    End Sub

    Public Sub Pagination_Click(sender As Object, e As EventArgs) Handles B_F.Click, B_P.Click, B_N.Click, B_L.Click
        Try
            If sender Is B_F Then
                MOVE_F(TableName, Field, OrderBy, 20, Ctr, Cond)
            ElseIf sender Is B_P Then
                MOVE_P(TableName, Field, OrderBy, 20, Ctr, Cond)
            ElseIf sender Is B_N Then
                MOVE_N(TableName, Field, OrderBy, 20, Ctr, Cond)
            Else
                MOVE_L(TableName, Field, OrderBy, 20, Ctr, Cond)
            End If
            Pagination(T_ID.Text.Trim)
        Catch ex As Exception
            Loading_Message(0, 9, ex.Message)
        End Try
    End Sub

    ''' <summary>The lines of shipment Num; a deleted shipment can only be looked at.</summary>
    Sub Pagination(ByVal Num As String)
        If Not Exist("dorvolio_ar_sm", "var_id", {"var_id", "=", Num}, Nothing, False) Then Exit Sub
        DGV.Rows.Clear()
        Dim DT As DataTable = GetTable("dorvolio_ar_sm_det", "var_poid, int_poline, var_itemid, COALESCE(txt_desc, ''), COALESCE(var_uom, ''), dou_qtyord, dou_qtyprev, dou_qty",
                                       "int_line", {"var_id", "=", Num}, Nothing, Nothing)
        DT.Rows.Cast(Of DataRow).ToList.ForEach(Sub(R) DGV.Rows.Add(R.ItemArray))
        M_SAVE.Tag = "SAVE"
        Enable(L_STATUS.Text <> "Deleted")
        M_PRINT.Enabled = True
    End Sub

    Sub Click_New()
        Enable(True)
        M_DELETE.Enabled = False : M_PRINT.Enabled = False
        ClearCtrl({C_TYPE, T_CUS, T_CUS_NAME, T_REF, T_REM, L_STATUS, DGV}, True)
        T_ID.Text = "***NEW***"
        D_DATE.Value = Today
        ' An empty Tag makes the next save an insert.
        M_SAVE.Tag = ""
        ARR_INDEX(20) = -1
    End Sub

    ''' <summary>
    ''' True when the shipment cannot be saved: no document or customer, nothing to ship, or a
    ''' line shipping more than it still has to go (ordered less shipped before).
    ''' </summary>
    Function Invalid() As Boolean
        DGV.EndEdit()
        If InvalidComboBox(C_TYPE, {"Document Type"}) Then Return True
        If T_CUS.Text.Trim = "" Then
            Loading_Message(3, 16, "Customer")
            Return True
        End If
        For Each R As DataGridViewRow In DGV.Rows
            Dim Left As Double = ToDouble(R.Cells(COL_ORD.Index).Value) - ToDouble(R.Cells(COL_PREV.Index).Value)
            Dim Ship As Double = ToDouble(R.Cells(COL_QTY.Index).Value)
            If Ship < 0 OrElse Ship > Left Then
                Loading_Message(3, 11, COL_QTY.HeaderText)
                DGV.CurrentCell = R.Cells(COL_QTY.Index)
                Return True
            End If
        Next
        If Not DGV.Rows.Cast(Of DataGridViewRow).Any(Function(R) ToDouble(R.Cells(COL_QTY.Index).Value) > 0) Then
            Loading_Message(3, 16, COL_QTY.HeaderText)
            Return True
        End If
        Return False
    End Function

    ''' <summary>"Completed" once every line has gone out in full with this shipment, else "In Progress".</summary>
    Function ShipStatus() As String
        Dim Done As Boolean = DGV.Rows.Cast(Of DataGridViewRow).All(Function(R) ToDouble(R.Cells(COL_PREV.Index).Value) + ToDouble(R.Cells(COL_QTY.Index).Value) >= ToDouble(R.Cells(COL_ORD.Index).Value))
        Return If(Done, "Completed", "In Progress")
    End Function

    Sub Click_Save()
        Try
            If M_SAVE.Tag = "" Then
                If MyPermission(FrmRep.Form, Permission.AddNew, "AR_SM") Then Exit Sub
            Else
                If MyPermission(FrmRep.Form, Permission.Edit, "AR_SM") Then Exit Sub
            End If
            If Invalid() Then Exit Sub
            Dim Id As String = T_ID.Text.Trim
            Dim Status As String = ShipStatus()
            If M_SAVE.Tag = "" Then
                If Id = "" OrElse Id.ToUpper = "***NEW***" Then Id = GetFunction("DORVOLIO_FUN_PREFIX_CUSTOM", {"P1", "AR-SM", "P2", "AR-SM", "P3", 1})
                If Exist("dorvolio_ar_sm", "var_id", {"var_id", "=", Id}, {"shipment", Id}, True) Then Exit Sub
                InsertTable("dorvolio_ar_sm", {"var_id", Id, "var_type", C_TYPE.Text.Trim, "var_cusid", T_CUS.Text.Trim, "dat_date", D_DATE.Value.Date.Add(Now.TimeOfDay),
                                               "var_ref", T_REF.Text.Trim, "var_desc", T_REM.Text.Trim, "var_status", Status, "var_create", UID, "dat_create", Now})
            Else
                If Not Exist("dorvolio_ar_sm", "var_id", {"var_id", "=", Id, "AND", "var_status", "<>", "Deleted"}, {"shipment", Id}, False) Then Exit Sub
                UpdateTable("dorvolio_ar_sm", {"var_id", "=", Id}, {"dat_date", D_DATE.Value.Date.Add(Now.TimeOfDay), "var_ref", T_REF.Text.Trim, "var_desc", T_REM.Text.Trim,
                                                                   "var_status", Status, "var_modify", UID, "dat_modify", Now})
            End If
            ' The lines are written again as they stand; lines shipping nothing are left out.
            DeleteTable("dorvolio_ar_sm_det", "var_id", "=", Id)
            Dim Line As Integer = 0
            For Each R As DataGridViewRow In DGV.Rows
                If ToDouble(R.Cells(COL_QTY.Index).Value) <= 0 Then Continue For
                Line += 1
                InsertTable("dorvolio_ar_sm_det", {"var_id", Id, "int_line", Line, "var_poid", NullOK(R.Cells(COL_DOC.Index).Value), "int_poline", ToInt(R.Cells(COL_LINE.Index).Value),
                                                   "var_itemid", NullOK(R.Cells(COL_ITEM.Index).Value), "txt_desc", NullOK(R.Cells(COL_DESC.Index).Value),
                                                   "var_uom", NullOK(R.Cells(COL_UOM.Index).Value), "dou_qtyord", ToDouble(R.Cells(COL_ORD.Index).Value),
                                                   "dou_qtyprev", ToDouble(R.Cells(COL_PREV.Index).Value), "dou_qty", ToDouble(R.Cells(COL_QTY.Index).Value)})
            Next
            ' The shipped documents show their new shipment status.
            ExecuteProcedue("DORVOLIO_PRO_AR_SM_STATUS", "P1", Id)
            Loading_Message(1, If(M_SAVE.Tag = "", 0, 2), "Shipment " & Id)
            T_ID.Text = Id : L_STATUS.Text = Status
            ARR_INDEX(20) = INDEX_NUM("dorvolio_ar_sm", Id, "")
            B_N.PerformClick()
        Catch ex As Exception
            Loading_Message(0, 9, ex.Message)
        End Try
    End Sub

    Sub Click_Delete()
        Try
            If MyPermission(FrmRep.Form, Permission.Delete, "AR_SM") Then Exit Sub
            If Not Exist("dorvolio_ar_sm", "var_id", {"var_id", "=", T_ID.Text.Trim, "AND", "var_status", "<>", "Deleted"}, Nothing, False) Then Exit Sub
            If Loading_Message(2, 5, "shipment " & T_ID.Text.Trim) Then
                UpdateTable("dorvolio_ar_sm", {"var_id", "=", T_ID.Text.Trim}, {"var_status", "Deleted", "var_modify", UID, "dat_modify", Now})
                ExecuteProcedue("DORVOLIO_PRO_AR_SM_STATUS", "P1", T_ID.Text.Trim)
                ARR_INDEX(20) = INDEX_NUM("dorvolio_ar_sm", T_ID.Text.Trim, "")
                B_N.PerformClick()
            End If
        Catch ex As Exception
            Loading_Message(0, 9, ex.Message)
        End Try
    End Sub

End Class
