''' <summary>
''' The rules of the masters and settings windows of 011_MT, run against the test company
''' database as the user ADMIN (role 1).
''' </summary>
Public Class MTTests
    Public Sub New()
        TestDb.Connect()
    End Sub

    ''' <summary>Grants role 1 every right on form FormID while Action runs.</summary>
    Private Sub WithRights(FormID As String, Action As Action)
        TestDb.WithRights(FormID, {"tin_view", 1, "tin_add", 1, "tin_edit", 1, "tin_delete", 1}, Action)
    End Sub

    <Fact>
    Public Sub MT_PRI_COD_Refuses_A_Price_Code_That_Exists()
        CustomModule.DeleteTable("dorvolio_mt_pri_cod", {"var_id", "=", "TPC1"})
        WithRights("MT_PRI_COD", Sub()
                                     Using F As New MT.MT_PRI_COD
                                         F.Show()
                                         For Each Name As String In {"First", "Second"}
                                             F.T_ID.Text = "TPC1" : F.T_NAME.Text = Name
                                             TestDb.CloseMessages(Sub() F.M_SAVE.PerformClick())
                                         Next
                                         Assert.Equal("TPC1", F.T_ID.Text)
                                     End Using
                                 End Sub)
        Try
            Dim Dt As DataTable = CustomModule.GetTable("dorvolio_mt_pri_cod", "var_name", Nothing, {"var_id", "=", "TPC1"}, Nothing, Nothing)
            Assert.Equal({"First"}, Dt.Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0))))
        Finally
            CustomModule.DeleteTable("dorvolio_mt_pri_cod", {"var_id", "=", "TPC1"})
        End Try
    End Sub

    <Fact>
    Public Sub MT_LOC_Keeps_One_Default_Location()
        Dim Before As Object() = CustomModule.GetTable("dorvolio_mt_loc", "var_id", Nothing, {"tin_default", "=", 1}, Nothing, Nothing).Rows.Cast(Of DataRow).Select(Function(r) r(0)).ToArray
        WithRights("MT_LOC", Sub()
                                 Using F As New MT.MT_LOC
                                     F.Show()
                                     For Each Id As String In {"TLOC1", "TLOC2"}
                                         F.T_ID.Text = Id : F.T_NAME.Text = Id : F.K_DEF.Checked = True
                                         TestDb.CloseMessages(Sub() F.M_SAVE.PerformClick())
                                     Next
                                 End Using
                             End Sub)
        Try
            Assert.Equal({"TLOC2"}, CustomModule.GetTable("dorvolio_mt_loc", "var_id", Nothing, {"tin_default", "=", 1}, Nothing, Nothing).Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0))))
        Finally
            CustomModule.DeleteTable("dorvolio_mt_loc", {"var_id", "IN", New String() {"TLOC1", "TLOC2"}})
            If Before.Length > 0 Then CustomModule.UpdateTable("dorvolio_mt_loc", {"var_id", "IN", Before}, "tin_default", 1)
        End Try
    End Sub

    <Fact>
    Public Sub MT_HOL_Takes_One_Holiday_A_Day()
        CustomModule.DeleteTable("dorvolio_mt_hol", {"dat_date", "=", #1/1/2031#})
        Try
            Using F As New MT.MT_HOL
                F.Show()
                For Each Name As String In {"New Year", "Again"}
                    F.M_NEW.PerformClick()
                    F.D_DATE.Value = #1/1/2031# : F.T_NAME.Text = Name
                    TestDb.CloseMessages(Sub() F.M_SAVE.PerformClick())
                Next
            End Using
            Dim Dt As DataTable = CustomModule.GetTable("dorvolio_mt_hol", "var_name", Nothing, {"dat_date", "=", #1/1/2031#}, Nothing, Nothing)
            Assert.Equal({"New Year"}, Dt.Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0))))
        Finally
            CustomModule.DeleteTable("dorvolio_mt_hol", {"dat_date", "=", #1/1/2031#})
        End Try
    End Sub

    <Fact>
    Public Sub MT_PREFIX_Refuses_A_Next_Number_Longer_Than_Its_Digits()
        CustomModule.DeleteTable("dorvolio_sys_prefix", {"var_modid", "=", "T-PFX"})
        CustomModule.InsertTable("dorvolio_sys_prefix", "var_modid", "T-PFX", "var_id", "T", "int_length", 3, "int_lastid", 5)
        Dim LastId = Function() CInt(CustomModule.GetTable("dorvolio_sys_prefix", "int_lastid", Nothing, {"var_modid", "=", "T-PFX"}, Nothing, Nothing)(0)(0))
        Try
            WithRights("MT_PREFIX", Sub()
                                        Using F As New MT.MT_PREFIX
                                            F.Show()
                                            Dim Row As DataGridViewRow = F.DGV.Rows.Cast(Of DataGridViewRow).Single(Function(r) CStr(r.Cells(0).Value) = "T-PFX")
                                            Row.Cells(3).Value = 1000
                                            TestDb.CloseMessages(Sub() F.M_SAVE.PerformClick())
                                            Assert.Equal(5, LastId())
                                            Row.Cells(3).Value = 999
                                            TestDb.CloseMessages(Sub() F.M_SAVE.PerformClick())
                                            Assert.Equal(999, LastId())
                                        End Using
                                    End Sub)
        Finally
            CustomModule.DeleteTable("dorvolio_sys_prefix", {"var_modid", "=", "T-PFX"})
        End Try
    End Sub

    <Fact>
    Public Sub MT_UPLOAD_Lists_A_File_Attached_To_A_Record()
        Dim Source As String = IO.Path.Combine(IO.Path.GetTempPath(), "mt_upload_note.txt")
        IO.File.WriteAllText(Source, "note")
        Using F As New MT.MT_UPLOAD
            F.Param.Add("MT_TEST") : F.Param.Add("T1")
            Try
                F.Show()
                F.AddFiles({Source})
                Assert.Equal({"mt_upload_note.txt"}, F.DGV.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(0).Value)))
                Dim Menu As New ToolStripMenuItem
                CustomModule.MyAttachFile("MT_TEST\T1", "", Menu)
                Assert.StartsWith("1 file", Menu.ToolTipText)
            Finally
                IO.Directory.Delete(IO.Path.GetDirectoryName(F.Folder), True)
                IO.File.Delete(Source)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub FL_USER_Stores_The_Password_That_FL_CHA_PWD_Accepts()
        CustomModule.DeleteTable("dorvolio_user", {"var_id", "=", "TUSR1"})
        CustomModule.DeleteTable("dorvolio_user_role", {"var_id", "=", "TUSR1"})
        Try
            Using F As New MT.FL_USER With {.Action = MT.FL_USER.Mode.ADD}
                F.Show()
                F.T_ID.Text = "TUSR1" : F.T_NAME.Text = "Test user" : F.T_PWD.Text = "s3cret" : F.T_PWD_CON.Text = "s3cret"
                F.CL_ROLE.SetItemChecked(F.CL_ROLE.Items.IndexOf("Administrator"), True)
                TestDb.CloseMessages(Sub() F.M_SAVE.PerformClick())
            End Using
            CustomModule.UID = "TUSR1"
            WithRights("FL_CHA_PWD", Sub()
                                         Using P As New PRIRONOR.FL_CHA_PWD
                                             P.Show()
                                             For Each Box In {"T_PWD_OLD|s3cret", "T_PWD_NEW|n3w", "T_PWD_CON|n3w"}
                                                 P.Controls.Find(Box.Split("|"c)(0), True)(0).Text = Box.Split("|"c)(1)
                                             Next
                                             TestDb.CloseMessages(Sub() CType(P.Controls.Find("B_OK", True)(0), Button).PerformClick())
                                         End Using
                                     End Sub)
            Dim Pwd As Object = CustomModule.GetTable("dorvolio_user", "var_pwd", Nothing, {"var_id", "=", "TUSR1"}, Nothing, Nothing)(0)(0)
            Assert.Equal("[TUSR1]n3w", New DORVOLIOSecurity().MyDec(Pwd))
        Finally
            TestDb.Connect()
            CustomModule.DeleteTable("dorvolio_user", {"var_id", "=", "TUSR1"})
            CustomModule.DeleteTable("dorvolio_user_role", {"var_id", "=", "TUSR1"})
        End Try
    End Sub

    <Fact>
    Public Sub MT_ITE_MAIN_Save_Tells_Of_A_Product_Picture_It_Could_Not_Write()
        Dim LastId As Object = TestDb.Scalar("SELECT int_lastid FROM dorvolio_sys_prefix WHERE var_modid = 'MT-ITE'")
        Dim Img As Object = TestDb.Scalar("SELECT var_name FROM dorvolio_sys_config WHERE var_id = 'IMG_PATH'")
        Dim Dir As String = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), "mt_main" & Guid.NewGuid.ToString("N"))).FullName
        Dim IconFile As String = IO.Path.Combine(Dir, "pic.ico"), Id As String = ""
        Using S As IO.Stream = IO.File.Create(IconFile) : SystemIcons.Application.Save(S) : End Using
        CustomModule.UpdateTable("dorvolio_sys_config", {"var_id", "=", "IMG_PATH"}, "var_name", Dir)
        CustomModule.InsertTable("dorvolio_mt_uom", "var_id", "TMU5", "var_name", "Main unit", "tin_inactive", 0)
        Try
            ' An icon has no encoder to write it with, so the product's picture cannot be saved.
            Using F As New MT.MT_ITE_MAIN, Pic As Image = Image.FromFile(IconFile)
                F.Show()
                F.M_NEW.PerformClick()
                F.T_NAME_EN.Text = "Test Main M28" : F.T_UOM.Text = "TMU5" : CType(F.Controls.Find("C_PREFIX", True)(0), ComboBox).SelectedValue = "MT-ITE"
                CType(F.Controls.Find("R_1", True)(0), RadioButton).Checked = True
                CType(F.Controls.Find("TV_1", True)(0), TreeView).Nodes(0).Checked = True
                F.DGV1("Image", 0).Value = Pic
                Dim Texts As List(Of String) = TestDb.Answer(Sub() F.M_SAVE.PerformClick(), CloseAll:=True)
                Id = F.T_ID.Text
                Assert.Equal(2, Texts.Count)
                Assert.EndsWith("saved successfully.", Texts(1))
                Assert.Equal("", TestDb.Scalar("SELECT var_img FROM dorvolio_mt_ite WHERE var_mainid = '" & Id & "'"))
            End Using
        Finally
            CustomModule.DeleteTable("dorvolio_mt_ite", {"var_mainid", "=", Id})
            For Each T As String In {"sm_ite_det", "sm_ite_attr"}
                CustomModule.DeleteTable(T, {"var_web_id", "=", Id})
            Next
            CustomModule.DeleteTable("sm_ite", {"var_id", "=", Id})
            CustomModule.DeleteTable("dorvolio_mt_ite_uom", {"var_uomid", "=", "TMU5"})
            CustomModule.DeleteTable("dorvolio_mt_uom", {"var_id", "=", "TMU5"})
            CustomModule.UpdateTable("dorvolio_sys_prefix", {"var_modid", "=", "MT-ITE"}, "int_lastid", LastId)
            CustomModule.UpdateTable("dorvolio_sys_config", {"var_id", "=", "IMG_PATH"}, "var_name", Img)
            IO.Directory.Delete(Dir, True)
        End Try
    End Sub
End Class
