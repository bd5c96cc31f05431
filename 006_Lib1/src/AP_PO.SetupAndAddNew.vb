' Gives the purchase order form its setup and its quick-add helpers. The constructor sets up the
' header grid button, the type list, the default currency, and the vendor/class join with its
' 24-column select list, which is paired by position with the controls in Ctr. Each MyAddNew
' method opens a master-data form modally, mostly with its New command already triggered. When the
' dialog returns Yes (OK for shipping addresses), the method copies the saved record into the
' header fields or the given grid row. It then refreshes the values that depend on it, such as due
' date, currency and line amounts.
Imports CustomClass.CustomModule
Partial Public Class AP_PO
    Inherits System.Windows.Forms.Form

    Public WithEvents M_NEW As System.Windows.Forms.ToolStripMenuItem

#Region "DIM MODULE"

    ''' <summary>
    ''' Controls created in code and never placed on the form; they only hold header values for Ctr.
    ''' TXT_HIDE(0..2) sit opposite the discount and two tax percentages, and T_CUR/T_RATE1/T_RATE2
    ''' opposite currency and the two rates.
    ''' </summary>
    Public T_CUR As New TextBox, T_RATE1 As New TextBox, T_RATE2 As New TextBox, TXT_HIDE() As TextBox = {New TextBox, New TextBox, New TextBox}

#End Region

#Region "NEW ADDED"

    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()

        Try
            ' Add any initialization after the InitializeComponent() call.
            BTN_GRID = DGV.att_Button
            ' The form starts disabled and stays that way until another action enables it.
            Enable(False)

            ' Fills C_TYPE from the AP_IN system types. MyAddNewItem later branches on its text
            ' ("Purchase Inventory", "Additional Costing").
            LoadSysType("AP_IN", New ComboBox() {C_TYPE}, New String() {"AP_IN_TT"})

            ' Default PO
            MyCurrency(1)

            ' T2 (vendor) and T3 (class) are LEFT JOINs, so an order whose vendor or class row is
            ' missing still loads, with an empty name from COALESCE.
            TableName = "dorvolio_ap_po T1 LEFT JOIN dorvolio_mt_ven T2 ON T1.var_venid = T2.var_id " & _
                "LEFT JOIN dorvolio_mt_cla T3 ON T1.var_claid = T3.var_id"
            OrderBy = "T1.var_id"
            ' The literal 0 in the 14th position is the value paired with T_PAID.T_1. Nullable
            ' rates default to 1 and amounts to 0, so the controls never receive NULL.
            Field = "T1.var_id, COALESCE(T1.var_type, ''), COALESCE(T1.var_venid, ''), COALESCE(T2.var_name, ''), " & _
                "COALESCE(T1.var_claid, ''), COALESCE(T3.var_name, ''), COALESCE(T1.var_status, ''), " & _
                "COALESCE(T1.var_pmtstatus, ''), COALESCE(T1.var_term, ''), COALESCE(T1.var_ref, ''), " & _
                "COALESCE(T1.var_desc, ''), T1.dat_date, T1.dat_due, 0, COALESCE(T1.dou_disper, 0), " & _
                "COALESCE(T1.dou_taxper, 0), COALESCE(T1.dou_taxper1, 0), COALESCE(T1.var_cur, ''), " & _
                "COALESCE(T1.dou_rate, 1), COALESCE(T1.dou_rate1, 1), COALESCE(T1.dou_taxdol, 0), COALESCE(T1.dou_taxdol1, 0), " & _
                "COALESCE(T1.var_shipid, ''), COALESCE(T1.var_shipaddr, '')"
            ' Has exactly as many entries as the select list in Field, in the same order.
            ' Inserting or removing a column in one means doing the same in the other at the same
            ' index.
            Ctr = New Control() {T_ID, C_TYPE, _
                T_VEN, T_VEN_NAME, T_CLA, T_CLA_NAME, L_STATUS, L_STATUS_PMT, _
                T_TERM, T_REF, T_REM, _
                D_DATE, D_DUE, T_PAID.T_1, _
                TXT_HIDE(0), TXT_HIDE(1), TXT_HIDE(2), T_CUR, T_RATE1, T_RATE2, _
                T_VAT.T_1, T_WHT.T_1, T_SA, T_SA_NAME}

            Cond = Nothing
        Catch ex As Exception
            ' Any setup failure is shown as a message rather than thrown, so the form can still
            ' open partly configured.
            Loading_Message(MSG_TYPE.ERR, MSG_KEY.CUSTOM, New String() {ex.Message})
        End Try
    End Sub

#End Region

#Region "METHOD"

    ''' <summary>
    ''' Creates a vendor through the vendor master and adopts it as this order's vendor. Term, due
    ''' date, shipping address, currency and totals are refreshed in that order.
    ''' </summary>
    Public Sub MyAddNewVendor()
        Dim MyLook As New MT.MT_VEN()
        With MyLook
            .StartPosition = FormStartPosition.CenterScreen
            .ShowInTaskbar = False
            .M_NEW.PerformClick()

            ' Queued before ShowDialog, so the Tab keystroke is handled once the modal vendor form
            ' is active.
            SendKeys.Send("{TAB}")
            If .ShowDialog() = Windows.Forms.DialogResult.Yes Then
                ' Reads the saved vendor back by the id left in the dialog's T_ID, rather than
                ' trusting the dialog's fields. If the row is missing, nothing on the order
                ' changes.
                Dim dt As DataTable = GetTable("dorvolio_mt_ven", "var_id, COALESCE(var_name, '') AS `var_name`, " & _
                                               "COALESCE(var_term, '') AS `var_term`, COALESCE(var_cur, '') AS `var_cur`", Nothing, _
                                               New Object() {"var_id", "=", .T_ID.Text.Trim}, Nothing, Nothing)
                If dt.Rows.Count > 0 Then
                    T_VEN.Text = dt(0).Item("var_id")
                    T_VEN_NAME.Text = dt(0).Item("var_name")
                    T_TERM.Text = dt(0).Item("var_term")
                    ' The due date is rederived from the new term and the current order date. It
                    ' must follow the T_TERM assignment above it.
                    D_DUE.Value = SysDueDate(T_TERM.Text.Trim, D_DATE.Value.Date)
                    ' Ship Address
                    MyShipAddress()
                    'Currency
                    T_CUR.Text = dt(0).Item("var_cur")
                    ' The vendor's currency is written to T_CUR first so MyCurrency(2) works on
                    ' it. Calculate_Master runs last so totals use the new rates.
                    MyCurrency(2)
                    ' UPDATE AMOUNT
                    Calculate_Master()
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' With rr Nothing the new class goes to the header. Otherwise only the row's "Class Id" cell
    ''' is set, and the name is not copied into the grid.
    ''' </summary>
    Public Sub MyAddNewClass(ByVal rr As DataGridViewRow)
        Dim MyLook As New MT.MT_CLA()
        With MyLook
            .StartPosition = FormStartPosition.CenterScreen
            .ShowInTaskbar = False
            .M_NEW.PerformClick()

            If .ShowDialog() = Windows.Forms.DialogResult.Yes Then
                ' The new record is taken from whichever row is current in the dialog's grid after
                ' it closes.
                With .DGV.Rows(.DGV.CurrentCell.RowIndex)
                    If IsNothing(rr) Then
                        T_CLA.Text = .Cells(0).Value
                        T_CLA_NAME.Text = NullOK(.Cells(1).Value)
                    Else
                        rr.Cells("Class Id").Value = .Cells(0).Value
                    End If
                End With
            End If
        End With
    End Sub

    ''' <summary>
    ''' Only the term id is copied. The due date is then recomputed from it and the current order
    ''' date.
    ''' </summary>
    Public Sub MyAddNewTerm()
        Dim MyLook As New MT.MT_PMT_TERM()
        With MyLook
            .StartPosition = FormStartPosition.CenterScreen
            .ShowInTaskbar = False
            .M_NEW.PerformClick()

            If .ShowDialog() = Windows.Forms.DialogResult.Yes Then
                With .DGV.Rows(.DGV.CurrentCell.RowIndex)
                    T_TERM.Text = .Cells(0).Value
                    D_DUE.Value = SysDueDate(T_TERM.Text.Trim, D_DATE.Value.Date)
                End With
            End If
        End With
    End Sub

    ''' <summary>
    ''' Adds a shipping address for the current vendor directly in dorvolio_mt_ship_addr and selects
    ''' it on the order. Nothing happens if the vendor id is not an active vendor.
    ''' </summary>
    Public Sub MyAddNewShipAddress()
        If InvalidTextBoxDatabase(T_VEN, New String() {"Vendor"}, "dorvolio_mt_ven", "var_id", _
                                  New Object() {"var_id", "=", T_VEN.Text.Trim, _
                                                "AND", "tin_inactive", "=", 0}) Then
            Exit Sub
        End If

        Dim MyLook As New MT.MT_SHIP_ADDR()
        With MyLook
            .Text = "Add Shipping Address Information"
            .StartPosition = FormStartPosition.CenterScreen
            .ShowInTaskbar = False
            .AddedMode = True
            'Default 
            Dim dt As DataTable = GetTable("dorvolio_mt_ship_addr", "var_id", Nothing, _
                                           New Object() {"var_num", "=", T_VEN.Text.Trim, "AND", _
                                                         "var_type", "=", "MT-VEN", "AND", _
                                                         "tin_default", "=", 1}, Nothing, Nothing)
            ' If the vendor already has a default address, the dialog's default box starts
            ' unchecked. When none exists, the dialog's own initial state is left alone.
            If dt.Rows.Count > 0 Then .K_SHIP.Checked = False
            'END
            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                ' The next address id is the largest numeric id for this vendor plus one. For
                ' example, ids 1, 2 and 5 give 6, and no addresses give 0 + 1 = 1.
                Dim MAX_ID As DataTable = GetTable("dorvolio_mt_ship_addr T1", "COALESCE(MAX(CONVERT(T1.var_id, UNSIGNED INTEGER)), 0) + 1 AS `MAX_NUM`", Nothing, _
                                       New Object() {"T1.var_num", "=", T_VEN.Text.Trim, "AND", "T1.var_type", "=", "MT-VEN"}, Nothing, Nothing)
                'DEFAULT SHIP
                If .K_SHIP.Checked = True Then
                    ' Clears the default flag on every address of this vendor before the insert,
                    ' so the new one ends up as the only default.
                    UpdateTable("dorvolio_mt_ship_addr", New Object() {"var_num", "=", T_VEN.Text.Trim, "AND", "var_type", "=", "MT-VEN"}, _
                         New Object() {"tin_default", 0})
                End If
                'INSERT SHIP ADDRESS
                InsertTable("dorvolio_mt_ship_addr", _
                            New Object() {"var_num", T_VEN.Text.Trim, "var_type", "MT-VEN", "var_id", MAX_ID(0).Item(0), _
                                          "var_name", .T_ADDR_NAME.Text.Trim, "var_addr", .T_ADDR.Text.Trim, "var_addr1", .T_ADDR_1.Text.Trim, "var_addr2", .T_ADDR_2.Text.Trim, _
                                          "var_addr3", .T_ADDR_3.Text.Trim, "var_addr4", .T_ADDR_4.Text.Trim, "var_addr5", .T_ADDR_5.Text.Trim, _
                                          "var_addr6", .T_ADDR_6.Text.Trim, "var_addr7", .T_ADDR_7.Text.Trim, _
                                          "tin_default", If(.K_SHIP.Checked = True, 1, 0)})
                ' The header shows the id computed above and the name typed in the dialog.
                T_SA.Text = MAX_ID(0).Item(0)
                T_SA_NAME.Text = .T_ADDR_NAME.Text.Trim
            End If
        End With
    End Sub

    ''' <summary>
    ''' Sets only the "Location Id" cell of rr from the location selected in the dialog when it
    ''' closes.
    ''' </summary>
    Public Sub MyAddNewLocation(ByVal rr As DataGridViewRow)
        Dim MyLook As New MT.MT_LOC()
        With MyLook
            .StartPosition = FormStartPosition.CenterScreen
            .ShowInTaskbar = False
            .M_NEW.PerformClick()
            If .ShowDialog() = Windows.Forms.DialogResult.Yes Then
                With .DGV.Rows(.DGV.CurrentCell.RowIndex)
                    rr.Cells("Location Id").Value = .Cells(0).Value
                End With
            End If
        End With
    End Sub

    ''' <summary>
    ''' P1 True adds a new item and fills the line from it. P1 False opens the existing item in rr
    ''' on the TP2 tab to add a unit of measure, and the line takes the UOM selected there.
    ''' </summary>
    Public Sub MyAddNewItem(ByVal P1 As Boolean, ByVal rr As DataGridViewRow)
        Dim MyLook As New MT.MT_ITE()
        With MyLook
            .StartPosition = FormStartPosition.CenterScreen
            .ShowInTaskbar = False

            .M_NEW.PerformClick()

            'Check valid develope INDEX (KEEP VALUE IN INDEX MUST CHECK WHEN CLICK CELL)
            If P1 = False Then
                ' An inactive or unknown item in the row stops the method with a warning before
                ' the dialog is shown.
                If Not Exist("dorvolio_mt_ite T1", "T1.var_id", New Object() {"T1.var_id", "=", NullOK(rr.Cells("Item Id").Value), "AND", "T1.tin_inactive", "=", 0}, New String() {"item"}, False) Then
                    Loading_Message(MSG_TYPE.WRN, MSG_KEY.DONT_EXIST, New String() {"Item"})
                    Exit Sub
                End If
                .TC.SelectedTab = .TP2
                ARR_INDEX(3) = INDEX_NUM("dorvolio_mt_ite", NullOK(rr.Cells("Item Id").Value), "")
            End If
            'End


            If .ShowDialog() = Windows.Forms.DialogResult.Yes Then
                If P1 = True Then
                    Dim dt As DataTable = GetTable("dorvolio_mt_ite T1", "T1.var_id, COALESCE(T1.var_name, '') AS `var_name`", Nothing, _
                                                   New Object() {"T1.var_id", "=", .T_ID.Text.Trim}, Nothing, Nothing)
                    If dt.Rows.Count > 0 Then
                        'GET ITEM FROM ITEM MASTER
                        rr.Cells("Item Id").Value = dt(0).Item(0)
                        rr.Cells("Item Name").Value = dt(0).Item(1)

                        If C_TYPE.Text.Trim = "Purchase Inventory" Then
                            ' Element 0 is a DataRow of item defaults and element 1 is the price.
                            ' The price goes into column 7, and Calculate_Detail(7, ...)
                            ' recomputes that line.
                            Dim MyRow As System.Collections.Generic.List(Of Object) = MyDefUomAndPrice(rr.Cells("Item Id").Value, "")
                            Dim MyDR As DataRow = TryCast(MyRow(0), DataRow)

                            rr.Cells("Description").Value = MyDR.Item("DEF_DESC")
                            rr.Cells("Uom Id").Value = MyDR.Item("DEF_UOM")
                            rr.Cells("VAT").Value = MyDR.Item("DEF_VAT")
                            rr.Cells("WHT").Value = MyDR.Item("DEF_WHT")

                            rr.Cells(7).Value = MyRow(1)
                            Calculate_Detail(7, rr.Index)
                        End If
                        'SET CLASS FROM HEADER
                        If rr.Index = 0 Then
                            rr.Cells("Class Id").Value = T_CLA.Text.Trim
                        Else
                            With DGV.Rows(DGV.CurrentCell.RowIndex - 1)
                                rr.Cells("Class Id").Value = .Cells("Class Id").Value
                                If C_TYPE.Text.Trim = "Additional Costing" Then
                                    rr.Cells("AC Id").Value = .Cells("AC Id").Value
                                    rr.Cells("AC Name").Value = .Cells("AC Name").Value
                                Else
                                    rr.Cells("Location Id").Value = .Cells("Location Id").Value
                                End If
                            End With
                        End If

                        'GET BATCH AND GET LOCATION FOR ADDITION COSTING
                        If C_TYPE.Text.Trim = "Additional Costing" Then
                            ' BatchLoc returns the batch number at index 0 and the location id at
                            ' index 1 for the new item.
                            Dim Str() As String = BatchLoc(dt(0).Item(0))
                            rr.Cells("Batch No").Value = Str(0)
                            rr.Cells("Location Id").Value = Str(1)
                        End If
                    End If
                Else
                    ' If no UOM row is current in the item form, the line is left unchanged.
                    If Not IsNothing(.DGV1.CurrentCell) Then
                        With .DGV1.Rows(.DGV1.CurrentCell.RowIndex)
                            rr.Cells("Uom Id").Value = .Cells(0).Value

                            If C_TYPE.Text.Trim = "Purchase Inventory" Then
                                ' Re-prices the line for the chosen UOM and recalculates it, for
                                ' Purchase Inventory only.
                                Dim MyRow As System.Collections.Generic.List(Of Object) = MyDefUomAndPrice(rr.Cells("Item Id").Value, rr.Cells("Uom Id").Value)
                                rr.Cells(7).Value = MyRow(1)
                                Calculate_Detail(7, rr.Index)
                            End If

                        End With
                    End If
                End If
            End If
        End With
    End Sub

#End Region

End Class
