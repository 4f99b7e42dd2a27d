Imports System.Web
Imports System.Web.SessionState

''' <summary>
''' 分类显示/隐藏：POST id，display 在 1 与 0 之间切换，返回 "1"；没有该分类时返回 "0"
''' </summary>
Public Class Ashx_Dis_Category
    Implements IHttpHandler, IRequiresSessionState

    Public Sub ProcessRequest(ByVal context As HttpContext) Implements IHttpHandler.ProcessRequest
        Dim chk As New PubLib()
        chk.IsAdmin()
        Dim id As Integer = MelriTec.Common.GSRequest.GetInt("id", 0)
        Dim Bll_Category As New MelriTec.BLL.MelriTec_Category()
        If Not Bll_Category.Exists(id) Then
            context.Response.Write("0")
            Return
        End If
        Dim Model_Category As MelriTec.Model.MelriTec_Category = Bll_Category.GetModel(id)
        ' Any value other than 1 becomes 1 (0 or 2 both give 1), and 1 becomes 0. Only this
        ' category changes; its child categories keep their own display.
        Model_Category.display = If(Model_Category.display = 1, 0, 1)
        Bll_Category.Update(Model_Category)
        context.Response.Write("1")
    End Sub

    Public ReadOnly Property IsReusable() As Boolean Implements IHttpHandler.IsReusable
        Get
            Return False
        End Get
    End Property

End Class
