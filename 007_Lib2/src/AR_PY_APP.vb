''' <summary>
''' Credit and GL Acc of one line of a receipt (AR_PY_1): the AP dialog (Lib1.AP_PY_APP) on the
''' customer's open credits (returns, credit notes, prepayments) and dorvolio_ar_py_app rows.
''' </summary>
Public Class AR_PY_APP
    Inherits Lib1.AP_PY_APP

    Sub New()
        Label2.Text = "Customer"
        ModuleCode = "AR-PY"
    End Sub

End Class
