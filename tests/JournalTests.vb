''' <summary>
''' The journal entry window GL_JE and the Post Transaction window POST, against the test company
''' database as the user ADMIN (role 1).
''' </summary>
Public Class JournalTests
    Public Sub New()
        TestDb.Connect()
    End Sub

    ''' <summary>
    ''' Accounts TJE1 and TJE2 exist, and role 1 may add, edit and post journals, while Action runs;
    ''' its journals go afterwards.
    ''' </summary>
    Private Sub WithJournals(Action As Action)
        CustomModule.DeleteTable("dorvolio_mt_acc", {"var_id", "IN", New String() {"TJE1", "TJE2"}})
        CustomModule.InsertTable("dorvolio_mt_acc", "var_id", "TJE1", "var_name", "TJE1")
        CustomModule.InsertTable("dorvolio_mt_acc", "var_id", "TJE2", "var_name", "TJE2")
        Try
            TestDb.WithRights("GL_JE", {"tin_view", 1, "tin_add", 1, "tin_edit", 1, "tin_preview", 1, "tin_post", 1}, Action)
        Finally
            Dim Jids As Object() = CustomModule.GetTable("dorvolio_gl_je", "int_jid", Nothing, {"var_desc", "=", "JournalTests"}, Nothing, Nothing).Rows.Cast(Of DataRow).Select(Function(R) R(0)).ToArray
            CustomModule.DeleteTable("dorvolio_gl_je_det", {"int_jid", "IN", Jids})
            CustomModule.DeleteTable("dorvolio_gl_je", {"int_jid", "IN", Jids})
            CustomModule.DeleteTable("dorvolio_mt_acc", {"var_id", "IN", New String() {"TJE1", "TJE2"}})
        End Try
    End Sub

    <Fact>
    Public Sub Journal_Is_Saved_Only_When_Debits_Equal_Credits()
        WithJournals(Sub()
                         Using F As New GL_JE
                             F.Show()
                             F.M_NEW.PerformClick()
                             F.T_DESC.Text = "JournalTests"
                             F.DGV.Rows.Add("TJE1", "", "", 100, 0, "")
                             F.DGV.Rows.Add("TJE2", "", "", 0, 90, "")
                             TestDb.CloseMessages(Sub() F.M_SAVE.PerformClick())
                             Assert.Equal("***NEW***", F.T_ID.Text)
                             Assert.Equal(0, CustomModule.GetTable("dorvolio_gl_je", "var_id", Nothing, {"var_desc", "=", "JournalTests"}, Nothing, Nothing).Rows.Count)
                             F.DGV.Rows(1).Cells("Credit").Value = 100
                             TestDb.CloseMessages(Sub() F.M_SAVE.PerformClick())
                             Assert.Equal("Open", F.L_STATUS.Text)
                             Dim Dt As DataTable = CustomModule.GetTable("dorvolio_gl_je T1 INNER JOIN dorvolio_gl_je_det T2 ON T1.int_jid = T2.int_jid", "T2.var_accid, T2.dou_debit, T2.dou_credit", "T2.int_line", {"T1.var_id", "=", F.T_ID.Text}, Nothing, Nothing)
                             Assert.Equal({"TJE1|100|0", "TJE2|0|100"}, Dt.Rows.Cast(Of DataRow).Select(Function(R) String.Join("|", R.ItemArray)).ToArray)
                             CustomModule.ARR_INDEX(31) = CustomModule.INDEX_NUM("dorvolio_gl_je", 0, "") : F.B_N.PerformClick()
                             Assert.Equal("", F.T_ID.Text)
                         End Using
                     End Sub)
    End Sub

    <Fact>
    Public Sub Debit_Typed_In_The_Empty_Last_Row_Is_In_The_Total()
        WithJournals(Sub()
                         Using F As New GL_JE
                             F.Show()
                             F.M_NEW.PerformClick()
                             ' 20.5 typed in the new row's Debit, Tab.
                             F.DGV.CurrentCell = F.DGV.Rows(0).Cells("Debit")
                             F.DGV.BeginEdit(True)
                             F.DGV.EditingControl.Text = "20.5"
                             F.DGV.CurrentCell = F.DGV.Rows(0).Cells("Credit")
                             Assert.Equal("20.50", F.T_DEBIT.Text)
                         End Using
                     End Sub)
    End Sub

    <Fact>
    Public Sub Total_Keeps_The_Last_Line_When_The_Main_Window_Gets_Its_Binding_Context()
        WithJournals(Sub()
                         Using F As New GL_JE
                             F.Show()
                             F.M_NEW.PerformClick()
                             F.DGV.Rows.Add("TJE1", "", "", 125.5, 0, "")
                             F.DGV.Rows.Add("TJE2", "", "", 0, 125.5, "")
                             ' As the first report viewer shown gives the main window one.
                             F.BindingContext = New BindingContext
                             Assert.Equal({"125.50", "125.50"}, {F.T_DEBIT.Text, F.T_CREDIT.Text})
                         End Using
                     End Sub)
    End Sub

    <Fact>
    Public Sub Print_Window_Closed_Without_Preview_Puts_Back_The_Stored_Signatures()
        WithJournals(Sub()
                         Dim Stored As Func(Of String()) = Function() CustomModule.GetTable("dorvolio_sys_sign", "var_desc1", "int_sortor", {"var_id", "=", "GL-JE", "AND", "int_line", "=", 0}, Nothing, Nothing).Rows.Cast(Of DataRow).Select(Function(R) CStr(R(0))).ToArray
                         Dim Before As String() = Stored()
                         Using F As New GL_JE
                             F.Show()
                             ' Print: a signature edited in the print window, then Close without Preview.
                             TestDb.Answer(Sub() F.Click_Preview(), Function(W)
                                                                          Dim Rep As Reports.RPT_JE = TryCast(W, Reports.RPT_JE)
                                                                          If Rep Is Nothing Then Return False
                                                                          Rep.DGV.Rows(0).Cells(1).Value = "Edited"
                                                                          Rep.Close()
                                                                          Return True
                                                                      End Function)
                         End Using
                         Assert.Equal(Before, Stored())
                     End Sub)
    End Sub

    <Fact>
    Public Sub Post_Posts_Only_The_Ticked_Documents()
        WithJournals(Sub()
                         For Each Id As String In {"TJE-A", "TJE-B"}
                             CustomModule.InsertTable("dorvolio_gl_je", "var_id", Id, "dat_date", Now, "var_desc", "JournalTests")
                             Dim Jid As Object = CustomModule.GetTable("dorvolio_gl_je", "int_jid", Nothing, {"var_id", "=", Id}, Nothing, Nothing).Rows(0)(0)
                             CustomModule.InsertTable("dorvolio_gl_je_det", "int_jid", Jid, "int_line", 1, "var_accid", "TJE1", "dou_debit", 5)
                             CustomModule.InsertTable("dorvolio_gl_je_det", "int_jid", Jid, "int_line", 2, "var_accid", "TJE2", "dou_credit", 5)
                         Next
                         Using P As New CustomClass.POST
                             P.Show()
                             P.C_MOD.SelectedItem = "GL-JE"
                             P.B_SHOW.PerformClick()
                             P.DGV.Rows.Cast(Of DataGridViewRow).First(Function(R) CStr(R.Cells("Entry No").Value) = "TJE-A").Cells("Post").Value = True
                             Assert.Equal(1, P.PostChosen())
                         End Using
                         Dim Dt As DataTable = CustomModule.GetTable("dorvolio_gl_je", "var_id, var_status", "var_id", {"var_id", "IN", New String() {"TJE-A", "TJE-B"}}, Nothing, Nothing)
                         Assert.Equal({"TJE-A|Posted", "TJE-B|Open"}, Dt.Rows.Cast(Of DataRow).Select(Function(R) String.Join("|", R.ItemArray)).ToArray)
                     End Sub)
    End Sub

End Class
