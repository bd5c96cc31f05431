Imports CustomClass.CustomModule
''' <summary>
''' Public holidays (dorvolio_mt_hol) that the payment schedules skip when the general setting
''' "Exclude Holiday" is on. New clears the boxes for a new holiday; a row picked in the grid is
''' edited in the boxes and saved under its id (M_SAVE.Tag, 0 for a new one). A date is a holiday
''' once only.
''' </summary>
Public Class MT_HOL
    Private Edited As Boolean

    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        GridHeader(DGV, {"Holiday Code", "Date", "Description"}, {8, 12, 40}, Nothing, Nothing, Nothing)
        DGV.Columns(0).Visible = False
        DGV.Columns(2).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        DGV.ReadOnly = True
        Loading()
    End Sub

    Sub Loading()
        DGV.Rows.Clear()
        For Each r As DataRow In GetTable("dorvolio_mt_hol", "int_id, dat_date, COALESCE(var_name, '')", "dat_date", Nothing, Nothing, Nothing).Rows
            DGV.Rows.Add(r(0), CDate(r(1)).ToString("dd-MMM-yyyy"), r(2))
        Next
    End Sub

    Public Sub MS_SAVE_Click(ByVal sender As Object, ByVal e As EventArgs) Handles M_NEW.Click, M_SAVE.Click, M_DELETE.Click, M_CLOSE.Click
        If sender Is M_NEW Then
            D_DATE.Value = Today
            T_NAME.Clear()
            M_SAVE.Tag = 0 : Edited = False
            T_NAME.Focus()
        ElseIf sender Is M_SAVE Then
            Try
                Dim ID As Integer = ToInt(M_SAVE.Tag)
                If T_NAME.Text.Trim = "" Then
                    Loading_Message(MSG_TYPE.WAR, MSG_KEY.Please_Insert_Field_Format, "Description")
                    T_NAME.Focus() : Exit Sub
                End If
                If Exist("dorvolio_mt_hol", "int_id", {"dat_date", "=", D_DATE.Value.Date, "AND", "int_id", "<>", ID}, {"a holiday on", D_DATE.Value.ToString("dd-MMM-yyyy")}, True) Then
                    D_DATE.Focus() : Exit Sub
                End If
                If ID = 0 Then
                    ID = ToInt(GetTable("dorvolio_mt_hol", "COALESCE(MAX(int_id), 0) + 1", Nothing, Nothing, Nothing, Nothing)(0)(0))
                    InsertTable("dorvolio_mt_hol", "int_id", ID, "dat_date", D_DATE.Value.Date, "var_name", T_NAME.Text.Trim)
                Else
                    UpdateTable("dorvolio_mt_hol", {"int_id", "=", ID}, "dat_date", D_DATE.Value.Date, "var_name", T_NAME.Text.Trim)
                End If
                Loading_Message(MSG_TYPE.YES, If(ToInt(M_SAVE.Tag) = 0, MSG_KEY.IS_INSERTED, MSG_KEY.IS_UPDATED), "holiday", D_DATE.Value.ToString("dd-MMM-yyyy"))
                Loading()
                M_NEW.PerformClick()
            Catch ex As Exception
                Loading_Message(MSG_TYPE.ERR, MSG_KEY.CANNOT_SAVE, ex.Message)
            End Try
        ElseIf sender Is M_DELETE Then
            If DGV.SelectedRows.Count > 0 Then
                Dim Row As DataGridViewRow = DGV.SelectedRows(0)
                If Loading_Message(MSG_TYPE.DEL, MSG_KEY.CONFIRM_DELETE, "holiday", Row.Cells(1).Value) Then
                    DeleteTable("dorvolio_mt_hol", "int_id", "=", Row.Cells(0).Value)
                    DGV.Rows.Remove(Row)
                    M_NEW.PerformClick()
                End If
            End If
        Else
            Me.Close()
        End If
    End Sub

    ''' <summary>A picked row goes into the boxes, where Save writes it back under its id.</summary>
    Sub DGV_CellClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles DGV.CellClick
        If e.RowIndex = -1 Then Exit Sub
        With DGV.Rows(e.RowIndex)
            M_SAVE.Tag = .Cells(0).Value
            D_DATE.Value = CDate(.Cells(1).Value)
            T_NAME.Text = NullOK(.Cells(2).Value)
        End With
        Edited = False
    End Sub

    Sub DGV_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles DGV.KeyDown
        If e.KeyCode = Keys.Delete Then M_DELETE.PerformClick()
    End Sub

    Sub T_NAME_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles T_NAME.TextChanged, D_DATE.ValueChanged
        If sender.Focused Then Edited = True
    End Sub

    Sub Form_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        If Edited Then
            Select Case MsgBox("Do you want to save your changes?", MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, AppMsg)
                Case MsgBoxResult.Yes : M_SAVE.PerformClick() : If Edited Then e.Cancel = True
                Case MsgBoxResult.Cancel : e.Cancel = True
            End Select
        End If
    End Sub

    Public Sub MT_HOL_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        MyIcon(Me)
        MyOverFlowMenuStrip(Me.MAIN)
    End Sub
End Class
