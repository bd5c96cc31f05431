' Builds the transfer form. The constructor reads the decimal count for quantities and the default
' currency. It then sets the shared query settings: the header table is joined to the class table,
' and each selected column maps in order to one control in Ctr. It also prepares the adapter for
' the detail lines. MyAddNewClass opens the class form to add a class and copies the saved class
' into the header fields or into a grid row.
Partial Public Class IC_TF
    Inherits System.Windows.Forms.Form

    Public WithEvents MAIN As System.Windows.Forms.MenuStrip
    Public WithEvents B_N As System.Windows.Forms.Button
    Public WithEvents DGV As CustomClass.CustomDataGridView

    Dim T_CUR As New TextBox
    ''' <summary>
    ''' Keeps 5 when the first result table is empty.
    ''' </summary>
    Dim P_DEC_QTY_FUN As Integer = 5
    Dim P_DEF_CUR As String = ""
    Public Sub New()
        InitializeComponent()
        '================================ GRID ========================================
        Try
            BTN_GRID = DGV.att_Button
            Enable(False)

            ' Table 0 holds the quantity decimal count and table 1 holds the default currency.
            Dim DsLoad As DataSet = GetProcedure("DORVOLIO_PRO_LOAD_CUR_RATE_DEC", "P1", "DEC_FUN", "P2", "")

            If DsLoad.Tables(0).Rows.Count > 0 Then
                P_DEC_QTY_FUN = DsLoad.Tables(0)(0)("int_qty")
            End If

            If DsLoad.Tables(1).Rows.Count > 0 Then
                T_CUR.Text = DsLoad.Tables(1)(0)("var_id")
                P_DEF_CUR = T_CUR.Text
            End If

            TableName = "dorvolio_ic_tf T1 LEFT JOIN dorvolio_mt_cla T2 ON T1.var_claid = T2.var_id"
            OrderBy = "T1.var_id"
            Field = "T1.var_id, COALESCE(T1.var_type, ''), COALESCE(T1.var_cur, ''), COALESCE(T1.var_status, ''), COALESCE(T1.var_ref, ''), COALESCE(T1.var_desc, ''), COALESCE(T1.var_claid, ''), COALESCE(T2.var_name, ''), T1.dat_date"

            ' Position matters: the nine controls match the nine Field columns, so T_ID gets
            ' T1.var_id and D_DATE gets dat_date.
            Ctr = {T_ID, C_TYPE, T_CUR, L_STATUS, T_REF, T_REM, T_CLA, T_CLA_NAME, D_DATE}

            Cond = Nothing
            Da = MySqlDataAdapter({"dorvolio_ic_tf_det", "dorvolio_sys_tem_ic"}, "IC_TF_IT", {"var_id = @var_id", "int_line = @int_line"}, Ds)
        Catch ex As Exception
            Loading_Message(MSG_TYPE.Error, MSG_KEY.Loading_Error, ex.Message)
        End Try
    End Sub

    Public Sub MyAddNewClass(ByVal rr As DataGridViewRow)
        ' A True result means the user lacks View permission, so the method exits.
        If MyPermission(FrmRep.NONE, Permission.View, "MT_CLA") = True Then : Exit Sub : End If

        Dim Frm As MT.MT_CLA = New MT.MT_CLA
        With Frm
            .StartPosition = FormStartPosition.CenterScreen
            .ShowInTaskbar = False
            .M_NEW.PerformClick()
            If .ShowDialog() = Windows.Forms.DialogResult.Yes Then
                With .DGV.Rows(.DGV.CurrentCell.RowIndex)
                    ' Reloads the class row by the id of the current grid row, but only if the
                    ' class is active, where a null inactive flag counts as 0.
                    Dim dt As DataTable = GetTable("dorvolio_mt_cla", "var_id, COALESCE(var_name, '')", Nothing, {"var_id", "=", .Cells(0).Value, "AND", "COALESCE(tin_inactive, 0)", "=", 0}, Nothing, Nothing)

                    If dt.Rows.Count > 0 Then
                        ' When no row is passed, the header fields are filled; otherwise only the
                        ' row's "Class Id" cell is set.
                        If IsNothing(rr) Then
                            T_CLA.Text = dt(0)(0)
                            T_CLA_NAME.Text = dt(0)(1)
                        Else
                            rr.Cells("Class Id").Value = dt(0)(0)
                        End If
                    End If
                End With
            End If
        End With
    End Sub


End Class
