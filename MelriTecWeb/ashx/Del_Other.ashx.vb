Imports System.Web
Imports System.Web.SessionState

''' <summary>
''' 删除信息页面：POST id，返回 "1"；没有该页时返回 "0"
''' </summary>
Public Class Ashx_Del_Other
    Implements IHttpHandler, IRequiresSessionState

    Public Sub ProcessRequest(ByVal context As HttpContext) Implements IHttpHandler.ProcessRequest
        Dim chk As New PubLib()
        ' The admin check runs first.
        chk.IsAdmin()
        Dim id As Integer = MelriTec.Common.GSRequest.GetInt("id", 0)
        Dim Bll_Other As New MelriTec.BLL.MelriTec_Other()
        ' An unknown id returns "0" and deletes nothing.
        If Not Bll_Other.Exists(id) Then
            context.Response.Write("0")
            Return
        End If
        ' Only the page row is deleted.
        Bll_Other.Delete(id)
        context.Response.Write("1")
    End Sub

    Public ReadOnly Property IsReusable() As Boolean Implements IHttpHandler.IsReusable
        Get
            Return False
        End Get
    End Property

End Class
