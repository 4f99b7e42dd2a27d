' Resolves the orders data-access object by loading the DAL assembly and creating the type of that
' name plus ".MelriTec_Orders". A cached instance is reused when one exists.
Imports System.Reflection
Imports System.Configuration
Imports MelriTec.IDAL

Namespace MelriTec_Orders
	Public NotInheritable Class DataAccess
		Private Shared ReadOnly path As String = ConfigurationManager.AppSettings("DAL")
		Public Shared Function CreateObject(path As String, CacheKey As String) As Object
			Dim objType As Object = DataCache.GetCache(CacheKey)
			If objType Is Nothing Then
				objType = Assembly.Load(path).CreateInstance(CacheKey)
				DataCache.SetCache(CacheKey, objType)
			End If
            Return objType
		End Function
		Public Shared Function CreateMelriTec_Orders() As IMelriTec_Orders
			Dim ClassName As String = path + ".MelriTec_Orders"
			Dim objType As Object = CreateObject(path, ClassName)
			' Throws InvalidCastException if the created object does not implement
			' IMelriTec_Orders.
			Return DirectCast(objType, IMelriTec_Orders)
		End Function
	End Class
End Namespace
