Partial Public Class MT_ITE
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The ARR_INDEX slots of the document forms the transaction grids open (the slots each form
    ''' pages with).
    ''' </summary>
    Enum Index
        AP_PO = 6
        AP_IN = 7
        AP_RET = 8
        AP_DN = 9
        AR_QUO = 12
        AR_SO = 13
        AR_IN = 14
        AR_RET = 17
        AR_CN = 18
        IC_TF = 23
        IC_IU = 24
        IC_ICUOM = 25
        IC_IP = 26
        IC_IA = 27
    End Enum
End Class
