Imports System.Web
Imports System.Web.SessionState

''' <summary>
''' 选用模版：POST id，把该风格设为网站设置的风格（StyleID），也设为管理员自己的风格（登录后 Config 用用户的风格），
''' 成功返回 "1"，否则返回 "0"
''' </summary>
Public Class Ashx_Choose_Template
    Implements IHttpHandler, IRequiresSessionState

    Public Sub ProcessRequest(ByVal context As HttpContext) Implements IHttpHandler.ProcessRequest
        Dim chk As New PubLib()
        chk.IsAdmin()
        Dim Bll_Config As New MelriTec.BLL.MelriTec_Config()
        Dim id As Integer = MelriTec.Common.GSRequest.GetInt("id", 0)
        ' Both the single config row and the chosen style must exist; otherwise nothing is written
        ' and "0" is returned.
        If Bll_Config.Exists() AndAlso New MelriTec.BLL.MelriTec_Style().Exists(id) Then
            Dim Model_Config As MelriTec.Model.MelriTec_Config = Bll_Config.GetModel()
            Model_Config.StyleID = id
            ' The site setting is saved first.
            Bll_Config.Update(Model_Config)
            Dim Bll_User As New MelriTec.BLL.MelriTec_users()
            ' The user row is loaded by the current Config Uid and saved separately. If this step
            ' throws, the site style has already been changed.
            Dim Model_User As MelriTec.Model.MelriTec_users = Bll_User.GetModel(New Config().Uid)
            Model_User.styleid = id
            Bll_User.Update(Model_User)
            context.Response.Write("1")
        Else
            context.Response.Write("0")
        End If
    End Sub

    Public ReadOnly Property IsReusable() As Boolean Implements IHttpHandler.IsReusable
        Get
            Return False
        End Get
    End Property

End Class
