''' <summary>
''' 商品下移：POST proid、cid，与后一个商品对调位置，返回 "1"；商品不在其中时返回 "0"
''' </summary>
Public Class Ashx_Down_Product
    Inherits Ashx_Up_Product

    Protected Overrides Function Offset() As Integer
        Return 1
    End Function

End Class
