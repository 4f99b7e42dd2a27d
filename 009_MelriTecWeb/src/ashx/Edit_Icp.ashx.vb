Imports System.Web
Imports System.Web.SessionState

''' <summary>
''' 保存备案号：POST icp，写入网站设置的 ICP 备案号，成功返回 "1"，否则返回 "0"
''' </summary>
Public Class Ashx_Edit_Icp
	Implements IHttpHandler, IRequiresSessionState

	Public Sub ProcessRequest(ByVal context As HttpContext) Implements IHttpHandler.ProcessRequest
		Call New PubLib().IsAdmin()
		Dim Bll_Config As New MelriTec.BLL.MelriTec_Config()
		If Bll_Config.Exists() Then
			Dim Model_Config As MelriTec.Model.MelriTec_Config = Bll_Config.GetModel()
			Model_Config.icp = MelriTec.Common.GSRequest.GetString("icp")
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
