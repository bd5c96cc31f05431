Imports CustomClass.CustomModule
''' <summary>
''' The Setting menu, company information and chart of accounts (011_MT) through their own forms
''' against the test company database as ADMIN, and the rules they rest on: prefix numbering, the
''' lock of a period, the refusal to delete what is in use and the rounding to a currency's
''' decimals. Test rows use codes starting with T and are removed again.
''' </summary>
Public Class SettingsJobsTests
    Public Sub New()
        TestDb.Connect()
        If F Is Nothing Then F = New Form With {.IsMdiContainer = True}
    End Sub

    ''' <summary>Control or menu item Name of Frm, Friend or Public.</summary>
    Private Shared Function M(Frm As Object, Name As String) As Object
        Return Frm.GetType.GetProperty(Name, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic).GetValue(Frm)
    End Function

    ''' <summary>Texts of the messages the last Click closed.</summary>
    Private Shared ReadOnly Said As New List(Of String)

    ''' <summary>Clicks Name of Frm, answering Yes to its questions and closing its other messages.</summary>
    Private Shared Sub Click(Frm As Object, Name As String)
        Said.Clear()
        Using T As New Timer With {.Interval = 200}
            AddHandler T.Tick, Sub()
                                   For Each Box As Form In Application.OpenForms.Cast(Of Form).Where(Function(W) W.Modal).ToList
                                       Said.Add(NullOK(Box.GetType.GetField("msgbox_text", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)?.GetValue(Box)))
                                       Dim Yes = Box.Controls.OfType(Of Button).FirstOrDefault(Function(B) B.Text.Replace("&", "") = "Yes")
                                       If Yes Is Nothing Then Box.Close() Else Yes.PerformClick()
                                   Next
                               End Sub
            T.Start()
            M(Frm, Name).PerformClick()
        End Using
    End Sub

    Private Shared Function Value(Table As String, Column As String, ParamArray Where() As Object) As Object
        Dim Dt As DataTable = GetTable(Table, Column, Nothing, If(Where.Length = 0, Nothing, Where), Nothing, Nothing)
        Return If(Dt.Rows.Count = 0, Nothing, Dt.Rows(0)(0))
    End Function

    ''' <summary>The grid row of Frm whose first cell is ID, made the selected and current row.</summary>
    Private Shared Function Row(Frm As Object, ID As String, Optional Grid As String = "DGV") As DataGridViewRow
        Dim G As DataGridView = M(Frm, Grid)
        Dim R As DataGridViewRow = G.Rows.Cast(Of DataGridViewRow).Single(Function(X) NullOK(X.Cells(0).Value) = ID)
        G.ClearSelection() : R.Selected = True : G.CurrentCell = R.Cells(0)
        Return R
    End Function

    <Fact>
    Public Sub MT_GEN_SET_Saves_Leasing_And_Image_Path_And_MT_PENALTY_A_Penalty()
        Dim Saved As DataTable = GetTable("dorvolio_sys_config", "var_id, var_name", Nothing, {"var_id", "IN", New String() {"IMG_PATH", "EXC_SATURDAY", "EXC_SD_INTEREST"}}, Nothing, Nothing)
        Dim Dir As String = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), "settings_img")).FullName
        Try
            Using S As New MT.MT_GEN_SET
                S.Show()
                M(S, "T_PATH").Text = Dir : M(S, "K_SAT").Checked = True
                M(S, "C_ACTUAL_1").SelectedIndex = 1 : M(S, "C_ACTUAL_2").Text = "360"
                Click(S, "M_SAVE")
            End Using
            Assert.Equal({Dir, "TRUE", "360"}, {"IMG_PATH", "EXC_SATURDAY", "EXC_SD_INTEREST"}.Select(Function(K) CStr(Value("dorvolio_sys_config", "var_name", "var_id", "=", K))))
            Using P As New MT.MT_PENALTY
                P.Show()
                M(P, "T_NAME").Text = "T Late" : M(P, "C_TYPE").SelectedIndex = 0 : P.T_RATE.T_1.Text = "2" : P.T_DAY.T_1.Text = "30"
                Click(P, "M_SAVE")
            End Using
            Assert.Equal(2.0, ToDouble(Value("dorvolio_mt_penalty", "dou_rate", "var_name", "=", "T Late")))
        Finally
            For Each R As DataRow In Saved.Rows
                UpdateTable("dorvolio_sys_config", {"var_id", "=", R(0)}, "var_name", R(1))
            Next
            DeleteTable("dorvolio_mt_penalty", {"var_name", "=", "T Late"})
        End Try
    End Sub

    <Fact>
    Public Sub MT_GEN_SET_Stays_Open_When_Saving_On_Close_Fails()
        Using S As New MT.MT_GEN_SET
            S.Show()
            M(S, "T_PATH").Text = IO.Path.Combine(IO.Path.GetTempPath(), "no_such_dir")
            CType(M(S, "DGV1"), DataGridView).Rows(0).Cells(1).Value = "T-NONE"
            Click(S, "M_CLOSE")
            Assert.Contains("Directory not found.", Said)
            Assert.False(S.IsDisposed)
            Assert.True(S.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub MT_CUR_Adds_A_Currency_With_Decimals_And_MT_EXC_RAT_Sets_Its_Rates()
        Dim Tables As String() = {"dorvolio_mt_cur", "dorvolio_mt_cur_rate", "dorvolio_sys_decimal"}
        Dim Clean = Sub() Tables.ToList.ForEach(Sub(T) DeleteTable(T, {"var_id", "=", "TSC"}))
        Clean()
        Try
            Using C As New MT.MT_CUR
                C.Show()
                M(C, "T_ID").Text = "TSC" : M(C, "T_NAME").Text = "Test Coin" : M(C, "C_TYPE").SelectedIndex = 0
                Click(C, "M_SAVE")
                Row(C, "TSC").Cells(2).Value = "T"
                Click(C, "M_SAVE")
            End Using
            Assert.Equal("T", Value("dorvolio_mt_cur", "var_symbol", "var_id", "=", "TSC"))
            Assert.NotNull(Value("dorvolio_sys_decimal", "int_amt", "var_id", "=", "TSC"))
            Using R As New MT.MT_EXC_RAT
                R.Param.Add("TSC")
                R.Show()
                For I As Integer = 1 To 4 : R.C_LIST.SetItemChecked(I, True) : Next
                R.D_DATE.Value = #1/5/2031# : R.T_RATE.T_1.Text = "4000"
                Click(R, "B_OK")
            End Using
            Dim Rates As DataTable = GetTable("dorvolio_mt_cur_rate", "var_modid, dou_rate, dou_rate1", "var_modid", {"var_id", "=", "TSC"}, Nothing, Nothing)
            Assert.Equal({"AP", "AR", "GL", "POS"}, Rates.Rows.Cast(Of DataRow).Select(Function(X) CStr(X(0))))
            Assert.All(Rates.Rows.Cast(Of DataRow), Sub(X) Assert.Equal(0.00025, ToDouble(X(1)), 10))
            Assert.All(Rates.Rows.Cast(Of DataRow), Sub(X) Assert.Equal(4000.0, ToDouble(X(2))))
            Using L As New MT.MT_EXC_RAT_LIS
                L.Show()
                Assert.Equal(4000.0, ToDouble(Row(L, "TSC").Cells("AP Rate").Value))
            End Using
        Finally
            Clean()
        End Try
    End Sub

    <Fact>
    Public Sub MT_CUR_Keeps_A_Grid_Edit_Made_Before_Adding_A_Currency_And_Saves_It_On_Close()
        Dim Tables As String() = {"dorvolio_mt_cur", "dorvolio_mt_cur_rate", "dorvolio_sys_decimal"}
        Dim Clean = Sub() Tables.ToList.ForEach(Sub(T) DeleteTable(T, {"var_id", "IN", New String() {"TSC", "TSD"}}))
        Clean()
        Try
            Using C As New MT.MT_CUR
                C.Show()
                M(C, "T_ID").Text = "TSC" : M(C, "T_NAME").Text = "Test Coin" : M(C, "C_TYPE").SelectedIndex = 0
                Click(C, "M_SAVE")
                ' The symbol is changed on the grid, then another currency is added before saving it.
                Row(C, "TSC").Cells(2).Value = "T"
                M(C, "T_ID").Text = "TSD" : M(C, "T_NAME").Text = "Test Dime" : M(C, "C_TYPE").SelectedIndex = 0
                Click(C, "M_SAVE")
                Click(C, "M_CLOSE")
            End Using
            Assert.Equal("Test Dime", Value("dorvolio_mt_cur", "var_name", "var_id", "=", "TSD"))
            Assert.Equal("T", Value("dorvolio_mt_cur", "var_symbol", "var_id", "=", "TSC"))
        Finally
            Clean()
        End Try
    End Sub

    <Fact>
    Public Sub MT_DEC_Sets_The_Decimals_A_Currency_Amount_Rounds_To()
        InsertTable("dorvolio_mt_cur", "var_id", "TSD", "var_name", "Test Dec", "var_type", "Home To Foreign", "tin_inactive", 0)
        ExecuteProcedue("DORVOLIO_PRO_UPDATE_CUR_DEC", "P1", "TSD")
        Try
            Using D As New MT.MT_DEC
                D.Show()
                Row(D, "TSD", "DGV2").Cells(1).Value = 0
                Click(D, "M_SAVE")
            End Using
            Dim Dec As Integer = GetProcedure("DORVOLIO_PRO_LOAD_CUR_RATE_DEC", "P1", "DEC_FOR", "P2", "TSD").Tables(1).Rows(0)("int_amt")
            Assert.Equal(0, Dec)
            Assert.Equal(1235.0, ToDouble(1234.567, Dec))
        Finally
            DeleteTable("dorvolio_mt_cur", {"var_id", "=", "TSD"}) : DeleteTable("dorvolio_sys_decimal", {"var_id", "=", "TSD"})
        End Try
    End Sub

    <Fact>
    Public Sub MT_PREFIX_Sets_The_Next_Number_A_New_Document_Takes()
        DeleteTable("dorvolio_sys_prefix", {"var_modid", "=", "T-NUM"})
        InsertTable("dorvolio_sys_prefix", "var_modid", "T-NUM", "var_id", "X", "int_length", 5, "int_lastid", 1)
        Try
            Using P As New MT.MT_PREFIX
                P.Show()
                With Row(P, "T-NUM")
                    .Cells(1).Value = "TN" : .Cells(2).Value = 4 : .Cells(3).Value = 7
                End With
                Click(P, "M_SAVE")
            End Using
            Assert.Equal({"TN0007", "TN0007", "TN0008"}, {0, 1, 0}.Select(Function(Take) CStr(GetFunction("DORVOLIO_FUN_PREFIX", "P1", "T-NUM", "P2", Take))))
        Finally
            DeleteTable("dorvolio_sys_prefix", {"var_modid", "=", "T-NUM"})
        End Try
    End Sub

    <Fact>
    Public Sub MT_LOCK_Locks_A_Month_That_A_Document_Date_Is_Then_Refused_In()
        DeleteTable("dorvolio_sys_lock", {"int_year", "=", 2031})
        Try
            Using L As New MT.MT_LOCK
                L.Show() : L.Activate()
                M(L, "C_YEAR").Focus() : M(L, "C_YEAR").SelectedItem = 2031
                Row(L, "06/2031", "DGV1").Cells(3).Value = True
                Click(L, "M_SAVE")
            End Using
            Dim Locked As Boolean
            Assert.Equal(1, TestDb.CloseMessages(Sub() Locked = SysLockPeriod("journal entry", "T1", #6/15/2031#)))
            Assert.True(Locked)
            Assert.False(SysLockPeriod("journal entry", "T1", #7/1/2031#))
        Finally
            DeleteTable("dorvolio_sys_lock", {"int_year", "=", 2031})
        End Try
    End Sub

    <Fact>
    Public Sub Grid_Masters_Add_Rename_And_Delete_A_Row()
        Dim Masters As (Frm As Form, Table As String)() = {(New MT.MT_CLA, "dorvolio_mt_cla"), (New MT.MT_UOM, "dorvolio_mt_uom"), (New MT.MT_POS, "dorvolio_mt_pos"), (New MT.MT_EMP_GRO, "dorvolio_mt_emp_gro"), (New MT.MT_PMT_METH, "dorvolio_mt_pmt_meth")}
        For Each Pair In Masters
            Dim Frm As Form = Pair.Frm, Table As String = Pair.Table
            DeleteTable(Table, {"var_id", "=", "TGM"})
            Try
                Frm.Show()
                M(Frm, "T_ID").Text = "TGM" : M(Frm, "T_NAME").Text = "Grid master"
                Click(Frm, "M_SAVE")
                Assert.Contains(Said, Function(X) X.EndsWith("TGM has been saved successfully."))
                Row(Frm, "TGM").Cells(1).Value = "Renamed"
                Click(Frm, "M_SAVE")
                Assert.Equal("Renamed", Value(Table, "var_name", "var_id", "=", "TGM"))
                Assert.Contains(Said, Function(X) X.EndsWith("TGM has been updated successfully."))
                Row(Frm, "TGM")
                Click(Frm, "M_DELETE")
                Assert.Null(Value(Table, "var_name", "var_id", "=", "TGM"))
                Assert.Contains(Said, Function(X) X.EndsWith("TGM has been deleted successfully."))
            Finally
                Frm.Dispose()
                DeleteTable(Table, {"var_id", "=", "TGM"})
            End Try
        Next
    End Sub

    <Fact>
    Public Sub Grid_Masters_Keep_A_Grid_Edit_Made_Before_A_New_Code_Is_Saved()
        Dim Masters As (Make As Func(Of Form), Table As String)() = {(Function() New MT.MT_EMP_GRO, "dorvolio_mt_emp_gro"), (Function() New MT.MT_CUS_ZONE, "dorvolio_mt_cus_zone")}
        For Each Pair In Masters
            InsertTable(Pair.Table, "var_id", "TGE", "var_name", "Grid group", "tin_inactive", 0)
            Dim Frm As Form = Pair.Make()
            Try
                Frm.Show()
                Row(Frm, "TGE").Cells(1).Value = "Renamed"
                M(Frm, "T_ID").Text = "TGF" : M(Frm, "T_NAME").Text = "New group"
                Click(Frm, "M_SAVE")
                Click(Frm, "M_CLOSE")
                Assert.Equal({"Renamed", "New group"}, {Value(Pair.Table, "var_name", "var_id", "=", "TGE"), Value(Pair.Table, "var_name", "var_id", "=", "TGF")})
            Finally
                Frm.Dispose()
                DeleteTable(Pair.Table, {"var_id", "IN", New String() {"TGE", "TGF"}})
            End Try
        Next
    End Sub

    <Fact>
    Public Sub MT_LOC_POS_DEF_SET_Sets_A_Location_Class_That_Then_Cannot_Be_Deleted()
        InsertTable("dorvolio_mt_cla", "var_id", "TCU", "var_name", "Test class", "tin_inactive", 0)
        InsertTable("dorvolio_mt_loc", "var_id", "TLU", "var_name", "Test location", "tin_default", 0)
        Try
            Using P As New MT.MT_LOC_POS_DEF_SET
                M(P, "T_ID").Text = "TLU"
                P.Show()
                M(P, "T_CLA_ID").Text = "TCU" : M(P, "T_CASH_ID").Text = "1000"
                Click(P, "M_SAVE")
            End Using
            Assert.Equal("TCU", Value("dorvolio_mt_loc", "var_claid", "var_id", "=", "TLU"))
            Assert.Equal("1000", Value("dorvolio_mt_acc_set", "var_accid", "var_type", "=", "CASH-RCP", "AND", "var_groupid", "=", "TLU"))
            Using C As New MT.MT_CLA
                C.Show()
                Row(C, "TCU")
                Assert.Equal(1, TestDb.CloseMessages(Sub() M(C, "M_DELETE").PerformClick()))
            End Using
            Assert.NotNull(Value("dorvolio_mt_cla", "var_id", "var_id", "=", "TCU"))
        Finally
            DeleteTable("dorvolio_mt_acc_set", {"var_groupid", "=", "TLU"})
            DeleteTable("dorvolio_mt_loc", {"var_id", "=", "TLU"}) : DeleteTable("dorvolio_mt_cla", {"var_id", "=", "TCU"})
        End Try
    End Sub

    <Fact>
    Public Sub Group_Forms_Save_A_Group_With_Its_Default_Accounts()
        Dim Groups As (Frm As Form, Table As String, Acc As String)() = {(New MT.MT_VEN_GRO, "dorvolio_mt_ven_gro", "AP-GRO"), (New MT.MT_CUS_GRO, "dorvolio_mt_cus_gro", "AR-GRO"), (New MT.MT_ITE_GRO, "dorvolio_mt_ite_gro", "IC-GRO")}
        Try
            For Each G In Groups
                DeleteTable(G.Table, {"var_id", "=", "TGR"})
                G.Frm.Show()
                Click(G.Frm, "M_NEW")
                If TypeOf G.Frm Is MT.MT_VEN_GRO Then Click(G.Frm, "M_SAVE") : Assert.Contains("vendor group code is required.", Said)
                M(G.Frm, "T_ID").Text = "TGR" : M(G.Frm, "T_NAME").Text = "Test group"
                If TypeOf G.Frm Is MT.MT_ITE_GRO Then M(G.Frm, "C_TYPE").SelectedIndex = 0 : M(G.Frm, "P_PIC").ImageLocation = "group.png"
                Click(G.Frm, "M_SAVE")
                Assert.Equal("Test group", Value(G.Table, "var_name", "var_id", "=", "TGR"))
                Assert.NotEqual("", NullOK(Value("dorvolio_mt_acc_set", "var_accid", "var_type", "=", G.Acc, "AND", "var_groupid", "=", "TGR")))
            Next
            Assert.Equal("TGR.png", Value("dorvolio_mt_ite_gro", "var_img", "var_id", "=", "TGR"))
        Finally
            For Each G In Groups
                G.Frm.Dispose()
                DeleteTable(G.Table, {"var_id", "=", "TGR"})
            Next
            DeleteTable("dorvolio_mt_acc_set", {"var_groupid", "=", "TGR"})
        End Try
    End Sub

    <Fact>
    Public Sub MT_PMT_TERM_Saves_A_Leasing_Term_And_MT_PMT_TERM_SD_Two_Schedule_Lines()
        DeleteTable("dorvolio_mt_pmt_term", {"var_id", "=", "TLS"}) : DeleteTable("dorvolio_mt_pmt_term_sd", {"var_id", "=", "TLS"})
        Try
            Using T As New MT.MT_PMT_TERM
                T.Show()
                M(T, "T_ID").Text = "TLS" : M(T, "T_NAME").Text = "Test lease" : M(T, "C_TYPE").SelectedIndex = 2
                Click(T, "M_SAVE")
            End Using
            Assert.Equal("Leasing", Value("dorvolio_mt_pmt_term", "var_type", "var_id", "=", "TLS"))
            ' Each line from a form opened anew, as the Leasing button opens it.
            For Each Line In {("One-time", "Absolute"), ("Recurring", "Absolute")}
                Using S As New MT.MT_PMT_TERM_SD
                    S.Param.Add("TLS")
                    S.Show()
                    M(S, "T_DESC").Text = Line.Item1 : M(S, "C_TYPE").SelectedItem = Line.Item1
                    M(S, "C_CAL_TYPE").SelectedIndex = 0 : M(S, "C_PERIOD").SelectedItem = "Monthly" : M(S, "T_TERM").Text = "12"
                    M(S, "C_PMT_TYPE_1").SelectedItem = Line.Item2 : M(S, "C_METH").SelectedIndex = 0 : M(S, "T_INTEREST").Text = "10"
                    M(S, "C_PMT_TYPE_2").SelectedItem = "Amount" : M(S, "T_PMT_TYPE").Text = "500" : M(S, "T_PMT_START").Text = "1" : M(S, "C_PMT_START").SelectedIndex = 0
                    Click(S, "M_SAVE")
                End Using
            Next
            Assert.Equal({"One-time", "Recurring"}, GetTable("dorvolio_mt_pmt_term_sd", "var_desc", "int_id", {"var_id", "=", "TLS"}, Nothing, Nothing).Rows.Cast(Of DataRow).Select(Function(X) CStr(X(0))))
        Finally
            DeleteTable("dorvolio_mt_pmt_term", {"var_id", "=", "TLS"}) : DeleteTable("dorvolio_mt_pmt_term_sd", {"var_id", "=", "TLS"})
        End Try
    End Sub

    <Fact>
    Public Sub MT_PMT_TERM_SD_Saves_The_Type_Changed_In_The_Grid()
        DeleteTable("dorvolio_mt_pmt_term_sd", {"var_id", "=", "TLS"})
        Try
            InsertTable("dorvolio_mt_pmt_term_sd", {"var_id", "TLS", "int_id", 1, "var_period", "Monthly", "var_period_type", "Month", "var_method", "Accrue Daily", "var_type", "Absolute",
                                                    "var_desc", "Rent", "dou_type_per", 500, "int_term", 12, "int_period_num", 1, "var_amt_per", "", "var_cal_type", "Flat", "var_term_type", "Recurring", "tin_cal_basic", 0})
            Using S As New MT.MT_PMT_TERM_SD
                S.Param.Add("TLS")
                S.Show()
                Row(S, "1").Cells("Type").Value = "One-time"
                Click(S, "M_SAVE")
            End Using
            Assert.Equal("One-time", Value("dorvolio_mt_pmt_term_sd", "var_term_type", "var_id", "=", "TLS"))
        Finally
            DeleteTable("dorvolio_mt_pmt_term_sd", {"var_id", "=", "TLS"})
        End Try
    End Sub

    <Fact>
    Public Sub MT_COM_Saves_The_Company_With_Its_Two_Logos_Under_IMG_PATH()
        Dim Com As DataTable = GetTable("dorvolio_mt_com", "*", Nothing, Nothing, Nothing, Nothing)
        Dim Img As Object = Value("dorvolio_sys_config", "var_name", "var_id", "=", "IMG_PATH")
        Dim Dir As String = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), "settings_com")).FullName
        Dim Logo As String = IO.Path.Combine(Dir, "logo.png")
        Using Bm As New Bitmap(30, 30) : Bm.Save(Logo, Imaging.ImageFormat.Png) : End Using
        UpdateTable("dorvolio_sys_config", {"var_id", "=", "IMG_PATH"}, "var_name", Dir)
        Try
            Using C As New MT.MT_COM
                C.Show()
                M(C, "T_TEL").Text = "012 345 678" : M(C, "P_PIC_1").ImageLocation = Logo : M(C, "P_PIC_2").ImageLocation = Logo
                TestDb.CloseMessages(Sub() C.MyInsertDetail())
            End Using
            Assert.Equal("012 345 678", Value("dorvolio_mt_com", "var_tel1"))
            For Each N As Integer In {1, 2}
                Assert.True(FileExists(CStr(Value("dorvolio_mt_com", "var_logo" & N))))
                Assert.True(IO.File.Exists(IO.Path.Combine(Dir, Custom_Database & "_" & N & ".png")))
            Next
        Finally
            UpdateTable("dorvolio_sys_config", {"var_id", "=", "IMG_PATH"}, "var_name", Img)
            If Com.Rows.Count > 0 Then UpdateTable("dorvolio_mt_com", Nothing, Com.Columns.Cast(Of DataColumn).SelectMany(Function(X) {X.ColumnName, Com.Rows(0)(X)}).ToArray)
            IO.Directory.Delete(Dir, True)
        End Try
    End Sub

    <Fact>
    Public Sub MT_ACC_Adds_An_Account_Refuses_Its_Code_Again_And_Its_Delete_While_Mapped()
        DeleteTable("dorvolio_mt_acc", {"var_id", "=", "T-AC1"})
        Try
            Using A As New MT.MT_ACC
                A.Show()
                For Each Name As String In {"Test expense", "Again"}
                    M(A, "T_ID").Text = "T-AC1" : M(A, "T_NAME").Text = Name : M(A, "T_ACC_TYPE").Text = "13"
                    Click(A, "M_SAVE")
                Next
                Assert.Equal("Test expense", Value("dorvolio_mt_acc", "var_name", "var_id", "=", "T-AC1"))
                InsertTable("dorvolio_mt_acc_set", "var_type", "T-USE", "var_groupid", "NA", "var_subgroupid", "NA", "var_accid", "T-AC1")
                Click(A, "M_NEW")
                Row(A, "T-AC1") : Click(A, "M_DELETE")
                Assert.NotNull(Value("dorvolio_mt_acc", "var_id", "var_id", "=", "T-AC1"))
                DeleteTable("dorvolio_mt_acc_set", {"var_type", "=", "T-USE"})
                Row(A, "T-AC1") : Click(A, "M_DELETE")
                Assert.Null(Value("dorvolio_mt_acc", "var_id", "var_id", "=", "T-AC1"))
            End Using
        Finally
            DeleteTable("dorvolio_mt_acc_set", {"var_type", "=", "T-USE"}) : DeleteTable("dorvolio_mt_acc", {"var_id", "=", "T-AC1"})
        End Try
    End Sub
End Class
