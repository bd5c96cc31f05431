' Fills a grid of template rows whose first column is an editable check box, and lets the user set
' four code and name pairs (T_CLA, T_LOC, T_JOB, T_TASK) through lookups. Each lookup runs either
' as a modal DIALOG opened by a button, or as a SHOW form embedded under the text box when Enter
' is pressed. Both paths copy Cells(0) of the chosen row into the code box and Cells(1) into the
' name box. The CTRL field records which box opened the embedded form, so the shared grid and
' closing handlers know where to write and where to put focus back. Choosing a different job
' clears the task, because the task lookup is passed the job text.
Imports CustomClass
Imports CustomClass.CustomModule
Public Class IC_IU_TEM_GEN
    ''' <summary>
    ''' Names the text box that opened the embedded SHOW form.
    ''' </summary>
    Enum CTRL_KEYPRESS
        T_CLA
        T_LOC
        T_JOB
        T_TASK
    End Enum 
    ''' <summary>
    ''' Set in TextBox_KeyPress before the SHOW form is shown, and read later by Temp_Form_Closing
    ''' and DoubleClick_KeyPress; a later Enter press overwrites it.
    ''' </summary>
    Dim CTRL As CTRL_KEYPRESS 
    Sub Load_Data()

        With Me
            ' Only the first table of the procedure's result is used.
            Dim TEMP_DS As DataTable = GetProcedure("DORVOLIO_PRO_DIALOG_TEMPLATE", "P1", "IC-IU").Tables(0)
            ' Clone copies the schema without rows, so the first column's type can still be
            ' changed to Boolean; ADO.NET refuses a type change once a column holds data.
            Dim TEMP_DT As DataTable = TEMP_DS.Clone

            TEMP_DT.Clear()
            TEMP_DT.Columns(0).DataType = GetType(Boolean)
            ' ImportRow converts each first-column value to Boolean, which makes the grid show
            ' that column as check boxes.
            TEMP_DS.Rows.Cast(Of DataRow)().ToList().ForEach(Sub(r)
                                             TEMP_DT.ImportRow(r)
                                         End Sub)

            .DGV.DataSource = TEMP_DT

            ' Every column but index 0 is read-only, so the check box is the only editable cell.
            .DGV.Columns.Cast(Of DataGridViewColumn)().Where(Function(c) c.Index > 0).ToList().ForEach(Sub(c) c.ReadOnly = True)
            TEMP_DT.Columns.Cast(Of DataColumn)().ToList().ForEach(Sub(c)
                                                                       Dim TempType As Type = c.DataType
                                                                       If TempType Is GetType(Date) Then
                                                                           .DGV.Columns(c.ColumnName).DefaultCellStyle.Format = "dd-MMM-yyyy"
                                                                       ElseIf TempType Is GetType(Integer) OrElse TempType Is GetType(Double) OrElse TempType Is GetType(Decimal) Then
                                                                           .DGV.Columns(c.ColumnName).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                                                                           .DGV.Columns(c.ColumnName).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                                                                           .DGV.Columns(c.ColumnName).DefaultCellStyle.Format = "N2"
                                                                       End If
                                                                   End Sub)

            ' Autosizing runs first, so the fixed width of 40 set below still applies to the check
            ' box column.
            .DGV.AutoResizeColumns()
            .DGV.Columns(0).Name = ""
            .DGV.Columns(0).HeaderText = ""
            .DGV.Columns(0).Width = 40
        End With

    End Sub
    ''' <summary>
    ''' One handler serves three menu items, and sender picks the branch.
    ''' </summary>
    Sub M_SAVE_Click(sender As Object, e As EventArgs) Handles M_SAVE.Click, M_CLOSE.Click, M_NEW.Click

        With Me
            If sender Is .M_NEW Then
                ' After IC_IU_TEM closes, Load_Data binds a new table, so any new template shows
                ' up but current check marks are lost.
                Dim NewF As New IC_IU_TEM

                With NewF
                    .ShowDialog()
                    .Dispose()
                End With
                Load_Data()

            ElseIf sender Is .M_SAVE Then
                ' EndEdit commits a pending check box edit, so the bound table holds the last
                ' click before the form closes.
                .DGV.EndEdit()
                ' Setting DialogResult on a modally shown form closes it.
                .DialogResult = Windows.Forms.DialogResult.OK
            Else
                .DialogResult = Windows.Forms.DialogResult.Cancel
            End If
        End With
    End Sub
    Sub Load_Form(s As Object, e As EventArgs) Handles Me.Load
        Try

            MyIcon(Me)
            Me.Top = 0

            Load_Data()

        Catch Ex As Exception
            ' Load errors are shown through Loading_Message instead of being rethrown.
            Loading_Message(MSG_TYPE.Error, MSG_KEY.Loading_Error, Ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Each button passes the box's trimmed text as the first procedure parameter. CLA and LOC add
    ''' "TRUE", and TASK adds the job text, so the task list depends on the job.
    ''' </summary>
    Sub Button_Click(sender As Object, e As EventArgs) Handles B_CLA.Click, B_JOB.Click, B_LOC.Click, B_TASK.Click

        With Me
            If sender Is .B_CLA Then
                Dim f As New DIALOG

                With f
                    .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CLA"
                    .Pro_Param.Add(T_CLA.Text.Trim)
                    .Pro_Param.Add("TRUE")

                    If .ShowDialog = Windows.Forms.DialogResult.OK Then
                        ' On OK, the first selected row supplies the code (Cells(0)) and the name
                        ' (Cells(1)).
                        With .dgv.SelectedRows(0)
                            T_CLA.Text = .Cells(0).Value
                            T_CLA_NAME.Text = .Cells(1).Value
                        End With
                    End If
                End With
                f.Dispose()
            ElseIf sender Is .B_LOC Then
                Dim f As New DIALOG

                With f
                    .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_LOC"
                    .Pro_Param.Add(T_LOC.Text.Trim)
                    .Pro_Param.Add("TRUE")

                    If .ShowDialog = Windows.Forms.DialogResult.OK Then
                        With .dgv.SelectedRows(0)
                            T_LOC.Text = .Cells(0).Value
                            T_LOC_NAME.Text = .Cells(1).Value
                        End With
                    End If
                End With
                f.Dispose()
            ElseIf sender Is .B_JOB Then
                Dim f As New DIALOG

                With f
                    .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_JC_JOB"
                    .Pro_Param.Add(T_JOB.Text.Trim)

                    If .ShowDialog = Windows.Forms.DialogResult.OK Then
                        With .dgv.SelectedRows(0)
                            ' The compare ignores case, so picking "j01" while the box holds "J01"
                            ' keeps the task. Picking any other job clears the task and its name.
                            If NullOK(.Cells(0).Value).ToUpper <> T_JOB.Text.Trim.ToUpper Then
                                T_TASK.Text = ""
                                T_TASK_NAME.Text = ""
                            End If
                            T_JOB.Text = .Cells(0).Value
                            T_JOB_NAME.Text = .Cells(1).Value
                        End With
                    End If
                End With
                f.Dispose()
            ElseIf sender Is .B_TASK Then
                Dim f As New DIALOG

                With f
                    .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_JC_TASK"
                    .Pro_Param.Add(T_TASK.Text.Trim)
                    .Pro_Param.Add(T_JOB.Text.Trim)

                    If .ShowDialog = Windows.Forms.DialogResult.OK Then
                        With .dgv.SelectedRows(0)
                            T_TASK.Text = .Cells(0).Value
                            T_TASK_NAME.Text = .Cells(1).Value
                        End With
                    End If
                End With
                f.Dispose()
            End If
        End With

    End Sub

    ''' <summary>
    ''' Enter in a lookup box embeds a SHOW form just below that box instead of opening a modal
    ''' window.
    ''' </summary>
    Sub TextBox_KeyPress(sender As Object, e As KeyPressEventArgs) Handles T_CLA.KeyPress, T_LOC.KeyPress, T_JOB.KeyPress, T_TASK.KeyPress
        Try

            If e.KeyChar = Chr(Keys.Enter) Then

                Dim Newf As New SHOW

                With Newf
                    ' A Form must have TopLevel set to False before it can be added to another
                    ' control's Controls collection; WinForms throws otherwise.
                    .TopLevel = False
                    .Pro_TextBox = sender
                    .Anchor = (AnchorStyles.Bottom Or AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right)
                    ' The form starts one pixel above the box's bottom edge and stretches to the
                    ' grid's right edge. For example, a box Left of 100 and a DGV Right of 700
                    ' give a width of 600.
                    .Location = New Point(sender.Left, sender.Bottom - 1)
                    .Width = Me.DGV.Right - sender.Left
                End With
                ' The embedded grid is fetched by its key "dgv" so the selection handlers can be
                ' attached.
                Dim TempGrid As CustomDataGridView = Newf.Controls("dgv")
                AddHandler Newf.FormClosing, AddressOf Temp_Form_Closing
                AddHandler TempGrid.CellDoubleClick, AddressOf Temp_GridView_CellDoubleClick
                AddHandler TempGrid.KeyDown, AddressOf Temp_GridView_KeyDown

                If sender Is Me.T_CLA Then
                    CTRL = CTRL_KEYPRESS.T_CLA
                    Newf.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CLA"
                    Newf.Pro_Param.Add(Me.T_CLA.Text.Trim)
                    Newf.Pro_Param.Add("TRUE")
                ElseIf sender Is Me.T_LOC Then
                    CTRL = CTRL_KEYPRESS.T_LOC
                    Newf.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_LOC"
                    Newf.Pro_Param.Add(Me.T_LOC.Text.Trim)
                    Newf.Pro_Param.Add("TRUE")
                ElseIf sender Is Me.T_JOB Then
                    CTRL = CTRL_KEYPRESS.T_JOB
                    Newf.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_JC_JOB"
                    Newf.Pro_Param.Add(Me.T_JOB.Text.Trim)
                ElseIf sender Is Me.T_TASK Then
                    CTRL = CTRL_KEYPRESS.T_TASK
                    Newf.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_JC_TASK"
                    Newf.Pro_Param.Add(Me.T_TASK.Text.Trim)
                    Newf.Pro_Param.Add(Me.T_JOB.Text.Trim)
                End If

                With Newf
                    Me.Controls.Add(Newf)
                    Newf.BringToFront()
                    Newf.Show()
                    Newf.DGV.Focus()

                    ' The row count after Show decides the next step. With 0 rows the form closes
                    ' and a no-data message appears. With exactly 1 row it is taken at once, as if
                    ' double-clicked. With more rows the form stays open for the user to choose.
                    Select Case Newf.DGV.RowCount
                        Case 0
                            Newf.Close()
                            Loading_Message(MSG_TYPE.INFO, MSG_KEY.NODATA)
                        Case 1
                            DoubleClick_KeyPress(TempGrid)
                    End Select
                End With
            End If

        Catch Ex As Exception
            Loading_Message(MSG_TYPE.Error, MSG_KEY.Loading_Error, Ex.Message)
        End Try
    End Sub

    Sub Temp_GridView_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs)

        ' Clicks on header cells report index -1 and are ignored.
        If Not e.RowIndex = -1 And Not e.ColumnIndex = -1 Then
            DoubleClick_KeyPress(sender)
        End If
    End Sub

   Sub Temp_GridView_KeyDown(sender As Object, e As KeyEventArgs)
       ' Enter in the embedded grid picks the row, the same as a double-click.
       Select Case e.KeyCode
           Case Keys.Enter
               DoubleClick_KeyPress(sender)
       End Select
    End Sub

    Sub Temp_Form_Closing(sender As Object, e As FormClosingEventArgs)

        ' When the embedded form closes, by a pick or otherwise, focus goes back to the box that
        ' opened it.
        Select Case CTRL
            Case CTRL_KEYPRESS.T_CLA
                Me.T_CLA.Focus()
            Case CTRL_KEYPRESS.T_LOC
                Me.T_LOC.Focus()
            Case CTRL_KEYPRESS.T_JOB
                Me.T_JOB.Focus()
            Case CTRL_KEYPRESS.T_TASK
                Me.T_TASK.Focus()
        End Select
    End Sub

    ''' <summary>
    ''' Shared by double-click, by Enter, and by the single-row auto pick. If no row is selected,
    ''' nothing is copied and the form stays open.
    ''' </summary>
    Sub DoubleClick_KeyPress(sender As Object)
        ' Finds the embedded form under the key "SHOW" in this form's controls, so it can be
        ' closed after the values are copied.
        Dim TempForm As Form = Me.Controls("SHOW")
        Dim TempGrid As CustomDataGridView = sender
        If TempGrid.SelectedRows.Count > 0 Then
            With TempGrid.SelectedRows(0)
                Select Case CTRL
                    Case CTRL_KEYPRESS.T_CLA
                        Me.T_CLA.Text = .Cells(0).Value
                        Me.T_CLA_NAME.Text = .Cells(1).Value
                        TempForm.Close()
                    Case CTRL_KEYPRESS.T_LOC
                        Me.T_LOC.Text = .Cells(0).Value
                        Me.T_LOC_NAME.Text = .Cells(1).Value
                        TempForm.Close()
                    Case CTRL_KEYPRESS.T_JOB
                        ' Applies the same job-change rule as Button_Click and clears the task
                        ' when the job code differs.
                        If NullOK(.Cells(0).Value).ToUpper <> Me.T_JOB.Text.Trim.ToUpper Then
                            Me.T_TASK.Text = ""
                            Me.T_TASK_NAME.Text = ""
                        End If
                        Me.T_JOB.Text = .Cells(0).Value
                        Me.T_JOB_NAME.Text = .Cells(1).Value
                        TempForm.Close()
                    Case CTRL_KEYPRESS.T_TASK
                        Me.T_TASK.Text = .Cells(0).Value
                        Me.T_TASK_NAME.Text = .Cells(1).Value
                        TempForm.Close()
                End Select
            End With
        End If
    End Sub


    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
End Class
