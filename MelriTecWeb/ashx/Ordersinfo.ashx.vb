Imports System.Web
Imports System.Web.SessionState

''' <summary>
''' 购物车中的一行：POST id 与 action（add 数量加一，sub 数量减一但不少于一，del 删除），
''' 只改当前访客购物车中的行，成功返回 "1"，否则返回 "0"
''' </summary>
Public Class Ashx_Ordersinfo
    Implements IHttpHandler, IRequiresSessionState

    Public Sub ProcessRequest(ByVal context As HttpContext) Implements IHttpHandler.ProcessRequest
        Dim id As Integer = MelriTec.Common.GSRequest.GetInt("id", 0)
        Dim Bll_OrdersInfo As New MelriTec.BLL.MelriTec_Ordersinfo()
        ' The existence check comes before GetModel, so an unknown id answers "0" without a load.
        If Not Bll_OrdersInfo.Exists(id) Then
            context.Response.Write("0")
            Return
        End If
        Dim Model_OrdersInfo As MelriTec.Model.MelriTec_Ordersinfo = Bll_OrdersInfo.GetModel(id)
        ' The line's ordersid must equal the visitor's own cart id from CartId(False), so a line
        ' from another cart answers "0" and is left unchanged.
        If Model_OrdersInfo.ordersid <> Ashx_Add_Ordersinfo.CartId(False) Then
            context.Response.Write("0")
            Return
        End If
        Select Case MelriTec.Common.GSRequest.GetString("action")
            Case "add"
                Model_OrdersInfo.nums += 1
                Bll_OrdersInfo.Update(Model_OrdersInfo)
            Case "sub"
                ' At a quantity of 1, "sub" writes nothing but still answers "1".
                If Model_OrdersInfo.nums > 1 Then
                    Model_OrdersInfo.nums -= 1
                    Bll_OrdersInfo.Update(Model_OrdersInfo)
                End If
            Case "del"
                Bll_OrdersInfo.Delete(id)
            ' An unknown or empty action answers "0" and changes nothing.
            Case Else
                context.Response.Write("0")
                Return
        End Select
        context.Response.Write("1")
    End Sub

    Public ReadOnly Property IsReusable() As Boolean Implements IHttpHandler.IsReusable
        Get
            Return False
        End Get
    End Property

End Class
