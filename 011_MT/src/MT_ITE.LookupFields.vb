' Defines integer codes for the item form's lookup fields, each with a second name that maps to
' the same value.
Imports CustomClass.CustomModule
Imports System.Data.SqlClient
Partial Public Class MT_ITE
    Inherits Form

    Enum CTRL_KEYPRESS As Integer
        ''' <summary>
        ''' Members count up from zero in order, so T_ID is 0 and T_DE is 25, and inserting one
        ''' shifts every later value.
        ''' </summary>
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
        ' The names the lookup pick (MT_ITE_SUB) uses for the same fields.
        IC = T_ASSET
        REV_RET = T_SALE_RET
        REV = T_SALE
        COGS = T_COGS
        AC1 = T_AC1
        AC2 = T_AC2
        AC3 = T_AC3
        AC4 = T_AC4
        AC5 = T_AC5
        IA = T_ADJ
        IU = T_IU
        UR = T_UR
        DD = T_DD
        AD = T_AD
        DE = T_DE
        ''' <summary>
        ''' Aliases take their target's value, e.g. T_UOM_GRID and T_UOM_DET are both 5.
        ''' </summary>
        T_PRI = T_PRI_COD
        T_ASS_ITE = T_ITE
        T_UOM_QUICK = T_UOM_ASS_DET
        T_UOM_GRID = T_UOM_DET
    End Enum
End Class
