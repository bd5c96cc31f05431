' Loads a stored return document into the form and keeps its grid lines and money totals
' consistent. Pagination checks that the id exists, takes the purchase-order ids from its detail
' lines and hands them to Load_Press to refill the grid. It then sets the rate labels, the paid
' amount, the menu state and the totals. Calculate_Detail recomputes one edited row and
' Calculate_Tax derives VAT and WHT from ticked rows; both finish in Calculate_Master, which
' rebuilds every total text box. Column positions depend on C_TYPE: inventory and costing rows
' keep gross in column 8 and discount in 9 and 10, GL rows keep gross in 4 and discount in 5 and
' 6.
Imports CustomClass.CustomModule


Partial Public Class AP_RET
    Inherits System.Windows.Forms.Form

    Private WithEvents BTN_GRID As System.Windows.Forms.Button

#Region "Pagination"


#End Region

    Sub Pagination(ByVal Num As String, ByVal Type As String)
        ' An id not found in dorvolio_ap_ret leaves the form as it was.
        If Exist("dorvolio_ap_ret", "var_id", {"var_id", "=", Num}, New String() {}, False) Then
            Dim DtPoid As DataTable
            Dim lsPoid As List(Of String)

            ' The detail lines of this id supply the purchase-order ids that Load_Press uses to
            ' rebuild the grid.
            DtPoid = GetTable("dorvolio_ap_ret_det", "var_poid", "int_poline", {"var_id", "=", Num}, Nothing, "var_poid")
            ' Blank or null ids are dropped. If none remain, Load_Press still runs the procedure
            ' but leaves the grid rows as they are.
            lsPoid = DtPoid.Rows.Cast(Of DataRow)().Where(Function(n) Not String.IsNullOrEmpty(n.Item("var_poid"))).Select(Function(n) n.Item("var_poid").ToString).ToList

            Load_Press(lsPoid)

            M_SAVE.Tag = "SAVE"
            BTN_GRID.Visible = False
            Enable(True)
            ' The three hidden text boxes hold the discount, VAT and WHT rates as percentages. For
            ' example, "7" shows as "VAT (7%)". The same VAT and WHT boxes feed Calculate_Tax.
            L_DISC.Text = "Disc. (" & CustomClass.CustomModule.ToDouble(TXT_HIDE(0).Text.Trim, P_DEC_PER) & "%)"
            L_VAT.Text = "VAT (" & CustomClass.CustomModule.ToDouble(TXT_HIDE(1).Text.Trim, P_DEC_PER) & "%)"
            L_WHT.Text = "WHT (" & CustomClass.CustomModule.ToDouble(TXT_HIDE(2).Text.Trim, P_DEC_PER) & "%)"

            ' The amount already paid against this id is fetched from the database and rounded to
            ' foreign-amount decimals. It must be written to T_PAID before Calculate_Master runs,
            ' because that method subtracts T_PAID to get the balance.
            Dim dBalance As Double = CustomClass.CustomModule.ToDouble(
                GetFunction("DORVOLIO_FUN_AP_PY_PAID", {"P1", "AP-RET", "P2", T_ID.Text.Trim, "P3", P_DEC_AMT_FOR}), P_DEC_AMT_FOR)
            T_PAID.T_1.Text = CustomClass.CustomModule.ToDoubleFormat(dBalance, P_DEC_AMT_FOR)

            MyCurrency(3)
            MyStatus()

            ' A deleted document shows an empty grid, so Calculate_Master sums no rows. Subtotal
            ' and discount become 0, and the total reduces to the VAT minus the WHT still held in
            ' their boxes.
            If L_STATUS.Text = "Deleted" Then
                DGV.Rows.Clear()
            End If
            Calculate_Master()

            ' Refreshes the attachment menu from the folder for this id and the current status.
            CustomClass.CustomModule.MyAttachFile("AP_RET\" & T_ID.Text.Trim, L_STATUS.Text.Trim, M_ATTACH)
        End If
    End Sub

    ''' <summary>
    ''' Everything in the list is disabled first and only the items for the current status are
    ''' re-enabled. A status other than OPEN or POSTED, such as Deleted, leaves them all disabled.
    ''' M_ACTION_1 serves as both Post and Repost, and its Tag tells the handler which one applies.
    ''' </summary>
    Sub MyStatus()
        EnableCtrl(False, M_SAVE, M_DELETE, M_T, M_PUR,
                   M_PRINT, M_ACTION, M_ACTION_1, M_ACTION_2, M_VIEW, M_ATTACH, M_GEN)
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
    ''' Returns True when the change is blocked. The database function returns the documents that
    ''' use this one, and an empty string means nothing depends on it. DEL = 1 chooses the delete
    ''' wording instead of the vendor-change wording.
    ''' </summary>
    Function MyEditVendor(Optional ByVal DEL As Integer = 0) As Boolean
        Dim s As String
        s = GetFunction("DORVOLIO_FUN_EDIT_VEN_CUS", {"P1", "AP-RET", "P2", T_ID.Text.Trim, "P3", T_VEN.Text.Trim, "P4", DEL})
        If s <> "" Then
            If DEL = 1 Then
                MsgBox("You cannot delete posted transaction because it used in:" & vbNewLine & s, vbExclamation + vbOKOnly, AppMsg)
            Else
                MsgBox("You cannot change vendor because used in:" & vbNewLine & s, vbExclamation + vbOKOnly, AppMsg)
            End If
            Return True
        End If

        Return False
    End Function

#Region "Load"

    Sub Load_Press(ByVal Ls As List(Of String))
        Dim Ds As DataSet
        Try
            ' The ids are passed as one quoted list, so {"A","B"} becomes 'A','B'. P3 joins the
            ' document id and UID with a semicolon.
            Ds = GetProcedure("DORVOLIO_PRO_LOAD_ORDER", {"P1", "AP-IN", "P2",
                                                     "'" & String.Join("','", Ls) & "'", "P3", T_ID.Text.Trim & ";" & UID, "P4", T_CUR.Text.Trim})
            ' Only the second table of the result is read. Any exception, including a result with
            ' fewer than two tables, is reported as a message and not thrown.
            If Ls.Count > 0 Then
                DGV.Rows.Clear()
                Ds.Tables(1).Rows.Cast(Of DataRow).ToList.ForEach(Sub(r)
                                                                      AddRowDGV(Ds.Tables(1), DGV, r)
                                                                  End Sub)
                Calculate_Master()
            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.MSG_ERROR, MSG_KEY.ERR_EXCEPTION, {ex.Message})
        End Try

    End Sub

#End Region

#Region "Calculate DGV"

    ''' <summary>
    ''' Which column was edited decides the direction of each calculation. For inventory, gross is
    ''' qty × cost, but editing the amount in column 8 derives cost instead. For example, qty 4 and
    ''' amount 100 give cost 25 and gross 100. Editing the discount amount (10) derives the percent:
    ''' 10 on 100 gives 10%. Editing anything else derives the amount from the percent: 5% gives 5.
    ''' Either way the net in column 11 is gross minus discount. The new-row placeholder is skipped.
    ''' </summary>
    Sub Calculate_Detail(ByVal ColInd As Integer, ByVal RowInd As Integer)
        Dim R As DataGridViewRow = DGV.Rows(RowInd)
        If Not R.IsNewRow Then
            Select Case C_TYPE.Text.Trim
                Case "Purchase Inventory"
                    Dim Qty, Cost, Gross, DiscPer, DiscAmt As Double
                    Qty = ToDouble(R.Cells(6).Value, P_DEC_QTY_FUN)
                    Cost = ToDouble(R.Cells(7).Value, P_DEC_COST_FOR)
                    Gross = ToDouble(Qty * Cost, P_DEC_AMT_FOR)

                    If ColInd = 8 Then
                        ' A zero quantity leaves cost unchanged, which avoids a division by zero.
                        If Qty <> 0 Then R.Cells(7).Value = ToDouble(ToDouble(R.Cells(8).Value, P_DEC_AMT_FOR) / Qty, P_DEC_COST_FOR)
                        Gross = ToDouble(R.Cells(8).Value, P_DEC_AMT_FOR)
                    Else
                        R.Cells(8).Value = Gross
                    End If

                    DiscAmt = 0
                    ' With zero gross the discount amount is forced to 0 while the percent cell
                    ' keeps its value.
                    If Gross <> 0 Then
                        If ColInd = 10 Then
                            R.Cells(9).Value = ToDouble(ToDouble(R.Cells(10).Value, P_DEC_AMT_FOR) * 100 / Gross, P_DEC_PER_SYS)
                            DiscAmt = ToDouble(R.Cells(10).Value, P_DEC_AMT_FOR)
                        Else
                            DiscAmt = ToDouble(ToDouble(R.Cells(9).Value, P_DEC_PER_SYS) / 100 * Gross, P_DEC_AMT_FOR)
                            R.Cells(10).Value = DiscAmt
                        End If
                    Else
                        R.Cells(10).Value = 0.0
                    End If

                    R.Cells(11).Value = ToDouble(Gross - DiscAmt, P_DEC_AMT_FOR)
                ' For costing rows the gross is typed directly into column 8. Vat stays 0, so the
                ' net is just gross minus discount.
                Case "Additional Costing"
                    Dim Gross, DiscPer, DiscAmt, Vat As Double
                    Gross = ToDouble(R.Cells(8).Value, P_DEC_AMT_FOR)


                    DiscAmt = 0
                    Vat = 0


                    If Gross <> 0 Then
                        If ColInd = 10 Then
                            R.Cells(9).Value = ToDouble(ToDouble(R.Cells(10).Value, P_DEC_AMT_FOR) * 100 / Gross, P_DEC_PER_SYS)
                            DiscAmt = ToDouble(R.Cells(10).Value, P_DEC_AMT_FOR)
                        Else
                            DiscAmt = ToDouble(ToDouble(R.Cells(9).Value, P_DEC_PER_SYS) / 100 * Gross, P_DEC_AMT_FOR)
                            R.Cells(10).Value = DiscAmt
                        End If
                    Else
                        R.Cells(10).Value = 0.0
                    End If

                    R.Cells(11).Value = ToDouble(Gross - DiscAmt + Vat, P_DEC_AMT_FOR)
                ' GL rows use the same percent/amount logic shifted to columns 4–7: gross 4,
                ' percent 5, amount 6, net 7.
                Case "Apply to GL Account"
                    Dim Gross, DiscAmt, TotalVat As Double
                    Gross = ToDouble(R.Cells(4).Value, P_DEC_AMT_FOR)

                    DiscAmt = 0
                    TotalVat = 0
                    If Gross <> 0 Then

                        If ColInd = 6 Then
                            R.Cells(5).Value = ToDouble(ToDouble(R.Cells(6).Value, P_DEC_AMT_FOR) * 100 / Gross, P_DEC_PER_SYS)
                            DiscAmt = ToDouble(R.Cells(6).Value, P_DEC_AMT_FOR)

                        Else
                            DiscAmt = ToDouble(ToDouble(R.Cells(5).Value, P_DEC_PER_SYS) / 100 * Gross, P_DEC_AMT_FOR)
                            R.Cells(6).Value = DiscAmt
                        End If
                    Else
                        R.Cells(6).Value = 0.0
                    End If


                    R.Cells(7).Value = ToDouble(Gross - DiscAmt + TotalVat, P_DEC_AMT_FOR)

            End Select
            ' Totals are refreshed after every row edit, even when C_TYPE matches none of the
            ' cases.
            Calculate_Master()

        End If
    End Sub
    ''' <summary>
    ''' Applies one discount to every row whose column 6 is nonzero, using the GL layout (gross 4,
    ''' percent 5, amount 6, net 7). Rows with no discount yet are not touched. "DIS_PER" applies
    ''' the percent to each row's gross; any other Type gives each row the fixed amount DisDol and
    ''' derives its percent, so 10 on gross 200 gives 5%. Totals are not recalculated here.
    ''' </summary>
    Sub Calculate_Detail_Again_Disc(ByVal Type As String, ByVal DisPer As Double, Optional ByVal DisDol As Double = 0)
        Dim ListRow As List(Of DataGridViewRow) = DGV.Rows.Cast(Of DataGridViewRow).Where(Function(n)
                                                                                              Return CustomClass.CustomModule.ToDouble(n.Cells(6).Value) <> 0
                                                                                          End Function).ToList
        ListRow.ForEach(Sub(r)
                            Dim DisAmt, DisPerTax, Gross As Double
                            DisPerTax = ToDouble(r.Cells(5).Value)
                            Gross = ToDouble(r.Cells(4).Value, P_DEC_AMT_FOR)
                            DisAmt = 0
                            If Type = "DIS_PER" Then
                                DisAmt = DisPer / 100 * ToDouble(Gross)
                                DisPerTax = DisPer

                            Else
                                ' In amount mode a zero-gross row gets discount 0 and keeps its
                                ' old percent, so its net equals its gross.
                                If Gross <> 0 Then
                                    DisAmt = DisDol
                                    DisPerTax = ToDouble(DisDol * 100 / Gross, P_DEC_PER_SYS)

                                End If
                            End If

                            r.Cells(5).Value = DisPerTax
                            r.Cells(6).Value = ToDouble(DisAmt, P_DEC_AMT_FOR)
                            r.Cells(7).Value = ToDouble(Gross - DisAmt, P_DEC_AMT_FOR)

                        End Sub)


    End Sub
    ''' <summary>
    ''' Sums the grid into subtotal and discount, then derives total, functional-currency total and
    ''' balance. For example, sub 1000, disc 50, VAT 66.5 and WHT 9.5 give a total of 1007. With
    ''' paid 500, the balance is 507.
    ''' </summary>
    Sub Calculate_Master()
        Dim Sub_Total, Disc, Total As Double

        Select Case C_TYPE.Text.Trim
            Case "Purchase Inventory", "Additional Costing"
                Dim ListRow1 As List(Of DataGridViewRow) = DGV.Rows.Cast(Of DataGridViewRow).Where(Function(n)
                                                                                                       ' Inventory and costing rows count only when both
                                                                                                       ' column 6 and the gross in column 8 are nonzero.
                                                                                                       Return CustomClass.CustomModule.ToDouble(n.Cells(6).Value) <> 0 AndAlso CustomClass.CustomModule.ToDouble(n.Cells(8).Value) <> 0
                                                                                                   End Function).ToList
                ListRow1.ForEach(Sub(r)
                                     Disc += CustomClass.CustomModule.ToDouble(r.Cells(10).Value, P_DEC_AMT_FOR)
                                     Sub_Total += CustomClass.CustomModule.ToDouble(r.Cells(8).Value, P_DEC_AMT_FOR)
                                 End Sub)

            Case "Apply to GL Account"
                Dim ListRow2 As List(Of DataGridViewRow) = DGV.Rows.Cast(Of DataGridViewRow).Where(Function(n)
                                                                                                       Return CustomClass.CustomModule.ToDouble(n.Cells(4).Value) <> 0
                                                                                                   End Function).ToList

                ListRow2.ForEach(Sub(r)

                                     Sub_Total += CustomClass.CustomModule.ToDouble(r.Cells(4).Value, P_DEC_AMT_FOR)
                                     Disc += CustomClass.CustomModule.ToDouble(r.Cells(6).Value, P_DEC_AMT_FOR)
                                 End Sub)
        End Select


        T_SUB.T_1.Text = CustomClass.CustomModule.ToDoubleFormat(Sub_Total, P_DEC_AMT_FOR)
        T_DISC.T_1.Text = CustomClass.CustomModule.ToDoubleFormat(Disc, P_DEC_AMT_FOR)
        ' VAT and WHT are only reformatted here; they are computed by Calculate_Tax. A row edit
        ' alone therefore leaves them at their previous values.
        T_VAT.T_1.Text = CustomClass.CustomModule.ToDoubleFormat(T_VAT.T_1.Text.Trim, P_DEC_AMT_FOR)
        T_WHT.T_1.Text = CustomClass.CustomModule.ToDoubleFormat(T_WHT.T_1.Text.Trim, P_DEC_AMT_FOR)

        Total = ToDouble(Sub_Total - Disc + ToDouble(T_VAT.T_1.Text.Trim, P_DEC_AMT_FOR) - ToDouble(T_WHT.T_1.Text.Trim, P_DEC_AMT_FOR), P_DEC_AMT_FOR)

        ' The functional total multiplies by the unrounded rate in T_RATE1 and only then rounds to
        ' functional-amount decimals.
        T_TOTAL_FUN.T_1.Text = CustomClass.CustomModule.ToDoubleFormat(Total * CustomClass.CustomModule.ToDoubleNoRound(T_RATE1.Text.Trim), P_DEC_AMT_FUN)
        T_TOTAL.T_1.Text = CustomClass.CustomModule.ToDoubleFormat(Total, P_DEC_AMT_FOR)

        T_PAID.T_1.Text = CustomClass.CustomModule.ToDoubleFormat(T_PAID.T_1.Text.Trim, P_DEC_AMT_FOR)
        T_BAL.T_1.Text = CustomClass.CustomModule.ToDoubleFormat(Total - ToDouble(T_PAID.T_1.Text.Trim, P_DEC_AMT_FOR), P_DEC_AMT_FOR)

    End Sub

    ''' <summary>
    ''' Sums the tax base of the ticked rows, applies the rates from the hidden VAT and WHT boxes,
    ''' writes both amounts and then refreshes the totals. For example, a base of 950 at 7% gives
    ''' VAT 66.5. A row ticked both VAT and WHT counts in both sums.
    ''' </summary>
    Sub Calculate_Tax()
        Dim Qry_Total_Vat, Qry_Total_Whh As List(Of DataGridViewRow)
        Dim Total_Vat, Total_Whh As Double
        Dim Total_Vat_Item, Total_Whh_Item As Double
        ' VAT rows are the lines ticked VAT, WHT rows the lines ticked WHT.
        Qry_Total_Vat = DGV.Rows.Cast(Of DataGridViewRow).Where(Function(n)
                                                                    Return CustomClass.CustomModule.ToBoolean(n.Cells("VAT").Value)
                                                                End Function).ToList

        Qry_Total_Whh = DGV.Rows.Cast(Of DataGridViewRow).Where(Function(n)
                                                                    Return CustomClass.CustomModule.ToBoolean(n.Cells("WHT").Value)
                                                                End Function).ToList
        ' The tax base is the gross column (8, or 4 for GL lines) when tax comes before discount,
        ' else the gross less the line discount (10, or 6 for GL lines).
        If Tax_Bf_Disc = True Then

            Select Case C_TYPE.Text.Trim
                Case "Purchase Inventory", "Additional Costing"
                    Qry_Total_Vat.ForEach(Sub(r)
                                              Total_Vat_Item += CustomClass.CustomModule.ToDouble(r.Cells(8).Value, P_DEC_AMT_FOR)

                                          End Sub)


                    Qry_Total_Whh.ForEach(Sub(r)
                                              Total_Whh_Item += CustomClass.CustomModule.ToDouble(r.Cells(8).Value, P_DEC_AMT_FOR)

                                          End Sub)


                Case "Apply to GL Account"
                    Qry_Total_Vat.ForEach(Sub(r)
                                              Total_Vat_Item += CustomClass.CustomModule.ToDouble(r.Cells(4).Value, P_DEC_AMT_FOR)

                                          End Sub)


                    Qry_Total_Whh.ForEach(Sub(r)
                                              Total_Whh_Item += CustomClass.CustomModule.ToDouble(r.Cells(4).Value, P_DEC_AMT_FOR)

                                          End Sub)

            End Select
        Else

            Select Case C_TYPE.Text.Trim
                Case "Purchase Inventory", "Additional Costing"
                    Qry_Total_Vat.ForEach(Sub(r)
                                              Total_Vat_Item += CustomClass.CustomModule.ToDouble(r.Cells(8).Value, P_DEC_AMT_FOR) - CustomClass.CustomModule.ToDouble(r.Cells(10).Value, P_DEC_AMT_FOR)

                                          End Sub)


                    Qry_Total_Whh.ForEach(Sub(r)
                                              Total_Whh_Item += CustomClass.CustomModule.ToDouble(r.Cells(8).Value, P_DEC_AMT_FOR) - CustomClass.CustomModule.ToDouble(r.Cells(10).Value, P_DEC_AMT_FOR)

                                          End Sub)


                Case "Apply to GL Account"
                    Qry_Total_Vat.ForEach(Sub(r)
                                              Total_Vat_Item += CustomClass.CustomModule.ToDouble(r.Cells(4).Value, P_DEC_AMT_FOR) - CustomClass.CustomModule.ToDouble(r.Cells(6).Value, P_DEC_AMT_FOR)


                                          End Sub)


                    Qry_Total_Whh.ForEach(Sub(r)
                                              Total_Whh_Item += CustomClass.CustomModule.ToDouble(r.Cells(4).Value, P_DEC_AMT_FOR) - CustomClass.CustomModule.ToDouble(r.Cells(6).Value, P_DEC_AMT_FOR)

                                          End Sub)

            End Select
        End If

        ' Rates are parsed at system percent precision, and the resulting tax is rounded to
        ' foreign-amount decimals.
        Total_Vat = ToDouble(Total_Vat_Item * (ToDouble(TXT_HIDE(1).Text.Trim, P_DEC_PER_SYS) / 100), P_DEC_AMT_FOR)
        Total_Whh = ToDouble(Total_Whh_Item * (ToDouble(TXT_HIDE(2).Text.Trim, P_DEC_PER_SYS) / 100), P_DEC_AMT_FOR)


        T_VAT.T_1.Text = CustomClass.CustomModule.ToDoubleFormat(Total_Vat, P_DEC_AMT_FOR)
        T_WHT.T_1.Text = CustomClass.CustomModule.ToDoubleFormat(Total_Whh, P_DEC_AMT_FOR)


        Calculate_Master()
    End Sub

#End Region

#Region "Event"

    ''' <summary>
    ''' The MOVE call runs first; Pagination then loads whatever id the move left in T_ID.
    ''' </summary>
    Sub Pagination_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles B_L.Click, B_F.Click, B_P.Click, B_N.Click
        Try
            If sender Is B_F Then
                MOVE_F(TableName, Field, OrderBy, OFFSET.COUNT, Ctr, Cond, 0)
            ElseIf sender Is B_P Then
                MOVE_P(TableName, Field, OrderBy, OFFSET.COUNT, Ctr, Cond, 0)
            ElseIf sender Is B_N Then
                MOVE_N(TableName, Field, OrderBy, OFFSET.COUNT, Ctr, Cond, 0)
            Else
                MOVE_L(TableName, Field, OrderBy, OFFSET.COUNT, Ctr, Cond, 0)
            End If
            Pagination(T_ID.Text.Trim, C_TYPE.Text.Trim)
        Catch ex As Exception
            Loading_Message(MSG_TYPE.MSG_ERROR, MSG_KEY.ERR_EXCEPTION, {ex.Message})
        End Try
    End Sub
    ''' <summary>
    ''' Routes each menu item to its handler. M_NEW, M_CLOSE and M_T1 are not part of MyStatus, so
    ''' their enabled state does not follow the document status.
    ''' </summary>
    Sub Menu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_NEW.Click, M_DELETE.Click, M_CLOSE.Click, M_VIEW.Click, M_PRINT.Click, M_SAVE.Click, M_ACTION_1.Click, M_ACTION_2.Click, M_ATTACH.Click, M_PUR.Click, M_GEN.Click, M_T1.Click
        If sender Is M_NEW Then
            Click_New()
        ElseIf sender Is M_SAVE Then
            Click_Save()
        ElseIf sender Is M_DELETE Then
            Click_Delete()
        ElseIf sender Is M_PRINT Then
            Click_Preview()
        ElseIf sender Is M_T1 Then
            Click_Transaction(sender)
        ElseIf sender Is M_ACTION_1 Then
            Click_Post()
        ElseIf sender Is M_ACTION_2 Then
            Click_Post_Delete()
        ElseIf sender Is M_VIEW Then
            Click_View()
        ElseIf sender Is M_GEN Then
            Click_PO()
        ElseIf sender Is M_PUR Then
            Click_Apply()
        ElseIf sender Is M_ATTACH Then
            Dim MT_UPLOAD As New MT.MT_UPLOAD
            With MT_UPLOAD
                .Param.Add("AP_RET")
                .Param.Add(T_ID.Text.Trim)
                ' The upload dialog is modal, so the attachment state is refreshed only after it
                ' closes.
                .ShowDialog()
                CustomClass.CustomModule.MyAttachFile("AP_RET\" & T_ID.Text.Trim, L_STATUS.Text.Trim, M_ATTACH)
            End With
        ElseIf sender Is M_CLOSE Then
            Me.Close()
        End If

    End Sub

    ''' <summary>
    ''' A type change rebuilds the grid's columns for that type. The fixed column indexes used in
    ''' Calculate_Detail, Calculate_Master and Calculate_Tax assume the layout set here.
    ''' </summary>
    Sub ComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles C_TYPE.SelectedIndexChanged

        If sender Is C_TYPE Then
            CustomClass.CustomModule.GridProperty("AP-RET", TryCast(sender, ComboBox).Text.Trim, DGV)
            DGV.Columns.Cast(Of DataGridViewColumn).ToList.ForEach(Sub(n)
                                                                       CustomClass.CustomModule.LoadGridColumnList(n.Name, n.Name, Tag, n.HeaderText.Trim, True, n.ReadOnly, , False, DGV)
                                                                   End Sub)
        End If
    End Sub


#End Region

End Class
