' Header-level event handlers for the AR_IN invoice form. Calculate_Tax totals the flagged grid
' rows into the two tax boxes and then hands off to Calculate_Master. The pagination, menu and
' type-combo handlers dispatch to routines defined elsewhere in the class. The lookup buttons and
' the Enter key in the lookup boxes both fill header fields from a chosen row, the buttons through
' a modal DIALOG and the Enter key through a SHOW list embedded in the form. The Enter path
' records the source box in CTRL for the Temp_ handlers it attaches, and choosing an ID through
' B_ID hands off to Pagination_Click by clicking B_N.
Imports CustomClass
Imports CustomClass.CustomModule
Partial Public Class AR_IN
    Inherits System.Windows.Forms.Form

    Sub Calculate_Tax()
        ' Totals are named against their use: TOTAL_VAT collects the ST-flagged rows and TOTAL_PT
        ' the VAT-flagged rows.
        Dim TOTAL_PT, TOTAL_VAT As Double
        ' A row with an empty Amount cell, such as the blank new row, is left out of both lists.
        ' The grid column is still named WHT even though its header reads "ST"; rows ticked there
        ' feed the ST rate TXT_HIDE(2), rows ticked VAT the TXT_HIDE(1) rate below.
        Dim List As List(Of DataGridViewRow) = DGV.Rows.Cast(Of DataGridViewRow)().Where(Function(r) Not IsNothing(r.Cells("Amount").Value) AndAlso ToBoolean(r.Cells("WHT").Value)).ToList
        ' A row ticked both ST and VAT falls in both lists, so its amount counts toward both
        ' totals.
        Dim List2 As List(Of DataGridViewRow) = DGV.Rows.Cast(Of DataGridViewRow)().Where(Function(r) Not IsNothing(r.Cells("Amount").Value) AndAlso ToBoolean(r.Cells("VAT").Value)).ToList
        ' Tax_Bf_Disc picks the tax base: the amount when True, the net when False. A C_TYPE text that matches neither case leaves both totals at 0, so both taxes
        ' come out 0.
        If Tax_Bf_Disc Then
            ' The two cases do the same work, so the Select acts only as a filter on the
            ' transaction type; a new type needs its own case in both branches before its rows are
            ' taxed.
            With C_TYPE
                Select Case .Text.Trim
                    Case "General Item Sale"
                        ' Each cell is converted with P_DEC_AMT_FOR before it is added, so the
                        ' totals are sums of already converted amounts.
                        List.ForEach(Sub(s) TOTAL_VAT += ToDouble(s.Cells("Amount").Value, P_DEC_AMT_FOR))
                        List2.ForEach(Sub(s) TOTAL_PT += ToDouble(s.Cells("Amount").Value, P_DEC_AMT_FOR))
                    Case "Apply to GL Account"
                        List.ForEach(Sub(s) TOTAL_VAT += ToDouble(s.Cells("Amount").Value, P_DEC_AMT_FOR))
                        List2.ForEach(Sub(s) TOTAL_PT += ToDouble(s.Cells("Amount").Value, P_DEC_AMT_FOR))
                End Select
            End With
        Else
            ' Same filtering as above, but each row contributes its Net cell instead of its Amount
            ' cell.
            With C_TYPE
                Select Case .Text.Trim
                    Case "General Item Sale"
                        List.ForEach(Sub(s) TOTAL_VAT += ToDouble(s.Cells("Net").Value, P_DEC_AMT_FOR))
                        List2.ForEach(Sub(s) TOTAL_PT += ToDouble(s.Cells("Net").Value, P_DEC_AMT_FOR))
                    Case "Apply to GL Account"
                        List.ForEach(Sub(s) TOTAL_VAT += ToDouble(s.Cells("Net").Value, P_DEC_AMT_FOR))
                        List2.ForEach(Sub(s) TOTAL_PT += ToDouble(s.Cells("Net").Value, P_DEC_AMT_FOR))
                End Select
            End With
        End If

        ' c_wht is computed first because c_vat adds it to its own base.
        Dim c_wht, c_vat As Double
        ' The rate in TXT_HIDE(2) applies to the total of the ST-flagged rows, and the result
        ' goes to T_WHT. For example, 1000 flagged at a rate of 3 gives 30.
        c_wht = ToDouble(TOTAL_VAT * (ToDouble(TXT_HIDE(2).Text.Trim, P_DEC_PER_SYS) / 100), P_DEC_AMT_FOR)
        ' The rate in TXT_HIDE(1) applies to the VAT-flagged total plus c_wht, and the result goes
        ' to T_VAT. For example, (500 + 30) at 7 gives 37.10. With no positive VAT-flagged total
        ' the whole value is 0, so c_wht is not carried over.
        c_vat = ToDouble(If(TOTAL_PT > 0, (TOTAL_PT + c_wht) * (ToDouble(TXT_HIDE(1).Text.Trim, P_DEC_PER_SYS) / 100), 0), P_DEC_AMT_FOR)
        ' Both results go out as formatted text through the T_1 child of each tax box.
        T_VAT.T_1.Text = ToDoubleFormat(c_vat, P_DEC_AMT_FOR)
        T_WHT.T_1.Text = ToDoubleFormat(c_wht, P_DEC_AMT_FOR)
        ' Runs only after both tax boxes are written, so it reads the new text.
        Calculate_Master()
    End Sub
    ''' <summary>
    ''' One handler serves all four navigation buttons; each MOVE_ call gets the same arguments, and
    ''' only the sender picks which one runs.
    ''' </summary>
    Sub Pagination_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles B_F.Click, B_P.Click, B_N.Click, B_L.Click
        ' ex is declared here and reused by the Catch clause below.
        Dim ex As Exception
        Try
            If sender Is B_F Then
                MOVE_F(TableName, Field, OrderBy, OFFSET.OFFSET_PAGENATION, Ctr, Cond, 0)
            ElseIf sender Is B_P Then
                MOVE_P(TableName, Field, OrderBy, OFFSET.OFFSET_PAGENATION, Ctr, Cond, 0)
            ElseIf sender Is B_N Then
                MOVE_N(TableName, Field, OrderBy, OFFSET.OFFSET_PAGENATION, Ctr, Cond, 0)
            Else
                MOVE_L(TableName, Field, OrderBy, OFFSET.OFFSET_PAGENATION, Ctr, Cond, 0)
            End If
            ' Reads T_ID and C_TYPE as they stand after the move call, so it follows the record
            ' just moved to.
            Pagination(T_ID.Text.Trim, C_TYPE.Text.Trim)
        Catch ex
            ' Any failure in the move or the reload is shown as a message instead of being raised.
            Loading_Message(0, ERROR_FREE, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Dispatches each menu item to its own routine. There is no Try block here, so errors from the
    ''' called routines are not caught by this handler.
    ''' </summary>
    Sub Menu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles M_CLOSE.Click, M_EXP.Click, M_IMP.Click, M_NEW.Click, M_DELETE.Click, M_SAVE.Click, M_PRINT.Click, M_COPY_2.Click, M_COPY_1.Click, M_ACTION_1.Click, M_ACTION_2.Click, M_ATTACH.Click, M_VIEW.Click, M_GEN_1.Click, M_GEN_2.Click, M_PAID.Click, M_T1.Click, M_T2.Click, M_T3.Click, M_PMT_SCH.Click
        If sender Is M_NEW Then
            Click_New()
        ElseIf sender Is M_SAVE Then
            Click_Save()
        ElseIf sender Is M_DELETE Then
            Click_Delete()
        ElseIf sender Is M_PAID Then
            ' Click_Paid is the only action here that receives the invoice ID as an argument.
            Click_Paid(T_ID.Text.Trim)

        ElseIf sender Is M_PRINT Then
            Click_Preview()
        ElseIf sender Is M_COPY_1 Then
            Click_Copy_To()
        ElseIf sender Is M_COPY_2 Then
            Click_Copy_From()
        ElseIf sender Is M_ACTION_1 Then
            Click_Post()
        ElseIf sender Is M_ACTION_2 Then
            Click_Post_Delete()
        ElseIf sender Is M_VIEW Then
            Click_View()
        ElseIf sender Is M_GEN_1 Then
            Click_QUO()
        ElseIf sender Is M_GEN_2 Then
            Click_SO()
        ElseIf sender Is M_PMT_SCH Then
            Click_Pmt_Schedule()
        ElseIf sender Is M_T1 Or sender Is M_T2 Or sender Is M_T3 Then
            Click_Transaction(sender)
        ElseIf sender Is M_ATTACH Then
            ' The upload dialog receives the module key and the current ID as its two parameters.
            Dim ATTACH As New MT.MT_UPLOAD()
            With ATTACH
                .Param.Add("AR_IN")
                .Param.Add(T_ID.Text.Trim)
                .ShowDialog()
                ' Runs after the modal dialog closes, whatever its result, with the path AR_IN\
                ' followed by the ID.
                MyAttachFile("AR_IN\" & T_ID.Text.Trim, L_STATUS.Text.Trim, M_ATTACH)
            End With
        ElseIf sender Is M_IMP Then
            'COMPANY VALID
            If MyPermission(FrmRep.FrmMasterFile, Permission.FrmImport, UCase(Name)) Then Exit Sub
            'IMP
            Dim IE___ = New IE.SYS_IE(IE.SYS_IE.IMP_EXP.IMP, IE.SYS_IE.FORM_NAME.AR_AR_IN, "sale invoice") With {.Text = "Sale Invoice"}
            IE___.ShowDialog()
        ElseIf sender Is M_EXP Then
            'COMPANY VALID
            If MyPermission(FrmRep.FrmMasterFile, Permission.FrmExport, UCase(Name)) Then Exit Sub
            'EXPORT
            Dim IE___ = New IE.SYS_IE(IE.SYS_IE.IMP_EXP.EXP, IE.SYS_IE.FORM_NAME.AR_AR_IN, "sale invoice") With {.Text = "Sale Invoice"}
            IE___.ShowDialog()
        ElseIf sender Is M_CLOSE Then
            Me.Close()
        End If
    End Sub
    Sub ComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles C_TYPE.SelectedIndexChanged
        If sender Is C_TYPE Then
            ' F.Tag is set before GridProperty runs, so GridProperty sees the module ID on it.
            F.Tag = ModuleID
            ' Rebuilds the grid layout for the chosen type.
            GridProperty("AR-IN", TryCast(sender, ComboBox).Text.Trim, DGV)
            ' The generate menu is enabled only for the first type in the list.
            Select Case C_TYPE.SelectedIndex
                Case 0
                    M_GEN.Enabled = True
                Case Else
                    M_GEN.Enabled = False
            End Select
            ' The relabel follows GridProperty so it applies to the columns it leaves. The check
            ' covers types whose layout has no WHT column.
            If Not IsNothing(DGV.Columns("WHT")) Then
                DGV.Columns("WHT").HeaderText = "ST"
            End If
        End If
    End Sub
    ''' <summary>
    ''' Each branch opens a DIALOG bound to one lookup procedure. OK copies cells of the selected
    ''' row into header fields, and Yes calls the matching add-new routine.
    ''' </summary>
    Sub Button_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles B_SA.Click, B_CLA.Click, B_CUS.Click, B_EMP.Click, B_TERM.Click, B_PRI_COD.Click, B_ID.Click

        Try
            If sender Is B_ID Then
                ' The ID lookup sets no Pro_AddNew, so it has only the OK path.
                Dim AddNew As New DIALOG With {.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_AR_IN"}
                AddNew.Pro_Param.Add(T_ID.Text.Trim)
                If AddNew.ShowDialog = DialogResult.OK Then
                    ' On OK the dialog is expected to have a selected row; SelectedRows(0) throws
                    ' otherwise, and the Catch below reports it.
                    Dim row = AddNew.dgv.SelectedRows(0)
                    ' The chosen ID's index is stored in slot 14 first. B_N.PerformClick then runs
                    ' Pagination_Click with B_N as sender.
                    ARR_INDEX(14) = INDEX_NUM("dorvolio_ar_in", row.Cells(0).Value, "")
                    B_N.PerformClick()
                End If
            ElseIf sender Is B_CUS Then
                Dim AddNew As New DIALOG With {.Pro_AddNew = True, .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CUS"}
                AddNew.Pro_Param.Add(T_CUS.Text.Trim)
                AddNew.Pro_Param.Add("TRUE")
                AddNew.ShowDialog()
                Select Case AddNew.DialogResult
                    Case DialogResult.OK
                        Dim row As DataGridViewRow = AddNew.dgv.SelectedRows(0)
                        T_CUS.Text = row.Cells(0).Value
                        T_CUS_NAME.Text = row.Cells(1).Value
                        'PAYEMENT TERM
                        T_TERM.Text = row.Cells("Payment Term").Value
                        ' The due date is recomputed from the new term and the document date. The
                        ' same call follows a term chosen through B_TERM.
                        D_DUE.Value = SysDueDate(T_TERM.Text.Trim, D_DATE.Value.Date)
                        'End
                        'PRICE CODE
                        T_PRI_COD.Text = row.Cells("Price Code").Value
                        'End
                        'CUSTOMER SHIP ADDRESS
                        MyShipAddress()
                        'End
                        'CURRENCY
                        T_CUR.Text = row.Cells("Currency").Value
                        ' The currency is set before Calculate_Master, so the totals are
                        ' recomputed after it.
                        MyCurrency(2)
                        Calculate_Master()
                    Case DialogResult.Yes
                        MyAddNewCustomer()
                End Select
            ElseIf sender Is B_EMP Then
                Dim AddNew As New DIALOG With {.Pro_AddNew = True, .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_EMP"}
                AddNew.Pro_Param.Add(T_EMP.Text.Trim)
                AddNew.Pro_Param.Add("TRUE")
                ' The employee lookup passes a second TRUE parameter that the other lookups do
                ' not.
                AddNew.Pro_Param.Add("TRUE")
                AddNew.ShowDialog()
                Select Case AddNew.DialogResult
                    Case DialogResult.OK
                        Dim row As DataGridViewRow = AddNew.dgv.SelectedRows(0)
                        T_EMP.Text = row.Cells(0).Value
                        T_EMP_NAME.Text = row.Cells(1).Value
                    Case DialogResult.Yes
                        MyAddNewEmployee()
                End Select
            ElseIf sender Is B_PRI_COD Then
                Dim AddNew As New DIALOG With {.Pro_AddNew = True, .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_PRI_COD"}
                AddNew.Pro_Param.Add(T_PRI_COD.Text.Trim)
                AddNew.Pro_Param.Add("TRUE")
                AddNew.ShowDialog()
                Select Case AddNew.DialogResult
                    Case DialogResult.OK
                        Dim row As DataGridViewRow = AddNew.dgv.SelectedRows(0)
                        T_PRI_COD.Text = row.Cells(0).Value
                    Case DialogResult.Yes
                        MyAddNewPriceCode()
                End Select
            ElseIf sender Is B_TERM Then
                Dim AddNew As New DIALOG With {.Pro_AddNew = True, .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_PMT_TERM"}
                AddNew.Pro_Param.Add(T_TERM.Text.Trim)
                AddNew.Pro_Param.Add("TRUE")
                AddNew.ShowDialog()
                Select Case AddNew.DialogResult
                    Case DialogResult.OK
                        Dim row As DataGridViewRow = AddNew.dgv.SelectedRows(0)
                        T_TERM.Text = row.Cells(0).Value
                        D_DUE.Value = SysDueDate(T_TERM.Text.Trim, D_DATE.Value.Date)
                    Case DialogResult.Yes
                        MyAddNewTerm()
                End Select
            ElseIf sender Is B_CLA Then
                Dim AddNew As New DIALOG With {.Pro_AddNew = True, .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CLA"}
                AddNew.Pro_Param.Add(T_CLA.Text.Trim)
                AddNew.Pro_Param.Add("TRUE")
                AddNew.ShowDialog()
                Select Case AddNew.DialogResult
                    Case DialogResult.OK
                        Dim row As DataGridViewRow = AddNew.dgv.SelectedRows(0)
                        T_CLA.Text = row.Cells(0).Value
                        T_CLA_NAME.Text = row.Cells(1).Value
                    Case DialogResult.Yes
                        ' The class add-new routine is called with Nothing as its argument.
                        MyAddNewClass(Nothing)
                End Select
            ElseIf sender Is B_SA Then
                Dim AddNew As New DIALOG With {.Pro_AddNew = True, .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_SHIP_ADDR"}
                ' The ship address lookup passes the stored address key in TXT_HIDE(3), plus
                ' "MT-CUS" and the customer code.
                AddNew.Pro_Param.Add(TXT_HIDE(3).Text.Trim)
                AddNew.Pro_Param.Add("MT-CUS")
                AddNew.Pro_Param.Add(T_CUS.Text.Trim)
                AddNew.ShowDialog()
                Select Case AddNew.DialogResult
                    Case DialogResult.OK
                        Dim row As DataGridViewRow = AddNew.dgv.SelectedRows(0)
                        ' This is the only branch that runs each cell through NullOK before
                        ' writing it, and it writes the key back into TXT_HIDE(3).
                        TXT_HIDE(3).Text = NullOK(row.Cells(0).Value)
                        T_SA.Text = NullOK(row.Cells(1).Value)
                        T_SA_NAME.Text = NullOK(row.Cells(2).Value)
                    Case DialogResult.Yes
                        MyAddNewShipAddress()
                End Select
            End If

        Catch ex As Exception
            Loading_Message(0, ERROR_FREE, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' On Enter, opens a SHOW list embedded in this form under the box that was typed in, bound to
    ''' the same lookup procedure the matching button uses.
    ''' </summary>
    Sub TextBox_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles T_ID.KeyPress _
    , T_SA.KeyPress, T_CUS.KeyPress, T_EMP.KeyPress, T_CLA.KeyPress, T_PRI_COD.KeyPress, T_TERM.KeyPress

        Try
            If e.KeyChar = Chr(Keys.Enter) Then
                ' sender is typed Object, so Left and Bottom are read late-bound.
                Dim locx As Integer = sender.Left
                ' The price code and term lists are aligned at the customer box instead of their
                ' own boxes.
                If sender Is T_PRI_COD Or sender Is T_TERM Then
                    locx = T_CUS.Left
                End If
                'CASE EVERY FORM
                Dim TEMP_FORM = New SHOW() With {.TopLevel = False, .Pro_TextBox = sender, .Anchor = AnchorStyles.Left Or AnchorStyles.Right Or AnchorStyles.Bottom Or AnchorStyles.Top _
                                                 , .Location = New Point(locx, sender.Bottom - 1), .Width = DGV.Right - locx}
                Dim grid As CustomDataGridView = TryCast(TEMP_FORM.Controls("dgv"), CustomDataGridView)
                ' These handlers are attached before the list is shown, so its events reach this
                ' form from the start.
                AddHandler TEMP_FORM.FormClosing, AddressOf Temp_Form_Closing
                AddHandler grid.CellDoubleClick, AddressOf Temp_GridView_CellDoubleClick
                AddHandler grid.KeyDown, AddressOf Temp_GridView_KeyDown
                AddHandler TEMP_FORM.B_ADD.Click, AddressOf Temp_AddNew
                If sender Is T_ID Then
                    ' CTRL records which box opened the list, for the attached Temp_ handlers that
                    ' share this form.
                    CTRL = CTRL_KEYPRESS.T_ID
                    TEMP_FORM.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_AR_IN"
                    TEMP_FORM.Pro_Param.Add(T_ID.Text.Trim)
                ElseIf sender Is T_CUS Then
                    CTRL = CTRL_KEYPRESS.T_CUS
                    TEMP_FORM.Pro_AddNew = True
                    TEMP_FORM.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CUS"
                    TEMP_FORM.Pro_Param.Add(T_CUS.Text.Trim)
                    TEMP_FORM.Pro_Param.Add("TRUE")
                ElseIf sender Is T_EMP Then
                    CTRL = CTRL_KEYPRESS.T_EMP
                    TEMP_FORM.Pro_AddNew = True
                    TEMP_FORM.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_EMP"
                    TEMP_FORM.Pro_Param.Add(T_EMP.Text.Trim)
                    TEMP_FORM.Pro_Param.Add("TRUE")
                    TEMP_FORM.Pro_Param.Add("TRUE")
                ElseIf sender Is T_PRI_COD Then
                    CTRL = CTRL_KEYPRESS.T_PRI_COD
                    TEMP_FORM.Pro_AddNew = True
                    TEMP_FORM.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_PRI_COD"
                    TEMP_FORM.Pro_Param.Add(T_PRI_COD.Text.Trim)
                    TEMP_FORM.Pro_Param.Add("TRUE")
                ElseIf sender Is T_TERM Then
                    CTRL = CTRL_KEYPRESS.T_TERM
                    TEMP_FORM.Pro_AddNew = True
                    TEMP_FORM.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_PMT_TERM"
                    TEMP_FORM.Pro_Param.Add(T_TERM.Text.Trim)
                    TEMP_FORM.Pro_Param.Add("TRUE")
                ElseIf sender Is T_CLA Then
                    CTRL = CTRL_KEYPRESS.T_CLA
                    TEMP_FORM.Pro_AddNew = True
                    TEMP_FORM.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CLA"
                    TEMP_FORM.Pro_Param.Add(T_CLA.Text.Trim)
                    TEMP_FORM.Pro_Param.Add("TRUE")
                ElseIf sender Is T_SA Then
                    CTRL = CTRL_KEYPRESS.T_SA
                    TEMP_FORM.Pro_AddNew = True
                    TEMP_FORM.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_SHIP_ADDR"
                    ' Unlike B_SA, this path passes the visible T_SA text as the first parameter
                    ' instead of TXT_HIDE(3).
                    TEMP_FORM.Pro_Param.Add(T_SA.Text.Trim)
                    TEMP_FORM.Pro_Param.Add("MT-CUS")
                    TEMP_FORM.Pro_Param.Add(T_CUS.Text.Trim)
                End If
                'CASE EVERY FORM
                Dim AddNew = TEMP_FORM
                ' TopLevel is False, so the SHOW form can be added as a child control and drawn
                ' inside this form.
                Me.Controls.Add(AddNew)
                AddNew.BringToFront()
                AddNew.Show()
                AddNew.DGV.Focus()
                ' With no rows, the list is closed and an alert is shown. With exactly one row,
                ' DoubleClick_KeyPress acts on the grid at once. With more, the list stays open
                ' for the user to pick.
                Select Case AddNew.DGV.RowCount
                    Case 0
                        AddNew.Close()
                        Loading_Message(MSG_TYPE.MSG_ALERT, MSG_KEY.MSG_KEY_EXIT)
                    Case 1
                        DoubleClick_KeyPress(grid)
                End Select
            End If
        Catch ex As Exception
            Loading_Message(0, ERROR_FREE, ex.Message)
        End Try
    End Sub

End Class
