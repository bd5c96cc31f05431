''' <summary>
''' The masters jobs run through the forms' own save paths against the test company
''' database, then read back by a fresh form as the user would reopen the record.
''' </summary>
Public Class MastersJobsTests
    Public Sub New()
        TestDb.Connect()
    End Sub

    ''' <summary>Runs Action; while it runs, the first open dialog of type T is filled by Fill.</summary>
    Private Sub OnDialog(Of T As Form)(Fill As Action(Of T), Action As Action)
        Using Tm As New Timer With {.Interval = 300}
            AddHandler Tm.Tick, Sub()
                                    Dim D As T = Application.OpenForms.OfType(Of T).FirstOrDefault
                                    If D IsNot Nothing Then Tm.Stop() : Fill(D)
                                End Sub
            Tm.Start()
            Action()
        End Using
    End Sub

    ''' <summary>The control Name of form F (the designers declare them Friend).</summary>
    Private Function C(F As Form, Name As String) As Control
        Return F.Controls.Find(Name, True)(0)
    End Function

    ''' <summary>
    ''' Adds a record on a new form of type TF (Fields typed in, one ship address through MT_SHIP_ADDR),
    ''' saves it, reopens it on a fresh form as B_ID does (ARR_INDEX slot Slot) and checks what came back,
    ''' the address's Street too as E beside Ship To shows it and dorvolio_mt_ship_addr holds it.
    ''' </summary>
    Private Sub AddWithShipAddressAndReopen(Of TF As {Form, New})(FormID As String, Table As String, Slot As Integer, NameBox As String, Fields As String())
        Dim Id As String = ""
        TestDb.WithRights(FormID, {"tin_view", 1, "tin_add", 1, "tin_edit", 1, "tin_delete", 1},
            Sub()
                Try
                    Using F As New TF
                        Dim L As Object = F
                        F.Show()
                        L.M_NEW.PerformClick()
                        C(F, NameBox).Text = "Test I11"
                        For i As Integer = 0 To Fields.Length - 1 Step 2
                            C(F, Fields(i)).Text = Fields(i + 1)
                        Next
                        OnDialog(Of MT.MT_SHIP_ADDR)(Sub(D)
                                                         D.T_ADDR_NAME.Text = "Warehouse A" : D.T_ADDR.Text = "Street 271" : D.T_ADDR_2.Text = "Street 24"
                                                         D.B_OK.PerformClick()
                                                     End Sub, Sub() CType(C(F, "B_SHIP_ADD"), Button).PerformClick())
                        TestDb.CloseMessages(Sub() L.M_SAVE.PerformClick())
                        Id = C(F, "T_ID").Text
                    End Using
                    Using F As New TF
                        F.Show()
                        CustomModule.ARR_INDEX(Slot) = CustomModule.INDEX_NUM(Table, Id, "")
                        CType(C(F, "B_N"), Button).PerformClick()
                        Assert.Equal({Id, "Test I11", "Warehouse A", "Street 271"}, {"T_ID", NameBox, "T_ADDR_NAME", "T_SHIP"}.Select(Function(N) C(F, N).Text))
                        Dim Street As String = Nothing
                        TestDb.Answer(Sub() CType(C(F, "B_SHIP_EDIT"), Button).PerformClick(), Function(W)
                                                                                                  If TypeOf W Is MT.MT_SHIP_ADDR Then Street = CType(W, MT.MT_SHIP_ADDR).T_ADDR_2.Text
                                                                                                  Return False
                                                                                              End Function)
                        Assert.Equal({"Street 24", "Street 24"}, {Street, Convert.ToString(TestDb.Scalar("SELECT var_addr2 FROM dorvolio_mt_ship_addr WHERE var_num = '" & Id & "'"))})
                    End Using
                Finally
                    CustomModule.DeleteTable(Table, {"var_id", "=", Id})
                    CustomModule.DeleteTable("dorvolio_mt_ship_addr", {"var_num", "=", Id})
                End Try
            End Sub)
    End Sub

    <Fact>
    Public Sub MT_VEN_Saves_A_Vendor_With_Its_Ship_Address_And_Reopens_It()
        AddWithShipAddressAndReopen(Of MT.MT_VEN)("MT_VEN", "dorvolio_mt_ven", 1, "T_NAME_EN", {"T_CUR", "USD"})
    End Sub

    <Fact>
    Public Sub MT_CUS_Saves_A_Customer_With_Its_Ship_Address_And_Reopens_It()
        AddWithShipAddressAndReopen(Of MT.MT_CUS)("MT_CUS", "dorvolio_mt_cus", 2, "T_NAME_EN", {"T_CUR", "USD", "T_PRICECODE", "RETAIL"})
    End Sub

    ''' <summary>Adds a ship address named Name on the customer form F through MT_SHIP_ADDR, as the default when Def.</summary>
    Private Sub AddShip(F As Form, Name As String, Street As String, Def As Boolean)
        OnDialog(Of MT.MT_SHIP_ADDR)(Sub(D)
                                         D.T_ADDR_NAME.Text = Name : D.T_ADDR.Text = Street : D.T_ADDR_1.Text = Name & " dock" : D.K_SHIP.Checked = Def
                                         D.B_OK.PerformClick()
                                     End Sub, Sub() CType(C(F, "B_SHIP_ADD"), Button).PerformClick())
    End Sub

    <Fact>
    Public Sub MT_CUS_Ship_List_Picks_An_Address_And_A_New_Address_After_A_Delete_Takes_A_Free_Id()
        Dim Id As String = ""
        TestDb.WithRights("MT_CUS", {"tin_view", 1, "tin_add", 1, "tin_edit", 1, "tin_delete", 1},
            Sub()
                Try
                    Using F As New MT.MT_CUS
                        Dim L As Object = F
                        F.Show()
                        L.M_NEW.PerformClick()
                        C(F, "T_NAME_EN").Text = "Test H8" : C(F, "T_CUR").Text = "USD" : C(F, "T_PRICECODE").Text = "RETAIL"
                        AddShip(F, "Yard 1", "Street 1", True) : AddShip(F, "Yard 2", "Street 2", False) : AddShip(F, "Yard 3", "Street 3", False)
                        ' Ship To's list: Yard 1 picked, with its default flag on the check box.
                        TestDb.Answer(Sub() CType(C(F, "B_SHIP_LIST"), Button).PerformClick(), Function(W)
                                                                                                  Dim G As DataGridView = W.Controls.OfType(Of DataGridView).FirstOrDefault
                                                                                                  If G Is Nothing Then Return False
                                                                                                  G.CurrentCell = G.Rows.Cast(Of DataGridViewRow).Single(Function(R) CStr(R.Cells(1).Value) = "Yard 1").Cells(1)
                                                                                                  W.DialogResult = DialogResult.OK
                                                                                                  Return True
                                                                                              End Function)
                        Assert.Equal({"Yard 1", "Street 1", "True"}, {C(F, "T_ADDR_NAME").Text, C(F, "T_SHIP").Text, CType(C(F, "K_SHIP"), CheckBox).Checked.ToString})
                        ' Yard 1 deleted, then Yard 4 added: it must not take the id of Yard 3.
                        TestDb.Answer(Sub() CType(C(F, "B_SHIP_DEL"), Button).PerformClick())
                        AddShip(F, "Yard 4", "Street 4", False)
                        TestDb.CloseMessages(Sub() L.M_SAVE.PerformClick())
                        Id = C(F, "T_ID").Text
                    End Using
                    Assert.Equal("2 Yard 2,3 Yard 3,4 Yard 4", Convert.ToString(TestDb.Scalar("SELECT GROUP_CONCAT(CONCAT(var_id, ' ', var_name) ORDER BY var_name) FROM dorvolio_mt_ship_addr WHERE var_type = 'MT-CUS' AND var_num = '" & Id & "'")))
                Finally
                    CustomModule.DeleteTable("dorvolio_mt_cus", {"var_id", "=", Id})
                    CustomModule.DeleteTable("dorvolio_mt_ship_addr", {"var_num", "=", Id, "AND", "var_type", "=", "MT-CUS"})
                End Try
            End Sub)
    End Sub

    <Fact>
    Public Sub MT_EMP_Saves_An_Employee_With_Its_Ship_Address_And_Reopens_It()
        AddWithShipAddressAndReopen(Of MT.MT_EMP)("MT_EMP", "dorvolio_mt_emp", 0, "T_NAME_EN", {})
    End Sub

    <Fact>
    Public Sub MT_ITE_Saves_An_Item_With_Two_UOMs_And_A_Price_Reopens_It_And_Keeps_Its_Price_History()
        Dim Id As String = ""
        CustomModule.InsertTable("dorvolio_mt_uom", "var_id", "TU1", "var_name", "Unit", "tin_inactive", 0)
        CustomModule.InsertTable("dorvolio_mt_uom", "var_id", "TU2", "var_name", "Box", "tin_inactive", 0)
        TestDb.WithRights("MT_ITE", {"tin_view", 1, "tin_add", 1, "tin_edit", 1, "tin_delete", 1},
            Sub()
                Try
                    Using F As New MT.MT_ITE
                        F.Show()
                        F.M_NEW.PerformClick()
                        F.T_NAME_EN.Text = "Test Item I11" : F.C_TYPE.Text = "Inventory Part" : F.T_UOM.Text = "TU1"
                        F.DGV1.Rows.Add("TU2", 10)
                        TestDb.CloseMessages(Sub() F.M_SAVE.PerformClick())
                        CType(C(F, "DGV3"), DataGridView).Rows.Add("RETAIL", "TU2", "USD", 45)
                        TestDb.CloseMessages(Sub() F.M_SAVE.PerformClick())
                        Id = F.T_ID.Text
                    End Using
                    Using F As New MT.MT_ITE
                        F.Show()
                        CustomModule.ARR_INDEX(3) = CustomModule.INDEX_NUM("dorvolio_mt_ite", Id, "")
                        F.B_N.PerformClick()
                        Assert.Equal({"TU2", "10"}, {F.DGV1(0, 0).Value, CDec(F.DGV1(1, 0).Value).ToString("0")})
                        Dim P As DataGridViewRow = CType(C(F, "DGV3"), DataGridView).Rows(0)
                        Assert.Equal({"RETAIL", "TU2", "USD", "45"}, {P.Cells(0).Value, P.Cells(1).Value, P.Cells(2).Value, CDec(P.Cells(3).Value).ToString("0")})
                        P.Cells(3).Value = 50
                        TestDb.CloseMessages(Sub() F.M_SAVE.PerformClick())
                    End Using
                    Assert.Equal("TU1 1,TU2 10", TestDb.Scalar("SELECT GROUP_CONCAT(var_uomid, ' ', dou_con + 0E0 ORDER BY var_uomid) FROM dorvolio_mt_ite_uom WHERE var_id = '" & Id & "'"))
                    Assert.Equal("45,50", TestDb.Scalar("SELECT GROUP_CONCAT(dou_price + 0E0 ORDER BY dou_price) FROM dorvolio_mt_ite_pri_his WHERE var_id = '" & Id & "'"))
                Finally
                    For Each T As String In {"dorvolio_mt_ite", "dorvolio_mt_ite_uom", "dorvolio_mt_ite_pri", "dorvolio_mt_ite_pri_his"}
                        CustomModule.DeleteTable(T, {"var_id", "=", Id})
                    Next
                    CustomModule.DeleteTable("dorvolio_mt_uom", {"var_id", "LIKE", "TU_"})
                End Try
            End Sub)
    End Sub

    <Fact>
    Public Sub MT_ITE_Clears_A_Wrong_Account_Code_Typed_After_Enter_In_The_UOM_Box()
        CustomModule.InsertTable("dorvolio_mt_uom", "var_id", "TU1", "var_name", "Unit", "tin_inactive", 0)
        CustomModule.InsertTable("dorvolio_mt_uom", "var_id", "TU2", "var_name", "Box", "tin_inactive", 0)
        TestDb.WithRights("MT_ITE", {"tin_view", 1, "tin_add", 1, "tin_edit", 1, "tin_delete", 1},
            Sub()
                Try
                    Using F As New MT.MT_ITE
                        F.Show()
                        F.M_NEW.PerformClick()
                        F.TextBox_KeyPress(F.T_UOM, New KeyPressEventArgs(ChrW(Keys.Enter)))
                        Dim IC As Control = C(F, "T_IC")
                        IC.Text = "NO-SUCH-ACC"
                        F.T_IC_Leave(IC, EventArgs.Empty)
                        Assert.Equal("", IC.Text)
                    End Using
                Finally
                    CustomModule.DeleteTable("dorvolio_mt_uom", {"var_id", "LIKE", "TU_"})
                End Try
            End Sub)
    End Sub

    <Fact>
    Public Sub MT_ITE_MAIN_Saves_A_Main_Item_With_Category_Products_Price_And_Range_And_Reopens_It()
        Dim Id As String = "", LastId As Object = TestDb.Scalar("SELECT int_lastid FROM dorvolio_sys_prefix WHERE var_modid = 'MT-ITE'")
        CustomModule.InsertTable("dorvolio_mt_uom", "var_id", "TMU", "var_name", "Main unit", "tin_inactive", 0)
        TestDb.WithRights("MT_ITE", {"tin_view", 1, "tin_add", 1, "tin_edit", 1, "tin_delete", 1},
            Sub()
                Try
                    Using F As New MT.MT_ITE_MAIN
                        F.Show()
                        F.M_NEW.PerformClick()
                        F.T_NAME_EN.Text = "Test Main I11" : F.T_UOM.Text = "TMU" : CType(C(F, "C_PREFIX"), ComboBox).SelectedValue = "MT-ITE"
                        CType(C(F, "R_1"), RadioButton).Checked = True
                        CType(C(F, "TV_1"), TreeView).Nodes.Cast(Of TreeNode).ToList.ForEach(Sub(N) N.Checked = True)
                        F.DGV1("Price", 1).Value = 12.5 : F.DGV1("Min Delivery", 1).Value = 2 : F.DGV1("Max Delivery", 1).Value = 8
                        TestDb.CloseMessages(Sub() F.M_SAVE.PerformClick())
                        Id = F.T_ID.Text
                    End Using
                    Using F As New MT.MT_ITE_MAIN
                        F.Show()
                        CustomModule.ARR_INDEX(41) = CustomModule.INDEX_NUM("sm_ite", Id, "")
                        F.B_N.PerformClick()
                        Assert.True(CType(C(F, "R_1"), RadioButton).Checked)
                        Assert.Equal("Large 12.5 2 8", String.Join(" ", {"Option", "Price", "Min Delivery", "Max Delivery"}.Select(Function(K) CStr(F.DGV1(K, 1).Value))))
                    End Using
                Finally
                    Dim Items As Object() = CustomModule.GetTable("sm_ite_det", "var_dorvolio_id", Nothing, {"var_web_id", "=", Id}, Nothing, Nothing).Rows.Cast(Of DataRow).Select(Function(R) R(0)).ToArray
                    For Each T As String In {"dorvolio_mt_ite", "dorvolio_mt_ite_uom", "dorvolio_mt_ite_pri"}
                        If Items.Length > 0 Then CustomModule.DeleteTable(T, {"var_id", "IN", Items})
                    Next
                    CustomModule.DeleteTable("sm_ite", {"var_id", "=", Id})
                    CustomModule.DeleteTable("sm_ite_det", {"var_web_id", "=", Id})
                    CustomModule.DeleteTable("sm_ite_attr", {"var_web_id", "=", Id})
                    CustomModule.UpdateTable("dorvolio_sys_prefix", {"var_modid", "=", "MT-ITE"}, "int_lastid", LastId)
                    CustomModule.DeleteTable("dorvolio_mt_uom", {"var_id", "=", "TMU"})
                End Try
            End Sub)
    End Sub

    ''' <summary>
    ''' Fills a new main item as above and runs Action(F, its coming id, Dir) with IMG_PATH set to an
    ''' empty temporary folder Dir; then removes the item and Dir.
    ''' </summary>
    Private Sub WithMainItem(Action As Action(Of MT.MT_ITE_MAIN, String, String))
        Dim Id As String = CStr(TestDb.Scalar("SELECT COALESCE(MAX(CAST(var_id AS UNSIGNED)), 0) + 1 FROM sm_ite"))
        Dim LastId As Object = TestDb.Scalar("SELECT int_lastid FROM dorvolio_sys_prefix WHERE var_modid = 'MT-ITE'")
        Dim Img As Object = TestDb.Scalar("SELECT var_name FROM dorvolio_sys_config WHERE var_id = 'IMG_PATH'")
        Dim Dir As String = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), "masters_main" & Guid.NewGuid.ToString("N"), "MT_ITE")).Parent.FullName
        CustomModule.UpdateTable("dorvolio_sys_config", {"var_id", "=", "IMG_PATH"}, "var_name", Dir)
        CustomModule.InsertTable("dorvolio_mt_uom", "var_id", "TMU", "var_name", "Main unit", "tin_inactive", 0)
        TestDb.WithRights("MT_ITE", {"tin_view", 1, "tin_add", 1, "tin_edit", 1, "tin_delete", 1},
            Sub()
                Try
                    Using F As New MT.MT_ITE_MAIN
                        F.Show()
                        F.M_NEW.PerformClick()
                        F.T_NAME_EN.Text = "Test Main I54" : F.T_UOM.Text = "TMU" : CType(C(F, "C_PREFIX"), ComboBox).SelectedValue = "MT-ITE"
                        CType(C(F, "R_1"), RadioButton).Checked = True
                        CType(C(F, "TV_1"), TreeView).Nodes.Cast(Of TreeNode).ToList.ForEach(Sub(N) N.Checked = True)
                        Action(F, Id, Dir)
                    End Using
                Finally
                    Dim Items As Object() = CustomModule.GetTable("sm_ite_det", "var_dorvolio_id", Nothing, {"var_web_id", "=", Id}, Nothing, Nothing).Rows.Cast(Of DataRow).Select(Function(R) R(0)).ToArray
                    For Each T As String In {"dorvolio_mt_ite", "dorvolio_mt_ite_uom", "dorvolio_mt_ite_pri"}
                        If Items.Length > 0 Then CustomModule.DeleteTable(T, {"var_id", "IN", Items})
                    Next
                    For Each T As String In {"sm_ite_det", "sm_ite_attr", "sm_ite_thumb"}
                        CustomModule.DeleteTable(T, {"var_web_id", "=", Id})
                    Next
                    CustomModule.DeleteTable("sm_ite", {"var_id", "=", Id})
                    CustomModule.UpdateTable("dorvolio_sys_prefix", {"var_modid", "=", "MT-ITE"}, "int_lastid", LastId)
                    CustomModule.DeleteTable("dorvolio_mt_uom", {"var_id", "=", "TMU"})
                    CustomModule.UpdateTable("dorvolio_sys_config", {"var_id", "=", "IMG_PATH"}, "var_name", Img)
                    IO.Directory.Delete(Dir, True)
                End Try
            End Sub)
    End Sub

    <Fact>
    Public Sub MT_ITE_MAIN_Save_Keeps_The_Pictures_Of_Another_Main_Item_Whose_Id_Begins_With_Its_Own()
        WithMainItem(Sub(F, Id, Dir)
                         Dim Other As String = IO.Path.Combine(Dir, "MT_ITE", "MAIN_ITEM_" & Id & "0_IT0001.png")
                         IO.File.WriteAllText(Other, "")
                         TestDb.CloseMessages(Sub() F.M_SAVE.PerformClick())
                         Assert.Equal(Id, F.T_ID.Text)
                         Assert.True(IO.File.Exists(Other))
                     End Sub)
    End Sub

    <Fact>
    Public Sub MT_ITE_MAIN_Save_After_Removing_A_Picture_Keeps_The_Products_Of_The_Main_Item()
        WithMainItem(Sub(F, Id, Dir)
                         TestDb.CloseMessages(Sub() F.M_SAVE.PerformClick())
                         IO.Directory.CreateDirectory(IO.Path.Combine(Dir, "product", Id))
                         Using Bm As New Bitmap(20, 20) : Bm.Save(IO.Path.Combine(Dir, "product", Id, "a.png"), Imaging.ImageFormat.Png) : End Using
                         CustomModule.ARR_INDEX(41) = CustomModule.INDEX_NUM("sm_ite", Id, "")
                         F.B_N.PerformClick()
                         F.Pic_Click(C(F, "FLP").Controls(0), EventArgs.Empty)
                         F.Event_ButtonRemoveClick(C(F, "B_REMOVE"), EventArgs.Empty)
                         TestDb.CloseMessages(Sub() F.M_SAVE.PerformClick())
                         Assert.NotEqual(0L, CLng(TestDb.Scalar("SELECT COUNT(*) FROM sm_ite_det WHERE var_web_id = '" & Id & "'")))
                         Assert.Empty(IO.Directory.GetFiles(IO.Path.Combine(Dir, "product", Id)))
                     End Sub)
    End Sub

    ''' <summary>Runs Action and answers each message box it shows with its Yes (or OK) button.</summary>
    Private Sub AnswerYes(Action As Action)
        Using Tm As New Timer With {.Interval = 300}
            AddHandler Tm.Tick, Sub()
                                    For Each Box As Form In Application.OpenForms.Cast(Of Form).Where(Function(W) W.Modal).ToList
                                        Dim Yes As Button = Box.Controls.OfType(Of Button).FirstOrDefault(Function(B) {"Yes", "OK"}.Contains(B.Text.Replace("&", "")))
                                        If Yes IsNot Nothing Then Yes.PerformClick() Else Box.Close()
                                    Next
                                End Sub
            Tm.Start()
            Action()
        End Using
    End Sub

    <Fact>
    Public Sub MT_CHA_KEY_Moves_A_Vendor_Code_With_Its_Ship_Address_And_Odd_Term()
        CustomModule.InsertTable("dorvolio_mt_ven", "var_id", "TK-I11A", "var_name", "Key I11")
        CustomModule.InsertTable("dorvolio_mt_ship_addr", "var_id", 1, "var_type", "MT-VEN", "var_num", "TK-I11A", "var_name", "Yard")
        CustomModule.InsertTable("dorvolio_mt_tem_odd", "var_id", "TK-ODD-I11", "var_type", "Vendor", "var_cusid", "TK-I11A")
        Try
            Using F As New MT.MT_CHA_KEY
                F.Param.Add("dorvolio_mt_ven") : F.Param.Add("var_venid")
                C(F, "T_OLD_ID").Text = "TK-I11A" : C(F, "T_NEW_ID").Text = "TK-I11B"
                F.Show()
                TestDb.CloseMessages(Sub() CType(C(F, "B_OK"), Button).PerformClick())
            End Using
            Assert.Equal("TK-I11B TK-I11B TK-I11B", TestDb.Scalar("SELECT CONCAT_WS(' ', (SELECT var_id FROM dorvolio_mt_ven WHERE var_name = 'Key I11'), " &
                "(SELECT var_num FROM dorvolio_mt_ship_addr WHERE var_name = 'Yard'), (SELECT var_cusid FROM dorvolio_mt_tem_odd WHERE var_id = 'TK-ODD-I11'))"))
        Finally
            CustomModule.DeleteTable("dorvolio_mt_ven", {"var_name", "=", "Key I11"})
            CustomModule.DeleteTable("dorvolio_mt_ship_addr", {"var_name", "=", "Yard"})
            CustomModule.DeleteTable("dorvolio_mt_tem_odd", {"var_id", "=", "TK-ODD-I11"})
        End Try
    End Sub

    <Fact>
    Public Sub MT_VEN_Refuses_To_Delete_A_Vendor_Named_On_A_Purchase_Order()
        CustomModule.InsertTable("dorvolio_mt_ven", "var_id", "TD-I11", "var_name", "Used I11", "var_cur", "USD")
        CustomModule.InsertTable("dorvolio_ap_po", "var_id", "TD-PO-I11", "var_venid", "TD-I11")
        TestDb.WithRights("MT_VEN", {"tin_view", 1, "tin_add", 1, "tin_edit", 1, "tin_delete", 1},
            Sub()
                Try
                    Using F As New MT.MT_VEN
                        F.Show()
                        CustomModule.ARR_INDEX(1) = CustomModule.INDEX_NUM("dorvolio_mt_ven", "TD-I11", "")
                        F.B_N.PerformClick()
                        AnswerYes(Sub() F.M_DELETE.PerformClick())
                    End Using
                    Assert.Equal(1, CInt(TestDb.Scalar("SELECT COUNT(*) FROM dorvolio_mt_ven WHERE var_id = 'TD-I11'")))
                Finally
                    CustomModule.DeleteTable("dorvolio_ap_po", {"var_id", "=", "TD-PO-I11"})
                    CustomModule.DeleteTable("dorvolio_mt_ven", {"var_id", "=", "TD-I11"})
                End Try
            End Sub)
    End Sub
End Class
