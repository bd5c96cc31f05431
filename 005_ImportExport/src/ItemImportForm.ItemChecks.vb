' Holds the per-row checks for an item import batch, each reading one DataRow and comparing its
' cells against the lookup tables in Data or the value lists on Owner. Data.Tables(0) holds
' existing items and is searched by Item ID, table 8 holds ID prefixes with counters, and tables
' 3, 4, 5 and 6 are searched by UOM code, item group code, account and vendor ID. AssignItemId
' advances a prefix counter in table 8, so each call changes shared state. ReadAccountName must
' run for the AC1 to AC5 rows before FindMissingAccount, since those names become column names.
Imports CustomClass.CustomModule
Imports System.Math
Imports OfficeOpenXml
Partial Public Class SYS_IE_ITE
    Inherits Form

    Partial Friend Class ExportArguments
        ''' <summary>
        ''' Accepted cell values for the flag columns; a cell not in this list makes the matching
        ''' check return True.
        ''' </summary>
        Public FlagValues As String()
        Public ExcludedItemTypes As String()
        ''' <summary>
        ''' Item types for which Require Lot Number may be true.
        ''' </summary>
        Public LotTrackedItemTypes As String()
        Public OwnerForm As SYS_IE_ITE

        Partial Friend Class ItemImportBatch
            ''' <summary>
            ''' Rows.Find only works on a table with a primary key, so each table searched here
            ''' needs one.
            ''' </summary>
            Public Data As DataSet

            ''VarDefinition:: Initiation
            Public Account1Name As String
            Public Account2Name As String
            Public Account3Name As String
            Public Account4Name As String
            Public Account5Name As String
            Public FirstInvalidColumn As String
            Public ProcessedRows As Integer
            Public ProcessedCount As Integer
            ''' <summary>
            ''' Set by AssignItemId when neither the row's prefix nor DEFAULT is in table 8; that
            ''' row gets no Item ID.
            ''' </summary>
            Public PendingRow As DataRow
            Public Owner As ExportArguments

            Function MatchesItemCode(r As DataRow) As Boolean
                ' Compares the upper-cased Barcode cell with ItemNames.Name.ItemCode.
                Return UCase(NullOK(r("Barcode"))) = ItemNames.Name.ItemCode
            End Function

            Function IsDuplicateItemCode(r As DataRow) As Boolean
                Dim itemCode As String = NullOK(r("Item Code")).ToUpper
                Dim varId As String = NullOK(r("Item ID")).ToUpper

                ' When the Item ID already exists, the row updates that item, so only a different
                ' item holding the same code counts as a duplicate; otherwise any item holding it
                ' does. An empty code always returns False.
                Dim dr As DataRow = Data.Tables(0).Rows.Find(varId)
                If Not IsNothing(dr) Then
                    'XX-0123
                    'Item ID yang beredudant bukan milik Item ID dengan Item Code yang baru
                    Return itemCode <> "" And Not IsNothing((From c As DataRow In Data.Tables(0).Rows Where itemCode = NullOK(c("Item Code")).ToUpper AndAlso varId <> NullOK(c("Item ID")).ToUpper).FirstOrDefault)
                Else
                    'O-0123
                    'Item Code yang duplicate di Item yang lain
                    Return itemCode <> "" And Not IsNothing((From c As DataRow In Data.Tables(0).Rows Where itemCode = NullOK(c("Item Code")).ToUpper).FirstOrDefault)
                End If

            End Function

            ''' <summary>
            ''' Builds the ID from the prefix row. For example, var_id "IT", int_lastid 7 and
            ''' int_length 5 give "IT00007", and int_lastid becomes 8. An unknown prefix falls back
            ''' to DEFAULT and is rewritten in the row.
            ''' </summary>
            Sub AssignItemId(r As DataRow)
                Dim dr As DataRow = Data.Tables(8).Rows.Find(r("Prefix ID"))
                If IsNothing(dr) Then
                    dr = Data.Tables(8).Rows.Find("DEFAULT")
                    If IsNothing(dr) Then
                        PendingRow = r
                        Exit Sub
                    End If
                    r("Prefix ID") = "DEFAULT"
                End If

                r("Item ID") = dr("var_id") & Format(dr("int_lastid"), "D" & dr("int_length"))
                ' Incremented after use, so the next row with this prefix gets the next number
                ' within the same batch.
                dr("int_lastid") += 1
            End Sub

            Function IsDuplicateBarcode(r As DataRow) As Boolean
                Dim barcode As String = NullOK(r("Barcode")).ToUpper
                Dim varId As String = NullOK(r("Item ID")).ToUpper

                ' Same rule as IsDuplicateItemCode, applied to Barcode: an existing item is
                ' compared only with other IDs.
                Dim dr As DataRow = Data.Tables(0).Rows.Find(varId)
                If Not IsNothing(dr) Then
                    'XX-0123
                    Return barcode <> "" And Not IsNothing((From c As DataRow In Data.Tables(0).Rows Where barcode = NullOK(c("Barcode")).ToUpper AndAlso varId <> NullOK(c("Item ID")).ToUpper).FirstOrDefault)
                Else 'TABLE ITEM TIDAK MENEMUKAN ITEM ID
                    'X-0123
                    Return barcode <> "" And Not IsNothing((From c As DataRow In Data.Tables(0).Rows Where barcode = NullOK(c("Barcode")).ToUpper).FirstOrDefault)
                End If
            End Function

            Function IsExcludedItemType(r As DataRow) As Boolean
                ' Returns True when the Item Type cell is not in ExcludedItemTypes.
                Return Not Owner.ExcludedItemTypes.Contains(NullOK(r("Item Type")))
            End Function

            Function ItemIdExists(r As DataRow) As Boolean
                Return Not IsNothing(Data.Tables(0).Rows.Find(r("Item ID")))
            End Function

            Function MatchesItemName(r As DataRow) As Boolean
                Return UCase(NullOK(r("Item Name"))) = ItemNames.Name.ItemCode
            End Function

            Function HasUnknownUom(r As DataRow) As Boolean
                Return IsNothing(Data.Tables(3).Rows.Find(r("UOM Code")))
            End Function

            Function HasUnknownItemGroup(r As DataRow) As Boolean
                ' An empty group code passes; only a filled code missing from table 4 returns
                ' True.
                Return NullOK(r("Item Group Code")) <> "" And IsNothing(Data.Tables(4).Rows.Find(r("Item Group Code")))
            End Function

            Function NoSalesDiscountInvalid(r As DataRow) As Boolean
                Return Not Owner.FlagValues.Contains(NullOK(r("No Sales Discount")))
            End Function

            Function NoSellableInvalid(r As DataRow) As Boolean
                Return Not Owner.FlagValues.Contains(NullOK(r("No Sellable")))
            End Function

            Function VatInvalid(r As DataRow) As Boolean
                Return Not Owner.FlagValues.Contains(NullOK(r("VAT")))
            End Function

            Function WhtInvalid(r As DataRow) As Boolean
                Return Not Owner.FlagValues.Contains(NullOK(r("WHT")))
            End Function

            Function SctInvalid(r As DataRow) As Boolean
                Return Not Owner.FlagValues.Contains(NullOK(r("SCT")))
            End Function

            Function LotNumberInvalid(r As DataRow) As Boolean
                ' And binds tighter than Or, so this is True when the type is not lot-tracked and
                ' the flag reads true, or when the cell is not in FlagValues at all.
                Return _
                Not Owner.LotTrackedItemTypes.Contains(NullOK(r("Item Type"))) And ToBoolean(r("Require Lot Number")) _
                Or Not Owner.FlagValues.Contains(NullOK(r("Require Lot Number")))
            End Function

            Function InactiveInvalid(r As DataRow) As Boolean
                Return Not Owner.FlagValues.Contains(NullOK(r("Inactive")))
            End Function

            Function HasUnknownPreferredVendor(r As DataRow) As Boolean
                ' Empty vendor ID passes; a filled one must be found in table 6.
                Return NullOK(r("Preffered Vendor ID")) <> "" And IsNothing(Data.Tables(6).Rows.Find(r("Preffered Vendor ID")))
            End Function

            Sub ReadAccountName(r As DataRow)
                ' Keeps the display names of the five configurable accounts, which
                ' FindMissingAccount then uses as column names.
                Select Case r("var_id")
                    Case "AC1" : Me.Account1Name = r("var_name")
                    Case "AC2" : Me.Account2Name = r("var_name")
                    Case "AC3" : Me.Account3Name = r("var_name")
                    Case "AC4" : Me.Account4Name = r("var_name")
                    Case "AC5" : Me.Account5Name = r("var_name")
                End Select
            End Sub
            'Inventory (Asset) - Sale - Sale Return - Cost of Goods Sold (COGS) - Other Expense Account (3) - 
            'Inventory Adjustment Expense - Internal Usage Expense - Unearned Revenue - Deferred Discount - Accumulated Depreciation - Depreciation Expense

            Function FindMissingAccount(r As DataRow) As Boolean
                ' Checks fifteen columns in this order and stops at the first filled cell whose
                ' value is not in table 5, storing its column name in FirstInvalidColumn. Empty
                ' cells are skipped.
                For Each columnName As String In {
                "Inventory (Asset)",
                "Sale",
                "Sale Return",
                "Cost of Goods Sold (COGS)",
                Me.Account1Name,
                Me.Account2Name,
                Me.Account3Name,
                Me.Account4Name,
                Me.Account5Name,
                "Inventory Adjustment Expense",
                "Internal Usage Expense",
                "Unearned Revenue",
                "Deferred Discount",
                "Accumulated Depreciation",
                "Depreciation Expense"}
                    If NullOK(r(columnName)) <> "" AndAlso IsNothing(Data.Tables(5).Rows.Find(r(columnName))) Then FirstInvalidColumn = columnName : Return True
                Next
                Return False
            End Function

        End Class
    End Class
End Class
