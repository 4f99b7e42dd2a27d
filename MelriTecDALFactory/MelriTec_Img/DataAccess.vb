' Creates the image data-access object named by the DAL app setting plus ".MelriTec_Img" and
' caches it, so callers share one instance.
Imports System.Reflection
Imports System.Configuration
Imports MelriTec.IDAL

Namespace MelriTec_Img
	Public NotInheritable Class DataAccess
		Private Shared ReadOnly path As String = ConfigurationManager.AppSettings("DAL")
		Public Shared Function CreateObject(path As String, CacheKey As String) As Object
			Dim objType As Object = DataCache.GetCache(CacheKey)
			' A miss happens on first use or after the cache evicts the entry, and a new instance
			' then takes its place.
			If objType Is Nothing Then
				objType = Assembly.Load(path).CreateInstance(CacheKey)
				DataCache.SetCache(CacheKey, objType)
			End If
            Return objType
		End Function
		Public Shared Function CreateMelriTec_Img() As IMelriTec_Img
			Dim ClassName As String = path + ".MelriTec_Img"
			Dim objType As Object = CreateObject(path, ClassName)
			Return DirectCast(objType, IMelriTec_Img)
		End Function
	End Class
End Namespace
