Imports CustomClass
Imports CustomClass.CustomModule

Partial Public Class AR_PY
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns True when saving must be blocked and False when it may go ahead. Each check returns
    ''' at the first failure, so the order of the checks decides which message the user sees.
    ''' </summary>
    Public Function Permission_Save(ByVal Type As String) As Boolean
        If InvalidComboBox(C_PREFIX, {"Number Prefix"}) = True Then Return True
        If InvalidComboBox(C_TYPE, {"Transaction Type"}) = True Then Return True
        If InvalidTextBoxDatabase(T_CUS, {"Customer"}, "dorvolio_mt_cus", "var_id", "var_id", "=", T_CUS.Text.Trim, "AND", "tin_inactive", "=", 0) = True Then Return True
        If T_METH.Text.Trim <> "" Then
            If InvalidTextBoxDatabase(T_METH, {"Payment Method"}, "dorvolio_mt_pmt_meth", "var_id", "var_id", "=", T_METH.Text.Trim, "AND", "tin_inactive", "=", 0) = True Then Return True
        End If
        If InvalidTextBoxDatabase(T_ACC, {"Account"}, "dorvolio_mt_acc", "var_id", "var_id", "=", T_ACC.Text.Trim, "AND", "tin_inactive", "=", 0) = True Then Return True
        ' The receipt currency must be the customer's currency.
        If InvalidTextBoxDatabase(T_CUS, {"Currency"}, "dorvolio_mt_cus", "var_id", "var_id", "=", T_CUS.Text.Trim, "AND", "var_cur", "=", T_CUR.Text.Trim) = True Then Return True
        If SysClass(T_CLA.Text.Trim) = True Then
            If InvalidTextBoxDatabase(T_CLA, {"Class"}, "dorvolio_mt_cla", "var_id", "var_id", "=", T_CLA.Text.Trim, "AND", "tin_inactive", "=", 0) = True Then Return True
        End If
        ' Commits the cell being edited, and gives the grid focus so a failing cell can be shown.
        DGV.EndEdit()
        DGV.Select()

        Select Case Type
            Case "Apply to Sale Invoice"
                If InvalidLineNumber(DGV, 0) = True Then Return True
                ' Every invoice must belong to the chosen customer.
                Dim ListINV = (From R As DataGridViewRow In DGV.Rows Where R.Cells(0).Value IsNot Nothing Select R.Cells(0).Value).ToArray
                Dim Dt_INV = GetTable("dorvolio_ar_in T1", "T1.var_id, T1.var_cusid", Nothing, {"T1.var_id", "IN", ListINV}, Nothing, Nothing)
                Dt_INV.PrimaryKey = {Dt_INV.Columns(0), Dt_INV.Columns(1)}
                Dim ER = (From R As DataGridViewRow In DGV.Rows
                          Where Not Dt_INV.Rows.Contains({NullOK(R.Cells(0).Value), T_CUS.Text.Trim})
                          Select R.Cells(0)).FirstOrDefault
                If IsNothing(ER) = False Then
                    MsgBox("The customer you chosen is not exist invoice: '" & ER.Value & "'. Operation not allowed!", MsgBoxStyle.Exclamation, AppMsg)
                    DGV.CurrentCell = ER
                    Return True
                End If
                ' No line may take more than it has open: cash plus discount plus applied up to
                ' the amount due.
                ER = (From R As DataGridViewRow In DGV.Rows
                      Where ToDouble(R.Cells(6).Value, P_DEC_AMT_FOR) < 0
                      Select R.Cells(9)).FirstOrDefault
                If IsNothing(ER) = False Then
                    Loading_Message(MSG_TYPE.ExcS, MSG_KEY.Invalid)
                    DGV.CurrentCell = ER
                    Return True
                End If
                Dim Cash = DGV.Rows.Cast(Of DataGridViewRow).Sum(Function(R) ToDouble(R.Cells(9).Value, P_DEC_AMT_FOR) + ToDouble(R.Cells(8).Value, P_DEC_AMT_FOR) + ToDouble(R.Cells(11).Value, P_DEC_AMT_FOR))
                If Cash = 0 Then
                    Loading_Message(MSG_TYPE.ExcS, MSG_KEY.Invalid) : Return True
                End If
            Case Else
                If InvalidLineNumber(DGV, 0) = True Then Return True
                Dim Dt_ACCOUNT = GetTable("dorvolio_mt_acc", "var_id", Nothing, {"tin_inactive", "=", 0}, Nothing, Nothing)
                Dt_ACCOUNT.PrimaryKey = {Dt_ACCOUNT.Columns(0)}
                Dim ER1 = (From R As DataGridViewRow In DGV.Rows
                           Where Not R.IsNewRow AndAlso Dt_ACCOUNT.Rows.Contains(NullOK(R.Cells(2).Value)) = False
                           Select R.Cells(2)).FirstOrDefault
                If IsNothing(ER1) = False Then
                    Loading_Message(MSG_TYPE.ExcS, MSG_KEY.Invalid, "Account")
                    DGV.CurrentCell = ER1
                    Return True
                End If
                Dim ER = (From R As DataGridViewRow In DGV.Rows
                          Where Not R.IsNewRow AndAlso ToDouble(R.Cells(6).Value, P_DEC_AMT_FOR) <= 0
                          Select R.Cells(6)).FirstOrDefault
                If IsNothing(ER) = False Then
                    Loading_Message(MSG_TYPE.ExcS, MSG_KEY.Invalid)
                    DGV.CurrentCell = ER
                    Return True
                End If
        End Select

        If MyEditVendor(0) = True Then Return True
        Return False
    End Function

    ''' <summary>
    ''' Writes the lines (Ds.Tables(0)) and, for invoices and prepayments, the credit applications
    ''' held in DT_TEMP. FUN_AR_NET becomes the functional amount the receipt takes off the
    ''' receivable.
    ''' </summary>
    Public Sub Insert_Detail(ByVal Num As String)
        Ds.Tables(0).Rows.Clear()
        Dim RATE As Double = If(ToDoubleNoRound(T_RATE1.Text.Trim) <= 0, 1, ToDoubleNoRound(T_RATE1.Text.Trim))
        FUN_AR_NET = 0
        Dim Line As Integer = 0
        Select Case C_TYPE.Text.Trim
            Case "Apply to Sale Invoice"
                ' Only invoices the receipt takes something off are written: cash (9), discount
                ' (8) or applied credit (11).
                For Each R As DataGridViewRow In DGV.Rows
                    Dim Cash As Double = ToDouble(R.Cells(9).Value, P_DEC_AMT_FOR)
                    Dim Disc As Double = ToDouble(R.Cells(8).Value, P_DEC_AMT_FOR)
                    Dim App As Double = ToDouble(R.Cells(11).Value, P_DEC_AMT_FOR)
                    If Cash = 0 AndAlso Disc = 0 AndAlso App = 0 Then Continue For
                    Line += 1
                    Dim Net As Double = ToDouble(ToDouble(Cash * RATE, P_DEC_AMT_FUN) + ToDouble(Disc * RATE, P_DEC_AMT_FUN) + ToDouble(App * RATE, P_DEC_AMT_FUN), P_DEC_AMT_FUN)
                    FUN_AR_NET = ToDouble(FUN_AR_NET + Net, P_DEC_AMT_FUN)
                    AddLine(Num, Line, NullOK(R.Cells(0).Value), "", Cash, Disc, App, RATE, Net)
                Next
            Case Else
                ' Account lines: account (2), class (4), amount (6).
                For Each R As DataGridViewRow In DGV.Rows
                    If R.IsNewRow Then Continue For
                    Dim Amt As Double = ToDouble(R.Cells(6).Value, P_DEC_AMT_FOR)
                    If Amt = 0 Then Continue For
                    Line += 1
                    Dim Fun As Double = ToDouble(Amt * RATE, P_DEC_AMT_FUN)
                    FUN_AR_NET = ToDouble(FUN_AR_NET + Fun, P_DEC_AMT_FUN)
                    AddLine(Num, Line, "", NullOK(R.Cells(2).Value), Amt, 0, 0, RATE, Fun, NullOK(R.Cells(4).Value))
                Next
        End Select

        DeleteTable("dorvolio_ar_py_det", {"var_id", "=", Num})
        DeleteTable("dorvolio_ar_py_app", {"var_id", "=", Num})
        Dim CMDB = New MySql.Data.MySqlClient.MySqlCommandBuilder(Da(0))
        Da(0).Update(Ds.Tables(0))

        Select Case C_TYPE.Text.Trim
            Case "Apply to Sale Invoice", "Prepayment"
                ' The application rows are written again, each carrying this receipt's number.
                DT_TEMP.AcceptChanges()
                DT_TEMP.Rows.Cast(Of DataRow).ToList.ForEach(Sub(R As DataRow)
                                                                  R("var_id") = Num
                                                                  ' Written as new rows: the stored ones were deleted above.
                                                                  R.AcceptChanges() : R.SetAdded()
                                                              End Sub)
                CMDB = New MySql.Data.MySqlClient.MySqlCommandBuilder(Da(1))
                Da(1).Update(DT_TEMP)
        End Select
    End Sub

    ''' <summary>
    ''' One line of receipt Num in Ds.Tables(0) (dorvolio_ar_py_det): the invoice it pays or the
    ''' account it goes to, cash, discount and applied credit, and the same in home currency.
    ''' </summary>
    Private Sub AddLine(ByVal Num As String, ByVal Line As Integer, ByVal DocID As String, ByVal AccID As String, ByVal Cash As Double, ByVal Disc As Double,
                        ByVal App As Double, ByVal Rate As Double, ByVal FunNet As Double, Optional ByVal ClaID As String = Nothing)
        Dim R As DataRow = Ds.Tables(0).NewRow
        R("var_id") = Num : R("int_line") = Line : R("var_docid") = DocID : R("var_accid") = AccID
        R("var_claid") = If(ClaID, T_CLA.Text.Trim) : R("var_desc") = T_REM.Text.Trim
        R("dou_amt") = Cash : R("dou_disc") = Disc : R("dou_app") = App
        R("dou_funamt") = ToDouble(Cash * Rate, P_DEC_AMT_FUN) : R("dou_fundisc") = ToDouble(Disc * Rate, P_DEC_AMT_FUN)
        R("dou_funapp") = ToDouble(App * Rate, P_DEC_AMT_FUN) : R("dou_funnet") = FunNet
        Ds.Tables(0).Rows.Add(R)
    End Sub

    Sub MyStatus()
        C_PREFIX.Enabled = False
        ' Everything is disabled first so each branch below only turns on what applies.
        EnableCtrl(False, M_SAVE, M_DELETE, M_PRINT, M_ACTION, M_ACTION_1, M_ACTION_2, M_VIEW, M_AUTO, M_CREDIT_GLACC, M_ATTACH, M_T)
        ' A receipt made by an invoice, return or credit note can only be printed and given
        ' attachments here, and viewed once posted.
        Select Case L_PMT.Text.Trim
            Case "Received at Sale", "Applied at Return", "Applied at Credit Note"
                If L_STATUS.Text.ToUpper = "POSTED" Then M_VIEW.Enabled = True
                EnableCtrl(True, M_PRINT, M_ATTACH)
                Exit Sub
        End Select
        Select Case L_STATUS.Text.ToUpper
            Case "OPEN"
                Select Case C_TYPE.Text.Trim
                    Case "Apply to Sale Invoice"
                        EnableCtrl(True, M_SAVE, M_DELETE, M_ACTION, M_ACTION_1, M_PRINT, M_AUTO, M_CREDIT_GLACC, M_ATTACH)
                    Case "Prepayment"
                        EnableCtrl(True, M_SAVE, M_DELETE, M_ACTION, M_ACTION_1, M_PRINT, M_ATTACH)
                    Case Else
                        EnableCtrl(True, M_SAVE, M_DELETE, M_ACTION, M_ACTION_1, M_PRINT)
                End Select
                ' One menu item serves as Post or Repost; its Tag carries the action.
                M_ACTION_1.Text = "Post"
                M_ACTION_1.Tag = "POST"
            Case "POSTED"
                Select Case C_TYPE.Text.Trim
                    Case "Apply to Sale Invoice"
                        EnableCtrl(True, M_ACTION, M_ACTION_1, M_ACTION_2, M_PRINT, M_VIEW, M_CREDIT_GLACC, M_ATTACH)
                    Case "Prepayment"
                        EnableCtrl(True, M_ACTION, M_ACTION_1, M_ACTION_2, M_PRINT, M_VIEW, M_ATTACH, M_T)
                    Case Else
                        EnableCtrl(True, M_ACTION, M_ACTION_1, M_ACTION_2, M_PRINT, M_VIEW, M_ATTACH)
                End Select
                M_ACTION_1.Text = "Repost"
                M_ACTION_1.Tag = "RE-POST"
        End Select
    End Sub

    ''' <summary>
    ''' Loads the lines of receipt Num. DORVOLIO_PRO_LOAD_PY returns the grid lines in the grid's
    ''' column order, then the credit applications (DT_TEMP's columns), then the origin code.
    ''' </summary>
    Sub Pagination(ByVal Num As String, ByVal Type As String)
        DT_TEMP.Rows.Clear() : DGV.Rows.Clear()
        If Exist("dorvolio_ar_py", "var_id", {"var_id", "=", Num}, New String() {}, False) Then
            Dim ds As DataSet = GetProcedure("DORVOLIO_PRO_LOAD_PY", {"P1", Num, "P2", Type, "P3", "AR-PY"})
            ' The saved lines are shown as stored: adding them must not run Calculate_Detail.
            RemoveHandler DGV.CellValueChanged, AddressOf DGV_Changed
            ds.Tables(0).Rows.Cast(Of DataRow).ToList.ForEach(Sub(R) DGV.Rows.Add(R.ItemArray))
            AddHandler DGV.CellValueChanged, AddressOf DGV_Changed
            If ds.Tables.Count > 1 Then ds.Tables(1).Rows.Cast(Of DataRow).ToList.ForEach(Sub(R) DT_TEMP.Rows.Add(R.ItemArray))
            DT_TEMP.AcceptChanges()
            L_PMT.Text = ""
            If Type = "Apply to Sale Invoice" AndAlso ds.Tables.Count > 2 AndAlso ds.Tables(2).Rows.Count > 0 Then
                ' The code in the first cell tells which document made the receipt.
                Select Case ToInt(ds.Tables(2).Rows(0)(0))
                    Case 1 : L_PMT.Text = "Received at Sale"
                    Case 2 : L_PMT.Text = "Applied at Return"
                    Case 3 : L_PMT.Text = "Applied at Credit Note"
                    Case 4 : L_PMT.Text = "Applied at Prepayment"
                End Select
            End If
            If Type = "Apply to Sale Invoice" AndAlso DGV.Columns.Count > 2 Then DGV.Columns(2).DefaultCellStyle.Format = "dd-MMM-yyyy"
            M_SAVE.Tag = "SAVE"
            BTN_GRID.Visible = False
            Enable(True)
            ' The paid amount is set before Calculate_Master, which works the balance from it.
            Dim Paid As Double = ToDouble(GetFunction("DORVOLIO_FUN_AP_PY_PAID", {"P1", "AR-PY", "P2", T_ID.Text.Trim, "P3", P_DEC_AMT_FOR}), P_DEC_AMT_FOR)
            T_PAID.T_1.Text = ToDoubleFormat(Paid, P_DEC_AMT_FOR)
            MyCurrency(3)
            MyStatus()
            If L_STATUS.Text = "Deleted" Then DGV.Rows.Clear()
            Calculate_Master()
            MyAttachFile("AR_PY\" & T_ID.Text.Trim, L_STATUS.Text.Trim, M_ATTACH)
        End If
    End Sub

    ''' <summary>
    ''' Returns True when the customer change (or, DEL = 1, the delete) is blocked because the
    ''' receipt is used elsewhere, otherwise False.
    ''' </summary>
    Function MyEditVendor(Optional ByVal DEL As Integer = 0) As Boolean
        Dim Edit As String = NullOK(GetFunction("DORVOLIO_FUN_EDIT_VEN_CUS", {"P1", "AR-PY", "P2", T_ID.Text.Trim, "P3", T_CUS.Text.Trim, "P4", DEL}))
        If Edit = "" Then Return False
        If DEL = 1 Then
            MsgBox("You cannot delete posted transaction because it used in:" & vbNewLine & Edit, MsgBoxStyle.Exclamation, AppMsg)
        Else
            MsgBox("You cannot change customer because used in:" & vbNewLine & Edit, MsgBoxStyle.Exclamation, AppMsg)
        End If
        Return True
    End Function

    Sub Prefix()
        Dim DT As DataTable = GetProcedure("DORVOLIO_PRO_SYS_PREFIX_CUSTOM").Tables(0)
        C_PREFIX.DataSource = DT.Rows.Cast(Of DataRow).Where(Function(X) NullOK(X("Module Id")) = "AR-PY").CopyToDataTable
        C_PREFIX.DisplayMember = "Format"
        C_PREFIX.ValueMember = "Module Id"
        C_PREFIX.SelectedValue = GetFunction("DORVOLIO_FUN_PREFIX_CUSTOM_DEF", {"P1", UID, "P2", "AR-PY"})
    End Sub

    Sub Prefix_Refresh(ByVal Cmb As ComboBox)
        Dim DT As DataTable = GetProcedure("DORVOLIO_PRO_SYS_PREFIX_CUSTOM").Tables(0)
        ' Rebinding replaces the combo text, so the typed format is put back afterwards.
        Dim Format As String = Cmb.Text.Trim
        Cmb.DataSource = DT.Rows.Cast(Of DataRow).Where(Function(X) NullOK(X("Module Id")) = "AR-PY").CopyToDataTable
        Cmb.DisplayMember = "Format"
        Cmb.ValueMember = "Module Id"
        Cmb.Text = Format
        Cmb.SelectAll()
    End Sub

    ''' <summary>
    ''' Lists the open invoices of customer P1 for receipt P2 (grid columns: 0 invoice, 2 date,
    ''' 3 amount, 5 due, 6 remaining, 8 discount, 9 cash, 10 pay, 11 applied) and their credit
    ''' applications into DT_TEMP.
    ''' </summary>
    Sub Load_Press(ByVal P1 As String, ByVal P2 As String)
        Try
            If C_TYPE.Text.Trim = "Apply to Sale Invoice" Then
                Dim ds As DataSet = GetProcedure("DORVOLIO_PRO_LOAD_PY_PRESS", {"P1", P1, "P2", P2, "P3", "AR-PY", "P4", P_DEC_AMT_FOR})
                DT_TEMP.Rows.Clear() : DGV.Rows.Clear()
                ds.Tables(0).Rows.Cast(Of DataRow).ToList.ForEach(Sub(R) DGV.Rows.Add(R.ItemArray))
                If ds.Tables.Count > 1 Then ds.Tables(1).Rows.Cast(Of DataRow).ToList.ForEach(Sub(R) DT_TEMP.Rows.Add(R.ItemArray))
                If DGV.Columns.Count > 2 Then DGV.Columns(2).DefaultCellStyle.Format = "dd-MMM-yyyy"
                ' Auto-pay and credit apply only to receipts not made by another document.
                If L_PMT.Text.Trim = "" Then EnableCtrl(True, M_AUTO, M_CREDIT_GLACC)
            End If
        Catch ex As Exception
            Loading_Message(0, 9, {ex.Message})
        End Try
    End Sub

    ''' <summary>After a save, invoice lines the receipt takes nothing off leave the grid.</summary>
    Sub RemoveZero()
        If C_TYPE.Text.Trim = "Apply to Sale Invoice" Then
            DGV.Rows.Cast(Of DataGridViewRow).Where(Function(X) ToDouble(X.Cells(9).Value, P_DEC_AMT_FOR) = 0 AndAlso
                                                         ToDouble(X.Cells(8).Value, P_DEC_AMT_FOR) = 0 AndAlso
                                                         ToDouble(X.Cells(11).Value, P_DEC_AMT_FOR) = 0).ToList.ForEach(Sub(X) DGV.Rows.Remove(X))
        End If
    End Sub

    Sub MyDefaultAccount()
        Dim Data As DataTable
        If C_TYPE.Text.Trim = "Prepayment" Then
            Data = GetProcedure("DORVOLIO_LOAD_DEF_ACC", {"P1", "CASH-REC-PRE"}).Tables(0)
        Else
            Data = GetProcedure("DORVOLIO_LOAD_DEF_ACC", {"P1", "CASH-REC"}).Tables(0)
        End If
        ' With no default account set up, the account on screen is kept.
        If Data.Rows.Count > 0 Then
            T_ACC.Text = Data(0)(0)
            T_ACC_NAME.Text = Data(0)(1)
        End If
    End Sub

    ''' <summary>
    ''' Invoice lines: ticking Pay (10) sets the cash (9) to what is still open, unticking clears
    ''' it; the remaining (6) is due (5) less discount (8), applied (11) and cash.
    ''' </summary>
    Sub Calculate_Detail(ByVal ColInd As Integer, ByVal RowInd As Integer)
        If C_TYPE.Text.Trim = "Apply to Sale Invoice" Then
            With DGV.Rows(RowInd)
                If Not .IsNewRow Then
                    Dim DueAmt As Double = ToDouble(.Cells(5).Value, P_DEC_AMT_FOR)
                    Dim DiscAmt As Double = ToDouble(.Cells(8).Value, P_DEC_AMT_FOR)
                    Dim AppAmt As Double = ToDouble(.Cells(11).Value, P_DEC_AMT_FOR)
                    If ColInd = 10 Then
                        .Cells(9).Value = If(ToBoolean(.Cells(10).Value), ToDouble(DueAmt - DiscAmt - AppAmt, P_DEC_AMT_FOR), 0.0)
                    End If
                    .Cells(6).Value = ToDouble(DueAmt - DiscAmt - AppAmt - ToDouble(.Cells(9).Value, P_DEC_AMT_FOR), P_DEC_AMT_FOR)
                End If
            End With
        End If
        Calculate_Master()
    End Sub

    Sub Calculate_Master()
        Dim Cash As Double, Disc As Double, Appy As Double
        For Each R As DataGridViewRow In DGV.Rows
            If R.IsNewRow Then Continue For
            If C_TYPE.Text.Trim = "Apply to Sale Invoice" Then
                Cash += ToDouble(R.Cells(9).Value, P_DEC_AMT_FOR)
                Disc += ToDouble(R.Cells(8).Value, P_DEC_AMT_FOR)
                Appy += ToDouble(R.Cells(11).Value, P_DEC_AMT_FOR)
            Else
                Cash += ToDouble(R.Cells(6).Value, P_DEC_AMT_FOR)
            End If
        Next
        ' For example cash 750, discount 50 and applied 200 give 1,000; with 300 already paid
        ' the balance is 700.
        Dim Total As Double = ToDouble(Cash + Disc + Appy, P_DEC_AMT_FOR)
        T_DISC.T_1.Text = ToDoubleFormat(Disc, P_DEC_AMT_FOR)
        T_CASH.T_1.Text = ToDoubleFormat(Cash, P_DEC_AMT_FOR)
        T_APP.T_1.Text = ToDoubleFormat(Appy, P_DEC_AMT_FOR)
        T_TOTAL_FUN.T_1.Text = ToDoubleFormat(Total, P_DEC_AMT_FOR)
        T_PAID.T_1.Text = ToDoubleFormat(T_PAID.T_1.Text.Trim, P_DEC_AMT_FOR)
        T_BAL.T_1.Text = ToDoubleFormat(Total - ToDouble(T_PAID.T_1.Text.Trim, P_DEC_AMT_FOR), P_DEC_AMT_FOR)
    End Sub

    ''' <summary>
    ''' Spreads Balance(0) over the open invoices, oldest first (date column 2), as cash (9): each
    ''' invoice takes what it has open until the amount runs out. Balance(0) is left with what
    ''' could not be placed.
    ''' </summary>
    Public Sub Calculate_AutoPay(ByVal Balance() As Double)
        Dim Rows As List(Of DataGridViewRow) = DGV.Rows.Cast(Of DataGridViewRow).Where(Function(R) Not R.IsNewRow).ToList
        Dim Open As New List(Of Double), Dates As New List(Of Date)
        For Each R As DataGridViewRow In Rows
            Open.Add(ToDouble(R.Cells(5).Value, P_DEC_AMT_FOR) - ToDouble(R.Cells(8).Value, P_DEC_AMT_FOR) - ToDouble(R.Cells(11).Value, P_DEC_AMT_FOR))
            Dates.Add(If(IsDate(R.Cells(2).Value), CDate(R.Cells(2).Value), Date.MaxValue))
        Next
        Dim Share() As Double = AUTOPAY.Spread(Balance, Open, Dates, P_DEC_AMT_FOR)
        For I As Integer = 0 To Rows.Count - 1
            ' Changed is cleared before each write, so DGV_Changed works the line again.
            Changed = False
            Rows(I).Cells(10).Value = Share(I) <> 0
            Changed = False
            Rows(I).Cells(9).Value = Share(I)
        Next
    End Sub

    ''' <summary>What the listed invoices still have open (column 6).</summary>
    Private ReadOnly Property BALANCE As Double
        Get
            Return DGV.Rows.Cast(Of DataGridViewRow).Where(Function(R) Not R.IsNewRow).Sum(Function(R) ToDouble(R.Cells(6).Value, P_DEC_AMT_FOR))
        End Get
    End Property

    ''' <summary>
    ''' The discount the receipt dated D takes: column 8 of the invoices dated on or before D
    ''' (an invoice dated later is not yet due a discount on that receipt).
    ''' </summary>
    Private Function DISCOUNT(ByVal D As Date) As Double
        Return DGV.Rows.Cast(Of DataGridViewRow).Where(Function(R) Not R.IsNewRow AndAlso (Not IsDate(R.Cells(2).Value) OrElse CDate(R.Cells(2).Value).Date <= D)).Sum(Function(R) ToDouble(R.Cells(8).Value, P_DEC_AMT_FOR))
    End Function

    ''' <summary>The Field of the first row of Table matching Cond (name, value pairs), 0 when none.</summary>
    Private Function GetData(ByVal Table As String, ByVal Field As String, ByVal Cond() As Object) As Double
        Dim Where As New List(Of Object)
        For I As Integer = 0 To Cond.Length - 2 Step 2
            If Where.Count > 0 Then Where.Add("AND")
            Where.AddRange({Cond(I), "=", Cond(I + 1)})
        Next
        Dim DT As DataTable = GetTable(Table, "COALESCE(" & Field & ", 0)", Nothing, Where.ToArray, Nothing, Nothing)
        Return If(DT.Rows.Count > 0, ToDouble(DT(0)(0)), 0)
    End Function

    ''' <summary>
    ''' A receipt for invoice P1 (the invoice's "Receipt" command): the invoice's customer, class,
    ''' currency and payment method, the customer's open invoices, and P1 ticked to be paid.
    ''' </summary>
    Public Sub MyGenerateFromSales(ByVal P1 As String)
        Try
            DGV.Rows.Clear()
            Dim DT As DataTable = GetTable("dorvolio_ar_in T1 " &
                                           "LEFT JOIN dorvolio_mt_cus T2 ON T1.var_cusid = T2.var_id " &
                                           "LEFT JOIN dorvolio_mt_cla T4 ON T1.var_claid = T4.var_id",
                                           "COALESCE(T1.var_cur, '') AS P_CUR, " &
                                           "COALESCE(T2.var_pmttype, '') AS P_PMT_TYPE, " &
                                           "COALESCE(T1.var_cusid, '') AS P_CUS, " &
                                           "COALESCE(T2.var_name, '') AS P_CUS_NAME, " &
                                           "COALESCE(T1.var_claid, '') AS P_CLA, " &
                                           "COALESCE(T4.var_name, '') AS P_CLA_NAME", Nothing,
                                           New Object() {"T1.var_id", "=", P1}, Nothing, Nothing)
            If DT.Rows.Count > 0 Then
                C_TYPE.SelectedItem = "Apply to Sale Invoice"
                T_CUS.Text = DT(0)("P_CUS")
                T_CUS_NAME.Text = DT(0)("P_CUS_NAME")
                T_CLA.Text = DT(0)("P_CLA")
                T_CLA_NAME.Text = DT(0)("P_CLA_NAME")
                T_CUR.Text = DT(0)("P_CUR")
                T_METH.Text = DT(0)("P_PMT_TYPE")
                MyCurrency(2)
                Load_Press(T_CUS.Text.Trim, "***NEW***")
                Dim Row = DGV.Rows.Cast(Of DataGridViewRow).FirstOrDefault(Function(R) NullOK(R.Cells(0).Value) = P1)
                If Not IsNothing(Row) Then
                    DGV.CurrentCell = Row.Cells(10)
                    Changed = False
                    Row.Cells(10).Value = True
                End If
                Calculate_Master()
            End If
        Catch ex As Exception
            Loading_Message(0, 9, {ex.Message})
        End Try
    End Sub

End Class
