Imports CustomClass.CustomModule
''' <summary>
''' Inventory control (008_Lib3), the cash book (009_Lib4) and job costing through their own
''' forms against the test company database, as ADMIN (role 1). The stock: items ICT-1 (PCS, and
''' BOX = 12 PCS) and ICT-2 (PCS), locations ICT-A and ICT-B, 20 PCS of ICT-1 at ICT-A at a unit
''' cost of 3. Inventory 1200, adjustment 5100 and usage 5200 are the default accounts.
''' </summary>
Public Class ICJobsTests
    Public Sub New()
        TestDb.Connect()
        If F Is Nothing Then F = New Form With {.IsMdiContainer = True}
        CType(F, Form).Show()
    End Sub

    Private Shared Function Ctl(Frm As Control, Name As String) As Control
        Return Frm.Controls.Find(Name, True)(0)
    End Function

    ''' <summary>Clicks the menu item Name of the form, answering its questions.</summary>
    Private Shared Sub Click(Frm As Form, Name As String)
        Dim Items As New Stack(Of ToolStripItem)(Frm.Controls.OfType(Of MenuStrip).SelectMany(Function(M) M.Items.Cast(Of ToolStripItem)))
        While Items.Count > 0
            Dim I As ToolStripItem = Items.Pop
            If I.Name = Name Then Answer(Sub() I.PerformClick()) : Exit Sub
            If TypeOf I Is ToolStripMenuItem Then CType(I, ToolStripMenuItem).DropDownItems.Cast(Of ToolStripItem).ToList.ForEach(Sub(X) Items.Push(X))
        End While
        Throw New ArgumentException(Name)
    End Sub

    Private Shared Function Rows(Sql As String) As DataTable
        Dim T As New DataTable
        Using A As New MySql.Data.MySqlClient.MySqlDataAdapter(Sql, CompanyConString())
            A.Fill(T)
        End Using
        Return T
    End Function

    Private Shared Function Scalar(Sql As String) As Object
        Return Rows(Sql).Rows(0)(0)
    End Function

    Private Shared Function Qoh(Item As String, Loc As String) As Double
        Return ToDouble(Scalar("SELECT COALESCE(SUM(dou_qty), 0) FROM dorvolio_sl_ic_batch WHERE var_itemid = '" & Item & "' AND var_locid = '" & Loc & "'"))
    End Function

    ''' <summary>The posted journal of document ID of table Tbl as "account:debit:credit" lines.</summary>
    Private Shared Function Journal(Tbl As String, ID As String) As String()
        Return Rows("SELECT CONCAT(D.var_accid, ':', ROUND(D.dou_debit, 2) + 0E0, ':', ROUND(D.dou_credit, 2) + 0E0) FROM " & Tbl & " H INNER JOIN dorvolio_gl_je_det D ON D.int_jid = H.int_jid WHERE H.var_id = '" & ID & "' ORDER BY D.int_line").Rows.Cast(Of DataRow).Select(Function(R) CStr(R(0))).ToArray
    End Function

    Private Shared Sub Clean()
        Dim Sql As New List(Of String) From {"DELETE D FROM dorvolio_gl_je_det D INNER JOIN dorvolio_gl_je J ON J.int_jid = D.int_jid WHERE J.var_desc = 'ICJobsTests'",
            "DELETE FROM dorvolio_gl_je WHERE var_desc = 'ICJobsTests'", "DELETE FROM dorvolio_sl_ic_tran WHERE var_itemid LIKE 'ICT-%'",
            "DELETE FROM dorvolio_sl_ic_batch WHERE var_itemid LIKE 'ICT-%'", "DELETE FROM dorvolio_mt_ite WHERE var_id LIKE 'ICT-%'",
            "DELETE FROM dorvolio_mt_ite_uom WHERE var_id LIKE 'ICT-%'", "DELETE FROM dorvolio_mt_loc WHERE var_id LIKE 'ICT-%'",
            "DELETE FROM dorvolio_mt_emp WHERE var_id = 'ICT-E'", "DELETE FROM dorvolio_jc_job WHERE var_id = 'ICT-J'",
            "DELETE D FROM dorvolio_cb_cac_det D INNER JOIN dorvolio_cb_cac H ON H.var_id = D.var_id WHERE H.var_desc = 'ICJobsTests'",
            "DELETE D FROM dorvolio_ic_iu_form_2 D INNER JOIN dorvolio_ic_iu_form_1 H ON H.var_id = D.var_id WHERE H.var_desc = 'ICJobsTests'",
            "DELETE FROM dorvolio_ic_iu_form_1 WHERE var_desc = 'ICJobsTests'"}
        For Each T As String In {"ic_tf", "ic_iu", "ic_icuom", "ic_ip", "ic_ia", "cb_car", "cb_cac"}
            If Not T.StartsWith("cb") Then Sql.Add("DELETE D FROM dorvolio_" & T & "_det D INNER JOIN dorvolio_" & T & " H ON H.var_id = D.var_id WHERE H.var_desc = 'ICJobsTests'")
            Sql.Add("DELETE FROM dorvolio_" & T & " WHERE var_desc = 'ICJobsTests'")
        Next
        Sql.ForEach(Sub(S) Rows(S))
    End Sub

    Private Shared Sub WithStock(Action As Action)
        Clean()
        InsertTable("dorvolio_mt_ite", "var_id", "ICT-1", "var_name", "Test item", "var_uomid", "PCS", "tin_inactive", 0)
        InsertTable("dorvolio_mt_ite", "var_id", "ICT-2", "var_name", "Test product", "var_uomid", "PCS", "tin_inactive", 0)
        InsertTable("dorvolio_mt_ite_uom", "var_id", "ICT-1", "var_uomid", "PCS", "dou_con", 1, "tin_def", 1)
        InsertTable("dorvolio_mt_ite_uom", "var_id", "ICT-1", "var_uomid", "BOX", "dou_con", 12)
        InsertTable("dorvolio_mt_ite_uom", "var_id", "ICT-2", "var_uomid", "PCS", "dou_con", 1, "tin_def", 1)
        InsertTable("dorvolio_mt_loc", "var_id", "ICT-A", "var_name", "A", "tin_inactive", 0)
        InsertTable("dorvolio_mt_loc", "var_id", "ICT-B", "var_name", "B", "tin_inactive", 0)
        InsertTable("dorvolio_sl_ic_batch", "var_itemid", "ICT-1", "var_locid", "ICT-A", "int_batchno", 900001, "dou_qty", 20, "dou_cost", 3)
        Try
            Action()
        Finally
            Clean()
        End Try
    End Sub

    ''' <summary>Opens Frm on a new document with the memo ICJobsTests and the given lines (column name, value pairs).</summary>
    Private Shared Sub NewDocument(Frm As Form, Grid As DataGridView, ParamArray Lines()() As Object)
        Frm.Show()
        Click(Frm, "M_NEW")
        Ctl(Frm, If(Frm.Controls.Find("T_REM", True).Length > 0, "T_REM", "T_DESC")).Text = "ICJobsTests"
        For Each L As Object() In Lines
            Dim R As DataGridViewRow = Grid.Rows(Grid.Rows.Add())
            For i As Integer = 0 To L.Length - 2 Step 2
                R.Cells(CStr(L(i))).Value = L(i + 1)
            Next
        Next
    End Sub

    ''' <summary>Adds IC_IP's product line: 5 PCS of ICT-2 into ICT-B.</summary>
    Private Shared Sub AddProduct(Frm As Form)
        Dim Products As DataGridView = Ctl(Frm, "DGV2")
        Products.Rows(Products.Rows.Add()).SetValues("Item", "ICT-2", "ICT-B", "PCS", 0, "Test product", Nothing, Nothing, 5, Nothing, Nothing, 100)
    End Sub

    ''' <summary>Types Text into the cell Column of the first line of Grid and presses F12 there, answering what it asks.</summary>
    Private Shared Sub PressF12(Frm As Object, Grid As DataGridView, Column As String, Text As String)
        Grid.CurrentCell = Grid.Rows(0).Cells(Column) : Grid.BeginEdit(True)
        Grid.EditingControl.Text = Text
        Answer(Sub() Frm.OnKeyDownCell(Grid.EditingControl, New KeyEventArgs(Keys.F12)))
        Grid.EndEdit()
    End Sub

    <Fact>
    Public Sub IC_TF_Moves_Stock_At_Cost_When_Posted_And_Back_When_Unposted()
        WithStock(Sub()
                      Using Frm As New Lib3.IC_TF
                          NewDocument(Frm, Frm.DGV, {"Item Id", "ICT-1", "Uom Id", "PCS", "Quantity", 5, "From Location Id", "ICT-A", "To Location Id", "ICT-B"})
                          Click(Frm, "M_SAVE")
                          Assert.Equal("Open", Ctl(Frm, "L_STATUS").Text)
                          Assert.Equal(1, Frm.DGV.Rows.Cast(Of DataGridViewRow).Count(Function(R) Not R.IsNewRow))
                          Click(Frm, "M_ACTION_1")
                          Assert.Equal("Posted", Ctl(Frm, "L_STATUS").Text)
                          Assert.Equal({15.0, 5.0}, {Qoh("ICT-1", "ICT-A"), Qoh("ICT-1", "ICT-B")})
                          Assert.Equal(3.0, ToDouble(Scalar("SELECT dou_cost FROM dorvolio_sl_ic_batch WHERE var_itemid = 'ICT-1' AND var_locid = 'ICT-B'")))
                          Click(Frm, "M_ACTION_2")
                          Assert.Equal({20.0, 0.0}, {Qoh("ICT-1", "ICT-A"), Qoh("ICT-1", "ICT-B")})
                      End Using
                  End Sub)
    End Sub

    <Fact>
    Public Sub IC_TF_Refuses_The_Same_Location_And_Stock_It_Does_Not_Have()
        WithStock(Sub()
                      Using Frm As New Lib3.IC_TF
                          NewDocument(Frm, Frm.DGV, {"Item Id", "ICT-1", "Uom Id", "PCS", "Quantity", 5, "From Location Id", "ICT-A", "To Location Id", "ICT-A"})
                          Click(Frm, "M_SAVE")
                          Frm.DGV.Rows(0).Cells("To Location Id").Value = "ICT-B"
                          Frm.DGV.Rows(0).Cells("Uom Id").Value = "BOX"
                          Click(Frm, "M_SAVE")
                          Assert.Equal("***NEW***", Ctl(Frm, "T_ID").Text)
                          Assert.Equal(0L, Scalar("SELECT COUNT(*) FROM dorvolio_ic_tf WHERE var_desc = 'ICJobsTests'"))
                      End Using
                  End Sub)
    End Sub

    <Fact>
    Public Sub IC_TF_With_Lot_Numbers_Saves_A_Lot_The_From_Location_Holds()
        WithStock(Sub()
                      Rows("UPDATE dorvolio_mt_ite SET tin_lot = 1 WHERE var_id = 'ICT-1'")
                      InsertTable("dorvolio_sl_ic_batch", "var_itemid", "ICT-1", "var_locid", "ICT-A", "int_batchno", 900002, "int_lotid", 77, "dou_qty", 5, "dou_cost", 3)
                      System_EnableLotNumber = True
                      Try
                          Using Frm As New Lib3.IC_TF
                              NewDocument(Frm, Frm.DGV, {"Item Id", "ICT-1", "Uom Id", "PCS", "Quantity", 4, "From Location Id", "ICT-A", "To Location Id", "ICT-B", "Lot", 77, "Lot Number", "L77"})
                              Click(Frm, "M_SAVE")
                              Assert.Equal("Open", Ctl(Frm, "L_STATUS").Text)
                          End Using
                      Finally
                          System_EnableLotNumber = False
                      End Try
                  End Sub)
    End Sub

    <Fact>
    Public Sub IC_IU_Posts_The_Usage_At_Cost_To_The_Usage_Account_And_Job_Details_Open_It()
        WithStock(Sub()
                      InsertTable("dorvolio_jc_job", "var_id", "ICT-J", "var_name", "Test job")
                      Using Frm As New Lib3.IC_IU
                          NewDocument(Frm, Frm.DGV, {"Item Id", "ICT-1", "Uom Id", "PCS", "Quantity", 4, "Location Id", "ICT-A", "Usage Type", "Apply to GL Account", "Job No.", "ICT-J"})
                          Click(Frm, "M_SAVE")
                          Click(Frm, "M_ACTION_1")
                          Dim ID As String = Ctl(Frm, "T_ID").Text
                          Assert.Equal("Posted", Ctl(Frm, "L_STATUS").Text)
                          Assert.Equal(16.0, Qoh("ICT-1", "ICT-A"))
                          Assert.Equal({"5200:12:0", "1200:0:12"}, Journal("dorvolio_ic_iu", ID))
                          Dim Details As Object = CreateObject("Lib5.JC_JPL_HIS")
                          Details.Param.Add("ICT-J") : Details.Param.Add("JC-JOB") : Details.Param.Add("")
                          Answer(Sub() Details.Show())
                          Dim G As DataGridView = Details.DGV
                          Assert.Equal({"IC-IU", ID}, {CStr(G.Rows(0).Cells("Module ID").Value), CStr(G.Rows(0).Cells("Document No").Value)})
                          G.CurrentCell = G.Rows(0).Cells(0)
                          Answer(Sub() Details.DGV_CellDoubleClick(G, New DataGridViewCellEventArgs(0, 0)))
                          Assert.Equal(ID, Ctl(GetChild("IC_IU", "IC_IU"), "T_ID").Text)
                          Details.Close() : GetChild("IC_IU", "IC_IU").Close()
                      End Using
                  End Sub)
    End Sub

    <Fact>
    Public Sub IC_IU_Dated_In_A_Locked_Period_Is_Not_Posted()
        Dim Lock As Object() = {"var_modid", "=", "UNDEFINE", "AND", "int_year", "=", 2023, "AND", "int_month", "=", 6}
        Dim Saved As DataTable = GetTable("dorvolio_sys_lock", "*", Nothing, Lock, Nothing, Nothing)
        DeleteTable("dorvolio_sys_lock", Lock)
        InsertTable("dorvolio_sys_lock", "var_modid", "UNDEFINE", "int_year", 2023, "int_month", 6, "dat_start", #6/1/2023#, "dat_end", #6/30/2023#, "tin_lock", 1)
        Try
            WithStock(Sub()
                          Using Frm As New Lib3.IC_IU
                              NewDocument(Frm, Frm.DGV, {"Item Id", "ICT-1", "Uom Id", "PCS", "Quantity", 4, "Location Id", "ICT-A", "Usage Type", "Apply to GL Account"})
                              CType(Ctl(Frm, "D_DATE"), DateTimePicker).Value = #6/15/2023#
                              Click(Frm, "M_SAVE")
                              Click(Frm, "M_ACTION_1")
                              Assert.Equal("Open", Ctl(Frm, "L_STATUS").Text)
                              Assert.Equal(20.0, Qoh("ICT-1", "ICT-A"))
                          End Using
                      End Sub)
        Finally
            DeleteTable("dorvolio_sys_lock", Lock)
            For Each R As DataRow In Saved.Rows
                InsertTable("dorvolio_sys_lock", Saved.Columns.Cast(Of DataColumn).SelectMany(Function(C) {C.ColumnName, R(C)}).ToArray)
            Next
        End Try
    End Sub

    <Fact>
    Public Sub IC_IU_TEM_Keeps_Its_Lines_For_The_Usage_Generated_From_It()
        WithStock(Sub()
                      Using Frm As New Lib3.IC_IU_TEM
                          NewDocument(Frm, Frm.DGV, {"Item Id", "ICT-1", "Uom Id", "PCS", "Quantity", 2})
                          Click(Frm, "M_SAVE")
                          Dim ID As String = Ctl(Frm, "T_ID").Text
                          Assert.Equal(1, Frm.DGV.Rows.Cast(Of DataGridViewRow).Count(Function(R) Not R.IsNewRow))
                          Dim Lines As DataTable = GetProcedure("DORVOLIO_PRO_LOAD_GEN_TEM", "P1", "IC-IU", "P2", "", "P3", "ICT-A", "P4", "", "P5", "", "P6", "'" & ID & "'").Tables(0)
                          Assert.Equal({"ICT-1", "ICT-A", "2"}, {CStr(Lines(0)("var_itemid")), CStr(Lines(0)("var_locid")), CStr(Lines(0)("dou_qty"))})
                      End Using
                  End Sub)
    End Sub

    <Fact>
    Public Sub IC_IU_TEM_Saved_Again_Keeps_Who_Created_It_And_When()
        WithStock(Sub()
                      Using Frm As New Lib3.IC_IU_TEM
                          NewDocument(Frm, Frm.DGV, {"Item Id", "ICT-1", "Uom Id", "PCS", "Quantity", 2})
                          Click(Frm, "M_SAVE")
                          Dim ID As String = Ctl(Frm, "T_ID").Text
                          UpdateTable("dorvolio_ic_iu_form_1", {"var_id", "=", ID}, "var_create", "ICT-USER", "dat_create", #1/2/2020#)
                          Ctl(Frm, "T_REF").Text = "Changed"
                          Click(Frm, "M_SAVE")
                          Assert.Equal({"Changed", "ICT-USER", "2020-01-02"}, Rows("SELECT var_name, var_create, DATE_FORMAT(dat_create, '%Y-%m-%d') FROM dorvolio_ic_iu_form_1 WHERE var_id = '" & ID & "'").Rows(0).ItemArray.Select(Function(V) CStr(V)).ToArray)
                      End Using
                  End Sub)
    End Sub

    <Fact>
    Public Sub IC_ICUOM_Converts_A_Box_Into_Twelve_Pieces_Of_Another_Item_At_The_Same_Cost()
        WithStock(Sub()
                      InsertTable("dorvolio_sl_ic_batch", "var_itemid", "ICT-1", "var_locid", "ICT-A", "int_batchno", 900002, "dou_qty", 24, "dou_cost", 3)
                      Using Frm As New Lib3.IC_ICUOM
                          NewDocument(Frm, Frm.DGV, {"From Item Id", "ICT-1", "From Item Name", "Test item", "From Location Id", "ICT-A", "From Uom Id", "BOX", "Quantity", 2,
                                                     "To Item Id", "ICT-2", "To Location Id", "ICT-B", "To Uom Id", "PCS", "Conversion Type", "Big To Small", "Conversion Factor", 12})
                          Click(Frm, "M_SAVE")
                          Click(Frm, "M_ACTION_1")
                          Assert.Equal("Posted", Ctl(Frm, "L_STATUS").Text)
                          Assert.Equal({20.0, 24.0}, {Qoh("ICT-1", "ICT-A"), Qoh("ICT-2", "ICT-B")})
                          Assert.Equal(3.0, ToDouble(Scalar("SELECT dou_cost FROM dorvolio_sl_ic_batch WHERE var_itemid = 'ICT-2'")))
                      End Using
                  End Sub)
    End Sub

    <Fact>
    Public Sub IC_ICUOM_F12_On_The_To_Unit_Lists_The_Units_Of_The_To_Item()
        WithStock(Sub()
                      Using Frm As New Lib3.IC_ICUOM
                          NewDocument(Frm, Frm.DGV, {"From Item Id", "ICT-2", "From Uom Id", "PCS", "To Item Id", "ICT-1"})
                          PressF12(Frm, Frm.DGV, "To Uom Id", "BO")
                          Assert.Equal("BOX", Frm.DGV.Rows(0).Cells("To Uom Id").Value)
                      End Using
                  End Sub)
    End Sub

    <Fact>
    Public Sub IC_IP_Gives_The_Components_Cost_To_The_Product()
        WithStock(Sub()
                      Using Frm As New Lib3.IC_IP
                          NewDocument(Frm, Ctl(Frm, "DGV1"), {"Type", "Item", "Item Id", "ICT-1", "Location Id", "ICT-A", "Uom Id", "PCS", "Quantity", 4},
                                      {"Type", "Account", "Account Id", "5200", "Amount", 8})
                          AddProduct(Frm)
                          Click(Frm, "M_SAVE")
                          Click(Frm, "M_ACTION_1")
                          Dim ID As String = Ctl(Frm, "T_ID").Text
                          Assert.Equal({16.0, 5.0}, {Qoh("ICT-1", "ICT-A"), Qoh("ICT-2", "ICT-B")})
                          Assert.Equal(4.0, ToDouble(Scalar("SELECT dou_cost FROM dorvolio_sl_ic_batch WHERE var_itemid = 'ICT-2'")))
                          Assert.Equal({"1200:0:12", "5200:0:8", "1200:20:0"}, Journal("dorvolio_ic_ip", ID))
                          Click(Frm, "M_NEW")
                          CType(Ctl(Frm, "B_L"), Button).PerformClick()
                          Assert.Equal({"ICT-1", "5200", "ICT-2"}, {Frm.DGV1.Rows(0).Cells("Item Id").Value, Frm.DGV1.Rows(1).Cells("Account Id").Value, Frm.DGV2.Rows(0).Cells("Item Id").Value})
                      End Using
                  End Sub)
    End Sub

    <Fact>
    Public Sub IC_IP_With_Lot_Numbers_Saves_A_Component_Of_A_Lot_The_Location_Holds()
        WithStock(Sub()
                      InsertTable("dorvolio_sl_ic_batch", "var_itemid", "ICT-1", "var_locid", "ICT-A", "int_batchno", 900002, "int_lotid", 77, "dou_qty", 5, "dou_cost", 3)
                      System_EnableLotNumber = True
                      Try
                          Using Frm As New Lib3.IC_IP
                              NewDocument(Frm, Ctl(Frm, "DGV1"), {"Type", "Item", "Item Id", "ICT-1", "Location Id", "ICT-A", "Uom Id", "PCS", "Quantity", 4, "Lot", 77, "Lot Number", "L77"})
                              AddProduct(Frm)
                              Click(Frm, "M_SAVE")
                              Assert.Equal("Open", Ctl(Frm, "L_STATUS").Text)
                          End Using
                      Finally
                          System_EnableLotNumber = False
                      End Try
                  End Sub)
    End Sub

    <Fact>
    Public Sub IC_IP_With_Lot_Numbers_Saves_An_Account_Line_Among_The_Components()
        WithStock(Sub()
                      InsertTable("dorvolio_sl_ic_batch", "var_itemid", "ICT-1", "var_locid", "ICT-A", "int_batchno", 900002, "int_lotid", 77, "dou_qty", 5, "dou_cost", 3)
                      System_EnableLotNumber = True
                      Try
                          Using Frm As New Lib3.IC_IP
                              NewDocument(Frm, Ctl(Frm, "DGV1"), {"Type", "Item", "Item Id", "ICT-1", "Location Id", "ICT-A", "Uom Id", "PCS", "Quantity", 4, "Lot", 77, "Lot Number", "L77"},
                                          {"Type", "Account", "Account Id", "5200", "Amount", 8})
                              AddProduct(Frm)
                              Click(Frm, "M_SAVE")
                              Assert.Equal("Open", Ctl(Frm, "L_STATUS").Text)
                          End Using
                      Finally
                          System_EnableLotNumber = False
                      End Try
                  End Sub)
    End Sub

    <Fact>
    Public Sub IC_IP_F12_On_The_Unit_Lists_The_Units_Of_The_Line_Item()
        WithStock(Sub()
                      Using Frm As New Lib3.IC_IP
                          Dim G As DataGridView = Frm.Controls.Find("DGV1", True)(0)
                          NewDocument(Frm, G, {"Type", "Item", "Item Id", "ICT-1", "Location Id", "ICT-A"})
                          PressF12(Frm, G, "Uom Id", "BO")
                          Assert.Equal("BOX", G.Rows(0).Cells("Uom Id").Value)
                      End Using
                  End Sub)
    End Sub

    <Fact>
    Public Sub IC_IA_Adds_And_Takes_Stock_Against_The_Adjustment_Account()
        WithStock(Sub()
                      Using Frm As New Lib3.IC_IA
                          NewDocument(Frm, Frm.DGV, {"Item Id", "ICT-1", "Adjustment Type", "Quantity", "Uom Id", "PCS", "Location Id", "ICT-A", "Quantity", 5, "Cost", 4},
                                      {"Item Id", "ICT-1", "Adjustment Type", "Quantity", "Uom Id", "PCS", "Location Id", "ICT-B", "Quantity", -1})
                          Click(Frm, "M_SAVE")
                          Assert.Equal("***NEW***", Ctl(Frm, "T_ID").Text)
                          Frm.DGV.Rows(1).Cells("Location Id").Value = "ICT-A"
                          Click(Frm, "M_SAVE")
                          Click(Frm, "M_ACTION_1")
                          Dim ID As String = Ctl(Frm, "T_ID").Text
                          Assert.Equal(24.0, Qoh("ICT-1", "ICT-A"))
                          Assert.Equal({"1200:20:0", "5100:0:20", "1200:0:3", "5100:3:0"}, Journal("dorvolio_ic_ia", ID))
                          Click(Frm, "M_ACTION_2")
                          Assert.Equal(20.0, Qoh("ICT-1", "ICT-A"))
                      End Using
                  End Sub)
    End Sub

    <Fact>
    Public Sub A_New_Document_Opened_After_One_In_Another_Currency_Is_Saved_In_The_Default_Currency()
        WithStock(Sub()
                      Dim Saved As New Dictionary(Of String, String)
                      For Each Doc As Object() In New List(Of Object()) From {
                              New Object() {"ic_tf", New Lib3.IC_TF, New Object() {"Item Id", "ICT-1", "Uom Id", "PCS", "Quantity", 5, "From Location Id", "ICT-A", "To Location Id", "ICT-B"}},
                              New Object() {"ic_iu", New Lib3.IC_IU, New Object() {"Item Id", "ICT-1", "Uom Id", "PCS", "Quantity", 4, "Location Id", "ICT-A", "Usage Type", "Apply to GL Account"}},
                              New Object() {"ic_icuom", New Lib3.IC_ICUOM, New Object() {"From Item Id", "ICT-1", "From Item Name", "Test item", "From Location Id", "ICT-A", "From Uom Id", "BOX", "Quantity", 1,
                                                               "To Item Id", "ICT-2", "To Location Id", "ICT-B", "To Uom Id", "PCS", "Conversion Type", "Big To Small", "Conversion Factor", 12}},
                              New Object() {"ic_ia", New Lib3.IC_IA, New Object() {"Item Id", "ICT-1", "Adjustment Type", "Quantity", "Uom Id", "PCS", "Location Id", "ICT-A", "Quantity", 5, "Cost", 4}},
                              New Object() {"ic_ip", New Lib3.IC_IP, New Object() {"Type", "Item", "Item Id", "ICT-1", "Location Id", "ICT-A", "Uom Id", "PCS", "Quantity", 4}}}
                          InsertTable("dorvolio_" & Doc(0), "var_id", "ZZ-ICT", "var_desc", "ICJobsTests", "var_cur", "EUR", "dat_date", Today)
                          Using Frm As Form = Doc(1)
                              Frm.Show()
                              CType(Ctl(Frm, "B_L"), Button).PerformClick()
                              Assert.Equal("ZZ-ICT", Ctl(Frm, "T_ID").Text)
                              NewDocument(Frm, Ctl(Frm, If(Doc(0) = "ic_ip", "DGV1", "DGV")), Doc(2))
                              If Doc(0) = "ic_ip" Then
                                  AddProduct(Frm)
                              End If
                              Click(Frm, "M_SAVE")
                              Saved(Doc(0)) = CStr(Scalar("SELECT COALESCE(MAX(var_cur), '') FROM dorvolio_" & Doc(0) & " WHERE var_id = '" & Ctl(Frm, "T_ID").Text & "' AND var_id <> 'ZZ-ICT'"))
                          End Using
                      Next
                      Assert.Equal("ic_tf ic_iu ic_icuom ic_ia ic_ip: USD USD USD USD USD", String.Join(" ", Saved.Keys) & ": " & String.Join(" ", Saved.Values))
                  End Sub)
    End Sub

    <Fact>
    Public Sub CB_CAR_Posts_The_Advance_And_CB_CAC_Clears_What_Comes_Back()
        WithStock(Sub()
                      InsertTable("dorvolio_mt_emp", "var_id", "ICT-E", "var_name", "Test employee", "tin_inactive", 0)
                      Using Frm As New Lib4.CB_CAR
                          Frm.Show()
                          Click(Frm, "M_NEW")
                          For Each V In {({"T_EMP", "ICT-E"}), ({"T_ACC", "1000"}), ({"T_ACC_PRE", "1300"}), ({"T_DESC", "ICJobsTests"})}
                              Ctl(Frm, V(0)).Text = V(1)
                          Next
                          Ctl(Ctl(Frm, "T_RF"), "T_1").Text = "100"
                          Click(Frm, "M_SAVE")
                          Click(Frm, "M_ACTION_1")
                          Dim ID As String = Ctl(Frm, "T_ID").Text
                          Assert.Equal("Posted", Ctl(Frm, "L_STATUS").Text)
                          Assert.Equal({"1300:100:0", "1000:0:100"}, Journal("dorvolio_cb_car", ID))
                          Click(Frm, "M_T1")
                          Dim Cac As Form = GetChild("CB_CAC", "CB_CAC")
                          Dim G As DataGridView = Ctl(Cac, "DGV")
                          Assert.Equal(ID, CStr(G.Rows(0).Cells("COL_NUMA").Value))
                          G.CurrentCell = G.Rows(0).Cells("COL_SPENT") : G.BeginEdit(True)
                          G.EditingControl.Text = "70" : G.EndEdit()
                          Ctl(Cac, "T_REM").Text = "ICJobsTests"
                          Click(Cac, "M_SAVE")
                          Click(Cac, "M_ACTION_1")
                          Assert.Equal({"1000:30:0", "1300:0:30"}, Journal("dorvolio_cb_cac", Ctl(Cac, "T_ID").Text))
                          Assert.Equal("Partially Paid", Scalar("SELECT var_pmtstatus FROM dorvolio_cb_car WHERE var_id = '" & ID & "'"))
                          Cac.Close()
                      End Using
                  End Sub)
    End Sub

End Class
