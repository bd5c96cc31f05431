Imports CustomClass
Imports CustomClass.CustomModule
Imports MySql.Data.MySqlClient

Partial Public Class POS_SALE_RES
    Inherits System.Windows.Forms.Form

    ''' <summary>Base of the bill charge being changed, added up by _CAL* (L_DIS_Click).</summary>
    Dim Total As Double = 0
    ''' <summary>Invoice number of the last bill settled in this window (B_REPRINT).</summary>
    Dim LAST_INVOICE As String = ""

    ''' <summary>Staging table of the bill lines written by DA_BILL(1).</summary>
    Public ReadOnly Property BILL_DETAIL As DataTable
        Get
            Return DS_BILL.Tables(1)
        End Get
    End Property

#Region "Bill"
    ''' <summary>True when a table (dine in) or a take-away order is selected; otherwise says so.</summary>
    Private Function IsValid_OTL_or_TAKE_AWAY() As Boolean
        If Not IsNothing(CUR_ORDER()) Then Return True
        MsgBox("Invalid Outlet!", vbExclamation + vbOKOnly, "WARNING")
        Return False
    End Function

    ''' <summary>The selected table (MyOtl) or take-away order (MyTakeAway), Nothing when none.</summary>
    Private Function CUR_ORDER() As Object
        If SALE_STATUS = "Dine In" Then Return OTL.OTL_SELECTED
        Return TAKE_AWAY.OTL_SELECTED
    End Function

    ''' <summary>Header row of the selected bill, Nothing while the bill has no item.</summary>
    Private Function CUR_BILL() As DataRow
        Dim O As Object = CUR_ORDER()
        If IsNothing(O) Then Return Nothing
        Dim BILL As Integer = O.BILL_SELECTED
        Return CType(O.DS, DataSet).Tables(0).Rows.Cast(Of DataRow).FirstOrDefault(Function(r) ToInteger(r("int_billid")) = BILL)
    End Function

    Private Function CUR_LINES() As List(Of DataRow)
        Dim O As Object = CUR_ORDER()
        Dim BILL As Integer = O.BILL_SELECTED
        Return CType(O.DS, DataSet).Tables(1).Rows.Cast(Of DataRow).Where(Function(r) ToInteger(r("int_billid")) = BILL AndAlso Not IsDBNull(r("var_itemid"))).ToList
    End Function

    ' Bases of the bill charges (L_DIS_Click): discount on the sub totals, specific tax and service
    ' charge on the amounts after discount, VAT on those plus specific tax.
    Private Sub _CAL(ByVal R As DataRow)
        Total = ToDouble(Total + ToDouble(R("dou_sub")), POS_DEC_AMT)
    End Sub
    Private Sub _CAL_TAX1(ByVal R As DataRow)
        Total = ToDouble(Total + ToDouble(R("dou_afterdis")), POS_DEC_AMT)
    End Sub
    Private Sub _CAL_TAX(ByVal R As DataRow)
        Total = ToDouble(Total + ToDouble(R("dou_afterdis")) + ToDouble(R("dou_taxdol1")), POS_DEC_AMT)
    End Sub
    Private Sub _CAL_DISSVC(ByVal R As DataRow)
        Total = ToDouble(Total + ToDouble(R("dou_afterdis")), POS_DEC_AMT)
    End Sub

    ' GENERATE_NEW_TAKE_AWAY: the rows of a "NEW" order take its new number, then go to DS_BILL.
    Private Sub ReplaceTakeAwayBillRow(ByVal R As DataRow)
        R("var_otlid") = TAKE_AWAY.OTL_SELECTED.Name
    End Sub
    Private Sub ReplaceTakeAwayDetailRow(ByVal R As DataRow)
        R("var_otlid") = TAKE_AWAY.OTL_SELECTED.Name
    End Sub
    Private Sub ImportBillRow(ByVal R As DataRow)
        DS_BILL.Tables(0).ImportRow(R)
    End Sub
    Private Sub ImportDetailRow(ByVal R As DataRow)
        DS_BILL.Tables(1).ImportRow(R)
    End Sub
    Private Sub SetBillRowAdded(ByVal R As DataRow)
        R.SetAdded()
    End Sub
    Private Sub SetDetailRowAdded(ByVal R As DataRow)
        R.SetAdded()
    End Sub

    ''' <summary>A changed item replaces the lines of its main line (ADD_ITE_OTL).</summary>
    Private Sub SetDetailRowCancel(ByVal R As DataRow)
        R.Table.Rows.Remove(R)
    End Sub

    ''' <summary>An add-on row loses the highlight it got when added (CLICK_ADD_ON).</summary>
    Private Sub ResetRowColor(ByVal R As DataGridViewRow)
        R.DefaultCellStyle.BackColor = Color.Empty
    End Sub

    ''' <summary>One tab of TBL_BILL per bill of the table, like the default "Bill 1" (GenerateBill).</summary>
    Private Sub AddBillButton(ByVal R As DataRow)
        Dim BTN As New CustomClass.MyMenu
        BTN.IsRemember = True
        BTN.BACK_COLOR1 = Color.FromArgb(229, 229, 229)
        BTN.BACK_COLOR2 = POS_COLOR2
        BTN.TEXT_COLOR1 = POS_COLOR2
        BTN.TEXT_COLOR2 = Color.White
        BTN.Text = "Bill " & ToInteger(R("int_billid"))
        BTN.Margin = Nothing
        BTN.Tag = ToInteger(R("int_billid"))
        TBL_BILL.ColumnCount += 1
        TBL_BILL.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, BTN.Width))
        TBL_BILL.Controls.Add(BTN, TBL_BILL.ColumnCount - 1, 0)
        BTN.Visible = True
        BTN.Dock = DockStyle.Fill
        AddHandler BTN.Click, AddressOf BILL_CLICK
    End Sub

    ''' <summary>
    ''' The entered line shows its delete, minus and plus buttons (none while an item is being
    ''' changed) and its item's add-ons. IS_ENTER makes DGV_CellClick skip the click that entered it.
    ''' </summary>
    Private Sub DGV_RowEnter(sender As Object, e As DataGridViewCellEventArgs) Handles DGV.RowEnter
        IS_ENTER = True
        For Each R As DataGridViewRow In DGV.Rows
            Dim SHOW As Boolean = R.Index = e.RowIndex AndAlso Not IsChangeItem
            R.Cells("IMG").Value = If(SHOW, BM_DEL, Nothing)
            R.Cells("QTY_MIN").Value = If(SHOW, BM_MIN, Nothing)
            R.Cells("QTY_PLUS").Value = If(SHOW, BM_PLUS, Nothing)
        Next
        If e.RowIndex >= 0 AndAlso e.RowIndex < DGV.Rows.Count Then LOAD_ITE_ADD_ON(NullOK(DGV.Rows(e.RowIndex).Cells("var_itemid").Value))
    End Sub

    ''' <summary>
    ''' Decimal places and symbol of the POS currency; with none set, the POS sells in the home
    ''' currency at the first active price code.
    ''' </summary>
    Private Sub LOAD_DECIMAL_PLACE()
        Dim WHERE As Object() = If(NullOK(POS_DEF_CUR) = "", New Object() {"T2.tin_default", "=", 1}, New Object() {"T1.var_id", "=", POS_DEF_CUR})
        Dim DT As DataTable = GetTable("dorvolio_sys_decimal T1 INNER JOIN dorvolio_mt_cur T2 ON T1.var_id = T2.var_id", "T1.int_amt,T1.int_per,T1.int_price,T1.int_qty,T1.var_id,COALESCE(T2.var_symbol,'') AS var_symbol", Nothing, WHERE, Nothing, Nothing)
        If NullOK(POS_DEF_PRICECODE) = "" Then POS_DEF_PRICECODE = NullOK(GetTable("dorvolio_mt_pri_cod", "MIN(var_id)", Nothing, {"tin_inactive", "=", 0}, Nothing, Nothing)(0)(0))
        If DT.Rows.Count = 0 Then Exit Sub
        POS_DEF_CUR = DT(0)("var_id")
        If DT(0)("var_symbol") <> "" Then POS_CUR_SYM = DT(0)("var_symbol")
        POS_DEC_AMT = ToInteger(DT(0)("int_amt"))
        POS_DEC_PER = ToInteger(DT(0)("int_per"))
        POS_DEC_PRICE = ToInteger(DT(0)("int_price"))
        POS_DEC_QTY = ToInteger(DT(0)("int_qty"))
    End Sub

    ''' <summary>Takes the selected bill out of pos_bill / pos_bill_det and out of the order, then shows the order again.</summary>
    Private Sub CLOSE_BILL()
        Dim O As Object = CUR_ORDER()
        Dim BILL As Integer = O.BILL_SELECTED
        DeleteTable("pos_bill_det", "var_otlid", "=", O.Name, "AND", "int_billid", "=", BILL)
        DeleteTable("pos_bill", "var_otlid", "=", O.Name, "AND", "int_billid", "=", BILL)
        For Each T As DataTable In CType(O.DS, DataSet).Tables.Cast(Of DataTable).Take(2)
            T.Rows.Cast(Of DataRow).Where(Function(r) ToInteger(r("int_billid")) = BILL).ToList.ForEach(AddressOf T.Rows.Remove)
        Next
        If CType(O.DS, DataSet).Tables(0).Rows.Count = 0 Then O.DAT_START = Nothing
        If SALE_STATUS = "Dine In" Then
            UPDATE_OTL()
            GenerateBill()
        Else
            L_BACK_Click(L_DONE, EventArgs.Empty)
            LOAD_DATA_TO_DGV()
            SetTotalToTextbox()
        End If
    End Sub

    ''' <summary>Text of a bill or invoice: heading, one line per item, the totals of Head.</summary>
    Private Function BILL_TEXT(ByVal Title As String, ByVal Head As DataRow, ByVal Lines As IEnumerable(Of DataRow)) As List(Of String)
        Dim L As New List(Of String) From {Title, Now.ToString("dd-MMM-yyyy hh:mm tt"), New String("-"c, 40)}
        For Each R As DataRow In Lines
            L.Add(ToDoubleFormat(R("dou_qty"), POS_DEC_QTY) & " x " & If(ToBoolean(R("tin_addon")), "+ ", "") & NullOK(R("var_itemname")) & "   " & ToDoubleFormat(R("dou_afterdis"), POS_DEC_AMT))
        Next
        L.Add(New String("-"c, 40))
        L.Add(L_SUB.Text & " : " & ToDoubleFormat(Head("dou_sub"), POS_DEC_AMT))
        L.Add(L_DIS.Text & " : " & ToDoubleFormat(Head("dou_disdol"), POS_DEC_AMT))
        L.Add(L_ST.Text & " : " & ToDoubleFormat(Head("dou_taxdol1"), POS_DEC_AMT))
        L.Add(L_VAT.Text & " : " & ToDoubleFormat(Head("dou_taxdol"), POS_DEC_AMT))
        L.Add(L_SVC.Text & " : " & ToDoubleFormat(Head("dou_svcdol"), POS_DEC_AMT))
        L.Add(L_NET.Text & " : " & POS_CUR_SYM & " " & ToDoubleFormat(Head("dou_net"), POS_DEC_AMT))
        Return L
    End Function

    Private Function ORDER_TITLE() As String
        Dim O As Object = CUR_ORDER()
        Return If(SALE_STATUS = "Dine In", L_OTL.Text & " : " & O.Text, "Take Away No. " & O.Name) & "   Bill " & O.BILL_SELECTED
    End Function

    ''' <summary>
    ''' Prints Lines on the default (receipt) printer; an empty list prints an empty job. Where no
    ''' printer is installed, the job is added to the file Printer\Receipt.txt beside the program.
    ''' </summary>
    Private Sub PRINT_TEXT(ByVal Lines As List(Of String))
        If Printing.PrinterSettings.InstalledPrinters.Count = 0 Then
            IO.Directory.CreateDirectory(IO.Path.Combine(Application.StartupPath, "Printer"))
            IO.File.AppendAllLines(IO.Path.Combine(Application.StartupPath, "Printer", "Receipt.txt"), Lines.Concat({New String("="c, 40)}))
            Exit Sub
        End If
        Dim I As Integer = 0
        Using P As New Printing.PrintDocument
            AddHandler P.PrintPage, Sub(s As Object, e As Printing.PrintPageEventArgs)
                                        Using FNT As New Font("Khmer OS System", 9)
                                            Dim Y As Single = e.MarginBounds.Top
                                            While I < Lines.Count AndAlso Y + FNT.GetHeight(e.Graphics) <= e.MarginBounds.Bottom
                                                e.Graphics.DrawString(Lines(I), FNT, Brushes.Black, e.MarginBounds.Left, Y)
                                                Y += FNT.GetHeight(e.Graphics)
                                                I += 1
                                            End While
                                        End Using
                                        e.HasMorePages = I < Lines.Count
                                    End Sub
            P.Print()
        End Using
    End Sub
#End Region

#Region "Buttons"
    Private Sub B_BILL_Click(sender As Object, e As EventArgs) Handles B_BILL.Click
        If Not IsValid_OTL_or_TAKE_AWAY() Then Exit Sub
        Dim HEAD As DataRow = CUR_BILL()
        If IsNothing(HEAD) Then MsgBox("This bill has no item.", vbExclamation, "WARNING") : Exit Sub
        Try
            PRINT_TEXT(BILL_TEXT(ORDER_TITLE(), HEAD, CUR_LINES()))
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "ERROR")
        End Try
    End Sub

    ''' <summary>
    ''' Sends the order: a kitchen ticket lists what was added since the last one (quantity above
    ''' dou_print), and those quantities count as sent.
    ''' </summary>
    Private Sub LBL_ORDER_Click(sender As Object, e As EventArgs) Handles LBL_ORDER.Click
        If Not IsValid_OTL_or_TAKE_AWAY() Then Exit Sub
        Dim O As Object = CUR_ORDER()
        Dim NEW_LINES = CUR_LINES().Where(Function(r) ToDouble(r("dou_qty"), POS_DEC_QTY) > ToDouble(r("dou_print"), POS_DEC_QTY)).ToList
        If NEW_LINES.Count = 0 Then MsgBox("No new item to send.", vbInformation, "ORDER") : Exit Sub
        Try
            Dim L As New List(Of String) From {ORDER_TITLE(), Now.ToString("dd-MMM-yyyy hh:mm tt"), New String("-"c, 40)}
            NEW_LINES.ForEach(Sub(r) L.Add(ToDoubleFormat(ToDouble(r("dou_qty")) - ToDouble(r("dou_print")), POS_DEC_QTY) & " x " & If(ToBoolean(r("tin_addon")), "+ ", "") & NullOK(r("var_itemname"))))
            PRINT_TEXT(L)
            For Each R As DataRow In NEW_LINES
                R("dou_print") = R("dou_qty")
                UpdateTable("pos_bill_det", {"var_otlid", "=", O.Name, "AND", "int_billid", "=", O.BILL_SELECTED, "AND", "int_line", "=", R("int_line")}, "dou_print", R("dou_qty"))
                Dim ROW As DataGridViewRow = DGV.Rows.Cast(Of DataGridViewRow).FirstOrDefault(Function(x) ToInteger(x.Cells("int_line").Value) = ToInteger(R("int_line")))
                If Not IsNothing(ROW) Then
                    ROW.Cells("dou_print").Value = R("dou_qty")
                    ROW.Cells("ISSEND").Style.BackColor = Color.White
                    ROW.Cells("ISSEND").Style.SelectionBackColor = DGV.RowsDefaultCellStyle.SelectionBackColor
                End If
            Next
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "ERROR")
        End Try
    End Sub

    ''' <summary>
    ''' Settles the bill: it is kept as POS invoice (pos_ar_in / pos_ar_in_det, numbered by the
    ''' POS_INV prefix), taken off the table and printed as receipt.
    ''' </summary>
    Private Sub B_TENDER_Click(sender As Object, e As EventArgs) Handles B_TENDER.Click
        If Not IsValid_OTL_or_TAKE_AWAY() Then Exit Sub
        Dim HEAD As DataRow = CUR_BILL()
        If IsNothing(HEAD) Then MsgBox("This bill has no item.", vbExclamation, "WARNING") : Exit Sub
        ' The cash received is keyed on the price pad (the grand total to start with).
        Dim NET As Double = ToDouble(HEAD("dou_net"), POS_DEC_AMT)
        Dim PAY As New POS_CHANGE_PRICE
        PAY.Text = "Tender" : PAY.L_TITLE.Text = "Tender" : PAY.L_ID.Text = L_NET.Text : PAY.L_NAME.Text = "Currency" : PAY.L_PRICE.Text = "Received"
        PAY.T_ID.Text = ToDoubleFormat(NET, POS_DEC_AMT) : PAY.T_NAME.Text = POS_DEF_CUR : PAY.T_PRICE.Text = NET
        If PAY.ShowDialog() <> DialogResult.OK Then Exit Sub
        Dim CHANGE As Double = CHANGE_DUE(NET, ToDouble(PAY.T_PRICE.Text))
        If CHANGE < 0 Then MsgBox("The amount received is less than the " & L_NET.Text & ".", vbExclamation, "TENDER") : Exit Sub
        ' A new take-away order takes its queue number before it is settled, as Done gives it.
        If SALE_STATUS = "Take Away" AndAlso TAKE_AWAY.OTL_SELECTED.Name = "NEW" Then GENERATE_NEW_TAKE_AWAY()
        Dim RECEIPT As List(Of String) = Nothing
        Try
            Dim LINES As List(Of DataRow) = CUR_LINES()
            Dim INV As String = NullOK(GetFunction("DORVOLIO_FUN_PREFIX_LOOP", "P1", "", "P2", "POS_INV"))
            Dim DS As DataSet = Nothing
            Dim DA() As MySqlDataAdapter = CustomModule.MySqlDataAdapter({"pos_ar_in", "pos_ar_in_det"}, "POS_AR_IN", New String() {}, DS)
            COPY_ROW(HEAD, DS.Tables(0), INV)
            LINES.ForEach(Sub(r) COPY_ROW(r, DS.Tables(1), INV))
            Dim CB As New MySqlCommandBuilder(DA(0))
            DA(0).Update(DS.Tables(0))
            CB = New MySqlCommandBuilder(DA(1))
            DA(1).Update(DS.Tables(1))
            LAST_INVOICE = INV
            RECEIPT = BILL_TEXT(ORDER_TITLE() & "   Invoice " & INV, HEAD, LINES)
            RECEIPT.AddRange({"Received : " & ToDoubleFormat(ToDouble(PAY.T_PRICE.Text), POS_DEC_AMT), "Change Due : " & ToDoubleFormat(CHANGE, POS_DEC_AMT)})
            CLOSE_BILL()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "ERROR")
            Exit Sub
        End Try
        Try
            PRINT_TEXT(RECEIPT)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "ERROR")
        End Try
        MsgBox("Invoice " & LAST_INVOICE & vbNewLine & "Change Due : " & POS_CUR_SYM & " " & ToDoubleFormat(CHANGE, POS_DEC_AMT), vbInformation, "TENDER")
    End Sub

    ''' <summary>What the cash received exceeds the grand total by, at the POS amount decimals (below 0: too little).</summary>
    Public Shared Function CHANGE_DUE(ByVal NET As Double, ByVal RECEIVED As Double) As Double
        Return ToDouble(ToDouble(RECEIVED, POS_DEC_AMT) - ToDouble(NET, POS_DEC_AMT), POS_DEC_AMT)
    End Function

    ''' <summary>A bill row copied into an invoice table, column by column of the same name.</summary>
    Private Sub COPY_ROW(ByVal R As DataRow, ByVal T As DataTable, ByVal INV As String)
        Dim N As DataRow = T.NewRow
        For Each C As DataColumn In T.Columns
            If R.Table.Columns.Contains(C.ColumnName) Then N(C) = R(C.ColumnName)
        Next
        If T.Columns.Contains("var_id") Then N("var_id") = INV
        If T.Columns.Contains("dat_date") Then N("dat_date") = Now
        If T.Columns.Contains("var_uid") Then N("var_uid") = UID
        T.Rows.Add(N)
    End Sub

    Private Sub B_REPRINT_Click(sender As Object, e As EventArgs) Handles B_REPRINT.Click
        If LAST_INVOICE = "" Then MsgBox("No invoice settled yet.", vbExclamation, "WARNING") : Exit Sub
        Try
            Dim HEAD As DataTable = GetTable("pos_ar_in", "*", Nothing, {"var_id", "=", LAST_INVOICE}, Nothing, Nothing)
            If HEAD.Rows.Count = 0 Then MsgBox("Invoice " & LAST_INVOICE & " not found.", vbExclamation, "WARNING") : Exit Sub
            Dim LINES As DataTable = GetTable("pos_ar_in_det", "*", "int_line", {"var_id", "=", LAST_INVOICE}, Nothing, Nothing)
            PRINT_TEXT(BILL_TEXT("Invoice " & LAST_INVOICE & " (copy)", HEAD(0), LINES.Rows.Cast(Of DataRow)))
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "ERROR")
        End Try
    End Sub

    Private Sub B_VOID_Click(sender As Object, e As EventArgs) Handles B_VOID.Click
        If Not IsValid_OTL_or_TAKE_AWAY() Then Exit Sub
        If IsNothing(CUR_BILL()) Then MsgBox("This bill has no item.", vbExclamation, "WARNING") : Exit Sub
        If MsgBox("Delete this bill and all its items?", vbQuestion + vbYesNo + vbDefaultButton2, "WARNING") <> vbYes Then Exit Sub
        Try
            CLOSE_BILL()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "ERROR")
        End Try
    End Sub

    ''' <summary>A receipt printer with a drawer opens it at the start of a job, so an empty job opens it.</summary>
    Private Sub B_DRAWER_Click(sender As Object, e As EventArgs) Handles B_DRAWER.Click
        Try
            PRINT_TEXT(New List(Of String))
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "ERROR")
        End Try
    End Sub

    Private Sub B_STAFF_Click(sender As Object, e As EventArgs) Handles B_STAFF.Click
        If Not IsValid_OTL_or_TAKE_AWAY() Then Exit Sub
        Dim HEAD As DataRow = CUR_BILL()
        If IsNothing(HEAD) Then MsgBox("This bill has no item.", vbExclamation, "WARNING") : Exit Sub
        Dim BLUR As New POS_BLUR
        BLUR.Show()
        Try
            Dim DIALOG As New POS_DIALOG With {.ACTION = POS_DIALOG.MY_ACTION.EMPLOYEE}
            DIALOG.L_TITLE.Text = "Staff"
            If DIALOG.ShowDialog <> DialogResult.OK Then Exit Sub
            HEAD("var_staff") = DIALOG.DGV.SelectedRows(0).Cells("var_id").Value
            UpdateTable("pos_bill", {"var_otlid", "=", HEAD("var_otlid"), "AND", "int_billid", "=", HEAD("int_billid")}, "var_staff", HEAD("var_staff"))
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "ERROR")
        Finally
            BLUR.Close()
        End Try
    End Sub

    ''' <summary>The customer of the bill; CalculateTotal writes it into the bill.</summary>
    Private Sub B_CUS_SEARCH_Click(sender As Object, e As EventArgs) Handles B_CUS_SEARCH.Click
        If Not IsValid_OTL_or_TAKE_AWAY() Then Exit Sub
        Dim BLUR As New POS_BLUR
        BLUR.Show()
        Try
            Dim DIALOG As New POS_DIALOG With {.ACTION = POS_DIALOG.MY_ACTION.CUSTOMER}
            DIALOG.L_TITLE.Text = "Customer"
            If DIALOG.ShowDialog <> DialogResult.OK Then Exit Sub
            With DIALOG.DGV.SelectedRows(0)
                TEMP_CUS_ID = NullOK(.Cells("var_id").Value)
                TEMP_CUS_NAME = NullOK(.Cells("var_name").Value)
                TEMP_PRICE_CODE = NullOK(.Cells("var_pricecode").Value)
                TEMP_CUR = NullOK(.Cells("var_cur").Value)
                TEMP_TEL1 = NullOK(.Cells("var_tel1").Value)
                TEMP_ADDR = NullOK(.Cells("var_addr").Value)
            End With
            T_CUS.Text = TEMP_CUS_NAME
            If Not IsNothing(CUR_BILL()) Then CalculateTotal()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "ERROR")
        Finally
            BLUR.Close()
        End Try
    End Sub

    ''' <summary>The customer master: a new customer, or the bill's customer to edit.</summary>
    Private Sub B_CUS_ADD_Click(sender As Object, e As EventArgs) Handles B_CUS_ADD.Click, B_CUS_EDIT.Click
        Dim CUS_ID As String = If(TEMP_CUS_ID = "", NullOK(If(IsNothing(CUR_BILL()), POS_DEF_CUS_ID, CUR_BILL()("var_cusid"))), TEMP_CUS_ID)
        Dim Frm As Form = GetChild("MT_CUS", "MT_CUS")
        Dim Obj As MT.MT_CUS = If(IsNothing(Frm), New MT.MT_CUS, DirectCast(Frm, MT.MT_CUS))
        With Obj
            .MdiParent = CustomClass.F
            .Show()
            .BringToFront()
            .WindowState = FormWindowState.Normal
            If sender Is B_CUS_ADD Then
                .M_NEW.PerformClick()
            Else
                ARR_INDEX(OFFSET.CUS) = INDEX_NUM("dorvolio_mt_cus", CUS_ID, "")
                .B_N.PerformClick()
            End If
        End With
    End Sub

    ''' <summary>The membership card of the bill.</summary>
    Private Sub B_CARD_SEARCH_Click(sender As Object, e As EventArgs) Handles B_CARD_SEARCH.Click
        If Not IsValid_OTL_or_TAKE_AWAY() Then Exit Sub
        Dim HEAD As DataRow = CUR_BILL()
        If IsNothing(HEAD) Then MsgBox("This bill has no item.", vbExclamation, "WARNING") : Exit Sub
        Dim BLUR As New POS_BLUR
        BLUR.Show()
        Try
            Dim DIALOG As New CustomClass.DIALOG With {.Pro_ProcedureName = "POS_PRO_DIALOG_CARD"}
            DIALOG.Pro_Param.Add(T_CARD.Text.Trim)
            DIALOG.Pro_Param.Add("FALSE")
            If DIALOG.ShowDialog <> DialogResult.OK Then Exit Sub
            T_CARD.Text = NullOK(DIALOG.dgv.SelectedRows(0).Cells(0).Value)
            HEAD("var_cardid") = T_CARD.Text
            UpdateTable("pos_bill", {"var_otlid", "=", HEAD("var_otlid"), "AND", "int_billid", "=", HEAD("int_billid")}, "var_cardid", T_CARD.Text)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "ERROR")
        Finally
            BLUR.Close()
        End Try
    End Sub
#End Region

#Region "Search and keyboard"
    ''' <summary>Enter looks the typed code or name up and offers the items found (B_SEARCH_Click).</summary>
    Private Sub T_SEARCH_KeyPress(sender As Object, e As KeyPressEventArgs) Handles T_SEARCH.KeyPress
        If e.KeyChar <> ChrW(Keys.Enter) Then Exit Sub
        e.Handled = True
        If T_SEARCH.Text.Trim = "" OrElse Not IsValid_OTL_or_TAKE_AWAY() Then Exit Sub
        Dim DT As DataTable = GetProcedure("POS_PRO_LOAD_DIALOG", "P1", T_SEARCH.Text.Trim, "P2", POS_DIALOG.MY_ACTION.ITEM.ToString, "P3", Now, "P4", Now).Tables(0)
        T_SEARCH.Clear()
        If DT.Rows.Count = 0 Then MsgBox("Item not found.", vbExclamation, "WARNING") : Exit Sub
        B_SEARCH_Click(New Label With {.Name = "DT_RESULT", .Tag = DT}, EventArgs.Empty)
    End Sub

    Private Sub T_SEARCH_Click(sender As Object, e As EventArgs) Handles T_SEARCH.Click, T_COUNT.Click
        If TouchKeyboard1.KeyboardControl.Visible = True Then Exit Sub
        Dim T As TextBox = sender
        If T Is T_COUNT Then
            TouchKeyboard1.KeyboardControl.Keyboard = NumberKeyboard()
            TouchKeyboard1.FloatingSize = New Size(300, 300)
        Else
            TouchKeyboard1.KeyboardControl.Keyboard = CreateDefaultKeyboard()
            TouchKeyboard1.FloatingSize = New Size(770, 310)
        End If
        TouchKeyboard1.FloatingLocation = T.PointToScreen(New Point(0, T.Height))
        TouchKeyboard1.ShowKeyboard(T, DevComponents.DotNetBar.Keyboard.TouchKeyboardStyle.Floating)
    End Sub

    ''' <summary>Gives the main window back the menus that P_FULL hides.</summary>
    Private Sub POS_SALE_RES_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If IsNothing(F) Then Exit Sub
        F.plMenu.Visible = True
        F.plLeft.Visible = True
        F.TS_MAIN.Visible = True
    End Sub
#End Region
End Class
