' Validates the AR_QUO form before saving and returns True to stop the save or False to let it
' continue. Header boxes are checked first against database tables, and the first failure returns
' at once, so later checks never run. The grid is then committed, and the line checks chosen by
' Type compare its rows with tables loaded into DataTables. The first offending cell becomes the
' current cell so the user lands on it. Types other than the two handled here skip the line
' checks.
Imports System.Windows.Forms
Imports CustomClass.CustomModule
Partial Public Class AR_QUO
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' True means a check failed and either focus was moved or a message was shown; False is
    ''' returned only after every check for the given Type passes.
    ''' </summary>
    Public Function Permission_Save(ByVal Type As String) As Boolean
        '/*IF NOT DEFAULT*/
        '/*LOOP EACH LINE*/
        If InvalidComboBox(C_TYPE, "Transaction Type") Then Return True
        ' The customer must exist with tin_inactive = 0; the condition array lists column,
        ' operator and value groups separated by AND.
        If InvalidTextBoxDatabase(T_CUS, New String() {"Customer"}, "dorvolio_mt_cus", "var_id", New Object() {"var_id", "=", T_CUS.Text.Trim, "AND", "tin_inactive", "=", 0}) Then Return True
        ' Second lookup on the same customer id that adds var_cur = T_CUR, so a customer whose
        ' stored currency differs from the form's fails; the failure is reported on T_CUS under
        ' the label Currency.
        If InvalidTextBoxDatabase(T_CUS, New String() {"Currency"}, "dorvolio_mt_cus", "var_id", New Object() {"var_id", "=", T_CUS.Text.Trim, "AND", "var_cur", "=", T_CUR.Text.Trim}) Then Return True
        If InvalidTextBoxDatabase(T_PRI_COD, New String() {"Price Code"}, "dorvolio_mt_pri_cod", "var_id", New Object() {"var_id", "=", T_PRI_COD.Text.Trim, "AND", "tin_inactive", "=", 0}) Then Return True
        ' The employee must be active and also have tin_rep = 1.
        If InvalidTextBoxDatabase(T_EMP, New String() {"Employee"}, "dorvolio_mt_emp", "var_id", New Object() {"var_id", "=", T_EMP.Text.Trim, "AND", "tin_inactive", "=", 0, "AND", "tin_rep", "=", 1}) Then Return True
        ' Extra employee test; when it returns True the box is focused and saving stops, with no
        ' message raised here.
        If MyCheckEmployee(T_EMP.Text.Trim) = True Then
            T_EMP.Focus()
            Return True
        End If
        ' Payment term is optional: a blank box skips the lookup, but any text must match an
        ' active term.
        If T_TERM.Text.Trim <> "" Then
            If InvalidTextBoxDatabase(T_TERM, New String() {"Payment Term"}, "dorvolio_mt_pmt_term", "var_id", New Object() {"var_id", "=", T_TERM.Text.Trim, "AND", "tin_inactive", "=", 0}) Then Return True
        End If
        ' Class is looked up only when SysClass holds for the entered text; otherwise any value
        ' passes.
        If SysClass(T_CLA.Text.Trim) Then
            If InvalidTextBoxDatabase(T_CLA, New String() {"Class"}, "dorvolio_mt_cla", "var_id", New Object() {"var_id", "=", T_CLA.Text.Trim, "AND", "tin_inactive", "=", 0}) Then Return True
        End If
        If T_SA.Text.Trim <> "" Then
            ' The ship-to row must belong to this customer (var_num = customer id, var_type
            ' MT-CUS) and match both the id held in TXT_HIDE(3) and the visible name, so a name
            ' that does not agree with the stored id fails.
            If InvalidTextBoxDatabase(T_SA, New String() {"Ship to Address"}, "dorvolio_mt_ship_addr", "var_id", New Object() {"var_num", "=", T_CUS.Text.Trim, "AND", "var_type", "=", "MT-CUS", "AND", "var_id", "=", TXT_HIDE(3).Text.Trim, "AND", "var_name", "=", T_SA.Text.Trim}) Then Return True
        End If
        If InvalidLineNumber(DGV, MyOperator.Larger) Then Return True
        ' Commits any cell still being edited so the values read below include the latest input;
        ' without it the edited cell would still hold its old value.
        DGV.EndEdit()
        ' Gives the grid focus so that setting CurrentCell on a failure shows the user the
        ' offending cell.
        DGV.Select()
        Dim C As DataGridViewCell
        ' Only these two Type strings get line checks; any other value falls through to Return
        ' False.
        Select Case Type
            Case "General Item Sale"
                '/*Item*/
                Dim _TABLE As DataTable = GetTable("dorvolio_mt_ite", "var_id", Nothing, New Object() {"tin_inactive", "=", 0, "AND", "tin_no_sal", "=", 0}, Nothing, Nothing)
                ' DataRowCollection.Find needs a primary key; keying on var_id lets each grid
                ' value be looked up directly, and Find returns Nothing for a missing id.
                _TABLE.PrimaryKey = New DataColumn() {_TABLE.Columns(0)}
                ' First non-new row whose Item Id is not among active items with tin_no_sal = 0
                ' yields its Item Id cell; C is Nothing when every row matches.
                C = DGV.Rows.Cast(Of DataGridViewRow).Where(Function(T2)
                                                                Return Not T2.IsNewRow AndAlso
                                                                    IsNothing(_TABLE.Rows.Find(T2.Cells("Item Id").Value))
                                                            End Function).Select(Function(T) T.Cells("Item Id")).FirstOrDefault()
                If Not IsNothing(C) Then
                    Loading_Message(MSG_TYPE.Warning, MSG_KEY.Invalid, "Item")
                    DGV.CurrentCell = C
                    Return True
                End If
                '/*Location*/
                _TABLE = GetTable("dorvolio_mt_loc", "var_id", Nothing, New Object() {"tin_inactive", "=", 0}, Nothing, Nothing)
                _TABLE.PrimaryKey = New DataColumn() {_TABLE.Columns(0)}
                ' Same pattern for Location Id against active locations.
                C = DGV.Rows.Cast(Of DataGridViewRow).Where(Function(T2)
                                                                Return Not T2.IsNewRow AndAlso
                                                                    IsNothing(_TABLE.Rows.Find(T2.Cells("Location Id").Value))
                                                            End Function).Select(Function(T) T.Cells("Location Id")).FirstOrDefault()
                If Not IsNothing(C) Then
                    Loading_Message(MSG_TYPE.Warning, MSG_KEY.Invalid, "Location")
                    DGV.CurrentCell = C
                    Return True
                End If
                '/*CLASS*/
                _TABLE = GetTable("dorvolio_mt_cla", "var_id", Nothing, New Object() {"tin_inactive", "=", 0}, Nothing, Nothing)
                _TABLE.PrimaryKey = New DataColumn() {_TABLE.Columns(0)}
                ' Class Id is checked only on rows where SysClass holds for its value; other rows
                ' pass whatever they contain.
                C = DGV.Rows.Cast(Of DataGridViewRow).Where(Function(T2)
                                                                Return Not T2.IsNewRow AndAlso SysClass(NullOK(T2.Cells("Class Id").Value)) AndAlso
                                                                    IsNothing(_TABLE.Rows.Find(T2.Cells("Class Id").Value))
                                                            End Function).Select(Function(T) T.Cells("Class Id")).FirstOrDefault()
                If Not IsNothing(C) Then
                    If SysClass(NullOK(C.Value)) Then
                        Loading_Message(MSG_TYPE.Warning, MSG_KEY.Invalid, "Class")
                        DGV.CurrentCell = C
                        Return True
                    End If
                End If
                '/*UOM*/
                _TABLE = GetTable("dorvolio_mt_ite_uom", "var_id, var_uomid", Nothing, Nothing, Nothing, Nothing)
                ' A two-column key makes Find match the (item, UOM) pair. For example, a row with
                ' Item Id A01 and Uom Id BOX fails unless that exact pair exists, even if BOX is
                ' listed for another item.
                _TABLE.PrimaryKey = New DataColumn() {_TABLE.Columns(0), _TABLE.Columns(1)}
                C = DGV.Rows.Cast(Of DataGridViewRow).Where(Function(T2)
                                                                Return Not T2.IsNewRow AndAlso
                                                                    IsNothing(_TABLE.Rows.Find(New String() {T2.Cells("Item Id").Value, T2.Cells("Uom Id").Value}))
                                                            End Function).Select(Function(T) T.Cells("Uom Id")).FirstOrDefault()
                If Not IsNothing(C) Then
                    Loading_Message(MSG_TYPE.Warning, MSG_KEY.Invalid, "Unit of Measure")
                    DGV.CurrentCell = C
                    Return True
                End If
                '/*QUANTITY*/
                _TABLE = GetTable("dorvolio_sys_config T1", "T1.var_id", Nothing, New Object() {"T1.var_id", "=", "ISSUE", "AND", "T1.var_name", "=", "FALSE"}, Nothing, Nothing)
                ' Quantity checks run only when the config table has a row with var_id ISSUE and
                ' var_name FALSE; with no such row they are skipped.
                If _TABLE.Rows.Count > 0 Then
                    _TABLE = GetTable("dorvolio_ar_quo_det T1", "T1.int_poline, T1.var_itemid, T1.var_locid, T1.var_uomid, T1.dou_orderqty, T1.dou_orderfoc", "T1.int_line", New Object() {"var_id", "=", T_ID.Text.Trim}, Nothing, Nothing)
                    _TABLE.PrimaryKey = New DataColumn() {_TABLE.Columns(0), _TABLE.Columns(1), _TABLE.Columns(2), _TABLE.Columns(3)}
                    ' Rows with a blank Item Id are left out here, in place of the IsNewRow test
                    ' used above.
                    Dim LST_DGV As List(Of DataGridViewRow) = (From DGV_LST As DataGridViewRow In DGV.Rows.Cast(Of DataGridViewRow)() Where DGV_LST.Cells("Item Id").Value <> "").ToList
                    ' Matches the first row where SysClass fails for item, location and UOM and
                    ' Order Qty plus Order FOC is above zero, for example qty 2 and FOC 0. Its
                    ' Order Qty cell becomes current and saving stops without a message.
                    C = LST_DGV.Where(Function(T2)
                                          Return (Not SysClass(NullOK(T2.Cells("Item Id").Value)) AndAlso
                                                      Not SysClass(NullOK(T2.Cells("Location Id").Value)) AndAlso
                                                      Not SysClass(NullOK(T2.Cells("Uom Id").Value)) AndAlso
                                                       T2.Cells("Order Qty").Value + T2.Cells("Order FOC").Value > 0)
                                      End Function).Select(Function(T) T.Cells("Order Qty")).FirstOrDefault()
                    If Not IsNothing(C) Then
                        DGV.CurrentCell = C
                        Return True
                    End If
                    ' Same row filter, but with both Order Qty and Order FOC at or below zero, for
                    ' example 0 and 0; the Order FOC cell is focused.
                    C = LST_DGV.Where(Function(T2)
                                          Return (Not SysClass(NullOK(T2.Cells("Item Id").Value)) AndAlso
                                                      Not SysClass(NullOK(T2.Cells("Location Id").Value)) AndAlso
                                                      Not SysClass(NullOK(T2.Cells("Uom Id").Value)) AndAlso
                                                       T2.Cells("Order Qty").Value <= 0 AndAlso
                                                      T2.Cells("Order FOC").Value <= 0)
                                      End Function).Select(Function(T) T.Cells("Order FOC")).FirstOrDefault()
                    If Not IsNothing(C) Then
                        DGV.CurrentCell = C
                        Return True
                    End If
                End If
            ' For account lines, each non-new row's Account Id must be an active account.
            Case "Apply to GL Account"
                '/*Account*/
                Dim _TABLE As DataTable
                With Me
                    _TABLE = GetTable("dorvolio_mt_acc", "var_id", Nothing, New Object() {"tin_inactive", "=", 0}, Nothing, Nothing)
                    _TABLE.PrimaryKey = New DataColumn() {_TABLE.Columns(0)}
                    C = .DGV.Rows.Cast(Of DataGridViewRow).Where(Function(T2)
                                                                     Return Not T2.IsNewRow AndAlso
                                                                         IsNothing(_TABLE.Rows.Find(T2.Cells("Account Id").Value))
                                                                 End Function).Select(Function(T) T.Cells("Account Id")).FirstOrDefault()
                    If Not IsNothing(C) Then
                        Loading_Message(MSG_TYPE.Warning, MSG_KEY.Invalid, "Account")
                        .DGV.CurrentCell = C
                        Return True
                    End If
                    '/*CLASS*/
                    _TABLE = GetTable("dorvolio_mt_cla", "var_id", Nothing, New Object() {"tin_inactive", "=", 0}, Nothing, Nothing)
                    _TABLE.PrimaryKey = New DataColumn() {_TABLE.Columns(0)}
                    ' Same conditional Class Id check as in the item case.
                    C = .DGV.Rows.Cast(Of DataGridViewRow).Where(Function(T2)
                                                                     Return Not T2.IsNewRow AndAlso SysClass(NullOK(T2.Cells("Class Id").Value)) AndAlso
                                                                         IsNothing(_TABLE.Rows.Find(T2.Cells("Class Id").Value))
                                                                 End Function).Select(Function(T) T.Cells("Class Id")).FirstOrDefault()
                    If Not IsNothing(C) Then
                        Loading_Message(MSG_TYPE.Warning, MSG_KEY.Invalid, "Class")
                        .DGV.CurrentCell = C
                        Return True
                    End If
                    ' Flags a row where SysClass holds for the account cell but not for its Description,
                    ' and shows the "required" message on the account cell.
                    C = .DGV.Rows.Cast(Of DataGridViewRow).Where(Function(T2)
                                                                     Return Not T2.IsNewRow AndAlso SysClass(NullOK(T2.Cells("Account Id").Value)) AndAlso
                                                                        Not SysClass(NullOK(T2.Cells("Description").Value))
                                                                 End Function).Select(Function(T) T.Cells("Account Id")).FirstOrDefault()
                    If Not IsNothing(C) Then
                        ' This message carries no field name; the focused Account Id cell shows
                        ' which row it refers to.
                        Loading_Message(MSG_TYPE.Warning, MSG_KEY.Required)
                        .DGV.CurrentCell = C
                        Return True
                    End If

                End With
        End Select
        ' Reached only when no check above returned, meaning every check for this Type passed.
        Return False
    End Function
End Class
