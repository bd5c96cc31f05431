' Handles the line grid of a sales quotation: it loads saved lines into the grid, recalculates
' line amounts, discounts, tax and totals, sets the menus by status, writes the lines back to
' dorvolio_ar_quo_det, and opens other forms pre-filled from this quotation. Pagination fills DGV
' and ends with MyStatus and Calculate_Master. Each cell edit runs Calculate_Detail, which ends in
' Calculate_Master, and Calculate_Tax writes the VAT and WHT boxes before it too calls
' Calculate_Master. Insert_Detail reads the grid and the total boxes, so those must be up to date
' before saving.
Imports CustomClass.CustomModule

Partial Public Class AR_QUO
    Inherits Form

    Public Sub Insert_Detail(ByVal Num As String)
        Dim qINSERT As New CommandClass
        qINSERT.ID = Num
        qINSERT.FRM = Me

        Dim Cmd As MySql.Data.MySqlClient.MySqlCommandBuilder

        Select Case C_TYPE.Text.Trim
            Case "General Item Sale"
                Da = MySqlDataAdapter({"dorvolio_ar_quo_det"}, "AR_QUO_GS", {"var_id = @var_id"}, Ds)

            Case "Apply to GL Account"
                Da = MySqlDataAdapter({"dorvolio_ar_quo_det"}, "AP_PO_GL", {"var_id = @var_id"}, Ds)
        End Select

        ' Whatever the adapter loaded is dropped, so the table ends up holding only the lines
        ' built from the grid below.
        Ds.Tables(0).Rows.Clear()

        ' These are the document-level VAT and WHT in the document currency, passed on alongside
        ' the converted amounts.
        Dim VAT = ToDouble(T_VAT.T_1.Text.Trim, P_DEC_AMT_FOR)
        Dim WHT = ToDouble(T_WHT.T_1.Text.Trim, P_DEC_AMT_FOR)

        ' Both variables hold the last entered grid row, or Nothing when the grid has no entered
        ' rows, and are handed to the line builder as ROW_VAT and ROW_WHT.
        Dim RowLast = DGV.Rows.Cast(Of DataGridViewRow).Where(Function(r) r.IsNewRow = False).LastOrDefault
        Dim RowLast_DISC = DGV.Rows.Cast(Of DataGridViewRow).Where(Function(r) r.IsNewRow = False).LastOrDefault

        ' A rate of zero or less becomes 1, so header amounts pass through unconverted; e.g. a
        ' discount of 10 at rate 4000 is stored as 40000, rounded to functional decimals.
        qINSERT.DIS_RATE = If(ToDoubleNoRound(T_RATE1.Text.Trim) <= 0, 1, ToDoubleNoRound(T_RATE1.Text.Trim))
        qINSERT.DISC = ToDouble(ToDouble(T_DISC.T_1.Text.Trim, P_DEC_AMT_FOR) * qINSERT.DIS_RATE, P_DEC_AMT_FUN)
        qINSERT.VAT = ToDouble(ToDouble(T_VAT.T_1.Text.Trim, P_DEC_AMT_FOR) * qINSERT.DIS_RATE, P_DEC_AMT_FUN)
        qINSERT.WHT = ToDouble(ToDouble(T_WHT.T_1.Text.Trim, P_DEC_AMT_FOR) * qINSERT.DIS_RATE, P_DEC_AMT_FUN)
        qINSERT.VAT_FOR = VAT : qINSERT.WHT_FOR = WHT
        qINSERT.ROW_VAT = RowLast : qINSERT.ROW_WHT = RowLast_DISC

        Select Case C_TYPE.Text.Trim
            Case "General Item Sale"
                Dim DETAIL As New clsARQuoDetail
                DETAIL.FRM = qINSERT
                ' BIL starts from the highest Line number in the grid, with unreadable values
                ' counted as 0.
                DETAIL.BIL = DGV.Rows.Cast(Of DataGridViewRow).Max(Function(r) ToDouble(r.Cells("Line").Value, 0))

                ' Each entered row is passed to the line builder. The blocks below read the last
                ' live row of Ds.Tables(0), so they depend on these calls having added rows there.
                DGV.Rows.Cast(Of DataGridViewRow).Where(Function(r) r.IsNewRow = False).ToList.ForEach(AddressOf DETAIL.clsARQuoDetail)
            Case "Apply to GL Account"
                Dim DETAIL As New clsARQuoDetail With {.FRM = qINSERT, .BIL = DGV.Rows.Cast(Of DataGridViewRow).Max(Function(r) ToDouble(r.Cells("Line").Value, 0))}
                DGV.Rows.Cast(Of DataGridViewRow).Where(Function(r) r.IsNewRow = False).ToList.ForEach(AddressOf DETAIL.clsARQuoDetailGL)
        End Select

        '-------------------------------------------
        'DISC LAST ROW
        '-------------------------------------------
        If qINSERT.DISC <> 0 Then
            ' The header discount is added onto the last live row and that row's net is recomputed
            ' as subtotal minus discount; e.g. sub 500, disc 20, header 30 gives disc 50 and net
            ' 450. With no live rows the amount is not stored.
            Dim DISC = Ds.Tables(0).Rows.Cast(Of DataRow).Where(Function(r) r.RowState <> DataRowState.Deleted AndAlso r.RowState <> DataRowState.Detached).LastOrDefault

            If Not IsNothing(DISC) Then
                DISC("dou_fundisdol") = ToDouble(DISC("dou_fundisdol") + qINSERT.DISC, P_DEC_AMT_FUN)
                DISC("dou_funnet") = ToDouble(DISC("dou_funsub") - DISC("dou_fundisdol"), P_DEC_AMT_FUN)
            End If

        End If

        '-------------------------------------------
        'VAT LAST ROW
        '-------------------------------------------
        If qINSERT.VAT <> 0 Then
            ' The whole VAT amount, already in functional currency, is added to the last live
            ' row's tax column rather than being spread across the lines.
            Dim VAT_LAST As DataRow = Ds.Tables(0).Rows.Cast(Of DataRow).Where(Function(r) r.RowState <> DataRowState.Deleted AndAlso r.RowState <> DataRowState.Detached).LastOrDefault

            If Not IsNothing(VAT_LAST) Then
                VAT_LAST("dou_funtaxdol") = ToDouble(VAT_LAST("dou_funtaxdol") + qINSERT.VAT, P_DEC_AMT_FUN)
            End If

        End If

        '-------------------------------------------
        'WHT LAST ROW
        '-------------------------------------------
        If qINSERT.WHT <> 0 Then
            ' The WHT amount is added the same way, into the second tax column of the last live
            ' row.
            Dim WHT_LAST As DataRow = Ds.Tables(0).Rows.Cast(Of DataRow).Where(Function(r) r.RowState <> DataRowState.Deleted AndAlso r.RowState <> DataRowState.Detached).LastOrDefault

            If Not IsNothing(WHT_LAST) Then
                WHT_LAST("dou_funtaxdol1") = ToDouble(WHT_LAST("dou_funtaxdol1") + qINSERT.WHT, P_DEC_AMT_FUN)
            End If

        End If

        ' The saved lines for this id are deleted first, so writing the rebuilt table does not add
        ' a second copy of the lines on a resave.
        DeleteTable("dorvolio_ar_quo_det", "var_id", "=", qINSERT.ID)

        ' The command builder supplies the insert, update and delete commands that Da(0).Update
        ' needs, so it must exist before the Update call.
        Cmd = New MySql.Data.MySqlClient.MySqlCommandBuilder(Da(0))
        Da(0).Update(Ds.Tables(0))
    End Sub

    Public Sub Pagination(ByVal Num As String, ByVal Type As String)
        ' An id that is not in the header table leaves the form untouched.
        If Exist("dorvolio_ar_quo", "var_id", {"var_id", "=", Num}, New String() {}, False) = False Then Exit Sub

        ' Table 0 holds the lines in grid column order and table 1 holds the sales amount in its
        ' first cell.
        Dim Ds_Load As DataSet = GetProcedure("DORVOLIO_PRO_LOAD_DETAIL", {"P1", "AR-QUO", "P2", Type, "P3", Num})

        DGV.Rows.Clear()
        Ds_Load.Tables(0).Rows.Cast(Of DataRow).ToList.ForEach(AddressOf SetDefaultValueGrid)
        '---------------------------------
        'set sales amt
        '---------------------------------
        T_SA.Text = ""
        If Ds_Load.Tables(1).Rows.Count > 0 Then
            T_SA.Text = Ds_Load.Tables(1)(0)(0)
        End If

        M_SAVE.Tag = "SAVE"
        BTN_GRID.Visible = False
        Call Enable(True)

        ' TXT_HIDE(0), (1) and (2) hold the discount, VAT and WHT percentages; Calculate_Tax reads
        ' the same boxes for VAT and WHT.
        L_DISC.Text = "Disc. (" & ToDouble(TXT_HIDE(0).Text.Trim, P_DEC_PER) & "%)"
        L_VAT.Text = "VAT (" & ToDouble(TXT_HIDE(1).Text.Trim, P_DEC_PER) & "%)"
        L_WHT.Text = "ST (" & ToDouble(TXT_HIDE(2).Text.Trim, P_DEC_PER) & "%)"

        MyCurrency(3)
        MyStatus()
        ' Totals are rebuilt from the loaded rows rather than read from storage.
        Calculate_Master()
        MyAttachFile("AR_QUO\" & T_ID.Text.Trim, L_STATUS.Text.Trim, M_ATTACH)
    End Sub

    ''' <summary>
    ''' One line of the loaded quotation into the grid. DORVOLIO_PRO_LOAD_DETAIL returns the
    ''' columns in the grid's order, so the row goes in by position.
    ''' </summary>
    Sub SetDefaultValueGrid(ByVal Row As DataRow)
        DGV.Rows.Add(Row.ItemArray)
    End Sub

    Public Sub MyStatus()
        ' Every listed menu item is disabled first, then re-enabled only for the three statuses
        ' below; any other text, including empty, leaves them off. The match ignores case but not
        ' surrounding spaces.
        EnableCtrl(False, {M_SAVE, M_DELETE, M_PRINT, M_COPY, M_COPY_1, M_COPY_2, M_MARK, M_ATTACH, M_TST})

        Dim StatusOk As Boolean = True
        Select Case L_STATUS.Text.ToUpper
            Case "OPEN", "CLOSE - LOST"
            Case "CLOSE - WON"
            Case Else
                StatusOk = False
        End Select

        '------------------------------------
        'ENABLE DISABLE BY STATUS MASTER
        '------------------------------------
        If StatusOk Then
            EnableCtrl(True, {M_SAVE, M_DELETE, M_COPY, M_COPY_1, M_COPY_2, M_PRINT, M_MARK, M_ATTACH, M_TST})
        End If

        ' The caption is set whatever the status; only an exact "OPEN" after trimming offers
        ' closing.
        If L_STATUS.Text.Trim.ToUpper = "OPEN" Then
            M_MARK.Text = "Mark As Closed"
        Else
            M_MARK.Text = "Mark As Open"
        End If

        '------------------------------------
        'ENABLE DISABLE BY STATUS MASTER
        '------------------------------------
        If L_STATUS_PMT.Text.Trim.ToUpper = "FULLY RECEIVED" Then
            ' This runs after the status check, so a fully received payment disables marking even
            ' for an allowed status.
            M_MARK.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' The list holds one or two items. When table 0 has a row, that row comes first and the price
    ''' second. Otherwise the price is the only item, so callers cannot assume index 0 is the row. A
    ''' missing price becomes 0.
    ''' </summary>
    Public Function MyDefUomAndPrice(ByVal P3 As String, ByVal P4 As String) As List(Of Object)
        Dim VALUE As New List(Of Object)
        Dim Ds As DataSet = GetProcedure("DORVOLIO_PRO_LOAD_DEF_UOM", {"P1", "AR-SO", "P2", T_CUS.Text.Trim, "P3", P3, "P4", P4, "P5", T_PRI_COD.Text.Trim, "P6", T_CUR.Text.Trim})

        If Ds.Tables(0).Rows.Count > 0 Then
            VALUE.Add(Ds.Tables(0)(0))
        End If

        If Ds.Tables(1).Rows.Count > 0 Then
            VALUE.Add(Ds.Tables(1)(0)(0))
        Else
            VALUE.Add(0)
        End If


        Return VALUE
    End Function

    Public Sub Click_Transaction(ByVal sender As ToolStripMenuItem)
        If sender Is M_T1 Then
            ' A True result from MyPermission stops here, so no form is opened.
            If MyPermission(FrmRep.None, Permission.View, "AR_IN") = True Then
                Exit Sub
            End If

            ' An open child form is reused; otherwise a new one is created.
            Dim InForm As Form = GetChild("AR_IN", "AR_IN")
            Dim Form As AR_IN = Nothing
            If IsNothing(InForm) = True Then
                Form = New AR_IN
            Else
                Form = InForm
            End If

            With Form
                .BringToFront()
                .MdiParent = F
                .Show()
                .WindowState = FormWindowState.Normal

                ' M_NEW runs before MyGenerateFromQuotation so the target form starts empty and is
                ' then filled from this quotation's id. The same order is used for M_T2 and M_T3.
                .M_NEW.PerformClick()
                .MyGenerateFromQuotation(T_ID.Text.Trim)
            End With
        ElseIf sender Is M_T2 Then
            If MyPermission(FrmRep.None, Permission.View, "AR_SO") = True Then
                Exit Sub
            End If

            Dim InForm As Form = GetChild("AR_SO", "AR_SO")
            Dim Form As AR_SO = Nothing
            If IsNothing(InForm) = True Then
                Form = New AR_SO
            Else
                Form = InForm
            End If

            With Form
                .BringToFront()
                .MdiParent = F
                .Show()
                .WindowState = FormWindowState.Normal

                .M_NEW.PerformClick()
                .MyGenerateFromQuotation(T_ID.Text.Trim)
            End With

        ElseIf sender Is M_T3 Then
            If MyPermission(FrmRep.None, Permission.View, "AP_PO") = True Then
                Exit Sub
            End If

            Dim InForm As Form = GetChild("AP_PO", "AP_PO")
            Dim Form As Lib1.AP_PO = Nothing
            If IsNothing(InForm) = True Then
                Form = New Lib1.AP_PO
            Else
                Form = InForm
            End If

            With Form
                .BringToFront()
                .MdiParent = F
                .Show()
                .WindowState = FormWindowState.Normal

                .M_NEW.PerformClick()
                .MyGenerateFromQuotation(T_ID.Text.Trim)
            End With
        End If
    End Sub

    ''' <summary>
    ''' Recalculates one entered row and then the totals; the new-row placeholder is skipped.
    ''' </summary>
    Public Sub Calculate_Detail(ByVal ColInd As Integer, ByVal RowInd As Integer)
        Dim Row As DataGridViewRow = DGV.Rows(RowInd)

        If Row.IsNewRow = False Then
            Dim AMT As Double
            Dim DISPER As Double
            Dim DISAMT As Double

            Dim QTY As Double
            Dim PRI As Double

            Select Case C_TYPE.Text.Trim
                Case "General Item Sale"
                    ' For item sales, columns 6 to 11 are quantity, price, amount, discount %,
                    ' discount amount and net.
                    QTY = ToDouble(Row.Cells(6).Value, P_DEC_QTY_FOR)
                    PRI = ToDouble(Row.Cells(7).Value, P_DEC_COST_FOR)
                    AMT = ToDouble(QTY * PRI, P_DEC_AMT_FOR)

                    ' Editing the amount (column 8) recomputes the price instead; e.g. qty 4 and
                    ' amount 100 give price 25. With qty 0 the price is left as it is.
                    If ColInd = 8 Then
                        If QTY <> 0 Then Row.Cells(7).Value = ToDouble(ToDouble(Row.Cells(8).Value, P_DEC_AMT_FOR) / QTY, P_DEC_COST_FOR)
                        AMT = ToDouble(Row.Cells(8).Value, P_DEC_AMT_FOR)
                    Else
                        Row.Cells(8).Value = AMT
                    End If
                    DISAMT = 0
                    If AMT <> 0 Then
                        ' Editing the discount amount derives the percentage, e.g. 15 on 200 gives
                        ' 7.5%; any other edit derives the amount from the percentage. When the
                        ' amount is 0 the discount amount is forced to 0 and the percentage is
                        ' left unchanged.
                        If ColInd = 10 Then
                            Row.Cells(9).Value = ToDouble(ToDouble(Row.Cells(10).Value, P_DEC_AMT_FOR) * 100 / AMT, P_DEC_PER_SYS)
                            DISAMT = ToDouble(Row.Cells(10).Value, P_DEC_AMT_FOR)
                        Else
                            DISAMT = ToDouble(ToDouble(Row.Cells(9).Value, P_DEC_PER_SYS) / 100 * AMT, P_DEC_AMT_FOR)
                            Row.Cells(10).Value = DISAMT
                        End If
                    Else
                        Row.Cells(10).Value = 0.0
                    End If

                    Row.Cells(11).Value = ToDouble(AMT - DISAMT, P_DEC_AMT_FOR)
                Case "Apply to GL Account"
                    ' For GL lines, columns 4 to 7 are amount, discount %, discount amount and
                    ' net, with the same two-way discount rule. DISPER stays 0, so net is amount
                    ' minus discount.
                    AMT = ToDouble(Row.Cells(4).Value, P_DEC_AMT_FOR)
                    DISAMT = 0
                    DISPER = 0
                    If AMT <> 0 Then
                        If ColInd = 6 Then
                            Row.Cells(5).Value = ToDouble(ToDouble(Row.Cells(6).Value, P_DEC_AMT_FOR) * 100 / AMT, P_DEC_PER_SYS)
                            DISAMT = ToDouble(Row.Cells(6).Value, P_DEC_AMT_FOR)
                        Else
                            DISAMT = ToDouble(ToDouble(Row.Cells(5).Value, P_DEC_PER_SYS) / 100 * AMT, P_DEC_AMT_FOR)
                            Row.Cells(6).Value = DISAMT
                        End If
                    Else
                        Row.Cells(6).Value = 0.0
                    End If

                    Row.Cells(7).Value = ToDouble(AMT - DISAMT + DISPER, P_DEC_AMT_FOR)
            End Select

            Call Calculate_Master()
        End If
    End Sub

    ''' <summary>
    ''' Hands the type, percentage, amount and table to the helper, which then processes each
    ''' entered row in turn.
    ''' </summary>
    Public Sub Calculate_Detail_Again_Disc(ByVal Type As String, ByVal DisPer As Double, ByVal DisDol As Double, ByVal DT As DataTable)
        Dim DET As New clsCalculateDiscDetail

        DET.SELECTED = Type
        DET.DT = DT
        DET.DISPER = DisPer
        DET.FRM = Me
        DET.DISDOL = DisDol

        DET.DGVRow = DGV.Rows.Cast(Of DataGridViewRow).Where(Function(r) r.IsNewRow = False).ToList
        DET.DGVRow.ForEach(AddressOf DET.clsCalculateDiscDetail)
    End Sub

    ''' <summary>
    ''' The helper adds up subtotal and discount from the rows. VAT and WHT are only reformatted
    ''' here, so their values come from Calculate_Tax or from loading.
    ''' </summary>
    Public Sub Calculate_Master()
        Dim CLS As New clsCalculateMaster
        CLS.FRM = Me

        Dim TOTAL As Double

        Select Case C_TYPE.Text.Trim
            Case "General Item Sale"
                DGV.Rows.Cast(Of DataGridViewRow).Where(Function(r) r.IsNewRow = False).ToList.ForEach(AddressOf CLS.clsCalculateMaster_GS)
            Case "Apply to GL Account"
                DGV.Rows.Cast(Of DataGridViewRow).Where(Function(r) r.IsNewRow = False).ToList.ForEach(AddressOf CLS.clsCalculateMaster_GL)
        End Select

        T_SUB.T_1.Text = ToDoubleFormat(CLS.SUB, P_DEC_AMT_FOR)
        T_DISC.T_1.Text = ToDoubleFormat(CLS.DISC, P_DEC_AMT_FOR)
        T_VAT.T_1.Text = ToDoubleFormat(T_VAT.T_1.Text.Trim, P_DEC_AMT_FOR)
        T_WHT.T_1.Text = ToDoubleFormat(T_WHT.T_1.Text.Trim, P_DEC_AMT_FOR)

        ' e.g. sub 1000, disc 50, VAT 95, WHT 0 give 1045; at rate 1.5 the functional total is
        ' 1567.5.
        TOTAL = ToDouble(CLS.SUB - CLS.DISC + ToDouble(T_VAT.T_1.Text.Trim, P_DEC_AMT_FOR) + ToDouble(T_WHT.T_1.Text.Trim, P_DEC_AMT_FOR), P_DEC_AMT_FOR)
        ' A rate of zero or less is treated as 1, the same as when the lines are saved.
        T_TOTAL_FUN.T_1.Text = ToDoubleFormat(TOTAL * If(ToDoubleNoRound(T_RATE1.Text.Trim) <= 0, 1, ToDoubleNoRound(T_RATE1.Text.Trim)), P_DEC_AMT_FUN)
        T_TOTAL.T_1.Text = ToDoubleFormat(TOTAL, P_DEC_AMT_FOR)
        T_PAID.T_1.Text = ToDoubleFormat(T_PAID.T_1.Text.Trim, P_DEC_AMT_FOR)
        ' Balance is the total less the paid box, both in document currency.
        T_BAL.T_1.Text = ToDoubleFormat(TOTAL - ToDouble(T_PAID.T_1.Text.Trim, P_DEC_AMT_FOR), P_DEC_AMT_FOR)
    End Sub

    Public Sub Calculate_Tax()
        Dim CLS As New clsCalculateTax
        CLS.FRM = Me

        ' Only rows whose VAT (or WHT) box is ticked take part in tax.
        Dim DGVRowVAT As List(Of DataGridViewRow) = DGV.Rows.Cast(Of DataGridViewRow).Where(Function(r) r.IsNewRow = False AndAlso ToBoolean(r.Cells("VAT").Value)).ToList
        Dim DGVRowWHT As List(Of DataGridViewRow) = DGV.Rows.Cast(Of DataGridViewRow).Where(Function(r) r.IsNewRow = False AndAlso ToBoolean(r.Cells("WHT").Value)).ToList
        Dim VAT As Double
        Dim WHT As Double

        ' Tax_Bf_Disc chooses between two sets of helper methods for each grid type; both sets add
        ' their results into AMT_VAT and AMT_WHT.
        If Tax_Bf_Disc = True Then
            Select Case C_TYPE.Text.Trim
                Case "General Item Sale"
                    DGVRowVAT.ForEach(AddressOf CLS.clsCalculateTaxVAT_GS)
                    DGVRowWHT.ForEach(AddressOf CLS.clsCalculateTaxWHT_GS)
                Case "Apply to GL Account"
                    DGVRowVAT.ForEach(AddressOf CLS.clsCalculateTaxVAT_GL)
                    DGVRowWHT.ForEach(AddressOf CLS.clsCalculateTaxWHT_GL)
            End Select

        Else
            Select Case C_TYPE.Text.Trim
                Case "General Item Sale"
                    DGVRowVAT.ForEach(AddressOf CLS.clsCalculateTaxVAT_GS_1)
                    DGVRowWHT.ForEach(AddressOf CLS.clsCalculateTaxWHT_GS_1)
                Case "Apply to GL Account"
                    DGVRowVAT.ForEach(AddressOf CLS.clsCalculateTaxVAT_GL_1)
                    DGVRowWHT.ForEach(AddressOf CLS.clsCalculateTaxWHT_GL_1)
            End Select
        End If

        ' WHT is its base times the WHT percentage. The VAT base adds that WHT on top; e.g. bases
        ' 1000 and 1000 at 5% and 10% give WHT 50 and VAT (1000+50)*10% = 105. A VAT base of 0 or
        ' less gives no VAT.
        WHT = ToDouble(CLS.AMT_WHT * (ToDouble(TXT_HIDE(2).Text.Trim, P_DEC_PER_SYS) / 100), P_DEC_AMT_FOR)
        VAT = ToDouble(If(CLS.AMT_VAT > 0, (CLS.AMT_VAT + WHT) * (ToDouble(TXT_HIDE(1).Text.Trim, P_DEC_PER_SYS) / 100), 0), P_DEC_AMT_FOR)

        T_VAT.T_1.Text = ToDoubleFormat(VAT, P_DEC_AMT_FOR)
        T_WHT.T_1.Text = ToDoubleFormat(WHT, P_DEC_AMT_FOR)

        ' The new tax boxes feed straight into the totals.
        Call Calculate_Master()
    End Sub
End Class
