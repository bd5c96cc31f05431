Partial Class AR_SO
    Inherits System.Windows.Forms.Form

    Public Enum CTRL_KEYPRESS As Integer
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
        F3 = T_ID
        CUSTOMER = T_CUS
        EMPLOYEE = T_EMP
        PRICE_CODE = T_PRI_COD
        TERM = T_TERM
        CLASS_MASTER = T_CLA
        SHIP_MASTER = T_SA
        ITEM_DETAIL = T_ITE
        LOCATION_DETAIL = T_LOC
        CLASS_DETAIL = T_CLA_DET
        UOM = T_ITE_UOM
        ACC_ID = T_ACC_DET
    End Enum
End Class
