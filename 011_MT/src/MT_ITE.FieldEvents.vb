' Provides Enter-key lookups and account checks for the item form's code fields. Pressing Enter in
' a field builds an embedded SHOW popup grid filled by a stored procedure chosen for that field.
' It also sets CTRL to record which field the popup belongs to, and attaches the shared Temp_
' closing, double-click and keydown handlers to it. The fifteen account fields are also checked on
' Leave against dorvolio_mt_acc, which fills or clears their name labels. IsEnter links the two
' paths: an Enter that opens a popup suppresses the Leave check that the popup's focus change
' would trigger. Grid cells on DGV1, DGV2, DGV3 and DGV_ADDON get OnKeyDownCell attached while
' being edited.
#Region "Imports"
Imports MT.SQLSTR
Imports CustomClass.CustomFont
Imports CustomClass.CustomModule
Imports CustomClass.SQLDATA
Imports MySql.Data.MySqlClient
Imports CustomClass
#End Region
Partial Public Class MT_ITE
    Inherits System.Windows.Forms.Form

#Region "Working"
    ''' <summary>
    ''' Handles KeyPress for 21 lookup fields, 15 of them accounts. Only Enter does anything; every
    ''' other key passes through to the text box unchanged.
    ''' </summary>
    Public Sub TextBox_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles T_UOM.KeyPress, T_VEN.KeyPress, T_ID.KeyPress, T_LOC.KeyPress, T_ITE_GRO.KeyPress, T_ITE_OTL.KeyPress, T_IC.KeyPress, T_REV.KeyPress, T_REV_RET.KeyPress, T_COGS.KeyPress, T_AC1.KeyPress, T_AC2.KeyPress, T_AC3.KeyPress, T_AC4.KeyPress, T_AC5.KeyPress, T_IA.KeyPress, T_IU.KeyPress, T_UR.KeyPress, T_DD.KeyPress, T_AD.KeyPress, T_DE.KeyPress
        ' Any failure while building or loading the popup is shown through Loading_Message rather
        ' than escaping the event handler.
        Try
            ' Keys.Enter is 13, so Chr gives the carriage-return character that KeyPress reports
            ' for Enter.
            If e.KeyChar = Chr(Keys.Enter) Then
                ' For an account field, setting this makes its next Leave skip the lookup, since
                ' focus moves into the popup grid. T_IC_Leave, or a lookup with no rows, clears the flag.
                If sender Is T_IC Or sender Is T_REV Or sender Is T_REV_RET Or sender Is T_COGS Or sender Is T_AC1 Or sender Is T_AC2 Or sender Is T_AC3 Or sender Is T_AC4 Or sender Is T_AC5 Or sender Is T_IA Or sender Is T_IU Or sender Is T_UR Or sender Is T_DD Or sender Is T_AD Or sender Is T_DE Then
                    IsEnter = True
                End If
                ' Because the popup is added to Me.Controls, its Location is in form coordinates,
                ' while a field's Left and Bottom are relative to its own parent. These offsets
                ' are added to close that gap. For example, TC.Top 40, TP8.Top 20 and a field
                ' Bottom of 100 give a popup top of 40 + 20 + 100 - 1 = 159.
                Dim TopOffset As Integer = TC.Top + TP8.Top
                Dim LeftOffset As Integer = TP1.Left
                ' These three fields get zero offsets, so their own Left and Bottom are used as
                ' form coordinates directly.
                If sender Is T_ID Or sender Is T_UOM Or sender Is T_ITE_GRO Then
                    TopOffset = 0
                    LeftOffset = 0
                End If
                ' TopLevel is False so the popup can sit inside this form as a child control. It
                ' starts one pixel above the field's bottom edge and runs to the right edge of TC.
                ' For example, Left 120, LeftOffset 10 and TC.Right 800 give a width of 670.
                Dim temp As New SHOW With {
                    .TopLevel = False,
                    .Pro_TextBox = sender,
                    .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right,
                    .Location = New Point(sender.Left + LeftOffset, TopOffset + sender.Bottom - 1),
                    .Width = TC.Right - sender.Left - LeftOffset
                }
                ' The grid inside the popup is found by the control name "dgv", so the handlers
                ' below can be attached to it.
                Dim DGV As CustomDataGridView = TryCast(temp.Controls("dgv"), CustomDataGridView)
                ' A new SHOW is built on every Enter, so these handlers are attached to that
                ' instance only and do not build up on one shared popup.
                AddHandler temp.FormClosing, AddressOf Temp_Form_Closing
                AddHandler DGV.CellDoubleClick, AddressOf Temp_GridView_CellDoubleClick
                AddHandler DGV.KeyDown, AddressOf Temp_GridView_KeyDown
                ' Each branch sets CTRL, a procedure name and two parameters: the field's trimmed
                ' text, followed by the string "TRUE" or "FALSE". T_ID is the only field that
                ' passes "FALSE".
                If sender Is T_ID Then
                    CTRL = CTRL_KEYPRESS.T_ID
                    With temp
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ITE"
                        .Pro_Param.Add(T_ID.Text.Trim)
                        .Pro_Param.Add("FALSE")
                    End With
                ElseIf sender Is T_ITE_GRO Then
                    CTRL = CTRL_KEYPRESS.T_ITE_GRO
                    With temp
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ITE_GRO"
                        .Pro_Param.Add(T_ITE_GRO.Text.Trim)
                        .Pro_Param.Add("TRUE")
                    End With
                ElseIf sender Is T_UOM Then
                    CTRL = CTRL_KEYPRESS.T_UOM
                    With temp
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_UOM"
                        .Pro_Param.Add(T_UOM.Text.Trim)
                        .Pro_Param.Add("TRUE")
                    End With
                ElseIf sender Is T_VEN Then
                    CTRL = CTRL_KEYPRESS.T_VEN
                    With temp
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_VEN"
                        .Pro_Param.Add(T_VEN.Text.Trim)
                        .Pro_Param.Add("TRUE")
                    End With

                ElseIf sender Is T_IC Then
                    ' All account fields share the procedure DORVOLIO_PRO_DIALOG_MT_ACC and differ only
                    ' in CTRL. Some enum names differ from the field names: T_IC maps to T_ASSET,
                    ' T_REV_RET to T_SALE_RET, T_REV to T_SALE and T_IA to T_ADJ.
                    CTRL = CTRL_KEYPRESS.T_ASSET
                    With temp
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"
                        .Pro_Param.Add(T_IC.Text.Trim)
                        .Pro_Param.Add("TRUE")
                    End With
                ElseIf sender Is T_REV_RET Then
                    CTRL = CTRL_KEYPRESS.T_SALE_RET
                    With temp
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"
                        .Pro_Param.Add(T_REV_RET.Text.Trim)
                        .Pro_Param.Add("TRUE")
                    End With
                ElseIf sender Is T_REV Then
                    CTRL = CTRL_KEYPRESS.T_SALE
                    With temp
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"
                        .Pro_Param.Add(T_REV.Text.Trim)
                        .Pro_Param.Add("TRUE")
                    End With
                ElseIf sender Is T_COGS Then
                    CTRL = CTRL_KEYPRESS.T_COGS
                    With temp
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"
                        .Pro_Param.Add(T_COGS.Text.Trim)
                        .Pro_Param.Add("TRUE")
                    End With
                ElseIf sender Is T_AC1 Then
                    CTRL = CTRL_KEYPRESS.T_AC1
                    With temp
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"
                        .Pro_Param.Add(T_AC1.Text.Trim)
                        .Pro_Param.Add("TRUE")
                    End With
                ElseIf sender Is T_AC2 Then
                    CTRL = CTRL_KEYPRESS.T_AC2
                    With temp
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"
                        .Pro_Param.Add(T_AC2.Text.Trim)
                        .Pro_Param.Add("TRUE")
                    End With
                ElseIf sender Is T_AC3 Then
                    CTRL = CTRL_KEYPRESS.T_AC3
                    With temp
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"
                        .Pro_Param.Add(T_AC3.Text.Trim)
                        .Pro_Param.Add("TRUE")
                    End With
                ElseIf sender Is T_AC4 Then
                    CTRL = CTRL_KEYPRESS.T_AC4
                    With temp
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"
                        .Pro_Param.Add(T_AC4.Text.Trim)
                        .Pro_Param.Add("TRUE")
                    End With
                ElseIf sender Is T_AC5 Then
                    CTRL = CTRL_KEYPRESS.T_AC5
                    With temp
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"
                        .Pro_Param.Add(T_AC5.Text.Trim)
                        .Pro_Param.Add("TRUE")
                    End With
                ElseIf sender Is T_IA Then
                    CTRL = CTRL_KEYPRESS.T_ADJ
                    With temp
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"
                        .Pro_Param.Add(T_IA.Text.Trim)
                        .Pro_Param.Add("TRUE")
                    End With
                ElseIf sender Is T_IU Then
                    CTRL = CTRL_KEYPRESS.T_IU
                    With temp
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"
                        .Pro_Param.Add(T_IU.Text.Trim)
                        .Pro_Param.Add("TRUE")
                    End With
                ElseIf sender Is T_UR Then
                    CTRL = CTRL_KEYPRESS.T_UR
                    With temp
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"
                        .Pro_Param.Add(T_UR.Text.Trim)
                        .Pro_Param.Add("TRUE")
                    End With
                ElseIf sender Is T_DD Then
                    CTRL = CTRL_KEYPRESS.T_DD
                    With temp
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"
                        .Pro_Param.Add(T_DD.Text.Trim)
                        .Pro_Param.Add("TRUE")
                    End With
                ElseIf sender Is T_AD Then
                    CTRL = CTRL_KEYPRESS.T_AD
                    With temp
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"
                        .Pro_Param.Add(T_AD.Text.Trim)
                        .Pro_Param.Add("TRUE")
                    End With
                ElseIf sender Is T_DE Then
                    CTRL = CTRL_KEYPRESS.T_DE
                    With temp
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"
                        .Pro_Param.Add(T_DE.Text.Trim)
                        .Pro_Param.Add("TRUE")
                    End With
                ElseIf sender Is T_LOC Then
                    CTRL = CTRL_KEYPRESS.T_LOC
                    With temp
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_LOC"
                        .Pro_Param.Add(T_LOC.Text.Trim)
                        .Pro_Param.Add("TRUE")
                    End With
                ElseIf sender Is T_ITE_OTL Then
                    CTRL = CTRL_KEYPRESS.T_ITE_OTL
                    With temp
                        ' The outlet lookup uses a POS_ procedure, unlike the DORVOLIO_ procedures used
                        ' by the other fields.
                        .Pro_ProcedureName = "POS_PRO_DIALOG_MT_ITE_OTL"
                        .Pro_Param.Add(T_ITE_OTL.Text.Trim)
                        .Pro_Param.Add("TRUE")
                    End With
                End If
                ' The popup is added to the form before Show so it renders as a child control.
                ' BringToFront places it above the controls it overlaps.
                With temp
                    Me.Controls.Add(temp)
                    .BringToFront()
                    .Show()
                    ' Moving focus into the grid makes the field lose focus. That is what fires
                    ' T_IC_Leave for account fields, which is why IsEnter was set before this
                    ' point.
                    .DGV.Focus()
                    ' RowCount is read straight after Show. With no rows the popup is closed and
                    ' Data_Not_Found is reported. With exactly one row that row is picked
                    ' automatically. With two or more rows the popup stays open for the user to
                    ' choose.
                    Select Case .DGV.RowCount
                        Case 0
                            IsEnter = False
                            ' Close raises the popup's FormClosing event, so Temp_Form_Closing
                            ' also runs on this no-result path.
                            .Close()
                            Call Loading_Message(MSG_TYPE.Err, MSG_KEY.Data_Not_Found)
                        Case 1
                            ' The single row goes through DoubleClick_KeyPress with the same grid,
                            ' so an automatic pick takes the same path as a user's pick.
                            DoubleClick_KeyPress(DGV)
                    End Select
                End With
            End If
        Catch ex As Exception
            ' The exception text is passed to the message so the user sees the cause.
            Loading_Message(MSG_TYPE.Error, MSG_KEY.Show, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Handles Leave for the same 15 account fields that KeyPress marks with IsEnter. If the flag
    ''' is set, the call only consumes it. Otherwise the trimmed text is looked up as an exact
    ''' var_id. A match rewrites the field with the stored id and fills the matching _NAME label,
    ''' and no match clears both. For example, typing " 1100 " and tabbing away queries var_id =
    ''' "1100". If that id exists, the field shows "1100" and the label shows its var_name.
    ''' </summary>
    Public Sub T_IC_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles T_IC.Leave, T_REV.Leave, T_REV_RET.Leave, T_COGS.Leave, T_AC1.Leave, T_AC2.Leave, T_AC3.Leave, T_AC4.Leave, T_AC5.Leave, T_IA.Leave, T_IU.Leave, T_UR.Leave, T_DD.Leave, T_AD.Leave, T_DE.Leave
        If IsEnter = True Then
            ' The flag is cleared after one use, so only the Leave caused by opening the popup is
            ' skipped and later Leaves validate again.
            IsEnter = False
        Else
            ' COALESCE turns NULL id or name values into empty strings, so the Item values
            ' assigned to Text below are strings rather than DBNull. The filter is given as
            ' column, operator and value.
            Dim dt As DataTable = GetTable("dorvolio_mt_acc",
                                           "COALESCE(var_id,'') AS 'var_id',COALESCE(var_name,'') AS 'var_name'",
                                           Nothing, {"var_id", "=", sender.Text.Trim}, Nothing, Nothing)
            ' Only the first returned row is used if several match.
            If dt.Rows.Count > 0 Then
                If sender Is T_IC Then
                    ' The field is overwritten with the id as stored, so stray spaces the user
                    ' typed do not remain.
                    T_IC.Text = dt(0).Item(0)
                    T_IC_NAME.Text = dt(0).Item(1)
                ElseIf sender Is T_REV Then
                    T_REV.Text = dt(0).Item(0)
                    T_REV_NAME.Text = dt(0).Item(1)
                ElseIf sender Is T_REV_RET Then
                    T_REV_RET.Text = dt(0).Item(0)
                    T_REV_RET_NAME.Text = dt(0).Item(1)
                ElseIf sender Is T_COGS Then
                    T_COGS.Text = dt(0).Item(0)
                    T_COGS_NAME.Text = dt(0).Item(1)
                ElseIf sender Is T_AC1 Then
                    T_AC1.Text = dt(0).Item(0)
                    T_AC1_NAME.Text = dt(0).Item(1)
                ElseIf sender Is T_AC2 Then
                    T_AC2.Text = dt(0).Item(0)
                    T_AC2_NAME.Text = dt(0).Item(1)
                ElseIf sender Is T_AC3 Then
                    T_AC3.Text = dt(0).Item(0)
                    T_AC3_NAME.Text = dt(0).Item(1)
                ElseIf sender Is T_AC4 Then
                    T_AC4.Text = dt(0).Item(0)
                    T_AC4_NAME.Text = dt(0).Item(1)
                ElseIf sender Is T_AC5 Then
                    T_AC5.Text = dt(0).Item(0)
                    T_AC5_NAME.Text = dt(0).Item(1)
                ElseIf sender Is T_IA Then
                    T_IA.Text = dt(0).Item(0)
                    T_IA_NAME.Text = dt(0).Item(1)
                ElseIf sender Is T_IU Then
                    T_IU.Text = dt(0).Item(0)
                    T_IU_NAME.Text = dt(0).Item(1)
                ElseIf sender Is T_UR Then
                    T_UR.Text = dt(0).Item(0)
                    T_UR_NAME.Text = dt(0).Item(1)
                ElseIf sender Is T_DD Then
                    T_DD.Text = dt(0).Item(0)
                    T_DD_NAME.Text = dt(0).Item(1)
                ElseIf sender Is T_AD Then
                    T_AD.Text = dt(0).Item(0)
                    T_AD_NAME.Text = dt(0).Item(1)
                ElseIf sender Is T_DE Then
                    T_DE.Text = dt(0).Item(0)
                    T_DE_NAME.Text = dt(0).Item(1)
                End If
            Else
                ' With no matching account, both the code and its name label are emptied, so an
                ' unknown code does not stay in the field after focus leaves.
                If sender Is T_IC Then
                    T_IC.Text = ""
                    T_IC_NAME.Text = ""
                ElseIf sender Is T_REV Then
                    T_REV.Text = ""
                    T_REV_NAME.Text = ""
                ElseIf sender Is T_REV_RET Then
                    T_REV_RET.Text = ""
                    T_REV_RET_NAME.Text = ""
                ElseIf sender Is T_COGS Then
                    T_COGS.Text = ""
                    T_COGS_NAME.Text = ""
                ElseIf sender Is T_AC1 Then
                    T_AC1.Text = ""
                    T_AC1_NAME.Text = ""
                ElseIf sender Is T_AC2 Then
                    T_AC2.Text = ""
                    T_AC2_NAME.Text = ""
                ElseIf sender Is T_AC3 Then
                    T_AC3.Text = ""
                    T_AC3_NAME.Text = ""
                ElseIf sender Is T_AC4 Then
                    T_AC4.Text = ""
                    T_AC4_NAME.Text = ""
                ElseIf sender Is T_AC5 Then
                    T_AC5.Text = ""
                    T_AC5_NAME.Text = ""
                ElseIf sender Is T_IA Then
                    T_IA.Text = ""
                    T_IA_NAME.Text = ""
                ElseIf sender Is T_IU Then
                    T_IU.Text = ""
                    T_IU_NAME.Text = ""
                ElseIf sender Is T_UR Then
                    T_UR.Text = ""
                    T_UR_NAME.Text = ""
                ElseIf sender Is T_DD Then
                    T_DD.Text = ""
                    T_DD_NAME.Text = ""
                ElseIf sender Is T_AD Then
                    T_AD.Text = ""
                    T_AD_NAME.Text = ""
                ElseIf sender Is T_DE Then
                    T_DE.Text = ""
                    T_DE_NAME.Text = ""
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Runs each time one of the four grids shows an editing control, storing that control in
    ''' TXT_GRID so OnKeyDownCell can be attached to it.
    ''' </summary>
    Public Sub DGV_EditingControlShowing(ByVal sender As Object, ByVal e As DataGridViewEditingControlShowingEventArgs) Handles DGV1.EditingControlShowing, DGV2.EditingControlShowing, DGV3.EditingControlShowing, DGV_ADDON.EditingControlShowing
        TXT_GRID = TryCast(e.Control, TextBox)
        ' The grid can reuse its editing TextBox across cells, so OnKeyDownCell is removed first
        ' to keep exactly one subscription. A control with no handle yet has not been shown
        ' before, so it has no earlier subscription to remove.
        If TXT_GRID.IsHandleCreated = True Then
            RemoveHandler TXT_GRID.KeyDown, AddressOf OnKeyDownCell
        End If
        ' Attached every time an editor is shown, after any earlier subscription has been removed
        ' above.
        AddHandler TXT_GRID.KeyDown, AddressOf OnKeyDownCell
    End Sub
#End Region

End Class
