''' <summary>
''' The accounts payable jobs through their forms and the company test database: an order saved,
''' a purchase saved, posted and unposted, a payment spread over purchases and posted, a return
''' posted and refunded, and the rules they rest on (totals, stock, journal balance, payment status).
''' </summary>
Public Class APJobsTests

    Private Shared Function Ctl(F As Object, Name As String) As Object
        Dim T As Type = F.GetType
        Do While T IsNot Nothing
            Dim P = T.GetProperty(Name, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.DeclaredOnly)
            If P IsNot Nothing Then Return P.GetValue(F)
            Dim Fi = T.GetField(Name, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.DeclaredOnly)
            If Fi IsNot Nothing Then Return Fi.GetValue(F)
            T = T.BaseType
        Loop
        Return Nothing
    End Function

    Private Shared Function Txt(F As Object, Name As String) As String
        Dim C As Object = Ctl(F, Name)
        Return If(TypeOf C Is CustomClass.CustomTextBox, CType(C, CustomClass.CustomTextBox).T_1.Text, CType(C, Control).Text)
    End Function

    Private Shared Sub Sql(Text As String)
        Using Con As New MySql.Data.MySqlClient.MySqlConnection(CustomModule.CompanyConString()), Cmd As New MySql.Data.MySqlClient.MySqlCommand(Text, Con)
            Con.Open()
            Cmd.ExecuteNonQuery()
        End Using
    End Sub

    Private Shared Sub Line(G As DataGridView, ParamArray V() As Object)
        Dim R As DataGridViewRow = G.Rows(G.Rows.Add())
        For i = 0 To V.Length - 1 Step 2
            R.Cells(CStr(V(i))).Value = V(i + 1)
        Next
    End Sub

    ''' <summary>A vendor, an item bought by the piece or the box of 12 and a location; Body runs, then everything they gave rise to goes.</summary>
    Private Shared Sub WithMasters(Body As Action)
        TestDb.Connect()
        Threading.Thread.CurrentThread.CurrentCulture = Globalization.CultureInfo.InvariantCulture
        If CustomModule.F Is Nothing Then CustomModule.F = New Form With {.IsMdiContainer = True}
        Dim Cleanup As String() = {
            "DELETE D FROM dorvolio_gl_je_det D JOIN dorvolio_gl_je H ON H.int_jid = D.int_jid JOIN (SELECT var_id FROM dorvolio_ap_in WHERE var_venid = 'APT-V' UNION SELECT var_id FROM dorvolio_ap_py WHERE var_venid = 'APT-V') X ON X.var_id = H.var_docid",
            "DELETE H FROM dorvolio_gl_je H JOIN (SELECT var_id FROM dorvolio_ap_in WHERE var_venid = 'APT-V' UNION SELECT var_id FROM dorvolio_ap_py WHERE var_venid = 'APT-V') X ON X.var_id = H.var_docid",
            "DELETE D FROM dorvolio_gl_je_det D JOIN dorvolio_gl_je H ON H.int_jid = D.int_jid JOIN (SELECT var_id FROM dorvolio_ap_ret WHERE var_venid = 'APT-V' UNION SELECT var_id FROM dorvolio_ap_rf WHERE var_venid = 'APT-V' UNION SELECT var_id FROM dorvolio_ap_dn WHERE var_venid = 'APT-V') X ON X.var_id = H.var_docid",
            "DELETE H FROM dorvolio_gl_je H JOIN (SELECT var_id FROM dorvolio_ap_ret WHERE var_venid = 'APT-V' UNION SELECT var_id FROM dorvolio_ap_rf WHERE var_venid = 'APT-V' UNION SELECT var_id FROM dorvolio_ap_dn WHERE var_venid = 'APT-V') X ON X.var_id = H.var_docid",
            "DELETE D FROM dorvolio_ap_dn_det D JOIN dorvolio_ap_dn H ON H.var_id = D.var_id WHERE H.var_venid = 'APT-V'", "DELETE FROM dorvolio_ap_dn WHERE var_venid = 'APT-V'",
            "DELETE D FROM dorvolio_ap_rf_1 D JOIN dorvolio_ap_rf H ON H.var_id = D.var_id WHERE H.var_venid = 'APT-V'", "DELETE FROM dorvolio_ap_rf WHERE var_venid = 'APT-V'",
            "DELETE D FROM dorvolio_ap_ret_det D JOIN dorvolio_ap_ret H ON H.var_id = D.var_id WHERE H.var_venid = 'APT-V'", "DELETE FROM dorvolio_ap_ret WHERE var_venid = 'APT-V'",
            "DELETE FROM dorvolio_sl_ic_tran WHERE var_itemid = 'APT-I'", "DELETE FROM dorvolio_sl_ic_batch WHERE var_itemid = 'APT-I'",
            "DELETE D FROM dorvolio_ap_py_app D JOIN dorvolio_ap_py H ON H.var_id = D.var_id WHERE H.var_venid = 'APT-V'",
            "DELETE D FROM dorvolio_ap_py_det D JOIN dorvolio_ap_py H ON H.var_id = D.var_id WHERE H.var_venid = 'APT-V'", "DELETE FROM dorvolio_ap_py WHERE var_venid = 'APT-V'",
            "DELETE FROM dorvolio_ap_pr_det WHERE var_id LIKE 'APT-PR%'", "DELETE FROM dorvolio_ap_pr WHERE var_id LIKE 'APT-PR%'",
            "DELETE D FROM dorvolio_ap_in_ac D JOIN dorvolio_ap_in H ON H.var_id = D.var_id WHERE H.var_venid = 'APT-V'",
            "DELETE D FROM dorvolio_ap_in_det D JOIN dorvolio_ap_in H ON H.var_id = D.var_id WHERE H.var_venid = 'APT-V'", "DELETE FROM dorvolio_ap_in WHERE var_venid = 'APT-V'",
            "DELETE D FROM dorvolio_ap_po_det D JOIN dorvolio_ap_po H ON H.var_id = D.var_id WHERE H.var_venid = 'APT-V'", "DELETE FROM dorvolio_ap_po WHERE var_venid = 'APT-V'",
            "DELETE FROM dorvolio_mt_ven WHERE var_id = 'APT-V'", "DELETE FROM dorvolio_mt_ite WHERE var_id = 'APT-I'", "DELETE FROM dorvolio_mt_ite_uom WHERE var_id = 'APT-I'",
            "DELETE FROM dorvolio_mt_loc WHERE var_id = 'APT-L'"}
        Array.ForEach(Cleanup, AddressOf Sql)
        Try
            CustomModule.InsertTable("dorvolio_mt_ven", "var_id", "APT-V", "var_name", "AP test vendor", "var_cur", "USD", "var_term", "", "tin_inactive", 0)
            CustomModule.InsertTable("dorvolio_mt_ite", "var_id", "APT-I", "var_name", "AP test item", "var_uomid", "PCS", "tin_vat", 1, "tin_inactive", 0)
            CustomModule.InsertTable("dorvolio_mt_ite_uom", "var_id", "APT-I", "var_uomid", "PCS", "int_line", 1, "dou_con", 1, "tin_def", 1)
            CustomModule.InsertTable("dorvolio_mt_ite_uom", "var_id", "APT-I", "var_uomid", "BOX", "int_line", 2, "dou_con", 12, "tin_def", 0)
            CustomModule.InsertTable("dorvolio_mt_loc", "var_id", "APT-L", "var_name", "AP test location")
            Body()
        Finally
            Array.ForEach(Cleanup, AddressOf Sql)
        End Try
    End Sub

    ''' <summary>A purchase of Qty pieces at Cost (10% VAT on the line) in Currency (else the vendor's) saved and posted through AP_IN; its number.</summary>
    Private Shared Function PostedPurchase(Qty As Double, Cost As Double, Optional BeforePost As Action(Of Lib1.AP_IN) = Nothing, Optional Currency As String = Nothing) As String
        Using F As New Lib1.AP_IN
            F.Show()
            F.Click_New()
            CType(Ctl(F, "T_VEN"), TextBox).Text = "APT-V"
            If Currency IsNot Nothing Then CType(Ctl(F, "T_CUR"), TextBox).Text = Currency : F.MyCurrency(2)
            CType(Ctl(F, "TXT_HIDE"), TextBox())(1).Text = "10"
            Line(Ctl(F, "DGV"), "Item Id", "APT-I", "Location Id", "APT-L", "Uom Id", "PCS", "Qty", Qty, "Unit Cost", Cost, "VAT", True)
            F.Calculate_Detail(7, 0)
            F.Calculate_Tax()
            Answer(AddressOf F.Click_Save)
            If BeforePost IsNot Nothing Then BeforePost(F)
            Answer(AddressOf F.Click_Post)
            Return Txt(F, "T_ID")
        End Using
    End Function

    <Fact>
    Public Sub Purchase_Order_Saves_Its_Lines_Totals_And_Next_Number()
        WithMasters(Sub()
                        Using F As New Lib1.AP_PO
                            F.Show()
                            F.Click_New()
                            Dim Id As String = CustomModule.GetFunction("DORVOLIO_FUN_PREFIX", "P1", "AP-PO", "P2", 0)
                            CType(Ctl(F, "T_VEN"), TextBox).Text = "APT-V"
                            CType(Ctl(F, "TXT_HIDE"), TextBox())(1).Text = "10"
                            Line(Ctl(F, "DGV"), "Item Id", "APT-I", "Location Id", "APT-L", "Uom Id", "BOX", "Qty", 2, "Unit Cost", 50, "Disc %", 10, "VAT", True)
                            F.Calculate_Detail(9, 0)
                            F.Calculate_Tax()
                            Answer(AddressOf F.Click_Save)
                            Assert.Equal(Id, Txt(F, "T_ID"))
                            Assert.NotEqual(Id, CustomModule.GetFunction("DORVOLIO_FUN_PREFIX", "P1", "AP-PO", "P2", 0))
                            ' 2 boxes at 50 less 10% is 90; VAT 10% on 90 is 9.
                            Assert.Equal("100|10|9|99|Open", String.Join("|", CustomModule.GetTable("dorvolio_ap_po", "dou_sub, dou_disdol, dou_taxdol, dou_net, var_status", Nothing, {"var_id", "=", Id}, Nothing, Nothing).Rows(0).ItemArray))
                            Assert.Equal("BOX|2|90", String.Join("|", CustomModule.GetTable("dorvolio_ap_po_det", "var_uomid, dou_qty, dou_net", Nothing, {"var_id", "=", Id}, Nothing, Nothing).Rows(0).ItemArray))
                        End Using
                    End Sub)
    End Sub

    <Fact>
    Public Sub Purchase_Unit_Cost_Typed_With_Decimals_Commits_After_A_New_Item_Is_Picked()
        WithMasters(Sub()
                        Using F As New Lib1.AP_IN
                            F.Show()
                            F.Click_New()
                            CType(Ctl(F, "T_VEN"), TextBox).Text = "APT-V"
                            Dim G As DataGridView = Ctl(F, "DGV")
                            G.Rows.Add()
                            ' The item, without a cost of its own, picked with F12, then 2 and 4.5 typed.
                            For Each Typed As String() In {({"Item Id", "APT-I"}), ({"Qty", "2"}), ({"Unit Cost", "4.5"})}
                                G.CurrentCell = G.Rows(0).Cells(Typed(0))
                                G.BeginEdit(True) : G.EditingControl.Text = Typed(1)
                                If Typed(0) = "Item Id" Then F.OnKeyDownCell(G.EditingControl, New KeyEventArgs(Keys.F12)) Else G.EndEdit()
                            Next
                            Assert.False(G.IsCurrentCellInEditMode)
                            Assert.Equal("4.5|9", G.Rows(0).Cells("Unit Cost").Value & "|" & G.Rows(0).Cells("Amount").Value)
                        End Using
                    End Sub)
    End Sub

    <Fact>
    Public Sub Purchase_Unit_Cost_Emptied_Leaves_Edit_And_Clears_The_Amount()
        WithMasters(Sub()
                        Using F As New Lib1.AP_IN
                            F.Show()
                            F.Click_New()
                            CType(Ctl(F, "T_VEN"), TextBox).Text = "APT-V"
                            Dim G As DataGridView = Ctl(F, "DGV")
                            Line(G, "Item Id", "APT-I", "Qty", 2, "Unit Cost", 4.5, "Amount", 9.0)
                            ' The cost's text selected and deleted, then Return.
                            G.CurrentCell = G.Rows(0).Cells("Unit Cost")
                            G.BeginEdit(True) : G.EditingControl.Text = ""
                            G.EndEdit()
                            Assert.False(G.IsCurrentCellInEditMode)
                            Assert.Equal(0.0, CDbl(G.Rows(0).Cells("Amount").Value))
                        End Using
                    End Sub)
    End Sub

    <Fact>
    Public Sub Purchase_Grid_Keeps_The_Focus_After_The_Location_Message()
        WithMasters(Sub()
                        Using F As New Lib1.AP_IN
                            F.Show()
                            F.Click_New()
                            CType(Ctl(F, "T_VEN"), TextBox).Text = "APT-V"
                            Dim G As DataGridView = Ctl(F, "DGV")
                            Line(G, "Item Id", "APT-I", "Uom Id", "PCS", "Qty", 5, "Unit Cost", 2)
                            G.Focus()
                            ' Save with no location says so and goes to the line's Location, where typing goes on.
                            Assert.Equal({"Location is invalid."}, Answer(AddressOf F.Click_Save))
                            Assert.Equal("Location Id|True", G.CurrentCell.OwningColumn.Name & "|" & G.Focused)
                        End Using
                    End Sub)
    End Sub

    <Fact>
    Public Sub Purchase_Post_Receives_Stock_At_Cost_With_A_Balanced_Journal_And_Unpost_Undoes_It()
        WithMasters(Sub()
                        Dim Id As String = PostedPurchase(10, 5)
                        Assert.Equal("Posted", Scalar("SELECT var_status FROM dorvolio_ap_in WHERE var_id = '" & Id & "'"))
                        Assert.Equal("10|5", String.Join("|", CustomModule.GetTable("dorvolio_sl_ic_batch", "SUM(dou_qty), MAX(dou_cost)", Nothing, {"var_itemid", "=", "APT-I", "AND", "var_locid", "=", "APT-L"}, Nothing, Nothing).Rows(0).ItemArray.Select(Function(V) CDbl(V))))
                        ' Inventory 50 and VAT 5 against payables 55, in the journal the purchase keeps.
                        Assert.Equal("55|55|3", String.Join("|", CustomModule.GetTable("dorvolio_gl_je_det D JOIN dorvolio_ap_in H ON H.int_jid = D.int_jid", "SUM(D.dou_debit), SUM(D.dou_credit), COUNT(*)", Nothing, {"H.var_id", "=", Id}, Nothing, Nothing).Rows(0).ItemArray))
                        Assert.ThrowsAny(Of Exception)(Sub() CustomModule.ExecuteProcedue("DORVOLIO_PRO_POST_AP_IN_1", "P1", Id, "P2", "ADMIN", "P3", -1, "P4", -1, "P5", -1, "P6", -1, "P7", -1))
                        CustomModule.ExecuteProcedue("DORVOLIO_PRO_POST_AP_IN_2", "P1", Id, "P2", "ADMIN", "P3", 0)
                        Assert.Equal("Open|0|0", Scalar("SELECT var_status FROM dorvolio_ap_in WHERE var_id = '" & Id & "'") & "|" &
                                     Scalar("SELECT COUNT(*) FROM dorvolio_sl_ic_batch WHERE var_itemid = 'APT-I'") & "|" & Scalar("SELECT COUNT(*) FROM dorvolio_gl_je WHERE var_docid = '" & Id & "'"))
                    End Sub)
    End Sub

    <Fact>
    Public Sub Payment_Auto_Pays_The_Oldest_Purchases_First_And_Posts_Against_Payables()
        WithMasters(Sub()
                        Dim First As String = PostedPurchase(10, 10), Second As String = PostedPurchase(10, 10)
                        Using F As New Lib1.AP_PY
                            F.Show()
                            CType(Ctl(F, "M_NEW"), ToolStripMenuItem).PerformClick()
                            CType(Ctl(F, "T_VEN"), TextBox).Text = "APT-V"
                            F.Load_Press("APT-V", "***NEW***")
                            F.Calculate_AutoPay({150.0})
                            Answer(AddressOf F.Click_Save)
                            Dim Id As String = Txt(F, "T_ID")
                            ' Each purchase is 110 (100 and VAT 10): the first is paid in full, the second 40.
                            Assert.Equal({First & "|110", Second & "|40"}, CustomModule.GetTable("dorvolio_ap_py_det", "var_docid, dou_amt", "int_line", {"var_id", "=", Id}, Nothing, Nothing).Rows.Cast(Of DataRow).Select(Function(R) String.Join("|", R.ItemArray)).ToArray)
                            F.Pagination(Id, "Apply to Purchase Invoice")
                            ' Reopened, the partly paid second purchase shows the 40 saved, not all it owes.
                            Assert.Equal("40.00|150.00", CType(Ctl(F, "DGV"), DataGridView).Rows(1).Cells("Payment").FormattedValue & "|" & Txt(F, "T_TOTAL_FUN"))
                            Answer(AddressOf F.Click_Post)
                            Assert.Equal("Fully Paid|Partially Paid", String.Join("|", CustomModule.GetTable("dorvolio_ap_in", "var_pmtstatus", "var_id", {"var_id", "IN", New String() {First, Second}}, Nothing, Nothing).Rows.Cast(Of DataRow).Select(Function(R) R(0))))
                            Assert.Equal("150|150", String.Join("|", CustomModule.GetTable("dorvolio_gl_je_det D JOIN dorvolio_ap_py H ON H.int_jid = D.int_jid", "SUM(D.dou_debit), SUM(D.dou_credit)", Nothing, {"H.var_id", "=", Id}, Nothing, Nothing).Rows(0).ItemArray))
                        End Using
                    End Sub)
    End Sub

    <Fact>
    Public Sub Return_Takes_Stock_Back_Out_And_A_Refund_Clears_It_Against_Cash()
        WithMasters(Sub()
                        Dim Inv As String = PostedPurchase(10, 5), Ret As String
                        Using R As New Lib1.AP_RET
                            R.Show()
                            CType(Ctl(R, "M_NEW"), ToolStripMenuItem).PerformClick()
                            R.MyGenerateFromSales(Inv)
                            CType(Ctl(R, "DGV"), DataGridView).Rows(0).Cells("Qty").Value = 4
                            R.Calculate_Detail(6, 0)
                            R.Calculate_Tax()
                            Answer(AddressOf R.Click_Save)
                            Answer(AddressOf R.Click_Post)
                            Ret = Txt(R, "T_ID")
                        End Using
                        ' 4 of the 10 pieces go back: payables 22 against inventory 20 and VAT 2.
                        Assert.Equal("Posted|6", Scalar("SELECT var_status FROM dorvolio_ap_ret WHERE var_id = '" & Ret & "'") & "|" & CDbl(Scalar("SELECT SUM(dou_qty) FROM dorvolio_sl_ic_batch WHERE var_itemid = 'APT-I'")))
                        Assert.Equal("22|22|3", String.Join("|", CustomModule.GetTable("dorvolio_gl_je_det D JOIN dorvolio_ap_ret H ON H.int_jid = D.int_jid", "SUM(D.dou_debit), SUM(D.dou_credit), COUNT(*)", Nothing, {"H.var_id", "=", Ret}, Nothing, Nothing).Rows(0).ItemArray))
                        Using F As New Lib1.AP_RF
                            F.Show()
                            F.Click_New()
                            F.MyGenerateFromDocument(Ret, "dorvolio_ap_ret")
                            Answer(AddressOf F.Click_Save)
                            Dim Id As String = Txt(F, "T_ID")
                            Answer(AddressOf F.Click_Post)
                            ' The whole 22 comes back in cash, and the return is settled.
                            Assert.Equal("Posted|22|Fully Paid", Scalar("SELECT var_status FROM dorvolio_ap_rf WHERE var_id = '" & Id & "'") & "|" & Scalar("SELECT dou_amt FROM dorvolio_ap_rf WHERE var_id = '" & Id & "'") & "|" & Scalar("SELECT var_pmtstatus FROM dorvolio_ap_ret WHERE var_id = '" & Ret & "'"))
                            Assert.Equal("22|22", String.Join("|", CustomModule.GetTable("dorvolio_gl_je_det D JOIN dorvolio_ap_rf H ON H.int_jid = D.int_jid", "SUM(D.dou_debit), SUM(D.dou_credit)", Nothing, {"H.var_id", "=", Id}, Nothing, Nothing).Rows(0).ItemArray))
                        End Using
                    End Sub)
    End Sub

    <Fact>
    Public Sub Return_Taxes_Each_Ticked_Line_On_Its_Net_As_Its_Lines_Do()
        WithMasters(Sub()
                        Dim Inv As String = PostedPurchase(1, 50), Ret As String
                        Using R As New Lib1.AP_RET
                            R.Show()
                            CType(Ctl(R, "M_NEW"), ToolStripMenuItem).PerformClick()
                            R.MyGenerateFromSales(Inv)
                            CType(Ctl(R, "DGV"), DataGridView).Rows(0).Cells("Disc %").Value = 10
                            R.Calculate_Detail(9, 0)
                            CType(Ctl(R, "TXT_HIDE"), TextBox())(1).Text = "10"
                            R.Calculate_Tax()
                            Answer(AddressOf R.Click_Save)
                            Ret = Txt(R, "T_ID")
                        End Using
                        ' 50 less 10% is 45: VAT 4.50 on the header as on the line, total 49.50.
                        Assert.Equal("4.5|49.5|4.5", Scalar("SELECT CONCAT(H.dou_taxdol, '|', H.dou_net, '|', SUM(D.dou_taxdol)) FROM dorvolio_ap_ret H JOIN dorvolio_ap_ret_det D ON D.var_id = H.var_id WHERE H.var_id = '" & Ret & "'"))
                    End Sub)
    End Sub

    <Fact>
    Public Sub Debit_Note_Post_Takes_Stock_Out_At_The_Value_It_Credits_To_Inventory()
        WithMasters(Sub()
                        PostedPurchase(10, 5)
                        Dim Id As String
                        Using F As New Lib1.AP_DN
                            F.Show()
                            F.Click_New()
                            CType(Ctl(F, "T_VEN"), TextBox).Text = "APT-V"
                            Line(Ctl(F, "DGV"), "Item Id", "APT-I", "Location Id", "APT-L", "Uom Id", "PCS", "Qty", 2, "Unit Cost", 3)
                            F.Calculate_Detail(7, 0)
                            F.Calculate_Tax()
                            Answer(AddressOf F.Click_Save)
                            Answer(AddressOf F.Click_Post)
                            Id = Txt(F, "T_ID")
                        End Using
                        ' 2 pieces bought at 5 go back at 3: the stock and inventory (1200) both lose 6.
                        Assert.Equal("-6|6", Scalar("SELECT CONCAT(SUM(dou_qty * dou_cost), '|', (SELECT SUM(D.dou_credit - D.dou_debit) FROM dorvolio_gl_je_det D JOIN dorvolio_ap_dn H ON H.int_jid = D.int_jid WHERE H.var_id = '" & Id & "' AND D.var_accid = '1200')) FROM dorvolio_sl_ic_tran WHERE var_modid = 'AP-DN' AND var_docid = '" & Id & "'"))
                    End Sub)
    End Sub

    <Fact>
    Public Sub Debit_Note_To_A_GL_Account_Saves_And_Posts()
        WithMasters(Sub()
                        Using F As New Lib1.AP_DN
                            F.Show()
                            F.Click_New()
                            CType(Ctl(F, "C_TYPE"), ComboBox).SelectedItem = "Apply to GL Account"
                            CType(Ctl(F, "T_VEN"), TextBox).Text = "APT-V"
                            Line(Ctl(F, "DGV"), "Account Id", "4300", "Amount", 40)
                            F.Calculate_Detail(4, 0)
                            F.Calculate_Tax()
                            Answer(AddressOf F.Click_Save)
                            Answer(AddressOf F.Click_Post)
                            ' The vendor (2000) owes back the 40 credited to the account.
                            Assert.Equal("2000:40:0|4300:0:40", String.Join("|", CustomModule.GetTable("dorvolio_gl_je_det D JOIN dorvolio_ap_dn H ON H.int_jid = D.int_jid", "CONCAT(D.var_accid, ':', ROUND(D.dou_debit, 2) + 0E0, ':', ROUND(D.dou_credit, 2) + 0E0)", "D.var_accid", {"H.var_id", "=", Txt(F, "T_ID")}, Nothing, Nothing).Rows.Cast(Of DataRow).Select(Function(R) R(0))))
                        End Using
                    End Sub)
    End Sub

    <Fact>
    Public Sub Debit_Note_Of_The_Other_Type_Loads_Over_A_Line_Showing_Its_Lookup_Button()
        WithMasters(Sub()
                        Using F As New Lib1.AP_DN
                            F.Show()
                            F.Click_New()
                            CType(Ctl(F, "C_TYPE"), ComboBox).SelectedItem = "Apply to GL Account"
                            CType(Ctl(F, "T_VEN"), TextBox).Text = "APT-V"
                            Line(Ctl(F, "DGV"), "Account Id", "4300", "Amount", 40)
                            Answer(AddressOf F.Click_Save)
                            Dim Id As String = Txt(F, "T_ID")
                            ' A new item note whose current cell shows the lookup button (as a window brought back by
                            ' the menu does), then the GL note picked (as its list picks: ARR_INDEX(9) and Next).
                            F.Click_New()
                            Dim G As DataGridView = Ctl(F, "DGV")
                            Line(G, "Item Id", "APT-I")
                            G.CurrentCell = G.Rows(0).Cells("Item Id")
                            Assert.True(CType(G, CustomClass.CustomDataGridView).att_Button.Visible)
                            CustomModule.ARR_INDEX(9) = CustomModule.INDEX_NUM("dorvolio_ap_dn", Id)
                            Assert.Empty(Answer(AddressOf CType(Ctl(F, "B_N"), Button).PerformClick))
                            G.Refresh()
                            Assert.Equal("Apply to GL Account|4300", Txt(F, "C_TYPE") & "|" & G.Rows(0).Cells("Account Id").Value)
                        End Using
                    End Sub)
    End Sub

    <Fact>
    Public Sub Location_Lookup_Of_A_Debit_Note_Or_Return_Line_Searches_The_Location_Typed()
        WithMasters(Sub()
                        For Each F As Object In New Form() {New Lib1.AP_DN, New Lib1.AP_RET}
                            Using CType(F, Form)
                                Answer(Sub()
                                           F.Show()
                                           Dim G As DataGridView = Ctl(F, "DGV")
                                           Line(G, "Item Id", "APT-I")
                                           G.CurrentCell = G.Rows(0).Cells("Location Id")
                                           ' Typed in the cell (not its value until the edit ends), then F5.
                                           G.BeginEdit(True) : G.EditingControl.Text = "APT-"
                                           F.OnKeyDownCell(G.EditingControl, New KeyEventArgs(Keys.F5))
                                       End Sub)
                                Assert.Equal("APT-L", CType(Ctl(F, "DGV"), DataGridView).Rows(0).Cells("Location Id").Value)
                            End Using
                        Next
                    End Sub)
    End Sub

    <Fact>
    Public Sub Purchase_Post_Takes_The_Additional_Cost_Into_The_Stock_Cost()
        WithMasters(Sub()
                        Dim Id As String = PostedPurchase(10, 5, Sub(P)
                                                                     Using C As New Lib1.AP_IN_COST
                                                                         C.Param.AddRange({Txt(P, "T_ID"), 2, 2, 1.0})
                                                                         C.Show()
                                                                         CType(Ctl(C, "T_AC_TYPE"), TextBox).Text = "AC1"
                                                                         CType(Ctl(C, "C_TYPE"), ComboBox).SelectedItem = "Value"
                                                                         CType(Ctl(C, "T_AC"), TextBox).Text = "20"
                                                                         CType(Ctl(C, "B_ADD"), Button).PerformClick()
                                                                         Answer(AddressOf CType(Ctl(C, "M_SAVE"), ToolStripMenuItem).PerformClick)
                                                                     End Using
                                                                 End Sub)
                        ' 50 bought and 20 of freight make 10 pieces at 7; inventory 70 against payables 55 and additional cost 20.
                        Assert.Equal(7.0, CDbl(Scalar("SELECT MAX(dou_cost) FROM dorvolio_sl_ic_batch WHERE var_itemid = 'APT-I'")))
                        Assert.Equal("75|75|4", String.Join("|", CustomModule.GetTable("dorvolio_gl_je_det D JOIN dorvolio_ap_in H ON H.int_jid = D.int_jid", "SUM(D.dou_debit), SUM(D.dou_credit), COUNT(*)", Nothing, {"H.var_id", "=", Id}, Nothing, Nothing).Rows(0).ItemArray))
                    End Sub)
    End Sub

    ''' <summary>Purchase Id reopened in AP_IN and paid at entry: Fill fills the payment dialog, which is then saved; other boxes are answered.</summary>
    Private Shared Sub PayAtEntry(Id As String, Fill As Action(Of Form))
        Using F As New Lib1.AP_IN
            F.Show()
            CustomModule.ARR_INDEX(7) = CustomModule.INDEX_NUM("dorvolio_ap_in", Id, "")
            CType(Ctl(F, "B_N"), Button).PerformClick()
            Answer(Sub() F.Click_Paid(Id), Function(Box)
                                               If TypeOf Box IsNot Lib1.AP_IN_PY Then Return False
                                               If Not "Paid".Equals(Box.Tag) Then Box.Tag = "Paid" : Fill(Box) : Box.BeginInvoke(New Action(AddressOf CType(Ctl(Box, "M_SAVE"), ToolStripMenuItem).PerformClick))
                                               Return True
                                           End Function)
        End Using
    End Sub

    <Fact>
    Public Sub Payment_At_Entry_Of_A_Posted_Purchase_Settles_It()
        WithMasters(Sub()
                        Dim Id As String = PostedPurchase(10, 10)
                        PayAtEntry(Id, Sub(Box) CType(Ctl(Box, "C_PAID"), CheckBox).Checked = True)
                        ' The whole 110 is paid in cash from the invoice, and the payment posted with its journal.
                        Assert.Equal("Fully Paid|Posted|110", Scalar("SELECT CONCAT(I.var_pmtstatus, '|', P.var_status, '|', P.dou_amt + 0) FROM dorvolio_ap_in I JOIN dorvolio_ap_py_det D ON D.var_docid = I.var_id JOIN dorvolio_ap_py P ON P.var_id = D.var_id WHERE I.var_id = '" & Id & "'"))
                    End Sub)
    End Sub

    <Fact>
    Public Sub Payment_At_Entry_Of_A_Riel_Purchase_Reopens_At_The_Purchase_Rate()
        WithMasters(Sub()
                        Try
                            Sql("INSERT INTO dorvolio_mt_cur (var_id, var_name, var_type, tin_inactive, tin_default) VALUES ('KHR', 'Riel', 'Home To Foreign', 0, 0)")
                            Sql("CALL DORVOLIO_PRO_UPDATE_CUR_RATE('KHR', 4000)")
                            Sql("INSERT INTO dorvolio_mt_acc (var_id, var_name, int_typeid, var_cur, tin_inactive) VALUES ('APT-K', 'Riel cash', 1, 'KHR', 0)")
                            Sql("UPDATE dorvolio_mt_ven SET var_cur = 'KHR' WHERE var_id = 'APT-V'")
                            Dim Id As String = PostedPurchase(1, 40000, Currency:="KHR")
                            PayAtEntry(Id, Sub(Box) CType(Ctl(Box, "T_ACC"), TextBox).Text = "APT-K")
                            Using P As New Lib1.AP_PY
                                P.Show()
                                CustomModule.ARR_INDEX(10) = CustomModule.INDEX_NUM("dorvolio_ap_py", Scalar("SELECT var_id FROM dorvolio_ap_py_det WHERE var_docid = '" & Id & "'"), "")
                                CType(Ctl(P, "B_N"), Button).PerformClick()
                                Assert.Equal("Exchange Rate : 1 USD = 4000 KHR", CType(Ctl(P, "L_RATE"), Label).Text)
                            End Using
                        Finally
                            Sql("DELETE FROM dorvolio_mt_acc WHERE var_id = 'APT-K'") : Sql("DELETE FROM dorvolio_mt_cur_rate WHERE var_id = 'KHR'") : Sql("DELETE FROM dorvolio_mt_cur WHERE var_id = 'KHR'")
                        End Try
                    End Sub)
    End Sub

    <Fact>
    Public Sub Payment_At_Entry_After_The_First_Was_Deleted_Makes_A_New_Payment()
        WithMasters(Sub()
                        Dim Id As String = PostedPurchase(10, 10)
                        ' The purchase was paid at entry once, and that payment deleted.
                        CustomModule.InsertTable("dorvolio_ap_py", "var_id", "APT-PYD", "var_type", "Apply to Purchase Invoice", "var_venid", "APT-V", "var_status", "Deleted", "tin_paid", 1, "var_accid", "1000", "var_prefix", Scalar("SELECT DORVOLIO_FUN_PREFIX_CUSTOM_DEF('ADMIN', 'AP-PY')"), "dou_amt", 110, "dou_net", 110, "var_cur", "USD", "dat_date", Now)
                        CustomModule.InsertTable("dorvolio_ap_py_det", "var_id", "APT-PYD", "int_line", 1, "var_docid", Id, "dou_amt", 110)
                        PayAtEntry(Id, Sub(Box) CType(Ctl(Box, "C_PAID"), CheckBox).Checked = True)
                        ' A new payment of the whole 110 is posted and settles the purchase; the deleted one stays as it was.
                        Assert.Equal("Fully Paid|Posted|110|0", Scalar("SELECT CONCAT(I.var_pmtstatus, '|', P.var_status, '|', P.dou_amt + 0, '|', P.var_id = 'APT-PYD') FROM dorvolio_ap_in I JOIN dorvolio_ap_py_det D ON D.var_docid = I.var_id JOIN dorvolio_ap_py P ON P.var_id = D.var_id WHERE I.var_id = '" & Id & "' AND P.var_status <> 'Deleted'"))
                    End Sub)
    End Sub

    <Fact>
    Public Sub Save_Refuses_An_Invalid_Line_Class_Below_A_Line_Without_Class()
        WithMasters(Sub()
                        For Each F As Object In {New Lib1.AP_DN, New Lib1.AP_IN, New Lib1.AP_PO}
                            Using CType(F, Form)
                                F.Show()
                                F.Click_New()
                                CType(Ctl(F, "C_TYPE"), ComboBox).SelectedItem = "Apply to GL Account"
                                CType(Ctl(F, "T_VEN"), TextBox).Text = "APT-V"
                                ' Line 1 has no class (none is required), line 2 a class that does not exist.
                                Line(Ctl(F, "DGV"), "Account Id", "4300", "Amount", 40, "Class Id", "")
                                Line(Ctl(F, "DGV"), "Account Id", "4300", "Amount", 20, "Class Id", "APT-NONE")
                                F.Calculate_Detail(4, 0)
                                F.Calculate_Detail(4, 1)
                                F.Calculate_Tax()
                                Dim Said As String = String.Join(" ", Answer(AddressOf F.Click_Save))
                                Assert.Equal(F.GetType.Name & "|True|0", F.GetType.Name & "|" & Said.Contains("Class") & "|" &
                                             Scalar("SELECT (SELECT COUNT(*) FROM dorvolio_ap_dn WHERE var_venid = 'APT-V') + (SELECT COUNT(*) FROM dorvolio_ap_in WHERE var_venid = 'APT-V') + (SELECT COUNT(*) FROM dorvolio_ap_po WHERE var_venid = 'APT-V')"))
                            End Using
                        Next
                    End Sub)
    End Sub

    <Fact>
    Public Sub Purchase_In_A_Currency_Of_Whole_Costs_Converts_The_Amounts_It_Stores()
        WithMasters(Sub()
                        Try
                            Sql("INSERT INTO dorvolio_mt_cur (var_id, var_name, var_type, tin_inactive, tin_default) VALUES ('APX', 'AP test money', 'Home To Foreign', 0, 0)")
                            Sql("INSERT INTO dorvolio_sys_decimal (var_id, int_amt, int_rate, int_per, int_qty, int_cost, int_price) VALUES ('APX', 2, 4, 2, 2, 0, 2)")
                            Sql("CALL DORVOLIO_PRO_UPDATE_CUR_RATE('APX', 2)")
                            Sql("UPDATE dorvolio_mt_ven SET var_cur = 'APX' WHERE var_id = 'APT-V'")
                            ' One piece at 12 with 10% VAT: VAT 1.20 and total 13.20 (costs in whole units, amounts in cents), in dollars at 2 to the dollar.
                            Dim Id As String = PostedPurchase(1, 12, Currency:="APX")
                            Assert.Equal("1.2|13.2|0.6|6.6", Scalar("SELECT CONCAT(dou_taxdol + 0, '|', dou_net + 0, '|', dou_funtaxdol + 0, '|', dou_funnet + 0) FROM dorvolio_ap_in WHERE var_id = '" & Id & "'"))
                        Finally
                            Sql("DELETE FROM dorvolio_mt_cur_rate WHERE var_id = 'APX'") : Sql("DELETE FROM dorvolio_sys_decimal WHERE var_id = 'APX'") : Sql("DELETE FROM dorvolio_mt_cur WHERE var_id = 'APX'")
                        End Try
                    End Sub)
    End Sub

    <Fact>
    Public Sub Payment_Grid_Without_Lines_Takes_The_Delete_Key()
        WithMasters(Sub()
                        Using F As New Lib1.AP_PY
                            F.Show()
                            CType(Ctl(F, "M_NEW"), ToolStripMenuItem).PerformClick()
                            CType(Ctl(F, "C_TYPE"), ComboBox).SelectedItem = "Apply to Purchase Invoice"
                            Dim G As DataGridView = Ctl(F, "DGV")
                            ' The vendor owes nothing: no lines, so no current cell.
                            Assert.Equal(0, G.Rows.Count)
                            F.DGV_KeyDown(G, New KeyEventArgs(Keys.Delete))
                        End Using
                    End Sub)
    End Sub

    <Fact>
    Public Sub Purchase_Paid_From_A_Cash_Advance_Is_Settled_Against_The_Advance()
        WithMasters(Sub()
                        Sql("DELETE FROM dorvolio_cb_car WHERE var_id = 'APT-CAR'")
                        Try
                            CustomModule.InsertTable("dorvolio_cb_car", "var_id", "APT-CAR", "var_status", "Posted", "dou_amt", 55, "var_accid", "1000", "var_preaccid", "APT-ADV", "var_cur", "USD", "dat_date", Now)
                            Dim Id As String = PostedPurchase(10, 5, Sub(F)
                                                                         CType(Ctl(F, "T_CAR"), TextBox).Text = "APT-CAR"
                                                                         Answer(AddressOf F.Click_Save)
                                                                     End Sub)
                            ' Inventory 50 and VAT 5 against the advance account, nothing left owed: the purchase and the advance are paid.
                            Assert.Equal("0|55|Fully Paid|Fully Paid", Scalar("SELECT CONCAT(SUM(D.var_accid = '2000'), '|', SUM(IF(D.var_accid = 'APT-ADV', D.dou_credit, 0)), '|', H.var_pmtstatus, '|', (SELECT var_pmtstatus FROM dorvolio_cb_car WHERE var_id = 'APT-CAR')) FROM dorvolio_gl_je_det D JOIN dorvolio_ap_in H ON H.int_jid = D.int_jid WHERE H.var_id = '" & Id & "'"))
                        Finally
                            Sql("DELETE FROM dorvolio_cb_car WHERE var_id = 'APT-CAR'")
                        End Try
                    End Sub)
    End Sub

    <Fact>
    Public Sub Purchase_Request_GL_Lines_Go_To_The_Vendor_Picked_And_Become_An_Order()
        WithMasters(Sub()
                        For Each R In {"APT-PR1", "APT-PR2"}
                            CustomModule.InsertTable("dorvolio_ap_pr", "var_id", R, "var_type", "Apply to GL Account", "var_status", "Open", "dat_date", Now, "var_cur", "USD")
                        Next
                        CustomModule.InsertTable("dorvolio_ap_pr_det", "var_id", "APT-PR1", "int_line", 1, "int_poline", 1, "var_type", "Apply to GL Account", "var_itemid", "6100", "dou_amt", 250, "dou_net", 250, "var_venid", "")
                        CustomModule.InsertTable("dorvolio_ap_pr_det", "var_id", "APT-PR1", "int_line", 2, "int_poline", 2, "var_type", "Apply to GL Account", "var_itemid", "5200", "dou_amt", 120, "dou_net", 120, "var_venid", "")
                        CustomModule.InsertTable("dorvolio_ap_pr_det", "var_id", "APT-PR2", "int_line", 1, "int_poline", 1, "var_type", "Apply to GL Account", "var_itemid", "6100", "dou_amt", 80, "dou_net", 80, "var_venid", "")
                        Dim Lines As String() = Nothing
                        Using F As New Lib1.AP_PR
                            F.Show()
                            CType(Ctl(F, "T_ID"), TextBox).Text = "APT-PR1"
                            ' The request's two GL lines are listed in the dialog; the vendor typed on them, OK.
                            Answer(Sub() F.Click_Transaction(Ctl(F, "M_T1")),
                                   Function(Box)
                                       If TypeOf Box IsNot Lib1.AP_PR_VEN Then Return False
                                       Dim G As DataGridView = Ctl(Box, "DGV2")
                                       If Not G.Columns.Contains("Account ID") Then Box.BeginInvoke(New Action(AddressOf Box.Close)) : Return True
                                       Lines = G.Rows.Cast(Of DataGridViewRow).Select(Function(R) CStr(R.Cells("Account ID").Value) & "|" & CStr(R.Cells("Account Name").Value)).ToArray
                                       G.Rows.Cast(Of DataGridViewRow).ToList.ForEach(Sub(R) R.Cells("Vendor ID").Value = "APT-V")
                                       CType(Ctl(Box, "B_OK"), Button).PerformClick()
                                       Return True
                                   End Function)
                        End Using
                        Assert.Equal({"6100|Depreciation Expense", "5200|Inventory Usage"}, Lines)
                        Using O As Lib1.AP_PO = CType(CustomModule.F, Form).MdiChildren.OfType(Of Lib1.AP_PO).Single
                            Answer(AddressOf O.Click_Save)
                            Assert.Equal({"6100|250|APT-PR1", "5200|120|APT-PR1"}, CustomModule.GetTable("dorvolio_ap_po_det", "var_itemid, dou_net, var_poid", "int_line", {"var_id", "=", Txt(O, "T_ID")}, Nothing, Nothing).Rows.Cast(Of DataRow).Select(Function(R) String.Join("|", R.ItemArray)).ToArray)
                        End Using
                        ' The other request's line of the same account and number keeps no vendor.
                        Assert.Equal("", Scalar("SELECT var_venid FROM dorvolio_ap_pr_det WHERE var_id = 'APT-PR2'"))
                    End Sub)
    End Sub

    <Fact>
    Public Sub Payment_Saved_Again_Keeps_A_Purchase_Paid_Only_By_A_GL_Credit_And_Posts()
        WithMasters(Sub()
                        Dim First As String = PostedPurchase(10, 10), Second As String = PostedPurchase(10, 10)
                        Using F As New Lib1.AP_PY
                            F.Show()
                            CType(Ctl(F, "M_NEW"), ToolStripMenuItem).PerformClick()
                            CType(Ctl(F, "T_VEN"), TextBox).Text = "APT-V"
                            F.Load_Press("APT-V", "***NEW***")
                            Dim G As DataGridView = Ctl(F, "DGV")
                            G.Rows(0).Cells(9).Value = 50.0 : F.Calculate_Detail(9, 0)
                            ' The second purchase gets no cash, only 30 applied to account 4300.
                            G.CurrentCell = G.Rows(1).Cells(0)
                            Answer(AddressOf F.Click_Credit_GLAcc,
                                   Function(Box)
                                       If TypeOf Box IsNot Lib1.AP_PY_APP Then Return False
                                       CType(Ctl(Box, "DGV2"), DataGridView).Rows.Add("4300", "", "Rebate", 30.0)
                                       CType(Ctl(Box, "B_OK"), Button).PerformClick()
                                       Return True
                                   End Function)
                            Answer(AddressOf F.Click_Save)
                            Answer(AddressOf F.Click_Save)
                            Dim Id As String = Txt(F, "T_ID")
                            Assert.Equal({First & "|50|0", Second & "|0|30"}, CustomModule.GetTable("dorvolio_ap_py_det", "var_docid, dou_amt, dou_app", "int_line", {"var_id", "=", Id}, Nothing, Nothing).Rows.Cast(Of DataRow).Select(Function(R) String.Join("|", R.ItemArray)).ToArray)
                            Answer(AddressOf F.Click_Post)
                            ' Payables 80 against cash 50 and the 30 of account 4300.
                            Assert.Equal("Posted|80|80", Scalar("SELECT CONCAT(H.var_status, '|', SUM(D.dou_debit), '|', SUM(D.dou_credit)) FROM dorvolio_gl_je_det D JOIN dorvolio_ap_py H ON H.int_jid = D.int_jid WHERE H.var_id = '" & Id & "'"))
                        End Using
                    End Sub)
    End Sub

    <Fact>
    Public Sub Credit_And_GL_Acc_Names_The_Account_Typed_In_The_Empty_Last_Row()
        Threading.Thread.CurrentThread.CurrentCulture = Globalization.CultureInfo.InvariantCulture
        TestDb.Connect()
        Using F As New Lib1.AP_PY_APP
            F.Params.AddRange({"APT-V", "PY1", "IN1", 2, 2, 4, 1.0})
            F.DT_TEMP = CustomModule.GetTable("dorvolio_ap_py_app", "*", Nothing, {"var_id", "=", "-"}, Nothing, Nothing)
            F.Show()
            F.T.SelectedTab = F.T_2
            F.DGV2.CurrentCell = F.DGV2.Rows(0).Cells(F.COL_ACC.Index)
            F.DGV2.BeginEdit(False)
            F.DGV2.EditingControl.Text = "4300"
            F.DGV2.EndEdit()
            Application.DoEvents()
            Assert.Equal("4300|Discount Received", F.DGV2.Rows(0).Cells(0).Value & "|" & F.DGV2.Rows(0).Cells(1).Value)
        End Using
    End Sub

    <Fact>
    Public Sub GL_Line_Amount_Typed_In_The_Empty_Last_Row_Gets_Its_Net()
        WithMasters(Sub()
                        For Each F As Object In {New Lib1.AP_PR, New Lib1.AP_PO, New Lib1.AP_IN, New Lib1.AP_DN}
                            Using CType(F, Form)
                                F.Show()
                                F.Click_New()
                                CType(Ctl(F, "C_TYPE"), ComboBox).SelectedItem = "Apply to GL Account"
                                ' Line 1's amount typed before its account: 50, Return.
                                Dim G As DataGridView = Ctl(F, "DGV")
                                G.CurrentCell = G.Rows(0).Cells("Amount")
                                G.BeginEdit(True) : G.EditingControl.Text = "50"
                                G.EndEdit()
                                Application.DoEvents()
                                Assert.Equal(F.GetType.Name & "|50", F.GetType.Name & "|" & G.Rows(0).Cells(7).Value)
                            End Using
                        Next
                    End Sub)
    End Sub

    <Fact>
    Public Sub Debit_Note_Account_Lookup_Add_New_Opens_The_Account_Form()
        WithMasters(Sub()
                        Using F As New Lib1.AP_DN
                            F.Show()
                            F.Click_New()
                            CType(Ctl(F, "C_TYPE"), ComboBox).SelectedItem = "Apply to GL Account"
                            ' "4" typed in line 1's account, F12, then Add New in the list that opens.
                            Dim G As DataGridView = Ctl(F, "DGV")
                            G.CurrentCell = G.Rows(0).Cells("Account Id")
                            G.BeginEdit(True) : G.EditingControl.Text = "4"
                            F.OnKeyDownCell(G.EditingControl, New KeyEventArgs(Keys.F12))
                            Dim Opened As Boolean
                            Answer(AddressOf CType(F.Controls("SHOW"), CustomClass.SHOW).B_ADD.PerformClick, Function(Box)
                                                                                                               Opened = Opened OrElse TypeOf Box Is MT.MT_ACC
                                                                                                               Return False
                                                                                                           End Function)
                            Assert.True(Opened)
                        End Using
                    End Sub)
    End Sub

    <Fact>
    Public Sub Additional_Cost_Keeps_What_Was_Spread_When_Return_Is_Pressed_In_The_Vendor_Box()
        WithMasters(Sub()
                        PostedPurchase(10, 5, Sub(P)
                                                  Using C As New Lib1.AP_IN_COST
                                                      C.Param.AddRange({Txt(P, "T_ID"), 2, 2, 1.0})
                                                      Dim Ven As TextBox = Ctl(C, "T_VEN")
                                                      Ven.Text = "APT-V"
                                                      C.Show()
                                                      CType(Ctl(C, "T_AC_TYPE"), TextBox).Text = "AC1"
                                                      CType(Ctl(C, "C_TYPE"), ComboBox).SelectedItem = "Value"
                                                      CType(Ctl(C, "T_AC"), TextBox).Text = "20"
                                                      CType(Ctl(C, "B_ADD"), Button).PerformClick()
                                                      ' Return in the vendor box, which shows the purchase's vendor.
                                                      Answer(Sub() C.TextBox_KeyPress(Ven, New KeyPressEventArgs(ChrW(Keys.Return))))
                                                      Assert.Equal("20.00", Txt(C, "T_TAC"))
                                                  End Using
                                              End Sub)
                    End Sub)
    End Sub

    <Fact>
    Public Sub Purchase_Order_Amount_Typed_On_A_Line_Without_Quantity_Keeps_Its_Unit_Cost()
        WithMasters(Sub()
                        Using F As New Lib1.AP_PO
                            F.Show()
                            F.Click_New()
                            Dim G As DataGridView = Ctl(F, "DGV")
                            Line(G, "Item Id", "APT-I", "Location Id", "APT-L", "Uom Id", "PCS", "Unit Cost", 30, "Amount", 90)
                            F.Calculate_Detail(8, 0)
                            Assert.Equal("30|90", G.Rows(0).Cells("Unit Cost").Value & "|" & G.Rows(0).Cells("Amount").Value)
                        End Using
                    End Sub)
    End Sub

    <Fact>
    Public Sub Debit_Note_Or_Return_Amount_Typed_On_A_Line_Without_Quantity_Keeps_Its_Unit_Cost()
        WithMasters(Sub()
                        For Each F As Object In New Form() {New Lib1.AP_DN, New Lib1.AP_RET}
                            Using CType(F, Form)
                                F.Show()
                                F.Click_New()
                                Dim G As DataGridView = Ctl(F, "DGV")
                                Line(G, "Item Id", "APT-I", "Location Id", "APT-L", "Uom Id", "PCS", "Unit Cost", 30, "Amount", 90)
                                F.Calculate_Detail(8, 0)
                                Assert.Equal("30|90", G.Rows(0).Cells("Unit Cost").Value & "|" & G.Rows(0).Cells("Amount").Value)
                            End Using
                        Next
                    End Sub)
    End Sub

End Class
