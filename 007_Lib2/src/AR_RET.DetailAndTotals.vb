' Handles the detail lines and totals of a receivable return form. Grid edits go through
' Calculate_Detail to Calculate_Master, and Calculate_Tax fills the VAT and ST boxes before also
' calling Calculate_Master. On save, Insert_Detail rebuilds the form's Ds.Tables(0) from the grid,
' moves leftover home-currency rounding onto the last row, deletes the stored detail rows for the
' id and writes the table through Da(0). Paging runs a MOVE_* call, then Pagination, which reloads
' lines through Load_Press, sets the menus from the status and recomputes the totals. These
' methods share the grid DGV, the T_ total boxes and the TXT_HIDE percentage boxes.
Imports System.Data
Imports MySql.Data.MySqlClient
Imports CustomClass.CustomModule

Partial Public Class AR_RET
    Inherits System.Windows.Forms.Form

    Public Sub Insert_Detail(ByVal Num As String)
        ' Only the rows added below remain in the table, so each save writes the grid as it
        ' stands.
        Ds.Tables(0).Rows.Clear()
        ' Each line is written by DetailState.DetailWriter.AddReturnRow in the column order of the detail table; the
        ' last VAT and ST lines take what is left of the header VAT and ST, and what the rounding
        ' of the lines leaves of the home discount, VAT and ST goes to the last line.
        Dim Lines As List(Of DataGridViewRow) = (From X As DataGridViewRow In DGV.Rows Where Not X.IsNewRow AndAlso NullOK(X.Cells("Item Id").Value) <> "").ToList
        ' A rate of zero or less becomes 1, so home amounts equal foreign ones; at rate 3.5 a
        ' header discount of 10.00 starts DiscFunLeft at 35.00.
        Dim T_GEN_RAT As Double = If(ToDoubleNoRound(T_RATE1.Text.Trim) <= 0, 1, ToDoubleNoRound(T_RATE1.Text.Trim))
        ' The filtered lines skip the new row and rows without an Item Id. LastVatRow and
        ' LastWhtRow are Nothing when no kept line is ticked. Each Fun amount is the header
        ' foreign amount times the rate, rounded to home decimals.
        Dim S As New DetailState With {.Owner = Me, .Num = Num, .Rate = T_GEN_RAT,
                              .VatLeft = ToDouble(T_VAT.T_1.Text.Trim, P_DEC_AMT_FOR), .WhtLeft = ToDouble(T_WHT.T_1.Text.Trim, P_DEC_AMT_FOR),
                              .LastVatRow = Lines.LastOrDefault(Function(R) ToBoolean(R.Cells("VAT").Value)),
                              .LastWhtRow = Lines.LastOrDefault(Function(R) ToBoolean(R.Cells("WHT").Value)),
                              .DiscFunLeft = ToDouble(ToDouble(T_DISC.T_1.Text.Trim, P_DEC_AMT_FOR) * T_GEN_RAT, P_DEC_AMT_FUN),
                              .VatFunLeft = ToDouble(ToDouble(T_VAT.T_1.Text.Trim, P_DEC_AMT_FOR) * T_GEN_RAT, P_DEC_AMT_FUN),
                              .WhtFunLeft = ToDouble(ToDouble(T_WHT.T_1.Text.Trim, P_DEC_AMT_FOR) * T_GEN_RAT, P_DEC_AMT_FUN)}
        ' LastLine is the highest Line value among the kept rows, or 0 when there are none; for
        ' lines numbered 1, 2 and 5 it is 5.
        Dim Z As New DetailState.DetailWriter With {.State = S, .LastLine = CInt(Lines.Select(Function(R) ToDouble(R.Cells("Line").Value, 0)).DefaultIfEmpty(0).Max)}
        Lines.ForEach(AddressOf Z.AddReturnRow)
        ' If the lines' home discounts round to 29.99 of 30.00, the 0.01 left over is added to the
        ' last row here. With no rows nothing is adjusted.
        Dim DR As DataRow = Ds.Tables(0).Rows.Cast(Of DataRow).LastOrDefault
        If Not IsNothing(DR) Then
            DR.Item("dou_fundisdol") = ToDouble(DR.Item("dou_fundisdol") + S.DiscFunLeft, P_DEC_AMT_FUN)
            DR.Item("dou_funtaxdol") = ToDouble(DR.Item("dou_funtaxdol") + S.VatFunLeft, P_DEC_AMT_FUN)
            DR.Item("dou_funtaxdol1") = ToDouble(DR.Item("dou_funtaxdol1") + S.WhtFunLeft, P_DEC_AMT_FUN)
            ' Net is recomputed from the adjusted discount; it does not include VAT or ST.
            DR.Item("dou_funnet") = ToDouble(DR.Item("dou_funsub") - DR.Item("dou_fundisdol"), P_DEC_AMT_FUN)
        End If

        ' Rows.Clear removes rows without marking them deleted, so Update issues no deletes. The
        ' stored rows are removed here first, and the Update below then inserts the new ones.
        DeleteTable("dorvolio_ar_ret_det", "var_id", "=", Num)
        ' Constructing the builder attaches generated insert, update and delete commands to Da(0);
        ' the variable is not read again.
        Dim Cmd As New MySqlCommandBuilder(Da(0))
        Da(0).Update(Ds.Tables(0))
    End Sub
    Public Sub Pagination(ByVal Num As String, ByVal Type As String)
        ' Nothing is loaded when the document id is not in dorvolio_ar_ret.
        If Exist("dorvolio_ar_ret", "var_id", New Object() {"var_id", "=", Num}, New String() {}, False) Then
            ' Only the first column, var_poid, is used next, and rows where it is empty are
            ' dropped.
            Dim DT As DataTable = GetTable("dorvolio_ar_ret_det", "var_poid", "int_poline", New Object() {"var_id", "=", Num}, Nothing, "var_poid")
            Dim Ls As List(Of String) = DT.Rows.Cast(Of DataRow).Where(Function(X) X.Item(0) <> "").Select(Function(X) CStr(X.Item(0))).ToList
            ' With an empty id list, Load_Press leaves the grid as it was.
            Call Load_Press(Ls)
            M_SAVE.Tag = "SAVE"
            BTN_GRID.Visible = False
            Call Enable(True)

            ' The hidden boxes hold the discount, VAT and ST percentages, shown rounded, e.g.
            ' "Disc. (5%)".
            L_DISC.Text = "Disc. (" & CStr(ToDouble(TXT_HIDE(0).Text.Trim, P_DEC_PER)) & "%)"
            L_VAT.Text = "VAT (" & CStr(ToDouble(TXT_HIDE(1).Text.Trim, P_DEC_PER)) & "%)"
            L_WHT.Text = "ST (" & CStr(ToDouble(TXT_HIDE(2).Text.Trim, P_DEC_PER)) & "%)"

            ' The amount already paid against this return comes from the database function, keyed
            ' by type AR-RET and the id.
            Dim TT_APP As Double = ToDouble(GetFunction("DORVOLIO_FUN_AP_PY_PAID", "P1", "AR-RET", "P2", T_ID.Text.Trim, "P3", P_DEC_AMT_FOR), P_DEC_AMT_FOR)
            T_PAID.T_1.Text = ToDoubleFormat(TT_APP, P_DEC_AMT_FOR)

            Call MyCurrency(3)
            Call MyStatus()

            ' A deleted return shows no lines, so Calculate_Master gives zero subtotal and
            ' discount and a total of VAT plus ST.
            If L_STATUS.Text = "Deleted" Then
                DGV.Rows.Clear()
            End If
            Call Calculate_Master()
            MyAttachFile("AR_RET\" & T_ID.Text.Trim, L_STATUS.Text.Trim, Me.M_ATTACH)
        End If
    End Sub
    ''' <summary>
    ''' Every listed menu is disabled first. Any status other than OPEN or POSTED (compared
    ''' case-insensitively) leaves them all disabled. Save and delete are open only while OPEN, and
    ''' M_T and M_ACTION_2 only once POSTED.
    ''' </summary>
    Public Sub MyStatus()
        EnableCtrl(False, M_SAVE, M_DELETE, M_T, M_PUR, M_PRINT, M_ACTION, M_ACTION_1, M_ACTION_2, M_VIEW, M_ATTACH, M_GEN)
        Select Case L_STATUS.Text.ToUpper
            Case "OPEN"
                EnableCtrl(True, M_SAVE, M_DELETE, M_PUR, M_ACTION, M_ACTION_1, M_PRINT, M_ATTACH, M_GEN)
                M_ACTION_1.Text = "Post"
                M_ACTION_1.Tag = "POST"
            Case "POSTED"
                EnableCtrl(True, M_T, M_PUR, M_ACTION, M_ACTION_1, M_ACTION_2, M_PRINT, M_VIEW, M_ATTACH, M_GEN)
                M_ACTION_1.Text = "Repost"
                M_ACTION_1.Tag = "RE-POST"
        End Select
    End Sub
    ''' <summary>
    ''' Returns True when the database function reports where the return or customer is used, after
    ''' telling the user. Callers should stop on True. DEL = 1 selects the delete wording.
    ''' </summary>
    Public Function MyEditVendor(Optional ByVal DEL As Integer = 0) As Boolean
        Dim STR As String = GetFunction("DORVOLIO_FUN_EDIT_VEN_CUS", "P1", "AR-RET", "P2", T_ID.Text.Trim, "P3", T_CUS.Text.Trim, "P4", DEL)
        If STR <> "" Then
            If DEL = 1 Then
                MsgBox("You cannot delete posted transaction because it used in:" & vbNewLine & STR, MsgBoxStyle.Exclamation, AppMsg)
            Else
                MsgBox("You cannot change customer because it used in:" & vbNewLine & STR, MsgBoxStyle.Exclamation, AppMsg)
            End If
            Return True
        End If
        Return False
    End Function
    Public Sub Load_Press(ByVal Ls As List(Of String))
        Try
            ' This local Ds hides the form's Ds. The ids are sent as a quoted list joined by
            ' commas; the return id ends in ";" to get the return's own lines.
            Dim Ds As DataSet = GetProcedure("DORVOLIO_PRO_LOAD_ORDER", "P1", "AR-RET", "P2", "'" & String.Join("','", Ls) & "'", "P3", T_ID.Text.Trim & ";", "P4", T_CUR.Text.Trim)
            ' With no ids, the procedure still runs but the grid and T_SA are left untouched.
            If Ls.Count > 0 Then
                DGV.Rows.Clear()
                Ds.Tables(1).Rows.Cast(Of DataRow).ToList.ForEach(AddressOf Load_New)
                T_SA.Text = ""
                ' T_SA is blanked first, so an empty third result table leaves it empty.
                If Ds.Tables(2).Rows.Count > 0 Then T_SA.Text = Ds.Tables(2)(0)(0)

                Call Calculate_Master()
            End If
        Catch ex As Exception
            ' Any failure only shows the message, so the grid may be left partly filled.
            Loading_Message(MSG_TYPE.ERROR_MSG, MSG_KEY.NONE, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Only "General Item Sale" recalculates a line. Column 6 is rounded as a quantity, 7 as a
    ''' cost, 8 as the amount, 9 as the discount percent, 10 as the discount amount and 11 as the
    ''' net. For quantity 4 at 2.50 the amount is 10.00; typing 12 in column 8 sets the unit cost to
    ''' 3.00.
    ''' </summary>
    Public Sub Calculate_Detail(ByVal ColInd As Integer, ByVal RowInd As Integer)
        Dim DG As DataGridViewRow = DGV.Rows(RowInd)
        If Not DG.IsNewRow Then
            Select Case C_TYPE.Text.Trim
                Case "General Item Sale"
                    Dim DP As Double = ToDouble(DG.Cells(6).Value, P_DEC_QTY_FUN)
                    Dim UC As Double = ToDouble(DG.Cells(7).Value, P_DEC_COST_FOR)
                    Dim CO As Double = ToDouble(DP * UC, P_DEC_AMT_FOR)
                    If ColInd = 8 Then
                        ' A zero quantity leaves the unit cost as it was instead of dividing by
                        ' zero.
                        If DP <> 0 Then DG.Cells(7).Value = ToDouble(ToDouble(DG.Cells(8).Value, P_DEC_AMT_FOR) / DP, P_DEC_COST_FOR)
                        CO = ToDouble(DG.Cells(8).Value, P_DEC_AMT_FOR)
                    Else
                        DG.Cells(8).Value = CO
                    End If
                    Dim DSC As Double = 0
                    ' The Double is read as a Boolean, so a zero amount skips the discount and
                    ' clears column 10, leaving the percent untouched.
                    If CO Then
                        If ColInd = 10 Then
                            ' Typing 1.50 as discount on 10.00 gives 15 percent, while typing 15
                            ' percent gives 1.50; either way the net is 8.50.
                            DG.Cells(9).Value = ToDouble(ToDouble(DG.Cells(10).Value, P_DEC_AMT_FOR) * 100 / CO, CustomClass.CustomModule.P_DEC_PER_SYS)
                            DSC = ToDouble(DG.Cells(10).Value, P_DEC_AMT_FOR)
                        Else
                            DSC = ToDouble(ToDouble(DG.Cells(9).Value, CustomClass.CustomModule.P_DEC_PER_SYS) / 100 * CO, P_DEC_AMT_FOR)
                            DG.Cells(10).Value = DSC
                        End If
                    Else
                        DG.Cells(10).Value = 0.0
                    End If
                    DG.Cells(11).Value = ToDouble(CO - DSC, P_DEC_AMT_FOR)
            End Select
            Call Calculate_Master()
        End If
    End Sub

    ''' <summary>
    ''' The header discount DisPer (DisDol in all) spread over the lines by DiscountSpread.ApplyDiscount, the
    ''' last line taking what is left; items in DT (no discount) get none.
    ''' </summary>
    Public Sub Calculate_Detail_Again_Disc(ByVal Type As String, ByVal DisPer As Double, ByVal DisDol As Double, ByVal DT As DataTable)
        ' Unlike Insert_Detail, RowList keeps rows without an Item Id and drops only the new row.
        Dim A As New DiscountSpread With {.DiscPercent = DisPer, .DiscRemaining = DisDol, .ExcludedItems = DT, .SaleType = Type, .Owner = Me,
                              .RowList = (From R As DataGridViewRow In DGV.Rows Where Not R.IsNewRow).ToList}
        A.RowList.ForEach(AddressOf A.ApplyDiscount)
    End Sub

    ''' <summary>
    ''' For types other than "General Item Sale", the subtotal and discount are 0.
    ''' </summary>
    Public Sub Calculate_Master()
        Dim TT_DISC As Double
        Dim TT_SUB As Double
        Select Case C_TYPE.Text.Trim
            Case "General Item Sale"
                Dim B As New AmountAndDiscSums With {.Owner = Me}
                DGV.Rows.Cast(Of DataGridViewRow).Where(Function(X) Not X.IsNewRow).ToList.ForEach(AddressOf B.SumRow)
                TT_SUB = B.TotalAmount
                TT_DISC = B.TotalDisc
        End Select
        T_SUB.T_1.Text = ToDoubleFormat(TT_SUB, P_DEC_AMT_FOR)
        T_DISC.T_1.Text = ToDoubleFormat(TT_DISC, P_DEC_AMT_FOR)
        ' VAT and ST are taken as they stand, only reformatted; Calculate_Tax is what sets them.
        T_VAT.T_1.Text = ToDoubleFormat(T_VAT.T_1.Text.Trim, P_DEC_AMT_FOR)
        T_WHT.T_1.Text = ToDoubleFormat(T_WHT.T_1.Text.Trim, P_DEC_AMT_FOR)
        ' Subtotal 100, discount 10, VAT 13.50 and ST 0 give a total of 103.50.
        Dim TT_TOTAL As Double = ToDouble(TT_SUB - TT_DISC + ToDouble(T_VAT.T_1.Text.Trim, P_DEC_AMT_FOR) + ToDouble(T_WHT.T_1.Text.Trim, P_DEC_AMT_FOR), P_DEC_AMT_FOR)
        ' A rate of zero or less is treated as 1, the same as when the return is saved.
        Me.T_TOTAL_FUN.T_1.Text = ToDoubleFormat(TT_TOTAL * If(ToDoubleNoRound(T_RATE1.Text.Trim) <= 0, 1, ToDoubleNoRound(T_RATE1.Text.Trim)), P_DEC_AMT_FUN)
        T_TOTAL.T_1.Text = ToDoubleFormat(TT_TOTAL, P_DEC_AMT_FOR)
        T_PAID.T_1.Text = ToDoubleFormat(T_PAID.T_1.Text.Trim, P_DEC_AMT_FOR)
        ' The balance is the total less the paid amount loaded by Pagination.
        T_BAL.T_1.Text = ToDoubleFormat(TT_TOTAL - ToDouble(T_PAID.T_1.Text.Trim, P_DEC_AMT_FOR), P_DEC_AMT_FOR)
    End Sub

    Public Sub Calculate_Tax()
        Dim T_TOTAL_TXT_ALL As Double = 0, T_TOTAL_TXT1_ALL As Double = 0, T_TOTAL_TXT As Double = 0, T_TOTAL_TXT1 As Double = 0
        ' The VAT base is what the lines ticked VAT are taxed on, the ST base the same for the
        ' lines ticked ST.
        T_TOTAL_TXT_ALL = TaxBase("VAT")
        T_TOTAL_TXT1_ALL = TaxBase("WHT")

        ' ST is worked out first because the VAT below is charged on its base plus the ST.
        T_TOTAL_TXT1 = ToDouble(T_TOTAL_TXT1_ALL * (ToDouble(TXT_HIDE(2).Text.Trim, CustomClass.CustomModule.P_DEC_PER_SYS) / 100), P_DEC_AMT_FOR)
        ' For a VAT base of 100, an ST base of 100, ST at 5% and VAT at 13%: ST is 5.00 and VAT is
        ' 105 × 13% = 13.65. A VAT base of zero or less gives no VAT.
        T_TOTAL_TXT = ToDouble(If(T_TOTAL_TXT_ALL > 0, (T_TOTAL_TXT_ALL + T_TOTAL_TXT1) * (ToDouble(TXT_HIDE(1).Text.Trim, CustomClass.CustomModule.P_DEC_PER_SYS) / 100), 0), P_DEC_AMT_FOR)

        T_VAT.T_1.Text = ToDoubleFormat(T_TOTAL_TXT, P_DEC_AMT_FOR)
        T_WHT.T_1.Text = ToDoubleFormat(T_TOTAL_TXT1, P_DEC_AMT_FOR)
        Call Calculate_Master()
    End Sub
    ''' <summary>
    ''' Any sender other than B_F, B_P or B_N moves to the last record. Pagination then reads T_ID
    ''' after the move, and failures in either step are shown as a message.
    ''' </summary>
    Public Sub Pagination_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles B_L.Click, B_F.Click, B_P.Click, B_N.Click
        Try
            If sender Is B_F Then
                Call MOVE_F(Me.TableName, Me.Field, Me.OrderBy, OFFSET.AR_RET, Me.Ctr, Me.Cond, 0)
            ElseIf sender Is B_P Then
                Call MOVE_P(Me.TableName, Me.Field, Me.OrderBy, OFFSET.AR_RET, Me.Ctr, Me.Cond, 0)
            ElseIf sender Is B_N Then
                Call MOVE_N(Me.TableName, Me.Field, Me.OrderBy, OFFSET.AR_RET, Me.Ctr, Me.Cond, 0)
            Else
                Call MOVE_L(Me.TableName, Me.Field, Me.OrderBy, OFFSET.AR_RET, Me.Ctr, Me.Cond, 0)
            End If
            Call Pagination(T_ID.Text.Trim, C_TYPE.Text.Trim)
        Catch ex As Exception
            Loading_Message(MSG_TYPE.ERROR_MSG, MSG_KEY.NONE, ex.Message)
        End Try
    End Sub

    Public Sub Menu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles M_NEW.Click, M_DELETE.Click, M_CLOSE.Click, M_VIEW.Click, M_PRINT.Click, M_SAVE.Click, M_ACTION_1.Click, M_ACTION_2.Click, M_ATTACH.Click, M_PUR.Click, M_GEN.Click, M_T1.Click
        If sender Is M_NEW Then
            Call Click_New()
        ElseIf sender Is M_SAVE Then
            Call Click_Save()
        ElseIf sender Is M_DELETE Then
            Call Click_Delete()
        ElseIf sender Is M_PRINT Then
            Call Click_Preview()
        ElseIf sender Is M_T1 Then
            Call Click_Transaction(sender)
        ElseIf sender Is M_ACTION_1 Then
            Call Click_Post()
        ElseIf sender Is M_ACTION_2 Then
            Call Click_Post_Delete()
        ElseIf sender Is M_VIEW Then
            Call Click_View()
        ElseIf sender Is M_GEN Then
            Call Click_PO()
        ElseIf sender Is M_PUR Then
            Call Click_Apply()
        ElseIf sender Is M_ATTACH Then
            ' The upload dialog gets the form key and the id. Once it closes, the attach menu is
            ' refreshed with the same path Pagination uses.
            Dim F As MT.MT_UPLOAD = New MT.MT_UPLOAD
            With F
                .Param.Add("AR_RET")
                .Param.Add(T_ID.Text.Trim)
                .ShowDialog()
                MyAttachFile("AR_RET\" & T_ID.Text.Trim, L_STATUS.Text.Trim, M_ATTACH)
            End With
        ElseIf sender Is M_CLOSE Then
            Close()
        End If
    End Sub

    Public Sub ComboBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles C_TYPE.SelectedIndexChanged
        If sender Is C_TYPE Then
            ' Calculate_Detail reads fixed column indexes 6 to 11, so it depends on the layout
            ' applied here for AR-RET and the chosen type.
            CustomClass.CustomModule.GridProperty("AR-RET", TryCast(sender, ComboBox).Text.Trim, DGV)
            DGV.Columns.Cast(Of DataGridViewColumn).ToList.ForEach(Sub(X)
                                                                       ' Each column's Tag records its index as it stands
                                                                       ' after the layout is applied.
                                                                       X.Tag = X.Index
                                                                   End Sub)
            If Not IsNothing(DGV.Columns("WHT")) Then DGV.Columns("WHT").HeaderText = "ST"
        End If
    End Sub
End Class
