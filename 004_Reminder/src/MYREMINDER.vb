' A reminder window that shows up to ten category buttons and a grid of detail rows, and opens the
' matching module form for a row. On load the fixed button array is built first, and then
' MyFormLoad calls the stored procedure with P2 set to 1. Each button whose name without "B_"
' matches a key in the first returned column is shown, captioned from the second column, and
' stacked from the top. Clicking a button reloads the grid with P2 set to 3 for that key.
' Double-clicking a grid row reads its "Module ID" cell, brings up the matching form, records the
' row's entry in ARR_INDEX and clicks that form's B_N button.
Imports CustomClass

Public Class MYREMINDER
    ''' <summary>
    ''' The ten buttons in a fixed order, from B_SYS1 to B_SYS10. This order decides the stacking
    ''' order, and the array must be filled before MyFormLoad or MyClickButton runs.
    ''' </summary>
    Public CTRL_ARR() As Windows.Forms.Button
    Public Sub MYREMINDER_Load(sender As Object, e As EventArgs) Handles Me.Load
        MyIcon(Me)
        CTRL_ARR = New Windows.Forms.Button() {B_SYS1, B_SYS2, B_SYS3, B_SYS4, B_SYS5, B_SYS6, B_SYS7, B_SYS8, B_SYS9, B_SYS10}
        MyFormLoad()
    End Sub
    Public Sub MyFormLoad()
        ' The category list for the current UID, requested with P2 set to 1 and an empty P3.
        Dim DT As DataTable = GetProcedure("DORVOLIO_PRO_LOAD_REMINDER", New Object() {"P1", UID, "P2", 1, "P3", ""}).Tables(0)
        ' Rows.Find needs a primary key, so the first column is made the key. A repeated value in
        ' that column would make this assignment throw.
        DT.PrimaryKey = New DataColumn() {DT.Columns(0)}
        CTRL_ARR.ToList.ForEach(Sub(x)
                                    ' The lookup key is the button name without its prefix, so
                                    ' B_SYS3 looks for the row keyed "SYS3". A button with no
                                    ' matching row is hidden and skipped.
                                    Dim DR = DT.Rows.Find(x.Name.Replace("B_", ""))
                                    If IsNothing(DR) Then
                                        x.Visible = False
                                        Exit Sub
                                    End If
                                    x.Visible = True
                                    ' The second column fills both the caption and the Tag.
                                    x.Text = DR(1)
                                    x.Tag = DR(1)
                                End Sub)
        ' NextTop stays 0 only until the first visible button is placed. After that it is at least
        ' 17, so the zero test marks the first button.
        Dim NextTop As Integer
        ' Only the visible buttons are stacked, with 5 pixels between them. With 30-pixel buttons,
        ' the first gets Top 12 and NextTop becomes 47, the second gets Top 47 and NextTop becomes
        ' 82, and the third gets Top 82.
        CTRL_ARR.Where(Function(x) x.Visible).ToList.ForEach(Sub(x)
                                                                 If NextTop = 0 Then
                                                                     x.Top = 12
                                                                     NextTop += x.Height + x.Top + 5
                                                                 Else
                                                                     x.Top = NextTop
                                                                     NextTop += x.Height + 5
                                                                 End If
                                                             End Sub)
    End Sub
    ''' <summary>
    ''' Runs the same reload and restacking as MyFormLoad, so callers can refresh the buttons after
    ''' the form is loaded.
    ''' </summary>
    Public Sub MyClickButton()
        Dim DT As DataTable = GetProcedure("DORVOLIO_PRO_LOAD_REMINDER", New Object() {"P1", UID, "P2", 1, "P3", ""}).Tables(0)
        DT.PrimaryKey = New DataColumn() {DT.Columns(0)}
        CTRL_ARR.ToList.ForEach(Sub(x)
                                    Dim DR = DT.Rows.Find(x.Name.Replace("B_", ""))
                                    If IsNothing(DR) Then
                                        x.Visible = False
                                        Exit Sub
                                    End If
                                    x.Visible = True
                                    x.Text = DR(1)
                                    x.Tag = DR(1)
                                End Sub)
        Dim NextTop As Integer
        CTRL_ARR.Where(Function(x) x.Visible).ToList.ForEach(Sub(x)
                                                                 If NextTop = 0 Then
                                                                     x.Top = 12
                                                                     NextTop += x.Height + x.Top + 5
                                                                 Else
                                                                     x.Top = NextTop
                                                                     NextTop += x.Height + 5
                                                                 End If
                                                             End Sub)
    End Sub
    ''' <summary>
    ''' One handler serves all ten buttons, and sender tells it which category was clicked.
    ''' </summary>
    Public Sub B_SYS1_Click(sender As Object, e As EventArgs) Handles B_SYS1.Click, B_SYS2.Click, B_SYS3.Click, B_SYS4.Click, B_SYS5.Click, _
       B_SYS6.Click, B_SYS7.Click, B_SYS8.Click, B_SYS9.Click, B_SYS10.Click
        Try
            ' The grid is cleared first, so if the procedure call throws, the grid stays empty
            ' instead of showing the previous category.
            DGV.DataSource = Nothing
            ' Uses the same name-to-key rule as MyFormLoad, so B_SYS3 sends "SYS3" as P3 together
            ' with P2 set to 3.
            Dim RP_ID As String = TryCast(sender, Button).Name.Replace("B_", "")
            DGV.DataSource = GetProcedure("DORVOLIO_PRO_LOAD_REMINDER", New Object() {"P1", UID, "P2", 3, "P3", RP_ID}).Tables(0)
            ' The first column is hidden from the user.
            DGV.Columns(0).Visible = False
            Dim DoubleFormats As New List(Of String)
            Dim DoubleColumns As New List(Of Integer)
            Dim AlignRight As New DataGridViewCellStyle
            AlignRight.Alignment = DataGridViewContentAlignment.MiddleRight
            ' Double and Decimal columns are formatted as two decimals. DoubleColumns and DoubleFormats are filled
            ' together, so position i of the format array belongs to column index i of the index
            ' array.
            DGV.Columns.Cast(Of DataGridViewColumn).ToList.ForEach(Sub(x)
                                                                       Select Case x.ValueType
                                                                           ' Date columns are shown as day, short month name
                                                                           ' and four-digit year.
                                                                           Case GetType(Date), GetType(Date) : x.DefaultCellStyle.Format = "dd-MMM-yyyy"
                                                                           Case GetType(Double), GetType(Decimal)
                                                                               DoubleColumns.Add(x.Index)
                                                                               DoubleFormats.Add("N" & 2)
                                                                       End Select
                                                                   End Sub)
            ' The grid's custom number-format properties receive the two lists built above, in the
            ' same order.
            DGV.IsNumberDoubleIndex = DoubleColumns.ToArray
            DGV.IsNumberDoubleFormatIndex = DoubleFormats.ToArray
            DGV.AutoResizeColumns()
            ' The window title takes the trimmed caption of the clicked button.
            Me.Text = "Reminder - " & TryCast(sender, Button).Text.Trim
        Catch ex As Exception
            ' Any failure during loading or formatting ends in this message box. The grid may then
            ' be empty or only partly formatted.
            MsgBox(ex.Message, MsgBoxStyle.Critical, AppMsg)
        End Try
    End Sub

    Public Sub CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DGV.CellDoubleClick
        ' A click on a header gives -1 for the row or the column, and that case is ignored.
        If e.RowIndex <> -1 And e.ColumnIndex <> -1 Then
            Dim DGR As DataGridViewRow = sender.Rows(e.RowIndex)
            ' The row's "Module ID" cell decides which form opens. A value with no Case here does
            ' nothing.
            Select Case DGR.Cells("Module ID").Value
                Case "AP-PO"
                    ' When MyPermission returns True, the handler leaves without opening the form.
                    If MyPermission(FrmRep.Frm, Permission.Display, "AP_PO") Then Exit Sub
                    ' GetChild may return a form that is already open, and that form is reused.
                    ' Otherwise a new instance is created.
                    Dim frmC As Windows.Forms.Form = GetChild("AP_PO", "AP_PO")
                    Dim frm As Lib1.AP_PO = Nothing
                    If IsNothing(frmC) Then
                        frm = New Lib1.AP_PO
                    Else
                        frm = DirectCast(frmC, Lib1.AP_PO)
                    End If
                    With frm
                        .BringToFront()
                        ' The form is made a child of F before it is shown.
                        .MdiParent = F
                        .Show()
                        .WindowState = FormWindowState.Normal
                        ' Slot 6 is set from the row's "Entry No" before B_N is clicked, so the
                        ' value is in place when the form's click handler runs.
                        ARR_INDEX(6) = INDEX_NUM("dorvolio_ap_po", CType(DGR.Cells("Entry No").Value, String), "")
                        .B_N.PerformClick()
                    End With
                Case "AP-IN"
                    ' Same steps as the AP-PO case, for the AP_IN form, using slot 7.
                    If MyPermission(FrmRep.Frm, Permission.Display, "AP_IN") Then Exit Sub
                    Dim frmC As Windows.Forms.Form = GetChild("AP_IN", "AP_IN")
                    Dim frm As Lib1.AP_IN = Nothing
                    If IsNothing(frmC) Then
                        frm = New Lib1.AP_IN
                    Else
                        frm = DirectCast(frmC, Lib1.AP_IN)
                    End If
                    With frm
                        .BringToFront()
                        .MdiParent = F
                        .Show()
                        .WindowState = FormWindowState.Normal
                        ARR_INDEX(7) = INDEX_NUM("dorvolio_ap_in", CType(DGR.Cells("Entry No").Value, String), "")
                        .B_N.PerformClick()
                    End With
                Case "AR-QUO"
                    ' Same steps as the AP-PO case, for the AR_QUO form, using slot 12.
                    If MyPermission(FrmRep.Frm, Permission.Display, "AR_QUO") Then Exit Sub
                    Dim frmC As Windows.Forms.Form = GetChild("AR_QUO", "AR_QUO")
                    Dim frm As Lib2.AR_QUO = Nothing
                    If IsNothing(frmC) Then
                        frm = New Lib2.AR_QUO
                    Else
                        frm = DirectCast(frmC, Lib2.AR_QUO)
                    End If
                    With frm
                        .BringToFront()
                        .MdiParent = F
                        .Show()
                        .WindowState = FormWindowState.Normal
                        ARR_INDEX(12) = INDEX_NUM("dorvolio_ar_quo", CType(DGR.Cells("Entry No").Value, String), "")
                        .B_N.PerformClick()
                    End With
                Case "AR-SO"
                    ' Same steps as the AP-PO case, for the AR_SO form, using slot 13.
                    If MyPermission(FrmRep.Frm, Permission.Display, "AR_SO") Then Exit Sub
                    Dim frmC As Windows.Forms.Form = GetChild("AR_SO", "AR_SO")
                    Dim frm As Lib2.AR_SO = Nothing
                    If IsNothing(frmC) Then
                        frm = New Lib2.AR_SO
                    Else
                        frm = DirectCast(frmC, Lib2.AR_SO)
                    End If
                    With frm
                        .BringToFront()
                        .MdiParent = F
                        .Show()
                        .WindowState = FormWindowState.Normal
                        ARR_INDEX(13) = INDEX_NUM("dorvolio_ar_so", CType(DGR.Cells("Entry No").Value, String), "")
                        .B_N.PerformClick()
                    End With
                Case "AR-IN"
                    ' Same steps as the AP-PO case, for the AR_IN form, using slot 14.
                    If MyPermission(FrmRep.Frm, Permission.Display, "AR_IN") Then Exit Sub
                    Dim frmC As Windows.Forms.Form = GetChild("AR_IN", "AR_IN")
                    Dim frm As Lib2.AR_IN = Nothing
                    If IsNothing(frmC) Then
                        frm = New Lib2.AR_IN
                    Else
                        frm = DirectCast(frmC, Lib2.AR_IN)
                    End If
                    With frm
                        .BringToFront()
                        .MdiParent = F
                        .Show()
                        .WindowState = FormWindowState.Normal
                        ARR_INDEX(14) = INDEX_NUM("dorvolio_ar_in", CType(DGR.Cells("Entry No").Value, String), "")
                        .B_N.PerformClick()
                    End With
                Case "MT-ITE"
                    ' Same steps as the other cases, for the MT_ITE form, using slot 3.
                    If MyPermission(FrmRep.Frm, Permission.Display, "MT_ITE") Then Exit Sub
                    Dim frmC As Windows.Forms.Form = GetChild("MT_ITE", "MT_ITE")
                    Dim frm As MT.MT_ITE = Nothing
                    If IsNothing(frmC) Then
                        frm = New MT.MT_ITE
                    Else
                        frm = DirectCast(frmC, MT.MT_ITE)
                    End If
                    With frm
                        .BringToFront()
                        .MdiParent = F
                        .Show()
                        .WindowState = FormWindowState.Normal
                        ' This case reads the row's "Item ID" cell instead of "Entry No", so a
                        ' grid for this module needs that column.
                        ARR_INDEX(3) = INDEX_NUM("dorvolio_mt_ite", CType(DGR.Cells("Item ID").Value, String), "")
                        .B_N.PerformClick()
                    End With
            End Select
        End If
    End Sub
End Class
