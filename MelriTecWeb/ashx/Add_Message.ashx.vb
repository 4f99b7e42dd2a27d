Imports System.Web
Imports System.Web.SessionState

''' <summary>
''' 商品留言：POST cid、proid、nickname、title、content；登录用户用自己的昵称，游客用所填昵称（空时为“游客”），
''' 成功返回 "1"，商品不存在或内容为空返回 "0"
''' </summary>
Public Class Ashx_Add_Message
    Implements IHttpHandler, IRequiresSessionState

    Public Sub ProcessRequest(ByVal context As HttpContext) Implements IHttpHandler.ProcessRequest
        Dim proid As Integer = MelriTec.Common.GSRequest.GetInt("proid", 0)
        Dim content As String = MelriTec.Common.GSRequest.GetString("content").Trim()
        ' The product must exist and the content must not be blank; otherwise the handler writes
        ' "0" and stores nothing.
        If Not New MelriTec.BLL.MelriTec_Product().Exists(proid) OrElse content = "" Then
            context.Response.Write("0")
            Return
        End If
        Dim Model_Guestbook As New MelriTec.Model.MelriTec_Guestbook()
        ' cid is stored as text and becomes "-1" when it is not posted.
        Model_Guestbook.Cid = MelriTec.Common.GSRequest.GetInt("cid", -1).ToString()
        Model_Guestbook.proid = proid
        ' Messages start as guest messages with uid -1 and the posted nickname, or 游客 when it is
        ' blank; User_Message filters these out with uid<>-1.
        Model_Guestbook.uid = -1
        Model_Guestbook.nickname = MelriTec.Common.GSRequest.GetString("nickname").Trim()
        If Model_Guestbook.nickname = "" Then Model_Guestbook.nickname = "游客"
        Dim uid As Integer = New Config().Uid
        Dim Bll_Users As New MelriTec.BLL.MelriTec_users()
        ' A signed-in user who still exists replaces both the uid and the posted nickname with the
        ' account's own values.
        If uid > 0 AndAlso Bll_Users.Exists(uid) Then
            Model_Guestbook.uid = uid
            Model_Guestbook.nickname = Bll_Users.GetModel(uid).nickname
        End If
        Model_Guestbook.title = MelriTec.Common.GSRequest.GetString("title").Trim()
        Model_Guestbook.Content = content
        Model_Guestbook.dateandtime = Now
        Model_Guestbook.Ip = context.Request.ServerVariables("remote_addr")
        ' An empty reply marks the message as unanswered, which User_Message shows as 未回复.
        Model_Guestbook.Re_Content = ""
        Call New MelriTec.BLL.MelriTec_Guestbook().Add(Model_Guestbook)
        context.Response.Write("1")
    End Sub

    Public ReadOnly Property IsReusable() As Boolean Implements IHttpHandler.IsReusable
        Get
            Return False
        End Get
    End Property

End Class
