Imports System.Reflection
Imports CustomClass

''' <summary>
''' The lookup list and the percent/amount dialog as the document forms use them.
''' </summary>
Public Class DialogsTests

    <Fact>
    Public Sub Dialog_Returns_The_Row_Picked_From_The_Procedure_Result()
        TestDb.Connect()
        CustomModule.DeleteTable("dorvolio_mt_acc", {"var_id", "LIKE", "TDLG%"})
        CustomModule.InsertTable("dorvolio_mt_acc", {"var_id", "TDLG1", "var_name", "Dialog test one", "tin_inactive", 0})
        CustomModule.InsertTable("dorvolio_mt_acc", {"var_id", "TDLG2", "var_name", "Dialog test two", "tin_inactive", 0})
        Try
            Using D As New DIALOG With {.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"}
                D.Pro_Param.Add("")
                D.Pro_Param.Add("TRUE")
                ' Double-clicks the row of TDLG2 once the list is up, as the user would.
                AddHandler D.Shown, Sub()
                                        Dim Row As DataGridViewRow = D.dgv.Rows.Cast(Of DataGridViewRow).First(Function(R) CStr(R.Cells(0).Value) = "TDLG2")
                                        GetType(DataGridView).GetMethod("OnCellDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(D.dgv, {New DataGridViewCellEventArgs(0, Row.Index)})
                                    End Sub
                Dim Result As DialogResult
                Assert.Equal(0, TestDb.CloseMessages(Sub() Result = D.ShowDialog()))
                Assert.Equal(DialogResult.OK, Result)
                Assert.Equal("TDLG2", D.dgv.SelectedRows(0).Cells(0).Value)
                Assert.Equal("Dialog test two", D.dgv.SelectedRows(0).Cells(1).Value)
            End Using
            ' A search that finds a single row picks it without asking.
            Using D As New DIALOG With {.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"}
                D.Pro_Param.Add("TDLG1")
                D.Pro_Param.Add("TRUE")
                Dim Result As DialogResult
                Assert.Equal(0, TestDb.CloseMessages(Sub() Result = D.ShowDialog()))
                Assert.Equal(DialogResult.OK, Result)
                Assert.Equal("TDLG1", D.dgv.SelectedRows(0).Cells(0).Value)
            End Using
            ' Down in the search box, then Return (Pick), takes the row below the first.
            Using D As New DIALOG With {.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"}
                D.Pro_Param.Add("TDLG")
                D.Pro_Param.Add("TRUE")
                AddHandler D.Shown, Sub()
                                        GetType(Control).GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(D.Controls.Find("T_SEARCH", True)(0), {New KeyEventArgs(Keys.Down)})
                                        D.Pick()
                                    End Sub
                Assert.Equal(0, TestDb.CloseMessages(Sub() D.ShowDialog()))
                Assert.Equal("TDLG2", D.dgv.SelectedRows(0).Cells(0).Value)
            End Using
        Finally
            CustomModule.DeleteTable("dorvolio_mt_acc", {"var_id", "LIKE", "TDLG%"})
        End Try
    End Sub

    <Fact>
    Public Sub Disc_Turns_A_Percent_Into_An_Amount_Of_The_Base_And_Back()
        Threading.Thread.CurrentThread.CurrentCulture = Globalization.CultureInfo.InvariantCulture
        Using F As New SYS_DISC
            F.Param.AddRange({Nothing, 1250.0, 2, 2})
            F.T_PER.Text = "4"
            F.Show()
            Assert.Equal("", F.T_DOL.Text)
            F.T_PER.Text = "10"
            Assert.Equal(125.0, CustomModule.ToDouble(F.T_DOL.Text))
            F.T_DOL.Text = "100"
            Assert.Equal(8.0, CustomModule.ToDouble(F.T_PER.Text))
        End Using
    End Sub

    ''' <summary>
    ''' Shows Dlg modally as its caller does; once it is up, Refused is typed and B_OK pressed (its
    ''' message answered), then on the dialog's next turn Passed is typed and B_OK pressed. Gives
    ''' whether the dialog was still up for the second press and what ShowDialog returned.
    ''' </summary>
    Private Function PressOKTwice(Dlg As Form, Refused As Action(Of Func(Of String, Control)), Passed As Action(Of Func(Of String, Control))) As Tuple(Of Boolean, DialogResult)
        Dim C As Func(Of String, Control) = Function(N) Dlg.Controls.Find(N, True)(0)
        Dim Up As Boolean, Result As DialogResult
        TestDb.Answer(Sub() Result = Dlg.ShowDialog(), Function(W)
                                                          If W IsNot Dlg Then Return False
                                                          Dlg.BeginInvoke(Sub()
                                                                              Refused(C) : CType(C("B_OK"), Button).PerformClick()
                                                                              Dlg.BeginInvoke(Sub()
                                                                                                  Up = Dlg.Visible
                                                                                                  Passed(C) : CType(C("B_OK"), Button).PerformClick()
                                                                                              End Sub)
                                                                          End Sub)
                                                          Return True
                                                      End Function)
        Return Tuple.Create(Up, Result)
    End Function

    <Fact>
    Public Sub A_Refused_OK_Keeps_Its_Dialog_Open_And_A_Passed_One_Closes_It()
        TestDb.Connect()
        Dim Port As String = If(Environment.GetEnvironmentVariable("DORVOLIO_DB_PORT"), "3307")
        ' LOGIN > New: a blank profile name is refused, a name closes the dialog with OK.
        Using Cfg As New Backup.MT_CONFIG
            Assert.Equal(Tuple.Create(True, DialogResult.OK), PressOKTwice(Cfg, Sub(C)
                                                                                     C("T_IP").Text = "127.0.0.1" : C("T_PORT").Text = Port
                                                                                     C("T_USER").Text = "dorvolio" : C("T_PWD").Text = "dorvolio"
                                                                                 End Sub, Sub(C) C("T_PRO_NAME").Text = "T24"))
        End Using
        ' File > Change Your Password: a wrong old password is refused, the right one changes it.
        Dim Pwd As Object = TestDb.Scalar("SELECT var_pwd FROM dorvolio_user WHERE var_id = 'ADMIN'")
        Try
            Using Chg As New PRIRONOR.FL_CHA_PWD
                Assert.Equal(Tuple.Create(True, DialogResult.OK), PressOKTwice(Chg, Sub(C) C("T_PWD_OLD").Text = "wrong",
                                                                               Sub(C)
                                                                                   C("T_PWD_OLD").Text = "admin"
                                                                                   C("T_PWD_NEW").Text = "T24" : C("T_PWD_CON").Text = "T24"
                                                                               End Sub))
            End Using
            Assert.NotEqual(Pwd, TestDb.Scalar("SELECT var_pwd FROM dorvolio_user WHERE var_id = 'ADMIN'"))
        Finally
            CustomModule.UpdateTable("dorvolio_user", {"var_id", "=", "ADMIN"}, {"var_pwd", Pwd})
        End Try
    End Sub

End Class
