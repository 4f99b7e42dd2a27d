''' <summary>
''' 保存提示：POST title、tips，写入当前风格的提示标题和内容，成功返回 "1"，否则返回 "0"
''' </summary>
Public Class Ashx_Edit_Tips
    Inherits Ashx_Edit_Notice

    ''' <summary>
    ''' Only the tips title and text are set on the style model passed in.
    ''' </summary>
    Protected Overrides Sub SetValue(ByVal Model_Style As MelriTec.Model.MelriTec_Style)
        Model_Style.Title_Tips = MelriTec.Common.GSRequest.GetString("title")
        Model_Style.Tips = MelriTec.Common.GSRequest.GetString("tips")
    End Sub

End Class
