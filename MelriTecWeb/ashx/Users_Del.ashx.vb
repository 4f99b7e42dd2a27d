Imports System.Web
Imports System.Web.SessionState

''' <summary>
''' 删除会员及其所有订单：POST id，返回 "1"；没有该会员时返回 "0"
''' </summary>
Public Class Ashx_Users_Del
    Implements IHttpHandler, IRequiresSessionState

    Public Sub ProcessRequest(ByVal context As HttpContext) Implements IHttpHandler.ProcessRequest
        Dim chk As New PubLib()
        chk.IsAdmin()
        ' A missing or non-numeric id becomes 0 and goes through the Exists check.
        Dim id As Integer = MelriTec.Common.GSRequest.GetInt("id", 0)
        Dim Bll_Users As New MelriTec.BLL.MelriTec_users()
        If Not Bll_Users.Exists(id) Then
            context.Response.Write("0")
            Return
        End If
        ' Each of the user's orders is removed through Ashx_Del_Orders.Delete before the user row,
        ' so no order is left pointing at a deleted user.
        For Each row As System.Data.DataRow In New MelriTec.BLL.MelriTec_Orders().GetList("uid=" & id).Tables(0).Rows
            Ashx_Del_Orders.Delete(row("id"))
        Next
        ' The user row is deleted last, after all of its orders.
        Bll_Users.Delete(id)
        context.Response.Write("1")
    End Sub

    Public ReadOnly Property IsReusable() As Boolean Implements IHttpHandler.IsReusable
        Get
            Return False
        End Get
    End Property

End Class
