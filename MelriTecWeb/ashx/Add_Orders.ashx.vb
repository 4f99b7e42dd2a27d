Imports System.Web
Imports System.Web.SessionState

''' <summary>
''' 提交订单：POST name、tel、address、zip、pay、message，把当前访客的购物车变为订单（给出订单号，
''' 未付款未发货），成功返回订单号，购物车为空时返回 "0"
''' </summary>
Public Class Ashx_Add_Orders
    Implements IHttpHandler, IRequiresSessionState

    Public Sub ProcessRequest(ByVal context As HttpContext) Implements IHttpHandler.ProcessRequest
        Dim Bll_Orders As New MelriTec.BLL.MelriTec_Orders()
        Dim Bll_OrdersInfo As New MelriTec.BLL.MelriTec_Ordersinfo()
        ' The cart is an order row whose id comes from Ashx_Add_Ordersinfo.CartId, and its line
        ' items carry that id as ordersid.
        Dim id As Integer = Ashx_Add_Ordersinfo.CartId(False)
        Dim ds As DataSet = Bll_OrdersInfo.GetList(" ordersid=" & id)
        ' An empty cart writes "0" and leaves the order row untouched.
        If ds.Tables(0).Rows.Count = 0 Then
            context.Response.Write("0")
            Return
        End If
        Dim Sumprice As Decimal = 0
        For Each row As DataRow In ds.Tables(0).Rows
            ' The total is the sum of price times nums, for example rows 12.50 × 2 and 5 × 1 give
            ' 30.00.
            Sumprice += row("price") * row("nums")
        Next
        Dim Model_Orders As MelriTec.Model.MelriTec_Orders = Bll_Orders.GetModel(id)
        ' The order number is a 14-digit yyyyMMddHHmmss timestamp with the cart id appended, so
        ' cart id 42 adds "42" at the end.
        Model_Orders.orders = Now.ToString("yyyyMMddHHmmss") & id
        Model_Orders.sumprice = Sumprice
        ' The actual price starts equal to the total; User_Orders_Add lets someone other than the
        ' owner change it later.
        Model_Orders.Actualprice = Sumprice
        Model_Orders.dateandtime = Now
        ' A new order starts unpaid, unsent and not voided, which places it in the Sty 1 list of
        ' User_Orders.
        Model_Orders.isPay = 0
        Model_Orders.issend = 0
        Model_Orders.Deleted = 0
        Model_Orders.pay = MelriTec.Common.GSRequest.GetString("pay")
        Model_Orders.name = MelriTec.Common.GSRequest.GetString("name")
        Model_Orders.tel = MelriTec.Common.GSRequest.GetString("tel")
        Model_Orders.address = MelriTec.Common.GSRequest.GetString("address")
        Model_Orders.zip = MelriTec.Common.GSRequest.GetString("zip")
        Model_Orders.Message = MelriTec.Common.GSRequest.GetString("message")
        Bll_Orders.Update(Model_Orders)
        '登录用户的订单数加一
        Dim Bll_Users As New MelriTec.BLL.MelriTec_users()
        ' Only an existing signed-in user's order count goes up; an order with uid 0 or below is
        ' skipped.
        If Model_Orders.uid > 0 AndAlso Bll_Users.Exists(Model_Orders.uid) Then
            Dim Model_Users As MelriTec.Model.MelriTec_users = Bll_Users.GetModel(Model_Orders.uid)
            Model_Users.ordersnums += 1
            Bll_Users.Update(Model_Users)
        End If
        ' The handler answers with the order number instead of "1", so the caller can show it.
        context.Response.Write(Model_Orders.orders)
    End Sub

    Public ReadOnly Property IsReusable() As Boolean Implements IHttpHandler.IsReusable
        Get
            Return False
        End Get
    End Property

End Class
