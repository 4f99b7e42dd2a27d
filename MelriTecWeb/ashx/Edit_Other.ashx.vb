Imports System.Web
Imports System.Web.SessionState

''' <summary>
''' 信息页面改名：POST id、title，返回 "1"；没有该页时返回 "0"
''' </summary>
Public Class Ashx_Edit_Other
    Implements IHttpHandler, IRequiresSessionState

    ''' <summary>
    ''' 写入表单的值
    ''' </summary>
    Protected Overridable Sub SetValue(ByVal Model_Other As MelriTec.Model.MelriTec_Other)
        ' Unlike Add_Other, the title is not trimmed or checked, so an empty title can be stored.
        Model_Other.title = MelriTec.Common.GSRequest.GetString("title")
    End Sub

    Public Sub ProcessRequest(ByVal context As HttpContext) Implements IHttpHandler.ProcessRequest
        Dim chk As New PubLib()
        chk.IsAdmin()
        Dim id As Integer = MelriTec.Common.GSRequest.GetInt("id", 0)
        Dim Bll_Other As New MelriTec.BLL.MelriTec_Other()
        ' An unknown id returns "0" with no change.
        If Not Bll_Other.Exists(id) Then
            context.Response.Write("0")
            Return
        End If
        Dim Model_Other As MelriTec.Model.MelriTec_Other = Bll_Other.GetModel(id)
        ' The request value is applied to the loaded row before it is saved; content and sort keep
        ' their stored values.
        SetValue(Model_Other)
        Bll_Other.Update(Model_Other)
        context.Response.Write("1")
    End Sub

    Public ReadOnly Property IsReusable() As Boolean Implements IHttpHandler.IsReusable
        Get
            Return False
        End Get
    End Property

End Class
