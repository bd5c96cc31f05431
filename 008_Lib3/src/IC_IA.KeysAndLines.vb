' Provides key-press control indices for the IC_IA form and a writer that appends grid rows to the
' form's first dataset table. Callers set Owner, Num and LastLine before calling AddRow.
Imports CustomClass.CustomModule
Imports System.Data.SqlClient
Imports MySql.Data

Partial Public Class IC_IA
    Inherits System.Windows.Forms.Form

    Enum CTRL_KEYPRESS
        T_ID = 0
        T_ITE
        T_ITE_UOM
        T_TYPE
        T_LOC

        T_ACC
        T_CLA
        T_CLA_D
        T_LOT_NUM

        ' The names DoubleClick_KeyPress, Temp_AddNew and Temp_Form_Closing read for the same fields.
        TXT_S = T_ID
        DGV = T_ITE
        LOCID = T_LOC
        CLAID = T_CLA_D
        UOMID = T_ITE_UOM
        LOTID = T_LOT_NUM
        T_CLA_F = T_CLA
    End Enum

    Partial Class DetailWriter
        Public LastLine As Integer
        Public Num As String
        Public Owner As IC_IA

        Sub AddRow(r As Windows.Forms.DataGridViewRow)
            ' A zero Line gets the next number, so LastLine holds the last number assigned.
            If ToDouble(r.Cells("Line").Value, 2) = 0 Then
                ' Example: if LastLine is 5 and the row's Line is 0, the row gets 6 and LastLine
                ' becomes 6. A row that already has a number keeps it and leaves LastLine
                ' unchanged.
                LastLine += 1
                r.Cells("Line").Value = Me.LastLine
            End If
            ' The second column is the grid position plus one, not Line. Lot is written as 0
            ' whenever Lot Number is blank, whatever the Lot cell holds.
            Owner.Ds.Tables(0).Rows.Add(Me.Num, r.Index + 1, r.Cells(0).Value, r.Cells(2).Value, r.Cells(3).Value, r.Cells(4).Value, r.Cells(5).Value, r.Cells(6).Value, ToDouble(r.Cells(7).Value, Owner.P_DEC_QTY_FUN), ToDouble(r.Cells(8).Value, Owner.P_DEC_COST_FUN), r.Cells("Line").Value, If(NullOK(r.Cells("Lot Number").Value) = "", 0, ToDouble(r.Cells("Lot").Value, 0)), ToDouble(r.Cells("Temporary Batch No").Value, 0), r.Cells(1).Value, r.Cells(9).Value, r.Cells("Lot Number").Value)

        End Sub

    End Class

End Class
