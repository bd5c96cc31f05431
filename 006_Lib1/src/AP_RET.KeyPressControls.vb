' Declares a nested integer enum, CTRL_KEYPRESS, inside the AP_RET form class.
Imports CustomClass.CustomModule
Imports Lib1.Rep1
Imports u = SystemDefaults
Imports d = Lib1.CTRLSearch
Imports CustomClass
Imports Lib1.IE
Partial Public Class AP_RET
    Inherits System.Windows.Forms.Form
#Region " MyDecl."
    ''' <summary>
    ''' Values are implicit, from T_ID = 0 to T_TI = 13, so inserting or reordering members shifts
    ''' later ones.
    ''' </summary>
    Enum CTRL_KEYPRESS As Integer
        T_ID
        T_VEN
        T_TERM
        T_CLA
        T_PUR
        T_CLA_DET
        T_ITE
        T_LOC
        T_ITE_UOM
        T_ACC_DET
        T_AC
        T_TC
        T_TC_DET
        T_TI
    End Enum
#End Region
End Class
