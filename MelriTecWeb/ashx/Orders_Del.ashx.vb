Imports System.Web
Imports System.Web.SessionState

''' <summary>
''' 作废订单：POST id，返回 "1"；没有该订单时返回 "0"。会员可作废自己的订单，其余须是管理员
''' </summary>
Public Class Ashx_Orders_Del
    Implements IHttpHandler, IRequiresSessionState

    ''' <summary>
    ''' 作废后的 Deleted 值：1 作废，0 还原
    ''' </summary>
    Protected Overridable Function Deleted() As Integer
        ' Orders_Back overrides this with 0; ProcessRequest writes whatever value is returned
        ' here.
        Return 1
    End Function

    ''' <summary>
    ''' This is Overridable so Orders_Back can put its admin check in front of the same flow.
    ''' </summary>
    Public Overridable Sub ProcessRequest(ByVal context As HttpContext) Implements IHttpHandler.ProcessRequest
        ' Owned gives the order model or Nothing. Nothing answers "0" and nothing is updated.
        Dim Model_Orders As MelriTec.Model.MelriTec_Orders = Ashx_Del_Orders.Owned()
        If Model_Orders Is Nothing Then
            context.Response.Write("0")
            Return
        End If
        ' Only the Deleted flag changes; the order row stays, which is what lets Orders_Back
        ' restore it.
        Model_Orders.Deleted = Deleted()
        Call New MelriTec.BLL.MelriTec_Orders().Update(Model_Orders)
        context.Response.Write("1")
    End Sub

    Public ReadOnly Property IsReusable() As Boolean Implements IHttpHandler.IsReusable
        Get
            Return False
        End Get
    End Property

End Class
