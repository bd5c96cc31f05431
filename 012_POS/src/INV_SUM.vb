Imports CustomClass.CustomModule

''' <summary>
''' Totals of one bill while a bill-level discount, specific tax, VAT or service charge is spread
''' over its lines (POS_SALE_RES.L_DIS_Click). The caller sets the percent and amount entered for
''' the charge; SUM_LD, SUM_LST, SUM_VAT or SUM_SVC fills the totals from the lines.
''' </summary>
Public Class INV_SUM
    ' Entered by the cashier: discount, specific tax, VAT and service charge (percent, amount).
    Public dbDISPER, db_disamt, db_sttaxper, db_stamt, db_vattaxper, db_vattax, dbSvcper, dbSvcamt As Double
    ' Sums of the lines after the spread: sub total, after discount, specific tax, VAT, service.
    Public db_subtotal, db_AfterDis, db_sttax, db_vattaxamt, db_svcamt As Double
    ' VAT base (after discount plus specific tax) and amount with VAT.
    Public db_vatcal_amt, db_amt_vt As Double
    ' dbTotal: base the entered amount is spread over (CAL_LD); dbTotal2: net of the lines.
    Public dbTotal, dbTotal2 As Double

    ''' <summary>Percent that PART is of WHOLE, 0 for a zero whole.</summary>
    Public Shared Function PER(ByVal PART As Double, ByVal WHOLE As Double) As Double
        Return If(WHOLE = 0, 0, ToDouble(100 * PART / WHOLE, POS_DEC_PER))
    End Function

    ''' <summary>
    ''' The totals of bill header HEAD from its LINES, as POS_SALE_RES.UpdateDT_BILL_OTL works them
    ''' out (POS_SPL_BILL, POS_TRF_ITE).
    ''' </summary>
    Public Shared Sub BILL_TOTAL(ByVal HEAD As DataRow, ByVal LINES As IEnumerable(Of DataRow))
        Dim [SUB], DIS, TAX1, TAX, SVC, NET As Double
        For Each R As DataRow In LINES
            [SUB] += ToDouble(R("dou_sub")) : DIS += ToDouble(R("dou_disdol")) : TAX1 += ToDouble(R("dou_taxdol1"))
            TAX += ToDouble(R("dou_taxdol")) : SVC += ToDouble(R("dou_svcdol")) : NET += ToDouble(R("dou_net"))
        Next
        HEAD("dou_sub") = ToDouble([SUB], POS_DEC_AMT)
        HEAD("dou_disper") = PER(DIS, [SUB])
        HEAD("dou_disdol") = ToDouble(DIS, POS_DEC_AMT)
        HEAD("dou_afterdis") = ToDouble([SUB] - DIS, POS_DEC_AMT)
        HEAD("dou_taxper1") = PER(TAX1, [SUB] - DIS)
        HEAD("dou_taxdol1") = ToDouble(TAX1, POS_DEC_AMT)
        HEAD("dou_taxper") = PER(TAX, [SUB] - DIS + TAX1)
        HEAD("dou_taxdol") = ToDouble(TAX, POS_DEC_AMT)
        HEAD("dou_svcper") = PER(SVC, [SUB] - DIS)
        HEAD("dou_svcdol") = ToDouble(SVC, POS_DEC_AMT)
        HEAD("dou_net") = ToDouble(NET, POS_DEC_AMT)
    End Sub
End Class

