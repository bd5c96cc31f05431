Imports CustomClass
Imports CustomClass.CustomModule
Imports MySql.Data.MySqlClient

Partial Public Class AP_PR
    Inherits System.Windows.Forms.Form

#Region "CHECK AND SAVE"
    ''' <summary>
    ''' True (blocking, after focusing the offending box or cell) when the request cannot be saved:
    ''' no type, an unknown requester or class, a missing line number, an unknown item, location,
    ''' class, account or vendor on a line, or a line ordering less than is already received.
    ''' </summary>
    Public Function Permission_Save(ByVal Type As String) As Boolean
        If InvalidComboBox(C_TYPE, "Transaction Type") Then Return True
        If InvalidTextBoxDatabase(T_EMP, {"Employee"}, "dorvolio_mt_emp", "var_id", {"var_id", "=", T_EMP.Text.Trim, "AND", "tin_inactive", "=", 0}) Then Return True
        If SysClass(T_CLA.Text.Trim) Then If InvalidTextBoxDatabase(T_CLA, {"Class"}, "dorvolio_mt_cla", "var_id", {"var_id", "=", T_CLA.Text.Trim, "AND", "tin_inactive", "=", 0}) Then Return True
        If InvalidLineNumber(DGV, MyOperator.Equal) Then Return True
        DGV.EndEdit()
        Dim Lines As List(Of DataGridViewRow) = DGV.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).ToList
        ' Every lookup table is keyed on its id, so Rows.Find can test a cell.
        Dim Active As Func(Of String, DataTable) = Function(Table)
                                                       Dim DT As DataTable = GetTable(Table, "var_id", Nothing, {"tin_inactive", "=", 0}, Nothing, Nothing)
                                                       DT.PrimaryKey = {DT.Columns(0)}
                                                       Return DT
                                                   End Function
        Dim Bad As Func(Of Func(Of DataGridViewRow, Boolean), String, Boolean) = Function(Test, What)
                                                                                   Dim R As DataGridViewRow = Lines.FirstOrDefault(Test)
                                                                                   If IsNothing(R) Then Return False
                                                                                   Loading_Message(MSG_TYPE.Critical, MSG_KEY.Input_Invalid, What)
                                                                                   DGV.CurrentCell = R.Cells(0)
                                                                                   Return True
                                                                               End Function
        Select Case Type
            Case "Purchase Inventory"
                Da = CustomClass.CustomModule.MySqlDataAdapter({"dorvolio_ap_pr_det"}, "AP_PR_PI", {"var_id = @var_id"}, Ds)
                Dim L As New InventoryRowChecks With {.Owner = Me}
                L.Table = Active("dorvolio_mt_ite") : If Bad(AddressOf L.Cell0NotFound, "Item") Then Return True
                L.Table = Active("dorvolio_mt_loc") : If Bad(AddressOf L.Cell3NotFound, "Location") Then Return True
                L.Table = Active("dorvolio_mt_cla") : If Bad(Function(r) SysClass(NullOK(r.Cells(4).Value)) AndAlso L.Cell4NotFound(r), "Class") Then Return True
                L.Table = Active("dorvolio_mt_ven") : If Bad(AddressOf L.VendorNotFound, "Vendor") Then Return True
                ' What the orders and invoices made from the request already received, by line.
                L.Table = GetTable("dorvolio_ap_pr_det", "COALESCE(int_poline, 0) AS `int_poline`, COALESCE(var_itemid, '') AS `var_itemid`, COALESCE(var_locid, '') AS `var_locid`, COALESCE(var_uomid, '') AS `var_uomid`, COALESCE(dou_orderqty, 0) AS `dou_orderqty`, COALESCE(dou_orderfoc, 0) AS `dou_orderfoc`", Nothing, {"var_id", "=", T_ID.Text.Trim}, Nothing, Nothing)
                L.Table.PrimaryKey = {L.Table.Columns(0), L.Table.Columns(1), L.Table.Columns(2), L.Table.Columns(3)}
                For Each R As DataGridViewRow In Lines.Where(Function(x) Not IsNothing(L.Table.Rows.Find({ToInt(x.Cells("Line").Value), NullOK(x.Cells(0).Value), NullOK(x.Cells(3).Value), NullOK(x.Cells(5).Value)})))
                    If L.QuantityBelowReceived(R) OrElse L.FocBelowReceived(R) Then DGV.CurrentCell = R.Cells(6) : Return True
                Next
            Case "Apply to GL Account"
                Da = CustomClass.CustomModule.MySqlDataAdapter({"dorvolio_ap_pr_det"}, "AP_PR_GL", {"var_id = @var_id"}, Ds)
                Dim L As New RowLookup
                L.Table = Active("dorvolio_mt_acc") : If Bad(AddressOf L.Cell0NotFound, "Account") Then Return True
                L.Table = Active("dorvolio_mt_ven") : If Bad(AddressOf L.VendorNotFound, "Vendor") Then Return True
        End Select
        Return False
    End Function

    ''' <summary>
    ''' Writes the lines of request Num: each line with its share of the header VAT and WHT (the
    ''' last taxed line takes what is left) and its home amounts; what the rounding of the lines
    ''' leaves of the home discount, VAT and WHT goes to the last line.
    ''' </summary>
    Public Sub Insert_Detail(ByVal Num As String)
        Ds.Tables(0).Rows.Clear()
        Dim Rate As Double = If(ToDoubleNoRound(T_RATE1.Text.Trim) <= 0, 1, ToDoubleNoRound(T_RATE1.Text.Trim))
        Dim Lines As List(Of DataGridViewRow) = DGV.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow AndAlso NullOK(r.Cells(0).Value) <> "").ToList
        Dim S As New PostingState With {.Owner = Me, .VoucherNo = Num, .Rate = Rate,
                                        .RemainingVat = ToDouble(T_VAT.T_1.Text.Trim, P_DEC_AMT_FOR), .RemainingWht = ToDouble(T_WHT.T_1.Text.Trim, P_DEC_AMT_FOR),
                                        .LastVatRow = Lines.Where(Function(r) ToBoolean(r.Cells("VAT").Value)).LastOrDefault,
                                        .LastWhtRow = Lines.Where(Function(r) ToBoolean(r.Cells("WHT").Value)).LastOrDefault,
                                        .RemainingDiscountFun = ToDouble(ToDouble(T_DISC.T_1.Text.Trim, P_DEC_AMT_FOR) * Rate, P_DEC_AMT_FUN),
                                        .RemainingVatFun = ToDouble(ToDouble(T_VAT.T_1.Text.Trim, P_DEC_AMT_FOR) * Rate, P_DEC_AMT_FUN),
                                        .RemainingWhtFun = ToDouble(ToDouble(T_WHT.T_1.Text.Trim, P_DEC_AMT_FOR) * Rate, P_DEC_AMT_FUN)}
        Dim LastLine As Integer = Lines.Select(Function(r) ToInt(r.Cells("Line").Value)).DefaultIfEmpty(0).Max
        Select Case C_TYPE.Text.Trim
            Case "Purchase Inventory"
                Dim P As New PostingState.InventoryPosting With {.State = S, .LineCounter = LastLine}
                Lines.ForEach(AddressOf P.AddInventoryRow)
            Case "Apply to GL Account"
                Dim P As New PostingState.AccountPosting With {.State = S, .LineCounter = LastLine}
                Lines.ForEach(AddressOf P.AddAccountRow)
        End Select
        Dim Last As DataRow = Ds.Tables(0).Rows.Cast(Of DataRow).LastOrDefault
        If Not IsNothing(Last) Then
            Last("dou_fundisdol") = ToDouble(ToDouble(Last("dou_fundisdol")) + S.RemainingDiscountFun, P_DEC_AMT_FUN)
            Last("dou_funtaxdol") = ToDouble(ToDouble(Last("dou_funtaxdol")) + S.RemainingVatFun, P_DEC_AMT_FUN)
            Last("dou_funtaxdol1") = ToDouble(ToDouble(Last("dou_funtaxdol1")) + S.RemainingWhtFun, P_DEC_AMT_FUN)
            Last("dou_funnet") = ToDouble(ToDouble(Last("dou_funsub")) - ToDouble(Last("dou_fundisdol")), P_DEC_AMT_FUN)
        End If
        DeleteTable("dorvolio_ap_pr_det", "var_id", "=", Num)
        Dim Builder As New MySqlCommandBuilder(Da(0))
        Da(0).Update(Ds.Tables(0))
    End Sub
