' Saves and loads the detail lines of a purchase order form, and fills the form from a sales
' quotation. Insert_Detail turns the grid rows into rows for dorvolio_ap_po_det, spreading the
' header discount, VAT and WHT over them in home currency, then replaces the stored lines of the
' order. Pagination reloads a saved order into the grid and header labels, then sets the menu
' state through MyStatus and the totals through Calculate_Master. MyGenerateFromQuotation copies a
' quotation's header and lines in and runs Calculate_Tax before Calculate_Master. MyDefUomAndPrice
' looks up a default unit and price for the vendor and currency.
Imports MySql.Data.MySqlClient
Imports CustomClass
Imports System.Math

Partial Public Class AP_PO
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Declared WithEvents so handlers can bind to it; Pagination hides it once a saved order has
    ''' been loaded.
    ''' </summary>
    Private WithEvents BTN_GRID As System.Windows.Forms.Button

    ''' <summary>
    ''' Rebuilds every detail line of order Num from the grid and writes them back, replacing
    ''' whatever was stored for that order.
    ''' </summary>
    Sub Insert_Detail(ByVal Num As String)

        ' Both types read the same database table but fill differently named tables in Ds,
        ' filtered by var_id.
        Select Case C_TYPE.Text.Trim
            Case "Purchase Inventory"
                Da = CustomModule.MySqlDataAdapter({"dorvolio_ap_po_det"}, "AP_PO_PI", {"var_id = @var_id"}, Ds)
            Case "Apply to GL Account"
                Da = CustomModule.MySqlDataAdapter({"dorvolio_ap_po_det"}, "AP_PO_GL", {"var_id = @var_id"}, Ds)
        End Select

        ' Rows.Clear removes rows rather than marking them deleted, so the later Update sees only
        ' the rows added below.
        Ds.Tables(0).Rows.Clear()

        ' Each line takes its share of the header VAT and WHT, the last taxed line what is left;
        ' DiscFunLeft, VatFunLeft and WhtFunLeft keep what the rounding of the lines leaves of the home discount, VAT and WHT.
        Dim Rate As Double = If(ToDoubleNoRound(T_RATE1.Text.Trim) <= 0, 1, ToDoubleNoRound(T_RATE1.Text.Trim))
        ' Rows whose first cell is empty are not saved, and they are not counted for the last
        ' taxed row or LastLine.
        Dim Lines As List(Of DataGridViewRow) = DGV.Rows.Cast(Of DataGridViewRow).Where(Function(v) Not v.IsNewRow AndAlso NullOK(v.Cells(0).Value) <> "").ToList
        Dim S As New DetailState With {.Owner = Me, .Num = Num, .Rate = Rate,
                              .VatLeft = ToDouble(T_VAT.T_1.Text.Trim, P_DEC_AMT_FOR), .WhtLeft = ToDouble(T_WHT.T_1.Text.Trim, P_DEC_AMT_FOR),
                              .LastVatRow = Lines.Where(Function(v) ToBoolean(v.Cells("VAT").Value)).LastOrDefault,
                              .LastWhtRow = Lines.Where(Function(v) ToBoolean(v.Cells("WHT").Value)).LastOrDefault,
                              .DiscFunLeft = ToDouble(ToDouble(T_DISC.T_1.Text.Trim, P_DEC_AMT_FOR) * Rate, P_DEC_AMT_FUN),
                              .VatFunLeft = ToDouble(ToDouble(T_VAT.T_1.Text.Trim, P_DEC_AMT_FOR) * Rate, P_DEC_AMT_FUN),
                              .WhtFunLeft = ToDouble(ToDouble(T_WHT.T_1.Text.Trim, P_DEC_AMT_FOR) * Rate, P_DEC_AMT_FUN)}
        ' The highest Line value among the kept rows, or 0 when there are none, is handed to the
        ' writer as LastLine.
        Dim LastLine As Integer = Lines.Select(Function(v) ToInt(v.Cells("Line").Value)).DefaultIfEmpty(0).Max
        Select Case C_TYPE.Text.Trim
            Case "Purchase Inventory"
                Dim P As New DetailState.ItemLineWriter With {.State = S, .LastLine = LastLine}
                ' Rows are written in grid order, so LastVatRow and LastWhtRow are reached after
                ' the other taxed lines.
                Lines.ForEach(AddressOf P.AddRow)
            Case "Apply to GL Account"
                Dim P As New DetailState.AccountLineWriter With {.State = S, .LastLine = LastLine}
                Lines.ForEach(AddressOf P.AddRow)
        End Select
        ' Whatever is still held in DiscFunLeft, VatFunLeft and WhtFunLeft is added to the last
        ' written row. For example, a header VAT of 10.00 at rate 1.5 starts VatFunLeft at 15.00
        ' rounded to P_DEC_AMT_FUN.
        Dim Last As DataRow = Ds.Tables(0).Rows.Cast(Of DataRow).LastOrDefault
        If IsNothing(Last) = False Then
            Last("dou_fundisdol") = ToDouble(ToDouble(Last("dou_fundisdol")) + S.DiscFunLeft, P_DEC_AMT_FUN)
            Last("dou_funtaxdol") = ToDouble(ToDouble(Last("dou_funtaxdol")) + S.VatFunLeft, P_DEC_AMT_FUN)
            Last("dou_funtaxdol1") = ToDouble(ToDouble(Last("dou_funtaxdol1")) + S.WhtFunLeft, P_DEC_AMT_FUN)
            ' Net is worked out again because the discount on this row may have just changed.
            Last("dou_funnet") = ToDouble(ToDouble(Last("dou_funsub")) - ToDouble(Last("dou_fundisdol")), P_DEC_AMT_FUN)
        End If

        ' The stored lines are deleted before the update. The command builder supplies the insert
        ' command that Update uses for the added rows.
        Call DeleteTable("dorvolio_ap_po_det", {"var_id", "=", Num})
        Dim CB As New MySqlCommandBuilder(Da(0))
        Da(0).Update(Ds.Tables(0))

    End Sub

    ''' <summary>
    ''' Only runs when a header with var_id Num exists. Type and the order number joined to UID with
    ''' a semicolon go to the load procedure.
    ''' </summary>
    Sub Pagination(ByVal Num As String, ByVal Type As String)

        If Exist("dorvolio_ap_po", "var_id", {"var_id", "=", Num}, New String() {}, False) = True Then
            Dim DS_MAIN As DataSet = GetProcedure("DORVOLIO_PRO_LOAD_DETAIL", {"P1", "AP-PO", "P2", Type, "P3", Num & ";" & UID})
            DGV.Rows.Clear()
            DS_MAIN.Tables(0).Rows.Cast(Of DataRow).ToList.ForEach(AddressOf Load_Detail_Row)
            ' The SAVE tag marks the form as editing an existing order.
            M_SAVE.Tag = "SAVE"
            BTN_GRID.Visible = False
            Call Enable(True)
            ' The rates kept in TXT_HIDE are rounded to P_DEC_PER for the labels.
            L_DISC.Text = "Disc. (" & ToDouble(TXT_HIDE(0).Text.Trim, P_DEC_PER) & "%)"
            L_VAT.Text = "VAT (" & ToDouble(TXT_HIDE(1).Text.Trim, P_DEC_PER) & "%)"
            L_WHT.Text = "WHT (" & ToDouble(TXT_HIDE(2).Text.Trim, P_DEC_PER) & "%)"
            Call MyCurrency(3)
            Call MyStatus()
            Call Calculate_Master()
            ' Attachments are kept under a folder path built from "AP_PO\" and the order id.
            Call MyAttachFile("AP_PO\" & T_ID.Text.Trim, L_STATUS.Text.Trim, M_ATTACH)
        End If

    End Sub

    ''' <summary>
    ''' Starts with all listed menu items disabled. Only the four statuses below enable them, and
    ''' M_MARK then gets its caption.
    ''' </summary>
    Sub MyStatus()

        Call EnableCtrl(False, {M_SAVE, M_DELETE, M_PRINT, M_COPY, M_COPY_1, M_COPY_2, M_MARK, M_ATTACH, M_TST})

        Select Case L_STATUS.Text.ToUpper
            Case "OPEN", "CANCELLED", "PARTIALLY RECEIVED", "FULLY RECEIVED"
                Call EnableCtrl(True, {M_SAVE, M_DELETE, M_COPY, M_COPY_1, M_COPY_2, M_PRINT, M_MARK, M_ATTACH, M_TST})
        End Select

        Select Case L_STATUS.Text.Trim.ToUpper
            ' A fully received order keeps the cancel caption but cannot be marked.
            Case "FULLY RECEIVED"
                M_MARK.Text = "Mark As Cancelled"
                M_MARK.Enabled = False
            Case "CANCELLED"
                M_MARK.Text = "Mark As Open"
            Case Else
                M_MARK.Text = "Mark As Cancelled"
        End Select

    End Sub

    ''' <summary>
    ''' The list holds the first row of the first result table, if there is one, then the first cell
    ''' of the second table or 0. With an empty first table, the price is at index 0 and not index
    ''' 1.
    ''' </summary>
    Function MyDefUomAndPrice(ByVal P3 As String, ByVal P4 As String) As List(Of Object)

        Dim DS_UOM As DataSet
        Dim RESULT As New List(Of Object)

        DS_UOM = GetProcedure("DORVOLIO_PRO_LOAD_DEF_UOM", {"P1", "AP-PO", "P2", T_VEN.Text.Trim, "P3", P3, "P4", P4, "P5", "", "P6", T_CUR.Text.Trim})

        If DS_UOM.Tables(0).Rows.Count > 0 Then RESULT.Add(DS_UOM.Tables(0).AsEnumerable.ElementAtOrDefault(0))
        If DS_UOM.Tables(1).Rows.Count > 0 Then RESULT.Add(DS_UOM.Tables(1).AsEnumerable.ElementAtOrDefault(0)(0)) Else RESULT.Add(0)

        Return RESULT

    End Function

    ''' <summary>
    ''' Any failure shows the load-failed message, and by then the grid has already been cleared.
    ''' </summary>
    Sub MyGenerateFromQuotation(ByVal P1 As String)

        Dim DT_QUO As DataTable
        Dim DS_ORDER As DataSet

        Try
            DGV.Rows.Clear()
            DT_QUO = GetTable("dorvolio_ar_quo T1 LEFT JOIN dorvolio_mt_cus T2 ON T1.var_cusid = T2.var_id LEFT JOIN dorvolio_mt_emp T3 ON T1.var_empid = T3.var_id LEFT JOIN dorvolio_mt_cla T4 ON T1.var_claid = T4.var_id",
                              "T1.dat_date AS P_DATE, T1.dat_due AS P_DUE, COALESCE(T1.var_ref, '') AS P_REF, COALESCE(T1.var_desc, '') AS P_DESC, COALESCE(T1.var_cur, '') AS P_CUR, COALESCE(T1.var_pricecode, '') AS P_PRICECODE, COALESCE(T1.var_term, '') AS P_TERM, COALESCE(T1.dou_disper, 0) AS P_DISC_PER, COALESCE(T1.dou_disdol, 0) AS P_DISC_DOL, COALESCE(T1.dou_taxper, 0) AS P_TAX_PER, COALESCE(T1.dou_taxdol, 0) AS P_TAX_DOL, COALESCE(T1.dou_taxper1, 0) AS P_TAX_PER_1, COALESCE(T1.dou_taxdol1, 0) AS P_TAX_DOL_1, COALESCE(T1.var_cusid, '') AS P_CUS, COALESCE(T2.var_name, '') AS P_CUS_NAME, COALESCE(T1.var_empid, '') AS P_EMP, COALESCE(T3.var_name, '') AS P_EMP_NAME, COALESCE(T1.var_claid, '') AS P_CLA, COALESCE(T4.var_name, '') AS P_CLA_NAME, COALESCE(T1.var_shipid, '') AS P_SHIP, COALESCE(T1.var_shipaddr, '') AS P_SHIP_ADDR",
                              Nothing, {"T1.var_id", "=", P1}, Nothing, Nothing)

            ' With no matching quotation, the header is left as it was, but the order lines are
            ' still loaded with the current T_CUR.
            If DT_QUO.Rows.Count > 0 Then
                T_CLA.Text = DT_QUO.AsEnumerable.ElementAtOrDefault(0)("P_CLA")
                T_CLA_NAME.Text = DT_QUO.AsEnumerable.ElementAtOrDefault(0)("P_CLA_NAME")
                D_DATE.Value = DT_QUO.AsEnumerable.ElementAtOrDefault(0)("P_DATE")
                D_DUE.Value = DT_QUO.AsEnumerable.ElementAtOrDefault(0)("P_DUE")
                T_REF.Text = DT_QUO.AsEnumerable.ElementAtOrDefault(0)("P_REF")
                T_REM.Text = DT_QUO.AsEnumerable.ElementAtOrDefault(0)("P_DESC")
                T_CUR.Text = DT_QUO.AsEnumerable.ElementAtOrDefault(0)("P_CUR")
                T_TERM.Text = DT_QUO.AsEnumerable.ElementAtOrDefault(0)("P_TERM")
                ' Runs after T_CUR is set, so the currency is applied from the quotation.
                Call MyCurrency(2)
                TXT_HIDE(0).Text = DT_QUO.AsEnumerable.ElementAtOrDefault(0)("P_DISC_PER")
                TXT_HIDE(1).Text = DT_QUO.AsEnumerable.ElementAtOrDefault(0)("P_TAX_PER")
                TXT_HIDE(2).Text = DT_QUO.AsEnumerable.ElementAtOrDefault(0)("P_TAX_PER_1")
                ' Unlike Pagination, these labels show the percentages as stored, without
                ' rounding.
                L_DISC.Text = "Disc. (" & TXT_HIDE(0).Text.Trim & "%)"
                L_VAT.Text = "VAT (" & TXT_HIDE(1).Text.Trim & "%)"
                L_WHT.Text = "WHT (" & TXT_HIDE(2).Text.Trim & "%)"
            End If

            ' The quotation id is wrapped in single quotes for P2, and lines come from the second
            ' result table.
            DS_ORDER = GetProcedure("DORVOLIO_PRO_LOAD_ORDER", {"P1", "AR-IN-QUO", "P2", "'" & P1 & "'", "P3", T_ID.Text.Trim, "P4", T_CUR.Text.Trim})
            DS_ORDER.Tables(1).Rows.Cast(Of DataRow).ToList.ForEach(AddressOf Load_Order_Row)
            ' Tax is calculated before the master totals, which use it.
            Call Calculate_Tax()
            Call Calculate_Master()
        Catch ex As Exception
            Call Loading_Message(CustomModule.MSG_TYPE.ERR, CustomModule.MSG_KEY.LOAD_FAILED)
        End Try

    End Sub

End Class
