' Fills rows of this form's detail grid from modal item and account dialogs, and handles the
' currency, enabling and clearing of the form's header. The two add methods open a dialog on a new
' record and wait for a Yes result. The chosen record is then copied into the passed grid row, and
' default values are pulled in by document type. MyCurrency(1) has to run before any other action,
' because it writes the home currency code into T_TOTAL_FUN.T_2 and the later rate labels read it
' back. Click_New ties everything together: it enables and clears the form, resets the shared
' state, and loads the home currency.
Imports CustomClass
Imports MySql.Data.MySqlClient

Partial Public Class AP_IN
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' P1 chooses the mode. True takes the item saved in the dialog into rr. False opens the dialog
    ''' on the item already in rr and takes back only the unit of measure picked there.
    ''' </summary>
    Sub MyAddNewItem(ByVal P1 As Boolean, ByVal rr As DataGridViewRow)

        Dim f As New MT.MT_ITE

        With f
            .StartPosition = FormStartPosition.CenterScreen
            .ShowInTaskbar = False


            ' The dialog is always put into new-record mode first. In the False case it is then
            ' moved to the item held in the row.
            .M_NEW.PerformClick()
            If P1 = False Then
                ' The row's item must exist with tin_inactive = 0. If it does not, a warning is
                ' shown and the dialog never opens.
                If Exist("dorvolio_mt_ite T1", "T1.var_id", New Object() {"T1.var_id", "=", NullOK(rr.Cells("Item Id").Value), "AND", "T1.tin_inactive", "=", 0}, New String() {"item"}, False) = False Then
                    Call Loading_Message(MSG_TYPE.Warning, MSG_KEY.Load_List, New String() {"Item"})
                    Exit Sub
                End If

                .TC.SelectedTab = .TP2

                ' Shared slot 3 of ARR_INDEX is set before ShowDialog, so the value is already in
                ' place when the dialog loads.
                ARR_INDEX(3) = INDEX_NUM("dorvolio_mt_ite", NullOK(rr.Cells("Item Id").Value), "")
            End If

            If .ShowDialog = Windows.Forms.DialogResult.Yes Then
                If P1 = True Then
                    Dim TblItem As DataTable
                    ' The item is read again from the table by the id the dialog left in T_ID. If
                    ' no row matches, rr stays unchanged.
                    TblItem = GetTable("dorvolio_mt_ite T1", "T1.var_id, COALESCE(T1.var_name, '') AS `var_name`", Nothing, New Object() {"T1.var_id", "=", .T_ID.Text.Trim}, Nothing, Nothing)

                    If TblItem.Rows.Count > 0 Then

                        rr.Cells("Item Id").Value = TblItem(0)(0)
                        rr.Cells("Item Name").Value = TblItem(0)(1)

                        If C_TYPE.Text.Trim = "Purchase Inventory" Then
                            ' An empty unit means the item's default unit is used. Element 0 is a
                            ' DataRow of DEF_ values, and element 1 goes into column 7.
                            ' Calculate_Detail then recomputes the row from that column.
                            Dim defaults As List(Of Object) = MyDefUomAndPrice(rr.Cells("Item Id").Value, "")
                            Dim R As DataRow
                            R = TryCast(defaults(0), DataRow)

                            rr.Cells("Description").Value = R("DEF_DESC")
                            rr.Cells("Uom Id").Value = R("DEF_UOM")
                            rr.Cells("VAT").Value = R("DEF_VAT")
                            rr.Cells("WHT").Value = R("DEF_WHT")

                            rr.Cells(7).Value = defaults(1)
                            Call Calculate_Detail(7, rr.Index)
                        End If

                        ' The first grid row takes its class from the header T_CLA. Any later row
                        ' copies class, and either the costing or the location fields, from the
                        ' row just above the current cell.
                        If rr.Index = 0 Then
                            rr.Cells("Class Id").Value = T_CLA.Text.Trim
                        Else
                            Dim R1 As DataGridViewRow
                            R1 = DGV.Rows(DGV.CurrentCell.RowIndex - 1)
                            rr.Cells("Class Id").Value = R1.Cells("Class Id").Value

                            If C_TYPE.Text.Trim = "Additional Costing" Then
                                rr.Cells("AC Id").Value = R1.Cells("AC Id").Value
                                rr.Cells("AC Name").Value = R1.Cells("AC Name").Value
                            Else
                                rr.Cells("Location Id").Value = R1.Cells("Location Id").Value
                            End If
                        End If

                        ' For Additional Costing the batch and location come from BatchLoc. This
                        ' replaces any location copied from the row above.
                        If C_TYPE.Text.Trim = "Additional Costing" Then
                            Dim ARR As String() = BatchLoc(TblItem(0)(0))
                            rr.Cells("Batch No").Value = ARR(0)
                            rr.Cells("Location Id").Value = ARR(1)

                        End If

                    End If
                Else
                    If Not IsNothing(.DGV1.CurrentCell) Then
                        Dim rr1 As DataGridViewRow
                        rr1 = .DGV1.Rows(.DGV1.CurrentCell.RowIndex)
                        ' The dialog's first column of its current DGV1 row gives the unit. For
                        ' Purchase Inventory the price in column 7 is then fetched again for that
                        ' item and unit, and the row is recalculated.
                        rr.Cells("Uom Id").Value = rr1.Cells(0).Value

                        If C_TYPE.Text.Trim = "Purchase Inventory" Then
                            Dim L As List(Of Object) = MyDefUomAndPrice(rr.Cells("Item Id").Value, rr.Cells("Uom Id").Value)
                            rr.Cells(7).Value = L(1)
                            Call Calculate_Detail(7, rr.Index)
                        End If


                    End If

                End If
            End If
        End With
    End Sub
    ''' <summary>
    ''' Nothing is written unless the dialog returns Yes. Even then rr may be Nothing, in which case
    ''' the result is discarded.
    ''' </summary>
    Sub MyAddNewAccount(ByVal rr As DataGridViewRow)

        Dim f As New MT.MT_ACC
        With f
            .StartPosition = FormStartPosition.CenterScreen
            .ShowInTaskbar = False

            .M_NEW.PerformClick()

            If .ShowDialog = Windows.Forms.DialogResult.Yes Then
                Dim rr1 As DataGridViewRow
                ' Account id and name are read from columns 0 and 1 of the dialog grid's current
                ' row. Class follows the same first-row and previous-row rule as items.
                rr1 = .DGV.Rows(.DGV.CurrentCell.RowIndex)

                If IsNothing(rr) Then
                Else
                    rr.Cells("Account Id").Value = rr1.Cells(0).Value
                    rr.Cells("Account Name").Value = rr1.Cells(1).Value

                    If rr.Index = 0 Then

                        rr.Cells("Class Id").Value = T_CLA.Text.Trim
                    Else
                        Dim R1 As DataGridViewRow
                        R1 = DGV.Rows(DGV.CurrentCell.RowIndex - 1)
                        rr.Cells("Class Id").Value = R1.Cells("Class Id").Value

                    End If
                End If
            End If
        End With
    End Sub
    ''' <summary>
    ''' The rate is looked up for the currency in T_CUR on the document date. If the procedure
    ''' returns no rows, nothing on the form changes.
    ''' </summary>
    Sub MyCurrency(ByVal P_ACTION As Integer)
        Dim dsCur As DataSet = GetProcedure("DORVOLIO_PRO_LOAD_CUR_RATE_DEC_NEW", New Object() {"P1", T_CUR.Text.Trim, "P2", "AP", "P3", D_DATE.Value.Date.ToString("yyyy-MM-dd")})


        If dsCur.Tables(0).Rows.Count > 0 Then
            Dim drCur As DataRow
            drCur = dsCur.Tables(0).Rows(0)
            Select Case P_ACTION
                ' Action 1 resets the form to the currency the procedure returns, at a rate of 1
                ' and 1. For example, with currency X the label reads "Exchange Rate : 1 X = 1 X".
                ' Foreign decimals copy the functional ones here.
                Case 1
                    P_DEC_QTY_FUN = drCur("C_DEC_QTY")
                    P_DEC_COST_FUN = drCur("C_DEC_UC")
                    P_DEC_AMT_FUN = drCur("C_DEC_AMT")
                    P_DEC_PER = drCur("C_DEC_PER")
                    P_DEC_COST_FOR = P_DEC_COST_FUN
                    P_DEC_AMT_FOR = P_DEC_AMT_FUN

                    T_CUR.Text = drCur("C_CUR")
                    T_RATE1.Text = 1
                    T_RATE2.Text = 1

                    L_RATE.Text = "Exchange Rate : 1 " & drCur("C_CUR") & " = 1 " & drCur("C_CUR")

                    T_TOTAL_FUN.T_2.Text = drCur("C_CUR")

                Case 2
                    T_RATE1.Text = drCur("C_RATE")
                    T_RATE2.Text = drCur("C_VALUE")
            End Select
            ' Any action other than 1 applies the foreign decimals and writes the rate label. For
            ' "Home To Foreign" the label reads 1 home = T_RATE2 foreign; otherwise the order is
            ' reversed. All the totals boxes then show T_CUR as their unit.
            If P_ACTION <> 1 Then
                P_DEC_COST_FOR = drCur("C_DEC_UC")
                P_DEC_AMT_FOR = drCur("C_DEC_AMT")
                P_DEC_RATE_FOR = drCur("C_DEC_RATE")

                If drCur("C_TYPE") = "Home To Foreign" Then
                    L_RATE.Text = "Exchange Rate : 1 " & T_TOTAL_FUN.T_2.Text.Trim & " = " & T_RATE2.Text.Trim & " " & T_CUR.Text.Trim
                Else
                    L_RATE.Text = "Exchange Rate : 1 " & T_CUR.Text.Trim & " = " & T_RATE2.Text.Trim & " " & T_TOTAL_FUN.T_2.Text.Trim


                End If
                T_SUB.T_2.Text = T_CUR.Text.Trim
                T_DISC.T_2.Text = T_CUR.Text.Trim
                T_VAT.T_2.Text = T_CUR.Text.Trim
                T_WHT.T_2.Text = T_CUR.Text.Trim
                T_TOTAL.T_2.Text = T_CUR.Text.Trim
                T_PAID.T_2.Text = T_CUR.Text.Trim
                T_BAL.T_2.Text = T_CUR.Text.Trim

            End If

            ' The rate button is disabled whenever the returned row is flagged C_DEF.
            B_RATE.Enabled = Not drCur("C_DEF")
        End If
    End Sub
    ''' <summary>
    ''' Returns columns 0 and 1 of the procedure's first row as a two-slot array. ReDim ARR(1)
    ''' creates indices 0 and 1.
    ''' </summary>
    Function BatchLoc(ByVal P1 As String) As String()
        Dim TblItem As DataTable
        TblItem = GetProcedure("DORVOLIO_PRO_LOAD_BATCH", New Object() {"P1", P1}).Tables(0)
        Dim ARR As String()
        ReDim ARR(1)
        ARR(0) = TblItem(0)(0)
        ARR(1) = TblItem(0)(1)

        Return ARR
    End Function
    ''' <summary>
    ''' Turns every listed header control and menu item on or off together. Click_New then switches
    ''' some of them back off.
    ''' </summary>
    Sub Enable(ByVal Enable As Boolean)


        EnableCtrl(Enable, New Control() {B_DISC, B_WHT, B_VAT, B_CLA, B_PAID _
                                          , B_VEN, B_TERM, C_TYPE _
                                          , T_TERM, D_DATE, D_DUE, T_REF, T_CLA _
                                           , T_REM, T_VEN, T_PO, T_CAR, B_CAR})

        EnableCtrl(Enable, New ToolStripMenuItem() {M_SAVE, M_DELETE, M_ADD_COST, M_PAID, M_PRINT, M_COPY, M_COPY_1 _
                                       , M_COPY_2, M_ACTION, M_ACTION_1, M_ACTION_2, M_VIEW, M_GEN, M_ATTACH, M_TST})
    End Sub

    ''' <summary>
    ''' TXT_HIDE must hold at least five text boxes before this runs. The location and quantity
    ''' labels are restored to their captions rather than blanked.
    ''' </summary>
    Sub Clear()

        ClearCtrl(New Control() {D_DATE, D_DUE, T_TERM, L_STATUS, L_PMT, T_CLA _
                                 , T_CLA_NAME, T_VEN, T_VEN_NAME, T_REF, T_REM, T_SUB.T_1, T_DISC.T_1, T_VAT.T_1 _
                                 , T_WHT.T_1, T_TOTAL.T_1, T_TOTAL_FUN.T_1, T_PAID.T_1, T_BAL.T_1 _
                                 , T_SUB.T_2, T_DISC.T_2, T_VAT.T_2, T_WHT.T_2, T_TOTAL.T_2 _
                                 , T_PAID.T_2, T_BAL.T_2, T_RATE1, T_RATE2, L_VAT _
                                  , TXT_HIDE(0), TXT_HIDE(1), TXT_HIDE(2), TXT_HIDE(3), TXT_HIDE(4), DGV, T_CUR, T_PO, L_PMT_1, T_CAR}, True)

        T_LOC.Text = "Location"
        T_LOC_ALL.Text = "All Locations"
        T_QOH.Text = 0
        T_QOH_ALL.Text = 0
    End Sub
    ''' <summary>
    ''' The steps run in order: enable, clear, first document type, then ***NEW*** in T_ID.
    ''' ARR_INDEX(7) is set to -1 and the menu items that need a saved record are disabled.
    ''' </summary>
    Sub Click_New()

        Enable(True)
        Clear()
        C_TYPE.SelectedIndex = 0
        T_ID.Text = "***NEW***"
        L_DISC.Text = "Disc."

        L_VAT.Text = "VAT"
        L_WHT.Text = "WHT"
        M_SAVE.Tag = ""
        M_ATTACH.Image = Nothing
        BTN_GRID.Visible = False
        ARR_INDEX(7) = -1

        EnableCtrl(False, New ToolStripMenuItem() {M_DELETE, M_ADD_COST, M_PAID, M_PRINT, M_COPY_1, M_ACTION _
                                  , M_VIEW, M_ATTACH, M_TST})
        ' This must follow Clear, since it refills T_CUR, the rates and the home currency code
        ' that Clear emptied.
        Call MyCurrency(1)


        ' A system default of, say, 12 puts 12 into TXT_HIDE(1) and sets the label to "VAT (12%)".
        ' With zero or less, the label stays "VAT".
        If System_DefaultVAT > 0 Then
            TXT_HIDE(1).Text = System_DefaultVAT
            L_VAT.Text = "VAT (" & System_DefaultVAT & "%)"
        End If


    End Sub

End Class
