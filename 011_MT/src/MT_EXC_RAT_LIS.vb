' Lists the rows that DORVOLIO_PRO_LOAD_EXC_RAT returns when called with an empty P1 value, and
' opens dialogs for the selected row. One click handler routes three menu items. M_SET opens the
' MT_EXC_RAT editor and, on OK, reloads the grid and reselects the edited row. M_HIS opens
' MT_EXC_RAT_HIS. Both pass the selected row's first cell as the dialog's first Param item, which
' each dialog needs before it loads.
Imports CustomClass.CustomModule

Public Class MT_EXC_RAT_LIS

    Sub MS_SAVE_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_SET.Click, M_HIS.Click, M_CLOSE.Click
        If sender Is M_SET Then
            If DGV.SelectedRows.Count > 0 Then
                Dim r As DataGridViewRow = DGV.SelectedRows(0) : If IsNothing(r) Then Exit Sub
                ' When MyPermission returns True for the Add permission under this form's
                ' upper-cased name, the handler stops before the editor opens.
                If MyPermission(FrmRep.MT, Permission.Add, UCase(Name)) Then Exit Sub
                ' Using disposes the modal dialog afterwards, since a form shown with ShowDialog
                ' is not disposed when it closes.
                Using F1 As New MT_EXC_RAT
                F1.Param.Add(r.Cells(0).Value)
                If F1.ShowDialog = Windows.Forms.DialogResult.OK Then
                    MyLoadData()
                    ' MyLoadData rebinds the grid, which loses the current row. The row whose
                    ' first cell equals F1.Param(0), ignoring case, is therefore looked up again.
                    ' If none matches, the current cell is left as the rebind set it.
                    Dim EditedCell As DataGridViewCell = DGV.Rows.Cast(Of DataGridViewRow).Where(Function(r1) NullOK(r1.Cells(0).Value).ToUpper = F1.Param(0).ToUpper).Select(Function(r1) r1.Cells(0)).FirstOrDefault
                    If Not IsNothing(EditedCell) Then DGV.CurrentCell = EditedCell
                End If
                End Using
            End If
        ElseIf sender Is M_HIS Then
            If DGV.SelectedRows.Count > 0 Then
                Dim r1 As DataGridViewRow = DGV.SelectedRows(0) : If IsNothing(r1) Then Exit Sub
                Using h As New MT_EXC_RAT_HIS
                With h
                    .Param.Add(r1.Cells(0).Value)
                    .ShowDialog()
                End With
                End Using
            End If
        ElseIf sender Is M_CLOSE Then
            Me.Close()
        End If
    End Sub

    Sub New()
        InitializeComponent()
    End Sub

    Sub MT_CUR_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        MyIcon(Me)
        MyOverFlowMenuStrip(MAIN)
        MyLoadData()
    End Sub

    Sub MyLoadData()
        ' Same loading and column styling as MT_EXC_RAT_HIS.MyLoadData, except that P1 receives an
        ' empty string instead of a selected code.
        Dim DS As DataSet = GetProcedure("DORVOLIO_PRO_LOAD_EXC_RAT", "P1", "")
        DGV.DataSource = DS.Tables(0)
        DGV.Columns.Cast(Of DataGridViewColumn).ToList.ForEach(Sub(c)
                                                                   Dim s As Type = c.ValueType
                                                                   If s Is GetType(Double) OrElse s Is GetType(Decimal) Then
                                                                       c.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                                                                       c.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                                                                   ElseIf s Is GetType(Date) Then
                                                                       c.DefaultCellStyle.Format = "dd-MMM-yyyy"
                                                                   End If
                                                               End Sub)
    End Sub

End Class
