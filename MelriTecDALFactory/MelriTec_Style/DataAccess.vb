' Produces the style data-access object by loading the DAL assembly and instantiating its
' ".MelriTec_Style" type. The first instance made is cached under its full type name and returned
' to later callers.
Imports System.Reflection
Imports System.Configuration
Imports MelriTec.IDAL

Namespace MelriTec_Style
	Public NotInheritable Class DataAccess
		Private Shared ReadOnly path As String = ConfigurationManager.AppSettings("DAL")
		Public Shared Function CreateObject(path As String, CacheKey As String) As Object
			Dim objType As Object = DataCache.GetCache(CacheKey)
			If objType Is Nothing Then
				objType = Assembly.Load(path).CreateInstance(CacheKey)
				' Inserted without expiry, so a fresh instance is made only after the cache evicts
				' this entry.
				DataCache.SetCache(CacheKey, objType)
			End If
            Return objType
		End Function
		Public Shared Function CreateMelriTec_Style() As IMelriTec_Style
			Dim ClassName As String = path + ".MelriTec_Style"
			' A load failure has already been thrown by CreateObject.
			Dim objType As Object = CreateObject(path, ClassName)
			Return DirectCast(objType, IMelriTec_Style)
		End Function
	End Class
End Namespace
