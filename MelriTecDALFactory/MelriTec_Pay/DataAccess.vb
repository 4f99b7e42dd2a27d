' Creates the pay data-access object from the assembly named in the DAL app setting. It caches the
' object under its full type name so repeated calls skip reflection.
Imports System.Reflection
Imports System.Configuration
Imports MelriTec.IDAL

Namespace MelriTec_Pay
	Public NotInheritable Class DataAccess
		Private Shared ReadOnly path As String = ConfigurationManager.AppSettings("DAL")
		''' <summary>
		''' The cache key doubles as the type name, so any factory asking for the same name gets the
		''' same object.
		''' </summary>
		Public Shared Function CreateObject(path As String, CacheKey As String) As Object
			Dim objType As Object = DataCache.GetCache(CacheKey)
			If objType Is Nothing Then
				objType = Assembly.Load(path).CreateInstance(CacheKey)
				DataCache.SetCache(CacheKey, objType)
			End If
            Return objType
		End Function
		Public Shared Function CreateMelriTec_Pay() As IMelriTec_Pay
			Dim ClassName As String = path + ".MelriTec_Pay"
			Dim objType As Object = CreateObject(path, ClassName)
			Return DirectCast(objType, IMelriTec_Pay)
		End Function
	End Class
End Namespace
