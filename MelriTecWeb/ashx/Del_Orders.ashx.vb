Imports System.Web
Imports System.Web.SessionState

''' <summary>
''' 删除订单及其商品：POST id，返回 "1"；没有该订单时返回 "0"。会员可删除自己的订单，其余须是管理员
''' </summary>
Public Class Ashx_Del_Orders
    Implements IHttpHandler, IRequiresSessionState

    ''' <summary>
    ''' 请求中 id 的订单；没有登录时转到首页，不是本人的订单时须是管理员（同 Orders_Info）
    ''' </summary>
    Public Shared Function Owned() As MelriTec.Model.MelriTec_Orders
        Dim pub As New PubLib()
        pub.IsUser()
        Dim id As Integer = MelriTec.Common.GSRequest.GetInt("id", 0)
        Dim Bll_Orders As New MelriTec.BLL.MelriTec_Orders()
        ' Returns Nothing for an unknown id; ProcessRequest turns that into "0".
        If Not Bll_Orders.Exists(id) Then Return Nothing
        Dim Model_Orders As MelriTec.Model.MelriTec_Orders = Bll_Orders.GetModel(id)
        ' Only when the order's uid differs from the current Uid does IsAdmin run; owners pass
        ' without it.
        If Not Model_Orders.uid = New Config().Uid Then
            pub.IsAdmin()
        End If
        Return Model_Orders
    End Function

    ''' <summary>
    ''' 删除一个订单及其商品
    ''' </summary>
    Public Shared Sub Delete(ByVal id As Integer)
        Dim Bll_Orders_Info As New MelriTec.BLL.MelriTec_Ordersinfo()
        ' The order's lines are deleted first, then the order itself, so no lines are left
        ' pointing at a removed order.
        For Each row As System.Data.DataRow In Bll_Orders_Info.GetList("ordersid=" & id).Tables(0).Rows
            Bll_Orders_Info.Delete(row("id"))
        Next
        ' Delete does no access check of its own; callers must check ownership first, as
        ' ProcessRequest does through Owned.
        Call New MelriTec.BLL.MelriTec_Orders().Delete(id)
    End Sub

    Public Sub ProcessRequest(ByVal context As HttpContext) Implements IHttpHandler.ProcessRequest
        ' Owned reads the id and runs the login and ownership checks.
        Dim Model_Orders As MelriTec.Model.MelriTec_Orders = Owned()
        If Model_Orders Is Nothing Then
            context.Response.Write("0")
            Return
        End If
        Delete(Model_Orders.id)
        context.Response.Write("1")
    End Sub

    Public ReadOnly Property IsReusable() As Boolean Implements IHttpHandler.IsReusable
        Get
            Return False
        End Get
    End Property

End Class
