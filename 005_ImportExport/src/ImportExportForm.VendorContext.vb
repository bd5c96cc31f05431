Imports CustomClass.CustomModule

Partial Public Class SYS_IE
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Vendor import (MT_VEN). SHEET1: a first column set to 1 asks for a generated Vendor ID,
    ''' then the vendor's columns; SHEET2: Vendor ID and one column per optional field. DbTables
    ''' is the lookup set of DORVOLIO_PRO_IMP_EXP_1: 0 vendors, 1 account settings, 2 currencies,
    ''' 3 terms, 4 payment methods, 5 vendor groups, 6 accounts, 7 prefix, 8 optional fields (by
    ''' name), 9 optional values.
    ''' </summary>
    Friend Class VendorImportContext
        Public Owner As SYS_IE
        Public DbTables As DataSet
        Public int_lastid, int_length As Integer
        Public var_id As String
        Public Vendor As Object
        Public col_qty As Integer
        Public RecordCount, CurrentRecord As Integer

        ' SHEET1 captions and the dorvolio_mt_ven columns they fill (as MT_VEN saves them).
        Private Shared ReadOnly Columns As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase) From {
            {"Vendor ID", "var_id"}, {"Name", "var_name"}, {"Name (Second Language)", "var_name_other"}, {"Contact Person", "var_name_con"},
            {"Phone", "var_tel1"}, {"Phone 2", "var_tel2"}, {"Fax", "var_fax"}, {"Website", "var_web"}, {"Email", "var_email"},
            {"Address", "var_addr"}, {"Description", "var_desc"}, {"Vendor Group Code", "var_groupid"}, {"Payable Account", "var_accid"},
            {"Tax ID", "var_tax"}, {"Payment Term Code", "var_term"}, {"Payment Method Code", "var_pmttype"}, {"Currency Code", "var_cur"},
            {"Credit Limit", "dou_limit"}, {"Inactive", "tin_inactive"}}

        ''' <summary>Gives a flagged row the next Vendor ID of the MT-VEN prefix.</summary>
        Public Sub AssignNewVendorId(ByVal dr As DataRow)
            dr("Vendor ID") = var_id & int_lastid.ToString().PadLeft(int_length, "0"c)
            int_lastid += 1
        End Sub

        ''' <summary>
        ''' Adds the vendor of a SHEET1 row to the vendor table (a repeated ID keeps the later row)
        ''' and its payable account to the account settings, as MT_VEN does ("AP", id, "NA").
        ''' </summary>
        Public Sub AddVendor(ByVal dr As DataRow)
            Dim Vendors As DataTable = Owner._dataSet.Tables(0)
            Dim Id As String = NullOK(dr("Vendor ID")).ToUpper
            Dim Row As DataRow = Vendors.Rows.Cast(Of DataRow).FirstOrDefault(Function(v) NullOK(v(0)) = Id)
            Dim IsNew As Boolean = IsNothing(Row)
            If IsNew Then Row = Vendors.NewRow()
            For i As Integer = 1 To col_qty
                Dim Caption As String = dr.Table.Columns(i).ColumnName
                Dim Target As String = If(Columns.ContainsKey(Caption), Columns(Caption), Caption)
                If Vendors.Columns.Contains(Target) AndAlso Not IsDBNull(dr(i)) Then Row(Target) = If(Target = "var_id", Id, dr(i))
            Next
            If Vendors.Columns.Contains("var_create") Then Row("var_create") = UID
            If Vendors.Columns.Contains("dat_create") Then Row("dat_create") = Now
            If IsNew Then Vendors.Rows.Add(Row)
            If NullOK(dr("Payable Account")) <> "" Then Owner._dataSet.Tables(1).Rows.Add("AP", Id, "NA", NullOK(dr("Payable Account")))
        End Sub

        ''' <summary>Account settings: a new one is inserted, a known one updated in update mode.</summary>
        Public Sub MarkAccountSetting(ByVal dr As DataRow)
            If IsNothing(DbTables.Tables(1).Rows.Find({dr(0), dr(1), dr(2)})) Then
                dr.SetAdded()
            ElseIf Owner.UpdateModeRadio.Checked Then
                dr.SetModified()
            End If
        End Sub

        Public Sub StartProgress()
            Owner.ProgressIndicator.Value = 0
            Owner.ProgressIndicator.Maximum = RecordCount
        End Sub

        Public Sub ShowProgress()
            Owner.lblLoading.Text = "Now importing " & Owner.ProgressValue & " " & (CurrentRecord - 1) & " of " & RecordCount & " records"
            Owner.PercentLabel.Text = If(RecordCount > 0, ((CurrentRecord - 1) * 100 / RecordCount).ToString("0.##"), "0") & " %"
            If Owner.ProgressIndicator.Value < Owner.ProgressIndicator.Maximum Then Owner.ProgressIndicator.Value += 1
        End Sub

        Public Sub FinishProgress()
            Owner.ProgressIndicator.Value = Owner.ProgressIndicator.Maximum
            Owner.PercentLabel.Text = "100 %"
        End Sub

        ''' <summary>SHEET2: the optional field values of the vendors.</summary>
        Friend Class SheetContext
            Public Parent As VendorImportContext
            Public DT_Excel2 As DataTable
            Public List As List(Of String)

            ''' <summary>
            ''' One value row (field id, "MT_VEN", vendor id, value) per optional field column that
            ''' names a known field; the first column is the Vendor ID.
            ''' </summary>
            Public Sub AddFieldValues(ByVal dr As DataRow)
                For Each Name As String In List.Skip(1)
                    Dim Field As DataRow = Parent.DbTables.Tables(8).Rows.Find(Name)
                    If Not IsNothing(Field) Then Parent.Owner._dataSet.Tables(2).Rows.Add(Field(0), "MT_VEN", NullOK(dr(0)).ToUpper, NullOK(dr(Name)))
                Next
            End Sub

            Public Sub MarkFieldValue(ByVal dr As DataRow)
                Parent.Owner.BeginInvoke(New UiCallback(AddressOf Parent.ShowProgress))
                Parent.CurrentRecord += 1
                If IsNothing(Parent.DbTables.Tables(9).Rows.Find({dr(0), dr(2)})) Then
                    dr.SetAdded()
                ElseIf Parent.Owner.UpdateModeRadio.Checked Then
                    dr.SetModified()
                End If
            End Sub

            Public Sub FinishProgress()
                Parent.FinishProgress()
            End Sub

            Public Sub StartProgress()
                Parent.StartProgress()
            End Sub
        End Class
    End Class

End Class
