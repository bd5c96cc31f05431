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
    End Enum
End Class
