Partial Public Class AR_IN
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Members are numbered from zero in declaration order, so reordering renumbers them.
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
    End Enum
End Class
