Imports CustomClass
Imports CustomClass.CustomModule
Imports MySql.Data.MySqlClient

Partial Public Class AP_IN
    Inherits System.Windows.Forms.Form

    Partial Friend Class StockRowsState
        Public Owner As AP_IN
    End Class

#Region "GRID COLUMNS"
    ''' <summary>
    ''' Names of the grid columns that Click_PO and MyGenerateFromPurchaseRequest fill. F_CO is the
    ''' source document of a line (the Num column Insert_Detail saves) and F_PO the document id
    ''' column of the finder (SYS_GEN).
    ''' </summary>
    Const F_CO As String = "Num", F_PO As String = "COL_1"
    Const F_ITED As String = "Item Id", F_DESC As String = "Description", F_UNIT As String = "Uom Id", F_ACC As String = "Account Id"
    Const F_QTY As String = "Qty", F_PRICE As String = "Unit Cost", F_GROSS As String = "Amount", F_NET As String = "Net Amount", F_FOOT As String = "Total"
    Const F_TYPE_DISC As String = "Disc Type", F_DISC_PER As String = "Disc %", F_DISC_AMT As String = "Disc"
    Const F_TYPE_VAT As String = "VAT", F_TAX_PER As String = "VAT %", F_TAX_AMT As String = "VAT Amount"
    Const F_TYPE_WHT As String = "WHT", F_WHT_PER As String = "WHT %", F_WHT_AMT As String = "WHT Amount"
    Const F_CURR As String = "Currency", F_RAT As String = "Rate", F_PRICE_CUR As String = "Home Unit Cost"
    Const F_CLA As String = "Class Id", F_CLA_NAME As String = "Class Name", F_CLA_CODE As String = "Class Code", F_CLI_CODE As String = "Client Code"
    Const F_DEPID As String = "Job No.", F_DEPNAME As String = "Job Name", F_TAG As String = "Tag Id", F_TAG_NAME As String = "Tag Name"

    ''' <summary>Number of a cell or text, unrounded; 0 when it is none.</summary>
    Private Function ToDbl(ByVal Value As Object) As Double
        Return ToDoubleNoRound(Value)
    End Function

    ''' <summary>Number of a formatted amount such as "1,234.50".</summary>
    Private Function RemoveComma(ByVal Value As Object) As Double
        Return ToDoubleNoRound(NullOK(Value).Replace(",", ""))
    End Function

    ''' <summary>
    ''' Discount of line R by its discount type: "%" takes the amount from the percent of the gross
    ''' amount, any other type the percent from the amount. The net is the gross less the discount.
    ''' </summary>
    Private Sub MyDisType(ByVal PerCol As String, ByVal AmtCol As String, ByVal NetCol As String, ByVal R As Integer)
        Dim Gross As Double = RemoveComma(DGV(F_GROSS, R).Value)
        If NullOK(DGV(F_TYPE_DISC, R).Value).Trim = "%" Then
            DGV(AmtCol, R).Value = FormatNumber(Gross * ToDbl(DGV(PerCol, R).Value) / 100, P_DEC_AMT_FUN)
        ElseIf Gross <> 0 Then
            DGV(PerCol, R).Value = FormatNumber(RemoveComma(DGV(AmtCol, R).Value) * 100 / Gross, P_DEC_PER)
        End If
        DGV(NetCol, R).Value = FormatNumber(Gross - RemoveComma(DGV(AmtCol, R).Value), P_DEC_AMT_FUN)
    End Sub

    ''' <summary>Line total of every line: its net amount plus its VAT amount.</summary>
    Private Sub Cal_Foot(ByVal NetCol As String, ByVal FootCol As String)
        For Each R As DataGridViewRow In DGV.Rows
            If Not R.IsNewRow Then R.Cells(FootCol).Value = FormatNumber(RemoveComma(R.Cells(NetCol).Value) + RemoveComma(R.Cells(F_TAX_AMT).Value), P_DEC_AMT_FUN)
        Next
    End Sub
#End Region

