<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MAIN
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.MS = New System.Windows.Forms.MenuStrip()
        Me.FL = New System.Windows.Forms.ToolStripMenuItem()
        Me.FL_USER_LIST = New System.Windows.Forms.ToolStripMenuItem()
        Me.FL_CHA_PWD = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.FL_USER_LOG = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.FL_BACKUP = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.MT_LOG_OUT = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.MT_EXIT = New System.Windows.Forms.ToolStripMenuItem()
        Me.ST = New System.Windows.Forms.ToolStripMenuItem()
        Me.MT_GEN_SET = New System.Windows.Forms.ToolStripMenuItem()
        Me.MT_CUR = New System.Windows.Forms.ToolStripMenuItem()
        Me.MT_DEC = New System.Windows.Forms.ToolStripMenuItem()
        Me.MT_PREFIX = New System.Windows.Forms.ToolStripMenuItem()
        Me.MT_LOCK = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.MT_CLA = New System.Windows.Forms.ToolStripMenuItem()
        Me.MT_LOC = New System.Windows.Forms.ToolStripMenuItem()
        Me.MT_PRI_COD = New System.Windows.Forms.ToolStripMenuItem()
        Me.MT_UOM = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.MT_VEN_GRO = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.MT_CUS_GRO = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.MT_ITE_GRO = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator26 = New System.Windows.Forms.ToolStripSeparator()
        Me.MT_POS = New System.Windows.Forms.ToolStripMenuItem()
        Me.MT_EMP_GRO = New System.Windows.Forms.ToolStripMenuItem()
        Me.MT = New System.Windows.Forms.ToolStripMenuItem()
        Me.MT_COM = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator27 = New System.Windows.Forms.ToolStripSeparator()
        Me.MT_ACC = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.MT_VEN = New System.Windows.Forms.ToolStripMenuItem()
        Me.MT_CUS = New System.Windows.Forms.ToolStripMenuItem()
        Me.MT_EMP = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator()
        Me.MT_ITE = New System.Windows.Forms.ToolStripMenuItem()
        Me.MT_ITE_PRO = New System.Windows.Forms.ToolStripMenuItem()
        Me.TT = New System.Windows.Forms.ToolStripMenuItem()
        Me.AP = New System.Windows.Forms.ToolStripMenuItem()
        Me.AP_PO = New System.Windows.Forms.ToolStripMenuItem()
        Me.AP_IN = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator19 = New System.Windows.Forms.ToolStripSeparator()
        Me.AP_RET = New System.Windows.Forms.ToolStripMenuItem()
        Me.AP_DN = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator18 = New System.Windows.Forms.ToolStripSeparator()
        Me.AP_PY = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator23 = New System.Windows.Forms.ToolStripSeparator()
        Me.AR = New System.Windows.Forms.ToolStripMenuItem()
        Me.AR_QUO = New System.Windows.Forms.ToolStripMenuItem()
        Me.AR_SO = New System.Windows.Forms.ToolStripMenuItem()
        Me.AR_IN = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator13 = New System.Windows.Forms.ToolStripSeparator()
        Me.AR_RET = New System.Windows.Forms.ToolStripMenuItem()
        Me.AR_CN = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator()
        Me.AR_SM = New System.Windows.Forms.ToolStripMenuItem()
        Me.AR_SM_LIS = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator()
        Me.AR_PY = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator24 = New System.Windows.Forms.ToolStripSeparator()
        Me.IC = New System.Windows.Forms.ToolStripMenuItem()
        Me.IC_TF = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator17 = New System.Windows.Forms.ToolStripSeparator()
        Me.IC_IU = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator16 = New System.Windows.Forms.ToolStripSeparator()
        Me.IC_ICUOM = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator28 = New System.Windows.Forms.ToolStripSeparator()
        Me.IC_IP = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator14 = New System.Windows.Forms.ToolStripSeparator()
        Me.InventoryCountToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.IC_IA = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator21 = New System.Windows.Forms.ToolStripSeparator()
        Me.REFUND = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator25 = New System.Windows.Forms.ToolStripSeparator()
        Me.GL_JE = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator22 = New System.Windows.Forms.ToolStripSeparator()
        Me.POST = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator20 = New System.Windows.Forms.ToolStripSeparator()
        Me.MT_6 = New System.Windows.Forms.ToolStripMenuItem()
        Me.RP = New System.Windows.Forms.ToolStripMenuItem()
        Me.RPT_CTRL = New System.Windows.Forms.ToolStripMenuItem()
        Me.HP = New System.Windows.Forms.ToolStripMenuItem()
        Me.MH_1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MT_PMT_TERM = New System.Windows.Forms.ToolStripMenuItem()
        Me.MT_PMT_METH = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator15 = New System.Windows.Forms.ToolStripSeparator()
        Me.MS.SuspendLayout()
        Me.SuspendLayout()
        '
        'MS
        '
        Me.MS.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.MS.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MS.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FL, Me.ST, Me.MT, Me.TT, Me.RP, Me.HP})
        Me.MS.Location = New System.Drawing.Point(0, 0)
        Me.MS.Name = "MS"
        Me.MS.Size = New System.Drawing.Size(964, 24)
        Me.MS.TabIndex = 1
        '
        'FL
        '
        Me.FL.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FL_USER_LIST, Me.FL_CHA_PWD, Me.ToolStripSeparator1, Me.FL_USER_LOG, Me.ToolStripSeparator4, Me.FL_BACKUP, Me.ToolStripSeparator3, Me.MT_LOG_OUT, Me.ToolStripSeparator2, Me.MT_EXIT})
        Me.FL.Name = "FL"
        Me.FL.Size = New System.Drawing.Size(37, 20)
        Me.FL.Text = "File"
        '
        'FL_USER_LIST
        '
        Me.FL_USER_LIST.Name = "FL_USER_LIST"
        Me.FL_USER_LIST.Size = New System.Drawing.Size(195, 22)
        Me.FL_USER_LIST.Tag = "FL_USER_LIST"
        Me.FL_USER_LIST.Text = "Users"
        '
        'FL_CHA_PWD
        '
        Me.FL_CHA_PWD.Name = "FL_CHA_PWD"
        Me.FL_CHA_PWD.Size = New System.Drawing.Size(195, 22)
        Me.FL_CHA_PWD.Tag = "FL_CHA_PWD"
        Me.FL_CHA_PWD.Text = "Change Your Password"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(192, 6)
        '
        'FL_USER_LOG
        '
        Me.FL_USER_LOG.Name = "FL_USER_LOG"
        Me.FL_USER_LOG.Size = New System.Drawing.Size(195, 22)
        Me.FL_USER_LOG.Tag = "FL_USER_LOG"
        Me.FL_USER_LOG.Text = "User Logs"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(192, 6)
        '
        'FL_BACKUP
        '
        Me.FL_BACKUP.Name = "FL_BACKUP"
        Me.FL_BACKUP.Size = New System.Drawing.Size(195, 22)
        Me.FL_BACKUP.Tag = "FL_BACKUP"
        Me.FL_BACKUP.Text = "Backup and Restore"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(192, 6)
        '
        'MT_LOG_OUT
        '
        Me.MT_LOG_OUT.Name = "MT_LOG_OUT"
        Me.MT_LOG_OUT.Size = New System.Drawing.Size(195, 22)
        Me.MT_LOG_OUT.Tag = "MT_LOG_OUT"
        Me.MT_LOG_OUT.Text = "Logout"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(192, 6)
        '
        'MT_EXIT
        '
        Me.MT_EXIT.Name = "MT_EXIT"
        Me.MT_EXIT.Size = New System.Drawing.Size(195, 22)
        Me.MT_EXIT.Text = "Exit"
        '
        'ST
        '
        Me.ST.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MT_GEN_SET, Me.MT_CUR, Me.MT_DEC, Me.MT_PREFIX, Me.MT_LOCK, Me.ToolStripSeparator5, Me.MT_CLA, Me.MT_LOC, Me.MT_PRI_COD, Me.MT_UOM, Me.ToolStripSeparator8, Me.MT_VEN_GRO, Me.ToolStripSeparator6, Me.MT_CUS_GRO, Me.ToolStripSeparator7, Me.MT_ITE_GRO, Me.ToolStripSeparator15, Me.MT_POS, Me.MT_EMP_GRO, Me.ToolStripSeparator26, Me.MT_PMT_TERM, Me.MT_PMT_METH})
        Me.ST.Name = "ST"
        Me.ST.Size = New System.Drawing.Size(56, 20)
        Me.ST.Text = "Setting"
        '
        'MT_GEN_SET
        '
        Me.MT_GEN_SET.Name = "MT_GEN_SET"
        Me.MT_GEN_SET.Size = New System.Drawing.Size(166, 22)
        Me.MT_GEN_SET.Tag = "MT_GEN_SET"
        Me.MT_GEN_SET.Text = "General" & ChrW(8203) & ChrW(8203) & ChrW(8203) & " Setting"
        '
        'MT_CUR
        '
        Me.MT_CUR.Name = "MT_CUR"
        Me.MT_CUR.Size = New System.Drawing.Size(166, 22)
        Me.MT_CUR.Tag = "MT_CUR"
        Me.MT_CUR.Text = "Currency"
        '
        'MT_DEC
        '
        Me.MT_DEC.Name = "MT_DEC"
        Me.MT_DEC.Size = New System.Drawing.Size(166, 22)
        Me.MT_DEC.Tag = "MT_DEC"
        Me.MT_DEC.Text = "Decimal Places"
        '
        'MT_PREFIX
        '
        Me.MT_PREFIX.Name = "MT_PREFIX"
        Me.MT_PREFIX.Size = New System.Drawing.Size(166, 22)
        Me.MT_PREFIX.Tag = "MT_PREFIX"
        Me.MT_PREFIX.Text = "Number Prefix"
        '
        'MT_LOCK
        '
        Me.MT_LOCK.Name = "MT_LOCK"
        Me.MT_LOCK.Size = New System.Drawing.Size(166, 22)
        Me.MT_LOCK.Tag = "MT_LOCK"
        Me.MT_LOCK.Text = "Lock Transaction"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(163, 6)
        '
        'MT_CLA
        '
        Me.MT_CLA.Name = "MT_CLA"
        Me.MT_CLA.Size = New System.Drawing.Size(166, 22)
        Me.MT_CLA.Tag = "MT_CLA"
        Me.MT_CLA.Text = "Class"
        '
        'MT_LOC
        '
        Me.MT_LOC.Name = "MT_LOC"
        Me.MT_LOC.Size = New System.Drawing.Size(166, 22)
        Me.MT_LOC.Tag = "MT_LOC"
        Me.MT_LOC.Text = "Location"
        '
        'MT_PRI_COD
        '
        Me.MT_PRI_COD.Name = "MT_PRI_COD"
        Me.MT_PRI_COD.Size = New System.Drawing.Size(166, 22)
        Me.MT_PRI_COD.Tag = "MT_PRI_COD"
        Me.MT_PRI_COD.Text = "Price Code"
        '
        'MT_UOM
        '
        Me.MT_UOM.Name = "MT_UOM"
        Me.MT_UOM.Size = New System.Drawing.Size(166, 22)
        Me.MT_UOM.Tag = "MT_UOM"
        Me.MT_UOM.Text = "Unit of Measure"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(163, 6)
        '
        'MT_VEN_GRO
        '
        Me.MT_VEN_GRO.Name = "MT_VEN_GRO"
        Me.MT_VEN_GRO.Size = New System.Drawing.Size(166, 22)
        Me.MT_VEN_GRO.Tag = "MT_VEN_GRO"
        Me.MT_VEN_GRO.Text = "Vendor Group"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(163, 6)
        '
        'MT_CUS_GRO
        '
        Me.MT_CUS_GRO.Name = "MT_CUS_GRO"
        Me.MT_CUS_GRO.Size = New System.Drawing.Size(166, 22)
        Me.MT_CUS_GRO.Tag = "MT_CUS_GRO"
        Me.MT_CUS_GRO.Text = "Customer Group"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(163, 6)
        '
        'MT_ITE_GRO
        '
        Me.MT_ITE_GRO.Name = "MT_ITE_GRO"
        Me.MT_ITE_GRO.Size = New System.Drawing.Size(166, 22)
        Me.MT_ITE_GRO.Tag = "MT_ITE_GRO"
        Me.MT_ITE_GRO.Text = "Item Group"
        '
        'ToolStripSeparator26
        '
        Me.ToolStripSeparator26.Name = "ToolStripSeparator26"
        Me.ToolStripSeparator26.Size = New System.Drawing.Size(163, 6)
        '
        'MT_POS
        '
        Me.MT_POS.Name = "MT_POS"
        Me.MT_POS.Size = New System.Drawing.Size(166, 22)
        Me.MT_POS.Tag = "MT_POS"
        Me.MT_POS.Text = "Position"
        '
        'MT_EMP_GRO
        '
        Me.MT_EMP_GRO.Name = "MT_EMP_GRO"
        Me.MT_EMP_GRO.Size = New System.Drawing.Size(166, 22)
        Me.MT_EMP_GRO.Tag = "MT_EMP_GRO"
        Me.MT_EMP_GRO.Text = "Employee Group"
        '
        'MT
        '
        Me.MT.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MT_COM, Me.ToolStripSeparator27, Me.MT_ACC, Me.ToolStripSeparator9, Me.MT_VEN, Me.MT_CUS, Me.MT_EMP, Me.ToolStripSeparator10, Me.MT_ITE, Me.MT_ITE_PRO})
        Me.MT.Name = "MT"
        Me.MT.Size = New System.Drawing.Size(66, 20)
        Me.MT.Text = "Maintain"
        '
        'MT_COM
        '
        Me.MT_COM.Name = "MT_COM"
        Me.MT_COM.Size = New System.Drawing.Size(192, 22)
        Me.MT_COM.Tag = "MT_COM"
        Me.MT_COM.Text = "Company Information"
        '
        'ToolStripSeparator27
        '
        Me.ToolStripSeparator27.Name = "ToolStripSeparator27"
        Me.ToolStripSeparator27.Size = New System.Drawing.Size(189, 6)
        '
        'MT_ACC
        '
        Me.MT_ACC.Name = "MT_ACC"
        Me.MT_ACC.Size = New System.Drawing.Size(192, 22)
        Me.MT_ACC.Tag = "MT_ACC"
        Me.MT_ACC.Text = "Chart of Account"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(189, 6)
        '
        'MT_VEN
        '
        Me.MT_VEN.Name = "MT_VEN"
        Me.MT_VEN.Size = New System.Drawing.Size(192, 22)
        Me.MT_VEN.Tag = "MT_VEN"
        Me.MT_VEN.Text = "Vendor"
        '
        'MT_CUS
        '
        Me.MT_CUS.Name = "MT_CUS"
        Me.MT_CUS.Size = New System.Drawing.Size(192, 22)
        Me.MT_CUS.Text = "Customer"
        '
        'MT_EMP
        '
        Me.MT_EMP.Name = "MT_EMP"
        Me.MT_EMP.Size = New System.Drawing.Size(192, 22)
        Me.MT_EMP.Tag = "MT_EMP"
        Me.MT_EMP.Text = "Employee"
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(189, 6)
        '
        'MT_ITE
        '
        Me.MT_ITE.Name = "MT_ITE"
        Me.MT_ITE.Size = New System.Drawing.Size(192, 22)
        Me.MT_ITE.Tag = "MT_ITE"
        Me.MT_ITE.Text = "Item"
        '
        'MT_ITE_PRO
        '
        Me.MT_ITE_PRO.Name = "MT_ITE_PRO"
        Me.MT_ITE_PRO.Size = New System.Drawing.Size(192, 22)
        Me.MT_ITE_PRO.Text = "Promotion"
        '
        'TT
        '
        Me.TT.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AP, Me.ToolStripSeparator23, Me.AR, Me.ToolStripSeparator24, Me.IC, Me.ToolStripSeparator21, Me.REFUND, Me.ToolStripSeparator25, Me.GL_JE, Me.ToolStripSeparator22, Me.POST, Me.ToolStripSeparator20, Me.MT_6})
        Me.TT.Name = "TT"
        Me.TT.Size = New System.Drawing.Size(80, 20)
        Me.TT.Text = "Transaction"
        '
        'AP
        '
        Me.AP.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AP_PO, Me.AP_IN, Me.ToolStripSeparator19, Me.AP_RET, Me.AP_DN, Me.ToolStripSeparator18, Me.AP_PY})
        Me.AP.Name = "AP"
        Me.AP.Size = New System.Drawing.Size(178, 22)
        Me.AP.Text = "Account Payable"
        '
        'AP_PO
        '
        Me.AP_PO.Name = "AP_PO"
        Me.AP_PO.Size = New System.Drawing.Size(226, 22)
        Me.AP_PO.Tag = "AP_PO"
        Me.AP_PO.Text = "Purchase Order"
        '
        'AP_IN
        '
        Me.AP_IN.Name = "AP_IN"
        Me.AP_IN.Size = New System.Drawing.Size(226, 22)
        Me.AP_IN.Tag = "AP_IN"
        Me.AP_IN.Text = "Purchase / Receive Inventory"
        '
        'ToolStripSeparator19
        '
        Me.ToolStripSeparator19.Name = "ToolStripSeparator19"
        Me.ToolStripSeparator19.Size = New System.Drawing.Size(223, 6)
        '
        'AP_RET
        '
        Me.AP_RET.Name = "AP_RET"
        Me.AP_RET.Size = New System.Drawing.Size(226, 22)
        Me.AP_RET.Tag = "AP_RET"
        Me.AP_RET.Text = "Purchase Return"
        '
        'AP_DN
        '
        Me.AP_DN.Name = "AP_DN"
        Me.AP_DN.Size = New System.Drawing.Size(226, 22)
        Me.AP_DN.Tag = "AP_DN"
        Me.AP_DN.Text = "Debit Note"
        '
        'ToolStripSeparator18
        '
        Me.ToolStripSeparator18.Name = "ToolStripSeparator18"
        Me.ToolStripSeparator18.Size = New System.Drawing.Size(223, 6)
        '
        'AP_PY
        '
        Me.AP_PY.Name = "AP_PY"
        Me.AP_PY.Size = New System.Drawing.Size(226, 22)
        Me.AP_PY.Tag = "AP_PY"
        Me.AP_PY.Text = "Make Payment"
        '
        'ToolStripSeparator23
        '
        Me.ToolStripSeparator23.Name = "ToolStripSeparator23"
        Me.ToolStripSeparator23.Size = New System.Drawing.Size(175, 6)
        '
        'AR
        '
        Me.AR.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AR_QUO, Me.AR_SO, Me.AR_IN, Me.ToolStripSeparator13, Me.AR_RET, Me.AR_CN, Me.ToolStripSeparator12, Me.AR_SM, Me.AR_SM_LIS, Me.ToolStripSeparator11, Me.AR_PY})
        Me.AR.Name = "AR"
        Me.AR.Size = New System.Drawing.Size(178, 22)
        Me.AR.Text = "Account Receivable"
        '
        'AR_QUO
        '
        Me.AR_QUO.Name = "AR_QUO"
        Me.AR_QUO.Size = New System.Drawing.Size(164, 22)
        Me.AR_QUO.Tag = "AR_QUO"
        Me.AR_QUO.Text = "Quotation"
        '
        'AR_SO
        '
        Me.AR_SO.Name = "AR_SO"
        Me.AR_SO.Size = New System.Drawing.Size(164, 22)
        Me.AR_SO.Tag = "AR_SO"
        Me.AR_SO.Text = "Sales Order"
        '
        'AR_IN
        '
        Me.AR_IN.Name = "AR_IN"
        Me.AR_IN.Size = New System.Drawing.Size(164, 22)
        Me.AR_IN.Tag = "AR_IN"
        Me.AR_IN.Text = "Sales Invoicing"
        '
        'ToolStripSeparator13
        '
        Me.ToolStripSeparator13.Name = "ToolStripSeparator13"
        Me.ToolStripSeparator13.Size = New System.Drawing.Size(161, 6)
        '
        'AR_RET
        '
        Me.AR_RET.Name = "AR_RET"
        Me.AR_RET.Size = New System.Drawing.Size(164, 22)
        Me.AR_RET.Tag = "AR_RET"
        Me.AR_RET.Text = "Sales Return"
        '
        'AR_CN
        '
        Me.AR_CN.Name = "AR_CN"
        Me.AR_CN.Size = New System.Drawing.Size(164, 22)
        Me.AR_CN.Tag = "AR_CN"
        Me.AR_CN.Text = "Credit Note"
        '
        'ToolStripSeparator12
        '
        Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
        Me.ToolStripSeparator12.Size = New System.Drawing.Size(161, 6)
        '
        'AR_SM
        '
        Me.AR_SM.Name = "AR_SM"
        Me.AR_SM.Size = New System.Drawing.Size(164, 22)
        Me.AR_SM.Tag = "AR_SM"
        Me.AR_SM.Text = "Shipment"
        '
        'AR_SM_LIS
        '
        Me.AR_SM_LIS.Name = "AR_SM_LIS"
        Me.AR_SM_LIS.Size = New System.Drawing.Size(164, 22)
        Me.AR_SM_LIS.Tag = "AR_SM_LIS"
        Me.AR_SM_LIS.Text = "Shipment Listing"
        '
        'ToolStripSeparator11
        '
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        Me.ToolStripSeparator11.Size = New System.Drawing.Size(161, 6)
        '
        'AR_PY
        '
        Me.AR_PY.Name = "AR_PY"
        Me.AR_PY.Size = New System.Drawing.Size(164, 22)
        Me.AR_PY.Tag = "AR_PY"
        Me.AR_PY.Text = "Receive Payment"
        '
        'ToolStripSeparator24
        '
        Me.ToolStripSeparator24.Name = "ToolStripSeparator24"
        Me.ToolStripSeparator24.Size = New System.Drawing.Size(175, 6)
        '
        'IC
        '
        Me.IC.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.IC_TF, Me.ToolStripSeparator17, Me.IC_IU, Me.ToolStripSeparator16, Me.IC_ICUOM, Me.ToolStripSeparator28, Me.IC_IP, Me.ToolStripSeparator14, Me.InventoryCountToolStripMenuItem, Me.IC_IA})
        Me.IC.Name = "IC"
        Me.IC.Size = New System.Drawing.Size(178, 22)
        Me.IC.Text = "Inventory Control"
        '
        'IC_TF
        '
        Me.IC_TF.Name = "IC_TF"
        Me.IC_TF.Size = New System.Drawing.Size(200, 22)
        Me.IC_TF.Tag = "IC_TF"
        Me.IC_TF.Text = "Inventory Transfer"
        '
        'ToolStripSeparator17
        '
        Me.ToolStripSeparator17.Name = "ToolStripSeparator17"
        Me.ToolStripSeparator17.Size = New System.Drawing.Size(197, 6)
        '
        'IC_IU
        '
        Me.IC_IU.Name = "IC_IU"
        Me.IC_IU.Size = New System.Drawing.Size(200, 22)
        Me.IC_IU.Tag = "IC_IU"
        Me.IC_IU.Text = "Internal Usage"
        '
        'ToolStripSeparator16
        '
        Me.ToolStripSeparator16.Name = "ToolStripSeparator16"
        Me.ToolStripSeparator16.Size = New System.Drawing.Size(197, 6)
        '
        'IC_ICUOM
        '
        Me.IC_ICUOM.Name = "IC_ICUOM"
        Me.IC_ICUOM.Size = New System.Drawing.Size(200, 22)
        Me.IC_ICUOM.Tag = "IC_ICUOM"
        Me.IC_ICUOM.Text = "Inventory Convert UOM"
        '
        'ToolStripSeparator28
        '
        Me.ToolStripSeparator28.Name = "ToolStripSeparator28"
        Me.ToolStripSeparator28.Size = New System.Drawing.Size(197, 6)
        '
        'IC_IP
        '
        Me.IC_IP.Name = "IC_IP"
        Me.IC_IP.Size = New System.Drawing.Size(200, 22)
        Me.IC_IP.Tag = "IC_IP"
        Me.IC_IP.Text = "Inventory Production"
        '
        'ToolStripSeparator14
        '
        Me.ToolStripSeparator14.Name = "ToolStripSeparator14"
        Me.ToolStripSeparator14.Size = New System.Drawing.Size(197, 6)
        '
        'InventoryCountToolStripMenuItem
        '
        Me.InventoryCountToolStripMenuItem.Name = "InventoryCountToolStripMenuItem"
        Me.InventoryCountToolStripMenuItem.Size = New System.Drawing.Size(200, 22)
        Me.InventoryCountToolStripMenuItem.Text = "Inventory Count"
        '
        'IC_IA
        '
        Me.IC_IA.Name = "IC_IA"
        Me.IC_IA.Size = New System.Drawing.Size(200, 22)
        Me.IC_IA.Tag = "IC_IA"
        Me.IC_IA.Text = "Inventory Adjustment"
        '
        'ToolStripSeparator21
        '
        Me.ToolStripSeparator21.Name = "ToolStripSeparator21"
        Me.ToolStripSeparator21.Size = New System.Drawing.Size(175, 6)
        '
        'REFUND
        '
        Me.REFUND.Name = "REFUND"
        Me.REFUND.Size = New System.Drawing.Size(178, 22)
        Me.REFUND.Tag = "REFUND"
        Me.REFUND.Text = "Refund"
        '
        'ToolStripSeparator25
        '
        Me.ToolStripSeparator25.Name = "ToolStripSeparator25"
        Me.ToolStripSeparator25.Size = New System.Drawing.Size(175, 6)
        '
        'GL_JE
        '
        Me.GL_JE.Name = "GL_JE"
        Me.GL_JE.Size = New System.Drawing.Size(178, 22)
        Me.GL_JE.Tag = "GL_JE"
        Me.GL_JE.Text = "Make Journal Entry"
        '
        'ToolStripSeparator22
        '
        Me.ToolStripSeparator22.Name = "ToolStripSeparator22"
        Me.ToolStripSeparator22.Size = New System.Drawing.Size(175, 6)
        '
        'POST
        '
        Me.POST.Name = "POST"
        Me.POST.Size = New System.Drawing.Size(178, 22)
        Me.POST.Tag = "POST"
        Me.POST.Text = "Post Transaction"
        '
        'ToolStripSeparator20
        '
        Me.ToolStripSeparator20.Name = "ToolStripSeparator20"
        Me.ToolStripSeparator20.Size = New System.Drawing.Size(175, 6)
        '
        'MT_6
        '
        Me.MT_6.Name = "MT_6"
        Me.MT_6.Size = New System.Drawing.Size(178, 22)
        Me.MT_6.Text = "Year End Closing"
        '
        'RP
        '
        Me.RP.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.RPT_CTRL})
        Me.RP.Name = "RP"
        Me.RP.Size = New System.Drawing.Size(54, 20)
        Me.RP.Text = "Report"
        '
        'RPT_CTRL
        '
        Me.RPT_CTRL.Name = "RPT_CTRL"
        Me.RPT_CTRL.Size = New System.Drawing.Size(154, 22)
        Me.RPT_CTRL.Tag = "RPT_CTRL"
        Me.RPT_CTRL.Text = "Report Selector"
        '
        'HP
        '
        Me.HP.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MH_1})
        Me.HP.Name = "HP"
        Me.HP.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Q), System.Windows.Forms.Keys)
        Me.HP.Size = New System.Drawing.Size(44, 20)
        Me.HP.Text = "Help"
        '
        'MH_1
        '
        Me.MH_1.Name = "MH_1"
        Me.MH_1.Size = New System.Drawing.Size(123, 22)
        Me.MH_1.Text = "About Us"
        '
        'MT_PMT_TERM
        '
        Me.MT_PMT_TERM.Name = "MT_PMT_TERM"
        Me.MT_PMT_TERM.Size = New System.Drawing.Size(166, 22)
        Me.MT_PMT_TERM.Tag = "MT_PMT_TERM"
        Me.MT_PMT_TERM.Text = "Payment Term"
        '
        'MT_PMT_METH
        '
        Me.MT_PMT_METH.Name = "MT_PMT_METH"
        Me.MT_PMT_METH.Size = New System.Drawing.Size(166, 22)
        Me.MT_PMT_METH.Tag = "MT_PMT_METH"
        Me.MT_PMT_METH.Text = "Payment Method"
        '
        'ToolStripSeparator15
        '
        Me.ToolStripSeparator15.Name = "ToolStripSeparator15"
        Me.ToolStripSeparator15.Size = New System.Drawing.Size(163, 6)
        '
        'MAIN
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(964, 611)
        Me.Controls.Add(Me.MS)
        Me.IsMdiContainer = True
        Me.MainMenuStrip = Me.MS
        Me.Name = "MAIN"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "DORVOLIO"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.MS.ResumeLayout(False)
        Me.MS.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MS As System.Windows.Forms.MenuStrip
    Friend WithEvents FL As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ST As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MT As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TT As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HP As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FL_CHA_PWD As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FL_USER_LIST As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents FL_USER_LOG As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents FL_BACKUP As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MT_LOG_OUT As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MT_EXIT As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MT_GEN_SET As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MT_LOCK As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MT_PREFIX As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MT_CLA As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MT_LOC As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MT_PRI_COD As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MT_UOM As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MT_ITE_GRO As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MT_VEN_GRO As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MT_CUS_GRO As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MT_COM As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MT_ACC As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MT_VEN As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MT_CUS As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MT_EMP As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator10 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MT_ITE As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MT_ITE_PRO As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AP As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AP_PO As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AP_IN As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AP_RET As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AP_DN As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AP_PY As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AR As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AR_QUO As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AR_SO As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AR_IN As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator13 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents AR_SM_LIS As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AR_SM As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator12 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents AR_RET As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AR_CN As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator11 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents AR_PY As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents IC As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents IC_TF As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents IC_IU As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InventoryCountToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents IC_IA As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents IC_IP As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator14 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator17 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator16 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator19 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator18 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents GL_JE As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents POST As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MT_6 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator21 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator20 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator23 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator24 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator22 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents RP As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RPT_CTRL As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MH_1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator27 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MT_CUR As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MT_DEC As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents REFUND As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator25 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MT_EMP_GRO As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator26 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MT_POS As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents IC_ICUOM As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator28 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MT_PMT_TERM As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MT_PMT_METH As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator15 As System.Windows.Forms.ToolStripSeparator

End Class
