Imports System.Reflection

''' <summary>
''' Accounts receivable: auto pay spreading a receipt, the quotation totals, and the receipt of
''' one invoice.
''' </summary>
Public Class Lib2Tests

    Private Const Any As BindingFlags = BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic

    ''' <summary>A control or field of a form, whatever its access.</summary>
    Private Shared Function Member(O As Object, Name As String) As Object
        Dim P As PropertyInfo = O.GetType.GetProperty(Name, Any)
        Return If(P IsNot Nothing, P.GetValue(O), O.GetType.GetField(Name, Any).GetValue(O))
    End Function

    Private Shared Sub SetField(O As Object, Name As String, Value As Object)
        O.GetType.GetField(Name, Any).SetValue(O, Value)
    End Sub

    <Fact>
    Public Sub AutoPay_Spreads_An_Amount_Over_Open_Documents_Oldest_First()
        Dim Balance() As Double = {100}
        Dim Share() As Double = Lib2.AUTOPAY.Spread(Balance, {40.0, 80.0, 30.0}, {#3/1/2024#, #1/1/2024#, #2/1/2024#}, 2)
        Assert.Equal({0.0, 80.0, 20.0}, Share)
        Assert.Equal(0.0, Balance(0))
    End Sub

    ''' <summary>A quotation of "General Item Sale" lines (amount, discount, and whether VAT and ST are ticked).</summary>
    Private Shared Function Quotation(ParamArray Lines()() As Object) As Lib2.AR_QUO
        Threading.Thread.CurrentThread.CurrentCulture = Globalization.CultureInfo.InvariantCulture
        TestDb.Connect()
        Dim Q As Lib2.AR_QUO = Nothing
        TestDb.CloseMessages(Sub() Q = New Lib2.AR_QUO)
        Dim Type As ComboBox = Member(Q, "C_TYPE")
        Type.Items.Add("General Item Sale") : Type.Text = "General Item Sale"
        SetField(Q, "P_DEC_AMT_FOR", 2) : SetField(Q, "P_DEC_AMT_FUN", 2)
        SetField(Q, "Tax_Bf_Disc", False)
        For Each Name As String In {"Item Id", "Item Name", "C2", "C3", "C4", "C5", "Qty", "Price", "Amount", "Disc %", "Disc", "Net", "C12", "VAT", "WHT"}
            Q.DGV.Columns.Add(Name, Name)
        Next
        For Each L As Object() In Lines
            Dim R As DataGridViewRow = Q.DGV.Rows(Q.DGV.Rows.Add())
            R.Cells("Item Id").Value = L(0) : R.Cells("Amount").Value = L(1) : R.Cells("Disc").Value = L(2)
            R.Cells("VAT").Value = L(3) IsNot Nothing : R.Cells("WHT").Value = L(4) IsNot Nothing
        Next
        Return Q
    End Function

    <Fact>
    Public Sub Quotation_Totals_Take_ST_On_The_Net_And_VAT_On_The_Net_Plus_ST()
        Using Q As Lib2.AR_QUO = Quotation({"A", 1000.0, 100.0, "1", "1"}, {"B", 500.0, 0.0, "1", Nothing})
            Dim Hide() As TextBox = Member(Q, "TXT_HIDE")
            Hide(1).Text = "7" : Hide(2).Text = "2"
            Q.Calculate_Tax()
            ' ST 2% of 900 = 18; VAT 7% of (900 + 500 + 18) = 99.26; 1,500 - 100 + 99.26 + 18.
            Assert.Equal("18.00", CType(Member(Q, "T_WHT"), CustomTextBox).T_1.Text)
            Assert.Equal("99.26", CType(Member(Q, "T_VAT"), CustomTextBox).T_1.Text)
            Assert.Equal("1,517.26", CType(Member(Q, "T_TOTAL"), CustomTextBox).T_1.Text)
        End Using
    End Sub

    <Fact>
    Public Sub Quotation_Discount_Is_Spread_Over_The_Lines_With_The_Last_Taking_The_Rest()
        Using Q As Lib2.AR_QUO = Quotation({"A", 333.33, 0.0, Nothing, Nothing}, {"B", 333.33, 0.0, Nothing, Nothing}, {"C", 333.34, 0.0, Nothing, Nothing})
            Dim NoDisc As New DataTable
            NoDisc.PrimaryKey = {NoDisc.Columns.Add("var_id")}
            Q.Calculate_Detail_Again_Disc("General Item Sale", 10, 100, NoDisc)
            Assert.Equal({33.33, 33.33, 33.34}, Q.DGV.Rows.Cast(Of DataGridViewRow).Where(Function(R) Not R.IsNewRow).Select(Function(R) CDbl(R.Cells("Disc").Value)).ToArray)
        End Using
    End Sub

    <Fact>
    Public Sub Quotation_Amount_Typed_On_A_Line_Of_No_Quantity_Keeps_The_Price()
        Using Q As Lib2.AR_QUO = Quotation({"A", 0.0, 0.0, Nothing, Nothing})
            Dim R As DataGridViewRow = Q.DGV.Rows(0)
            R.Cells("Qty").Value = 0.0 : R.Cells("Price").Value = 5.0 : R.Cells("Amount").Value = 100.0
            Q.Calculate_Detail(8, 0)
            Assert.Equal(5.0, CDbl(R.Cells("Price").Value))
            Assert.Equal(100.0, CDbl(R.Cells("Net").Value))
        End Using
    End Sub

    <Fact>
    Public Sub Quotation_Discount_And_ST_Taken_On_Lines_Of_No_Amount_Stay_Numbers()
        Using Q As Lib2.AR_QUO = Quotation({"A", 0.0, 0.0, Nothing, Nothing})
            ' The discount dialog is answered OK as it opens, empty.
            TestDb.Answer(Sub() Q.B_DISC_Click(Member(Q, "B_DISC"), EventArgs.Empty))
            Assert.Equal("0", CType(Member(Q, "TXT_HIDE"), TextBox())(0).Text)
            Assert.Equal("Disc. (0%)", CType(Member(Q, "L_DISC"), Label).Text)
            Assert.Equal(0.0, CDbl(Q.DGV.Rows(0).Cells("Disc").Value))
            ' So is the ST taken on them.
            TestDb.Answer(Sub() Q.B_DISC_Click(Member(Q, "B_WHT"), EventArgs.Empty))
            Assert.Equal("0", CType(Member(Q, "TXT_HIDE"), TextBox())(2).Text)
        End Using
    End Sub

    <Fact>
    Public Sub Quotation_Discount_Dialog_Cancelled_Leaves_The_Lines_Undiscounted()
        Using Q As Lib2.AR_QUO = Quotation({"A", 1000.0, 0.0, Nothing, Nothing})
            TestDb.CloseMessages(Sub() Q.B_DISC_Click(Member(Q, "B_DISC"), EventArgs.Empty))
            Assert.Equal(0.0, CDbl(Q.DGV.Rows(0).Cells("Disc").Value))
        End Using
    End Sub

    <Fact>
    Public Sub Quotation_VAT_And_ST_Dialogs_Keep_The_Lines_Ticks_And_Tax_Only_The_Ticked_Lines()
        Using Q As Lib2.AR_QUO = Quotation({"A", 1000.0, 0.0, "1", "1"}, {"B", 500.0, 0.0, Nothing, Nothing})
            Dim Hide() As TextBox = Member(Q, "TXT_HIDE")
            Hide(1).Text = "7" : Hide(2).Text = "2"
            ' Each dialog is answered OK with its rate: ST 2% of 1,000; VAT 7% of 1,000 + 20.
            TestDb.Answer(Sub() Q.B_DISC_Click(Member(Q, "B_WHT"), EventArgs.Empty))
            TestDb.Answer(Sub() Q.B_DISC_Click(Member(Q, "B_VAT"), EventArgs.Empty))
            Assert.False(CBool(Q.DGV.Rows(1).Cells("VAT").Value) OrElse CBool(Q.DGV.Rows(1).Cells("WHT").Value))
            Assert.Equal("20.00", CType(Member(Q, "T_WHT"), CustomTextBox).T_1.Text)
            Assert.Equal("71.40", CType(Member(Q, "T_VAT"), CustomTextBox).T_1.Text)
        End Using
    End Sub

    <Fact>
    Public Sub Refund_Takes_The_Delete_Key_On_Its_Empty_Grid()
        Threading.Thread.CurrentThread.CurrentCulture = Globalization.CultureInfo.InvariantCulture
        TestDb.Connect()
        If CustomModule.F Is Nothing Then CustomModule.F = New Form With {.IsMdiContainer = True}
        Dim F As Lib2.AR_RF = Nothing
        TestDb.CloseMessages(Sub() F = New Lib2.AR_RF)
        Using F
            TestDb.CloseMessages(Sub()
                                     F.Show() : F.Click_New()
                                 End Sub)
            Dim G As DataGridView = Member(F, "DGV")
            Assert.Null(G.CurrentCell)
            F.DGV_KeyDown(G, New KeyEventArgs(Keys.Delete))
        End Using
    End Sub

    <Fact>
    Public Sub Invoice_Receipt_Takes_What_Other_Receipts_And_The_Discount_Leave_Open()
        Threading.Thread.CurrentThread.CurrentCulture = Globalization.CultureInfo.InvariantCulture
        TestDb.Connect()
        CustomModule.InsertTable("dorvolio_ar_py", {"var_id", "T-RC1", "var_status", "Open"})
        CustomModule.InsertTable("dorvolio_ar_py_det", {"var_id", "T-RC1", "int_line", 1, "var_docid", "T-IN1", "dou_amt", 250, "dou_disc", 50})
        Try
            Using F As New Lib2.AR_IN_PY
                F.Param.AddRange({"T-IN1", 1000.0, "C1", "USD", 1.0, 2, 2, 6})
                CType(Member(F, "T_DISC"), CustomTextBox).T_1.Text = "20"
                CType(Member(F, "C_PAID"), CheckBox).Checked = True
                ' 1,000 less the 300 another receipt took, less this receipt's discount of 20.
                Assert.Equal("680.00", CType(Member(F, "T_CASH"), CustomTextBox).T_1.Text)
            End Using
        Finally
            CustomModule.DeleteTable("dorvolio_ar_py_det", "var_id", "=", "T-RC1")
            CustomModule.DeleteTable("dorvolio_ar_py", "var_id", "=", "T-RC1")
        End Try
    End Sub

End Class
