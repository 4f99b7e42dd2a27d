''' <summary>
''' 重置会员密码为 123456（存为小写 MD5）：POST id，返回 "1"；没有该会员时返回 "0"
''' </summary>
Public Class Ashx_Pwd
    Inherits Ashx_Change_Admin

    Protected Overrides Sub SetValue(ByVal Model_Users As MelriTec.Model.MelriTec_users)
        Model_Users.userPwd = New PubLib().Md5("123456")
    End Sub

End Class
