' Adds to the partial form class a nested enum giving eight named members the consecutive integer
' values 0 through 7.
Partial Public Class IC_TF
    Inherits System.Windows.Forms.Form

    Enum CTRL_KEYPRESS
        T_ID = 0
        T_ITE = 1
        T_ITE_UOM = 2
        T_LOC_F = 3
        T_LOC_T = 4
        T_CLA = 5
        T_CLA_D = 6
        T_LOT_NUM = 7
    End Enum

End Class
