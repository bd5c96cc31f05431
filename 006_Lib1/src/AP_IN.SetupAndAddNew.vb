' Sets up a purchase-entry form's data binding and provides shortcuts for creating vendor, class,
' payment-term and location records in their own master forms. The constructor fixes the joined
' source tables, the column list and the matching control list. Each MyAddNew method opens a
' master form already switched to a new record, waits on it modally, and copies the saved record
' back only when the dialog returns Yes. Choosing a vendor or a term also recomputes the due date
' from D_DATE.
Imports System.Windows.Forms.DataGridView
Imports CustomClass

Partial Public Class AP_IN
    Inherits System.Windows.Forms.Form

    Private WithEvents BTN_GRID As System.Windows.Forms.Button
    Private WithEvents T_CUR As New System.Windows.Forms.TextBox
    Private WithEvents T_RATE1 As New System.Windows.Forms.TextBox
    Private WithEvents T_RATE2 As New System.Windows.Forms.TextBox
    Public WithEvents M_NEW As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents T_CAR As System.Windows.Forms.TextBox

    Public Property ModuleID As String

    ''' <summary>
    ''' Five textboxes created here but never placed on the form; through Ctr they receive the
    ''' discount percent, both tax percents and the two cal_ac columns.
    ''' </summary>
    Private TXT_HIDE As TextBox() = {New TextBox, New TextBox, New TextBox, New TextBox, New TextBox}

    Dim Cond As Object()
    Public Sub New()
        InitializeComponent()
        Try
            BTN_GRID = DGV.att_Button
            Enable(False)
            LoadSysType("AP_IN", {C_TYPE}, {"AP_IN_TT"})

            MyCurrency(1)

            TableName = "dorvolio_ap_in T1 LEFT JOIN dorvolio_mt_ven T2 ON T1.var_venid = T2.var_id LEFT JOIN dorvolio_mt_cla T3 ON T1.var_claid = T3.var_id"
            OrderBy = "T1.var_id"

            ' COALESCE gives '' for text, 0 for amounts and 1 for both rates, but the two dates
            ' can still come back NULL. The paid figure adds amt + app + disc from payment lines
            ' whose payment isn't 'Deleted', and is 0 when there are none.
            ' A purchase paid from a cash advance (var_carid) is paid by it in full.
            Field = "T1.var_id, COALESCE(T1.var_type, ''), COALESCE(T1.var_venid, ''), COALESCE(T2.var_name, ''), COALESCE(T1.var_claid, ''), COALESCE(T3.var_name, ''), COALESCE(T1.var_status, ''), COALESCE(T1.var_pmtstatus, ''), COALESCE(T1.var_retpmtstatus, ''), COALESCE(T1.var_term, ''), COALESCE(T1.var_ref, ''), COALESCE(T1.var_desc, ''), T1.dat_date, T1.dat_due, COALESCE((SELECT SUM(P1.dou_amt + P1.dou_app + P1.dou_disc) FROM dorvolio_ap_py_det P1 LEFT JOIN dorvolio_ap_py P2 ON P1.var_id = P2.var_id WHERE P1.var_docid = T1.var_id AND P2.var_status <> 'Deleted'), 0) + IF(COALESCE(T1.var_carid, '') <> '', T1.dou_net, 0), COALESCE(T1.dou_disper, 0), COALESCE(T1.dou_taxper, 0), COALESCE(T1.dou_taxper1, 0), COALESCE(T1.dou_rate, 1), COALESCE(T1.dou_rate1, 1), COALESCE(T1.var_cur, ''), COALESCE(T1.dou_taxdol, 0), COALESCE(T1.dou_taxdol1, 0), COALESCE(T1.var_po, ''), COALESCE(T1.var_cal_ac, ''), COALESCE(T1.dou_cal_ac, ''), COALESCE(T1.var_carid, '')"

            ' Ctr and Field both have 27 entries in the same order, so each control pairs with the
            ' column at its position: the 15th, the paid sum, goes to T_PAID.T_1, and the 19th and
            ' 20th, the rates, go to T_RATE1 and T_RATE2.
            Ctr = {T_ID, C_TYPE, T_VEN, T_VEN_NAME, T_CLA, T_CLA_NAME, L_STATUS, L_PMT, L_PMT_1, T_TERM, T_REF, T_REM, D_DATE, D_DUE,
                T_PAID.T_1, TXT_HIDE(0), TXT_HIDE(1), TXT_HIDE(2), T_RATE1, T_RATE2, T_CUR, T_VAT.T_1, T_WHT.T_1, T_PO, TXT_HIDE(3), TXT_HIDE(4), T_CAR}

            Cond = Nothing

            ModuleID = F.Tag
        Catch ex As Exception
            Loading_Message(MSG_TYPE.Error_, MSG_KEY.Error_, {ex.Message})
        End Try
    End Sub
    Public Sub MyAddNewVendor()
        Dim frm As New MT.MT_VEN
        With frm
            .StartPosition = FormStartPosition.CenterScreen
            .ShowInTaskbar = False
            .M_NEW.PerformClick()
            System.Windows.Forms.SendKeys.Send("{TAB}")

            If .ShowDialog() = DialogResult.Yes Then
                ' The new vendor is read back from the table by the dialog's trimmed id, not from
                ' the dialog's controls; if no row matches, this form keeps its current values.
                Dim dt As DataTable = GetTable("dorvolio_mt_ven", "var_id, COALESCE(var_name, '') AS `var_name`, COALESCE(var_term, '') AS `var_term`, COALESCE(var_cur, '') AS `var_cur`", Nothing, {"var_id", "=", .T_ID.Text.Trim}, Nothing, Nothing)
                If dt.Rows.Count > 0 Then
                    T_VEN.Text = dt(0)("var_id")
                    T_VEN_NAME.Text = dt(0)("var_name")
                    T_TERM.Text = dt(0)("var_term")
                    ' The term is set first because the due date is derived from it and the
                    ' document date.
                    D_DUE.Value = SysDueDate(T_TERM.Text.Trim, D_DATE.Value.Date)
                    T_CUR.Text = dt(0)("var_cur")

                    ' T_CUR must hold the vendor's currency before MyCurrency(2) runs, and totals
                    ' are recalculated only after that.
                    MyCurrency(2)

                    Calculate_Master()
                End If
            End If
        End With
    End Sub
    Public Sub MyAddNewClass(ByVal rr As DataGridViewRow)
        Dim frm As New MT.MT_CLA
        With frm
            .StartPosition = FormStartPosition.CenterScreen
            .ShowInTaskbar = False
            .M_NEW.PerformClick()

            If .ShowDialog() = DialogResult.Yes Then
                Dim r As DataGridViewRow = .DGV.Rows(.DGV.CurrentCell.RowIndex)

                ' With no grid row, the new class fills the header fields; otherwise only its id
                ' goes into that row's Class Id cell.
                If IsNothing(rr) Then
                    T_CLA.Text = r.Cells(0).Value
                    T_CLA_NAME.Text = NullOK(r.Cells(1).Value)
                Else
                    rr.Cells("Class Id").Value = r.Cells(0).Value
                End If
            End If
        End With
    End Sub
    Public Sub MyAddNewTerm()
        Dim frm As New MT.MT_PMT_TERM
        With frm
            .StartPosition = FormStartPosition.CenterScreen
            .ShowInTaskbar = False
            .M_NEW.PerformClick()

            If .ShowDialog() = DialogResult.Yes Then
                Dim r As DataGridViewRow = .DGV.Rows(.DGV.CurrentCell.RowIndex)

                ' The term id is taken from the first cell of the dialog's current row rather than
                ' re-read from the table.
                T_TERM.Text = r.Cells(0).Value
                D_DUE.Value = SysDueDate(T_TERM.Text.Trim, D_DATE.Value.Date)

            End If
        End With
    End Sub
    Public Sub MyAddNewLocation(ByVal rr As DataGridViewRow)
        Dim frm As New MT.MT_LOC
        With frm
            .StartPosition = FormStartPosition.CenterScreen
            .ShowInTaskbar = False
            .M_NEW.PerformClick()

            If .ShowDialog() = DialogResult.Yes Then
                Dim r As DataGridViewRow = .DGV.Rows(.DGV.CurrentCell.RowIndex)
                ' rr is used without a Nothing check, so the caller has to pass the grid row to
                ' update.
                rr.Cells("Location Id").Value = r.Cells(0).Value
            End If
        End With
    End Sub

End Class
