''' <summary>
''' 保存网站设置：POST sitename、url、currency、keywords、copyright、title、description、isclose（0 开放，1 关闭）、closetips，
''' 成功返回 "1"，否则返回 "0"
''' </summary>
Public Class Ashx_Edit_Config
    Inherits Ashx_Edit_Fooder

    ''' <summary>
    ''' Replaces the footer hook, so the base class's existence check and save are reused. Each
    ''' listed field is overwritten from the request, while fooder and icp are left as stored.
    ''' </summary>
    Protected Overrides Sub SetValue(ByVal Model_Config As MelriTec.Model.MelriTec_Config)
        Model_Config.sitename = MelriTec.Common.GSRequest.GetString("sitename")
        Model_Config.url = MelriTec.Common.GSRequest.GetString("url")
        Model_Config.Currency = MelriTec.Common.GSRequest.GetString("currency")
        Model_Config.keywords = MelriTec.Common.GSRequest.GetString("keywords")
        Model_Config.copyright = MelriTec.Common.GSRequest.GetString("copyright")
        Model_Config.Title = MelriTec.Common.GSRequest.GetString("title")
        Model_Config.Description = MelriTec.Common.GSRequest.GetString("description")
        ' A missing isclose falls back to 0, the open state.
        Model_Config.isclose = MelriTec.Common.GSRequest.GetInt("isclose", 0)
        Model_Config.closetips = MelriTec.Common.GSRequest.GetString("closetips")
    End Sub

End Class
