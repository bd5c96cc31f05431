' Event handlers and helpers for a report's criteria panel. Control events copy each edited value
' into the per-report criteria store (OMyTable or O1MyTable). The store is indexed by the selected
' tree node's flat position from MySelectedIndex and by the control's row in ControlPanel.
' MyParamValue reads the report's dialog definition rows and gathers the live control values into
' an ArrayList in int_line order. It finds controls through name prefixes such as C_, D_, TO_D_,
' T_, TO_T_, KL_ and K_. MyButtonClick1 reads fixed-name barcode controls, runs a stored procedure
' and prints.
Imports CustomClass.CustomModule
Imports System.Windows.Forms
Imports System.Data
Imports System.Data.Sql
Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine
Imports MySql.Data.MySqlClient
Imports CrystalDecisions.Shared
Partial Public Class RPT_CTRL
    Inherits System.Windows.Forms.Form

    '1 For Interger And Double
    Public Sub MyInputDount(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Try
            CustomClass.CustomModule.DoubleInput(e, CType(sender, TextBox))
        Catch ex As Exception
            ' Any failure is shown to the user as a system error message instead of being raised
            ' to the caller.
            Loading_Message(MSG_TYPE.ERROR_MSG, MSG_KEY.SYSTEM_ERROR, New String() {ex.Message})
            Exit Sub
        End Try
    End Sub


    ''' <summary>
    ''' Builds the report parameter list for dialog P1, adding one or more values per definition row
    ''' in int_line order, so callers must read the values by position. Any exception, such as a
    ''' missing control making TryCast return Nothing and the next .Text access fail, makes the
    ''' whole result Nothing.
    ''' </summary>
    Public Function MyParamValue(ByVal P1 As String) As ArrayList
        Try
            Dim ObjTable As DataTable
            Dim ObjRow As DataRow
            Dim ObjList As New ArrayList
            Dim P As String()
            Dim HasAll As Boolean
            Dim LineNo As Integer
            Dim HasTo As Boolean

            ObjTable = GetTable("dorvolio_sys_dialog_con", _
                                "var_name, var_value, tin_to, tin_all, int_line", "int_line", _
                                New Object() {"var_id", "=", P1}, Nothing, Nothing)
            For Each ObjRow In ObjTable.Rows
                ' The prefix before "_" picks the control kind, and P(1) with spaces removed gives
                ' the name suffix, e.g. "T_Item Group" looks up "T_ItemGroup".
                P = ObjRow("var_name").ToString.Split("_")
                LineNo = ObjRow("int_line")
                HasTo = ObjRow("tin_to")
                HasAll = ObjRow("tin_all")
                Select Case P(0)
                    Case "D"
                        ObjList.Add(TryCast(ControlPanel.Controls("C_" + P(1).Replace(" ", "")), ComboBox).Text.Trim)
                        ' A date row always adds three values (range text, from date, to date),
                        ' whatever range is chosen.
                        ObjList.Add(TryCast(ControlPanel.Controls("D_" + P(1).Replace(" ", "")), DateTimePicker).Value)
                        ObjList.Add(TryCast(ControlPanel.Controls("TO_D_" + P(1).Replace(" ", "")), DateTimePicker).Value)
                    Case "C"
                        ObjList.Add(TryCast(ControlPanel.Controls("C_" + P(1).Replace(" ", "")), ComboBox).Text.Trim)
                    Case "T"
                        ObjList.Add(TryCast(ControlPanel.Controls("T_" + P(1).Replace(" ", "")), TextBox).Text.Trim)
                        If HasTo Then
                            ObjList.Add(TryCast(ControlPanel.Controls("TO_T_" + P(1).Replace(" ", "")), TextBox).Text.Trim)
                        End If
                    Case "KL"
                        Dim CKL As CheckedListBox = TryCast(ControlPanel.Controls("KL_" + P(1).Replace(" ", "")), CheckedListBox)
                        ' Adds one "0" or "1" per item, skipping the "All" entry, so 5 items with
                        ' "All" give 4 values.
                        For k As Integer = 0 To CKL.Items.Count - 1
                            If CKL.Items.Item(k) <> "All" Then
                                ObjList.Add(Convert.ToInt32(CKL.GetItemChecked(k)).ToString())
                            End If
                        Next
                    Case "K"
                        ' Checked state becomes "1" or "0" as text.
                        ObjList.Add(Convert.ToInt32(TryCast(ControlPanel.Controls("K_" + P(1).Replace(" ", "")), CheckBox).Checked).ToString())
                    Case "MP"
                        ' The combo text is parsed as a date; text that doesn't parse throws, and
                        ' the whole list becomes Nothing.
                        ObjList.Add(Convert.ToDateTime(TryCast(ControlPanel.Controls("C_" + P(1).Replace(" ", "")), ComboBox).Text.Trim))
                    Case "OPT"
                        Dim S As String
                        S = ""
                        ' Option rows for P(1) are folded into one string of "name:value" or
                        ' "name:from:to" parts, e.g. rows A=5 and B=x without HasTo give
                        ' "A:5;B:x". Rows of any other var_type add nothing.
                        Dim OptTbl As DataTable = GetProcedure("DORVOLIO_PRO_DIALOG_REP_OPT_CRI", "P1", P(1)).Tables(0)
                        For Each OptRw As DataRow In OptTbl.Rows
                            Select Case OptRw("var_type")
                                Case "LIST", "PARENT LIST", "TEXT", "NUMBER"
                                    ' ";" goes before every handled row except the first.
                                    If S <> "" Then
                                        S += ";"
                                    End If
                                    S &= OptRw("var_name") & ":" & TryCast(ControlPanel.Controls.Item("T_" & OptRw("int_id")), TextBox).Text.Trim
                                    ' HasTo comes from the outer dialog row, so it applies to
                                    ' every option row alike.
                                    If HasTo Then
                                        S += ":" & TryCast(ControlPanel.Controls.Item("TO_T_" & OptRw("int_id")), TextBox).Text.Trim
                                    End If
                            End Select
                        Next OptRw
                        ObjList.Add(S)
                    Case Else

                End Select
            Next ObjRow
            Return ObjList
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
    '================================================ TreeView ================================================'
    Public Sub MyFindNode(ByVal tNode As TreeNode, ByVal Key As String)
        ' Depth-first search below tNode; the start node itself is never compared. Exit For only
        ' ends the current level, so a match in a later sibling can replace one already selected
        ' deeper in an earlier sibling.
        Dim tNode2 As TreeNode
        For Each tNode2 In tNode.Nodes
            If tNode2.Name = Key Then
                T_TREE.SelectedNode = tNode2
                Exit For
            Else
                Call MyFindNode(tNode2, Key)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Counts only the direct children of each root, e.g. roots with 3 and 2 children give 5;
    ''' grandchildren are not counted.
    ''' </summary>
    Public Function MyTotalIndex() As Integer
        Dim S As Integer = 0
        For Each tNode As TreeNode In T_TREE.Nodes
            S += tNode.GetNodeCount(False)
        Next
        Return S
    End Function

    ''' <summary>
    ''' Flat position of the selected node among all roots' children. Worked example: the parent is
    ''' root 1, root 0 has 3 children and the selected node is child 2, giving 3 + 2 = 5. A selected
    ''' root has no Parent, so this throws, and every handler using it needs a second-level
    ''' selection.
    ''' </summary>
    Public Function MySelectedIndex() As Integer
        Dim S As Integer = 0
        For i As Integer = 0 To T_TREE.SelectedNode.Parent.Index - 1
            S += T_TREE.Nodes(i).GetNodeCount(False)
        Next
        Return S + T_TREE.SelectedNode.Index
    End Function
    '================================================ CheckedBoxList ================================================'
    Public Function CheckedBoxListHieght(ByVal P1 As CheckedListBox) As Integer
        Dim S As Integer = 0
        Dim K As Integer
        For i As Integer = 0 To P1.Items.Count - 1
            S += P1.GetItemHeight(i)
            If i = 0 Then
                K = S
            End If
        Next
        Return S + K
    End Function
    ''' <summary>
    ''' Keeps the "All" entry at index 0 in step with the others. When "All" itself is selected, its
    ''' state is copied to every other item. Otherwise "All" is recomputed from how many other items
    ''' are checked.
    ''' </summary>
    Public Sub MyCheckedListBoxMouseUpAndDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim ChkBxLst As CheckedListBox = TryCast(sender, CheckedListBox)
        Dim LS As Integer = ChkBxLst.Items.Count - 1
        Dim SelectedState As Boolean
        If ChkBxLst.SelectedIndex = 0 Then ' Checked by MouseUp Event 
            If ChkBxLst.Items(0) = "All" Then
                SelectedState = ChkBxLst.GetItemChecked(0)
                If SelectedState Then
                    For i As Integer = 1 To LS
                        ChkBxLst.SetItemChecked(i, True)
                    Next
                Else
                    For i As Integer = 1 To LS
                        ChkBxLst.SetItemChecked(i, False)
                    Next
                End If
            End If
        Else 'Checked By MouseDown Event 
            If ChkBxLst.Items(0) = "All" Then
                Dim CheckedOthers As Integer
                ' CheckedIndices includes "All" when it is checked, so it is taken back out to
                ' count only the real items.
                CheckedOthers = ChkBxLst.CheckedIndices.Count
                If ChkBxLst.GetItemChecked(0) Then
                    CheckedOthers -= 1
                End If
                ' "All" is checked only when every other item is, e.g. 5 items with 4 others
                ' checked gives CheckedOthers 4 = LS 4.
                If CheckedOthers = LS Then
                    ChkBxLst.SetItemChecked(0, True)
                Else
                    ChkBxLst.SetItemChecked(0, False)
                End If
            End If
        End If
        ' The CheckedIndices collection itself, not a copy of the indices, is stored as the row's
        ' value.
        OMyTable(MySelectedIndex()).Data(ControlPanel.GetRow(ChkBxLst)).Value = ChkBxLst.CheckedIndices
    End Sub
    '================================ Control Panel Control(Value Changed) ================================================'
    Public Sub MyDatesRangeSelectionChanged(ByVal sender As Object, ByVal e As EventArgs)
        ' Get ComboBox , From Displayed Date And Too Displayed Date Control 
        Dim aCombo As ComboBox = TryCast(sender, ComboBox)
        ' Fixed control names are used. When there is no "to" picker, the "from" picker stands in
        ' for both ends of the range.
        Dim aFrom_Date As DateTimePicker = TryCast(ControlPanel.Controls("D_Dates"), DateTimePicker)
        Dim aTo_Date As DateTimePicker = TryCast(ControlPanel.Controls("TO_D_Dates"), DateTimePicker)
        ' Only "Range" lets the user set the dates, as a restored "Range" does in MyInitializeCriteria.
        EnableCtrl(aCombo.Text.Trim = "Range", aFrom_Date, If(IsNothing(aTo_Date), aFrom_Date, aTo_Date))
        'Change value DateTime Picker 
        LoadSysDateRange(aCombo, aFrom_Date, If(IsNothing(aTo_Date), aFrom_Date, aTo_Date))
        'Change The Dataset Value 
        With OMyTable(MySelectedIndex).Data(ControlPanel.GetRow(aCombo))
            ' Index, start and end are stored together; without a "to" picker the end falls back
            ' to the start date.
            .Value = aCombo.SelectedIndex
            .F2 = aFrom_Date.Value
            .F3 = If(IsNothing(aTo_Date), aFrom_Date.Value, aTo_Date.Value)
        End With
    End Sub
    ''' <summary>
    ''' Stores the selected index, not the text; MyComboBoxTextChanged stores text instead.
    ''' </summary>
    Public Sub MyComboBoxSelectionChanged(ByVal sender As Object, ByVal e As EventArgs)
        With TryCast(sender, ComboBox)
            OMyTable(MySelectedIndex).Data(ControlPanel.GetRow(TryCast(sender, ComboBox))).Value = .SelectedIndex
        End With
    End Sub
    'Level1
    Public Sub MyComboBoxSelectionChanged1(ByVal sender As Object, ByVal e As EventArgs)
        ' The Focused check keeps only user-driven changes, so values set from code while loading
        ' are not written back. Levels 1 to 3 write fixed slots 0 to 2 of O1MyTable, and
        ' MyCheckBoxCheckChanged writes slot 3.
        If sender.Focused Then
            With TryCast(sender, ComboBox)
                O1MyTable(MySelectedIndex).Data(0).Value = .SelectedIndex
            End With
        End If

    End Sub
    'Level2
    Public Sub MyComboBoxSelectionChanged2(ByVal sender As Object, ByVal e As EventArgs)
        If sender.Focused Then
            With TryCast(sender, ComboBox)
                O1MyTable(MySelectedIndex).Data(1).Value = .SelectedIndex
            End With
        End If

    End Sub
    'Level3
    Public Sub MyComboBoxSelectionChanged3(ByVal sender As Object, ByVal e As EventArgs)
        If sender.Focused Then
            With TryCast(sender, ComboBox)
                O1MyTable(MySelectedIndex).Data(2).Value = .SelectedIndex
            End With
        End If
    End Sub

    Public Sub MyCheckBoxCheckChanged(ByVal sender As Object, ByVal e As EventArgs)
        If sender.Focused Then
            With TryCast(sender, CheckBox)
                O1MyTable(MySelectedIndex).Data(3).Value = .Checked
            End With
        End If
    End Sub
    Public Sub MyComboBoxTextChanged(ByVal sender As Object, ByVal e As EventArgs)
        With TryCast(sender, ComboBox)
            ' Trimmed text is stored, so typed values not in the list are kept too.
            OMyTable(MySelectedIndex).Data(ControlPanel.GetRow(TryCast(sender, ComboBox))).Value = .Text.Trim
        End With
    End Sub
    Public Sub MyCheckBoxCheckedChange(ByVal sender As Object, ByVal e As EventArgs)
        ' As with the level handlers, only changes made while the box has focus are recorded.
        If sender.Focused Then
            With TryCast(sender, CheckBox)
                OMyTable(MySelectedIndex).Data(ControlPanel.GetRow(TryCast(sender, CheckBox))).Value = .Checked
            End With
        End If
    End Sub
    Public Sub MyDateTimePickerValueChanged_From(ByVal sender As Object, ByVal e As EventArgs)
        With TryCast(sender, DateTimePicker)
            ' The start date goes to F2, the same slot MyDatesRangeSelectionChanged fills.
            OMyTable(MySelectedIndex).Data(ControlPanel.GetRow(TryCast(sender, DateTimePicker))).F2 = .Value
        End With
    End Sub
    Public Sub MyDateTimePickerValueChanged_To(ByVal sender As Object, ByVal e As EventArgs)
        With TryCast(sender, DateTimePicker)
            ' The end date goes to F3, matching the range handler.
            OMyTable(MySelectedIndex).Data(ControlPanel.GetRow(TryCast(sender, DateTimePicker))).F3 = .Value
        End With
    End Sub

    ''' <summary>
    ''' Prints barcode labels from fixed-name controls. The copy count is checked first, then the
    ''' print dialog is shown. On OK, the procedure runs with the criteria and the print routine for
    ''' the format chosen in C_NAME is called. Formats other than FORMAT_02 and FORMAT_04 do
    ''' nothing.
    ''' </summary>
    Public Sub MyButtonClick1(ByVal sender As Object, ByVal e As EventArgs)
        Try
            Dim IGID As String = TryCast(ControlPanel.Controls("T_ITEMGROUP"), TextBox).Text.Trim
            Dim IGIDTO As String = TryCast(ControlPanel.Controls("TO_T_ITEMGROUP"), TextBox).Text.Trim
            Dim IID As String = TryCast(ControlPanel.Controls("T_ITEM"), TextBox).Text.Trim
            Dim IIDTO As String = TryCast(ControlPanel.Controls("TO_T_ITEM"), TextBox).Text.Trim
            Dim GType As String = TryCast(ControlPanel.Controls("C_GENERATEBY"), ComboBox).Text.Trim
            ' Storing the result in an Integer rounds it, so "0.4" becomes 0 and is rejected by
            ' the check below.
            Dim NOC As Integer = ToDouble(TryCast(ControlPanel.Controls("T_NUMBEROFPRINT"), TextBox).Text.Trim(), 0)
            Dim SP As Boolean = TryCast(ControlPanel.Controls("K_SHOWPRICE"), CheckBox).Checked
            Dim PC As String = TryCast(ControlPanel.Controls("T_PRICECODE"), TextBox).Text.Trim
            ' The format key comes from C_NAME's selected value, not its display text.
            Dim Ptype As String = C_NAME.SelectedValue.ToString

            If NOC <= 0 Then
                MsgBox("Invalid Number Of Copies!", MsgBoxStyle.Exclamation)
                Exit Sub
            End If
            Dim prt As New PrintDialog
            Select Case Ptype
                Case "FORMAT_02"
                    If prt.ShowDialog() = Windows.Forms.DialogResult.OK Then
                        ' The procedure runs only after a printer is confirmed, so cancelling the
                        ' dialog skips both the data step and printing.
                        ExecuteProcedue("DORVOLIO_PRO_REP_RPT_M003D009", _
                                        "IGID", IGID, _
                                        "IIG_TO", IGIDTO, _
                                        "IID", IID, _
                                        "IID_TO", IIDTO, _
                                        "GType", GType, _
                                        "NOC", NOC, _
                                        "SP", SP, _
                                        "PC", PC, _
                                        "PType", Ptype)

                        ' The printer chosen in the dialog is passed on, along with the
                        ' generate-by text and the show-price flag.
                        PrintBarcode_F2(GType, prt.PrinterSettings.PrinterName, SP)
                    End If

                Case "FORMAT_04"
                    If prt.ShowDialog() = Windows.Forms.DialogResult.OK Then
                        ' Same procedure call and parameters as FORMAT_02; only the print routine
                        ' that follows differs.
                        ExecuteProcedue("DORVOLIO_PRO_REP_RPT_M003D009", _
                                        "IGID", IGID, _
                                        "IIG_TO", IGIDTO, _
                                        "IID", IID, _
                                        "IID_TO", IIDTO, _
                                        "GType", GType, _
                                        "NOC", NOC, _
                                        "SP", SP, _
                                        "PC", PC, _
                                        "PType", Ptype)
                        PrintBarcode_F4(GType, prt.PrinterSettings.PrinterName, SP)
                    End If
            End Select


        Catch ex As Exception
            ' Errors from any step, including missing controls, are reported as a system error and
            ' stop the print.
            Loading_Message(MSG_TYPE.ERROR_MSG, MSG_KEY.SYSTEM_ERROR, New String() {ex.Message})
            Exit Sub
        End Try
    End Sub

End Class
