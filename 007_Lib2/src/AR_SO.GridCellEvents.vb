' Handles the lookup, keyboard, cell and button events of the AR_SO form's detail grid DGV and its
' header fields. DoubleClick_KeyPress copies the selected row of a lookup grid into header boxes
' or the current DGV row, choosing the target by the shared CTRL value, and closes the child form
' named "SHOW" after every matched case. The grid handlers use the document type in C_TYPE
' ("General Item Sale" or "Apply to GL Account") to decide which column indexes trigger
' Calculate_Detail and Calculate_Tax. The discount, VAT and specific-tax buttons have
' TMP_HEADER_FIRST_VARIABLE delegates total the qualifying rows, open a SYS_DISC dialog on that
' total, and on OK store the amount and derived percentage before recalculating.
Imports System.Data.SqlClient
Imports CustomClass
Partial Public Class AR_SO
    Inherits Form
#Region "DOUBLE CLICK"
    ''' <summary>
    ''' Expects sender to be a CustomDataGridView and uses only its first selected row; with no
    ''' selection nothing happens, and if CTRL matches no case the SHOW form stays open.
    ''' </summary>
    Sub DoubleClick_KeyPress(sender As Object)

        ' The lookup form is held among this form's controls under the key "SHOW", so it can be
        ' closed from here.
        Dim SHOW As Form = TryCast(Me.Controls.Item("SHOW"), Form)
        Dim DGV_LIST As CustomClass.CustomDataGridView = TryCast(sender, CustomClass.CustomDataGridView)
        If DGV_LIST.SelectedRows.Count > 0 Then
            Dim SEL_ROW As DataGridViewRow = DGV_LIST.SelectedRows(0)
            With SEL_ROW
                Select Case CTRL
                    Case CTRL_KEYPRESS.F3
                        ' ARR_INDEX(13) must be set before B_N is clicked so that B_N's click
                        ' handler sees the chosen record's index.
                        ARR_INDEX(13) = INDEX_NUM("dorvolio_ar_so", .Cells(0).Value, "")
                        B_N.PerformClick()
                        SHOW.Close()


                    Case CTRL_KEYPRESS.CUSTOMER
                        T_CUS.Text = .Cells(0).Value
                        T_CUS_NAME.Text = .Cells(1).Value
                        T_TERM.Text = .Cells("Payment Term").Value
                        ' The due date is recomputed from the new term and the document date; the
                        ' TERM case below does the same.
                        D_DUE.Value = SysDueDate(T_TERM.Text.Trim, D_DATE.Value.Date)
                        T_PRI_COD.Text = .Cells("Price Code").Value
                        ' Ship address, currency and master totals are refreshed in this order, so
                        ' MyCurrency(2) reads the currency just copied and Calculate_Master sees
                        ' both.
                        MyShipAddress()
                        T_CUR.Text = .Cells("Currency").Value
                        MyCurrency(2)
                        Calculate_Master()
                        SHOW.Close()

                    Case CTRL_KEYPRESS.EMPLOYEE
                        T_EMP.Text = .Cells(0).Value
                        T_EMP_NAME.Text = .Cells(1).Value
                        SHOW.Close()

                    Case CTRL_KEYPRESS.PRICE_CODE
                        T_PRI_COD.Text = .Cells(0).Value
                        SHOW.Close()
                    Case CTRL_KEYPRESS.TERM
                        T_TERM.Text = .Cells(0).Value
                        D_DUE.Value = SysDueDate(T_TERM.Text.Trim, D_DATE.Value.Date)
                        SHOW.Close()
                    Case CTRL_KEYPRESS.CLASS_MASTER
                        T_CLA.Text = .Cells(0).Value
                        T_CLA_NAME.Text = .Cells(1).Value
                        SHOW.Close()

                    Case CTRL_KEYPRESS.SHIP_MASTER
                        ' NullOK wraps these cells because ship master values can be null;
                        ' TXT_HIDE(3) keeps the first column, which is not shown.
                        TXT_HIDE(3).Text = NullOK(.Cells(0).Value)
                        T_SA.Text = NullOK(.Cells(1).Value)
                        T_SA_NAME.Text = NullOK(.Cells(2).Value)
                        SHOW.Close()

                    Case CTRL_KEYPRESS.ITEM_DETAIL
                        ' Writes into the DGV row holding the current cell, not the lookup row, so
                        ' the lookup row is referenced as SEL_ROW inside this With.
                        With DGV.Rows(DGV.CurrentCell.RowIndex)
                            .Cells("Item Id").Value = SEL_ROW.Cells(0).Value
                            .Cells("Item Name").Value = SEL_ROW.Cells(1).Value
                            If C_TYPE.Text.Trim = "General Item Sale" Then
                                ' Passing "" as the UOM asks for the item's default; element 0 is
                                ' a DataRow of DEF_ columns and element 1 is the price placed in
                                ' column 7.
                                Dim MY_DEF As List(Of Object) = MyDefUomAndPrice(.Cells("Item Id").Value, "")
                                Dim MY_ROW = TryCast(MY_DEF(0), DataRow)
                                .Cells("Description").Value = MY_ROW("DEF_DESC")
                                .Cells("Uom Id").Value = MY_ROW("DEF_UOM")
                                .Cells("VAT").Value = MY_ROW("DEF_VAT")
                                ' The WHT column is filled from DEF_SCT.
                                .Cells("WHT").Value = MY_ROW("DEF_SCT")
                                .Cells("Comparative Price").Value = MY_ROW("DEF_COM_PRICE")
                                .Cells(7).Value = MY_DEF(1)
                                ' Recalculates the line as if column 7 had been edited, so amounts
                                ' follow the default price.
                                Calculate_Detail(7, .Index)
                            End If
                            ' Row 0 takes its class from the header box; any later row copies
                            ' class and location from the row above, so row 3 inherits from row 2.
                            If .Index = 0 Then
                                .Cells("Class Id").Value = T_CLA.Text.Trim
                            Else
                                Dim Old_Row As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex - 1)
                                .Cells("Class Id").Value = Old_Row.Cells("Class Id").Value
                                .Cells("Location Id").Value = Old_Row.Cells("Location Id").Value
                            End If
                        End With
                        SHOW.Close()

                    Case CTRL_KEYPRESS.ACC_ID
                        With DGV.Rows(DGV.CurrentCell.RowIndex)
                            .Cells("Account Id").Value = SEL_ROW.Cells(0).Value
                            .Cells("Account Name").Value = SEL_ROW.Cells(1).Value
                            ' Account lines inherit only the class from the row above; location is
                            ' left unchanged.
                            If .Index = 0 Then
                                .Cells("Class Id").Value = T_CLA.Text.Trim
                            Else
                                Dim Old_Row As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex - 1)
                                .Cells("Class Id").Value = Old_Row.Cells("Class Id").Value
                            End If
                        End With
                        SHOW.Close()

                    Case CTRL_KEYPRESS.LOCATION_DETAIL
                        With DGV.Rows(DGV.CurrentCell.RowIndex)
                            .Cells("Location Id").Value = SEL_ROW.Cells(0).Value
                        End With
                        SHOW.Close()

                    Case CTRL_KEYPRESS.CLASS_DETAIL
                        With DGV.Rows(DGV.CurrentCell.RowIndex)
                            .Cells("Class Id").Value = SEL_ROW.Cells(0).Value
                        End With
                        SHOW.Close()
                    Case CTRL_KEYPRESS.UOM
                        With DGV.Rows(DGV.CurrentCell.RowIndex)
                            .Cells("Uom Id").Value = SEL_ROW.Cells(0).Value
                            If C_TYPE.Text.Trim = "General Item Sale" Then
                                ' Fetches the price for the chosen UOM; only the comparative price
                                ' and column 7 are updated, while description, VAT and WHT keep
                                ' their values.
                                Dim MY_DEF As List(Of Object) = MyDefUomAndPrice(.Cells("Item Id").Value, .Cells("Uom Id").Value)
                                Dim MY_ROW = TryCast(MY_DEF(0), DataRow)
                                .Cells("Comparative Price").Value = MY_ROW("DEF_COM_PRICE")
                                .Cells(7).Value = MY_DEF(1)
                                Calculate_Detail(7, .Index)

                            End If
                        End With
                        SHOW.Close()
                End Select

            End With
        End If
    End Sub
