''' <summary>
''' The File menu jobs behind the start, through their forms: the rights a role is given
''' in FL_USER_PER, then enforced; the user list's copy, delete and protected Administrator; a new company (LOGIN's List).
''' </summary>
Public Class StartJobsTests
    Public Sub New()
        TestDb.Connect()
    End Sub

    <Fact>
    Public Sub FL_USER_PER_Rights_Are_Enforced_By_MyPermission()
        Dim Role As Object = 0
        InsertTable("dorvolio_user", "var_id", "T_CLERK", "var_name", "Clerk", "tin_inactive", 0)
        Try
            Using P As New MT.FL_USER_PER With {.Action = MT.FL_USER_PER.Mode.ADD}
                Find(P, "T_NAME").Tag = 0 : Find(P, "T_NAME").Text = "T_ROLE"
                P.Show()
                CType(Find(P, "DGV1"), DataGridView).Rows.Cast(Of DataGridViewRow).First(Function(r) r.Cells("var_modid").Value = "FL_USER_LIST").Cells(4).Value = True
                Answer(Sub() Menu(P, "M_SAVE"))
                Role = Find(P, "T_NAME").Tag
            End Using
            InsertTable("dorvolio_user_role", "var_id", "T_CLERK", "int_id", Role)
            CustomModule.UID = "T_CLERK"
            Assert.False(MyPermission(FrmRep.Frm, Permission.Display, "FL_USER_LIST"))
            Answer(Sub() Assert.True(MyPermission(FrmRep.Frm, Permission.Add, "FL_USER_LIST")))
        Finally
            TestDb.Connect()
            ExecuteProcedue("DORVOLIO_PRO_EXC_FL_USER_DEL", "P1", "USER", "P2", "T_CLERK")
            ExecuteProcedue("DORVOLIO_PRO_EXC_FL_USER_DEL", "P1", "ROLE", "P2", Role)
        End Try
    End Sub

    <Fact>
    Public Sub FL_USER_LIST_Copies_With_The_Password_And_Deletes_But_Not_ADMIN()
        InsertTable("dorvolio_user", "var_id", "T_SRC", "var_name", "Source", "var_pwd", New DORVOLIOSecurity().MyEnc("[T_SRC]pw1"), "tin_inactive", 0)
        Try
            Using L As New MT.FL_USER_LIST
                L.Show()
                Dim Grid As DataGridView = Find(L, "DGV1")
                Dim Pick = Sub(ID As String) Grid.CurrentCell = Grid.Rows.Cast(Of DataGridViewRow).First(Function(r) r.Cells(0).Value = ID).Cells(1)
                Pick("ADMIN")
                Answer(Sub() Menu(L, "M_DELETE"))
                Pick("T_SRC")
                Answer(Sub() Menu(L, "M_DUP"), Function(W)
                                                   Dim U As MT.FL_USER = TryCast(W, MT.FL_USER)
                                                   If U IsNot Nothing Then U.BeginInvoke(Sub()
                                                                                            U.T_ID.Text = "T_COPY"
                                                                                            U.M_SAVE.PerformClick()
                                                                                        End Sub)
                                                   Return U IsNot Nothing
                                               End Function)
                Using Login As New DORVOLIO.LOGIN
                    Answer(Sub() Assert.True(Login.CheckUser("T_COPY", "pw1")))
                End Using
                TestDb.Connect()
                Pick("T_COPY")
                Answer(Sub() Menu(L, "M_DELETE"))
            End Using
            Assert.True(Exist("dorvolio_user", "var_id", {"var_id", "=", "ADMIN"}, Nothing, False))
            Assert.False(Exist("dorvolio_user", "var_id", {"var_id", "=", "T_COPY"}, Nothing, False))
        Finally
            TestDb.Connect()
            ExecuteProcedue("DORVOLIO_PRO_EXC_FL_USER_DEL", "P1", "USER", "P2", "T_SRC")
            ExecuteProcedue("DORVOLIO_PRO_EXC_FL_USER_DEL", "P1", "USER", "P2", "T_COPY")
        End Try
    End Sub

    <Fact>
    Public Sub New_Company_Imports_The_Company_Template_Into_Its_Own_Database()
        ' MT_COM_ADD as MT_COM_LIST's New opens it once the licence check lets it, at LOGIN (main database).
        CustomModule.Custom_Database = ""
        Dim Db As String = Nothing
        ' The template the build puts beside the program, where MT_COM_ADD reads it.
        Dim Template As String = IO.Path.Combine(Application.StartupPath, "lab_dorvolio.sql")
        IO.File.Copy(IO.Path.Combine(IO.Path.GetDirectoryName(GetType(StartJobsTests).Assembly.Location), "lab_dorvolio.sql"), Template, True)
        Try
            Using F As New Backup.MT_COM_ADD With {.Action = Backup.MT_COM_ADD.Mode.ADD}
                Dim Result As DialogResult
                Dim Texts As List(Of String) = Answer(Sub() Result = F.ShowDialog(),
                                                      Function(W)
                                                          If W IsNot F Then Return False
                                                          Find(F, "T_NAME").Text = "T_COMPANY"
                                                          CType(Find(F, "B_OK"), Button).PerformClick()
                                                          Return True
                                                      End Function)
                Db = F.NewDatabase
                Assert.Equal(DialogResult.OK, Result)
                Assert.Contains("The new company was successfully created.", Texts)
            End Using
            Assert.True(Exist("dorvolio_sys_com", "var_id", {"var_id", "=", Db, "AND", "var_name", "=", "T_COMPANY"}, Nothing, False))
            CustomModule.Custom_Database = Db
            Assert.Equal("Discount Allowed", GetProcedure("DORVOLIO_PRO_DIALOG_MT_ACC", "P1", "4200", "P2", "TRUE").Tables(0)(0)(1))
        Finally
            CustomModule.Custom_Database = ""
            If Db IsNot Nothing Then
                DeleteTable("dorvolio_sys_com", {"var_id", "=", Db})
                Using Con As New MySql.Data.MySqlClient.MySqlConnection(CompanyConString()), Cmd As New MySql.Data.MySqlClient.MySqlCommand("DROP DATABASE IF EXISTS `" & Db & "`", Con)
                    Con.Open() : Cmd.ExecuteNonQuery()
                End Using
            End If
            IO.File.Delete(Template)
            TestDb.Connect()
        End Try
    End Sub

    Private Function Find(Frm As Form, Name As String) As Control
        Return Frm.Controls.Find(Name, True)(0)
    End Function

    Private Sub Menu(Frm As Form, Item As String)
        CType(Find(Frm, "MAIN"), MenuStrip).Items(Item).PerformClick()
    End Sub
End Class
