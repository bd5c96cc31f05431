' Adds drop-down lookup lists to the criteria text boxes of RPT_CTRL. For every key, the handler
' first passes boxes tagged "INT" or "DOU" to the numeric input helpers. On Enter it builds a SHOW
' form as a child control placed just under the box. The box's upper-cased name chooses the stored
' procedure and parameters for the list; each "TO_T_" box shares the list of its "T_" twin, and
' boxes tagged "OPT" are resolved through a table lookup. Once the list is shown, its row count
' decides whether it closes with a no-data message, selects its only row at once, or stays open
' for a choice.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.Drawing.Printing
Imports POS.NewReport
Imports System.Drawing
Imports System.Windows.Forms
Imports CustomClass
Imports CustomClass.CustomModule
Partial Public Class RPT_CTRL
    Inherits Form

    ''' <summary>
    ''' Expects sender to be a TextBox, because its Tag, Left, Bottom and Text are read late-bound
    ''' and it is also cast to TextBox below.
    ''' </summary>
    Sub MyTextBoxKeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs)
        Try
            If sender.Tag = "INT" Then
                IntegerInput(e, sender)
            ElseIf sender.Tag = "DOU" Then
                DoubleInput(e, sender)
            End If
            ' Only Enter opens a lookup; every other key goes no further than the numeric
            ' filtering above.
            If e.KeyChar = Chr(Keys.Enter) Then
                Dim CurrentTextBox As TextBox = TryCast(sender, TextBox)
                ' Keeps the box that opened the list in the form-level MyTextBox field, so it
                ' stays reachable after this handler returns.
                MyTextBox = CurrentTextBox
                ' Adds up the offsets of the nested containers to turn the box's position into
                ' form coordinates. For example, Panel2.Top 200, CriteriaGroup.Top 10 and
                ' ControlPanel.Top 20, with MainSplit.Top 0, give 230.
                Dim Main_Top As Integer = MainSplit.Top + MainSplit.Panel2.Top + CriteriaGroup.Top + ControlPanel.Top
                Dim Main_Left As Integer = MainSplit.Left + MainSplit.Panel2.Left + CriteriaGroup.Left + ControlPanel.Left
                Dim MShow As New SHOW
                ' A form must stop being top-level before it can be added to Me.Controls further
                ' down; Windows Forms refuses to add a top-level form as a child control.
                MShow.TopLevel = False
                MShow.Pro_TextBox = sender
                MShow.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right Or AnchorStyles.Top
                ' With Main_Top 230 and a box whose Bottom is 45, the list's top is 230 + 45 - 1 =
                ' 274, so it overlaps the box by one pixel.
                MShow.Location = New System.Drawing.Point(sender.Left + Main_Left, Main_Top + sender.Bottom - 1)
                ' Stretches the list from the box's left edge to MainSplit's right edge. For
                ' example, Right 900, box Left 150 and Main_Left 10 give a width of 740.
                MShow.Width = MainSplit.Right - sender.Left - Main_Left
                Dim Temp_dgv As CustomDataGridView = TryCast(MShow.Controls("dgv"), CustomDataGridView)
                ' The closing, double-click and key-down handlers are attached before the list is
                ' shown and its row count is checked below.
                AddHandler MShow.FormClosing, AddressOf Temp_Form_Closing
                AddHandler Temp_dgv.CellDoubleClick, AddressOf Temp_GridView_CellDoubleClick
                AddHandler Temp_dgv.KeyDown, AddressOf Temp_GridView_KeyDown
                With MShow
                    ' Names are compared in upper case, so the match does not depend on how a box
                    ' name is cased. Each branch passes the trimmed box text as its first
                    ' parameter.
                    Select Case CurrentTextBox.Name.ToUpper
                        ' Master-data lists get "TRUE" as a second parameter. The document-number
                        ' lists further down get only the typed text.
                        Case "T_CURRENCY", "TO_T_CURRENCY" : .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CUR" : .Pro_Param.Add(CurrentTextBox.Text.Trim) : .Pro_Param.Add("TRUE")
                        Case "T_PRICECODE", "TO_T_PRICECODE" : .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_PRI_COD" : .Pro_Param.Add(CurrentTextBox.Text.Trim) : .Pro_Param.Add("TRUE")
                        Case "T_PAYMENTMETHOD", "TO_T_PAYMENTMETHOD" : .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_PMT_METH" : .Pro_Param.Add(CurrentTextBox.Text.Trim) : .Pro_Param.Add("TRUE")
                        Case "T_TERM", "TO_T_TERM" : .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_PMT_TERM" : .Pro_Param.Add(CurrentTextBox.Text.Trim) : .Pro_Param.Add("TRUE")
                        Case "T_PMT_METH", "TO_T_PMT_METH" : .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_PMT_METH" : .Pro_Param.Add(CurrentTextBox.Text.Trim) : .Pro_Param.Add("TRUE")


                        Case "T_VENDORGROUP", "TO_T_VENDORGROUP" : .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_VEN_GRO" : .Pro_Param.Add(CurrentTextBox.Text.Trim) : .Pro_Param.Add("TRUE")
                        Case "T_VENDOR", "TO_T_VENDOR" : .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_VEN" : .Pro_Param.Add(CurrentTextBox.Text.Trim) : .Pro_Param.Add("TRUE")

                        Case "T_CUSTOMERGROUP", "TO_T_CUSTOMERGROUP" : .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CUS_GRO" : .Pro_Param.Add(CurrentTextBox.Text.Trim) : .Pro_Param.Add("TRUE")
                        Case "T_CUSTOMER", "TO_T_CUSTOMER" : .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CUS" : .Pro_Param.Add(CurrentTextBox.Text.Trim) : .Pro_Param.Add("TRUE")

                        Case "T_CUSTOMERZONE", "TO_T_CUSTOMERZONE" : .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CUS_ZONE" : .Pro_Param.Add(CurrentTextBox.Text.Trim) : .Pro_Param.Add("TRUE")

                        Case "T_EMPLOYEEGROUP", "TO_T_EMPLOYEEGROUP" : .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_EMP_GRO" : .Pro_Param.Add(CurrentTextBox.Text.Trim) : .Pro_Param.Add("TRUE")
                        Case "T_EMPLOYEE", "TO_T_EMPLOYEE" : .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_EMP" : .Pro_Param.Add(CurrentTextBox.Text.Trim) : .Pro_Param.Add("TRUE")

                        Case "T_ITEMGROUP", "TO_T_ITEMGROUP" : .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ITE_GRO" : .Pro_Param.Add(CurrentTextBox.Text.Trim) : .Pro_Param.Add("TRUE")
                        Case "T_ITEM", "TO_T_ITEM" : .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ITE" : .Pro_Param.Add(CurrentTextBox.Text.Trim) : .Pro_Param.Add("TRUE")

                        Case "T_ASSETGROUP", "TO_T_ASSETGROUP" : .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ITE_GRO_FA" : .Pro_Param.Add(CurrentTextBox.Text.Trim) : .Pro_Param.Add("TRUE")
                        Case "T_ASSET", "TO_T_ASSET" : .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ITE_FA" : .Pro_Param.Add(CurrentTextBox.Text.Trim) : .Pro_Param.Add("TRUE")

                        Case "T_LOCATION", "TO_T_LOCATION", "T_FROMLOCATION", "TO_T_FROMLOCATION", "T_TOLOCATION", "TO_T_TOLOCATION" : .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_LOC" : .Pro_Param.Add(CurrentTextBox.Text.Trim) : .Pro_Param.Add("TRUE")

                        Case "T_CLASS", "TO_T_CLASS" : .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CLA" : .Pro_Param.Add(CurrentTextBox.Text.Trim) : .Pro_Param.Add("TRUE")
                        Case "T_ACCOUNT", "TO_T_ACCOUNT", "T_CASHACCOUNT", "TO_T_CASHACCOUNT", "T_PAYABLEACCOUNT", "TO_T_PAYABLEACCOUNT", "T_RECEIVABLEACCOUNT", "TO_T_RECEIVABLEACCOUNT", "T_ADVANCEACCOUNT", "TO_T_ADVANCEACCOUNT" : .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ACC" : .Pro_Param.Add(CurrentTextBox.Text.Trim) : .Pro_Param.Add("TRUE")

                        Case "T_PURCHASENUMBER", "TO_T_PURCHASENUMBER" : .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_AP_IN" : .Pro_Param.Add(CurrentTextBox.Text.Trim)
                        Case "T_PAYMENTNUMBER", "TO_T_PAYMENTNUMBER" : .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_AP_PY" : .Pro_Param.Add(CurrentTextBox.Text.Trim)

                        Case "T_SALESNUMBER", "TO_T_SALESNUMBER" : .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_AR_IN" : .Pro_Param.Add(CurrentTextBox.Text.Trim)
                        Case "T_SHIPMENTNUMBER", "TO_T_SHIPMENTNUMBER" : .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_AR_SM" : .Pro_Param.Add(CurrentTextBox.Text.Trim)
                        Case "T_RECEIPTNUMBER", "TO_T_RECEIPTNUMBER" : .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_AR_PY" : .Pro_Param.Add(CurrentTextBox.Text.Trim)

                        Case "T_REREIVEREFUNDNUMBER", "TO_T_REREIVEREFUNDNUMBER" : .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_AP_RF" : .Pro_Param.Add(CurrentTextBox.Text.Trim)
                        Case "T_PAYREFUNDNUMBER", "TO_T_PAYREFUNDNUMBER" : .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_AR_RF" : .Pro_Param.Add(CurrentTextBox.Text.Trim)


                        Case "T_CASHADVANCENO", "TO_T_CASHADVANCENO" : .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_CB_CAR" : .Pro_Param.Add(CurrentTextBox.Text.Trim)
                        Case "T_ADV.CLEARANCENO", "TO_T_ADV.CLEARANCENO" : .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_CB_CAC" : .Pro_Param.Add(CurrentTextBox.Text.Trim)

                        Case "T_JOBNO", "TO_T_JOBNO" : .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_JC_JOB" : .Pro_Param.Add(CurrentTextBox.Text.Trim)
                        ' The task box finds its job box by name. "TO_T_JOBTASKNO" maps to
                        ' "TO_T_JOBNO", so each end of a range reads the job number next to it. If
                        ' no such box exists, TJobNO is Nothing, and the Catch below reports the
                        ' resulting exception.
                        Case "T_JOBTASKNO", "TO_T_JOBTASKNO" : Dim TJobNO As TextBox = TryCast(ControlPanel.Controls(CurrentTextBox.Name.Replace("T_JOBTASKNO", "T_JOBNO")), TextBox)
                            .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_JC_TASK" : .Pro_Param.Add(CurrentTextBox.Text.Trim) : .Pro_Param.Add(TJobNO.Text.Trim)

                        ' Only the "T_" form of the card and transaction names is listed, and the
                        ' card list gets "FALSE" rather than "TRUE".
                        Case "T_CARD" : .Pro_ProcedureName = "POS_PRO_DIALOG_CARD" : .Pro_Param.Add(CurrentTextBox.Text.Trim) : .Pro_Param.Add("FALSE")
                        Case "T_TRANSACTIONID" : .Pro_ProcedureName = "POS_PRO_DIALOG_CARD_TRAN" : .Pro_Param.Add(CurrentTextBox.Text.Trim)


                        Case Else : If CurrentTextBox.Tag = "OPT" Then
                                ' The option id is the name with its prefix removed. "TO_T_12"
                                ' loses "TO_T_" and "T_12" loses "T_", and both become "12".
                                Dim OPTION_ID As Integer = ToDouble(CurrentTextBox.Name.Replace("TO_T_", "").Replace("T_", ""), 0)
                                Dim PARENT_TYPE As String = "" : Dim temp_tbl As DataTable
                                ' Looks up the row of dorvolio_mt_of whose var_type is "PARENT
                                ' LIST" and whose int_id matches the option id. COALESCE turns a
                                ' null var_par_type into an empty string.
                                temp_tbl = GetTable("dorvolio_mt_of T1", "COALESCE(T1.var_par_type,'')", Nothing, New Object() {"T1.var_type", "=", "PARENT LIST", "AND", "T1.int_id", "=", OPTION_ID}, Nothing, Nothing)
                                ' With no matching row PARENT_TYPE stays "", so the option-value list
                                ' below is used.
                                If temp_tbl.Rows.Count > 0 Then PARENT_TYPE = temp_tbl(0).Item(0)
                                ' Options whose parent is an item, customer, employee or vendor
                                ' reuse those master lists, with the same "TRUE" parameter as the
                                ' named boxes above.
                                Select Case PARENT_TYPE
                                    Case "ITEM" : .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_ITE" : .Pro_Param.Add(CurrentTextBox.Text.Trim) : .Pro_Param.Add("TRUE")
                                    Case "CUSTOMER" : .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CUS" : .Pro_Param.Add(CurrentTextBox.Text.Trim) : .Pro_Param.Add("TRUE")
                                    Case "EMPLOYEE" : .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_EMP" : .Pro_Param.Add(CurrentTextBox.Text.Trim) : .Pro_Param.Add("TRUE")
                                    Case "VENDOR" : .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_VEN" : .Pro_Param.Add(CurrentTextBox.Text.Trim) : .Pro_Param.Add("TRUE")
                                    ' Every other parent type lists option values. The stripped
                                    ' name, such as "12", is passed as the second parameter in
                                    ' place of "TRUE".
                                    Case Else : .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_OPT_VAL" : .Pro_Param.Add(CurrentTextBox.Text.Trim) : .Pro_Param.Add(CurrentTextBox.Name.Replace("TO_T_", "").Replace("T_", ""))
                                End Select
                            End If
                    End Select
                    ' Pro_AllStatus is set the same way for every branch, after the procedure and
                    ' parameters are chosen.
                    .Pro_AllStatus = True
                    ' Adding the list to the form's own Controls lets it float over the criteria
                    ' panel at the coordinates worked out above.
                    Me.Controls.Add(MShow)
                    MShow.BringToFront()
                    MShow.Show()
                    ' Focus moves to the grid so that the keys that follow reach the grid's
                    ' KeyDown handler and not the text box.
                    MShow.DGV.Focus()
                    ' The row count is read after Show. With 0 rows the list closes at once, with
                    ' 1 row that row is taken without a choice, and with more rows the list stays
                    ' open.
                    Select Case MShow.DGV.RowCount
                        Case 0
                            MShow.Close()
                            Call Loading_Message(MSG_TYPE.MSG_NO_DATA, MSG_KEY.NO_DATA)
                        Case 1
                            Call DoubleClick_KeyPress(Temp_dgv)
                    End Select
                End With
            End If
        Catch ex As Exception
            ' Any exception raised while building or showing the list ends up here and is reported
            ' through Loading_Message with its text, so the key press does not crash the form.
            Loading_Message(MSG_TYPE.MSG_NORMAL, MSG_KEY.ERR, ex.Message)
        End Try
    End Sub
End Class
