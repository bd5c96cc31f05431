' Adds to the partial AP_PO form a public nested enumeration of eleven named values.
Imports System.Data.SqlClient
Imports CustomClass.CustomModule

Partial Public Class AP_PO
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Values run from 0 to 10 in declaration order, so reordering or inserting members renumbers
    ''' them.
    ''' </summary>
    Public Enum CTRL_KEYPRESS
        T_ID
        T_VEN
        T_TERM
        T_CLA
        T_CLA_DET
        T_SA
        T_ITE
        T_LOC
        T_ITE_UOM
        T_ACC_DET
        T_AC
    End Enum
End Class
