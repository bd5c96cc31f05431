''' <summary>
''' Band of item-group tiles (MyGroup), filled from POS_PRO_LOAD_MENU_ITE_GRO_NEW when it is
''' created and shown one page of TBL's cells at a time. A click raises CLICK_ITE_GRO with the tile
''' as sender; its Name is the group id.
''' </summary>
Public Class CTR_ITE_GRO
    Event CLICK_ITE_GRO(sender As Object, e As EventArgs)
    Private DT As DataTable

    Sub New()
        InitializeComponent()
        DT = GetProcedure("POS_PRO_LOAD_MENU_ITE_GRO_NEW").Tables(0)
        P_PAGE.PAGE_COUNT = Math.Ceiling(DT.Rows.Count / (TBL.ColumnCount * TBL.RowCount))
        P_PAGE.Visible = P_PAGE.PAGE_COUNT > 1
        P_PAGE_Click_Page(1, P_PAGE.PAGE_COUNT)
    End Sub

    Private Sub P_PAGE_Click_Page(Page As Integer, Max As Integer) Handles P_PAGE.Click_Page
        Dim N As Integer = TBL.ColumnCount * TBL.RowCount
        TBL.Controls.Cast(Of Control).ToList.ForEach(Sub(c) c.Dispose())
        For Each R As DataRow In DT.Rows.Cast(Of DataRow).Skip((Page - 1) * N).Take(N)
            Dim G As New MyGroup With {.Name = R("var_id"), .Text = NullOK(R("var_name")), .Dock = DockStyle.Fill, .ForeColor = POS_COLOR2}
            ' var_img is the picture's file name under File\IMG\MT_ITE_GRO, as the item group form saves it.
            Dim IMG As String = Application.StartupPath & "\File\IMG\MT_ITE_GRO\" & NullOK(R("var_img"))
            If NullOK(R("var_img")) <> "" AndAlso FileExists(IMG) Then G.Image = SafeImageFromFile(IMG)
            AddHandler G.Click, Sub(s, e) RaiseEvent CLICK_ITE_GRO(s, e)
            TBL.Controls.Add(G)
        Next
    End Sub
End Class