#End Region

#Region "CALCULATE"
    ''' <summary>Recomputes one edited line (amount, discount, net) and then the totals.</summary>
    Public Sub Calculate_Detail(ByVal ColInd As Integer, ByVal RowInd As Integer)
        Dim R As DataGridViewRow = DGV.Rows(RowInd)
        If R.IsNewRow Then Exit Sub
        Calculate_Line(R, ColInd, C_TYPE.Text.Trim, P_DEC_QTY_FUN, P_DEC_COST_FOR, P_DEC_AMT_FOR)
        Calculate_Master()
    End Sub

    ''' <summary>Amount, discount and net of one purchase line of document type Type (the request's and the purchase's lines alike).</summary>
    Friend Shared Sub Calculate_Line(ByVal R As DataGridViewRow, ByVal ColInd As Integer, ByVal Type As String, ByVal DecQty As Integer, ByVal DecCost As Integer, ByVal DecAmt As Double)
        ' Inventory and costing lines keep gross, discount % and amount and net in 8 to 11, GL lines in 4 to 7.
        Dim G As Integer = If(Type = "Apply to GL Account", 4, 8)
        If Type = "Purchase Inventory" Then
            Dim Qty As Double = ToDouble(R.Cells(6).Value, DecQty)
            ' An edited amount gives the unit cost (amount / qty), anything else the amount (qty x cost).
            If ColInd = 8 Then
                If Qty <> 0 Then R.Cells(7).Value = ToDouble(ToDouble(R.Cells(8).Value, DecAmt) / Qty, DecCost)
            Else
                R.Cells(8).Value = ToDouble(Qty * ToDouble(R.Cells(7).Value, DecCost), DecAmt)
            End If
        End If
        Dim Gross As Double = ToDouble(R.Cells(G).Value, DecAmt)
        Dim Disc As Double = 0
        If Gross <> 0 Then
            ' An edited discount amount gives the percent, otherwise the percent gives the amount.
            If ColInd = G + 2 Then
                Disc = ToDouble(R.Cells(G + 2).Value, DecAmt)
                R.Cells(G + 1).Value = ToDouble(Disc * 100 / Gross, P_DEC_PER_SYS)
            Else
                Disc = ToDouble(ToDouble(R.Cells(G + 1).Value, P_DEC_PER_SYS) / 100 * Gross, DecAmt)
                R.Cells(G + 2).Value = Disc
            End If
        Else
            R.Cells(G + 2).Value = 0.0
        End If
        R.Cells(G + 3).Value = ToDouble(Gross - Disc, DecAmt)
    End Sub

    ''' <summary>Spreads the header discount (DisDol, DisPer percent) over the lines, the last line taking what is left.</summary>
    Public Sub Calculate_Detail_Again_Disc(ByVal Type As String, ByVal DisPer As Double, Optional ByVal DisDol As Double = 0)
        Dim Lines As List(Of DataGridViewRow) = DGV.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow AndAlso NullOK(r.Cells(0).Value) <> "").ToList
        Dim D As New DiscountSpread With {.DiscPercent = DisPer, .Position = 0, .Lines = Lines, .DiscLeft = ToDouble(DisDol, P_DEC_AMT_FOR), .LineType = Type, .OwnerForm = Me}
        Lines.ForEach(AddressOf D.SpreadRow)
    End Sub

    ''' <summary>Sub total and discount from the lines; total = sub total - discount + VAT - WHT; balance = total - paid.</summary>
    Public Sub Calculate_Master()
        Dim M As New SubTotalAndDisc With {.Owner = Me}
        Dim Lines As List(Of DataGridViewRow) = DGV.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).ToList
        Select Case C_TYPE.Text.Trim
            Case "Purchase Inventory", "Additional Costing" : Lines.ForEach(AddressOf M.AddItemRow)
            Case "Apply to GL Account" : Lines.ForEach(AddressOf M.AddAccountRow)
        End Select
        T_SUB.T_1.Text = ToDoubleFormat(M.SubTotal, CInt(P_DEC_AMT_FOR))
        T_DISC.T_1.Text = ToDoubleFormat(M.Disc, CInt(P_DEC_AMT_FOR))
        T_VAT.T_1.Text = ToDoubleFormat(CObj(T_VAT.T_1.Text.Trim), CInt(P_DEC_AMT_FOR))
        T_WHT.T_1.Text = ToDoubleFormat(CObj(T_WHT.T_1.Text.Trim), CInt(P_DEC_AMT_FOR))
        Dim Total As Double = ToDouble(M.SubTotal - M.Disc + ToDouble(T_VAT.T_1.Text.Trim, P_DEC_AMT_FOR) - ToDouble(T_WHT.T_1.Text.Trim, P_DEC_AMT_FOR), P_DEC_AMT_FOR)
        T_TOTAL_FUN.T_1.Text = ToDoubleFormat(Total * ToDoubleNoRound(T_RATE1.Text.Trim), CInt(P_DEC_AMT_FUN))
        T_TOTAL.T_1.Text = ToDoubleFormat(Total, CInt(P_DEC_AMT_FOR))
        T_PAID.T_1.Text = ToDoubleFormat(CObj(T_PAID.T_1.Text.Trim), CInt(P_DEC_AMT_FOR))
        T_BAL.T_1.Text = ToDoubleFormat(Total - ToDouble(T_PAID.T_1.Text.Trim, P_DEC_AMT_FOR), CInt(P_DEC_AMT_FOR))
    End Sub

    ''' <summary>VAT and WHT at the header rates on the lines ticked VAT or WHT (gross when tax comes before discount, else net), then the totals.</summary>
    Public Sub Calculate_Tax()
        Dim T As New TaxBaseTotals With {.Owner = Me}
        Dim Vat As List(Of DataGridViewRow) = DGV.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow AndAlso ToBoolean(r.Cells("VAT").Value)).ToList
        Dim Wht As List(Of DataGridViewRow) = DGV.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow AndAlso ToBoolean(r.Cells("WHT").Value)).ToList
        If C_TYPE.Text.Trim = "Apply to GL Account" Then
            If Tax_Bf_Disc Then Vat.ForEach(AddressOf T.AddAccountToVatBase) : Wht.ForEach(AddressOf T.AddAccountToWhtBase) Else Vat.ForEach(AddressOf T.AddAccountNetToVatBase) : Wht.ForEach(AddressOf T.AddAccountNetToWhtBase)
        Else
            If Tax_Bf_Disc Then Vat.ForEach(AddressOf T.AddItemToVatBase) : Wht.ForEach(AddressOf T.AddItemToWhtBase) Else Vat.ForEach(AddressOf T.AddItemNetToVatBase) : Wht.ForEach(AddressOf T.AddItemNetToWhtBase)
        End If
        T_VAT.T_1.Text = ToDoubleFormat(ToDouble(T.VatBase * ToDouble(TXT_HIDE(1).Text.Trim, P_DEC_PER_SYS) / 100, P_DEC_AMT_FOR), CInt(P_DEC_AMT_FOR))
        T_WHT.T_1.Text = ToDoubleFormat(ToDouble(T.WhtBase * ToDouble(TXT_HIDE(2).Text.Trim, P_DEC_PER_SYS) / 100, P_DEC_AMT_FOR), CInt(P_DEC_AMT_FOR))
        Calculate_Master()
    End Sub

    ''' <summary>Defaults of item P3 (row of DEF_DESC, DEF_UOM, DEF_VAT, DEF_WHT) and its cost in unit P4, for the vendor of the current line.</summary>
    Public Function MyDefUomAndPrice(ByVal P3 As String, ByVal P4 As String) As List(Of Object)
        Dim Vendor As String = If(IsNothing(DGV.CurrentRow), "", NullOK(DGV.CurrentRow.Cells("Vendor ID").Value))
        Dim DS As DataSet = GetProcedure("DORVOLIO_PRO_LOAD_DEF_UOM", "P1", "AP-PR", "P2", Vendor, "P3", P3, "P4", P4, "P5", "", "P6", T_CUR.Text.Trim)
        Return New List(Of Object) From {If(DS.Tables(0).Rows.Count > 0, DS.Tables(0).Rows(0), Nothing),
                                         If(DS.Tables.Count > 1 AndAlso DS.Tables(1).Rows.Count > 0, DS.Tables(1).Rows(0).Item(0), 0)}
    End Function

    ''' <summary>Discount of a line: quantity x unit price x percent, rounded to the amount decimals of currency Cur.</summary>
    Private Function PublicDiscount(ByVal Qty As Object, ByVal Unit As Object, ByVal Per As Object, ByVal Cur As String) As Double
        Dim Dec As DataTable = GetTable("dorvolio_sys_decimal", "int_amt", Nothing, {"var_id", "=", Cur}, Nothing, Nothing)
        Return ToDouble(ToDouble(Qty) * ToDouble(Unit) * ToDouble(Per) / 100, If(Dec.Rows.Count > 0, ToInt(Dec(0)(0)), CInt(P_DEC_AMT_FOR)))
    End Function
#End Region

#Region "LOAD"
    ''' <summary>Shows request Num with its lines, totals and the actions its status allows.</summary>
    Public Sub Pagination(ByVal Num As String, ByVal Type As String)
        If Not Exist("dorvolio_ap_pr", "var_id", {"var_id", "=", Num}, New String() {}, False) Then Exit Sub
        Dim DS As DataSet = GetProcedure("DORVOLIO_PRO_LOAD_DETAIL", "P1", "AP-PR", "P2", Type, "P3", Num & ";" & UID)
        DGV.Rows.Clear()
        DS.Tables(0).Rows.Cast(Of DataRow).ToList.ForEach(Sub(R) DGV.Rows.Add(R.ItemArray))
        M_SAVE.Tag = "SAVE"
        BTN_GRID.Visible = False
        Enable(True)
        L_DISC.Text = "Disc. (" & ToDouble(TXT_HIDE(0).Text.Trim, P_DEC_PER) & "%)"
        L_VAT.Text = "VAT (" & ToDouble(TXT_HIDE(1).Text.Trim, P_DEC_PER) & "%)"
        L_WHT.Text = "WHT (" & ToDouble(TXT_HIDE(2).Text.Trim, P_DEC_PER) & "%)"
        MyCurrency(3)
        MyStatus()
        Calculate_Master()
        MyAttachFile("AP_PR\" & T_ID.Text.Trim, L_STATUS.Text.Trim, M_ATTACH)
    End Sub

    ''' <summary>
    ''' Enables the actions of the request's status: an open or partly received request may be
    ''' saved, cancelled and turned into orders or invoices; a cancelled one reopened.
    ''' </summary>
    Public Sub MyStatus()
        EnableCtrl(False, M_SAVE, M_DELETE, M_PRINT, M_COPY, M_COPY_1, M_COPY_2, M_MARK, M_TST, M_ATTACH)
        Select Case L_STATUS.Text.ToUpper
            Case "OPEN"
                EnableCtrl(True, M_SAVE, M_DELETE, M_PRINT, M_COPY, M_COPY_1, M_COPY_2, M_MARK, M_TST, M_ATTACH)
            Case "PARTIALLY RECEIVED"
                EnableCtrl(True, M_SAVE, M_PRINT, M_COPY, M_COPY_1, M_MARK, M_TST, M_ATTACH)
            Case "CANCELLED"
                EnableCtrl(True, M_PRINT, M_COPY, M_COPY_1, M_MARK, M_ATTACH)
            Case "FULLY RECEIVED"
                EnableCtrl(True, M_PRINT, M_COPY, M_COPY_1, M_ATTACH)
        End Select
        M_MARK.Text = If(L_STATUS.Text.ToUpper = "CANCELLED", "Mark As Open", "Mark As Cancelled")
    End Sub

    ''' <summary>
    ''' Creates a purchase order (M_T1) or invoice (M_T2) from the lines of the request that go to
    ''' the vendor picked in AP_PR_VEN.
    ''' </summary>
    Public Sub Click_Transaction(ByVal sender As ToolStripMenuItem)
        Dim Target As String = If(sender Is M_T1, "AP_PO", "AP_IN")
        If MyPermission(FrmRep.Setup, Permission.Add, Target) Then Exit Sub
        Dim Pick As New AP_PR_VEN
        Pick.Param.Add(T_ID.Text.Trim)
        If Pick.ShowDialog <> Windows.Forms.DialogResult.OK Then Exit Sub
        Dim Child As Form = GetChild(Target, Target)
        If IsNothing(Child) Then Child = If(sender Is M_T1, CType(New AP_PO, Form), New AP_IN)
        With Child
            .BringToFront()
            .MdiParent = F
            .Show()
            .WindowState = FormWindowState.Normal
        End With
        If TypeOf Child Is AP_PO Then
            CType(Child, AP_PO).M_NEW.PerformClick()
            CType(Child, AP_PO).MyGenerateFromPurchaseRequest(T_ID.Text.Trim, Pick.VendorNumber)
        Else
            CType(Child, AP_IN).M_NEW.PerformClick()
            CType(Child, AP_IN).MyGenerateFromPurchaseRequest(T_ID.Text.Trim, Pick.VendorNumber)
        End If
    End Sub
#End Region

#Region "EVENTS"
    Private Sub AP_PR_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        MyIcon(Me)
    End Sub

    Public Sub Pagination_Click(ByVal sender As Object, ByVal e As EventArgs) Handles B_F.Click, B_P.Click, B_N.Click, B_L.Click
        Try
            If sender Is B_F Then
                MOVE_F(TableName, Field, OrderBy, 5, Ctr, Cond, 0)
            ElseIf sender Is B_P Then
                MOVE_P(TableName, Field, OrderBy, 5, Ctr, Cond, 0)
            ElseIf sender Is B_N Then
                MOVE_N(TableName, Field, OrderBy, 5, Ctr, Cond, 0)
            Else
                MOVE_L(TableName, Field, OrderBy, 5, Ctr, Cond, 0)
            End If
            Pagination(T_ID.Text.Trim, C_TYPE.Text.Trim)
        Catch ex As Exception
            Loading_Message(MSG_TYPE.MSG_ERROR, MSG_KEY.MSG_EXCEPTION, ex.Message)
        End Try
    End Sub

    Public Sub Menu_Click(ByVal sender As Object, ByVal e As EventArgs) Handles M_NEW.Click, M_SAVE.Click, M_DELETE.Click, M_PRINT.Click, M_COPY_1.Click, M_COPY_2.Click, M_MARK.Click, M_T1.Click, M_T2.Click, M_IMP.Click, M_EXP.Click, M_ATTACH.Click, M_CLOSE.Click
        If sender Is M_NEW Then
            Click_New()
        ElseIf sender Is M_SAVE Then
            Click_Save()
        ElseIf sender Is M_DELETE Then
            Click_Delete()
        ElseIf sender Is M_PRINT Then
            Click_Preview()
        ElseIf sender Is M_COPY_1 Then
            Click_Copy_To()
        ElseIf sender Is M_COPY_2 Then
            Click_Copy_From()
        ElseIf sender Is M_MARK Then
            Click_Mark()
        ElseIf sender Is M_T1 OrElse sender Is M_T2 Then
            Click_Transaction(sender)
        ElseIf sender Is M_ATTACH Then
            With New MT.MT_UPLOAD
                .Param.Add("AP_PR")
                .Param.Add(T_ID.Text.Trim)
                .ShowDialog()
            End With
            MyAttachFile("AP_PR\" & T_ID.Text.Trim, L_STATUS.Text.Trim, M_ATTACH)
        ElseIf sender Is M_IMP OrElse sender Is M_EXP Then
            If MyPermission(FrmRep.FR, If(sender Is M_IMP, Permission._Import, Permission._Export), UCase(Me.Name)) Then Exit Sub
            If MyPermissionHideCost() Then Exit Sub
            With New IE.SYS_IE(If(sender Is M_IMP, IE.SYS_IE.IMP_EXP._Import, IE.SYS_IE.IMP_EXP._Export), IE.SYS_IE.FORM_NAME.AP_PR, "purchase request")
                .Text = "Purchase Request"
                .ShowDialog()
            End With
        ElseIf sender Is M_CLOSE Then
            Me.Close()
        End If
    End Sub

    Public Sub ComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles C_TYPE.SelectedIndexChanged
        ' The lines of each type have their own columns.
        GridProperty("AP-PR", C_TYPE.Text.Trim, DGV)
    End Sub

    Public Sub Button_Click(ByVal sender As Object, ByVal e As EventArgs) Handles B_ID.Click, B_EMP.Click, B_CLA.Click
        Try
            With New DIALOG
                Dim Box As TextBox = If(sender Is B_ID, T_ID, If(sender Is B_EMP, T_EMP, T_CLA))
                .Pro_ProcedureName = If(sender Is B_ID, "DORVOLIO_PRO_DIALOG_AP_PR", If(sender Is B_EMP, "DORVOLIO_PRO_DIALOG_MT_EMP", "DORVOLIO_PRO_DIALOG_MT_CLA"))
                .Pro_AddNew = Not sender Is B_ID
                .Pro_Param.Add(Box.Text.Trim)
                If Not sender Is B_ID Then .Pro_Param.Add("TRUE")
                .ShowDialog()
                If .DialogResult = Windows.Forms.DialogResult.Yes Then
                    If sender Is B_EMP Then MyAddNewEmployee() Else If sender Is B_CLA Then MyAddNewClass(Nothing)
                ElseIf .DialogResult = Windows.Forms.DialogResult.OK Then
                    Dim Row As DataGridViewRow = CType(.dgv, DataGridView).SelectedRows(0)
                    If sender Is B_ID Then
                        ARR_INDEX(5) = INDEX_NUM("dorvolio_ap_pr", Row.Cells(0).Value, "")
                        B_N.PerformClick()
                    Else
                        Box.Text = Row.Cells(0).Value
                        If sender Is B_EMP Then T_EMP_NAME.Text = Row.Cells(1).Value Else T_CLA_NAME.Text = Row.Cells(1).Value
                    End If
                End If
            End With
        Catch ex As Exception
            Loading_Message(MSG_TYPE.MSG_ERROR, MSG_KEY.MSG_EXCEPTION, ex.Message)
        End Try
    End Sub

    ''' <summary>Enter in a header box opens the list of its values under it (DoubleClick_KeyPress takes the pick).</summary>
    Public Sub TextBox_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles T_ID.KeyPress, T_EMP.KeyPress, T_CLA.KeyPress
        If e.KeyChar <> Chr(Keys.Enter) Then Exit Sub
        Try
            Dim Box As TextBox = sender
            Dim Frm As New SHOW
            With Frm
                .TopLevel = False
                .Pro_TextBox = Box
                .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
                .Location = New Point(Box.Left, Box.Bottom - 1)
                .Width = DGV.Right - Box.Left
                Dim Grid = TryCast(.Controls.Item("dgv"), CustomDataGridView)
                AddHandler .FormClosing, AddressOf Temp_Form_Closing
                AddHandler Grid.CellDoubleClick, AddressOf Temp_GridView_CellDoubleClick
                AddHandler Grid.KeyDown, AddressOf Temp_GridView_KeyDown
                AddHandler .B_ADD.Click, AddressOf Temp_AddNew
                If Box Is T_ID Then
                    CTRL = CTRL_KEYPRESS.T_ID : .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_AP_PR"
                ElseIf Box Is T_EMP Then
                    CTRL = CTRL_KEYPRESS.T_EMP : .Pro_AddNew = True : .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_EMP"
                Else
                    CTRL = CTRL_KEYPRESS.T_CLA : .Pro_AddNew = True : .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CLA"
                End If
                .Pro_Param.Add(Box.Text.Trim)
                If Not Box Is T_ID Then .Pro_Param.Add("TRUE")
                Me.Controls.Add(Frm)
                .BringToFront()
                .Show()
                .DGV.Focus()
                Select Case .DGV.RowCount
                    Case 0
                        .Close()
                        Loading_Message(MSG_TYPE._Information, MSG_KEY._NoResultFound)
                    Case 1
                        DoubleClick_KeyPress(Grid)
                End Select
            End With
        Catch ex As Exception
            Loading_Message(MSG_TYPE.MSG_ERROR, MSG_KEY.MSG_EXCEPTION, ex.Message)
        End Try
    End Sub

    ''' <summary>The header discount, VAT and WHT rates (SYS_DISC) and the exchange rate (MT_EXC_RAT).</summary>
    Sub B_DISC_Click(ByVal sender As Object, ByVal e As EventArgs) Handles B_DISC.Click, B_VAT.Click, B_WHT.Click, B_RATE.Click
        DGV.EndEdit()
        If sender Is B_RATE Then
            If MyPermission(FrmRep.Other, Permission.Insert, "MT_EXC_RAT") Then Exit Sub
            With New MT.MT_EXC_RAT
                .D_DATE.Value = D_DATE.Value
                .C_LIST.SetItemChecked(1, True)
                .Param.Add(T_CUR.Text.Trim)
                If .ShowDialog = Windows.Forms.DialogResult.OK Then
                    MyCurrency(2)
                    Calculate_Master()
                End If
            End With
            Exit Sub
        End If
        ' Base of the rate: the lines' gross amount (for VAT and WHT net of the line discounts when
        ' tax comes after discount).
        Dim G As Integer = If(C_TYPE.Text.Trim = "Apply to GL Account", 4, 8)
        Dim Base As Double = DGV.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).Sum(Function(r) ToDouble(r.Cells(G).Value, P_DEC_AMT_FOR) - If(sender Is B_DISC OrElse Tax_Bf_Disc, 0, ToDouble(r.Cells(G + 2).Value, P_DEC_AMT_FOR)))
        Dim I As Integer = If(sender Is B_DISC, 0, If(sender Is B_VAT, 1, 2))
        Dim Box As CustomTextBox = If(sender Is B_DISC, T_DISC, If(sender Is B_VAT, T_VAT, T_WHT))
        With New SYS_DISC
            .Text = If(sender Is B_DISC, "Discount", If(sender Is B_VAT, "Value Add Tax", "Withholding Tax"))
            .Param.Add(DGV) : .Param.Add(Base) : .Param.Add(P_DEC_AMT_FOR) : .Param.Add(P_DEC_PER)
            .T_PER.Text = If(ToDouble(TXT_HIDE(I).Text.Trim, P_DEC_PER) = 0, "", ToDouble(TXT_HIDE(I).Text.Trim, P_DEC_PER))
            .T_DOL.Text = If(ToDouble(Box.T_1.Text.Trim, P_DEC_AMT_FOR) = 0, "", ToDouble(Box.T_1.Text.Trim, P_DEC_AMT_FOR))
            If .ShowDialog <> Windows.Forms.DialogResult.OK Then Exit Sub
            Dim Amount As Double = ToDouble(.T_DOL.Text.Trim, P_DEC_AMT_FOR)
            ' The rate is the one the amount gives on the base, or the one typed when there is no amount.
            Dim Per As Double = If(Base <> 0 AndAlso Amount <> 0, ToDouble(Amount * 100 / Base, P_DEC_PER_SYS), ToDouble(.T_PER.Text.Trim, P_DEC_PER))
            TXT_HIDE(I).Text = Per
            CType(If(sender Is B_DISC, L_DISC, If(sender Is B_VAT, L_VAT, L_WHT)), Label).Text = If(sender Is B_DISC, "Disc.", If(sender Is B_VAT, "VAT", "WHT")) & " (" & ToDouble(Per, P_DEC_PER) & "%)"
            If sender Is B_DISC Then Calculate_Detail_Again_Disc(C_TYPE.Text.Trim, Per, Amount)
            Calculate_Tax()
        End With
    End Sub

    Sub D_DATE_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles D_DATE.Leave
        ' The rate follows the date.
        MyCurrency(2)
        Calculate_Master()
    End Sub

    Sub DGV_CellEnter(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles DGV.CellEnter
        If e.RowIndex = -1 OrElse C_TYPE.Text.Trim <> "Purchase Inventory" Then Exit Sub
        Dim R As DataGridViewRow = DGV.Rows(e.RowIndex)
        MyLoadQOH(NullOK(R.Cells("Location Id").Value), NullOK(R.Cells("Item Id").Value), NullOK(R.Cells("Uom Id").Value), T_LOC, T_LOC_ALL, T_QOH, T_QOH_ALL)
    End Sub

    ''' <summary>The cell editor opens the list of its column with F12 and the lookup button with F5.</summary>
    Sub DGV_EditingControlShowing(ByVal sender As Object, ByVal e As DataGridViewEditingControlShowingEventArgs) Handles DGV.EditingControlShowing
        TXT_GRID = TryCast(e.Control, TextBox)
        If TXT_GRID Is Nothing Then Exit Sub
        RemoveHandler TXT_GRID.KeyDown, AddressOf OnKeyDownCell
        AddHandler TXT_GRID.KeyDown, AddressOf OnKeyDownCell
    End Sub

    ''' <summary>The lookup button of a cell opens the list of its column, as F12 does.</summary>
    Sub BTN_GRID_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTN_GRID.Click
        If DGV.CurrentCell Is Nothing Then Exit Sub
        DGV.BeginEdit(True)
        If TXT_GRID IsNot Nothing Then OnKeyDownCell(TXT_GRID, New KeyEventArgs(Keys.F12))
    End Sub
#End Region

End Class
