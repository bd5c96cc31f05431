' Builds the left-hand panels of the sale form and switches between them: a table chooser with
' table groups above a list of tables, an item chooser with item groups, items and an optional
' add-on grid, and a take-away list under a plus picture. Clicking a group loads its tables.
' Choosing a table hides the chooser, shows the item and customer panels, clears the temporary
' customer fields and calls GenerateBill. LOAD_DATA_TO_DGV refills the order grid from the
' selected bill of whichever source SALE_STATUS names, and L_BACK_Click returns to the chooser.
' Initialize_TBL must run before any handler here, since every handler uses controls it creates.
Imports CustomClass
Imports CustomClass.CustomModule

Partial Public Class POS_SALE_RES
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Creates the three panels and adds each to P_LEFT with DockStyle.Fill. TBL_ITE and
    ''' TBL_TAKE_AWAY start hidden, so only the table chooser shows at first; the handlers below
    ''' keep one panel visible at a time by toggling Visible.
    ''' </summary>
    Private Sub Initialize_TBL()
        TBL_OTL = New CustomClass.MyTableLayoutPanel
        '-------------------------------------------------------GROUP OF TABLE 
        TBL_OTL.CellBorderStyle = TableLayoutPanelCellBorderStyle.None
        TBL_OTL.Dock = DockStyle.Fill
        TBL_OTL.ColumnCount = 1
        ' Row 0 is 100 px for the table groups, row 1 is 40 px for the title, and row 2 takes the
        ' remaining height for the tables. The controls are added out of row order, but the
        ' explicit cell positions place them correctly.
        TBL_OTL.RowCount = 3
        TBL_OTL.ColumnStyles.Clear()
        TBL_OTL.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100))
        TBL_OTL.RowStyles.Add(New RowStyle(SizeType.Absolute, 100)) 'height table dine_tab
        TBL_OTL.RowStyles.Add(New RowStyle(SizeType.Absolute, 40)) 'height table list_table
        TBL_OTL.RowStyles.Add(New RowStyle(SizeType.Percent, 100))
        TBL_OTL.Margin = New Padding(0, 0, 0, 0)
        TBL_OTL.Padding = New Padding(0, 0, 0, 0)
        '-----------------------------------------------table_name
        Dim pn_tname As New Panel
        pn_tname.Margin = New Padding(0, 0, 0, 0)
        pn_tname.Padding = New Padding(15, 0, 0, 0)
        pn_tname.Dock = DockStyle.Fill
        L_SELECT_OTL = New Label
        L_SELECT_OTL.Name = "L_SELECT_OTL"
        L_SELECT_OTL.Text = "Choose Table"
        L_SELECT_OTL.Font = New System.Drawing.Font("Segoe UI", 15, FontStyle.Bold)
        L_SELECT_OTL.ForeColor = CustomModule.POS_COLOR2
        L_SELECT_OTL.AutoSize = False
        L_SELECT_OTL.Dock = DockStyle.Left
        L_SELECT_OTL.Width = 300
        L_SELECT_OTL.TextAlign = ContentAlignment.MiddleLeft
        pn_tname.Controls.Add(L_SELECT_OTL)
        ' The title panel goes into the middle row, between the groups in row 0 and the tables in
        ' row 2.
        TBL_OTL.Controls.Add(pn_tname, 0, 1)
        '-------------------------------------------ItemGroup
        OTL_GRO = New CustomClass.CTR_OTL_GRO
        ' A group click reaches OTL_GRO_CLICK, which loads the tables for that group into OTL.
        AddHandler OTL_GRO.CLICK_ITE_GRO, AddressOf OTL_GRO_CLICK
        OTL_GRO.Dock = DockStyle.Fill
        '-------------------------------------------Item
        OTL = New CustomClass.CTR_OTL()
        AddHandler OTL.CLICK_ITE_GRO, AddressOf OTL_CLICK
        OTL.Dock = DockStyle.Fill
        TBL_OTL.Controls.Add(OTL_GRO, 0, 0)
        TBL_OTL.Controls.Add(OTL, 0, 2)
        P_LEFT.Controls.Add(TBL_OTL)
        '==============================================================
        TBL_ITE = New CustomClass.MyTableLayoutPanel
        '----------------------------------------------MY_PAITN
        TBL_ITE.Margin = New Padding(0, 0, 0, 0)
        TBL_ITE.Dock = DockStyle.Fill
        '-------------------------------------------GROUP OF TABLE 
        TBL_ITE.CellBorderStyle = TableLayoutPanelCellBorderStyle.None
        TBL_ITE.ColumnCount = 1
        TBL_ITE.RowCount = 2
        TBL_ITE.ColumnStyles.Clear()
        TBL_ITE.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100))
        TBL_ITE.RowStyles.Add(New RowStyle(SizeType.Absolute, 120)) 'height table dine_tab
        TBL_ITE.RowStyles.Add(New RowStyle(SizeType.Percent, 100))
        ' Stays hidden until a table is chosen in OTL_CLICK.
        TBL_ITE.Visible = False
        AddHandler TBL_ITE.Paint, AddressOf MY_PAINT
        '-------------------------------------------ItemGroup
        ITE_GRO = New CustomClass.CTR_ITE_GRO
        AddHandler ITE_GRO.CLICK_ITE_GRO, AddressOf ITE_GRO_CLICK
        ITE_GRO.Dock = DockStyle.Fill
        '-------------------------------------------Item
        ITE = New CustomClass.CTR_ITE
        AddHandler ITE.CLICK_ITE, AddressOf ITE_CLICK
        ITE.Dock = DockStyle.Fill

        TBL_ITE.Controls.Add(ITE_GRO, 0, 0)
        TBL_ITE.Controls.Add(ITE, 0, 1)
        P_LEFT.Controls.Add(TBL_ITE)
        '-------------------------LOAD ADD ON ITEM---------------------------------
        Dim DT As DataTable = CustomModule.GetTable("dorvolio_sys_config T1",
                                                    "COALESCE(T1.var_name,0)", Nothing,
                                                    New Object() {"T1.var_id", "=", "POS_ADD_ON"}, Nothing, Nothing)
        ' The add-on grid is built only when the POS_ADD_ON config value reads exactly "TRUE".
        ' Otherwise TBL_ADD_ON is not created here, and LOAD_ITE_ADD_ON skips its work when
        ' TBL_ADD_ON is Nothing.
        If DT.Rows.Count > 0 Then
            If DT.Rows(0)(0) = "TRUE" Then
                ' DT is reused to read POS_ADD_ON_COL, which gives the add-on column count.
                DT = CustomModule.GetTable("dorvolio_sys_config T1",
                                                     "COALESCE(T1.var_name,0)", Nothing,
                                                     New Object() {"T1.var_id", "=", "POS_ADD_ON_COL"}, Nothing, Nothing)
                TBL_ITE.RowCount += 1
                ' The extra third row matches the height of P_TOTAL plus its top margin. For
                ' example, P_TOTAL at 60 px with a 5 px top margin gives a 65 px add-on row.
                TBL_ITE.RowStyles.Add(New RowStyle(SizeType.Absolute, P_TOTAL.Height + P_TOTAL.Margin.Top))
                TBL_ADD_ON = New CustomClass.MyTableLayoutPanel
                TBL_ADD_ON.Tag = ""
                TBL_ADD_ON.BackColor = Color.White
                TBL_ADD_ON.AutoScroll = True
                TBL_ADD_ON.Dock = DockStyle.Fill
                TBL_ADD_ON.CellBorderStyle = TableLayoutPanelCellBorderStyle.None
                TBL_ADD_ON.Margin = New Padding(10, 1, 0, 0)
                TBL_ADD_ON.Padding = New Padding(0, 0, 0, 0)
                TBL_ADD_ON.Dock = DockStyle.Fill
                ' Each column is added at 100 percent, so the columns share the width equally.
                ' With a configured value of 4, each column gets a quarter of the width.
                TBL_ADD_ON.ColumnCount = DT(0)(0)
                TBL_ADD_ON.ColumnStyles.Clear()
                For i As Integer = 1 To TBL_ADD_ON.ColumnCount
                    TBL_ADD_ON.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100))
                Next
                TBL_ADD_ON.RowCount = 1
                TBL_ADD_ON.RowStyles.Clear()
                TBL_ADD_ON.RowStyles.Add(New RowStyle(SizeType.Percent, 100)) 'height table
                TBL_ITE.Controls.Add(TBL_ADD_ON, 0, 2)
            End If
        End If
        '--------------------------------------------------------------
        TBL_TAKE_AWAY = New CustomClass.MyTableLayoutPanel
        '-------------------------------------------GROUP OF TABLE 
        TBL_TAKE_AWAY.CellBorderStyle = TableLayoutPanelCellBorderStyle.None
        TBL_TAKE_AWAY.Dock = DockStyle.Fill
        TBL_TAKE_AWAY.ColumnCount = 1
        TBL_TAKE_AWAY.RowCount = 2
        TBL_TAKE_AWAY.ColumnStyles.Clear()
        TBL_TAKE_AWAY.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100))
        TBL_TAKE_AWAY.RowStyles.Add(New RowStyle(SizeType.Absolute, 80)) 'height table
        TBL_TAKE_AWAY.RowStyles.Add(New RowStyle(SizeType.Percent, 100))
        TBL_TAKE_AWAY.Margin = New Padding(0, 0, 0, 0)
        TBL_TAKE_AWAY.Padding = New Padding(0, 0, 0, 0)
        ' Stays hidden until take-away mode is shown, as in L_BACK_Click.
        TBL_TAKE_AWAY.Visible = False
        '-----------------------------------------------------------------------------PLUS
        pn_tname = New Panel
        pn_tname.Margin = New Padding(0, 0, 0, 0)
        pn_tname.Padding = New Padding(10, 10, 10, 10)
        pn_tname.Dock = DockStyle.Fill
        Dim PIC As New PictureBox
        PIC.ForeColor = Color.White
        PIC.BackColor = CustomModule.POS_COLOR2
        PIC.AutoSize = False
        PIC.Dock = DockStyle.Fill
        PIC.Width = 300
        PIC.Cursor = Cursors.Hand
        PIC.Padding = New Padding(0, 0, 0, 0)
        PIC.ImageLocation = Application.StartupPath & "\File\IMG\SYS_MENU\POS_PLUS.PNG"
        PIC.SizeMode = PictureBoxSizeMode.Zoom
        ' The plus picture starts a new take-away order.
        AddHandler PIC.Click, AddressOf CLICK_NEW_TAKE_AWAY
        pn_tname.Controls.Add(PIC)
        TBL_TAKE_AWAY.Controls.Add(pn_tname, 0, 0)
        '-----------------------------------------------------------------------------
        TAKE_AWAY = New CustomClass.CTR_TAKE_AWAY
        TAKE_AWAY.Dock = DockStyle.Fill
        AddHandler TAKE_AWAY.CLICK_ITE_GRO, AddressOf CLICK_TAKE_AWAY
        TBL_TAKE_AWAY.Controls.Add(TAKE_AWAY, 0, 1)
        P_LEFT.Controls.Add(TBL_TAKE_AWAY)
        'LOAD FIRST ITTEM
        If OTL_GRO.TBL.Controls.Count > 0 Then
            Dim FIRST_GROUP As CustomClass.MyOtlGroup = OTL_GRO.TBL.Controls(0)
            If FIRST_GROUP.Visible Then
                FIRST_GROUP.Performclick()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Rebuilds the add-on grid for one item. Tag keeps the item id. Turning AutoScroll off,
    ''' disabling the horizontal bar and turning AutoScroll back on leaves only vertical scrolling.
    ''' </summary>
    Sub LOAD_ITE_ADD_ON(ByVal ItemID As String)
        If Not IsNothing(TBL_ADD_ON) Then
            TBL_ADD_ON.Tag = ItemID
            TBL_ADD_ON.AutoScroll = False
            TBL_ADD_ON.HorizontalScroll.Maximum = 0
            TBL_ADD_ON.HorizontalScroll.Enabled = False
            TBL_ADD_ON.HorizontalScroll.Visible = False
            TBL_ADD_ON.AutoScroll = True
            TBL_ADD_ON.Controls.Clear()
            Dim DS As DataSet = CustomModule.GetProcedure("POS_PRO_LOAD_MENU_ITE_ADDON_NEW",
                                             "P1", If(IsChangeItem, "", ItemID))
            Dim ROW_HEIGHT As Integer = 100
            ' Rows are reset so each returned add-on row gets one fixed 100 px row style.
            TBL_ADD_ON.RowCount = 0
            TBL_ADD_ON.RowStyles.Clear()
            DS.Tables(0).Rows.Cast(Of DataRow).ToList.ForEach(Sub(NEW_ROW As DataRow)
                                                                  Dim ctr As New CTR_ITE_ADD_ON(NEW_ROW)
                                                                  AddHandler ctr.CLICK_ADD_ON, AddressOf CLICK_ADD_ON
                                                                  TBL_ADD_ON.Controls.Add(ctr, 0, 0)
                                                                  TBL_ADD_ON.RowStyles.Add(New RowStyle(SizeType.Absolute, ROW_HEIGHT)) 'height table 
                                                              End Sub)
            ' The grid turns grey when there are add-ons and white when there are none.
            If DS.Tables(0).Rows.Count > 0 Then
                TBL_ADD_ON.BackColor = Color.FromArgb(229, 229, 229)
            Else
                TBL_ADD_ON.BackColor = Color.White
            End If
        End If
    End Sub
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles P_FULL.Click
        ' Each click flips the menu, the left pane and the toolbar of F, so a second click
        ' restores them.
        F.plMenu.Visible = Not F.plMenu.Visible
        F.plLeft.Visible = Not F.plLeft.Visible
        F.TS_MAIN.Visible = Not F.TS_MAIN.Visible
    End Sub
    Private Sub OTL_GRO_CLICK(sender As Object, e As EventArgs)
        ' The clicked group's Name is passed to OTL.LOAD_DATA through late binding as the key to
        ' load.
        OTL.LOAD_DATA(sender.Name)
    End Sub
    ''' <summary>
    ''' Runs when a table is chosen. It switches to the item view, clears the temporary customer
    ''' fields left from an earlier order, selects an item group, and then builds the bill for the
    ''' selected table.
    ''' </summary>
    Private Sub OTL_CLICK(sender As Object, e As EventArgs)
        L_DONE.Visible = True
        TBL_OTL.Visible = False
        TBL_ITE.Visible = True
        TBL_TYPE.Visible = False
        TEMP_CUS_ID = ""
        TEMP_CUS_NAME = ""
        TEMP_PRICE_CODE = ""
        TEMP_CUR = ""
        TEMP_TEL1 = ""
        TEMP_ADDR = ""
        Dim Focus_Group As CustomClass.MyGroup
        ' Picks the first enabled item group. If no group is enabled, no group is clicked.
        Focus_Group = ITE_GRO.TBL.Controls.Cast(Of CustomClass.MyGroup).Where(Function(p) p.Enabled).FirstOrDefault
        If Not IsNothing(Focus_Group) Then
            Focus_Group.Performclick()
        End If

        TBL_CUS.Visible = True
        ' The order header shows the selected table's text.
        T_OTL.Text = OTL.OTL_SELECTED.Text
        GenerateBill()
    End Sub
    Public Sub LOAD_DATA_TO_DGV()
        ' The grid is rebuilt from the selected bill of the order each time.
        DGV.Rows.Clear()
        Dim I As Integer = 1
        If SALE_STATUS = "Dine In" Then
            If Not IsNothing(OTL.OTL_SELECTED) Then
                ' Only rows of Tables(1) whose int_billid equals BILL_SELECTED are shown. Any
                ' SALE_STATUS other than the two handled leaves the grid empty.
                For Each row As DataRow In OTL.OTL_SELECTED.DS.Tables(1).Rows.Cast(Of DataRow).Where(Function(p) p("var_itemid") IsNot Nothing AndAlso p("int_billid") = OTL.OTL_SELECTED.BILL_SELECTED).ToList
                    DGV.Rows.Add(row("int_line"), row("int_line_main"),
                                                                      If(ToBoolean(row("tin_addon")), "", I.ToString), row("var_itemid"),
                                                                      If(ToBoolean(row("tin_addon")), "     +", "") & row("var_itemname"), row("var_uomid"),
                                                                      row("dou_qty"), row("dou_price"), row("dou_disdol"), row("dou_afterdis"),
                                                                      row("tin_addon"), row("dou_print"))
                    If ToBoolean(row("tin_addon")) = False Then I += 1
                Next
            End If
        ElseIf SALE_STATUS = "Take Away" Then
            If Not IsNothing(TAKE_AWAY.OTL_SELECTED) Then
                For Each row As DataRow In TAKE_AWAY.OTL_SELECTED.DS.Tables(1).Rows.Cast(Of DataRow).Where(Function(p) p("var_itemid") IsNot Nothing AndAlso p("int_billid") = TAKE_AWAY.OTL_SELECTED.BILL_SELECTED).ToList
                    DGV.Rows.Add(row("int_line"), row("int_line_main"),
                                              If(ToBoolean(row("tin_addon")), "", I.ToString), row("var_itemid"),
                                              If(ToBoolean(row("tin_addon")), "     +", "") & row("var_itemname"), row("var_uomid"),
                                              row("dou_qty"), row("dou_price"), row("dou_disdol"), row("dou_afterdis"),
                                              row("tin_addon"), row("dou_print"))
                    If ToBoolean(row("tin_addon")) = False Then I += 1
                Next
            End If
        End If
        If DGV.Rows.Count > 0 Then
            ' The first row is made current before the row-enter logic is run by hand for row 0.
            DGV.CurrentCell = DGV.Rows(0).Cells("int_line_dgv")
            ' The manual row-enter call sets IS_ENTER, which is cleared again right after it.
            DGV_RowEnter(DGV, New DataGridViewCellEventArgs(DGV.Columns("int_line_dgv").Index, 0))
            Me.IS_ENTER = False
        End If
    End Sub
    ''' <summary>
    ''' Reverses OTL_CLICK. It hides the item and customer panels, clears the temporary customer
    ''' fields, and shows the table chooser or the take-away list depending on SALE_STATUS.
    ''' </summary>
    Private Sub L_BACK_Click(sender As Object, e As EventArgs) Handles L_DONE.Click
        L_DONE.Visible = False
        TBL_ITE.Visible = False
        TBL_CUS.Visible = False
        TBL_TYPE.Visible = True
        TEMP_CUS_ID = ""
        TEMP_CUS_NAME = ""
        TEMP_PRICE_CODE = ""
        TEMP_CUR = ""
        TEMP_TEL1 = ""
        TEMP_ADDR = ""
        If SALE_STATUS = "Dine In" Then
            TBL_OTL.Visible = True
        Else
            ' A take-away named "NEW" that already has lines in Tables(1) is turned into a saved
            ' take-away before the list refreshes. Both conditions are evaluated because And does
            ' not short-circuit.
            If TAKE_AWAY.OTL_SELECTED.Name = "NEW" And TAKE_AWAY.OTL_SELECTED.DS.Tables(1).Rows.Count > 0 Then
                GENERATE_NEW_TAKE_AWAY()
            End If
            TAKE_AWAY.REFRESH_DATA()
            TBL_TAKE_AWAY.Visible = True
            ' In delivery mode, the selected take-away's Name is passed on to Add_Delivery after
            ' the list is shown.
            If IsDelivery = True Then
                Add_Delivery(TAKE_AWAY.OTL_SELECTED.Name)
            End If
        End If
    End Sub

End Class