#Region "CALCULATE"
    ''' <summary>Recomputes one edited line (amount, discount, net) and then the totals.</summary>
    Public Sub Calculate_Detail(ByVal ColInd As Integer, ByVal RowInd As Integer)
        Dim R As DataGridViewRow = DGV.Rows(RowInd)
        If R.IsNewRow Then Exit Sub
        AP_PR.Calculate_Line(R, ColInd, C_TYPE.Text.Trim, P_DEC_QTY_FUN, P_DEC_COST_FOR, P_DEC_AMT_FOR)
        Calculate_Master()
    End Sub

    ''' <summary>Spreads the header discount (DisDol, DisPer percent) over the lines, the last line taking what is left.</summary>
    Public Sub Calculate_Detail_Again_Disc(ByVal Type As String, ByVal DisPer As Double, Optional ByVal DisDol As Double = 0)
        Dim Lines As List(Of DataGridViewRow) = DGV.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow AndAlso NullOK(r.Cells(0).Value) <> "").ToList
        Dim D As New DiscountSpread With {.DiscPercent = DisPer, .Position = 0, .Rows = Lines, .DiscLeft = ToDouble(DisDol, P_DEC_AMT_FOR), .LineType = Type, .Owner = Me}
        Lines.ForEach(AddressOf D.SpreadRow)
    End Sub

    ''' <summary>
    ''' Sub total and discount from the lines; the total is sub total - discount + VAT - WHT, its
    ''' home amount at rate 1, and the balance the total less what is paid.
    ''' </summary>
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

    ''' <summary>
    ''' VAT and WHT at the header rates (TXT_HIDE 1 and 2) on the lines ticked VAT or WHT: on their
    ''' gross amount when tax comes before discount, else on their net. Then the totals.
    ''' </summary>
    Public Sub Calculate_Tax()
        Dim T As New TaxBaseTotals With {.Owner = Me}
        Dim Vat As List(Of DataGridViewRow) = DGV.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow AndAlso ToBoolean(r.Cells("VAT").Value)).ToList
        Dim Wht As List(Of DataGridViewRow) = DGV.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow AndAlso ToBoolean(r.Cells("WHT").Value)).ToList
        Select Case C_TYPE.Text.Trim
            Case "Purchase Inventory", "Additional Costing"
                If Tax_Bf_Disc Then
                    Vat.ForEach(AddressOf T.AddItemToVatBase) : Wht.ForEach(AddressOf T.AddItemToWhtBase)
                Else
                    Vat.ForEach(AddressOf T.AddItemNetToVatBase) : Wht.ForEach(AddressOf T.AddItemNetToWhtBase)
                End If
            Case "Apply to GL Account"
                If Tax_Bf_Disc Then
                    Vat.ForEach(AddressOf T.AddAccountToVatBase) : Wht.ForEach(AddressOf T.AddAccountToWhtBase)
                Else
                    Vat.ForEach(AddressOf T.AddAccountNetToVatBase) : Wht.ForEach(AddressOf T.AddAccountNetToWhtBase)
                End If
        End Select
        T_VAT.T_1.Text = ToDoubleFormat(ToDouble(T.VatBase * ToDouble(TXT_HIDE(1).Text.Trim, P_DEC_PER_SYS) / 100, P_DEC_AMT_FOR), CInt(P_DEC_AMT_FOR))
        T_WHT.T_1.Text = ToDoubleFormat(ToDouble(T.WhtBase * ToDouble(TXT_HIDE(2).Text.Trim, P_DEC_PER_SYS) / 100, P_DEC_AMT_FOR), CInt(P_DEC_AMT_FOR))
        Calculate_Master()
    End Sub
#End Region

