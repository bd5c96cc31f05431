' Lets the user assign a vendor to the detail lines of one document in dorvolio_ap_pr_det,
' identified by Param.Item(0). DGV1 lists the document's vendor IDs, and selecting one reloads
' DGV2 with the matching lines. The user sets a vendor on the DGV2 lines by typing, by F5 or the
' grid button (a DIALOG lookup), or by F12 (an embedded SHOW lookup placed next to the current
' cell). B_OK checks the vendor against active vendors, writes it back to the database and returns
' it through VendorNumber. The CTRL field and the shared Temp_* and DoubleClick_KeyPress handlers
' tie the embedded lookup back to the DGV2 row being edited.
Imports CustomClass

Public Class AP_PR_VEN
    ''' <summary>
    ''' Records which embedded lookup is open, so the shared lookup handlers know which DGV2 cells
    ''' to fill. T_VEN is the only case.
    ''' </summary>
    Public Enum CTRL_KEYPRESS
        T_VEN = 0
    End Enum

    ''' <summary>
    ''' Declared WithEvents so BTN_GRID_Click can handle the grid button taken from DGV2 in the
    ''' constructor.
    ''' </summary>
    Private WithEvents BTN_GRID As Button
    ''' <summary>
    ''' The text box DGV2 is currently editing with. The F12 lookup reads its Tag and Text.
    ''' </summary>
    Private WithEvents TXT_GRID As TextBox
    Private CTRL As CTRL_KEYPRESS

    Public Property Param As List(Of Object)
    ''' <summary>
    ''' Set only when B_OK succeeds, to the Vendor ID that was written to the detail lines.
    ''' </summary>
    Public Property VendorNumber As String

    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        ' BTN_GRID is bound here, after InitializeComponent has created DGV2, so its Click event
        ' reaches BTN_GRID_Click.
        BTN_GRID = DGV2.att_Button
        Param = New List(Of Object)
    End Sub

    Public Sub AP_PR_VEN_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.Top = 0
        Call MyIcon(Me)
        ' Param.Item(0) must already hold the document ID, or this throws
        ' ArgumentOutOfRangeException. Lines with a blank vendor are labelled 'Other . . .', and
        ' DGV_SelectionChanged turns that label back into '' when it filters.
        Dim pr_det = GetTable("dorvolio_ap_pr_det T1 " _
                              & "LEFT JOIN dorvolio_mt_ven T2 ON T1.var_venid = T2.var_id",
                              "IF (COALESCE(T1.var_venid, '') = '', 'Other . . .', T1.var_venid) AS `Vendor ID`, " _
                              & "COALESCE(T2.var_name, '') AS `Vendor Name`, " _
                              & "COALESCE(T1.var_type, '') AS `var_type`",
                              "T1.var_venid DESC",
                              {"T1.var_id", "=", Param.Item(0)},
                              Nothing,
                              "COALESCE(T1.var_venid, '')")

        DGV1.DataSource = pr_det

        DGV1.Columns(1).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        ' Column 2 is var_type. It is hidden but still read by B_OK and DGV_SelectionChanged to
        ' pick the account or item layout.
        DGV1.Columns(2).Visible = False
    End Sub

    Public Sub B_OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles B_OK.Click
        If DGV1.SelectedRows.Count > 0 Then

            ' Only active vendors (tin_inactive = 0) are loaded. Making column 0 (var_id) the
            ' primary key is what lets Rows.Find below look up a vendor ID.
            Dim VendorListing = GetTable("dorvolio_mt_ven",
                                         "var_id",
                                         Nothing,
                                         {"tin_inactive", "=", 0},
                                         Nothing,
                                         Nothing)
            VendorListing.PrimaryKey = New DataColumn() {VendorListing.Columns(0)}

            ' Takes the first DGV2 row with a non-empty Vendor ID. Only rows carrying that same ID
            ' are written back below.
            Dim SelectedRow = (From r1 In DGV2.Rows.Cast(Of DataGridViewRow)()
                               Where NullOK(r1.Cells("Vendor ID").Value) <> "").FirstOrDefault

            If Not IsNothing(SelectedRow) Then
                If Not IsNothing(VendorListing.Rows.Find(SelectedRow.Cells("Vendor ID").Value)) Then

                    Dim DGV2_rows = (From r1 In DGV2.Rows.Cast(Of DataGridViewRow)()
                                     Where NullOK(r1.Cells("Vendor ID").Value) = NullOK(SelectedRow.Cells("Vendor ID").Value)).ToList

                    ' The key column depends on the layout DGV_SelectionChanged loaded: "Account
                    ' ID" for 'Apply to GL Account', "Item ID" otherwise. Each update is narrowed
                    ' by item or account, Line and document ID.
                    DGV2_rows.ForEach(Sub(r1 As DataGridViewRow)
                                          If DGV1.SelectedRows(0).Cells("var_type").Value = "Apply to GL Account" Then

                                              UpdateTable("dorvolio_ap_pr_det",
                                                          {"var_itemid", "=", r1.Cells("Account ID").Value,
                                                           "AND", "int_poline", "=", r1.Cells("Line").Value, "AND", "var_id", "=", Param.Item(0)},
                                                          {"var_venid", r1.Cells("Vendor ID").Value})

                                          Else
                                              UpdateTable("dorvolio_ap_pr_det",
                                                          {"var_itemid", "=", r1.Cells("Item ID").Value,
                                                           "AND", "int_poline", "=", r1.Cells("Line").Value, "AND", "var_id", "=", Param.Item(0)},
                                                          {"var_venid", r1.Cells("Vendor ID").Value})

                                          End If
                                      End Sub)

                    VendorNumber = NullOK(SelectedRow.Cells("Vendor ID").Value)
                    ' Only this path closes with OK; the failure paths keep DialogResult None and
                    ' the dialog open.
                    DialogResult = Windows.Forms.DialogResult.OK

                Else

                    ' Reached when the chosen Vendor ID is not among the active vendors.
                    MsgBox("Please select vendor for creating transaction.", _
                           vbExclamation + vbOKOnly, _
                           AppMsg)
                    DialogResult = Windows.Forms.DialogResult.None
                End If

            Else

                MsgBox("Please select vendor for creating transaction.", _
                           vbExclamation + vbOKOnly, _
                           AppMsg)
                DialogResult = Windows.Forms.DialogResult.None
            End If

        Else
            DialogResult = Windows.Forms.DialogResult.None
        End If
    End Sub

    Public Sub DGV_CellDoubleClick(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGV1.CellDoubleClick
        ' Index -1 means a header cell, so header double-clicks do not confirm.
        If Not e.ColumnIndex = -1 And Not e.RowIndex = -1 Then B_OK.PerformClick()
    End Sub


    Public Sub DGV2_CellEndEdit(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGV2.CellEndEdit

        ' Column 0 is Vendor ID. Clearing it also clears Vendor Name in column 1, so no name is
        ' left without an ID.
        If e.ColumnIndex = 0 Then
            If NullOK(DGV2.Rows(e.RowIndex).Cells(e.ColumnIndex).Value) = "" Then
                DGV2.Rows(e.RowIndex).Cells(1).Value = ""
            End If
        End If

    End Sub

    ''' <summary>
    ''' Reloads DGV2 with the document's lines for the vendor selected in DGV1. If DGV1 has no
    ''' selected row, DGV2 keeps its contents.
    ''' </summary>
    Public Sub DGV_SelectionChanged(sender As Object, e As System.EventArgs) Handles DGV1.SelectionChanged
        Try
            If DGV1.SelectedRows.Count > 0 Then

                Dim DTab As DataTable = Nothing
                Dim Var_VenId As String = DGV1.SelectedRows(0).Cells("Vendor ID").Value

                If DGV1.SelectedRows(0).Cells("var_type").Value = "Apply to GL Account" Then

                    DTab = GetTable("dorvolio_ap_pr_det T1 " _
                                        & "LEFT JOIN dorvolio_mt_ven T2 ON T1.var_venid = T2.var_id " _
                                        & "LEFT JOIN dorvolio_mt_acc T3 ON T1.var_itemid = T3.var_id",
                                        "COALESCE(T1.var_venid, '') `Vendor ID`, " _
                                        & "COALESCE(T2.var_name, '') AS `Vendor Name`, " _
                                        & "COALESCE(T1.var_itemid, '') `Account ID`, " _
                                        & "COALESCE(T3.var_name, '') AS `Account Name`, " _
                                        & "T1.dou_net AS `Grand Total`, T1.int_poline AS `Line`",
                                        "T1.var_venid DESC",
                                        {"T1.var_id", "=", Param.Item(0),
                                         "AND", "COALESCE(T1.var_venid, '')", "=", If(Var_VenId = "Other . . .", "", Var_VenId)},
                                        Nothing,
                                        Nothing)

                    DGV2.DataSource = DTab

                    Dim Cols = New String() {"Vendor Name", "Account Name"}

                    For Each col In Cols
                        DGV2.Columns(col).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                    Next

                Else

                    DTab = GetTable("dorvolio_ap_pr_det T1 " _
                                        & "LEFT JOIN dorvolio_mt_ven T2 ON T1.var_venid = T2.var_id " _
                                        & "LEFT JOIN dorvolio_mt_ite T3 ON T1.var_itemid = T3.var_id",
                                        "COALESCE(T1.var_venid, '') `Vendor ID`, " _
                                        & "COALESCE(T2.var_name, '') AS `Vendor Name`, " _
                                        & "COALESCE(T1.var_itemid, '') `Item ID`, " _
                                        & "COALESCE(T3.var_name, '') AS `Item Name`, " _
                                        & "T1.dou_net AS `Grand Total`, T1.int_poline AS `Line`",
                                        "T1.var_venid DESC",
                                        {"T1.var_id", "=", Param.Item(0),
                                         "AND", "COALESCE(T1.var_venid, '')", "=", If(Var_VenId = "Other . . .", "", Var_VenId)},
                                        Nothing,
                                        Nothing)

                    DGV2.DataSource = DTab
                    Dim Cols = New String() {"Vendor Name", "Item Name"}

                    For Each col In Cols
                        DGV2.Columns(col).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                    Next

                End If

                ' Formats columns by data type. Every column after index 0 is read-only, so only
                ' Vendor ID can be edited. The last column is hidden: with six columns (Vendor ID,
                ' Vendor Name, Account or Item ID, its name, Grand Total, Line), index 5 is Line,
                ' which B_OK still reads to key its updates.
                DGV2.Columns.Cast(Of DataGridViewColumn)().ToList.ForEach(Sub(c As DataGridViewColumn)
                                                                              Select Case c.ValueType
                                                                                  Case GetType(DateTime)
                                                                                      c.DefaultCellStyle.Format = "dd-MMM-yyyy"

                                                                                  Case GetType(Integer), GetType(Double), GetType(Decimal)
                                                                                      c.DefaultCellStyle.Format = "N2"
                                                                                      c.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                                                                                      c.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

                                                                                  Case GetType(Boolean)
                                                                                      c.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                                                                                      c.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter

                                                                              End Select

                                                                              If c.Index > 0 Then
                                                                                  c.ReadOnly = True
                                                                              End If

                                                                              If c.Index = DGV2.ColumnCount - 1 Then
                                                                                  c.Visible = False
                                                                              End If

                                                                          End Sub)

            End If

        Catch ex As Exception
            ' Any failure while loading is shown as a message rather than raised.
            Loading_Message(MSG_TYPE.info, MSG_KEY.Message,
                            ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the vendor master form already in new-record mode. The TAB keystroke is queued before
    ''' ShowDialog, so it is handled once the modal form is taking input. Only a Yes result fills
    ''' the row, using the ID left in T_ID.
    ''' </summary>
    Public Sub MyAddNewVendor(rr As DataGridViewRow)
        Dim VEN = New MT.MT_VEN()

        With VEN
            .StartPosition = FormStartPosition.CenterScreen
            .ShowInTaskbar = False
            .M_NEW.PerformClick()
            SendKeys.Send("{TAB}")

            If .ShowDialog() = System.Windows.Forms.DialogResult.Yes Then

                Dim VENLIST = GetTable("dorvolio_mt_ven",
                                       "var_id, COALESCE(var_name, '') AS `var_name`",
                                       Nothing,
                                       {"var_id", "=", .T_ID.Text.Trim},
                                       Nothing,
                                       Nothing)

                ' No matching vendor row leaves the DGV2 row unchanged.
                If VENLIST.Rows.Count > 0 Then
                    rr.Cells("Vendor Id").Value = VENLIST(0)("var_id")
                    rr.Cells("Vendor Name").Value = VENLIST(0)("var_name")
                End If

            End If
        End With

    End Sub

    Public Sub BTN_GRID_Click(sender As Object, e As System.EventArgs) Handles BTN_GRID.Click
        Try
            Dim SelectedRow = DGV2.Rows(DGV2.CurrentCell.RowIndex)

            ' Only a Tag of "Vendor ID" opens a lookup. Any other tag just ends the edit.
            Select Case BTN_GRID.Tag

                Case "Vendor ID"
                    Dim DIALOG_MT_VEN As DIALOG = New DIALOG
                    With DIALOG_MT_VEN
                        .Pro_AddNew = True
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_VEN"
                        ' The current Vendor ID is passed to the lookup procedure, together with
                        ' the "TRUE" flag.
                        .Pro_Param.Add(SelectedRow.Cells("Vendor ID").Value)
                        .Pro_Param.Add("TRUE")
                        .ShowDialog()

                        Select Case .DialogResult
                            ' OK copies the lookup's first two cells (ID, name). Yes goes to
                            ' adding a new vendor for the same row instead.
                            Case Windows.Forms.DialogResult.OK
                                Dim RROW = .dgv.SelectedRows.Item(0)

                                SelectedRow.Cells("Vendor ID").Value = RROW.Cells(0).Value
                                SelectedRow.Cells("Vendor Name").Value = RROW.Cells(1).Value

                            Case System.Windows.Forms.DialogResult.Yes
                                MyAddNewVendor(SelectedRow)
                        End Select
                    End With

            End Select
            ' Commits the edited value and gives focus back to the grid.
            DGV2.EndEdit()
            DGV2.Select()

        Catch ex As Exception
            Loading_Message(MSG_TYPE.info, MSG_KEY.Message, _
                            ex.Message)
        End Try
    End Sub

    Public Sub DGV_EditingControlShowing(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles DGV2.EditingControlShowing
        ' The editing control can be reused between edits. Removing the handler before adding it
        ' keeps OnKeyDownCell from being attached more than once.
        TXT_GRID = TryCast(e.Control, TextBox)

        If TXT_GRID.IsHandleCreated Then RemoveHandler TXT_GRID.KeyDown, AddressOf OnKeyDownCell
        AddHandler TXT_GRID.KeyDown, AddressOf OnKeyDownCell

    End Sub

    ''' <summary>
    ''' F5 does the same as the grid button. F12 opens the SHOW lookup inside this form, next to the
    ''' cell being edited.
    ''' </summary>
    Public Sub OnKeyDownCell(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Try

            If e.KeyCode = Keys.F5 Then
                BTN_GRID.PerformClick()
            ElseIf e.KeyCode = Keys.F12 Then

                '======================================================================> DRAW DGV >>
                Dim SHOW As SHOW = New SHOW
                Dim DiaDGV As CustomDataGridView
                Dim Rect As Rectangle

                '======================================================================> SET OPTION
                With SHOW
                    ' TopLevel is turned off so SHOW can be added to Me.Controls as a child
                    ' control.
                    .TopLevel = False
                    .Pro_TextBox = TXT_GRID
                    .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right

                    '======================================================================> ASSIGN GLOBAL VARIABLES
                    DiaDGV = TryCast(.Controls("dgv"), CustomDataGridView)

                    '======================================================================> ADD HANDLE EVENT
                    AddHandler .FormClosing, AddressOf Temp_Form_Closing

                    ' These handlers give the embedded lookup its results: picking a row, pressing
                    ' Enter, or asking to add a new vendor.
                    AddHandler DiaDGV.CellDoubleClick, AddressOf Temp_GridView_CellDoubleClick
                    AddHandler DiaDGV.KeyDown, AddressOf Temp_GridView_KeyDown
                    AddHandler .B_ADD.Click, AddressOf Temp_AddNew

                    '======================================================================> FORM =============================

                    Select Case TXT_GRID.Tag
                        ' CTRL is set before showing the lookup, because the shared handlers
                        ' choose their target cells from it.
                        Case "Vendor ID"
                            CTRL = CTRL_KEYPRESS.T_VEN

                            .Pro_AddNew = True
                            .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_VEN"
                            .Pro_Param.Add(TXT_GRID.Text.Trim)
                            .Pro_Param.Add("TRUE")

                            '========================== NO ACCESS
                        Case Else
                            If DGV2.RowCount > 0 Then
                                ' Any other column gets no lookup. The cursor moves to column 0 of
                                ' the last row, and SHOW is never added.
                                DGV2.CurrentCell = DGV2.Rows(DGV2.RowCount - 1).Cells(0) : Exit Sub
                            End If

                    End Select

                    '======================================================================> SHOW OBJECT
                    Me.Controls.Add(SHOW)

                    ' Rect is in DGV2's coordinates. The DGV2 and SC.Panel2 offsets are added to
                    ' place SHOW among the form's own controls.
                    Rect = DGV2.GetCellDisplayRectangle(DGV2.CurrentCell.ColumnIndex, _
                                                        DGV2.CurrentCell.RowIndex, _
                                                        False)

                    ' If the cell is in the lower half, the lookup fills the space above it.
                    ' Otherwise it fills the space below. For example, with DGV2.Height 300 and
                    ' Rect.Y 200, the lookup is 200 high and starts at the grid's top. In both
                    ' cases its width runs from the cell's left edge to the grid's right edge.
                    If Rect.Y > (DGV2.Height / 2) Then
                        SHOW.Size = New System.Drawing.Size(DGV2.Width - Rect.Left, Rect.Y)
                        SHOW.Location = New System.Drawing.Point(Rect.X + DGV2.Left, 0 + DGV2.Top + SC.Panel2.Top)
                    Else
                        SHOW.Size = New System.Drawing.Size(DGV2.Width - Rect.Left, DGV2.Height - Rect.Bottom + 1)
                        SHOW.Location = New System.Drawing.Point(Rect.X + DGV2.Left, Rect.Y + Rect.Height - 1 + DGV2.Top + SC.Panel2.Top)
                    End If

                    SHOW.BringToFront()
                    SHOW.Show() : SHOW.DGV.Focus()
                    ' With no rows the lookup closes and a warning shows. With exactly one row,
                    ' that row is picked at once.
                    Select Case SHOW.DGV.RowCount
                        Case 0
                            SHOW.Close() : Loading_Message(MSG_TYPE.warning, MSG_KEY.NoResult)
                        Case 1
                            DoubleClick_KeyPress(DiaDGV)
                    End Select

                End With
            End If

        Catch ex As Exception
            Loading_Message(MSG_TYPE.info, MSG_KEY.Message, _
                          ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Closes the embedded lookup, then opens the new-vendor form for the current DGV2 row.
    ''' </summary>
    Public Sub Temp_AddNew(sender As Object, e As EventArgs)
        TryCast(Me.Controls("SHOW"), Form).Close() : Me.Refresh()
        Select Case CTRL
            Case CTRL_KEYPRESS.T_VEN
                Me.MyAddNewVendor(DGV2.Rows(DGV2.CurrentCell.RowIndex))
        End Select
    End Sub

    Public Sub Temp_GridView_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs)
        If Not e.RowIndex = -1 And Not e.ColumnIndex = -1 Then DoubleClick_KeyPress(sender)
    End Sub

    Public Sub Temp_GridView_KeyDown(sender As Object, e As KeyEventArgs)
        Select Case e.KeyCode
            Case Keys.Enter
                DoubleClick_KeyPress(sender)
        End Select
    End Sub

    ''' <summary>
    ''' Runs whenever the embedded lookup closes, so focus always returns to DGV2.
    ''' </summary>
    Public Sub Temp_Form_Closing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs)
        Select Case CTRL
            Case CTRL_KEYPRESS.T_VEN
        End Select

        DGV2.Focus() : DGV2.Select()
    End Sub

    ''' <summary>
    ''' Finds the open lookup by the control name "SHOW". It copies the lookup row's first two cells
    ''' into the current DGV2 row's Vendor ID and Vendor Name, then closes the lookup, which fires
    ''' Temp_Form_Closing.
    ''' </summary>
    Public Sub DoubleClick_KeyPress(sender As Object)
        Dim SHOW As Form = TryCast(Me.Controls("SHOW"), Form)
        Dim dgv As CustomDataGridView = TryCast(sender, CustomDataGridView)

        If dgv.SelectedRows.Count > 0 Then
            Dim SelectedRow = dgv.SelectedRows(0)

            Select Case CTRL
                Case CTRL_KEYPRESS.T_VEN
                    Dim SelectedRows = DGV2.Rows(DGV2.CurrentCell.RowIndex)

                    SelectedRows.Cells("Vendor ID").Value = SelectedRow.Cells(0).Value
                    SelectedRows.Cells("Vendor Name").Value = SelectedRow.Cells(1).Value
                    SHOW.Close()

            End Select
        End If
    End Sub

End Class
