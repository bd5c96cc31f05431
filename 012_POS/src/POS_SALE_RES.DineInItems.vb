' Handles a restaurant sale form. It saves a held take-away order under a newly generated order
' ID, sends a delivery task for an order to a web API, builds one button per bill of the selected
' table order, and adds menu items to the selected bill as detail lines. The selected order's
' DataSet, OTL.OTL_SELECTED.DS, holds bills in table 0 and detail lines in table 1, and is the
' working copy. Rows are copied into the DS_BILL staging set, marked as added and written through
' the DA_BILL adapters. BILL_CLICK must set BILL_SELECTED before ADD_ITE_OTL uses it to key new
' lines.
Imports System.IO
Imports System.Net
Imports CustomClass.CustomModule
Imports MySql.Data.MySqlClient

Partial Public Class POS_SALE_RES
    Inherits System.Windows.Forms.Form

    '--------------------------------------------------------------
    '---------------- GENERATE_NEW_TAKE_AWAY
    Private Sub GENERATE_NEW_TAKE_AWAY()
        Dim MO As CustomClass.MyTakeAway = TAKE_AWAY.OTL_SELECTED
        ' The order name comes from a database function. The Replace helpers that follow rewrite
        ' the rows, and the ID shown on screen is then read back from those rows.
        MO.Name = GetFunction("DORVOLIO_FUN_PREFIX_LOOP", "P1", "", "P2", "POS_QUE")
        '--------- REPLACE ITEMID and Name
        TAKE_AWAY.OTL_SELECTED.DS.Tables(0).Rows.Cast(Of DataRow).ToList.ForEach(AddressOf ReplaceTakeAwayBillRow)
        TAKE_AWAY.OTL_SELECTED.DS.Tables(1).Rows.Cast(Of DataRow).ToList.ForEach(AddressOf ReplaceTakeAwayDetailRow)
        ' Rows saved under the placeholder order ID "NEW" are deleted from both tables before they
        ' are re-inserted under the new ID, so the order does not exist twice.
        DeleteTable("pos_bill", "var_otlid", "=", "NEW")
        DeleteTable("pos_bill_det", "var_otlid", "=", "NEW")
        ' Needs at least one bill row, otherwise indexing row 0 throws.
        T_OTL.Text = TAKE_AWAY.OTL_SELECTED.DS.Tables(0)(0)("var_otlid")
        ' Clearing, importing, AcceptChanges and then marking each row added makes the adapter
        ' Update issue an INSERT for every row, whatever state the imported rows had.
        DS_BILL.Tables(0).Rows.Clear()
        TAKE_AWAY.OTL_SELECTED.DS.Tables(0).Rows.Cast(Of DataRow).ToList.ForEach(AddressOf ImportBillRow)
        DS_BILL.Tables(0).AcceptChanges()
        DS_BILL.Tables(0).Rows.Cast(Of DataRow).ToList.ForEach(AddressOf SetBillRowAdded)
        DS_BILL.Tables(1).Rows.Clear()
        TAKE_AWAY.OTL_SELECTED.DS.Tables(1).Rows.Cast(Of DataRow).ToList.ForEach(AddressOf ImportDetailRow)
        DS_BILL.Tables(1).AcceptChanges()
        DS_BILL.Tables(1).Rows.Cast(Of DataRow).ToList.ForEach(AddressOf SetDetailRowAdded)
        '--------------------
        Dim CmB As MySqlCommandBuilder = New MySqlCommandBuilder(DA_BILL(0))
        DA_BILL(0).Update(DS_BILL.Tables(0))
        CmB = New MySqlCommandBuilder(DA_BILL(1))
        DA_BILL(1).Update(DS_BILL.Tables(1))
    End Sub
    '------------------- ADD INTO DELEVERY ---------------------
    Private Sub Add_Delivery(ByVal OrderID As String)
        Try
            ' "Empty" is the fallback both when no bill row exists and when the address is blank,
            ' so the API never gets an empty addr value.
            Dim ADDR As String = "Empty"
            ' The LEFT JOIN with COALESCE still returns a bill row when the customer is missing,
            ' giving an empty address that is then replaced by "Empty".
            Dim DT_TMP As DataTable = GetTable("pos_bill T1 LEFT JOIN dorvolio_mt_cus T2 ON T1.var_cusid = T2.var_id", "COALESCE(T2.var_addr,'') AS var_addr", Nothing, New Object() {"T1.var_otlid", "=", OrderID})
            If DT_TMP.Rows.Count > 0 Then ADDR = DT_TMP(0)(0)
            If ADDR = "" Then ADDR = "Empty"
            ' Only the address is URL-escaped. UID and OrderID are inserted as they are.
            Dim URL As String = API & "/api/deliver/task/add/pos?addr=" & Uri.EscapeDataString(ADDR) & "&createBy=" & UID & "&orderId=" & OrderID
            Dim myConnection As MySqlConnection
            Dim db As String = ""
            ' The connection is never opened. It is built only to read the database name from
            ' ConString, which is sent as the x-profile header.
            myConnection = New MySqlConnection(ConString)
            db = myConnection.Database
            ''' create the HttpWebRequest object.
            Dim request As HttpWebRequest = DirectCast(WebRequest.Create(URL), HttpWebRequest)
            request.ContentType = "application/json"
            request.Method = "POST"
            request.Headers.Add("x-profile", db)
            request.Headers.Add("Authorization", "Basic <YOUR_API_CREDENTIALS>")
            ' GetResponse throws a WebException for error status codes, so such failures reach the
            ' Catch below.
            Dim response As HttpWebResponse = DirectCast(request.GetResponse, HttpWebResponse)
            Dim ResponseStream As Stream = response.GetResponseStream()
            Dim sr As StreamReader = New StreamReader(ResponseStream)
            Dim DATA As String = sr.ReadToEnd
            sr.Close()
            ResponseStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "WARNING")
        End Try
    End Sub
    '---------------- ITE_GRO_CLICK
    Private Sub ITE_GRO_CLICK(sender As Object, e As EventArgs)
        ' The clicked group control's Name is the key passed to the item loader.
        ITE.LOAD_DATA(sender.Name)
    End Sub
    '---------------- GenerateBill
    Private Sub GenerateBill()
        ' Resetting controls, the column count and the styles stops repeated calls from adding
        ' columns on top of old ones.
        TBL_BILL.Controls.Clear()
        TBL_BILL.ColumnCount = 0
        TBL_BILL.ColumnStyles.Clear()
        If Not IsNothing(OTL.OTL_SELECTED) Then
            ' One button per bill row, ordered by customer count.
            OTL.OTL_SELECTED.DS.Tables(0).Rows.Cast(Of DataRow).OrderBy(Function(x) x("int_cus_count")).ToList.ForEach(AddressOf AddBillButton)
        End If
        ' With no selected order or no bill rows, a single "Bill 1" button with Tag 1 is created,
        ' so BILL_CLICK still selects bill 1.
        If TBL_BILL.ColumnCount <= 0 Then
            Dim BTN As New CustomClass.MyMenu
            BTN.IsRemember = True
            BTN.BACK_COLOR1 = Color.FromArgb(229, 229, 229)
            BTN.BACK_COLOR2 = POS_COLOR2
            BTN.TEXT_COLOR1 = POS_COLOR2
            BTN.TEXT_COLOR2 = Color.White
            BTN.Text = "Bill 1"
            BTN.Margin = Nothing
            BTN.Tag = 1
            TBL_BILL.ColumnCount += 1
            TBL_BILL.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, BTN.Width))
            TBL_BILL.Controls.Add(BTN, TBL_BILL.ColumnCount - 1, 0)
            BTN.Visible = True
            BTN.Dock = DockStyle.Fill
            AddHandler BTN.Click, AddressOf BILL_CLICK
        End If
        Dim W1 As Integer = TBL_BILL.Width / TBL_BILL.ColumnCount
        'now set the columns width!
        For Each C As ColumnStyle In TBL_BILL.ColumnStyles
            ' Every column gets Percent 100, so all columns share the width equally; three bills
            ' get a third each. After the loop, the first button is clicked, which runs BILL_CLICK
            ' for it.
            C.SizeType = SizeType.Percent
            C.Width = 100
        Next
        '-----------------
        TryCast(TBL_BILL.Controls(0), CustomClass.MyMenu).Performclick()
    End Sub
    ''' <summary>
    ''' Selects the bill from the button's Tag, then shows that bill's header fields and lines.
    ''' </summary>
    Private Sub BILL_CLICK(sender As Object, e As EventArgs)
        Dim RW As DataRow = Nothing
        If Not IsNothing(OTL.OTL_SELECTED) Then
            OTL.OTL_SELECTED.BILL_SELECTED = sender.Tag
            ' RW stays Nothing when no bill row has this ID, for example the default Bill 1 of an
            ' empty order.
            RW = OTL.OTL_SELECTED.DS.Tables(0).Rows.Cast(Of DataRow).Where(Function(x) x("int_billid") = OTL.OTL_SELECTED.BILL_SELECTED).FirstOrDefault
        End If
        If Not IsNothing(RW) Then
            ' The customer count is shown rounded to 0 decimals.
            T_COUNT.Text = ToDouble(RW("int_cus_count"), 0)
            T_CUS.Text = NullOK(RW("var_cusname"))
            T_CARD.Text = NullOK(RW("var_cardid"))
            ' The bill keeps its customer when lines are added (UpdateDT_BILL_OTL writes TEMP_CUS_*).
            TEMP_CUS_ID = NullOK(RW("var_cusid")) : TEMP_CUS_NAME = NullOK(RW("var_cusname")) : TEMP_PRICE_CODE = NullOK(RW("var_pricecode")) : TEMP_CUR = NullOK(RW("var_cur"))
        Else
            ' In this branch the TEMP_CUS_* values keep whatever they held before.
            T_COUNT.Text = 1
            T_CUS.Text = POS_DEF_CUS_NAME
            T_CARD.Text = ""
        End If
        ' The grid reload and the totals rely on BILL_SELECTED set above.
        LOAD_DATA_TO_DGV()
        SetTotalToTextbox()
    End Sub
    '----------------- LOAD_DATA_TO_DGV

    Private Sub DGV_CellMouseEnter(sender As Object, e As DataGridViewCellEventArgs) Handles DGV.CellMouseEnter
        ' Row index -1 is the header row, which always gets the default cursor.
        If e.RowIndex >= 0 Then
            ' While an item is being changed, no cell shows a hand cursor.
            If IsChangeItem Then
                DGV.Cursor = Cursors.Default
                Exit Sub
            End If
            Select Case DGV.Columns(e.ColumnIndex).Name
                Case "var_uomid", "dou_qty", "dou_price", "dou_disdol"
                    DGV.Cursor = Cursors.Hand
                Case "IMG", "QTY_MIN", "QTY_PLUS"
                    ' The image and quantity button columns show a hand cursor only when the cell
                    ' has a value.
                    If Not DGV.Rows(e.RowIndex).Cells(e.ColumnIndex).Value Is Nothing Then
                        DGV.Cursor = Cursors.Hand
                    Else
                        DGV.Cursor = Cursors.Default
                    End If
                Case Else
                    DGV.Cursor = Cursors.Default
            End Select
        Else
            DGV.Cursor = Cursors.Default
        End If
    End Sub
    '----------------- ADD_ITE_OTL
    Private Sub ADD_ITE_OTL(ByVal sender As CustomClass.MyItem)
        ' The item ID and name come from the clicked control's Name and Text.
        Dim ITEMID As String = sender.Name
        Dim ITENAME As String = sender.Text
        Dim UOMID As String = ""
        Dim PRICE As Double = 0.0
        '---------- GET PRICE
        If sender.DT_PRICE.Rows.Count > 1 Then
            Dim BLUR As New POS_BLUR
            BLUR.Show()
            Try
                Dim UomForm As New POS_CHANGE_UOM
                UomForm.ItemID = ITEMID
                UomForm.ItemName = ITENAME
                UomForm.DT_Price = sender.DT_PRICE.Copy()
                If UomForm.ShowDialog() = DialogResult.OK Then
                    UOMID = UomForm.UOM
                    PRICE = UomForm.Price
                Else : Exit Sub
                End If
            Catch ex As Exception

            Finally
                BLUR.Close()
            End Try
        Else
            'IF GET ONLY 1 PRICE, GET AUTOMATIC UOM and PRICE
            PRICE = ToDouble(sender.DT_PRICE.Rows(0)("dou_price"), POS_DEC_PRICE)
            UOMID = NullOK(sender.DT_PRICE.Rows(0)("var_uomid"))
        End If
        '----------- GET TAX
        Dim TAX As DataTable = GetTable("pos_tax T1", "T1.dou_vat,T1.dou_stax,T1.dou_svc")

        '---------------- MAKE BILL DETAIL AND UPDATE
        Dim DouTAXper, douTAXper1, douTAXdol, douTAXdol1, douSVCper, douSVCdol, douDISper, douDISdol As Double
        douTAXper = 0
        douTAXper1 = 0
        douTAXdol = 0
        douTAXdol1 = 0
        douSVCper = 0
        douSVCdol = 0
        douDISper = 0
        douDISdol = 0
        ' Worked example: price 10, special tax 10% gives 1. VAT 10% is taken on 10 + 1, giving
        ' 1.1. Service 5% on 10 gives 0.5. The net is 12.6.
        If sender.Is_SCT Then
            douTAXper1 = ToDouble(TAX(0)("dou_stax"), POS_DEC_PER)
            douTAXdol1 = ToDouble(PRICE * douTAXper1 / 100, POS_DEC_AMT)
        End If
        If sender.Is_VAT Then
            douTAXper = ToDouble(TAX(0)("dou_vat"), POS_DEC_PER)
            douTAXdol = ToDouble((PRICE + douTAXdol1) * douTAXper / 100, POS_DEC_AMT)
        End If
        If sender.Is_SVC Then
            douSVCper = ToDouble(TAX(0)("dou_svc"), POS_DEC_PER)
            douSVCdol = ToDouble(PRICE * douSVCper / 100, POS_DEC_AMT)
        End If
        '-------------- KIEM TRA XEM CO ITEM NAO TREN BILL CHUA, NEU CO THI XOA DI, NHUNG ITEM PHAI KO THAY DOI
        If Not IsChangeItem And BOOL_SPL_ITE = True Then
            Dim DR_SAME As DataRow = OTL.OTL_SELECTED.DS.Tables(1).Rows.Cast(Of DataRow).Where(Function(x) x("int_billid") = OTL.OTL_SELECTED.BILL_SELECTED _
                                                                                                   And x("var_itemid") = ITEMID _
                                                                                                    And x("var_uomid") = UOMID _
                                                                                                    And x("dou_disdol") = 0 _
                                                                                                    And x("dou_afterdis") = PRICE).FirstOrDefault
            If Not IsNothing(DR_SAME) Then
                ' Matches the grid row through int_line_main. If no grid row matches, the code
                ' falls through and adds a new line.
                Dim DGV_ROW As DataGridViewRow = DGV.Rows.Cast(Of DataGridViewRow).Where(Function(x) x.Cells("int_line_main").Value = DR_SAME("int_line_main")).FirstOrDefault
                If Not IsNothing(DGV_ROW) Then
                    '--------- neu dang INSERT, thi set dgv.currentcell va su kien enter
                    DGV.CurrentCell = DGV_ROW.Cells("int_line_dgv")
                    ' IS_ENTER is cleared before focus moves to the row.
                    IS_ENTER = False
                    DGV_CellClick(DGV, New DataGridViewCellEventArgs(DGV.Columns("QTY_PLUS").Index, DGV.Rows.IndexOf(DGV_ROW)))
                    Exit Sub
                End If
            End If
        End If
        '-------------- ADD NEW ITEM BILL DETAIL
        Dim DRbill_det As DataRow = OTL.OTL_SELECTED.DS.Tables(1).NewRow
        DRbill_det("var_otlid") = OTL.OTL_SELECTED.Name
        DRbill_det("int_billid") = OTL.OTL_SELECTED.BILL_SELECTED
        ' Change mode reuses the selected grid row's line number, so the new item takes the old
        ' line's place. All rows with that main line are marked cancelled, which requires a
        ' selected row.
        If IsChangeItem Then
            DRbill_det("int_line") = DGV.SelectedRows(0).Cells("int_line_main").Value
            DRbill_det("int_line_main") = DGV.SelectedRows(0).Cells("int_line_main").Value
            '------------ SET STATUS CANCEL FOR OLD
            OTL.OTL_SELECTED.DS.Tables(1).Rows.Cast(Of DataRow).Where(Function(x) x("int_billid") = OTL.OTL_SELECTED.BILL_SELECTED _
                                                                       And x("int_line_main") = DRbill_det("int_line_main")).ToList.ForEach(AddressOf SetDetailRowCancel)
        Else
            ' A main line has int_line_main equal to its own int_line.
            DRbill_det("int_line") = OTL.OTL_SELECTED.NEW_LINE()
            DRbill_det("int_line_main") = DRbill_det("int_line")
        End If
        DRbill_det("var_itemid") = ITEMID
        DRbill_det("var_itemname") = ITENAME
        DRbill_det("var_uomid") = UOMID
        DRbill_det("dou_price") = PRICE
        DRbill_det("dou_qty") = 1
        DRbill_det("dou_sub") = PRICE
        DRbill_det("dou_disdol") = douDISdol
        DRbill_det("dou_disper") = douDISper
        DRbill_det("dou_afterdis") = PRICE
        ' VB names are case-insensitive, so DouTAXper is the douTAXper variable set above.
        DRbill_det("dou_taxper") = DouTAXper
        DRbill_det("dou_taxper1") = douTAXper1
        DRbill_det("dou_taxdol") = douTAXdol
        DRbill_det("dou_taxdol1") = douTAXdol1
        DRbill_det("dou_svcper") = douSVCper
        DRbill_det("dou_svcdol") = douSVCdol
        ' The net is price plus both taxes and service. The discount is zero for a new line.
        DRbill_det("dou_net") = ToDouble(PRICE + douTAXdol + douTAXdol1 + douSVCdol, POS_DEC_AMT)
        DRbill_det("dou_print") = 0
        DRbill_det("tin_addon") = 0
        DRbill_det("tin_no_disc") = sender.No_Disc
        DRbill_det("tin_vat") = sender.Is_VAT
        DRbill_det("tin_sct") = sender.Is_SCT
        DRbill_det("tin_svc") = sender.Is_SVC
        OTL.OTL_SELECTED.DS.Tables(1).Rows.Add(DRbill_det)
        ' Deleting stored rows for this bill line before the insert stops a replaced line from
        ' being saved twice. For a fresh line number this usually deletes nothing.
        DeleteTable("pos_bill_det", "var_otlid", "=", OTL.OTL_SELECTED.Name, "AND", "int_billid", "=", OTL.OTL_SELECTED.BILL_SELECTED, "AND", "int_line_main", "=", DRbill_det("int_line_main"))

        '--------- UPDATE BILL DETAIL
        DS_BILL.Tables(1).Rows.Clear()
        DS_BILL.Tables(1).ImportRow(DRbill_det)
        DS_BILL.Tables(1).AcceptChanges()
        DS_BILL.Tables(1).Rows(0).SetAdded()
        ' Using disposes the command builder once the insert is done.
        Using CmB As New MySqlCommandBuilder(DA_BILL(1))
            DA_BILL(1).Update(DS_BILL.Tables(1))
        End Using
            '------------------CALCULATE TOTAL
            CalculateTotal()
        '------------- neu la change thi cap nhat lai dgv
        If IsChangeItem Then
            ' In change mode int_line still holds the old line number, so the existing grid row is
            ' found and its cells are overwritten in place.
            Dim DGV_ROW As DataGridViewRow = DGV.Rows.Cast(Of DataGridViewRow).Where(Function(x) x.Cells("int_line").Value = DRbill_det("int_line")).FirstOrDefault
            If Not IsNothing(DGV_ROW) Then
                DGV_ROW.Cells("int_line").Value = DRbill_det("int_line")
                DGV_ROW.Cells("int_line_main").Value = DRbill_det("int_line_main")
                DGV_ROW.Cells("var_itemid").Value = DRbill_det("var_itemid")
                DGV_ROW.Cells("var_itemname").Value = DRbill_det("var_itemname")
                DGV_ROW.Cells("var_uomid").Value = DRbill_det("var_uomid")
                DGV_ROW.Cells("dou_qty").Value = DRbill_det("dou_qty")
                DGV_ROW.Cells("dou_price").Value = DRbill_det("dou_price")
                DGV_ROW.Cells("dou_disdol").Value = DRbill_det("dou_disdol")
                DGV_ROW.Cells("dou_afterdis").Value = DRbill_det("dou_afterdis")
                '---------- DA LCH MAU
                DGV.Rows.Cast(Of DataGridViewRow).Where(Function(x) ToBoolean(x.Cells("tin_addon").Value)).ToList.ForEach(AddressOf ResetRowColor)
                '--------- NEU DANG change thi set dgv.currentcell va su kien enter
                DGV.CurrentCell = DGV_ROW.Cells("int_line_dgv")
                IS_ENTER = False
            End If
            ' The B_CHA_ITE click handler runs once the replacement is finished.
            B_CHA_ITE.Performclick()
        Else
            ' The new row is numbered after the rows that are not add-ons.
            Dim ROWC As Integer = DGV.Rows.Cast(Of DataGridViewRow).Where(Function(x) Not ToBoolean(x.Cells("tin_addon").Value)).Count
            ' The values follow the grid column order: line twice, display number, item, unit, qty
            ' 1, price, discount 0, price after discount, then two zeros.
            DGV.Rows.Add(DRbill_det("int_line"), DRbill_det("int_line"), ROWC + 1, ITEMID, ITENAME, UOMID, 1, PRICE, 0, PRICE, 0, 0)
            '-------- MOVE TO ADDITONAL of LAST ROW
            DGV.CurrentCell = DGV.Rows(DGV.RowCount - 1).Cells("int_line_dgv")
            IS_ENTER = False
        End If
        '-------------------------------------------------------------------
    End Sub

End Class