#End Region

#Region "KEY DOWN"
    ''' <summary>
    ''' F5 clicks BTN_GRID; Enter only acts for "General Item Sale"; Delete recalculates the current
    ''' line using the current column index.
    ''' </summary>
    Sub DGV_KeyDown(sender As Object, e As KeyEventArgs) Handles DGV.KeyDown
        Select Case e.KeyCode
            Case Keys.F5
                BTN_GRID.PerformClick()

            Case Keys.Enter
                Select Case C_TYPE.Text.Trim
                    Case "General Item Sale"
                        ' Pressing Enter in any of these columns moves the current cell to column
                        ' 0 of the last row instead of the next cell.
                        Dim Arr_Key() As Integer = {6, 7, 8, 9, 10, 11, 12, 13}
                        If Arr_Key.Contains(DGV.CurrentCell.ColumnIndex) Then
                            If DGV.RowCount > 0 Then
                                DGV.CurrentCell = DGV.Rows(DGV.RowCount - 1).Cells(0)
                            End If
                        End If

                End Select
            Case Keys.Delete
                ' Calculate_Detail runs only when a cell is current, so the row and column indexes
                ' are valid.
                If DGV.CurrentCell IsNot Nothing Then Calculate_Detail(DGV.CurrentCell.ColumnIndex _
                             , DGV.CurrentCell.RowIndex)
        End Select
    End Sub
