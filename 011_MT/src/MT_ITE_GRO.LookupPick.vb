' Fills this form's paired account fields, each a code box plus a matching _NAME box, and moves
' between records. A code and name arrive either from a row picked in a popup grid or from looking
' up a typed code in dorvolio_mt_acc when the code box loses focus. The shared CTRL value records
' which field the popup is serving. It decides both where a picked row is written and which box
' gets focus back when the popup closes. The GRID_FIND mode jumps the form to the chosen record
' instead. The First, Previous, Next and Last buttons move through TableName and then call
' MyPagination.
Imports CustomClass
Imports CustomClass.CustomModule
Imports CustomClass.CustomFunction
Partial Public Class MT_ITE_GRO
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shaped as a grid KeyDown handler. Enter takes the same path as a double-click pick, and
    ''' every other key is ignored.
    ''' </summary>
    Public Sub Temp_GridView_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
        Select Case e.KeyCode
            Case Keys.Enter
                DoubleClick_KeyPress(sender)
        End Select
    End Sub
    ''' <summary>
    ''' Shaped as a FormClosing handler for the popup. It sends focus back to the box named by CTRL,
    ''' so the user continues from the field the lookup was opened for.
    ''' </summary>
    Public Sub Temp_Form_Closing(ByVal sender As Object, ByVal e As FormClosingEventArgs)
        Select Case CTRL
            Case CTRL_KEYPRESS.T_IC
                Me.T_IC.Focus()
            Case CTRL_KEYPRESS.T_REV
                Me.T_REV.Focus()
            Case CTRL_KEYPRESS.T_REV_RET
                Me.T_REV_RET.Focus()
            Case CTRL_KEYPRESS.T_COGS
                Me.T_COGS.Focus()
            Case CTRL_KEYPRESS.T_AC1
                Me.T_AC1.Focus()
            Case CTRL_KEYPRESS.T_AC2
                Me.T_AC2.Focus()
            Case CTRL_KEYPRESS.T_AC3
                Me.T_AC3.Focus()
            Case CTRL_KEYPRESS.T_AC4
                Me.T_AC4.Focus()
          
            Case CTRL_KEYPRESS.T_AC5
                Me.T_AC5.Focus()
            Case CTRL_KEYPRESS.T_IA
                Me.T_IA.Focus()
            Case CTRL_KEYPRESS.T_IU
                Me.T_IU.Focus()

           
            Case CTRL_KEYPRESS.T_UR
                Me.T_UR.Focus()
            Case CTRL_KEYPRESS.T_DD
                Me.T_DD.Focus()
            Case CTRL_KEYPRESS.T_AD
                Me.T_AD.Focus()
            Case CTRL_KEYPRESS.T_DE
                Me.T_DE.Focus()
            ' GRID_FIND has no account box of its own, so focus goes to T_ID instead.
            Case CTRL_KEYPRESS.GRID_FIND
                Me.T_ID.Focus()
        End Select
    End Sub
    ''' <summary>
    ''' Copies the first selected row of the sender grid into the pair chosen by CTRL: cell 0
    ''' becomes the code and cell 1 the name. For example, a row ("4100", "Sales") picked while CTRL
    ''' is T_REV puts "4100" in T_REV and "Sales" in T_REV_NAME. With no row selected nothing is
    ''' written and the popup stays open.
    ''' </summary>
    Public Sub DoubleClick_KeyPress(ByVal sender As Object)
        ' The popup is looked up by the name "SHOW" among this form's controls. Only that form is
        ' closed after a pick.
        Dim F As Form = TryCast(Me.Controls("SHOW"), Form)
        ' The sender must be a CustomDataGridView, because GRID is used without a null check.
        Dim GRID As CustomDataGridView = TryCast(sender, CustomDataGridView)
        Dim ROW As DataGridViewRow
        If GRID.SelectedRows.Count > 0 Then
            ROW = GRID.SelectedRows(0)
            Select Case CTRL
                Case CTRL_KEYPRESS.T_IC
                    Me.T_IC.Text = ROW.Cells(0).Value
                    Me.T_IC_NAME.Text = ROW.Cells(1).Value
                Case CTRL_KEYPRESS.T_REV
                    Me.T_REV.Text = ROW.Cells(0).Value
                    Me.T_REV_NAME.Text = ROW.Cells(1).Value
                Case CTRL_KEYPRESS.T_REV_RET
                    Me.T_REV_RET.Text = ROW.Cells(0).Value
                    Me.T_REV_RET_NAME.Text = ROW.Cells(1).Value
                Case CTRL_KEYPRESS.T_COGS
                    Me.T_COGS.Text = ROW.Cells(0).Value
                    Me.T_COGS_NAME.Text = ROW.Cells(1).Value
                Case CTRL_KEYPRESS.T_AC1
                    Me.T_AC1.Text = ROW.Cells(0).Value
                    Me.T_AC1_NAME.Text = ROW.Cells(1).Value
                Case CTRL_KEYPRESS.T_AC2
                    Me.T_AC2.Text = ROW.Cells(0).Value
                    Me.T_AC2_NAME.Text = ROW.Cells(1).Value
                Case CTRL_KEYPRESS.T_AC3
                    Me.T_AC3.Text = ROW.Cells(0).Value
                    Me.T_AC3_NAME.Text = ROW.Cells(1).Value
                Case CTRL_KEYPRESS.T_AC4
                    Me.T_AC4.Text = ROW.Cells(0).Value
                    Me.T_AC4_NAME.Text = ROW.Cells(1).Value
                Case CTRL_KEYPRESS.T_AC5
                    Me.T_AC5.Text = ROW.Cells(0).Value
                    Me.T_AC5_NAME.Text = ROW.Cells(1).Value
                Case CTRL_KEYPRESS.T_IA
                    Me.T_IA.Text = ROW.Cells(0).Value
                    Me.T_IA_NAME.Text = ROW.Cells(1).Value
                Case CTRL_KEYPRESS.T_IU
                    Me.T_IU.Text = ROW.Cells(0).Value
                    Me.T_IU_NAME.Text = ROW.Cells(1).Value

               
                Case CTRL_KEYPRESS.T_UR
                    Me.T_UR.Text = ROW.Cells(0).Value
                    Me.T_UR_NAME.Text = ROW.Cells(1).Value
                Case CTRL_KEYPRESS.T_DD
                    Me.T_DD.Text = ROW.Cells(0).Value
                    Me.T_DD_NAME.Text = ROW.Cells(1).Value
                Case CTRL_KEYPRESS.T_AD
                    Me.T_AD.Text = ROW.Cells(0).Value
                    Me.T_AD_NAME.Text = ROW.Cells(1).Value
                Case CTRL_KEYPRESS.T_DE
                    Me.T_DE.Text = ROW.Cells(0).Value
                    Me.T_DE_NAME.Text = ROW.Cells(1).Value

                Case CTRL_KEYPRESS.GRID_FIND
                    ' Stores the record index for the picked id in slot 34 of ARR_INDEX. This
                    ' happens before the Next button is clicked from code, so the MOVE_N call made
                    ' by that click runs with this value already set.
                    ARR_INDEX(34) = INDEX_NUM("dorvolio_mt_ite_gro", ROW.Cells(0).Value, "")
                    Me.B_N.PerformClick()
                    F.Close()
            End Select
            ' Runs for every CTRL value once a row is selected, closing the popup after the fields
            ' are filled.
            F.Close()
        End If
    End Sub
    ''' <summary>
    ''' One handler serves all fifteen code boxes, and the sender decides which pair is updated.
    ''' Leaving a box checks its trimmed text against var_id in dorvolio_mt_acc. On a match, the
    ''' code box is rewritten with the stored id and the _NAME box gets the stored name. With no
    ''' match, both boxes are cleared, so a code that is not in the table never stays in the field.
    ''' </summary>
    Public Sub T_IC_Leave(sender As Object, e As EventArgs) Handles T_REV_RET.Leave, T_REV.Leave, T_COGS.Leave, T_IC.Leave, T_DE.Leave, _
        T_AD.Leave, T_DD.Leave, T_UR.Leave, T_IU.Leave, T_AC1.Leave, T_AC2.Leave, T_AC3.Leave, T_AC4.Leave, T_AC5.Leave, T_IA.Leave
        ' IsEnter skips exactly one lookup. It is reset here, so the next Leave event validates as
        ' usual.
        If IsEnter = True Then
            IsEnter = False
            Exit Sub
        End If
        ' COALESCE turns null ids or names into empty strings, so the assignments below never
        ' receive DBNull. If several rows match, only the first one is used.
        Dim DT As DataTable = GetTable("dorvolio_mt_acc", "COALESCE(var_id,'') AS 'var_id',COALESCE(var_name,'') AS 'var_name'", Nothing, {"var_id", "=", sender.Text.Trim}, Nothing, Nothing)
        If DT.Rows.Count > 0 Then
            If sender Is Me.T_IC Then
                ' Writing back the stored id also normalizes the typed text. For example, " 4100 "
                ' is trimmed for the query and replaced by "4100" from the row.
                Me.T_IC.Text = DT(0)(0)
                Me.T_IC_NAME.Text = DT(0)(1)

            ElseIf sender Is Me.T_REV Then
                Me.T_REV.Text = DT(0)(0)
                Me.T_REV_NAME.Text = DT(0)(1)
            ElseIf sender Is Me.T_REV_RET Then
                Me.T_REV_RET.Text = DT(0)(0)
                Me.T_REV_RET_NAME.Text = DT(0)(1)
            ElseIf sender Is Me.T_COGS Then
                Me.T_COGS.Text = DT(0)(0)
                Me.T_COGS_NAME.Text = DT(0)(1)
            ElseIf sender Is Me.T_AC1 Then
                Me.T_AC1.Text = DT(0)(0)
                Me.T_AC1_NAME.Text = DT(0)(1)
            ElseIf sender Is Me.T_AC2 Then
                Me.T_AC2.Text = DT(0)(0)
                Me.T_AC2_NAME.Text = DT(0)(1)
            ElseIf sender Is Me.T_AC3 Then
                Me.T_AC3.Text = DT(0)(0)
                Me.T_AC3_NAME.Text = DT(0)(1)
            ElseIf sender Is Me.T_AC4 Then
                Me.T_AC4.Text = DT(0)(0)
                Me.T_AC4_NAME.Text = DT(0)(1)
            ElseIf sender Is Me.T_AC5 Then
                Me.T_AC5.Text = DT(0)(0)
                Me.T_AC5_NAME.Text = DT(0)(1)
            ElseIf sender Is Me.T_IA Then
                Me.T_IA.Text = DT(0)(0)
                Me.T_IA_NAME.Text = DT(0)(1)
            ElseIf sender Is Me.T_IU Then
                Me.T_IU.Text = DT(0)(0)
                Me.T_IU_NAME.Text = DT(0)(1)

            ElseIf sender Is Me.T_UR Then
                Me.T_UR.Text = DT(0)(0)
                Me.T_UR_NAME.Text = DT(0)(1)
            ElseIf sender Is Me.T_DD Then
                Me.T_DD.Text = DT(0)(0)
                Me.T_DD_NAME.Text = DT(0)(1)
            ElseIf sender Is Me.T_AD Then
                Me.T_AD.Text = DT(0)(0)
                Me.T_AD_NAME.Text = DT(0)(1)
            ElseIf sender Is Me.T_DE Then
                Me.T_DE.Text = DT(0)(0)
                Me.T_DE_NAME.Text = DT(0)(1)

            End If
        Else
            ' Clearing both boxes also removes a name that was left over from an earlier valid
            ' code.
            If sender Is Me.T_IC Then
                Me.T_IC.Text = ""
                Me.T_IC_NAME.Text = ""
            ElseIf sender Is Me.T_REV Then
                Me.T_REV.Text = ""
                Me.T_REV_NAME.Text = ""
            ElseIf sender Is Me.T_REV_RET Then
                Me.T_REV_RET.Text = ""
                Me.T_REV_RET_NAME.Text = ""
            ElseIf sender Is Me.T_COGS Then
                Me.T_COGS.Text = ""
                Me.T_COGS_NAME.Text = ""
            ElseIf sender Is Me.T_AC1 Then
                Me.T_AC1.Text = ""
                Me.T_AC1_NAME.Text = ""
            ElseIf sender Is Me.T_AC2 Then
                Me.T_AC2.Text = ""
                Me.T_AC2_NAME.Text = ""
            ElseIf sender Is Me.T_AC3 Then
                Me.T_AC3.Text = ""
                Me.T_AC3_NAME.Text = ""
            ElseIf sender Is Me.T_AC4 Then
                Me.T_AC4.Text = ""
                Me.T_AC4_NAME.Text = ""
            ElseIf sender Is Me.T_AC5 Then
                Me.T_AC5.Text = ""
                Me.T_AC5_NAME.Text = ""
            ElseIf sender Is Me.T_IA Then
                Me.T_IA.Text = ""
                Me.T_IA_NAME.Text = ""
            ElseIf sender Is Me.T_IU Then
                Me.T_IU.Text = ""
                Me.T_IU_NAME.Text = ""

            ElseIf sender Is Me.T_UR Then
                Me.T_UR.Text = ""
                Me.T_UR_NAME.Text = ""
            ElseIf sender Is Me.T_DD Then
                Me.T_DD.Text = ""
                Me.T_DD_NAME.Text = ""
            ElseIf sender Is Me.T_AD Then
                Me.T_AD.Text = ""
                Me.T_AD_NAME.Text = ""
            ElseIf sender Is Me.T_DE Then
                Me.T_DE.Text = ""
                Me.T_DE_NAME.Text = ""
            End If
        End If
    End Sub
    ''' <summary>
    ''' Each button calls its own move routine with the same table, fields, order, offset slot,
    ''' counter and condition. After the move, MyPagination runs.
    ''' </summary>
    Public Sub Pagination_Click(ByVal sender As Object, ByVal e As EventArgs) Handles B_L.Click, B_N.Click, B_P.Click, B_F.Click
        Try
            If sender Is Me.B_F Then
                MOVE_F(TableName, Field, OrderBy, OFFSET.MT_ITE_GRO, Ctr, Cond, 0)
            ElseIf sender Is Me.B_P Then
                MOVE_P(TableName, Field, OrderBy, OFFSET.MT_ITE_GRO, Ctr, Cond, 0)
            ElseIf sender Is Me.B_N Then
                MOVE_N(TableName, Field, OrderBy, OFFSET.MT_ITE_GRO, Ctr, Cond, 0)
            Else
                ' This branch is taken by B_L and by any sender other than the first three
                ' buttons.
                MOVE_L(TableName, Field, OrderBy, OFFSET.MT_ITE_GRO, Ctr, Cond, 0)
            End If
            ' This call is reached only if the move routine did not throw. After an error, the
            ' Catch block runs instead and the page is not refreshed.
            MyPagination()
        Catch ex As Exception
            ' The exception text is shown to the user as an error message and is not rethrown, so
            ' the form stays open.
            Loading_Message(MSG_TYPE.MSG_ERROR, MSG_KEY.Exception, ex.Message)
        End Try
    End Sub



End Class
