''' <summary>
''' Apply to GL Account of one line of a refund (AR_RF): the AP dialog (Lib1.AP_RF_APP) on the
''' customer's credit document (sale return, credit note or prepayment) and dorvolio_ar_rf_2 rows.
''' </summary>
Public Class AR_RF_APP
    Inherits Lib1.AP_RF_APP

    Sub New()
        Label2.Text = "Customer"
    End Sub

End Class
