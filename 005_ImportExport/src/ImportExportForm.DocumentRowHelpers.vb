Imports CustomClass.CustomModule

Partial Public Class SYS_IE
    Inherits System.Windows.Forms.Form

#Region "Rows shown in the messages"
    ' The document imports pick the first failing row with Where(check).Select(selector); the
    ' selector hands the row on unchanged.
    Private Shared Function SelectRow(ByVal row As DataRow) As DataRow
        Return row
    End Function

    Private Shared Function SelectDeletedEntryRow(ByVal row As DataRow) As DataRow
        Return SelectRow(row)
    End Function

    Private Shared Function SelectPostedEntryRow(ByVal row As DataRow) As DataRow
        Return SelectRow(row)
    End Function

    Private Shared Function SelectTypeRow(ByVal row As DataRow) As DataRow
        Return SelectRow(row)
    End Function

    Private Shared Function SelectVendorRow(ByVal row As DataRow) As DataRow
        Return SelectRow(row)
    End Function

    Private Shared Function SelectTermRow(ByVal row As DataRow) As DataRow
        Return SelectRow(row)
    End Function

    Private Shared Function SelectClassRow(ByVal row As DataRow) As DataRow
        Return SelectRow(row)
    End Function

    Private Shared Function SelectDetailClassRow(ByVal row As DataRow) As DataRow
        Return SelectRow(row)
    End Function

    Private Shared Function SelectAccountRow(ByVal row As DataRow) As DataRow
        Return SelectRow(row)
    End Function

    Private Shared Function SelectUomRow(ByVal row As DataRow) As DataRow
        Return SelectRow(row)
    End Function

    Private Shared Function SetEntryNo(ByVal row As DataRow) As DataRow
        Return SelectRow(row)
    End Function

    Private Shared Function SetType(ByVal row As DataRow) As DataRow
        Return SelectRow(row)
    End Function

    Private Shared Function SetClass(ByVal row As DataRow) As DataRow
        Return SelectRow(row)
    End Function

    Private Shared Function SetFromLocMasterData(ByVal row As DataRow) As DataRow
        Return SelectRow(row)
    End Function

    Private Shared Function SetToLocMasterData(ByVal row As DataRow) As DataRow
        Return SelectRow(row)
    End Function

    Private Shared Function SetClassDetail(ByVal row As DataRow) As DataRow
        Return SelectRow(row)
    End Function

    Private Shared Function SetItemMasterData(ByVal row As DataRow) As DataRow
        Return SelectRow(row)
    End Function

    Private Shared Function SetUomDetail(ByVal row As DataRow) As DataRow
        Return SelectRow(row)
    End Function
#End Region

#Region "Lines that take the rounding rest"
    ' A document's tax is worked out on its total and then shared over its lines; the last line
    ' of the entry that carries the tax (a non-zero Grand Total with its flag set) takes what
    ' rounding leaves over.
    Private Shared Function IsTaxedLine(ByVal r As DataRow, ByVal Flag As String) As Boolean
        Return ToDouble(r("Grand Total"), 6) <> 0 AndAlso ToBoolean(r(Flag))
    End Function

    Friend Shared Function IsFirstRowCandidate(ByVal r As DataRow) As Boolean
        Return IsTaxedLine(r, "VAT (0 OR 1)") OrElse IsTaxedLine(r, "SCT (0 OR 1)")
    End Function

    Friend Shared Function IsWhtTaxedLine(ByVal r As DataRow) As Boolean
        Return IsTaxedLine(r, "WHT (0 OR 1)")
    End Function

    Friend Shared Function MatchesLastRow(ByVal r As DataRow) As Boolean
        Return IsTaxedLine(r, "VAT (0 OR 1)")
    End Function

    Friend Shared Function MatchesLastOtherRow(ByVal r As DataRow) As Boolean
        Return IsTaxedLine(r, "SCT (0 OR 1)")
    End Function

    Friend Shared Function IsPrimaryLine(ByVal r As DataRow) As Boolean
        Return IsTaxedLine(r, "VAT (0 OR 1)")
    End Function

    Friend Shared Function IsSecondaryLine(ByVal r As DataRow) As Boolean
        Return IsTaxedLine(r, "SCT (0 OR 1)")
    End Function
