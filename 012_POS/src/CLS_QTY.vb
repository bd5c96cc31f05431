Imports CustomClass.CustomModule

''' <summary>
''' The quantity a bill line is changed to (POS_SALE_RES.DGV_CellClick). POS is the sale window
''' whose grid and staging table UPDATE_MODIFER works on.
''' </summary>
Public Class CLS_QTY
    Public QTY_SOLD As Double = 0
    Public POS As POS_SALE_RES

    ''' <summary>
    ''' Handed every line of the main line (int_line_main) whose line LINE_SELECT got the new
    ''' quantity OBJ.QTY_SOLD: UPDATE_BILL_* lets the add-ons (modifiers) of a changed main line
    ''' follow its quantity, INSERT_BILL_* stages each line in POS.BILL_DETAIL for saving.
    ''' </summary>
    Public Class UPDATE_MODIFER
        Public OBJ As CLS_QTY
        Public LINE_SELECT As Integer

        Public Sub UPDATE_BILL_DINEIN(ByVal R As DataRow)
            ' Only the add-ons of the changed line; the changed line itself is already done.
            If ToInteger(R("int_line")) = LINE_SELECT OrElse ToInteger(R("int_line_main")) <> LINE_SELECT Then Exit Sub
            Dim PRICE As Double = ToDouble(R("dou_price"), POS_DEC_PRICE)
            Dim [SUB] As Double = ToDouble(PRICE * OBJ.QTY_SOLD, POS_DEC_AMT)
            Dim DIS_DOL As Double = ToDouble([SUB] * ToDouble(R("dou_disper")) / 100, POS_DEC_AMT)
            Dim AFTER_NOT_TAX As Double = ToDouble([SUB] - DIS_DOL, POS_DEC_AMT)
            Dim TAX1 As Double = ToDouble(AFTER_NOT_TAX * ToDouble(R("dou_taxper1")) / 100, POS_DEC_AMT)
            Dim TAX As Double = ToDouble((AFTER_NOT_TAX + TAX1) * ToDouble(R("dou_taxper")) / 100, POS_DEC_AMT)
            Dim SVC As Double = ToDouble(AFTER_NOT_TAX * ToDouble(R("dou_svcper")) / 100, POS_DEC_AMT)
            R("dou_qty") = OBJ.QTY_SOLD
            R("dou_sub") = [SUB]
            R("dou_disdol") = DIS_DOL
            R("dou_afterdis") = AFTER_NOT_TAX
            R("dou_taxdol1") = TAX1
            R("dou_taxdol") = TAX
            R("dou_svcdol") = SVC
            R("dou_net") = ToDouble(AFTER_NOT_TAX + TAX1 + TAX + SVC, POS_DEC_AMT)
            ' The add-on's own grid row shows the new figures at once.
            Dim ROW As DataGridViewRow = OBJ.POS.DGV.Rows.Cast(Of DataGridViewRow).FirstOrDefault(Function(x) ToInteger(x.Cells("int_line").Value) = ToInteger(R("int_line")))
            If Not IsNothing(ROW) Then
                ROW.Cells("dou_qty").Value = OBJ.QTY_SOLD
                ROW.Cells("dou_disdol").Value = DIS_DOL
                ROW.Cells("dou_afterdis").Value = AFTER_NOT_TAX
            End If
        End Sub

        Public Sub UPDATE_BILL_TAKEAWAY(ByVal R As DataRow)
            UPDATE_BILL_DINEIN(R)
        End Sub

        Public Sub INSERT_BILL_DINEIN(ByVal R As DataRow)
            OBJ.POS.BILL_DETAIL.ImportRow(R)
        End Sub

        Public Sub INSERT_BILL_TAKEAWAY(ByVal R As DataRow)
            OBJ.POS.BILL_DETAIL.ImportRow(R)
        End Sub
    End Class
End Class
