' Handles the saving, deleting, copying and resetting of a main item on this form, and holds the
' small predicates and actions that those routines pass to LINQ Where and ForEach over controls
' and grid rows. A save runs in a fixed order. Sub_MenuSave writes the main item row, deletes the
' stored rows and picture files under it, and empties every table of Var_DataSet. It then fills a
' MainItemSaver from config and prefix rows, and that saver refills tables 0 to 6 from DGV1, DGV2,
' DGV3 and the picture panel. Each table goes back through its matching Var_Adapter, and the
' prefix counter the saver advanced is written last.
Imports System.IO
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.Drawing.Imaging
Imports CrystalDecisions.Windows.Forms
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.CrystalReports
Imports MySql.Data.MySqlClient
Imports CustomClass
Imports CustomClass.CustomModule
Partial Public Class MT_ITE_MAIN
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Used by Sub_MenuNew on the controls of SC1.Panel1. A combo loses both its selected value and
    ''' its text, a flow panel loses all its child controls, and any other control type is left
    ''' untouched.
    ''' </summary>
    Private Shared Sub ResetControlValue(ByVal c As Control)
        If TypeOf c Is ComboBox Then
            TryCast(c, ComboBox).SelectedValue = -1
            c.Text = ""
        ElseIf TypeOf c Is FlowLayoutPanel Then
            c.Controls.Clear()
        End If
    End Sub
    ''' <summary>
    ''' TryCast yields Nothing for a control that is not a combo box, and the property set then
    ''' throws. Filter the controls first, for example with CheckComboIsNothing.
    ''' </summary>
    Private Shared Sub ResetCombo(ByVal c As Control)
        TryCast(c, ComboBox).SelectedValue = -1
        c.Text = ""
    End Sub
    ''' <summary>
    ''' True for combo boxes, so used in a Where it keeps only combos.
    ''' </summary>
    Private Shared Function CheckComboIsNothing(ByVal c As Control) As Boolean
        Return TypeOf c Is ComboBox
    End Function
    ''' <summary>
    ''' True for flow layout panels, whatever the name says.
    ''' </summary>
    Private Shared Function CheckFloxIsNothing(ByVal c As Control) As Boolean
        Return TypeOf c Is FlowLayoutPanel
    End Function
    ''' <summary>
    ''' True when the control has at least one child control.
    ''' </summary>
    Private Shared Function CheckNullControl(ByVal c As Control) As Boolean
        Return c.Controls.Count > 0
    End Function

    ''' <summary>
    ''' Groups is not created here, so a caller must assign a list before AddGroup, or Add throws.
    ''' </summary>
    Friend Class ControlGroupList
        Public Groups As List(Of List(Of Control))

        Public Sub AddGroup(ByVal c As List(Of Control))
            Groups.Add(c)
        End Sub

        Friend Class ControlList
            ''' <summary>
            ''' Items also starts as Nothing and must be assigned before AddItem.
            ''' </summary>
            Public Items As List(Of Control)

            Public Sub AddItem(ByVal s As Control)
                Items.Add(s)
            End Sub
        End Class
    End Class

    ''' <summary>
    ''' Turns a group of option labels into one new DGV1 product row. Each control must be a
    ''' MyLable, or TryCast gives Nothing and the property read throws. Keys "A","B" with texts "Red
    ''' ","Large" give cell 1 "A,B" and cell 2 "Red , Large". AddItemRows later splits both cells on
    ''' commas and trims, and pairs the parts by position.
    ''' </summary>
    Private Sub NewDataGridView(ByVal c As List(Of Control))
        Dim Str1 As String = String.Join(",", c.[Select](Function(c1) TryCast(c1, MyLable).MyKey))
        Dim Str2 As String = String.Join(" , ", c.[Select](Function(c1) TryCast(c1, MyLable).Text.Trim))
        ' Twelve cells, laid out to match what AddItemRows reads: booleans in 0, 3 and 7; the
        ' price in 6; quantities in 8 and 9; the item id in 10, empty here so a new id is made at
        ' save; and the picture in the last column.
        DGV1.Rows.Add(False, Str1, Str2, False, Nothing, Nothing, Nothing, False, Nothing, Nothing, Nothing, Nothing)
    End Sub
    Friend Class ComboFlowContext
        Public Combo As ComboBox
        Public Flow As FlowLayoutPanel
        Public Caption As Label
        Public IsMulti As Boolean
        Public Index As Integer
        Public Total As Integer
        Public MainForm As MT_ITE_MAIN
    End Class
    ''' <summary>
    ''' Groups must be assigned before AddChildren is called.
    ''' </summary>
    Friend Class ChildControlGroups
        Public Groups As List(Of List(Of Control))

        ''' <summary>
        ''' Copies the control's current children into a new list. Later changes to c.Controls
        ''' therefore do not alter the stored group.
        ''' </summary>
        Public Sub AddChildren(ByVal c As Control)
            Dim tmp As New List(Of Control)
            c.Controls.Cast(Of Control).ToList(). _
            ForEach(Sub(c1) tmp.Add(c1))
            Groups.Add(tmp)
        End Sub

        Friend Class ChildControlList
            Public Items As List(Of Control)

            Public Sub AddItem(ByVal c1 As Control)
                Items.Add(c1)
            End Sub
        End Class
    End Class

    Partial Friend Class MainItemSaver
        Public MainItemID As String
        Public ImagePath As String
        Public DefaultCurrency As String
        ''' <summary>
        ''' The counter for new product ids. AddItemRows raises it once for each product that had no
        ''' id, and Sub_MenuSave writes it back as the prefix's int_lastid.
        ''' </summary>
        Public NextNumber As Integer
        ''' <summary>
        ''' The zero-padding width used when the counter is formatted into an id.
        ''' </summary>
        Public NumberDigits As Integer
        Public ItemID As String
        Public ItemPrefix As String
        Public DefaultPriceCode As String

        Public MainForm As MT_ITE_MAIN

        ''' <summary>
        ''' Called once per config row. Column 0 is the key, compared without regard to case, and
        ''' column 1 is the value. Keys other than these two are ignored, and if neither row exists
        ''' the values set in Sub_MenuSave's initializer ("USD" and "") stay.
        ''' </summary>
        Public Sub ReadDefault(ByVal r As DataRow)
            Select Case NullOK(r(0)).ToUpper
                Case "DEFAULTCURRENCY" : DefaultCurrency = r(1)
                Case "DEFAULTPRICECODE" : DefaultPriceCode = r(1)
            End Select
        End Sub
        ''' <summary>
        ''' With MainItemID "12", "MAIN_ITEM_12_PRD0007.png" matches, but "MAIN_ITEM_123_X.png" does
        ''' not.
        ''' </summary>
        Public Function IsMainItemFile(ByVal f As String) As Boolean
            ' Matching is by the start of the file name without its extension, up to the separator
            ' that follows the main item ID.
            Return IO.Path.GetFileNameWithoutExtension(f).StartsWith("MAIN_ITEM_" & MainItemID & "_")
        End Function

        ''' <summary>
        ''' Called for each committed DGV1 row in grid order. Each call adds the product's row to
        ''' table 0, its item to table 4, its base unit to table 5, its default price to table 6
        ''' when that price is positive, and one attribute row per option to table 1.
        ''' </summary>
        Public Sub AddItemRows(ByVal r As DataGridViewRow)
            Dim NameAdder As New AttributeRowAdder
            NameAdder.Saver = Me

            ' A blank id cell means a new product. With prefix "PRD", NextNumber 7 and
            ' NumberDigits 4, the format "D4" gives "PRD0007".
            If NullOK(r.Cells(10).Value) = "" Then
                ItemID = ItemPrefix & NextNumber.ToString("D" & NumberDigits.ToString)
            Else
                ItemID = r.Cells(10).Value
            End If

            ' The quantity cells 8 and 9 are rounded to the form's quantity decimals, and the
            ' boolean cells 3 and 7 go through ToBoolean.
            MainForm.Var_DataSet.Tables(0).Rows.Add(MainItemID, ItemID, r.Cells(2).Value, ToBoolean(r.Cells(3).Value), ToBoolean(r.Cells(7).Value), ToDouble(r.Cells(8).Value, MainForm.Var_Decimal_Qty), ToDouble(r.Cells(9).Value, MainForm.Var_Decimal_Qty))

            Dim FileName As String = ""
            Try

                Dim p As Image
                ' The picture is always in the last grid column, the one ClearPictureCell empties.
                p = r.Cells(MainForm.DGV1.ColumnCount - 1).Value

                If Not IsNothing(p) Then
                    Using mg As New System.Drawing.Bitmap(p)
                    ' The extension is the lowercased FormatDescription of the encoder whose
                    ' format matches the picture, so a PNG picture is saved with ".png".
                    FileName = "MAIN_ITEM_" & MainItemID & "_" & ItemID & "." & ImageCodecInfo.GetImageEncoders().FirstOrDefault(Function(v) v.FormatID = p.RawFormat.Guid).FormatDescription.ToLower
                    ' The thumb folder is made first, because ResizeImage writes into it right
                    ' after the full-size save.
                    If DirectoryExists(ImagePath & "\MT_ITE\thumb") = False Then
                        Directory.CreateDirectory(ImagePath & "\MT_ITE\thumb")
                    End If
                    ' The full-size copy goes to MT_ITE in the picture's own format, and the
                    ' resized copy goes to MT_ITE\thumb under the same file name.
                    mg.Save(ImagePath & "\MT_ITE\" & FileName, p.RawFormat)
                    ResizeImage(mg, ImagePath & "\MT_ITE\thumb\" & FileName)
                    End Using
                End If
            Catch ex As Exception
                ' A picture that could not be written is named by no item, and the user is told.
                FileName = ""
                Loading_Message(MSG_TYPE.ERR, MSG_KEY.Err, ex.Message)
            End Try
            ' The item name is the English name, a space, then the row's combination names as
            ' shown in cell 2.
            ' Written by column name: the item table's columns are in another order.
            Dim Item As DataRow = MainForm.Var_DataSet.Tables(4).NewRow
            Item("var_id") = ItemID : Item("var_name") = MainForm.T_NAME_EN.Text.Trim & " " & NullOK(r.Cells(2).Value) : Item("var_type") = "Inventory Part"
            Item("var_groupid") = MainForm.T_GRO.Text.Trim : Item("var_uomid") = MainForm.T_UOM.Text.Trim : Item("var_barcode") = NullOK(r.Cells(4).Value)
            Item("var_itemcode") = NullOK(r.Cells(5).Value) : Item("var_mainid") = MainItemID : Item("var_prefix") = MainForm.C_PREFIX.SelectedValue : Item("var_img") = FileName
            MainForm.Var_DataSet.Tables(4).Rows.Add(Item)
            ' A base unit row with every factor set to 1, keyed by the form's unit.
            MainForm.Var_DataSet.Tables(5).Rows.Add(ItemID, MainForm.T_UOM.Text.Trim, 1, 1, 1, 1, 1)
            Dim pr As Double = ToDouble(r.Cells(6).Value, MainForm.Var_Decimal_Price)
            ' A zero, blank or negative price adds no row. Because Sub_MenuSave has already
            ' deleted the old default-price row, a cleared price removes the stored one.
            If pr > 0 Then
                MainForm.Var_DataSet.Tables(6).Rows.Add(ItemID, DefaultPriceCode, MainForm.T_UOM.Text.Trim, DefaultCurrency, 1, pr)
            End If
            ' Cell 1 holds the keys and cell 2 the names, each split on commas. Every key is
            ' stored with the name at the same position, so cell 2 needs at least as many parts as
            ' cell 1. "A,B" with "Red , Large" gives the pairs (Red, A) and (Large, B).
            NameAdder.Index = 0
            NameAdder.Names = NullOK(r.Cells(2).Value).Split(","c)
            NullOK(r.Cells(1).Value).Split(","c).ToList _
            .ForEach(AddressOf NameAdder.AddRow)
            ' The new id is written back to the grid and the counter advanced only after all the
            ' row's data rows are added. A later save of the same grid then reuses this id.
            If NullOK(r.Cells(10).Value) = "" Then
                r.Cells(10).Value = ItemID : NextNumber += 1
            End If
        End Sub

        Public Sub AddSpecificRow(ByVal r As DataGridViewRow)
            ' The type tag "Specific" or "Package" is how AddNewRowsDV2DV3ByDataRow splits table 2
            ' back into DGV2 and DGV3.
            MainForm.Var_DataSet.Tables(2).Rows.Add(MainItemID, NullOK(r.Cells(0).Value), NullOK(r.Cells(1).Value), "Specific")
        End Sub
        Public Sub AddPackageRow(ByVal r As DataGridViewRow)
            MainForm.Var_DataSet.Tables(2).Rows.Add(MainItemID, NullOK(r.Cells(0).Value), NullOK(r.Cells(1).Value), "Package")
        End Sub

        Friend Class AttributeRowAdder
            ''' <summary>
            ''' ForEach gives no position, so Index carries the position from one AddRow call to the
            ''' next.
            ''' </summary>
            Public Index As Integer
            Public Names() As String
            Public Saver As MainItemSaver
            Public Sub AddRow(ByVal s As String)
                Saver.MainForm.Var_DataSet.Tables(1).Rows.Add(Saver.MainItemID, Saver.ItemID, Names(Index).Trim, s)
                Index += 1
            End Sub

            Friend Class EncoderMatcher
                Public Picture As Image
                ''' <summary>
                ''' The same encoder test as the lambda inside AddItemRows.
                ''' </summary>
                Public Function IsEncoderOf(ByVal v As ImageCodecInfo) As Boolean
                    Return v.FormatID = Picture.RawFormat.Guid
                End Function
            End Class
        End Class
        Partial Friend Class ItemFileFilter
            Public Key As String
            Public Saver As MainItemSaver
        End Class

    End Class

    ''' <summary>
    ''' Applied to the files that IsMainItemFile picks in the MT_ITE folder.
    ''' </summary>
    Private Shared Sub DeleteImgInDirectory(ByVal f As String)
        My.Computer.FileSystem.DeleteFile(f)
    End Sub
    ''' <summary>
    ''' Skips the grid's uncommitted row for new entries, whose cells hold no data.
    ''' </summary>
    Private Shared Function DGVRowIsNotNewRow(ByVal r As DataGridViewRow) As Boolean
        Return r.IsNewRow = False
    End Function
    Private Shared Function DGVRowIsNotNewRow_get_Value(ByVal r As DataGridViewRow) As Boolean
        Return r.IsNewRow = False
    End Function
    Private Shared Sub DeleteAtachInDirectory(ByVal f As String)
        ' Deletes permanently rather than to the recycle bin, shows dialogs only on errors, and a
        ' cancel does nothing instead of throwing.
        My.Computer.FileSystem.DeleteFile(f, FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.DeletePermanently, FileIO.UICancelOption.DoNothing)
    End Sub
    Private Shared Function CheckNullPicture(ByVal c As Control) As Boolean
        Return TypeOf c Is PictureBox
    End Function
    ''' <summary>
    ''' Used by Sub_MenuSave to flag the thumbnail picture. A picture box holding any child control
    ''' stores 1, and any other stores 0.
    ''' </summary>
    Private Shared Function CheckNullPicture_get_Controls_Count(ByVal c As Control) As Boolean
        Return c.Controls.Count > 0
    End Function
    Private Shared Sub DeletePictureInDirectory(ByVal p As String)
        My.Computer.FileSystem.DeleteFile(p, FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.DeletePermanently, FileIO.UICancelOption.DoNothing)
    End Sub
    Private Shared Sub ClearControlPictureBox(ByVal c As Control)
        c.Controls.Clear()
    End Sub
    Private Shared Function CheckLOP_ADDEDITDELIsFlowLayout(ByVal c As Control) As Boolean
        Return TypeOf c Is FlowLayoutPanel
    End Function
    Private Shared Function CheckLOP_ADDEDITDELIsCombo(ByVal c As Control) As Boolean
        Return TypeOf c Is ComboBox
    End Function
    ''' <summary>
    ''' Copies the values in column order, so the data row's columns must match DGV1's column order
    ''' and count.
    ''' </summary>
    Private Sub AddNewRowsByDataRow(ByVal r As DataRow)
        DGV1.Rows.Add(r.ItemArray)
    End Sub
    Private Sub AddNewRowsDV2DV3ByDataRow(ByVal r As DataRow)
        ' Compared without regard to case. Any row whose type is not "Specific" goes to DGV3.
        If NullOK(r(2)).ToUpper = "SPECIFIC" Then
            DGV2.Rows.Add(r(0), r(1))
        Else
            DGV3.Rows.Add(r(0), r(1))
        End If
    End Sub
    Private Shared Function CheckComboIsNothing_get_DataSource_Nothing(ByVal c As Control) As Boolean
        Return TypeOf c Is ComboBox
    End Function
    ''' <summary>
    ''' Needs a combo box, since TryCast gives Nothing otherwise. Filter with IsComboBox first.
    ''' </summary>
    Private Shared Sub ClearDataSource(ByVal c As Control)
        TryCast(c, ComboBox).DataSource = Nothing
    End Sub
    Private Shared Function IsComboBox(ByVal c As Control) As Boolean
        Return TypeOf c Is ComboBox
    End Function
    ''' <summary>
    ''' Read by column name, so the cell is found even if column positions change.
    ''' </summary>
    Private Shared Function GetValueInCombo(ByVal r As DataGridViewRow) As String
        Return NullOK(r.Cells("Item ID").Value)
    End Function
    ''' <summary>
    ''' Sub_MenuSave drops blank results, so only products already stored give ids for its deletes.
    ''' </summary>
    Private Shared Function GetValueItemIDInGrid1(ByVal r As DataGridViewRow) As String
        Return NullOK(r.Cells("Item ID").Value)
    End Function
    Private Shared Sub ClearAttach(ByVal c As Control)
        c.Controls.Clear()
    End Sub
    Private Shared Function CheckNullPicture_get_Cells_Count(ByVal c As Control) As Boolean
        Return TypeOf c Is PictureBox
    End Function
    ''' <summary>
    ''' Cell 0 is the row's tick box. This and the other GetRow..., IsRow... checks below all test
    ''' that same cell.
    ''' </summary>
    Private Shared Function GetRowIsCheck(ByVal r As DataGridViewRow) As Boolean
        Return ToBoolean(r.Cells(0).Value) = True
    End Function
    Private Shared Sub DeletePictureInDirectoryAndaddNullPictureBox(ByVal p As String)
        My.Computer.FileSystem.DeleteFile(p, FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.DeletePermanently, FileIO.UICancelOption.DoNothing)
    End Sub
    Private Sub ClearPictureCell(ByVal r As DataGridViewRow)
        ' Empties the picture column and sets the row back to a height of 23 pixels.
        r.Cells(DGV1.ColumnCount - 1).Value = Nothing
        r.Height = 23
    End Sub
    Private Shared Function GetRowIsCHecked(ByVal r As DataGridViewRow) As Boolean
        Return ToBoolean(r.Cells(0).Value) = True
    End Function
    Private Sub RemoveRowOfDataGzidview1(ByVal r As DataGridViewRow)
        DGV1.Rows.Remove(r)
    End Sub
    Private Shared Function GetRowChecked(ByVal r As DataGridViewRow) As Boolean
        Return ToBoolean(r.Cells(0).Value) = True
    End Function
    Private Shared Sub SetValueOfCellAtIndex3(ByVal r As DataGridViewRow)
        ' Cells 3 and 7 are the two flags AddItemRows stores in table 0. These four helpers set
        ' them for ticked rows.
        r.Cells(3).Value = True
    End Sub
    Private Shared Function GetRowChecked_get_Cells_Value(ByVal r As DataGridViewRow) As Boolean
        Return ToBoolean(r.Cells(0).Value) = True
    End Function
    Private Shared Sub SetValueOfCellAtIndex3_set_Value_False(ByVal r As DataGridViewRow)
        r.Cells(3).Value = False
    End Sub
    Private Shared Function GetRowChecked_get_ToBoolean(ByVal r As DataGridViewRow) As Boolean
        Return ToBoolean(r.Cells(0).Value) = True
    End Function
    Private Shared Sub SetValueOfCellAtIndex7(ByVal r As DataGridViewRow)
        r.Cells(7).Value = True
    End Sub
    Private Shared Function GetRowChecked_get_ToBoolean_get_Cells_All_Value(ByVal r As DataGridViewRow) As Boolean
        Return ToBoolean(r.Cells(0).Value) = True
    End Function
    Private Shared Sub SetValueOfCellAtIndex7_set_Value_False(ByVal r As DataGridViewRow)
        r.Cells(7).Value = False
    End Sub
    Private Shared Function GetRowChecked_get_ToBoolean_get_Cells_All_Value_get_All(ByVal r As DataGridViewRow) As Boolean
        Return ToBoolean(r.Cells(0).Value) = True
    End Function
    Private Shared Function GetRowChecked_get_ToBoolean_get_Cells_All_Value_get_All_Enumerator_get_Current(ByVal r As DataGridViewRow) As Boolean
        Return ToBoolean(r.Cells(0).Value) = True
    End Function
    Private Shared Function IsRowChecked(ByVal r As DataGridViewRow) As Boolean
        Return ToBoolean(r.Cells(0).Value) = True
    End Function
    ''' <summary>
    ''' The identity function, usable where a Select needs a row selector.
    ''' </summary>
    Private Shared Function GetSameRow(ByVal r As DataGridViewRow) As DataGridViewRow
        Return r
    End Function
    Private Shared Function IsRowTicked(ByVal r As DataGridViewRow) As Boolean
        Return ToBoolean(r.Cells(0).Value) = True
    End Function
    ''' <summary>New (M_NEW): an empty main item with the new-number placeholder, ready to be filled.</summary>
    Private Sub Sub_MenuNew()
        ' Clears the form, resets the option panel, the pictures and the buttons, then enables
        ' editing with a fresh prefix.
        Sub_ControlClear()
        ' Option combo boxes lose their pick, option flow panels their labels, and the Pictures tab
        ' its pictures.
        SC1.Panel1.Controls.Cast(Of Control).ToList.ForEach(AddressOf ResetControlValue)
        ClearAttach(FLP)
        B_REMOVE.Enabled = False : B_REMOVE_ALL.Enabled = False
        Sub_ControlEnable(True)
        ' A new main item has no stored id yet, so the actions that need one stay off until it is
        ' saved.
        EnableCtrl(False, M_DELETE, M_ATTACH, M_COPY_1)
        Prefix()
        M_ATTACH.Image = Nothing
        ' The same two markers are set by Sub_MenuCopy: no record index and a new-item state.
        ' Sub_MenuSave sets Var_ClickNew back to False.
        ARR_INDEX(OFFSET.ITEM_MAIN) = -1
        Var_ClickNew = True
        T_NAME_EN.Focus()
    End Sub

    ''' <summary>
    ''' Save (M_SAVE): the main item row, then everything under it written again from the form: its
    ''' products (DGV1, one item with base unit and default price each), their attributes, the
    ''' specification (DGV2) and package (DGV3) rows, and the pictures of the Pictures tab.
    ''' </summary>
    Private Sub Sub_MenuSave()
        Try
            ' Sub_MenuSave sets the tag to "SAVE" after a save, and Sub_MenuCopy sets or clears
            ' it. A blank tag therefore means an insert.
            Dim IsNew As Boolean = NullOK(M_SAVE.Tag) = ""
            ' A True result from MyPermission or Function_AllowSave stops the save before anything
            ' is written.
            If MyPermission(FrmRep.MT_ITE, If(IsNew, Permission.ADD, Permission.EDIT), UCase(Me.Name)) Then Exit Sub
            If Function_AllowSave() Then Exit Sub
            ' A number prefix typed rather than picked is the list item it names.
            C_PREFIX.SelectedIndex = C_PREFIX.FindStringExact(C_PREFIX.Text)
            Dim Saver As New MainItemSaver With {.MainForm = Me, .MainItemID = T_ID.Text.Trim, .DefaultPriceCode = "", .DefaultCurrency = "USD",
                                                 .ImagePath = GetTable("dorvolio_sys_config", "COALESCE(var_name,'')", Nothing, {"var_id", "=", "IMG_PATH"}, Nothing, Nothing)(0)(0)}
            GetTable("dorvolio_sys_config", "var_id, var_name").Rows.Cast(Of DataRow).ToList.ForEach(AddressOf Saver.ReadDefault)
            ' New product ids continue the counter of the chosen number prefix.
            Dim P As DataRow = GetTable("dorvolio_sys_prefix", "var_id, int_lastid, int_length", Nothing, {"var_modid", "=", C_PREFIX.SelectedValue}, Nothing, Nothing)(0)
            Saver.ItemPrefix = NullOK(P(0)) : Saver.NextNumber = P(1) : Saver.NumberDigits = P(2)
            If IsNew Then
                ' A new main item takes the number after the highest one, e.g. 5 after 4.
                Saver.MainItemID = GetTable("sm_ite", "COALESCE(MAX(CAST(var_id AS UNSIGNED)), 0) + 1")(0)(0).ToString
                InsertTable("sm_ite", "var_id", Saver.MainItemID, "var_name", T_NAME_EN.Text.Trim, "var_groupid", T_GRO.Text.Trim, "var_uomid", T_UOM.Text.Trim, "int_category", Var_Category,
                            "tin_inactive", If(K_INC.Checked, 1, 0), "var_prefix", C_PREFIX.SelectedValue, "var_create", UID, "dat_create", Now)
            Else
                UpdateTable("sm_ite", {"var_id", "=", Saver.MainItemID}, "var_name", T_NAME_EN.Text.Trim, "var_groupid", T_GRO.Text.Trim, "var_uomid", T_UOM.Text.Trim, "int_category", Var_Category,
                            "tin_inactive", If(K_INC.Checked, 1, 0), "var_prefix", C_PREFIX.SelectedValue, "var_modify", UID, "dat_modify", Now)
            End If
            ' The stored rows under the main item go first, with the item, base unit and default
            ' price rows of the products that already have an id, and their pictures saved before.
            Dim ItemIDs = DGV1.Rows.Cast(Of DataGridViewRow).Where(AddressOf DGVRowIsNotNewRow).Select(AddressOf GetValueItemIDInGrid1).Where(Function(s) s <> "").ToArray
            DeleteTable("sm_ite_det", "var_web_id", "=", Saver.MainItemID)
            DeleteTable("sm_ite_attr", "var_web_id", "=", Saver.MainItemID)
            DeleteTable("sm_ite_spec", "var_id", "=", Saver.MainItemID)
            DeleteTable("sm_ite_thumb", "var_web_id", "=", Saver.MainItemID)
            ' Only products that already have ids lose their item, unit and price rows. Rows with
            ' a blank id were never stored.
            DeleteTable("dorvolio_mt_ite", "var_id", "IN", ItemIDs)
            DeleteTable("dorvolio_mt_ite_uom", "var_id", "IN", ItemIDs, "AND", "var_uomid", "=", T_UOM.Text.Trim)
            ' Only the price for the default code, the form's unit and the default currency is
            ' removed, so prices under other codes, units or currencies stay.
            DeleteTable("dorvolio_mt_ite_pri", "var_id", "IN", ItemIDs, "AND", "var_pricecode", "=", Saver.DefaultPriceCode, "AND", "var_uomid", "=", T_UOM.Text.Trim, "AND", "var_cur", "=", Saver.DefaultCurrency)
            ' The old full-size pictures of this main item go before AddItemRows writes them again
            ' from the grid images, with names built from the current item ids.
            If DirectoryExists(Saver.ImagePath & "\MT_ITE") Then My.Computer.FileSystem.GetFiles(Saver.ImagePath & "\MT_ITE").Where(AddressOf Saver.IsMainItemFile).ToList.ForEach(AddressOf DeleteImgInDirectory)
            ' Clearing the rows leaves the DataTables with no Deleted rows. Everything added below
            ' is in Added state, so each adapter Update only inserts.
            Var_DataSet.Tables.Cast(Of DataTable).ToList.ForEach(Sub(t) t.Rows.Clear())
            ' DGV1 runs first. AddItemRows fills tables 0, 1, 4, 5 and 6, then DGV2 and DGV3 add
            ' to table 2.
            DGV1.Rows.Cast(Of DataGridViewRow).Where(AddressOf DGVRowIsNotNewRow).ToList.ForEach(AddressOf Saver.AddItemRows)
            DGV2.Rows.Cast(Of DataGridViewRow).Where(AddressOf DGVRowIsNotNewRow).ToList.ForEach(AddressOf Saver.AddSpecificRow)
            DGV3.Rows.Cast(Of DataGridViewRow).Where(AddressOf DGVRowIsNotNewRow).ToList.ForEach(AddressOf Saver.AddPackageRow)
            ' Each picture goes to the main item's product folder under its name, the one labelled
            ' Thumbnail flagged as the thumb (Load_Pic reads them back).
            Dim ProductPath As String = Saver.ImagePath & "\product\" & Saver.MainItemID
            If DirectoryExists(Saver.ImagePath) Then
                ' The product folder is emptied, or created if missing, then refilled by copying
                ' each picture from its ImageLocation. If the base image path does not exist, no
                ' pictures are saved.
                If DirectoryExists(ProductPath) Then My.Computer.FileSystem.GetFiles(ProductPath).ToList.ForEach(AddressOf DeletePictureInDirectory) Else Directory.CreateDirectory(ProductPath)
                FLP.Controls.Cast(Of Control).Where(AddressOf CheckNullPicture).ToList.ForEach(
                Sub(c)
                    Dim Name As String = Path.GetFileName(CType(c, PictureBox).ImageLocation)
                    My.Computer.FileSystem.CopyFile(CType(c, PictureBox).ImageLocation, ProductPath & "\" & Name, True)
                    Var_DataSet.Tables(3).Rows.Add(Saver.MainItemID, Name, If(CheckNullPicture_get_Controls_Count(c), 1, 0))
                End Sub)
            End If
            For i As Integer = 0 To Var_Adapter.Length - 1
                ' Adapter i writes table i, so the two arrays must stay in the same order. The
                ' command builder makes the insert commands from the adapter's select.
                Dim CmB As New MySqlCommandBuilder(Var_Adapter(i)) : Var_Adapter(i).Update(Var_DataSet.Tables(i))
            Next
            ' The advanced counter is stored only once all the adapters have written without
            ' error.
            UpdateTable("dorvolio_sys_prefix", {"var_modid", "=", C_PREFIX.SelectedValue}, "int_lastid", Saver.NextNumber)
            ' From here the form counts as an edit of this main item.
            T_ID.Text = Saver.MainItemID : M_SAVE.Tag = "SAVE" : Var_ClickNew = False
            Sub_ControlEnable(True)
            Loading_Message(MSG_TYPE.OK, If(IsNew, MSG_KEY.SaveSuccess, MSG_KEY.EditSuccess), "main item", Saver.MainItemID)
        Catch ex As Exception
            Loading_Message(MSG_TYPE.ERR, MSG_KEY.Err, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Delete (M_DELETE): the main item with the rows under it, its product pictures and its
    ''' attachments. Its products stay as items.
    ''' </summary>
    Private Sub Sub_MenuDelete()
        Try
            ' Stops when MyPermission returns True, as in Sub_MenuSave.
            If MyPermission(FrmRep.MT_ITE, Permission.DELETE, UCase(Me.Name)) Then Exit Sub
            Dim ID As String = T_ID.Text.Trim
            ' Nothing is deleted unless the user confirms.
            If Not Loading_Message(MSG_TYPE.QUES, MSG_KEY.Delete, "main item", ID) Then Exit Sub
            DeleteTable("sm_ite", "var_id", "=", ID)
            DeleteTable("sm_ite_det", "var_web_id", "=", ID)
            DeleteTable("sm_ite_attr", "var_web_id", "=", ID)
            DeleteTable("sm_ite_spec", "var_id", "=", ID)
            DeleteTable("sm_ite_thumb", "var_web_id", "=", ID)
            ' Only the files are removed; the product folder itself stays.
            Dim ProductPath As String = GetTable("dorvolio_sys_config", "COALESCE(var_name,'')", Nothing, {"var_id", "=", "IMG_PATH"}, Nothing, Nothing)(0)(0) & "\product\" & ID
            If DirectoryExists(ProductPath) Then My.Computer.FileSystem.GetFiles(ProductPath).ToList.ForEach(AddressOf DeletePictureInDirectory)
            ' Attachments live under the application's own folder, in a subfolder named by the
            ' main item id.
            Dim AttachPath As String = Application.StartupPath & "\File\ATTACH\MT_ITE_MAIN\" & ID
            If DirectoryExists(AttachPath) Then My.Computer.FileSystem.GetFiles(AttachPath).ToList.ForEach(AddressOf DeleteAtachInDirectory)
            Loading_Message(MSG_TYPE.OK, MSG_KEY.DeleteSuccess, "main item", ID)
            ' The form is then reset as for a new main item.
            Sub_MenuNew()
        Catch ex As Exception
            Loading_Message(MSG_TYPE.ERR, MSG_KEY.Err, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Copy To New (True) makes the shown main item a new one; Copy From (False) first loads a
    ''' picked main item, keeping the id being edited when that one is stored. The products lose
    ''' their item ids either way, so saving makes new items.
    ''' </summary>
    Private Sub Sub_MenuCopy(ByVal ToNew As Boolean)
        ' Read before any load, so it is the id being edited when Copy From was chosen.
        Dim ID As String = T_ID.Text.Trim
        If Not ToNew Then
            Dim F As New DIALOG
            F.Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ITE_MAIN" : F.Pro_Param.Add("") : F.Pro_Param.Add("FALSE")
            If F.ShowDialog <> Windows.Forms.DialogResult.OK Then Exit Sub
            ' The picked main item's id, from the first cell of the selected dialog row, is turned
            ' into a record index before the B_N click.
            ARR_INDEX(OFFSET.ITEM_MAIN) = INDEX_NUM("sm_ite", F.dgv.SelectedRows(0).Cells(0).Value, "")
            B_N.PerformClick()
        End If
        ' Only Copy From can keep an id, and only one that exists in sm_ite. Otherwise the
        ' placeholder text and a cleared tag make the next save an insert with a fresh number.
        If Not ToNew AndAlso Exist("sm_ite", "var_id", {"var_id", "=", ID}, {"main item", ID}, False) Then
            T_ID.Text = ID : M_SAVE.Tag = "SAVE"
        Else
            T_ID.Text = "****NEW***" : M_SAVE.Tag = Nothing
        End If
        ARR_INDEX(OFFSET.ITEM_MAIN) = -1
        ' Blank item ids make AddItemRows give every product a new id from the prefix counter at
        ' the next save.
        DGV1.Rows.Cast(Of DataGridViewRow).Where(AddressOf DGVRowIsNotNewRow).ToList.ForEach(Sub(r) r.Cells("Item ID").Value = Nothing)
        Var_ClickNew = True
        Sub_ControlEnable(True)
        ' As with a new item, delete, attach and copy stay off until a save gives the main item a
        ' stored id.
        EnableCtrl(False, M_DELETE, M_ATTACH, M_COPY_1)
    End Sub

    ''' <summary>Import (M_IMPORT): main items with their products from an Excel file.</summary>
    Private Sub Sub_MenuImport()
        If MyPermission(FrmRep.MT_ITE, Permission.IMPORT, UCase(Me.Name)) Then Exit Sub
        With New IE.SYS_IE(IE.SYS_IE.IMP_EXP.IMP, IE.SYS_IE.FORM_NAME.MT_ITE_MAIN, "main item")
            .Text = "Main Item" : .ShowDialog()
        End With
    End Sub

    ''' <summary>Export (M_EXPORT): main items with their products to an Excel file.</summary>
    Private Sub Sub_MenuExport()
        If MyPermission(FrmRep.MT_ITE, Permission.EXPORT, UCase(Me.Name)) Then Exit Sub
        With New IE.SYS_IE(IE.SYS_IE.IMP_EXP.EXP, IE.SYS_IE.FORM_NAME.MT_ITE_MAIN, "main item")
            .Text = "Main Item" : .ShowDialog()
        End With
    End Sub

    ''' <summary>Attachments (M_ATTACH): the files of the main item, counted on the menu afterwards.</summary>
    Private Sub Sub_MenuAttach()
        With New MT_UPLOAD
            .Param.Add("MT_ITE_MAIN") : .Param.Add(T_ID.Text.Trim) : .ShowDialog()
        End With
        ' Runs after the upload dialog closes, so the menu reflects files added or removed there.
        MyAttachFile("MT_ITE_MAIN\" & T_ID.Text.Trim, "", M_ATTACH)
    End Sub

    ''' <summary>
    ''' Shows in a combo box, check box or radio button of GB1 the value the header table keeps for it (key in
    ''' column 1, the control's name; value in column 2). A control without a row keeps its value.
    ''' </summary>
    Private Sub Sub_LoadHeader(ByVal DS As DataSet, ByVal x As Control)
        ' Rows.Find needs a primary key on table 0, the key column holding control names.
        Dim R As DataRow = DS.Tables(0).Rows.Find(x.Name)
        If IsNothing(R) Then Exit Sub
        ' Check boxes and radio buttons take ToBoolean of column 2, and every other control takes
        ' it as text.
        If TypeOf x Is CheckBox Then CType(x, CheckBox).Checked = ToBoolean(R(2)) Else If TypeOf x Is RadioButton Then CType(x, RadioButton).Checked = ToBoolean(R(2)) Else x.Text = NullOK(R(2))
    End Sub
End Class
