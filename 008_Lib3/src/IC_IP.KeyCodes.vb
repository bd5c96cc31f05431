' Extends the form's partial class with one nested enumeration.
Imports CustomClass.CustomModule
Partial Public Class IC_IP
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Members take implicit Integer values 0 through 8 in order, so reordering changes them.
    ''' </summary>
    Enum CTRL_KEYPRESS
        T_ID
        T_ITE
        T_ITE_UOM
        T_LOT_NUM
        T_TYPE
        T_LOC
        T_CLA
        T_CLA_D
        T_ACC
    End Enum
End Class
