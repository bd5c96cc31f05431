' Adds a picked menu item to the open bill, switches the sale screen between Dine In and Take
' Away, opens new or existing take-away orders, and saves the guest count. SALE_STATUS decides
' whether OTL.OTL_SELECTED or TAKE_AWAY.OTL_SELECTED supplies the bill dataset, where Tables(0)
' holds bill headers and Tables(1) holds bill lines. When an item is picked, its row is built in
' that dataset, the database rows for its main line are deleted, and the row is inserted through
' DS_BILL and DA_BILL(1) before the grid is updated. IsChangeItem switches item selection from
' appending a new line to replacing the selected one.
Imports CustomClass
Imports MySql.Data.MySqlClient

Partial Public Class POS_SALE_RES
    Inherits Form

#Region "ITEM"
    ''' <summary>
    ''' Opens the item dialog and turns the chosen row into a bill line, both in memory and in
    ''' pos_bill_det. It stops early when IsValid_OTL_or_TAKE_AWAY fails, so a table or take-away
    ''' order must already be active.
    ''' </summary>
    Private Sub B_SEARCH_Click(sender As Object, e As EventArgs) Handles B_SEARCH.Click
        If IsValid_OTL_or_TAKE_AWAY() = False Then Return
        ' The blur overlay stays open until the Finally block, so it also closes on cancel or
        ' error.
        Dim BLUR As New POS_BLUR
        BLUR.Show()
        Try
            Dim DIALOG As New POS_DIALOG
            DIALOG.ACTION = POS_DIALOG.MY_ACTION.ITEM
            DIALOG.L_TITLE.Text = "Item"
            ' Late-bound Name check: only a sender named DT_RESULT passes its Tag to the dialog as
            ' TEMP_DT; a button click leaves TEMP_DT alone.
            If sender.Name = "DT_RESULT" Then
                DIALOG.TEMP_DT = sender.Tag
            End If
            If DIALOG.ShowDialog = DialogResult.OK Then

                'LOAD ITEM DATA
                Dim ITEM_ID As String = ""
                Dim ITEM_NAME As String = ""
                Dim ITEM_UOMID As String = ""
                Dim ITEM_PRICE As Double = 0
                Dim ITEM_ST As Double = 0
                Dim ITEM_VAT As Double = 0
                Dim ITEM_SVC As Double = 0
                Dim ITEM_VATDOL As Double = 0
                Dim ITEM_SVCDOL As Double = 0
                Dim ITEM_ST1 As Double = 0
                Dim ITEM_NODIS As Boolean = False
                Dim ITEM_SCT As Boolean = False
                Dim ITEM_VAT_BOOL As Boolean = False
                Dim ITEM_SVC_BOOL As Boolean = False
                Dim ROW As DataGridViewRow
                ' Takes the first selected dialog row; if nothing is selected this throws, and the
                ' Catch below shows the message.
                ROW = DIALOG.DGV.SelectedRows(0)
                ITEM_ID = ROW.Cells("var_id").Value
                ITEM_NAME = ROW.Cells("var_name").Value
                ITEM_UOMID = ROW.Cells("var_uomid").Value
                ITEM_PRICE = ToDouble(ROW.Cells("dou_price").Value, POS_DEC_PRICE)
                ITEM_ST = ToDouble(ROW.Cells("dou_st").Value, POS_DEC_PER)
                ITEM_VAT = ToDouble(ROW.Cells("dou_vat").Value, POS_DEC_PER)
                ITEM_SVC = ToDouble(ROW.Cells("dou_svc").Value, POS_DEC_PER)
                ' Taxes are chained. For example, with price 10, dou_st 10, dou_vat 10 and dou_svc
                ' 5, ITEM_ST1 = 1, ITEM_VATDOL = (10 + 1) * 10 / 100 = 1.1, and ITEM_SVCDOL = 0.5.
                ' So VAT is charged on price plus ST, while service is charged on price alone.
                ITEM_ST1 = ToDouble(ITEM_PRICE * ITEM_ST / 100, POS_DEC_AMT)
                ITEM_VATDOL = ToDouble((ITEM_PRICE + ITEM_ST1) * ITEM_VAT / 100, POS_DEC_AMT)
                ITEM_SVCDOL = ToDouble(ITEM_PRICE * ITEM_SVC / 100, POS_DEC_AMT)
                ITEM_NODIS = ToBoolean(ROW.Cells("tin_no_disc").Value)
                ITEM_SCT = ToBoolean(ROW.Cells("tin_wht").Value)
                ITEM_VAT_BOOL = ToBoolean(ROW.Cells("tin_vat").Value)
                ITEM_SVC_BOOL = ToBoolean(ROW.Cells("tin_svc").Value)

                'INITIAL NEWROW[DS.TABLES[1]]
                Dim NEWROW As DataRow = Nothing
                ' SALE_STATUS picks which selected order owns the new row; any other value leaves
                ' NEWROW as Nothing, and the field assignments below then fail into the Catch.
                If SALE_STATUS = "Dine In" Then
                    NEWROW = OTL.OTL_SELECTED.DS.Tables(1).NewRow
                    NEWROW("var_otlid") = OTL.OTL_SELECTED.Name
                    NEWROW("int_billid") = OTL.OTL_SELECTED.BILL_SELECTED
                    ' When changing an item, the new row takes over the selected grid row's
                    ' int_line_main as both its line and main line, so it replaces that line
                    ' instead of adding a new one.
                    If IsChangeItem = True Then
                        NEWROW("int_line") = DGV.SelectedRows(0).Cells("int_line_main").Value
                        NEWROW("int_line_main") = DGV.SelectedRows(0).Cells("int_line_main").Value
                        ' Free-order rows (int_free_order = 1) tied to the same main line in the
                        ' current bill are rewritten to the new item's price and taxes with qty 1
                        ' and tin_addon 1. ToList copies the matches before ForEach edits them.
                        OTL.OTL_SELECTED.DS.Tables(1).Rows.Cast(Of DataRow)().Where(Function(p) p("int_billid") = OTL.OTL_SELECTED.BILL_SELECTED AndAlso
                                                                                p("int_line_main") = DGV.SelectedRows(0).Cells("int_line_main").Value AndAlso
                                                                                p("int_free_order") = 1).ToList().ForEach(Sub(x)
                                                                                                                              x("int_line") = NEWROW("int_line")
                                                                                                                              x("int_line_main") = NEWROW("int_line_main")
                                                                                                                              x("var_itemid") = ITEM_ID
                                                                                                                              x("var_uomid") = ITEM_UOMID
                                                                                                                              x("dou_price") = ITEM_PRICE

                                                                                                                              x("dou_qty") = 1
                                                                                                                              x("dou_sub") = ITEM_PRICE

                                                                                                                              x("dou_disdol") = 0
                                                                                                                              x("dou_afterdis") = ITEM_PRICE

                                                                                                                              x("dou_taxper") = ITEM_VAT
                                                                                                                              x("dou_taxper1") = ITEM_ST
                                                                                                                              x("dou_taxdol") = ITEM_VATDOL
                                                                                                                              x("dou_taxdol1") = ITEM_ST1

                                                                                                                              x("tin_addon") = 1
                                                                                                                          End Sub)
                    Else
                        ' New lines get the next number from NEW_LINE and act as their own main
                        ' line.
                        NEWROW("int_line") = OTL.OTL_SELECTED.NEW_LINE()
                        NEWROW("int_line_main") = NEWROW("int_line")
                    End If
                ElseIf SALE_STATUS = "Take Away" Then
                    NEWROW = TAKE_AWAY.OTL_SELECTED.DS.Tables(1).NewRow
                    NEWROW("var_otlid") = TAKE_AWAY.OTL_SELECTED.Name
                    NEWROW("int_billid") = TAKE_AWAY.OTL_SELECTED.BILL_SELECTED
                    If IsChangeItem = True Then
                        NEWROW("int_line") = DGV.SelectedRows(0).Cells("int_line_main").Value
                        NEWROW("int_line_main") = DGV.SelectedRows(0).Cells("int_line_main").Value
                        ' Same free-order rewrite as the Dine In branch, applied to the take-away
                        ' dataset.
                        TAKE_AWAY.OTL_SELECTED.DS.Tables(1).Rows.Cast(Of DataRow)().Where(Function(p) p("int_billid") = TAKE_AWAY.OTL_SELECTED.BILL_SELECTED AndAlso
                                                                                p("int_line_main") = DGV.SelectedRows(0).Cells("int_line_main").Value AndAlso
                                                                                p("int_free_order") = 1).ToList().ForEach(Sub(x)
                                                                                                                              x("int_line") = NEWROW("int_line")
                                                                                                                              x("int_line_main") = NEWROW("int_line_main")
                                                                                                                              x("var_itemid") = ITEM_ID
                                                                                                                              x("var_uomid") = ITEM_UOMID
                                                                                                                              x("dou_price") = ITEM_PRICE

                                                                                                                              x("dou_qty") = 1
                                                                                                                              x("dou_sub") = ITEM_PRICE

                                                                                                                              x("dou_disdol") = 0
                                                                                                                              x("dou_afterdis") = ITEM_PRICE

                                                                                                                              x("dou_taxper") = ITEM_VAT
                                                                                                                              x("dou_taxper1") = ITEM_ST
                                                                                                                              x("dou_taxdol") = ITEM_VATDOL
                                                                                                                              x("dou_taxdol1") = ITEM_ST1

                                                                                                                              x("tin_addon") = 1
                                                                                                                          End Sub)
                    Else
                        ' Take-away new lines are numbered the same way, from the take-away
                        ' order's NEW_LINE.
                        NEWROW("int_line") = TAKE_AWAY.OTL_SELECTED.NEW_LINE()
                        NEWROW("int_line_main") = NEWROW("int_line")
                    End If
                End If
                NEWROW("var_itemid") = ITEM_ID
                NEWROW("var_itemname") = ITEM_NAME
                NEWROW("var_uomid") = ITEM_UOMID
                NEWROW("dou_price") = ITEM_PRICE

                ' Every pick starts at quantity 1 with no discount, so dou_sub and dou_afterdis
                ' both equal the unit price.
                NEWROW("dou_qty") = 1
                NEWROW("dou_sub") = ITEM_PRICE

                NEWROW("dou_disdol") = 0
                NEWROW("dou_disper") = 0
                NEWROW("dou_afterdis") = ITEM_PRICE

                NEWROW("dou_taxper") = ITEM_VAT
                NEWROW("dou_taxper1") = ITEM_ST
                NEWROW("dou_taxdol") = ITEM_VATDOL
                NEWROW("dou_taxdol1") = ITEM_ST1

                NEWROW("dou_svcper") = ITEM_SVC
                NEWROW("dou_svcdol") = ITEM_SVCDOL

                ' Net is price plus VAT, ST and service; in the example above, 10 + 1.1 + 1 + 0.5
                ' = 12.6.
                NEWROW("dou_net") = ToDouble(ITEM_PRICE + ITEM_VATDOL + ITEM_ST1 + ITEM_SVCDOL, POS_DEC_AMT)

                NEWROW("dou_print") = 0
                NEWROW("tin_addon") = 0
                NEWROW("tin_no_disc") = ITEM_NODIS
                NEWROW("tin_vat") = ITEM_VAT_BOOL
                NEWROW("tin_sct") = ITEM_SCT
                NEWROW("tin_svc") = ITEM_SVC_BOOL

                If SALE_STATUS = "Dine In" Then
                    ' Deleting the database rows for this outlet, bill and main line before the
                    ' insert makes a changed item replace the stored line; for a new line the
                    ' delete should find nothing.
                    OTL.OTL_SELECTED.DS.Tables(1).Rows.Add(NEWROW)
                    DeleteTable("pos_bill_det", "var_otlid", "=", OTL.OTL_SELECTED.Name, "AND",
                                "int_billid", "=", OTL.OTL_SELECTED.BILL_SELECTED, "AND",
                                "int_line_main", "=", NEWROW("int_line_main"))
                ElseIf SALE_STATUS = "Take Away" Then
                    TAKE_AWAY.OTL_SELECTED.DS.Tables(1).Rows.Add(NEWROW)
                    DeleteTable("pos_bill_det", "var_otlid", "=", TAKE_AWAY.OTL_SELECTED.Name, "AND",
                                "int_billid", "=", TAKE_AWAY.OTL_SELECTED.BILL_SELECTED, "AND",
                                "int_line_main", "=", NEWROW("int_line_main"))
                End If

                ' DS_BILL.Tables(1) is a one-row staging table. It is cleared, gets a copy of
                ' NEWROW, and is then marked Accepted and re-marked Added, so Update runs exactly
                ' one INSERT for this line.
                DS_BILL.Tables(1).Rows.Clear()
                DS_BILL.Tables(1).ImportRow(NEWROW)
                DS_BILL.Tables(1).AcceptChanges()
                DS_BILL.Tables(1).Rows(0).SetAdded()
                ' The command builder creates the INSERT for DA_BILL(1) from its select command;
                ' the Using block disposes it once the update finishes.
                Using CHANGE_TO_PAID As New MySqlCommandBuilder(DA_BILL(1))
                    DA_BILL(1).Update(DS_BILL.Tables(1))
                End Using

                ' Totals are recalculated from the updated dataset before the grid rows are
                ' touched.
                CalculateTotal()
                If IsChangeItem = True Then
                    ' In change mode the grid row to refresh is the one whose int_line and
                    ' int_line_main both equal the reused main-line number.
                    Dim ROW_DGV As DataGridViewRow = DGV.Rows.Cast(Of DataGridViewRow)().FirstOrDefault(Function(p) p.Cells("int_line").Value = NEWROW("int_line") AndAlso
                                                                                                p.Cells("int_line_main").Value = NEWROW("int_line_main"))
                    If IsNothing(ROW_DGV) = False Then
                        ROW_DGV.Cells("int_line").Value = NEWROW("int_line")
                        ROW_DGV.Cells("int_line_main").Value = NEWROW("int_line_main")
                        ROW_DGV.Cells("var_itemid").Value = NEWROW("var_itemid")
                        ROW_DGV.Cells("var_itemname").Value = NEWROW("var_itemname")
                        ROW_DGV.Cells("var_uomid").Value = NEWROW("var_uomid")
                        ROW_DGV.Cells("dou_qty").Value = NEWROW("dou_qty")
                        ROW_DGV.Cells("dou_price").Value = NEWROW("dou_price")
                        ROW_DGV.Cells("dou_disdol").Value = NEWROW("dou_disdol")

                        ROW_DGV.Cells("dou_afterdis").Value = NEWROW("dou_afterdis")

                        ' Other grid rows that share this int_line but have a different main line
                        ' are moved down by one, and their displayed line number int_line_dgv is
                        ' synced to match.
                        DGV.Rows.Cast(Of DataGridViewRow)().Where(Function(p) p.Cells("int_line").Value = NEWROW("int_line") AndAlso
                                                                                p.Cells("int_line_main").Value <> NEWROW("int_line_main")).ToList().ForEach(Sub(x)
                                                                                                                                                    x.Cells("int_line").Value = x.Cells("int_line").Value - 1
                                                                                                                                                    x.Cells("int_line_dgv").Value = x.Cells("int_line").Value
                                                                                                                                                End Sub)

                        ' Moves focus to the refreshed row and gives its line-number cell the
                        ' default selection colours.
                        DGV.CurrentCell = ROW_DGV.Cells("int_line_dgv")
                        ROW_DGV.Cells("int_line_dgv").Style.SelectionBackColor = DGV.RowsDefaultCellStyle.SelectionBackColor
                        ROW_DGV.Cells("int_line_dgv").Style.SelectionForeColor = DGV.RowsDefaultCellStyle.SelectionForeColor

                    End If

                    ' Change mode lasts for one pick only, so the next pick appends again.
                    IsChangeItem = False
                Else

                    ' Values follow the grid's column order: the line number twice, the display
                    ' index Rows.Count + 1, then item id, name and unit, qty 1, price, discount 0,
                    ' after-discount price and two trailing zeros.
                    DGV.Rows.Add(NEWROW("int_line"),
                                NEWROW("int_line"),
                                DGV.Rows.Count + 1, ITEM_ID, ITEM_NAME, ITEM_UOMID, 1, ITEM_PRICE, 0, ITEM_PRICE, 0, 0)
                    DGV.CurrentCell = DGV.Rows(DGV.RowCount - 1).Cells("int_line_dgv")

                End If
                IS_ENTER = False
            End If
        Catch ex As Exception
            ' Any failure in the dialog, in the grid or in the database calls only shows a
            ' message; rows already added to the dataset stay.
            MsgBox(ex.Message, MsgBoxStyle.Critical, "ERROR")
        Finally
            BLUR.Close()
        End Try

    End Sub
#End Region

#Region "DINE_IN_TAKE_AWAY"
    ''' <summary>
    ''' One handler serves both buttons; the sender's identity sets SALE_STATUS, highlights the
    ''' active button with POS_COLOR1 and dims the other.
    ''' </summary>
    Private Sub B_DINE_IN_Click(sender As Object, e As EventArgs) Handles B_DINE_IN.Click, B_TAKE_AWAY.Click
        If sender Is B_DINE_IN Then
            SALE_STATUS = "Dine In"
            B_DINE_IN.BackColor = POS_COLOR1
            B_DINE_IN.ForeColor = Color.White
            B_TAKE_AWAY.BackColor = POS_COLOR4
            B_TAKE_AWAY.ForeColor = POS_COLOR2

            TBL_OTL.Visible = True
            TBL_TAKE_AWAY.Visible = False
            TBL_BILL.Visible = True
            ' Clicking the first outlet group, when it is visible, fills the table panel before
            ' GenerateBill runs.
            If OTL_GRO.TBL.Controls.Count > 0 Then
                Dim FIRST_GROUP As MyOtlGroup

                FIRST_GROUP = OTL_GRO.TBL.Controls(0)
                If FIRST_GROUP.Visible = True Then
                    FIRST_GROUP.Performclick()
                End If
            End If
            GenerateBill()
        ElseIf sender Is B_TAKE_AWAY Then
            ' Take Away hides the bill panel; the take-away list is reloaded only if it already
            ' has controls, and then the grid and totals are refreshed from the current take-away
            ' selection.
            TBL_BILL.Visible = False
            SALE_STATUS = "Take Away"
            B_TAKE_AWAY.BackColor = POS_COLOR1
            B_TAKE_AWAY.ForeColor = Color.White
            B_DINE_IN.BackColor = POS_COLOR4
            B_DINE_IN.ForeColor = POS_COLOR2

            TBL_OTL.Visible = False
            TBL_TAKE_AWAY.Visible = True
            If TAKE_AWAY.TBL.Controls.Count > 0 Then
                TAKE_AWAY.LOAD_DATA()
            End If
            LOAD_DATA_TO_DGV()
            SetTotalToTextbox()
        End If
    End Sub
#End Region

#Region "TAKE AWAY"

    ''' <summary>
    ''' Starts a blank take-away order. Both T_OTL.Text and T_OTL.Tag are set to "NEW", while
    ''' CLICK_TAKE_AWAY sets the Tag to "EDIT", so the Tag tells the two cases apart.
    ''' </summary>
    Private Sub CLICK_NEW_TAKE_AWAY(sender As Object, e As EventArgs)
        L_OTL.Text = "Take Away No."
        T_OTL.Text = "NEW"
        T_OTL.Tag = "NEW"
        T_CUS.Text = POS_DEF_CUS_NAME
        T_CARD.Text = ""

        TBL_TAKE_AWAY.Visible = False
        TBL_ITE.Visible = True
        L_DONE.Visible = True
        TBL_CUS.Visible = True
        TBL_TYPE.Visible = False

        ' A new MyTakeAway replaces the selection before the grid loads, so LOAD_DATA_TO_DGV shows
        ' the empty new order and not the previous one.
        TAKE_AWAY.OTL_SELECTED = New MyTakeAway
        TAKE_AWAY.OTL_SELECTED.NEW_TAKE_AWAY()
        LOAD_DATA_TO_DGV()
        SetTotalToTextbox()

        ' Clicks the first enabled item group so the item buttons are filled as soon as the order
        ' opens.
        Dim ITE_GRO_PERFORM As MyGroup = ITE_GRO.TBL.Controls.Cast(Of MyGroup)().FirstOrDefault(Function(p) p.Enabled = True)
        If IsNothing(ITE_GRO_PERFORM) = False Then
            ITE_GRO_PERFORM.Performclick()
        End If
    End Sub
    ''' <summary>
    ''' Opens an existing take-away order from its header row, Tables(0)(0), which must exist.
    ''' </summary>
    Private Sub CLICK_TAKE_AWAY(sender As MyTakeAway, e As EventArgs)
        ' All customer temp fields are cleared first; only id, name, price code and currency are
        ' refilled below, so phone and address stay empty.
        TEMP_CUS_ID = ""
        TEMP_CUS_NAME = ""
        TEMP_PRICE_CODE = ""
        TEMP_CUR = ""
        TEMP_TEL1 = ""
        TEMP_ADDR = ""
        L_OTL.Text = "Take Away No."
        T_OTL.Text = TAKE_AWAY.OTL_SELECTED.DS.Tables(0)(0)("var_otlid")
        T_OTL.Tag = "EDIT"
        T_CUS.Text = TAKE_AWAY.OTL_SELECTED.DS.Tables(0)(0)("var_cusname")
        ' NullOK is applied to each header field read here.
        With TAKE_AWAY.OTL_SELECTED.DS.Tables(0)(0) : TEMP_CUS_ID = NullOK(!var_cusid) : TEMP_CUS_NAME = NullOK(!var_cusname) : TEMP_PRICE_CODE = NullOK(!var_pricecode) : TEMP_CUR = NullOK(!var_cur) : End With
        T_CARD.Text = ""

        TBL_TAKE_AWAY.Visible = False
        TBL_ITE.Visible = True
        L_DONE.Visible = True
        TBL_CUS.Visible = True
        TBL_TYPE.Visible = False

        ' Grid and totals reload from the selected order's dataset, and then the first enabled
        ' item group is clicked, the same as for a new order.
        LOAD_DATA_TO_DGV()
        SetTotalToTextbox()


        Dim ITE_GRO_PERFORM As MyGroup = ITE_GRO.TBL.Controls.Cast(Of MyGroup)().FirstOrDefault(Function(p) p.Enabled = True)
        If IsNothing(ITE_GRO_PERFORM) = False Then
            ITE_GRO_PERFORM.Performclick()
        End If
    End Sub
