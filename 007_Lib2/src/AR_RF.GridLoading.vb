Imports CustomClass.CustomModule
Imports MySql.Data.MySqlClient

Partial Public Class AR_RF
    Inherits System.Windows.Forms.Form


    Enum CTRL_KEYPRESS
        T_ID
        T_PER_ID
        T_METH
        T_DOC
        T_ACC
        T_CLA
    End Enum

    ' The message and permission kinds the handlers pass: an error with free text, and adding
    ' a master record.
    Private Const ERROR_HANDLE As MSG_TYPE = MSG_TYPE.ERR
    Private Const CATCH_LOADING_FORM As MSG_KEY = MSG_KEY.CANNOT_LOAD
    Private Const CERTAIN_FROM As FrmRep = FrmRep.MT
    Private Const PERM_INSERT As Permission = Permission.Add

    ''' <summary>
    ''' Who posted and who last edited the refund, and when: loaded with the record, kept off the
    ''' screen (the Tag holds the user id, the Text the user's name).
    ''' </summary>
    Private L_USER As New Label, L_USER_EDIT As New Label
    Private D_POST As New DateTimePicker, D_EDIT As New DateTimePicker

    ''' <summary>The document number column of a refund line; its cell Tag holds the id of the document.</summary>
    Private ReadOnly Property C_NO As DataGridViewColumn
        Get
            Return DGV.Columns(0)
        End Get
    End Property

    ''' <summary>The tick of a line that is refunded.</summary>
    Private ReadOnly Property C_ADJUST As DataGridViewColumn
        Get
            Return DGV.Columns(10)
        End Get
    End Property

    ''' <summary>A refunded document of the stored refund (DORVOLIO_PRO_LOAD_RF table 0), in the grid's column order.</summary>
    Sub AddGrid1(ByVal R As DataRow)
        Dim Row As DataGridViewRow = DGV.Rows(DGV.Rows.Add(R.ItemArray))
        Row.Cells(C_NO.Index).Tag = R(0)
        ' A tick raises CellValueChanged, which sets the whole balance as refund (Calculate_Detail);
        ' the stored refund and what it leaves are put back.
        Row.Cells(9).Value = R(9) : Row.Cells(6).Value = R(6)
    End Sub

    ''' <summary>A GL line of the stored refund (table 1), kept in DT_TEMP.</summary>
    Sub AddGrid2(ByVal R As DataRow)
        DT_TEMP.Rows.Add(R.ItemArray)
    End Sub

    ''' <summary>A document of the customer that can still be refunded (DORVOLIO_PRO_LOAD_RF_PRESS table 0).</summary>
    Sub AddGrid1Press(ByVal R As DataRow)
        AddGrid1(R)
    End Sub

    ''' <summary>A GL line already applied in the refund (table 1), kept in DT_TEMP.</summary>
    Sub AddGrid2Press(ByVal R As DataRow)
        AddGrid2(R)
    End Sub

    ''' <summary>The name of user UserID ("" for none or an unknown user).</summary>
    Private Function GetUserFromDiary(ByVal UserID As Object) As String
        Dim DT As DataTable = GetTable("dorvolio_user", "COALESCE(var_name, '')", Nothing, {"var_id", "=", NullOK(UserID)}, Nothing, Nothing)
        Return If(DT.Rows.Count > 0, NullOK(DT(0)(0)), "")
    End Function


    ''' <summary>
    ''' Opens the document behind a read-only cell in the main window. The first cell of the row
    ''' must hold the document's var_id.
    ''' </summary>
    Public Sub DGV_CellDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles DGV.CellDoubleClick
        ' Index -1 means a header was double-clicked, which has no row to open.
        If e.RowIndex <> -1 And e.ColumnIndex <> -1 Then
            ' Editable columns are skipped so double-clicking them still starts an edit.
            If DGV.Columns(e.ColumnIndex).ReadOnly = True Then
                Dim Row As DataGridViewRow = DGV.Rows(e.RowIndex)
                ' Matching ignores case and surrounding spaces. Any other type text does nothing.
                Select Case C_TYPE.Text.Trim.ToLower
                    Case "sale return"
                        ' A True result ends the handler before anything is queried or opened.
                        If MyPermission(FrmRep.AR, Permission.VIEW_ONLY, "AR_RET") = True Then Exit Sub
                        Dim DT As DataTable = GetTable("dorvolio_ar_ret T", "T.var_id", Nothing, New Object() {"T.var_id", "=", Row.Cells(0).Value}, Nothing, Nothing)
                        ' If the id has no matching row, nothing opens and this screen stays up.
                        If DT.Rows.Count > 0 Then
                            Dim child As Form = GetChild("AR_RET", "AR_RET")
                            Dim F As AR_RET = Nothing
                            ' An instance returned by GetChild is reused rather than opening a
                            ' second window.
                            If IsNothing(child) Then F = New AR_RET Else F = child
                            With F
                                .BringToFront()
                                .MdiParent = CustomClass.CustomModule.F
                                ' PerformClick raises Click only when the button can be selected,
                                ' so the form must be shown first.
                                .Show()
                                ARR_INDEX(17) = INDEX_NUM("dorvolio_ar_ret", DT(0)(0), "")
                                .B_N.PerformClick()
                            End With
                            ' A screen shown modelessly stays open after navigating.
                            If Me.Modal Then Close()
                        End If
                    Case "credit note"
                        If MyPermission(FrmRep.AR, Permission.VIEW_ONLY, "AR_CN") = True Then Exit Sub
                        Dim DT As DataTable = GetTable("dorvolio_ar_cn T", "T.var_id", Nothing, New Object() {"T.var_id", "=", Row.Cells(0).Value}, Nothing, Nothing)
                        If DT.Rows.Count > 0 Then
                            Dim child As Form = GetChild("AR_CN", "AR_CN")
                            Dim F As AR_CN = Nothing
                            If IsNothing(child) Then F = New AR_CN Else F = child
                            With F
                                .BringToFront()
                                .MdiParent = CustomClass.CustomModule.F
                                .Show()
                                ARR_INDEX(18) = INDEX_NUM("dorvolio_ar_cn", DT(0)(0), "")
                                .B_N.PerformClick()
                            End With
                            If Me.Modal Then Close()
                        End If
                    Case "prepayment"
                        If MyPermission(FrmRep.AR, Permission.VIEW_ONLY, "AR_PY") = True Then Exit Sub
                        Dim DT As DataTable = GetTable("dorvolio_ar_py T", "T.var_id", Nothing, New Object() {"T.var_id", "=", Row.Cells(0).Value}, Nothing, Nothing)
                        If DT.Rows.Count > 0 Then
                            Dim child As Form = GetChild("AR_PY", "AR_PY")
                            Dim F As AR_PY = Nothing
                            If IsNothing(child) Then F = New AR_PY Else F = child
                            With F
                                .BringToFront()
                                .MdiParent = CustomClass.CustomModule.F
                                .Show()
                                ARR_INDEX(21) = INDEX_NUM("dorvolio_ar_py", DT(0)(0), "")
                                .B_N.PerformClick()
                            End With
                            If Me.Modal Then Close()
                        End If
                End Select
            End If
        End If
    End Sub


End Class
