Imports CustomClass
Imports CustomClass.CustomModule
''' <summary>
''' Credit and GL Acc of one line of a payment (AP_PY): the vendor's open credits (returns, debit
''' notes, prepayments) and GL accounts applied to the document of that line. Params, by position:
''' 0 vendor, 1 payment id, 2 document the line pays (the payment itself for a prepayment, whose
''' T_1 the caller removes), 3 amount decimals, 4 home amount decimals, 5 rate decimals, 6 rate.
''' DT_TEMP is a copy of the payment's application rows (dorvolio_ap_py_app); the caller fills the
''' labels: L_7 the amount due, L_8 the amount applied, L_9 the discount, L_10 the cash paid. On OK,
''' L_8 holds the new amount applied and DT_TEMP only the rows of this document.
''' </summary>
Public Class AP_PY_APP

    Public Property Params As New List(Of Object)
    Public Property DT_TEMP As DataTable
    ''' <summary>The module whose open credits T_1 lists (AR_PY_APP sets AR-PY).</summary>
    Protected ModuleCode As String = "AP-PY"

    Const GL_ACCOUNT As String = "Apply to GL Account"

    Private ReadOnly Property DecAmt As Integer
        Get
            Return ToInt(Params(3))
        End Get
    End Property

    Private Sub AP_PY_APP_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        MyIcon(Me)
        L_CUR7.Text = ToDoubleFormat(Params(6), ToInt(Params(5)))
        For Each C As DataGridViewColumn In {COL_BAL, COL_APP, COL_AMT}
            C.DefaultCellStyle.Format = "N" & DecAmt
        Next
        Try
            Load_Lines()
        Catch ex As Exception
            Loading_Message(MSG_TYPE.MSG_ERROR, MSG_KEY.MSG_EXCEPTION, ex.Message)
        End Try
        Calculate()
    End Sub

    ''' <summary>Application rows of the other documents of the payment.</summary>
    Private Function OtherRows() As List(Of DataRow)
        Return DT_TEMP.Rows.Cast(Of DataRow).Where(Function(R) R.RowState <> DataRowState.Deleted AndAlso NullOK(R("var_num")) <> NullOK(Params(2))).ToList
    End Function

    ''' <summary>
    ''' The credits the vendor can still apply (Balance less what the other lines of this payment
    ''' take from them) with what this document takes, and its GL lines.
    ''' </summary>
    Sub Load_Lines()
        Dim Mine As List(Of DataRow) = DT_TEMP.Rows.Cast(Of DataRow).Where(Function(R) R.RowState <> DataRowState.Deleted AndAlso NullOK(R("var_num")) = NullOK(Params(2))).ToList
        If T.TabPages.Contains(T_1) Then
            Dim DT As DataTable = GetProcedure("DORVOLIO_PRO_LOAD_PY_APP_PRESS", "P1", Params(0), "P2", Params(1), "P3", Params(2), "P4", ModuleCode, "P5", DecAmt).Tables(0)
            For Each R As DataRow In DT.Rows
                Dim Same As Func(Of DataRow, Boolean) = Function(X) NullOK(X("var_doctype")) = NullOK(R("Type")) AndAlso NullOK(X("var_docid")) = NullOK(R("Entry No"))
                Dim Other As Double = OtherRows.Where(Same).Sum(Function(X) ToDouble(X("dou_app"), DecAmt))
                DGV1.Rows.Add(R("Type"), R("Entry No"), ToDouble(ToDouble(R("Balance"), DecAmt) - Other, DecAmt), ToDouble(Mine.Where(Same).Sum(Function(X) ToDouble(X("dou_app"), DecAmt)), DecAmt))
            Next
        End If
        For Each R As DataRow In Mine.Where(Function(X) NullOK(X("var_doctype")) = GL_ACCOUNT)
            DGV2.Rows.Add(R("var_docid"), AccountName(R("var_docid")), R("var_desc"), ToDouble(R("dou_app"), DecAmt))
        Next
    End Sub

    Private Function AccountName(Id As Object) As String
        Dim DT As DataTable = GetTable("dorvolio_mt_acc", "COALESCE(var_name, '')", Nothing, {"var_id", "=", NullOK(Id).Trim})
        Return If(DT.Rows.Count > 0, NullOK(DT(0)(0)), "")
    End Function

    Private Function Sum(Grid As DataGridView, Column As String) As Double
        Return Grid.Rows.Cast(Of DataGridViewRow).Where(Function(R) Not R.IsNewRow).Sum(Function(R) ToDouble(R.Cells(Column).Value, DecAmt))
    End Function

    ''' <summary>
    ''' L_8 the total applied (credits and GL lines), L_11 what is left of the amount due after the
    ''' discount and the amount applied, for example 1,000.00 - 50.00 - 300.00 = 650.00.
    ''' </summary>
    Sub Calculate()
        Dim Applied As Double = ToDouble(Sum(DGV1, "COL_APP") + Sum(DGV2, "COL_AMT"), DecAmt)
        L_8.Text = ToDoubleFormat(Applied, DecAmt)
        L_11.Text = ToDoubleFormat(ToDouble(L_7.Text, DecAmt) - ToDouble(L_9.Text, DecAmt) - Applied, DecAmt)
    End Sub

    Private Sub DGV_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles DGV1.CellEndEdit, DGV2.CellEndEdit
        ' Mono ends the edit of the empty last row before that row joins the grid (its cells still
        ' read empty here), so the row is read once it has joined.
        BeginInvoke(New Action(Sub()
                                   Dim Grid As DataGridView = sender
                                   Dim Cell As DataGridViewCell = Grid(e.ColumnIndex, e.RowIndex)
                                   If Cell.OwningColumn Is COL_ACC Then
                                       Grid(COL_ACC_NAME.Index, e.RowIndex).Value = AccountName(Cell.Value)
                                   ElseIf Cell.OwningColumn Is COL_APP OrElse Cell.OwningColumn Is COL_AMT Then
                                       Cell.Value = ToDouble(Cell.Value, DecAmt)
                                   End If
                                   Calculate()
                               End Sub))
    End Sub

    Private Sub DGV2_UserDeletedRow(sender As Object, e As DataGridViewRowEventArgs) Handles DGV2.UserDeletedRow
        Calculate()
    End Sub

    ''' <summary>Picks the account of a GL line from the account list.</summary>
    Private Sub DGV2_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DGV2.CellDoubleClick
        If e.RowIndex < 0 OrElse e.ColumnIndex <> COL_ACC.Index Then Exit Sub
        With New DIALOG
            .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"
            .Pro_Param.Add(NullOK(DGV2(e.ColumnIndex, e.RowIndex).Value).Trim)
            .Pro_Param.Add("TRUE")
            If .ShowDialog = DialogResult.OK Then
                DGV2(COL_ACC.Index, e.RowIndex).Value = NullOK(.dgv.SelectedRows(0).Cells(0).Value)
                DGV2(COL_ACC_NAME.Index, e.RowIndex).Value = NullOK(.dgv.SelectedRows(0).Cells(1).Value)
                DGV2.NotifyCurrentCellDirty(True)
            End If
        End With
    End Sub

    ''' <summary>
    ''' A credit takes at most its balance, a GL line needs an account, and what is applied with the
    ''' cash must stay within the amount due less the discount.
    ''' </summary>
    Function Valid() As Boolean
        For Each R As DataGridViewRow In DGV1.Rows
            Dim App As Double = ToDouble(R.Cells("COL_APP").Value, DecAmt)
            If App < 0 OrElse App > ToDouble(R.Cells("COL_BAL").Value, DecAmt) Then
                MsgBox("The amount applied from " & NullOK(R.Cells("COL_ID").Value) & " must be between 0 and its balance.", MsgBoxStyle.Exclamation, AppMsg)
                T.SelectedTab = T_1 : DGV1.CurrentCell = R.Cells("COL_APP")
                Return False
            End If
        Next
        For Each R As DataGridViewRow In DGV2.Rows.Cast(Of DataGridViewRow).Where(Function(X) Not X.IsNewRow AndAlso ToDouble(X.Cells("COL_AMT").Value, DecAmt) <> 0)
            If Not Exist("dorvolio_mt_acc", "var_id", {"var_id", "=", NullOK(R.Cells("COL_ACC").Value).Trim}, Nothing, False) Then
                MsgBox("Account """ & NullOK(R.Cells("COL_ACC").Value) & """ does not exist.", MsgBoxStyle.Exclamation, AppMsg)
                T.SelectedTab = T_2 : DGV2.CurrentCell = R.Cells("COL_ACC")
                Return False
            End If
        Next
        If ToDouble(L_11.Text, DecAmt) < ToDouble(L_10.Text, DecAmt) Then
            MsgBox("- Total Applied : " & L_8.Text & " with the cash " & L_10.Text & " is bigger than" & vbCrLf & "- Amount Due : " & ToDoubleFormat(ToDouble(L_7.Text, DecAmt) - ToDouble(L_9.Text, DecAmt), DecAmt) & vbCrLf & "Operation not allowed!", MsgBoxStyle.Exclamation, AppMsg)
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Leaves in DT_TEMP the application rows of this document: one per credit applied and one per
    ''' GL line, numbered after the lines of the other documents, with the home amount at the rate.
    ''' </summary>
    Sub Apply()
        Dim Line As Integer = OtherRows.Select(Function(R) ToInt(R("int_line"))).DefaultIfEmpty(0).Max
        Dim Rate As Double = ToDoubleNoRound(Params(6))
        DT_TEMP.Rows.Cast(Of DataRow).ToList.ForEach(AddressOf DT_TEMP.Rows.Remove)
        Dim Add As Action(Of String, Object, Object, Double) =
            Sub(DocType, DocId, Desc, Amount)
                Line += 1
                Dim R As DataRow = DT_TEMP.NewRow
                R("var_id") = Params(1) : R("int_line") = Line : R("var_num") = Params(2)
                R("var_doctype") = DocType : R("var_docid") = NullOK(DocId).Trim
                R("var_claid") = L_5.Text.Trim : R("var_desc") = NullOK(Desc)
                R("dou_app") = Amount : R("dou_funapp") = ToDouble(Amount * Rate, ToInt(Params(4)))
                DT_TEMP.Rows.Add(R)
            End Sub
        For Each R As DataGridViewRow In DGV1.Rows.Cast(Of DataGridViewRow).Where(Function(X) ToDouble(X.Cells("COL_APP").Value, DecAmt) <> 0)
            Add(NullOK(R.Cells("COL_TYPE").Value), R.Cells("COL_ID").Value, R.Cells("COL_TYPE").Value & " " & R.Cells("COL_ID").Value, ToDouble(R.Cells("COL_APP").Value, DecAmt))
        Next
        For Each R As DataGridViewRow In DGV2.Rows.Cast(Of DataGridViewRow).Where(Function(X) Not X.IsNewRow AndAlso ToDouble(X.Cells("COL_AMT").Value, DecAmt) <> 0)
            Add(GL_ACCOUNT, R.Cells("COL_ACC").Value, R.Cells("COL_DESC").Value, ToDouble(R.Cells("COL_AMT").Value, DecAmt))
        Next
    End Sub

    Private Sub B_OK_Click(sender As Object, e As EventArgs) Handles B_OK.Click
        DGV1.EndEdit() : DGV2.EndEdit()
        Calculate()
        If Not Valid() Then Exit Sub
        Apply()
        DialogResult = DialogResult.OK
    End Sub

End Class
