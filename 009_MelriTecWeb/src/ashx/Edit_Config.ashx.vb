Imports System.Web
Imports System.Web.SessionState

''' <summary>
''' 保存网站设置：POST sitename、url、currency、keywords、copyright、title、description、isclose（0 开放，1 关闭）、closetips，
''' 成功返回 "1"，否则返回 "0"
''' </summary>
Public Class Ashx_Edit_Config
	Implements IHttpHandler, IRequiresSessionState

	Public Sub ProcessRequest(ByVal context As HttpContext) Implements IHttpHandler.ProcessRequest
		Call New PubLib().IsAdmin()
		Dim Bll_Config As New MelriTec.BLL.MelriTec_Config()
		If Bll_Config.Exists() Then
			Dim Model_Config As MelriTec.Model.MelriTec_Config = Bll_Config.GetModel()
			Model_Config.sitename = MelriTec.Common.GSRequest.GetString("sitename")
			Model_Config.url = MelriTec.Common.GSRequest.GetString("url")
			Model_Config.Currency = MelriTec.Common.GSRequest.GetString("currency")
			Model_Config.keywords = MelriTec.Common.GSRequest.GetString("keywords")
			Model_Config.copyright = MelriTec.Common.GSRequest.GetString("copyright")
			Model_Config.Title = MelriTec.Common.GSRequest.GetString("title")
			Model_Config.Description = MelriTec.Common.GSRequest.GetString("description")
			Model_Config.isclose = MelriTec.Common.GSRequest.GetInt("isclose", 0)
			Model_Config.closetips = MelriTec.Common.GSRequest.GetString("closetips")
			Bll_Config.Update(Model_Config)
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
