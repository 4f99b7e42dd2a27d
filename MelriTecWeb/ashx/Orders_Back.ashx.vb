Imports System.Web

''' <summary>
''' 还原作废的订单：POST id，返回 "1"；没有该订单时返回 "0"。须是管理员
''' </summary>
Public Class Ashx_Orders_Back
    Inherits Ashx_Orders_Del

    ''' <summary>
    ''' Returning 0 makes the shared base flow restore the order instead of voiding it.
    ''' </summary>
    Protected Overrides Function Deleted() As Integer
        Return 0
    End Function

    Public Overrides Sub ProcessRequest(ByVal context As HttpContext)
        Dim chk As New PubLib()
        ' The admin check runs first, and then the same lookup and update as voiding.
        chk.IsAdmin()
        MyBase.ProcessRequest(context)
    End Sub

End Class
