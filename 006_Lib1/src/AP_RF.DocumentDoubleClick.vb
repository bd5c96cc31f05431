' Lets a double-click on a read-only cell of the DGV grid open the matching purchase-return,
' debit-note or prepayment document. The document type comes from the C_TYPE text, and the record
' id comes from the first cell of the clicked row. Each branch checks MyPermission, then confirms
' the id exists with GetTable. It then reuses or creates the child form, records the row's index
' in ARR_INDEX, and clicks that form's B_N button.
Imports CustomClass.CustomModule
Partial Public Class AP_RF
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each member has an explicit value, so the codes stay fixed at 0 through 5 even if members
    ''' are reordered.
    ''' </summary>
    Public Enum CTRL_KEYPRESS
        T_ID = 0
        T_PER_ID = 1
        T_METH = 2
        T_DOC = 3
        T_ACC = 4
        T_CLA = 5
    End Enum

    Public Sub DGV_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGV.CellDoubleClick
        ' A row or column index of -1 means a header was clicked, and nothing happens.
        If e.RowIndex <> -1 And e.ColumnIndex <> -1 Then
            With DGV
                ' Only read-only columns trigger navigation, so double-clicking an editable cell
                ' leaves normal editing alone.
                If .Columns(e.ColumnIndex).ReadOnly Then
                    Dim R As DataGridViewRow = .Rows(e.RowIndex)
                    ' The type text is trimmed and lowercased before matching, so " Debit Note"
                    ' selects the debit-note branch. Any other text falls through and does
                    ' nothing.
                    Select Case C_TYPE.Text.Trim.ToLower
                        Case "purchase return"
                            ' When MyPermission returns True for the AP_RET key, the handler exits
                            ' before querying or opening anything.
                            If MyPermission(FrmRep.AP, Permission.USER_ENAB, "AP_RET") Then Exit Sub
                            ' Looks up var_id equal to the first cell of the clicked row. An empty
                            ' result skips the rest of the branch.
                            Dim Dt As DataTable = GetTable("dorvolio_ap_ret T", "T.var_id", Nothing, New Object() {"T.var_id", "=", R.Cells(0).Value}, Nothing, Nothing)
                            If Dt.Rows.Count > 0 Then
                                ' An existing AP_RET child from GetChild is reused rather than
                                ' opened a second time.
                                Dim FrmChild As Form = GetChild("AP_RET", "AP_RET")
                                Dim Fc As AP_RET = Nothing
                                If IsNothing(FrmChild) Then
                                    Fc = New AP_RET
                                Else
                                    Fc = FrmChild
                                End If
                                With Fc
                                    .BringToFront()
                                    .MdiParent = F
                                    .Show()
                                    ' The index is stored in ARR_INDEX before B_N is clicked, so
                                    ' the click handler runs with that slot already set.
                                    ARR_INDEX(ARR_FORM.AP_RET) = INDEX_NUM("dorvolio_ap_ret", Dt(0)(0), "")
                                    .B_N.PerformClick()
                                End With
                                ' In modal mode this report closes once the document form is
                                ' shown.
                                If Modal Then Me.Close()
                            End If
                        Case "debit note"
                            ' The same check-and-exit pattern applies, using the AP_DN key.
                            If MyPermission(FrmRep.AP, Permission.USER_ENAB, "AP_DN") Then Exit Sub
                            Dim Dt As DataTable = GetTable("dorvolio_ap_dn T", "T.var_id", Nothing, New Object() {"T.var_id", "=", R.Cells(0).Value}, Nothing, Nothing)
                            If Dt.Rows.Count > 0 Then
                                Dim FrmChild As Form = GetChild("AP_DN", "AP_DN")
                                Dim Fc As AP_DN = Nothing
                                If IsNothing(FrmChild) Then
                                    Fc = New AP_DN
                                Else
                                    Fc = FrmChild
                                End If
                                With Fc
                                    .BringToFront()
                                    .MdiParent = F
                                    .Show()
                                    ' The index comes from dorvolio_ap_dn with the var_id found
                                    ' above.
                                    ARR_INDEX(ARR_FORM.AP_DN) = INDEX_NUM("dorvolio_ap_dn", Dt(0)(0), "")
                                    .B_N.PerformClick()
                                End With
                                If Modal Then Me.Close()
                            End If
                        Case "prepayment"
                            ' The same check-and-exit pattern applies, using the AP_PY key.
                            If MyPermission(FrmRep.AP, Permission.USER_ENAB, "AP_PY") Then Exit Sub
                            Dim Dt As DataTable = GetTable("dorvolio_ap_py T", "T.var_id", Nothing, New Object() {"T.var_id", "=", R.Cells(0).Value}, Nothing, Nothing)
                            If Dt.Rows.Count > 0 Then
                                Dim FrmChild As Form = GetChild("AP_PY", "AP_PY")
                                Dim Fc As AP_PY = Nothing
                                If IsNothing(FrmChild) Then
                                    Fc = New AP_PY
                                Else
                                    Fc = FrmChild
                                End If
                                With Fc
                                    .BringToFront()
                                    .MdiParent = F
                                    .Show()
                                    ARR_INDEX(ARR_FORM.AP_PY) = INDEX_NUM("dorvolio_ap_py", Dt(0)(0), "")
                                    .B_N.PerformClick()
                                End With
                                ' As in the other branches, the report closes only when Modal is
                                ' set.
                                If Modal Then Me.Close()
                            End If
                    End Select
                End If
            End With
        End If
    End Sub

End Class
