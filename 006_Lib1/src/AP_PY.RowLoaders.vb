Imports CustomClass.CustomModule

Partial Public Class AP_PY
    Inherits System.Windows.Forms.Form

    ''' <summary>Value, or IfNull when it is Nothing or DBNull.</summary>
    Private Function Nz(ByVal Value As Object, Optional ByVal IfNull As Object = 0) As Object
        Return If(IsNothing(Value) OrElse IsDBNull(Value), IfNull, Value)
    End Function

    ''' <summary>
    ''' The stored payment (header row of DORVOLIO_PRO_LOAD_PY): its cash, discount and applied
    ''' totals, and its application rows (dorvolio_ap_py_app) into DT_TEMP.
    ''' </summary>
    Sub Load_Master(ByVal R As DataRow)
        T_CASH.T_1.Text = ToDoubleFormat(R("dou_amt"), P_DEC_AMT_FOR)
        T_DISC.T_1.Text = ToDoubleFormat(R("dou_disc"), P_DEC_AMT_FOR)
        T_APP.T_1.Text = ToDoubleFormat(R("dou_app"), P_DEC_AMT_FOR)
        DT_TEMP.Rows.Clear()
        Da(1).SelectCommand.Parameters("@var_id").Value = T_ID.Text.Trim
        Da(1).Fill(DT_TEMP)
    End Sub

    ''' <summary>A paid invoice line of the payment, in the grid's column order.</summary>
    Sub Load_Detail(ByVal R As DataRow)
        DGV.Rows.Add(R.ItemArray)
    End Sub

    ''' <summary>A GL line of a prepayment, in the grid's column order.</summary>
    Sub Load_GLAcc(ByVal R As DataRow)
        DGV.Rows.Add(R.ItemArray)
    End Sub

    ''' <summary>An open invoice of the vendor (DORVOLIO_PRO_LOAD_PY_PRESS table 0), in the grid's column order.</summary>
    Sub Load_LOAD_PRESS_MASTER(ByVal R As DataRow)
        DGV.Rows.Add(R.ItemArray)
    End Sub

    ''' <summary>A credit or GL account already applied in the payment (table 1), kept in DT_TEMP.</summary>
    Sub Load_LOAD_PRESS_DETAIL(ByVal R As DataRow)
        DT_TEMP.Rows.Add(R.ItemArray)
    End Sub

    ''' <summary>The check box over the pay column shows whether every line is ticked for payment.</summary>
    Sub Load_Checkbox(ByVal C As Control)
        CType(C, CheckBox).Checked = DGV.Rows.Count > 0 AndAlso DGV.Rows.Cast(Of DataGridViewRow).All(Function(R) ToBoolean(R.Cells(10).Value))
    End Sub

    Sub Remove_Zero(ByVal R As DataGridViewRow)
        DGV.Rows.Remove(R)
    End Sub

End Class
