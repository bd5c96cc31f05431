''' <summary>
''' Item tiles (MyItem) of one item group, from POS_PRO_LOAD_MENU_ITE_NEW: table 0 the items, table
''' 1 their prices per unit for the default POS price code and currency. A click raises CLICK_ITE
''' with the tile.
''' </summary>
Public Class CTR_ITE
    Event CLICK_ITE(sender As MyItem, e As EventArgs)
    Private DS As DataSet

    Sub LOAD_DATA(ByVal GroupID As String)
        DS = GetProcedure("POS_PRO_LOAD_MENU_ITE_NEW", "P1", GroupID, "P2", POS_DEF_PRICECODE, "P3", POS_DEF_CUR)
        P_PAGE.PAGE_COUNT = Math.Ceiling(DS.Tables(0).Rows.Count / (TBL.ColumnCount * TBL.RowCount))
        P_PAGE.Visible = P_PAGE.PAGE_COUNT > 1
        P_PAGE_Click_Page(1, P_PAGE.PAGE_COUNT)
    End Sub

    Private Sub P_PAGE_Click_Page(Page As Integer, Max As Integer) Handles P_PAGE.Click_Page
        Dim N As Integer = TBL.ColumnCount * TBL.RowCount
        TBL.Controls.Cast(Of Control).ToList.ForEach(Sub(c) c.Dispose())
        For Each R As DataRow In DS.Tables(0).Rows.Cast(Of DataRow).Skip((Page - 1) * N).Take(N)
            Dim I As New MyItem With {.Name = R("var_id"), .Text = NullOK(R("var_name")), .Dock = DockStyle.Fill, .ForeColor = POS_COLOR2,
                                      .Is_SCT = ToBoolean(R("tin_sct")), .Is_VAT = ToBoolean(R("tin_vat")), .Is_SVC = ToBoolean(R("tin_svc")), .No_Disc = ToBoolean(R("tin_no_disc"))}
            ' An item without a price row keeps DT_PRICE Nothing.
            Dim P = DS.Tables(1).Rows.Cast(Of DataRow).Where(Function(x) x("var_id") = I.Name)
            If P.Any Then I.DT_PRICE = P.CopyToDataTable
            ' var_img is the picture's file name under File\IMG\MT_ITE, as the item form saves it.
            Dim IMG As String = Application.StartupPath & "\File\IMG\MT_ITE\" & NullOK(R("var_img"))
            If NullOK(R("var_img")) <> "" AndAlso FileExists(IMG) Then I.Image = SafeImageFromFile(IMG)
            AddHandler I.Click, Sub(s, e) RaiseEvent CLICK_ITE(s, e)
            TBL.Controls.Add(I)
        Next
    End Sub
End Class
