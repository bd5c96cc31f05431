''' <summary>
''' One add-on of the item shown, from a row of POS_PRO_LOAD_MENU_ITE_ADDON_NEW (var_id, var_name,
''' var_uomid, dou_price and the tin_sct, tin_vat, tin_svc, tin_no_disc flags). A click on the tile
''' raises CLICK_ADD_ON with the MyAddOn as sender.
''' </summary>
Public Class CTR_ITE_ADD_ON
    Event CLICK_ADD_ON(sender As Object, e As EventArgs)

    Sub New(ByVal Row As DataRow)
        InitializeComponent()
        With ADD_ON
            .Name = Row("var_id")
            .ItemName = NullOK(Row("var_name"))
            .UOM = NullOK(Row("var_uomid"))
            .Price = ToDouble(Row("dou_price"), POS_DEC_PRICE)
            .Is_SCT = ToBoolean(Row("tin_sct"))
            .Is_VAT = ToBoolean(Row("tin_vat"))
            .Is_SVC = ToBoolean(Row("tin_svc"))
            .No_Disc = ToBoolean(Row("tin_no_disc"))
            .ForeColor = POS_COLOR2
        End With
    End Sub

    Private Sub ADD_ON_Click(sender As Object, e As EventArgs) Handles ADD_ON.Click
        RaiseEvent CLICK_ADD_ON(sender, e)
    End Sub
End Class
