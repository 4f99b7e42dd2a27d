' Provides the users data-access object, created by reflection from the assembly named in the DAL
' app setting. It is shared through the web cache after the first call.
Imports System.Reflection
Imports System.Configuration
Imports MelriTec.IDAL

Namespace MelriTec_users
	Public NotInheritable Class DataAccess
		Private Shared ReadOnly path As String = ConfigurationManager.AppSettings("DAL")
		Public Shared Function CreateObject(path As String, CacheKey As String) As Object
			Dim objType As Object = DataCache.GetCache(CacheKey)
			If objType Is Nothing Then
				' Any exception is thrown on to the caller.
				objType = Assembly.Load(path).CreateInstance(CacheKey)
				DataCache.SetCache(CacheKey, objType)
			End If
            Return objType
		End Function
		Public Shared Function CreateMelriTec_users() As IMelriTec_users
			' With DAL "A.B" this asks for "A.B.MelriTec_users"; CreateInstance matches the name
			' case-sensitively, so the lower-case suffix must match the type.
			Dim ClassName As String = path + ".MelriTec_users"
			Dim objType As Object = CreateObject(path, ClassName)
			Return DirectCast(objType, IMelriTec_users)
		End Function
	End Class
End Namespace