#End Region

#Region "Detail rows that take the rest in home currency"
    ' After the lines are converted to home currency, the rest of the discount, of the first and
    ' second tax and of the service charge goes to the last detail row that already carries one.
    Private Shared Function HasAmount(ByVal r As DataRow, ByVal Column As String) As Boolean
        Return ToDouble(r(Column), 6) <> 0
    End Function

    Friend Shared Function IsDiscountAccountRow(ByVal r As DataRow) As Boolean
        Return HasAmount(r, "dou_fundisdol")
    End Function

    Friend Shared Function IsVatAccountRow(ByVal r As DataRow) As Boolean
        Return HasAmount(r, "dou_funtaxdol")
    End Function

    Friend Shared Function IsSctAccountRow(ByVal r As DataRow) As Boolean
        Return HasAmount(r, "dou_funtaxdol1")
    End Function

    Friend Shared Function IsFundDiscountRow(ByVal r As DataRow) As Boolean
        Return IsDiscountAccountRow(r)
    End Function

    Friend Shared Function IsFundTaxRow(ByVal r As DataRow) As Boolean
        Return IsVatAccountRow(r)
    End Function

    Friend Shared Function IsFundTaxSecondRow(ByVal r As DataRow) As Boolean
        Return IsSctAccountRow(r)
    End Function

    Friend Shared Function IsDiscountFundRow(ByVal r As DataRow) As Boolean
        Return IsDiscountAccountRow(r)
    End Function

    Friend Shared Function IsVatFundRow(ByVal r As DataRow) As Boolean
        Return IsVatAccountRow(r)
    End Function

    Friend Shared Function IsSctFundRow(ByVal r As DataRow) As Boolean
        Return IsSctAccountRow(r)
    End Function

    Friend Shared Function IsServiceChargeAccountRow(ByVal r As DataRow) As Boolean
        Return HasAmount(r, "dou_funsvcdol")
    End Function
#End Region

#Region "Defaults of added rows"
    ''' <summary>
    ''' Gives the columns of Table (filled from the database table of its name) the numeric
    ''' defaults the database declares, so a row an import adds keeps them (tin_inactive 0, ...)
    ''' where the sheet has no column for them, instead of NULL.
    ''' </summary>
    Friend Shared Sub SetColumnDefaults(ByVal Table As DataTable)
        For Each R As DataRow In GetTable("information_schema.columns", "column_name, column_default", Nothing, {"table_schema", "=", Custom_Database, "AND", "table_name", "=", Table.TableName}, Nothing, Nothing).Rows
            Dim Value As Double
            If Table.Columns.Contains(R(0)) AndAlso Double.TryParse(NullOK(R(1)), Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, Value) Then
                Table.Columns(CStr(R(0))).DefaultValue = Convert.ChangeType(Value, Table.Columns(CStr(R(0))).DataType)
            End If
        Next
    End Sub
#End Region

#Region "Column order of the rows an import adds"
    ''' <summary>
    ''' Puts the named columns of Table first, in the order given: the document imports add their
    ''' rows by position (Rows.Add) in the order of the original tables, and the database tables
    ''' keep their columns in another. The adapter writes by name, so only the order changes.
    ''' </summary>
    Friend Shared Sub OrderColumns(ByVal Table As DataTable, ByVal ParamArray Names() As String)
        For i As Integer = 0 To Names.Length - 1
            Table.Columns(Names(i)).SetOrdinal(i)
        Next
    End Sub
#End Region

