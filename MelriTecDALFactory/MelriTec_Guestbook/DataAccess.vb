Imports System.Reflection
Imports System.Configuration
Imports MelriTec.IDAL

Namespace MelriTec_Guestbook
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
		''' <summary>
		''' Returns one instance shared through the web cache; a load failure is thrown.
		''' </summary>
		Public Shared Function CreateMelriTec_Guestbook() As IMelriTec_Guestbook
			Dim ClassName As String = path + ".MelriTec_Guestbook"
			Dim objType As Object = CreateObject(path, ClassName)
			Return DirectCast(objType, IMelriTec_Guestbook)
		End Function
	End Class
End Namespace
