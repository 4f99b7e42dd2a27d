''' <summary>
''' 分类下移：POST id，与同级的后一个分类对调位置，返回 "1"；没有该分类时返回 "0"
''' </summary>
Public Class Ashx_Down_Category
    Inherits Ashx_Up_Category

    Protected Overrides Function Offset() As Integer
        Return 1
    End Function

End Class
