' Helper classes for the form's import run, for item, conversion and assembly batches, nested in
' the form's ExportArguments class. Each batch keeps a DataSet of lookup tables, a total, a
' running count and an Owner link back to the form. Per-row methods look incoming rows up by
' primary key and mark them added or modified. Progress is pushed to the form's label and bar
' through BeginInvoke, framed by ResetProgress before the rows and FinishProgress after them.
' Small matcher classes hold a key and expose predicates for LINQ Where scans, and the Insert
' methods append rows to the form's own tables with the next free line number.
Imports CustomClass.CustomModule

Partial Public Class SYS_IE_ITE
    Inherits System.Windows.Forms.Form

    Partial Friend Class ExportArguments

        Partial Friend Class ItemImportBatch
            ''' <summary>
            ''' Group of rows that share one key; MatchesItemCode2 compares each row's upper-cased
            ''' "Item Code" against the ItemCode of this group's Name.
            ''' </summary>
            Public ItemNames As RowGroup(Of GroupKey(Of Object), IEnumerable(Of DataRow))

            ''' <summary>
            ''' Value is zeroed before Maximum is set, so the bar starts empty for a run of
            ''' ProcessedRows steps.
            ''' </summary>
            Public Sub ResetProgress()
                Owner.OwnerForm.ImportProgressBar.Value = 0
                Owner.OwnerForm.ImportProgressBar.Maximum = ProcessedRows
            End Sub

            ''' <summary>
            ''' Sets the RowState of one incoming item row from whether its first column already
            ''' exists as a key in Data.Tables(0). It also queues one progress step.
            ''' </summary>
            Public Sub ImportItemRow2(ByVal r As DataRow)
                ' BeginInvoke only queues UpdateProgress on the form's thread, so the callback
                ' reads ProcessedCount when it runs, which can be after the increment below.
                Owner.OwnerForm.BeginInvoke(New UiCallback(AddressOf UpdateProgress))
                ProcessedCount += 1

                ' With R_1 checked, every row is marked: existing keys become Modified and new
                ' keys become Added.
                If Owner.OwnerForm.R_1.Checked Then
                    If IsNothing(Data.Tables(0).Rows.Find(r(0))) = False Then
                        r.SetModified()
                    Else
                        r.SetAdded()
                    End If
                Else
                    ' With R_1 unchecked, only missing keys are marked Added; rows whose key
                    ' already exists keep their current RowState.
                    If IsNothing(Data.Tables(0).Rows.Find(r(0))) = True Then
                        r.SetAdded()
                    End If
                End If
                ' Gives up the thread for about a millisecond per row, so a run of N rows takes at
                ' least roughly N milliseconds.
                System.Threading.Thread.Sleep(1)
            End Sub

            ''' <summary>
            ''' The percent is (ProcessedCount - 1) * 100 / ProcessedRows as a Double. For example,
            ''' a count of 3 with 3 rows gives 200 / 3 = 66.666…, shown as "66.67 %". A zero total
            ''' gives NaN or infinity text instead of an error.
            ''' </summary>
            Public Sub UpdateProgress()
                Owner.OwnerForm.lblLoading.Text = "Now importing " & Owner.OwnerForm.ProgressValue & " " & ProcessedCount - 1 & " of " & ProcessedRows & " records"
                Owner.OwnerForm.PercentLabel.Text = (((ProcessedCount - 1) * 100) / ProcessedRows).ToString("0.##") & " %"
                ' Each call adds one step, so calls beyond the Maximum set by ResetProgress make
                ' the ProgressBar throw.
                Owner.OwnerForm.ImportProgressBar.Value += 1
            End Sub

            ''' <summary>
            ''' Same marking rule as ImportItemRow2, keyed on var_id in Data.Tables(1). It gives no
            ''' progress update and no pause.
            ''' </summary>
            Public Sub ImportVariantRow(ByVal r As DataRow)
                If Owner.OwnerForm.R_1.Checked Then
                    If IsNothing(Data.Tables(1).Rows.Find(New Object() {r("var_id")})) = False Then
                        r.SetModified()
                    Else
                        r.SetAdded()
                    End If
                Else
                    If IsNothing(Data.Tables(1).Rows.Find(New Object() {r("var_id")})) = True Then
                        r.SetAdded()
                    End If
                End If
            End Sub

            ''' <summary>
            ''' The three key values must follow the order of Data.Tables(2)'s primary key columns
            ''' for Find to match.
            ''' </summary>
            Public Sub ImportPriceRow(ByVal r As DataRow)
                If Owner.OwnerForm.R_1.Checked Then
                    If IsNothing(Data.Tables(2).Rows.Find(New Object() {r("var_type"), r("var_groupid"), r("var_subgroupid")})) = False Then
                        r.SetModified()
                    Else
                        r.SetAdded()
                    End If
                Else
                    If IsNothing(Data.Tables(2).Rows.Find(New Object() {r("var_type"), r("var_groupid"), r("var_subgroupid")})) = True Then
                        r.SetAdded()
                    End If
                End If
            End Sub

            ''' <summary>
            ''' The label keeps the last count, but the bar is forced to Maximum whatever number of
            ''' rows was reached.
            ''' </summary>
            Public Sub FinishProgress()
                Owner.OwnerForm.lblLoading.Text = "Now importing " & Owner.OwnerForm.ProgressValue & " " & ProcessedCount - 1 & " of " & ProcessedRows & " records"
                Owner.OwnerForm.PercentLabel.Text = (((ProcessedCount - 1) * 100) / ProcessedRows).ToString("0.##") & " %"
                Owner.OwnerForm.ImportProgressBar.Value = Owner.OwnerForm.ImportProgressBar.Maximum
            End Sub

            Public Function MatchesItemCode2(ByVal r As DataRow) As Boolean
                Return UCase(NullOK(r("Item Code"))) = ItemNames.Name.ItemCode
            End Function

            ''' <summary>
            ''' Carries an item code and variant id for the Where predicates below. The fields are
            ''' compared as they are stored, so they must already be upper case to match the UCase'd
            ''' row values.
            ''' </summary>
            Friend Class ItemCodeMatcher
                Public ItemCode As String
                Public VarId As String

                Public Sub New()
                End Sub

                ''' <summary>
                ''' Copies both keys; a Nothing source leaves them Nothing.
                ''' </summary>
                Public Sub New(ByVal other As ItemCodeMatcher)
                    If other IsNot Nothing Then
                        ItemCode = other.ItemCode
                        VarId = other.VarId
                    End If
                End Sub

                ''' <summary>
                ''' True for a row of the same item code but a different var_id. Both sides of And
                ''' are always evaluated.
                ''' </summary>
                Public Function MatchesItemCodeAndVarId(ByVal r2 As DataRow) As Boolean
                    Return UCase(r2("var_id")) <> VarId And UCase(r2("var_itemcode")) = ItemCode
                End Function

                ''' <summary>
                ''' Unlike the method above, no upper-casing is applied to the row value here.
                ''' </summary>
                Public Function MatchesItemCode(ByVal r2 As DataRow) As Boolean
                    Return NullOK(r2("var_itemcode")) = ItemCode
                End Function
            End Class

            Friend Class BarcodeMatch
                Public Barcode As String
                Public VarId As String

                Public Sub New()
                End Sub

                Public Sub New(ByVal other As BarcodeMatch)
                    If other IsNot Nothing Then
                        VarId = other.VarId
                        Barcode = other.Barcode
                    End If
                End Sub

                ''' <summary>
                ''' True for a row carrying this barcode under a different var_id.
                ''' </summary>
                Public Function MatchesVarIdAndBarcode(ByVal r2 As DataRow) As Boolean
                    Return UCase(r2("var_id")) <> VarId And UCase(r2("var_barcode")) = Barcode
                End Function

                Public Function MatchesBarcode(ByVal r2 As DataRow) As Boolean
                    Return NullOK(r2("var_barcode")) = Barcode
                End Function
            End Class
        End Class

        ''' <summary>
        ''' Batch state for importing unit conversions. Data holds the lookup tables, and TotalCount
        ''' and ProcessedCount drive the progress text.
        ''' </summary>
        Friend Class ConversionImportBatch
            Public Data As DataSet
            Public TotalCount As Integer
            Public ProcessedCount As Integer
            Public Owner As ExportArguments

            Public Sub New()
            End Sub

            ''' <summary>
            ''' Owner is not copied, so it must be assigned before any method that reaches the form.
            ''' </summary>
            Public Sub New(ByVal other As ConversionImportBatch)
                If other IsNot Nothing Then
                    TotalCount = other.TotalCount
                    ProcessedCount = other.ProcessedCount
                    Data = other.Data
                End If
            End Sub

            ''' <summary>
            ''' Returns True when Find locates no row for "Item ID" in Data.Tables(1), that is, when
            ''' the item is absent.
            ''' </summary>
            Public Function ItemExists(ByVal r As DataRow) As Boolean
                Return IsNothing(Data.Tables(1).Rows.Find(r("Item ID")))
            End Function

            ''' <summary>
            ''' Likewise True when "UOM Code" has no row in Data.Tables(2).
            ''' </summary>
            Public Function UomExists(ByVal r As DataRow) As Boolean
                Return IsNothing(Data.Tables(2).Rows.Find(r("UOM Code")))
            End Function

            ''' <summary>
            ''' Scans Data.Tables(1) row by row instead of using Find and returns True when some row
            ''' has the same item and UOM, ignoring case.
            ''' </summary>
            Public Function ConversionExists(ByVal r As DataRow) As Boolean
                Dim matcher As New UomRowMatcher
                matcher.ItemRow = r
                Return IsNothing(Data.Tables(1).Rows.Cast(Of DataRow)().Where(AddressOf matcher.MatchesItemAndUom).FirstOrDefault()) = False
            End Function

            ''' <summary>
            ''' True when the NullOK'd "Purchases" value is not one of Owner.FlagValues;
            ''' IsSalesEligible applies the same test to "Sales".
            ''' </summary>
            Public Function IsPurchasesEligible(ByVal r As DataRow) As Boolean
                Return Not Owner.FlagValues.Contains(NullOK(r("Purchases")))
            End Function

            Public Function IsSalesEligible(ByVal r As DataRow) As Boolean
                Return Not Owner.FlagValues.Contains(NullOK(r("Sales")))
            End Function

            ''' <summary>
            ''' Appends a conversion row to the form's own Data.Tables(1), not to this batch's Data,
            ''' numbering it after the item's existing lines.
            ''' </summary>
            Public Sub InsertConversion(ByVal r As DataRow)
                Dim matcher As New ItemIdMatcher
                matcher.ItemRow = r
                ' Takes the highest GetLineNumber1 value among the form's rows whose var_id equals
                ' this row's "Item ID".
                Dim Max_Number As Integer = CInt(Owner.OwnerForm.Data.Tables(1).Rows.Cast(Of DataRow)().Where(AddressOf matcher.MatchesItemId).Max(Function(row) GetLineNumber1(row)))

                If Max_Number = 0 Then
                    Max_Number = 2
                Else
                    Max_Number += 1
                End If

                ' Values are placed by position, so their order must follow the column order
                ' of the form's Tables(1); the 0/1 flags go in as the Booleans of its tin_ columns.
                ' The trailing Level value falls back to 0 when it does not convert.
                Owner.OwnerForm.Data.Tables(1).Rows.Add(matcher.ItemRow("Item ID"), matcher.ItemRow("UOM Code"), Max_Number, matcher.ItemRow("Conversion"), ToBoolean(matcher.ItemRow("Purchases")), ToBoolean(matcher.ItemRow("Sales")), 0, ToDouble(matcher.ItemRow("Level"), 0))
            End Sub

            Public Sub ResetProgress()
                Owner.OwnerForm.ImportProgressBar.Value = 0
                Owner.OwnerForm.ImportProgressBar.Maximum = TotalCount
            End Sub

            ''' <summary>
            ''' Same marking rule as the item rows, but the key is the pair var_id and var_uomid in
            ''' Data.Tables(0). It also queues a progress step and pauses.
            ''' </summary>
            Public Sub ImportConversionRow(ByVal r As DataRow)
                Owner.OwnerForm.BeginInvoke(New UiCallback(AddressOf UpdateProgress))
                ProcessedCount += 1

                If Owner.OwnerForm.R_1.Checked Then
                    If IsNothing(Data.Tables(0).Rows.Find(New Object() {r("var_id"), r("var_uomid")})) = False Then
                        r.SetModified()
                    Else
                        r.SetAdded()
                    End If
                Else
                    If IsNothing(Data.Tables(0).Rows.Find(New Object() {r("var_id"), r("var_uomid")})) = True Then
                        r.SetAdded()
                    End If
                End If
                System.Threading.Thread.Sleep(1)
            End Sub

            ''' <summary>
            ''' Same progress arithmetic as the item batch, measured against TotalCount.
            ''' </summary>
            Public Sub UpdateProgress()
                Owner.OwnerForm.lblLoading.Text = "Now importing " & Owner.OwnerForm.ProgressValue & " " & ProcessedCount - 1 & " of " & TotalCount & " records"
                Owner.OwnerForm.PercentLabel.Text = (((ProcessedCount - 1) * 100) / TotalCount).ToString("0.##") & " %"
                Owner.OwnerForm.ImportProgressBar.Value += 1
            End Sub

            Public Sub FinishProgress()
                Owner.OwnerForm.lblLoading.Text = "Now importing " & Owner.OwnerForm.ProgressValue & " " & ProcessedCount - 1 & " of " & TotalCount & " records"
                Owner.OwnerForm.PercentLabel.Text = (((ProcessedCount - 1) * 100) / TotalCount).ToString("0.##") & " %"
                Owner.OwnerForm.ImportProgressBar.Value = Owner.OwnerForm.ImportProgressBar.Maximum
            End Sub

            Friend Class UomRowMatcher
                Public ItemRow As DataRow

                Public Sub New()
                End Sub

                Public Sub New(ByVal other As UomRowMatcher)
                    If other IsNot Nothing Then ItemRow = other.ItemRow
                End Sub

                ''' <summary>
                ''' Upper-cases both sides, so "ab"/"kg" matches "AB"/"KG". NullOK is applied only
                ''' to the source row's values.
                ''' </summary>
                Public Function MatchesItemAndUom(ByVal r1 As DataRow) As Boolean
                    Return UCase(r1("var_id")) = UCase(NullOK(ItemRow("Item ID"))) And UCase(r1("var_uomid")) = UCase(NullOK(ItemRow("UOM Code")))
                End Function
            End Class

            Friend Class ItemIdMatcher
                Public ItemRow As DataRow

                Public Sub New()
                End Sub

                Public Sub New(ByVal other As ItemIdMatcher)
                    If other IsNot Nothing Then ItemRow = other.ItemRow
                End Sub

                ''' <summary>
                ''' Compares NullOK'd ids exactly, with no case folding.
                ''' </summary>
                Public Function MatchesItemId(ByVal r1 As DataRow) As Boolean
                    Return NullOK(r1("var_id")) = NullOK(ItemRow("Item ID"))
                End Function
            End Class
        End Class

        Partial Friend Class AssemblyImportBatch
            Public Data As DataSet
            Public TotalCount As Integer
            Public ProcessedCount As Integer
            Public Owner As ExportArguments

            Public Sub New()
            End Sub

            ''' <summary>
            ''' As in the conversion batch, Owner is not copied.
            ''' </summary>
            Public Sub New(ByVal other As AssemblyImportBatch)
                If other IsNot Nothing Then
                    TotalCount = other.TotalCount
                    ProcessedCount = other.ProcessedCount
                    Data = other.Data
                End If
            End Sub

            Public Sub UpdateProgress()
                Owner.OwnerForm.lblLoading.Text = "Now importing " & Owner.OwnerForm.ProgressValue & " " & ProcessedCount - 1 & " of " & TotalCount & " records"
                Owner.OwnerForm.PercentLabel.Text = (((ProcessedCount - 1) * 100) / TotalCount).ToString("0.##") & " %"
                Owner.OwnerForm.ImportProgressBar.Value += 1
            End Sub

            Public Sub FinishProgress()
                Owner.OwnerForm.lblLoading.Text = "Now importing " & Owner.OwnerForm.ProgressValue & " " & ProcessedCount - 1 & " of " & TotalCount & " records"
                Owner.OwnerForm.PercentLabel.Text = (((ProcessedCount - 1) * 100) / TotalCount).ToString("0.##") & " %"
                Owner.OwnerForm.ImportProgressBar.Value = Owner.OwnerForm.ImportProgressBar.Maximum
            End Sub

            ''' <summary>
            ''' The key pairs the assembly item id with the literal type "Inventory Assembly", so an
            ''' id stored under another type counts as missing.
            ''' </summary>
            Public Function IsAssemblyItemMissing(ByVal r As DataRow) As Boolean
                Return IsNothing(Data.Tables(1).Rows.Find(New Object() {r("Assembly Item ID"), "Inventory Assembly"}))
            End Function

            Public Function IsAssemblyUomMissing(ByVal r As DataRow) As Boolean
                Return IsNothing(Data.Tables(2).Rows.Find(New Object() {r("Assembly Item ID"), r("Assembly UOM Code")}))
            End Function

            ''' <summary>
            ''' Components are looked up under the type "Inventory Part" instead.
            ''' </summary>
            Public Function IsComponentItemMissing(ByVal r As DataRow) As Boolean
                Return IsNothing(Data.Tables(1).Rows.Find(New Object() {r("Component Item ID"), "Inventory Part"}))
            End Function

            Public Function IsComponentUomMissing(ByVal r As DataRow) As Boolean
                ' Only this lookup passes the item id through ToString before Find.
                Return IsNothing(Data.Tables(2).Rows.Find(New Object() {r("Component Item ID").ToString(), r("Component UOM Code")}))
            End Function

            Public Sub InsertComponent(ByVal r As DataRow)
                Dim matcher As New AssemblyComponentMatcher
                matcher.AssemblyRow = r
                Dim Line_Number As Integer = CInt(Owner.OwnerForm.Data.Tables(4).Rows.Cast(Of DataRow)().Where(AddressOf matcher.MatchesAssemblyItem).Max(Function(row) GetLineNumber2(row)) + 1)

                ' Values go in by position: assembly item, component item, assembly UOM, component
                ' UOM, line number and quantity.
                Owner.OwnerForm.Data.Tables(4).Rows.Add(matcher.AssemblyRow("Assembly Item ID"), matcher.AssemblyRow("Component Item ID"), matcher.AssemblyRow("Assembly UOM Code"), matcher.AssemblyRow("Component UOM Code"), Line_Number, matcher.AssemblyRow("Quantity"))
            End Sub

            ''' <summary>
            ''' Must run before the per-row steps so the bar's Maximum equals TotalCount.
            ''' </summary>
            Public Sub ResetProgress()
                Owner.OwnerForm.ImportProgressBar.Value = 0
                Owner.OwnerForm.ImportProgressBar.Maximum = TotalCount
            End Sub
        End Class

    End Class
End Class
