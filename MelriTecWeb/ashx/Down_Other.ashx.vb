''' <summary>
''' 信息页面下移：POST id，与后一页对调位置，返回 "1"；没有该页时返回 "0"
''' </summary>
Public Class Ashx_Down_Other
    Inherits Ashx_Up_Other

    Protected Overrides Function Offset() As Integer
        Return 1
    End Function

End Class
