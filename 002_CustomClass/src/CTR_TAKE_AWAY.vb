''' <summary>
''' Tiles (MyTakeAway) of the open take-away orders, from POS_PRO_LOAD_MENU_TAKE_AWAY_NEW, loaded
''' when created. A click sets OTL_SELECTED (MyTakeAway.OnClick) and then raises CLICK_ITE_GRO with
''' the tile as sender.
''' </summary>
Public Class CTR_TAKE_AWAY
    Public OTL_SELECTED As MyTakeAway
    Event CLICK_ITE_GRO(sender As Object, e As EventArgs)

    Sub New()
        InitializeComponent()
        LOAD_DATA()
    End Sub

    Sub LOAD_DATA()
        P_PAGE.PAGE_COUNT = Math.Ceiling(GetProcedure("POS_PRO_LOAD_MENU_TAKE_AWAY_NEW").Tables(0).Rows.Count / (TBL.ColumnCount * TBL.RowCount))
        P_PAGE.Visible = P_PAGE.PAGE_COUNT > 1
        P_PAGE_Click_Page(1, P_PAGE.PAGE_COUNT)
    End Sub

    ''' <summary>
    ''' Reloads the orders and stays on the page shown; OTL_SELECTED is kept.
    ''' </summary>
    Sub REFRESH_DATA()
        Dim PAGE As Integer = P_PAGE.SELETED_PAGE
        LOAD_DATA()
        If PAGE > 1 And PAGE <= P_PAGE.PAGE_COUNT Then P_PAGE.P_Performclick(P_PAGE.TBL.Controls(PAGE - 1))
    End Sub

    Private Sub P_PAGE_Click_Page(Page As Integer, Max As Integer) Handles P_PAGE.Click_Page
        Dim N As Integer = TBL.ColumnCount * TBL.RowCount
        TBL.Controls.Cast(Of Control).ToList.ForEach(Sub(c) c.Dispose())
        For Each R As DataRow In GetProcedure("POS_PRO_LOAD_MENU_TAKE_AWAY_NEW").Tables(0).Rows.Cast(Of DataRow).Skip((Page - 1) * N).Take(N)
            Dim T As New MyTakeAway With {.Name = R("var_otlid"), .CUS_ID = NullOK(R("var_cusid")), .CUS_NAME = NullOK(R("var_cusname")), .CUS_TEL = NullOK(R("var_tel1")), .CUS_ADDR = NullOK(R("var_addr")),
                                          .Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleCenter, .BorderStyle = BorderStyle.FixedSingle, .ForeColor = POS_COLOR2, .Font = New Font("Khmer OS System", 10)}
            T.Text = T.Name & vbNewLine & T.CUS_NAME
            If Not IsDBNull(R("dat_date")) Then T.DAT_START = R("dat_date")
            AddHandler T.Click, Sub(s, e) RaiseEvent CLICK_ITE_GRO(s, e)
            TBL.Controls.Add(T)
        Next
    End Sub
End Class
