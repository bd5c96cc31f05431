Imports System.IO
Imports System.Reflection

''' <summary>
''' The helpers of the master forms: the customer picture copy, the main item's option labels and
''' its type tree.
''' </summary>
Public Class MTMastersTests

    <Fact>
    Public Sub FileMover_Copies_The_Staged_Picture_Under_The_Customer_Code_With_A_Thumbnail()
        Dim Root As String = Path.Combine(Path.GetTempPath(), "mtmasters" & Guid.NewGuid.ToString("N"))
        Dim Staged As String = Path.Combine(Root, "1.png"), Target As String = Path.Combine(Root, "MT_CUS")
        Directory.CreateDirectory(Path.Combine(Target, "thumb"))
        Using Bm As New Bitmap(200, 100)
            Bm.Save(Staged, Imaging.ImageFormat.Png)
        End Using
        Try
            Dim Mover As New MT.SaveInfo.FileMover With {.Info = New MT.SaveInfo With {.ProID = "C0001", .Image_Dir = Target}, .Con_Dir = Root}
            Mover.File_Move(Staged)
            Mover.File_Thumb(Staged)
            Assert.True(File.Exists(Path.Combine(Target, "C0001.png")))
            Using Thumb As New Bitmap(Path.Combine(Target, "thumb", "C0001.png"))
                Assert.Equal(New Size(75, 75), Thumb.Size)
            End Using
        Finally
            Directory.Delete(Root, True)
        End Try
    End Sub

    <Fact>
    Public Sub MyLable_Closed_By_Its_Mark_Leaves_The_Panel_And_Raises_MyLabelClosed()
        Using Panel As New FlowLayoutPanel
            Dim Label As New MT.MyLable With {.Text = "Red", .Tag = 3, .MyKey = 1}
            Panel.Controls.Add(Label)
            Dim Closed As Integer = 0
            AddHandler Label.MyLabelClosed, Sub() Closed += 1
            GetType(Control).GetMethod("OnMouseClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Label, {New MouseEventArgs(MouseButtons.Left, 1, Label.Width - 4, 5, 0)})
            Assert.Equal(1, Closed)
            Assert.Empty(Panel.Controls)
        End Using
    End Sub

    <Fact>
    Public Sub TreeBuilder_Makes_Check_Box_Nodes_Named_By_Id_And_Tagged_With_The_Name()
        Using Tree As New TreeView
            Dim Builder As New MT.MT_ITE_MAIN.TreeBuilder
            Tree.Nodes.Add(Builder.BuildNode(1, 2, "Red", Tree))
            Tree.Nodes.Add(Builder.BuildNode(2, 3, "Blue", Tree))
            Assert.True(Tree.CheckBoxes)
            Assert.Equal("Blue", Tree.Nodes("3").Text)
            Assert.Equal("Red", Tree.Nodes("2").Tag)
        End Using
    End Sub

    ''' <summary>The control Name of form F (the designers declare them Friend) and an item of its menu.</summary>
    Private Function C(F As Form, Name As String) As Control
        Return F.Controls.Find(Name, True)(0)
    End Function

    Private Function Item(F As Form, Name As String) As ToolStripItem
        Return CType(C(F, "MAIN"), MenuStrip).Items(Name)
    End Function

    <Fact>
    Public Sub FL_USER_PRO_PRI_2_Edit_Reopens_A_Saved_Layout_With_Its_Options_And_Signatures()
        TestDb.Connect()
        Dim Seen As String = ""
        Try
            Using F As New MT.FL_USER_PRO_PRI_2 With {.ModuleID = "AP-PO", .ModuleName = "Purchase Order", .RoleID = 1}
                F.Show()
                ' New: a layout named, on A5 with a letter head, its first signature line renamed.
                TestDb.Answer(Sub() Item(F, "M_NEW").PerformClick(), Function(W)
                                                                        If Not TypeOf W Is Reports.RPT_IN Then Return False
                                                                        W.BeginInvoke(Sub()
                                                                                          C(W, "C_PRO_PRINT").Text = "T24 Layout"
                                                                                          CType(C(W, "C_PAPER"), ComboBox).SelectedIndex = 1 : CType(C(W, "C_HEADER"), ComboBox).SelectedIndex = 2
                                                                                          CType(C(W, "DGV"), DataGridView).Rows(0).Cells(1).Value = "Ordered by"
                                                                                          Item(W, "M_SAVE").PerformClick()
                                                                                      End Sub)
                                                                        Return True
                                                                    End Function)
                ' Edit on the saved layout, which the list selects after the save (users may not change it).
                TestDb.Answer(Sub() Item(F, "M_EDIT").PerformClick(), Function(W)
                                                                         If TypeOf W Is Reports.RPT_IN Then Seen = String.Join(" ", C(W, "C_PRO_PRINT").Text, CType(C(W, "C_PAPER"), ComboBox).SelectedIndex,
                                                                                                                               CType(C(W, "C_HEADER"), ComboBox).SelectedIndex, CType(C(W, "DGV"), DataGridView).Rows(0).Cells(1).Value,
                                                                                                                               CType(C(W, "K_PRO_PRINT"), CheckBox).Checked)
                                                                         Return False
                                                                     End Function)
            End Using
            Assert.Equal("T24 Layout 1 2 Ordered by False", Seen)
        Finally
            Dim Lines As Object() = CustomModule.GetTable("dorvolio_sys_pro_pri_2", "int_line", Nothing, {"var_modid", "=", "AP-PO", "AND", "var_name", "=", "T24 Layout"}, Nothing, Nothing).Rows.Cast(Of DataRow).Select(Function(R) R(0)).ToArray
            If Lines.Length > 0 Then CustomModule.DeleteTable("dorvolio_sys_sign", {"var_id", "=", "AP-PO", "AND", "int_line", "IN", Lines})
            CustomModule.DeleteTable("dorvolio_sys_pro_pri_2", {"var_modid", "=", "AP-PO", "AND", "var_name", "=", "T24 Layout"})
        End Try
    End Sub

    <Fact>
    Public Sub FL_USER_PRO_PRI_1_Saving_One_Module_Keeps_The_Layouts_Of_The_Others()
        TestDb.Connect()
        Dim Clean = Sub()
                        CustomModule.DeleteTable("dorvolio_user_pro_pri", {"int_id", "=", 908})
                        CustomModule.DeleteTable("dorvolio_sys_pro_pri_2", {"int_line", "IN", New Object() {9081, 9082}})
                    End Sub
        Clean()
        CustomModule.InsertTable("dorvolio_sys_pro_pri_2", "var_modid", "AP-PO", "int_line", 9081, "var_name", "T8 Order")
        CustomModule.InsertTable("dorvolio_sys_pro_pri_2", "var_modid", "AR-IN", "int_line", 9082, "var_name", "T8 Invoice")
        CustomModule.InsertTable("dorvolio_user_pro_pri", "int_id", 908, "int_line", 9081, "var_modid", "AP-PO")
        CustomModule.InsertTable("dorvolio_user_pro_pri", "int_id", 908, "int_line", 9082, "var_modid", "AR-IN")
        Try
            Using F As New MT.FL_USER_PRO_PRI_1
                C(F, "T_NAME").Tag = 908
                F.Show()
                ' The layouts of Purchase Order are opened from the lookup button of its template cell and kept as they are.
                Dim G As DataGridView = C(F, "DGV1")
                Dim R As DataGridViewRow = G.Rows.Cast(Of DataGridViewRow).Single(Function(X) CStr(X.Cells(0).Value) = "AP-PO")
                G.CurrentCell = R.Cells(2)
                TestDb.Answer(Sub() F.MyButton_Click(CType(G, CustomClass.CustomDataGridView).att_Button, EventArgs.Empty), Function(W)
                                                                                                                                If Not TypeOf W Is MT.FL_USER_PRO_PRI_2 Then Return False
                                                                                                                                W.BeginInvoke(Sub() Item(W, "M_DONE").PerformClick())
                                                                                                                                Return True
                                                                                                                            End Function)
            End Using
            Assert.Equal("AP-PO 9081,AR-IN 9082", Convert.ToString(TestDb.Scalar("SELECT GROUP_CONCAT(CONCAT(var_modid, ' ', int_line) ORDER BY var_modid) FROM dorvolio_user_pro_pri WHERE int_id = 908")))
        Finally
            Clean()
        End Try
    End Sub

    <Fact>
    Public Sub FL_USER_PRO_PRI_2_Shows_Its_Default_And_System_Template_Columns_On_The_Grid()
        TestDb.Connect()
        Using F As New MT.FL_USER_PRO_PRI_2 With {.ModuleID = "AR-IN", .ModuleName = "Sales Invoice", .RoleID = 1}
            F.Show() : Application.DoEvents()
            Dim G As DataGridView = C(F, "DGV1")
            ' The last of them ends inside the grid, so the ticks can be reached.
            Assert.InRange(G.GetColumnDisplayRectangle(3, False).Right, 1, G.DisplayRectangle.Right)
        End Using
    End Sub

    <Fact>
    Public Sub List_Window_Last_Page_After_Another_List_Window_Opens_Still_Lists_Its_Own_Rows()
        TestDb.Connect()
        CustomModule.InsertTable("dorvolio_mt_emp_gro", "var_id", "TPG", "var_name", "Paged group", "tin_inactive", 0)
        Try
            Using F As New MT.MT_EMP_GRO, Cur As New MT.MT_CUR
                F.Show()
                CType(C(F, "MAIN_1"), ToolStrip).Items("B_L").PerformClick()
                Dim Codes = CType(C(F, "DGV"), DataGridView).Rows.Cast(Of DataGridViewRow).Select(Function(R) CStr(R.Cells(0).Value)).ToList
                Assert.Contains("TPG", Codes)
                Assert.DoesNotContain("USD", Codes)
            End Using
        Finally
            CustomModule.DeleteTable("dorvolio_mt_emp_gro", {"var_id", "=", "TPG"})
        End Try
    End Sub
End Class