#Region "SAVE"
    ''' <summary>
    ''' Writes the lines of invoice Num: each line with its share of the header VAT and WHT (the
    ''' last taxed line takes what is left) and its home amounts; what the rounding of the lines
    ''' leaves of the home discount, VAT and WHT goes to the last line.
    ''' </summary>
    Public Sub Insert_Detail(ByVal Num As String)
        Ds.Tables(0).Rows.Clear()
        Dim Rate As Double = If(ToDoubleNoRound(T_RATE1.Text.Trim) <= 0, 1, ToDoubleNoRound(T_RATE1.Text.Trim))
        Dim Lines As List(Of DataGridViewRow) = DGV.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow AndAlso NullOK(r.Cells(0).Value) <> "").ToList
        Dim S As New DetailState With {.Owner = Me, .Num = Num, .Rate = Rate,
                              .VatLeft = ToDouble(T_VAT.T_1.Text.Trim, P_DEC_AMT_FOR), .WhtLeft = ToDouble(T_WHT.T_1.Text.Trim, P_DEC_AMT_FOR),
                              .LastVatRow = Lines.Where(Function(r) ToBoolean(r.Cells("VAT").Value)).LastOrDefault,
                              .LastWhtRow = Lines.Where(Function(r) ToBoolean(r.Cells("WHT").Value)).LastOrDefault,
                              .DiscFunLeft = ToDouble(ToDouble(T_DISC.T_1.Text.Trim, P_DEC_AMT_FOR) * Rate, P_DEC_AMT_FUN),
                              .VatFunLeft = ToDouble(ToDouble(T_VAT.T_1.Text.Trim, P_DEC_AMT_FOR) * Rate, P_DEC_AMT_FUN),
                              .WhtFunLeft = ToDouble(ToDouble(T_WHT.T_1.Text.Trim, P_DEC_AMT_FOR) * Rate, P_DEC_AMT_FUN)}
        Dim LastLine As Integer = Lines.Select(Function(r) ToInt(r.Cells("Line").Value)).DefaultIfEmpty(0).Max
        Select Case C_TYPE.Text.Trim
            Case "Purchase Inventory"
                Dim P As New DetailState.ItemLineWriter With {.State = S, .LastLine = LastLine}
                Lines.ForEach(AddressOf P.AddRow)
            Case "Additional Costing"
                Lines.ForEach(AddressOf S.AddCostingRow)
            Case "Apply to GL Account"
                Dim P As New DetailState.AccountLineWriter With {.State = S, .LastLine = LastLine}
                Lines.ForEach(AddressOf P.AddRow)
        End Select
        Dim Last As DataRow = Ds.Tables(0).Rows.Cast(Of DataRow).LastOrDefault
        If Last IsNot Nothing Then
            Last("dou_fundisdol") = ToDouble(ToDouble(Last("dou_fundisdol")) + S.DiscFunLeft, P_DEC_AMT_FUN)
            Last("dou_funtaxdol") = ToDouble(ToDouble(Last("dou_funtaxdol")) + S.VatFunLeft, P_DEC_AMT_FUN)
            Last("dou_funtaxdol1") = ToDouble(ToDouble(Last("dou_funtaxdol1")) + S.WhtFunLeft, P_DEC_AMT_FUN)
            Last("dou_funnet") = ToDouble(ToDouble(Last("dou_funsub")) - ToDouble(Last("dou_fundisdol")), P_DEC_AMT_FUN)
        End If
        ' The stored lines are replaced by the rows added here.
        DeleteTable("dorvolio_ap_in_det", "var_id", "=", Num)
        Dim Builder As New MySqlCommandBuilder(Da(0))
        Da(0).Update(Ds.Tables(0))
    End Sub

    ''' <summary>True (blocking) when the payments of invoice Num exceed its total.</summary>
    Public Function Permission_Post(ByVal Num As String) As Boolean
        Dim Dt As DataTable = GetTable("dorvolio_ap_py_det T1 LEFT JOIN dorvolio_ap_py T2 ON T1.var_id = T2.var_id", "COALESCE(SUM(T1.dou_amt + T1.dou_app + T1.dou_disc), 0)", Nothing, {"T1.var_docid", "=", Num, "AND", "T2.var_status", "<>", "Deleted"}, Nothing, Nothing)
        Dim Paid As Double = If(Dt.Rows.Count > 0, ToDouble(Dt(0)(0), P_DEC_AMT_FOR), 0)
        Dim Total As Double = ToDouble(T_TOTAL.T_1.Text.Trim, P_DEC_AMT_FOR)
        If Paid > 0 And Paid > Total Then
            MsgBox("- Total Payment : " & ToDoubleFormat(Paid, 2) & " is bigger than" & vbNewLine & "- Original Amount : " & ToDoubleFormat(Total, 2) _
                   & vbNewLine & "Operation not allowed!", MsgBoxStyle.Exclamation, AppMsg)
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' True (blocking) when documents use this invoice: a change of vendor, or with DEL = 1 the
    ''' delete of its posting.
    ''' </summary>
    Public Function MyEditVendor(Optional ByVal DEL As Integer = 0) As Boolean
        Dim UsedIn As String = NullOK(GetFunction("DORVOLIO_FUN_EDIT_VEN_CUS", "P1", "AP-IN", "P2", T_ID.Text.Trim, "P3", T_VEN.Text.Trim, "P4", DEL))
        If UsedIn = "" Then Return False
        If DEL = 1 Then
            MsgBox("You cannot delete posted transaction because it used in:" & vbNewLine & UsedIn, vbExclamation + vbOKOnly, AppMsg)
        Else
            MsgBox("You cannot change vendor because used in:" & vbNewLine & UsedIn, vbExclamation + vbOKOnly, AppMsg)
        End If
        Return True
    End Function

    ''' <summary>Defaults of item P3 (row of DEF_DESC, DEF_UOM, DEF_VAT, DEF_WHT) and its cost in unit P4.</summary>
    Public Function MyDefUomAndPrice(ByVal P3 As String, ByVal P4 As String) As List(Of Object)
        Dim L As New List(Of Object)
        Dim DS As DataSet = GetProcedure("DORVOLIO_PRO_LOAD_DEF_UOM", "P1", "AP-IN", "P2", T_VEN.Text.Trim, "P3", P3, "P4", P4, "P5", "", "P6", T_CUR.Text.Trim)
        L.Add(If(DS.Tables(0).Rows.Count > 0, DS.Tables(0).Rows(0), Nothing))
        L.Add(If(DS.Tables.Count > 1 AndAlso DS.Tables(1).Rows.Count > 0, DS.Tables(1).Rows(0).Item(0), 0))
        Return L
    End Function
#End Region

#Region "LOAD"
    ''' <summary>Shows invoice Num with its lines, totals and the actions its status allows.</summary>
    Public Sub Pagination(ByVal Num As String, ByVal Type As String)
        If Not Exist("dorvolio_ap_in", "var_id", {"var_id", "=", Num}, New String() {}, False) Then Exit Sub
        Dim DS As DataSet = GetProcedure("DORVOLIO_PRO_LOAD_DETAIL", "P1", "AP-IN", "P2", Type, "P3", Num & ";" & UID)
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
        MyAttachFile("AP_IN\" & T_ID.Text.Trim, L_STATUS.Text.Trim, M_ATTACH)
    End Sub

    ''' <summary>Enables the actions of the invoice's status: Open may be saved, paid and posted, Posted reposted, paid and returned.</summary>
    Public Sub MyStatus()
        EnableCtrl(False, M_SAVE, M_DELETE, M_PAID, M_PRINT, M_COPY, M_COPY_1, M_COPY_2, M_ACTION, M_ACTION_1, M_ACTION_2, M_VIEW, M_GEN, M_ADD_COST, M_TST, M_ATTACH)
        Select Case L_STATUS.Text.ToUpper
            Case "OPEN"
                EnableCtrl(True, M_SAVE, M_DELETE, M_PAID, M_PRINT, M_COPY, M_COPY_1, M_COPY_2, M_ACTION, M_ACTION_1, M_GEN, M_ADD_COST, M_ATTACH)
                M_ACTION_1.Text = "Post" : M_ACTION_1.Tag = "POST"
            Case "POSTED"
                EnableCtrl(True, M_PAID, M_PRINT, M_COPY, M_COPY_1, M_ACTION, M_ACTION_1, M_ACTION_2, M_VIEW, M_ADD_COST, M_TST, M_ATTACH)
                M_ACTION_1.Text = "Repost" : M_ACTION_1.Tag = "RE-POST"
        End Select
    End Sub
#End Region

#Region "EVENTS"
    Private Sub AP_IN_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        MyIcon(Me)
    End Sub

    Public Sub Pagination_Click(ByVal sender As Object, ByVal e As EventArgs) Handles B_F.Click, B_P.Click, B_N.Click, B_L.Click
        Try
            If sender Is B_F Then
                MOVE_F(TableName, Field, OrderBy, 7, Ctr, Cond, 0)
            ElseIf sender Is B_P Then
                MOVE_P(TableName, Field, OrderBy, 7, Ctr, Cond, 0)
            ElseIf sender Is B_N Then
                MOVE_N(TableName, Field, OrderBy, 7, Ctr, Cond, 0)
            Else
                MOVE_L(TableName, Field, OrderBy, 7, Ctr, Cond, 0)
            End If
            Pagination(T_ID.Text.Trim, C_TYPE.Text.Trim)
        Catch ex As Exception
            Loading_Message(MSG_TYPE.MSG_ERROR, MSG_KEY.MSG_EXCEPTION, ex.Message)
        End Try
    End Sub

    Public Sub Menu_Click(ByVal sender As Object, ByVal e As EventArgs) Handles M_NEW.Click, M_SAVE.Click, M_DELETE.Click, M_PAID.Click, M_PRINT.Click, M_COPY_1.Click, M_COPY_2.Click, M_ACTION_1.Click, M_ACTION_2.Click, M_VIEW.Click, M_GEN.Click, M_ADD_COST.Click, M_IMP.Click, M_EXP.Click, M_T1.Click, M_T2.Click, M_T3.Click, M_ATTACH.Click, M_CLOSE.Click
        If sender Is M_NEW Then
            Click_New()
        ElseIf sender Is M_SAVE Then
            Click_Save()
        ElseIf sender Is M_DELETE Then
            Click_Delete()
        ElseIf sender Is M_PAID Then
            Click_Paid(T_ID.Text.Trim)
        ElseIf sender Is M_PRINT Then
            Click_Preview()
        ElseIf sender Is M_COPY_1 Then
            Click_Copy_To()
        ElseIf sender Is M_COPY_2 Then
            Click_Copy_From()
        ElseIf sender Is M_ACTION_1 Then
            Click_Post()
        ElseIf sender Is M_ACTION_2 Then
            Click_Post_Delete()
        ElseIf sender Is M_VIEW Then
            Click_View()
        ElseIf sender Is M_GEN Then
            Click_PO()
        ElseIf sender Is M_ADD_COST Then
            Click_AddCost()
        ElseIf sender Is M_T1 OrElse sender Is M_T2 OrElse sender Is M_T3 Then
            Click_Transaction(sender)
        ElseIf sender Is M_ATTACH Then
            With New MT.MT_UPLOAD
                .Param.Add("AP_IN")
                .Param.Add(T_ID.Text.Trim)
                .ShowDialog()
            End With
            MyAttachFile("AP_IN\" & T_ID.Text.Trim, L_STATUS.Text.Trim, M_ATTACH)
        ElseIf sender Is M_IMP OrElse sender Is M_EXP Then
            If MyPermission(FrmRep.FR, If(sender Is M_IMP, Permission._Import, Permission._Export), UCase(Me.Name)) Then Exit Sub
            If MyPermissionHideCost() Then Exit Sub
            With New IE.SYS_IE(If(sender Is M_IMP, IE.SYS_IE.IMP_EXP._Import, IE.SYS_IE.IMP_EXP._Export), IE.SYS_IE.FORM_NAME.AP_IN, "purchase")
                .Text = "Purchase Invoice"
                .ShowDialog()
            End With
        ElseIf sender Is M_CLOSE Then
            Me.Close()
        End If
    End Sub

    Public Sub ComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles C_TYPE.SelectedIndexChanged
        ' The lines of each type have their own columns.
        GridProperty("AP-IN", C_TYPE.Text.Trim, DGV)
    End Sub

    Public Sub Button_Click(ByVal sender As Object, ByVal e As EventArgs) Handles B_ID.Click, B_VEN.Click, B_CLA.Click, B_TERM.Click, B_CAR.Click
        Try
            With New DIALOG
                Dim Box As TextBox = If(sender Is B_ID, T_ID, If(sender Is B_VEN, T_VEN, If(sender Is B_CLA, T_CLA, If(sender Is B_TERM, T_TERM, T_CAR))))
                .Pro_ProcedureName = If(sender Is B_ID, "DORVOLIO_PRO_DIALOG_AP_IN", If(sender Is B_VEN, "DORVOLIO_PRO_DIALOG_MT_VEN", If(sender Is B_CLA, "DORVOLIO_PRO_DIALOG_MT_CLA", If(sender Is B_TERM, "DORVOLIO_PRO_DIALOG_MT_PMT_TERM", "DORVOLIO_PRO_DIALOG_CB_CAR"))))
                .Pro_AddNew = Not (sender Is B_ID OrElse sender Is B_CAR)
                .Pro_Param.Add(Box.Text.Trim)
                If Not sender Is B_ID Then .Pro_Param.Add("TRUE")
                .ShowDialog()
                If .DialogResult = Windows.Forms.DialogResult.Yes Then
                    If sender Is B_VEN Then MyAddNewVendor()
                    If sender Is B_CLA Then MyAddNewClass(Nothing)
                    If sender Is B_TERM Then MyAddNewTerm()
                ElseIf .DialogResult = Windows.Forms.DialogResult.OK Then
                    Dim Row As DataGridViewRow = CType(.dgv, DataGridView).SelectedRows(0)
                    If sender Is B_ID Then
                        ARR_INDEX(7) = INDEX_NUM("dorvolio_ap_in", Row.Cells(0).Value, "")
                        B_N.PerformClick()
                        Exit Sub
                    End If
                    Box.Text = Row.Cells(0).Value
                    If sender Is B_VEN Then
                        T_VEN_NAME.Text = Row.Cells(1).Value
                        T_TERM.Text = Row.Cells("Payment Term").Value
                        T_CUR.Text = Row.Cells("Currency").Value
                        MyCurrency(2)
                    ElseIf sender Is B_CLA Then
                        T_CLA_NAME.Text = Row.Cells(1).Value
                    End If
                    If sender Is B_VEN OrElse sender Is B_TERM Then D_DUE.Value = SysDueDate(T_TERM.Text.Trim, D_DATE.Value.Date)
                    Calculate_Master()
                End If
            End With
        Catch ex As Exception
            Loading_Message(MSG_TYPE.MSG_ERROR, MSG_KEY.MSG_EXCEPTION, ex.Message)
        End Try
    End Sub

    ''' <summary>Enter in a header box opens the list of its values under it (DoubleClick_KeyPress takes the pick).</summary>
    Public Sub TextBox_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles T_ID.KeyPress, T_VEN.KeyPress, T_CLA.KeyPress, T_TERM.KeyPress, T_CAR.KeyPress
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
                    CTRL = CTRL_KEYPRESS.T_ID : .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_AP_IN"
                ElseIf Box Is T_VEN Then
                    CTRL = CTRL_KEYPRESS.T_VEN : .Pro_AddNew = True : .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_VEN"
                ElseIf Box Is T_TERM Then
                    CTRL = CTRL_KEYPRESS.T_TERM : .Pro_AddNew = True : .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_PMT_TERM"
                ElseIf Box Is T_CLA Then
                    CTRL = CTRL_KEYPRESS.T_CLA : .Pro_AddNew = True : .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CLA"
                Else
                    CTRL = CTRL_KEYPRESS.T_CAR : .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_CB_CAR"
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

    ''' <summary>The header discount, VAT and WHT rates, the exchange rate and the payments of the invoice.</summary>
    Sub B_DISC_Click(ByVal sender As Object, ByVal e As EventArgs) Handles B_DISC.Click, B_VAT.Click, B_WHT.Click, B_RATE.Click, B_PAID.Click
        DGV.EndEdit()
        If sender Is B_RATE Then
            If MyPermission(FrmRep.Other, Permission.Insert, "MT_EXC_RAT") Then Exit Sub
            With New MT.MT_EXC_RAT
                ' The rate of the invoice date and currency.
                .D_DATE.Value = D_DATE.Value
                .C_LIST.SetItemChecked(1, True)
                .Param.Add(T_CUR.Text.Trim)
                If .ShowDialog = Windows.Forms.DialogResult.OK Then
                    MyCurrency(2)
                    Calculate_Master()
                End If
            End With
        ElseIf sender Is B_PAID Then
            With New AP_PY_HIS_1
                .Params.Add(T_ID.Text.Trim)
                .Params.Add(P_DEC_AMT_FOR)
                .L_1.Text = T_ID.Text.Trim
                .L_2.Text = T_REF.Text.Trim
                .L_3.Text = D_DATE.Value.ToString("dd-MMM-yyyy")
                .L_4.Text = T_VEN.Text.Trim & If(T_VEN_NAME.Text.Trim <> "", " - " & T_VEN_NAME.Text.Trim, "")
                .L_5.Text = T_CLA.Text.Trim & If(T_CLA_NAME.Text.Trim <> "", " - " & T_CLA_NAME.Text.Trim, "")
                .L_6.Text = ToDoubleFormat(CObj(T_TOTAL.T_1.Text.Trim), CInt(P_DEC_AMT_FOR))
                For Each L As Label In {.L_CUR1, .L_CUR2, .L_CUR3, .L_CUR4, .L_CUR5, .L_CUR6}
                    L.Text = T_CUR.Text.Trim
                Next
                .ShowDialog()
            End With
        Else
            ' Base of the rate: the lines' gross amount (for VAT and WHT net of the line discounts
            ' when tax comes after discount).
            Dim G As Integer = If(C_TYPE.Text.Trim = "Apply to GL Account", 4, 8)
            Dim Base As Double = DGV.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).Sum(Function(r) ToDouble(r.Cells(G).Value, P_DEC_AMT_FOR) - If(sender Is B_DISC OrElse Tax_Bf_Disc, 0, ToDouble(r.Cells(G + 2).Value, P_DEC_AMT_FOR)))
            Dim I As Integer = If(sender Is B_DISC, 0, If(sender Is B_VAT, 1, 2))
            Dim Box As CustomTextBox = If(sender Is B_DISC, T_DISC, If(sender Is B_VAT, T_VAT, T_WHT))
            Dim F As New SYS_DISC
            With F
                .Text = If(sender Is B_DISC, "Discount", If(sender Is B_VAT, "Value Add Tax", "Withholding Tax"))
                .Param.Add(DGV) : .Param.Add(Base) : .Param.Add(P_DEC_AMT_FOR) : .Param.Add(P_DEC_PER)
                .T_PER.Text = If(ToDouble(TXT_HIDE(I).Text.Trim, P_DEC_PER) = 0, "", ToDouble(TXT_HIDE(I).Text.Trim, P_DEC_PER))
                .T_DOL.Text = If(ToDouble(Box.T_1.Text.Trim, P_DEC_AMT_FOR) = 0, "", ToDouble(Box.T_1.Text.Trim, P_DEC_AMT_FOR))
                If .ShowDialog <> Windows.Forms.DialogResult.OK Then Exit Sub
                Dim Amount As Double = ToDouble(.T_DOL.Text.Trim, P_DEC_AMT_FOR)
                ' The rate is the one the amount gives on the base, or the one typed when there is no amount.
                Dim Per As Double = If(Base <> 0 AndAlso Amount <> 0, ToDouble(Amount * 100 / Base, P_DEC_PER_SYS), ToDouble(.T_PER.Text.Trim, P_DEC_PER))
                TXT_HIDE(I).Text = Per
                Dim Caption As String = If(sender Is B_DISC, "Disc.", If(sender Is B_VAT, "VAT", "WHT"))
                CType(If(sender Is B_DISC, L_DISC, If(sender Is B_VAT, L_VAT, L_WHT)), Label).Text = Caption & " (" & ToDouble(Per, P_DEC_PER) & "%)"
                If sender Is B_DISC Then
                    Calculate_Detail_Again_Disc(C_TYPE.Text.Trim, Per, Amount)
                End If
                Calculate_Tax()
            End With
        End If
    End Sub

    Sub D_DATE_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles D_DATE.Leave
        ' The due date follows the term, and the rate the date.
        D_DUE.Value = SysDueDate(T_TERM.Text.Trim, D_DATE.Value.Date)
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
