' Handles the grid and button events of the AR_RET form. It copies a row picked in a lookup grid
' into the header fields or into the current detail row of DGV. It reacts to keys, edits and cell
' entry in DGV, and opens the dialogs for discount, VAT, specific tax, exchange rate and payment
' history. Lookup picks all go through DoubleClick_KeyPress, which branches on the form-level CTRL
' value and then closes the child form named "SHOW". Detail edits and dialog results feed
' Calculate_Detail, Calculate_Tax and Calculate_Master, and hidden boxes TXT_HIDE(0) to
' TXT_HIDE(2) keep the last discount, VAT and ST percentages between dialog openings.
Imports CustomClass.CustomModule
Imports System.Windows.Forms
Imports CustomClass
Imports System.Data.OleDb
Imports MT
Imports Rep1
Imports Lib1
Partial Public Class AR_RET
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Copies the first selected row of the lookup grid passed as sender into this form, with the
    ''' targets chosen by CTRL, so CTRL must name the kind of lookup before the grid is shown and
    ''' sender must be a CustomDataGridView. Header lookups write text boxes. Item, account,
    ''' location, class, UOM, AC and tax-code lookups write into the DGV row that holds the current
    ''' cell. When no row is selected, nothing is copied and SHOW stays open.
    ''' </summary>
    Sub DoubleClick_KeyPress(ByVal sender As Object)


        ' The lookup form is found by name among this form's own controls, so it must have been
        ' added to Me.Controls as "SHOW"; every branch closes it after copying.
        Dim SHOW As Form = TryCast(Me.Controls("SHOW"), Form)

        Dim GRID As CustomDataGridView = TryCast(sender, CustomDataGridView)
        If GRID.SelectedRows.Count > 0 Then
            Dim DGV_ROW As DataGridViewRow = GRID.SelectedRows(0)


            Select Case CTRL
                Case CTRL_KEYPRESS.H_AR_RET
                    ' Stores the INDEX_NUM result for the picked id in ARR_INDEX at this form's
                    ' slot and then clicks B_N; that click runs before SHOW is closed.
                    ARR_INDEX(FormType.FormAR_RET) = INDEX_NUM("dorvolio_ar_ret", DGV_ROW.Cells(0).Value, "")
                    B_N.PerformClick()
                    SHOW.Close()
                Case CTRL_KEYPRESS.CUS_ID
                    T_CUS.Text = DGV_ROW.Cells(0).Value
                    T_CUS_NAME.Text = DGV_ROW.Cells(1).Value
                    ' These three values are read by column title, so the customer lookup grid
                    ' must contain columns named "Payment Term", "Price Code" and "Currency".
                    T_TERM.Text = DGV_ROW.Cells("Payment Term").Value
                    ' The due date is rebuilt from the new term and the document date, the same
                    ' call made in the TER_CUS branch and in D_DATE_Leave.
                    D_DUE.Value = SysDueDate(T_TERM.Text.Trim, D_DATE.Value.Date)
                    T_PRI_COD.Text = DGV_ROW.Cells("Price Code").Value
                    T_CUR.Text = DGV_ROW.Cells("Currency").Value
                    ' MyCurrency(2) then Calculate_Master, the same order used after a date change
                    ' and after the exchange-rate dialog.
                    MyCurrency(2)
                    Calculate_Master()
                    SHOW.Close()
                Case CTRL_KEYPRESS.EMP_ID
                    T_EMP.Text = DGV_ROW.Cells(0).Value
                    T_EMP_NAME.Text = DGV_ROW.Cells(1).Value
                    SHOW.Close()
                Case CTRL_KEYPRESS.PRI_COD
                    T_PRI_COD.Text = DGV_ROW.Cells(0).Value
                    SHOW.Close()
                Case CTRL_KEYPRESS.TER_CUS
                    T_TERM.Text = DGV_ROW.Cells(0).Value
                    D_DUE.Value = SysDueDate(T_TERM.Text.Trim, D_DATE.Value.Date)
                    SHOW.Close()
                Case CTRL_KEYPRESS.CLA_ID
                    T_CLA.Text = DGV_ROW.Cells(0).Value
                    T_CLA_NAME.Text = DGV_ROW.Cells(1).Value
                    SHOW.Close()
                Case CTRL_KEYPRESS.SA_ID
                    ' The SA lookup has three columns: column 0 goes to the hidden box
                    ' TXT_HIDE(3), and columns 1 and 2 fill the visible id and name; only this
                    ' branch wraps the values in NullOK.
                    TXT_HIDE(3).Text = NullOK(DGV_ROW.Cells(0).Value)
                    T_SA.Text = NullOK(DGV_ROW.Cells(1).Value)
                    T_SA_NAME.Text = NullOK(DGV_ROW.Cells(2).Value)
                    SHOW.Close()
                Case CTRL_KEYPRESS.ITE_ID
                    Dim ROW_DGV As DataGridViewRow
                    Dim ROW_DGV_After As DataGridViewRow
                    ROW_DGV = DGV.Rows(DGV.CurrentCell.RowIndex)
                    ROW_DGV.Cells("Item Id").Value = DGV_ROW.Cells(0).Value
                    ROW_DGV.Cells("Item Name").Value = DGV_ROW.Cells(1).Value
                    ' The first detail row takes its Class Id from the header box T_CLA. A later
                    ' row copies it from the row above, so a new line repeats the previous line's
                    ' class.
                    If ROW_DGV.Index = 0 Then
                        ROW_DGV.Cells("Class Id").Value = T_CLA.Text.Trim()
                    Else
                        ' Despite its name, ROW_DGV_After is the row before the current one: with
                        ' the current cell in row 3, values come from row 2. For "Additional
                        ' Costing" the AC Id and AC Name are copied as well; otherwise the
                        ' Location Id is copied.
                        ROW_DGV_After = DGV.Rows(DGV.CurrentCell.RowIndex - 1)
                        ROW_DGV.Cells("Class Id").Value = ROW_DGV_After.Cells("Class Id").Value
                        If C_TYPE.Text.Trim = "Additional Costing" Then
                            ROW_DGV.Cells("AC Id").Value = ROW_DGV_After.Cells("AC Id").Value
                            ROW_DGV.Cells("AC Name").Value = ROW_DGV_After.Cells("AC Name").Value
                        Else
                            ROW_DGV.Cells("Location Id").Value = ROW_DGV_After.Cells("Location Id").Value
                        End If
                    End If
                    SHOW.Close()
                Case CTRL_KEYPRESS.ACC_ID
                    Dim ROW_DGV As DataGridViewRow
                    Dim ROW_DGV_After As DataGridViewRow

                    ROW_DGV = DGV.Rows(DGV.CurrentCell.RowIndex)
                    ROW_DGV.Cells("Account Id").Value = DGV_ROW.Cells(0).Value
                    ROW_DGV.Cells("Account Name").Value = DGV_ROW.Cells(1).Value
                    ' Account lines get the same class defaulting as item lines, but nothing else
                    ' is copied from the row above.
                    If ROW_DGV.Index = 0 Then
                        ROW_DGV.Cells("Class Id").Value = T_CLA.Text.Trim()
                    Else
                        ROW_DGV_After = DGV.Rows(DGV.CurrentCell.RowIndex - 1)
                        ROW_DGV.Cells("Class Id").Value = ROW_DGV_After.Cells("Class Id").Value
                    End If
                    SHOW.Close()
                Case CTRL_KEYPRESS.LOC_ID
                    Dim ROW_DGV As DataGridViewRow
                    ROW_DGV = DGV.Rows(DGV.CurrentCell.RowIndex)
                    ROW_DGV.Cells("Location Id").Value = DGV_ROW.Cells(0).Value
                    SHOW.Close()
                Case CTRL_KEYPRESS.CLA_ITE
                    Dim ROW_DGV As DataGridViewRow
                    ROW_DGV = DGV.Rows(DGV.CurrentCell.RowIndex)
                    ROW_DGV.Cells("Class Id").Value = DGV_ROW.Cells(0).Value
                    SHOW.Close()
                Case CTRL_KEYPRESS.UOM_ID
                    Dim ROW_DGV As DataGridViewRow
                    ROW_DGV = DGV.Rows(DGV.CurrentCell.RowIndex)
                    ROW_DGV.Cells("Uom Id").Value = DGV_ROW.Cells(0).Value
                    SHOW.Close()
                Case CTRL_KEYPRESS.AC_COS
                    Dim ROW_DGV As DataGridViewRow
                    ROW_DGV = DGV.Rows(DGV.CurrentCell.RowIndex)
                    ROW_DGV.Cells("AC Id").Value = DGV_ROW.Cells(0).Value
                    ROW_DGV.Cells("AC Name").Value = DGV_ROW.Cells(1).Value
                    SHOW.Close()
                Case CTRL_KEYPRESS.TAX_COD
                    Dim ROW_DGV As DataGridViewRow
                    ROW_DGV = DGV.Rows(DGV.CurrentCell.RowIndex)
                    ROW_DGV.Cells("Tax Code").Value = DGV_ROW.Cells(0).Value
                    ' Here the first argument of Calculate_Detail is the CTRL_KEYPRESS value,
                    ' while the grid handlers below pass a column index in that position.
                    Calculate_Detail(CTRL_KEYPRESS.TAX_COD, DGV.CurrentCell.RowIndex)
                    SHOW.Close()
            End Select
        End If
    End Sub
    ''' <summary>
    ''' F5 clicks BTN_GRID. Enter is handled only for "General Item Sale" on columns 6 to 13. Delete
    ''' asks Calculate_Detail to recompute the current cell's row.
    ''' </summary>
    Sub DGV_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DGV.KeyDown
        Select Case e.KeyCode
            Case Keys.F5
                BTN_GRID.PerformClick()
            Case Keys.Enter
                Select Case C_TYPE.Text.Trim
                    Case "General Item Sale"
                        Select Case DGV.CurrentCell.ColumnIndex
                            Case 6 To 13
                                If DGV.RowCount > 0 Then
                                    ' Jumps to column 0 of the last row: with 5 rows, Enter on
                                    ' column 8 of row 2 moves to row 4, column 0. The RowCount
                                    ' check keeps the index from becoming -1.
                                    DGV.CurrentCell = DGV.Rows(DGV.RowCount - 1).Cells(0)
                                Else

                                End If
                            Case Else

                        End Select
                    Case Else

                End Select
            Case Keys.Delete
                ' The guard skips recalculation when the grid has no current cell, for example
                ' when it is empty.
                If DGV.CurrentCell IsNot Nothing Then Calculate_Detail(DGV.CurrentCell.ColumnIndex, DGV.CurrentCell.RowIndex)
            Case Else

        End Select
    End Sub
    ''' <summary>
    ''' Skips header cells, whose index is -1. CHK starts False, so only "General Item Sale" edits
    ''' in columns 6 to 10, 13 or 14 trigger recalculation, and other types never recalculate here.
    ''' </summary>
    Sub DGV_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGV.CellEndEdit
        If Not (e.ColumnIndex = -1) And Not (e.RowIndex = -1) Then
            Dim CHK As Boolean
            Select Case C_TYPE.Text.Trim
                Case "General Item Sale"
                    Select Case e.ColumnIndex
                        Case 6 To 10, 13, 14
                            CHK = True
                        Case Else


                    End Select
                Case Else

            End Select
            If CHK = True Then
                ' The row is recalculated before the tax, so Calculate_Tax works from the updated
                ' line values.
                Calculate_Detail(e.ColumnIndex, e.RowIndex)
                Calculate_Tax()

            End If
        End If


    End Sub
    ''' <summary>
    ''' Each time a cell is entered on a "General Item Sale" document, the four stock labels are
    ''' refreshed through MyLoadQOH from the row's location, item and UOM, with blanks passed as
    ''' NullOK returns them.
    ''' </summary>
    Sub DGV_CellEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGV.CellEnter
        If Not (e.ColumnIndex = -1) And Not (e.RowIndex = -1) Then
            If C_TYPE.Text.Trim() = "General Item Sale" Then
                Dim ROW_DGV As DataGridViewRow
                ROW_DGV = DGV.Rows(DGV.CurrentCell.RowIndex)
                Dim LOC_ID As String = NullOK(ROW_DGV.Cells("Location Id").Value)
                Dim ITE_ID As String = NullOK(ROW_DGV.Cells("Item Id").Value)
                Dim UOM_ID As String = NullOK(ROW_DGV.Cells("Uom Id").Value)
                MyLoadQOH(LOC_ID, ITE_ID, UOM_ID, New Label() {T_LOC, T_LOC_ALL, T_QOH, T_QOH_ALL})

                Select Case DGV.Columns(e.ColumnIndex).Name
                    Case "Disc %", "Disc"
                        '---------------Check Item ไม่ลดราคา---------------

                        Dim DT_CHK_ITEM As DataTable = GetTable("dorvolio_mt_ite", "var_id", Nothing, New Object() {"var_id", "=", DGV.Rows(e.RowIndex).Cells(0).Value, "AND", "tin_no_disc", "=", 1}, Nothing, Nothing)
                        If DT_CHK_ITEM.Rows.Count > 0 Then

                            ' ReadOnly is set again on every entry, so the cell becomes editable
                            ' again if the item in column 0 is changed to one without the flag.
                            DGV.CurrentCell.ReadOnly = True
                        Else
                            DGV.CurrentCell.ReadOnly = False

                        End If
                        '---------------Check Item ไม่ลดราคา---------------
                End Select
            End If
        End If
    End Sub
    ''' <summary>
    ''' Handles both single and double clicks. For "General Item Sale" columns 13 and 14, EndEdit
    ''' commits the value at once, so CellEndEdit recalculates without the user leaving the cell.
    ''' </summary>
    Sub DGV_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGV.CellContentClick, DGV.CellContentDoubleClick

        Dim Check_Cell_Click As Boolean
        Select Case C_TYPE.Text.Trim
            Case "General Item Sale"
                Select Case e.ColumnIndex
                    Case 13, 14
                        Check_Cell_Click = True

                End Select
        End Select
        If Check_Cell_Click = True Then
            DGV.EndEdit()
        End If
    End Sub
    ''' <summary>
    ''' One handler serves five buttons and branches on sender; B_PAID is the final Else. EndEdit
    ''' first commits any pending cell edit so the grid values read below are current.
    ''' </summary>
    Private Sub B_DISC_Click(sender As Object, e As EventArgs) Handles B_DISC.Click, B_VAT.Click, B_WHT.Click, B_RATE.Click, B_PAID.Click

        DGV.EndEdit()
        If sender Is B_DISC Then
            Dim G_TOTAL As Double
            ' Collects the Item Id of every row that passes IncomeValue; these ids are sent to the
            ' query below.
            Dim G_ALL_ID = DGV.Rows.Cast(Of DataGridViewRow)().Where(AddressOf IncomeValue).[Select](Function(x) x.Cells("Item Id").Value).ToArray

            Dim TAB_TAX As DataTable = GetTable("dorvolio_mt_ite", "var_id", Nothing, New Object() {"tin_no_disc", "=", 1, "AND", "var_id", "IN", G_ALL_ID}, Nothing, Nothing)

            ' Column 0 is made the primary key so Rows.Find can test each grid row's Item Id
            ' against the flagged items.
            TAB_TAX.PrimaryKey = New DataColumn() {TAB_TAX.Columns(0)}

            ' The discount is spread over the amounts of the lines whose item takes a discount.
            G_TOTAL = ToDouble(DGV.Rows.Cast(Of DataGridViewRow).Where(AddressOf IncomeValue).Where(Function(Row) TAB_TAX.Rows.Find(Row.Cells("Item Id").Value) Is Nothing).Sum(Function(Row) ToDouble(Row.Cells("Amount").Value, P_DEC_AMT_FOR)), P_DEC_AMT_FOR)

            ' Example for G_TOTAL: lines of 100 and 80 with a flagged item of 50 give G_TOTAL =
            ' 180, and the flagged line gets no share of the discount.
            Dim SYS_DISC As New CustomClass.SYS_DISC With {.Text = "Enter Total Discount for Detail of Documents."}

            SYS_DISC.Param.Add(DGV)
            SYS_DISC.Param.Add(G_TOTAL)
            SYS_DISC.Param.Add(P_DEC_AMT_FOR)
            SYS_DISC.Param.Add(P_DEC_PER)
            ' The dialog is prefilled with the previous percent and amount, and a zero shows as a
            ' blank box.
            Dim PER = ToDouble(TXT_HIDE(0).Text.Trim, P_DEC_PER)
            Dim DOL = ToDoubleFormat(T_DISC.T_1.Text.Trim, P_DEC_AMT_FOR)

            SYS_DISC.T_PER.Text = If(PER = 0, "", PER)
            SYS_DISC.T_DOL.Text = If(DOL = 0, "", DOL)
            If SYS_DISC.ShowDialog = Windows.Forms.DialogResult.OK Then
                T_DISC.T_1.Text = ToDoubleFormat(SYS_DISC.T_DOL.Text.Trim, P_DEC_AMT_FOR)
                ' The percent is derived from the entered amount: a discount of 9 on G_TOTAL 180
                ' gives 5. It is rounded with P_DEC_PER_SYS for storage but with P_DEC_PER for the
                ' label. When G_TOTAL is 0 or the result is 0, the percent typed in the dialog is
                ' used.
                Dim PERCEN = If(G_TOTAL = 0, 0, ToDouble(ToDouble(T_DISC.T_1.Text, P_DEC_AMT_FOR) * 100 / G_TOTAL, P_DEC_PER_SYS))

                'แก้ปัญหาเรื่องเวลากดยกเลิกแล้ว Field มันขึ้นค่าเท่ากัน
                If PERCEN = 0 Then
                    PERCEN = ToDouble(SYS_DISC.T_PER.Text.Trim, P_DEC_PER)
                End If

                L_DISC.Text = "Disc. (" & ToDouble(PERCEN, P_DEC_PER) & "%)"
                TXT_HIDE(0).Text = PERCEN

                ' TAB_TAX is passed on so the same flagged items stay out of the spread;
                ' Calculate_Tax then runs on the new line values.
                Calculate_Detail_Again_Disc(C_TYPE.Text.Trim, TXT_HIDE(0).Text, T_DISC.T_1.Text.Trim, TAB_TAX)
                Calculate_Tax()

            End If
        ElseIf sender Is B_VAT Then
            ' The VAT base is what the VAT lines are taxed on (their amount with Tax_Bf_Disc, else
            ' their net) plus the specific tax.
            Dim A_ALL As Double = ToDouble(TaxBase("VAT") + ToDouble(T_WHT.T_1.Text.Trim, P_DEC_AMT_FOR), P_DEC_AMT_FOR)
            ' Example: a VAT base of 1,000 plus ST 50 gives A_ALL = 1,050, and a VAT of 73.50 then
            ' gives 7%.
            Dim SYS_DISC As New CustomClass.SYS_DISC With {.Text = "Value Add Tax"}

            SYS_DISC.Param.Add(DGV)
            SYS_DISC.Param.Add(A_ALL)
            SYS_DISC.Param.Add(P_DEC_AMT_FOR)
            SYS_DISC.Param.Add(P_DEC_PER)
            Dim PER = ToDouble(TXT_HIDE(1).Text.Trim, P_DEC_PER)
            Dim DOL = ToDoubleFormat(T_VAT.T_1.Text.Trim, P_DEC_AMT_FOR)

            SYS_DISC.T_PER.Text = If(PER = 0, "", PER)
            SYS_DISC.T_DOL.Text = If(DOL = 0, "", DOL)
            SYS_DISC.L_PER.Text = "VAT %"
            SYS_DISC.L_DOL.Text = "VAT"

            ' The subtotal label is changed only when tax is taken after the discount.
            If Tax_Bf_Disc = False Then
                SYS_DISC.L_SUB.Text = "Total after Disc."
            End If

            If SYS_DISC.ShowDialog = Windows.Forms.DialogResult.OK Then
                T_VAT.T_1.Text = ToDoubleFormat(SYS_DISC.T_DOL.Text.Trim, P_DEC_AMT_FOR)
                ' The same amount-to-percent derivation as the discount, with the result kept in
                ' TXT_HIDE(1) for the next opening.
                Dim PERCEN = If(A_ALL = 0, 0, ToDouble(ToDouble(T_VAT.T_1.Text, P_DEC_AMT_FOR) * 100 / A_ALL, P_DEC_PER_SYS))

                If PERCEN = 0 Then
                    PERCEN = ToDouble(SYS_DISC.T_PER.Text.Trim, P_DEC_PER)
                End If

                L_VAT.Text = "VAT (" & ToDouble(PERCEN, P_DEC_PER) & "%)"
                TXT_HIDE(1).Text = PERCEN


                Calculate_Tax()

            End If
        ElseIf sender Is B_WHT Then
            ' Same base rule as VAT, over the lines ticked ST.
            Dim A_WHT_TOTAL As Double = TaxBase("WHT")
            ' Unlike VAT, the ST base adds no other tax: ST 30 on a base of 600 gives 5%.
            Dim SYS_DISC As New CustomClass.SYS_DISC With {.Text = "Specific Tax"}

            SYS_DISC.Param.Add(DGV)
            SYS_DISC.Param.Add(A_WHT_TOTAL)
            SYS_DISC.Param.Add(P_DEC_AMT_FOR)
            SYS_DISC.Param.Add(P_DEC_PER)
            Dim PER = ToDouble(TXT_HIDE(2).Text.Trim, P_DEC_PER)
            Dim DOL = ToDoubleFormat(T_WHT.T_1.Text.Trim, P_DEC_AMT_FOR)

            SYS_DISC.T_PER.Text = If(PER = 0, "", PER)
            SYS_DISC.T_DOL.Text = If(DOL = 0, "", DOL)

            SYS_DISC.L_PER.Text = "ST %"
            SYS_DISC.L_DOL.Text = "ST"
            If Tax_Bf_Disc = False Then
                SYS_DISC.L_SUB.Text = "Total after Disc."
            End If

            If SYS_DISC.ShowDialog = Windows.Forms.DialogResult.OK Then
                T_WHT.T_1.Text = ToDoubleFormat(SYS_DISC.T_DOL.Text.Trim, P_DEC_AMT_FOR)
                Dim PERCEN = If(A_WHT_TOTAL = 0, 0, ToDouble(ToDouble(T_WHT.T_1.Text, P_DEC_AMT_FOR) * 100 / A_WHT_TOTAL, P_DEC_PER_SYS))

                If PERCEN = 0 Then
                    PERCEN = ToDouble(SYS_DISC.T_PER.Text.Trim, P_DEC_PER)
                End If

                L_WHT.Text = "ST (" & ToDouble(PERCEN, P_DEC_PER) & "%)"
                ' The ST percent is kept in TXT_HIDE(2), and Calculate_Tax then runs with the new
                ' ST amount.
                TXT_HIDE(2).Text = PERCEN

                Calculate_Tax()

            End If

        ElseIf sender Is B_RATE Then
            ' When MyPermission returns True, the handler returns without opening the rate form.
            If MyPermission(FrmRep.None, Permission.RP_All, "MT_EXC_RAT") = True Then
                Exit Sub
            End If
            ' The rate form gets the document date and has its third list item checked, and two
            ' Tab keystrokes are sent just before it opens.
            Dim INP As New MT.MT_EXC_RAT
            INP.D_DATE.Value = Me.D_DATE.Value
            INP.C_LIST.SetItemChecked(2, True)
            SendKeys.Send("{TAB}")
            SendKeys.Send("{TAB}")
            ' The current currency code is passed to the rate form as its parameter.
            INP.Param.Add(T_CUR.Text.Trim)
            If INP.ShowDialog = Windows.Forms.DialogResult.OK Then
                ' After a rate is saved, currency and master totals are refreshed in the same
                ' order as after a date change.
                MyCurrency(2)
                Calculate_Master()
            End If
        Else
            ' This runs for B_PAID. The history form receives "AR-RET", the document id and the
            ' amount decimals, and its labels show the header. Customer and class are shown as "id
            ' - name", and the name part is left out when it is blank.
            Dim HIS_PAY As New AR_PY_HIS_2
            With HIS_PAY
                .Params.Add("AR-RET")
                .Params.Add(T_ID.Text.Trim)
                .Params.Add(P_DEC_AMT_FOR)
                .L_1.Text = T_ID.Text.Trim
                .L_2.Text = T_REF.Text.Trim
                .L_3.Text = Me.D_DATE.Value.ToString("dd-MMM-yyyy")
                .L_4.Text = T_CUS.Text.Trim & If(T_CUS_NAME.Text.Trim <> "", " - " & T_CUS_NAME.Text.Trim, "")
                .L_5.Text = T_CLA.Text.Trim & If(T_CLA_NAME.Text.Trim <> "", " - " & T_CLA_NAME.Text.Trim, "")
                .L_6.Text = ToDoubleFormat(T_TOTAL.T_1.Text.Trim, P_DEC_AMT_FOR)
                .L_CUR1.Text = T_CUR.Text.Trim
                .L_CUR2.Text = T_CUR.Text.Trim
                .L_CUR3.Text = T_CUR.Text.Trim

                .ShowDialog()
            End With

        End If
    End Sub
    ''' <summary>
    ''' Leaving the date box recomputes the due date from the term, then the currency and master
    ''' totals, because the date feeds all three.
    ''' </summary>
    Sub D_DATE_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles D_DATE.Leave
        D_DUE.Value = SysDueDate(T_TERM.Text.Trim, D_DATE.Value.Date)
        MyCurrency(2)
        Calculate_Master()
    End Sub


End Class
