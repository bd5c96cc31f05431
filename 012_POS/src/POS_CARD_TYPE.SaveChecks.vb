' Checks a card type form before it is saved, and stops at the first failed check. When a check
' fails, the method shows a warning, puts focus on the control at fault and returns True. The
' header fields are checked first: the ID, the name and two optional account codes. After that
' come four grids, in tab order TP2 to TP5. Each grid is checked the same way: commit the pending
' edit, load the referenced codes from the database in one query, find the first row that has no
' match, then look for repeated keys. False is returned only when every check has passed.
Imports CustomClass.CustomModule
Partial Public Class POS_CARD_TYPE
    Inherits Form

#Region "Function"

    ''' <summary>
    ''' True means a check failed and the save should stop, and False means it may go ahead. Any
    ''' True return comes only after the user has been told why and sent to the control at fault.
    ''' </summary>
    Public Function Permission_Save() As Boolean

        ' The ID is trimmed before the test, so an ID made only of spaces counts as missing.
        If T_ID.Text.Trim = "" Then
            Loading_Message(MSG_TYPE.Warning_Msg, MSG_KEY.Enter_Required_Value, {})
            T_ID.Focus()
            Return True
        End If

        ' The existing-ID check runs only when the save button's Tag is empty, so the ID is not
        ' tested for uniqueness when Tag holds a value.
        If M_SAVE.Tag = "" Then
            If Exist("POS_CARD_TYPE", "var_id", {"var_id", "=", T_ID.Text.Trim}, {"item group code", T_ID.Text.Trim}, True) = True Then
                T_ID.Focus()
                Return True
            End If
        End If

        If T_NAME.Text.Trim = "" Then
            Loading_Message(MSG_TYPE.Warning_Msg, MSG_KEY.Enter_Required_Value, {})
            T_NAME.Focus()
            Return True
        End If

        ' The name check leaves out the record's own ID, so saving a record under its current name
        ' does not find itself. Unlike the ID check, a match here only leads to a question.
        If Exist("POS_CARD_TYPE", "var_id", {"var_name", "=", T_NAME.Text.Trim, "AND", "var_id", "<>", T_ID.Text.Trim}, {"item group name", T_NAME.Text.Trim}, False) = True Then
            ' The default button is No (vbDefaultButton2), so pressing Enter stops the save. Only
            ' Yes lets a repeated name through.
            If MsgBox("The item group name: '" & T_NAME.Text.Trim & "' is already existed." & vbCrLf & "Do you want to continue to save this name?", vbQuestion + vbYesNo + vbDefaultButton2, AppMsg) = vbNo Then
                T_NAME.Focus()
                Return True
            End If
        End If

        ' Both account boxes are optional, so a blank box skips the lookup. A filled box must
        ' match an account whose tin_inactive is 0.
        If T_ACC_PAY.Text.Trim <> "" Then
            If InvalidTextBoxDatabase(T_ACC_PAY, {L_ACC_PAY.Text.Trim}, "dorvolio_mt_acc", "var_id", {"var_id", "=", T_ACC_PAY.Text.Trim, "AND", "tin_inactive", "=", 0}) Then
                Return True
            End If
        End If

        If T_ACC_POINT.Text.Trim <> "" Then
            If InvalidTextBoxDatabase(T_ACC_POINT, {L_ACC_POINT.Text.Trim}, "dorvolio_mt_acc", "var_id", {"var_id", "=", T_ACC_POINT.Text.Trim, "AND", "tin_inactive", "=", 0}) Then
                Return True
            End If
        End If

        ' The placeholder new row is skipped by every query below, so more than one row is needed
        ' before there is anything to check. The grid is not checked at all while "All items" is
        ' selected. Because And does not short-circuit, both sides are always evaluated.
        If DGV_DIS.RowCount > 1 And C_DIS_TYPE.SelectedItem <> "All items" Then
            'HERE CHECK all item dgv
            Dim mTb As DataTable
            Dim mDgvCel As DataGridViewCell

            ' Commits the cell that is still being edited, so the queries below read its current
            ' value and not the old one.
            DGV_DIS.EndEdit()

            ' All item codes in the grid go into one IN query instead of one lookup for each row.
            Dim mArrItem As Object() = (From row As DataGridViewRow In DGV_DIS.Rows Where Not row.IsNewRow Select row.Cells(ItemCol.Name).Value).ToArray
            ' Only codes found in dorvolio_mt_ite come back. Any grid value missing from this table is
            ' reported as a blank item.
            mTb = GetTable("dorvolio_mt_ite", "var_id", Nothing, {"var_id", "IN", mArrItem}, Nothing, Nothing)
            ' Rows.Find needs a primary key. Setting it on the first column lets each grid value
            ' be looked up directly in the returned table.
            mTb.PrimaryKey = {mTb.Columns(0)}

            'CHECK BLANK ITEM NAME
            mDgvCel = (From row As DataGridViewRow In DGV_DIS.Rows _
                              Where Not row.IsNewRow _
                              AndAlso (mTb.Rows.Find(row.Cells(ItemCol.Name).Value) Is Nothing) _
                              Select row.Cells(ItemCol.Name)).FirstOrDefault

            ' Only the first bad cell is reported. The tab is switched before CurrentCell is set,
            ' so the user lands on that cell.
            If Not IsNothing(mDgvCel) Then
                Loading_Message(MSG_TYPE.Warning_Msg, MSG_KEY.Blank_Required_Value, {"Item"})
                TC.SelectedTab = TP2
                DGV_DIS.Focus()
                DGV_DIS.CurrentCell = mDgvCel
                Return True
            End If

            Dim mItemID As Object() = (From row As DataGridViewRow In DGV_DIS.Rows Where Not row.IsNewRow Select row.Cells(ItemCol.Name).Value).ToArray
            ' Blank unit cells are left out of the IN list. Their rows then find no pair in the
            ' check below and are reported as a blank unit.
            Dim mUomIDs As Object() = (From row As DataGridViewRow In DGV_DIS.Rows Where Not row.IsNewRow AndAlso row.Cells(ItemUomCol.Name).Value <> Nothing Select row.Cells(ItemUomCol.Name).Value).ToArray

            ' The two IN lists filter separately, so the table can hold item/unit pairs that no
            ' grid row uses. For example, grid rows A/PCS and B/BOX can bring back A/BOX as well.
            ' The composite Find below still needs each row's own exact pair.
            mTb = GetTable("dorvolio_mt_ite_uom", "var_id, var_uomid", Nothing, {"var_id", "IN", mItemID, "AND", "var_uomid", "IN", mUomIDs}, Nothing, Nothing)
            ' With a two-column key, Find takes the item and the unit together, in that order.
            mTb.PrimaryKey = {mTb.Columns(0), mTb.Columns(1)}

            'CHECK BLANK ITEM UOM
            mDgvCel = (From row As DataGridViewRow In DGV_DIS.Rows _
                              Where Not row.IsNewRow AndAlso (mTb.Rows.Find({row.Cells(ItemCol.Name).Value, row.Cells(ItemUomCol.Name).Value}) Is Nothing) _
                              Select row.Cells(ItemUomCol.Name)).FirstOrDefault

            If Not IsNothing(mDgvCel) Then
                Loading_Message(MSG_TYPE.Warning_Msg, MSG_KEY.Blank_Required_Value, {"Unit of Measure"})
                TC.SelectedTab = TP2
                DGV_DIS.Focus()
                DGV_DIS.CurrentCell = mDgvCel
                Return True
            End If

            'CHECK DUPLICATE ITEM
            Dim mDgvRow = (From row As DataGridViewRow In DGV_DIS.Rows _
                                Where Not row.IsNewRow _
                                Group row By Name = New With {Key .ItemId = row.Cells(ItemCol.Name).Value} Into Group Where Group.Count > 1).FirstOrDefault

            ' Grouping on a Key property of an anonymous type compares the item values, not object
            ' references. Only the first repeated item is reported.
            If Not IsNothing(mDgvRow) Then
                MsgBox("Duplicate Item ID: '" & mDgvRow.Name.ItemId & "'", MsgBoxStyle.Exclamation, AppMsg)
                TC.SelectedTab = TP2
                DGV_DIS.Focus()
                ' LastOrDefault sends the cursor to the last row holding the repeated item, so
                ' with rows 1 and 4 both holding item X, row 4 is selected.
                DGV_DIS.CurrentCell = (From row As DataGridViewRow In DGV_DIS.Rows Where row.Cells(ItemCol.Name).Value = mDgvRow.Name.ItemId Select row.Cells(ItemCol.Name)).LastOrDefault
                Return True
            End If
        End If

        ' The payment grid gets the same checks as the discount grid. Only the columns differ, and
        ' a failure leads to TP3.
        If DGV_PMT.RowCount > 1 And C_PMT_TYPE.SelectedItem <> "All items" Then
            'HERE CHECK all item dgv
            Dim mTb As DataTable
            Dim mDgvCel As DataGridViewCell

            ' Without this commit, a value still being typed would be left out of the lookups.
            DGV_PMT.EndEdit()

            Dim mArrItem As Object() = (From row As DataGridViewRow In DGV_PMT.Rows Where Not row.IsNewRow Select row.Cells(PayItemCol.Name).Value).ToArray
            ' Any item code in this grid that is not in the returned table is reported as a blank
            ' item.
            mTb = GetTable("dorvolio_mt_ite", "var_id", Nothing, {"var_id", "IN", mArrItem}, Nothing, Nothing)
            mTb.PrimaryKey = {mTb.Columns(0)}

            'CHECK BLANK ITEM NAME
            mDgvCel = (From row As DataGridViewRow In DGV_PMT.Rows _
                              Where Not row.IsNewRow _
                              AndAlso (mTb.Rows.Find(row.Cells(PayItemCol.Name).Value) Is Nothing) _
                              Select row.Cells(PayItemCol.Name)).FirstOrDefault

            If Not IsNothing(mDgvCel) Then
                Loading_Message(MSG_TYPE.Warning_Msg, MSG_KEY.Blank_Required_Value, {"Item"})
                TC.SelectedTab = TP3
                DGV_PMT.Focus()
                DGV_PMT.CurrentCell = mDgvCel
                Return True
            End If

            Dim mItemID As Object() = (From row As DataGridViewRow In DGV_PMT.Rows Where Not row.IsNewRow Select row.Cells(PayItemCol.Name).Value).ToArray
            Dim mUomIDs As Object() = (From row As DataGridViewRow In DGV_PMT.Rows Where Not row.IsNewRow AndAlso row.Cells(PayItemUomCol.Name).Value <> Nothing Select row.Cells(PayItemUomCol.Name).Value).ToArray

            ' The unit filter works as in the discount grid. It can return extra pairs, and the
            ' exact row pair is tested with Find.
            mTb = GetTable("dorvolio_mt_ite_uom", "var_id, var_uomid", Nothing, {"var_id", "IN", mItemID, "AND", "var_uomid", "IN", mUomIDs}, Nothing, Nothing)
            mTb.PrimaryKey = {mTb.Columns(0), mTb.Columns(1)}

            'CHECK BLANK ITEM UOM
            mDgvCel = (From row As DataGridViewRow In DGV_PMT.Rows _
                              Where Not row.IsNewRow AndAlso (mTb.Rows.Find({row.Cells(PayItemCol.Name).Value, row.Cells(PayItemUomCol.Name).Value}) Is Nothing) _
                              Select row.Cells(PayItemUomCol.Name)).FirstOrDefault

            If Not IsNothing(mDgvCel) Then
                Loading_Message(MSG_TYPE.Warning_Msg, MSG_KEY.Blank_Required_Value, {"Unit of Measure"})
                TC.SelectedTab = TP3
                DGV_PMT.Focus()
                DGV_PMT.CurrentCell = mDgvCel
                Return True
            End If

            'CHECK DUPLICATE ITEM
            Dim mDgvRow = (From row As DataGridViewRow In DGV_PMT.Rows _
                                Where Not row.IsNewRow _
                                Group row By Name = New With {Key .ItemId = row.Cells(PayItemCol.Name).Value} Into Group Where Group.Count > 1).FirstOrDefault

            ' The first item ID that appears in more than one payment row blocks the save. The
            ' last of those rows is then selected.
            If Not IsNothing(mDgvRow) Then
                MsgBox("Duplicate Item ID: '" & mDgvRow.Name.ItemId & "'", MsgBoxStyle.Exclamation, AppMsg)
                TC.SelectedTab = TP3
                DGV_PMT.Focus()
                DGV_PMT.CurrentCell = (From row As DataGridViewRow In DGV_PMT.Rows Where row.Cells(PayItemCol.Name).Value = mDgvRow.Name.ItemId Select row.Cells(PayItemCol.Name)).LastOrDefault
                Return True
            End If
        End If

        ' The currency grid has no "All items" option, so it is checked whenever it holds a row.
        If DGV_PC.RowCount > 1 Then
            'HERE CHECK all item dgv
            Dim mTb As DataTable
            Dim mDgvCel As DataGridViewCell

            DGV_PC.EndEdit()

            ' Currency codes are checked against dorvolio_mt_cur in a single IN query, then
            ' matched row by row with Find.
            Dim mArrCur As Object() = (From row As DataGridViewRow In DGV_PC.Rows Where Not row.IsNewRow Select row.Cells(CurCol.Name).Value).ToArray
            mTb = GetTable("dorvolio_mt_cur", "var_id", Nothing, {"var_id", "IN", mArrCur}, Nothing, Nothing)
            mTb.PrimaryKey = {mTb.Columns(0)}
            'CHECK BLANK CURRENCY ID
            mDgvCel = (From row As DataGridViewRow In DGV_PC.Rows _
                              Where Not row.IsNewRow _
                              AndAlso mTb.Rows.Find(row.Cells(CurCol.Name).Value) Is Nothing _
                              Select row.Cells(CurCol.Name)).FirstOrDefault

            ' A row whose currency code is not in the returned table is shown as a blank required
            ' Currency on TP4.
            If Not IsNothing(mDgvCel) Then
                Loading_Message(MSG_TYPE.Warning_Msg, MSG_KEY.Blank_Required_Value, {"Currency"})
                TC.SelectedTab = TP4
                DGV_PC.Focus()
                DGV_PC.CurrentCell = mDgvCel
                Return True
            End If

            'CHECK NO CHIP VALUE
            mDgvCel = (From row As DataGridViewRow In DGV_PC.Rows _
                                 Where Not row.IsNewRow AndAlso row.Cells(CurAmtCol.Name).Value <= 0 _
                                 Select row.Cells(CurAmtCol.Name)).FirstOrDefault

            ' An amount of zero or less is rejected. For example, 0 and -5 fail and 0.01
            ' passes.
            If Not IsNothing(mDgvCel) Then
                Loading_Message(MSG_TYPE.Warning_Msg, MSG_KEY.No_Chip_Value, {})
                TC.SelectedTab = TP4
                DGV_PC.Focus()
                DGV_PC.CurrentCell = mDgvCel
                Return True
            End If

            ' Val turns a blank or non-numeric point cell into 0, so such a cell passes. Only
            ' negative values are rejected. This reuses the No_Chip_Value message.
            mDgvCel = (From row As DataGridViewRow In DGV_PC.Rows _
                                Where Not row.IsNewRow _
                                 AndAlso Val(row.Cells(CurPointCol.Name).Value) < 0 _
                                 Select row.Cells(CurPointCol.Name)).FirstOrDefault

            If Not IsNothing(mDgvCel) Then
                Loading_Message(MSG_TYPE.Warning_Msg, MSG_KEY.No_Chip_Value, {})
                TC.SelectedTab = TP4
                DGV_PC.Focus()
                DGV_PC.CurrentCell = mDgvCel
                Return True
            End If

            'CHECK DUPLICATE ITEM
            Dim mDgvRow = (From row As DataGridViewRow In DGV_PC.Rows _
                                Where Not row.IsNewRow Group row By Name = New With {Key .Currency = row.Cells(CurCol.Name).Value} _
                               Into Group Where Group.Count > 1).FirstOrDefault

            ' A currency may appear on only one line. The message shows the repeated currency
            ' code.
            If Not IsNothing(mDgvRow) Then
                MsgBox("Duplicate Line: '" & mDgvRow.Name.Currency & "'", MsgBoxStyle.Exclamation, AppMsg)
                TC.SelectedTab = TP4
                DGV_PC.Focus()
                ' The currency value is compared with =, and the last row holding the repeated
                ' code gets the cursor.
                DGV_PC.CurrentCell = (From row As DataGridViewRow In DGV_PC.Rows Where row.Cells(CurCol.Name).Value = mDgvRow.Name.Currency Select row.Cells(CurCol.Name)).LastOrDefault
                Return True
            End If
        End If

        ' As in the discount and payment grids, every non-new row needs a known item, a known item/unit
        ' pair and points above zero.
        If DGV_IPP.RowCount > 1 Then
            'HERE CHECK all item dgv
            Dim mTb As DataTable
            Dim mDgvCel As DataGridViewCell

            ' Commits the edit in progress before the point rows are read.
            DGV_IPP.EndEdit()

            ' A failure in this grid leads to TP5. The item column is read from every row that is
            ' not the placeholder.
            Dim mArrItem As Object() = (From row As DataGridViewRow In DGV_IPP.Rows Where Not row.IsNewRow Select row.Cells(ImItemCol.Name).Value).ToArray
            mTb = GetTable("dorvolio_mt_ite", "var_id", Nothing, {"var_id", "IN", mArrItem}, Nothing, Nothing)
            mTb.PrimaryKey = {mTb.Columns(0)}
            'CHECK BLANK ITEM NAME
            mDgvCel = (From row As DataGridViewRow In DGV_IPP.Rows _
                              Where Not row.IsNewRow _
                              AndAlso mTb.Rows.Find(row.Cells(ImItemCol.Name).Value) Is Nothing _
                              Select row.Cells(ImItemCol.Name)).FirstOrDefault

            If Not IsNothing(mDgvCel) Then
                Loading_Message(MSG_TYPE.Warning_Msg, MSG_KEY.Blank_Required_Value, {"Item"})
                TC.SelectedTab = TP5
                DGV_IPP.Focus()
                DGV_IPP.CurrentCell = mDgvCel
                Return True
            End If

            Dim mItemID As Object() = (From row As DataGridViewRow In DGV_IPP.Rows Where Not row.IsNewRow Select row.Cells(ImItemCol.Name).Value).ToArray
            Dim mUomIDs As Object() = (From row As DataGridViewRow In DGV_IPP.Rows Where Not row.IsNewRow AndAlso row.Cells(ImItemUomCol.Name).Value <> Nothing Select row.Cells(ImItemUomCol.Name).Value).ToArray

            ' Rows with a blank unit are left out of the unit list, so Find below reports them as
            ' a missing Unit of Measure.
            mTb = GetTable("dorvolio_mt_ite_uom", "var_id, var_uomid", Nothing, {"var_id", "IN", mItemID, "AND", "var_uomid", "IN", mUomIDs}, Nothing, Nothing)
            mTb.PrimaryKey = {mTb.Columns(0), mTb.Columns(1)}
            'CHECK BLANK ITEM UOM
            mDgvCel = (From row As DataGridViewRow In DGV_IPP.Rows _
                              Where Not row.IsNewRow AndAlso (mTb.Rows.Find({row.Cells(ImItemCol.Name).Value, row.Cells(ImItemUomCol.Name).Value}) Is Nothing) _
                              Select row.Cells(ImItemUomCol.Name)).FirstOrDefault

            ' The check that points are above zero runs only after every row has a valid item/unit
            ' pair.
            If Not IsNothing(mDgvCel) Then
                Loading_Message(MSG_TYPE.Warning_Msg, MSG_KEY.Blank_Required_Value, {"Unit of Measure"})
                TC.SelectedTab = TP5
                DGV_IPP.Focus()
                DGV_IPP.CurrentCell = mDgvCel
                Return True
            End If

            'CHECK NO CHIP VALUE
            mDgvCel = (From row As DataGridViewRow In DGV_IPP.Rows _
                                 Where Not row.IsNewRow AndAlso row.Cells(ImPointCol.Name).Value <= 0 _
                                 Select row.Cells(ImPointCol.Name)).FirstOrDefault

            ' Points of zero or less block the save, with the same message as a missing chip
            ' value.
            If Not IsNothing(mDgvCel) Then
                Loading_Message(MSG_TYPE.Warning_Msg, MSG_KEY.No_Chip_Value, {})
                TC.SelectedTab = TP5
                DGV_IPP.Focus()
                DGV_IPP.CurrentCell = mDgvCel
                Return True
            End If

            'CHECK DUPLICATE ITEM
            Dim mDgvRow = (From row As DataGridViewRow In DGV_IPP.Rows _
                                Where Not row.IsNewRow Group row By Name = New With {Key .ItemId = row.Cells(ImItemCol.Name).Value} Into _
                                 Group Where Group.Count > 1).FirstOrDefault

            ' The same item cannot appear twice in this grid, whatever unit each row uses.
            ' Grouping is by item ID only.
            If Not IsNothing(mDgvRow) Then
                MsgBox("Duplicate Item ID: '" & mDgvRow.Name.ItemId & "'", MsgBoxStyle.Exclamation, AppMsg)
                TC.SelectedTab = TP5
                DGV_IPP.Focus()
                DGV_IPP.CurrentCell = (From row As DataGridViewRow In DGV_IPP.Rows Where row.Cells(ImItemCol.Name).Value = mDgvRow.Name.ItemId Select row.Cells(ImItemCol.Name)).LastOrDefault
                Return True
            End If
        End If

        ' Every header check and every grid check that applied has passed, so the save may go
        ' ahead.
        Return False
    End Function

#End Region

End Class
