Imports System.Web
Imports System.Web.SessionState

''' <summary>
''' 删除留言：POST id，返回 "1"；没有该留言时返回 "0"
''' </summary>
Public Class Ashx_Message_Del
    Implements IHttpHandler, IRequiresSessionState

    Public Sub ProcessRequest(ByVal context As HttpContext) Implements IHttpHandler.ProcessRequest
        Dim chk As New PubLib()
        ' The admin check runs before the id is read or anything is deleted.
        chk.IsAdmin()
        ' A missing or non-numeric id becomes 0 and goes through the Exists check like any other
        ' id.
        Dim id As Integer = MelriTec.Common.GSRequest.GetInt("id", 0)
        Dim Bll_Message As New MelriTec.BLL.MelriTec_Guestbook()
        ' Deleting the same id a second time answers "0" because the row is gone.
        If Not Bll_Message.Exists(id) Then
            context.Response.Write("0")
            Return
        End If
        Bll_Message.Delete(id)
        context.Response.Write("1")
    End Sub

    Public ReadOnly Property IsReusable() As Boolean Implements IHttpHandler.IsReusable
        Get
            Return False
        End Get
    End Property

End Class