#End Region

#Region "CELL END EDIT"
    ''' <summary>
    ''' Header cells (index -1) are skipped; only edits in the columns listed for the document type
    ''' recalc the line and then the tax, so in "General Item Sale" an edit in column 11 triggers
    ''' nothing.
    ''' </summary>
    Sub DGV_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles DGV.CellEndEdit
        If e.ColumnIndex <> -1 And e.RowIndex <> -1 Then
            Dim TMP As Boolean
            Select Case C_TYPE.Text.Trim
                Case "General Item Sale"
                    ' Columns that feed the line amount for item sales.
                    Dim Arr_Key() As Integer = {6, 7, 8, 9, 10, 13, 14}
                    If Arr_Key.Contains(e.ColumnIndex) Then
                        TMP = True
                    End If
                Case "Apply to GL Account"
                    ' Columns that feed the line amount for GL account lines.
                    Dim Arr_Key() As Integer = {4, 5, 6, 8, 9}
                    If Arr_Key.Contains(e.ColumnIndex) Then
                        TMP = True
                    End If
            End Select
            If TMP Then
                Calculate_Detail(e.ColumnIndex, e.RowIndex)
                Calculate_Tax()
            End If
        End If
    End Sub
#End Region

#Region "CELL ENTER"
    ''' <summary>
    ''' For item sales, shows quantity-on-hand labels for the current row's location, item and UOM,
    ''' and locks the discount cells of items flagged as not discountable.
    ''' </summary>
    Sub DGV_CellEnter(sender As Object, e As DataGridViewCellEventArgs) Handles DGV.CellEnter

        If e.ColumnIndex <> -1 And e.RowIndex <> -1 _
        And C_TYPE.Text.Trim = "General Item Sale" Then
            Dim MY_ROW As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)

            MyLoadQOH(NullOK(MY_ROW.Cells("Location Id").Value), NullOK(MY_ROW.Cells("Item Id").Value), NullOK(MY_ROW.Cells("Uom Id").Value), New Label() {T_LOC, T_LOC_ALL, T_QOH, T_QOH_ALL})

            Select Case DGV.Columns(e.ColumnIndex).Name
                Case "Disc %", "Disc"
                    ' Looks up the row's column 0 value in dorvolio_mt_ite with tin_no_disc = 1;
                    ' any match makes the discount cell read-only.
                    Dim dt As DataTable = GetTable("dorvolio_mt_ite", "var_id", Nothing, {"var_id", "=", DGV.Rows(e.RowIndex).Cells(0).Value _
             , "AND", "tin_no_disc", "=", 1}, Nothing, Nothing)
                    If dt.Rows.Count > 0 Then
                        DGV.CurrentCell.ReadOnly = True
                    Else
                        DGV.CurrentCell.ReadOnly = False
                    End If
            End Select
        End If

    End Sub
#End Region

#Region "CELL CONTENT CLICK"
    ''' <summary>
    ''' Handles both click and double-click; these column sets are also in DGV_CellEndEdit's lists,
    ''' so EndEdit commits the value at once and raises the recalculation there.
    ''' </summary>
    Sub DGV_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DGV.CellContentDoubleClick, DGV.CellContentClick
        Dim TMP As Boolean
        Select Case C_TYPE.Text.Trim
            Case "General Item Sale"
                Dim Arr_Key() As Integer = {13, 14}
                If Arr_Key.Contains(e.ColumnIndex) Then
                    TMP = True
                End If

            Case "Apply to GL Account"
                Dim Arr_Key() As Integer = {8, 9}
                If Arr_Key.Contains(e.ColumnIndex) Then
                    TMP = True
                End If
        End Select
        If TMP Then
            DGV.EndEdit()
        End If

    End Sub
#End Region

#Region "DISC %"
    ''' <summary>
    ''' One handler for four buttons, dispatched on the sender's Name.
    ''' </summary>
    Sub B_DISC_Click(sender As Object, e As EventArgs) Handles B_DISC.Click, B_WHT.Click, _
                                                                B_VAT.Click, B_RATE.Click
        Select Case sender.name
            Case B_DISC.Name

                Dim T_ITE As New TMP_HEADER_FIRST_VARIABLE
                ' Collects column 3 of every row whose column 2 is "Item", used as the IN list
                ' below.
                Dim ItemIds As Object() = DGV.Rows.Cast(Of DataGridViewRow).Where(Function(fil) fil.Cells(2).Value = "Item").Select(Function(row) row.Cells(3).Value).ToArray

                ' Loads the listed items flagged tin_no_disc = 1, keyed on the first column so the
                ' table can be searched by item id.
                T_ITE.NoDiscItems = GetTable("dorvolio_mt_ite", "var_id", Nothing, {"tin_no_disc", "=", 1, "AND", "var_id", "IN", ItemIds}, Nothing, Nothing)
                T_ITE.NoDiscItems.PrimaryKey = New DataColumn() {T_ITE.NoDiscItems.Columns(0)}

                ' Delegate_DISC chooses the rows; the ForEach delegate for the document type then
                ' sums them into T_ITE.total, the base passed to the dialog.
                Dim ROW_DETAIL As List(Of DataGridViewRow) = DGV.Rows.Cast(Of DataGridViewRow).Where(AddressOf T_ITE.Delegate_DISC).ToList

                Select Case C_TYPE.Text.Trim
                    Case "General Item Sale"
                        ROW_DETAIL.ForEach(AddressOf T_ITE.Delegate_DGV_DISC)

                    Case "Apply to GL Account"
                        ROW_DETAIL.ForEach(AddressOf T_ITE.Delegate_DGV_DISC_ACC)
                End Select

                With New SYS_DISC
                    .Param.Add(DGV)
                    .Param.Add(T_ITE.total)
                    .Param.Add(P_DEC_AMT_FOR)
                    .Param.Add(P_DEC_PER)
                    ' Prefills the dialog with the stored percent and amount, showing zero as
                    ' blank.
                    Dim P_PER As Double = ToDouble(TXT_HIDE(0).Text.Trim, P_DEC_PER)
                    Dim P_DOL As Double = ToDoubleFormat(T_DISC.T_1.Text.Trim, P_DEC_AMT_FOR)
                    .T_PER.Text = If(P_PER = 0, "", P_PER)
                    .T_DOL.Text = If(P_DOL = 0, "", P_DOL)

                    If .ShowDialog = DialogResult.OK Then

                        T_DISC.T_1.Text = ToDoubleFormat(.T_DOL.Text.Trim, P_DEC_AMT_FOR)
                        ' The percent is derived from the amount and the base: 50 off a base of
                        ' 1000 gives 5; a zero base yields 0 instead of dividing.
                        Dim PER_DISC = If(T_ITE.total = 0, 0.0, ToDouble((ToDouble(T_DISC.T_1.Text, P_DEC_AMT_FOR) * 100) / T_ITE.total, P_DEC_PER_SYS))

                        ' A zero result falls back to the percent typed in the dialog.
                        If PER_DISC = 0 Then : PER_DISC = ToDouble(.T_PER.Text.Trim, P_DEC_PER) : End If

                        L_DISC.Text = "Disc. (" & ToDouble(PER_DISC, P_DEC_PER) & "%)"

                        ' TXT_HIDE(0) keeps the discount percent; TXT_HIDE(1) and TXT_HIDE(2) hold
                        ' the VAT and specific-tax percents.
                        TXT_HIDE(0).Text = PER_DISC
                        ' Line discounts are recomputed before Calculate_Tax, so tax is computed
                        ' on the discounted lines.
                        Calculate_Detail_Again_Disc(C_TYPE.Text.Trim, TXT_HIDE(0).Text, T_DISC.T_1.Text.Trim, T_ITE.NoDiscItems)
                        Calculate_Tax()
                    End If
                End With
            Case B_VAT.Name

                Dim T_ITE As New TMP_HEADER_FIRST_VARIABLE
                ' Tax_Bf_Disc selects the delegate that totals the rows before or after discount.
                Dim ROW_DETAIL As List(Of DataGridViewRow) = DGV.Rows.Cast(Of DataGridViewRow).Where(AddressOf T_ITE.Delegate_DGV_VAT).ToList
                Select Case C_TYPE.Text.Trim
                    Case "General Item Sale"

                        If Tax_Bf_Disc = True Then
                            ROW_DETAIL.ForEach(AddressOf T_ITE.Delegate_DGV_WHT_VAT_ITE_BD)
                        Else
                            ROW_DETAIL.ForEach(AddressOf T_ITE.Delegate_DGV_WHT_VAT_ITE_AD)
                        End If


                    Case "Apply to GL Account"

                        If Tax_Bf_Disc = True Then
                            ROW_DETAIL.ForEach(AddressOf T_ITE.Delegate_DGV_WHT_VAT_BD)
                        Else
                            ROW_DETAIL.ForEach(AddressOf T_ITE.Delegate_DGV_WHT_VAT_AD)
                        End If

                End Select
                ' The VAT base includes the specific tax amount: lines of 1000 plus ST of 20 give
                ' 1020, so VAT of 71.4 becomes 7%.
                T_ITE.total = ToDouble(T_ITE.total + ToDouble(T_WHT.T_1.Text.Trim, P_DEC_AMT_FOR), P_DEC_AMT_FOR)
                With New SYS_DISC
                    .Text = "Value Add Tax"
                    .Param.Add(DGV)
                    .Param.Add(T_ITE.total)
                    .Param.Add(P_DEC_AMT_FOR)
                    .Param.Add(P_DEC_PER)
                    Dim P_PER As Double = ToDouble(TXT_HIDE(1).Text.Trim, P_DEC_PER)
                    Dim P_DOL As Double = ToDoubleFormat(T_VAT.T_1.Text.Trim, P_DEC_AMT_FOR)
                    .T_PER.Text = If(P_PER = 0, "", P_PER)
                    .T_DOL.Text = If(P_DOL = 0, "", P_DOL)
                    .L_PER.Text = "VAT %"
                    .L_DOL.Text = "VAT"
                    ' When tax comes after discount the dialog's subtotal label says so.
                    If Tax_Bf_Disc = False Then
                        .L_SUB.Text = "Total after Disc."
                    End If

                    If .ShowDialog = DialogResult.OK Then
                        T_VAT.T_1.Text = ToDoubleFormat(.T_DOL.Text.Trim, P_DEC_AMT_FOR)

                        Dim PER_VAT = If(T_ITE.total = 0, 0.0, ToDouble((ToDouble(T_VAT.T_1.Text, P_DEC_AMT_FOR) * 100) / T_ITE.total _
                                                                                    , P_DEC_PER_SYS))
                        If PER_VAT = 0 Then : PER_VAT = ToDouble(.T_PER.Text.Trim, P_DEC_PER) : End If

                        L_VAT.Text = "VAT (" & ToDouble(PER_VAT, P_DEC_PER) & "%)"


                        TXT_HIDE(1).Text = PER_VAT
                        ' Unlike the discount case, only the tax totals are recalculated here.
                        Calculate_Tax()
                    End If

                End With

            Case B_WHT.Name
                Dim T_ITE As New TMP_HEADER_FIRST_VARIABLE
                ' The specific-tax base is the row total alone, without the VAT amount.
                Dim ROW_DETAIL As List(Of DataGridViewRow) = DGV.Rows.Cast(Of DataGridViewRow).Where(AddressOf T_ITE.Delegate_DGV_WHT).ToList
                Select Case C_TYPE.Text.Trim
                    Case "General Item Sale"

                        If Tax_Bf_Disc = True Then
                            ROW_DETAIL.ForEach(AddressOf T_ITE.Delegate_DGV_WHT_VAT_ITE_BD)
                        Else
                            ROW_DETAIL.ForEach(AddressOf T_ITE.Delegate_DGV_WHT_VAT_ITE_AD)
                        End If

                    Case "Apply to GL Account"

                        If Tax_Bf_Disc = True Then
                            ROW_DETAIL.ForEach(AddressOf T_ITE.Delegate_DGV_WHT_VAT_BD)
                        Else
                            ROW_DETAIL.ForEach(AddressOf T_ITE.Delegate_DGV_WHT_VAT_AD)
                        End If

                End Select

                With New SYS_DISC
                    .Text = "Specific Tax"
                    .Param.Add(DGV)
                    .Param.Add(T_ITE.total)
                    .Param.Add(P_DEC_AMT_FOR)
                    .Param.Add(P_DEC_PER)
                    Dim P_PER As Double = ToDouble(TXT_HIDE(2).Text.Trim, P_DEC_PER)
                    Dim P_DOL As Double = ToDoubleFormat(T_WHT.T_1.Text.Trim, P_DEC_AMT_FOR)
                    .T_PER.Text = If(P_PER = 0, "", P_PER)
                    .T_DOL.Text = If(P_DOL = 0, "", P_DOL)
                    .L_PER.Text = "ST %"
                    .L_DOL.Text = "ST"
                    If Tax_Bf_Disc = False Then
                        .L_SUB.Text = "Total after Disc."
                    End If
                    If .ShowDialog = DialogResult.OK Then

                        T_WHT.T_1.Text = ToDoubleFormat(.T_DOL.Text.Trim, P_DEC_AMT_FOR)
                        Dim PER_WHT = If(T_ITE.total = 0, 0.0, ToDouble((ToDouble(T_WHT.T_1.Text, P_DEC_AMT_FOR) * 100) / T_ITE.total _
                                                                                    , P_DEC_PER_SYS))
                        If PER_WHT = 0 Then : PER_WHT = ToDouble(.T_PER.Text.Trim, P_DEC_PER) : End If

                        L_WHT.Text = "ST (" & ToDouble(PER_WHT, P_DEC_PER) & "%)"
                        TXT_HIDE(2).Text = PER_WHT
                        Calculate_Tax()

                    End If
                End With


            Case B_RATE.Name

                ' The exchange-rate form opens only when MyPermission returns False for
                ' MT_EXC_RAT.
                If MyPermission(CustomClass.CustomModule.FrmRep.MT, Permission.A, "MT_EXC_RAT") = False Then
                    With New MT.MT_EXC_RAT
                        .D_DATE.Value = D_DATE.Value
                        .C_LIST.SetItemChecked(2, True)
                        ' The two TAB keystrokes are queued before ShowDialog, so the dialog is
                        ' the active window when they are processed.
                        SendKeys.Send("{TAB}")
                        SendKeys.Send("{TAB}")
                        .Param.Add(T_CUR.Text.Trim)
                        ' The current currency code is passed through Param; on OK the rate is
                        ' reloaded and master totals recalculated.
                        If .ShowDialog = DialogResult.OK Then
                            MyCurrency(2)
                            Calculate_Master()
                        End If

                    End With
                End If
        End Select
    End Sub
#End Region


End Class
