' Opens the master-data entry dialogs for shipping addresses, customers, classes, payment terms,
' locations, items and accounts from this form, after a permission check, and copies the saved
' record back into this form. Apart from the shipping-address path, each routine presses the
' dialog's M_NEW, waits for a Yes result and then re-reads the record filtered to rows whose
' tin_inactive is 0 or null. Values land either in the header controls (T_CUS, T_TERM, T_CLA,
' T_SA) or in the grid row passed in as rr. The customer and address routines share T_CUS,
' TXT_HIDE(3), T_SA and T_SA_NAME, so a customer must be set before any address is read or added.
Imports CustomClass.CustomModule
Partial Public Class AR_CN
    Inherits System.Windows.Forms.Form

    Sub MyAddNewShipAddress()
        ' The routine exits when MyPermission returns True; every routine here starts with the
        ' same check against its own master code.
        If MyPermission(FrmRep.NONE, Permission.AllowSave, "MT_CUS") = True Then Exit Sub
        '______AR_CUS
        If InvalidTextBoxDatabase(T_CUS, {"Customer"}, "dorvolio_mt_cus", "var_id", {"var_id", "=", T_CUS.Text.Trim, "AND", "COALESCE(tin_inactive, 0)", "=", 0}) Then Exit Sub

        Dim F_Class As New MT.MT_SHIP_ADDR
        With F_Class
            '_____Set Caption Form
            .Text = "Add Shipping Address Information"
            '_____Center Form
            .StartPosition = FormStartPosition.CenterScreen
            '____Not Show Taskbar
            .ShowInTaskbar = False
            '_____Check Add Mode
            .AddedMode = True
            '_____Check Exist Ship Address
            Dim DT As DataTable = GetTable("dorvolio_mt_ship_addr", "var_id", , {"var_num", "=", T_CUS.Text.Trim, "AND", "var_type", "=", "MT-CUS", "AND", "tin_default", "=", 1})
            ' If the customer already has a default address, the default checkbox starts unchecked
            ' so a new entry does not take over the default unless the user ticks it.
            If DT.Rows.Count > 0 Then .K_SHIP.Checked = False
            '_____View Entry Form  
            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                '_____Auto Increment 
                Dim DT_NUM As DataTable = GetTable("dorvolio_mt_ship_addr T1", "COALESCE(MAX(CONVERT(T1.var_id, UNSIGNED INTEGER)), 0) + 1 AS `MAX_NUM`", , {"T1.var_num", "=", T_CUS.Text.Trim, "AND", "T1.var_type", "=", "MT-CUS"})
                '_____Clear Default
                If .K_SHIP.Checked = True Then UpdateTable("dorvolio_mt_ship_addr", {"var_num", "=", T_CUS.Text.Trim, "AND", "var_type", "=", "MT-CUS"}, {"tin_default", 0})
                '______Insert Master
                InsertTable("dorvolio_mt_ship_addr",
                            "var_num", T_CUS.Text.Trim,
                            "var_type", "MT-CUS",
                            "var_id", DT_NUM(0)(0),
                            "var_name", .T_ADDR_NAME.Text.Trim,
                            "var_addr", .T_ADDR.Text.Trim,
                            "var_addr1", .T_ADDR_1.Text.Trim,
                            "var_addr2", .T_ADDR_2.Text.Trim,
                            "var_addr3", .T_ADDR_3.Text.Trim,
                            "var_addr4", .T_ADDR_4.Text.Trim,
                            "var_addr5", .T_ADDR_5.Text.Trim,
                            "var_addr6", .T_ADDR_6.Text.Trim,
                            "var_addr7", .T_ADDR_7.Text.Trim,
                            "tin_default", If(.K_SHIP.Checked = True, 1, 0))
                ' The new id, name and address fill the same three controls, in the same order,
                ' that MyShipAddress fills for a default address.
                TXT_HIDE(3).Text = DT_NUM(0)(0)
                T_SA.Text = .T_ADDR_NAME.Text.Trim
                T_SA_NAME.Text = .T_ADDR.Text.Trim
            End If
        End With
    End Sub

    Sub MyAddNewCustomer()
        If MyPermission(FrmRep.NONE, Permission.AllowSave, "MT_CUS") = True Then Exit Sub
        Dim F_Class As New MT.MT_CUS
        With F_Class
            '_____Center Form
            .StartPosition = FormStartPosition.CenterScreen
            '____Not Show Taskbar
            .ShowInTaskbar = False
            '_____Call New Item
            .M_NEW.PerformClick()
            '_____Send Tab For Set Focus
            SendKeys.Send("{TAB}")
            '_____View Entry Form   
            If .ShowDialog() = Windows.Forms.DialogResult.Yes Then
                '____ Verify Which Customer Not Inactive
                Dim DT As DataTable = GetTable("dorvolio_mt_cus", "var_id, COALESCE(var_name, '') AS `var_name`, COALESCE(var_term, '') AS `var_term`, COALESCE(var_pricecode, '') AS `var_pricecode`, COALESCE(var_cur, '') AS `var_cur`",
                                               , {"var_id", "=", .T_ID.Text.Trim, "AND", "COALESCE(tin_inactive, 0)", "=", 0})
                If DT.Rows.Count > 0 Then
                    T_CUS.Text = DT(0)("var_id")
                    T_CUS_NAME.Text = DT(0)("var_name")
                    T_TERM.Text = DT(0)("var_term")
                    ' The due date is recomputed from the new customer's term and the document
                    ' date, so it follows the customer's term.
                    D_DUE.Value = SysDueDate(T_TERM.Text.Trim, D_DATE.Value.Date)
                    T_PRI_COD.Text = DT(0)("var_pricecode")
                    '_____Default Ship Address
                    MyShipAddress()
                    '_____Default Currency 
                    T_CUR.Text = DT(0)("var_cur")
                    ' The currency is set before Calculate_Master runs, so the totals are computed
                    ' with the new customer's currency.
                    MyCurrency(2)
                    Calculate_Master()
                End If
            End If
        End With
    End Sub


    ''' <summary>
    ''' Passing Nothing for rr puts the class into the header fields; passing a grid row writes only
    ''' its "Class Id" cell.
    ''' </summary>
    Sub MyAddNewClass(ByVal rr As DataGridViewRow)
        If MyPermission(FrmRep.NONE, Permission.AllowSave, "MT_CLA") = True Then Exit Sub
        Dim F_Class As New MT.MT_CLA
        With F_Class
            '_____Center Form
            .StartPosition = FormStartPosition.CenterScreen
            '____Not Show Taskbar
            .ShowInTaskbar = False
            '_____Call New Item
            .M_NEW.PerformClick()
            '_____View Entry Form   
            If .ShowDialog() = Windows.Forms.DialogResult.Yes Then
                ' The saved record is taken from the dialog grid's current row, and its first cell
                ' is used as the id.
                Dim r As Windows.Forms.DataGridViewRow = .DGV.Rows(.DGV.CurrentCell.RowIndex)
                '____ Verify Which Class Not Inactive
                Dim DT As DataTable = GetTable("dorvolio_mt_cla", "var_id, COALESCE(var_name, '')", , {"var_id", "=", r.Cells(0).Value, "AND", "COALESCE(tin_inactive, 0)", "=", 0})
                If DT.Rows.Count > 0 Then
                    If IsNothing(rr) Then
                        T_CLA.Text = DT(0)(0)
                        T_CLA_NAME.Text = DT(0)(1)
                    Else
                        rr.Cells("Class Id").Value = DT(0)(0)
                    End If
                End If
            End If
        End With
    End Sub

    Sub MyAddNewTerm()
        If MyPermission(FrmRep.NONE, Permission.AllowSave, "MT_PMT_TERM") = True Then Exit Sub
        Dim F_Class As New MT.MT_PMT_TERM
        With F_Class
            '_____Center Form
            .StartPosition = FormStartPosition.CenterScreen
            '____Not Show Taskbar
            .ShowInTaskbar = False
            '_____Call New Item
            .M_NEW.PerformClick()
            '_____View Entry Form   
            If .ShowDialog() = Windows.Forms.DialogResult.Yes Then
                Dim r As Windows.Forms.DataGridViewRow = .DGV.Rows(.DGV.CurrentCell.RowIndex)
                '____ Verify Which Term Not Inactive
                Dim DT As DataTable = GetTable("dorvolio_mt_pmt_term", "var_id", , {"var_id", "=", r.Cells(0).Value, "AND", "COALESCE(tin_inactive, 0)", "=", 0})
                If DT.Rows.Count > 0 Then
                    T_TERM.Text = DT(0)(0)
                    ' The due date is refreshed the same way as when a customer is chosen, using
                    ' the newly saved term.
                    D_DUE.Value = SysDueDate(T_TERM.Text.Trim, D_DATE.Value.Date)
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' rr must be a grid row, because unlike MyAddNewClass there is no header fallback.
    ''' </summary>
    Sub MyAddNewLocation(ByVal rr As DataGridViewRow)
        If MyPermission(FrmRep.NONE, Permission.AllowSave, "MT_LOC") = True Then Exit Sub
        Dim F_Class As New MT.MT_LOC
        With F_Class
            '_____Center Form
            .StartPosition = FormStartPosition.CenterScreen
            '____Not Show Taskbar
            .ShowInTaskbar = False
            '_____Call New Item
            .M_NEW.PerformClick()
            '_____View Entry Form   
            If .ShowDialog() = Windows.Forms.DialogResult.Yes Then
                Dim r As Windows.Forms.DataGridViewRow = .DGV.Rows(.DGV.CurrentCell.RowIndex)
                '____ Verify Which Location Not Inactive
                Dim DT As DataTable = GetTable("dorvolio_mt_loc", "var_id", , {"var_id", "=", r.Cells(0).Value, "AND", "COALESCE(tin_inactive, 0)", "=", 0})
                If DT.Rows.Count > 0 Then rr.Cells("Location Id").Value = DT(0)(0)
            End If
        End With
    End Sub

    ''' <summary>
    ''' P1 True adds a new item and fills the row; P1 False opens the existing item in rr on tab TP2
    ''' so the user can pick a unit of measure.
    ''' </summary>
    Sub MyAddNewItem(ByVal P1 As Boolean, ByVal rr As DataGridViewRow)
        If MyPermission(FrmRep.NONE, Permission.AllowSave, "MT_ITE") = True Then Exit Sub

        Dim F_Class As New MT.MT_ITE
        With F_Class
            '_____Center Form
            .StartPosition = FormStartPosition.CenterScreen
            '____Not Show Taskbar
            .ShowInTaskbar = False
            '_____Call New Item
            .M_NEW.PerformClick()
            If P1 = False Then
                ' When editing, the routine stops with a message if the row's item is missing or
                ' inactive, before the dialog is shown.
                If Exist("dorvolio_mt_ite T1", "T1.var_id", {"T1.var_id", "=", NullOK(rr.Cells("Item Id").Value), "AND", "COALESCE(T1.tin_inactive, 0)", "=", 0}, {"item"}, False) = False Then
                    Loading_Message(MSG_TYPE.ExclaimationMark, MSG_KEY.UnableToFindData, {"Item"})
                    Exit Sub
                End If
                .TC.SelectedTab = .TP2
                ' ARR_INDEX(3) is set from the row's item id before ShowDialog, so the dialog has
                ' it when it opens.
                ARR_INDEX(3) = INDEX_NUM("dorvolio_mt_ite", NullOK(rr.Cells("Item Id").Value), "")
            End If
            '_____View Entry Form 
            If .ShowDialog() = DialogResult.Yes Then
                If P1 = True Then
                    '____ Verify Which Item Not Inactive
                    Dim DT As DataTable = GetTable("dorvolio_mt_ite T1", "T1.var_id, COALESCE(T1.var_name, '') AS `var_name`", , {"T1.var_id", "=", .T_ID.Text.Trim, "AND", "COALESCE(T1.tin_inactive, 0)", "=", 0})
                    If DT.Rows.Count > 0 Then
                        rr.Cells("Item Id").Value = DT(0)(0)
                        rr.Cells("Item Name").Value = DT(0)(1)
                        ' Default pricing is applied only when the document type reads "General
                        ' Item Sale"; for other types only the id, name, class and location are
                        ' filled.
                        If C_TYPE.Text.Trim = "General Item Sale" Then
                            ' PRC(0) holds a DataRow with the DEF_ columns and PRC(1) holds the
                            ' price, which goes to column 7.
                            Dim PRC As List(Of Object) = MyDefUomAndPrice(DT(0)(0), "")
                            Dim DEF_PRC As DataRow = TryCast(PRC(0), DataRow)
                            rr.Cells("Description").Value = DEF_PRC("DEF_DESC")
                            rr.Cells("Uom Id").Value = DEF_PRC("DEF_UOM")
                            rr.Cells("VAT").Value = DEF_PRC("DEF_VAT")
                            ' The "WHT" cell is filled from the DEF_SCT column.
                            rr.Cells("WHT").Value = DEF_PRC("DEF_SCT")
                            rr.Cells("Comparative Price").Value = DEF_PRC("DEF_COM_PRICE")
                            rr.Cells(7).Value = PRC(1)
                            ' Column 7 is recalculated for this row after the price is written, so
                            ' the row's derived values follow the new price.
                            Calculate_Detail(7, rr.Index)
                        End If
                        ' The first row takes the header class; later rows copy class and location
                        ' from the row above the grid's current cell, which assumes the current
                        ' cell is on rr.
                        If rr.Index = 0 Then
                            rr.Cells("Class Id").Value = T_CLA.Text.Trim
                        Else
                            Dim rrr As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex - 1)
                            rr.Cells("Class Id").Value = rrr.Cells("Class Id").Value
                            rr.Cells("Location Id").Value = rrr.Cells("Location Id").Value
                        End If
                    End If
                Else
                    '____ Verify Which Uom Not Inactive
                    If Not IsNothing(.DGV1.CurrentCell) Then
                        Dim UomRow As DataGridViewRow = .DGV1.Rows(.DGV1.CurrentCell.RowIndex)
                        rr.Cells("Uom Id").Value = UomRow.Cells(0).Value
                        If C_TYPE.Text.Trim = "General Item Sale" Then
                            ' The price is looked up again for the chosen unit, so the row's price
                            ' matches that unit.
                            Dim PRC As List(Of Object) = MyDefUomAndPrice(rr.Cells("Item Id").Value, rr.Cells("Uom Id").Value)
                            Dim DEF_PRC As DataRow = TryCast(PRC(0), DataRow)
                            rr.Cells("Comparative Price").Value = DEF_PRC("DEF_COM_PRICE")
                            rr.Cells(7).Value = PRC(1)
                            Calculate_Detail(7, rr.Index)
                        End If
                    End If
                End If
            End If
        End With
    End Sub

    Sub MyAddNewAccount(ByVal rr As DataGridViewRow)
        If MyPermission(FrmRep.NONE, Permission.AllowSave, "MT_ACC") = True Then Exit Sub
        Dim F_Class As New MT.MT_ACC
        With F_Class
            '_____Center Form
            .StartPosition = FormStartPosition.CenterScreen
            '____Not Show Taskbar
            .ShowInTaskbar = False
            '_____Call New Item
            .M_NEW.PerformClick()
            '_____View Entry Form   
            If .ShowDialog() = Windows.Forms.DialogResult.Yes Then
                Dim r As Windows.Forms.DataGridViewRow = .DGV.Rows(.DGV.CurrentCell.RowIndex)
                '____ Verify Which Account Not Inactive
                Dim DT As DataTable = GetTable("dorvolio_mt_acc", "var_id, COALESCE(var_name, '')", , {"var_id", "=", r.Cells(0).Value, "AND", "COALESCE(tin_inactive, 0)", "=", 0})
                If DT.Rows.Count > 0 Then
                    rr.Cells("Account Id").Value = DT(0)(0)
                    rr.Cells("Account Name").Value = DT(0)(1)

                    ' The same class-inheritance rule as for items applies, but an account row
                    ' copies only the class, not the location.
                    If rr.Index = 0 Then
                        rr.Cells("Class Id").Value = T_CLA.Text.Trim
                    Else
                        Dim rrr As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex - 1)
                        rr.Cells("Class Id").Value = rrr.Cells("Class Id").Value
                    End If
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Loads the default shipping address of the customer in T_CUS into the hidden id field and the
    ''' two address fields.
    ''' </summary>
    Sub MyShipAddress()
        Dim DT As DataTable = GetTable("dorvolio_mt_ship_addr", "COALESCE(var_id, ''), COALESCE(var_name, ''), COALESCE(var_addr, '')",
                                       , {"var_type", "=", "MT-CUS", "AND", "var_num", "=", T_CUS.Text.Trim, "AND", "tin_default", "=", 1})
        If DT.Rows.Count > 0 Then
            TXT_HIDE(3).Text = DT(0)(0)
            T_SA.Text = DT(0)(1)
            T_SA_NAME.Text = DT(0)(2)
        Else
            ' With no default address, the three controls are cleared so no address from an
            ' earlier customer remains.
            ClearCtrl({TXT_HIDE(3), T_SA, T_SA_NAME}, True)
        End If
    End Sub

End Class
