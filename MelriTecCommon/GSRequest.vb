Imports System.Web

''' <summary>
''' 读取请求参数：先查 QueryString，再查 Form，名称不区分大小写
''' </summary>
Public NotInheritable Class GSRequest

	''' <summary>
	''' 取字符串参数；没有时为 ""
	''' </summary>
	Public Shared Function GetString(ByVal name As String) As String
		' Needs a live request; outside one HttpContext.Current is Nothing and this throws.
		Dim request As HttpRequest = HttpContext.Current.Request
		Dim value As String = request.QueryString(name)
		' QueryString wins when both hold the name.
		If value Is Nothing Then value = request.Form(name)
		If value Is Nothing Then Return ""
		Return value
	End Function

	''' <summary>
	''' 取整数参数；没有或不是整数时为 defValue
	''' </summary>
	Public Shared Function GetInt(ByVal name As String, ByVal defValue As Integer) As Integer
		Dim value As Integer
		' The value is trimmed first, so " 42 " gives 42, while "" or "4.2" give defValue.
		If Integer.TryParse(GetString(name).Trim(), value) Then Return value
		Return defValue
	End Function

End Class
