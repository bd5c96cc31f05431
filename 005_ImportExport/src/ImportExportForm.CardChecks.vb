' Holds the state and per-row checks for three import contexts nested in SYS_IE. Each context
' bundles a DataSet of lookup tables, some string arrays to test against, and a reference back to
' the form. Its Boolean predicates take one source DataRow and read a column by index or by name.
' They then test that value with DataRowCollection.Find against a keyed table, or with Contains
' against an array. The progress methods write to the form's lblLoading, PercentLabel and
' ProgressIndicator from TotalRecords and CurrentIndex, so both must be set before any of them
' runs.
Imports CustomClass.LanguageModule
Imports CustomClass.CustomModule
Imports System.Data.SqlClient
Imports System.ComponentModel
Imports MySql.Data.MySqlClient
Imports OfficeOpenXml
Imports OfficeOpenXml.Drawing.Chart
Partial Public Class SYS_IE
    Inherits Form

    Partial Friend Class MembershipCardTypeImportContext
        ''' <summary>
        ''' Compared against trimmed, uppercased cell values from columns 12 to 20, and Contains on
        ''' a string array is case-sensitive, so an entry matches only if it is stored in uppercase.
        ''' </summary>
        Public BlockedCodes As String()
        ''' <summary>
        ''' Rows.Find needs a primary key on each table it searches, and table 3 needs a two-column
        ''' key because it is searched with a pair of values.
        ''' </summary>
        Public Data As DataSet
        ''' <summary>
        ''' Extra column-0 keys checked alongside table 0, so a key counts as absent only when it is
        ''' in neither place.
        ''' </summary>
        Public ExistingKeys As String()
        Public TotalRecords As Integer
        ''' <summary>
        ''' The progress text reports CurrentIndex - 1 as the count done: with CurrentIndex 4 and
        ''' TotalRecords 8 it shows 3 of 8 and 37.5 %.
        ''' </summary>
        Public CurrentIndex As Integer
        Public Form As SYS_IE

        ''' <summary>
        ''' True only when trimmed column 10 is non-empty and has no match in table 1. VB's And does
        ''' not short-circuit, so Find runs even for an empty value.
        ''' </summary>
        Public Function IsUnmatchedTable1Col10(row As DataRow) As Boolean
            Return IsNothing(Data.Tables(1).Rows.Find(NullOK(row(10)).Trim())) And NullOK(row(10)).Trim() <> ""
        End Function

        ''' <summary>
        ''' Same test as column 10, applied to column 11.
        ''' </summary>
        Public Function IsUnmatchedTable1Col11(row As DataRow) As Boolean
            Return IsNothing(Data.Tables(1).Rows.Find(NullOK(row(11)).Trim())) And NullOK(row(11)).Trim() <> ""
        End Function

        ''' <summary>
        ''' True when trimmed, uppercased column 12 is not in BlockedCodes.
        ''' </summary>
        Public Function IsNotBlockedCol12(row As DataRow) As Boolean
            Return Not BlockedCodes.Contains(NullOK(row(12)).Trim().ToUpper())
        End Function

        ''' <summary>
        ''' Columns 13 to 20 repeat the column-12 test, each on its own index.
        ''' </summary>
        Public Function IsNotBlockedCol13(row As DataRow) As Boolean
            Return Not BlockedCodes.Contains(NullOK(row(13)).Trim().ToUpper())
        End Function

        Public Function IsNotBlockedCol14(row As DataRow) As Boolean
            Return Not BlockedCodes.Contains(NullOK(row(14)).Trim().ToUpper())
        End Function

        Public Function IsNotBlockedCol15(row As DataRow) As Boolean
            Return Not BlockedCodes.Contains(NullOK(row(15)).Trim().ToUpper())
        End Function

        Public Function IsNotBlockedCol16(row As DataRow) As Boolean
            Return Not BlockedCodes.Contains(NullOK(row(16)).Trim().ToUpper())
        End Function

        Public Function IsNotBlockedCol17(row As DataRow) As Boolean
            Return Not BlockedCodes.Contains(NullOK(row(17)).Trim().ToUpper())
        End Function

        Public Function IsNotBlockedCol18(row As DataRow) As Boolean
            Return Not BlockedCodes.Contains(NullOK(row(18)).Trim().ToUpper())
        End Function

        Public Function IsNotBlockedCol19(row As DataRow) As Boolean
            Return Not BlockedCodes.Contains(NullOK(row(19)).Trim().ToUpper())
        End Function

        Public Function IsNotBlockedCol20(row As DataRow) As Boolean
            Return Not BlockedCodes.Contains(NullOK(row(20)).Trim().ToUpper())
        End Function

        ''' <summary>
        ''' A key found in either table 0 or ExistingKeys makes this False, and both lookups always
        ''' run.
        ''' </summary>
        Public Function IsAbsentFromTable0Col0(row As DataRow) As Boolean
            Return IsNothing(Data.Tables(0).Rows.Find(NullOK(row(0)).Trim())) And Not ExistingKeys.Contains(NullOK(row(0)).Trim())
        End Function

        Public Function IsAbsentFromTable2Col1(row As DataRow) As Boolean
            Return IsNothing(Data.Tables(2).Rows.Find(NullOK(row(1)).Trim()))
        End Function

        ''' <summary>
        ''' The pair is built as column 1, then column 3, and that order must match the order of
        ''' table 3's key columns.
        ''' </summary>
        Public Function IsAbsentFromTable3Pair(row As DataRow) As Boolean
            Return IsNothing(Data.Tables(3).Rows.Find(New Object() {NullOK(row(1)).Trim(), NullOK(row(3)).Trim()}))
        End Function

        ''' <summary>
        ''' Gives the same result as IsAbsentFromTable0Col0, and the Check, Recheck and Again
        ''' variants below likewise repeat their counterparts exactly.
        ''' </summary>
        Public Function IsAbsentFromTable0Col0Check(row As DataRow) As Boolean
            Return IsNothing(Data.Tables(0).Rows.Find(NullOK(row(0)).Trim())) And Not ExistingKeys.Contains(NullOK(row(0)).Trim())
        End Function

        Public Function IsAbsentFromTable2Col1Check(row As DataRow) As Boolean
            Return IsNothing(Data.Tables(2).Rows.Find(NullOK(row(1)).Trim()))
        End Function

        Public Function IsAbsentFromTable3PairCheck(row As DataRow) As Boolean
            Return IsNothing(Data.Tables(3).Rows.Find(New Object() {NullOK(row(1)).Trim(), NullOK(row(3)).Trim()}))
        End Function

        Public Function IsAbsentFromTable0Col0Recheck(row As DataRow) As Boolean
            Return IsNothing(Data.Tables(0).Rows.Find(NullOK(row(0)).Trim())) And Not ExistingKeys.Contains(NullOK(row(0)).Trim())
        End Function

        ''' <summary>
        ''' This is the only check against table 4, keyed by trimmed column 1.
        ''' </summary>
        Public Function IsAbsentFromTable4Col1(row As DataRow) As Boolean
            Return IsNothing(Data.Tables(4).Rows.Find(NullOK(row(1)).Trim()))
        End Function

        Public Function IsAbsentFromTable0Col0Again(row As DataRow) As Boolean
            Return IsNothing(Data.Tables(0).Rows.Find(NullOK(row(0)).Trim())) And Not ExistingKeys.Contains(NullOK(row(0)).Trim())
        End Function

        Public Function IsAbsentFromTable2Col1Again(row As DataRow) As Boolean
            Return IsNothing(Data.Tables(2).Rows.Find(NullOK(row(1)).Trim()))
        End Function

        Public Function IsAbsentFromTable3PairAgain(row As DataRow) As Boolean
            Return IsNothing(Data.Tables(3).Rows.Find(New Object() {NullOK(row(1)).Trim(), NullOK(row(3)).Trim()}))
        End Function

        ''' <summary>
        ''' Call before the loop: it rewinds the bar and takes Maximum from TotalRecords, so
        ''' TotalRecords must already hold the row count.
        ''' </summary>
        Public Sub ResetProgressBar()
            Form.ProgressIndicator.Value = 0
            Form.ProgressIndicator.Maximum = TotalRecords
        End Sub

        Public Sub UpdateProgressLabel()
            ' The percent uses floating-point division, so a TotalRecords of zero raises no
            ' exception, but the text is then not a finite number.
            Form.lblLoading.Text = "Now importing " & Form.ProgressValue & " " & CStr(CurrentIndex - 1) & " of " & CStr(TotalRecords) & " records"
            Form.PercentLabel.Text = ((CurrentIndex - 1) * 100 / TotalRecords).ToString("0.##") & " %"
            ' Advances the bar by exactly one per call, independent of CurrentIndex.
            Form.ProgressIndicator.Value += 1
        End Sub

        ''' <summary>
        ''' The B to F pairs repeat ResetProgressBar and UpdateProgressLabel step for step and drive
        ''' the same form controls.
        ''' </summary>
        Public Sub ResetProgressBarB()
            Form.ProgressIndicator.Value = 0
            Form.ProgressIndicator.Maximum = TotalRecords
        End Sub

        Public Sub UpdateProgressLabelB()
            Form.lblLoading.Text = "Now importing " & Form.ProgressValue & " " & CStr(CurrentIndex - 1) & " of " & CStr(TotalRecords) & " records"
            Form.PercentLabel.Text = ((CurrentIndex - 1) * 100 / TotalRecords).ToString("0.##") & " %"
            Form.ProgressIndicator.Value += 1
        End Sub

        Public Sub ResetProgressBarC()
            Form.ProgressIndicator.Value = 0
            Form.ProgressIndicator.Maximum = TotalRecords
        End Sub

        Public Sub UpdateProgressLabelC()
            Form.lblLoading.Text = "Now importing " & Form.ProgressValue & " " & CStr(CurrentIndex - 1) & " of " & CStr(TotalRecords) & " records"
            Form.PercentLabel.Text = ((CurrentIndex - 1) * 100 / TotalRecords).ToString("0.##") & " %"
            Form.ProgressIndicator.Value += 1
        End Sub

        Public Sub ResetProgressBarD()
            Form.ProgressIndicator.Value = 0
            Form.ProgressIndicator.Maximum = TotalRecords
        End Sub

        Public Sub UpdateProgressLabelD()
            Form.lblLoading.Text = "Now importing " & Form.ProgressValue & " " & CStr(CurrentIndex - 1) & " of " & CStr(TotalRecords) & " records"
            Form.PercentLabel.Text = ((CurrentIndex - 1) * 100 / TotalRecords).ToString("0.##") & " %"
            Form.ProgressIndicator.Value += 1
        End Sub

        Public Sub ResetProgressBarE()
            Form.ProgressIndicator.Value = 0
            Form.ProgressIndicator.Maximum = TotalRecords
        End Sub

        Public Sub UpdateProgressLabelE()
            Form.lblLoading.Text = "Now importing " & Form.ProgressValue & " " & CStr(CurrentIndex - 1) & " of " & CStr(TotalRecords) & " records"
            Form.PercentLabel.Text = ((CurrentIndex - 1) * 100 / TotalRecords).ToString("0.##") & " %"
            Form.ProgressIndicator.Value += 1
        End Sub

        Public Sub ResetProgressBarF()
            Form.ProgressIndicator.Value = 0
            Form.ProgressIndicator.Maximum = TotalRecords
        End Sub

        Public Sub UpdateProgressLabelF()
            Form.lblLoading.Text = "Now importing " & Form.ProgressValue & " " & CStr(CurrentIndex - 1) & " of " & CStr(TotalRecords) & " records"
            Form.PercentLabel.Text = ((CurrentIndex - 1) * 100 / TotalRecords).ToString("0.##") & " %"
            Form.ProgressIndicator.Value += 1
        End Sub

        ''' <summary>
        ''' Same text as an update, but the bar is set to Maximum instead of stepping, so it shows
        ''' full even if some updates were never made.
        ''' </summary>
        Public Sub CompleteProgress()
            Form.lblLoading.Text = "Now importing " & Form.ProgressValue & " " & CStr(CurrentIndex - 1) & " of " & CStr(TotalRecords) & " records"
            Form.PercentLabel.Text = ((CurrentIndex - 1) * 100 / TotalRecords).ToString("0.##") & " %"
            Form.ProgressIndicator.Value = Form.ProgressIndicator.Maximum
        End Sub
    End Class

    ''' <summary>
    ''' Checks source rows by column index, adds accepted rows to the owner's table 0 and reports
    ''' progress on the owner form.
    ''' </summary>
    Friend Class MembershipCardImportContext
        Public ExcludedItemCodes As String()
        Public Data As DataSet
        Public Security As CustomClass.DORVOLIOSecurity
        ''' <summary>
        ''' Declared as Object, so Lookup.Name.ItemCode is resolved late-bound at run time and fails
        ''' there if that member does not exist.
        ''' </summary>
        Public Lookup As Object
        Public TotalRecords As Integer
        Public CurrentIndex As Integer
        ''' <summary>
        ''' Used only by IsNotExcludedCol10, while column 13 is checked against ExcludedItemCodes.
        ''' </summary>
        Public ExcludedCodesUpper As String()
        Public Owner As SYS_IE

        ''' <summary>
        ''' Copies references only, so the arrays, DataSet, Security and Owner are shared with other
        ''' and changes through either context are seen by both. A Nothing argument leaves every
        ''' field at its default.
        ''' </summary>
        Public Sub New(other As MembershipCardImportContext)
            If other IsNot Nothing Then
                ExcludedItemCodes = other.ExcludedItemCodes
                ExcludedCodesUpper = other.ExcludedCodesUpper
                Data = other.Data
                Security = other.Security
                TotalRecords = other.TotalRecords
                Lookup = other.Lookup
                Owner = other.Owner
                CurrentIndex = other.CurrentIndex
            End If
        End Sub

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Uppercases column 1 without trimming, so surrounding spaces prevent a match.
        ''' </summary>
        Public Function MatchesLookupItemCode(row As DataRow) As Boolean
            Return UCase(NullOK(row(1))) = Lookup.Name.ItemCode
        End Function

        Public Function IsAbsentFromTable1Col2(row As DataRow) As Boolean
            Return IsNothing(Data.Tables(1).Rows.Find(NullOK(row(2)).Trim()))
        End Function

        Public Function IsAbsentFromTable2Col3(row As DataRow) As Boolean
            Return IsNothing(Data.Tables(2).Rows.Find(NullOK(row(3)).Trim()))
        End Function

        ''' <summary>
        ''' Here the key order is column 3, then column 5.
        ''' </summary>
        Public Function IsAbsentFromTable3Pair(row As DataRow) As Boolean
            Return IsNothing(Data.Tables(3).Rows.Find(New Object() {NullOK(row(3)).Trim(), NullOK(row(5)).Trim()}))
        End Function

        Public Function IsAbsentFromTable4Col6(row As DataRow) As Boolean
            Return IsNothing(Data.Tables(4).Rows.Find(NullOK(row(6)).Trim()))
        End Function

        Public Function IsNotExcludedCol10(row As DataRow) As Boolean
            Return Not ExcludedCodesUpper.Contains(NullOK(row(10)).Trim().ToUpper())
        End Function

        Public Function IsNotExcludedCol13(row As DataRow) As Boolean
            Return Not ExcludedItemCodes.Contains(NullOK(row(13)).Trim().ToUpper())
        End Function

        ''' <summary>
        ''' Builds a row for Owner._dataSet table 0, not for Data, mapping source columns by index.
        ''' CDate throws InvalidCastException when column 11 or 12 is not a date, and then no row is
        ''' added. tin_limit is 1 only when column 10 equals "LIMITED PERIOD", while tin_valid and
        ''' tin_dismiss are fixed at 1 and 0.
        ''' </summary>
        Public Sub InsertVariationRow(row As DataRow)
            Dim newRow As DataRow = Owner._dataSet.Tables(0).NewRow()
            newRow("var_id") = row(0)
            newRow("var_typeid") = row(2)
            newRow("var_cusid") = row(3)
            newRow("var_pin") = Security.MyEnc(NullOK(row(1)))
            newRow("var_locid") = row(6)
            newRow("var_cur") = row(5)
            newRow("dou_disper") = ToDouble(row(9), 2)
            newRow("dat_sdate") = ToDateTime(CDate(row(11)))
            newRow("dat_edate") = ToDateTime(CDate(row(12)))
            newRow("tin_reset") = ToBoolean(row(13))
            newRow("tin_limit") = If(row(10) = "LIMITED PERIOD", 1, 0)
            newRow("tin_valid") = 1
            newRow("tin_dismiss") = 0
            newRow("var_empid") = UID
            newRow("var_desc") = row(14)
            newRow("dat_create") = Now
            ' Add enforces the table's constraints, so if var_id is its primary key a repeated id
            ' raises ConstraintException.
            Owner._dataSet.Tables(0).Rows.Add(newRow)
        End Sub

        ''' <summary>
        ''' These three methods follow the card type context's progress steps, but go through Owner.
        ''' </summary>
        Public Sub ResetProgressBar()
            Owner.ProgressIndicator.Value = 0
            Owner.ProgressIndicator.Maximum = TotalRecords
        End Sub

        Public Sub UpdateProgressLabel()
            Owner.lblLoading.Text = "Now importing " & Owner.ProgressValue & " " & CStr(CurrentIndex - 1) & " of " & CStr(TotalRecords) & " records"
            Owner.PercentLabel.Text = ((CurrentIndex - 1) * 100 / TotalRecords).ToString("0.##") & " %"
            Owner.ProgressIndicator.Value += 1
        End Sub

        Public Sub CompleteProgress()
            Owner.lblLoading.Text = "Now importing " & Owner.ProgressValue & " " & CStr(CurrentIndex - 1) & " of " & CStr(TotalRecords) & " records"
            Owner.PercentLabel.Text = ((CurrentIndex - 1) * 100 / TotalRecords).ToString("0.##") & " %"
            Owner.ProgressIndicator.Value = Owner.ProgressIndicator.Maximum
        End Sub
    End Class

    Partial Friend Class ItemImportContext
        Public Data As DataSet
        Public ExcludedValues As String()
        Public Lookup As Object
        Public CurrentIndex As Integer
        Public ProcessedCount As Integer
        Public ItemTable As DataTable
        Public CategoryTable As DataTable
        Public DefaultCurrency As String
        Public DefaultPriceCode As String
        Public CurrentRow As DataRow
        Public Owner As SYS_IE

        ''' <summary>
        ''' A shallow copy like the card context's: ItemTable, CategoryTable and CurrentRow are
        ''' shared references, not duplicates.
        ''' </summary>
        Public Sub New(other As ItemImportContext)
            If other IsNot Nothing Then
                Data = other.Data
                CurrentIndex = other.CurrentIndex
                ExcludedValues = other.ExcludedValues
                CurrentRow = other.CurrentRow
                ProcessedCount = other.ProcessedCount
                DefaultCurrency = other.DefaultCurrency
                ItemTable = other.ItemTable
                DefaultPriceCode = other.DefaultPriceCode
                CategoryTable = other.CategoryTable
                Owner = other.Owner
                Lookup = other.Lookup
            End If
        End Sub

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Table 8 must have at least one row. The id is written into the source row before the
        ''' counter moves, so two calls issue consecutive numbers such as MI00042, then MI00043.
        ''' </summary>
        Public Sub AssignNextMasterItemId(row As DataRow)
            Dim idRow As DataRow = Data.Tables(8).Rows(0)
            ' The prefix, int_lastid and int_length all come from idRow. For example, var_id "MI"
            ' with int_lastid 42 and int_length 5 gives "MI00042".
            row("Master Item ID") = idRow("var_id") & Format(idRow("int_lastid"), "D" & idRow("int_length"))
            ' Incremented in the DataSet after use, so after this call it holds the next number to
            ' issue.
            idRow("int_lastid") += 1
        End Sub

        ''' <summary>
        ''' Opposite sense to the other predicates: True when the id is found. The raw cell is
        ''' searched without NullOK or Trim.
        ''' </summary>
        Public Function ExistsInMasterTable(row As DataRow) As Boolean
            Return Not IsNothing(Data.Tables(0).Rows.Find(row("Master Item ID")))
        End Function

        Public Function MatchesLookupItemName(row As DataRow) As Boolean
            ' Uppercases Master Item Name without trimming before comparing it to the looked-up
            ' value.
            Return UCase(NullOK(row("Master Item Name"))) = Lookup.Name.ItemCode
        End Function

        Public Function IsAbsentFromUomTable(row As DataRow) As Boolean
            ' The named-column checks pass the raw cell to Find, so its spacing and type must
            ' match the key exactly.
            Return IsNothing(Data.Tables(2).Rows.Find(row("Uom ID")))
        End Function

        Public Function IsGroupIdMissing(row As DataRow) As Boolean
            ' An empty Group ID counts as not missing, though Find still runs because And does not
            ' short-circuit.
            Return NullOK(row("Group ID")) <> "" And IsNothing(Data.Tables(3).Rows.Find(row("Group ID")))
        End Function

        Public Function IsAbsentFromCategoryTable(row As DataRow) As Boolean
            ' Table 1 is searched by Last Category Name, so its key must be the category name.
            Return IsNothing(Data.Tables(1).Rows.Find(row("Last Category Name")))
        End Function

        Public Function IsNotInactive(row As DataRow) As Boolean
            ' Compares Inactive as it stands, with no trimming or case change, so ExcludedValues
            ' must hold the cell's exact text.
            Return Not ExcludedValues.Contains(NullOK(row("Inactive")))
        End Function
    End Class
End Class
