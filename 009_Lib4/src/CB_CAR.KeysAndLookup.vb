' Opens a lookup list just under a text box when Enter is pressed, fills it from a stored
' procedure chosen by which box sent the key, and writes the picked row back into this form.
' TextBox_KeyPress records the sending box in CTRL, and the handlers it attaches for closing,
' double click, Enter in the grid and add new all read CTRL later to decide which fields to fill,
' which add-new routine to run and where focus returns. Those handlers find the open list again
' through Controls("SHOW"). An empty result closes the list with a warning, and a single row is
' picked at once.
Imports System.Windows.Forms
Imports CustomClass
Imports CustomClass.CustomModule


Partial Public Class CB_CAR
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Only Enter acts, and each press builds a new SHOW list with its own handlers attached.
    ''' </summary>
    Public Sub TextBox_KeyPress(sender As Object, e As KeyPressEventArgs) Handles T_ID.KeyPress, T_CLA.KeyPress, T_ACC_PRE.KeyPress, T_ACC.KeyPress, T_EMP.KeyPress, T_METH.KeyPress
        Try
            Dim ListLeft As Integer
            If e.KeyChar = Chr(Keys.Enter) Then
                ListLeft = sender.Left
                ' The payment method list is aligned with T_ACC's left edge rather than its own.
                If sender Is T_METH Then '- SEARCH METHOD TIEN MAT - CHUYEN KHOAN
                    ListLeft = T_ACC.Left
                End If



                Dim SHOW = New SHOW
                ' With TopLevel off, the list is hosted as a child control of this form. It sits
                ' one pixel over the sender's bottom edge and stretches to the right edge of
                ' T_DESC.
                SHOW.TopLevel = False
                SHOW.Pro_TextBox = sender
                SHOW.Anchor = AnchorStyles.Left + AnchorStyles.Right + AnchorStyles.Top + AnchorStyles.Bottom
                SHOW.Location = New Point(ListLeft, sender.Bottom - 1)
                SHOW.Width = T_DESC.Right - ListLeft

                ' If "dgv" is not a CustomDataGridView, Temp_gv is Nothing and the AddHandler
                ' below throws, which the Catch reports.
                Dim Temp_gv As CustomDataGridView = TryCast(SHOW.Controls("dgv"), CustomDataGridView)
                AddHandler SHOW.FormClosing, AddressOf Temp_Form_Closing
                AddHandler Temp_gv.CellDoubleClick, AddressOf Temp_GridView_CellDoubleClick
                AddHandler Temp_gv.KeyDown, AddressOf Temp_GridView_KeyDown
                AddHandler SHOW.B_ADD.Click, AddressOf Temp_AddNew

                ' The first parameter is always the trimmed typed text. Every lookup except T_ID
                ' also passes "TRUE" and enables add new. Both account boxes use the same
                ' procedure, so only CTRL tells which box gets the result.
                If sender Is T_ID Then
                    CTRL = CTRL_KEYPRESS.T_ID
                    SHOW.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_CB_CAR"
                    SHOW.Pro_Param.Add(T_ID.Text.Trim)

                ElseIf sender Is T_EMP Then
                    CTRL = CTRL_KEYPRESS.T_PER_ID
                    SHOW.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_EMP"
                    SHOW.Pro_AddNew = True
                    SHOW.Pro_Param.Add(T_EMP.Text.Trim)
                    SHOW.Pro_Param.Add("TRUE")

                ElseIf sender Is T_ACC Then
                    CTRL = CTRL_KEYPRESS.T_ACC
                    SHOW.Pro_AddNew = True
                    SHOW.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"
                    SHOW.Pro_Param.Add(T_ACC.Text.Trim())
                    SHOW.Pro_Param.Add("TRUE")

                ElseIf sender Is T_ACC_PRE Then
                    CTRL = CTRL_KEYPRESS.T_ACC_PRE
                    SHOW.Pro_AddNew = True
                    SHOW.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"
                    SHOW.Pro_Param.Add(T_ACC_PRE.Text.Trim())
                    SHOW.Pro_Param.Add("TRUE")

                ElseIf sender Is T_CLA Then
                    CTRL = CTRL_KEYPRESS.T_CLA
                    SHOW.Pro_AddNew = True
                    SHOW.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CLA"
                    SHOW.Pro_Param.Add(T_CLA.Text.Trim())
                    SHOW.Pro_Param.Add("TRUE")

                ElseIf sender Is T_METH Then
                    CTRL = CTRL_KEYPRESS.T_METH
                    SHOW.Pro_AddNew = True
                    SHOW.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_PMT_METH"
                    SHOW.Pro_Param.Add(T_METH.Text.Trim())
                    SHOW.Pro_Param.Add("TRUE")
                End If
                With SHOW
                    Me.Controls.Add(SHOW)
                    .BringToFront()
                    .Show()
                    .DGV.Focus()
                    ' With zero rows, the list closes, which also returns focus through
                    ' Temp_Form_Closing, and then a warning is shown. With exactly one row, it is
                    ' taken as if double clicked. With more rows, the list stays open for the
                    ' user.
                    Select Case .DGV.RowCount
                        Case 0
                            .Close()
                            Loading_Message(MSG_TYPE.WARNING, MSG_KEY.NO_INFORMATION)
                        Case 1
                            DoubleClick_KeyPress(Temp_gv)
                    End Select
                End With
            End If
        Catch ex As Exception
            ' Any failure while building or showing the list ends up here as an error message.
            Loading_Message(MSG_TYPE.ERROR_, MSG_KEY.ERROR_, {ex.Message})
        End Try
    End Sub

    ''' <summary>
    ''' Any key up in T_RF recomputes the master totals.
    ''' </summary>
    Public Sub T_RATE_MyKeyUp(sender As Object, e As KeyEventArgs) Handles T_RF.MyKeyUp
        Calculate_Master()
    End Sub



    ''' <summary>
    ''' T_PER_ID is the value used for the T_EMP box. Every other value matches its box name.
    ''' </summary>
    Public Enum CTRL_KEYPRESS
        T_ID
        T_PER_ID
        T_METH
        T_ACC
        T_ACC_PRE
        T_CLA
    End Enum

    ''' <summary>
    ''' The list is closed before the add-new routine runs. CTRL value T_ID has no case, so for it
    ''' the list only closes.
    ''' </summary>
    Public Sub Temp_AddNew(sender As Object, e As EventArgs)
        Dim _Form As Form = TryCast(Controls("SHOW"), Form)
        _Form.Close()
        Refresh()
        Select Case CTRL
            Case CTRL_KEYPRESS.T_PER_ID
                MyAddNewEmployee()
            Case CTRL_KEYPRESS.T_CLA
                MyAddNewClass()
            Case CTRL_KEYPRESS.T_ACC
                MyAddNewAccount(T_ACC)
            Case CTRL_KEYPRESS.T_ACC_PRE
                MyAddNewAccount(T_ACC_PRE)
            Case CTRL_KEYPRESS.T_METH
                MyAddNewMethod()
        End Select
    End Sub
    Public Sub Temp_GridView_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs)
        ' Header cells report -1 as an index, so clicks on them are ignored.
        If Not e.RowIndex = -1 And Not e.ColumnIndex = -1 Then
            DoubleClick_KeyPress(sender)
        End If
    End Sub
    Public Sub Temp_GridView_KeyDown(sender As Object, e As KeyEventArgs)
        Select Case e.KeyCode
            Case Keys.Enter
                DoubleClick_KeyPress(sender)
        End Select
    End Sub
    ''' <summary>
    ''' Puts focus back on the box that opened the list, for both a pick and a plain close.
    ''' </summary>
    Public Sub Temp_Form_Closing(sender As Object, e As FormClosingEventArgs)
        Select Case CTRL
            Case CTRL_KEYPRESS.T_ID
                T_ID.Focus()
            Case CTRL_KEYPRESS.T_PER_ID
                T_EMP.Focus()
            Case CTRL_KEYPRESS.T_METH
                T_METH.Focus()
            Case CTRL_KEYPRESS.T_ACC
                T_ACC.Focus()
            Case CTRL_KEYPRESS.T_ACC_PRE
                T_ACC_PRE.Focus()
            Case CTRL_KEYPRESS.T_CLA
                T_CLA.Focus()
        End Select
    End Sub
    ''' <summary>
    ''' Acts only on the first selected row and does nothing when no row is selected. Column 0 is
    ''' written to the code box and, where present, column 1 to the name box.
    ''' </summary>
    Public Sub DoubleClick_KeyPress(sender As Object)
        Dim _Form As Form = TryCast(Controls("SHOW"), Form)
        Dim DGV As CustomDataGridView = TryCast(sender, CustomDataGridView)
        If DGV.SelectedRows.Count > 0 Then
            Dim Picked As DataGridViewRow = DGV.SelectedRows(0)
            Select Case CTRL
                Case CTRL_KEYPRESS.T_ID
                    ' ARR_INDEX(OFFSET.CB_CAR) is set before B_N is clicked, and the list is closed last.
                    ARR_INDEX(OFFSET.CB_CAR) = INDEX_NUM("dorvolio_cb_car", Picked.Cells(0).Value, 1)
                    B_N.PerformClick()
                    _Form.Close()
                Case CTRL_KEYPRESS.T_PER_ID
                    T_EMP.Text = Picked.Cells(0).Value
                    T_EMP_NAME.Text = Picked.Cells(1).Value
                    _Form.Close()
                Case CTRL_KEYPRESS.T_METH
                    T_METH.Text = Picked.Cells(0).Value
                    _Form.Close()
                Case CTRL_KEYPRESS.T_ACC
                    T_ACC.Text = Picked.Cells(0).Value
                    T_ACC_NAME.Text = Picked.Cells(1).Value
                    ' The account row's Currency column fills T_CUR before the totals are
                    ' recalculated and MyCurrency(2) runs.
                    T_CUR.Text = Picked.Cells("Currency").Value
                    Calculate_Master()
                    MyCurrency(2)
                    _Form.Close()
                Case CTRL_KEYPRESS.T_ACC_PRE
                    T_ACC_PRE.Text = Picked.Cells(0).Value
                    T_ACC_PRE_NAME.Text = Picked.Cells(1).Value
                    _Form.Close()
                Case CTRL_KEYPRESS.T_CLA
                    T_CLA.Text = Picked.Cells(0).Value
                    T_CLA_NAME.Text = Picked.Cells(1).Value
                    _Form.Close()
            End Select
        End If

    End Sub
End Class
