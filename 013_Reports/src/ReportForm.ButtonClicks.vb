' Handles clicks on the lookup buttons of the report parameter panel. The button's name is used to
' find its companion textboxes and to pick a dialog stored procedure and its parameters. After the
' user confirms a row in the dialog, the chosen code and name go back into the textboxes. They are
' also mirrored into the MyField of the currently selected table, in the grid row that holds the
' textbox. Buttons come in pairs, "B_x" for the lower bound and "TO_B_x" for the upper bound, and
' both share one lookup.
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Collections.Generic
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared

Partial Public Class RPT_CTRL
    Inherits System.Windows.Forms.Form

#Region " Methods "

#Region " Buttons "

#Region " Button Clicks "

    ''' <summary>
    ''' Shared click handler for every lookup button. It relies on the naming convention B_/TO_B_
    ''' for buttons, T_/TO_T_ for code textboxes and T_N_/TO_T_N_ for name textboxes, all inside
    ''' ControlPanel.
    ''' </summary>
    Public Sub MyButtonClick(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            ' If the sender is not a Button this is Nothing, and the next line throws; the Catch
            ' block then reports the error.
            Dim _myButton As Button = TryCast(sender, Button)
            ' Replace changes every "B_", so "B_VENDOR" gives "T_VENDOR" and "TO_B_VENDOR" gives
            ' "TO_T_VENDOR". For an upper-bound button this box is therefore the upper-bound
            ' textbox itself. A missing control name yields Nothing.
            Dim _myTextBox As TextBox = TryCast(ControlPanel.Controls(_myButton.Name.Replace("B_", "T_")), TextBox)
            ' Both buttons of a pair resolve to the same upper-bound box. "TO_B_VENDOR" becomes
            ' "B_VENDOR" and then "TO_T_VENDOR", while "B_VENDOR" skips the first Replace and also
            ' ends as "TO_T_VENDOR".
            Dim _myTO_TextBox As TextBox = TryCast(ControlPanel.Controls(_myButton.Name.Replace("TO_B_", "B_").Replace("B_", "TO_T_")), TextBox)
            ' "B_VENDOR" gives "T_N_VENDOR" and "TO_B_VENDOR" gives "TO_T_N_VENDOR", so this is
            ' the name box on the clicked button's own side.
            Dim _myTextBoxN As TextBox = TryCast(ControlPanel.Controls(_myButton.Name.Replace("B_", "T_N_")), TextBox)
            ' Same two-step rename as the code box above, ending at "TO_T_N_VENDOR" for either
            ' button of the pair.
            Dim _myTO_TextBoxN As TextBox = TryCast(ControlPanel.Controls(_myButton.Name.Replace("TO_B_", "B_").Replace("B_", "TO_T_N_")), TextBox)
            Dim _myDIALOG As New CustomClass.DIALOG
            With _myDIALOG
                ' Matching is on the upper-cased button name, so every Case label must be written
                ' in upper case, including the dotted "B_ADV.CLEARANCENO".
                Select Case _myButton.Name.ToUpper
                    ' Master-data lookups pass the current textbox text as the first parameter and
                    ' the literal "TRUE" as the second.
                    Case "B_CURRENCY", "TO_B_CURRENCY"
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CUR"
                        .Pro_Param.Add(_myTextBox.Text.Trim)
                        .Pro_Param.Add("TRUE")
                    Case "B_PRICECODE", "TO_B_PRICECODE"
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_PRI_COD"
                        .Pro_Param.Add(_myTextBox.Text.Trim)
                        .Pro_Param.Add("TRUE")
                    Case "B_PAYMENTMETHOD", "TO_B_PAYMENTMETHOD"
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_PMT_METH"
                        .Pro_Param.Add(_myTextBox.Text.Trim)
                        .Pro_Param.Add("TRUE")
                    Case "B_TERM", "TO_B_TERM"
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_PMT_TERM"
                        .Pro_Param.Add(_myTextBox.Text.Trim)
                        .Pro_Param.Add("TRUE")
                    ' Uses the same procedure as B_PAYMENTMETHOD, so either button name opens the
                    ' same lookup.
                    Case "B_PMT_METH", "TO_B_PMT_METH"
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_PMT_METH"
                        .Pro_Param.Add(_myTextBox.Text.Trim)
                        .Pro_Param.Add("TRUE")
                    Case "B_VENDORGROUP", "TO_B_VENDORGROUP"
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_VEN_GRO"
                        .Pro_Param.Add(_myTextBox.Text.Trim)
                        .Pro_Param.Add("TRUE")
                    Case "B_VENDOR", "TO_B_VENDOR"
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_VEN"
                        .Pro_Param.Add(_myTextBox.Text.Trim)
                        .Pro_Param.Add("TRUE")
                    Case "B_CUSTOMERGROUP", "TO_B_CUSTOMERGROUP"
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CUS_GRO"
                        .Pro_Param.Add(_myTextBox.Text.Trim)
                        .Pro_Param.Add("TRUE")
                    Case "B_CUSTOMER", "TO_B_CUSTOMER"
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CUS"
                        .Pro_Param.Add(_myTextBox.Text.Trim)
                        .Pro_Param.Add("TRUE")
                    Case "B_CUSTOMERZONE", "TO_B_CUSTOMERZONE"
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CUS_ZONE"
                        .Pro_Param.Add(_myTextBox.Text.Trim)
                        .Pro_Param.Add("TRUE")
                    Case "B_EMPLOYEEGROUP", "TO_B_EMPLOYEEGROUP"
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_EMP_GRO"
                        .Pro_Param.Add(_myTextBox.Text.Trim)
                        .Pro_Param.Add("TRUE")
                    Case "B_EMPLOYEE", "TO_B_EMPLOYEE"
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_EMP"
                        .Pro_Param.Add(_myTextBox.Text.Trim)
                        .Pro_Param.Add("TRUE")

                    Case "B_ITEMGROUP", "TO_B_ITEMGROUP"
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ITE_GRO"
                        .Pro_Param.Add(_myTextBox.Text.Trim)
                        .Pro_Param.Add("TRUE")
                    Case "B_ITEM", "TO_B_ITEM"
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ITE"
                        .Pro_Param.Add(_myTextBox.Text.Trim)
                        .Pro_Param.Add("TRUE")
                    Case "B_ASSETGROUP", "TO_B_ASSETGROUP"
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ITE_GRO_FA"
                        .Pro_Param.Add(_myTextBox.Text.Trim)
                        .Pro_Param.Add("TRUE")
                    Case "B_ASSET", "TO_B_ASSET"
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ITE_FA"
                        .Pro_Param.Add(_myTextBox.Text.Trim)
                        .Pro_Param.Add("TRUE")

                    ' Three location button pairs share one lookup. Each still fills its own
                    ' textboxes, because those are derived from the button name and not from this
                    ' Case.
                    Case "B_LOCATION", "TO_B_LOCATION" _
                            , "B_FROMLOCATION", "TO_B_FROMLOCATION" _
                            , "B_TOLOCATION", "TO_B_TOLOCATION"
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_LOC"
                        .Pro_Param.Add(_myTextBox.Text.Trim)
                        .Pro_Param.Add("TRUE")
                    Case "B_CLASS", "TO_B_CLASS"
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CLA"
                        .Pro_Param.Add(_myTextBox.Text.Trim)
                        .Pro_Param.Add("TRUE")
                    ' Five account button pairs share the account lookup in the same way.
                    Case "B_ACCOUNT", "TO_B_ACCOUNT" _
                            , "B_CASHACCOUNT", "TO_B_CASHACCOUNT" _
                            , "B_PAYABLEACCOUNT", "TO_B_PAYABLEACCOUNT" _
                            , "B_RECEIVABLEACCOUNT", "TO_B_RECEIVABLEACCOUNT" _
                            , "B_ADVANCEACCOUNT", "TO_B_ADVANCEACCOUNT"
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC"
                        .Pro_Param.Add(_myTextBox.Text.Trim)
                        .Pro_Param.Add("TRUE")

                    ' Document-number lookups pass only the current text, with no second
                    ' parameter.
                    Case "B_PURCHASENUMBER", "TO_B_PURCHASENUMBER"
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_AP_IN"
                        .Pro_Param.Add(_myTextBox.Text.Trim)
                    Case "B_PAYMENTNUMBER", "TO_B_PAYMENTNUMBER"
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_AP_PY"
                        .Pro_Param.Add(_myTextBox.Text.Trim)
                    Case "B_SALESNUMBER", "TO_B_SALESNUMBER"
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_AR_IN"
                        .Pro_Param.Add(_myTextBox.Text.Trim)
                    Case "B_SHIPMENTNUMBER", "TO_B_SHIPMENTNUMBER"
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_AR_SM"
                        .Pro_Param.Add(_myTextBox.Text.Trim)
                    Case "B_RECEIPTNUMBER", "TO_B_RECEIPTNUMBER"
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_AR_PY"
                        .Pro_Param.Add(_myTextBox.Text.Trim)
                    Case "B_RECEIVEREFUNDNUMBER", "TO_B_RECEIVEREFUNDNUMBER"
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_AP_RF"
                        .Pro_Param.Add(_myTextBox.Text.Trim)
                    Case "B_PAYREFUNDNUMBER", "TO_B_PAYREFUNDNUMBER"
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_AR_RF"
                        .Pro_Param.Add(_myTextBox.Text.Trim)

                    Case "B_CASHADVANCENO", "TO_B_CASHADVANCENO"
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_CB_CAR"
                        .Pro_Param.Add(_myTextBox.Text.Trim)
                    Case "B_ADV.CLEARANCENO", "TO_B_ADV.CLEARANCENO"
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_CB_CAC"
                        .Pro_Param.Add(_myTextBox.Text.Trim)

                    Case "B_JOBNO", "TO_B_JOBNO"
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_JC_JOB"
                        .Pro_Param.Add(_myTextBox.Text.Trim)
                    Case "B_JOBTASKNO", "TO_B_JOBTASKNO"
                        ' Task lookup is also filtered by the job number. "B_JOBTASKNO" maps to
                        ' "T_JOBNO" and "TO_B_JOBTASKNO" to "TO_T_JOBNO", so each side uses its
                        ' own job box. If that textbox does not exist, reading .Text throws and
                        ' the Catch block reports it.
                        Dim _myTextBoxJ_T As TextBox = TryCast(ControlPanel.Controls(_myButton.Name.Replace("B_JOBTASKNO", "T_JOBNO")), TextBox)
                        .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_JC_TASK"
                        .Pro_Param.Add(_myTextBox.Text.Trim)
                        .Pro_Param.Add(_myTextBoxJ_T.Text.Trim)

                    ' Card lookup passes "FALSE" as its second parameter instead of "TRUE".
                    Case "B_CARD", "TO_B_CARD"
                        .Pro_ProcedureName = "POS_PRO_DIALOG_CARD"
                        .Pro_Param.Add(_myTextBox.Text.Trim)
                        .Pro_Param.Add("FALSE")
                    Case "B_TRANSACTIONID", "TO_B_TRANSACTIONID"
                        .Pro_ProcedureName = "POS_PRO_DIALOG_CARD_TRAN"
                        .Pro_Param.Add(_myTextBox.Text.Trim)

                    ' Only buttons tagged "OPT" are configured here. Any other unmatched button
                    ' reaches ShowDialog with no procedure name or parameters set by this method.
                    Case Else
                        If _myButton.Tag = "OPT" Then
                            Dim _ColumnId As Integer = CustomClass.CustomModule.ToDouble(_myButton.Name.Replace("TO_B_", "").Replace("B_", ""), 0)
                            Dim _RowType As String = ""
                            Dim _myDT As DataTable
                            ' Reads var_par_type, coalesced to an empty string, from the option
                            ' table. The condition array reads as column, operator, value entries
                            ' joined by AND: var_type = "PARENT LIST" and int_id = the column id.
                            _myDT = CustomClass.CustomModule.GetTable( _
                                                                        "dorvolio_mt_of T1" _
                                                                        , "COALESCE(T1.var_par_type,'')" _
                                                                        , Nothing _
                                                                        , New Object() { _
                                                                            "T1.var_type" _
                                                                            , "=" _
                                                                            , "PARENT LIST" _
                                                                            , "AND" _
                                                                            , "T1.int_id" _
                                                                            , "=" _
                                                                            , _ColumnId _
                                                                        } _
                                                                        , Nothing _
                                                                        , Nothing _
                                                                    )
                            ' With no matching row, _RowType stays "" and the Case Else
                            ' option-value lookup is used.
                            If _myDT.Rows.Count > 0 Then
                                _RowType = _myDT(0)(0)
                            End If
                            ' A parent type of ITEM, CUSTOMER, EMPLOYEE or VENDOR reuses the
                            ' matching master lookup. Any other value sends the column id as the
                            ' second parameter, so the option-value procedure knows which column's
                            ' values to list.
                            Select Case _RowType
                                Case "ITEM"
                                    .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ITE"
                                    .Pro_Param.Add(_myTextBox.Text.Trim)
                                    .Pro_Param.Add("TRUE")
                                Case "CUSTOMER"
                                    .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CUS"
                                    .Pro_Param.Add(_myTextBox.Text.Trim)
                                    .Pro_Param.Add("TRUE")
                                Case "EMPLOYEE"
                                    .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_EMP"
                                    .Pro_Param.Add(_myTextBox.Text.Trim)
                                    .Pro_Param.Add("TRUE")
                                Case "VENDOR"
                                    .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_VEN"
                                    .Pro_Param.Add(_myTextBox.Text.Trim)
                                    .Pro_Param.Add("TRUE")
                                Case Else
                                    .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_OPT_VAL"
                                    .Pro_Param.Add(_myTextBox.Text.Trim)
                                    .Pro_Param.Add(_ColumnId)
                            End Select
                        End If
                End Select
                ' Set on every path, after the procedure and parameters are chosen and before the
                ' dialog is shown.
                .Pro_AllStatus = True
                ' Only an OK result writes anything back; cancelling leaves the textboxes and the
                ' field unchanged.
                If .ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                    ' Takes the first selected grid row. If the dialog returns OK with nothing
                    ' selected, indexing throws and the Catch block reports it.
                    Dim _Row As DataGridViewRow = .dgv.SelectedRows(0)
                    ' The field is found by the grid row that _myTextBox occupies in ControlPanel,
                    ' inside the table chosen by MySelectedIndex(). For an upper-bound button that
                    ' textbox is the upper-bound one, which is assumed to share the row.
                    Dim _Field As MyField = OMyTable(MySelectedIndex()).Data(ControlPanel.GetRow(_myTextBox))
                    ' Upper-bound buttons update only the TO boxes and the field's T1/T2, and
                    ' leave the lower bound untouched.
                    If _myButton.Name.ToUpper.Contains("TO_B_") Then
                        If Not IsNothing(_myTO_TextBox) Then
                            _myTO_TextBox.Text = _Row.Cells(0).Value
                            _Field.T1 = _myTO_TextBox.Text.Trim
                        End If
                        If Not IsNothing(_myTO_TextBoxN) Then
                            ' The name comes from cell 1 when the dialog grid has more than one
                            ' column. Otherwise cell 0 supplies both code and name.
                            _myTO_TextBoxN.Text = CustomClass.CustomModule.NullOK(_Row.Cells(If(.dgv.ColumnCount > 1, 1, 0)).Value)
                            _Field.T2 = _myTO_TextBoxN.Text.Trim
                        End If
                    Else
                        ' Lower-bound selection stores the code in Value and the name in F2, using
                        ' the same cell 1 or cell 0 rule for the name.
                        _myTextBox.Text = _Row.Cells(0).Value
                        If .dgv.ColumnCount > 1 Then
                            _myTextBoxN.Text = CustomClass.CustomModule.NullOK(_Row.Cells(1).Value)
                        Else
                            _myTextBoxN.Text = CustomClass.CustomModule.NullOK(_Row.Cells(0).Value)
                        End If
                        _Field.Value = _myTextBox.Text.Trim
                        _Field.F2 = _myTextBoxN.Text.Trim
                        ' Picking a lower bound also copies it into the upper bound. Choosing V001
                        ' with B_VENDOR therefore sets T_VENDOR and TO_T_VENDOR to V001, a
                        ' single-value range until TO_B_VENDOR is used.
                        If Not IsNothing(_myTO_TextBox) Then
                            _myTO_TextBox.Text = _myTextBox.Text.Trim
                            _Field.T1 = _myTO_TextBox.Text.Trim
                        End If
                        If Not IsNothing(_myTO_TextBoxN) Then
                            _myTO_TextBoxN.Text = _myTextBoxN.Text.Trim
                            _Field.T2 = _myTO_TextBoxN.Text.Trim
                        End If
                    End If
                End If
            End With
        Catch ex As Exception
            ' Any exception in the handler is shown through Loading_Message as a system error with
            ' its message. Textbox and field updates made before the failure are kept.
            Call CustomClass.CustomModule.Loading_Message(CustomClass.CustomModule.MSG_TYPE.ERR, CustomClass.CustomModule.MSG_KEY.SYSTEM_ERROR, ex.Message)
        End Try
    End Sub

#End Region

#End Region

#End Region

End Class
