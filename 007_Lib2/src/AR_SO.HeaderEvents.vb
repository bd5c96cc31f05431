' Handles the header events of the sale order form. Menu items are routed to the form's Click_*
' routines, the upload dialog, or the import/export form. Lookup buttons open a modal DIALOG that
' is driven by a stored procedure name and its parameters, and the chosen row is copied into the
' header fields. Pressing Enter in a code textbox instead embeds a SHOW list just under that
' textbox. The shared CTRL field records which textbox opened that list, so the Temp_* handlers
' attached to it know which field to fill.
Imports CustomClass
Imports CustomClass.CustomModule
Partial Public Class AR_SO
    Inherits System.Windows.Forms.Form

#Region "GLOBAL DECLARATION"
#End Region

#Region "MENUCLICK"
    ''' <summary>
    ''' One handler serves every menu item. It compares sender by reference and handles at most one
    ''' branch per click. M_T1 and M_T2 both go to Click_Transaction, which gets the sender so it
    ''' can tell the two apart.
    ''' </summary>
    Public Sub Menu_Click(sender As Object, e As EventArgs) Handles M_NEW.Click, M_DELETE.Click, M_IMP.Click, M_EXP.Click, M_CLOSE.Click,
                                                                    M_PRINT.Click, M_SAVE.Click, M_COPY_1.Click, M_COPY_2.Click, M_ATTACH.Click,
                                                                    M_MARK.Click, M_GEN.Click,
                                                                    M_T1.Click, M_T2.Click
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
        ElseIf sender Is M_GEN Then
            Click_PO()
        ElseIf sender Is M_MARK Then
            Click_Mark()
        ElseIf sender Is M_T1 Then
            Click_Transaction(sender)
        ElseIf sender Is M_T2 Then
            Click_Transaction(sender)

        ElseIf sender Is M_ATTACH Then
            ' The upload dialog receives the folder name and the trimmed order ID as its first and
            ' second parameters.
            Dim F As New MT.MT_UPLOAD
            With F
                .Param.Add("AR_SO") 'PATH
                .Param.Add(T_ID.Text.Trim) 'ID
                .ShowDialog()
            End With
            ' Runs once the modal upload dialog has closed, whatever its result. It passes the
            ' combined path "AR_SO\<id>" and the current status text so M_ATTACH can be updated.
            MyAttachFile("AR_SO\" & T_ID.Text.Trim, L_STATUS.Text.Trim, M_ATTACH)
        ElseIf sender Is M_IMP Then
            ' A True result from MyPermission ends the handler before the import form is created.
            If MyPermission(FrmRep.DORVOLIO_SYSTEM_MT, Permission.CAN_IMPORT, UCase(Me.Name)) = True Then
                Exit Sub
            End If
            ' The same SYS_IE form handles both directions. The IMP/EXP argument decides whether
            ' it imports or exports sale order data.
            Dim F As New IE.SYS_IE(IE.SYS_IE.IMP_EXP.IMP, IE.SYS_IE.FORM_NAME.AR_SO, "sale order") With {.Text = "Sale Order"}
            F.ShowDialog()
        ElseIf sender Is M_EXP Then
            If MyPermission(FrmRep.DORVOLIO_SYSTEM_MT, Permission.CAN_EXPORT, UCase(Me.Name)) = True Then
                Exit Sub
            End If
            Dim F As New IE.SYS_IE(IE.SYS_IE.IMP_EXP.EXP, IE.SYS_IE.FORM_NAME.AR_SO, "sale order") With {.Text = "Sale Order"}
            F.ShowDialog()
        ElseIf sender Is M_CLOSE Then
            Me.Close()
        End If
    End Sub
#End Region

#Region "TEXT CHANGED"
    Public Sub ComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles C_TYPE.SelectedIndexChanged
        If sender Is C_TYPE Then
            ' Rebuilds the grid layout for the "AR-SO" screen from the selected type text, so the
            ' columns shown depend on the order type.
            GridProperty("AR-SO", CType(sender, ComboBox).Text.Trim, DGV)
            ' The WHT column may be missing from the layout that was just loaded. The check keeps
            ' the relabel to "ST" from failing in that case.
            If IsNothing(DGV.Columns("WHT")) = False Then
                DGV.Columns("WHT").HeaderText = "ST"
            End If
        End If
    End Sub
#End Region

#Region "BUTTON CLICK"
    ''' <summary>
    ''' Each branch follows the same pattern: set the lookup procedure and its parameters, then show
    ''' the dialog modally. On OK, the first selected row is read. On Yes, the matching add-new
    ''' routine runs. Any exception, such as a missing named column, is shown as an error message.
    ''' </summary>
    Public Sub Button_Click(sender As Object, e As EventArgs) Handles B_ID.Click,
                                                B_CUS.Click, B_EMP.Click, B_TERM.Click, B_CLA.Click, B_SA.Click, B_PRI_COD.Click

        Try
            If sender Is B_ID Then
                Dim F As New DIALOG
                With F
                    .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_AR_SO"
                    .Pro_Param.Add(T_ID.Text.Trim)
                    If .ShowDialog = Windows.Forms.DialogResult.OK Then
                        Dim SELECT_ROW = .dgv.SelectedRows(0)
                        ' Converts the chosen order ID into a position in the dorvolio_ar_so table
                        ' and stores it in ARR_INDEX(13). This happens before B_N is clicked, so
                        ' the stored index is already set when B_N's click handler runs.
                        ARR_INDEX(13) = INDEX_NUM("dorvolio_ar_so", SELECT_ROW.Cells(0).Value, "")
                        B_N.PerformClick()
                    End If
                End With
            ElseIf sender Is B_CUS Then
                Dim F As New DIALOG

                With F
                    ' Pro_AddNew lets the dialog offer an add option, which returns
                    ' DialogResult.Yes.
                    .Pro_AddNew = True
                    .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CUS"
                    .Pro_Param.Add(T_CUS.Text.Trim)
                    .Pro_Param.Add("TRUE")
                    .ShowDialog()

                    Select Case .DialogResult
                        Case Windows.Forms.DialogResult.OK
                            Dim SELECT_ROW = .dgv.SelectedRows(0)
                            T_CUS.Text = SELECT_ROW.Cells(0).Value
                            T_CUS_NAME.Text = SELECT_ROW.Cells(1).Value 'NAME
                            ' Payment term, price code and currency are read by column header
                            ' name. If the procedure's result columns are renamed, this line
                            ' throws, and the Catch block reports the error.
                            T_TERM.Text = SELECT_ROW.Cells("Payment Term").Value
                            ' The term must be written before SysDueDate is called, because the
                            ' due date is derived from the new term and the order date.
                            D_DUE.Value = SysDueDate(Me.T_TERM.Text.Trim, Me.D_DATE.Value.Date)
                            T_PRI_COD.Text = SELECT_ROW.Cells("Price Code").Value
                            MyShipAddress()
                            T_CUR.Text = SELECT_ROW.Cells("Currency").Value
                            ' The currency code is set first, then MyCurrency(2) and
                            ' Calculate_Master run last. This order means the totals are
                            ' recalculated with the customer's new price code, term and currency.
                            MyCurrency(2)
                            Calculate_Master()
                        Case DialogResult.Yes
                            MyAddNewCustomer()
                    End Select

                End With

            ElseIf sender Is B_EMP Then
                Dim F As New DIALOG
                With F
                    .Pro_AddNew = True
                    .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_EMP"
                    .Pro_Param.Add(T_EMP.Text.Trim)
                    .Pro_Param.Add("TRUE")
                    .Pro_Param.Add("TRUE")
                    .ShowDialog()

                    Select Case .DialogResult
                        Case Windows.Forms.DialogResult.OK
                            Dim SELECT_ROW = .dgv.SelectedRows(0)
                            T_EMP.Text = SELECT_ROW.Cells(0).Value
                            T_EMP_NAME.Text = SELECT_ROW.Cells(1).Value 'NAME
                        Case DialogResult.Yes
                            MyAddNewEmployee()
                    End Select

                End With
            ElseIf sender Is B_PRI_COD Then
                Dim F As New DIALOG
                With F
                    .Pro_AddNew = True
                    .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_PRI_COD"
                    .Pro_Param.Add(T_PRI_COD.Text.Trim)
                    .Pro_Param.Add("TRUE")
                    .ShowDialog()

                    Select Case .DialogResult
                        Case Windows.Forms.DialogResult.OK
                            Dim SELECT_ROW = .dgv.SelectedRows(0)
                            T_PRI_COD.Text = SELECT_ROW.Cells(0).Value
                        Case DialogResult.Yes
                            MyAddNewPriceCode()
                    End Select

                End With
            ElseIf sender Is B_TERM Then
                Dim F As New DIALOG
                With F
                    .Pro_AddNew = True
                    .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_PMT_TERM"
                    .Pro_Param.Add(T_TERM.Text.Trim)
                    .Pro_Param.Add("TRUE")
                    .ShowDialog()

                    Select Case .DialogResult
                        Case Windows.Forms.DialogResult.OK
                            Dim SELECT_ROW = .dgv.SelectedRows(0)
                            T_TERM.Text = SELECT_ROW.Cells(0).Value
                            ' Changing the term alone also recomputes the due date from the
                            ' current order date.
                            D_DUE.Value = SysDueDate(T_TERM.Text.Trim, D_DATE.Value.Date)
                        Case DialogResult.Yes
                            MyAddNewTerm()
                    End Select

                End With
            ElseIf sender Is B_CLA Then
                Dim F As New DIALOG
                With F
                    .Pro_AddNew = True
                    .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CLA"
                    .Pro_Param.Add(T_CLA.Text.Trim)
                    .Pro_Param.Add("TRUE")
                    .ShowDialog()

                    Select Case .DialogResult
                        Case Windows.Forms.DialogResult.OK
                            Dim SELECT_ROW = .dgv.SelectedRows(0)
                            T_CLA.Text = SELECT_ROW.Cells(0).Value
                            T_CLA_NAME.Text = SELECT_ROW.Cells(1).Value 'NAME
                        Case DialogResult.Yes
                            MyAddNewClass(Nothing)
                    End Select

                End With
            ElseIf sender Is B_SA Then
                Dim F As New DIALOG
                With F
                    .Pro_AddNew = True
                    .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_SHIP_ADDR"
                    ' The ship address lookup uses the hidden key in TXT_HIDE(3), not the visible
                    ' T_SA text. It also passes "MT-CUS" and the customer code, which limit the
                    ' list to that customer's addresses.
                    .Pro_Param.Add(TXT_HIDE(3).Text.Trim)
                    .Pro_Param.Add("MT-CUS")
                    .Pro_Param.Add(T_CUS.Text.Trim)
                    .ShowDialog()

                    Select Case .DialogResult
                        Case Windows.Forms.DialogResult.OK
                            Dim SELECT_ROW = .dgv.SelectedRows(0)
                            ' NullOK wraps each cell value because a cell may hold a database
                            ' null. The hidden key, the visible code and the name are all
                            ' refreshed together.
                            TXT_HIDE(3).Text = NullOK(SELECT_ROW.Cells(0).Value)
                            T_SA.Text = NullOK(SELECT_ROW.Cells(1).Value)
                            T_SA_NAME.Text = NullOK(SELECT_ROW.Cells(2).Value)

                        Case DialogResult.Yes
                            MyAddNewShipAddress()
                    End Select

                End With
            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.ERROR_TYPE, MSG_KEY.ERROR_MSG, ex.Message)
        End Try
    End Sub
