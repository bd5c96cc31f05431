' Opens a lookup dialog for the current grid row and writes the picked values back into that row.
' The button's Tag names the column being edited, and it chooses the branch. Each branch sets the
' dialog's stored procedure and parameters, shows it, and on OK copies the chosen dialog row's
' cells into the grid row. Branches that set Pro_AddNew also handle a Yes result by passing the
' row to a MyAddNew method. Some picks clear or recompute dependent cells: job to task to planning
' line, program type to grade, and term start to term end. Item and uom picks on a "General Item
' Sale" document fill defaults and recalculate the line. Any exception is reported through
' Loading_Message.
Imports CustomClass.CustomModule

Partial Public Class AR_IN
    Inherits System.Windows.Forms.Form

#Region "Grid"
    ''' <summary>
    ''' Only Tag values that match a Case below do anything. Any other Tag still commits the edit
    ''' and refocuses the grid. If DGV has no current cell, reading RowIndex throws and the Catch
    ''' reports it.
    ''' </summary>
    Sub BTN_GRID_Click(sender As Object, e As EventArgs) Handles BTN_GRID.Click
        Try
            ' Every branch reads its dialog parameters from r and writes its results into r, so
            ' all changes land on the row that held the current cell when the button was clicked.
            Dim r As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
            Select Case BTN_GRID.Tag
                Case "Item Id"
                    ' Pro_AddNew is set only in the item, uom, location, class and account
                    ' branches, and only those branches handle DialogResult.Yes. The other
                    ' branches react to OK alone.
                    Dim f As New CustomClass.DIALOG With {.Pro_AddNew = True}
                    With f
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ITE"
                        ' The row's current item id is passed as the first parameter, followed by
                        ' two "TRUE" flags.
                        .Pro_Param.Add(r.Cells("Item Id").Value)
                        .Pro_Param.Add("TRUE")
                        .Pro_Param.Add("TRUE")
                        Select Case .ShowDialog()
                            Case Windows.Forms.DialogResult.OK
                                ' The code assumes a selected row exists on OK. If none is
                                ' selected, SelectedRows(0) throws and the error is shown through
                                ' the Catch.
                                Dim dgr As DataGridViewRow = .dgv.SelectedRows(0)
                                ' Dialog columns are read by position here: column 0 goes to the
                                ' id and column 1 to the name.
                                r.Cells("Item Id").Value = dgr.Cells(0).Value
                                r.Cells("Item Name").Value = dgr.Cells(1).Value
                                ' Default description, uom, VAT, WHT, comparative price and price
                                ' are filled only when the document type reads exactly "General
                                ' Item Sale" after trimming.
                                If C_TYPE.Text.Trim = "General Item Sale" Then
                                    ' MyDefUomAndPrice returns a two-element list. Element 0 is a
                                    ' DataRow of DEF_ columns and element 1 is the price that goes
                                    ' into column 7.
                                    Dim UomPrice As List(Of Object) = MyDefUomAndPrice(r.Cells("Item Id").Value, "")
                                    ' If UomPrice(0) is not a DataRow, drM is Nothing and the next line
                                    ' throws into the Catch.
                                    Dim drM As DataRow = TryCast(UomPrice(0), DataRow)
                                    r.Cells("Description").Value = drM("DEF_DESC")
                                    r.Cells("Uom Id").Value = drM("DEF_UOM")
                                    r.Cells("VAT").Value = drM("DEF_VAT")
                                    ' The WHT cell is filled from the DEF_SCT column.
                                    r.Cells("WHT").Value = drM("DEF_SCT")
                                    r.Cells("Comparative Price").Value = drM("DEF_COM_PRICE")
                                    ' The price is written before Calculate_Detail runs, because
                                    ' Calculate_Detail(7, row) recalculates the line from column
                                    ' 7. Reversing the two steps would calculate with the old
                                    ' price.
                                    r.Cells(7).Value = UomPrice(1)
                                    Calculate_Detail(7, r.Index)
                                End If
                                ' The first row takes its class from the header field T_CLA and
                                ' leaves Location Id unchanged. Any later row copies Class Id and
                                ' Location Id from the row directly above: a pick on row 3 copies
                                ' from row 2.
                                If r.Index = 0 Then
                                    r.Cells("Class Id").Value = T_CLA.Text.Trim
                                Else
                                    Dim dgrU As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex - 1)
                                    r.Cells("Class Id").Value = dgrU.Cells("Class Id").Value
                                    r.Cells("Location Id").Value = dgrU.Cells("Location Id").Value
                                End If
                            Case Windows.Forms.DialogResult.Yes
                                ' The item branch calls MyAddNewItem with True, and the uom branch
                                ' calls it with False.
                                MyAddNewItem(True, r)
                        End Select
                    End With
                Case "Uom Id"
                    Dim f As New CustomClass.DIALOG With {.Pro_AddNew = True}
                    With f
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ITE_UOM"
                        ' The current uom and the row's item id are both passed through NullOK
                        ' before they are sent to the uom lookup.
                        .Pro_Param.Add(NullOK(r.Cells("Uom Id").Value))
                        .Pro_Param.Add(NullOK(r.Cells("Item Id").Value))
                        Select Case .ShowDialog()
                            Case Windows.Forms.DialogResult.OK
                                Dim dgr As DataGridViewRow = .dgv.SelectedRows(0)
                                r.Cells("Uom Id").Value = dgr.Cells(0).Value
                                If C_TYPE.Text.Trim = "General Item Sale" Then
                                    ' Unlike the item branch, this passes the chosen uom, and only
                                    ' the comparative price and the price are refreshed.
                                    ' Description, VAT and WHT keep their values.
                                    Dim UomPrice As List(Of Object) = MyDefUomAndPrice(r.Cells("Item Id").Value, r.Cells("Uom Id").Value)
                                    Dim drM As DataRow = TryCast(UomPrice(0), DataRow)
                                    r.Cells("Comparative Price").Value = drM("DEF_COM_PRICE")
                                    r.Cells(7).Value = UomPrice(1)
                                    Calculate_Detail(7, r.Index)
                                End If
                            Case Windows.Forms.DialogResult.Yes
                                MyAddNewItem(False, r)
                        End Select
                    End With
                Case "Description"
                    ' This is the same cell as r.Cells("Description"). No stored procedure is
                    ' used; the DESC form edits the text directly.
                    Dim c As DataGridViewCell = DGV.Rows(DGV.CurrentCell.RowIndex).Cells("Description")
                    ' The current text is trimmed at the end before editing. On OK it is replaced
                    ' by the edited text, also trimmed at the end, and Cancel leaves the cell
                    ' untouched.
                    Dim f = New CustomClass.DESC(NullOK(c.Value).TrimEnd)
                    If f.ShowDialog = Windows.Forms.DialogResult.OK Then
                        c.Value = f.T_DESC.Text.TrimEnd
                    End If
                Case "Location Id"
                    Dim f As New CustomClass.DIALOG With {.Pro_AddNew = True}
                    With f
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_LOC"
                        ' Only the id is copied back on OK. A Yes result hands the row to
                        ' MyAddNewLocation.
                        .Pro_Param.Add(r.Cells("Location Id").Value)
                        .Pro_Param.Add("TRUE")
                        Select Case .ShowDialog()
                            Case Windows.Forms.DialogResult.OK
                                Dim dgr As DataGridViewRow = .dgv.SelectedRows(0)
                                r.Cells("Location Id").Value = dgr.Cells(0).Value
                            Case Windows.Forms.DialogResult.Yes
                                MyAddNewLocation(r)
                        End Select
                    End With
                Case "Class Id"
                    Dim f As New CustomClass.DIALOG With {.Pro_AddNew = True}
                    With f
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CLA"
                        ' Same pattern as location: only Class Id is written on OK, and a Yes
                        ' result goes to MyAddNewClass.
                        .Pro_Param.Add(r.Cells("Class Id").Value)
                        .Pro_Param.Add("TRUE")
                        Select Case .ShowDialog()
                            Case Windows.Forms.DialogResult.OK
                                Dim dgr As DataGridViewRow = .dgv.SelectedRows(0)
                                r.Cells("Class Id").Value = dgr.Cells(0).Value
                            Case Windows.Forms.DialogResult.Yes
                                MyAddNewClass(r)
                        End Select
                    End With
                Case "Account Id"
                    Dim f As New CustomClass.DIALOG With {.Pro_AddNew = True}
                    With f
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"
                        .Pro_Param.Add(r.Cells("Account Id").Value)
                        .Pro_Param.Add("TRUE")
                        Select Case .ShowDialog()
                            Case Windows.Forms.DialogResult.OK
                                Dim dgr As DataGridViewRow = .dgv.SelectedRows(0)
                                r.Cells("Account Id").Value = dgr.Cells(0).Value
                                r.Cells("Account Name").Value = dgr.Cells(1).Value
                                ' An account pick inherits Class Id the same way an item pick
                                ' does, but unlike the item branch it does not copy Location Id
                                ' from the row above.
                                If r.Index = 0 Then
                                    r.Cells("Class Id").Value = T_CLA.Text.Trim
                                Else
                                    Dim dgrU As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex - 1)
                                    r.Cells("Class Id").Value = dgrU.Cells("Class Id").Value
                                End If
                            Case Windows.Forms.DialogResult.Yes
                                MyAddNewAccount(r)
                        End Select
                    End With
                Case "Lot Number"
                    ' No Pro_AddNew is set here, so only OK is handled in this branch and the ones
                    ' below it.
                    Dim f As New CustomClass.DIALOG
                    With f
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_SL_IC_LOT"
                        ' Lots are looked up by the current lot number, the row's location and the
                        ' row's item. Setting location and item first therefore changes which lots
                        ' the procedure is given.
                        .Pro_Param.Add(NullOK(r.Cells("Lot Number").Value))
                        .Pro_Param.Add(NullOK(r.Cells("Location Id").Value))
                        .Pro_Param.Add(NullOK(r.Cells("Item Id").Value))
                        Select Case .ShowDialog()
                            Case Windows.Forms.DialogResult.OK
                                Dim dgr As DataGridViewRow = .dgv.SelectedRows(0)
                                ' Dialog column 0 fills the "Lot" cell and column 1 fills "Lot
                                ' Number", so the grid keeps both values.
                                r.Cells("Lot").Value = dgr.Cells(0).Value
                                r.Cells("Lot Number").Value = dgr.Cells(1).Value
                        End Select
                    End With
                Case "Job No."
                    Dim f As New CustomClass.DIALOG
                    With f
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_JC_JOB"
                        .Pro_Param.Add(r.Cells("Job No.").Value)
                        Select Case .ShowDialog()
                            Case Windows.Forms.DialogResult.OK
                                Dim dgr As DataGridViewRow = .dgv.SelectedRows(0)
                                ' Task and planning line belong to a job, so both are blanked when
                                ' a different job is picked. For example, changing from job A to
                                ' job B clears them, while re-picking job A keeps them.
                                If NullOK(r.Cells("Job No.").Value) <> NullOK(dgr.Cells(0).Value) Then
                                    r.Cells("Job Task No.").Value = ""
                                    r.Cells("Job Planning Line No.").Value = ""
                                End If
                                r.Cells("Job No.").Value = dgr.Cells(0).Value
                        End Select
                    End With
                Case "Job Task No."
                    Dim f As New CustomClass.DIALOG
                    With f
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_JC_TASK"
                        .Pro_Param.Add(NullOK(r.Cells("Job Task No.").Value))
                        .Pro_Param.Add(NullOK(r.Cells("Job No.").Value))
                        Select Case .ShowDialog()
                            Case Windows.Forms.DialogResult.OK
                                Dim dgr As DataGridViewRow = .dgv.SelectedRows(0)
                                ' Changing the task blanks only the planning line. The job is left
                                ' as it is.
                                If NullOK(r.Cells("Job Task No.").Value) <> NullOK(dgr.Cells(0).Value) Then
                                    r.Cells("Job Planning Line No.").Value = ""
                                End If
                                r.Cells("Job Task No.").Value = dgr.Cells(0).Value
                        End Select
                    End With
                Case "Job Planning Line No."
                    Dim f As New CustomClass.DIALOG
                    With f
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_JC_JPL"
                        .Pro_Param.Add(NullOK(r.Cells("Job Planning Line No.").Value))
                        .Pro_Param.Add(NullOK(r.Cells("Job No.").Value))
                        .Pro_Param.Add(NullOK(r.Cells("Job Task No.").Value))
                        ' The fourth parameter is always the literal "BILLABLE".
                        .Pro_Param.Add("BILLABLE")
                        Select Case .ShowDialog()
                            Case Windows.Forms.DialogResult.OK
                                Dim dgr As DataGridViewRow = .dgv.SelectedRows(0)
                                r.Cells("Job Planning Line No.").Value = dgr.Cells(0).Value
                        End Select
                    End With
                Case "Program Type"
                    Dim f As New CustomClass.DIALOG
                    With f
                        .Pro_ProcedureName = "DORVOLIO_PRO_SCH_PROG_TYPE"
                        .Pro_Param.Add(r.Cells("Program Type").Value)
                        .Pro_Param.Add("TRUE")
                        If .ShowDialog = Windows.Forms.DialogResult.OK Then
                            Dim dgr As DataGridViewRow = .dgv.SelectedRows(0)
                            ' The comparison ignores case, so "abc" and "ABC" count as the same
                            ' program type and the grade is kept. Here the grade is cleared to
                            ' Nothing, whereas the job branches clear to "".
                            If NullOK(dgr.Cells(0).Value).ToUpper <> NullOK(r.Cells("Program Type").Value).ToUpper Then
                                r.Cells("Grade").Value = Nothing
                            End If
                            r.Cells("Program Type").Value = dgr.Cells(0).Value
                        End If
                    End With
                Case "Grade"
                    Dim f As New CustomClass.DIALOG
                    With f
                        .Pro_ProcedureName = "DORVOLIO_PRO_SCH_GRADE_PROG_TYPE"
                        .Pro_Param.Add(r.Cells("Grade").Value)
                        .Pro_Param.Add("TRUE")
                        ' The grade lookup is filtered by the row's program type, which is why
                        ' changing the program type clears the grade.
                        .Pro_Param.Add(NullOK(r.Cells("Program Type").Value))
                        If .ShowDialog = Windows.Forms.DialogResult.OK Then
                            Dim dgr As DataGridViewRow = .dgv.SelectedRows(0)
                            r.Cells("Grade").Value = dgr.Cells(0).Value
                        End If
                    End With
                Case "Session"
                    Dim f As New CustomClass.DIALOG
                    With f
                        .Pro_ProcedureName = "DORVOLIO_PRO_SCH_SESSION"
                        .Pro_Param.Add(r.Cells("Session").Value)
                        .Pro_Param.Add("TRUE")
                        If .ShowDialog = Windows.Forms.DialogResult.OK Then
                            Dim dgr As DataGridViewRow = .dgv.SelectedRows(0)
                            r.Cells("Session").Value = dgr.Cells(0).Value
                        End If
                    End With
                Case "Term Start"
                    ' Looks up the term type of the row's program type. If the query does not
                    ' return exactly one row, an empty string is passed to the dialog.
                    Dim drT As DataTable = GetTable("sch_prog_type T1", "T1.var_term_type", Nothing, New Object() {"T1.var_id", "=", r.Cells("Program Type").Value}, Nothing, Nothing)
                    Dim f As New CustomClass.DIALOG
                    With f
                        .Pro_ProcedureName = "DORVOLIO_PRO_SCH_TERM_PROG_TYPE"
                        .Pro_Param.Add(r.Cells("Term Start").Value)
                        .Pro_Param.Add("TRUE")
                        .Pro_Param.Add(If(drT.Rows.Count = 1, NullOK(drT(0)(0)), ""))
                        If .ShowDialog = Windows.Forms.DialogResult.OK Then
                            Dim dgr As DataGridViewRow = .dgv.SelectedRows(0)
                            r.Cells("Term Start").Value = dgr.Cells(0).Value
                            ' Start dates are read from the dialog by column name rather than by
                            ' position.
                            r.Cells("Start Date").Value = dgr.Cells("Start Date").Value
                            r.Cells("Acc. Start Date").Value = dgr.Cells("Acc. Start Date").Value

                            ' The end term is found by order: the start's Sequence plus the row's
                            ' Num. of Term minus 1, with missing values read as 0. For example,
                            ' Sequence 2 and 3 terms give order 4, covering terms 2, 3 and 4. drT
                            ' is reused here, and its earlier term type is read once more inside
                            ' the condition before it is replaced.
                            drT = GetTable("sch_term T1", "COALESCE(T1.var_id, ''), T1.dat_end, T1.dat_acc_end", Nothing, _
                                           New Object() {"T1.var_term_type", "=", If(drT.Rows.Count = 1, NullOK(drT(0)(0)), ""), _
                                           "AND", "T1.int_order", "=", ToDouble(dgr.Cells("Sequence").Value, 0) + ToDouble(r.Cells("Num. of Term").Value, 0) - 1}, Nothing, Nothing)
                            ' End term, end date and accounting end date are filled only when
                            ' exactly one term matches. Otherwise all three are set to Nothing, so
                            ' no end from an earlier start remains.
                            If drT.Rows.Count = 1 Then
                                r.Cells("Term End").Value = drT(0)(0)
                                r.Cells("End Date").Value = drT(0)(1)
                                r.Cells("Acc. End Date").Value = drT(0)(2)
                            Else
                                r.Cells("Term End").Value = Nothing
                                r.Cells("End Date").Value = Nothing
                                r.Cells("Acc. End Date").Value = Nothing
                            End If
                        End If
                    End With
                Case "Term End"
                    ' Picking an end term directly does not recalculate the start or check it
                    ' against Num. of Term; it only copies the three end values.
                    Dim drT As DataTable = GetTable("sch_prog_type T1", "T1.var_term_type", Nothing, New Object() {"T1.var_id", "=", r.Cells("Program Type").Value}, Nothing, Nothing)
                    Dim f As New CustomClass.DIALOG
                    With f
                        .Pro_ProcedureName = "DORVOLIO_PRO_SCH_TERM_PROG_TYPE"
                        .Pro_Param.Add(r.Cells("Term End").Value)
                        .Pro_Param.Add("TRUE")
                        .Pro_Param.Add(If(drT.Rows.Count = 1, NullOK(drT(0)(0)), ""))
                        If .ShowDialog = Windows.Forms.DialogResult.OK Then
                            Dim dgr As DataGridViewRow = .dgv.SelectedRows(0)
                            r.Cells("Term End").Value = dgr.Cells(0).Value
                            r.Cells("End Date").Value = dgr.Cells("End Date").Value
                            r.Cells("Acc. End Date").Value = dgr.Cells("Acc. End Date").Value
                        End If
                    End With
            End Select
            ' EndEdit commits any cell still in edit mode. Select then returns focus to the grid
            ' after the dialog closes.
            DGV.EndEdit()
            DGV.Select()
        Catch ex As Exception
            ' Any failure from the lookups, the DataRow reads or the indexing is shown as an error
            ' message.
            Loading_Message(MSG_TYPE.ERR, MSG_KEY.CUSTOM, ex.Message)
        End Try
    End Sub

#End Region
End Class
