' Prints item barcode labels on a TSC label printer in two columns, in one of two layouts that
' differ in source table, label height and where the name, price and barcode go. Each print
' routine loads rows with nulls coalesced to empty strings or zero, opens the named printer port
' and sends the page size and feed settings. It then draws the rows in pairs, left and right,
' moving a row offset down after each pair. GetBarcode picks the stored value to encode for each
' row, either from the caller's type or, for "By Default", from the row's own generatebarcodeby
' value. The port is closed on every path, and any exception is shown through Loading_Message
' instead of being raised to the caller.
Imports CrystalDecisions.CrystalReports.Engine
Imports CustomClass
Imports CustomClass.CustomModule
Imports CrystalDecisions.Shared
Partial Public Class RPT_CTRL
    Inherits Form

    ''' <summary>
    ''' Prints the rows of dorvolio_sys_tem_barcode as 31.875 mm tall labels, two per row, with
    ''' column origins at x 25 and x 450, and adds a price line under each name when IsShowPrice is
    ''' set. If the table has no rows, nothing is sent to the printer.
    ''' </summary>
    Private Sub PrintBarcode_F2(GType As String, PrinterName As String, Optional ByRef IsShowPrice As Boolean = False)
        Dim TSP = New clsTSCPrinter
        Try
            ' COALESCE turns nulls into empty strings or 0, so GetBarcode's empty-string tests
            ' catch missing values and ToString never meets DBNull.
            Dim tbl = GetTable("dorvolio_sys_tem_barcode T1", "COALESCE(T1.ItemID,'') AS 'ItemID',COALESCE(T1.ItemName,'') AS 'ItemName',COALESCE(T1.ItemNameKH,'') AS 'ItemNameKH',COALESCE(T1.UomID,'') AS 'UOMID',COALESCE(T1.Barcode,'') AS 'Barcode',COALESCE(T1.ItemCode,'') AS 'ItemCode',COALESCE(T1.Price,0) AS 'Price',COALESCE(T1.generatebarcodeby,0) AS 'generatebarcodeby'", "T1.ItemID")

            If tbl.Rows.Count > 0 Then
                Dim PageHeight As Double
                TSP.openport_(PrinterName)
                Dim mm As Double = 158
                Dim WidthLabel As Double = 31.874999041

                mm += (WidthLabel * 8)
                ' The page is one label tall for each pair of rows, rounded up: 5 rows give
                ' Ceiling(2.5) = 3, and 3 * 31.875 ≈ 95.625 mm.
                PageHeight = WidthLabel * Math.Ceiling((tbl.Rows.Count / 2))
                TSP.clearbuffer_()
                TSP.sendcommand_("SIZE 102 mm, " & PageHeight & " mm")
                TSP.sendcommand_("DIRECTION 1")
                TSP.sendcommand_("SET BACK ON")
                TSP.sendcommand_("BACKFEED 158")
                ' Declared Double but used as a row index, and it only ever holds whole even
                ' numbers.
                Dim i As Double = 0
                Dim strBarcode As String = ""
                Dim RowTop As Double = 0
                ' Each pass draws row i in the left column and, if it exists, row i + 1 in the
                ' right. With 1 row, the loop prints it once and exits at i = 2. With 4 rows, it
                ' prints rows 0-1, then 2-3, and exits at i = 4. With 5 rows, it also exits at i =
                ' 4, leaving row 4 for the block after the loop.
                While True
                    strBarcode = GetBarcode(GType, tbl.Rows(i).Item("generatebarcodeby"), tbl.Rows(i).Item("ItemID"), tbl.Rows(i).Item("Barcode"), tbl.Rows(i).Item("ItemCode"))
                    ' Y positions are offsets from RowTop: the code at +50, the name at +145 and
                    ' the price at +190. They use the same units as the row step, which are 8 per
                    ' millimetre of label.
                    TSP.barcode_("25", (RowTop + 50), "128", "50", "1", "0", "2", "2", strBarcode)

                    ' Names longer than 30 characters are cut to their first 30, so a 42-character
                    ' name prints as characters 0-29 and stays inside its column.
                    TSP.windowsfont_(25, RowTop + 145, 24, 0, 0, 0, "ARIAL", If(tbl.AsEnumerable()(i).Item("ItemName").ToString.Length > 30, tbl.AsEnumerable()(i).Item("ItemName").ToString.Substring(0, 30), tbl.AsEnumerable()(i).Item("ItemName")))
                    If IsShowPrice = True Then
                        TSP.windowsfont_(25, RowTop + 190, 24, 0, 0, 0, "ARIAL", "$ " & ToDoubleFormat(tbl.AsEnumerable()(i).Item("Price"), 2))
                    End If

                    If i + 1 < tbl.Rows.Count Then
                        strBarcode = GetBarcode(GType, tbl.Rows(i + 1).Item("generatebarcodeby"), tbl.Rows(i + 1).Item("ItemID"), tbl.Rows(i + 1).Item("Barcode"), tbl.Rows(i + 1).Item("ItemCode"))
                        TSP.barcode_("450", (RowTop + 50), "128", "50", "1", "0", "2", "2", strBarcode)
                        TSP.windowsfont_(450, RowTop + 145, 24, 0, 0, 0, "ARIAL", If(tbl.AsEnumerable()(i + 1).Item("ItemName").ToString.Length > 30, tbl.AsEnumerable()(i + 1).Item("ItemName").ToString.Substring(0, 30), tbl.AsEnumerable()(i + 1).Item("ItemName")))
                        If IsShowPrice = True Then
                            TSP.windowsfont_(450, RowTop + 190, 24, 0, 0, 0, "ARIAL", "$ " & ToDoubleFormat(tbl.AsEnumerable()(i + 1).Item("Price"), 2))
                        End If
                    End If
                    ' Moves down one label row, 31.875 * 8 = 255 units. Every y coordinate in the
                    ' row is offset from RowTop.
                    RowTop += WidthLabel * 8
                    i = i + 2
                    If i > tbl.Rows.Count - 2 Then Exit While
                End While

                ' The loop prints a lone row when there is one and then exits, so a count of 1 is
                ' excluded here to avoid printing it twice. For an odd count of 3 or more, the
                ' loop stops at i = Count - 1 before printing that row, and this block places it
                ' on the next label row (x 25).
                If Not tbl.Rows.Count Mod 2 = 0 And Not tbl.Rows.Count = 1 Then
                    strBarcode = GetBarcode(GType, tbl.Rows(tbl.Rows.Count - 1).Item("generatebarcodeby"), tbl.Rows(tbl.Rows.Count - 1).Item("ItemID"), tbl.Rows(tbl.Rows.Count - 1).Item("Barcode"), tbl.Rows(tbl.Rows.Count - 1).Item("ItemCode"))
                    TSP.barcode_("25", (RowTop + 50), "128", "50", "1", "0", "2", "2", strBarcode)
                    TSP.windowsfont_(25, RowTop + 145, 24, 0, 0, 0, "ARIAL", If(tbl.AsEnumerable()(tbl.Rows.Count - 1).Item("ItemName").ToString.Length > 30, tbl.AsEnumerable()(tbl.Rows.Count - 1).Item("ItemName").ToString.Substring(0, 30), tbl.AsEnumerable()(tbl.Rows.Count - 1).Item("ItemName")))
                    If IsShowPrice = True Then
                        TSP.windowsfont_(25, RowTop + 190, 24, 0, 0, 0, "ARIAL", "$ " & ToDoubleFormat(tbl.AsEnumerable()(tbl.Rows.Count - 1).Item("Price"), 2))
                    End If
                End If
                ' Every label was drawn into the buffer cleared earlier, so one print command
                ' outputs the whole page of rows. The two FEED commands then advance the paper by
                ' 158 and by one label row, which is 255 in this layout.
                TSP.printlabel_("1", "1")
                TSP.sendcommand_("FEED 158")
                TSP.sendcommand_("FEED " & WidthLabel * 8)
            End If
        Catch ex As Exception
            ' Errors from the query, GetBarcode or any printer call end the job here and are
            ' reported in a message, so the caller never sees an exception.
            Loading_Message(MSG_TYPE.Critical, MSG_KEY.Custom, {ex.Message})
        Finally
            ' Runs on every path, including when the table had no rows and openport_ was never
            ' called.
            TSP.closeport_()
        End Try
    End Sub
    ''' <summary>
    ''' Uses the same two-column flow as PrintBarcode_F2, but reads temp_barcode and uses 16.626 mm
    ''' labels. The name, cut to 20 characters, and the price share a line at RowTop + 10, and the
    ''' barcode sits below at RowTop + 40 with height 24. The left column starts at x 90 and the
    ''' right at x 425.
    ''' </summary>
    Private Sub PrintBarcode_F4(GType As String, PrinterName As String, Optional ByRef IsShowPrice As Boolean = False)
        Dim TSP = New clsTSCPrinter
        Try
            Dim tbl = GetTable("temp_barcode T1", "COALESCE(T1.ItemID,'') AS 'ItemID',COALESCE(T1.ItemName,'') AS 'ItemName',COALESCE(T1.ItemNameKH,'') AS 'ItemNameKH',COALESCE(T1.UomID,'') AS 'UOMID',COALESCE(T1.Barcode,'') AS 'Barcode',COALESCE(T1.ItemCode,'') AS 'ItemCode',COALESCE(T1.Price,0) AS 'Price',COALESCE(T1.generatebarcodeby,0) AS 'generatebarcodeby'", "T1.ItemID")

            If tbl.Rows.Count > 0 Then
                Dim PageHeight As Double
                TSP.openport_(PrinterName)
                Dim ITEM_FONTS As Integer = 17
                Dim ITEM_PRICE_FONTS As Integer = 24
                Dim BARCODE_FONTS As Integer = 24
                Dim mm As Double = 158
                Dim WidthLabel As Double = 16.62599999

                mm += (WidthLabel * 8)
                ' For example, 3 rows give Ceiling(1.5) = 2 label rows, and 2 * 16.626 ≈ 33.25 mm.
                PageHeight = WidthLabel * Math.Ceiling((tbl.Rows.Count / 2))
                TSP.clearbuffer_()
                TSP.sendcommand_("SIZE 102 mm, " & PageHeight & " mm")
                TSP.sendcommand_("DIRECTION 1")
                TSP.sendcommand_("SET BACK ON")
                TSP.sendcommand_("BACKFEED 158")
                Dim i As Double = 0
                Dim strBarcode As String = ""
                Dim RowTop As Double = 0
                While True
                    strBarcode = GetBarcode(GType, tbl.Rows(i).Item("generatebarcodeby"), tbl.Rows(i).Item("ItemID"), tbl.Rows(i).Item("Barcode"), tbl.Rows(i).Item("ItemCode"))
                    TSP.windowsfont_(90, RowTop + 10, ITEM_FONTS, 0, 0, 0, "ARIAL", If(tbl.AsEnumerable()(i).Item("ItemName").ToString.Length > 20, tbl.AsEnumerable()(i).Item("ItemName").ToString.Substring(0, 20), tbl.AsEnumerable()(i).Item("ItemName")))
                    If IsShowPrice = True Then
                        ' The price sits on the same line as the name, 200 units to its right, so
                        ' the name is cut shorter than in PrintBarcode_F2.
                        TSP.windowsfont_(290, RowTop + 10, ITEM_PRICE_FONTS, 0, 0, 0, "ARIAL", "$ " & ToDoubleFormat(tbl.AsEnumerable()(i).Item("Price"), 2))
                    End If
                    TSP.barcode_("90", (RowTop + 40), "128", BARCODE_FONTS, "1", "0", "2", "2", strBarcode)

                    If i + 1 < tbl.Rows.Count Then
                        strBarcode = GetBarcode(GType, tbl.Rows(i + 1).Item("generatebarcodeby"), tbl.Rows(i + 1).Item("ItemID"), tbl.Rows(i + 1).Item("Barcode"), tbl.Rows(i + 1).Item("ItemCode"))
                        TSP.windowsfont_(425, RowTop + 10, ITEM_FONTS, 0, 0, 0, "ARIAL", If(tbl.AsEnumerable()(i + 1).Item("ItemName").ToString.Length > 20, tbl.AsEnumerable()(i + 1).Item("ItemName").ToString.Substring(0, 20), tbl.AsEnumerable()(i + 1).Item("ItemName")))

                        If IsShowPrice = True Then
                            TSP.windowsfont_(630, RowTop + 10, ITEM_PRICE_FONTS, 0, 0, 0, "ARIAL", "$ " & ToDoubleFormat(tbl.AsEnumerable()(i + 1).Item("Price"), 2))
                        End If
                        TSP.barcode_("425", (RowTop + 40), "128", BARCODE_FONTS, "1", "0", "2", "2", strBarcode)
                    End If
                    ' Each label row here is 16.626 * 8 ≈ 133 units, so the next pair starts about
                    ' 133 units lower.
                    RowTop += WidthLabel * 8
                    i = i + 2
                    If i > tbl.Rows.Count - 2 Then Exit While
                End While

                ' Follows the same odd-count rule as PrintBarcode_F2. With 3 rows, the loop prints
                ' rows 0 and 1, and this block prints row 2 in the left column at RowTop ≈ 133.
                If Not tbl.Rows.Count Mod 2 = 0 And Not tbl.Rows.Count = 1 Then
                    strBarcode = GetBarcode(GType, tbl.Rows(tbl.Rows.Count - 1).Item("generatebarcodeby"), tbl.Rows(tbl.Rows.Count - 1).Item("ItemID"), tbl.Rows(tbl.Rows.Count - 1).Item("Barcode"), tbl.Rows(tbl.Rows.Count - 1).Item("ItemCode"))
                    TSP.windowsfont_(90, RowTop + 10, ITEM_FONTS, 0, 0, 0, "ARIAL", If(tbl.AsEnumerable()(tbl.Rows.Count - 1).Item("ItemName").ToString.Length > 20, tbl.AsEnumerable()(tbl.Rows.Count - 1).Item("ItemName").ToString.Substring(0, 20), tbl.AsEnumerable()(tbl.Rows.Count - 1).Item("ItemName")))
                    If IsShowPrice = True Then
                        TSP.windowsfont_(290, RowTop + 10, ITEM_PRICE_FONTS, 0, 0, 0, "ARIAL", "$ " & ToDoubleFormat(tbl.AsEnumerable()(tbl.Rows.Count - 1).Item("Price"), 2))
                    End If
                    TSP.barcode_("90", (RowTop + 40), "128", BARCODE_FONTS, "1", "0", "2", "2", strBarcode)
                End If
                TSP.printlabel_("1", "1")
                TSP.sendcommand_("FEED 158")
                TSP.sendcommand_("FEED " & WidthLabel * 8)
            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.Critical, MSG_KEY.Custom, {ex.Message})
        Finally
            TSP.closeport_()
        End Try
    End Sub

    ''' <summary>
    ''' Chooses the string to encode. An explicit GType of Item ID, Barcode or Item Code applies to
    ''' every row. By Default defers to the row's own GenerateBarcodeBy, using the same three
    ''' choices and sending any other value to ItemID. A GType outside these four returns an empty
    ''' string.
    ''' </summary>
    Private Function GetBarcode(GType As String, GenerateBarcodeBy As String, ItemID As String, itembarcode As String, itemcode As String) As String
        Dim rs = ""
        Select Case GType
            Case "By Default"
                Select Case GenerateBarcodeBy
                    Case "Item ID"
                        ' An empty ItemID falls back to the literal 12345, so this branch never
                        ' returns an empty string.
                        rs = If(ItemID = "", "12345", ItemID)
                    Case "Barcode"
                        ' Barcode prefers the stored barcode, then the item code, then ItemID. For
                        ' example, an empty barcode with item code A1 yields A1.
                        If itembarcode = "" Then
                            If itemcode = "" Then
                                rs = If(ItemID = "", "12345", ItemID)
                            Else
                                rs = itemcode
                            End If
                        Else
                            rs = itembarcode
                        End If
                    Case "Item Code"
                        ' Item Code reverses that order: the item code first, then the barcode,
                        ' then ItemID.
                        If itemcode = "" Then
                            If itembarcode = "" Then
                                rs = If(ItemID = "", "12345", ItemID)
                            Else
                                rs = itembarcode
                            End If
                        Else
                            rs = itemcode
                        End If
                    ' A null generatebarcodeby arrives as 0 from the query's COALESCE and lands
                    ' here, so ItemID is used.
                    Case Else
                        rs = If(ItemID = "", "12345", ItemID)
                End Select

            ' The explicit GType cases repeat the By Default branches but ignore the row's own
            ' setting.
            Case "Item ID"
                rs = If(ItemID = "", "12345", ItemID)
            Case "Barcode"
                If itembarcode = "" Then
                    If itemcode = "" Then
                        rs = If(ItemID = "", "12345", ItemID)
                    Else
                        rs = itemcode
                    End If
                Else
                    rs = itembarcode
                End If
            Case "Item Code"
                If itemcode = "" Then
                    If itembarcode = "" Then
                        rs = If(ItemID = "", "12345", ItemID)
                    Else
                        rs = itembarcode
                    End If
                Else
                    rs = itemcode
                End If
        End Select
        Return rs
    End Function


End Class