''' <summary>
''' Spreads AMT over the lines of a bill in proportion to each line's base: CAL_LD is called for
''' every line first and adds up the bases, then CAL gives each line its share (the shares are
''' rounded on the running total, so they add up to AMT exactly), works out what follows from it
''' and adds the line to SUM_ALL.
''' </summary>
Public MustInherit Class SUM_LINE
    Public SUM_ALL As INV_SUM
    Public AMT As Double
    Private SPREAD As Double = 0
    Private GIVEN As Double = 0

    Protected MustOverride Function BASE(ByVal R As DataRow) As Double
    Protected MustOverride Sub APPLY(ByVal R As DataRow, ByVal SHARE As Double, ByVal BASE As Double)

    Public Sub CAL_LD(ByVal R As DataRow)
        SUM_ALL.dbTotal += BASE(R)
    End Sub

    Public Sub CAL(ByVal R As DataRow)
        Dim B As Double = BASE(R)
        SPREAD += B
        Dim SHARE As Double = 0
        If SUM_ALL.dbTotal <> 0 Then SHARE = ToDouble(ToDouble(AMT * SPREAD / SUM_ALL.dbTotal, POS_DEC_AMT) - GIVEN, POS_DEC_AMT)
        GIVEN += SHARE
        APPLY(R, SHARE, B)
        Dim AFTER As Double = ToDouble(R("dou_afterdis"), POS_DEC_AMT)
        Dim ST As Double = ToDouble(R("dou_taxdol1"), POS_DEC_AMT)
        Dim VAT As Double = ToDouble(R("dou_taxdol"), POS_DEC_AMT)
        Dim SVC As Double = ToDouble(R("dou_svcdol"), POS_DEC_AMT)
        R("dou_net") = ToDouble(AFTER + ST + VAT + SVC, POS_DEC_AMT)
        With SUM_ALL
            .db_subtotal = ToDouble(.db_subtotal + ToDouble(R("dou_sub"), POS_DEC_AMT), POS_DEC_AMT)
            .db_AfterDis = ToDouble(.db_AfterDis + AFTER, POS_DEC_AMT)
            .db_sttax = ToDouble(.db_sttax + ST, POS_DEC_AMT)
            .db_vatcal_amt = ToDouble(.db_vatcal_amt + AFTER + ST, POS_DEC_AMT)
            .db_vattaxamt = ToDouble(.db_vattaxamt + VAT, POS_DEC_AMT)
            .db_amt_vt = ToDouble(.db_amt_vt + AFTER + ST + VAT, POS_DEC_AMT)
            .db_svcamt = ToDouble(.db_svcamt + SVC, POS_DEC_AMT)
            .dbTotal2 = ToDouble(.dbTotal2 + ToDouble(R("dou_net")), POS_DEC_AMT)
        End With
    End Sub

    ' The charges that follow a change, at the line's own rates: specific tax on the amount after
    ' discount, VAT on that amount plus specific tax, service charge on the amount after discount.
    Protected Shared Sub CAL_ST(ByVal R As DataRow)
        R("dou_taxdol1") = ToDouble(ToDouble(R("dou_afterdis")) * ToDouble(R("dou_taxper1")) / 100, POS_DEC_AMT)
    End Sub
    Protected Shared Sub CAL_VAT(ByVal R As DataRow)
        R("dou_taxdol") = ToDouble((ToDouble(R("dou_afterdis")) + ToDouble(R("dou_taxdol1"))) * ToDouble(R("dou_taxper")) / 100, POS_DEC_AMT)
    End Sub
    Protected Shared Sub CAL_SVC(ByVal R As DataRow)
        R("dou_svcdol") = ToDouble(ToDouble(R("dou_afterdis")) * ToDouble(R("dou_svcper")) / 100, POS_DEC_AMT)
    End Sub
End Class

''' <summary>Bill discount: spread over the lines' sub totals.</summary>
Public Class SUM_LD
    Inherits SUM_LINE
    Protected Overrides Function BASE(ByVal R As DataRow) As Double
        Return ToDouble(R("dou_sub"), POS_DEC_AMT)
    End Function
    Protected Overrides Sub APPLY(ByVal R As DataRow, ByVal SHARE As Double, ByVal BASE As Double)
        R("dou_disdol") = SHARE
        R("dou_disper") = INV_SUM.PER(SHARE, BASE)
        R("dou_afterdis") = ToDouble(BASE - SHARE, POS_DEC_AMT)
        CAL_ST(R) : CAL_VAT(R) : CAL_SVC(R)
    End Sub
End Class

''' <summary>Bill specific tax: spread over the amounts after discount; VAT follows.</summary>
Public Class SUM_LST
    Inherits SUM_LINE
    Protected Overrides Function BASE(ByVal R As DataRow) As Double
        Return ToDouble(R("dou_afterdis"), POS_DEC_AMT)
    End Function
    Protected Overrides Sub APPLY(ByVal R As DataRow, ByVal SHARE As Double, ByVal BASE As Double)
        R("dou_taxdol1") = SHARE
        R("dou_taxper1") = INV_SUM.PER(SHARE, BASE)
        CAL_VAT(R)
    End Sub
End Class

''' <summary>Bill VAT: spread over the amounts after discount plus specific tax.</summary>
Public Class SUM_VAT
    Inherits SUM_LINE
    Protected Overrides Function BASE(ByVal R As DataRow) As Double
        Return ToDouble(ToDouble(R("dou_afterdis")) + ToDouble(R("dou_taxdol1")), POS_DEC_AMT)
    End Function
    Protected Overrides Sub APPLY(ByVal R As DataRow, ByVal SHARE As Double, ByVal BASE As Double)
        R("dou_taxdol") = SHARE
        R("dou_taxper") = INV_SUM.PER(SHARE, BASE)
    End Sub
End Class

''' <summary>Bill service charge: spread over the amounts after discount.</summary>
Public Class SUM_SVC
    Inherits SUM_LINE
    Protected Overrides Function BASE(ByVal R As DataRow) As Double
        Return ToDouble(R("dou_afterdis"), POS_DEC_AMT)
    End Function
    Protected Overrides Sub APPLY(ByVal R As DataRow, ByVal SHARE As Double, ByVal BASE As Double)
        R("dou_svcdol") = SHARE
        R("dou_svcper") = INV_SUM.PER(SHARE, BASE)
    End Sub
End Class
