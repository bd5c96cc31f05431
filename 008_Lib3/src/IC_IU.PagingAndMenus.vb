' Drives a record-browsing form. The navigation buttons and the ID lookup move a shared record
' index, and then Pagination reloads the detail grid for the current ID and type, resets the menu
' items through MyStatus and refreshes the attachment item. MyStatus first disables every
' status-dependent menu item and then re-enables a set chosen by the status label, so it must run
' after the status has been loaded. Menu clicks are dispatched by sender to separate click
' routines. Pressing Enter in the ID or class box opens an embedded lookup list whose selection is
' handled by event handlers wired up here.
Imports CustomClass
Imports CustomClass.CustomModule
Partial Public Class IC_IU
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Declared WithEvents so handlers can bind to it; Pagination hides it once a stored record is
    ''' shown.
    ''' </summary>
    Private WithEvents BTN_GRID As System.Windows.Forms.Button

    ''' <summary>
    ''' The record loads only when Num exists in the var_id column; otherwise nothing on the form
    ''' changes, including the grid.
    ''' </summary>
    Public Sub Pagination(ByVal Num As String, ByVal Type As String)
        If Exist("dorvolio_ic_iu", "var_id", {"var_id", "=", Num}, New String() {}, False) Then

            Dim DS As DataSet = GetProcedure("DORVOLIO_PRO_LOAD_DETAIL",
                                             "P1", "IC-IU",
                                             "P2", Type,
                                             "P3", Num)

            ' The grid is cleared before the refill so rows from the previous record do not
            ' remain; each row of the first result table is then added through VIEW_DETAIL.
            DGV.Rows.Clear()
            DS.Tables(0).Rows.Cast(Of DataRow).ToList().ForEach(Sub(r)
                                                                    VIEW_DETAIL(r)
                                                                End Sub)


            M_SAVE.Tag = "SAVE"

            BTN_GRID.Visible = False
            Enable(True)
            ' MyStatus runs after the detail load so it sees the current status label, and the
            ' attachment call that follows uses the same status.
            Call MyStatus()
            ' The attachment folder is "IC_IU\" plus the trimmed ID, so an ID of A01 gives
            ' IC_IU\A01.
            MyAttachFile("IC_IU\" + T_ID.Text.Trim(), L_STATUS.Text.Trim(), M_ATTACH)
        End If
    End Sub

    Public Sub MyStatus()

        ' Everything is disabled first so states from a previous record do not carry over; a
        ' status other than OPEN or POSTED (compared in upper case) leaves all of these items
        ' disabled.
        EnableCtrl(False, M_SAVE, M_DELETE,
                          M_PRINT, M_ATTACH, M_COPY, M_COPY_1, M_COPY_2, M_ACTION, M_ACTION_1, M_ACTION_2, M_VIEW)

        Select Case L_STATUS.Text.ToUpper
            Case "OPEN"
                ' OPEN enables editing and deleting but not M_ACTION_2 or M_VIEW, and the action
                ' item becomes Post.
                EnableCtrl(True, M_SAVE, M_DELETE,
                             M_PRINT, M_ATTACH, M_COPY, M_COPY_1, M_COPY_2, M_ACTION, M_ACTION_1)
                M_ACTION_1.Text = "Post"
                M_ACTION_1.Tag = "POST"

            Case "POSTED"
                ' POSTED drops save and delete, adds M_ACTION_2 and M_VIEW, and relabels the
                ' action as Repost with the tag RE-POST.
                EnableCtrl(True, M_PRINT, M_ATTACH, M_COPY,
                                      M_COPY_1, M_ACTION, M_ACTION_1, M_ACTION_2, M_VIEW)
                M_ACTION_1.Text = "Repost"
                M_ACTION_1.Tag = "RE-POST"
        End Select
    End Sub


    ''' <summary>
    ''' Returns a two-element list: element 0 is the first cell of the first result table, or "" if
    ''' it has no rows, and element 1 is the first cell of the second table, or 0. P6 passes the
    ''' trimmed currency text.
    ''' </summary>
    Public Function MyDefUomAndPrice(ByVal P3 As String, ByVal P4 As String) As List(Of Object)
        Dim DS As DataSet
        Dim List_Obj As New List(Of Object)

        DS = GetProcedure("DORVOLIO_PRO_LOAD_DEF_UOM",
                          "P1", "IC-IU",
                          "P2", "",
                          "P3", P3,
                          "P4", P4,
                          "P5", "",
                          "P6", Me.T_CUR.Text.Trim())
        If DS.Tables(0).Rows.Count > 0 Then
            List_Obj.Add(DS.Tables(0)(0)(0))
        Else
            List_Obj.Add("")
        End If
        If DS.Tables(1).Rows.Count > 0 Then
            List_Obj.Add(DS.Tables(1)(0)(0))
        Else
            List_Obj.Add(0)
        End If

        Return List_Obj
    End Function

    ''' <summary>
    ''' Returns the first two columns of the first row of the first result table; there is no row
    ''' check, so an empty result raises an exception in the caller.
    ''' </summary>
    Public Function BatchLoc(ByVal P1 As String) As String()
        Dim DT As DataTable

        Dim DS As DataSet = GetProcedure("DORVOLIO_PRO_LOAD_BATCH",
                                         "P1", P1)
        DT = DS.Tables(0)
        Return {DT(0)(0), DT(0)(1)}
    End Function

    ''' <summary>
    ''' Each button moves the record index with one of the MOVE routines, using the form's table
    ''' settings and the IC_IU offset slot; the final Else branch covers B_L. Pagination then
    ''' reloads from the current T_ID and C_TYPE text, and any error is shown as a system message.
    ''' </summary>
    Sub Pagination_Click(ByVal sender As Object, ByVal e As EventArgs) Handles B_L.Click, B_F.Click, B_P.Click, B_N.Click
        Try
            If sender Is B_F Then
                MOVE_F(TableName, Field, OrderBy, OFFSET.IC_IU, Ctr, Cond)
            ElseIf sender Is B_P Then
                MOVE_P(TableName, Field, OrderBy, OFFSET.IC_IU, Ctr, Cond)
            ElseIf sender Is B_N Then
                MOVE_N(TableName, Field, OrderBy, OFFSET.IC_IU, Ctr, Cond)
            Else
                MOVE_L(TableName, Field, OrderBy, OFFSET.IC_IU, Ctr, Cond)
            End If
            Call Pagination(Me.T_ID.Text.Trim, Me.C_TYPE.Text.Trim)
        Catch ex As Exception
            Loading_Message(MSG_TYPE.System, MSG_KEY.Exception, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Dispatches purely by sender identity; senders that match no branch do nothing.
    ''' </summary>
    Sub Menu_Click(ByVal sender As Object, ByVal e As EventArgs) Handles M_DELETE.Click, M_CLOSE.Click, M_PRINT.Click, M_SAVE.Click, M_ATTACH.Click, M_NEW.Click, M_ACTION_1.Click, M_ACTION_2.Click, M_COPY_1.Click, M_COPY_2.Click, M_VIEW.Click, M_TEMPLATE.Click
        If sender Is M_NEW Then
            Call Click_New()
        ElseIf sender Is M_SAVE Then
            Call Click_Save()
        ElseIf sender Is M_DELETE Then
            Call Click_Delete()
        ElseIf sender Is M_PRINT Then
            Call Click_Preview()
        ElseIf sender Is M_COPY_1 Then
            Call Click_Copy_To()
        ElseIf sender Is M_COPY_2 Then
            Call Click_Copy_From()
        ElseIf sender Is M_ACTION_1 Then
            Call Click_Post()
        ElseIf sender Is M_ACTION_2 Then
            Call Click_Post_Delete()
        ElseIf sender Is M_VIEW Then
            Call Click_View()
        ElseIf sender Is M_TEMPLATE Then
            Call Click_Template()
        ElseIf sender Is M_ATTACH Then
            ' The upload dialog receives the folder name and the record ID; after it closes,
            ' MyAttachFile runs again so the attachment item reflects any new files.
            Using MT As New MT.MT_UPLOAD
            With MT
                .Param.Add("IC_IU")
                .Param.Add(Me.T_ID.Text.Trim)
                .ShowDialog()
                MyAttachFile("IC_IU\" + Me.T_ID.Text.Trim, Me.L_STATUS.Text.Trim, Me.M_ATTACH)
            End With
            End Using
        ElseIf sender Is M_CLOSE Then
            Me.Close()
        End If
    End Sub

    Sub ComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles C_TYPE.SelectedIndexChanged
        If sender Is C_TYPE Then
            ' Reapplies the grid settings for the newly selected type.
            GridProperty("IC-IU", Me.C_TYPE.Text.Trim, Me.DGV)
        End If
    End Sub

    Sub Button_Click(ByVal sender As Object, ByVal e As EventArgs) Handles B_ID.Click, B_CLA.Click
        Try
            ' On OK, the selected row's first cell is converted by INDEX_NUM into the IC_IU slot
            ' of ARR_INDEX. B_N is then clicked programmatically, which runs MOVE_N and reloads
            ' the record through Pagination.
            If sender Is B_ID Then
                Using Show As New DIALOG
                With Show
                    .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_IC_IU"
                    .Pro_Param.Add(Me.T_ID.Text.Trim)
                    If .ShowDialog = DialogResult.OK Then
                        With .dgv.SelectedRows(0)
                            ARR_INDEX(OFFSET.IC_IU) = INDEX_NUM("dorvolio_ic_iu", .Cells(0).Value)
                        End With
                        Me.B_N.PerformClick()
                    End If
                End With
                End Using
            ElseIf sender Is B_CLA Then
                ' With Pro_AddNew set, the dialog can return Yes, which calls MyAddNewClass; OK
                ' copies the code and name from the first two cells of the selected row.
                Using FRM As New DIALOG
                With FRM
                    .Pro_AddNew = True
                    .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CLA"
                    .Pro_Param.Add(T_CLA.Text.Trim)
                    .Pro_Param.Add("TRUE")
                    .ShowDialog()
                    Select Case .DialogResult
                        Case DialogResult.OK
                            With .dgv.SelectedRows(0)
                                Me.T_CLA.Text = .Cells(0).Value
                                Me.T_CLA_NAME.Text = .Cells(1).Value
                            End With
                        Case DialogResult.Yes
                            Call MyAddNewClass(Nothing)
                    End Select

                End With
                End Using

            End If


        Catch ex As Exception
            Loading_Message(MSG_TYPE.System, MSG_KEY.Exception, ex.Message)
        End Try
    End Sub


    Public Sub TextBox_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles T_ID.KeyPress, T_CLA.KeyPress
        Try

            ' Only the Enter key opens the lookup; other keys pass through unchanged.
            If e.KeyChar = Chr(Keys.Enter) Then
                Dim LookupForm As New SHOW
                With LookupForm
                    ' The lookup is made non-top-level so it can be added to this form's Controls,
                    ' placed just below the sender box and stretched to the grid's right edge.
                    .TopLevel = False
                    .Pro_TextBox = sender
                    .Anchor = (AnchorStyles.Top Or AnchorStyles.Left) Or AnchorStyles.Bottom Or AnchorStyles.Right
                    .Location = New Point(sender.Left, sender.Bottom - 1)
                    .Width = Me.DGV.Right - sender.Left
                End With

                Dim TEMP_DGV As CustomDataGridView = TryCast(LookupForm.Controls("dgv"), CustomDataGridView)

                AddHandler LookupForm.FormClosing, AddressOf Temp_Form_Closing
                AddHandler TEMP_DGV.CellDoubleClick, AddressOf Temp_GridView_CellDoubleClick
                AddHandler TEMP_DGV.KeyDown, AddressOf Temp_GridView_KeyDown
                AddHandler LookupForm.B_ADD.Click, AddressOf Temp_AddNew

                If sender Is T_ID Then
                    ' CTRL records which box opened the lookup, so the shared handlers attached
                    ' above know where to put the selection.
                    CTRL = CTRL_KEYPRESS.T_ID
                    LookupForm.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_IC_IU"
                    LookupForm.Pro_Param.Add(T_ID.Text.Trim)

                ElseIf sender Is T_CLA Then
                    CTRL = CTRL_KEYPRESS.T_CLA
                    LookupForm.Pro_AddNew = True
                    LookupForm.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CLA"
                    LookupForm.Pro_Param.Add(T_CLA.Text.Trim)
                    LookupForm.Pro_Param.Add("TRUE")

                End If

                With LookupForm
                    Me.Controls.Add(LookupForm)
                    .BringToFront()
                    .Show()
                    .DGV.Focus()
                    ' With no rows the lookup closes and shows a no-items message; with exactly
                    ' one row that row is taken at once through DoubleClick_KeyPress; with more
                    ' rows the list stays open for the user to choose.
                    Select Case .DGV.RowCount
                        Case 0
                            .Close()
                            Loading_Message(MSG_TYPE.Messagebox, MSG_KEY.No_Items)
                        Case 1
                            DoubleClick_KeyPress(TEMP_DGV)
                    End Select
                End With

            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.System, MSG_KEY.Exception, ex.Message)
        End Try


    End Sub


End Class
