' Imports one item row into the owner form's dataset by adding an item record to Tables(0),
' fifteen account-mapping rows to Tables(2), and a unit row to Tables(1). Existing records are
' looked up in this batch's own Data, but every new row goes into Owner.OwnerForm.Data, so both
' datasets must be loaded before the call. Each account mapping takes the account typed in the
' import row when there is one. Otherwise it takes the item group's default from Tables(11), or an
' empty string if the group has none.
Imports CustomClass.CustomModule

Partial Public Class SYS_IE_ITE
    Inherits Form

    Partial Friend Class ExportArguments
        Partial Friend Class ItemImportBatch
            ''' <summary>
            ''' Expects r to carry the named columns plus those named by Account1Name to
            ''' Account5Name. Rows.Find needs a primary key on the searched tables, or it throws
            ''' MissingPrimaryKeyException.
            ''' </summary>
            Public Sub ImportItemRow(ByVal r As DataRow)
                ' The lookup runs against the batch's Data, not the owner form's. It only decides
                ' whether the original creator and creation time are kept.
                Dim oldr As DataRow = Data.Tables(0).Rows.Find(r("Item ID"))
                If IsNothing(oldr) Then
                    ' A new item gets UID as both creator and modifier, and Now as both creation
                    ' and modification time. Values are positional, so this list must follow the
                    ' column order of Tables(0); the 0/1 flags go in as the Booleans of its tin_ columns.
                    Owner.OwnerForm.Data.Tables(0).Rows.Add(r("Item ID"), r("Item Code"), r("Barcode"), r("Item Type"), r("Item Name"), r("Item Name (Second Language)"), r("UOM Code"), r("Item Group Code"), r("Reorder Point"), r("Reorder Quantity"), r("Image"), r("Purchase Description"), r("Sales Description"), r("Additional Information"), ToBoolean(r("No Sales Discount")), ToBoolean(r("No Sellable")), ToBoolean(r("VAT")), ToBoolean(r("WHT")), ToBoolean(r("SCT")), ToBoolean(r("Require Lot Number")), ToBoolean(r("Inactive")), r("Preffered Vendor ID"), UID, UID, Now, Now, r("Prefix ID"), r("Project"), r("House Type"), r("House No"), r("Street No"))
                Else
                    ' For an existing item, var_create and dat_create are copied from the old row,
                    ' while the modifier becomes UID and the modified time Now. Every other column
                    ' is replaced from the import row, including blanks.
                    Owner.OwnerForm.Data.Tables(0).Rows.Add(r("Item ID"), r("Item Code"), r("Barcode"), r("Item Type"), r("Item Name"), r("Item Name (Second Language)"), r("UOM Code"), r("Item Group Code"), r("Reorder Point"), r("Reorder Quantity"), r("Image"), r("Purchase Description"), r("Sales Description"), r("Additional Information"), ToBoolean(r("No Sales Discount")), ToBoolean(r("No Sellable")), ToBoolean(r("VAT")), ToBoolean(r("WHT")), ToBoolean(r("SCT")), ToBoolean(r("Require Lot Number")), ToBoolean(r("Inactive")), r("Preffered Vendor ID"), oldr("var_create"), UID, oldr("dat_create"), Now, r("Prefix ID"), r("Project"), r("House Type"), r("House No"), r("Street No"))
                End If

                ' This pattern repeats for each account kind, and both branches add a row, so
                ' every kind always gets exactly one mapping. For example, with Inventory (Asset)
                ' blank and Item Group Code "G1", the key searched is {"IC-GRO", "G1", "NA"}.
                If NullOK(r("Inventory (Asset)")) <> "" Then
                    Owner.OwnerForm.Data.Tables(2).Rows.Add("IC", r("Item ID"), "NA", r("Inventory (Asset)"))
                Else
                    ' The composite key order is kind with "-GRO", then group code, then sub-key.
                    ' It must match the key columns of Tables(11).
                    Dim gr As DataRow = Data.Tables(11).Rows.Find(New Object() {"IC-GRO", r("Item Group Code"), "NA"})
                    ' When the group has no default, an empty string is stored rather than
                    ' skipping the row, so later readers find a row for every kind.
                    Owner.OwnerForm.Data.Tables(2).Rows.Add("IC", r("Item ID"), "NA", If(IsNothing(gr), "", gr("var_accid")))
                End If

                ' The revenue account falls back to the group's REVENUE-GRO default with sub-key
                ' NA.
                If NullOK(r("Sale")) <> "" Then
                    Owner.OwnerForm.Data.Tables(2).Rows.Add("REVENUE", r("Item ID"), "NA", r("Sale"))
                Else
                    Dim gr As DataRow = Data.Tables(11).Rows.Find(New Object() {"REVENUE-GRO", r("Item Group Code"), "NA"})
                    Owner.OwnerForm.Data.Tables(2).Rows.Add("REVENUE", r("Item ID"), "NA", If(IsNothing(gr), "", gr("var_accid")))
                End If

                ' The sale-return account falls back to REVENUE_RETURN-GRO in the same way.
                If NullOK(r("Sale Return")) <> "" Then
                    Owner.OwnerForm.Data.Tables(2).Rows.Add("REVENUE_RETURN", r("Item ID"), "NA", r("Sale Return"))
                Else
                    Dim gr As DataRow = Data.Tables(11).Rows.Find(New Object() {"REVENUE_RETURN-GRO", r("Item Group Code"), "NA"})
                    Owner.OwnerForm.Data.Tables(2).Rows.Add("REVENUE_RETURN", r("Item ID"), "NA", If(IsNothing(gr), "", gr("var_accid")))
                End If

                ' This is the main COGS mapping under sub-key NA. The five blocks that follow add
                ' further COGS rows under sub-keys AC1 to AC5.
                If NullOK(r("Cost of Goods Sold (COGS)")) <> "" Then
                    Owner.OwnerForm.Data.Tables(2).Rows.Add("COGS", r("Item ID"), "NA", r("Cost of Goods Sold (COGS)"))
                Else
                    Dim gr As DataRow = Data.Tables(11).Rows.Find(New Object() {"COGS-GRO", r("Item Group Code"), "NA"})
                    Owner.OwnerForm.Data.Tables(2).Rows.Add("COGS", r("Item ID"), "NA", If(IsNothing(gr), "", gr("var_accid")))
                End If
                ' The extra COGS columns are named by Account1Name to Account5Name, not by fixed
                ' text. Each falls back to the COGS-GRO default with the same sub-key, so a group
                ' can set a default for each sub-key.
                If NullOK(r(Account1Name)) <> "" Then
                    Owner.OwnerForm.Data.Tables(2).Rows.Add("COGS", r("Item ID"), "AC1", r(Account1Name))
                Else
                    Dim gr As DataRow = Data.Tables(11).Rows.Find(New Object() {"COGS-GRO", r("Item Group Code"), "AC1"})
                    Owner.OwnerForm.Data.Tables(2).Rows.Add("COGS", r("Item ID"), "AC1", If(IsNothing(gr), "", gr("var_accid")))
                End If
                ' The second extra COGS account uses sub-key AC2 both in the mapping row and in
                ' the group lookup.
                If NullOK(r(Account2Name)) <> "" Then
                    Owner.OwnerForm.Data.Tables(2).Rows.Add("COGS", r("Item ID"), "AC2", r(Account2Name))
                Else
                    Dim gr As DataRow = Data.Tables(11).Rows.Find(New Object() {"COGS-GRO", r("Item Group Code"), "AC2"})
                    Owner.OwnerForm.Data.Tables(2).Rows.Add("COGS", r("Item ID"), "AC2", If(IsNothing(gr), "", gr("var_accid")))
                End If
                ' The third extra COGS account uses AC3, with the same fallback rule.
                If NullOK(r(Account3Name)) <> "" Then
                    Owner.OwnerForm.Data.Tables(2).Rows.Add("COGS", r("Item ID"), "AC3", r(Account3Name))
                Else
                    Dim gr As DataRow = Data.Tables(11).Rows.Find(New Object() {"COGS-GRO", r("Item Group Code"), "AC3"})
                    Owner.OwnerForm.Data.Tables(2).Rows.Add("COGS", r("Item ID"), "AC3", If(IsNothing(gr), "", gr("var_accid")))
                End If
                ' The fourth extra COGS account uses AC4, with the same fallback rule.
                If NullOK(r(Account4Name)) <> "" Then
                    Owner.OwnerForm.Data.Tables(2).Rows.Add("COGS", r("Item ID"), "AC4", r(Account4Name))
                Else
                    Dim gr As DataRow = Data.Tables(11).Rows.Find(New Object() {"COGS-GRO", r("Item Group Code"), "AC4"})
                    Owner.OwnerForm.Data.Tables(2).Rows.Add("COGS", r("Item ID"), "AC4", If(IsNothing(gr), "", gr("var_accid")))
                End If
                ' The fifth extra COGS account uses AC5. After this block, Tables(2) has gained
                ' nine rows for this item.
                If NullOK(r(Account5Name)) <> "" Then
                    Owner.OwnerForm.Data.Tables(2).Rows.Add("COGS", r("Item ID"), "AC5", r(Account5Name))
                Else
                    Dim gr As DataRow = Data.Tables(11).Rows.Find(New Object() {"COGS-GRO", r("Item Group Code"), "AC5"})
                    Owner.OwnerForm.Data.Tables(2).Rows.Add("COGS", r("Item ID"), "AC5", If(IsNothing(gr), "", gr("var_accid")))
                End If

                ' The internal usage expense maps to kind IC-IU, and its group default key is
                ' IC-IU-GRO.
                If NullOK(r("Internal Usage Expense")) <> "" Then
                    Owner.OwnerForm.Data.Tables(2).Rows.Add("IC-IU", r("Item ID"), "NA", r("Internal Usage Expense"))
                Else
                    Dim gr As DataRow = Data.Tables(11).Rows.Find(New Object() {"IC-IU-GRO", r("Item Group Code"), "NA"})
                    Owner.OwnerForm.Data.Tables(2).Rows.Add("IC-IU", r("Item ID"), "NA", If(IsNothing(gr), "", gr("var_accid")))
                End If

                ' The inventory adjustment expense maps to kind IC-IA, with fallback key
                ' IC-IA-GRO.
                If NullOK(r("Inventory Adjustment Expense")) <> "" Then
                    Owner.OwnerForm.Data.Tables(2).Rows.Add("IC-IA", r("Item ID"), "NA", r("Inventory Adjustment Expense"))
                Else
                    Dim gr As DataRow = Data.Tables(11).Rows.Find(New Object() {"IC-IA-GRO", r("Item Group Code"), "NA"})
                    Owner.OwnerForm.Data.Tables(2).Rows.Add("IC-IA", r("Item ID"), "NA", If(IsNothing(gr), "", gr("var_accid")))
                End If

                ' Unearned revenue follows the same rule under kind UNEARNED_REVENUE.
                If NullOK(r("Unearned Revenue")) <> "" Then
                    Owner.OwnerForm.Data.Tables(2).Rows.Add("UNEARNED_REVENUE", r("Item ID"), "NA", r("Unearned Revenue"))
                Else
                    Dim gr As DataRow = Data.Tables(11).Rows.Find(New Object() {"UNEARNED_REVENUE-GRO", r("Item Group Code"), "NA"})
                    Owner.OwnerForm.Data.Tables(2).Rows.Add("UNEARNED_REVENUE", r("Item ID"), "NA", If(IsNothing(gr), "", gr("var_accid")))
                End If

                ' The deferred discount maps to kind DEFERRED_DISCOUNT, with group fallback
                ' DEFERRED_DISCOUNT-GRO.
                If NullOK(r("Deferred Discount")) <> "" Then
                    Owner.OwnerForm.Data.Tables(2).Rows.Add("DEFERRED_DISCOUNT", r("Item ID"), "NA", r("Deferred Discount"))
                Else
                    Dim gr As DataRow = Data.Tables(11).Rows.Find(New Object() {"DEFERRED_DISCOUNT-GRO", r("Item Group Code"), "NA"})
                    Owner.OwnerForm.Data.Tables(2).Rows.Add("DEFERRED_DISCOUNT", r("Item ID"), "NA", If(IsNothing(gr), "", gr("var_accid")))
                End If

                ' The fixed-asset kinds are still written for any item type. This one is followed
                ' by the depreciation expense mapping, the last of the fifteen.
                If NullOK(r("Accumulated Depreciation")) <> "" Then
                    Owner.OwnerForm.Data.Tables(2).Rows.Add("FA_ACCU_DEPRE", r("Item ID"), "NA", r("Accumulated Depreciation"))
                Else
                    Dim gr As DataRow = Data.Tables(11).Rows.Find(New Object() {"FA_ACCU_DEPRE-GRO", r("Item Group Code"), "NA"})
                    Owner.OwnerForm.Data.Tables(2).Rows.Add("FA_ACCU_DEPRE", r("Item ID"), "NA", If(IsNothing(gr), "", gr("var_accid")))
                End If

                ' Depreciation expense is the fifteenth mapping row, with fallback key
                ' FA_DEPRE_EXP-GRO.
                If NullOK(r("Depreciation Expense")) <> "" Then
                    Owner.OwnerForm.Data.Tables(2).Rows.Add("FA_DEPRE_EXP", r("Item ID"), "NA", r("Depreciation Expense"))
                Else
                    Dim gr As DataRow = Data.Tables(11).Rows.Find(New Object() {"FA_DEPRE_EXP-GRO", r("Item Group Code"), "NA"})
                    Owner.OwnerForm.Data.Tables(2).Rows.Add("FA_DEPRE_EXP", r("Item ID"), "NA", If(IsNothing(gr), "", gr("var_accid")))
                End If

                ' The unit row is looked up by item ID alone in the batch's Tables(1). It decides
                ' whether two of that row's values survive the import.
                Dim oldr1 As DataRow = Data.Tables(1).Rows.Find(r("Item ID"))
                If IsNothing(oldr1) Then
                    ' A new item gets fixed positional values 1, 1, 1, 1, 1, 0 after its ID and
                    ' UOM Code, so this list must follow the column order of Tables(1).
                    Owner.OwnerForm.Data.Tables(1).Rows.Add(r("Item ID"), r("UOM Code"), 1, 1, 1, 1, 1, 0)
                Else
                    ' For an existing item, only tin_pur and tin_sal, in the fifth and sixth
                    ' positions, are carried over. The other values are reset exactly as for a new
                    ' item, and UOM Code is taken from the import row.
                    Owner.OwnerForm.Data.Tables(1).Rows.Add(r("Item ID"), r("UOM Code"), 1, 1, oldr1("tin_pur"), oldr1("tin_sal"), 1, 0)
                End If


            End Sub
        End Class
    End Class

End Class
