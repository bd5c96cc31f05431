' Runs the event side of an import/export form that works on item data in MySQL. Form_Load lays
' out the form by Operation and, for item import, fills Adapters and Data with one adapter per
' table. OK then hands off to Import or Export, while Cancel and window closing pass through
' OnFormClosing. Closing reads the IsUpdateDatabase and IsProcess flags and pauses WorkerThread
' while it asks the user, so it depends on the background work that sets those flags. The K_LIST
' handler keeps a leading "All" entry consistent with the rest of the list.
Imports MySql.Data.MySqlClient
Imports System.Threading
Imports CustomClass
Partial Public Class SYS_IE_ITE
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' A database write blocks closing outright, while plain processing only asks the user.
    ''' WorkerThread is suspended while each message box is open and resumed whenever the close is
    ''' cancelled. If the user answers Yes, the close goes ahead with the thread still suspended.
    ''' </summary>
    Protected Overrides Sub OnFormClosing(e As FormClosingEventArgs)
        Dim DR As DialogResult
        Try
            If IsUpdateDatabase Then
                WorkerThread.Suspend()
                e.Cancel = True
                MsgBox("The system is being insert or update data to database. Operation not allowed!", vbExclamation, AppMsg)
                WorkerThread.Resume()
                ' Leaving here skips MyBase.OnFormClosing, so the FormClosing event is not raised
                ' for this cancelled attempt.
                Exit Sub
            Else
                e.Cancel = False
            End If
            If IsProcess Then
                WorkerThread.Suspend()
                DR = MsgBox("The system is being process. Do you want to end this processing?", vbExclamation + vbYesNo + vbDefaultButton2, AppMsg)
                If DR = Windows.Forms.DialogResult.No Then
                    WorkerThread.Resume()
                    e.Cancel = True
                End If
            End If
        Catch ex As Exception
            ' Any error raised while checking is shown through Loading_Message, and the close then
            ' proceeds with e.Cancel as it was last set.
            Call Loading_Message(0, 9, ex.Message)
        End Try
        MyBase.OnFormClosing(e)
    End Sub

    Public Sub Form_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        MyIcon(Me)
        ' Pins the window to the top of the screen and trims 80 pixels from its height.
        Me.Top = 0
        Me.Height = Me.Height - 80
        C_TYPE.SelectedIndex = 0
        Select Case Operation
            Case IMP_EXP.Import 'Import
                FilterGroup.Visible = False
                TypeGroup.Visible = True
                ' TypeGroup takes over the place FilterGroup would have filled, since import shows
                ' only one of the two.
                TypeGroup.Location = FilterGroup.Location
                Select Case FormName
                    Case FORM_NAME.ItemImport
                        ' Each table is paired by position with the WHERE clause at the same
                        ' index, so both arrays must keep the same order. dorvolio_mt_ite_uom appears
                        ' twice, once keyed by default unit and once by unit id; the second is quoted,
                        ' so that Data fills a table of its own and keeps Data.Tables(i) beside Adapters(i).
                        Adapters = CustomModule.MySqlDataAdapter( _
                            { _
                                "dorvolio_mt_ite", _
                                "dorvolio_mt_ite_uom", _
                                "dorvolio_mt_acc_set", _
                                "`dorvolio_mt_ite_uom`", _
                                "dorvolio_mt_ite_ass", _
                                "dorvolio_mt_ite_pri", _
                                "dorvolio_mt_ite_pri_his", _
                                "dorvolio_mt_of_value" _
                            }, _
                            FormName.ToString, _
                            { _
                                "var_id = @var_id", _
                                "var_id = @var_id AND tin_def = @tin_def", _
                                "var_type = @var_type AND var_groupid = @var_groupid AND var_subgroupid = @var_subgroupid", _
                                "var_id = @var_id AND var_uomid = @var_uomid", _
                                "var_id = @var_id AND var_itemid = @var_itemid AND var_uomid_ass = @var_uomid_ass AND var_uomid = @var_uomid", _
                                "var_id = @var_id AND var_pricecode = @var_pricecode AND var_uomid = @var_uomid AND var_cur = @var_cur", _
                                "int_line = @int_line", _
                                "int_id = @int_id AND var_modid = @var_modid AND var_num = @var_num" _
                            }, Data)
                End Select
            Case IMP_EXP.Export 'Export
                ' Export keeps FilterGroup visible and hides TypeGroup, the reverse of import, and
                ' seeds both range boxes with "All".
                TypeGroup.Visible = False
                FromTextBox.Text = "All"
                RangeToBox.Text = "All"
        End Select
    End Sub

    ''' <summary>
    ''' One handler serves both buttons, and the sender tells them apart. Cancel goes through Close,
    ''' so the guards in OnFormClosing still apply.
    ''' </summary>
    Public Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click, btnOK.Click
        If sender Is btnOK Then
            Select Case Operation
                Case IMP_EXP.Import 'Import
                    Call Import()
                Case IMP_EXP.Export 'Export
                    Call Export()
            End Select
        Else
            Call Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Runs on both mouse press and release. When the selected row is "All", its check state is
    ''' copied to every other row. Otherwise "All" is checked only when every other row is checked.
    ''' </summary>
    Sub MyCheckedListBoxMouseUpAndDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles K_LIST.MouseUp, K_LIST.MouseDown
        Dim isAllChecked As Boolean
        Dim lastIndex As Integer
        Dim LB = TryCast(sender, CheckedListBox)
        lastIndex = LB.Items.Count - 1
        If LB.SelectedIndex = 0 Then
            ' Nothing happens unless row 0 holds the text "All", so lists without that entry are
            ' left alone.
            If LB.Items(0) = "All" Then
                isAllChecked = LB.GetItemChecked(0)
                If isAllChecked Then
                    For i = 1 To lastIndex
                        LB.SetItemChecked(i, True)
                    Next
                Else
                    For i = 1 To lastIndex
                        LB.SetItemChecked(i, False)
                    Next
                End If
            End If
        Else
            If LB.Items(0) = "All" Then
                Dim Count As Integer = LB.CheckedIndices.Count
                If LB.GetItemChecked(0) Then
                    ' Leaving out "All" itself means the count compares only real items. For
                    ' example, with All plus 4 items checked, Count becomes 4, which equals
                    ' lastIndex = 4.
                    Count -= 1
                End If
                ' For example, with All plus 4 items and only 3 of those items checked, Count is 3
                ' rather than 4, so All is cleared.
                If Count = lastIndex Then
                    LB.SetItemChecked(0, True)
                Else
                    LB.SetItemChecked(0, False)
                End If
            End If
        End If
    End Sub

End Class
