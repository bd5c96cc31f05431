' Runs the save-time checks for an invoice form and decides whether saving must stop, returning
' True on the first failure and False only when every check passes. Header fields are checked
' first against database lookups, then the customer's block and alert flags and a credit and
' due-date procedure. After that, grid lines are checked by the Type argument, either item-sale
' lines or GL-account lines, and a last MyEditVendor(0) call runs for both. On failure the code
' usually shows a message, then moves focus to the offending control or grid cell. The item-sale
' path can also write grid lines through the adapter chosen at the start before its negative-stock
' check, so checking can change stored data.
Imports CustomClass
Imports MySql.Data.MySqlClient

Partial Public Class AR_IN
    Inherits Form

    ''' <summary>
    ''' Type picks which grid checks run. Action is passed on to the negative-stock step, and the
    ''' value REPOST forces that step even when SysNegative() is False. The result is True when
    ''' saving must stop.
    ''' </summary>
    Public Function Permission_Save(ByVal Type As String, ByVal Action As String) As Boolean
        ' Committing the cell being edited makes the checks below read the value the user just
        ' typed rather than the cell's previous value.
        DGV.EndEdit()
        DGV.Select()

        ' The adapter set is chosen from the combo text, not from the Type argument. For an item
        ' sale it holds two adapters, one keyed by var_id and one by var_id and int_line. The
        ' second, Da(1), is the one the negative-stock step writes through. If the text matches
        ' neither case, Da keeps whatever it held before.
        If C_TYPE.Text.Trim = "General Item Sale" Then
            Da = CustomModule.MySqlDataAdapter({"dorvolio_ar_in_det", "dorvolio_sys_tem_ar_in"}, "AR_IN_GS", {"var_id = @var_id", "int_line = @int_line"}, Ds)
        ElseIf C_TYPE.Text.Trim = "Apply to GL Account" Then
            Da = CustomModule.MySqlDataAdapter({"dorvolio_ar_in_det"}, "AR_IN_GL", {"var_id = @var_id"}, Ds)
        End If
        ' Each helper returns True when its check fails, so a True value here ends the method with
        ' True and leaves the later checks unrun.
        Dim IsValid As Boolean

        ' The header checks run in a fixed order, and only the first failure is reported: type,
        ' prefix, customer, currency, block and alert, due date, price code, employee, term,
        ' class, ship-to address.
        IsValid = C_TYPE.InvalidComboBox({"Type"})
        If IsValid Then Return True

        IsValid = C_PREFIX.InvalidComboBox({"Number Prefix"})
        If IsValid Then Return True

        ' The helper takes column, operator and value triples joined by AND. Here the customer id
        ' must exist with tin_inactive 0.
        IsValid = T_CUS.InvalidTextBoxDatabase({"Customer"}, "dorvolio_mt_cus", "var_id",
                                               "var_id", "=", T_CUS.Text.Trim, "AND", "tin_inactive", "=", 0)
        If IsValid Then Return True

        ' The same customer row is looked up again, now requiring its var_cur to equal the invoice
        ' currency. A customer that exists but in another currency fails under the label Currency.
        IsValid = T_CUS.InvalidTextBoxDatabase({"Currency"}, "dorvolio_mt_cus", "var_id",
                                               "var_id", "=", T_CUS.Text.Trim, "AND", "var_cur", "=", T_CUR.Text.Trim)
        If IsValid Then Return True

        'Validasi for Credit Block or Alert
        Dim DtBlockCrd As DataTable = GetTable("dorvolio_mt_cus T1 LEFT JOIN dorvolio_mt_msg T2 ON T1.int_msg = T2.int_id",
                                               "COALESCE(T1.tin_block, 0), COALESCE(T1.tin_alertmsg, 0), COALESCE(T2.var_desc, '')",
                                               Nothing, {"T1.var_id", "=", T_CUS.Text.Trim})
        ' Builds the block message. The alert text is appended only when the alert flag is also
        ' set.
        Dim ValMessage As String
        ' With no customer row, the block, alert, credit and due-date checks are all skipped,
        ' including the procedure call. The LEFT JOIN and COALESCE still return a row, with an
        ' empty description, for a customer without a linked message.
        If DtBlockCrd.Rows.Count > 0 Then
            ' A block flag of 1 stops saving outright, whatever the alert flag is. With both flags
            ' set, the message is the fixed sentence, a line break, then the linked description.
            If DtBlockCrd.Rows(0)(0) = 1 Then
                ValMessage = "This customer name is not allow to issue invoice."
                If DtBlockCrd.Rows(0)(1) = 1 Then ValMessage = ValMessage + vbCrLf +
                    NullOK(DtBlockCrd.Rows(0)(2))
                MsgBox(ValMessage, vbExclamation, AppMsg)
                T_CUS.Focus()
                Return True
            Else
                ' Without a block, an alert flag of 1 asks Yes or No with No as the default
                ' button, and only a No answer stops saving.
                If DtBlockCrd.Rows(0)(1) = 1 Then
                    If MsgBox(DtBlockCrd.Rows(0)(2) & vbCrLf & "Do you want to save this record?",
                              vbCritical + vbYesNo + vbDefaultButton2 + vbQuestion, AppMsg) = vbNo Then
                        T_CUS.Focus()
                        Return True
                    End If
                End If
            End If

            'Validation for AR Due Date
            Dim CheckDue As DataTable = GetProcedure(
                        "DORVOLIO_PRO_LOAD_OCL_ODD", "P1", "OCL-ODD", "P2", T_CUS.Text.Trim,
                        "P3", T_ID.Text.Trim, "P4", D_DATE.Value.Date, "P5", P_DEC_AMT_FOR).Tables(0)
            ' The procedure receives the customer, invoice id, invoice date and amount decimals.
            ' Only the first returned row is read.
            If CheckDue.Rows.Count > 0 Then
                Dim DtCust As DataRow = CheckDue.Rows(0)
                ' The invoice total is parsed from the total control at P_DEC_AMT_FOR places, so
                ' it is compared at the same precision that the message shows.
                Dim InvTotal As Double = ToDouble(T_TOTAL.T_1.Text.Trim, P_DEC_AMT_FOR)

                ' The over-limit rule applies only when tin_overcredit is 0 and dou_limit is above
                ' 0. A total greater than dou_outstanding stops saving; for example, 350 against
                ' 300 is stopped and 300 against 300 passes. VB And evaluates all three parts.
                If DtCust("tin_overcredit") = 0 And (DtCust("dou_limit") > 0) And (InvTotal > DtCust("dou_outstanding")) Then
                    MsgBox("The total sale invoice: " & InvTotal.ToDoubleFormat(P_DEC_AMT_FOR) & " is more than credit limit: " & ToDoubleFormat(DtCust("dou_outstanding"), P_DEC_AMT_FOR) & vbCrLf &
                           "Operation not allowed!", vbExclamation, AppMsg)
                    Return True
                ElseIf DtCust("tin_overduedate") = 0 And DtCust("int_daydue") > 0 And DtCust("tin_existoverduedate") = 1 Then
                    If MsgBox("The old invoice is over due date. Operation not allowed!" & vbCrLf & "Do you want to view the invoice details?",
                              vbCritical + vbYesNo + vbQuestion, AppMsg) = vbYes Then
                        ' The customer's outstanding invoices, as the customer window's history shows them.
                        Using His As New MT.MT_IN_HIS
                            ' The dialog gets the customer id, the amount decimals and MT-CUS as
                            ' its parameters. Header labels are filled from this form, the balance
                            ' labels are blanked, and every currency label shows the invoice
                            ' currency.
                            His.Params.AddRange({T_CUS.Text.Trim, P_DEC_AMT_FOR, "MT-CUS"})
                            His.L_CUS_ID.Text = "Customer" : His.L_CUS.Text = T_CUS.Text.Trim & " - " & T_CUS_NAME.Text.Trim : His.L_TERM.Text = T_TERM.Text.Trim
                            For Each L As Label In {His.L_METH, His.L_CREDIT, His.L_CREDIT_TEM, His.L_CREDIT_TOTAL, His.L_OUT, His.L_BAL} : L.Text = "" : Next
                            For Each L As Label In {His.L_CUR1, His.L_CUR2, His.L_CUR3, His.L_CUR4, His.L_CUR5, His.L_CUR6, His.L_CUR7} : L.Text = T_CUR.Text.Trim : Next
                            His.ShowDialog()
                        End Using
                    End If
                    ' Saving stops whether the user answered Yes or No. Using disposes the dialog
                    ' after it closes.
                    Return True
                End If
            End If
        End If

        ' The price code must exist and be active. A blank code is also checked here, unlike the
        ' optional payment term below.
        IsValid = T_PRI_COD.InvalidTextBoxDatabase({"Price Code"}, "dorvolio_mt_pri_cod", "var_id",
                                               "var_id", "=", T_PRI_COD.Text.Trim, "AND", "tin_inactive", "=", 0)
        If IsValid Then Return True

        ' The employee must be active and have tin_rep set to 1, so an active employee who is not
        ' a sales rep fails.
        IsValid = T_EMP.InvalidTextBoxDatabase({"Employee"}, "dorvolio_mt_emp", "var_id",
                                               "var_id", "=", T_EMP.Text.Trim, "AND", "tin_inactive", "=", 0, "AND", "tin_rep", "=", 1)
        If IsValid Then Return True

        ' A True result from MyCheckEmployee stops saving. This code only sets focus and shows no
        ' message of its own.
        IsValid = MyCheckEmployee(T_EMP.Text.Trim)
        If IsValid Then
            T_EMP.Focus()
            Return True
        End If

        ' The payment term is optional, and a blank term skips the lookup entirely.
        If T_TERM.Text.Trim <> "" Then
            IsValid = T_TERM.InvalidTextBoxDatabase({"Payment Term"}, "dorvolio_mt_pmt_term", "var_id",
                                               "var_id", "=", T_TERM.Text.Trim, "AND", "tin_inactive", "=", 0)
            If IsValid Then Return True
        End If

        'ELSE system Class
        IsValid = SysClass(T_CLA.Text.Trim)
        ' The class is looked up only when SysClass returns True for the entered value. Otherwise
        ' any class text, including blank, passes this step.
        If IsValid Then
            IsValid = T_CLA.InvalidTextBoxDatabase({"Class"}, "dorvolio_mt_cla", "var_id",
                                               "var_id", "=", T_CLA.Text.Trim, "AND", "tin_inactive", "=", 0)
            If IsValid Then Return True
        End If


        'Validasi for Ship TO Address
        If T_SA.Text.Trim <> "" Then
            ' The ship-to row must match the customer, the type MT-CUS, the hidden id in
            ' TXT_HIDE(3) and the visible name together. A name typed over a previously picked row
            ' therefore fails even if the name exists under another id.
            IsValid = T_SA.InvalidTextBoxDatabase({"Ship to Address"}, "dorvolio_mt_ship_addr", "var_id",
                                                      "var_num", "=", T_CUS.Text.Trim, "AND", "var_type", "=", "MT-CUS", "AND",
                                                      "var_id", "=", TXT_HIDE(3).Text.Trim, "AND", "var_name", "=", T_SA.Text.Trim)
            If IsValid Then Return True
        End If
        'Menu Grid GS 

        'Must put this code AFTER VALIDASI HEADER
        IsValid = InvalidLineNumber(DGV, MyOperator.Equal)
        If IsValid Then Return True

        'START VALIDASI AFTER SUB MIT
        Select Case Type
            ' The branch follows the Type argument. A Type that matches neither case skips every
            ' grid check and goes straight to the final MyEditVendor call.
            Case "General Item Sale"
                Dim DtVsd As DataTable
                Dim DtVsd2 As DataTable
                'Looping Item Table
                Dim DeactiveItemID As String() = (From DGVRow As DataGridViewRow In DGV.Rows
                                                  Where Not DGVRow.Cells("Item Id").IsDBNull _
                                                      AndAlso Not DGVRow.Cells("Item Id").Value.ToString.Trim = ""
                                                  Select DGVRow.Cells("Item Id").Value.ToString.Trim).ToArray
                ' Loads only items that are active and have tin_no_sal 0, limited to the ids
                ' present in the grid. A grid item that is inactive or marked not for sale is then
                ' missing from the keyed table.
                DtVsd = GetTable("dorvolio_mt_ite", "var_id, COALESCE(tin_lot, 0) AS `tin_lot`, COALESCE(tin_sch_item, 0) AS `tin_sch_item`",
                                 Nothing, {"tin_inactive", "=", 0, "AND", "tin_no_sal", "=", 0, "AND", "var_id", "IN", DeactiveItemID})
                ' The copy is taken before the primary key is set, so it can later take its own
                ' two-column key.
                DtVsd2 = DtVsd.Copy()
                DtVsd.PrimaryKey = {DtVsd.Columns(0)}
                Dim FindCell As DataGridViewCell

                ' Blank item cells are skipped. The first row whose item is absent from the loaded
                ' set is the one reported.
                FindCell = (From DGVRow As DataGridViewRow In DGV.Rows
                Where Not DGVRow.Cells("Item Id").IsDBNull AndAlso
                       (Not DGVRow.Cells("Item Id").Value.ToString.Trim = "" AndAlso
                      IsNothing(DtVsd.Rows.Find(DGVRow.Cells("Item Id").Value.ToString.Trim)))
                      Select DGVRow.Cells("Item Id")).FirstOrDefault
                ' Each grid check reports only its first failing row. Setting CurrentCell moves
                ' the user straight to that cell.
                If Not IsNothing(FindCell) Then
                    Loading_Message(MSG_TYPE.WarningMessage, MSG_KEY.InvalidOrEmptyField, "Item")
                    DGV.CurrentCell = FindCell
                    Return True
                ElseIf System_EnableLotNumber Then
                    ' Batch rows with lot 0 or no lot are excluded. Every line with an item must
                    ' therefore match a non-zero lot for that item and location.
                    Dim DtBatch As DataTable = GetTable("dorvolio_sl_ic_batch", "var_itemid, var_locid, COALESCE(int_lotid, 0) AS `int_lotid`", Nothing,
                                                        {"COALESCE(int_lotid, 0)", "<>", "0", "AND", "var_itemid",
                                                        "IN", DeactiveItemID}, Nothing, "var_itemid, var_locid, COALESCE(int_lotid, 0)")
                    ' The three-column key is item, location and lot. The grid's Lot value goes
                    ' through NullOK so that a null cell still yields a lookup value.
                    DtBatch.PrimaryKey = {DtBatch.Columns(0), DtBatch.Columns(1), DtBatch.Columns(2)}

                    FindCell = (From DGVRow As DataGridViewRow In DGV.Rows
                    Where Not DGVRow.Cells("Item Id").IsDBNull AndAlso
                           (Not DGVRow.Cells("Item Id").Value.ToString.Trim = "" AndAlso
                           IsNothing(DtBatch.Rows.Find({DGVRow.Cells("Item Id").Value.ToString.Trim,
                                                        DGVRow.Cells("Location Id").Value.ToString.Trim, NullOK(DGVRow.Cells("Lot").Value)})))
                           Select DGVRow.Cells("Item Id")).FirstOrDefault
                    If Not IsNothing(FindCell) Then
                        Loading_Message(MSG_TYPE.WarningMessage, MSG_KEY.InvalidOrEmptyField, "Lot Number")
                        DGV.CurrentCell = FindCell
                        Return True
                    End If
                End If

                'User can logged in to Code Location  or Cost center Center if only one COl assign or more than one and one COL default
                'No more validation LOG IN LOCATION
                'No more validation from DGV DETAIL (Line = -1) = validation COL Session
                DtVsd = GetTable("dorvolio_mt_loc", "var_id", Nothing, {"tin_inactive", "=", 0})
                ' Every active location is loaded without filtering, and blank location cells are
                ' skipped by the query below.
                DtVsd.PrimaryKey = {DtVsd.Columns(0)}
                FindCell = (From DGVRow As DataGridViewRow In DGV.Rows
                    Where Not DGVRow.Cells("Location Id").IsDBNull AndAlso (Not DGVRow.Cells("Location Id").Value.ToString.Trim = "" AndAlso
                          IsNothing(DtVsd.Rows.Find(DGVRow.Cells("Location Id").Value.ToString.Trim)))
                          Select DGVRow.Cells("Location Id")).FirstOrDefault
                If Not IsNothing(FindCell) Then
                    Loading_Message(MSG_TYPE.WarningMessage, MSG_KEY.InvalidOrEmptyField, "Location")
                    DGV.CurrentCell = FindCell
                    Return True
                End If

                'Not Mandatory 'Not Mandatory
                DtVsd = GetTable("dorvolio_mt_cla", "var_id", Nothing, {"tin_inactive", "=", 0})
                ' An inactive or unknown class in the grid is reported only when SysClass returns
                ' True for that value. Otherwise it passes, which matches the header class rule.
                DtVsd.PrimaryKey = {DtVsd.Columns(0)}
                FindCell = (From DGVRow As DataGridViewRow In DGV.Rows
                Where Not DGVRow.Cells("Class Id").IsDBNull _
                AndAlso (Not DGVRow.Cells("Class Id").Value.ToString.Trim = "") AndAlso
                      IsNothing(DtVsd.Rows.Find(DGVRow.Cells("Class Id").Value.ToString.Trim))
                      Select DGVRow.Cells("Class Id")).FirstOrDefault
                If Not IsNothing(FindCell) Then
                    If SysClass(NullOK(FindCell.Value)) = True Then
                        Loading_Message(MSG_TYPE.WarningMessage, MSG_KEY.InvalidOrEmptyField, "Class")
                        DGV.CurrentCell = FindCell
                        Return True
                    End If
                End If
                'VALIDASI Item UOM ID FROM ITEM (Line = 3)

                'Validasi For UOM (Line4)
                DtVsd = GetTable("dorvolio_mt_ite_uom", "var_id, var_uomid")
                ' Every item and UOM pair is loaded unfiltered, since the key needs both columns.
                DtVsd.PrimaryKey = {DtVsd.Columns(0), DtVsd.Columns(1)}
                ' Each non-blank UOM must be registered for the line's item; the pair (item, UOM)
                ' is the key.
                FindCell = (From DGVRow As DataGridViewRow In DGV.Rows
                Where Not DGVRow.Cells("Uom Id").IsDBNull AndAlso (Not DGVRow.Cells("Uom Id").Value.ToString.Trim = "" _
                      AndAlso IsNothing(DtVsd.Rows.Find({DGVRow.Cells("Item Id").Value.ToString.Trim,
                                                         DGVRow.Cells("Uom Id").Value.ToString.Trim})))
                      Select DGVRow.Cells("Uom Id")).FirstOrDefault
                If Not IsNothing(FindCell) Then
                    Loading_Message(MSG_TYPE.WarningMessage, MSG_KEY.InvalidOrEmptyField, "Unit of Measure")
                    DGV.CurrentCell = FindCell
                    Return True
                End If
                'END VALIDASI FROM

                'START VALIDASI SCHEDULE PRIMARY KEY Item ID, Lot ID, Loc ID, UOM ID (First Collumn Collumn then the foreigen key)
                'STEP 1 Program Type check existance Primary Key to DTVSD3
                DtVsd2.PrimaryKey = {DtVsd2.Columns(0), DtVsd2.Columns(2)}
                'Step2 FILTER DGV GRID DATA NO 7-14
                Dim CheckGridSch As List(Of DataGridViewRow) = (From DGVRow As DataGridViewRow In DGV.Rows Where _
                                                      Not DGVRow.Cells("Program Type").IsDBNull AndAlso
                                                      DGVRow.Cells("Program Type").Value.ToString.Trim <> "").ToList
                ' Schedule checks apply only to lines with a program type. Other lines
                ' skip every check down to the end of this block.
                If CheckGridSch.Count > 0 Then
                    'Step3 Program Type
                    DtVsd = GetTable("sch_prog_type", "var_id", Nothing, {"COALESCE(tin_inactive, 0)", "=", 0})
                    ' Only the rows collected in CheckGridSch are checked from here on, so lines
                    ' without a program type never reach the schedule lookups.
                    DtVsd.PrimaryKey = {DtVsd.Columns(0)}
                    FindCell = (From DGVRow As DataGridViewRow In CheckGridSch
                        Where (Not IsNothing(DGVRow.Cells("Program Type").Value) AndAlso
                               IsNothing(DtVsd.Rows.Find(DGVRow.Cells("Program Type").Value.ToString.Trim)))
                        Select DGVRow.Cells("Program Type")).FirstOrDefault
                    If Not IsNothing(FindCell) Then
                        Loading_Message(MSG_TYPE.WarningMessage, MSG_KEY.InvalidOrEmptyField, "Program Type")
                        DGV.CurrentCell = FindCell
                        Return True
                    End If

                    'Step4 Grade Primary Key by Program Type ID COL 7 and COL 8
                    DtVsd = GetTable("sch_grade", "COALESCE(var_prog_type, ''), COALESCE(var_id, '')", Nothing, {"COALESCE(tin_inactive, 0)", "=", 0})
                    ' The key is program type plus grade, so a grade that exists only under
                    ' another program type fails. For example, grade G1 defined for P1 is rejected
                    ' on a P2 line.
                    DtVsd.PrimaryKey = {DtVsd.Columns(0), DtVsd.Columns(1)}
                    FindCell = (From DGVRow As DataGridViewRow In CheckGridSch
                       Where (Not IsNothing(DGVRow.Cells("Grade").Value) AndAlso
                              IsNothing(DtVsd.Rows.Find({DGVRow.Cells("Program Type").Value.ToString.Trim, DGVRow.Cells("Grade").Value.ToString.Trim})))
                       Select DGVRow.Cells("Grade")).FirstOrDefault
                    If Not IsNothing(FindCell) Then
                        Loading_Message(MSG_TYPE.WarningMessage, MSG_KEY.InvalidOrEmptyField, "Grade")
                        DGV.CurrentCell = FindCell
                        Return True
                    End If

                    'Step5 Session Primary Key Grade
                    DtVsd = GetTable("sch_sess", "var_id", Nothing, {"COALESCE(tin_inactive, 0)", "=", 0})
                    DtVsd.PrimaryKey = {DtVsd.Columns(0)}
                    ' The session has no blank skip, so every scheduled line has its session
                    ' looked up.
                    FindCell = (From DGVRow As DataGridViewRow In CheckGridSch
                        Where IsNothing(DtVsd.Rows.Find(DGVRow.Cells("Session").Value.ToString.Trim))
                        Select DGVRow.Cells("Session")).FirstOrDefault
                    If Not IsNothing(FindCell) Then
                        Loading_Message(MSG_TYPE.WarningMessage, MSG_KEY.InvalidOrEmptyField, "Session")
                        DGV.CurrentCell = FindCell
                        Return True
                    End If

                    'No Mandatory Col Start Cols 10 -11
                    FindCell = (From DGVRow As DataGridViewRow In CheckGridSch Where
                        DGVRow.Cells("Term Start").Value.ToString.Trim = "" OrElse DGVRow.Cells("Term End").Value.ToString.Trim = ""
                        Select DGVRow.Cells("Term Start")).FirstOrDefault
                    ' Both term start and term end must be filled before
                    ' the term lookups below.
                    If Not IsNothing(FindCell) Then
                        MsgBox("The number of term must be positive value.", vbExclamation, AppMsg)
                        DGV.CurrentCell = FindCell
                        Return True
                    End If

                    'Step6 Term Start Primary Key Session
                    DtVsd = GetTable("sch_term T1 LEFT JOIN sch_prog_type T2 ON T1.var_term_type = T2.var_term_type",
                                     "COALESCE(T2.var_id, ''), COALESCE(T1.var_id, '')", Nothing, {"COALESCE(T1.tin_inactive, 0)", "=", 0})
                    ' Terms are joined to program types through var_term_type. The key is program
                    ' type id plus term id, so a term is valid only for program types that share
                    ' its term type. The same table serves both the start and the end lookup.
                    DtVsd.PrimaryKey = {DtVsd.Columns(0), DtVsd.Columns(1)}
                    FindCell = (From DGVRow As DataGridViewRow In CheckGridSch
                        Where IsNothing(DtVsd.Rows.Find({DGVRow.Cells("Program Type").Value.ToString.Trim, DGVRow.Cells("Term Start").Value.ToString.Trim}))
                        Select DGVRow.Cells("Term Start")).FirstOrDefault
                    If Not IsNothing(FindCell) Then
                        Loading_Message(MSG_TYPE.WarningMessage, MSG_KEY.InvalidOrEmptyField, "Term Start")
                        DGV.CurrentCell = FindCell
                        Return True
                    End If
                    'Step7 Term End Primary Key Session
                    FindCell = (From DGVRow As DataGridViewRow In CheckGridSch
                        Where IsNothing(DtVsd.Rows.Find({DGVRow.Cells("Program Type").Value.ToString.Trim, DGVRow.Cells("Term End").Value.ToString.Trim}))
                        Select DGVRow.Cells("Term End")).FirstOrDefault
                    If Not IsNothing(FindCell) Then
                        Loading_Message(MSG_TYPE.WarningMessage, MSG_KEY.InvalidOrEmptyField, "Term End")
                        DGV.CurrentCell = FindCell
                        Return True
                    End If

                    ' CDate converts the cell values, and .Date drops the time part. A start date
                    ' one day after the accounting start date is stopped.
                    FindCell = (From DGVRow As DataGridViewRow In CheckGridSch Where
                        CDate(DGVRow.Cells("Start Date").Value).Date > CDate(DGVRow.Cells("Acc. Start Date").Value).Date
                        Select DGVRow.Cells("Start Date")).FirstOrDefault
                    If Not IsNothing(FindCell) Then
                        Loading_Message(MSG_TYPE.WarningMessage, MSG_KEY.InvalidOrEmptyField, "Start Date")
                        DGV.CurrentCell = FindCell
                        Return True
                    End If

                    ' An end date one day after the accounting end date stops saving.
                    FindCell = (From DGVRow As DataGridViewRow In CheckGridSch Where
                        CDate(DGVRow.Cells("End Date").Value).Date > CDate(DGVRow.Cells("Acc. End Date").Value).Date
                        Select DGVRow.Cells("Acc. Start Date")).FirstOrDefault
                    If Not IsNothing(FindCell) Then
                        Loading_Message(MSG_TYPE.WarningMessage, MSG_KEY.InvalidOrEmptyField, "Accounting Start Date")
                        DGV.CurrentCell = FindCell
                        Return True
                    End If

                    FindCell = (From DGVRow As DataGridViewRow In CheckGridSch Where
                        CDate(DGVRow.Cells("Start Date").Value).Date > CDate(DGVRow.Cells("Acc. Start Date").Value).Date
                        Select DGVRow.Cells("End Date")).FirstOrDefault
                    If Not IsNothing(FindCell) Then
                        Loading_Message(MSG_TYPE.WarningMessage, MSG_KEY.InvalidOrEmptyField, "End Date")
                        DGV.CurrentCell = FindCell
                        Return True
                    End If

                    FindCell = (From DGVRow As DataGridViewRow In CheckGridSch Where
                        CDate(DGVRow.Cells("End Date").Value).Date > CDate(DGVRow.Cells("Acc. End Date").Value).Date
                        Select DGVRow.Cells("Acc. End Date")).FirstOrDefault
                    If Not IsNothing(FindCell) Then
                        Loading_Message(MSG_TYPE.WarningMessage, MSG_KEY.InvalidOrEmptyField, "Accounting End Date")
                        DGV.CurrentCell = FindCell
                        Return True
                    End If

                    ' Only the date part is compared, so the same day with different times passes.
                    ' The start date must not fall after the end date.
                    FindCell = (From DGVRow As DataGridViewRow In CheckGridSch Where
                        CDate(DGVRow.Cells("Start Date").Value).Date > CDate(DGVRow.Cells("End Date").Value).Date
                        Select DGVRow.Cells("Start Date")).FirstOrDefault
                    If Not IsNothing(FindCell) Then
                        MsgBox("Start Date must be equal to or earlier than End Date.", vbExclamation, AppMsg)
                        DGV.CurrentCell = FindCell
                        Return True
                    End If

                    ' Same rule for the accounting dates: the start must not fall after the end.
                    FindCell = (From DGVRow As DataGridViewRow In CheckGridSch Where
                        CDate(DGVRow.Cells("Acc. Start Date").Value).Date > CDate(DGVRow.Cells("Acc. End Date").Value).Date
                        Select DGVRow.Cells("Acc. Start Date")).FirstOrDefault
                    If Not IsNothing(FindCell) Then
                        MsgBox("Accounting Start Date must be equal to or earlier than Accounting End Date.", vbExclamation, AppMsg)
                        DGV.CurrentCell = FindCell
                        Return True
                    End If

                    ' A blank number of terms is refused with the term-count message.
                    FindCell = (From DGVRow As DataGridViewRow In CheckGridSch Where
                        DGVRow.Cells("Num. of Term").Value.ToString.Trim = ""
                        Select DGVRow.Cells("Num. of Term")).FirstOrDefault
                    If Not IsNothing(FindCell) Then
                        MsgBox("The number of term must be positive value.", vbExclamation, AppMsg)
                        DGV.CurrentCell = FindCell
                        Return True
                    End If

                End If
                'For DISALLOW TO CHECK PO NUMBER and Ship to address
                CheckGridSch = (From DGVRow As DataGridViewRow In DGV.Rows Where _
                                                    Not DGVRow.Cells("Num").IsDBNull AndAlso
                                                    DGVRow.Cells("Num").Value.ToString.Trim <> "").ToList
                ' Linked quotation and order lines are checked only when dorvolio_sys_config has a row
                ' with var_id ISSUE and var_name FALSE. Otherwise the source goes unchecked.
                If CheckGridSch.Count > 0 Then
                    ' The configuration table is read only when at least one grid line carries a
                    ' source number in Num.
                    DtVsd = GetTable("dorvolio_sys_config T1", "T1.var_id", Nothing, {"T1.var_id", "=", "ISSUE",
                                                   "AND", "T1.var_name", "=", "FALSE"})
                    If DtVsd.Rows.Count > 0 Then
                        ' Each distinct source (Num) is escaped and wrapped in single quotes,
                        ' then joined. For example, Q1 and Q2 become 'Q1','Q2'. The whole list
                        ' goes into P2 as one string, and only the second result set is used.
                        DtVsd2 = GetProcedure("DORVOLIO_PRO_LOAD_ORDER", "P1", "AR-IN-QUO", "P2", "'" & String.Join("','",
                                              (From GRow In CheckGridSch
                                               Select MySqlHelper.EscapeString(GRow.Cells("Num").Value.ToString)).Distinct.ToList) & "'", "P3", T_ID.Text.Trim,
                                              "P4", T_CUR.Text.Trim).Tables(1)
                        ' The lookup key is (NumType, var_id, int_poline, var_itemid, var_locid,
                        ' var_uomid), matched against the grid's NumType, Num, Line, Item Id, Location
                        ' Id and Uom Id in that order. Only lines whose NumType is AR-QUO are checked
                        ' against this result.
                        DtVsd2.PrimaryKey = {DtVsd2.Columns("NumType"), DtVsd2.Columns("var_id"), DtVsd2.Columns("int_poline"),
                                          DtVsd2.Columns("var_itemid"), DtVsd2.Columns("var_locid"), DtVsd2.Columns("var_uomid")}
                        'GCL-PO
                        Dim NewCheckGridSch As List(Of DataGridViewRow) = (From DGVRow As DataGridViewRow In CheckGridSch
                                                                           Where DGVRow.Cells("NumType").Value = "AR-QUO").ToList
                        'CHECK PO NUMBER INVALID
                        FindCell = (From DGVRow As DataGridViewRow In NewCheckGridSch Where
                                 Not IsNothing(DtVsd2.Rows.Find({DGVRow.Cells("NumType").Value.ToString.Trim, DGVRow.Cells("Num").Value.ToString.Trim,
                                                                 DGVRow.Cells("Line").Value.ToString.Trim,
                                                                 DGVRow.Cells("Item Id").Value.ToString.Trim,
                                                                 DGVRow.Cells("Location Id").Value.ToString.Trim,
                                                                 DGVRow.Cells("Uom Id").Value.ToString.Trim})) = False
                                 Select DGVRow.Cells("Num")).FirstOrDefault
                        ' The missing-key check must run before the quantity check, because that
                        ' check indexes the found row and would fail on Nothing. Here the row is
                        ' chosen when Find returns Nothing, and only the Num cell gets focus.
                        If Not IsNothing(FindCell) Then
                            DGV.CurrentCell = FindCell
                            Return True
                        End If
                        'CHECK PO NUMBER NOT LATEST
                        FindCell = (From DGVRow As DataGridViewRow In NewCheckGridSch Where
                                 Not CDec(DtVsd2.Rows.Find({DGVRow.Cells("NumType").Value.ToString.Trim, DGVRow.Cells("Num").Value.ToString.Trim,
                                           DGVRow.Cells("Line").Value.ToString.Trim, DGVRow.Cells("Item Id").Value.ToString.Trim,
                                           DGVRow.Cells("Location Id").Value.ToString.Trim,
                                           DGVRow.Cells("Uom Id").Value.ToString.Trim})("QtyMaxPO")) >= CDec(DGVRow.Cells("Qty").Value)
                                 Select DGVRow.Cells("Qty")).FirstOrDefault
                        ' A line is stopped when its quantity is greater than QtyMaxPO.
                        ' With QtyMaxPO 10, a quantity of 10 passes and 10.5 is stopped. No
                        ' message is shown; only the cell gets focus.
                        If Not IsNothing(FindCell) Then
                            DGV.CurrentCell = FindCell
                            Return True
                        End If

                        ' The same quoted list of every distinct Num is sent again, now with P1
                        ' AR-IN-SO. Only the second result set is keyed, and only lines with
                        ' NumType AR-SO are checked against it.
                        DtVsd2 = GetProcedure("DORVOLIO_PRO_LOAD_ORDER", "P1", "AR-IN-SO", "P2", "'" & String.Join("','",
                                              (From GRow In CheckGridSch
                                               Select MySqlHelper.EscapeString(GRow.Cells("Num").Value.ToString)).Distinct.ToList) & "'", "P3", T_ID.Text.Trim,
                                              "P4", T_CUR.Text.Trim).Tables(1)
                        ' The key is the same six columns as the quotation lookup, matched to the
                        ' grid's NumType, Num, Line, Item Id, Location Id and Uom Id.
                        DtVsd2.PrimaryKey = {DtVsd2.Columns("NumType"), DtVsd2.Columns("var_id"), DtVsd2.Columns("int_poline"),
                                          DtVsd2.Columns("var_itemid"), DtVsd2.Columns("var_locid"), DtVsd2.Columns("var_uomid")}
                        'GCL-SO
                        NewCheckGridSch = (From DGVRow As DataGridViewRow In CheckGridSch Where DGVRow.Cells("NumType").Value = "AR-SO").ToList
                        'CHECK SO NUMBER INVALID
                        FindCell = (From DGVRow As DataGridViewRow In NewCheckGridSch Where
                                 Not IsNothing(DtVsd2.Rows.Find({DGVRow.Cells("NumType").Value.ToString.Trim, DGVRow.Cells("Num").Value.ToString.Trim,
                                                                 DGVRow.Cells("Line").Value.ToString.Trim,
                                                                 DGVRow.Cells("Item Id").Value.ToString.Trim,
                                                                 DGVRow.Cells("Location Id").Value.ToString.Trim,
                                                                 DGVRow.Cells("Uom Id").Value.ToString.Trim})) = False
                                 Select DGVRow.Cells("Num")).FirstOrDefault
                        ' Same missing-key-first order as the quotation checks, here for lines
                        ' whose NumType is AR-SO.
                        If Not IsNothing(FindCell) Then
                            DGV.CurrentCell = FindCell
                            Return True
                        End If
                        'CHECK SO NUMBER NOT LATEST
                        FindCell = (From DGVRow As DataGridViewRow In NewCheckGridSch Where
                                 Not CDec(DtVsd2.Rows.Find({DGVRow.Cells("NumType").Value.ToString.Trim, DGVRow.Cells("Num").Value.ToString.Trim,
                                           DGVRow.Cells("Line").Value.ToString.Trim, DGVRow.Cells("Item Id").Value.ToString.Trim,
                                           DGVRow.Cells("Location Id").Value.ToString.Trim,
                                           DGVRow.Cells("Uom Id").Value.ToString.Trim})("QtyMaxSO")) >= CDec(DGVRow.Cells("Qty").Value)
                                 Select DGVRow.Cells("Qty")).FirstOrDefault
                        ' A line is stopped when its quantity is greater than QtyMaxSO. Equal values
                        ' pass, and no message is shown.
                        If Not IsNothing(FindCell) Then
                            DGV.CurrentCell = FindCell
                            Return True
                        End If
                    End If
                End If

                'Post
                DtVsd = GetTable("dorvolio_ar_in_det T1", "COALESCE(T1.int_poline, 0) AS `int_poline`, COALESCE(T1.var_itemid, '') AS `var_itemid`, COALESCE(T1.var_locid, '') AS `var_locid`, COALESCE(T1.var_uomid, '') AS `var_uomid`, T1.dou_orderqty, T1.dou_orderfoc", "T1.int_line",
                                 {"var_id", "=", T_ID.Text.Trim})
                ' The key is (int_poline, var_itemid, var_locid, var_uomid) from the detail rows
                ' already stored under this invoice id. Blanks and nulls become 0 or empty text
                ' through COALESCE.
                DtVsd.PrimaryKey = {DtVsd.Columns(0), DtVsd.Columns(1), DtVsd.Columns(2), DtVsd.Columns(3)}

                ' Only lines from a quotation or order whose (line, item, location, UOM) key is not
                ' already in dorvolio_ar_in_det under this invoice id are checked by the two quantity
                ' rules below. Lines already saved with the same key are skipped.
                Dim NewCheckGridSch2 As List(Of DataGridViewRow) = (From DGVRow As DataGridViewRow In DGV.Rows
                                                                    Where NullOK(DGVRow.Cells("Num").Value) <> "" AndAlso
                                                             IsNothing(DtVsd.Rows.Find({DGVRow.Cells("Line").Value.ToString.Trim,
                                                                                             DGVRow.Cells("Item Id").Value.ToString.Trim,
                                                                                             DGVRow.Cells("Location Id").Value.ToString.Trim,
                                                                                             DGVRow.Cells("Uom Id").Value.ToString.Trim}))).ToList
                'UNDELIVERED IN THE LAST GRID
                FindCell = (From DGVRow As DataGridViewRow In NewCheckGridSch2 Where
                                 (CDec(DGVRow.Cells("Qty").Value)) > CDec(DGVRow.Cells("Order Qty").Value)
                                 Select DGVRow.Cells("Qty")).FirstOrDefault
                ' A line is stopped when its quantity is greater than what is left on its source, for
                ' example 12 against 10. Equal values pass, and no message is shown.
                If Not IsNothing(FindCell) Then
                    DGV.CurrentCell = FindCell
                    Return True
                End If
                'Quantity (Order FOC)
                FindCell = (From DGVRow As DataGridViewRow In NewCheckGridSch2 Where
                                 Math.Round(CDec(DGVRow.Cells("Order FOC").Value), P_DEC_QTY_FOR) < Math.Round(CDec(DGVRow.Cells("FOC").Value), P_DEC_QTY_FOR)
                                 Select DGVRow.Cells("FOC")).FirstOrDefault
                ' Both sides are rounded to P_DEC_QTY_FOR places first. With 2 places, 4.996 rounds to
                ' 5.00 and passes against 5.00. Math.Round on Decimal rounds half to even, so
                ' 2.345 becomes 2.34.
                If Not IsNothing(FindCell) Then
                    DGV.CurrentCell = FindCell
                    Return True
                End If

                'NO NEGATIVE QTY
                If SysNegative() = True Or Action = "REPOST" Then
                    'FOR DT 1 should empty 
                    Ds.Tables(1).Rows.Clear()
                    'Afterempty the Dt1 for stok negative 
                    'if true then delete 
                    CheckGridSch = (From DGVRow As DataGridViewRow In DGV.Rows
                                    Where (Not DGVRow.Cells("Item Id").IsDBNull AndAlso
                                     (Not DGVRow.Cells("Item Id").Value.ToString.Trim = ""))).ToList
                    ' The lambda parameter named DGV is a grid row and shadows the form's grid
                    ' inside the lambda. Each row with an item is handed to Update_DTVSD2 with
                    ' Da(1), Ds and table index 1.
                    CheckGridSch.ForEach(Sub(DGV)
                                             Update_DTVSD2(Da(1), Ds, 1, BindingContext, DGV, "AR-IN", False)
                                         End Sub)
                    ' The command builder gives Da(1) the commands its Update call needs. The
                    ' table is cleared first and refilled from the grid, then written, and only
                    ' then is SysNegativeMsg asked.
                    Dim SCB = New MySqlCommandBuilder(Da(1))
                    Da(1).Update(Ds.Tables(1))
                    ' SysNegativeMsg gets AR-IN, the invoice id and the Action value, and a True
                    ' result stops saving.
                    If SysNegativeMsg("AR-IN", T_ID.Text.Trim, Action) = True Then Return True
                End If

                'VALIDASI JOB
                'VALIDASI NOTHING IF STATUS IS DELETED
                DtVsd = GetTable("dorvolio_jc_job T1", "T1.var_id", Nothing, {"T1.var_status", "<>", "Deleted"})
                ' Any job whose status is not Deleted is accepted, and blank job cells are
                ' skipped.
                DtVsd.PrimaryKey = {DtVsd.Columns(0)}
                FindCell = (From DGVRow As DataGridViewRow In DGV.Rows
                    Where Not DGVRow.Cells("Job No.").IsDBNull AndAlso
                      Not DGVRow.Cells("Job No.").Value.ToString.Trim = "" AndAlso
                      IsNothing(DtVsd.Rows.Find(DGVRow.Cells("Job No.").Value.ToString.Trim))
                      Select DGVRow.Cells("Job No.")).FirstOrDefault
                If Not IsNothing(FindCell) Then
                    Loading_Message(MSG_TYPE.WarningMessage, MSG_KEY.InvalidOrEmptyField, "Job")
                    DGV.CurrentCell = FindCell
                    Return True
                End If

                ' Only planning lines of type Item or Text are loaded. The key is job, task and
                ' planning line, with nulls turned into empty text so rows still receive a key
                ' value.
                DtVsd2 = GetTable("dorvolio_jc_job_2 T1", "T1.var_jobid, COALESCE(T1.int_taskid, ''), COALESCE(T1.int_planline, ''), " &
                                  "COALESCE(T1.var_type, ''), COALESCE(T1.var_itemid, '')", Nothing, {"T1.var_type", "IN", {"Item", "Text"}.ToArray})
                'Validasi Job Planning Date
                DtVsd2.PrimaryKey = {DtVsd2.Columns(0), DtVsd2.Columns(1), DtVsd2.Columns(2)}

                ' Checked only when a task is entered, using the job and the planning line.
                FindCell = (From DGVRow As DataGridViewRow In DGV.Rows
                Where Not DGVRow.Cells("Job Task No.").IsDBNull AndAlso (Not DGVRow.Cells("Job Task No.").Value.ToString.Trim = "" AndAlso
                                IsNothing(DtVsd2.Rows.Find({DGVRow.Cells("Job No.").Value.ToString.Trim,
                                                       DGVRow.Cells("Job Task No.").Value.ToString.Trim,
                                                       DGVRow.Cells("Job Planning Line No.").Value.ToString.Trim})))
                      Select DGVRow.Cells("Job Task No.")).FirstOrDefault
                If Not IsNothing(FindCell) Then
                    Loading_Message(MSG_TYPE.WarningMessage, MSG_KEY.InvalidOrEmptyField, "Job Planning Line")
                    DGV.CurrentCell = FindCell
                    Return True
                End If
            ' The GL-account path checks accounts, classes, currency, blank accounts with amounts,
            ' jobs and job planning lines, in that order.
            Case "Apply to GL Account"
                ' Each non-blank account must be active; blank accounts are caught by
                ' the amount check further down.
                Dim DtAcc As DataTable = GetTable("dorvolio_mt_acc", "var_id", Nothing, {"tin_inactive", "=", 0})
                DtAcc.PrimaryKey = {DtAcc.Columns(0)}
                'Untuk Type Apply to  GL ACCOUNT ddan DIRECT
                '1. Validasi  DGV 4= Nothing

                Dim FindCell As DataGridViewCell = (From DGVRow As DataGridViewRow In DGV.Rows
                    Where Not DGVRow.Cells("Account Id").IsDBNull AndAlso Not DGVRow.Cells("Account Id").Value.ToString.Trim = "" AndAlso
                      IsNothing(DtAcc.Rows.Find(DGVRow.Cells("Account Id").Value.ToString.Trim))
                      Select DGVRow.Cells("Account Id")).FirstOrDefault
                If Not IsNothing(FindCell) Then
                    Loading_Message(MSG_TYPE.WarningMessage, MSG_KEY.InvalidOrEmptyField, "Account")
                    DGV.CurrentCell = FindCell
                    Return True
                End If

                ' Classes follow the same rule as the item path: an unknown or inactive class
                ' fails only when SysClass returns True for it.
                DtAcc = GetTable("dorvolio_mt_cla", "var_id", Nothing, {"tin_inactive", "=", 0})
                DtAcc.PrimaryKey = {DtAcc.Columns(0)}

                'CLass Validate
                FindCell = (From DGVRow As DataGridViewRow In DGV.Rows
                Where Not DGVRow.Cells("Class Id").IsDBNull AndAlso Not DGVRow.Cells("Class Id").Value.ToString.Trim = "" AndAlso
                      IsNothing(DtAcc.Rows.Find(DGVRow.Cells("Class Id").Value.ToString.Trim))
                      Select DGVRow.Cells("Class Id")).FirstOrDefault
                If Not IsNothing(FindCell) Then
                    'Untuk Type General Item ,Apply to GL ACCOUNT and jika DTVSD 
                    If SysClass(NullOK(FindCell.Value)) = True Then
                        Loading_Message(MSG_TYPE.WarningMessage, MSG_KEY.InvalidOrEmptyField, "Class")
                        DGV.CurrentCell = FindCell
                        Return True
                    End If
                End If

                'Mandatory multicurrency for apply if COA can use aptohype
                Dim DtInAll As List(Of String) = (From DGVRow As DataGridViewRow In DGV.Rows
                                            Where _
                                                Not DGVRow.Cells("Account Id").IsDBNull AndAlso
                                                Not DGVRow.Cells("Account Id").Value.ToString.Trim = ""
                                            Select DGVRow.Cells("Account Id").Value.ToString.Trim).ToList
                ' The non-blank account ids are escaped and quoted into one list, so A1 and A2
                ' become 'A1','A2'. MyDisallowMultiCurrency receives that list with the invoice
                ' currency, and a True result stops saving.
                If MyDisallowMultiCurrency(Enum_People.Account, T_CUR.Text.Trim,
                                           "'" & String.Join("','", DtInAll.Select(Function(V) MySqlHelper.EscapeString(V))) & "'") = True Then Return True

                'BACKUP FOR COA CAN APPLY BUDGET
                FindCell = (From DGVRow As DataGridViewRow In DGV.Rows Where Not DGVRow.IsNewRow AndAlso DGVRow.Cells("Amount").Value.ToString.Trim <> "0.00" _
                    AndAlso (NullOK(DGVRow.Cells("Account Id").Value).Trim = "")
                    Select DGVRow.Cells("Account Id")).FirstOrDefault
                ' A line with a non-zero amount and a blank account fails with the empty-account
                ' message, not the invalid-field one.
                If Not IsNothing(FindCell) Then
                    Loading_Message(MSG_TYPE.WarningMessage, MSG_KEY.EmptyAccount)
                    DGV.CurrentCell = FindCell
                    Return True
                End If

                'VALIDASI Job
                DtAcc = GetTable("dorvolio_jc_job T1", "T1.var_id", Nothing, {"T1.var_status", "<>", "Deleted"})
                ' Only jobs whose status is not Deleted are loaded, keyed on the job id.
                DtAcc.PrimaryKey = {DtAcc.Columns(0)}
                ' A job is valid unless its status is Deleted; a blank job is allowed.
                FindCell = (From DGVRow As DataGridViewRow In DGV.Rows
                    Where Not DGVRow.Cells("Job No.").IsDBNull AndAlso
                      Not DGVRow.Cells("Job No.").Value.ToString.Trim = "" AndAlso
                      IsNothing(DtAcc.Rows.Find(DGVRow.Cells("Job No.").Value.ToString.Trim))
                      Select DGVRow.Cells("Job No.")).FirstOrDefault
                If Not IsNothing(FindCell) Then
                    Loading_Message(MSG_TYPE.WarningMessage, MSG_KEY.InvalidOrEmptyField, "Job")
                    DGV.CurrentCell = FindCell
                    Return True
                End If

                ' The planning-line table is loaded with types Account and Text. The three-column
                ' key is job, task and planning line.
                DtAcc = GetTable("dorvolio_jc_job_2 T1", "T1.var_jobid, COALESCE(T1.int_taskid, ''), COALESCE(T1.int_planline, ''), " &
                                  "COALESCE(T1.var_type, ''), COALESCE(T1.var_itemid, '')", Nothing, {"T1.var_type", "IN", {"Account", "Text"}.ToArray})
                'Validasi Job Planning Date
                DtAcc.PrimaryKey = {DtAcc.Columns(0), DtAcc.Columns(1), DtAcc.Columns(2)}
                ' Here planning lines of type Account or Text are accepted; the key is job, task
                ' and planning line.
                FindCell = (From DGVRow As DataGridViewRow In DGV.Rows
                Where Not DGVRow.Cells("Job Task No.").IsDBNull AndAlso (Not DGVRow.Cells("Job Task No.").Value.ToString.Trim = "" AndAlso
                                IsNothing(DtAcc.Rows.Find({DGVRow.Cells("Job No.").Value.ToString.Trim,
                                                       DGVRow.Cells("Job Task No.").Value.ToString.Trim,
                                                       DGVRow.Cells("Job Planning Line No.").Value.ToString.Trim})))
                      Select DGVRow.Cells("Job Task No.")).FirstOrDefault
                If Not IsNothing(FindCell) Then
                    Loading_Message(MSG_TYPE.WarningMessage, MSG_KEY.InvalidOrEmptyField, "Job Planning Line")
                    DGV.CurrentCell = FindCell
                    Return True
                End If

        End Select
        ' Both grid paths, and any other Type value, end here. A False result from MyEditVendor(0)
        ' means every check passed, so the method returns False.
        IsValid = MyEditVendor(0)
        If IsValid Then Return True
        Return False
    End Function
End Class
