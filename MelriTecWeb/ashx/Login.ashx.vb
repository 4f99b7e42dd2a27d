Imports System.Web
Imports System.Web.SessionState

''' <summary>
''' 用户登录：POST userName、userPwd，成功时把用户 id 存入 Config.Uid 并返回 "1"，否则返回 "0"
''' </summary>
Public Class Ashx_Login
    Implements IHttpHandler, IRequiresSessionState

    Public Sub ProcessRequest(ByVal context As HttpContext) Implements IHttpHandler.ProcessRequest
        ' The user name is trimmed but the password is passed as sent. A result above 0 is treated
        ' as a user id.
        Dim uid As Integer = New PubLib().CheckUsers(MelriTec.Common.GSRequest.GetString("userName").Trim(), MelriTec.Common.GSRequest.GetString("userPwd"))
        Dim Bll_User As New MelriTec.BLL.MelriTec_users()
        ' Correct credentials are still refused when the user's adminid is negative. AndAlso skips
        ' GetModel when uid is not positive.
        If uid > 0 AndAlso Bll_User.GetModel(uid).adminid >= 0 Then
            Dim config As New Config()
            config.Uid = uid
            context.Response.Write("1")
        Else
            context.Response.Write("0")
        End If
    End Sub

    Public ReadOnly Property IsReusable() As Boolean Implements IHttpHandler.IsReusable
        Get
            Return False
        End Get
    End Property

End Class
