''' <summary>
''' The CustomModule rules the forms rest on, against the test company database.
''' </summary>
Public Class CustomModuleTests
    Public Sub New()
        Threading.Thread.CurrentThread.CurrentCulture = Globalization.CultureInfo.InvariantCulture
        TestDb.Connect()
    End Sub

    <Fact>
    Public Sub GetTable_Selects_By_The_Where_Array_With_Values_As_Parameters()
        Try
            For Each N As String In {"A", "B", "O'Brien \ C"}
                CustomModule.InsertTable("dorvolio_sys_type", {"var_id", "T_WHERE", "var_name", N, "int_sortor", Asc(N)})
            Next
            Dim Names = Function(Dt As DataTable) String.Join("|", Dt.Rows.Cast(Of DataRow).Select(Function(R) R(0).ToString))
            Assert.Equal("A|O'Brien \ C", Names(CustomModule.GetTable("dorvolio_sys_type", "var_name", "var_name", {"var_id", "=", "T_WHERE", "AND", "var_name", "IN", New String() {"A", "O'Brien \ C"}}, Nothing, Nothing)))
            Assert.Equal("B|O'Brien \ C", Names(CustomModule.GetTable("dorvolio_sys_type", "var_name", "var_name", "var_id", "=", "T_WHERE", "AND", "var_name", "<>", "A")))
            Assert.Equal("A|B", Names(CustomModule.GetTable("dorvolio_sys_type", "var_name", "var_name", {"var_name", "=", "A", "OR", "int_sortor", "=", Asc("B"), "OR", "var_name", "LIKE", "'%Z%'"})))
            Assert.Equal("2", Names(CustomModule.GetTable("dorvolio_sys_type", "COUNT(*)", Nothing, {"var_id", "=", "T_WHERE", "AND", "int_sortor", ">", Asc("A")}, Nothing, "var_id")))
        Finally
            CustomModule.DeleteTable("dorvolio_sys_type", "var_id", "=", "T_WHERE")
        End Try
    End Sub

    <Fact>
    Public Sub Insert_Update_And_Delete_Write_The_Rows_Named()
        Try
            CustomModule.InsertTable("dorvolio_mt_pmt_term", "var_id", "T_TERM", "var_name", "Net 30", "int_daydue", 30)
            CustomModule.UpdateTable("dorvolio_mt_pmt_term", {"var_id", "=", "T_TERM"}, "int_daydue", 45, "var_name", Nothing)
            Dim Row As DataRow = CustomModule.GetTable("dorvolio_mt_pmt_term", "int_daydue, var_name", Nothing, {"var_id", "=", "T_TERM"}, Nothing, Nothing).Rows(0)
            Assert.Equal(45, CInt(Row(0)))
            Assert.True(IsDBNull(Row(1)))
            CustomModule.DeleteTable("dorvolio_mt_pmt_term", {"var_id", "=", "T_TERM"})
            Assert.False(CustomModule.Exist("dorvolio_mt_pmt_term", "var_id", {"var_id", "=", "T_TERM"}, Nothing, False))
        Finally
            CustomModule.DeleteTable("dorvolio_mt_pmt_term", {"var_id", "=", "T_TERM"})
        End Try
    End Sub

    <Fact>
    Public Sub Exist_Says_The_Record_Exists_Only_For_A_Duplicate_Check_That_Names_It()
        Dim Where As Object() = {"var_id", "=", "USD"}
        Assert.Equal(0, TestDb.CloseMessages(Sub() Assert.True(CustomModule.Exist("dorvolio_mt_cur", "var_id", Where))))
        Assert.Equal(1, TestDb.CloseMessages(Sub() Assert.True(CustomModule.Exist("dorvolio_mt_cur", "var_id", Where, {"currency", "USD"}))))
    End Sub

    <Fact>
    Public Sub GetProcedure_Passes_Parameters_By_Position_And_Returns_Every_Result_Set()
        Try
            CustomModule.InsertTable("dorvolio_sys_per_frm", "var_modid", "T_FORM", "var_name", "Test form")
            CustomModule.InsertTable("dorvolio_user_per_frm", "int_id", 7, "var_modid", "T_FORM", "tin_view", 1, "tin_export", 1)
            Dim Ds As DataSet = CustomModule.GetProcedure("DORVOLIO_PRO_LOAD_FL_USER_PER", New Object() {"P1", 7, "P2", ""})
            Assert.Equal(4, Ds.Tables.Count)
            Dim Row As DataRow = Ds.Tables(0).Rows.Cast(Of DataRow).Single(Function(R) R("var_modid").ToString = "T_FORM")
            Assert.Equal({1, 0, 1}, {CInt(Row("Open")), CInt(Row("Add")), CInt(Row("Export"))})
            Assert.Equal(0, CInt(CustomModule.GetProcedure("DORVOLIO_PRO_LOAD_FL_USER_PER", "P1", 8, "P2", "").Tables(0).Rows.Cast(Of DataRow).Single(Function(R) R("var_modid").ToString = "T_FORM")("Open")))
        Finally
            CustomModule.DeleteTable("dorvolio_sys_per_frm", "var_modid", "=", "T_FORM")
            CustomModule.DeleteTable("dorvolio_user_per_frm", "var_modid", "=", "T_FORM")
        End Try
    End Sub

    <Fact>
    Public Sub INDEX_NUM_And_MOVE_Walk_The_Records_In_Order()
        Dim Box As New TextBox, Name As New TextBox, Slot As Integer = 45
        Dim Move = Sub(M As Action(Of String, String, String, Integer, Control(), Object(), Integer)) M("dorvolio_mt_acc", "var_id, var_name", "var_id", Slot, {Box, Name}, Nothing, 0)
        Try
            For Each Id As String In {"T_ACC1", "T_ACC2", "T_ACC3"}
                CustomModule.InsertTable("dorvolio_mt_acc", "var_id", Id, "var_name", "Account " & Id)
            Next
            CustomModule.ARR_INDEX(Slot) = CustomModule.INDEX_NUM("dorvolio_mt_acc", "T_ACC2", "")
            Move(AddressOf CustomModule.MOVE_N)
            Assert.Equal({"T_ACC2", "Account T_ACC2"}, {Box.Text, Name.Text})
            Dim Ends = CustomModule.GetTable("dorvolio_mt_acc", "MIN(var_id), MAX(var_id)")
            Move(AddressOf CustomModule.MOVE_L)
            Move(AddressOf CustomModule.MOVE_N)
            Assert.Equal(Ends(0)(1), Box.Text)
            CustomModule.ARR_INDEX(Slot) = CustomModule.INDEX_NUM("dorvolio_mt_acc", "T_ACC3", "") + 1
            Move(AddressOf CustomModule.MOVE_P)
            Assert.Equal("T_ACC2", Box.Text)
            Move(AddressOf CustomModule.MOVE_F)
            Move(AddressOf CustomModule.MOVE_P)
            Assert.Equal(Ends(0)(0), Box.Text)
        Finally
            CustomModule.DeleteTable("dorvolio_mt_acc", "var_id", "LIKE", "T_ACC%")
        End Try
    End Sub

    <Fact>
    Public Sub ToDouble_And_NullOK_Read_DBNull_And_Text()
        Assert.Equal(0, CustomModule.ToDouble(DBNull.Value, 2))
        Assert.Equal(0, CustomModule.ToDouble("abc"))
        Assert.Equal(1234.57, CustomModule.ToDouble(CustomModule.ToDoubleFormat("1234.567", 3), 2))
        Assert.Equal("", CustomModule.NullOK(DBNull.Value))
        Assert.Equal("-", CustomModule.NullOK(Nothing, "-"))
        Assert.Equal("12.5", CustomModule.NullOK(12.5))
    End Sub

    <Fact>
    Public Sub MyPermission_Is_True_And_Says_So_Only_Without_The_Right()
        Try
            CustomModule.InsertTable("dorvolio_user_per_frm", "int_id", 1, "var_modid", "T_PER", "tin_view", 1, "tin_delete", 0)
            Dim Denied As Boolean
            Assert.Equal(0, TestDb.CloseMessages(Sub() Denied = CustomModule.MyPermission(CustomModule.FrmRep.Frm, CustomModule.Permission.View, "T_PER")))
            Assert.False(Denied)
            Assert.Equal(1, TestDb.CloseMessages(Sub() Denied = CustomModule.MyPermission(0, CustomModule.Permission.Delete, "T_PER")))
            Assert.True(Denied)
        Finally
            CustomModule.DeleteTable("dorvolio_user_per_frm", "var_modid", "=", "T_PER")
        End Try
    End Sub

    <Fact>
    Public Sub Option_Fields_Of_A_Master_Are_Built_Saved_Reloaded_And_Required()
        Dim Page As New TabPage
        Try
            CustomModule.InsertTable("dorvolio_mt_of", "int_id", 901, "var_name", "Blood type", "var_type", "LIST", "tin_required", 1, "tin_emp", 1)
            CustomModule.InsertTable("dorvolio_mt_of", "int_id", 902, "var_name", "Vendor only", "tin_ven", 1)
            CustomModule.InsertTable("dorvolio_mt_of_list", "int_id", 901, "int_line", 1, "var_value", "O+")
            CustomModule.LoadOptionField(Page, CustomModule.FIELD_FORM.EMP)
            Assert.Null(Page.Controls("T_902"))
            Assert.Equal(1, TestDb.CloseMessages(Sub() Assert.True(CustomModule.CheckRequireOptionField(Page, CustomModule.FIELD_FORM.MTEmp))))
            CType(Page.Controls("T_901"), ComboBox).SelectedIndex = 0
            CustomModule.SaveOptionField(Page, CustomModule.FIELD_FORM.EMP, "T_EMP1")
            CustomModule.ClearValueOptionalField(Page)
            CustomModule.LoadOptionFieldValue(Page, CustomModule.FIELD_FORM.EMP, "T_EMP1")
            Assert.Equal("O+", Page.Controls("T_901").Text)
            Assert.Equal("MT_EMP", CustomModule.GetTable("dorvolio_mt_of_value", "var_modid", Nothing, {"var_num", "=", "T_EMP1"}, Nothing, Nothing)(0)(0))
        Finally
            CustomModule.DeleteOptionFieldValue(CustomModule.FIELD_FORM.EMP, "T_EMP1")
            CustomModule.DeleteTable("dorvolio_mt_of", "int_id", "IN", {901, 902})
            CustomModule.DeleteTable("dorvolio_mt_of_list", "int_id", "=", 901)
        End Try
    End Sub

    <Fact>
    Public Sub MyLoadQOH_Shows_Stock_At_The_Location_And_Everywhere_In_The_Unit()
        Dim L() As Label = {New Label, New Label, New Label, New Label}
        Try
            CustomModule.InsertTable("dorvolio_mt_ite_uom", "var_id", "T_ITE", "var_uomid", "BOX", "dou_con", 12)
            CustomModule.InsertTable("dorvolio_sl_ic_batch", "var_itemid", "T_ITE", "var_locid", "L1", "dou_qty", 24)
            CustomModule.InsertTable("dorvolio_sl_ic_batch", "var_itemid", "T_ITE", "var_locid", "L2", "dou_qty", 36)
            CustomModule.MyLoadQOH("L1", "T_ITE", "BOX", L)
            Assert.Equal({2, 5}, {CustomModule.ToDouble(L(2).Text), CustomModule.ToDouble(L(3).Text)})
            Assert.Equal("L1", L(0).Text)
        Finally
            CustomModule.DeleteTable("dorvolio_mt_ite_uom", "var_id", "=", "T_ITE")
            CustomModule.DeleteTable("dorvolio_sl_ic_batch", "var_itemid", "=", "T_ITE")
        End Try
    End Sub

    <Fact>
    Public Sub ConString_Opens_Directly_On_The_Company_Database()
        Using Con As New MySql.Data.MySqlClient.MySqlConnection(CustomModule.ConString)
            Con.Open()
            Assert.Equal("lab_dorvolio", Con.Database)
        End Using
    End Sub

    <Fact>
    Public Sub Grid_Save_Updates_The_Keyed_Row_And_Keeps_The_Columns_Not_Given()
        Dim Ds As DataSet = Nothing
        Try
            CustomModule.InsertTable("dorvolio_sys_add_cost", "var_id", "T_AC", "var_name", "Old", "var_desc", "D", "int_line", 9)
            Dim Da = CustomModule.MySqlDataAdapter({"dorvolio_sys_add_cost"}, "FL_COST_SET", {"var_id = @var_id"}, Ds)
            Ds.Tables(0).Rows.Add("T_AC", "Freight", "D", 1)("var_desc") = Nothing
            Ds.Tables(0).AcceptChanges() : Ds.Tables(0).Rows(0).SetModified()
            Dim Cb As New MySql.Data.MySqlClient.MySqlCommandBuilder(Da(0)) : Da(0).Update(Ds.Tables(0))
            Dim Row As DataRow = CustomModule.GetTable("dorvolio_sys_add_cost", "var_name, var_desc, tin_inactive, int_line", Nothing, {"var_id", "=", "T_AC"}, Nothing, Nothing).Rows(0)
            Assert.Equal({"Freight", "", "True", "9"}, Row.ItemArray.Select(Function(V) V.ToString).ToArray)
        Finally
            CustomModule.DeleteTable("dorvolio_sys_add_cost", "var_id", "=", "T_AC")
        End Try
    End Sub

    <Fact>
    Public Sub Procedures_Get_The_Declared_Number_Of_Arguments()
        Try
            CustomModule.InsertTable("dorvolio_mt_ite", "var_id", "T_ITE_ARG", "var_name", "Arg item")
            Assert.Equal(1, CustomModule.GetProcedure("DORVOLIO_PRO_DIALOG_MT_ITE_IN_MAIN", "P1", "T_ITE_ARG", "P2", "FALSE", "P3", "FALSE", "P4", "", "P5", "").Tables(0).Rows.Count)
            Assert.Equal(1, CustomModule.GetProcedure("DORVOLIO_PRO_DIALOG_MT_ITE", "P1", "T_ITE_ARG", "P2", "FALSE", "P3", "").Tables(0).Rows.Count)
        Finally
            CustomModule.DeleteTable("dorvolio_mt_ite", "var_id", "=", "T_ITE_ARG")
        End Try
    End Sub

    <Fact>
    Public Sub Grid_Bound_Before_Its_Handle_Keeps_What_The_Form_Set_On_Its_Columns()
        Dim Dt As New DataTable
        Dt.Columns.Add("var_type") : Dt.Columns.Add("tin_req") : Dt.Rows.Add("A", "1")
        Using Frm As New Form, G As New CustomDataGridView
            Frm.Controls.Add(G) : G.DataSource = Dt
            G.Columns(0).Visible = False : G.Columns(1).HeaderText = "Mandatory"
            Frm.Show()
            Assert.Equal({False, True}, {G.Columns(0).Visible, G.Columns(1).Visible})
            Assert.Equal("Mandatory", G.Columns(1).HeaderText)
        End Using
    End Sub
End Class
