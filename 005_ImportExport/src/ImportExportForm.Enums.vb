' Declares two enumerations inside the partial form class: FORM_NAME picks which kind of record
' the form handles, and IMP_EXP picks whether it imports, exports or reports. Each enumeration
' lists its base members first and then alias names that are set equal to those members. Code that
' uses any spelling of a name therefore reaches the same value.
Partial Public Class SYS_IE
  Inherits Form

  ''' <summary>
  ''' Base members have no explicit values, so they are numbered from 0 in the order they are
  ''' written. MT_PMT_TERM is 0, Account is 2, MT_ITE_MAIN_IMP is 55 and XLS_SHW_REP is 58.
  ''' Inserting or reordering a base member shifts every later value and every alias bound to it.
  ''' </summary>
  Enum FORM_NAME
    MT_PMT_TERM
    MT_PMT_METH
    Account
    UnitOfMeasure
    Location
    [Class]
    MT_CUR
    MT_POS
    PriceCode
    EmployeeGroup
    Employee
    VendorGroup
    Vendor
    CustomerGroup
    MT_CUS_ZONE
    Customer
    ItemImport
    Holiday
    MT_USER_LOG
    ApPurchaseRequest
    ApPurchaseOrder
    ApInvoice
    ApCreditNote
    ApReturn
    ApDebitNote
    ArQuotation
    ArSalesOrder
    ArInvoice
    ArDebitNote
    ArReturn
    ArCreditNote
    InventoryTransfer
    InventoryIssueUsage
    IC_ICUOM
    InventoryPeriod
    InventoryPhysicalCount
    InventoryAdjustment
    JournalEntryImport
    MT_OPT
    POS_PMT_MET
    AR_IN_POS
    POS_CARD
    POS_CARD_TYPE
    POS_OTL_GRO
    POS_OTL
    POS_ITE_OTL
    ItemGroup
    SCH_TERM_TYPE
    SCH_TERM
    SCH_SESSION
    SCH_PROG_TYPE
    SCH_CLASS
    SCH_GRADE
    POS_CARD_TRAN
    POS_SHIFT
    MT_ITE_MAIN_IMP
    FixedAssetItem
    POS_LOC_ITE
    XLS_SHW_REP
    ' The names the callers and the import and export code use. Each one has the value of the
    ' member it stands for, so both select the same case.
    Payment_Term = MT_PMT_TERM
    ''' <summary>
    ''' An alias shares its base member's value, so ToString or Enum.GetName on such a value returns
    ''' one of the names that share it, not necessarily the alias the caller used. A Select Case
    ''' cannot tell aliases of the same member apart.
    ''' </summary>
    SYS_PMT_TERM_IMP = MT_PMT_TERM
    Master = MT_PMT_METH
    SYS_PMT_METH_IMP = MT_PMT_METH
    MT_ACC = Account
    GL_ACC_IMP = Account
    UM = UnitOfMeasure
    MT_UOM_IMP = UnitOfMeasure
    MT_LOC_IMP = Location
    MT_CLA_IMP = [Class]
    MT_CUR_IMP = MT_CUR
    MT_POS_IMP = MT_POS
    MT_PRI_COD_IMP = PriceCode
    MT_EMP_GRO = EmployeeGroup
    MT_EMP_GRO_IMP = EmployeeGroup
    MT_EMP = Employee
    MT_EMP_IMP = Employee
    VEN_GRO = VendorGroup
    MT_VEN_GRO = VendorGroup
    MT_VEN_GRO_IMP = VendorGroup
    M_VEN = Vendor
    MT_VEN = Vendor
    MT_VEN_IMP = Vendor
    MT_CUS_GRO = CustomerGroup
    MT_CUS_GRO_IMP = CustomerGroup
    CT_CUS_ZONE = MT_CUS_ZONE
    MT_CUS_ZONE_IMP = MT_CUS_ZONE
    MT_CUS_IMP = Customer
    MT_ITE = ItemImport
    ''' <summary>
    ''' This alias refers to a base member declared further down, which works because that member's
    ''' value, 55, comes from its position alone.
    ''' </summary>
    MT_ITE_MAIN = MT_ITE_MAIN_IMP
    MT_HOL_IMP = Holiday
    FL_USER_LOG = MT_USER_LOG
    AP_PR = ApPurchaseRequest
    AP_PR_IMP = ApPurchaseRequest
    AP_PO = ApPurchaseOrder
    AP_PO_IMP = ApPurchaseOrder
    AP_IN = ApInvoice
    AP_IN_IMP = ApInvoice
    _AP_DN = ApDebitNote
    AP_DN = ApDebitNote
    AP_DN_IMP = ApDebitNote
    QUO = ArQuotation
    AR_QUO = ArQuotation
    AR_QUO_IMP = ArQuotation
    AR_SO = ArSalesOrder
    AR_SO_IMP = ArSalesOrder
    AR_AR_IN = ArInvoice
    AR_IN = ArInvoice
    AR_IN_IMP = ArInvoice
    AR_CN = ArCreditNote
    AR_CN_IMP = ArCreditNote
    IC_TF = InventoryTransfer
    IC_TF_IMP = InventoryTransfer
    GL_JE = JournalEntryImport
    GL_JE_IMP = JournalEntryImport
    MT_OPT_IMP = MT_OPT
    POS_ARIN_IMP = AR_IN_POS
    POS_CARD_IMP = POS_CARD
    POS_CARD_TYPE_IMP = POS_CARD_TYPE
    POS_OTL_GRO_IMP = POS_OTL_GRO
    POS_OTL_IMP = POS_OTL
    POS_ITE_OTL_IMP = POS_ITE_OTL
    MT_ITE_GRO = ItemGroup
    MT_ITE_GRO_IMP = ItemGroup
    SCH_TERM_TYPE_IMP = SCH_TERM_TYPE
    SCH_TERM_IMP = SCH_TERM
    SCH_SESS_IMP = SCH_SESSION
    SCH_PROG_TYPE_IMP = SCH_PROG_TYPE
    SCH_CLASS_IMP = SCH_CLASS
    SCH_GRADE_IMP = SCH_GRADE
    FA_ITE = FixedAssetItem
    MT_LOC_ITE_IMP = FixedAssetItem
    POS_LOC_ITE_IMP = POS_LOC_ITE
  End Enum
  ''' <summary>
  ''' Import2 is 0, EXP is 1 and Report is 2; the other names share these values.
  ''' </summary>
  Enum IMP_EXP
    Import2
    EXP
    Report
    ''' <summary>
    ''' Import, IMP and _Import all equal 0. A Case that tests any one of them also matches the
    ''' other two.
    ''' </summary>
    Import = Import2
    IMP = Import2
    _Import = Import2
    Export = EXP
    _Export = EXP
    Export_Report = Report
    Excel_Report = Report
  End Enum

End Class
