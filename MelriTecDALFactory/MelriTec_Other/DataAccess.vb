' Supplies the IMelriTec_Other implementation named by the DAL app setting plus ".MelriTec_Other".
' It is created once by reflection and then served from the web cache.
Imports System.Reflection
Imports System.Configuration
Imports MelriTec.IDAL

Namespace MelriTec_Other
	Public NotInheritable Class DataAccess
		Private Shared ReadOnly path As String = ConfigurationManager.AppSettings("DAL")
		Public Shared Function CreateObject(path As String, CacheKey As String) As Object
			Dim objType As Object = DataCache.GetCache(CacheKey)
			If objType Is Nothing Then
				' If the type name is not found, CreateInstance returns Nothing and the cache
				' insert throws ArgumentNullException.
				objType = Assembly.Load(path).CreateInstance(CacheKey)
				DataCache.SetCache(CacheKey, objType)
			End If
            Return objType
		End Function
		Public Shared Function CreateMelriTec_Other() As IMelriTec_Other
			Dim ClassName As String = path + ".MelriTec_Other"
			Dim objType As Object = CreateObject(path, ClassName)
			Return DirectCast(objType, IMelriTec_Other)
		End Function
	End Class
End Namespace
