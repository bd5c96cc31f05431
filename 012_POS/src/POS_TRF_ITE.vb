Imports CustomClass
Imports CustomClass.CustomModule

''' <summary>
''' Transfer items (POS_SALE_RES.B_TSF_ITE_Click): the ticked items of the table's selected bill,
''' with their add-ons, go to the bill of the table picked in CTR_OTL1. The form works on a copy of
''' OTL.DS and on CTR_OTL1.OTL_SELECTED, which the caller saves after OK.
''' </summary>
Public Class POS_TRF_ITE
    Public OTL As MyOtl

    Private Sub B_CANCEL_Click(sender As Object, e As EventArgs) Handles B_CANCEL.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub POS_TRF_ITE_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        OTL.DS = OTL.DS.Copy
        L_TITLE.Text = "Transfer Items of Bill " & OTL.BILL_SELECTED & " : " & OTL.Text
        POS_SPL_BILL.FILL_LINES(DGV, OTL)
        If CTR_OTL_GRO1.TBL.Controls.Count > 0 Then CType(CTR_OTL_GRO1.TBL.Controls(0), MyOtlGroup).Performclick()
    End Sub

    Private Sub CTR_OTL_GRO1_CLICK_ITE_GRO(sender As Object, e As EventArgs) Handles CTR_OTL_GRO1.CLICK_ITE_GRO
        CTR_OTL1.LOAD_DATA(sender.Name)
    End Sub

    Private Sub B_OK_Click(sender As Object, e As EventArgs) Handles B_OK.Click
        Dim MAINS As List(Of Integer) = POS_SPL_BILL.TICKED(DGV)
        If MAINS.Count = 0 Then MsgBox("Tick the items to move.", MsgBoxStyle.Exclamation, "WARNING") : Exit Sub
        Dim TGT As MyOtl = CTR_OTL1.OTL_SELECTED
        If IsNothing(TGT) OrElse TGT.Name = OTL.Name Then MsgBox("Choose the table the items go to.", MsgBoxStyle.Exclamation, "WARNING") : Exit Sub
        POS_SPL_BILL.MOVE_LINES(OTL, OTL.BILL_SELECTED, MAINS, TGT, TGT.BILL_SELECTED)
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
End Class
