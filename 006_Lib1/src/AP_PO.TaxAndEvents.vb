' Works out the purchase order's VAT and withholding tax from the line grid and handles the form's
' paging, menu, lookup buttons, type combo and Enter-key lookups. Calculate_Tax writes both tax
' totals into T_VAT and T_WHT and then calls Calculate_Master. The lookup buttons and the
' Enter-key popups use the same dialog procedures and parameters for each field. Choosing a record
' in the ID dialog stores its index in ARR_INDEX(6) and then goes through the Next button's paging
' path.
Imports CustomClass
Imports CustomClass.CustomModule
Imports IE

Partial Public Class AP_PO
    Inherits System.Windows.Forms.Form

    Public Sub Calculate_Tax()
        Dim P_DEC_BASE As Double, P_DEC_VAT As Double, P_DEC_WHT As Double, P_DEC_VALUE As Double
        ' Lines ticked VAT feed the VAT base and lines ticked WHT the withholding base: their gross
        ' amount when tax comes before discount, otherwise the amount less the line discount.
        Dim G As Integer = If(C_TYPE.Text.Trim = "Apply to GL Account", 4, 8)
        ' The grid's blank new-entry row is left out so it adds nothing. With no lines, both bases
        ' are zero, and so is the tax.
        Dim Lines As List(Of DataGridViewRow) = DGV.Rows.Cast(Of DataGridViewRow).Where(Function(row) Not row.IsNewRow).ToList
        Dim Base As Func(Of DataGridViewRow, Double) = Function(row) ToDouble(row.Cells(G).Value, P_DEC_AMT_FOR) - If(Tax_Bf_Disc, 0, ToDouble(row.Cells(G + 2).Value, P_DEC_AMT_FOR))
        ' A line ticked for both VAT and WHT counts in both bases. Example: amount 1000, discount
        ' 100, Tax_Bf_Disc false gives a base of 900.
        P_DEC_BASE = Lines.Where(Function(row) ToBoolean(row.Cells("VAT").Value)).Sum(Base)
        P_DEC_VALUE = Lines.Where(Function(row) ToBoolean(row.Cells("WHT").Value)).Sum(Base)
        P_DEC_VAT = ToDouble(P_DEC_BASE * (ToDouble(TXT_HIDE(1).Text.Trim, P_DEC_PER_SYS) / 100), CInt(P_DEC_AMT_FOR))
        P_DEC_WHT = ToDouble(P_DEC_VALUE * (ToDouble(TXT_HIDE(2).Text.Trim, P_DEC_PER_SYS) / 100), CInt(P_DEC_AMT_FOR))
        T_VAT.T_1.Text = ToDoubleFormat(P_DEC_VAT, CInt(P_DEC_AMT_FOR))
        T_WHT.T_1.Text = ToDoubleFormat(P_DEC_WHT, CInt(P_DEC_AMT_FOR))
        ' This runs after both tax text boxes are updated, so Calculate_Master sees the new VAT
        ' and WHT.
        Calculate_Master()
    End Sub
    ''' <summary>
    ''' All four buttons pass the same table, field, order, offset label, counter and condition to
    ''' their own MOVE_ routine. Afterwards Pagination runs with the current ID and type.
    ''' </summary>
    Public Sub Pagination_Click(sender As Object, e As EventArgs) Handles B_L.Click, B_F.Click, B_P.Click, B_N.Click
        Try
            If sender Is B_F Then
                MOVE_F(TableName, Field, OrderBy, OFFSET.L_3, Ctr, Cond, 0)
            ElseIf sender Is B_P Then
                MOVE_P(TableName, Field, OrderBy, OFFSET.L_3, Ctr, Cond, 0)
            ElseIf sender Is B_N Then
                MOVE_N(TableName, Field, OrderBy, OFFSET.L_3, Ctr, Cond, 0)
            Else
                MOVE_L(TableName, Field, OrderBy, OFFSET.L_3, Ctr, Cond, 0)
            End If
            Pagination(T_ID.Text.Trim, C_TYPE.Text.Trim)
        Catch ex As Exception
            Loading_Message(MSG_TYPE.ERR, MSG_KEY.ERROR_15, ex.Message)
        End Try
    End Sub
    Public Sub Menu_Click(sender As Object, e As EventArgs) Handles _
    M_NEW.Click, M_SAVE.Click, M_DELETE.Click, M_PRINT.Click, M_COPY_1.Click, M_COPY_2.Click, M_MARK.Click, M_T1.Click, M_ATTACH.Click, M_IMP.Click, M_EXP.Click, M_CLOSE.Click
        ' This import/export form is created only by the M_IMP and M_EXP branches.
        Dim AP_PO As IE.SYS_IE
        If sender Is M_NEW Then
            Click_New()
        ElseIf sender Is M_SAVE Then
            Click_Save()
        ElseIf sender Is M_DELETE Then
            Click_Delete()
        ElseIf sender Is M_PRINT Then
            Click_Preview()
        ElseIf sender Is M_COPY_1 Then
            Click_Copy_To()
        ElseIf sender Is M_COPY_2 Then
            Click_Copy_From()
        ElseIf sender Is M_MARK Then
            Click_Mark()
        ElseIf sender Is M_T1 Then
            ' The clicked menu item is passed so Click_Transaction gets the item that started it.
            Click_Transaction(CType(sender, ToolStripMenuItem))
        ElseIf sender Is M_ATTACH Then
            Dim Frm As New MT.MT_UPLOAD
            With Frm
                .Param.Add("AP_PO")
                .Param.Add(T_ID.Text.Trim)
                .ShowDialog()
                ' Runs only after the upload dialog has closed. It passes the path "AP_PO\" plus
                ' the ID, the status text and the menu item.
                MyAttachFile("AP_PO\" & T_ID.Text.Trim, L_STATUS.Text.Trim, M_ATTACH)
            End With
        ElseIf sender Is M_IMP Then
            ' A True result from MyPermission stops the import, and so does a True result from
            ' MyPermissionHideCost below. Both checks must pass before the import/export form
            ' opens.
            If MyPermission(FrmRep.SYSFORM_000, Permission.X_IMP, UCase(Name)) = True Then
                Exit Sub
            End If
            If MyPermissionHideCost() = True Then
                Exit Sub
            End If
            AP_PO = New IE.SYS_IE(IE.SYS_IE.IMP_EXP.IMP, IE.SYS_IE.FORM_NAME.AP_PO, "purchase order") With {.Text = "Purchase Order"}
            AP_PO.ShowDialog()
        ElseIf sender Is M_EXP Then
            If MyPermission(FrmRep.SYSFORM_000, Permission.X_EXP, UCase(Name)) = True Then
                Exit Sub
            End If
            If MyPermissionHideCost() = True Then
                Exit Sub
            End If
            AP_PO = New IE.SYS_IE(IE.SYS_IE.IMP_EXP.EXP, IE.SYS_IE.FORM_NAME.AP_PO, "purchase order") With {.Text = "Purchase Order"}
            AP_PO.ShowDialog()
        ElseIf sender Is M_CLOSE Then
            Me.Close()
        End If
    End Sub
    Public Sub ComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles C_TYPE.SelectedIndexChanged
        If sender Is C_TYPE Then
            ' Resets DGV for the newly chosen type. Calculate_Tax depends on this, because it
            ' reads column 4 or 8 based on the same type text.
            GridProperty("AP-PO", TryCast(sender, ComboBox).Text.Trim, DGV)
        End If
    End Sub
    Public Sub Button_Click(sender As Object, e As EventArgs) Handles B_ID.Click, B_VEN.Click, B_TERM.Click, B_CLA.Click, B_SA.Click
        Try
            If sender Is B_ID Then
                Using Dlg As New DIALOG : With Dlg
                    .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_AP_PO"
                    .Pro_Param.Add(T_ID.Text.Trim)
                    ' Only an OK result moves to the chosen purchase order. The code reads
                    ' SelectedRows(0) and assumes the dialog has a selected row.
                    If .ShowDialog = Windows.Forms.DialogResult.OK Then
                        Dim Row As DataGridViewRow = .dgv.SelectedRows(0)
                        ' Stores the chosen record's index in ARR_INDEX(6). The Next button click
                        ' then loads it through the normal paging path.
                        ARR_INDEX(6) = INDEX_NUM("dorvolio_ap_po", CStr(Row.Cells(0).Value), "")
                        B_N.PerformClick()
                    End If
                End With : End Using
            ElseIf sender Is B_VEN Then
                Using Dlg As New DIALOG : With Dlg
                    ' Pro_AddNew lets the dialog return Yes, which is handled below as a request
                    ' to add a new vendor instead of choosing one.
                    .Pro_AddNew = True : .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_VEN" : .Pro_Param.Add(T_VEN.Text.Trim) : .Pro_Param.Add("TRUE")
                    .ShowDialog()
                    Select Case .DialogResult
                        Case Windows.Forms.DialogResult.OK
                            Dim Row As DataGridViewRow = .dgv.SelectedRows(0)
                            T_VEN.Text = CStr(Row.Cells(0).Value)
                            T_VEN_NAME.Text = CStr(Row.Cells(1).Value)
                            ' The payment term is set before the due date is computed from it and
                            ' the order date. The currency is set before MyCurrency(2) runs, and
                            ' Calculate_Master comes last so totals use the vendor's settings.
                            T_TERM.Text = CStr(Row.Cells("Payment Term").Value)
                            D_DUE.Value = SysDueDate(T_TERM.Text.Trim, D_DATE.Value.Date)
                            MyShipAddress()
                            T_CUR.Text = CStr(Row.Cells("Currency").Value)
                            MyCurrency(2)
                            Calculate_Master()
                        Case Windows.Forms.DialogResult.Yes
                            MyAddNewVendor()
                    End Select
                End With : End Using
            ElseIf sender Is B_TERM Then
                Using Dlg As New DIALOG : With Dlg
                    .Pro_AddNew = True : .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_PMT_TERM" : .Pro_Param.Add(T_TERM.Text.Trim) : .Pro_Param.Add("TRUE")
                    .ShowDialog()
                    Select Case .DialogResult
                        Case Windows.Forms.DialogResult.OK
                            Dim Row As DataGridViewRow = .dgv.SelectedRows(0)
                            T_TERM.Text = CStr(Row.Cells(0).Value)
                            D_DUE.Value = SysDueDate(T_TERM.Text.Trim, D_DATE.Value.Date)
                        Case Windows.Forms.DialogResult.Yes
                            MyAddNewTerm()
                    End Select
                End With : End Using
            ElseIf sender Is B_CLA Then
                Using Dlg As New DIALOG : With Dlg
                    .Pro_AddNew = True : .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CLA" : .Pro_Param.Add(T_CLA.Text.Trim) : .Pro_Param.Add("TRUE")
                    .ShowDialog()
                    Select Case .DialogResult
                        Case Windows.Forms.DialogResult.OK
                            Dim Row As DataGridViewRow = .dgv.SelectedRows(0)
                            T_CLA.Text = CStr(Row.Cells(0).Value)
                            T_CLA_NAME.Text = CStr(Row.Cells(1).Value)
                        Case Windows.Forms.DialogResult.Yes
                            MyAddNewClass(Nothing)
                    End Select
                End With : End Using
            ElseIf sender Is B_SA Then
                Using Dlg As New DIALOG : With Dlg
                    ' Ship addresses are looked up with "MT-VEN" and the current vendor code. Pick
                    ' a vendor first, or the lookup runs with whatever T_VEN holds.
                    .Pro_AddNew = True : .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_SHIP_ADDR" : .Pro_Param.Add(T_SA.Text.Trim) : .Pro_Param.Add("MT-VEN") : .Pro_Param.Add(T_VEN.Text.Trim)
                    .ShowDialog()
                    Select Case .DialogResult
                        Case Windows.Forms.DialogResult.OK
                            Dim Row As DataGridViewRow = .dgv.SelectedRows(0)
                            T_SA.Text = CStr(Row.Cells(0).Value)
                            T_SA_NAME.Text = CStr(Row.Cells(1).Value)
                        Case Windows.Forms.DialogResult.Yes
                            MyAddNewShipAddress()
                    End Select
                End With : End Using
            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.ERR, MSG_KEY.ERROR_15, ex.Message)
        End Try
    End Sub
    Public Sub TextBox_KeyPress(sender As Object, e As KeyPressEventArgs) Handles T_ID.KeyPress, T_VEN.KeyPress, T_TERM.KeyPress, T_CLA.KeyPress, T_SA.KeyPress
        Try
            If e.KeyChar = Chr(Keys.Enter) Then
                ' The popup opens under the text box that received Enter. For T_TERM it is moved
                ' left to line up with T_VEN.
                Dim popupLeft As Integer = CInt(sender.Left)
                If sender Is T_TERM Then popupLeft = T_VEN.Left
                ' TopLevel is False so the SHOW form can be added to this form's Controls. Its
                ' width runs from its left edge to the grid's right edge.
                Dim Temp_Form As New SHOW : Temp_Form.TopLevel = False
                Temp_Form.Pro_TextBox = DirectCast(sender, TextBox) : Temp_Form.Anchor = (AnchorStyles.Left Or AnchorStyles.Right Or AnchorStyles.Top Or AnchorStyles.Bottom)
                Temp_Form.Location = New Point(popupLeft, CInt(sender.Bottom - 1)) : Temp_Form.Width = DGV.Right - popupLeft
                Dim Temp_GridView As CustomDataGridView = TryCast((CType(Temp_Form, Control)).Controls("dgv"), CustomDataGridView)
                ' A new SHOW form is built on every Enter, and its handlers are attached to that
                ' new instance.
                AddHandler Temp_Form.FormClosing, AddressOf Temp_Form_Closing
                AddHandler Temp_GridView.CellDoubleClick, AddressOf Temp_GridView_CellDoubleClick
                AddHandler Temp_GridView.KeyDown, AddressOf Temp_GridView_KeyDown
                AddHandler Temp_Form.B_ADD.Click, AddressOf Temp_AddNew
                If sender Is T_ID Then
                    ' CTRL records which field opened the popup, so the shared popup handlers know
                    ' which field they are serving.
                    CTRL = CTRL_KEYPRESS.T_ID
                    Temp_Form.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_AP_PO" : Temp_Form.Pro_Param.Add(T_ID.Text.Trim)
                ElseIf sender Is T_VEN Then
                    CTRL = CTRL_KEYPRESS.T_VEN
                    Temp_Form.Pro_AddNew = True : Temp_Form.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_VEN" : Temp_Form.Pro_Param.Add(T_VEN.Text.Trim) : Temp_Form.Pro_Param.Add("TRUE")
                ElseIf sender Is T_TERM Then
                    CTRL = CTRL_KEYPRESS.T_TERM
                    Temp_Form.Pro_AddNew = True : Temp_Form.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_PMT_TERM" : Temp_Form.Pro_Param.Add(T_TERM.Text.Trim) : Temp_Form.Pro_Param.Add("TRUE")
                ElseIf sender Is T_CLA Then
                    CTRL = CTRL_KEYPRESS.T_CLA
                    Temp_Form.Pro_AddNew = True : Temp_Form.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CLA" : Temp_Form.Pro_Param.Add(T_CLA.Text.Trim) : Temp_Form.Pro_Param.Add("TRUE")
                ElseIf sender Is T_SA Then
                    CTRL = CTRL_KEYPRESS.T_SA
                    Temp_Form.Pro_AddNew = True : Temp_Form.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_SHIP_ADDR" : Temp_Form.Pro_Param.Add(T_SA.Text.Trim) : Temp_Form.Pro_Param.Add("MT-VEN") : Temp_Form.Pro_Param.Add(T_VEN.Text.Trim)
                End If
                With Temp_Form
                    Controls.Add(Temp_Form)
                    .BringToFront() : .Show()
                    .DGV.Focus()
                    ' With no matching rows the popup closes and a not-found warning is shown.
                    ' With exactly one row, that row is picked automatically as if it were
                    ' double-clicked. With more rows the popup stays open for the user to choose.
                    Select Case .DGV.RowCount
                        Case 0 : .Close()
                            Loading_Message(MSG_TYPE.WARN, MSG_KEY.NO_FOUND)
                        Case 1 : DoubleClick_KeyPress(Temp_GridView)
                    End Select
                End With
            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.ERR, MSG_KEY.ERROR_15, ex.Message)
        End Try
    End Sub
End Class
