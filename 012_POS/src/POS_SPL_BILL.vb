Imports CustomClass
Imports CustomClass.CustomModule

''' <summary>
''' Split bill (POS_SALE_RES.B_SPL_BILL_Click): the ticked items of the table's selected bill, with
''' their add-ons, go to another bill of the table or to a new one. The form works on a copy of
''' OTL.DS, which the caller saves after OK.
''' </summary>
Public Class POS_SPL_BILL
    Public OTL As MyOtl
    Const NEW_BILL As String = "New Bill"

    Private Sub B_CANCEL_Click(sender As Object, e As EventArgs) Handles B_CANCEL.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub POS_SPL_BILL_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        OTL.DS = OTL.DS.Copy
        L_TITLE.Text = "Split Bill " & OTL.BILL_SELECTED & " : " & OTL.Text
        FILL_LINES(DGV, OTL)
        C_BILL.Items.AddRange(OTL.DS.Tables(0).Rows.Cast(Of DataRow).Select(Function(r) ToInteger(r("int_billid"))).Where(Function(b) b <> OTL.BILL_SELECTED).Distinct.OrderBy(Function(b) b).Cast(Of Object).ToArray)
        C_BILL.Items.Add(NEW_BILL)
        C_BILL.SelectedIndex = C_BILL.Items.Count - 1
    End Sub

    Private Sub B_OK_Click(sender As Object, e As EventArgs) Handles B_OK.Click
        Dim MAINS As List(Of Integer) = TICKED(DGV)
        If MAINS.Count = 0 Then MsgBox("Tick the items to move.", MsgBoxStyle.Exclamation, "WARNING") : Exit Sub
        Dim TARGET As Integer = If(C_BILL.Text = NEW_BILL, OTL.NEW_BILL_ID(), ToInteger(C_BILL.Text))
        MOVE_LINES(OTL, OTL.BILL_SELECTED, MAINS, OTL, TARGET)
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    ''' <summary>One grid row per item of O's selected bill, its add-ons named with it; K ticks it.</summary>
    Friend Shared Sub FILL_LINES(ByVal G As DataGridView, ByVal O As MyOtl)
        G.Columns.Add(New DataGridViewCheckBoxColumn With {.Name = "K", .HeaderText = "", .Width = 40})
        G.Columns.Add("int_line_main", "")
        G.Columns.Add("var_itemname", "Description")
        G.Columns.Add("dou_qty", "QTY")
        G.Columns.Add("dou_net", "Total")
        G.Columns("int_line_main").Visible = False
        G.Columns("var_itemname").AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        G.Columns("dou_qty").DefaultCellStyle.Format = "N" & POS_DEC_QTY
        G.Columns("dou_net").DefaultCellStyle.Format = "N" & POS_DEC_AMT
        For Each C As DataGridViewColumn In G.Columns
            C.ReadOnly = C.Name <> "K"
            C.SortMode = DataGridViewColumnSortMode.NotSortable
        Next
        Dim LINES = O.DS.Tables(1).Rows.Cast(Of DataRow).Where(Function(r) ToInteger(r("int_billid")) = O.BILL_SELECTED AndAlso Not IsDBNull(r("var_itemid"))).ToList
        For Each M As DataRow In LINES.Where(Function(r) ToInteger(r("int_line")) = ToInteger(r("int_line_main")))
            Dim GROUP = LINES.Where(Function(r) ToInteger(r("int_line_main")) = ToInteger(M("int_line_main"))).ToList
            Dim NAME As String = String.Join(" + ", GROUP.Select(Function(r) NullOK(r("var_itemname"))))
            G.Rows.Add(False, M("int_line_main"), NAME, M("dou_qty"), GROUP.Sum(Function(r) ToDouble(r("dou_net"))))
        Next
    End Sub

    Friend Shared Function TICKED(ByVal G As DataGridView) As List(Of Integer)
        G.EndEdit()
        Return G.Rows.Cast(Of DataGridViewRow).Where(Function(r) ToBoolean(r.Cells("K").Value)).Select(Function(r) ToInteger(r.Cells("int_line_main").Value)).ToList
    End Function

    ''' <summary>
    ''' Moves the items MAINS (int_line_main) of bill SRC_BILL of SRC, with their add-ons, to the end
    ''' of bill TGT_BILL of TGT, which gets a header like the source bill's when it has none. Both
    ''' headers are totalled again; an emptied source bill loses its header.
    ''' </summary>
    Friend Shared Sub MOVE_LINES(ByVal SRC As MyOtl, ByVal SRC_BILL As Integer, ByVal MAINS As List(Of Integer), ByVal TGT As MyOtl, ByVal TGT_BILL As Integer)
        Dim SL As DataTable = SRC.DS.Tables(1), TL As DataTable = TGT.DS.Tables(1)
        Dim LINE As Integer = TL.Rows.Cast(Of DataRow).Where(Function(r) ToInteger(r("int_billid")) = TGT_BILL).Select(Function(r) ToInteger(r("int_line"))).DefaultIfEmpty(0).Max + 1
        For Each MAIN As Integer In MAINS
            Dim NEW_MAIN As Integer = LINE
            ' The item itself first, so that it keeps the first new line number as its main line.
            For Each R As DataRow In SL.Rows.Cast(Of DataRow).Where(Function(x) ToInteger(x("int_billid")) = SRC_BILL AndAlso ToInteger(x("int_line_main")) = MAIN).OrderBy(Function(x) If(ToInteger(x("int_line")) = MAIN, 0, 1)).ToList
                TL.ImportRow(R)
                Dim N As DataRow = TL.Rows(TL.Rows.Count - 1)
                N("var_otlid") = TGT.Name
                N("int_billid") = TGT_BILL
                N("int_line") = LINE
                N("int_line_main") = NEW_MAIN
                LINE += 1
                SL.Rows.Remove(R)
            Next
        Next
        Dim SH As DataRow = SRC.DS.Tables(0).Rows.Cast(Of DataRow).FirstOrDefault(Function(r) ToInteger(r("int_billid")) = SRC_BILL)
        Dim TH As DataRow = TGT.DS.Tables(0).Rows.Cast(Of DataRow).FirstOrDefault(Function(r) ToInteger(r("int_billid")) = TGT_BILL)
        If IsNothing(TH) Then
            TGT.DS.Tables(0).ImportRow(SH)
            TH = TGT.DS.Tables(0).Rows(TGT.DS.Tables(0).Rows.Count - 1)
            TH("var_otlid") = TGT.Name
            TH("int_billid") = TGT_BILL
            TH("int_cus_count") = 1
            If TGT.DS.Tables(0).Rows.Count = 1 AndAlso SRC IsNot TGT Then TH("dat_date") = Now
        End If
        INV_SUM.BILL_TOTAL(TH, TL.Rows.Cast(Of DataRow).Where(Function(r) ToInteger(r("int_billid")) = TGT_BILL))
        Dim LEFT_LINES = SL.Rows.Cast(Of DataRow).Where(Function(r) ToInteger(r("int_billid")) = SRC_BILL).ToList
        If LEFT_LINES.Count = 0 Then SRC.DS.Tables(0).Rows.Remove(SH) Else INV_SUM.BILL_TOTAL(SH, LEFT_LINES)
    End Sub
End Class
