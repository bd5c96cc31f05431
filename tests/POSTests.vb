''' <summary>
''' The POS bill sums: a bill discount, VAT or service charge entered as one amount is spread over
''' the bill's lines (POS.SUM_LD / SUM_VAT / SUM_SVC into POS.INV_SUM, as POS_SALE_RES.L_DIS_Click
''' runs them: CAL_LD over the lines, then CAL).
''' </summary>
Public Class POSTests

    ''' <summary>Lines of one bill: sub total, specific tax, VAT and service charge percents.</summary>
    Private Shared Function Lines(ParamArray Rows As Double()()) As List(Of DataRow)
        Dim T As New DataTable
        For Each C As String In {"dou_sub", "dou_disper", "dou_disdol", "dou_afterdis", "dou_taxper1", "dou_taxdol1", "dou_taxper", "dou_taxdol", "dou_svcper", "dou_svcdol", "dou_net"}
            T.Columns.Add(C, GetType(Double))
        Next
        For Each R As Double() In Rows
            T.Rows.Add(R(0), 0, 0, R(0), R(1), R(0) * R(1) / 100, R(2), 0, R(3), 0, 0)
        Next
        Return T.Rows.Cast(Of DataRow).ToList
    End Function

    Private Shared Function Spread(C As POS.SUM_LINE, Amount As Double, L As List(Of DataRow)) As POS.INV_SUM
        CustomModule.POS_DEC_AMT = 2
        CustomModule.POS_DEC_PER = 2
        Dim S As New POS.INV_SUM
        C.SUM_ALL = S
        C.AMT = Amount
        L.ForEach(AddressOf C.CAL_LD)
        L.ForEach(AddressOf C.CAL)
        Return S
    End Function

    <Fact>
    Public Sub Bill_Discount_Is_Shared_By_Sub_Total_And_Vat_And_Service_Follow()
        ' 100 and 50, no specific tax, VAT 10%, service 5%; discount 15 on the bill.
        Dim L = Lines({100, 0, 10, 5}, {50, 0, 10, 5})
        Dim S = Spread(New POS.SUM_LD, 15, L)
        Assert.Equal({10.0, 5.0}, L.Select(Function(R) CDbl(R("dou_disdol"))))
        Assert.Equal(150, S.db_subtotal)
        Assert.Equal(135, S.db_AfterDis)
        Assert.Equal(13.5, S.db_vattaxamt)
        Assert.Equal(6.75, S.db_svcamt)
        Assert.Equal(155.25, S.dbTotal2)
        Assert.Equal(103.5, CDbl(L(0)("dou_net")))
    End Sub

    <Fact>
    Public Sub Bill_Vat_Is_Spread_On_Amount_With_Specific_Tax_And_Adds_Up()
        ' Three equal lines of 30 with specific tax 10%: the VAT base is 33 each, 99 in all; the
        ' shares of 10 are rounded so that they add up to 10 exactly.
        Dim L = Lines({30, 10, 0, 0}, {30, 10, 0, 0}, {30, 10, 0, 0})
        Dim S = Spread(New POS.SUM_VAT, 10, L)
        Assert.Equal({3.33, 3.34, 3.33}, L.Select(Function(R) CDbl(R("dou_taxdol"))))
        Assert.Equal(10, S.db_vattaxamt)
        Assert.Equal(9, S.db_sttax)
        Assert.Equal(109, S.dbTotal2)
        Assert.Equal(10.09, CDbl(L(0)("dou_taxper")))
    End Sub
End Class
