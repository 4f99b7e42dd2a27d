''' <summary>
''' 保存品牌栏标题：POST title，写入当前风格的品牌栏标题，成功返回 "1"，否则返回 "0"
''' </summary>
Public Class Ashx_Edit_Brand
    Inherits Ashx_Edit_Notice

    ''' <summary>
    ''' Replaces the notice fields, so only the brand title of the current style is written.
    ''' </summary>
    Protected Overrides Sub SetValue(ByVal Model_Style As MelriTec.Model.MelriTec_Style)
        Model_Style.Title_brannd = MelriTec.Common.GSRequest.GetString("title")
    End Sub

End Class
