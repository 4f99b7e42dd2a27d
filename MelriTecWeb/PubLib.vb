Imports System.Web

''' <summary>
''' 页面公用方法：权限检查、用户验证、缩略图路径
''' </summary>
Public Class PubLib

    ''' <summary>
    ''' 不是管理员（adminid=0）时转到首页并结束请求
    ''' </summary>
    Public Sub IsAdmin()
        Dim Bll_Users As New MelriTec.BLL.MelriTec_users()
        Dim uid As Integer = New Config().Uid
        ' OrElse stops at a missing uid, so GetModel is only called for an existing user; any
        ' nonzero adminid also sends the visitor home.
        If Not Bll_Users.Exists(uid) OrElse Bll_Users.GetModel(uid).adminid <> 0 Then
            GoHome()
        End If
    End Sub

    ''' <summary>
    ''' 没有登录时转到首页并结束请求
    ''' </summary>
    Public Sub IsUser()
        If Not New MelriTec.BLL.MelriTec_users().Exists(New Config().Uid) Then
            GoHome()
        End If
    End Sub

    Private Sub GoHome()
        ' Passing True ends the request, so no code after a GoHome call runs.
        HttpContext.Current.Response.Redirect(System.Configuration.ConfigurationManager.AppSettings("ShopPath"), True)
    End Sub

    ''' <summary>
    ''' 用户名与密码（存为小写 MD5）相符时返回用户 id，否则返回 -1
    ''' </summary>
    Public Function CheckUsers(ByVal userName As String, ByVal userPwd As String) As Integer
        Dim pwd As String = Md5(userPwd)
        ' Every user row is loaded and scanned. Names match regardless of case, hashes must match
        ' exactly, and the first matching row wins.
        For Each row As System.Data.DataRow In New MelriTec.BLL.MelriTec_users().GetList("").Tables(0).Rows
            If String.Equals(row("userName").ToString(), userName, StringComparison.OrdinalIgnoreCase) AndAlso row("userPwd").ToString() = pwd Then
                Return row("id")
            End If
        Next
        Return -1
    End Function

    ''' <summary>
    ''' 密码存放的形式：小写 MD5
    ''' </summary>
    Public Function Md5(ByVal pwd As String) As String
        Return System.Web.Security.FormsAuthentication.HashPasswordForStoringInConfigFile(pwd, "MD5").ToLower
    End Function

    ''' <summary>
    ''' 把上传的文件存为网站路径 url，所在目录不存在时先建立
    ''' </summary>
    Public Sub SaveFile(ByVal file As HttpPostedFile, ByVal url As String)
        Dim path As String = HttpContext.Current.Server.MapPath(url)
        ' CreateDirectory also succeeds when the folder already exists, so it can run before every
        ' save.
        System.IO.Directory.CreateDirectory(System.IO.Path.GetDirectoryName(path))
        file.SaveAs(path)
    End Sub

    ''' <summary>
    ''' 上传图片的缩略图路径：size 为 "S"、"M" 或 "L"，如 /UpFile/a.jpg 的 "S" 图为 /UpFile/a_S.jpg
    ''' </summary>
    Public Function Get_Img(ByVal size As String, ByVal url As String) As String
        Dim dot As Integer = url.LastIndexOf(".")
        ' When no dot follows the last slash (including no dot at all, where -1 <= -1), the size
        ' goes at the end. For example, "/Up.d/a" with "S" gives "/Up.d/a_S".
        If dot <= url.LastIndexOf("/") Then dot = url.Length
        Return url.Substring(0, dot) & "_" & size & url.Substring(dot)
    End Function

End Class
