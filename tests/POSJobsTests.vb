Imports System.Reflection

''' <summary>
''' The POS jobs through their forms and the test database: a restaurant bill ordered, changed,
''' discounted and tendered into a POS invoice; a bill split; items moved to another table; a card
''' type and a card transaction.
''' </summary>
Public Class POSJobsTests

    Private Const Any As BindingFlags = BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic

    Private Shared Function Member(O As Object, Name As String) As Object
        Dim P As PropertyInfo = O.GetType.GetProperty(Name, Any)
        Return If(P IsNot Nothing, P.GetValue(O), O.GetType.GetField(Name, Any).GetValue(O))
    End Function

    ''' <summary>A click as the mouse gives it (the control's OnClick).</summary>
    Private Shared Sub Click(C As Control)
        GetType(Control).GetMethod("OnClick", Any).Invoke(C, {EventArgs.Empty})
    End Sub

    Private Shared Function Tile(Panel As Object, Name As String) As Control
        Return CType(Member(Panel, "TBL"), Control).Controls(Name)
    End Function

    ''' <summary>Table T-P1 of group T-PG; of group T-PIG at price code RETAIL, T-PA at 10 (VAT) and T-PB at 5 (no discount).</summary>
    Private Shared Sub Seed()
        TestDb.Connect()
        Threading.Thread.CurrentThread.CurrentCulture = Globalization.CultureInfo.InvariantCulture
        CustomModule.POS_DEF_PRICECODE = "RETAIL" : CustomModule.POS_DEF_CUR = "USD"
        CustomModule.InsertTable("pos_otl_gro", {"var_id", "T-PG", "var_name", "Test tables"})
        CustomModule.InsertTable("pos_otl", {"var_id", "T-P1", "var_groupid", "T-PG", "var_name", "Test table"})
        CustomModule.InsertTable("dorvolio_mt_ite_gro", {"var_id", "T-PIG", "var_name", "Test menu", "tin_pos", 1})
        For Each I As Object() In {New Object() {"T-PA", 10, 1}, New Object() {"T-PB", 5, 0}}
            CustomModule.InsertTable("dorvolio_mt_ite", {"var_id", I(0), "var_name", I(0), "var_groupid", "T-PIG", "var_uomid", "EA", "tin_vat", I(2), "tin_no_disc", 1 - I(2)})
            CustomModule.InsertTable("dorvolio_mt_ite_uom", {"var_id", I(0), "var_uomid", "EA", "tin_sal", 1, "tin_def", 1})
            CustomModule.InsertTable("dorvolio_mt_ite_pri", {"var_id", I(0), "var_pricecode", "RETAIL", "var_uomid", "EA", "var_cur", "USD", "dou_price", I(1)})
        Next
    End Sub

    ''' <summary>The seed, and the bills and invoices of table T-P1 or of the take-away order Otl.</summary>
    Private Shared Sub CleanUp(Optional Otl As String = "T-P1")
        For Each T As String In {"pos_ar_in_det", "pos_ar_in", "pos_bill_det", "pos_bill"}
            CustomModule.DeleteTable(T, "var_otlid", "=", Otl)
        Next
        For Each T As String In {"dorvolio_mt_ite_pri", "dorvolio_mt_ite_uom", "dorvolio_mt_ite"}
            CustomModule.DeleteTable(T, "var_id", "IN", {"T-PA", "T-PB"})
        Next
        CustomModule.DeleteTable("dorvolio_mt_ite_gro", "var_id", "=", "T-PIG")
        CustomModule.DeleteTable("pos_otl", "var_id", "=", "T-P1")
        CustomModule.DeleteTable("pos_otl_gro", "var_id", "=", "T-PG")
    End Sub

    ''' <summary>The sale window on table T-P1, or a new take-away order, with T-PA once and T-PB twice (its plus button).</summary>
    Private Shared Function Order(Optional TakeAway As Boolean = False) As POS.POS_SALE_RES
        Dim P As New POS.POS_SALE_RES
        P.Show()
        If TakeAway Then
            Click(Member(P, "B_TAKE_AWAY"))
            P.GetType.GetMethod("CLICK_NEW_TAKE_AWAY", Any).Invoke(P, {Nothing, EventArgs.Empty})
        Else
            CType(Tile(P.OTL_GRO, "T-PG"), MyOtlGroup).Performclick()
            Click(Tile(P.OTL, "T-P1"))
        End If
        CType(Tile(P.ITE_GRO, "T-PIG"), MyGroup).Performclick()
        Click(Tile(P.ITE, "T-PA"))
        Click(Tile(P.ITE, "T-PB"))
        PlusOne(P)
        Return P
    End Function

    ''' <summary>One more T-PB: the plus button of its line, the second.</summary>
    Private Shared Sub PlusOne(P As POS.POS_SALE_RES)
        Dim G As DataGridView = Member(P, "DGV")
        P.GetType.GetMethod("DGV_CellClick", Any).Invoke(P, {G, New DataGridViewCellEventArgs(G.Columns("QTY_PLUS").Index, 1)})
    End Sub

    ''' <summary>10% off the bill.</summary>
    Private Shared Sub Discount(P As POS.POS_SALE_RES)
        ' Only T-PA takes the discount (1), and VAT follows on its 9; T-PB's 10 stays in the totals.
        Answer(Sub() Click(Member(P, "B_DIS")), Function(W)
                                                    If TypeOf W IsNot POS.POS_CHANGE_DIS_INV Then Return False
                                                    Click(W.Controls.Find("L_10", True)(0))
                                                    Click(W.Controls.Find("B_OK", True)(0))
                                                    Return True
                                                End Function)
        Assert.Equal("1.00", CType(Member(P, "T_DIS"), Label).Text)
    End Sub

    ''' <summary>50 received, keyed on the tender dialog's keypad.</summary>
    Private Shared Sub Tender(P As POS.POS_SALE_RES)
        ' The change due is printed on the receipt (the printer stand-in file).
        Answer(Sub() Click(Member(P, "B_TENDER")), Function(W)
                                                       If TypeOf W IsNot POS.POS_CHANGE_PRICE Then Return False
                                                       Dim Pad As Control = Member(W, "TouchKeyboard1").KeyboardControl
                                                       For Each K As String In {"5", "0"}
                                                           Click(Pad.Controls.Cast(Of Control).First(Function(B) B.Text = K))
                                                       Next
                                                       Click(W.Controls.Find("B_OK", True)(0))
                                                       Return True
                                                   End Function)
    End Sub

    <Fact>
    Public Sub Logout_With_A_Bill_Open_Closes_The_Sale_Window_While_Its_Company_Is_Still_Open()
        Seed()
        ' The sale window's closing shows MAIN's panels again; the plain main window here has none.
        Dim Main As Object = CustomModule.F : CustomModule.F = Nothing
        Try
            ' File > Logout: LOGIN is shown, then the main window closes with the sale window in it.
            Using M As New Form With {.IsMdiContainer = True}, L As New DORVOLIO.LOGIN
                L.GetType.GetField("SettingFile", Any).SetValue(L, IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "DORVOLIO.xml"))
                Dim Failed As Exception = Nothing
                Dim OnFail As Threading.ThreadExceptionEventHandler = Sub(S, E) If TypeOf E.Exception Is MySql.Data.MySqlClient.MySqlException Then Failed = E.Exception
                AddHandler Application.ThreadException, OnFail
                M.Show()
                Order().MdiParent = M
                L.Show() : M.Close()
                Application.DoEvents()
                RemoveHandler Application.ThreadException, OnFail
                Assert.Null(Failed)
            End Using
        Finally
            CustomModule.F = Main
            TestDb.Connect()
            CleanUp()
        End Try
    End Sub

    <Fact>
    Public Sub Bill_Discounted_And_Tendered_Becomes_A_POS_Invoice_With_Its_Totals()
        Seed()
        Try
            Using P As POS.POS_SALE_RES = Order()
                Discount(P) : Tender(P)
            End Using
            Dim Vat As Double = Math.Round(9 * CDbl(Scalar("SELECT dou_vat FROM pos_tax LIMIT 1")) / 100, 2)
            Dim Inv As DataTable = CustomModule.GetTable("pos_ar_in", "var_id, dou_sub, dou_disdol, dou_taxdol, dou_net", Nothing, {"var_otlid", "=", "T-P1"}, Nothing, Nothing)
            Assert.Equal(1, Inv.Rows.Count)
            Assert.Equal({20.0, 1.0, Vat, 19 + Vat}, {Inv(0)(1), Inv(0)(2), Inv(0)(3), Inv(0)(4)}.Select(Function(x) CDbl(x)))
            Assert.Equal({1.0, 2.0}, CustomModule.GetTable("pos_ar_in_det", "dou_qty", "int_line", {"var_id", "=", Inv(0)(0)}, Nothing, Nothing).Rows.Cast(Of DataRow).Select(Function(r) CDbl(r(0))))
            Assert.Equal(0L, CLng(Scalar("SELECT COUNT(*) FROM pos_bill WHERE var_otlid = 'T-P1'")))
            Dim Receipt As String() = IO.File.ReadAllLines(IO.Path.Combine(Application.StartupPath, "Printer", "Receipt.txt"))
            Assert.Equal("Change Due : " & CustomModule.ToDoubleFormat(50 - (19 + Vat), 2), Receipt(Receipt.Length - 2))
        Finally
            CleanUp()
        End Try
    End Sub

    <Fact>
    Public Sub Double_Click_On_A_Line_Delete_Removes_That_Line_Only()
        Seed()
        Try
            Using P As POS.POS_SALE_RES = Order()
                ' A double click on T-PA's delete image gives the grid a click and then a double click.
                Dim G As DataGridView = Member(P, "DGV")
                Dim E As New DataGridViewCellEventArgs(G.Columns("IMG").Index, 0)
                GetType(DataGridView).GetMethod("OnCellClick", Any).Invoke(G, {E})
                GetType(DataGridView).GetMethod("OnCellDoubleClick", Any).Invoke(G, {E})
            End Using
            Dim Lines As DataTable = CustomModule.GetTable("pos_bill_det", "var_itemid, dou_qty", "int_line", {"var_otlid", "=", "T-P1"}, Nothing, Nothing)
            Assert.Equal({"T-PB 2"}, Lines.Rows.Cast(Of DataRow).Select(Function(r) r(0) & " " & CDbl(r(1))))
        Finally
            CleanUp()
        End Try
    End Sub

    <Fact>
    Public Sub Take_Away_Bill_Tendered_Totals_Its_Lines_Not_Their_Unit_Prices()
        Seed()
        Dim Id As String = ""
        Try
            Using P As POS.POS_SALE_RES = Order(TakeAway:=True)
                Discount(P)
                ' A third T-PB after the discount: the bill's totals are worked out again from its lines.
                PlusOne(P)
                Tender(P)
                ' The order takes its number at the tender.
                Id = P.TAKE_AWAY.OTL_SELECTED.Name
            End Using
            ' T-PA 10 + T-PB 3 x 5: a sub-total of 25, of which T-PA's discount of 1 is 4%.
            Dim Inv As DataTable = CustomModule.GetTable("pos_ar_in", "dou_sub, dou_disper", Nothing, {"var_otlid", "=", Id}, Nothing, Nothing)
            Assert.Equal({25.0, 4.0}, {Inv(0)(0), Inv(0)(1)}.Select(Function(x) CDbl(x)))
        Finally
            CleanUp(Id)
        End Try
    End Sub

    <Fact>
    Public Sub Tender_Cancelled_Leaves_No_Keypad_Window_To_Keep_The_Program_Running()
        Seed()
        Try
            Using P As POS.POS_SALE_RES = Order()
                Answer(Sub() Click(Member(P, "B_TENDER")), Function(W)
                                                               If TypeOf W IsNot POS.POS_CHANGE_PRICE Then Return False
                                                               Application.DoEvents()
                                                               Click(W.Controls.Find("B_CANCEL", True)(0))
                                                               Return True
                                                           End Function)
            End Using
            ' The program ends when its last window closes: a keypad left open, even hidden, keeps it running.
            Assert.DoesNotContain(Application.OpenForms.Cast(Of Form), Function(W) W.Controls.OfType(Of DevComponents.DotNetBar.Keyboard.VirtualKeyboard).Any)
        Finally
            CleanUp()
        End Try
    End Sub

    <Fact>
    Public Sub Split_Bill_Moves_The_Ticked_Item_To_A_New_Bill_And_Totals_Both()
        Seed()
        Try
            Using P As POS.POS_SALE_RES = Order()
                Answer(Sub() Click(Member(P, "B_SPL_BILL")), Function(W)
                                                                 If TypeOf W IsNot POS.POS_SPL_BILL Then Return False
                                                                 Dim G As DataGridView = Member(W, "DGV")
                                                                 G.Rows(0).Cells("K").Value = True
                                                                 Click(Member(W, "B_OK"))
                                                                 Return True
                                                             End Function)
            End Using
            Dim Lines As DataTable = CustomModule.GetTable("pos_bill_det", "int_billid, var_itemid", "int_billid", {"var_otlid", "=", "T-P1"}, Nothing, Nothing)
            Assert.Equal({"1 T-PB", "2 T-PA"}, Lines.Rows.Cast(Of DataRow).Select(Function(r) r(0) & " " & r(1)))
            Dim Heads As DataTable = CustomModule.GetTable("pos_bill", "dou_sub", "int_billid", {"var_otlid", "=", "T-P1"}, Nothing, Nothing)
            Assert.Equal({10.0, 10.0}, Heads.Rows.Cast(Of DataRow).Select(Function(r) CDbl(r(0))))
        Finally
            CleanUp()
        End Try
    End Sub

    <Fact>
    Public Sub Break_Item_On_The_Second_Bill_Of_A_Table_Breaks_Its_Line_And_Keeps_The_First_Bill()
        Seed()
        Try
            Using P As POS.POS_SALE_RES = Order()
                ' T-PB's two units go to bill 2, whose line is numbered 1 like T-PA's on bill 1.
                Answer(Sub() Click(Member(P, "B_SPL_BILL")), Function(W)
                                                                 If TypeOf W IsNot POS.POS_SPL_BILL Then Return False
                                                                 CType(Member(W, "DGV"), DataGridView).Rows(1).Cells("K").Value = True
                                                                 Click(Member(W, "B_OK"))
                                                                 Return True
                                                             End Function)
                CType(CType(Member(P, "TBL_BILL"), Control).Controls.Cast(Of Control).First(Function(B) B.Tag = 2), MyMenu).Performclick()
                Click(Member(P, "B_BREAK_ITE"))
            End Using
            Dim Lines As DataTable = CustomModule.GetTable("pos_bill_det", "int_billid, var_itemid, dou_qty", "int_billid, int_line", {"var_otlid", "=", "T-P1"}, Nothing, Nothing)
            Assert.Equal({"1 T-PA 1", "2 T-PB 1", "2 T-PB 1"}, Lines.Rows.Cast(Of DataRow).Select(Function(r) r(0) & " " & r(1) & " " & CDbl(r(2))))
        Finally
            CleanUp()
        End Try
    End Sub

    <Fact>
    Public Sub Break_Item_Breaks_The_Selected_Line_When_Its_Number_On_Screen_Differs_From_Its_Line()
        Seed()
        Try
            Using P As POS.POS_SALE_RES = Order()
                Dim G As DataGridView = Member(P, "DGV")
                ' T-PB's two units become lines 3 and 4, shown as 2 and 3; line 3 then takes a second unit.
                G.CurrentCell = G.Rows(1).Cells("int_line_dgv")
                Click(Member(P, "B_BREAK_ITE"))
                PlusOne(P)
                G.CurrentCell = G.Rows(1).Cells("int_line_dgv")
                Click(Member(P, "B_BREAK_ITE"))
            End Using
            Dim Lines As DataTable = CustomModule.GetTable("pos_bill_det", "var_itemid, dou_qty", "int_line", {"var_otlid", "=", "T-P1"}, Nothing, Nothing)
            Assert.Equal({"T-PA 1", "T-PB 1", "T-PB 1", "T-PB 1"}, Lines.Rows.Cast(Of DataRow).Select(Function(r) r(0) & " " & CDbl(r(1))))
        Finally
            CleanUp()
        End Try
    End Sub

    <Fact>
    Public Sub Transfer_Moves_The_Ticked_Item_To_Another_Table_And_Totals_Both()
        Seed()
        CustomModule.InsertTable("pos_otl", {"var_id", "T-P2", "var_groupid", "T-PG", "var_name", "Test table 2"})
        Try
            Using P As POS.POS_SALE_RES = Order()
                Answer(Sub() Click(Member(P, "B_TSF_ITE")), Function(W)
                                                                 If TypeOf W IsNot POS.POS_TRF_ITE Then Return False
                                                                 CType(Tile(Member(W, "CTR_OTL_GRO1"), "T-PG"), MyOtlGroup).Performclick()
                                                                 Click(Tile(Member(W, "CTR_OTL1"), "T-P2"))
                                                                 Dim G As DataGridView = Member(W, "DGV")
                                                                 G.Rows(0).Cells("K").Value = True
                                                                 Click(Member(W, "B_OK"))
                                                                 Return True
                                                             End Function)
            End Using
            Dim Lines As DataTable = CustomModule.GetTable("pos_bill_det", "var_otlid, int_billid, var_itemid, dou_qty", "var_otlid, int_billid, int_line", {"var_otlid", "IN", New String() {"T-P1", "T-P2"}}, Nothing, Nothing)
            Assert.Equal({"T-P1 1 T-PB 2", "T-P2 1 T-PA 1"}, Lines.Rows.Cast(Of DataRow).Select(Function(r) r(0) & " " & r(1) & " " & r(2) & " " & CDbl(r(3))))
            Dim Heads As DataTable = CustomModule.GetTable("pos_bill", "var_otlid, dou_sub", "var_otlid", {"var_otlid", "IN", New String() {"T-P1", "T-P2"}}, Nothing, Nothing)
            Assert.Equal({"T-P1 10", "T-P2 10"}, Heads.Rows.Cast(Of DataRow).Select(Function(r) r(0) & " " & CDbl(r(1))))
        Finally
            CleanUp("T-P2")
            CustomModule.DeleteTable("pos_otl", "var_id", "=", "T-P2")
            CleanUp()
        End Try
    End Sub

    <Fact>
    Public Sub Bill_Of_A_Free_Item_Saves_Its_Header_With_Nil_Percents()
        Seed()
        CustomModule.InsertTable("dorvolio_mt_ite", {"var_id", "T-PZ", "var_name", "T-PZ", "var_groupid", "T-PIG", "var_uomid", "EA", "tin_vat", 1, "tin_no_disc", 0})
        CustomModule.InsertTable("dorvolio_mt_ite_uom", {"var_id", "T-PZ", "var_uomid", "EA", "tin_sal", 1, "tin_def", 1})
        CustomModule.InsertTable("dorvolio_mt_ite_pri", {"var_id", "T-PZ", "var_pricecode", "RETAIL", "var_uomid", "EA", "var_cur", "USD", "dou_price", 0})
        Try
            Using P As New POS.POS_SALE_RES
                P.Show()
                CType(Tile(P.OTL_GRO, "T-PG"), MyOtlGroup).Performclick()
                Click(Tile(P.OTL, "T-P1"))
                CType(Tile(P.ITE_GRO, "T-PIG"), MyGroup).Performclick()
                Click(Tile(P.ITE, "T-PZ"))
            End Using
            Dim Head As DataTable = CustomModule.GetTable("pos_bill", "dou_sub, dou_disper, dou_taxper", Nothing, {"var_otlid", "=", "T-P1"}, Nothing, Nothing)
            Assert.Equal({0.0, 0.0, 0.0}, {Head(0)(0), Head(0)(1), Head(0)(2)}.Select(Function(x) CDbl(x)))
        Finally
            For Each T As String In {"dorvolio_mt_ite_pri", "dorvolio_mt_ite_uom", "dorvolio_mt_ite"}
                CustomModule.DeleteTable(T, "var_id", "=", "T-PZ")
            Next
            CleanUp()
        End Try
    End Sub

    <Fact>
    Public Sub Take_Away_Special_Item_Mode_Adds_Another_Item_As_Its_Own_Line()
        Seed()
        Try
            Using P As New POS.POS_SALE_RES
                P.Show() : P.BOOL_SPL_ITE = True
                Click(Member(P, "B_TAKE_AWAY"))
                P.GetType.GetMethod("CLICK_NEW_TAKE_AWAY", Any).Invoke(P, {Nothing, EventArgs.Empty})
                CType(Tile(P.ITE_GRO, "T-PIG"), MyGroup).Performclick()
                Click(Tile(P.ITE, "T-PA")) : Click(Tile(P.ITE, "T-PB")) : Click(Tile(P.ITE, "T-PB"))
                Assert.Equal({"T-PA 1", "T-PB 2"}, P.TAKE_AWAY.OTL_SELECTED.DS.Tables(1).Rows.Cast(Of DataRow).Select(Function(r) r("var_itemid") & " " & CDbl(r("dou_qty"))))
            End Using
        Finally
            CleanUp("NEW")
        End Try
    End Sub

    <Fact>
    Public Sub Card_Type_Saves_Its_Point_Conversion_And_Shows_It_Again()
        TestDb.Connect()
        Try
            Using F As New POS.POS_CARD_TYPE
                F.Show()
                CType(Member(F, "M_NEW"), ToolStripMenuItem).PerformClick()
                CType(Member(F, "T_ID"), TextBox).Text = "T-CT"
                CType(Member(F, "T_NAME"), TextBox).Text = "Test card type"
                CType(Member(F, "C_DIS_TYPE"), ComboBox).SelectedIndex = 0
                CType(Member(F, "C_PMT_TYPE"), ComboBox).SelectedIndex = 0
                CType(Member(F, "DGV_PC"), DataGridView).Rows.Add("USD", 1, 10)
                TestDb.CloseMessages(Sub() CType(Member(F, "M_SAVE"), ToolStripMenuItem).PerformClick())
            End Using
            Using F As New POS.POS_CARD_TYPE
                F.Show()
                CustomModule.ARR_INDEX(38) = CustomModule.INDEX_NUM("pos_card_type", "T-CT", "")
                CType(Member(F, "B_N"), Button).PerformClick()
                Assert.Equal("Test card type", CType(Member(F, "T_NAME"), TextBox).Text)
                Dim R As DataGridViewRow = CType(Member(F, "DGV_PC"), DataGridView).Rows(0)
                Assert.Equal({"USD", "1", "10"}, {R.Cells(0).Value, R.Cells(1).Value, R.Cells(2).Value}.Select(Function(x) CStr(x)))
            End Using
        Finally
            CustomModule.DeleteTable("pos_card_point_conv", "var_typeid", "=", "T-CT")
            CustomModule.DeleteTable("dorvolio_mt_acc_set", "var_groupid", "=", "T-CT")
            CustomModule.DeleteTable("pos_card_type", "var_id", "=", "T-CT")
        End Try
    End Sub

    <Fact>
    Public Sub Card_Transaction_Saves_A_Refill_Of_A_Card()
        TestDb.Connect()
        CustomModule.InsertTable("pos_card", {"var_id", "T-CARD", "var_cur", "USD"})
        Try
            Using F As New POS.POS_CARD_TRAN
                F.Show()
                CType(Member(F, "T_ID"), TextBox).Text = "T-TRAN"
                CType(Member(F, "T_CARD"), TextBox).Text = "T-CARD"
                CType(Member(F, "C_TYPE"), ComboBox).SelectedIndex = 0
                CType(Member(F, "T_AMT"), TextBox).Text = "25"
                TestDb.CloseMessages(Sub() CType(Member(F, "M_SAVE"), ToolStripMenuItem).PerformClick())
            End Using
            Dim T As DataTable = CustomModule.GetTable("pos_card_tran", "var_cardid, var_type, dou_amt", Nothing, {"var_id", "=", "T-TRAN"}, Nothing, Nothing)
            Assert.Equal({"T-CARD", "Refill", "25"}, {T(0)(0), T(0)(1), T(0)(2)}.Select(Function(x) CStr(x)))
        Finally
            CustomModule.DeleteTable("pos_card_tran", "var_id", "=", "T-TRAN")
            CustomModule.DeleteTable("pos_card", "var_id", "=", "T-CARD")
        End Try
    End Sub
End Class
