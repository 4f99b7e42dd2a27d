''' <summary>
''' 保存备案号：POST icp，写入网站设置的 ICP 备案号，成功返回 "1"，否则返回 "0"
''' </summary>
Public Class Ashx_Edit_Icp
    Inherits Ashx_Edit_Fooder

    Protected Overrides Sub SetValue(ByVal Model_Config As MelriTec.Model.MelriTec_Config)
        Model_Config.icp = MelriTec.Common.GSRequest.GetString("icp")
    End Sub

End Class
