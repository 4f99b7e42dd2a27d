''' <summary>
''' 商品图片下移：POST id，与后一张对调位置，返回 "1"；没有该图片时返回 "0"
''' </summary>
Public Class Ashx_Down_Img
    Inherits Ashx_Up_Img

    Protected Overrides Function Offset() As Integer
        Return 1
    End Function

End Class
