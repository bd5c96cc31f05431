Imports CustomClass.CustomModule
Imports System.Data.SqlClient
Partial Public Class MT_ITE
    Inherits Form

    ''' <summary>
    ''' Members take implicit values from 0 upward in this order, so inserting or reordering one
    ''' renumbers every later member.
    ''' </summary>
    Enum CTRL_KEYPRESS As Integer
        T_ID
        T_PRI_COD
        T_ITE
        T_ITE_GRO
        T_UOM
        T_UOM_DET
        T_UOM_ASS_DET
        T_VEN
        T_ASSET
        T_SALE
        T_SALE_RET
        T_COGS
        T_AC1
        T_AC2
        T_AC3
        T_AC4
        T_AC5
        T_ADJ
        T_IU
        T_LOC
        T_CUR
        T_ITE_OTL
        T_UR
        T_DD
        T_AD
        T_DE
    End Enum
End Class
