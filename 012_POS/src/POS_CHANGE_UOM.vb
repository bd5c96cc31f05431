' Lets the user pick a unit of measure and its price for one item from the rows of DT_Price, shown
' four at a time on the MyUom slots and paged by MyPage1. The caller sets ItemID, ItemName and
' DT_Price before the form loads, then reads UOM and Price after an OK result.
Imports CustomClass
Public Class POS_CHANGE_UOM
    Public ItemID, ItemName, UOM As String
    Public Price As Double = 0
    Public DT_Price As DataTable
    Private Sub PictureBox1_Click(sender As Object, e As EventArgs) Handles PictureBox1.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub POS_CHANGE_UOM_Load(sender As Object, e As EventArgs) Handles Me.Load
        CaptionIfBlank(PictureBox1, "X")
        ' Four rows per page, so 5 rows give Ceiling(1.25) = 2 pages.
        MyPage1.PAGE_COUNT = Math.Ceiling(DT_Price.Rows.Count / 4)
        If MyPage1.PAGE_COUNT <= 1 Then
            MyPage1.Visible = False
        End If
        MyPage1_Click_Page(1, MyPage1.PAGE_COUNT)
        Load_Language(Me)
    End Sub
    Private Sub MyPage1_Click_Page(Page As Integer, Max As Integer) Handles MyPage1.Click_Page
        Dim ArrayUom() As MyUom = {MyUom1, MyUom2, MyUom3, MyUom4}
        Dim IndexUom As Integer = 0
        ' Page 2 covers rows 4 to 7, and slots past the last row are hidden.
        For i = 4 * (Page - 1) To (4 * Page) - 1
            If DT_Price.Rows.Count - 1 >= i Then
                Dim _Uom As MyUom = ArrayUom(IndexUom)
                _Uom.ItemID = ItemID
                _Uom.ItemName = ItemName
                _Uom.UomId = DT_Price.Rows(i).Item("var_uomid")
                _Uom.Price = ToDouble(DT_Price.Rows(i).Item("dou_price"), POS_DEC_PRICE)
                _Uom.Visible = True
                _Uom.Refresh()
            Else
                ArrayUom(IndexUom).Visible = False
            End If
            IndexUom = IndexUom + 1
        Next
    End Sub
    ''' <summary>
    ''' All four slots share this handler, and sender is the slot that was clicked.
    ''' </summary>
    Private Sub MyUom1_Click(sender As Object, e As EventArgs) Handles MyUom1.Click, MyUom2.Click, MyUom3.Click, MyUom4.Click
        Dim _Uom As MyUom = sender
        UOM = _Uom.UomId
        Price = _Uom.Price
        DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

End Class
