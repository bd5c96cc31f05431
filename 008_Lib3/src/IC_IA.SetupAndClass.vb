' Sets up a form that edits records joined to class names, and lets the user create a new class in
' a dialog. The constructor reads quantity and cost decimal settings and a default currency from a
' stored procedure, then sets the source tables, fields, bound controls and a data adapter over
' the detail tables.
Imports CustomClass.CustomModule

Partial Public Class IC_IA
    Inherits System.Windows.Forms.Form

    Public WithEvents MAIN As System.Windows.Forms.MenuStrip
    Public WithEvents B_N As System.Windows.Forms.Button
    Public WithEvents DGV As CustomClass.CustomDataGridView

    Private T_CUR As New TextBox()
    ''' <summary>
    ''' Both values stay at 5 when the procedure's first result table has no rows.
    ''' </summary>
    Private P_DEC_QTY_FUN As Integer = 5
    Private P_DEC_COST_FUN As Integer = 5
    Private P_DEF_CUR As String = ""

    Public Sub New()
        InitializeComponent()

        Try
            BTN_GRID = DGV.att_Button
            Enable(False)

            Dim dsDec As DataSet
            dsDec = GetProcedure("DORVOLIO_PRO_LOAD_CUR_RATE_DEC", New Object() {"P1", "DEC_FUN", "P2", ""})

            If dsDec.Tables(0).Rows.Count > 0 Then
                P_DEC_QTY_FUN = dsDec.Tables(0)(0)("int_qty")
                P_DEC_COST_FUN = dsDec.Tables(0)(0)("int_cost")
            End If

            If dsDec.Tables(1).Rows.Count > 0 Then
                T_CUR.Text = dsDec.Tables(1)(0)("var_id")
                P_DEF_CUR = T_CUR.Text
            End If

            TableName = "dorvolio_ic_ia T1 LEFT JOIN dorvolio_mt_cla T2 ON T1.var_claid = T2.var_id"
            OrderBy = "T1.var_id"
            ' The nine columns line up by position with the nine controls in Ctr, so T1.var_cur
            ' fills T_CUR; a new column needs a control at the same position.
            Field = "T1.var_id, COALESCE(T1.var_type, ''), COALESCE(T1.var_cur, ''), COALESCE(T1.var_status, ''), COALESCE(T1.var_ref, ''), COALESCE(T1.var_desc, ''), COALESCE(T1.var_claid, ''), COALESCE(T2.var_name, ''), T1.dat_date"
            Ctr = New Control() {T_ID, C_TYPE, T_CUR, L_STATUS, T_REF, T_REM, T_CLA, T_CLA_NAME, D_DATE}
            Cond = Nothing
            Da = MySqlDataAdapter(New String() {"dorvolio_ic_ia_det", "dorvolio_sys_tem_ic_ia"}, "IC_IA_IA", New String() {"var_id = @var_id", "int_line = @int_line"}, Ds)
        Catch ex As Exception
            ' Any setup failure is shown as a loading message instead of being thrown.
            Loading_Message(MSG_TYPE.Error, MSG_KEY.Loading_Error, New String() {ex.Message})
        End Try
    End Sub

    Sub MyAddNewClass(ByVal rr As DataGridViewRow)
        If MyPermission(FrmRep.NONE, Permission.View_Tab, "MT_CLA") Then Exit Sub
        Using F As New MT.MT_CLA()

        With F
            .StartPosition = FormStartPosition.CenterScreen
            .ShowInTaskbar = False
            ' The new-record item is triggered before the dialog opens.
            .M_NEW.PerformClick()
            If .ShowDialog() = System.Windows.Forms.DialogResult.Yes Then
                With .DGV
                    Dim ClassRow As DataGridViewRow = .Rows(.CurrentCell.RowIndex)

                    ' The class is read again by the id in the dialog's current row, and only if
                    ' it is active; an inactive class returns no rows and nothing is written.
                    Dim dt As DataTable = GetTable("dorvolio_mt_cla", "var_id, COALESCE(var_name, '')", Nothing, New Object() {"var_id", "=", ClassRow.Cells(0).Value, "AND", "COALESCE(tin_inactive, 0)", "=", 0}, Nothing, Nothing)

                    If dt.Rows.Count > 0 Then
                        ' With no row given, the header boxes get the id and name; otherwise only
                        ' the row's "Class Id" cell gets the id.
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
        End Using
    End Sub
End Class
