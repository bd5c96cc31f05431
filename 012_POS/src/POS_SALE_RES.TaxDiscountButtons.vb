' Handles the four charge buttons of the sale screen (discount, specific tax, VAT and service
' charge) for the selected dine-in table or take-away order. The handler reloads the bill and
' finds the header row of the selected bill. It then runs a counting routine over the lines
' flagged for the chosen charge and opens a dialog filled in with the bill's current percent and
' amount. When the dialog returns OK, a helper object is run over the flagged lines in two passes
' with the entered values, and the header row is refilled and rebalanced through
' INV_SUM.BILL_TOTAL. The header and every line of the bill are then written back by deleting the
' stored rows and inserting fresh ones, and the grid and total boxes are refreshed last.
Imports System
Imports System.Data
Imports CustomClass.CustomModule
Imports MySql.Data.MySqlClient.MySqlHelper

Partial Public Class POS_SALE_RES
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' One handler serves all four buttons. The clicked button, compared by reference with sender,
    ''' picks the flag column of the detail lines, the header columns and the helper class used
    ''' below. Each branch repeats the same Dine In / Take Away split, so a change to one charge has
    ''' to be made in both halves of its branch, in both the reading section and the saving section.
    ''' </summary>
    Private Sub L_DIS_Click(sender As System.Object, e As EventArgs) Handles B_VAT.Click, B_SVC.Click, B_ST.Click, B_DIS.Click
        ' Leaves when no table or take-away order is selected, before any selected bill is read.
        If Not IsValid_OTL_or_TAKE_AWAY() Then Exit Sub
        ' The bill as saved: its lines carry the flags (int_dis, int_st, int_tax, int_svc) of the charges they take.
        CUR_ORDER().DS = GetProcedure("POS_PRO_LOAD_MENU_OTL_DET_NEW", "P1", CUR_ORDER().Name)
        ' Header row of the selected bill, taken from table 0 of the order's data set by matching
        ' int_billid with BILL_SELECTED. When several rows match, only the first is used.
        Dim ROW As DataRow = Nothing
        ' SALE_STATUS picks which order holder to read. Any value other than these two leaves ROW
        ' as Nothing, so the handler ends at the check below.
        If SALE_STATUS = "Dine In" Then
            ROW = (From ROW1 As DataRow In OTL.OTL_SELECTED.DS.Tables(0).Rows Where ToInt(ROW1.Item("int_billid")) = OTL.OTL_SELECTED.BILL_SELECTED).FirstOrDefault
        ElseIf SALE_STATUS = "Take Away" Then
            ROW = (From ROW1 As DataRow In TAKE_AWAY.OTL_SELECTED.DS.Tables(0).Rows Where ToInt(ROW1.Item("int_billid")) = TAKE_AWAY.OTL_SELECTED.BILL_SELECTED).FirstOrDefault
        End If

        ' No header row means the selected bill id is not in the data, and nothing is shown or
        ' saved.
        If IsNothing(ROW) Then Exit Sub

        ' Total is a form-level value reset here and handed to the dialog later. It is only read
        ' after the chosen routine from the _CAL family has run over the flagged lines.
        Total = 0
        Dim PER As Double = 0
        Dim DISAMT As Double = 0
        ' ACTION is the label handed to the dialog. The default only matters if sender is none of
        ' the four buttons, and in that case Total stays zero and the handler leaves.
        Dim ACTION As String = "Discount"

        ' Discount: only lines of this bill flagged int_dis are passed to _CAL, and the dialog
        ' starts from the header's dou_disper and dou_disdol.
        If sender Is B_DIS Then
            ACTION = "Discount"
            If SALE_STATUS = "Dine In" Then
                Dim DIS_ROW = From ROW1 As DataRow In OTL.OTL_SELECTED.DS.Tables(1).Rows Where ToInt(ROW1.Item("int_billid")) = OTL.OTL_SELECTED.BILL_SELECTED And ToInt(ROW1.Item("int_dis")) = True
                DIS_ROW.ToList.ForEach(AddressOf _CAL)
            ElseIf SALE_STATUS = "Take Away" Then
                Dim DIS_ROW = From ROW1 As DataRow In TAKE_AWAY.OTL_SELECTED.DS.Tables(1).Rows Where ToInt(ROW1.Item("int_billid")) = TAKE_AWAY.OTL_SELECTED.BILL_SELECTED And ToInt(ROW1.Item("int_dis")) = True
                DIS_ROW.ToList.ForEach(AddressOf _CAL)
            End If
            PER = ToDouble(ROW.Item("dou_disper"), POS_DEC_PER)
            DISAMT = ToDouble(ROW.Item("dou_disdol"), POS_DEC_AMT)
        ElseIf sender Is B_ST Then
            ' Specific tax uses the int_st flag, _CAL_TAX1 and the header's dou_taxper1 /
            ' dou_taxdol1 columns.
            ACTION = "Specific Tax"
            If SALE_STATUS = "Dine In" Then
                Dim DIS_ROW = From ROW1 As DataRow In OTL.OTL_SELECTED.DS.Tables(1).Rows Where ToInt(ROW1.Item("int_billid")) = OTL.OTL_SELECTED.BILL_SELECTED And ToInt(ROW1.Item("int_st")) = True
                DIS_ROW.ToList.ForEach(AddressOf _CAL_TAX1)
            ElseIf SALE_STATUS = "Take Away" Then
                Dim DIS_ROW = From ROW1 As DataRow In TAKE_AWAY.OTL_SELECTED.DS.Tables(1).Rows Where ToInt(ROW1.Item("int_billid")) = TAKE_AWAY.OTL_SELECTED.BILL_SELECTED And ToInt(ROW1.Item("int_st")) = True
                DIS_ROW.ToList.ForEach(AddressOf _CAL_TAX1)
            End If
            PER = ToDouble(ROW.Item("dou_taxper1"), POS_DEC_PER)
            DISAMT = ToDouble(ROW.Item("dou_taxdol1"), POS_DEC_AMT)
        ElseIf sender Is B_VAT Then
            ' VAT uses the int_tax flag, _CAL_TAX and the dou_taxper / dou_taxdol columns.
            ACTION = "VAT"
            If SALE_STATUS = "Dine In" Then
                Dim DIS_ROW = From ROW1 As DataRow In OTL.OTL_SELECTED.DS.Tables(1).Rows Where ToInt(ROW1.Item("int_billid")) = OTL.OTL_SELECTED.BILL_SELECTED And ToInt(ROW1.Item("int_tax")) = True
                DIS_ROW.ToList.ForEach(AddressOf _CAL_TAX)
            ElseIf SALE_STATUS = "Take Away" Then
                Dim DIS_ROW = From ROW1 As DataRow In TAKE_AWAY.OTL_SELECTED.DS.Tables(1).Rows Where ToInt(ROW1.Item("int_billid")) = TAKE_AWAY.OTL_SELECTED.BILL_SELECTED And ToInt(ROW1.Item("int_tax")) = True
                DIS_ROW.ToList.ForEach(AddressOf _CAL_TAX)
            End If
            PER = ToDouble(ROW.Item("dou_taxper"), POS_DEC_PER)
            DISAMT = ToDouble(ROW.Item("dou_taxdol"), POS_DEC_AMT)
        ElseIf sender Is B_SVC Then
            ' Service charge uses the int_svc flag, _CAL_DISSVC and the dou_svcper / dou_svcdol
            ' columns.
            ACTION = "Service Charge"
            If SALE_STATUS = "Dine In" Then
                Dim DIS_ROW = From ROW1 As DataRow In OTL.OTL_SELECTED.DS.Tables(1).Rows Where ToInt(ROW1.Item("int_billid")) = OTL.OTL_SELECTED.BILL_SELECTED And ToInt(ROW1.Item("int_svc")) = True
                DIS_ROW.ToList.ForEach(AddressOf _CAL_DISSVC)
            ElseIf SALE_STATUS = "Take Away" Then
                Dim DIS_ROW = From ROW1 As DataRow In TAKE_AWAY.OTL_SELECTED.DS.Tables(1).Rows Where ToInt(ROW1.Item("int_billid")) = TAKE_AWAY.OTL_SELECTED.BILL_SELECTED And ToInt(ROW1.Item("int_svc")) = True
                DIS_ROW.ToList.ForEach(AddressOf _CAL_DISSVC)
            End If
            PER = ToDouble(ROW.Item("dou_svcper"), POS_DEC_PER)
            DISAMT = ToDouble(ROW.Item("dou_svcdol"), POS_DEC_AMT)
        End If

        ' A Total still zero after the line pass ends the handler before any form is shown, so a
        ' charge cannot be edited when nothing was counted for it.
        If Total = 0 Then Exit Sub

        ' The blur form is shown behind the modal dialog and closed in Finally, so it goes away on
        ' cancel, on success and on any error.
        Dim B As New POS_BLUR
        B.Show()
        Try
            Dim F As New POS_CHANGE_DIS_INV
            F.T_DISPER.Text = PER
            F.T_DISDOL.Text = DISAMT
            F.ACTION = ACTION
            ' The dialog gets the counted Total along with the current percent and amount. Its two
            ' text boxes are read back below as the new values.
            F.Total = Total

            If F.ShowDialog() = Windows.Forms.DialogResult.OK Then
                ' A fresh INV_SUM with the listed figures set to zero. The helper below is given
                ' it, and the header write-back reads its figures afterwards.
                Dim SUM As New INV_SUM
                SUM.dbDISPER = 0
                SUM.db_AfterDis = 0
                SUM.db_sttax = 0
                SUM.db_vattax = 0
                SUM.db_svcamt = 0
                SUM.db_stamt = 0
                SUM.db_disamt = 0
                SUM.db_subtotal = 0
                SUM.db_amt_vt = 0
                SUM.dbDISPER = 0
                SUM.db_sttaxper = 0
                SUM.db_vattaxamt = 0
                SUM.db_vattaxper = 0
                SUM.dbSvcamt = 0
                SUM.dbSvcper = 0
                SUM.db_vatcal_amt = 0
                SUM.dbTotal = 0
                SUM.dbTotal2 = 0
                If sender Is B_DIS Then
                    ' SUM_LD is given SUM and the entered discount amount, then run over the
                    ' int_dis lines twice: CAL_LD over the whole list first, then CAL over a fresh
                    ' query of the same lines. Both passes finish before any SUM figure is copied
                    ' into ROW.
                    Dim C As New SUM_LD
                    C.SUM_ALL = SUM
                    ' The dialog text is trimmed and converted with the same precision settings
                    ' used to fill it.
                    SUM.dbDISPER = ToDouble(F.T_DISPER.Text.Trim, POS_DEC_PER)
                    SUM.db_disamt = ToDouble(F.T_DISDOL.Text.Trim, POS_DEC_AMT)
                    C.AMT = SUM.db_disamt

                    If SALE_STATUS = "Dine In" Then
                        Dim DIS_ROW = (From ROW1 As DataRow In OTL.OTL_SELECTED.DS.Tables(1).Rows Where ToInt(ROW1.Item("int_billid")) = OTL.OTL_SELECTED.BILL_SELECTED And ToInt(ROW1.Item("int_dis")) = True).ToList
                        DIS_ROW.ForEach(AddressOf C.CAL_LD)
                    ElseIf SALE_STATUS = "Take Away" Then
                        Dim DIS_ROW = (From ROW1 As DataRow In TAKE_AWAY.OTL_SELECTED.DS.Tables(1).Rows Where ToInt(ROW1.Item("int_billid")) = TAKE_AWAY.OTL_SELECTED.BILL_SELECTED And ToInt(ROW1.Item("int_dis")) = True).ToList
                        DIS_ROW.ForEach(AddressOf C.CAL_LD)
                    End If

                    If SALE_STATUS = "Dine In" Then
                        Dim DIS_ROW = (From ROW1 As DataRow In OTL.OTL_SELECTED.DS.Tables(1).Rows Where ToInt(ROW1.Item("int_billid")) = OTL.OTL_SELECTED.BILL_SELECTED And ToInt(ROW1.Item("int_dis")) = True).ToList
                        DIS_ROW.ForEach(AddressOf C.CAL)
                    ElseIf SALE_STATUS = "Take Away" Then
                        Dim DIS_ROW = (From ROW1 As DataRow In TAKE_AWAY.OTL_SELECTED.DS.Tables(1).Rows Where ToInt(ROW1.Item("int_billid")) = TAKE_AWAY.OTL_SELECTED.BILL_SELECTED And ToInt(ROW1.Item("int_dis")) = True).ToList
                        DIS_ROW.ForEach(AddressOf C.CAL)
                    End If

                    ' The other charges' percentages are taken on the after-discount amount, so
                    ' every header figure is rewritten from SUM, not just the discount columns.
                    ROW.Item("dou_sub") = SUM.db_subtotal
                    ROW.Item("dou_disper") = SUM.dbDISPER
                    ROW.Item("dou_disdol") = SUM.db_disamt
                    ROW.Item("dou_afterdis") = SUM.db_AfterDis
                    ROW.Item("dou_taxdol1") = SUM.db_sttax
                    ' Percentages are recomputed from the amounts, with a zero base giving zero.
                    ' Specific tax and service charge are taken on the after-discount amount: for
                    ' AfterDis 200, sttax 10 and svcamt 20 this gives 5 and 10.
                    If SUM.db_AfterDis = 0 Then
                        ROW.Item("dou_taxper1") = 0
                    Else
                        ROW.Item("dou_taxper1") = ToDouble(100 * SUM.db_sttax / SUM.db_AfterDis, POS_DEC_PER)
                    End If
                    ROW.Item("dou_taxdol") = SUM.db_vattaxamt
                    ' VAT is taken on the after-discount amount plus specific tax. With AfterDis
                    ' 200, sttax 10 and VAT 21, the base is 210 and dou_taxper becomes 10.
                    If SUM.db_AfterDis + SUM.db_sttax = 0 Then
                        ROW.Item("dou_taxper") = 0
                    Else
                        ROW.Item("dou_taxper") = ToDouble(100 * SUM.db_vattaxamt / (SUM.db_AfterDis + SUM.db_sttax), POS_DEC_PER)
                    End If
                    ROW.Item("dou_svcdol") = SUM.db_svcamt
                    If SUM.db_AfterDis = 0 Then
                        ROW.Item("dou_svcper") = 0
                    Else
                        ROW.Item("dou_svcper") = ToDouble(100 * SUM.db_svcamt / SUM.db_AfterDis, POS_DEC_PER)
                    End If
                    ROW.Item("dou_net") = ToDouble(SUM.dbTotal2, POS_DEC_AMT)

                ElseIf sender Is B_ST Then
                    ' Specific tax follows the same two-pass pattern, with SUM_LST on the int_st
                    ' lines.
                    Dim C As New SUM_LST
                    C.SUM_ALL = SUM
                    SUM.db_sttaxper = ToDouble(F.T_DISPER.Text.Trim, POS_DEC_PER)
                    SUM.db_stamt = ToDouble(F.T_DISDOL.Text.Trim, POS_DEC_AMT)
                    C.AMT = SUM.db_stamt

                    If SALE_STATUS = "Dine In" Then
                        Dim DIS_ROW = (From ROW1 As DataRow In OTL.OTL_SELECTED.DS.Tables(1).Rows Where ToInt(ROW1.Item("int_billid")) = OTL.OTL_SELECTED.BILL_SELECTED And ToInt(ROW1.Item("int_st")) = True).ToList
                        DIS_ROW.ForEach(AddressOf C.CAL_LD)
                    ElseIf SALE_STATUS = "Take Away" Then
                        Dim DIS_ROW = (From ROW1 As DataRow In TAKE_AWAY.OTL_SELECTED.DS.Tables(1).Rows Where ToInt(ROW1.Item("int_billid")) = TAKE_AWAY.OTL_SELECTED.BILL_SELECTED And ToInt(ROW1.Item("int_st")) = True).ToList
                        DIS_ROW.ForEach(AddressOf C.CAL_LD)
                    End If

                    If SALE_STATUS = "Dine In" Then
                        Dim DIS_ROW = (From ROW1 As DataRow In OTL.OTL_SELECTED.DS.Tables(1).Rows Where ToInt(ROW1.Item("int_billid")) = OTL.OTL_SELECTED.BILL_SELECTED And ToInt(ROW1.Item("int_st")) = True).ToList
                        DIS_ROW.ForEach(AddressOf C.CAL)
                    ElseIf SALE_STATUS = "Take Away" Then
                        Dim DIS_ROW = (From ROW1 As DataRow In TAKE_AWAY.OTL_SELECTED.DS.Tables(1).Rows Where ToInt(ROW1.Item("int_billid")) = TAKE_AWAY.OTL_SELECTED.BILL_SELECTED And ToInt(ROW1.Item("int_st")) = True).ToList
                        DIS_ROW.ForEach(AddressOf C.CAL)
                    End If

                    ' The entered specific-tax percent and amount are stored as typed. The VAT
                    ' amount is rewritten from SUM, since VAT is taken on a base that includes
                    ' specific tax.
                    ROW.Item("dou_taxdol1") = SUM.db_stamt
                    ROW.Item("dou_taxper1") = SUM.db_sttaxper
                    ROW.Item("dou_taxdol") = SUM.db_vattaxamt
                    ROW.Item("dou_net") = ToDouble(SUM.dbTotal2, POS_DEC_AMT)

                ElseIf sender Is B_VAT Then
                    ' VAT follows the same two-pass pattern, with SUM_VAT on the int_tax lines,
                    ' then stores the entered percent and amount and the new net.
                    Dim C As New SUM_VAT
                    C.SUM_ALL = SUM
                    SUM.db_vattaxper = ToDouble(F.T_DISPER.Text.Trim, POS_DEC_PER)
                    SUM.db_vattax = ToDouble(F.T_DISDOL.Text.Trim, POS_DEC_AMT)
                    C.AMT = SUM.db_vattax

                    If SALE_STATUS = "Dine In" Then
                        Dim DIS_ROW = (From ROW1 As DataRow In OTL.OTL_SELECTED.DS.Tables(1).Rows Where ToInt(ROW1.Item("int_billid")) = OTL.OTL_SELECTED.BILL_SELECTED And ToInt(ROW1.Item("int_tax")) = True).ToList
                        DIS_ROW.ForEach(AddressOf C.CAL_LD)
                    ElseIf SALE_STATUS = "Take Away" Then
                        Dim DIS_ROW = (From ROW1 As DataRow In TAKE_AWAY.OTL_SELECTED.DS.Tables(1).Rows Where ToInt(ROW1.Item("int_billid")) = TAKE_AWAY.OTL_SELECTED.BILL_SELECTED And ToInt(ROW1.Item("int_tax")) = True).ToList
                        DIS_ROW.ForEach(AddressOf C.CAL_LD)
                    End If

                    If SALE_STATUS = "Dine In" Then
                        Dim DIS_ROW = (From ROW1 As DataRow In OTL.OTL_SELECTED.DS.Tables(1).Rows Where ToInt(ROW1.Item("int_billid")) = OTL.OTL_SELECTED.BILL_SELECTED And ToInt(ROW1.Item("int_tax")) = True).ToList
                        DIS_ROW.ForEach(AddressOf C.CAL)
                    ElseIf SALE_STATUS = "Take Away" Then
                        Dim DIS_ROW = (From ROW1 As DataRow In TAKE_AWAY.OTL_SELECTED.DS.Tables(1).Rows Where ToInt(ROW1.Item("int_billid")) = TAKE_AWAY.OTL_SELECTED.BILL_SELECTED And ToInt(ROW1.Item("int_tax")) = True).ToList
                        DIS_ROW.ForEach(AddressOf C.CAL)
                    End If

                    ROW.Item("dou_taxdol") = SUM.db_vattax
                    ROW.Item("dou_taxper") = SUM.db_vattaxper

                    ROW.Item("dou_net") = ToDouble(SUM.dbTotal2, POS_DEC_AMT)

                ElseIf sender Is B_SVC Then
                    ' Service charge follows the same two-pass pattern, with SUM_SVC on the
                    ' int_svc lines, then stores the entered percent and amount and the new net.
                    Dim C As New SUM_SVC
                    C.SUM_ALL = SUM
                    SUM.dbSvcper = ToDouble(F.T_DISPER.Text.Trim, POS_DEC_PER)
                    SUM.dbSvcamt = ToDouble(F.T_DISDOL.Text.Trim, POS_DEC_AMT)
                    C.AMT = SUM.dbSvcamt

                    If SALE_STATUS = "Dine In" Then
                        Dim DIS_ROW = (From ROW1 As DataRow In OTL.OTL_SELECTED.DS.Tables(1).Rows Where ToInt(ROW1.Item("int_billid")) = OTL.OTL_SELECTED.BILL_SELECTED And ToInt(ROW1.Item("int_svc")) = True).ToList
                        DIS_ROW.ForEach(AddressOf C.CAL_LD)
                    ElseIf SALE_STATUS = "Take Away" Then
                        Dim DIS_ROW = (From ROW1 As DataRow In TAKE_AWAY.OTL_SELECTED.DS.Tables(1).Rows Where ToInt(ROW1.Item("int_billid")) = TAKE_AWAY.OTL_SELECTED.BILL_SELECTED And ToInt(ROW1.Item("int_svc")) = True).ToList
                        DIS_ROW.ForEach(AddressOf C.CAL_LD)
                    End If

                    If SALE_STATUS = "Dine In" Then
                        Dim DIS_ROW = (From ROW1 As DataRow In OTL.OTL_SELECTED.DS.Tables(1).Rows Where ToInt(ROW1.Item("int_billid")) = OTL.OTL_SELECTED.BILL_SELECTED And ToInt(ROW1.Item("int_svc")) = True).ToList
                        DIS_ROW.ForEach(AddressOf C.CAL)
                    ElseIf SALE_STATUS = "Take Away" Then
                        Dim DIS_ROW = (From ROW1 As DataRow In TAKE_AWAY.OTL_SELECTED.DS.Tables(1).Rows Where ToInt(ROW1.Item("int_billid")) = TAKE_AWAY.OTL_SELECTED.BILL_SELECTED And ToInt(ROW1.Item("int_svc")) = True).ToList
                        DIS_ROW.ForEach(AddressOf C.CAL)
                    End If

                    ROW.Item("dou_svcper") = SUM.dbSvcper
                    ROW.Item("dou_svcdol") = SUM.dbSvcamt

                    ROW.Item("dou_net") = ToDouble(SUM.dbTotal2, POS_DEC_AMT)
                End If
                ' Lines that do not take the charge still count in the bill's totals.
                INV_SUM.BILL_TOTAL(ROW, CUR_LINES())

                If SALE_STATUS = "Dine In" Then
                    ' The saved header is replaced, not updated: the stored row for this table or
                    ' order and bill id is deleted, and ROW is inserted after it.
                    DeleteTable("pos_bill", "var_otlid", "=", OTL.OTL_SELECTED.Name, "AND", "int_billid", "=", OTL.OTL_SELECTED.BILL_SELECTED)
                ElseIf SALE_STATUS = "Take Away" Then
                    DeleteTable("pos_bill", "var_otlid", "=", TAKE_AWAY.OTL_SELECTED.Name, "AND", "int_billid", "=", TAKE_AWAY.OTL_SELECTED.BILL_SELECTED)
                End If

                'SAVE BILL
                DS_BILL.Tables(0).Rows.Clear()
                ' ImportRow keeps the row's state. AcceptChanges makes it Unchanged, which
                ' SetAdded requires, so the adapter issues an INSERT for it.
                DS_BILL.Tables(0).ImportRow(ROW)
                DS_BILL.Tables(0).AcceptChanges()
                DS_BILL.Tables(0).Rows(0).SetAdded()
                ' Creating the command builder on the adapter supplies the INSERT command that the
                ' Update call needs. CB itself is not read again.
                Dim CB As New MySql.Data.MySqlClient.MySqlCommandBuilder(DA_BILL(0))
                DA_BILL(0).Update(DS_BILL.Tables(0))

                'SAVE BILL_DETAIL
                DS_BILL.Tables(1).Rows.Clear()
                If SALE_STATUS = "Dine In" Then
                    ' Lines are replaced the same way: all stored lines of the bill are deleted,
                    ' then every line of the bill, flagged or not, is imported through
                    ' BILL_DETAIL.
                    DeleteTable("pos_bill_det", "var_otlid", "=", OTL.OTL_SELECTED.Name, "AND", "int_billid", "=", OTL.OTL_SELECTED.BILL_SELECTED)
                    Dim DIS_ROW = (From ROW1 As DataRow In OTL.OTL_SELECTED.DS.Tables(1).Rows Where ToInt(ROW1.Item("int_billid")) = OTL.OTL_SELECTED.BILL_SELECTED).ToList
                    DIS_ROW.ForEach(AddressOf BILL_DETAIL.ImportRow)

                ElseIf SALE_STATUS = "Take Away" Then
                    DeleteTable("pos_bill_det", "var_otlid", "=", TAKE_AWAY.OTL_SELECTED.Name, "AND", "int_billid", "=", TAKE_AWAY.OTL_SELECTED.BILL_SELECTED)
                    Dim DIS_ROW = (From ROW1 As DataRow In TAKE_AWAY.OTL_SELECTED.DS.Tables(1).Rows Where ToInt(ROW1.Item("int_billid")) = TAKE_AWAY.OTL_SELECTED.BILL_SELECTED).ToList
                    DIS_ROW.ForEach(AddressOf BILL_DETAIL.ImportRow)
                End If
                ' The rows in table 1 are made Unchanged and then Added, so DA_BILL(1) inserts
                ' each one.
                DS_BILL.Tables(1).AcceptChanges()
                DS_BILL.Tables(1).Rows.Cast(Of DataRow).ToList.ForEach(Sub(ROW1)
                                                                          ROW1.SetAdded()
                                                                      End Sub)
                CB = New MySql.Data.MySqlClient.MySqlCommandBuilder(DA_BILL(1))
                DA_BILL(1).Update(DS_BILL.Tables(1))

                ' The grid and the total boxes are redrawn only after both tables have been
                ' written.
                LOAD_DATA_TO_DGV()
                SetTotalToTextbox()

            End If
        Catch ex As Exception
            ' Any failure in the dialog, the calculation or the database calls is shown as a
            ' critical message box, and the blur form is then closed.
            MsgBox(ex.Message, MsgBoxStyle.Critical, "ERROR")
        Finally
            B.Close()
        End Try
    End Sub

End Class
