' These routines let the user create a master record from this form and then copy its values into
' this form's fields or into a grid row. Most follow one pattern. A permission check ends the
' routine when it returns True. Otherwise the master form opens modally in new mode, and after a
' Yes result the saved record is read again from the database, limited to active rows, before its
' values are copied. The shipping-address routine differs: after an OK result it inserts the row
' itself. MyShipAddress loads the customer's default address, and MyAddNewCustomer calls it once
' the customer fields are filled.
Imports CustomClass.CustomModule
Partial Public Class AR_IN
    Inherits System.Windows.Forms.Form


    Public Sub MyAddNewPriceCode()
        ' A True result ends the routine before any dialog is created; the same guard opens every
        ' routine here.
        If MyPermission(FrmRep.NONE, Permission.ADDNEW, "MT_PRI_COD") Then Exit Sub
        Dim MT As New MT.MT_PRI_COD
        With MT
            .StartPosition = FormStartPosition.CenterScreen
            .ShowInTaskbar = False
            ' The new-record click is performed before ShowDialog, so the form is already in that
            ' state when it appears.
            .M_NEW.PerformClick()
            If .ShowDialog = Windows.Forms.DialogResult.Yes Then
                ' After a Yes result, the current row of the dialog's grid is taken as the saved
                ' record, and its first cell supplies the id to look up.
                Dim RI As DataGridViewRow = .DGV.Rows(.DGV.CurrentCell.RowIndex)
                ' The filter treats a null tin_inactive as active. If the record is inactive or
                ' missing, the row count is zero and T_PRI_COD is left unchanged.
                Dim dt As DataTable = GetTable("dorvolio_mt_pri_cod", "var_id" _
                                               , , {"var_id", "=", RI.Cells(0).Value, "AND", "COALESCE(tin_inactive, 0)", "=", 0})
                If dt.Rows.Count > 0 Then
                    T_PRI_COD.Text = dt(0)(0)
                End If

            End If
        End With
    End Sub
    Public Sub MyAddNewShipAddress()
        If MyPermission(FrmRep.NONE, Permission.ADDNEW, "MT_CUS") Then Exit Sub
        ' The customer in T_CUS is checked against active customers first, and a True result ends
        ' the routine before the address dialog opens.
        If InvalidTextBoxDatabase(T_CUS, {"Customer"}, "dorvolio_mt_cus", "var_id", {"var_id", "=", T_CUS.Text.Trim _
                                  , "AND", "COALESCE(tin_inactive, 0)", "=", 0}) Then Exit Sub

        Dim MT As New MT.MT_SHIP_ADDR
        With MT
            .Text = "Add Shipping Address Information"
            .StartPosition = FormStartPosition.CenterScreen
            .ShowInTaskbar = False
            .AddedMode = True
            ' If the customer already has a default address, the default box starts unchecked, so
            ' the new address becomes the default only when the user ticks it.
            Dim DT1 As DataTable = GetTable("dorvolio_mt_ship_addr", "var_id" _
                                            , , {"var_num", "=", T_CUS.Text.Trim, "AND", "var_type", "=", "MT-CUS" _
                                            , "AND", "tin_default", "=", 1})
            If DT1.Rows.Count > 0 Then .K_SHIP.Checked = False
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                ' The next id is the largest numeric var_id for this customer plus one. The ids
                ' are text, so CONVERT makes '10' rank above '9': with ids 1, 2 and 10 the new id
                ' is 11, and with no rows COALESCE gives 0, so the id is 1. This runs before the
                ' insert, so the new row is not counted.
                Dim DT As DataTable = GetTable("dorvolio_mt_ship_addr T1", "COALESCE(MAX(CONVERT(T1.var_id, UNSIGNED INTEGER)), 0) + 1 AS `MAX_NUM`" _
                                              , , {"T1.var_num", "=", T_CUS.Text.Trim _
                                              , "AND", "T1.var_type", "=", "MT-CUS"})
                ' When the new address is to be the default, the flag is cleared on all of this
                ' customer's existing addresses first, so after the insert only the new row
                ' carries tin_default = 1.
                If .K_SHIP.Checked Then UpdateTable("dorvolio_mt_ship_addr", {"var_num", "=", T_CUS.Text.Trim _
                  , "AND", "var_type", "=", "MT-CUS"}, {"tin_default", 0})

                InsertTable("dorvolio_mt_ship_addr", {"var_num", T_CUS.Text.Trim, "var_type", "MT-CUS", "var_id" _
                            , DT(0)(0), "var_name", .T_ADDR_NAME.Text.Trim, "var_addr", .T_ADDR.Text.Trim _
                            , "var_addr1", .T_ADDR_1.Text.Trim, "var_addr2", .T_ADDR_2.Text.Trim _
                            , "var_addr3", .T_ADDR_3.Text.Trim, "var_addr4", .T_ADDR_4.Text.Trim _
                            , "var_addr5", .T_ADDR_5.Text.Trim, "var_addr6", .T_ADDR_6.Text.Trim _
                            , "var_addr7", .T_ADDR_7.Text.Trim, "tin_default", If(.K_SHIP.Checked, 1, 0)})
                ' The new address is shown at once, in the same three fields that MyShipAddress
                ' fills: the hidden box takes its id, T_SA the address name and T_SA_NAME the
                ' address text.
                TXT_HIDE(3).Text = DT(0)(0)
                T_SA.Text = .T_ADDR_NAME.Text.Trim
                T_SA_NAME.Text = .T_ADDR.Text.Trim
            End If
        End With
    End Sub
    Public Sub MyAddNewCustomer()
        If MyPermission(FrmRep.NONE, Permission.ADDNEW, "MT_CUS") Then Exit Sub

        Dim MT As New MT.MT_CUS
        With MT
            .StartPosition = FormStartPosition.CenterScreen
            .ShowInTaskbar = False
            .M_NEW.PerformClick()
            ' SendKeys.Send only queues the Tab keystroke, so it is handled once the modal dialog
            ' is running and has focus.
            SendKeys.Send("{TAB}")
            If .ShowDialog = Windows.Forms.DialogResult.Yes Then
                ' The customer is read by the id in the dialog's T_ID box rather than from a grid
                ' row. COALESCE turns null columns into empty strings, so the assignments below
                ' never receive DBNull.
                Dim dt As DataTable = GetTable("dorvolio_mt_cus", "var_id" _
                                              & ", COALESCE(var_name, '') AS `var_name`" _
                                              & ", COALESCE(var_term, '') AS `var_term`" _
                                              & ", COALESCE(var_pricecode, '') AS `var_pricecode`" _
                                              & ", COALESCE(var_cur, '') AS `var_cur`" _
                                              , , {"var_id", "=", .T_ID.Text.Trim _
                                              , "AND", "COALESCE(tin_inactive, 0)", "=", 0})
                If dt.Rows.Count > 0 Then
                    T_CUS.Text = dt(0)("var_id")
                    T_CUS_NAME.Text = dt(0)("var_name")
                    T_TERM.Text = dt(0)("var_term")
                    ' The due date must be recomputed after T_TERM is set, because SysDueDate
                    ' takes its trimmed text together with the document date.
                    D_DUE.Value = SysDueDate(T_TERM.Text.Trim, D_DATE.Value.Date)
                    T_PRI_COD.Text = dt(0)("var_pricecode")
                    ' MyShipAddress reads T_CUS, so it must run after T_CUS is assigned. It either
                    ' loads the default address or clears the address fields.
                    MyShipAddress()
                    T_CUR.Text = dt(0)("var_cur")
                    ' MyCurrency(2) and Calculate_Master run after T_CUR is filled, so they see
                    ' the new customer's currency.
                    MyCurrency(2)
                    Calculate_Master()
                End If

            End If
        End With
    End Sub
    Public Sub MyAddNewClass(ByVal rr As DataGridViewRow)
        If MyPermission(FrmRep.NONE, Permission.ADDNEW, "MT_CLA") Then Exit Sub

        Dim MT As New MT.MT_CLA
        With MT
            .StartPosition = FormStartPosition.CenterScreen
            .ShowInTaskbar = False
            .M_NEW.PerformClick()
            If .ShowDialog = Windows.Forms.DialogResult.Yes Then
                Dim RI As DataGridViewRow = .DGV.Rows(.DGV.CurrentCell.RowIndex)
                Dim dt As DataTable = GetTable("dorvolio_mt_cla", "var_id, COALESCE(var_name, '')" _
                                               , , {"var_id", "=", RI.Cells(0).Value _
                                              , "AND", "COALESCE(tin_inactive, 0)", "=", 0})
                If dt.Rows.Count > 0 Then
                    ' With no row passed, the class goes to the header's id and name fields; with
                    ' a row, only its Class Id cell is set.
                    If IsNothing(rr) Then
                        T_CLA.Text = dt(0)(0)
                        T_CLA_NAME.Text = dt(0)(1)
                    Else
                        rr.Cells("Class Id").Value = dt(0)(0)
                    End If

                End If

            End If
        End With
    End Sub

    Public Sub MyAddNewTerm()
        If MyPermission(FrmRep.NONE, Permission.ADDNEW, "MT_PMT_TERM") Then Exit Sub

        Dim MT As New MT.MT_PMT_TERM
        With MT
            .StartPosition = FormStartPosition.CenterScreen
            .ShowInTaskbar = False
            .M_NEW.PerformClick()
            If .ShowDialog = Windows.Forms.DialogResult.Yes Then
                Dim RI As DataGridViewRow = .DGV.Rows(.DGV.CurrentCell.RowIndex)
                Dim dt As DataTable = GetTable("dorvolio_mt_pmt_term", "var_id" _
                                               , , {"var_id", "=", RI.Cells(0).Value _
                                              , "AND", "COALESCE(tin_inactive, 0)", "=", 0})
                If dt.Rows.Count > 0 Then
                    T_TERM.Text = dt(0)(0)
                    ' As with a new customer, the due date follows the new term and the document
                    ' date.
                    D_DUE.Value = SysDueDate(T_TERM.Text.Trim, D_DATE.Value.Date)
                End If

            End If
        End With
    End Sub
    Public Sub MyAddNewLocation(ByVal rr As DataGridViewRow)
        If MyPermission(FrmRep.NONE, Permission.ADDNEW, "MT_LOC") Then Exit Sub

        Dim MT As New MT.MT_LOC
        With MT
            .StartPosition = FormStartPosition.CenterScreen
            .ShowInTaskbar = False
            .M_NEW.PerformClick()
            If .ShowDialog = Windows.Forms.DialogResult.Yes Then
                Dim RI As DataGridViewRow = .DGV.Rows(.DGV.CurrentCell.RowIndex)
                Dim dt As DataTable = GetTable("dorvolio_mt_loc", "var_id" _
                                               , , {"var_id", "=", RI.Cells(0).Value _
                                              , "AND", "COALESCE(tin_inactive, 0)", "=", 0})
                If dt.Rows.Count > 0 Then
                    ' Only the Location Id cell of the passed row is set, and nothing on the
                    ' header changes.
                    rr.Cells("Location Id").Value = dt(0)(0)
                End If
            End If
        End With
    End Sub
    Public Sub MyAddNewItem(ByVal P1 As Boolean, ByVal rr As DataGridViewRow)
        If MyPermission(FrmRep.NONE, Permission.ADDNEW, "MT_ITE") Then Exit Sub

        Dim MT As New MT.MT_ITE
        With MT
            .StartPosition = FormStartPosition.CenterScreen
            .ShowInTaskbar = False
            .M_NEW.PerformClick()
            ' When P1 is False, the row's item must already exist and be active. Otherwise an
            ' error message is shown and the routine ends without opening the dialog.
            If Not P1 Then
                If Not Exist("dorvolio_mt_ite T1", "T1.var_id", {"T1.var_id", "=", NullOK(rr.Cells("Item Id").Value) _
                                              , "AND", "COALESCE(T1.tin_inactive, 0)", "=", 0}, {"item"}, False) Then
                    Loading_Message(MSG_TYPE.ERR_19, MSG_KEY.MISSING, {"Item"})
                    Exit Sub
                Else
                    .TC.SelectedTab = .TP2
                    ' ARR_INDEX(3) receives INDEX_NUM for the row's item id before ShowDialog, so
                    ' the value is in place while the dialog runs.
                    ARR_INDEX(3) = INDEX_NUM("dorvolio_mt_ite", NullOK(rr.Cells("Item Id").Value), "")

                End If
            End If

            If .ShowDialog = Windows.Forms.DialogResult.Yes Then
                ' With P1 True, the row is filled from the newly saved item, which is read by the
                ' dialog's T_ID. With P1 False, the row keeps its item and takes only the unit
                ' chosen in DGV1.
                If P1 Then
                    Dim dt As DataTable = GetTable("dorvolio_mt_ite T1", _
                                                  "T1.var_id, COALESCE(T1.var_name, '') AS `var_name`" _
                                                  , , {"T1.var_id", "=", .T_ID.Text.Trim _
                                                  , "AND", "COALESCE(T1.tin_inactive, 0)", "=", 0})
                    If dt.Rows.Count > 0 Then
                        rr.Cells("Item Id").Value = dt(0)(0)
                        rr.Cells("Item Name").Value = dt(0)(1)
                        ' Defaults and price are applied only when C_TYPE reads General Item Sale;
                        ' for other types the row gets just the id and name.
                        If C_TYPE.Text.Trim = "General Item Sale" Then
                            Dim UomPrice As List(Of Object) = MyDefUomAndPrice(dt(0)(0), "")
                            ' UomPrice(0) is a row of defaults, and UomPrice(1) is the value for column 7,
                            ' from which the line is recalculated.
                            Dim dr As DataRow = TryCast(UomPrice(0), DataRow)
                            rr.Cells("Description").Value = dr("DEF_DESC")
                            rr.Cells("Uom Id").Value = dr("DEF_UOM")
                            rr.Cells("VAT").Value = dr("DEF_VAT")
                            rr.Cells("WHT").Value = dr("DEF_SCT")
                            rr.Cells("Comparative Price").Value = dr("DEF_COM_PRICE")
                            rr.Cells(7).Value = UomPrice(1)
                            Calculate_Detail(7, rr.Index)
                        End If
                        ' The first row takes the header class. Later rows copy class and location
                        ' from the row above the grid's current cell.
                        If rr.Index = 0 Then
                            rr.Cells("Class Id").Value = T_CLA.Text.Trim
                        Else
                            Dim DRI As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex - 1)
                            rr.Cells("Class Id").Value = DRI.Cells("Class Id").Value
                            rr.Cells("Location Id").Value = DRI.Cells("Location Id").Value
                        End If

                    End If

                Else
                    ' When DGV1 has no current cell, nothing is written to the row.
                    If Not IsNothing(.DGV1.CurrentCell) Then
                        Dim RI1 As DataGridViewRow = .DGV1.Rows(.DGV1.CurrentCell.RowIndex)
                        rr.Cells("Uom Id").Value = RI1.Cells(0).Value
                        If C_TYPE.Text.Trim = "General Item Sale" Then
                            ' The defaults are looked up again for the item with the chosen unit,
                            ' and the row is then recalculated from column 7.
                            Dim UomPrice As List(Of Object) = MyDefUomAndPrice(rr.Cells("Item Id").Value, rr.Cells("Uom Id").Value)
                            Dim dr As DataRow = TryCast(UomPrice(0), DataRow)
                            rr.Cells("Comparative Price").Value = dr("DEF_COM_PRICE")
                            rr.Cells(7).Value = UomPrice(1)
                            Calculate_Detail(7, rr.Index)
                        End If
                    End If

                End If

            End If
        End With
    End Sub
    Public Sub MyAddNewAccount(ByVal rr As DataGridViewRow)
        If MyPermission(FrmRep.NONE, Permission.ADDNEW, "MT_ACC") Then Exit Sub

        Dim MT As New MT.MT_ACC
        With MT
            .StartPosition = FormStartPosition.CenterScreen
            .ShowInTaskbar = False
            .M_NEW.PerformClick()
            If .ShowDialog = Windows.Forms.DialogResult.Yes Then
                Dim RI As DataGridViewRow = .DGV.Rows(.DGV.CurrentCell.RowIndex)
                Dim dt As DataTable = GetTable("dorvolio_mt_acc", "var_id, COALESCE(var_name, '')" _
                                               , , {"var_id", "=", RI.Cells(0).Value _
                                              , "AND", "COALESCE(tin_inactive, 0)", "=", 0})
                If dt.Rows.Count > 0 Then
                    rr.Cells("Account Id").Value = dt(0)(0)
                    rr.Cells("Account Name").Value = dt(0)(1)
                    ' The class is filled the same way as for items: the header class for the
                    ' first row, otherwise the class of the row above the current cell; location
                    ' is not copied here.
                    If rr.Index = 0 Then
                        rr.Cells("Class Id").Value = T_CLA.Text.Trim
                    Else
                        Dim RI2 As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex - 1)
                        rr.Cells("Class Id").Value = RI2.Cells("Class Id").Value
                    End If

                End If

            End If
        End With
    End Sub
    Public Sub MyShipAddress()
        ' Only this customer's rows flagged tin_default = 1 are read, and if several carry the
        ' flag, the first returned row is used.
        Dim dt As DataTable = GetTable("dorvolio_mt_ship_addr", "COALESCE(var_id, ''), COALESCE(var_name, ''), COALESCE(var_addr, '')" _
                                                   , , {"var_type", "=", "MT-CUS" _
                                                  , "AND", "var_num", "=", T_CUS.Text.Trim, "AND", "tin_default", "=", 1})
        If dt.Rows.Count > 0 Then
            TXT_HIDE(3).Text = dt(0)(0)
            T_SA.Text = dt(0)(1)
            T_SA_NAME.Text = dt(0)(2)
        Else
            ' With no default address the three fields are cleared, so the previous customer's
            ' address does not remain on the form.
            ClearCtrl(New Control() {TXT_HIDE(3), T_SA, T_SA_NAME}, True)
        End If
    End Sub

End Class
