' Lets the user choose an import file for the form's current FormName, then runs the matching
' import routine on a background thread. The dialog filter depends on FormName and on C_TYPE:
' index 0 means an Excel workbook and index 1 a text file. Only AR_IN_POS, Customer and
' InventoryTransfer offer the text option, and only there may several files be picked. The chosen
' path is stored in FilePath, or the list in FilePaths, before btnOK is disabled, IsProcess is set
' and the worker thread starts.
Imports System.Threading
Imports CustomClass
Imports CustomClass.CustomModule
Imports MySql.Data.MySqlClient
Imports System.IO

Partial Public Class SYS_IE
    Inherits System.Windows.Forms.Form

    Sub Import()

        Dim OFD As New OpenFileDialog
        OFD.Title = "Import File"
        ' For the three forms with a text option, a C_TYPE index other than 0 or 1 (such as -1
        ' with nothing selected) sets no filter, so the dialog opens with its defaults.
        Select Case FormName
            Case FORM_NAME.AR_IN_POS, FORM_NAME.Customer, FORM_NAME.InventoryTransfer

                If C_TYPE.SelectedIndex = 0 Then
                    OFD.DefaultExt = "*.xlsx"
                    OFD.Filter = "Excel File (*.xlsx)|*.xlsx;"
                ElseIf C_TYPE.SelectedIndex = 1 Then
                    OFD.DefaultExt = "*.txt"
                    OFD.Filter = "Text File(*.txt)|*.txt"
                    OFD.Multiselect = True
                End If
            Case Else
                OFD.DefaultExt = "*.xlsx"
                OFD.Filter = "Excel File (*.xlsx)|*.xlsx"
        End Select

        OFD.RestoreDirectory = True
        Try
            Dim DL As DialogResult = OFD.ShowDialog()
            If DL = Windows.Forms.DialogResult.OK Then
                ' This tests index 1 for every form, but only the three text-capable forms read
                ' FileNames; any other form falls to Case Else and keeps the single FileName even
                ' when index 1 is selected.
                If C_TYPE.SelectedIndex = 1 Then
                    Select Case FormName
                        Case FORM_NAME.AR_IN_POS, FORM_NAME.InventoryTransfer
                            FilePaths = OFD.FileNames
                        Case FORM_NAME.Customer
                            FilePaths = OFD.FileNames
                            ' Customer text imports start with group "AR2". If no row in
                            ' dorvolio_mt_cus_gro has that var_id, the user must pick a group in
                            ' the dialog.
                            MT_CUS_CustGroupID = "AR2"
                            If Exist("dorvolio_mt_cus_gro", "var_id", {"var_id", "=", MT_CUS_CustGroupID}, Nothing, False) = False Then

                                Dim DIAG As New DIALOG
                                With DIAG
                                    .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_CUS_GRO"
                                    .Pro_Param.Add(MT_CUS_CustGroupID)
                                    .Pro_Param.Add("TRUE")
                                    If (.ShowDialog() = Windows.Forms.DialogResult.OK) Then
                                        ' Takes the group ID from the first cell of the first
                                        ' selected grid row, replacing "AR2".
                                        Dim R As DataGridViewRow = .dgv.SelectedRows.Item(0)
                                        MT_CUS_CustGroupID = R.Cells(0).Value
                                    Else
                                        ' Cancelling the group dialog leaves the sub before btnOK
                                        ' is disabled or a worker is created. FilePaths has
                                        ' already been set by then.
                                        Exit Sub
                                    End If
                                End With

                            End If
                        Case Else
                            FilePath = OFD.FileName
                    End Select

                Else
                    FilePath = OFD.FileName

                End If

                ' Runs only after a path has been stored, so the button is disabled just when an
                ' import thread is about to start.
                btnOK.Enabled = False
                IsProcess = True
                ' Each form maps to exactly one routine, except Customer, InventoryTransfer and
                ' AR_IN_POS, which choose between an Excel and a text routine by C_TYPE.
                ' InventoryTransfer sends any index other than 0 to the text routine.
                Select Case FormName
                    Case FORM_NAME.MT_VEN_GRO
                        Worker = New Thread(AddressOf IMP_MT_VEN_GRO)
                    Case FORM_NAME.MT_CUS_GRO
                        Worker = New Thread(AddressOf IMP_MT_CUS_GRO)
                    Case FORM_NAME.MT_ITE_GRO
                        Worker = New Thread(AddressOf ImportItemGroups)
                    Case FORM_NAME.MT_ACC
                        Worker = New Thread(AddressOf ImportAccounts)
                    Case FORM_NAME.MT_VEN
                        Worker = New Thread(AddressOf ImportVendors)
                    Case FORM_NAME.Customer
                        If C_TYPE.SelectedIndex = 0 Then
                            Worker = New Thread(AddressOf ImportCustomers)
                        ElseIf C_TYPE.SelectedIndex = 1 Then
                            Worker = New Thread(AddressOf IMP_MT_CUS_Text_File)
                        End If
                    Case FORM_NAME.MT_EMP
                        Worker = New Thread(AddressOf ImportEmployees)
                    Case FORM_NAME.AP_PR
                        Worker = New Thread(AddressOf ImportPurchaseRequests)
                    Case FORM_NAME.AP_PO
                        Worker = New Thread(AddressOf ImportPurchaseOrders)
                    Case FORM_NAME.AP_IN
                        Worker = New Thread(AddressOf ImportApInventory)
                    Case FORM_NAME.AP_DN
                        Worker = New Thread(AddressOf ImportApDebitNotes)
                    Case FORM_NAME.AR_QUO
                        Worker = New Thread(AddressOf ImportArQuote)
                    Case FORM_NAME.AR_SO
                        Worker = New Thread(AddressOf ImportArSalesOrders)
                    Case FORM_NAME.AR_IN
                        Worker = New Thread(AddressOf ImportArEntries)
                    Case FORM_NAME.AR_CN
                        Worker = New Thread(AddressOf ImportArCashEntries)
                    Case FORM_NAME.InventoryTransfer
                        If C_TYPE.SelectedIndex = 0 Then
                            Worker = New Thread(AddressOf ImportTransfers)
                        Else
                            Worker = New Thread(AddressOf IMP_IC_TF_Text_File)
                        End If
                    Case FORM_NAME.GL_JE
                        Worker = New Thread(AddressOf ImportGlJournalEntries)
                    Case FORM_NAME.AR_IN_POS
                        If C_TYPE.SelectedIndex = 0 Then
                            Worker = New Thread(AddressOf IMP_AR_IN_POS)
                        ElseIf C_TYPE.SelectedIndex = 1 Then
                            Worker = New Thread(AddressOf IMP_AR_IN_POS_Text_File)
                        End If
                    Case FORM_NAME.POS_OTL_GRO
                        Worker = New Thread(AddressOf IMP_POS_OTL_GRO)
                    Case FORM_NAME.POS_OTL
                        Worker = New Thread(AddressOf IMP_POS_OTL)
                    Case FORM_NAME.POS_ITE_OTL
                        Worker = New Thread(AddressOf IMP_POS_ITE_OTL)
                    Case FORM_NAME.POS_CARD_TYPE
                        Worker = New Thread(AddressOf IMP_POS_CARD_TYPE)
                    Case FORM_NAME.POS_CARD
                        Worker = New Thread(AddressOf IMP_POS_CARD)
                    Case FORM_NAME.MT_OPT
                        Worker = New Thread(AddressOf IMP_MT_OPT)
                    Case FORM_NAME.MT_ITE_MAIN
                        Worker = New Thread(AddressOf IMP_MT_ITE_MAIN)
                    Case FORM_NAME.FA_ITE
                        Worker = New Thread(AddressOf IMP_FA_ITE)
                    Case FORM_NAME.POS_LOC_ITE
                        Worker = New Thread(AddressOf IMP_POS_LOC_ITE)
                    ' Any FormName not listed above falls back to IMP_GENERAL.
                    Case Else
                        Worker = New Thread(AddressOf IMP_GENERAL)
                End Select
                ' As a background thread, the worker does not keep the process alive if the
                ' application closes during an import.
                Worker.IsBackground = True
                Worker.Start()

            End If
        Catch ex As Exception
            ' Only errors raised on this thread are caught here, from the dialogs, the existence
            ' check or thread creation. Exceptions inside the started worker run on its own thread
            ' and do not reach this handler.
            MSG_TYPE.Warning.Loading_Message(MSG_KEY.ERRORMSGBOX, ex.Message)
        End Try
    End Sub

End Class
