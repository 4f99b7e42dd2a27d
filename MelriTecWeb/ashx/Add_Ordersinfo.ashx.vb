Imports System.Web
Imports System.Web.SessionState

''' <summary>
''' 购买：POST proid，把商品加入当前访客的购物车（同一商品数量加一），成功返回 "1"，否则返回 "0"
''' </summary>
Public Class Ashx_Add_Ordersinfo
    Implements IHttpHandler, IRequiresSessionState

    Public Sub ProcessRequest(ByVal context As HttpContext) Implements IHttpHandler.ProcessRequest
        ' 0 is the fallback passed to GetInt; an id with no product row is answered with "0"
        ' before any cart is touched.
        Dim proid As Integer = MelriTec.Common.GSRequest.GetInt("proid", 0)
        Dim Bll_Product As New MelriTec.BLL.MelriTec_Product()
        If Not Bll_Product.Exists(proid) Then
            context.Response.Write("0")
            Return
        End If
        Dim Model_Product As MelriTec.Model.MelriTec_Product = Bll_Product.GetModel(proid)
        Dim Bll_OrdersInfo As New MelriTec.BLL.MelriTec_Ordersinfo()
        ' CartId(True) adds the visitor's open cart when there is none, so ordersid names a real
        ' order from here on.
        Dim ordersid As Integer = CartId(True)
        ' Looks for a line of this product already in this cart; only the first matching row is
        ' used.
        Dim ds As DataSet = Bll_OrdersInfo.GetList(" ordersid=" & ordersid & " and proid=" & proid)
        If ds.Tables(0).Rows.Count > 0 Then
            Dim Model_OrdersInfo As MelriTec.Model.MelriTec_Ordersinfo = Bll_OrdersInfo.GetModel(ds.Tables(0).Rows(0)("id"))
            ' A repeat purchase only raises the quantity; the name and price recorded on the first
            ' add stay as they were.
            Model_OrdersInfo.nums += 1
            Bll_OrdersInfo.Update(Model_OrdersInfo)
        Else
            Dim Model_OrdersInfo As New MelriTec.Model.MelriTec_Ordersinfo()
            Model_OrdersInfo.ordersid = ordersid
            Model_OrdersInfo.proid = proid
            ' Product number, name and price are copied into the line, so later edits to the
            ' product do not change existing cart lines.
            Model_OrdersInfo.ProNo = Model_Product.ProNo
            Model_OrdersInfo.proname = Model_Product.name
            Model_OrdersInfo.nums = 1
            Model_OrdersInfo.price = Model_Product.price
            Model_OrdersInfo.uid = New Config().Uid
            Model_OrdersInfo.IP = context.Request.ServerVariables("remote_addr")
            Bll_OrdersInfo.Add(Model_OrdersInfo)
        End If
        context.Response.Write("1")
    End Sub

    ''' <summary>
    ''' 当前访客的购物车（orders 为空的订单）id，与购物车控件的查找方式相同：
    ''' 登录用户按 uid，游客按 IP 且 uid=-1；没有时 create 为 True 则新建，否则返回 0
    ''' </summary>
    Public Shared Function CartId(ByVal create As Boolean) As Integer
        Dim Bll_Orders As New MelriTec.BLL.MelriTec_Orders()
        Dim uid As Integer = New Config().Uid
        Dim ip As String = HttpContext.Current.Request.ServerVariables("remote_addr")
        ' Guests (uid 0 or below) are stored with uid -1, so all guests share one uid value and
        ' are told apart by IP in the loop below.
        If uid <= 0 Then uid = -1
        For Each row As DataRow In Bll_Orders.GetList(" (Orders is null or orders='') and uid=" & uid).Tables(0).Rows
            ' A logged-in user takes the first open cart with their uid; a guest only takes one
            ' whose stored Ip equals the current remote address.
            If uid > 0 OrElse row("Ip").ToString() = ip Then
                Return row("id")
            End If
        Next
        ' With create False a missing cart yields 0, which callers must read as "no cart".
        If Not create Then Return 0
        Dim Model_Orders As New MelriTec.Model.MelriTec_Orders()
        Model_Orders.orders = ""
        Model_Orders.uid = uid
        Model_Orders.Ip = ip
        Model_Orders.dateandtime = Now
        Bll_Orders.Add(Model_Orders)
        ' Re-reads with create False instead of taking the new row's id, so the cart is found by
        ' the same rule; this cannot recurse further and returns 0 if the added row does not
        ' match.
        Return CartId(False)
    End Function

    Public ReadOnly Property IsReusable() As Boolean Implements IHttpHandler.IsReusable
        Get
            ' False makes ASP.NET create a new handler instance for each request instead of
            ' pooling one.
            Return False
        End Get
    End Property

End Class