#End Region

#Region "COUNT"
    Private Sub T_COUNT_KeyPress(sender As Object, e As KeyPressEventArgs) Handles T_COUNT.KeyPress
        ' IntegerInput filters the keys typed into the guest-count box.
        IntegerInput(e, sender)
    End Sub
    ''' <summary>
    ''' Runs on every key release: it writes the count to the selected bill's header row and to
    ''' pos_bill, then refreshes the outlet control's total.
    ''' </summary>
    Private Sub T_COUNT_KeyUp(sender As Object, e As KeyEventArgs) Handles T_COUNT.KeyUp
        ' Matches the header row by BILL_SELECTED; if no row matches, nothing is saved.
        Dim BILL As DataRow = OTL.OTL_SELECTED.DS.Tables(0).Rows.Cast(Of DataRow)().FirstOrDefault(Function(p) p("int_billid") = OTL.OTL_SELECTED.BILL_SELECTED)
        If IsNothing(BILL) = False Then
            BILL("int_cus_count") = ToDouble(T_COUNT.Text.Trim, 0)
            UpdateTable("pos_bill",
                    {"var_otlid", "=", OTL.OTL_SELECTED.Name, "AND",
                    "int_billid", "=", OTL.OTL_SELECTED.BILL_SELECTED},
                    "int_cus_count", ToDouble(T_COUNT.Text.Trim, 0))
            ' The outlet control is looked up by Name, and its CUS_COUNT is the sum over every
            ' bill in Tables(0), not only the edited one. For example, bills with counts 2 and 3
            ' give 5.
            Dim OTL_CTRL As MyOtl = OTL.TBL.Controls.Cast(Of MyOtl)().FirstOrDefault(Function(p) p.Name = OTL.OTL_SELECTED.Name)
            If IsNothing(OTL_CTRL) = False Then
                Dim TOTAL_COUNT As Integer
                TOTAL_COUNT = 0
                OTL.OTL_SELECTED.DS.Tables(0).Rows.Cast(Of DataRow).ToList().ForEach(Sub(x)
                                                                                         TOTAL_COUNT += ToDouble(x("int_cus_count"))
                                                                                     End Sub)
                OTL_CTRL.CUS_COUNT = TOTAL_COUNT
            End If
        End If

    End Sub
#End Region
End Class
