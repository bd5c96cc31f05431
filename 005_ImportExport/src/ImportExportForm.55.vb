Partial Public Class ImportExportForm
  Inherits Form

  ''' <summary>
  ''' Members are numbered 0, 1, 2 and on in the order written, so inserting or reordering one
  ''' shifts the value of every later member.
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
  End Enum
  ''' <summary>
  ''' Import2 is 0, EXP is 1 and Report is 2.
  ''' </summary>
  Enum IMP_EXP
    Import2
    EXP
    Report
  End Enum

End Class
