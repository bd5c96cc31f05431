Imports CustomClass.CustomModule
''' <summary>
''' Numbering of the auto-numbered modules (dorvolio_sys_prefix): per module the prefix, the
''' number of digits and the next number, from which DORVOLIO_FUN_PREFIX makes the next id
''' (prefix "CUS", 5 digits, next 12 give "CUS00012"). Save writes the rows edited since the last
''' save (Ls).
''' </summary>
Public Class MT_PREFIX
    Private Edited As Boolean
    Private Ls As New List(Of DataGridViewRow)

    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        ' The grid columns are addressed by index: 0 module, 1 prefix, 2 digits, 3 next number.
        GridHeader(DGV, {"Module", "Prefix", "Number of Digits", "Next Number"}, {15, 15, 10, 10}, Nothing, Nothing, Nothing)
        GridCellReadOnly(True, DGV, {"Module"})
        DGV.IsNumberIntegerIndex = {2, 3}
        Loading()
    End Sub

    Sub Loading()
        DGV.Rows.Clear()
        For Each r As DataRow In GetTable("dorvolio_sys_prefix", "var_modid, COALESCE(var_id, ''), COALESCE(int_length, 0), COALESCE(int_lastid, 1)", "var_modid", Nothing, Nothing, Nothing).Rows
            DGV.Rows.Add(r.ItemArray)
        Next
        Ls.Clear() : Edited = False
    End Sub

    ''' <summary>
    ''' True stops the save, after saying which row is wrong: the digits must be 1 to 10 and the
    ''' next number at least 1 and no longer than the digits.
    ''' </summary>
    Function Permission_Save() As Boolean
        For Each r As DataGridViewRow In Ls
            Dim Digits As Integer = ToInt(r.Cells(2).Value), NextNo As Integer = ToInt(r.Cells(3).Value)
            If Digits < 1 Or Digits > 10 Then
                Loading_Message(MSG_TYPE.WAR, MSG_KEY.Invalid, "Number of Digits of " & NullOK(r.Cells(0).Value))
                DGV.CurrentCell = r.Cells(2) : Return True
            End If
            If NextNo < 1 Or CStr(NextNo).Length > Digits Then
                Loading_Message(MSG_TYPE.WAR, MSG_KEY.Invalid, "Next Number of " & NullOK(r.Cells(0).Value))
                DGV.CurrentCell = r.Cells(3) : Return True
            End If
        Next
        Return False
    End Function

    Public Sub MS_SAVE_Click(ByVal sender As Object, ByVal e As EventArgs) Handles M_SAVE.Click, M_CLOSE.Click
        If sender Is M_SAVE Then
            Try
                If MyPermission(FrmRep.SYSTEM, Permission.UPDATE_PERMIT, UCase(Me.Name)) Then Exit Sub
                DGV.EndEdit()
                If Ls.Count = 0 OrElse Permission_Save() Then Exit Sub
                Ls.ForEach(Sub(r) UpdateTable("dorvolio_sys_prefix", {"var_modid", "=", r.Cells(0).Value}, "var_id", NullOK(r.Cells(1).Value).Trim, "int_length", ToInt(r.Cells(2).Value), "int_lastid", ToInt(r.Cells(3).Value)))
                Loading_Message(MSG_TYPE.YES, MSG_KEY.IS_UPDATED, "prefix", String.Join(", ", Ls.Select(Function(r) NullOK(r.Cells(0).Value))))
                Ls.Clear() : Edited = False
            Catch ex As Exception
                Loading_Message(MSG_TYPE.ERR, MSG_KEY.CANNOT_SAVE, ex.Message)
            End Try
        Else
            Me.Close()
        End If
    End Sub

    Sub GridView_CellValueChanged(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles DGV.CellValueChanged
        If e.RowIndex <> -1 And e.ColumnIndex <> -1 Then
            If Not Ls.Contains(DGV.Rows(e.RowIndex)) Then Ls.Add(DGV.Rows(e.RowIndex))
            Edited = True
        End If
    End Sub

    Sub Form_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        DGV.EndEdit()
        If Edited Then
            Select Case MsgBox("Do you want to save your changes?", MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, AppMsg)
                Case MsgBoxResult.Yes : M_SAVE.PerformClick() : If Edited Then e.Cancel = True
                Case MsgBoxResult.Cancel : e.Cancel = True
            End Select
        End If
    End Sub

    Public Sub MT_PREFIX_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        MyIcon(Me)
        Me.Top = 0
        MyOverFlowMenuStrip(Me.MAIN)
    End Sub
End Class
