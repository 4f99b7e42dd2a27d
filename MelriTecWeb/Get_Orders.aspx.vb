Partial Class Aspx_1_Get_Orders
    Inherits System.Web.UI.Page

End Class
