' Checks a payment to a vendor before it is saved, then writes its lines. Permission_Save returns
' True to block the save and False to let it go on, and it stops at the first failing check. It
' checks the header fields against active master rows in the database, then the grid lines
' according to the transaction type. Insert_Detail(Num) then writes the grid lines through
' DetailState. It deletes the stored detail and application rows for Num and saves the new ones
' through Da(0), and for two types through Da(1).
Imports CustomClass

Partial Public Class AP_PY
    Inherits System.Windows.Forms.Form

    Public Function Permission_Save(ByVal Type As String) As Boolean

        '//---------- Validate
        If InvalidComboBox(C_PREFIX, {"Number Prefix"}) = True Then Return True
        If InvalidComboBox(C_TYPE, {"Transaction Type"}) = True Then Return True
        If InvalidTextBoxDatabase(T_VEN, {"Vendor"}, "dorvolio_mt_ven", "var_id", "var_id", "=", T_VEN.Text.Trim, "AND", "tin_inactive", "=", 0) = True Then Return True
        ' Payment Method is optional, so it is checked only when it is filled in.
        If T_METH.Text.Trim <> "" Then
            If InvalidTextBoxDatabase(T_METH, {"Payment Method"}, "dorvolio_mt_pmt_meth", "var_id", "var_id", "=", T_METH.Text.Trim, "AND", "tin_inactive", "=", 0) = True Then Return True
        End If
        If InvalidTextBoxDatabase(T_ACC, {"Account"}, "dorvolio_mt_acc", "var_id", "var_id", "=", T_ACC.Text.Trim, "AND", "tin_inactive", "=", 0) = True Then Return True
        ' The same vendor row is checked again, now requiring that its stored currency equals
        ' T_CUR, so a vendor paid in another currency is rejected.
        If InvalidTextBoxDatabase(T_VEN, {"Currency"}, "dorvolio_mt_ven", "var_id", "var_id", "=", T_VEN.Text.Trim, "AND", "var_cur", "=", T_CUR.Text.Trim) = True Then Return True
        ' Class is checked against active classes only when SysClass returns True for the entered
        ' value.
        If SysClass(T_CLA.Text.Trim) = True Then
            If InvalidTextBoxDatabase(T_CLA, {"Class"}, "dorvolio_mt_cla", "var_id", "var_id", "=", T_CLA.Text.Trim, "AND", "tin_inactive", "=", 0) = True Then Return True
        End If
        ' EndEdit commits the cell still being typed in, so the checks below read its value and
        ' not the one before the edit.
        DGV.EndEdit()
        DGV.Select()

        '//--------- Validate Detail
        Select Case Type
            ' Grid columns used here: 0 invoice id, 5 amount due, 8 discount, 9 cash, 11 credits
            ' applied.
            Case "Apply to Purchase Invoice"

                If InvalidLineNumber(DGV, 0) = True Then Return True

                ' The lines that pay something: cash (9), discount (8) or credits applied (11).
                Dim Paying As Func(Of DataGridViewRow, Boolean) = Function(R) Not R.IsNewRow AndAlso ToDouble(R.Cells(8).Value) + ToDouble(R.Cells(9).Value) + ToDouble(R.Cells(11).Value) <> 0
                Dim ListINV = (From R As DataGridViewRow In DGV.Rows
                               Where Paying(R)
                               Select NullOK(R.Cells(0).Value)).ToArray

                ' Loads id and vendor of each invoice named on a paying line, so the next check
                ' can test both together.
                Dim Dt_INV = GetTable("dorvolio_ap_in T1", "T1.var_id, T1.var_venid", Nothing, {"T1.var_id", "IN", ListINV}, Nothing, Nothing)

                ' With a two-column key, Contains({id, vendor}) matches only when the invoice
                ' exists and belongs to the vendor in T_VEN. An invoice of another vendor is not
                ' found, and the save is blocked.
                Dt_INV.PrimaryKey = {Dt_INV.Columns(0), Dt_INV.Columns(1)}

                Dim ER = (From R As DataGridViewRow In DGV.Rows
                          Where Paying(R) AndAlso Not (Dt_INV.Rows.Contains({NullOK(R.Cells(0).Value), T_VEN.Text.Trim}))
                          Select R.Cells(0)).FirstOrDefault

                If IsNothing(ER) = False Then
                    MsgBox("The vendor you chosen is not exist invoice: '" & ER.Value & "'. Operation not allowed!", MsgBoxStyle.Exclamation, AppMsg)
                    DGV.CurrentCell = ER
                    Return True
                End If

                ' The procedure takes the vendor, this payment's id, the "AP-PY" code and
                ' P_DEC_AMT_FOR.
                Dt_INV = GetProcedure("DORVOLIO_PRO_LOAD_PY_PRESS", "P1", T_VEN.Text.Trim, "P2", T_ID.Text.Trim, "P3", "AP-PY", "P4", P_DEC_AMT_FOR).Tables(0)
                ' Dt_INV is reused for the procedure result, the invoices still open for this
                ' payment. A paying line whose invoice is not among them blocks the save.
                Dt_INV.PrimaryKey = {Dt_INV.Columns(0)}

                ' Only the first failing line is reported, and the grid moves to its invoice cell.
                Dim ER2 = (From R As DataGridViewRow In DGV.Rows
                          Where Paying(R) AndAlso Not Dt_INV.Rows.Contains(NullOK(R.Cells(0).Value))
                          Select R.Cells(0)).FirstOrDefault

                If IsNothing(ER2) = False Then
                    Loading_Message(MSG_TYPE.ExcS, MSG_KEY.Invalid)
                    DGV.CurrentCell = ER2
                    Return True
                End If

                ' A line may not pay more than its amount due (5).
                Dim ER3 = (From R As DataGridViewRow In DGV.Rows
                           Where Paying(R) AndAlso ToDouble(ToDouble(R.Cells(8).Value) + ToDouble(R.Cells(9).Value) + ToDouble(R.Cells(11).Value), P_DEC_AMT_FOR) > ToDouble(R.Cells(5).Value, P_DEC_AMT_FOR)
                           Select R.Cells(9)).FirstOrDefault

                ' Both sides are rounded to P_DEC_AMT_FOR before the comparison. With two
                ' decimals, 5 discount plus 95.004 cash rounds to 100.00 and is not more than a
                ' due of 100.00. The grid moves to the cash cell.
                If IsNothing(ER3) = False Then
                    Loading_Message(MSG_TYPE.ExcS, MSG_KEY.More_Than_Amount_Due, "payment", "purchase")
                    DGV.CurrentCell = ER3
                    Return True
                End If

                'Check Amount Cash
                '---------------------------
                ER = (From R As DataGridViewRow In DGV.Rows
                      Where Not R.IsNewRow AndAlso (ToDouble(R.Cells(9).Value) < 0 OrElse ToDouble(R.Cells(8).Value) < 0)
                      Select R.Cells(9)).FirstOrDefault

                ' This runs over every line, not only paying ones. A line with cash -5 and
                ' discount 5 sums to zero and is skipped by Paying, but it is caught here.
                If IsNothing(ER) = False Then
                    Loading_Message(MSG_TYPE.ExcS, MSG_KEY.Invalid)
                    DGV.CurrentCell = ER
                    Return True
                End If


                'Check Amount Cash
                '---------------------------
                Dim Cash = (From R As DataGridViewRow In DGV.Rows
                            Where Paying(R)).Sum(Function(R As DataGridViewRow) ToDoubleNoRound(R.Cells(8).Value()) + ToDoubleNoRound(R.Cells(9).Value()) + ToDoubleNoRound(R.Cells(11).Value()))

                ' The unrounded total is zero when no line pays anything, and then the save is
                ' blocked.
                If Cash = 0 Then
                    Loading_Message(MSG_TYPE.ExcS, MSG_KEY.Invalid) : Return True
                End If

            ' For any other type the grid holds account lines: column 0 account, 2 class, 4
            ' amount.
            Case Else

                If InvalidLineNumber(DGV, 0) = True Then Return True

                ' Loads the ids of active accounts, keyed so each line's account is found with
                ' Contains.
                Dim Dt_ACCOUNT = GetTable("dorvolio_mt_acc", "var_id", Nothing, {"tin_inactive", "=", 0}, Nothing, Nothing)
                Dt_ACCOUNT.PrimaryKey = {Dt_ACCOUNT.Columns(0)}

                ' Nz turns an empty account cell into "", which is not found, so a line with no
                ' account is reported.
                Dim ER1 = (From R As DataGridViewRow In DGV.Rows
                           Where Not R.IsNewRow AndAlso Dt_ACCOUNT.Rows.Contains(Nz(R.Cells(0).Value, "")) = False
                           Select R.Cells(0)).FirstOrDefault

                If IsNothing(ER1) = False Then
                    Loading_Message(MSG_TYPE.ExcS, MSG_KEY.Invalid, "Account")
                    DGV.CurrentCell = ER1
                    Return True
                End If

                ' Dt_ACCOUNT is reused for the active classes, and column 2 is checked the same
                ' way.
                Dt_ACCOUNT = GetTable("dorvolio_mt_cla", "var_id", Nothing, {"tin_inactive", "=", 0}, Nothing, Nothing)
                Dt_ACCOUNT.PrimaryKey = {Dt_ACCOUNT.Columns(0)}

                ' The first row that SysClass returns True for and that is not found among active
                ' classes is reported.
                ER1 = (From R As DataGridViewRow In DGV.Rows
                        Where Not R.IsNewRow AndAlso SysClass(NullOK(R.Cells(2).Value)) AndAlso Dt_ACCOUNT.Rows.Contains(Nz(R.Cells(2).Value, "")) = False
                        Select R.Cells(2)).FirstOrDefault

                If IsNothing(ER1) = False Then
                    Loading_Message(MSG_TYPE.ExcS, MSG_KEY.Invalid, "Class")
                    DGV.CurrentCell = ER1
                    Return True
                End If

                'Check Acount in Cur
                '---------------------------
                Dim ListACC = (From R As DataGridViewRow In DGV.Rows
                               Where R.Cells(0).Value Is Nothing = False
                               Select MySql.Data.MySqlClient.MySqlHelper.EscapeString(CStr(R.Cells(0).Value))).ToList

                ' The header account and every detail account are escaped and joined into one
                ' quoted list, as 'A1','A2','A3', for MyDisallowMultiCurrency with the vendor's
                ' currency.
                If MyDisallowMultiCurrency(Enum_People.Vendor, T_CUR.Text.Trim, "'" & MySql.Data.MySqlClient.MySqlHelper.EscapeString(T_ACC.Text.Trim) & "','" & String.Join("','", ListACC) & "'") = True Then Return True

                'Check Amount Cash
                '---------------------------
                Dim ER = (From R As DataGridViewRow In DGV.Rows
                          Where Not R.IsNewRow AndAlso ToDouble(Nz(R.Cells(4).Value), P_DEC_AMT_FUN) <= 0
                          Select R.Cells(4)).FirstOrDefault

                ' The amount is rounded to P_DEC_AMT_FUN first, so a value that rounds to zero
                ' counts as invalid, like a negative one.
                If IsNothing(ER) = False Then
                    Loading_Message(MSG_TYPE.ExcS, MSG_KEY.Invalid)
                    DGV.CurrentCell = ER
                    Return True
                End If


                ' A prepayment also may not have been paid beyond its own total.
                If Type = "Prepayment" Then

                    '<check Total Payment is bigger than Amount>
                    Dim TotalPayment As Double = ToDouble(GetFunction("DORVOLIO_FUN_AP_PY_PAID", "P1", "AP-PY", "P2", T_ID.Text.Trim, "P3", P_DEC_AMT_FOR), P_DEC_AMT_FOR)
                    ' The payment's own total is discount plus applied plus cash, each rounded to
                    ' P_DEC_AMT_FOR and then summed and rounded again.
                    Dim AmountDue As Double = ToDouble(ToDouble(T_DISC.T_1.Text.Trim, P_DEC_AMT_FOR) + ToDouble(T_APP.T_1.Text.Trim, P_DEC_AMT_FOR) + ToDouble(T_CASH.T_1.Text.Trim, P_DEC_AMT_FOR), P_DEC_AMT_FOR)

                    ' Example: 150 already paid against 120 in the fields is blocked. If nothing
                    ' has been paid yet (0), the save is let through.
                    If TotalPayment > 0 And TotalPayment > AmountDue Then
                        MsgBox("- Total Payment : " & ToDoubleFormat(TotalPayment, 2) & " is bigger than" & vbNewLine & _
                                        "- Amount Due : " & ToDoubleFormat(AmountDue, 2) & vbNewLine & _
                                        "Operation not allowed!", MsgBoxStyle.Exclamation, AppMsg)
                        Return True
                    End If

                End If
        End Select

        '//---------Edit
        If MyEditVendor(0) = True Then Return True

        ' All checks passed, so the save may go on.
        Return False

    End Function

    ''' <summary>
    ''' Num is the payment number the saved lines are written under. Ds.Tables(0) is emptied first
    ''' so that only this call's lines are written.
    ''' </summary>
    Public Sub Insert_Detail(ByVal Num As String)

        '///--Add New
        Ds.Tables(0).Rows.Clear()

        'Figure the Rate
        Dim RATE As Double = If(ToDoubleNoRound(T_RATE1.Text.Trim) <= 0, 1, ToDoubleNoRound(T_RATE1.Text.Trim))

        ' FUN_AR_NET is reset because the line writers add to it.
        FUN_AR_NET = 0

        ' The lines go in through DetailState: the invoices paid (FUN_AR_NET adds the payables they clear
        ' at their own rates) or the accounts of a prepayment (at the payment's rate).
        Dim Lines As New DetailState With {.Num = Num, .Rate = RATE, .Owner = Me}
        Select Case C_TYPE.Text.Trim
            Case "Apply to Purchase Invoice"
                ' Same paying-line test as in Permission_Save: a line is written only if discount,
                ' cash and credits do not sum to zero.
                Dim DgvEx = (From R As DataGridViewRow In DGV.Rows Where Not R.IsNewRow AndAlso ToDouble(R.Cells(8).Value) + ToDouble(R.Cells(9).Value) + ToDouble(R.Cells(11).Value) <> 0).ToList
                Dim Dt_INV = GetTable("dorvolio_ap_in T1", "T1.var_id, T1.dou_rate", "T1.var_id", {"T1.var_id", "IN", (From R As DataGridViewRow In DgvEx Select NullOK(R.Cells(0).Value)).ToArray}, Nothing, Nothing)
                ' Keyed by invoice id so the writer can look up each invoice's rate.
                Dt_INV.PrimaryKey = {Dt_INV.Columns(0)}
                ' AddRow is called once for each paying line, in grid order.
                DgvEx.ForEach(AddressOf New DetailState.InvoiceLineWriter With {.State = Lines, .InvoiceRates = Dt_INV}.AddRow)
            Case Else
                ' Lines with a zero amount are not written.
                DGV.Rows.Cast(Of DataGridViewRow).Where(Function(R) Not R.IsNewRow AndAlso ToDouble(R.Cells(4).Value) <> 0).ToList.ForEach(AddressOf New DetailState.AccountLineWriter With {.State = Lines}.AddRow)
                ' The accumulated total is multiplied by the header rate and rounded to
                ' P_DEC_AMT_FUN. For example, 100 at rate 1.5 becomes 150.
                FUN_AR_NET = ToDouble(FUN_AR_NET * ToDoubleNoRound(T_RATE1.Text.Trim), P_DEC_AMT_FUN)
        End Select

        '//----------------------------------------------
        DeleteTable("dorvolio_ap_py_det", {"var_id", "=", Num})
        ' Removing the stored rows first lets the save write the current lines as a full
        ' replacement.
        DeleteTable("dorvolio_ap_py_app", {"var_id", "=", Num})

        ' The command builder supplies the insert, update and delete commands from the adapter's
        ' select, so it must exist before Update.
        Dim CMDB = New MySql.Data.MySqlClient.MySqlCommandBuilder(Da(0))
        Da(0).Update(Ds.Tables(0))

        Select Case C_TYPE.Text.Trim
            Case "Apply to Purchase Invoice", "Prepayment"
                ' AcceptChanges drops rows marked Deleted and clears pending edits. Setting var_id
                ' on a deleted row would raise an error, and SetAdded works only on unchanged
                ' rows.
                DT_TEMP.AcceptChanges()

                DT_TEMP.Rows.Cast(Of DataRow).ToList.ForEach(Sub(R As DataRow)
                                                                  R("var_id") = Num
                                                              End Sub)

                DT_TEMP.AcceptChanges()

                DT_TEMP.Rows.Cast(Of DataRow).ToList.ForEach(Sub(R As DataRow)
                                                                  ' Written as new rows: the stored ones were deleted above.
                                                                  R.AcceptChanges() : R.SetAdded()
                                                              End Sub)

                ' Application rows in DT_TEMP are written only for these two types, each now
                ' carrying payment number Num.
                CMDB = New MySql.Data.MySqlClient.MySqlCommandBuilder(Da(1))
                ' Each DT_TEMP row is now marked Added, so the update inserts it under Num.
                Da(1).Update(DT_TEMP)
        End Select

    End Sub

End Class