#End Region

#Region "CONTROL KEYPRESS"
    Public Sub TextBox_KeyPress(sender As Object, e As KeyPressEventArgs) Handles T_ID.KeyPress, T_CUS.KeyPress, T_EMP.KeyPress,
            T_PRI_COD.KeyPress, T_TERM.KeyPress, T_CLA.KeyPress, T_SA.KeyPress
        Try
            ' Only the Enter key opens the inline list. All other keys pass through to the textbox
            ' unchanged.
            If e.KeyChar = Chr(Keys.Enter) Then
                Dim LEFT_POS As Integer
                ' Reads Left through a late-bound call on sender, so this relies on every wired
                ' sender being a control.
                LEFT_POS = CInt(sender.Left)
                ' The price code and term boxes anchor their list to the customer box's left edge
                ' instead of their own.
                If sender Is T_PRI_COD Or sender Is T_TERM Then
                    LEFT_POS = T_CUS.Left
                End If
                Dim F As New SHOW
                With F
                    ' TopLevel False lets the SHOW form be added to this form's Controls, like a
                    ' drop-down embedded in the page.
                    .TopLevel = False
                    .Pro_TextBox = CType(sender, TextBox)
                    .Anchor = AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right Or AnchorStyles.Top
                    ' The list starts one pixel above the textbox's bottom edge, so it overlaps
                    ' the border. It stretches to the grid's right edge: with DGV.Right at 900 and
                    ' LEFT_POS at 120, the width is 780.
                    .Location = New Drawing.Point(LEFT_POS, CInt(sender.Bottom - 1))
                    .Width = Me.DGV.Right - LEFT_POS

                    Dim GRD As CustomDataGridView = TryCast(.Controls("dgv"), CustomClass.CustomDataGridView)
                    ' These handlers are shared by every textbox. They depend on CTRL, set just
                    ' below, to know which field the selected row belongs to.
                    AddHandler .FormClosing, AddressOf Temp_Form_Closing
                    AddHandler GRD.CellDoubleClick, AddressOf Temp_GridView_CellDoubleClick
                    AddHandler GRD.KeyDown, AddressOf Temp_GridView_KeyDown
                    AddHandler .B_ADD.Click, AddressOf Temp_AddNew

                    If sender Is T_ID Then
                        CTRL = CTRL_KEYPRESS.T_ID
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_AR_SO"
                        .Pro_Param.Add(T_ID.Text.Trim)
                    ElseIf sender Is T_CUS Then
                        CTRL = CTRL_KEYPRESS.T_CUS
                        .Pro_AddNew = True
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CUS"
                        .Pro_Param.Add(T_CUS.Text.Trim)
                        .Pro_Param.Add("TRUE")
                    ElseIf sender Is T_EMP Then
                        CTRL = CTRL_KEYPRESS.T_EMP
                        .Pro_AddNew = True
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_EMP"
                        .Pro_Param.Add(T_EMP.Text.Trim)
                        .Pro_Param.Add("TRUE")
                        .Pro_Param.Add("TRUE")
                    ElseIf sender Is T_PRI_COD Then
                        CTRL = CTRL_KEYPRESS.T_PRI_COD
                        .Pro_AddNew = True
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_PRI_COD"
                        .Pro_Param.Add(T_PRI_COD.Text.Trim)
                        .Pro_Param.Add("TRUE")
                    ElseIf sender Is T_TERM Then
                        CTRL = CTRL_KEYPRESS.T_TERM
                        .Pro_AddNew = True
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_PMT_TERM"
                        .Pro_Param.Add(T_TERM.Text.Trim)
                        .Pro_Param.Add("TRUE")
                    ElseIf sender Is T_CLA Then
                        CTRL = CTRL_KEYPRESS.T_CLA
                        .Pro_AddNew = True
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CLA"
                        .Pro_Param.Add(T_CLA.Text.Trim)
                        .Pro_Param.Add("TRUE")
                    ElseIf sender Is T_SA Then
                        CTRL = CTRL_KEYPRESS.T_SA
                        .Pro_AddNew = True
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_SHIP_ADDR"
                        ' Unlike the B_SA button, this lookup starts from the visible T_SA text
                        ' rather than the hidden key in TXT_HIDE(3).
                        .Pro_Param.Add(T_SA.Text.Trim)
                        .Pro_Param.Add("MT-CUS")
                        .Pro_Param.Add(T_CUS.Text.Trim)
                    End If

                    ' The form must be added and shown before RowCount is read below, because the
                    ' grid is filled when the form loads.
                    Me.Controls.Add(F)
                    .BringToFront()
                    .Show()
                    .DGV.Focus()


                    ' With no rows, the list closes and a notice is shown. With exactly one row,
                    ' it is picked automatically as if double-clicked. With two or more rows, the
                    ' list stays open so the user can choose.
                    Select Case .DGV.RowCount
                        Case Is = 0
                            .Close()
                            Loading_Message(MSG_TYPE.NOTICE_TYPE, MSG_KEY.READ_NOTHING)
                        Case Is = 1
                            DoubleClick_KeyPress(GRD)
                    End Select
                End With
            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.ERROR_TYPE, MSG_KEY.ERROR_MSG, ex.Message)
        End Try
    End Sub

#End Region

End Class
