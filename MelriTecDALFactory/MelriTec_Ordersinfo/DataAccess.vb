Imports System.Reflection
Imports System.Configuration
Imports MelriTec.IDAL

Namespace MelriTec_Ordersinfo
	Public NotInheritable Class DataAccess
		Private Shared ReadOnly path As String = ConfigurationManager.AppSettings("DAL")
		Public Shared Function CreateObject(path As String, CacheKey As String) As Object
			Dim objType As Object = DataCache.GetCache(CacheKey)
			If objType Is Nothing Then
				' Any failure here is thrown on to the caller with its cause.
				objType = Assembly.Load(path).CreateInstance(CacheKey)
				DataCache.SetCache(CacheKey, objType)
			End If
            Return objType
		End Function
		Public Shared Function CreateMelriTec_Ordersinfo() As IMelriTec_Ordersinfo
			Dim ClassName As String = path + ".MelriTec_Ordersinfo"
			Dim objType As Object = CreateObject(path, ClassName)
			' A loaded object that does not implement IMelriTec_Ordersinfo throws
			' InvalidCastException here.
			Return DirectCast(objType, IMelriTec_Ordersinfo)
		End Function
	End Class
End Namespace