#Region "Journal import rows"
    ''' <summary>
    ''' The rows of a journal import (GL_JE): one Journals row (dorvolio_gl_je) for each SHEET1
    ''' entry, an open general journal (GL-JE) numbered by its Journal No (the Entry No when blank),
    ''' and in Lines (dorvolio_gl_je_det) its SHEET2 lines, numbered in sheet order. The Entry No is
    ''' the int_jid of the open journal it updates; a new journal gets its int_jid from the database
    ''' when written, and its lines follow it (the relation cascades the new id to them).
    ''' </summary>
    Friend Sub FillJournals(ByVal Journals As DataTable, ByVal Lines As DataTable, ByVal Entries As DataTable, ByVal Sheet2 As DataTable)
        If Journals.DataSet Is Nothing Then
            Dim Ds As New DataSet
            Ds.Tables.Add(Journals) : Ds.Tables.Add(Lines)
            Ds.Relations.Add("Lines", Journals.Columns("int_jid"), Lines.Columns("int_jid"))
            AddHandler _dataAdapters(0).RowUpdated, Sub(sender As Object, e As MySql.Data.MySqlClient.MySqlRowUpdatedEventArgs)
                                                        If e.StatementType = StatementType.Insert AndAlso e.Status = UpdateStatus.Continue Then e.Row("int_jid") = CInt(e.Command.LastInsertedId)
                                                    End Sub
        End If
        For Each E As DataRow In Entries.Rows
            Dim No As String = NullOK(E("Entry No"))
            If Journals.Select("int_jid = " & CInt(No)).Length > 0 Then Continue For
            Dim Number As String = If(Entries.Columns.Contains("Journal No") AndAlso NullOK(E("Journal No")) <> "", NullOK(E("Journal No")), No)
            Dim J As DataRow = Journals.NewRow
            J("int_jid") = CInt(No) : J("var_id") = Number : J("var_modid") = "GL-JE" : J("dat_date") = CDate(E("Date (dd-MMM-YYYY)"))
            J("var_ref") = NullOK(E("Reference")) : J("var_desc") = NullOK(E("Remark")) : J("var_cur") = NullOK(E("Currency ID")).ToUpper
            J("var_status") = "Open" : J("var_create") = UID : J("dat_create") = Now
            Journals.Rows.Add(J)
            Dim Line As Integer = 1
            For Each L As DataRow In Sheet2.Rows.Cast(Of DataRow).Where(Function(x) NullOK(x("Entry No")) = No)
                Dim D As DataRow = Lines.NewRow
                D("int_jid") = CInt(No) : D("int_line") = Line : D("var_accid") = NullOK(L("Account ID")) : D("var_desc") = NullOK(L("Description"))
                D("dou_debit") = ToDouble(L("Debit"), 6) : D("dou_credit") = ToDouble(L("Credit"), 6)
                If NullOK(L("Class ID")) <> "" Then D("var_claid") = NullOK(L("Class ID"))
                Lines.Rows.Add(D)
                Line += 1
            Next
        Next
    End Sub
#End Region

#Region "Documents from the sheets"
    ''' <summary>
    ''' The document of Header (a row of SHEET1) and its lines of Sheet2 (same Entry No) as rows of
    ''' Headers and Lines. A document or line kept already (OldHeaders found by {Entry No, "Open"},
    ''' OldLines by {Entry No, Line}) starts from its stored values; then it takes the sheets'
    ''' columns (Columns: var_sheet, var_col, var_field of dorvolio_sys_imp_exp_col). A blank cell
    ''' leaves the field empty; a tick (VAT, WHT) is 1 or 0 in the sheet. Then, as the document's
    ''' window saves it, the rate it shows (dou_rate1) is the inverse of the rate for a Home To
    ''' Foreign currency, else the rate, in the currency's rate decimals; each home-currency amount
    ''' (dou_fun*) is its amount times the rate (0 or less counts as 1) in Dec decimals, a line's
    ''' net its sub total less its discount, what the lines leave of the document's discount and
    ''' taxes goes to its last line, and a line takes the document's type.
    ''' </summary>
    Friend Shared Sub AddSheetDocument(ByVal Columns As DataTable, ByVal Header As DataRow, ByVal Sheet2 As DataTable, ByVal Headers As DataTable, ByVal Lines As DataTable, ByVal OldHeaders As DataTable, ByVal OldLines As DataTable, ByVal Dec As Integer)
        Dim Fill As Action(Of DataRow, DataRow, String) = Sub(Target, Source, Sheet)
                                                              For Each M As DataRow In Columns.Select("var_sheet = '" & Sheet & "' AND var_field <> ''")
                                                                  If Not Source.Table.Columns.Contains(M("var_col")) Then Continue For
                                                                  Dim Value As String = NullOK(Source(M("var_col")))
                                                                  Target(M("var_field")) = If(Value = "", DBNull.Value, If(Target.Table.Columns(M("var_field")).DataType Is GetType(Boolean), CObj(Value = "1" OrElse Value.ToLower = "true"), Value))
                                                              Next
                                                          End Sub
        Dim Old As DataRow = OldHeaders.Rows.Find({NullOK(Header("Entry No")), "Open"})
        Dim H As DataRow = Headers.NewRow
        If Old IsNot Nothing Then H.ItemArray = Headers.Columns.Cast(Of DataColumn).Select(Function(C) Old(C.ColumnName)).ToArray
        Fill(H, Header, "SHEET1")
        If Old Is Nothing Then H("var_create") = UID : H("dat_create") = Now Else H("var_modify") = UID : H("dat_modify") = Now
        Dim Rate As Double = If(ToDouble(H("dou_rate")) <= 0, 1, ToDouble(H("dou_rate")))
        H("dou_rate1") = ShownRate(H("var_cur"), Rate)
        Dim ToFun As Action(Of DataRow, String, String) = Sub(R, Fun, Amount) If R.Table.Columns.Contains(Fun) AndAlso R.Table.Columns.Contains(Amount) Then R(Fun) = ToDouble(ToDouble(R(Amount)) * Rate, Dec)
        For Each F As String In {"sub", "disdol", "taxdol", "taxdol1", "net"} : ToFun(H, "dou_fun" & F, "dou_" & F) : Next
        Headers.Rows.Add(H)
        Dim Doc As New List(Of DataRow)
        For Each L As DataRow In Sheet2.Rows.Cast(Of DataRow).Where(Function(X) NullOK(X("Entry No")) = NullOK(Header("Entry No")))
            Dim OldLine As DataRow = OldLines.Rows.Find({NullOK(L("Entry No")), ToDouble(L("Line"), 0)})
            Dim D As DataRow = Lines.NewRow
            If OldLine IsNot Nothing Then D.ItemArray = Lines.Columns.Cast(Of DataColumn).Select(Function(C) OldLine(C.ColumnName)).ToArray
            Fill(D, L, "SHEET2")
            For Each F As String In {"cost", "price", "comprice", "disdol", "taxdol", "taxdol1"} : ToFun(D, "dou_fun" & F, "dou_" & F) : Next
            ToFun(D, "dou_funsub", "dou_amt")
            If Lines.Columns.Contains("var_type") Then D("var_type") = H("var_type")
            Lines.Rows.Add(D) : Doc.Add(D)
        Next
        For Each F As String In {"dou_fundisdol", "dou_funtaxdol", "dou_funtaxdol1"}
            If Doc.Count > 0 Then Doc.Last()(F) = ToDouble(ToDouble(Doc.Last()(F)) + ToDouble(H(F)) - Doc.Sum(Function(D) ToDouble(D(F))), Dec)
        Next
        Doc.ForEach(Sub(D) D("dou_funnet") = ToDouble(ToDouble(D("dou_funsub")) - ToDouble(D("dou_fundisdol")), Dec))
    End Sub

    ''' <summary>
    ''' The rate a document's window shows and saves (dou_rate1) for its rate Rate (0 or less
    ''' counts as 1) in currency Cur: the inverse of the rate for a Home To Foreign currency, else
    ''' the rate, in the currency's rate decimals; 1 for a currency not on file.
    ''' </summary>
    Friend Shared Function ShownRate(ByVal Cur As Object, ByVal Rate As Double) As Double
        If Rate <= 0 Then Rate = 1
        ' The currency's format and rate decimals, as the Exchange Rates window reads them.
        For Each C As DataRow In GetProcedure("DORVOLIO_PRO_LOAD_EXC_RAT", "P1", "EXCHANGE_RATE;" & NullOK(Cur)).Tables(1).Rows
            Return ToDouble(If(NullOK(C(0)) = "Home To Foreign", 1 / Rate, Rate), CInt(C(1)))
        Next
        Return 1
    End Function
#End Region

End Class
