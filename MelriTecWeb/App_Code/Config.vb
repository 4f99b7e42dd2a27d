Imports Microsoft.VisualBasic
Imports System
Imports System.Web
Imports System.Web.HttpContext
Imports System.Security.Cryptography
Imports Microsoft.VisualBasic.Strings
Imports System.Configuration 
''' <summary>
''' Each instance loads the site configuration and a style record in its constructor. Its display
''' helpers fall back to fixed values when those records are missing.
''' </summary>
Public Class Config

	''' <summary>
	''' Read from appSettings for each instance; a missing key gives Nothing.
	''' </summary>
	Public AdminPath As String = System.Configuration.ConfigurationManager.AppSettings("AdminPath")

	Public ShopPath As String = System.Configuration.ConfigurationManager.AppSettings("ShopPath")

	Public UpPath As String = System.Configuration.ConfigurationManager.AppSettings("UpPath")

	Private Bll_Config As New MelriTec.BLL.MelriTec_Config()
	Private Model_Config As New MelriTec.Model.MelriTec_Config()
	Private Bll_Style As New MelriTec.BLL.MelriTec_Style()
	Private Model_Style As New MelriTec.Model.MelriTec_Style()
	Private Bll_User As New MelriTec.BLL.MelriTec_users()
	Private Model_User As New MelriTec.Model.MelriTec_users()
	''' <summary>
	''' -1 until a session uid is read or set.
	''' </summary>
	Dim _uid as integer = -1 '存放用户id
	Sub New()
		' Without a config record the style id starts at 0. A logged-in user's own style replaces
		' the site default.
		Dim style_id As Integer = 0
		If Bll_Config.Exists() Then
			Model_Config = Bll_Config.GetModel()
			style_id = Model_Config.StyleID
		Else
			Model_Config = Nothing
		End If
		'如果用户已经登录就使用用户的风格，没有登录则根据默认风格
		If Bll_User.Exists(Uid) Then
			Model_User = Bll_User.GetModel(Uid)
			style_id = Model_User.styleid
		End If
		'获取风格数据
		If Bll_Style.Exists(style_id) Then
			Model_Style = Bll_Style.GetModel(style_id)
		Else
			' No matching style leaves Model_Style as Nothing, and ImgPath then drops the template
			' folder.
			Model_Style = Nothing
		End If
	End Sub

	Public Function ImgPath() As String
		If Model_Style Is Nothing Then
			Return ShopPath & "Css/"
		End If
		' With ShopPath "/shop/" and templates "blue" this gives "/shop/Css/blue/"; with no style
		' it gives "/shop/Css/".
		Return ShopPath & "Css/" + Model_Style.templates + "/"
	End Function

	Public Function Currency() As String
		If Model_Config Is Nothing Then
			Return "￥"
		End If
		Return Model_Config.Currency.ToString
	End Function
	'自定义属性缓存用户id
	Public Property Uid() As Integer
		Get
			' The getter copies the session value into _uid when present; without a session it
			' returns the cached or default value.
			If System.Web.HttpContext.Current.Session IsNot Nothing AndAlso System.Web.HttpContext.Current.Session("uid") <> Nothing Then
				_uid = System.Web.HttpContext.Current.Session("uid")
			End If
			Return _uid
		End Get
		Set(ByVal value As Integer)
			_uid = value
			' Writing to the session lets later Config instances in the same session pick up the
			' id.
			System.Web.HttpContext.Current.Session("uid") = _uid
		End Set
	End Property
	Public Function SiteName() As String
		If Model_Config is nothing Then
			Return ""
		End If
		Return Model_Config.sitename
	End Function

	Public Function Url() As String
		If Model_Config Is Nothing  Then
			Return ""
		End If
		Return Model_Config.url
	End Function
	''' <summary>
	''' Repeats the constructor's lookup with a default of 1 instead of 0, reloads Model_Config, and
	''' returns the Integer as a String.
	''' </summary>
	Public Function StyleId() As String
		Dim style_id As Integer = 1
		If Bll_Config.Exists() Then
			Model_Config = Bll_Config.GetModel()
			style_id = Model_Config.StyleID
		Else
			Model_Config = Nothing
		End If
		'如果用户已经登录就使用用户的风格，没有登录则根据默认风格
		If Bll_User.Exists(Uid) Then
			Model_User = Bll_User.GetModel(Uid)
			style_id = Model_User.styleid
		End If
		Return style_id
	End Function
End Class
