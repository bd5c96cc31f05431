' Checks the item master form before a save and reports only the first problem it finds. It works
' in a fixed order: header fields, the accounting fields on TP11, and then the unit, assembly,
' price-code and add-on grids. When a check fails, it shows a message, moves to the right tab and
' puts focus or the grid cursor on the failing entry. Each grid column is validated with one IN
' query for all of its values, and each row is then tested with Rows.Contains. The trimmed ID in
' T_ID keeps the record from matching itself in the uniqueness checks and limits the unit lookups
' to this item.
Partial Public Class MT_ITE
    Inherits System.Windows.Forms.Form

#Region "Function - Permission Save"

    ''' <summary>
    ''' Returns True to block the save when a check fails and False only when every check passes, so
    ''' a caller must read True as "do not save". Each check returns at once, so a later problem
    ''' stays hidden until the earlier one is corrected.
    ''' </summary>
    Public Function Permission_Save() As Boolean

        '---------- TAB 1 ----------

        If UCase(T_ID.Text.Trim) = "***NEW***" Then

            If CustomClass.CustomModule.InvalidComboBox(C_PREFIX, "Number Prefix") Then
                Return True
            End If

        End If

        ' Item group is optional. When it is filled in, it must match a row with tin_inactive = 0,
        ' so a group that exists but is inactive is rejected as well.
        If T_ITE_GRO.Text.Trim <> "" Then

            If CustomClass.CustomModule.InvalidTextBoxDatabase(T_ITE_GRO, {"Item Group"}, "dorvolio_mt_ite_gro", "var_id", "var_id", "=", T_ITE_GRO.Text.Trim, "AND", "tin_inactive", "=", 0) Then
                Return True
            End If

        End If

        ' Item type is always required, for new and existing records alike.
        If CustomClass.CustomModule.InvalidComboBox(C_TYPE, "Item Type") Then
            Return True
        End If

        ' The text is trimmed, so a name of only spaces counts as empty and focus goes back to the
        ' name box.
        If T_NAME_EN.Text.Trim = "" Then
            Call CustomClass.CustomModule.Loading_Message(CustomClass.CustomModule.MSG_TYPE.Info, CustomClass.CustomModule.MSG_KEY.EmptyName)

            T_NAME_EN.Focus()
            Return True
        End If

        ' Hands TP9 and the item-master form kind to the shared helper, which decides which
        ' optional fields on that page are required.
        If CustomClass.CustomModule.CheckRequireOptionField(TP9, CustomClass.CustomModule.FIELD_FORM.Item_Master) = True Then
            Return True
        End If

        ' The var_id <> T_ID condition keeps the item from matching its own stored name, so saving
        ' an unchanged item raises nothing. Unlike item code and barcode, the last argument here
        ' is False and the user makes the decision.
        If CustomClass.CustomModule.Exist("dorvolio_mt_ite", "var_id", New Object() {"var_name", "=", T_NAME_EN.Text.Trim, "AND", "var_id", "<>", T_ID.Text.Trim}, {"item name", T_NAME_EN.Text.Trim}, False) = True Then
            ' DefaultButton2 makes No the default button, so pressing Enter cancels; only an
            ' explicit Yes saves the duplicate name.
            If MsgBox("The item name: '" & T_NAME_EN.Text.Trim & "' is already exist. Do you want to continue save this name?", MsgBoxStyle.DefaultButton2 Or MsgBoxStyle.YesNo Or MsgBoxStyle.Question, CustomClass.CustomModule.AppMsg) = MsgBoxResult.No Then
                T_NAME_EN.Focus()
                Return True
            End If
        End If

        ' Unlike the optional fields around it, the base unit has no empty-text guard, so this
        ' lookup runs on whatever the box holds, blank included.
        If CustomClass.CustomModule.InvalidTextBoxDatabase(T_UOM, {"Unit of Measure"}, "dorvolio_mt_uom", "var_id", "var_id", "=", T_UOM.Text.Trim, "AND", "tin_inactive", "=", 0) Then
            Return True
        End If

        If T_ITEM_CODE.Text.Trim <> "" Then
            ' A matching item code stops the save outright, with the same self-exclusion. For
            ' example, item A keeps code C100 when it is saved again, but if item B already uses
            ' C100, the save stops and the cursor goes to the code box.
            If CustomClass.CustomModule.Exist("dorvolio_mt_ite", "var_id", New Object() {"var_itemcode", "=", T_ITEM_CODE.Text.Trim, "AND", "var_id", "<>", T_ID.Text.Trim}, {"item code", T_ITEM_CODE.Text.Trim}, True) = True Then
                T_ITEM_CODE.Focus()
                Return True
            End If
        End If


        If T_BARCODE.Text.Trim <> "" Then
            ' Barcode follows the item-code rule: it is optional, it is unique across other items,
            ' and a clash blocks the save.
            If CustomClass.CustomModule.Exist("dorvolio_mt_ite", "var_id", New Object() {"var_barcode", "=", T_BARCODE.Text.Trim, "AND", "var_id", "<>", T_ID.Text.Trim}, {"barcode", T_BARCODE.Text.Trim}, True) = True Then
                T_BARCODE.Focus()
                Return True
            End If
        End If

        If T_VEN.Text.Trim <> "" Then
            ' Vendor is optional, but when it is filled in it must match an active vendor row.
            If CustomClass.CustomModule.InvalidTextBoxDatabase(T_VEN, {"Vendor"}, "dorvolio_mt_ven", "var_id", "var_id", "=", T_VEN.Text.Trim, "AND", "tin_inactive", "=", 0) Then
                Return True
            End If
        End If

        '---------- TAB 11 ----------

        If T_IC.Text.Trim <> "" Then
            ' Each accounting box is optional. When filled in, it must match an active account,
            ' and the entered text itself is passed as the caption array.
            If CustomClass.CustomModule.InvalidTextBoxDatabase(T_IC, {T_IC.Text.Trim}, "dorvolio_mt_acc", "var_id", "var_id", "=", T_IC.Text.Trim, "AND", "tin_inactive", "=", 0) Then
                ' Switches to TP11 before returning so the box that failed is on screen when the
                ' user comes back to the form.
                TC.SelectedTab = TP11
                Return True
            End If
        End If

        If T_REV_RET.Text.Trim <> "" Then
            If CustomClass.CustomModule.InvalidTextBoxDatabase(T_REV_RET, {T_REV_RET.Text.Trim}, "dorvolio_mt_acc", "var_id", "var_id", "=", T_REV_RET.Text.Trim, "AND", "tin_inactive", "=", 0) Then
                TC.SelectedTab = TP11
                Return True
            End If
        End If

        If T_REV.Text.Trim <> "" Then
            If CustomClass.CustomModule.InvalidTextBoxDatabase(T_REV, {T_REV.Text.Trim}, "dorvolio_mt_acc", "var_id", "var_id", "=", T_REV.Text.Trim, "AND", "tin_inactive", "=", 0) Then
                TC.SelectedTab = TP11
                Return True
            End If
        End If

        If T_COGS.Text.Trim <> "" Then
            If CustomClass.CustomModule.InvalidTextBoxDatabase(T_COGS, {T_COGS.Text.Trim}, "dorvolio_mt_acc", "var_id", "var_id", "=", T_COGS.Text.Trim, "AND", "tin_inactive", "=", 0) Then
                TC.SelectedTab = TP11
                Return True
            End If
        End If

        If T_AC1.Text.Trim <> "" Then
            If CustomClass.CustomModule.InvalidTextBoxDatabase(T_AC1, {T_AC1.Text.Trim}, "dorvolio_mt_acc", "var_id", "var_id", "=", T_AC1.Text.Trim, "AND", "tin_inactive", "=", 0) Then
                TC.SelectedTab = TP11
                Return True
            End If
        End If

        If T_AC2.Text.Trim <> "" Then
            If CustomClass.CustomModule.InvalidTextBoxDatabase(T_AC2, {T_AC2.Text.Trim}, "dorvolio_mt_acc", "var_id", "var_id", "=", T_AC2.Text.Trim, "AND", "tin_inactive", "=", 0) Then
                TC.SelectedTab = TP11
                Return True
            End If
        End If

        If T_AC3.Text.Trim <> "" Then
            If CustomClass.CustomModule.InvalidTextBoxDatabase(T_AC3, {T_AC3.Text.Trim}, "dorvolio_mt_acc", "var_id", "var_id", "=", T_AC3.Text.Trim, "AND", "tin_inactive", "=", 0) Then
                TC.SelectedTab = TP11
                Return True
            End If
        End If

        If T_AC4.Text.Trim <> "" Then
            If CustomClass.CustomModule.InvalidTextBoxDatabase(T_AC4, {T_AC4.Text.Trim}, "dorvolio_mt_acc", "var_id", "var_id", "=", T_AC4.Text.Trim, "AND", "tin_inactive", "=", 0) Then
                TC.SelectedTab = TP11
                Return True
            End If
        End If

        If T_AC5.Text.Trim <> "" Then
            If CustomClass.CustomModule.InvalidTextBoxDatabase(T_AC5, {T_AC5.Text.Trim}, "dorvolio_mt_acc", "var_id", "var_id", "=", T_AC5.Text.Trim, "AND", "tin_inactive", "=", 0) Then
                TC.SelectedTab = TP11
                Return True
            End If
        End If

        If T_IU.Text.Trim <> "" Then
            If CustomClass.CustomModule.InvalidTextBoxDatabase(T_IU, {T_IU.Text.Trim}, "dorvolio_mt_acc", "var_id", "var_id", "=", T_IU.Text.Trim, "AND", "tin_inactive", "=", 0) Then
                TC.SelectedTab = TP11
                Return True
            End If
        End If

        ' The order of these account blocks decides which bad account is reported first when
        ' several are wrong.
        If T_IA.Text.Trim <> "" Then
            If CustomClass.CustomModule.InvalidTextBoxDatabase(T_IA, {T_IA.Text.Trim}, "dorvolio_mt_acc", "var_id", "var_id", "=", T_IA.Text.Trim, "AND", "tin_inactive", "=", 0) Then
                TC.SelectedTab = TP11
                Return True
            End If
        End If

        '---------- GRID UOM ----------

        If DGV1.RowCount > 1 Then

            ' Commits the cell being edited so the values read below include what the user just
            ' typed; otherwise that cell would still hold its previous value.
            DGV1.EndEdit()

            ' Collects the non-empty unit codes so one IN query covers the whole grid. In VB, a
            ' cell holding Nothing compares equal to "", so the placeholder new row is left out.
            Dim UOM = (From X As DataGridViewRow In DGV1.Rows
                   Where X.Cells(0).Value <> ""
                   Select X.Cells(0).Value).ToArray

            '--> Check Tally Database
            Dim TBL As DataTable = CustomClass.CustomModule.GetTable("dorvolio_mt_uom", "var_id", Nothing, {"var_id", "IN", UOM}, Nothing, Nothing)
            ' Rows.Contains needs a primary key on the DataTable and throws without one; var_id is
            ' the only selected column, so it becomes the key.
            TBL.PrimaryKey = {TBL.Columns(0)}

            ' Finds the first real row whose code was not returned. For example, with rows PCS,
            ' BOX and XYZ, where the query returns only PCS and BOX, the XYZ cell becomes current.
            Dim rowdatabase = (From X As DataGridViewRow In DGV1.Rows
                               Where Not X.IsNewRow AndAlso Not TBL.Rows.Contains(X.Cells(0).Value)
                               Select X.Cells(0)).FirstOrDefault

            If IsNothing(rowdatabase) = False Then
                Call CustomClass.CustomModule.Loading_Message(CustomClass.CustomModule.MSG_TYPE.Info, CustomClass.CustomModule.MSG_KEY.Empty, "Unit of Measure")

                ' The tab is switched before focus and cursor are set, so the cursor lands on a
                ' grid the user can see.
                TC.SelectedTab = TP2
                DGV1.Focus()
                DGV1.CurrentCell = rowdatabase

                Return True
            End If

            '--> Check Base Unit of Measure
            Dim rowused = (From X As DataGridViewRow In DGV1.Rows
                           Where X.Cells(0).Value = T_UOM.Text.Trim
                           Select X.Cells(0)).FirstOrDefault

            ' The base unit from T_UOM may not appear again in this grid. For example, with T_UOM
            ' = PCS, a grid row of PCS is rejected here.
            If IsNothing(rowused) = False Then

                MsgBox("The unit of measure '" & rowused.Value & "' is already being used." & vbNewLine &
                       "Please use other unit of measure.", MsgBoxStyle.Exclamation, CustomClass.CustomModule.AppMsg)

                TC.SelectedTab = TP2
                DGV1.Focus()
                DGV1.CurrentCell = rowused

                Return True
            End If

            '--> Check Empty
            Dim rowempty = (From X As DataGridViewRow In DGV1.Rows
                            Where Not X.IsNewRow AndAlso X.Cells(0).Value = ""
                            Select X.Cells(0)).FirstOrDefault

            ' Reports the first non-new row whose code cell is empty.
            If IsNothing(rowempty) = False Then
                Call CustomClass.CustomModule.Loading_Message(CustomClass.CustomModule.MSG_TYPE.Info, CustomClass.CustomModule.MSG_KEY.EmptyRow)

                TC.SelectedTab = TP2
                DGV1.Focus()
                DGV1.CurrentCell = rowempty

                Return True
            End If

            '--> Check If Value Duplicate
            Dim rowdupliate = (From X As DataGridViewRow In DGV1.Rows
                          Where X.Cells(0).Value <> ""
                          Group By Name = New With {Key .UomId = X.Cells(0).Value} Into Z = Group
                          Where Z.Count > 1).FirstOrDefault

            If IsNothing(rowdupliate) = False Then
                MsgBox("Duplicate UOM Code: '" & rowdupliate.Name.UomId & "'", MsgBoxStyle.Exclamation, CustomClass.CustomModule.AppMsg)

                TC.SelectedTab = TP2
                DGV1.Focus()
                ' LastOrDefault moves the cursor to the later copy. For example, with rows PCS,
                ' BOX, PCS, the cursor lands on the third row.
                DGV1.CurrentCell = (From X As DataGridViewRow In DGV1.Rows
                                        Where X.Cells(0).Value = rowdupliate.Name.UomId
                                        Select X.Cells(0)).LastOrDefault

                Return True
            End If
        End If

        '---------- GRID ASSEMBLY ----------

        If DGV2.RowCount > 1 Then

                ' Commits any pending edit in the assembly grid before its cells are read.
                DGV2.EndEdit()

                ' Column 0 holds component item IDs, gathered for one lookup against item records.
                Dim ITM_ASSEM = (From X As DataGridViewRow In DGV2.Rows
                                 Where X.Cells(0).Value <> ""
                                 Select X.Cells(0).Value).ToArray

                '--> Check Tally Database - Assembly
                Dim TBL As DataTable = CustomClass.CustomModule.GetTable("dorvolio_mt_ite", "var_id", Nothing, {"var_id", "IN", ITM_ASSEM}, Nothing, Nothing)
                TBL.PrimaryKey = {TBL.Columns(0)}

                Dim rowinvalid = (From X As DataGridViewRow In DGV2.Rows
                                  Where Not X.IsNewRow AndAlso Not TBL.Rows.Contains(X.Cells(0).Value)
                                  Select X.Cells(0)).FirstOrDefault

                ' Any component ID without an item record stops the save, and the cursor goes to
                ' that component cell.
                If IsNothing(rowinvalid) = False Then
                    Call CustomClass.CustomModule.Loading_Message(CustomClass.CustomModule.MSG_TYPE.Info, CustomClass.CustomModule.MSG_KEY.Empty, "Item")

                    TC.SelectedTab = TP3
                    DGV2.Focus()
                    DGV2.CurrentCell = rowinvalid

                    Return True
                End If

                '--> Check Tally Database - Assembly UOM
                ITM_ASSEM = (From X As DataGridViewRow In DGV2.Rows
                        Where X.Cells(2).Value <> ""
                        Select X.Cells(2).Value).ToArray

                ' Column 2 must be one of this item's own stored units, looked up as pairs with
                ' T_ID. For example, with T_ID = ITM1, a row with BOX passes only if the pair
                ' (ITM1, BOX) is stored. Units typed into the unit grid but not yet stored are not
                ' among the results.
                TBL = CustomClass.CustomModule.GetTable("dorvolio_mt_ite_uom",
                                                        "var_id, var_uomid",
                                                        Nothing,
                                                        {"var_id", "=", T_ID.Text.Trim, "AND", "var_uomid", "IN", ITM_ASSEM},
                                                        Nothing,
                                                        Nothing)

                ' A two-column key lets Contains take an array in the same column order, item ID
                ' first and unit second.
                TBL.PrimaryKey = {TBL.Columns(0), TBL.Columns(1)}

                rowinvalid = (From X As DataGridViewRow In DGV2.Rows
                              Where X.Cells(2).Value <> "" AndAlso Not TBL.Rows.Contains({T_ID.Text.Trim, X.Cells(2).Value})
                              Select X.Cells(2)).FirstOrDefault

                ' Blank unit cells are skipped by both the query and the row test, so an empty
                ' assembly unit passes this step.
                If IsNothing(rowinvalid) = False Then
                    Call CustomClass.CustomModule.Loading_Message(CustomClass.CustomModule.MSG_TYPE.Info, CustomClass.CustomModule.MSG_KEY.Empty, "Assembly Unit of Measure")

                    TC.SelectedTab = TP3
                    DGV2.Focus()
                    DGV2.CurrentCell = rowinvalid

                    Return True
                End If

                '--> Check Tally Database - Item UOM
                ITM_ASSEM = (From X As DataGridViewRow In DGV2.Rows
                        Where X.Cells(3).Value <> ""
                        Select X.Cells(0).Value).ToArray

                ' Column 3 holds a unit of the component item in column 0. Both IN lists come from
                ' the same rows, so the query can also return pairs that no row uses. For
                ' components A and B with units PCS and BOX, it may return (A, BOX). Each row is
                ' still matched on its own exact pair, so A with PCS passes only if (A, PCS)
                ' exists.
                Dim ITM_ASSEM_UOM = (From X As DataGridViewRow In DGV2.Rows
                        Where X.Cells(3).Value <> ""
                        Select X.Cells(3).Value).ToArray

                TBL = CustomClass.CustomModule.GetTable("dorvolio_mt_ite_uom",
                                                        "var_id, var_uomid",
                                                        Nothing,
                                                        {"var_id", "IN", ITM_ASSEM, "AND", "var_uomid", "IN", ITM_ASSEM_UOM},
                                                        Nothing,
                                                        Nothing)

                ' Keyed as (component ID, unit) to match the array order in the row test below.
                TBL.PrimaryKey = {TBL.Columns(0), TBL.Columns(1)}

                rowinvalid = (From X As DataGridViewRow In DGV2.Rows
                              Where X.Cells(3).Value <> "" AndAlso Not TBL.Rows.Contains({X.Cells(0).Value, X.Cells(3).Value})
                              Select X.Cells(3)).FirstOrDefault

                If IsNothing(rowinvalid) = False Then
                    Call CustomClass.CustomModule.Loading_Message(CustomClass.CustomModule.MSG_TYPE.Info, CustomClass.CustomModule.MSG_KEY.Empty, "Unit of Measure")

                    TC.SelectedTab = TP3
                    DGV2.Focus()
                    DGV2.CurrentCell = rowinvalid

                    Return True
                End If

                '--> Check If Assembly is same with Component
                Dim rowsame = (From X As DataGridViewRow In DGV2.Rows
                               Where X.Cells(0).Value = T_ID.Text.Trim
                               Select X.Cells(0)).FirstOrDefault

                ' An item may not list itself as one of its own components; the row's ID is
                ' compared with the trimmed T_ID.
                If IsNothing(rowsame) = False Then
                    MsgBox("The component item '" & rowsame.Value & "' cannot be the same assembly item.", MsgBoxStyle.Exclamation, CustomClass.CustomModule.AppMsg)

                    TC.SelectedTab = TP3
                    DGV2.Focus()
                    DGV2.CurrentCell = rowsame

                    Return True
                End If

                '--> Check Empty
                Dim rowempty = (From X As DataGridViewRow In DGV2.Rows
                                Where Not X.IsNewRow AndAlso X.Cells(0).Value = ""
                                Select X.Cells(0)).FirstOrDefault

                ' Reports the first non-new assembly row with an empty component ID.
                If IsNothing(rowempty) = False Then
                    Call CustomClass.CustomModule.Loading_Message(CustomClass.CustomModule.MSG_TYPE.Info, CustomClass.CustomModule.MSG_KEY.EmptyRow)

                    TC.SelectedTab = TP3
                    DGV2.Focus()
                    DGV2.CurrentCell = rowempty

                    Return True
                End If

                '--> Check If Value Duplicate
                Dim rowdupliate = (From X As DataGridViewRow In DGV2.Rows
                              Where X.Cells(0).Value <> ""
                              Group By Name = New With {Key .ItemId = X.Cells(0).Value} Into Z = Group
                              Where Z.Count > 1).FirstOrDefault

                If IsNothing(rowdupliate) = False Then
                    MsgBox("Duplicate Item ID: '" & rowdupliate.Name.ItemId & "'", MsgBoxStyle.Exclamation, CustomClass.CustomModule.AppMsg)

                    TC.SelectedTab = TP3
                    DGV2.Focus()
                    ' The cursor goes to the last row holding the duplicated component ID.
                    DGV2.CurrentCell = (From X As DataGridViewRow In DGV2.Rows
                                        Where X.Cells(0).Value = rowdupliate.Name.ItemId
                                        Select X.Cells(0)).LastOrDefault

                    Return True
                End If

        End If

        '---------- GRID PRICE CODE ----------

        If DGV3.RowCount > 1 Then

                ' Commits any pending edit in the price grid before its cells are read.
                DGV3.EndEdit()

                Dim PRI_ITE = (From X As DataGridViewRow In DGV3.Rows
                               Where X.Cells(0).Value <> ""
                               Select X.Cells(0).Value).ToArray

                '--> Check Tally Database - Price Code
                Dim TBL As DataTable = CustomClass.CustomModule.GetTable("dorvolio_mt_pri_cod", "var_id", Nothing, {"var_id", "IN", PRI_ITE}, Nothing, Nothing)
                TBL.PrimaryKey = {TBL.Columns(0)}

                ' Each non-new row's price code in column 0 must exist in the price-code table.
                Dim rowinvalid = (From X As DataGridViewRow In DGV3.Rows
                                  Where Not X.IsNewRow AndAlso Not TBL.Rows.Contains(X.Cells(0).Value)
                                  Select X.Cells(0)).FirstOrDefault

                If IsNothing(rowinvalid) = False Then
                    Call CustomClass.CustomModule.Loading_Message(CustomClass.CustomModule.MSG_TYPE.Info, CustomClass.CustomModule.MSG_KEY.Empty, "Price Code")

                    TC.SelectedTab = TP4
                    DGV3.Focus()
                    DGV3.CurrentCell = rowinvalid

                    Return True
                End If

                '--> Check Tally Database - Unit of Measure
                PRI_ITE = (From X As DataGridViewRow In DGV3.Rows
                        Where X.Cells(1).Value <> ""
                        Select X.Cells(1).Value).ToArray


                ' Column 1 is checked the same way as the assembly unit: against units stored for
                ' this item ID, as (T_ID, unit) pairs.
                TBL = CustomClass.CustomModule.GetTable("dorvolio_mt_ite_uom",
                                                        "var_id, var_uomid",
                                                        Nothing,
                                                        {"var_id", "=", T_ID.Text.Trim, "AND", "var_uomid", "IN", PRI_ITE},
                                                        Nothing,
                                                        Nothing)

                TBL.PrimaryKey = {TBL.Columns(0), TBL.Columns(1)}

                rowinvalid = (From X As DataGridViewRow In DGV3.Rows
                              Where X.Cells(1).Value <> "" AndAlso Not TBL.Rows.Contains({T_ID.Text.Trim, X.Cells(1).Value})
                              Select X.Cells(1)).FirstOrDefault

                If IsNothing(rowinvalid) = False Then
                    Call CustomClass.CustomModule.Loading_Message(CustomClass.CustomModule.MSG_TYPE.Info, CustomClass.CustomModule.MSG_KEY.Empty, "Unit of Measure")

                    TC.SelectedTab = TP4
                    DGV3.Focus()
                    DGV3.CurrentCell = rowinvalid

                    Return True
                End If

                '--> Check Tally Database - Currency
                PRI_ITE = (From X As DataGridViewRow In DGV3.Rows
                                Where X.Cells(2).Value <> ""
                                Select X.Cells(2).Value).ToArray

                TBL = CustomClass.CustomModule.GetTable("dorvolio_mt_cur",
                                                        "var_id",
                                                        Nothing,
                                                        {"var_id", "IN", PRI_ITE},
                                                        Nothing,
                                                        Nothing)

                TBL.PrimaryKey = {TBL.Columns(0)}

                ' Only non-empty currency cells are tested, so a row with a blank currency passes
                ' this step.
                rowinvalid = (From X As DataGridViewRow In DGV3.Rows
                              Where X.Cells(2).Value <> "" AndAlso Not TBL.Rows.Contains(X.Cells(2).Value)
                              Select X.Cells(2)).FirstOrDefault

                If IsNothing(rowinvalid) = False Then
                    Call CustomClass.CustomModule.Loading_Message(CustomClass.CustomModule.MSG_TYPE.Info, CustomClass.CustomModule.MSG_KEY.Empty, "Currency")

                    TC.SelectedTab = TP4
                    DGV3.Focus()
                    DGV3.CurrentCell = rowinvalid

                    Return True
                End If

                '--> Check Empty
                Dim rowempty = (From X As DataGridViewRow In DGV3.Rows
                                Where Not X.IsNewRow AndAlso X.Cells(0).Value = ""
                                Select X.Cells(0)).FirstOrDefault

                ' Reports the first non-new price row with an empty price code.
                If IsNothing(rowempty) = False Then
                    Call CustomClass.CustomModule.Loading_Message(CustomClass.CustomModule.MSG_TYPE.Info, CustomClass.CustomModule.MSG_KEY.EmptyRow)

                    TC.SelectedTab = TP4
                    DGV3.Focus()
                    DGV3.CurrentCell = rowempty

                    Return True
                End If

                '--> Check If Value Duplicate
                Dim rowdupliate = (From X As DataGridViewRow In DGV3.Rows
                              Where X.Cells(0).Value <> ""
                              Group By Name = New With {Key .PriceCode = X.Cells(0).Value,
                                                        Key .UomId = X.Cells(1).Value,
                                                        Key .CurrencyId = X.Cells(2).Value} Into Z = Group
                              Where Z.Count > 1).FirstOrDefault

                If IsNothing(rowdupliate) = False Then
                    MsgBox("Duplicate Line: '" & rowdupliate.Name.PriceCode & "' - '" & rowdupliate.Name.UomId & "' - '" & rowdupliate.Name.CurrencyId & "'",
                           MsgBoxStyle.Exclamation,
                           CustomClass.CustomModule.AppMsg)

                    TC.SelectedTab = TP4
                    DGV3.Focus()
                    ' The cursor is placed by price code alone: it lands on the last row with that
                    ' code, which may differ from the duplicate pair in unit or currency.
                    DGV3.CurrentCell = (From X As DataGridViewRow In DGV3.Rows
                                        Where X.Cells(0).Value = rowdupliate.Name.PriceCode
                                        Select X.Cells(0)).LastOrDefault

                    Return True
                End If

        End If

        '---------- GRID POS ADDON ----------

        If DGV_ADDON.Rows.Count > 1 Then

                ' Commits any pending edit in the add-on grid before its cells are read.
                DGV_ADDON.EndEdit()

                Dim ITE_GRO = (From X As DataGridViewRow In DGV_ADDON.Rows
                                Where X.Cells(0).Value <> ""
                               Select X.Cells(0).Value).ToArray

                '--> Check Addon Database
                Dim TBL As DataTable = CustomClass.CustomModule.GetTable("dorvolio_mt_ite_gro",
                                                                         "var_id",
                                                                         Nothing,
                                                                         {"tin_addon", "=", "1", "AND", "var_id", "IN", ITE_GRO},
                                                                         Nothing,
                                                                         Nothing)

                TBL.PrimaryKey = {TBL.Columns(0)}

                ' The placeholder new row is excluded; every other row must have its group ID
                ' among the returned rows.
                Dim rowinvalid = (From X As DataGridViewRow In DGV_ADDON.Rows
                                  Where Not X.IsNewRow AndAlso Not TBL.Rows.Contains(X.Cells(0).Value)
                                  Select X.Cells(0)).FirstOrDefault

                If IsNothing(rowinvalid) = False Then
                    Call CustomClass.CustomModule.Loading_Message(CustomClass.CustomModule.MSG_TYPE.Info, CustomClass.CustomModule.MSG_KEY.Empty, "Add On Group")

                    TC.SelectedTab = TP_POS
                    DGV_ADDON.Focus()
                    DGV_ADDON.CurrentCell = rowinvalid

                    Return True
                End If

                '--> Check If Value Duplicate
                Dim rowdupliate = (From X As DataGridViewRow In DGV_ADDON.Rows
                                   Where X.Cells(0).Value <> ""
                                   Group By Name = New With {Key .PriceCode = X.Cells(0).Value} Into Z = Group
                                   Where Z.Count > 1).FirstOrDefault

                If IsNothing(rowdupliate) = False Then
                    MsgBox("Duplicate Line: '" & rowdupliate.Name.PriceCode & "'",
                           MsgBoxStyle.Exclamation,
                           CustomClass.CustomModule.AppMsg)

                    TC.SelectedTab = TP_POS
                    DGV_ADDON.Focus()
                    DGV_ADDON.CurrentCell = (From X As DataGridViewRow In DGV_ADDON.Rows
                                             Where X.Cells(0).Value = rowdupliate.Name.PriceCode
                                             Select X.Cells(0)).LastOrDefault

                    Return True
                End If

        End If

        ' Reached only when every check above has passed, so False lets the save go ahead.
        Return False

    End Function

#End Region

End Class
