Imports System.Reflection

''' <summary>
''' The accounts receivable jobs through the forms' own save and post: quotation, sales order and
''' invoice, with a customer, a sales employee, a price code and a stocked item of their own.
''' </summary>
Public Class ARJobsTests

    Private Const Any As BindingFlags = BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic

    Public Sub New()
        Threading.Thread.CurrentThread.CurrentCulture = Globalization.CultureInfo.InvariantCulture
        TestDb.Connect()
        ' The main window the forms open in, as MAIN is in the program.
        If CustomModule.F Is Nothing Then CustomModule.F = New Form With {.IsMdiContainer = True}
    End Sub

    ''' <summary>A control or field of a form, whatever its access.</summary>
    Private Shared Function C(O As Object, Name As String) As Object
        Dim P As PropertyInfo = O.GetType.GetProperty(Name, Any)
        Return If(P IsNot Nothing, P.GetValue(O), O.GetType.GetField(Name, Any).GetValue(O))
    End Function

    Private Shared Function Value(Table As String, Field As String, ParamArray Where() As Object) As Object
        Dim Dt As DataTable = CustomModule.GetTable(Table, Field, Nothing, Where, Nothing, Nothing)
        Return If(Dt.Rows.Count = 0, Nothing, Dt.Rows(0)(0))
    End Function

    ''' <summary>The masters the jobs use while Action runs, and 20 of item TAR-I at cost 4 in TAR-L; all of it goes afterwards.</summary>
    Private Shared Sub WithSales(Action As Action)
        Cleanup()
        CustomModule.InsertTable("dorvolio_mt_cus", "var_id", "TAR-C", "var_name", "AR test customer", "var_cur", "USD", "var_pricecode", "TAR-P", "tin_inactive", 0)
        CustomModule.InsertTable("dorvolio_mt_emp", "var_id", "TAR-E", "var_name", "AR test seller", "tin_rep", 1, "tin_inactive", 0)
        CustomModule.InsertTable("dorvolio_mt_pri_cod", "var_id", "TAR-P", "tin_inactive", 0)
        CustomModule.InsertTable("dorvolio_mt_loc", "var_id", "TAR-L", "tin_inactive", 0)
        CustomModule.InsertTable("dorvolio_mt_ite", "var_id", "TAR-I", "var_name", "AR test item", "var_type", "Inventory Part", "var_uomid", "PCS", "tin_vat", 1, "tin_inactive", 0, "tin_no_sal", 0)
        CustomModule.InsertTable("dorvolio_mt_ite_uom", "var_id", "TAR-I", "var_uomid", "PCS", "dou_con", 1, "tin_sal", 1, "tin_def", 1)
        CustomModule.InsertTable("dorvolio_mt_ite_pri", "var_id", "TAR-I", "var_pricecode", "TAR-P", "var_uomid", "PCS", "var_cur", "USD", "dou_price", 10)
        CustomModule.InsertTable("dorvolio_sl_ic_batch", "var_itemid", "TAR-I", "var_locid", "TAR-L", "int_batchno", 1, "int_lotid", 0, "dou_qty", 20, "dou_cost", 4, "dat_date", #1/1/2020#)
        Messages.Clear()
        Try
            Action()
        Catch ex As Exception When Messages.Count > 0
            Throw New Exception(ex.Message & vbNewLine & "Messages: " & String.Join(" | ", Messages), ex)
        Finally
            Cleanup()
        End Try
    End Sub

    Private Shared Sub Cleanup()
        For Each Doc As String In {"quo", "so", "in", "cn", "ret", "py", "rf", "sm"}
            Dim Ids As Object() = CustomModule.GetTable("dorvolio_ar_" & Doc, "var_id", Nothing, {"var_cusid", "=", "TAR-C"}, Nothing, Nothing).Rows.Cast(Of DataRow).Select(Function(R) R(0)).ToArray
            If Ids.Length = 0 Then Continue For
            Dim Jids As Object() = CustomModule.GetTable("dorvolio_gl_je", "int_jid", Nothing, {"var_docid", "IN", Ids}, Nothing, Nothing).Rows.Cast(Of DataRow).Select(Function(R) R(0)).ToArray
            If Jids.Length > 0 Then CustomModule.DeleteTable("dorvolio_gl_je_det", {"int_jid", "IN", Jids}) : CustomModule.DeleteTable("dorvolio_gl_je", {"int_jid", "IN", Jids})
            CustomModule.DeleteTable("dorvolio_sl_ic_tran", {"var_docid", "IN", Ids})
            For Each Lines As String In If(Doc = "rf", {"_1", "_2"}, If(Doc = "py", {"_det", "_app"}, {"_det"}))
                CustomModule.DeleteTable("dorvolio_ar_" & Doc & Lines, {"var_id", "IN", Ids})
            Next
            If Doc = "in" Then CustomModule.DeleteTable("dorvolio_ar_py_sd", {"var_id", "IN", Ids}) : CustomModule.DeleteTable("dorvolio_ar_py_sd_det", {"var_id", "IN", Ids})
            CustomModule.DeleteTable("dorvolio_ar_" & Doc, {"var_id", "IN", Ids})
        Next
        CustomModule.DeleteTable("dorvolio_sl_ic_batch", {"var_itemid", "=", "TAR-I"})
        For Each T As String() In {({"dorvolio_mt_cus", "TAR-C"}), ({"dorvolio_mt_emp", "TAR-E"}), ({"dorvolio_mt_pri_cod", "TAR-P"}), ({"dorvolio_mt_loc", "TAR-L"}),
                                   ({"dorvolio_mt_ite", "TAR-I"}), ({"dorvolio_mt_ite_uom", "TAR-I"}), ({"dorvolio_mt_ite_pri", "TAR-I"}), ({"dorvolio_mt_pmt_term_sd", "TAR-T"})}
            CustomModule.DeleteTable(T(0), {"var_id", "=", T(1)})
        Next
    End Sub

    ''' <summary>A new document of form F for the test customer, its VAT at 10 %.</summary>
    Private Shared Sub NewDocument(F As Form)
        F.Show()
        CType(C(F, "M_NEW"), ToolStripMenuItem).PerformClick()
        C(F, "T_CUS").Text = "TAR-C" : C(F, "T_CUR").Text = "USD" : C(F, "T_PRI_COD").Text = "TAR-P" : C(F, "T_EMP").Text = "TAR-E"
        C(F, "TXT_HIDE")(1).Text = "10"
    End Sub

    ''' <summary>Types a line of Qty of item TAR-I at Price in TAR-L, ticked for VAT, as the grid's cell edits do.</summary>
    Private Shared Sub AddLine(F As Object, Qty As Double, Price As Double)
        Dim G As DataGridView = C(F, "DGV")
        Dim R As DataGridViewRow = G.Rows(G.Rows.Add())
        R.Cells("Item Id").Value = "TAR-I" : R.Cells("Item Name").Value = "AR test item" : R.Cells("Description").Value = "AR test item"
        R.Cells("Location Id").Value = "TAR-L" : R.Cells("Uom Id").Value = "PCS" : R.Cells("VAT").Value = True
        R.Cells("Qty").Value = Qty : R.Cells("Price").Value = Price
        F.Calculate_Detail(7, R.Index)
        F.Calculate_Tax()
    End Sub

    ''' <summary>A new GL invoice in AR_IN with a line of each {Account, Amount}, as the grid's cell edits do.</summary>
    Private Shared Sub NewGlInvoice(I As Lib2.AR_IN, ParamArray Lines As Object()())
        NewDocument(I)
        CType(C(I, "C_TYPE"), ComboBox).SelectedItem = "Apply to GL Account"
        For Each Line As Object() In Lines
            Dim R As DataGridViewRow = I.DGV.Rows(I.DGV.Rows.Add())
            R.Cells("Account Id").Value = Line(0) : R.Cells("Amount").Value = Line(1)
            I.Calculate_Detail(4, R.Index)
        Next
    End Sub

    ''' <summary>Receipt Rc reopened in AR_PY through its navigation, its boxes answered.</summary>
    Private Shared Function OpenedReceipt(Rc As String) As Lib2.AR_PY
        Dim P As Lib2.AR_PY = Nothing
        Answer(Sub()
                   P = New Lib2.AR_PY
                   P.Show()
                   CustomModule.ARR_INDEX(21) = CustomModule.INDEX_NUM("dorvolio_ar_py", Rc, "")
                   CType(C(P, "B_N"), Button).PerformClick()
               End Sub)
        Return P
    End Function

    ''' <summary>A new invoice of Qty of TAR-I at Price, saved and posted through AR_IN; its number.</summary>
    Private Shared Function PostedInvoice(Qty As Double, Price As Double) As String
        Return Posted(Of Lib2.AR_IN)(Qty, Price)
    End Function

    ''' <summary>A document of form TF (invoice, credit note) with a line of Qty at Price, saved and posted; its id.</summary>
    Private Shared Function Posted(Of TF As {Form, New})(Qty As Double, Price As Double) As String
        Dim I As Object = Nothing
        Answer(Sub() I = New TF)
        Using CType(I, Form)
            Answer(Sub()
                       NewDocument(I) : AddLine(I, Qty, Price)
                       I.Click_Save()
                       I.Click_Post()
                   End Sub)
            Return C(I, "T_ID").Text
        End Using
    End Function

    ''' <summary>
    ''' What printing document Id of module Modu (type Type) shows: the print form (Rep1.RPT_IN) as the
    ''' document's Print opens it, the report in CrystalView; the rows of the grids after the first, as Column|Column.
    ''' </summary>
    Private Shared Function Printed(Modu As String, Id As String, Type As String, ParamArray Columns()() As String) As String()()
        Using F As New Reports.RPT_IN, V As New Reports.CrystalView
            F.Param.AddRange({Id, Type, "TAR-C", Modu, "USD"})
            F.Show()
            Assert.True(F.MyReportParam(V))
            V.RepPath = IO.Path.Combine(IO.Path.GetDirectoryName(GetType(ARJobsTests).Assembly.Location), "File", "RPT", V.RepPath.Split("\"c).Last)
            CType(CustomModule.F, Form).Show()
            V.MdiParent = CustomModule.F : V.Show() : Application.DoEvents()
            Dim Viewer As Control = V.Controls.OfType(Of CrystalDecisions.Windows.Forms.CrystalReportViewer).Single
            Dim Grids As DataGridView() = Viewer.Controls.OfType(Of Panel).Single.Controls.OfType(Of DataGridView).OrderBy(Function(G) G.Top).ToArray
            Return Columns.Select(Function(Cols, i) Grids(i + 1).Rows.Cast(Of DataGridViewRow).Select(Function(R) String.Join("|", Cols.Select(Function(C) Convert.ToString(R.Cells(C).Value)))).ToArray).ToArray
        End Using
    End Function

    ''' <summary>The lines of the journal of document Id of Table, as account|debit|credit.</summary>
    Private Shared Function Journal(Table As String, Id As String) As String()
        Dim Jid As Object = Value(Table, "int_jid", "var_id", "=", Id)
        Return CustomModule.GetTable("dorvolio_gl_je_det", "var_accid, dou_debit, dou_credit", "int_line", {"int_jid", "=", Jid}, Nothing, Nothing).Rows.Cast(Of DataRow).Select(Function(R) String.Join("|", R(0), R(1), R(2))).ToArray
    End Function

    <Fact>
    Public Sub Quotation_Becomes_Order_And_Invoice_Posted_Out_Of_Stock_At_Cost_With_A_Balanced_Journal()
        WithSales(Sub()
                      ' Quotation: 3 at 10, VAT 10 %.
                      Dim Quo As String, Ord As String, Inv As String
                      Dim Q As Lib2.AR_QUO = Nothing
                      Answer(Sub() Q = New Lib2.AR_QUO)
                      Using Q
                          Answer(Sub()
                                     NewDocument(Q) : AddLine(Q, 3, 10)
                                 End Sub)
                          Assert.Equal("33.00", CType(C(Q, "T_TOTAL"), CustomTextBox).T_1.Text)
                          Dim Msgs = Answer(Sub() Q.Click_Save())
                          Quo = C(Q, "T_ID").Text
                          Assert.True(Quo.StartsWith("QUO"), String.Join(" | ", Messages))
                      End Using
                      Assert.Equal(33.0, CDbl(Value("dorvolio_ar_quo", "dou_net", "var_id", "=", Quo)))
                      Assert.Equal(30.0, CDbl(Value("dorvolio_ar_quo_det", "dou_amt", "var_id", "=", Quo)))
                      ' Order made from it.
                      Dim S As Lib2.AR_SO = Nothing
                      Answer(Sub() S = New Lib2.AR_SO)
                      Using S
                          Answer(Sub()
                                     NewDocument(S) : S.MyGenerateFromQuotation(Quo)
                                 End Sub)
                          Dim Msgs = Answer(Sub() S.Click_Save())
                          Ord = C(S, "T_ID").Text
                          Assert.True(Ord.StartsWith("SO"), String.Join(" | ", Messages))
                      End Using
                      Assert.Equal(3.0, CDbl(Value("dorvolio_ar_so_det", "dou_qty", "var_id", "=", Ord)))
                      Assert.Equal("Fully Received", Value("dorvolio_ar_quo", "var_pmtstatus", "var_id", "=", Quo))
                      ' Invoice made from the order, saved and posted.
                      Dim I As Lib2.AR_IN = Nothing
                      Answer(Sub() I = New Lib2.AR_IN)
                      Using I
                          Answer(Sub()
                                     NewDocument(I) : I.MyGenerateFromSalesOrder(Ord)
                                 End Sub)
                          Dim Msgs = Answer(Sub() I.Click_Save())
                          Inv = C(I, "T_ID").Text
                          Assert.True(Inv.StartsWith("SI"), String.Join(" | ", Messages))
                          Msgs = Answer(Sub() I.Click_Post())
                          Assert.Equal("Posted", Value("dorvolio_ar_in", "var_status", "var_id", "=", Inv))
                      End Using
                      Assert.Equal(17.0, CDbl(Value("dorvolio_sl_ic_batch", "dou_qty", "var_itemid", "=", "TAR-I")))
                      ' Sales 30 and VAT 3 against the receivable, a cost of 3 x 4 out of inventory.
                      Assert.Equal({"1100|33|0", "4000|0|30", "2100|0|3", "5000|12|0", "1200|0|12"}, Journal("dorvolio_ar_in", Inv))
                      ' Printed: the invoice with its customer and total, its line.
                      Dim Print As String()() = Printed("AR-IN", Inv, "General Item Sale", {"var_id", "var_cusid", "dou_net"}, {"int_line", "var_itemid", "dou_qty", "dou_net"})
                      Assert.Equal({Inv & "|TAR-C|33"}, Print(0))
                      Assert.Equal({"1|TAR-I|3|30"}, Print(1))
                  End Sub)
    End Sub

    <Fact>
    Public Sub Receipt_Pays_The_Invoice_And_Posts_The_Cash_Against_The_Receivable()
        WithSales(Sub()
                      Dim Inv As String = PostedInvoice(2, 10)
                      Dim P As Lib2.AR_PY = Nothing
                      Answer(Sub() P = New Lib2.AR_PY)
                      Using P
                          Answer(Sub()
                                     P.Show() : CType(C(P, "M_NEW"), ToolStripMenuItem).PerformClick()
                                     P.MyGenerateFromSales(Inv)
                                     P.Click_Save()
                                     P.Click_Post()
                                 End Sub)
                          Dim Rc As String = C(P, "T_ID").Text
                          Assert.Equal("Posted", Value("dorvolio_ar_py", "var_status", "var_id", "=", Rc))
                          Assert.Equal({"1000|22|0", "1100|0|22"}, Journal("dorvolio_ar_py", Rc))
                      End Using
                      Assert.Equal("Fully Paid", Value("dorvolio_ar_in", "var_pmtstatus", "var_id", "=", Inv))
                  End Sub)
    End Sub

    <Fact>
    Public Sub Invoice_Of_A_Customer_With_An_Overdue_Invoice_Is_Refused_And_Shows_Its_Outstanding_Invoices()
        WithSales(Sub()
                      Dim Old As String = PostedInvoice(1, 10)
                      CustomModule.UpdateTable("dorvolio_ar_in", {"var_id", "=", Old}, "dat_due", Today.AddDays(-1))
                      CustomModule.InsertTable("dorvolio_mt_pmt_term", "var_id", "TAR-D", "int_daydue", 30)
                      CustomModule.UpdateTable("dorvolio_mt_cus", {"var_id", "=", "TAR-C"}, "var_term", "TAR-D")
                      Try
                          Using I As New Lib2.AR_IN
                              ' Yes to "view the invoice details" opens the outstanding invoices; the save stays refused.
                              Dim Msgs = Answer(Sub()
                                                    NewDocument(I) : AddLine(I, 1, 10)
                                                    I.Click_Save()
                                                End Sub)
                              Assert.Contains(Msgs, Function(M) M.StartsWith("The old invoice is over due date."))
                              Assert.Contains("Outstanding Invoice", Msgs)
                          End Using
                          Assert.Equal(1, CInt(Scalar("SELECT COUNT(*) FROM dorvolio_ar_in WHERE var_cusid = 'TAR-C'")))
                      Finally
                          CustomModule.DeleteTable("dorvolio_mt_pmt_term", {"var_id", "=", "TAR-D"})
                      End Try
                  End Sub)
    End Sub

    <Fact>
    Public Sub Schedule_From_A_Term_Has_Instalments_Adding_Up_To_The_Invoice()
        WithSales(Sub()
                      ' Three monthly instalments of equal principal, no interest.
                      CustomModule.InsertTable("dorvolio_mt_pmt_term_sd", "var_id", "TAR-T", "int_id", 1, "var_period", "Monthly", "var_method", "Accrue Daily",
                                               "var_type", "REMAINING BALANCE", "var_cal_type", "Equal Principle", "int_term", 3, "dou_rate_per", 0, "var_desc", "AR test")
                      Dim Inv As String = PostedInvoice(1, 100)
                      Using S As New Lib2.AR_PY_SD_LIS1
                          C(S, "L_1").Text = Inv : C(S, "L_2").Tag = "TAR-C" : C(S, "L_3").Text = Today.ToString("dd-MMM-yyyy")
                          C(S, "L_4").Text = "110.00" : C(S, "L_CUR1").Text = "USD"
                          Answer(Sub()
                                     S.Show()
                                     S.Click_AutoGenenrate()
                                 End Sub,
                                 Function(Box)
                                     If TypeOf Box IsNot Lib2.AR_PY_SD_AUTO Then Return False
                                     C(Box, "T_TERM").Text = "TAR-T"
                                     ' A first date before the invoice's is refused and the dialog stays up with the term typed; the
                                     ' date put right, OK closes it.
                                     Dim First As DateTimePicker = C(Box, "D_DATE")
                                     First.Value = Today.AddDays(-1)
                                     Box.BeginInvoke(New Action(Sub()
                                                                    CType(C(Box, "B_OK"), Button).PerformClick()
                                                                    Box.BeginInvoke(New Action(Sub()
                                                                                                   Assert.True(Box.Visible AndAlso C(Box, "T_TERM").Text = "TAR-T")
                                                                                                   First.Value = Today
                                                                                                   CType(C(Box, "B_OK"), Button).PerformClick()
                                                                                               End Sub))
                                                                End Sub))
                                     Return True
                                 End Function)
                      End Using
                      Dim Lines As DataTable = CustomModule.GetTable("dorvolio_ar_py_sd_det", "dou_principal", "dat_date", {"var_id", "=", Inv}, Nothing, Nothing)
                      Assert.Equal({36.67, 36.67, 36.66}, Lines.Rows.Cast(Of DataRow).Select(Function(R) CDbl(R(0))).ToArray)
                      ' The first instalment collected from the due list (AR_PY_SD_PAY) with its receipt dialog.
                      Using P As New Lib2.AR_PY_SD_PAY
                          C(P, "T_ID").Text = Inv : C(P, "D_DATE").Value = Today.AddYears(1)
                          Dim Saved As Boolean
                          Answer(Sub()
                                     P.Show() : P.Load_Press()
                                     Dim G As DataGridView = C(P, "DGV1")
                                     G.ClearSelection() : G.Rows(0).Selected = True
                                     CType(C(P, "M_PAY"), ToolStripMenuItem).PerformClick()
                                 End Sub,
                                 Function(Box)
                                     If TypeOf Box IsNot Lib2.AR_IN_PY_SD Then Return False
                                     If Not Saved Then Saved = True : Box.BeginInvoke(New Action(Sub() CType(C(Box, "M_SAVE"), ToolStripMenuItem).PerformClick()))
                                     Return True
                                 End Function)
                          Assert.Equal(2, CType(C(P, "DGV1"), DataGridView).Rows.Count)
                      End Using
                      Assert.Equal(36.67, CDbl(Value("dorvolio_ar_py", "dou_net", "var_cusid", "=", "TAR-C", "AND", "int_sdline", "=", 1)))
                      Assert.Equal({36.67, 0, 0}, CustomModule.GetTable("dorvolio_ar_py_sd_det", "dou_paid", "dat_date", {"var_id", "=", Inv}, Nothing, Nothing).Rows.Cast(Of DataRow).Select(Function(R) CDbl(R(0))).ToArray)
                  End Sub)
    End Sub

    <Fact>
    Public Sub Instalment_Receipt_Whose_Next_Number_Is_Already_A_Receipt_Is_Refused_As_Existing()
        WithSales(Sub()
                      Dim Inv As String = PostedInvoice(1, 100)
                      CustomModule.InsertTable("dorvolio_ar_py_sd_det", "var_id", Inv, "int_id", 1, "int_line", 1, "dat_date", Today, "dou_principal", 50, "dou_total", 50)
                      Dim Taken As String = Nothing
                      Using P As New Lib2.AR_PY_SD_PAY
                          C(P, "T_ID").Text = Inv
                          Dim Msgs = Answer(Sub()
                                                P.Show() : P.Load_Press()
                                                CType(C(P, "M_PAY"), ToolStripMenuItem).PerformClick()
                                            End Sub,
                                            Function(Box)
                                                If TypeOf Box IsNot Lib2.AR_IN_PY_SD Then Return False
                                                ' A receipt entered elsewhere already holds the number the dialog would take.
                                                Taken = CustomModule.GetFunction("DORVOLIO_FUN_PREFIX_CUSTOM", "P1", CType(C(Box, "C_PREFIX"), ComboBox).SelectedValue, "P2", "AR-PY", "P3", 0)
                                                CustomModule.InsertTable("dorvolio_ar_py", "var_id", Taken, "var_type", "Prepayment", "var_cusid", "TAR-C", "var_cur", "USD")
                                                Box.BeginInvoke(New Action(Sub()
                                                                               CType(C(Box, "M_SAVE"), ToolStripMenuItem).PerformClick()
                                                                               Box.Close()
                                                                           End Sub))
                                                Return True
                                            End Function)
                          Assert.Contains("payment " & Taken & " already exists.", Msgs)
                      End Using
                  End Sub)
    End Sub

    <Fact>
    Public Sub Instalment_Receipt_Saves_The_Total_Shown_After_A_Key_In_Its_Payment_Number()
        WithSales(Sub()
                      Dim Inv As String = PostedInvoice(1, 100)
                      CustomModule.InsertTable("dorvolio_ar_py_sd_det", "var_id", Inv, "int_id", 1, "int_line", 1, "dat_date", Today, "dou_principal", 50, "dou_total", 50)
                      Dim Shown As String = Nothing
                      Using P As New Lib2.AR_PY_SD_PAY
                          C(P, "T_ID").Text = Inv
                          Answer(Sub()
                                     P.Show() : P.Load_Press()
                                     CType(C(P, "M_PAY"), ToolStripMenuItem).PerformClick()
                                 End Sub,
                                 Function(Box)
                                     If TypeOf Box IsNot Lib2.AR_IN_PY_SD Then Return False
                                     ' 0.50 of rounding to account 4200, then a key in the payment number reloads its amounts.
                                     C(Box, "T_ROUNDING").Text = "4200"
                                     CType(C(Box, "T_AMT_ROUNDING"), CustomTextBox).T_1.Text = "0.50"
                                     CType(Box, Lib2.AR_IN_PY_SD).T_NUM_MyKeyUp(CType(C(Box, "T_NUM"), CustomTextBox).T_1, New KeyEventArgs(Keys.End))
                                     Shown = CType(C(Box, "T_AMT_TOTAL"), CustomTextBox).T_1.Text
                                     Box.BeginInvoke(New Action(Sub() CType(C(Box, "M_SAVE"), ToolStripMenuItem).PerformClick()))
                                     Return True
                                 End Function)
                      End Using
                      Assert.Equal(CDbl(Shown), CDbl(Value("dorvolio_ar_py", "dou_amt", "var_cusid", "=", "TAR-C", "AND", "int_sdline", "=", 1)))
                  End Sub)
    End Sub

    <Fact>
    Public Sub Schedule_Of_Equal_Payments_Closes_On_The_Invoice_And_Rounds_Up_As_Chosen()
        WithSales(Sub()
                      CustomModule.InsertTable("dorvolio_mt_pmt_term_sd", "var_id", "TAR-T", "int_id", 1, "var_period", "Monthly", "var_method", "Accrue by Payment Period",
                                               "var_type", "REMAINING BALANCE", "var_cal_type", "Equal Payment", "int_term", 3, "dou_rate_per", 0, "var_desc", "AR test")
                      Dim Inv As String = PostedInvoice(1, 100)
                      Dim Due = Function() CustomModule.GetTable("dorvolio_ar_py_sd_det", "CONCAT_WS('|', dou_principal, dou_total, dou_balance, dou_balance_after)", "dat_date", {"var_id", "=", Inv}, Nothing, Nothing).Rows.Cast(Of DataRow).Select(Function(R) CStr(R(0))).ToArray
                      Using S As New Lib2.AR_PY_SD_LIS1
                          C(S, "L_1").Text = Inv : C(S, "L_2").Tag = "TAR-C" : C(S, "L_3").Text = Today.ToString("dd-MMM-yyyy")
                          C(S, "L_4").Text = "110.00" : C(S, "L_CUR1").Text = "USD"
                          Answer(Sub()
                                     S.Show()
                                     S.Click_AutoGenenrate()
                                 End Sub,
                                 Function(Box)
                                     If TypeOf Box IsNot Lib2.AR_PY_SD_AUTO Then Return False
                                     C(Box, "T_TERM").Text = "TAR-T"
                                     CType(C(Box, "B_OK"), Button).PerformClick()
                                     Return True
                                 End Function)
                          ' The last instalment's total due takes the 36.66 of principal left.
                          Assert.Equal({"36.67|36.67|110|73.33", "36.67|36.67|73.33|36.66", "36.66|36.66|36.66|0"}, Due())
                          ' Rounded up to whole units, as the dialog's "Round Up" says; the balances follow.
                          Answer(Sub() S.Click_Rounding(False),
                                 Function(Box)
                                     If TypeOf Box IsNot Lib2.AR_PY_SD_ROUND Then Return False
                                     CType(C(Box, "C_ROUND2"), ComboBox).SelectedIndex = 1
                                     CType(C(Box, "B_OK"), Button).PerformClick()
                                     Return True
                                 End Function)
                          Assert.Equal({"37|37|110|73", "37|37|73|36", "36|36|36|0"}, Due())
                          ' Undone, the principal is spread evenly again and the balances with it.
                          Answer(Sub() S.Click_Rounding(True))
                          Assert.Equal({"36.67|36.67|110|73.33", "36.67|36.67|73.33|36.66", "36.66|36.66|36.66|0"}, Due())
                      End Using
                  End Sub)
    End Sub

    <Fact>
    Public Sub Schedule_From_A_Term_Of_One_Remaining_Balance_Takes_All_The_Invoice_Owes()
        WithSales(Sub()
                      ' One payment of what is left, as the term screen stores its type.
                      CustomModule.InsertTable("dorvolio_mt_pmt_term_sd", "var_id", "TAR-T", "int_id", 1, "var_period", "", "var_method", "Accrue Daily",
                                               "var_type", "Remaining Balance", "var_cal_type", "", "int_term", 1, "dou_rate_per", 0, "var_desc", "AR test")
                      Dim Inv As String = PostedInvoice(1, 100)
                      Using S As New Lib2.AR_PY_SD_LIS1
                          C(S, "L_1").Text = Inv : C(S, "L_2").Tag = "TAR-C" : C(S, "L_3").Text = Today.ToString("dd-MMM-yyyy")
                          C(S, "L_4").Text = "110.00" : C(S, "L_CUR1").Text = "USD"
                          Answer(Sub()
                                     S.Show()
                                     S.Click_AutoGenenrate()
                                 End Sub,
                                 Function(Box)
                                     If TypeOf Box IsNot Lib2.AR_PY_SD_AUTO Then Return False
                                     C(Box, "T_TERM").Text = "TAR-T"
                                     CType(C(Box, "B_OK"), Button).PerformClick()
                                     Return True
                                 End Function)
                      End Using
                      Assert.Equal({"110|110|0"}, CustomModule.GetTable("dorvolio_ar_py_sd_det", "CONCAT_WS('|', dou_principal, dou_total, dou_balance_after)", "dat_date", {"var_id", "=", Inv}, Nothing, Nothing).Rows.Cast(Of DataRow).Select(Function(R) CStr(R(0))).ToArray)
                  End Sub)
    End Sub

    <Fact>
    Public Sub Schedule_Added_By_Hand_Spreads_The_Invoice_Over_Its_Instalments()
        WithSales(Sub()
                      Dim Inv As String = PostedInvoice(1, 100)
                      Using S As New Lib2.AR_PY_SD_LIS2
                          C(S, "L_1").Text = Inv : C(S, "L_2").Tag = "TAR-C" : C(S, "L_3").Text = Today.ToString("dd-MMM-yyyy") : C(S, "L_CUR1").Text = "USD"
                          Answer(Sub()
                                     S.Show()
                                     S.Click_New(False)
                                 End Sub,
                                 Function(Box)
                                     If TypeOf Box IsNot Lib2.AR_PY_SD Then Return False
                                     For Each Pick As String() In {({"C_TYPE", "Recurring"}), ({"C_CAL_TYPE", "Equal Principle"}), ({"C_PERIOD", "Monthly"}),
                                                                   ({"C_PMT_TYPE_1", "Remaining Balance"}), ({"C_METH", "Accrue by Payment Period"})}
                                         CType(C(Box, Pick(0)), ComboBox).SelectedItem = Pick(1)
                                     Next
                                     C(Box, "T_TERM").Text = "3"
                                     CType(C(Box, "B_OK"), Button).PerformClick()
                                     Return True
                                 End Function)
                      End Using
                      Dim Lines As DataTable = CustomModule.GetTable("dorvolio_ar_py_sd_det", "dou_principal", "dat_date", {"var_id", "=", Inv}, Nothing, Nothing)
                      Assert.Equal({36.67, 36.67, 36.66}, Lines.Rows.Cast(Of DataRow).Select(Function(R) CDbl(R(0))).ToArray)
                  End Sub)
    End Sub

    ''' <summary>Payment Schedule of invoice Inv (AR_PY_SD_LIS2): Add Payment, or Edit Last Payment, with OnForm answering its dialog.</summary>
    Private Shared Sub Schedule(Inv As String, Edit As Boolean, OnForm As Func(Of Form, Boolean))
        Using S As New Lib2.AR_PY_SD_LIS2
            C(S, "L_1").Text = Inv : C(S, "L_2").Tag = "TAR-C" : C(S, "L_3").Text = Today.ToString("dd-MMM-yyyy") : C(S, "L_CUR1").Text = "USD"
            Answer(Sub()
                       S.Show()
                       S.Click_New(Edit)
                   End Sub, Function(Box) TypeOf Box Is Lib2.AR_PY_SD AndAlso OnForm(Box))
        End Using
    End Sub

    <Fact>
    Public Sub Schedule_Dialog_Stays_Open_With_What_Was_Typed_When_OK_Is_Refused()
        WithSales(Sub()
                      Dim Inv As String = PostedInvoice(1, 100)
                      Dim Open As Boolean
                      ' OK with no Type is refused ("Type is invalid."); a moment later (the dialog's loop has had its turn) the
                      ' dialog must still be up with the term typed: the Type is picked and OK pressed again.
                      Dim Later As New Timer With {.Interval = 200}
                      Schedule(Inv, False, Function(Box)
                                               C(Box, "T_TERM").Text = "2"
                                               AddHandler Later.Tick, Sub()
                                                                          Later.Stop()
                                                                          Open = Box.Visible AndAlso C(Box, "T_TERM").Text = "2"
                                                                          If Not Open Then Return
                                                                          For Each Pick As String() In {({"C_TYPE", "Recurring"}), ({"C_CAL_TYPE", "Equal Principle"}), ({"C_PERIOD", "Monthly"}),
                                                                                                        ({"C_PMT_TYPE_1", "Remaining Balance"}), ({"C_METH", "Accrue by Payment Period"})}
                                                                              CType(C(Box, Pick(0)), ComboBox).SelectedItem = Pick(1)
                                                                          Next
                                                                          CType(C(Box, "B_OK"), Button).PerformClick()
                                                                      End Sub
                                               Box.BeginInvoke(New Action(Sub()
                                                                              CType(C(Box, "B_OK"), Button).PerformClick()
                                                                              Later.Start()
                                                                          End Sub))
                                               Return True
                                           End Function)
                      Later.Dispose()
                      Assert.True(Open, String.Join(" | ", Messages))
                      Assert.Equal(2, CInt(Scalar("SELECT COUNT(*) FROM dorvolio_ar_py_sd_det WHERE var_id = '" & Inv & "'")))
                  End Sub)
    End Sub

    <Fact>
    Public Sub Schedule_Edited_Reopens_With_Its_Type_Payment_Type_And_Amount()
        WithSales(Sub()
                      Dim Inv As String = PostedInvoice(1, 100)
                      ' Recurring, 2 monthly payments of an absolute amount of 100.
                      Schedule(Inv, False, Function(Box)
                                               For Each Pick As String() In {({"C_TYPE", "Recurring"}), ({"C_CAL_TYPE", "Equal Principle"}), ({"C_PERIOD", "Monthly"}),
                                                                             ({"C_PMT_TYPE_1", "Absolute"}), ({"C_PMT_TYPE_2", "Amount"}), ({"C_METH", "Accrue by Payment Period"})}
                                                   CType(C(Box, Pick(0)), ComboBox).SelectedItem = Pick(1)
                                               Next
                                               C(Box, "T_TERM").Text = "2" : C(Box, "T_PMT_TYPE").Text = "100" : C(Box, "T_AMT").Text = "100.00"
                                               CType(C(Box, "B_OK"), Button).PerformClick()
                                               Return True
                                           End Function)
                      Dim Shown As String = Nothing
                      Schedule(Inv, True, Function(Box)
                                              Shown = String.Join("|", {"C_TYPE", "C_PMT_TYPE_1", "C_PMT_TYPE_2", "T_PMT_TYPE", "T_TERM"}.Select(Function(N) C(Box, N).Text))
                                              Box.BeginInvoke(New Action(AddressOf Box.Close))
                                              Return True
                                          End Function)
                      Assert.Equal("Recurring|Absolute|Amount|100|2", Shown)
                  End Sub)
    End Sub

    <Fact>
    Public Sub Quotation_Reopens_With_Its_VAT_Ticks_And_Closes_Before_Any_Order()
        WithSales(Sub()
                      Dim Q As Lib2.AR_QUO = Nothing
                      Answer(Sub() Q = New Lib2.AR_QUO)
                      Using Q
                          Answer(Sub()
                                     NewDocument(Q) : AddLine(Q, 3, 10)
                                     Q.Click_Save()
                                 End Sub)
                          Dim Quo As String = C(Q, "T_ID").Text
                          ' A line of the item takes its VAT tick as a tick; so does the saved line reopened.
                          Assert.Equal(True, Q.MyDefUomAndPrice("TAR-I", "")(0)("DEF_VAT"))
                          Answer(Sub() Q.Pagination(Quo, "General Item Sale"))
                          Assert.Equal(True, Q.DGV.Rows(0).Cells("VAT").Value)
                          Answer(Sub() Q.Click_Mark())
                          Assert.Equal("Close - Lost", Value("dorvolio_ar_quo", "var_status", "var_id", "=", Quo))
                      End Using
                  End Sub)
    End Sub

    <Fact>
    Public Sub Order_Takes_The_Lines_Of_The_Quotation_Picked_In_The_Finder()
        WithSales(Sub()
                      Dim Quo As String
                      Dim Q As Lib2.AR_QUO = Nothing
                      Answer(Sub() Q = New Lib2.AR_QUO)
                      Using Q
                          Answer(Sub()
                                     NewDocument(Q) : AddLine(Q, 3, 10)
                                     Q.Click_Save()
                                 End Sub)
                          Quo = C(Q, "T_ID").Text
                      End Using
                      Dim S As Lib2.AR_SO = Nothing
                      Answer(Sub() S = New Lib2.AR_SO)
                      Using S
                          Answer(Sub()
                                     NewDocument(S) : S.Click_PO()
                                 End Sub,
                                 Function(Box)
                                     If TypeOf Box IsNot CustomClass.SYS_GEN Then Return False
                                     Dim G As DataGridView = C(Box, "DGV")
                                     G.Rows.Cast(Of DataGridViewRow).First(Function(R) CStr(R.Cells("COL_1").Value) = Quo).Cells("COL_C1").Value = True
                                     CType(C(Box, "B_OK"), Button).PerformClick()
                                     Return True
                                 End Function)
                          Assert.Equal(Quo, C(S, "T_SO").Text)
                          Assert.Equal({"TAR-I|3|" & Quo}, S.DGV.Rows.Cast(Of DataGridViewRow).Where(Function(R) Not R.IsNewRow).Select(Function(R) R.Cells("Item Id").Value & "|" & R.Cells("Qty").Value & "|" & R.Cells("Num").Value).ToArray)
                          Assert.Equal("33.00", CType(C(S, "T_TOTAL"), CustomTextBox).T_1.Text)
                          Answer(Sub() S.Click_Save())
                          Dim Ord As String = C(S, "T_ID").Text
                          Assert.Equal(3.0, CDbl(Value("dorvolio_ar_so_det", "dou_qty", "var_id", "=", Ord)))
                          ' Reopened, the line keeps its VAT tick.
                          Answer(Sub() S.Pagination(Ord, "General Item Sale"))
                          Assert.Equal(True, S.DGV.Rows(0).Cells("VAT").Value)
                      End Using
                  End Sub)
    End Sub

    <Fact>
    Public Sub Quotation_Account_Lookup_Add_New_Opens_The_Account_Form()
        WithSales(Sub()
                      ' A company whose quotations are GL first (the quotation keeps the first type of its list).
                      Dim GlType As Object() = {"var_id", "=", "AR_IN_TT", "AND", "var_name", "=", "Apply to GL Account"}
                      CustomModule.UpdateTable("dorvolio_sys_type", GlType, "int_sortor", 0)
                      Try
                          Dim Q As Lib2.AR_QUO = Nothing
                          Answer(Sub() Q = New Lib2.AR_QUO)
                          Using Q
                              Answer(Sub() NewDocument(Q))
                              ' "4" typed in line 1's account, F12, then Add New in the list that opens.
                              Q.DGV.CurrentCell = Q.DGV.Rows(0).Cells("Account Id")
                              Q.DGV.BeginEdit(True) : Q.DGV.EditingControl.Text = "4"
                              Q.OnKeyDownCell(Q.DGV.EditingControl, New KeyEventArgs(Keys.F12))
                              Dim Opened As Boolean
                              ' The account form is answered Yes with its first account, as after its save.
                              Dim YesToAccount As Func(Of Form, Boolean) = Function(Box)
                                                                               If TypeOf Box Is MT.MT_ACC Then Opened = True : Box.DialogResult = DialogResult.Yes : Return True
                                                                               Return False
                                                                           End Function
                              Answer(AddressOf CType(Q.Controls("SHOW"), CustomClass.SHOW).B_ADD.PerformClick, YesToAccount)
                              Assert.True(Opened)
                              Assert.NotEqual("", CStr(Q.DGV.Rows(0).Cells("Account Id").Value))
                              ' With line 1 current, the new account is set without reading a line above it.
                              Q.DGV.CurrentCell = Q.DGV.Rows(0).Cells("Account Id")
                              Answer(Sub() Q.MyAddNewAccount(Q.DGV.Rows(0)), YesToAccount)
                          End Using
                      Finally
                          CustomModule.UpdateTable("dorvolio_sys_type", GlType, "int_sortor", 2)
                      End Try
                  End Sub)
    End Sub

    <Fact>
    Public Sub Quotation_Customer_Shows_Its_Default_Ship_Address()
        WithSales(Sub()
                      CustomModule.InsertTable("dorvolio_mt_ship_addr", "var_id", "TAR-S", "var_name", "AR test dock", "var_addr", "1 Test Road", "tin_default", 1, "var_num", "TAR-C", "var_type", "MT-CUS")
                      Try
                          Dim Q As Lib2.AR_QUO = Nothing
                          Answer(Sub() Q = New Lib2.AR_QUO)
                          Using Q
                              Answer(Sub() NewDocument(Q))
                              Q.MyShipAddress()
                              Assert.Equal("AR test dock|1 Test Road", C(Q, "T_SA").Text & "|" & C(Q, "T_SA_NAME").Text)
                          End Using
                      Finally
                          CustomModule.DeleteTable("dorvolio_mt_ship_addr", {"var_id", "=", "TAR-S"})
                      End Try
                  End Sub)
    End Sub

    <Fact>
    Public Sub Invoice_Or_Credit_Note_Amount_Typed_On_A_Line_Without_Quantity_Keeps_Its_Price()
        WithSales(Sub()
                      For Each Make As Func(Of Form) In New Func(Of Form)() {Function() New Lib2.AR_IN, Function() New Lib2.AR_CN}
                          Dim F As Object = Nothing
                          Answer(Sub() F = Make())
                          Using CType(F, Form)
                              Answer(Sub() NewDocument(F))
                              Dim G As DataGridView = C(F, "DGV")
                              Dim R As DataGridViewRow = G.Rows(G.Rows.Add())
                              R.Cells("Item Id").Value = "TAR-I" : R.Cells("Price").Value = 30.0 : R.Cells("Amount").Value = 90.0
                              F.Calculate_Detail(8, R.Index)
                              Assert.Equal("30|90", R.Cells("Price").Value & "|" & R.Cells("Amount").Value)
                          End Using
                      Next
                  End Sub)
    End Sub

    <Fact>
    Public Sub Location_Lookup_Of_A_Line_Searches_The_Location_Typed()
        WithSales(Sub()
                      For Each Make As Func(Of Form) In New Func(Of Form)() {Function() New Lib2.AR_QUO, Function() New Lib2.AR_CN, Function() New Lib2.AR_RET}
                          Dim F As Object = Nothing
                          Answer(Sub() F = Make())
                          Using CType(F, Form)
                              Answer(Sub()
                                         NewDocument(F)
                                         Dim G As DataGridView = C(F, "DGV")
                                         Dim R As DataGridViewRow = G.Rows(G.Rows.Add())
                                         R.Cells("Item Id").Value = "TAR-I" : R.Cells("Location Id").Value = "TAR-"
                                         G.CurrentCell = R.Cells("Location Id")
                                         C(F, "BTN_GRID").Tag = "Location Id"
                                         F.BTN_GRID_Click(Nothing, EventArgs.Empty)
                                     End Sub)
                              Assert.Equal("TAR-L", CType(C(F, "DGV"), DataGridView).Rows(0).Cells("Location Id").Value)
                          End Using
                      Next
                  End Sub)
    End Sub

    <Fact>
    Public Sub Invoice_Line_Location_Picked_From_Its_List_Leaves_The_Employee_Alone()
        WithSales(Sub()
                      Dim I As Lib2.AR_IN = Nothing
                      Answer(Sub() I = New Lib2.AR_IN)
                      Using I
                          Answer(Sub()
                                     NewDocument(I) : AddLine(I, 1, 10)
                                     I.DGV.CurrentCell = I.DGV.Rows(0).Cells("Location Id")
                                     I.DGV.BeginEdit(True)
                                     Dim Box As TextBox = C(I, "TXT_GRID")
                                     Box.Text = "TAR-"
                                     I.OnKeyDownCell(Box, New KeyEventArgs(Keys.F12))
                                 End Sub)
                          Assert.Equal("TAR-L", I.DGV.Rows(0).Cells("Location Id").Value)
                          Assert.Equal("TAR-E", C(I, "T_EMP").Text)
                      End Using
                  End Sub)
    End Sub

    <Fact>
    Public Sub Invoice_To_GL_Accounts_Saves_And_Posts_Its_Lines_Against_The_Receivable()
        WithSales(Sub()
                      Dim I As Lib2.AR_IN = Nothing
                      Answer(Sub() I = New Lib2.AR_IN)
                      Using I
                          Answer(Sub()
                                     NewGlInvoice(I, {"4000", 200}, {"4100", 50})
                                     I.Calculate_Tax()
                                     I.Click_Save()
                                     I.Click_Post()
                                 End Sub)
                          Dim Inv As String = C(I, "T_ID").Text
                          Assert.Equal("Posted", Value("dorvolio_ar_in", "var_status", "var_id", "=", Inv))
                          Assert.Equal({"1100|250|0", "4000|0|200", "4100|0|50"}, Journal("dorvolio_ar_in", Inv).OrderBy(Function(L) L))
                      End Using
                  End Sub)
    End Sub

    <Fact>
    Public Sub GL_Invoice_With_A_Line_Of_An_Amount_And_No_Account_Is_Refused_With_The_Empty_Account_Message()
        WithSales(Sub()
                      Using I As New Lib2.AR_IN
                          Dim Msgs = Answer(Sub()
                                                NewGlInvoice(I, {"4000", 50}, {Nothing, 50})
                                                I.Click_Save()
                                            End Sub)
                          Assert.Contains("Please fill in the required fields.", Msgs)
                      End Using
                      Assert.Equal(0, CInt(Scalar("SELECT COUNT(*) FROM dorvolio_ar_in WHERE var_cusid = 'TAR-C'")))
                  End Sub)
    End Sub

    <Fact>
    Public Sub GL_Invoice_Line_Typed_Amount_First_On_The_New_Row_Saves_Its_Net()
        WithSales(Sub()
                      Using I As New Lib2.AR_IN
                          Answer(Sub()
                                     NewGlInvoice(I)
                                     ' 50 typed in the new row's Amount, Tab, then the account.
                                     I.DGV.CurrentCell = I.DGV.Rows(0).Cells("Amount")
                                     I.DGV.BeginEdit(True)
                                     I.DGV.EditingControl.Text = "50"
                                     I.DGV.CurrentCell = I.DGV.Rows(0).Cells("Disc %")
                                     I.DGV.Rows(0).Cells("Account Id").Value = "4100"
                                     I.Click_Save()
                                 End Sub)
                          Assert.Equal(50.0, CDbl(Value("dorvolio_ar_in_det", "dou_net", "var_id", "=", C(I, "T_ID").Text)))
                      End Using
                  End Sub)
    End Sub

    <Fact>
    Public Sub Order_Line_Typed_Qty_First_On_The_New_Row_Takes_Its_Item_And_Saves()
        WithSales(Sub()
                      Dim S As Lib2.AR_SO = Nothing
                      Answer(Sub() S = New Lib2.AR_SO)
                      Using S
                          Answer(Sub()
                                     NewDocument(S)
                                     ' 3 typed in the new row's Qty, Tab, then the item by F12.
                                     S.DGV.CurrentCell = S.DGV.Rows(0).Cells("Qty")
                                     S.DGV.BeginEdit(True)
                                     S.DGV.EditingControl.Text = "3"
                                     S.DGV.CurrentCell = S.DGV.Rows(0).Cells("Price")
                                     S.DGV.CurrentCell = S.DGV.Rows(0).Cells("Item Id")
                                     S.DGV.BeginEdit(True)
                                     S.DGV.EditingControl.Text = "TAR-I"
                                     S.OnKeyDownCell(S.DGV.EditingControl, New KeyEventArgs(Keys.F12))
                                     S.DGV.Rows(0).Cells("Location Id").Value = "TAR-L"
                                     S.Click_Save()
                                 End Sub)
                          Assert.Equal("3|10|30", String.Join("|", {"dou_qty", "dou_price", "dou_amt"}.Select(Function(F) CDbl(Value("dorvolio_ar_so_det", F, "var_id", "=", C(S, "T_ID").Text)))))
                      End Using
                  End Sub)
    End Sub

    <Fact>
    Public Sub Credit_Note_Posted_Takes_The_Stock_Back_And_Applied_Lowers_What_The_Invoice_Owes()
        WithSales(Sub()
                      Dim Inv As String = PostedInvoice(2, 10)
                      Dim Cn As String
                      Dim N As Lib2.AR_CN = Nothing
                      Answer(Sub() N = New Lib2.AR_CN)
                      Using N
                          ' One of the two back, at 10 with VAT 10 %.
                          Answer(Sub()
                                     NewDocument(N) : AddLine(N, 1, 10)
                                     N.Click_Save()
                                     N.Click_Post()
                                 End Sub)
                          Cn = C(N, "T_ID").Text
                          Assert.Equal("Posted", Value("dorvolio_ar_cn", "var_status", "var_id", "=", Cn))
                          ' Applied to the invoice in the form's own dialog.
                          Answer(Sub() N.Click_Apply(),
                                 Function(Box)
                                     If TypeOf Box IsNot CustomClass.APP_DOC Then Return False
                                     Dim G As DataGridView = C(Box, "DGV")
                                     G.Rows.Cast(Of DataGridViewRow).First(Function(R) CStr(R.Cells("COL_ID").Value) = Inv).Cells("COL_APP").Value = 11.0
                                     CType(C(Box, "B_OK"), Button).PerformClick()
                                     Return True
                                 End Function)
                      End Using
                      ' The sale and its VAT given back against the receivable, the unit back in at its cost of 4.
                      Assert.Equal({"1100|0|11", "4000|10|0", "2100|1|0", "1200|4|0", "5000|0|4"}, Journal("dorvolio_ar_cn", Cn))
                      Assert.Equal(19.0, CDbl(CustomModule.GetTable("dorvolio_sl_ic_batch", "SUM(dou_qty)", Nothing, {"var_itemid", "=", "TAR-I"}, Nothing, Nothing).Rows(0)(0)))
                      Assert.Equal(11.0, CDbl(CustomModule.GetFunction("DORVOLIO_FUN_AP_PY_PAID", "P1", "AR-IN", "P2", Inv, "P3", 2)))
                      Assert.Equal("Partially Paid", Value("dorvolio_ar_in", "var_pmtstatus", "var_id", "=", Inv))
                      Assert.Equal("Fully Paid", Value("dorvolio_ar_cn", "var_pmtstatus", "var_id", "=", Cn))
                  End Sub)
    End Sub

    <Fact>
    Public Sub Credit_Note_Of_An_Item_Out_Of_Stock_Takes_It_Back_At_The_Cost_Of_Its_Newest_Batch()
        WithSales(Sub()
                      ' After the 20 at 4, 5 at 6; all 25 go out.
                      CustomModule.InsertTable("dorvolio_sl_ic_batch", "var_itemid", "TAR-I", "var_locid", "TAR-L", "int_batchno", 2, "int_lotid", 0, "dou_qty", 5, "dou_cost", 6, "dat_date", #1/1/2021#)
                      PostedInvoice(25, 10)
                      Dim Cn As String = Posted(Of Lib2.AR_CN)(1, 10)
                      ' The unit back in at the 6 of the newest batch, and the next invoice takes it out at 6.
                      Assert.Equal({"1100|0|11", "4000|10|0", "2100|1|0", "1200|6|0", "5000|0|6"}, Journal("dorvolio_ar_cn", Cn))
                      Assert.Equal({"1100|11|0", "4000|0|10", "2100|0|1", "5000|6|0", "1200|0|6"}, Journal("dorvolio_ar_in", PostedInvoice(1, 10)))
                  End Sub)
    End Sub

    <Fact>
    Public Sub Credit_Note_Deleted_Is_Logged_As_A_Deletion()
        WithSales(Sub()
                      Dim N As Lib2.AR_CN = Nothing
                      Answer(Sub() N = New Lib2.AR_CN)
                      Using N
                          Answer(Sub()
                                     NewDocument(N) : AddLine(N, 1, 10)
                                     N.Click_Save()
                                 End Sub)
                          Dim Cn As String = C(N, "T_ID").Text
                          Dim Last As Object = Scalar("SELECT COALESCE(MAX(int_id), 0) FROM dorvolio_user_log")
                          ' Delete, its question answered Yes.
                          Answer(Sub() N.Click_Delete())
                          Assert.Equal("Deleted", Value("dorvolio_ar_cn", "var_status", "var_id", "=", Cn))
                          Assert.Equal("Delete", CStr(Scalar("SELECT COALESCE(MAX(var_action), '') FROM dorvolio_user_log WHERE var_id = '" & Cn & "' AND int_id > " & CInt(Last))))
                      End Using
                  End Sub)
    End Sub

    <Fact>
    Public Sub Receipt_Taken_With_The_Invoice_Settles_It_And_Posts_From_The_Receipts()
        WithSales(Sub()
                      Dim Inv As String
                      Dim I As Lib2.AR_IN = Nothing
                      Answer(Sub() I = New Lib2.AR_IN)
                      Using I
                          Answer(Sub()
                                     NewDocument(I) : AddLine(I, 1, 20)
                                     I.Click_Save()
                                 End Sub)
                          Inv = C(I, "T_ID").Text
                          ' The receipt dialog offers what the invoice owes, into the cash account (saved
                          ' once the check is done: its message box then shows outside this one).
                          Dim Account As String = Nothing
                          Answer(Sub() I.Click_Paid(Inv),
                                 Function(Box)
                                     If TypeOf Box IsNot Lib2.AR_IN_PY Then Return False
                                     If Account Is Nothing Then
                                         Account = C(Box, "T_ACC").Text
                                         Box.BeginInvoke(New Action(Sub() CType(C(Box, "M_SAVE"), ToolStripMenuItem).PerformClick()))
                                     End If
                                     Return True
                                 End Function)
                          Assert.Equal("1000", Account)
                      End Using
                      Dim Rc As String = CStr(Value("dorvolio_ar_py_det", "var_id", "var_docid", "=", Inv))
                      Assert.Equal(22.0, CDbl(Value("dorvolio_ar_py", "dou_amt", "var_id", "=", Rc)))
                      Assert.Equal(22.0, CDbl(CustomModule.GetFunction("DORVOLIO_FUN_AP_PY_PAID", "P1", "AR-IN", "P2", Inv, "P3", 2)))
                      ' Posted from the receipts form like any other receipt.
                      Using P As Lib2.AR_PY = OpenedReceipt(Rc)
                          Answer(AddressOf P.Click_Post)
                      End Using
                      Assert.Equal({"1000|22|0", "1100|0|22"}, Journal("dorvolio_ar_py", Rc))
                      Assert.Equal("Fully Paid", Value("dorvolio_ar_in", "var_pmtstatus", "var_id", "=", Inv))
                  End Sub)
    End Sub

    <Fact>
    Public Sub Receipt_Taken_With_A_Riel_Invoice_Reopens_At_The_Invoice_Rate()
        WithSales(Sub()
                      Try
                          CustomModule.InsertTable("dorvolio_mt_cur", "var_id", "KHR", "var_name", "Riel", "var_type", "Home To Foreign", "tin_inactive", 0, "tin_default", 0)
                          CustomModule.ExecuteProcedue("DORVOLIO_PRO_UPDATE_CUR_RATE", "P1", "KHR", "P2", 4000)
                          CustomModule.InsertTable("dorvolio_mt_acc", "var_id", "TAR-K", "var_name", "Riel cash", "int_typeid", 1, "var_cur", "KHR", "tin_inactive", 0)
                          CustomModule.UpdateTable("dorvolio_mt_cus", {"var_id", "=", "TAR-C"}, "var_cur", "KHR")
                          Dim Inv As String, Rc As String
                          Dim I As Lib2.AR_IN = Nothing
                          Answer(Sub() I = New Lib2.AR_IN)
                          Using I
                              Answer(Sub()
                                         NewDocument(I) : C(I, "T_CUR").Text = "KHR" : I.MyCurrency(2) : AddLine(I, 1, 40000)
                                         I.Click_Save()
                                     End Sub)
                              Inv = C(I, "T_ID").Text
                              ' The whole 44,000 riels taken into the riel cash account.
                              Answer(Sub() I.Click_Paid(Inv),
                                     Function(Box)
                                         If TypeOf Box IsNot Lib2.AR_IN_PY Then Return False
                                         If Not "Saved".Equals(Box.Tag) Then Box.Tag = "Saved" : C(Box, "T_ACC").Text = "TAR-K" : Box.BeginInvoke(New Action(Sub() CType(C(Box, "M_SAVE"), ToolStripMenuItem).PerformClick()))
                                         Return True
                                     End Function)
                          End Using
                          Rc = CStr(Value("dorvolio_ar_py_det", "var_id", "var_docid", "=", Inv))
                          Using P As Lib2.AR_PY = OpenedReceipt(Rc)
                              Assert.Equal("Exchange Rate : 1 USD = 4000 KHR", C(P, "L_RATE").Text)
                          End Using
                      Finally
                          CustomModule.DeleteTable("dorvolio_mt_acc", {"var_id", "=", "TAR-K"})
                          CustomModule.DeleteTable("dorvolio_mt_cur_rate", {"var_id", "=", "KHR"})
                          CustomModule.DeleteTable("dorvolio_mt_cur", {"var_id", "=", "KHR"})
                      End Try
                  End Sub)
    End Sub

    <Fact>
    Public Sub Sales_Return_From_The_Invoice_Posted_Takes_The_Stock_Back_At_Its_Cost_And_Unposted_Takes_It_Out()
        WithSales(Sub()
                      Dim Inv As String = PostedInvoice(2, 10)
                      Dim R As Lib2.AR_RET = Nothing
                      Answer(Sub() R = New Lib2.AR_RET)
                      Using R
                          ' The invoice's lines come in with the two left to return; one goes back.
                          Answer(Sub()
                                     NewDocument(R) : R.MyGenerateFromSales(Inv)
                                     Dim G As DataGridView = C(R, "DGV")
                                     Assert.Equal(2.0, CDbl(G.Rows(0).Cells("Order Qty").Value))
                                     G.Rows(0).Cells("Qty").Value = 1.0
                                     R.Calculate_Detail(6, 0) : R.Calculate_Tax()
                                     R.Click_Save()
                                     R.Click_Post()
                                 End Sub)
                          Dim Ret As String = C(R, "T_ID").Text
                          Assert.Equal("Posted", Value("dorvolio_ar_ret", "var_status", "var_id", "=", Ret))
                          ' The sale and its VAT reversed against the receivable, the unit back in at the 4 it went out at.
                          Assert.Equal({"1100|0|11", "4100|10|0", "2100|1|0", "1200|4|0", "5000|0|4"}, Journal("dorvolio_ar_ret", Ret))
                          Assert.Equal(19.0, CDbl(CustomModule.GetTable("dorvolio_sl_ic_batch", "SUM(dou_qty)", Nothing, {"var_itemid", "=", "TAR-I"}, Nothing, Nothing).Rows(0)(0)))
                          Assert.Equal("Partially Returned", Value("dorvolio_ar_in", "var_retpmtstatus", "var_id", "=", Inv))
                          Answer(Sub() R.Click_Post_Delete())
                          Assert.Equal("Open", Value("dorvolio_ar_ret", "var_status", "var_id", "=", Ret))
                          Assert.Null(Value("dorvolio_gl_je", "int_jid", "var_modid", "=", "AR-RET", "AND", "var_docid", "=", Ret))
                          Assert.Equal(18.0, CDbl(CustomModule.GetTable("dorvolio_sl_ic_batch", "SUM(dou_qty)", Nothing, {"var_itemid", "=", "TAR-I"}, Nothing, Nothing).Rows(0)(0)))
                      End Using
                  End Sub)
    End Sub

    <Fact>
    Public Sub Refund_Pays_A_Credit_Note_Back_In_Cash()
        WithSales(Sub()
                      PostedInvoice(1, 10)
                      Dim Cn As String = Posted(Of Lib2.AR_CN)(1, 10)
                      ' The refund made from the credit note takes all 11 of it back.
                      Dim Rf As String
                      Dim F As Lib2.AR_RF = Nothing
                      Answer(Sub() F = New Lib2.AR_RF)
                      Using F
                          Answer(Sub()
                                     F.Show() : F.Click_New()
                                     F.MyGenerateFromDocument(Cn, "dorvolio_ar_cn")
                                     F.Click_Save()
                                     F.Click_Post()
                                 End Sub)
                          Rf = C(F, "T_ID").Text
                          Assert.Equal("11.00", CType(C(F, "T_AMT"), CustomTextBox).T_1.Text)
                      End Using
                      Assert.Equal("Posted", Value("dorvolio_ar_rf", "var_status", "var_id", "=", Rf))
                      Assert.Equal({"1100|11|0", "1000|0|11"}, Journal("dorvolio_ar_rf", Rf))
                      Assert.Equal("Fully Paid", Value("dorvolio_ar_cn", "var_pmtstatus", "var_id", "=", Cn))
                  End Sub)
    End Sub

    <Fact>
    Public Sub Receipt_Of_Part_Of_An_Invoice_Reopens_With_What_It_Took()
        WithSales(Sub()
                      Dim Inv As String = PostedInvoice(2, 10)
                      Dim Rc As String
                      Dim P As Lib2.AR_PY = Nothing
                      Answer(Sub() P = New Lib2.AR_PY)
                      Using P
                          Answer(Sub()
                                     P.Show() : CType(C(P, "M_NEW"), ToolStripMenuItem).PerformClick()
                                     P.MyGenerateFromSales(Inv)
                                     Dim R As DataGridViewRow = CType(C(P, "DGV"), DataGridView).Rows.Cast(Of DataGridViewRow).First(Function(X) CStr(X.Cells(0).Value) = Inv)
                                     R.Cells(9).Value = 6.0 : P.Calculate_Detail(9, R.Index)
                                     P.Click_Save()
                                     P.Click_Post()
                                 End Sub)
                          Rc = C(P, "T_ID").Text
                          Assert.Equal(6.0, CDbl(Value("dorvolio_ar_py", "dou_amt", "var_id", "=", Rc)))
                          Answer(Sub()
                                     CustomModule.ARR_INDEX(21) = CustomModule.INDEX_NUM("dorvolio_ar_py", Rc, "")
                                     CType(C(P, "B_N"), Button).PerformClick()
                                 End Sub)
                          Assert.Equal(Rc, C(P, "T_ID").Text)
                          Assert.Equal(6.0, CDbl(CType(C(P, "DGV"), DataGridView).Rows(0).Cells(9).Value))
                          Assert.Equal("6.00", CType(C(P, "T_CASH"), CustomTextBox).T_1.Text)
                      End Using
                  End Sub)
    End Sub

    <Fact>
    Public Sub Refund_Applied_To_Accounts_Uses_Up_The_Credit_A_Receipt_Can_Apply()
        WithSales(Sub()
                      Dim Inv As String = PostedInvoice(2, 10)
                      Dim Cn As String = Posted(Of Lib2.AR_CN)(1, 10)
                      ' Of its 11, 2 go back in cash and 1 to account 4200, as the refund's Apply to GL leaves them.
                      Dim F As Lib2.AR_RF = Nothing
                      Answer(Sub() F = New Lib2.AR_RF)
                      Using F
                          Answer(Sub()
                                     F.Show() : F.Click_New()
                                     F.MyGenerateFromDocument(Cn, "dorvolio_ar_cn")
                                     Dim G As DataGridView = C(F, "DGV")
                                     G.Rows(0).Cells(9).Value = 2.0 : G.Rows(0).Cells(8).Value = 1.0 : F.Calculate_Detail(9, 0)
                                     CType(C(F, "DT_TEMP"), DataTable).Rows.Add(Nothing, Cn, 1, "4200", "", "", 1.0, 1.0)
                                     F.Click_Save()
                                     F.Click_Post()
                                 End Sub)
                          Assert.Equal({"1100|3|0", "4200|0|1", "1000|0|2"}, Journal("dorvolio_ar_rf", C(F, "T_ID").Text))
                      End Using
                      Dim Credits As DataTable = CustomModule.GetProcedure("DORVOLIO_PRO_LOAD_PY_APP_PRESS", "P1", "TAR-C", "P2", "", "P3", Inv, "P4", "AR-PY", "P5", 2).Tables(0)
                      Assert.Equal({Cn & "|8"}, Credits.Rows.Cast(Of DataRow).Select(Function(R) R("Entry No") & "|" & R("Balance")).ToArray)
                  End Sub)
    End Sub

    <Fact>
    Public Sub Shipment_Made_From_The_List_Ships_Part_Of_An_Invoice()
        WithSales(Sub()
                      Dim Inv As String = PostedInvoice(3, 10)
                      Dim L As Lib2.AR_SM_LIS = Nothing
                      Answer(Sub() L = New Lib2.AR_SM_LIS)
                      Using L
                          Answer(Sub() L.Show())
                          Dim G As DataGridView = C(L, "DGV")
                          Dim Row As DataGridViewRow = G.Rows.Cast(Of DataGridViewRow).First(Function(R) CStr(R.Cells(1).Value) = Inv)
                          Assert.Equal("Unshipped", CStr(Row.Cells("Ship Status").Value))
                          G.ClearSelection() : Row.Selected = True
                          Answer(Sub() CType(C(L, "M_NEW"), ToolStripMenuItem).PerformClick())
                      End Using
                      ' The shipment form opens with the invoice's line, all 3 left to ship; 2 go now.
                      Using S As Lib2.AR_SM = CType(CustomModule.F, Form).MdiChildren.OfType(Of Lib2.AR_SM).First
                          Dim SG As DataGridView = C(S, "DGV")
                          Dim Line As DataGridViewRow = SG.Rows.Cast(Of DataGridViewRow).Single(Function(R) Not R.IsNewRow)
                          Assert.Equal(3.0, CDbl(Line.Cells("COL_QTY").Value))
                          Line.Cells("COL_QTY").Value = 2.0
                          Answer(Sub() S.Click_Save())
                          Dim Sm As String = C(S, "T_ID").Text
                          Assert.Equal("In Progress", Value("dorvolio_ar_sm", "var_status", "var_id", "=", Sm))
                          Assert.Equal(2.0, CDbl(Value("dorvolio_ar_sm_det", "dou_qty", "var_id", "=", Sm)))
                          Assert.Equal("Partially Shipped", Value("dorvolio_ar_in", "var_shippmtstatus", "var_id", "=", Inv))
                      End Using
                      Dim Part As DataTable = CustomModule.GetProcedure("DORVOLIO_PRO_DIALOG_ORDER", "var_column", "", "var_range", "All", "dat_df", Today, "dat_dt", Today,
                                                                        "P1", "AR-SM", "P2", "TAR-C", "P3", "Partially Shipped", "P4", "").Tables(0)
                      Assert.Equal({Inv}, Part.Rows.Cast(Of DataRow).Select(Function(R) CStr(R("Entry No"))).ToArray)
                  End Sub)
    End Sub

    <Fact>
    Public Sub Shipment_Double_Clicked_In_The_History_Of_Its_Invoice_Opens_In_The_Shipment_Form()
        WithSales(Sub()
                      Dim Inv As String = PostedInvoice(3, 10)
                      ' The main window is up, as in the program: the modal history disables it.
                      CType(CustomModule.F, Form).Show()
                      Dim L As Lib2.AR_SM_LIS = Nothing
                      Answer(Sub() L = New Lib2.AR_SM_LIS)
                      Using L
                          Answer(Sub() L.Show())
                          Dim G As DataGridView = C(L, "DGV")
                          G.ClearSelection() : G.Rows.Cast(Of DataGridViewRow).First(Function(R) CStr(R.Cells(1).Value) = Inv).Selected = True
                          CustomModule.InsertTable("dorvolio_ar_sm", "var_id", "SM-TAR", "var_type", "AR-IN", "var_cusid", "TAR-C", "dat_date", Today, "var_status", "In Progress")
                          CustomModule.InsertTable("dorvolio_ar_sm_det", "var_id", "SM-TAR", "int_line", 1, "var_poid", Inv, "int_poline", 1, "var_itemid", "TAR-I", "dou_qtyord", 3, "dou_qtyprev", 0, "dou_qty", 2)
                          ' The history is modal: its shipment is double-clicked while it is up.
                          Answer(Sub() CType(C(L, "M_VIEW_1"), ToolStripMenuItem).PerformClick(),
                                 Function(W)
                                     If TypeOf W Is Lib2.AR_SM_HIS Then CType(W, Lib2.AR_SM_HIS).DGV_CellDoubleClick(W, New DataGridViewCellEventArgs(0, 0))
                                     Return False
                                 End Function)
                      End Using
                      Using S As Lib2.AR_SM = CType(CustomModule.F, Form).MdiChildren.OfType(Of Lib2.AR_SM).Single
                          Assert.Equal("SM-TAR", C(S, "T_ID").Text)
                          Assert.Equal(2.0, CDbl(CType(C(S, "DGV"), DataGridView).Rows(0).Cells("COL_QTY").Value))
                      End Using
                  End Sub)
    End Sub

    <Fact>
    Public Sub Receipt_Takes_Part_In_Cash_And_Applies_A_Credit_Note_For_The_Rest()
        WithSales(Sub()
                      Dim Inv As String = PostedInvoice(2, 10)
                      Dim Cn As String = Posted(Of Lib2.AR_CN)(1, 10)
                      ' 11 in cash, the credit note's 11 applied to the same invoice (AR_PY_APP).
                      Dim Rc As String
                      Dim P As Lib2.AR_PY = Nothing
                      Answer(Sub() P = New Lib2.AR_PY)
                      Using P
                          Answer(Sub()
                                     P.Show() : CType(C(P, "M_NEW"), ToolStripMenuItem).PerformClick()
                                     P.MyGenerateFromSales(Inv)
                                     Dim G As DataGridView = C(P, "DGV")
                                     Dim R As DataGridViewRow = G.Rows.Cast(Of DataGridViewRow).First(Function(X) CStr(X.Cells(0).Value) = Inv)
                                     R.Cells(9).Value = 11.0 : P.Calculate_Detail(9, R.Index)
                                     G.CurrentCell = R.Cells(0)
                                 End Sub)
                          Answer(Sub() P.Click_Credit_GLAcc(),
                                 Function(Box)
                                     If TypeOf Box IsNot Lib2.AR_PY_APP Then Return False
                                     Dim G1 As DataGridView = C(Box, "DGV1")
                                     G1.Rows.Cast(Of DataGridViewRow).First(Function(X) CStr(X.Cells("COL_ID").Value) = Cn).Cells("COL_APP").Value = 11.0
                                     CType(C(Box, "B_OK"), Button).PerformClick()
                                     Return True
                                 End Function)
                          Answer(Sub()
                                     P.Click_Save()
                                     P.Click_Post()
                                 End Sub)
                          Rc = C(P, "T_ID").Text
                      End Using
                      Assert.Equal("Posted", Value("dorvolio_ar_py", "var_status", "var_id", "=", Rc))
                      Assert.Equal({"1000|11|0", "1100|0|11"}, Journal("dorvolio_ar_py", Rc))
                      Assert.Equal("Fully Paid", Value("dorvolio_ar_in", "var_pmtstatus", "var_id", "=", Inv))
                      Assert.Equal("Fully Paid", Value("dorvolio_ar_cn", "var_pmtstatus", "var_id", "=", Cn))
                  End Sub)
    End Sub

End Class
