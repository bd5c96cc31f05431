' Checks and stores a return document for a vendor on this form. Permission_Save checks the header
' fields, then, for "Purchase Inventory", checks each grid line against master tables and the
' purchase rows it came from, then checks payments already applied; it returns True to refuse the
' save and False to allow it. Insert_Detail rebuilds Ds.Tables(0) from the same grid columns in
' home currency at Rate1 and puts the header discount remainder, VAT and WHT on the last row. It
' then deletes the stored lines for the document and writes the new ones through Da(0). Both
' methods share DGV, Ds and Da, and Permission_Save may also write Ds.Tables(1) through Da(1).
Imports CustomClass.CustomModule
Imports MySql.Data.MySqlClient
Partial Public Class AP_RET
    Inherits System.Windows.Forms.Form

    Public Function Permission_Save(ByVal Type As String, ByVal Action As String) As Boolean
        '(C-HEADER)______________________________________
        If InvalidComboBox(C_TYPE, "Transaction Type") Then Return True
        If InvalidTextBoxDatabase(T_VEN, {"Vendor"}, "dorvolio_mt_ven", "var_id", "var_id", "=", T_VEN.Text.Trim, "AND", "tin_inactive", "=", 0) Then Return True
        ' The vendor's stored currency must equal T_CUR, so changing the currency after choosing
        ' the vendor is refused here.
        If InvalidTextBoxDatabase(T_VEN, {"Currency"}, "dorvolio_mt_ven", "var_id", "var_id", "=", T_VEN.Text.Trim, "AND", "var_cur", "=", T_CUR.Text.Trim) Then Return True
        ' An empty payment term is allowed; only a term that is entered must exist and be active.
        If T_TERM.Text.Trim <> "" Then
            If InvalidTextBoxDatabase(T_TERM, {"Payment Term"}, "dorvolio_mt_pmt_term", "var_id", "var_id", "=", T_TERM.Text.Trim, "AND", "tin_inactive", "=", 0) Then Return True
        End If
        ' The class is looked up only when SysClass returns True for it.
        If SysClass(T_CLA.Text.Trim) Then If InvalidTextBoxDatabase(T_CLA, {"Class"}, "dorvolio_mt_cla", "var_id", "var_id", "=", T_CLA.Text.Trim, "AND", "tin_inactive", "=", 0) Then Return True
        '(C-LINE)___________________________________________________________________________________________________
        If InvalidLineNumber(DGV, MyOperator.Greater) Then Return True
        ' EndEdit commits the cell being edited, so the checks below read its current value rather
        ' than the old one.
        DGV.EndEdit()
        ' Giving the grid focus lets each failing check below put the user on the offending cell
        ' through CurrentCell.
        DGV.Select()
        ' Any other type skips all line checks and goes straight to the payment check after this
        ' block.
        Select Case Type
            Case ("Purchase Inventory")
                Dim DT As DataTable, Drow As DataGridViewCell
                Dim List_ID = DGV.Rows.Cast(Of DataGridViewRow).Where(Function(F) NullOK(F.Cells("Num").Value) <> "").Select(Function(S) S.Cells("Num").Value).ToArray
                ' Only invoices whose id appears in a line's Num are loaded, keyed below on
                ' (invoice id, vendor id).
                DT = GetTable("dorvolio_ap_in T1", "T1.var_id, T1.var_venid", , {"T1.var_id", "IN", List_ID})
                DT.PrimaryKey = {DT.Columns(0), DT.Columns(1)}
                ' The first sourced line whose invoice does not belong to the header vendor is
                ' reported; the message shows that row's first-column value.
                Drow = DGV.Rows.Cast(Of DataGridViewRow).Where(Function(A) NullOK(A.Cells("Num").Value) <> "" AndAlso DT.Rows.Find({A.Cells("Num").Value, T_VEN.Text.Trim}) Is Nothing).Select(Function(S) S.Cells(0)).FirstOrDefault
                If Not IsNothing(Drow) Then
                    MsgBox("The vendor you chosen is not exist invoice: '" & Drow.Value & "'. Operation not allowed!", MsgBoxStyle.Exclamation, AppMsg)
                    DGV.CurrentCell = DGV.Rows(Drow.RowIndex).Cells(0)
                    Return True
                End If
                DT = GetTable("dorvolio_mt_ite", "var_id", , {"tin_inactive", "=", 0})
                DT.PrimaryKey = {DT.Columns(0)}
                ' Column 0 holds the item id, which must exist among active items.
                Drow = DGV.Rows.Cast(Of DataGridViewRow).Where(Function(A) Not IsNothing(A.Cells(0).Value) AndAlso DT.Rows.Find(A.Cells(0).Value) Is Nothing).Select(Function(S) S.Cells(0)).FirstOrDefault
                If Not IsNothing(Drow) Then
                    Loading_Message(MSG_TYPE.Warning, MSG_KEY.Invalid, "Item")
                    DGV.CurrentCell = Drow
                    Return True
                End If
                DT = GetTable("dorvolio_mt_loc", "var_id", , {"tin_inactive", "=", 0})
                DT.PrimaryKey = {DT.Columns(0)}
                ' Column 3 holds the location and column 4 the class; empty cells are not checked.
                Drow = DGV.Rows.Cast(Of DataGridViewRow).Where(Function(A) Not IsNothing(A.Cells(3).Value) AndAlso DT.Rows.Find(A.Cells(3).Value) Is Nothing).Select(Function(S) S.Cells(3)).FirstOrDefault
                If Not IsNothing(Drow) Then
                    Loading_Message(MSG_TYPE.Warning, MSG_KEY.Invalid, "Location")
                    DGV.CurrentCell = Drow
                    Return True
                End If
                DT = GetTable("dorvolio_mt_cla", "var_id", , {"tin_inactive", "=", 0})
                DT.PrimaryKey = {DT.Columns(0)}
                ' Only the first line whose class is not found is examined; if SysClass is False
                ' for it, the checks go on without looking at later lines.
                Drow = DGV.Rows.Cast(Of DataGridViewRow).Where(Function(A) NullOK(A.Cells(4).Value) <> "" AndAlso DT.Rows.Find(A.Cells(4).Value) Is Nothing).Select(Function(S) S.Cells(4)).FirstOrDefault
                If Not IsNothing(Drow) Then
                    If SysClass(NullOK(Drow.Value)) Then
                        Loading_Message(MSG_TYPE.Warning, MSG_KEY.Invalid, "Class")
                        DGV.CurrentCell = Drow
                        Return True
                    End If
                End If
                DT = GetTable("dorvolio_mt_ite_uom", "var_id, var_uomid")
                DT.PrimaryKey = {DT.Columns(0), DT.Columns(1)}
                ' Each item and unit-of-measure pair must exist, so a unit valid for another item
                ' is refused.
                Drow = DGV.Rows.Cast(Of DataGridViewRow).Where(Function(A) Not A.IsNewRow AndAlso DT.Rows.Find({NullOK(A.Cells(0).Value), NullOK(A.Cells(5).Value)}) Is Nothing).Select(Function(S) S.Cells(5)).FirstOrDefault
                If Not IsNothing(Drow) Then
                    Loading_Message(MSG_TYPE.Warning, MSG_KEY.Invalid, "Unit of Measure")
                    DGV.CurrentCell = Drow
                    Return True
                End If

                ' Only rows taken from a purchase (a source in Num) are matched against the
                ' purchase invoices. If there are none, the save is refused.
                Dim lstDgv = Me.DGV.Rows.Cast(Of DataGridViewRow) _
                .Where(Function(F) NullOK(F.Cells("Num").Value) <> "").ToList

                If lstDgv.Count > 0 Then
                    ' P2 takes the distinct Num values as one quoted list; sources A1 and A2 give
                    ' 'A1','A2'. The second result set is used.
                    DT = GetProcedure("DORVOLIO_PRO_LOAD_ORDER", "P1", "AP-IN", "P2", _
                      "'" & String.Join("','", lstDgv.Select(Function(Fv) Fv.Cells("Num").Value).Distinct.ToList) & "'", "P3", T_ID.Text.Trim, "P4", T_CUR.Text.Trim).Tables(1)

                    ' A line matches a purchase row only when invoice, purchase line, item,
                    ' location and unit all agree.
                    DT.PrimaryKey = {DT.Columns("var_id"), DT.Columns("int_poline"), DT.Columns("var_itemid"), DT.Columns("var_locid"), DT.Columns("var_uomid")}

                    ' Sourced lines that find their purchase row; if none do, the save is refused
                    ' with the message further down.
                    Dim lstExist = lstDgv.Where(Function(Fv) Not DT.Rows.Find({Fv.Cells("Num").Value, ToInt(Fv.Cells("Line").Value), Fv.Cells(0).Value, NullOK(Fv.Cells(3).Value), NullOK(Fv.Cells(5).Value)}) Is Nothing).ToList

                    If lstExist.Count > 0 Then
                        ' Once some lines match, any sourced line that does not match is refused
                        ' and its first cell is selected.
                        Drow = lstDgv.Where(Function(Fv1) DT.Rows.Find({Fv1.Cells("Num").Value, ToInt(Fv1.Cells("Line").Value), Fv1.Cells(0).Value, NullOK(Fv1.Cells(3).Value), NullOK(Fv1.Cells(5).Value)}) Is Nothing).Select(Function(Sv) Sv.Cells(0)).FirstOrDefault

                        If Not IsNothing(Drow) Then
                            MsgBox("The item with record id: '" & Drow.Value & "' is not exist in purchase." & vbNewLine & "Operation not allowed!", MsgBoxStyle.Exclamation, AppMsg)
                            DGV.CurrentCell = Drow
                            Return True
                        End If

                        ' A line's column 6 quantity may not exceed the value at position 6 of its
                        ' purchase row; with 5 there and 6 entered, the cell is selected and the
                        ' save is refused without a message.
                        Drow = lstExist.Where(Function(Fv1) DT.Rows.Find({Fv1.Cells("Num").Value, ToInt(Fv1.Cells("Line").Value), Fv1.Cells(0).Value, NullOK(Fv1.Cells(3).Value), NullOK(Fv1.Cells(5).Value)}).Item(6) < ToDouble(Fv1.Cells(6).Value)).Select(Function(Sv) Sv.Cells(6)).FirstOrDefault

                        If Not IsNothing(Drow) Then
                            DGV.CurrentCell = Drow
                            Return True
                        End If

                        ' The same limit applies to column 12 against position 12 of the purchase
                        ' row.
                        Drow = lstExist.Where(Function(Fv1) DT.Rows.Find({Fv1.Cells("Num").Value, ToInt(Fv1.Cells("Line").Value), Fv1.Cells(0).Value, NullOK(Fv1.Cells(3).Value), NullOK(Fv1.Cells(5).Value)}).Item(12) < ToDouble(Fv1.Cells(12).Value)).Select(Function(Sv) Sv.Cells(12)).FirstOrDefault()

                        If Not IsNothing(Drow) Then
                            DGV.CurrentCell = Drow
                            Return True
                        End If
                    Else
                        MsgBox("The items in list is not exist in purchase invoicing." & vbNewLine & "Operation not allowed!", MsgBoxStyle.Exclamation, AppMsg)
                        Return True
                    End If
                Else
                    MsgBox("The items in list is not exist in purchase invoicing." & vbNewLine & "Operation not allowed!", MsgBoxStyle.Exclamation, AppMsg)
                    Return True
                End If

                If (SysNegative() Or Action = "REPOST") Then
                    ' Rows.Clear removes the rows without marking them deleted, so the update
                    ' below sends inserts only for the rows built here.
                    Ds.Tables(1).Rows.Clear()
                    DGV.Rows.Cast(Of DataGridViewRow).Where(Function(F) NullOK(F.Cells("Num").Value) <> "").ToList.ForEach(Sub(F)
                                                                                                                                   Dim Nrow = Ds.Tables(1).NewRow
                                                                                                                                   Nrow("var_id") = T_ID.Text.Trim
                                                                                                                                   Nrow("int_poline") = ToInt(F.Cells("Line").Value)
                                                                                                                                   Nrow("var_taxid") = F.Cells("Num").Value
                                                                                                                                   Ds.Tables(1).Rows.Add(Nrow)
                                                                                                                               End Sub)
                    ' The command builder gives Da(1) the insert command that Update needs, so it
                    ' has to exist before Update runs.
                    Dim DBC As New MySqlCommandBuilder(Da(1))
                    ' This write happens before the payment check below, so it stays in place even
                    ' if that check then refuses the save.
                    Da(1).Update(Ds.Tables(1))
                    If SysNegativeMsg("AP-RET", T_ID.Text.Trim, Action) Then Return True
                End If
        End Select
        Dim applied, returnTotal As Double
        ' applied is the payment already applied to this return and returnTotal is the return
        ' total, both in the document currency. For example, a total of 100 with 120 applied is
        ' refused, and nothing applied never blocks.
        applied = ToDouble(GetFunction("DORVOLIO_FUN_AP_PY_PAID", "P1", "AP-RET", "P2", T_ID.Text.Trim, "P3", P_DEC_AMT_FOR), P_DEC_AMT_FOR)
        returnTotal = ToDouble(T_TOTAL.T_1.Text.Trim, P_DEC_AMT_FOR)
        If applied > 0 And applied > returnTotal Then
            ' The amounts are shown with two decimals, whatever P_DEC_AMT_FOR is.
            MsgBox("- Applied Payment : " & ToDoubleFormat(applied, 2) & " is bigger than" & vbNewLine & "- Original Amount : " & ToDoubleFormat(returnTotal, 2) _
                       & vbNewLine & "Operation not allowed!", MsgBoxStyle.Exclamation, AppMsg)
            Return True
        End If
        ' The vendor edit check runs last; True from it refuses the save.
        If MyEditVendor(0) Then Return True
        ' False is returned only when every check above has passed.
        Return False
    End Function

    Public Sub Insert_Detail(ByVal Num As String)
        '(L-LINE)___________________________________________________________________________________________________
        Dim VTE, VWH As Double
        ' Clearing first means only the current grid lines are inserted below.
        Ds.Tables(0).Rows.Clear()
        VTE = ToDouble(T_VAT.T_1.Text.Trim, P_DEC_AMT_FOR)
        VWH = ToDouble(T_WHT.T_1.Text.Trim, P_DEC_AMT_FOR)
        Dim LastRow1 = DGV.Rows.Cast(Of DataGridViewRow).Where(Function(F) Not IsNothing(F.Cells(8).Value)).LastOrDefault
        Dim LastRow2 = DGV.Rows.Cast(Of DataGridViewRow).Where(Function(F) Not IsNothing(F.Cells(24).Value)).LastOrDefault
        ' A Rate1 of zero or below is treated as 1, so home amounts then equal foreign amounts.
        Dim R1 = If(ToDoubleNoRound(T_RATE1.Text.Trim) <= 0, 1, ToDoubleNoRound(T_RATE1.Text.Trim)) ' Rate1
        ' Header discount, VAT and WHT in home currency; a header discount of 12.50 at rate 4
        ' gives 50.
        Dim TGD = ToDouble(ToDouble(T_DISC.T_1.Text.Trim, P_DEC_AMT_FOR) * R1, P_DEC_AMT_FUN)
        Dim TGV = ToDouble(ToDouble(T_VAT.T_1.Text.Trim, P_DEC_AMT_FOR) * R1, P_DEC_AMT_FUN)
        Dim TGH = ToDouble(ToDouble(T_WHT.T_1.Text.Trim, P_DEC_AMT_FOR) * R1, P_DEC_AMT_FUN)
        ' Only "Purchase Inventory" adds rows; for any other type the table stays empty, the
        ' last-row steps do nothing, the stored lines are deleted and nothing is inserted.
        Select Case C_TYPE.Text.Trim
            Case ("Purchase Inventory")
                ' Each line in the column order of the purchase lines with its own discount in home
                ' currency, VAT and WHT at the header rates; what the rounding of the lines leaves of
                ' the header discount, and the header VAT and WHT in home currency go to the last line below.
                DGV.Rows.Cast(Of DataGridViewRow).Where(Function(F2) Not F2.IsNewRow AndAlso NullOK(F2.Cells(0).Value) <> "").ToList.ForEach(Sub(F)
                                                                                                                             ' The tax base is the line amount, less its discount
                                                                                                                             ' unless Tax_Bf_Disc is set; an amount of 100 with
                                                                                                                             ' 10 discount at a 10% VAT rate gives a VAT of 9, or
                                                                                                                             ' 10 when Tax_Bf_Disc is set.
                                                                                                                             Dim Base As Double = ToDouble(F.Cells(8).Value, P_DEC_AMT_FOR) - If(Tax_Bf_Disc, 0, ToDouble(F.Cells(10).Value, P_DEC_AMT_FOR))
                                                                                                                             ' TXT_HIDE(1) holds the VAT rate and column 13 says
                                                                                                                             ' whether the line carries VAT; TXT_HIDE(2) and
                                                                                                                             ' column 14 do the same for WHT.
                                                                                                                             Dim Vat As Double = If(ToBoolean(F.Cells(13).Value), ToDouble(Base * ToDouble(TXT_HIDE(1).Text, P_DEC_PER_SYS) / 100, P_DEC_AMT_FOR), 0)
                                                                                                                             Dim Wht As Double = If(ToBoolean(F.Cells(14).Value), ToDouble(Base * ToDouble(TXT_HIDE(2).Text, P_DEC_PER_SYS) / 100, P_DEC_AMT_FOR), 0)
                                                                                                                             Dim AmtFun As Double = ToDouble(ToDouble(F.Cells(8).Value, P_DEC_AMT_FOR) * R1, P_DEC_AMT_FUN)
                                                                                                                             ' Each line's home discount is taken off TGD, so TGD
                                                                                                                             ' ends as the part of the header discount the lines
                                                                                                                             ' did not carry; a header discount of 20 with lines
                                                                                                                             ' carrying 8 and 10 leaves 2.
                                                                                                                             Dim DisFun As Double = ToDouble(ToDouble(F.Cells(10).Value, P_DEC_AMT_FOR) * R1, P_DEC_AMT_FUN) : TGD = ToDouble(TGD - DisFun, P_DEC_AMT_FUN)
                                                                                                                             ' Values go in by position, so their order must
                                                                                                                             ' match the column order of Ds.Tables(0); the line
                                                                                                                             ' number is the grid row index plus 1, and the home
                                                                                                                             ' tax amounts start at 0.
                                                                                                                             Ds.Tables(0).Rows.Add(Num, "Purchase Inventory", F.Index + 1, F.Cells(0).Value, F.Cells(2).Value, F.Cells(3).Value, F.Cells(4).Value, F.Cells(5).Value,
                                                                                                                                 ToDouble(F.Cells(6).Value, P_DEC_QTY_FUN), ToDouble(F.Cells(7).Value, P_DEC_COST_FOR), ToDouble(F.Cells(8).Value, P_DEC_AMT_FOR), ToDouble(F.Cells(9).Value, P_DEC_PER_SYS), ToDouble(F.Cells(10).Value, P_DEC_AMT_FOR),
                                                                                                                                 If(Vat = 0, 0, ToDouble(TXT_HIDE(1).Text, P_DEC_PER_SYS)), Vat, If(Wht = 0, 0, ToDouble(TXT_HIDE(2).Text, P_DEC_PER_SYS)), Wht, ToDouble(F.Cells(11).Value, P_DEC_AMT_FOR),
                                                                                                                                 ToDouble(F.Cells(12).Value, P_DEC_QTY_FUN), ToBoolean(F.Cells(13).Value), ToBoolean(F.Cells(14).Value), ToInt(F.Cells("Line").Value), NullOK(F.Cells("Num").Value),
                                                                                                                                 ToDouble(F.Cells(17).Value, P_DEC_QTY_FUN), ToDouble(F.Cells(18).Value, P_DEC_QTY_FUN), ToDouble(ToDouble(F.Cells(7).Value, P_DEC_COST_FOR) * R1, P_DEC_COST_FUN), AmtFun, DisFun, 0, 0, AmtFun - DisFun,
                                                                                                                                 ToDouble(F.Cells("Lot").Value, 0), "AP-IN", NullOK(F.Cells(22).Value), ToDouble(F.Cells(23).Value, 0), ToDouble(F.Cells(24).Value, 0), 0)
                                                                                                                         End Sub)
        End Select
        '-(ITEM AMOUNT)______________________________________________________________________
        If TGD <> 0 Then 'Add Discount to last row
            ' What the lines' rounding leaves of the header discount goes to the last row, and that
            ' row's net is recalculated. If no row matches, it is not applied.
            Dim Drow = DirectCast(Ds.Tables(0).Rows.Cast(Of DataRow).LastOrDefault, DataRow)
            If Not IsNothing(Drow) Then
                ' With a home subtotal of 500, a line discount of 20 and a TGD of 2, the last row
                ' gets a discount of 22 and a net of 478; a negative TGD lowers the discount.
                Drow.Item("dou_fundisdol") = ToDouble(Drow.Item("dou_fundisdol") + TGD, P_DEC_AMT_FUN)
                Drow.Item("dou_funnet") = ToDouble(Drow.Item("dou_funsub") - Drow.Item("dou_fundisdol"), P_DEC_AMT_FUN)
            End If
        End If

        '-(TAX)______________________________________________________________________________
        If TGV <> 0 Then 'Add VAT
            ' Header VAT is added to the last row. Net amounts are not changed here.
            Dim Drow1 = DirectCast(Ds.Tables(0).Rows.Cast(Of DataRow).LastOrDefault, DataRow)
            ' The lines' home VAT starts at 0, so the last row carries the whole header VAT; a VAT
            ' of 15 at rate 2 puts 30 there.
            If Not IsNothing(Drow1) Then Drow1.Item("dou_funtaxdol") = ToDouble(Drow1.Item("dou_funtaxdol") + TGV, P_DEC_AMT_FUN)
        End If
        If TGH <> 0 Then 'Add WHT
            ' Withholding tax is placed the same way, on the last row.
            Dim Drow2 = DirectCast(Ds.Tables(0).Rows.Cast(Of DataRow).LastOrDefault, DataRow)
            ' dou_funtaxdol1 holds the withholding amount, just as dou_funtaxdol holds VAT.
            If Not IsNothing(Drow2) Then Drow2.Item("dou_funtaxdol1") = ToDouble(Drow2.Item("dou_funtaxdol1") + TGH, P_DEC_AMT_FUN)
        End If

        '-(DELETE BEFORE INSERT)______________________________________________________________________________
        DeleteTable("dorvolio_ap_ret_det", "var_id", "=", Num)
        '-(INSERT TO DETAIL TABLE)___________________________________________________________________________________________________
        Dim DBC As New MySqlCommandBuilder(Da(0))
        ' Every row here is new, so the command builder's insert command writes each line after
        ' the delete above has removed the stored ones; saving again therefore replaces the lines
        ' instead of adding copies.
        Da(0).Update(Ds.Tables(0))
    End Sub
End Class
