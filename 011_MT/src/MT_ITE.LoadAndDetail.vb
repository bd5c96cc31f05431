' Loads one item into the form and writes its detail back. MyPagination clears every grid and
' account box, then calls a stored procedure with the item code in T_ID and UID. When the item
' exists, it fills the unit, assembly, price, add-on and stock grids, the account boxes and the
' picture, and it always loads the attachment list. Insert_Detail goes the other way for item Num:
' it refills six staging tables from the boxes and grids, deletes the item's stored detail rows,
' and inserts the staged rows through the adapters in Da. The Ds tables and Da adapters must be
' prepared before it runs.
Imports System.IO
Imports MySql.Data.MySqlClient
Imports CustomClass
Partial Public Class MT_ITE
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The display is rebuilt from scratch on each call. The grids and boxes are cleared even when
    ''' no item is found, so an unknown code leaves an empty form apart from the attachment list.
    ''' </summary>
    Sub MyPagination()
        ' A bound grid cannot have its rows cleared directly, so a bound grid is unbound and an
        ' unbound grid is emptied.
        If IsNothing(DGV4.DataSource) = True Then
            DGV4.Rows.Clear()
        Else
            DGV4.DataSource = Nothing
        End If
        If IsNothing(DGV5.DataSource) = True Then
            DGV5.Rows.Clear()
        Else
            DGV5.DataSource = Nothing
        End If
        If IsNothing(DGV6.DataSource) = True Then
            DGV6.Rows.Clear()
        Else
            DGV6.DataSource = Nothing
        End If
        DGV1.Rows.Clear()
        DGV2.Rows.Clear()
        DGV3.Rows.Clear()


        Dim Obj() As Control = {T_IC, T_IC_NAME,
                                T_REV, T_REV_NAME,
                                T_REV_RET, T_REV_RET_NAME,
                                T_COGS, T_COGS_NAME,
                                T_AC1, T_AC1_NAME,
                                T_AC2, T_AC2_NAME,
                                T_AC3, T_AC3_NAME,
                                T_AC4, T_AC4_NAME,
                                T_AC5, T_AC5_NAME,
                                T_IA, T_IA_NAME,
                                T_IU, T_IU_NAME,
                                T_UR, T_UR_NAME,
                                T_DD, T_DD_NAME,
                                T_AD, T_AD_NAME,
                                T_DE, T_DE_NAME}
        ' Emptying every account box and its name box stops accounts of the previously shown item
        ' from carrying into this item's save.
        ClearCtrl(Obj, True)

        ' This local Ds is separate from the Ds that Insert_Detail stages into. Tables 0 to 6 are
        ' read by position, so the procedure's result sets must keep that order.
        Dim Ds As DataSet = GetProcedure("DORVOLIO_PRO_LOAD_MT_ITE", "P1", T_ID.Text.Trim, "P2", UID)

        'MASTER
        If Ds.Tables(0).Rows.Count > 0 Then
            MyEnable(True)
            C_PREFIX.Enabled = False
            ' Only an Inventory Assembly may get new component rows, and Insert_Detail writes the
            ' assembly grid only for that type.
            If C_TYPE.Text.Trim = "Inventory Assembly" Then
                DGV2.AllowUserToAddRows = True
            Else
                DGV2.AllowUserToAddRows = False
            End If
            ' The lot option is open only for Inventory Part and Fixed Asset.
            If {"Inventory Part", "Fixed Asset"}.Contains(C_TYPE.Text.Trim) Then
                K_LOT.Enabled = True
            Else
                K_LOT.Enabled = False
            End If
            M_SAVE.Tag = "SAVE"
            ' Each grid takes the procedure's columns in its own column order; the base unit (Default)
            ' stays out of the unit grid, as the save writes it from T_UOM.
            Ds.Tables(1).Rows.Cast(Of DataRow).Where(Function(N) Not CBool(N("Default"))).ToList.ForEach(Sub(N) DGV1.Rows.Add(N.ItemArray.Take(DGV1.ColumnCount).ToArray))
            Ds.Tables(2).Rows.Cast(Of DataRow).ToList.ForEach(Sub(N) DGV2.Rows.Add(N.ItemArray.Take(DGV2.ColumnCount).ToArray))
            Ds.Tables(3).Rows.Cast(Of DataRow).ToList.ForEach(Sub(N) DGV3.Rows.Add(N.ItemArray.Take(DGV3.ColumnCount).ToArray))
            ' The prefix is the first cell of table 4 and stays as it is when that table is empty.
            If Ds.Tables(4).Rows.Count > 0 Then C_PREFIX.Text = Ds.Tables(4)(0)(0)
            DGV5.DataSource = Ds.Tables(5)
            'OH AND BAL
            Dim ORD As List(Of DataRow) = Ds.Tables(5).AsEnumerable.GroupBy(Function(Result) CStr(Result.Item(0))).Select(Function(G) G(0)).ToList
            Dim StyleRight As New DataGridViewCellStyle With {.Alignment = DataGridViewContentAlignment.MiddleRight}
            Dim NumFormat As New List(Of String)
            Dim NumIndex As New List(Of Integer)
            ' Each Double or Decimal column gets a right-aligned header and an "N2" format. The
            ' two arrays given to the grid stay parallel, with one format per column index.
            DGV5.Columns.Cast(Of DataGridViewColumn).ToList.ForEach(
                Sub(C)
                    If C.ValueType Is GetType(Double) OrElse C.ValueType Is GetType(Decimal) Then
                        C.HeaderCell.Style = StyleRight
                        NumIndex.Add(C.Index)
                        NumFormat.Add("N2")
                    End If
                End Sub)
            DGV5.IsNumberDoubleIndex = NumIndex.ToArray
            DGV5.IsNumberDoubleFormatIndex = NumFormat.ToArray
            Dim OHBal As New DataTable
            OHBal.Columns.Add("Location Code", GetType(String))
            OHBal.Columns.Add("Qty on Hand", GetType(Double))
            OHBal.Columns.Add("Balance", GetType(Double))
            ' Columns 1 and 2 of the kept row become the quantity on hand and the balance.
            ORD.ForEach(Sub(R) OHBal.Rows.Add(R(0), CDbl(R(1)), CDbl(R(2))))
            DGV7.DataSource = OHBal
            DGV7.Columns(1).HeaderCell.Style = StyleRight
            DGV7.Columns(1).DefaultCellStyle = StyleRight
            DGV7.Columns(2).HeaderCell.Style = StyleRight
            DGV7.Columns(2).DefaultCellStyle = StyleRight

            T_ID.Focus()

            'IMG
            If T_PIC.Text.Trim = "" Then
                P_PIC.ImageLocation = Nothing : P_PIC.Image = Nothing
                UploadFile = False
            Else
                ' The first cell of the IMG_PATH config row is the base image folder, and the
                ' item's file sits under its MT_ITE subfolder.
                Dim IMG_PATH As String = GetTable("dorvolio_sys_config", "COALESCE(var_name,'')", Nothing, New Object() {"var_id", "=", "IMG_PATH"}, Nothing, Nothing)(0)(0)
                IMG_PATH = IMG_PATH & "\MT_ITE\" & T_PIC.Text.Trim
                If FileExists(IMG_PATH) Then
                    Dim TMP As String = Application.StartupPath & "\File\IMG\MT_ITE"
                    ' The local folder is removed with its content and then recreated, so it holds
                    ' only the current item's copy, named "1" plus the source extension.
                    If DirectoryExists(TMP) Then My.Computer.FileSystem.DeleteDirectory(TMP, FileIO.DeleteDirectoryOption.DeleteAllContents)
                    My.Computer.FileSystem.CreateDirectory(TMP)
                    TMP = TMP & "\1" & Path.GetExtension(IMG_PATH)
                    My.Computer.FileSystem.CopyFile(IMG_PATH, TMP, True)
                    P_PIC.ImageLocation = TMP
                    ' UploadFile records whether a picture file was found for this item.
                    UploadFile = True
                Else
                    P_PIC.ImageLocation = Nothing : P_PIC.Image = Nothing
                    UploadFile = False
                End If
            End If

            'ADD ON
            DGV_ADDON.Rows.Clear()
            ' Only the first two columns of each add-on row are shown.
            Ds.Tables(6).Rows.Cast(Of DataRow).ToList.ForEach(
                Sub(N)
                    DGV_ADDON.Rows.Add(N(0), N(1))
                End Sub)
            ' The item's own accounts (the save writes them back from these boxes).
            GetTable("dorvolio_mt_acc_set S LEFT JOIN dorvolio_mt_acc A ON A.var_id = S.var_accid", "IF(S.var_subgroupid = 'NA', S.var_type, CONCAT(S.var_type, '-', S.var_subgroupid)) AS Type, S.var_accid, COALESCE(A.var_name, '')", Nothing, {"S.var_groupid", "=", T_ID.Text.Trim}, Nothing, Nothing).Rows.Cast(Of DataRow).ToList.ForEach(AddressOf ShowAccountRow)
        End If

        'ATTACH
        MyAttachFile("MT_ITE\" & T_ID.Text.Trim, "", M_ATTACH)
    End Sub
    ''' <summary>
    ''' Each part deletes the stored rows and inserts the staged ones, so the grids fully replace
    ''' what was saved before. The delete must come first because the adapters only insert rows.
    ''' </summary>
    Sub Insert_Detail(ByVal Num As String)
        ' The staging tables are emptied so that rows from an earlier save are not inserted again.
        Ds.Tables(0).Rows.Clear()
        Ds.Tables(1).Rows.Clear()
        Ds.Tables(2).Rows.Clear()
        Ds.Tables(3).Rows.Clear()
        Ds.Tables(4).Rows.Clear()
        Ds.Tables(5).Rows.Clear()
        '1
        If T_IC.Text.Trim <> "" Then Ds.Tables(0).Rows.Add("IC", Num, "NA", T_IC.Text.Trim)
        If T_REV.Text.Trim <> "" Then Ds.Tables(0).Rows.Add("REVENUE", Num, "NA", T_REV.Text.Trim)
        If T_REV_RET.Text.Trim <> "" Then Ds.Tables(0).Rows.Add("REVENUE_RETURN", Num, "NA", T_REV_RET.Text.Trim)
        If T_COGS.Text.Trim <> "" Then Ds.Tables(0).Rows.Add("COGS", Num, "NA", T_COGS.Text.Trim)
        If T_AC1.Text.Trim <> "" Then Ds.Tables(0).Rows.Add("COGS", Num, "AC1", T_AC1.Text.Trim)
        If T_AC2.Text.Trim <> "" Then Ds.Tables(0).Rows.Add("COGS", Num, "AC2", T_AC2.Text.Trim)
        If T_AC3.Text.Trim <> "" Then Ds.Tables(0).Rows.Add("COGS", Num, "AC3", T_AC3.Text.Trim)
        If T_AC4.Text.Trim <> "" Then Ds.Tables(0).Rows.Add("COGS", Num, "AC4", T_AC4.Text.Trim)
        If T_AC5.Text.Trim <> "" Then Ds.Tables(0).Rows.Add("COGS", Num, "AC5", T_AC5.Text.Trim)
        If T_IA.Text.Trim <> "" Then Ds.Tables(0).Rows.Add("IC-IA", Num, "NA", T_IA.Text.Trim)
        If T_IU.Text.Trim <> "" Then Ds.Tables(0).Rows.Add("IC-IU", Num, "NA", T_IU.Text.Trim)
        If T_UR.Text.Trim <> "" Then Ds.Tables(0).Rows.Add("UNEARNED_REVENUE", Num, "NA", T_UR.Text.Trim)
        If T_DD.Text.Trim <> "" Then Ds.Tables(0).Rows.Add("DEFERRED_DISCOUNT", Num, "NA", T_DD.Text.Trim)
        If T_AD.Text.Trim <> "" Then Ds.Tables(0).Rows.Add("FA_ACCU_DEPRE", Num, "NA", T_AD.Text.Trim)
        If T_DE.Text.Trim <> "" Then Ds.Tables(0).Rows.Add("FA_DEPRE_EXP", Num, "NA", T_DE.Text.Trim)

        '2
        ' The base unit first (line 0, factor 1, default), then each unit of the grid in its order.
        DGV1.EndEdit()
        Ds.Tables(1).Rows.Add(Num, T_UOM.Text.Trim, 0, 1, 1, 1, 1, 0)
        DGV1.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).ToList.ForEach(Sub(R) Ds.Tables(1).Rows.Add(Num, R.Cells(0).Value, R.Index + 1, CDec(R.Cells(1).Value), CBool(R.Cells(2).Value), CBool(R.Cells(3).Value), 0, CInt(R.Cells(4).Value)))

        '3
        DGV2.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).ToList.ForEach(Sub(R) Ds.Tables(2).Rows.Add(Num, R.Cells(0).Value, R.Cells(2).Value, R.Cells(3).Value, R.Index + 1, CDec(R.Cells(4).Value)))

        '4
        If DGV3.Rows.Count > 1 And K_SCH.Checked = False Then
            Dim DT As DataTable = GetProcedure("DORVOLIO_PRO_LOAD_MT_ITE_PRI_HIS", "P1", Num).Tables(0)
            ' The key (item, price code, UOM, currency) finds the stored price of a grid row. A new
            ' price, or one that differs from the stored one, also goes to the price history.
            DT.PrimaryKey = {DT.Columns(0), DT.Columns(1), DT.Columns(2), DT.Columns(3)}
            DGV3.EndEdit()
            DGV3.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).ToList.ForEach(
                Sub(R)
                    Ds.Tables(3).Rows.Add(Num, R.Cells(0).Value, R.Cells(1).Value, R.Cells(2).Value, R.Index + 1, CDec(R.Cells(3).Value))
                    ' Suppose the stored price for a key is 10. A grid price of 12 adds a history
                    ' row stamped with Now and the line number, while a grid price of 10 adds
                    ' none.
                    Dim FR As DataRow = DT.Rows.Find({Num, R.Cells(0).Value, R.Cells(1).Value, R.Cells(2).Value})
                    If IsNothing(FR) OrElse FR(5) <> CDec(R.Cells(3).Value) Then Ds.Tables(4).Rows.Add(Num, R.Cells(0).Value, R.Cells(1).Value, R.Cells(2).Value, Now, CDec(R.Cells(3).Value), R.Index + 1)
                End Sub)
        End If

        '5
        If DGV_ADDON.Rows.Count > 1 Then
            DGV_ADDON.EndEdit()
            DGV_ADDON.Rows.Cast(Of DataGridViewRow).Where(Function(r) NullOK(r.Cells(0).Value) <> "").ToList.ForEach(Sub(R) Ds.Tables(5).Rows.Add(Num, R.Cells(0).Value))
        End If

        '3
        Dim Obj() As String = {"IC", "REVENUE", "REVENUE_RETURN", "COGS", "IC-IA", "IC-IU", "UNEARNED_REVENUE", "DEFERRED_DISCOUNT", "FA_ACCU_DEPRE", "FA_DEPRE_EXP"}
        ' Because AC1 to AC5 are COGS rows, the COGS entry deletes them as well. Account types
        ' outside this list are kept.
        DeleteTable("dorvolio_mt_acc_set", "var_groupid", "=", Num, "AND", "var_type", "IN", Obj)
        ' The builder derives the insert command from the adapter's select. Every staged row is
        ' newly added, so Update inserts each of them.
        Dim CMD As New MySqlCommandBuilder(Da(0))
        Da(0).Update(Ds.Tables(0))

        DeleteTable("dorvolio_mt_ite_uom", "var_id", "=", Num)
        CMD = New MySqlCommandBuilder(Da(1))
        Da(1).Update(Ds.Tables(1))

        ' For any other type, the stored assembly rows stay as they are.
        If C_TYPE.Text.Trim = "Inventory Assembly" Then
            DeleteTable("dorvolio_mt_ite_ass", "var_id", "=", Num)
            CMD = New MySqlCommandBuilder(Da(2))
            Da(2).Update(Ds.Tables(2))
        End If

        If K_SCH.Checked = False Then
            ' Only price rows without a var_prog_type are replaced, so rows with a program type
            ' survive the save.
            DeleteTable("dorvolio_mt_ite_pri", "var_id", "=", Num, "AND", "COALESCE(var_prog_type, '')", "=", "")
            CMD = New MySqlCommandBuilder(Da(3))
            Da(3).Update(Ds.Tables(3))

            ' History rows are only appended here and never deleted.
            CMD = New MySqlCommandBuilder(Da(4))
            Da(4).Update(Ds.Tables(4))
        End If

        ' Add-ons are always deleted first, so an empty add-on grid leaves the item with none.
        DeleteTable("dorvolio_mt_ite_gro_addon", "var_id", "=", Num)
        CMD = New MySqlCommandBuilder(Da(5))
        Da(5).Update(Ds.Tables(5))
    End Sub
End Class
