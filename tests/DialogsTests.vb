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

End Class
