' Gives the AR_IN form a set of numbered codes, each short name paired with a longer alias that
' has the same value.
Partial Public Class AR_IN
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Members without an initializer count up from zero, so T_ID is 0 and T_ITE_DET is 18.
    ''' </summary>
    Enum CTRL_KEYPRESS
        T_ID
        T_CUS
        T_EMP
        T_PRI_COD
        T_TERM
        T_CLA
        T_CLA_DET
        T_SA
        T_ITE
        T_LOC
        T_ITE_UOM
        T_ACC_DET
        T_LOT_NUM
        T_PRO_TYPE
        T_GRADE
        T_SESSION
        T_TERM_BEG
        T_TERM_END
        T_ITE_DET
        ''' <summary>
        ''' Aliases add no new numbers. PROGRAM_TYPE equals T_PRO_TYPE, which is 13, so both names
        ''' compare equal.
        ''' </summary>
        PROGRAM_TYPE = T_PRO_TYPE
        GRADE = T_GRADE
        SESSION = T_SESSION
        TERM_START = T_TERM_BEG
        TERM_END = T_TERM_END
        ID_SEARCH = T_ID
        CUSTOMER = T_CUS
        EMPLOYEE = T_EMP
        PRICE_CODE = T_PRI_COD
        TERM = T_TERM
        CLASS_HD = T_CLA
        SALES_PERSON = T_SA
        ITEM_DETAIL = T_ITE
        ACC_GL = T_ACC_DET
        LOCATION = T_LOC
        CLASS_DT = T_CLA_DET
        LOT = T_LOT_NUM
        UOM = T_ITE_UOM
    End Enum
End Class
