Partial Public Class MT_ITE_MAIN
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Which field opened the lookup popup. The key press handler names the fields T_ID, T_GRO,
    ''' T_UOM and T_ITE (Item ID cell of DGV1); the pick and close handlers name the same ones ID,
    ''' GRO, UOM and GRID.
    ''' </summary>
    Enum CTRL_KEYPRESS
        T_ID
        T_GRO
        T_UOM
        T_ITE
        ID = T_ID
        GRO = T_GRO
        UOM = T_UOM
        GRID = T_ITE
    End Enum

    ''' <summary>The price of the price dialog into the Price cell of a selected DGV1 row.</summary>
    Private Sub Apply_Price(ByVal Row As DataGridViewRow, ByVal Dialog As MT_ITE_MAIN_PRICE)
        Row.Cells("Price").Value = CustomClass.CustomModule.ToDouble(Dialog.T_PRICE.Text.Trim, Var_Decimal_Price)
    End Sub

    ''' <summary>The delivery range of the range dialog into the Min/Max Delivery cells of a selected DGV1 row.</summary>
    Private Sub Apply_Range(ByVal Row As DataGridViewRow, ByVal Dialog As MT_ITE_MAIN_RANGE)
        Row.Cells("Min Delivery").Value = CustomClass.CustomModule.ToDouble(Dialog.T_MIN.Text.Trim, Var_Decimal_Qty)
        Row.Cells("Max Delivery").Value = CustomClass.CustomModule.ToDouble(Dialog.T_MAX.Text.Trim, Var_Decimal_Qty)
    End Sub

    ''' <summary>
    ''' Makes the nodes of a type's tree view: one node a value row (tin_id, var_name) of sm_typ,
    ''' named after its id and tagged with its name (the product generator reads a level-1 node's
    ''' Tag as its full name). The tree shows check boxes, because the product generator takes only
    ''' check-box trees and their checked nodes.
    ''' </summary>
    Public Class TreeBuilder
        Public Function BuildNode(ByVal TagLevel As Integer, ByVal Level As Object, ByVal Text As Object, ByVal Tree As TreeView) As TreeNode
            Tree.CheckBoxes = True
            Return New TreeNode(CustomClass.CustomModule.NullOK(Text)) With {.Name = CustomClass.CustomModule.NullOK(Level), .Tag = CustomClass.CustomModule.NullOK(Text)}
        End Function
    End Class
End Class
