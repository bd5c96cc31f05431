' Keeps records from a table left-joined to a class table and lets a class be created and linked
' to one. The constructor reads a quantity decimal count and a default currency from a stored
' procedure. It then sets up the shared query settings (table, order, field list and bound
' controls) and a data adapter for two detail tables keyed by id and line. MyAddNewClass opens a
' class form in new-record mode and copies the saved class back, either to the header fields or to
' a grid row.
Imports CustomClass.CustomModule
Imports MySql.Data.MySqlClient
Imports Rep1.Rep1Module
Partial Public Class IC_ICUOM
    Inherits System.Windows.Forms.Form

    Public WithEvents MAIN As System.Windows.Forms.MenuStrip
    Public WithEvents B_N As System.Windows.Forms.Button
    Public WithEvents DGV As CustomClass.CustomDataGridView

    ''' <summary>
    ''' Created in code, not placed on the form, so it can hold the currency value and still sit in
    ''' the Ctr list.
    ''' </summary>
    Dim T_CUR As New TextBox
    ''' <summary>
    ''' Stays 5 when the procedure returns no decimal row.
    ''' </summary>
    Dim P_DEC_QTY_FUN As Integer = 5
    Dim P_DEF_CUR As String = ""
    Public Sub New()
        InitializeComponent()
        Try
            BTN_GRID = DGV.att_Button
            Enable(False)

            ''set Decimal
            Dim DS As DataSet = GetProcedure("DORVOLIO_PRO_LOAD_CUR_RATE_DEC", _
                                             "P1", "DEC_FUN", "P2", "")
            ' Each result table is checked on its own, so a missing row keeps that setting's
            ' default.
            If DS.Tables(0).Rows.Count > 0 Then
                P_DEC_QTY_FUN = DS.Tables(0)(0).Item("int_qty")
            End If
            If DS.Tables(1).Rows.Count > 0 Then
                T_CUR.Text = DS.Tables(1)(0).Item("var_id")
                P_DEF_CUR = T_CUR.Text
            End If

            TableName = "dorvolio_ic_icuom T1 LEFT JOIN dorvolio_mt_cla T2 ON T1.var_claid = T2.var_id"
            OrderBy = "T1.var_id"
            Field = "T1.var_id, COALESCE(T1.var_type, ''), COALESCE(T1.var_cur, ''), COALESCE(T1.var_status, ''), COALESCE(T1.var_ref, ''), COALESCE(T1.var_desc, ''), COALESCE(T1.var_claid, ''), COALESCE(T2.var_name, ''), T1.dat_date"
            ' Lists nine controls in the same order as the nine columns in Field.
            Ctr = New Control() {T_ID, C_TYPE, T_CUR, L_STATUS, T_REF, T_REM, T_CLA, T_CLA_NAME, D_DATE}
            Cond = Nothing

            Da = CustomModule.MySqlDataAdapter(New String() {"dorvolio_ic_icuom_det", _
                                                "dorvolio_sys_tem_ic_icuom"}, _
                                  "IC_ICUOM_ICUOM", _
                                  New String() {"var_id = @var_id", _
                                                "int_line = @int_line"}, Me.Ds)
        Catch ex As Exception
            Loading_Message(MSG_TYPE.Err, MSG_KEY.Message, ex.Message)
        End Try
    End Sub

    Public Sub MyAddNewClass(ByVal rr As DataGridViewRow)
        ' When this check returns True, no class form opens.
        If MyPermission(FrmRep.None, Permission.View, "MT_CLA") = True Then Exit Sub

        Using f As New MT.MT_CLA
        With f
            .StartPosition = FormStartPosition.CenterScreen
            .ShowInTaskbar = False

            .M_NEW.PerformClick()
            If .ShowDialog() <> Windows.Forms.DialogResult.Yes Then Exit Sub

            ' The first cell of the dialog grid's current row is used as the class id.
            Dim Row As DataGridViewRow = .DGV.Rows(.DGV.CurrentCell.RowIndex)
            ' COALESCE treats a null inactive flag as 0, so an inactive class returns no row and
            ' nothing is filled.
            Dim dt As DataTable = GetTable("dorvolio_mt_cla", _
                                           "var_id, COALESCE(var_name, '')", _
                                           Nothing, _
                                           New Object() {"var_id", "=", Row.Cells(0).Value, _
                                                         "AND", _
                                                         "COALESCE(tin_inactive, 0)", "=", 0}, _
                                           Nothing, Nothing)

            If dt.Rows.Count > 0 Then
                ' A Nothing row fills both header boxes; a grid row gets only the id.
                If IsNothing(rr) = True Then
                    T_CLA.Text = dt(0)(0)
                    T_CLA_NAME.Text = dt(0)(1)
                Else
                    rr.Cells("Class Id").Value = dt(0)(0)
                End If
            End If
        End With
        End Using
    End Sub
End Class
