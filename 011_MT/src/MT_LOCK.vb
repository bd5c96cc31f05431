' A form for editing per-month lock periods of a chosen year, stored in dorvolio_sys_lock. The
' constructor fills the year list, shapes the grid and builds the adapter and dataset. A
' user-chosen year either loads that year's saved rows or generates calendar months. Saving
' deletes the year's rows and re-inserts every grid row through the adapter. Saving depends on
' each Period cell holding "month/year" text, which the loader writes.
Imports CustomClass.CustomModule
Imports MySql.Data.MySqlClient

Public Class MT_LOCK
    ' Setup Data Adapter
    Private Da() As MySqlDataAdapter
    Private Ds As DataSet

    Sub New()
        InitializeComponent()

        Try
            Dim curYear As Integer = Now.Year()

            ' Eleven years, five on each side of the current year.
            C_YEAR.DataSource = New Integer() {
                                              curYear - 5,
                                              curYear - 4,
                                              curYear - 3,
                                              curYear - 2,
                                              curYear - 1,
                                              curYear,
                                              curYear + 1,
                                              curYear + 2,
                                              curYear + 3,
                                              curYear + 4,
                                              curYear + 5
                                             }
            ' No year is selected at start; this change doesn't fill the grid because the handler
            ' below reacts only while the combo has focus.
            C_YEAR.SelectedIndex = -1

            ' Initial Property of Grid
            GridHeader(DGV1,
                       {"Period", "Start Date", "End Date", ""},
                       {10, 12, 12, 6},
                       {"Start Date", "End Date", ""},
                       {ColumnType.DateType, ColumnType.DateType, ColumnType.CheckType})

            For Each i As String In {"Start Date", "End Date"}
                DGV1.Columns(i).DefaultCellStyle.Format = "dd-MMM-yyyy"
            Next

            GridCellReadOnly(True, DGV1, {"Period", "Start Date", "End Date"})

            Da = CustomClass.CustomModule.MySqlDataAdapter({"dorvolio_sys_lock"}, "MT_LOCK", {"var_modid = @var_modid"}, Ds)
        Catch ex As Exception
            Loading_Message(MSG_TYPE.Critical, MSG_KEY.Unexpected, ex.Message)
        End Try
    End Sub

    Sub MyInsert_Detail()
        Try
            ' When MyPermission returns True, saving stops without a message.
            If MyPermission(FrmRep.CURRENT, Permission.EDIT, UCase(Me.Name)) Then
                ' Do Nothing
                Exit Sub
            End If

            ' Commits a cell still being edited, so its value is read below.
            DGV1.EndEdit()

            ' Saving replaces the whole year: old rows are deleted, then every grid row is
            ' inserted.
            DeleteTable("dorvolio_sys_lock", {"int_year", "=", Val(C_YEAR.SelectedItem)})

            ' Clear removes the rows outright instead of marking them deleted, so Update sends no
            ' DELETEs.
            Ds.Tables(0).Rows.Clear()

            ' Loop Add New
            DGV1.Rows.Cast(Of DataGridViewRow).ToList _
            .ForEach(Sub(r As DataGridViewRow)
                         ' For "03/YYYY", vData(0) is "03" (month) and vData(1) the year; values
                         ' go in table column order, year before month.
                         Dim vData() As String = NullOK(r.Cells("Period").Value).Split("/")

                         Ds.Tables(0).Rows.Add("UNDEFINE",
                                               vData(1),
                                               vData(0),
                                               r.Cells(1).Value,
                                               r.Cells(2).Value,
                                               Convert.ToBoolean(r.Cells(3).Value))
                     End Sub)

            ' Rows.Add leaves rows Added, but SetAdded only accepts Unchanged rows, so changes are
            ' accepted first and then each row is marked Added. Update then issues one INSERT per
            ' row.
            Ds.Tables(0).AcceptChanges()

            Ds.Tables(0).Rows.Cast(Of DataRow).ToList.ForEach(Sub(r As DataRow) r.SetAdded())
            ' Must exist before Update so the adapter has an INSERT built from its select command.
            Dim CmdBuilder As New MySqlCommandBuilder(Da(0))
            Da(0).Update(Ds.Tables(0))

            ' Message Inform
            Loading_Message(MSG_TYPE.Information, MSG_KEY.Save)
        Catch ex As Exception
            Loading_Message(MSG_TYPE.Critical, MSG_KEY.Unexpected, ex.Message)
        End Try
    End Sub

    Sub SelectedIndexChanged(sender As Object, e As EventArgs) Handles C_YEAR.SelectedIndexChanged
        ' Reloads only on user-driven changes.
        If C_YEAR.Focused = True Then

            DGV1.Rows.Clear()

            Dim vDT_SYSLOCK As DataTable = GetTable("dorvolio_sys_lock", "int_year, int_month, dat_start, dat_end, tin_lock", "int_month", {"int_year", "=", Val(C_YEAR.SelectedItem)})

            If vDT_SYSLOCK.Rows.Count > 0 Then
                vDT_SYSLOCK.Rows.Cast(Of DataRow).ToList.ForEach(Sub(r As DataRow)
                                                                     ' Month is padded, e.g. 3 becomes "03", matching the
                                                                     ' split used when saving.
                                                                     DGV1.Rows.Add(Format(r("int_month"), "00") & "/" & C_YEAR.SelectedItem,
                                                                                   r("dat_start"),
                                                                                   r("dat_end"),
                                                                                   r("tin_lock"))
                                                                 End Sub)
            Else
                ' With nothing saved, twelve unlocked months are generated, each running from day
                ' 1 to the month's last day, e.g. February ends on the 29th in a leap year.
                For i As Integer = 1 To 12
                    Dim StartDate As Date = New Date(Val(C_YEAR.SelectedItem), i, 1)
                    Dim EndDate As Date = New Date(Val(C_YEAR.SelectedItem), i, Date.DaysInMonth(Val(C_YEAR.SelectedItem), i))

                    DGV1.Rows.Add(Format(i, "00") & "/" & C_YEAR.SelectedItem, StartDate, EndDate, False)
                Next i
            End If
        End If
    End Sub

    ''' <summary>
    ''' One handler serves both menu items, told apart by sender.
    ''' </summary>
    Sub M_SAVE_Click(sender As Object, e As EventArgs) Handles M_SAVE.Click, M_CLOSE.Click
        If sender Is M_SAVE Then
            MyInsert_Detail()
        Else
            Me.Close()
        End If
    End Sub

    Sub MT_LOCK_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        MyIcon(Me)
        MyOverFlowMenuStrip(MAIN)
    End Sub

End Class
