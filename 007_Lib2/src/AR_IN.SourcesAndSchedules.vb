' Opens documents linked to a sales invoice: the posted journal entry, the quotation and
' sales-order finders that pull lines into the invoice grid, the payment schedule and payment
' dialogs, and follow-on return, credit-note and payment forms. Each opener reuses the MDI child
' that GetChild returns or creates a new one, parents it to F, and hands it the invoice id or an
' ARR_INDEX slot. The quotation and order paths run the same steps: capture the checked grid rows,
' run the finder, refresh customer terms, load lines through DORVOLIO_PRO_LOAD_ORDER, replace the
' checked rows, then recalculate totals. Click_Pmt_Schedule and Click_Paid_Schedule call each
' other, so cancelling a payment returns to the schedule list.
Imports CustomClass.CustomModule
Imports CustomClass

Partial Public Class AR_IN
    Inherits System.Windows.Forms.Form


    Public Sub Click_View()
        Dim MyFrm As System.Windows.Forms.Form
        Dim MyForm As GL_JE
        Dim MyTable As DataTable
        ' A True result from MyPermission ends the method before any query runs.
        If MyPermission(FrmRep.AR, Permission.New1, "GL_JE") = True Then Exit Sub
        ' Reads the journal id only for this invoice with status Posted, and COALESCE turns a null
        ' id into 0. A draft or unknown invoice yields no rows, so nothing opens.
        MyTable = GetTable("dorvolio_ar_in T",
                           "COALESCE(T.int_jid, 0)",
                           Nothing,
                           New Object() {"T.var_id", "=", T_ID.Text.Trim, "AND",
                                         "T.var_status", "=", "Posted"},
                           Nothing, Nothing)
        If MyTable.Rows.Count > 0 Then
            ' An already open GL_JE child is reused, which avoids a second journal window.
            ' Otherwise a new one is created.
            MyFrm = GetChild("GL_JE", "GL_JE")
            MyForm = Nothing
            If IsNothing(MyFrm) = True Then
                MyForm = New GL_JE
            Else
                MyForm = CType(MyFrm, GL_JE)
            End If
            With MyForm
                .BringToFront()
                .MdiParent = F
                .Show()
                ' Slot 31 is filled with the result of INDEX_NUM for the journal id after the form
                ' is shown and before B_N is clicked. Keep this order.
                ARR_INDEX(31) = INDEX_NUM("dorvolio_gl_je", CType(MyTable(0), DataRow)(0), "")
                .B_N.PerformClick()
            End With
        End If
    End Sub

    Public Sub Click_QUO()
        Try
            Dim MyGen As New SYS_GEN
            With MyGen
                .Text = "Finder - Quotation"
                .ModuleId = "AR-SO"

                ' Captures the rows checked in column 0 of this form's grid before the finder
                ' opens. These are the rows removed once the quotation lines load.
                Dim aHsF As List(Of DataGridViewRow) = (From u As DataGridViewRow In DGV.Rows Where u.Cells(0).Value <> Nothing And u.Cells(0).Value = True).ToList

                aHsF.Select(Function(po) Len(2)).Cast(Of Object).Distinct.ToList.ForEach(Sub(oline As Object)
                                                                                             Dim dr() As DataGridViewRow = aHsF.ToArray
                                                                                         End Sub)

                ' Seeds the finder with the current customer. The finder may return a different
                ' customer, which then replaces it here.
                .T_VEN.Text = T_CUS.Text.Trim
                .T_VEN_NAME.Text = T_CUS_NAME.Text.Trim
                If .ShowDialog = Windows.Forms.DialogResult.OK Then
                    T_CUS.Text = .T_VEN.Text.Trim
                    T_CUS_NAME.Text = .T_VEN_NAME.Text.Trim
                    ' COALESCE gives empty strings for missing currency, price code or term, so
                    ' the text boxes never receive DBNull.
                    Dim MyTable As DataTable = GetTable("dorvolio_mt_cus", "COALESCE(var_cur, ''), COALESCE(var_pricecode, ''), COALESCE(var_term, '')", Nothing, New Object() {"var_id", "=", T_CUS.Text.Trim}, Nothing, Nothing)
                    If MyTable.Rows.Count > 0 Then
                        T_CUR.Text = CType(MyTable(0), DataRow)(0)
                        T_PRI_COD.Text = CType(MyTable(0), DataRow)(1)
                        T_TERM.Text = CType(MyTable(0), DataRow)(2)
                        ' The due date is derived from the customer's term and the invoice date,
                        ' not from the old due date.
                        D_DUE.Value = SysDueDate(CType(MyTable(0), DataRow)(2), D_DATE.Value.Date)
                        MyCurrency(2)
                    End If
                    ' Collects column 1 of every row checked in the finder's grid, in grid order.
                    ' These are the chosen document numbers.
                    Dim SO As List(Of String) = (From r As DataGridViewRow In .DGV.Rows Where r.Cells(0).Value <> Nothing AndAlso CType(r.Cells(0).Value, Boolean) = True Select CType(r.Cells(1).Value.ToString, String)).ToList

                    ' P2 is a quoted, comma-joined list. For example, SO = Q1, Q2 gives 'Q1','Q2'.
                    ' The procedure also receives the invoice id and the currency that was just
                    ' refreshed.
                    Dim AM As DataSet = GetProcedure("DORVOLIO_PRO_LOAD_ORDER", "P1", "AR-IN-QUO", "P2", "'" & String.Join("','", SO) & "'", "P3", T_ID.Text.Trim, "P4", T_CUR.Text.Trim)
                    If SO.Count > 0 Then
                        ' The header keeps only the first selected number, even when several were
                        ' loaded.
                        T_SO.Text = SO(0)
                        ' Old checked lines go before new lines are added, so the grid holds the
                        ' unchecked old rows followed by the loaded lines.
                        aHsF.ForEach(Sub(oLine As DataGridViewRow)
                                         DGV.Rows.Remove(oLine)
                                     End Sub)

                        ' The loaded lines come in the grid's column order.
                        AM.Tables(1).Rows.Cast(Of DataRow).ToList.ForEach(AddressOf AddQuotationLine)

                        ' Totals are recalculated once, after every line is in the grid.
                        Calculate_Master()
                    End If
                End If
            End With
        Catch ex As Exception
            ' Any failure in the finder, query or line loading ends here with the update-failed
            ' message.
            Loading_Message(MSG_TYPE.Update, MSG_KEY.No)
        End Try
    End Sub

    Public Sub Click_SO()
        Try
            Dim MyGen As New SYS_GEN
            With MyGen
                .Text = "Finder - Sales Order"
                .ModuleId = "AR-IN"

                ' Same flow as Click_Quo. The differences are module AR-IN, procedure mode
                ' AR-IN-SO, the PO number, and lines added through AddOrderLine.
                Dim aHsF As List(Of DataGridViewRow) = (From u As DataGridViewRow In DGV.Rows Where u.Cells(0).Value <> Nothing And u.Cells(0).Value = True).ToList

                aHsF.Select(Function(po) Len(2)).Cast(Of Object).Distinct.ToList.ForEach(Sub(oline As Object)
                                                                                             Dim dr() As DataGridViewRow = aHsF.ToArray
                                                                                         End Sub)

                .T_VEN.Text = T_CUS.Text.Trim
                .T_VEN_NAME.Text = T_CUS_NAME.Text.Trim
                If .ShowDialog = Windows.Forms.DialogResult.OK Then
                    T_CUS.Text = .T_VEN.Text.Trim
                    T_CUS_NAME.Text = .T_VEN_NAME.Text.Trim
                    Dim MyTable As DataTable = GetTable("dorvolio_mt_cus", "COALESCE(var_cur, ''), COALESCE(var_pricecode, ''), COALESCE(var_term, '')", Nothing, New Object() {"var_id", "=", T_CUS.Text.Trim}, Nothing, Nothing)
                    If MyTable.Rows.Count > 0 Then
                        T_CUR.Text = CType(MyTable(0), DataRow)(0)
                        T_PRI_COD.Text = CType(MyTable(0), DataRow)(1)
                        T_TERM.Text = CType(MyTable(0), DataRow)(2)
                        D_DUE.Value = SysDueDate(CType(MyTable(0), DataRow)(2), D_DATE.Value.Date)
                        MyCurrency(2)
                    End If
                    Dim SO As List(Of String) = (From r As DataGridViewRow In .DGV.Rows Where r.Cells(0).Value <> Nothing AndAlso CType(r.Cells(0).Value, Boolean) = True Select CType(r.Cells(1).Value.ToString, String)).ToList

                    Dim AM As DataSet = GetProcedure("DORVOLIO_PRO_LOAD_ORDER", "P1", "AR-IN-SO", "P2", "'" & String.Join("','", SO) & "'", "P3", T_ID.Text.Trim, "P4", T_CUR.Text.Trim)
                    If SO.Count > 0 Then
                        ' Same filter and row order as the SO list, so element 0 is the row that
                        ' supplies SO(0). Column 7 of that row becomes the PO number.
                        T_PO.Text = (From r As DataGridViewRow In .DGV.Rows Where r.Cells(0).Value <> Nothing AndAlso CType(r.Cells(0).Value, Boolean) = True Select CType(r.Cells(7).Value.ToString, String)).ToList(0)
                        T_SO.Text = SO(0)
                        aHsF.ForEach(Sub(oLine As DataGridViewRow)
                                         DGV.Rows.Remove(oLine)
                                     End Sub)

                        AM.Tables(1).Rows.Cast(Of DataRow).ToList.ForEach(AddressOf AddOrderLine)

                        Calculate_Master()
                    End If
                End If
            End With
        Catch ex As Exception
            Loading_Message(MSG_TYPE.Update, MSG_KEY.No)
        End Try
    End Sub

    Public Sub Click_Pmt_Schedule()
        Dim MyFrm As New AR_PY_SD_LIS1
        ' Amount already paid on this invoice, rounded to P_DEC_AMT_FOR decimals.
        Dim PayAmt As Double = CType(GetFunction("DORVOLIO_FUN_AP_PY_PAID", "P1", "AR-IN", "P2", T_ID.Text.Trim, "P3", P_DEC_AMT_FOR), Double)
        With MyFrm
            .L_1.Text = T_ID.Text.Trim
            ' Shows the id and name joined by a dash, or the id alone when the name is blank. Tag
            ' keeps the bare id.
            .L_2.Text = T_CUS.Text.Trim & If(T_CUS_NAME.Text.Trim <> "", " - " & T_CUS_NAME.Text.Trim, "")
            .L_2.Tag = T_CUS.Text.Trim
            .L_3.Text = D_DATE.Value.ToString("dd-MMM-yyyy")
            .L_4.Text = ToDoubleFormat(T_TOTAL.T_1.Text.Trim, P_DEC_AMT_FOR)
            .L_5.Text = ToDoubleFormat(PayAmt, P_DEC_AMT_FOR)
            ' Outstanding balance equals total minus paid. For example, 1000 − 250 gives 750.
            .L_6.Text = ToDoubleFormat(ToDouble(T_TOTAL.T_1.Text.Trim, P_DEC_AMT_FOR) - PayAmt, P_DEC_AMT_FOR)
            ' Labels 7 to 9 start at zero, and all six currency labels show the invoice currency.
            .L_7.Text = ToDoubleFormat(0, P_DEC_AMT_FOR)
            .L_8.Text = ToDoubleFormat(0, P_DEC_AMT_FOR)
            .L_9.Text = ToDoubleFormat(0, P_DEC_AMT_FOR)
            .L_CUR1.Text = T_CUR.Text.Trim
            .L_CUR2.Text = T_CUR.Text.Trim
            .L_CUR3.Text = T_CUR.Text.Trim
            .L_CUR4.Text = T_CUR.Text.Trim
            .L_CUR5.Text = T_CUR.Text.Trim
            .L_CUR6.Text = T_CUR.Text.Trim
            ' Any positive outstanding balance is shown in red. Zero or a negative balance keeps
            ' the default colour.
            If ToDouble(.L_6.Text, P_DEC_AMT_FOR) > 0 Then .L_6.ForeColor = Color.Red
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                ' Takes the first selected schedule row. Its column 0 value, passed through
                ' NullOK, becomes the Line argument.
                With .DGV.SelectedRows(0)
                    Click_Paid_Schedule(T_ID.Text.Trim, NullOK(.Cells(0).Value))
                End With
            End If
        End With
    End Sub

    Public Sub Click_Paid_Schedule(ByVal Num As String, ByVal Line As String)

        Dim MyTable, MyTBPMT As DataTable
        ' Payment is allowed only for a posted invoice. Otherwise a NotPosted message names the
        ' invoice and the method returns.
        MyTable = GetTable("dorvolio_ar_in", "COALESCE(var_status, '')",
                           Nothing,
                           New Object() {"var_id", "=", Num, "AND",
                                         "var_status", "=", "Posted"},
                           Nothing, Nothing)
        If MyTable.Rows.Count = 0 Then
            Loading_Message(MSG_TYPE.Information, MSG_KEY.NotPosted, "sale invoice", Num)
            Exit Sub
        End If
        Dim MyFrm As New AR_IN_PY_SD
        With MyFrm
            ' Parameters are added in a fixed order: id, total, customer, currency, rate, then the
            ' three decimal settings.
            .Param.Add(T_ID.Text.Trim)
            .Param.Add(ToDouble(T_TOTAL.T_1.Text.Trim, P_DEC_AMT_FOR))
            .Param.Add(T_CUS.Text.Trim)
            .Param.Add(T_CUR.Text.Trim)
            .Param.Add(ToDoubleNoRound(T_RATE1.Text.Trim))
            .Param.Add(P_DEC_AMT_FOR)
            .Param.Add(P_DEC_AMT_FUN)
            .Param.Add(P_DEC_RATE_FOR)
            .T_CLA.Text = T_CLA.Text.Trim
            .T_CLA_NAME.Text = T_CLA_NAME.Text.Trim
            ' The schedule line goes into both the text and the Tag of T_NUM.
            .T_NUM.T_1.Text = Line
            .T_NUM.Tag = Line
            .ShowDialog()
            Select Case .DialogResult
                Case Windows.Forms.DialogResult.OK
                    MyTBPMT = GetTable("dorvolio_ar_py T", "T.var_id",
                                       Nothing,
                                       New Object() {"T.var_id", "=", .T_ID.Text.Trim},
                                       Nothing, Nothing)
                    ' The payment form opens only when the id the dialog returns exists in
                    ' dorvolio_ar_py.
                    If MyTBPMT.Rows.Count > 0 Then
                        Dim MyFrm1 As System.Windows.Forms.Form
                        Dim MyForm1 As AR_PY
                        MyFrm1 = GetChild("AR_PY", "AR_PY")
                        MyForm1 = Nothing
                        If IsNothing(MyFrm1) = True Then
                            MyForm1 = New AR_PY
                        Else
                            MyForm1 = CType(MyFrm1, AR_PY)
                        End If
                        MyForm1.BringToFront()
                        MyForm1.MdiParent = F
                        MyForm1.Show()
                        ' Slot 21 receives the index of the new payment after the form is shown
                        ' and before B_N is clicked.
                        ARR_INDEX(21) = INDEX_NUM("dorvolio_ar_py", .T_ID.Text.Trim, "")
                        MyForm1.B_N.PerformClick()
                    End If
                Case Windows.Forms.DialogResult.Cancel
                    ' Cancel reopens the schedule list. That list can call this method again, so
                    ' the two alternate until the user leaves the list without OK.
                    Click_Pmt_Schedule()

            End Select
        End With
    End Sub

    Public Sub Click_Transaction(ByVal sender As ToolStripMenuItem)

        If sender Is M_T1 Then
            ' M_T1 acts only for the General Item Sale type. Any other type falls through the M_T2
            ' and M_T3 tests, which fail for M_T1, so nothing opens.
            If C_TYPE.Text.Trim = "General Item Sale" Then
                If MyPermission(FrmRep.AR, Permission.New1, "AR_RET") = True Then Exit Sub
                Dim MyFrm As System.Windows.Forms.Form
                Dim MyForm As AR_RET
                MyFrm = GetChild("AR_RET", "AR_RET")
                MyForm = Nothing
                If IsNothing(MyFrm) = True Then
                    MyForm = New AR_RET
                Else
                    MyForm = CType(MyFrm, AR_RET)
                End If
                With MyForm
                    .BringToFront()
                    .MdiParent = F
                    .Show()
                    .WindowState = Windows.Forms.FormWindowState.Normal
                    ' M_NEW is clicked before MyGenerateFromSales, so generation works on a
                    ' freshly started record.
                    .M_NEW.PerformClick()
                    .MyGenerateFromSales(T_ID.Text.Trim)
                End With
                Exit Sub
            End If

        End If

        If sender Is M_T2 Then
            ' Credit note: same reuse-or-create and new-then-generate sequence as the return
            ' branch, without the type check.
            If MyPermission(FrmRep.AR, Permission.New1, "AR_CN") = True Then Exit Sub
            Dim MyFrm As System.Windows.Forms.Form
            Dim MyForm As AR_CN
            MyFrm = GetChild("AR_CN", "AR_CN")
            MyForm = Nothing
            If IsNothing(MyFrm) = True Then
                MyForm = New AR_CN
            Else
                MyForm = CType(MyFrm, AR_CN)
            End If
            With MyForm
                .BringToFront()
                .MdiParent = F
                .Show()
                .WindowState = Windows.Forms.FormWindowState.Normal
                .M_NEW.PerformClick()
                .MyGenerateFromSales(T_ID.Text.Trim)
            End With
            Exit Sub
        End If

        If sender Is M_T3 Then
            ' Payment: same sequence, keyed by the invoice id. Each branch exits after handling
            ' its own item.
            If MyPermission(FrmRep.AR, Permission.New1, "AR_PY") = True Then Exit Sub
            Dim MyFrm As System.Windows.Forms.Form
            Dim MyForm As AR_PY
            MyFrm = GetChild("AR_PY", "AR_PY")
            MyForm = Nothing
            If IsNothing(MyFrm) = True Then
                MyForm = New AR_PY
            Else
                MyForm = CType(MyFrm, AR_PY)
            End If
            With MyForm
                .BringToFront()
                .MdiParent = F
                .Show()
                .WindowState = Windows.Forms.FormWindowState.Normal
                .M_NEW.PerformClick()
                .MyGenerateFromSales(T_ID.Text.Trim)
            End With
            Exit Sub
        End If

    End Sub
End Class
