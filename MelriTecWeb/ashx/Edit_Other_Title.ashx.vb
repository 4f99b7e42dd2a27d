''' <summary>
''' 保存信息页面：POST id、title、content，返回 "1"；没有该页时返回 "0"
''' </summary>
Public Class Ashx_Edit_Other_Title
    Inherits Ashx_Edit_Other

    ''' <summary>
    ''' This override copies only title and content from the request onto the page model it
    ''' receives; it sets no other field.
    ''' </summary>
    Protected Overrides Sub SetValue(ByVal Model_Other As MelriTec.Model.MelriTec_Other)
        Model_Other.title = MelriTec.Common.GSRequest.GetString("title")
        Model_Other.content = MelriTec.Common.GSRequest.GetString("content")
    End Sub

End Class
