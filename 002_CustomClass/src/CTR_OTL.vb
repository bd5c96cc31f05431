''' <summary>
''' Table tiles (MyOtl) of one table group, from POS_PRO_LOAD_MENU_OTL_NEW. Each page is read again
''' when shown, so free and busy tables are current. A click sets OTL_SELECTED (MyOtl.OnClick) and
''' then raises CLICK_ITE_GRO with the tile as sender.
''' </summary>
Public Class CTR_OTL
    Public OTL_SELECTED As MyOtl
    Event CLICK_ITE_GRO(sender As Object, e As EventArgs)
    Private GROUP_ID As String = ""

    Sub LOAD_DATA(ByVal GroupID As String)
        GROUP_ID = GroupID
        P_PAGE.PAGE_COUNT = Math.Ceiling(GetProcedure("POS_PRO_LOAD_MENU_OTL_NEW", "P1", GROUP_ID).Tables(0).Rows.Count / (TBL.ColumnCount * TBL.RowCount))
        P_PAGE.Visible = P_PAGE.PAGE_COUNT > 1
        P_PAGE_Click_Page(1, P_PAGE.PAGE_COUNT)
    End Sub

    Private Sub P_PAGE_Click_Page(Page As Integer, Max As Integer) Handles P_PAGE.Click_Page
        Dim N As Integer = TBL.ColumnCount * TBL.RowCount
        TBL.Controls.Cast(Of Control).ToList.ForEach(Sub(c) c.Dispose())
        For Each R As DataRow In GetProcedure("POS_PRO_LOAD_MENU_OTL_NEW", "P1", GROUP_ID).Tables(0).Rows.Cast(Of DataRow).Skip((Page - 1) * N).Take(N)
            ' dat_date is the start of the table's first open bill, NULL for a free table.
            Dim O As New MyOtl With {.Name = R("var_id"), .Text = NullOK(R("var_name")), .Dock = DockStyle.Fill, .ForeColor = POS_COLOR2, .CUS_COUNT = ToDouble(R("int_cus_count"), 0)}
            If Not IsDBNull(R("dat_date")) Then O.DAT_START = R("dat_date")
            AddHandler O.Click, Sub(s, e) RaiseEvent CLICK_ITE_GRO(s, e)
            TBL.Controls.Add(O)
        Next
    End Sub
End Class
