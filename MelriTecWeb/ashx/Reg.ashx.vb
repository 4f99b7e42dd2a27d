Imports System.Web
Imports System.Web.SessionState

''' <summary>
''' 用户注册：POST userName、userPwd、nickname、email、styleid，新建会员（adminid=10），
''' 成功返回 "1"，用户名已存在返回 "2"，用户名或密码为空返回 "0"
''' </summary>
Public Class Ashx_Reg
    Implements IHttpHandler, IRequiresSessionState

    Public Sub ProcessRequest(ByVal context As HttpContext) Implements IHttpHandler.ProcessRequest
        Dim userName As String = MelriTec.Common.GSRequest.GetString("userName").Trim()
        ' The password is trimmed as well, so " abc " is hashed as "abc"; a blank-only name or
        ' password counts as empty.
        Dim userPwd As String = MelriTec.Common.GSRequest.GetString("userPwd").Trim()
        If userName = "" OrElse userPwd = "" Then
            context.Response.Write("0")
            Return
        End If
        Dim Bll_Users As New MelriTec.BLL.MelriTec_users()
        ' Every user row is loaded and compared case-insensitively, so an existing "Tom" blocks
        ' "tom". This check runs only after both fields are known to be non-empty.
        For Each row As DataRow In Bll_Users.GetList("").Tables(0).Rows
            If String.Equals(row("userName").ToString(), userName, StringComparison.OrdinalIgnoreCase) Then
                context.Response.Write("2")
                Return
            End If
        Next
        Dim Model_Users As New MelriTec.Model.MelriTec_users()
        Model_Users.userName = userName
        Model_Users.userPwd = New PubLib().Md5(userPwd)
        Model_Users.nickname = MelriTec.Common.GSRequest.GetString("nickname").Trim()
        ' An empty nickname falls back to the user name.
        If Model_Users.nickname = "" Then Model_Users.nickname = userName
        Model_Users.email = MelriTec.Common.GSRequest.GetString("email").Trim()
        Model_Users.styleid = MelriTec.Common.GSRequest.GetInt("styleid", 0)
        ' adminid 10 is not negative, which is the condition Login checks before accepting a user.
        Model_Users.adminid = 10
        Bll_Users.Add(Model_Users)
        context.Response.Write("1")
    End Sub

    Public ReadOnly Property IsReusable() As Boolean Implements IHttpHandler.IsReusable
        Get
            Return False
        End Get
    End Property

End Class
