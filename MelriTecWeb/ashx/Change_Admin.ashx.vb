Imports System.Web
Imports System.Web.SessionState

''' <summary>
''' 改会员权限：POST id、adminid（-1 冻结，0 管理员，10 普通会员），返回 "1"；没有该会员时返回 "0"
''' </summary>
Public Class Ashx_Change_Admin
    Implements IHttpHandler, IRequiresSessionState

    ''' <summary>
    ''' 写入表单的值
    ''' </summary>
    Protected Overridable Sub SetValue(ByVal Model_Users As MelriTec.Model.MelriTec_users)
        ' The fallback is the current adminid, so a missing adminid leaves the role unchanged;
        ' this line does not limit the value to -1, 0 or 10. Subclasses can override this method
        ' to write other fields through the same flow.
        Model_Users.adminid = MelriTec.Common.GSRequest.GetInt("adminid", Model_Users.adminid)
    End Sub

    Public Sub ProcessRequest(ByVal context As HttpContext) Implements IHttpHandler.ProcessRequest
        Dim chk As New PubLib()
        chk.IsAdmin()
        Dim id As Integer = MelriTec.Common.GSRequest.GetInt("id", 0)
        Dim Bll_Users As New MelriTec.BLL.MelriTec_users()
        ' An unknown member id is answered with "0" before anything is changed.
        If Not Bll_Users.Exists(id) Then
            context.Response.Write("0")
            Return
        End If
        Dim Model_Users As MelriTec.Model.MelriTec_users = Bll_Users.GetModel(id)
        ' The form values are applied to the loaded row and then saved whole, so fields that
        ' SetValue does not touch keep their stored values.
        SetValue(Model_Users)
        Bll_Users.Update(Model_Users)
        context.Response.Write("1")
    End Sub

    Public ReadOnly Property IsReusable() As Boolean Implements IHttpHandler.IsReusable
        Get
            Return False
        End Get
    End Property

End Class
