Imports System.Configuration

''' <summary>
''' 读取 web.config 的 appSettings
''' </summary>
Public NotInheritable Class ConfigHelper

	''' <summary>
	''' 取整数设置；没有或不是整数时为 0
	''' </summary>
	Public Shared Function GetConfigInt(ByVal key As String) As Integer
		Dim value As Integer = 0
		Integer.TryParse(ConfigurationManager.AppSettings(key), value)
		Return value
	End Function

End Class
